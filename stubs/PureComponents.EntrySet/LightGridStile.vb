' Ersatz (Stand-in) für die Stil-, Bild- und Übersetzungsobjekte des LightGrid aus PureComponents
' EntrySet. Sie halten nur die Werte, die die Designer-Dateien setzen.
Imports System.Drawing

Namespace PureComponents.EntrySet.Lists

    Public Enum LightGridStatusRowMode
        Text
        ModifiedFlag
    End Enum

    ''' <summary>
    ''' The image, style and localization leaf classes hold at most one value each, and nothing in
    ''' the grid stub reads any of them, so designer settings change neither its look nor its texts.
    ''' </summary>
    Public Class LightGridImageResources
    End Class

    Public Class LightGridLocalizationEditorValidation
    End Class
    Public Class LightGridLocalizationFilterMenu
        Public Property FxRow As String
    End Class
    Public Class LightGridLocalizationFilterRow
    End Class
    Public Class LightGridLocalizationListNavigatorRow
    End Class
    Public Class LightGridLocalizationTotalRow
    End Class

    Public Class LightGridLocalization
        Public Property EditorValidation As New LightGridLocalizationEditorValidation
        Public Property FilterMenu As New LightGridLocalizationFilterMenu
        Public Property FilterRow As New LightGridLocalizationFilterRow
        Public Property ListNavigatorRow As New LightGridLocalizationListNavigatorRow
        Public Property TotalRow As New LightGridLocalizationTotalRow
    End Class

    Public Class LightGridBackgroundStyle
    End Class
    Public Class LightGridBandStyle
    End Class
    Public Class LightGridColumnHeaderStyle
    End Class
    Public Class LightGridFilterStyle
    End Class
    Public Class LightGridFxRowStyle
        Public Property FxForeColor As Color
    End Class
    Public Class LightGridHeaderStyle
    End Class
    Public Class LightGridInsertStyle
        Public Property LineColor As Color
    End Class
    Public Class LightGridListNavigatorStyle
    End Class
    Public Class LightGridListStyle
    End Class
    Public Class LightGridRowHeaderStyle
    End Class
    Public Class LightGridStatusRowStyle
    End Class
    Public Class LightGridTotalRowStyle
        Public Property Width As Integer
    End Class

    Public Class LightGridStyle
        Public Property BackgroundStyle As New LightGridBackgroundStyle
        Public Property BandStyle As New LightGridBandStyle
        Public Property ColumnHeaderStyle As New LightGridColumnHeaderStyle
        Public Property FilterStyle As New LightGridFilterStyle
        Public Property FxRowStyle As New LightGridFxRowStyle
        Public Property GridHeaderStyle As New LightGridHeaderStyle
        Public Property InsertStyle As New LightGridInsertStyle
        Public Property ListNavigatorStyle As New LightGridListNavigatorStyle
        Public Property ListStyle As New LightGridListStyle
        Public Property RowHeaderStyle As New LightGridRowHeaderStyle
        Public Property StatusRowStyle As New LightGridStatusRowStyle
        Public Property TotalRowStyle As New LightGridTotalRowStyle
    End Class

End Namespace
