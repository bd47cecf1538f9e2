' Ersatz (Stand-in) für die WinForms-Steuerelemente von PureComponents EntrySet: Licensing,
' Divider, CheckBox und EditBox, auf einfachen WinForms-Steuerelementen aufgebaut. Nur die
' Mitglieder, die das Programm und seine Designer-Dateien verwenden.
Imports System.Drawing
Imports System.Windows.Forms

Namespace PureComponents.EntrySet

    Public Class Licensing
        ''' <summary>Laufzeit-Lizenzschlüssel der Bibliothek; wird hier nur gespeichert.</summary>
        Public Shared Property RunTimeLicenseKey As String
    End Class

End Namespace

Namespace PureComponents.EntrySet.Controls

    Public Class DividerStyle
    End Class

    ''' <summary>Waagerechte, eingeprägte Trennlinie in der Mitte des Steuerelements.</summary>
    Public Class Divider
        Inherits Control

        Public Property Style As DividerStyle = New DividerStyle

        Public Sub New()
            SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.OptimizedDoubleBuffer, True)
            TabStop = False
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim y As Integer = (Height - 2) \ 2
            e.Graphics.DrawLine(SystemPens.ControlDark, 0, y, Width, y)
            e.Graphics.DrawLine(SystemPens.ControlLightLight, 0, y + 1, Width, y + 1)
        End Sub
    End Class

    Public Class CheckSignStyle
    End Class

    Public Class CheckBoxLabelStyle
        Public Property Font As Font
    End Class

    Public Class CheckBoxStyle
        Public Property CheckStyle As CheckSignStyle = New CheckSignStyle
        Public Property LabelStyle As CheckBoxLabelStyle = New CheckBoxLabelStyle
    End Class

    ''' <summary>Kontrollkästchen (Checked, CheckedChanged, Text vom WinForms-CheckBox); die Schrift
    ''' des LabelStyle wird beim Setzen des Stils übernommen.</summary>
    Public Class CheckBox
        Inherits System.Windows.Forms.CheckBox

        Private mStyle As New CheckBoxStyle

        Public Property Description As String

        Public Property Style As CheckBoxStyle
            Get
                Return mStyle
            End Get
            Set(value As CheckBoxStyle)
                mStyle = value
                If value IsNot Nothing AndAlso value.LabelStyle IsNot Nothing AndAlso value.LabelStyle.Font IsNot Nothing Then
                    Font = value.LabelStyle.Font
                End If
            End Set
        End Property
    End Class

    ''' <summary>Eingabefeld wie eine TextBox.</summary>
    Public Class EditBox
        Inherits TextBox
    End Class

End Namespace
