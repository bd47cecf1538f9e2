' Ersatz (Stand-in) für die Tabelle LightGrid aus PureComponents EntrySet: ein WinForms-DataGridView
' (nur lesend, ganze Zeilen markiert) mit Kopfzeile (HeaderText) und Statuszeile (StatusRowText),
' gebunden an eine DataTable. Nur die Mitglieder, die das Programm und seine Designer verwenden.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace PureComponents.EntrySet.Lists

    ''' <summary>Datentyp einer Spalte, abgeleitet vom Typ der gebundenen Datenspalte.</summary>
    Public Enum LightGridColumnDataType
        Text
        Number
        [Date]
        [Boolean]
    End Enum

    Public Class LightGrid
        Inherits UserControl
        Implements ISupportInitialize

        Friend WithEvents Tabelle As New DataGridView
        Private ReadOnly Kopfzeile As New Label
        Private ReadOnly Statuszeile As New Label
        Friend ReadOnly Spalten As New List(Of LightGridColumn)
        Private mDataSource As Object
        Private mAutoBinding As Boolean = True
        Private mShowStatusRow As Boolean = True
        ''' <summary>Unterdrückt RowSelected, solange gebunden oder die Zeile per Code gesetzt wird.</summary>
        Private Stumm As Boolean
        Private LetzteZeile As Integer = -1
        Private Weiterleiten As Boolean

        ''' <summary>Klick auf eine Zelle; bei Klick auf einen Spaltenkopf ist e.Cell.Row.Index -1.
        ''' Nach einem Klick auf eine Datenzeile folgt immer RowSelected.</summary>
        Public Event CellClick(sender As Object, e As CellClickEventArgs)
        Public Event CellDoubleClick(sender As Object, e As CellDoubleClickEventArgs)
        ''' <summary>Zeile gewählt: per Tastatur, per Klick (nach CellClick) oder durch Setzen von CurrentRow.</summary>
        Public Event RowSelected(sender As Object, e As RowSelectedEventArgs)
        ''' <summary>Nach dem Binden einmal je Spalte.</summary>
        Public Event ColumnBound(sender As Object, e As ColumnBoundEventArgs)

        Public Property AllowDataItem As Boolean = True
        Public Property AllowDeleting As Boolean = True
        Public Property ImageResources As New LightGridImageResources
        Public Property Localization As New LightGridLocalization
        Public Property Style As New LightGridStyle
        Public Property ShowFilterRow As Boolean = True
        Public Property ShowFxText As Boolean = True
        Public Property ShowInsertRow As Boolean = True
        Public Property ShowListNavigator As Boolean = True
        Public Property ShowTotalRow As Boolean = True
        Public Property StatusRowMode As LightGridStatusRowMode

        Public Sub New()
            Tabelle.Dock = DockStyle.Fill
            Tabelle.ReadOnly = True
            Tabelle.AllowUserToAddRows = False
            Tabelle.AllowUserToDeleteRows = False
            Tabelle.AllowUserToResizeRows = False
            Tabelle.MultiSelect = False
            Tabelle.RowHeadersVisible = False
            Tabelle.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            Tabelle.BackgroundColor = SystemColors.Window
            Kopfzeile.Dock = DockStyle.Top
            Kopfzeile.Height = 22
            Kopfzeile.TextAlign = ContentAlignment.MiddleLeft
            Kopfzeile.BackColor = SystemColors.ControlDark
            Kopfzeile.ForeColor = Color.White
            Kopfzeile.Font = New Font(Font, FontStyle.Bold)
            Statuszeile.Dock = DockStyle.Bottom
            Statuszeile.Height = 20
            Statuszeile.TextAlign = ContentAlignment.MiddleLeft
            Statuszeile.BorderStyle = BorderStyle.FixedSingle
            ' Die zuletzt eingefügten Steuerelemente docken zuerst, die Tabelle füllt den Rest.
            Me.Controls.AddRange(New Control() {Tabelle, Kopfzeile, Statuszeile})
        End Sub

        Public Property HeaderText As String
            Get
                Return Kopfzeile.Text
            End Get
            Set(value As String)
                Kopfzeile.Text = value
            End Set
        End Property

        Public Property StatusRowText As String
            Get
                Return Statuszeile.Text
            End Get
            Set(value As String)
                Statuszeile.Text = value
            End Set
        End Property

        Public Property ShowStatusRow As Boolean
            Get
                Return mShowStatusRow
            End Get
            Set(value As Boolean)
                mShowStatusRow = value
                Statuszeile.Visible = value
            End Set
        End Property

        ''' <summary>Datenquelle (DataTable); bei AutoBinding werden die Spalten sofort erzeugt.</summary>
        Public Property DataSource As Object
            Get
                Return mDataSource
            End Get
            Set(value As Object)
                mDataSource = value
                If mAutoBinding Then Binden()
            End Set
        End Property

        ''' <summary>Ist es aus, wird eine neue Datenquelle erst beim Einschalten gebunden.</summary>
        Public Property AutoBinding As Boolean
            Get
                Return mAutoBinding
            End Get
            Set(value As Boolean)
                Dim Einschalten As Boolean = value And Not mAutoBinding
                mAutoBinding = value
                If Einschalten Then Binden()
            End Set
        End Property

        Public ReadOnly Property Columns As New LightGridColumnCollection(Me)
        Public ReadOnly Property Rows As New LightGridRowCollection(Me)

        ''' <summary>Zeile der aktuellen Zelle; Setzen wählt die Zeile und löst RowSelected aus.</summary>
        Public Property CurrentRow As LightGridRow
            Get
                If Tabelle.CurrentCell Is Nothing Then Return Nothing
                Return New LightGridRow(Me, Tabelle.CurrentCell.RowIndex)
            End Get
            Set(value As LightGridRow)
                Dim Spalte As Integer = If(Tabelle.CurrentCell Is Nothing, -1, Tabelle.CurrentCell.ColumnIndex)
                If Spalte < 0 OrElse Not Tabelle.Columns(Spalte).Visible Then
                    Dim Erste As DataGridViewColumn = Tabelle.Columns.Cast(Of DataGridViewColumn).FirstOrDefault(Function(c) c.Visible)
                    If Erste Is Nothing Then Exit Property
                    Spalte = Erste.Index
                End If
                Stumm = True
                Try
                    Tabelle.CurrentCell = Tabelle.Rows(value.Index).Cells(Spalte)
                    Tabelle.Rows(value.Index).Selected = True
                Finally
                    Stumm = False
                End Try
                ZeileGewaehlt()
            End Set
        End Property

        ''' <summary>Blättert, bis die Zeile zu sehen ist (der Index wird auf die vorhandenen Zeilen begrenzt).</summary>
        Public Sub ScrollToRow(Zeile As Integer)
            If Tabelle.Rows.Count = 0 Then Exit Sub
            Zeile = Math.Max(0, Math.Min(Zeile, Tabelle.Rows.Count - 1))
            If Not Tabelle.Rows(Zeile).Displayed Then Tabelle.FirstDisplayedScrollingRowIndex = Zeile
        End Sub

        ''' <summary>
        ''' BeginInit and EndInit have empty bodies in this stub, so nothing set between them is
        ''' postponed: a DataSource assigned there binds at once while AutoBinding is on, although
        ''' ISupportInitialize exists so that a component can defer such work until EndInit.
        ''' </summary>
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        ''' <summary>Bindet die Datenquelle neu: je Datenspalte eine Spalte mit deren Namen als Text.</summary>
        Private Sub Binden()
            Stumm = True
            Try
                Tabelle.DataSource = Nothing
                Tabelle.AutoGenerateColumns = True
                Tabelle.DataSource = mDataSource
                Spalten.Clear()
                For Each Spalte As DataGridViewColumn In Tabelle.Columns
                    Spalten.Add(New LightGridColumn(Spalte))
                Next
            Finally
                Stumm = False
            End Try
            LetzteZeile = If(Tabelle.CurrentCell Is Nothing, -1, Tabelle.CurrentCell.RowIndex)
            For Each Spalte As LightGridColumn In Spalten.ToArray
                RaiseEvent ColumnBound(Me, New ColumnBoundEventArgs(Spalte))
            Next
        End Sub

        Private Function Zelle(Zeile As Integer, Spalte As Integer) As LightGridCell
            Return New LightGridCell(New LightGridRow(Me, Zeile), If(Spalte >= 0 AndAlso Spalte < Spalten.Count, Spalten(Spalte), Nothing))
        End Function

        Private Sub ZeileGewaehlt()
            If Tabelle.CurrentCell Is Nothing Then Exit Sub
            LetzteZeile = Tabelle.CurrentCell.RowIndex
            RaiseEvent RowSelected(Me, New RowSelectedEventArgs(Zelle(LetzteZeile, Tabelle.CurrentCell.ColumnIndex)))
        End Sub

        Private Sub Tabelle_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles Tabelle.CellClick
            RaiseEvent CellClick(Me, New CellClickEventArgs(Zelle(e.RowIndex, e.ColumnIndex)))
            If e.RowIndex >= 0 Then ZeileGewaehlt()
        End Sub

        Private Sub Tabelle_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles Tabelle.CellDoubleClick
            If e.RowIndex >= 0 Then RaiseEvent CellDoubleClick(Me, New CellDoubleClickEventArgs(Zelle(e.RowIndex, e.ColumnIndex)))
        End Sub

        Private Sub Tabelle_CurrentCellChanged(sender As Object, e As EventArgs) Handles Tabelle.CurrentCellChanged
            ' Bei gedrückter Maustaste kommt RowSelected erst nach dem CellClick.
            If Stumm OrElse Tabelle.CurrentCell Is Nothing OrElse Control.MouseButtons <> MouseButtons.None Then Exit Sub
            If Tabelle.CurrentCell.RowIndex <> LetzteZeile Then ZeileGewaehlt()
        End Sub

        ''' <summary>Das Mausrad der Tabelle wird als MouseWheel des LightGrid gemeldet; ein an das
        ''' LightGrid weitergereichtes Rad-Ereignis (Mono) wird nicht ein zweites Mal gemeldet.</summary>
        Private Sub Tabelle_MouseWheel(sender As Object, e As MouseEventArgs) Handles Tabelle.MouseWheel
            Weiterleiten = True
            Try
                OnMouseWheel(e)
            Finally
                Weiterleiten = False
            End Try
        End Sub

        Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
            If Weiterleiten Then MyBase.OnMouseWheel(e)
        End Sub

        Public Class CellClickEventArgs
            Inherits EventArgs
            Public ReadOnly Property Cell As LightGridCell
            Public Sub New(Cell As LightGridCell)
                Me.Cell = Cell
            End Sub
        End Class

        Public Class CellDoubleClickEventArgs
            Inherits CellClickEventArgs
            Public Sub New(Cell As LightGridCell)
                MyBase.New(Cell)
            End Sub
        End Class

        Public Class RowSelectedEventArgs
            Inherits CellClickEventArgs
            Public Sub New(Cell As LightGridCell)
                MyBase.New(Cell)
            End Sub
        End Class

        Public Class ColumnBoundEventArgs
            Inherits EventArgs
            Public ReadOnly Property Column As LightGridColumn
            Public Sub New(Column As LightGridColumn)
                Me.Column = Column
            End Sub
        End Class
    End Class

    Public Class LightGridColumnCollection
        Private ReadOnly Grid As LightGrid
        Friend Sub New(Grid As LightGrid)
            Me.Grid = Grid
        End Sub
        Default Public ReadOnly Property Item(Index As Integer) As LightGridColumn
            Get
                Return Grid.Spalten(Index)
            End Get
        End Property
        Public ReadOnly Property Count As Integer
            Get
                Return Grid.Spalten.Count
            End Get
        End Property
    End Class

    Public Class LightGridRowCollection
        Private ReadOnly Grid As LightGrid
        Friend Sub New(Grid As LightGrid)
            Me.Grid = Grid
        End Sub
        Default Public ReadOnly Property Item(Index As Integer) As LightGridRow
            Get
                If Index < 0 OrElse Index >= Count Then Throw New ArgumentOutOfRangeException("Index")
                Return New LightGridRow(Grid, Index)
            End Get
        End Property
        Public ReadOnly Property Count As Integer
            Get
                Return Grid.Tabelle.Rows.Count
            End Get
        End Property
    End Class

    Public Class LightGridColumn
        Friend ReadOnly Spalte As DataGridViewColumn
        Private mWidth As Integer
        Private mVisible As Boolean = True

        Friend Sub New(Spalte As DataGridViewColumn)
            Me.Spalte = Spalte
            mWidth = Spalte.Width
            Select Case Type.GetTypeCode(Spalte.ValueType)
                Case TypeCode.DateTime : DataType = LightGridColumnDataType.Date
                Case TypeCode.Boolean : DataType = LightGridColumnDataType.Boolean
                Case TypeCode.SByte To TypeCode.Decimal : DataType = LightGridColumnDataType.Number
                Case Else : DataType = LightGridColumnDataType.Text
            End Select
        End Sub

        Public ReadOnly Property DataType As LightGridColumnDataType

        Public ReadOnly Property Index As Integer
            Get
                Return Spalte.Index
            End Get
        End Property

        ''' <summary>Spaltenüberschrift; nach dem Binden der Name der Datenspalte.</summary>
        Public Property Text As String
            Get
                Return Spalte.HeaderText
            End Get
            Set(value As String)
                Spalte.HeaderText = value
            End Set
        End Property

        ''' <summary>Anzeigeformat der Werte (wie bei ToString(Format)), auch für Cell.Text.</summary>
        Public Property Format As String
            Get
                Return Spalte.DefaultCellStyle.Format
            End Get
            Set(value As String)
                Spalte.DefaultCellStyle.Format = value
            End Set
        End Property

        ''' <summary>Breite in Pixeln; 0 blendet die Spalte aus, ohne Visible zu ändern.</summary>
        Public Property Width As Integer
            Get
                Return If(mWidth <= 0, 0, Spalte.Width)
            End Get
            Set(value As Integer)
                mWidth = value
                Anzeigen()
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return mVisible
            End Get
            Set(value As Boolean)
                mVisible = value
                Anzeigen()
            End Set
        End Property

        Private Sub Anzeigen()
            Spalte.Visible = mVisible AndAlso mWidth > 0
            If mWidth > 0 Then Spalte.Width = Math.Max(mWidth, Spalte.MinimumWidth)
        End Sub
    End Class

    Public Class LightGridRow
        Friend ReadOnly Grid As LightGrid
        Public ReadOnly Property Index As Integer

        Friend Sub New(Grid As LightGrid, Index As Integer)
            Me.Grid = Grid
            Me.Index = Index
        End Sub

        Public ReadOnly Property Cells(Spalte As Integer) As LightGridCell
            Get
                Return New LightGridCell(Me, Grid.Columns(Spalte))
            End Get
        End Property
    End Class

    Public Class LightGridCell
        Public ReadOnly Property Row As LightGridRow
        Public ReadOnly Property Column As LightGridColumn

        Friend Sub New(Row As LightGridRow, Column As LightGridColumn)
            Me.Row = Row
            Me.Column = Column
        End Sub

        Private ReadOnly Property Zelle As DataGridViewCell
            Get
                If Row.Index < 0 OrElse Column Is Nothing Then Return Nothing
                Return Row.Grid.Tabelle.Rows(Row.Index).Cells(Column.Index)
            End Get
        End Property

        ''' <summary>Angezeigter Text des Werts: mit dem Format der Spalte, sonst wie ToString
        ''' (Boolean "True"/"False", Datum in der aktuellen Kultur); leer bei DBNull.</summary>
        Public ReadOnly Property Text As String
            Get
                If Zelle Is Nothing Then Return ""
                Dim Wert As Object = Zelle.Value
                If Wert Is Nothing OrElse IsDBNull(Wert) Then Return ""
                If Column.Format <> "" AndAlso TypeOf Wert Is IFormattable Then Return DirectCast(Wert, IFormattable).ToString(Column.Format, Nothing)
                Return Convert.ToString(Wert)
            End Get
        End Property

        Public Property Selected As Boolean
            Get
                Return Zelle IsNot Nothing AndAlso Zelle.Selected
            End Get
            Set(value As Boolean)
                If Zelle IsNot Nothing Then Zelle.Selected = value
            End Set
        End Property
    End Class

End Namespace
