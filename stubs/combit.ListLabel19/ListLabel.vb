' Ersatz (Stand-in) für die Formel-Engine von combit List & Label 19: nur die Mitglieder, die das
' Programm aufruft. Ausdrücke kennen Variablen- und Feldnamen, Texte in "..." oder '...', Zahlen,
' "+" (Zahlen werden addiert, sonst Texte verkettet) und Klammern. Ein unbekannter Name oder ein
' Syntaxfehler wirft eine ListLabelException mit Meldung. Der Formeleditor ist ein einfacher Dialog.
Imports System.Globalization
Imports System.Windows.Forms

Namespace combit.ListLabel19

    Public Enum LlOption
        HelpAvailable
    End Enum

    Public Class ListLabelException
        Inherits Exception
        Public Sub New(Meldung As String)
            MyBase.New(Meldung)
        End Sub
    End Class

    Public Class VariableHelpTextEventArgs
        Inherits EventArgs
        Public Property Name As String
        Public Property HelpText As String = ""
    End Class

    Public Delegate Sub VariableHelpTextHandler(sender As Object, e As VariableHelpTextEventArgs)

    ''' <summary>Variablen bzw. Felder: Name (ohne Beachtung der Groß-/Kleinschreibung) und Wert; Add ersetzt einen vorhandenen Namen.</summary>
    Public Class VariableCollection
        Friend ReadOnly Werte As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        Public Sub Add(name As String, value As Object)
            Werte(name) = value
        End Sub
        Public Sub Clear()
            Werte.Clear()
        End Sub
        Public ReadOnly Property Count As Integer
            Get
                Return Werte.Count
            End Get
        End Property
    End Class

    Public Class LlCore
        Friend ReadOnly Optionen As New Dictionary(Of LlOption, Integer) From {{LlOption.HelpAvailable, 1}}
        ''' <summary>
        ''' The value is only stored. ExpressionDialog reads HelpAvailable for its help button, and
        ''' no other option has any effect, whereas List &amp; Label applies each option to its
        ''' engine.
        ''' </summary>
        Public Sub LlSetOption([option] As LlOption, value As Integer)
            Optionen([option]) = value
        End Sub
    End Class

    Public Class ListLabel
        Public ReadOnly Property Variables As New VariableCollection
        Public ReadOnly Property Fields As New VariableCollection
        Public ReadOnly Property Core As New LlCore
        Public Event VariableHelpText As VariableHelpTextHandler

        ''' <summary>Wertet den Ausdruck aus (Felder nur mit includeFields); Ergebnis ist ein Text oder eine Zahl (Double).</summary>
        Public Function EvaluateExpression(expression As String, includeFields As Boolean) As Object
            Dim Leser As New Ausdruck(expression, Me, includeFields)
            Dim Wert As Object = Leser.Summe()
            If Leser.Zeichen() <> "" Then Leser.Fehler("unerwartetes Zeichen '" & Leser.Zeichen() & "'")
            Return Wert
        End Function

        ''' <summary>Die im Ausdruck benutzten Namen (ohne Doppelte), auch unbekannte; Texte in Anführungszeichen zählen nicht.</summary>
        Public Function GetUsedIdentifiers(expression As String) As List(Of String)
            Dim Namen As New List(Of String)
            Dim i As Integer = 0
            Do While i < expression.Length
                Dim c As Char = expression(i)
                If c = """"c OrElse c = "'"c Then
                    Dim Ende As Integer = expression.IndexOf(c, i + 1)
                    i = If(Ende < 0, expression.Length, Ende + 1)
                ElseIf Char.IsLetter(c) OrElse c = "_"c Then
                    Dim Start As Integer = i
                    Do While i < expression.Length AndAlso Ausdruck.IstNamenszeichen(expression(i))
                        i += 1
                    Loop
                    Dim Name As String = expression.Substring(Start, i - Start)
                    If Not Namen.Contains(Name, StringComparer.OrdinalIgnoreCase) Then Namen.Add(Name)
                ElseIf Char.IsDigit(c) Then
                    Do While i < expression.Length AndAlso (Char.IsDigit(expression(i)) OrElse expression(i) = "."c)
                        i += 1
                    Loop
                Else
                    i += 1
                End If
            Loop
            Return Namen
        End Function

        ''' <summary>Fragt über das Ereignis VariableHelpText den Hilfetext zu einem Namen ab.</summary>
        Friend Function HilfetextHolen(Name As String) As String
            Dim e As New VariableHelpTextEventArgs With {.Name = Name}
            RaiseEvent VariableHelpText(Me, e)
            Return e.HelpText
        End Function
    End Class

    ''' <summary>Rekursiver Abstieg: Summe = Wert { "+" Wert }, Wert = Text | Zahl | Name | "(" Summe ")".</summary>
    Friend Class Ausdruck
        Private ReadOnly Text As String
        Private ReadOnly LL As ListLabel
        Private ReadOnly MitFeldern As Boolean
        Private Pos As Integer

        Public Sub New(Text As String, LL As ListLabel, MitFeldern As Boolean)
            Me.Text = If(Text, "")
            Me.LL = LL
            Me.MitFeldern = MitFeldern
        End Sub

        Public Shared Function IstNamenszeichen(c As Char) As Boolean
            Return Char.IsLetterOrDigit(c) OrElse c = "_"c OrElse c = "."c
        End Function

        ''' <summary>Das nächste Zeichen nach Leerraum ("" am Ende).</summary>
        Public Function Zeichen() As String
            Do While Pos < Text.Length AndAlso Char.IsWhiteSpace(Text(Pos))
                Pos += 1
            Loop
            Return If(Pos < Text.Length, Text(Pos).ToString, "")
        End Function

        Public Sub Fehler(Meldung As String)
            Throw New ListLabelException("Syntaxfehler an Position " & (Pos + 1).ToString & ": " & Meldung)
        End Sub

        Public Function Summe() As Object
            Dim Ergebnis As Object = Wert()
            Do While Zeichen() = "+"
                Pos += 1
                Dim Rechts As Object = Wert()
                If TypeOf Ergebnis Is Double AndAlso TypeOf Rechts Is Double Then
                    Ergebnis = CDbl(Ergebnis) + CDbl(Rechts)
                Else
                    Ergebnis = CStr(Ergebnis) & CStr(Rechts)
                End If
            Loop
            Return Ergebnis
        End Function

        Private Function Wert() As Object
            Dim c As String = Zeichen()
            Dim Start As Integer = Pos
            If c = "" Then Fehler("Ausdruck erwartet")
            If c = """" OrElse c = "'" Then
                Dim Ende As Integer = Text.IndexOf(c, Pos + 1)
                If Ende < 0 Then Fehler("Text nicht abgeschlossen")
                Pos = Ende + 1
                Return Text.Substring(Start + 1, Ende - Start - 1)
            ElseIf c = "(" Then
                Pos += 1
                Dim Innen As Object = Summe()
                If Zeichen() <> ")" Then Fehler("')' erwartet")
                Pos += 1
                Return Innen
            ElseIf Char.IsDigit(c(0)) Then
                Do While Pos < Text.Length AndAlso (Char.IsDigit(Text(Pos)) OrElse Text(Pos) = "."c)
                    Pos += 1
                Loop
                Dim Zahl As Double
                If Not Double.TryParse(Text.Substring(Start, Pos - Start), NumberStyles.AllowDecimalPoint, CultureInfo.InvariantCulture, Zahl) Then Fehler("ungültige Zahl")
                Return Zahl
            ElseIf Char.IsLetter(c(0)) OrElse c = "_" Then
                Do While Pos < Text.Length AndAlso IstNamenszeichen(Text(Pos))
                    Pos += 1
                Loop
                Dim Name As String = Text.Substring(Start, Pos - Start)
                Dim Inhalt As Object = Nothing
                If Not LL.Variables.Werte.TryGetValue(Name, Inhalt) AndAlso Not (MitFeldern AndAlso LL.Fields.Werte.TryGetValue(Name, Inhalt)) Then
                    Throw New ListLabelException("Unbekannter Bezeichner '" & Name & "'")
                End If
                If Convert.GetTypeCode(Inhalt) >= TypeCode.SByte AndAlso Convert.GetTypeCode(Inhalt) <= TypeCode.Decimal Then Return CDbl(Inhalt)
                Return If(Inhalt Is Nothing OrElse IsDBNull(Inhalt), "", CStr(Inhalt))
            End If
            Fehler("unerwartetes Zeichen '" & c & "'")
            Return Nothing
        End Function
    End Class

    ''' <summary>Formeleditor: die Formel in einem Textfeld, die bekannten Variablen (und Felder) in einer Liste
    ''' (Doppelklick fügt den Namen ein, Auswahl zeigt den Hilfetext aus VariableHelpText), OK/Abbrechen.</summary>
    Public Class ExpressionDialog
        Inherits Form

        Private ReadOnly TxtFormel As New TextBox With {.Multiline = True, .ScrollBars = ScrollBars.Vertical, .Dock = DockStyle.Top, .Height = 90, .Name = "TxtFormel"}
        Private ReadOnly LstVariablen As New ListBox With {.Dock = DockStyle.Fill, .Sorted = True, .Name = "LstVariablen"}
        Private ReadOnly LblHilfe As New Label With {.Dock = DockStyle.Bottom, .Height = 40, .Name = "LblHilfe"}

        Public Sub New(LL As ListLabel, Formel As String)
            Text = "Formel bearbeiten"
            Size = New Drawing.Size(520, 420)
            StartPosition = FormStartPosition.CenterParent
            MinimizeBox = False
            MaximizeBox = False
            HelpButton = LL.Core.Optionen(LlOption.HelpAvailable) <> 0
            TxtFormel.Text = Formel
            For Each Name As String In LL.Variables.Werte.Keys.Concat(LL.Fields.Werte.Keys)
                LstVariablen.Items.Add(Name)
            Next
            Dim CmdOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Name = "CmdOK"}
            Dim CmdAbbrechen As New Button With {.Text = "Abbrechen", .DialogResult = DialogResult.Cancel, .Name = "CmdAbbrechen"}
            Dim Leiste As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 34, .FlowDirection = FlowDirection.RightToLeft}
            Leiste.Controls.AddRange({CmdAbbrechen, CmdOK})
            AcceptButton = CmdOK
            CancelButton = CmdAbbrechen
            Controls.AddRange({LstVariablen, LblHilfe, TxtFormel, Leiste})
            AddHandler LstVariablen.SelectedIndexChanged, Sub() LblHilfe.Text = LL.HilfetextHolen(CStr(LstVariablen.SelectedItem))
            AddHandler LstVariablen.DoubleClick,
                Sub()
                    If LstVariablen.SelectedItem Is Nothing Then Exit Sub
                    TxtFormel.SelectedText = CStr(LstVariablen.SelectedItem)
                    TxtFormel.Focus()
                End Sub
        End Sub

        ''' <summary>Die (bearbeitete) Formel.</summary>
        Public ReadOnly Property Expression As String
            Get
                Return TxtFormel.Text
            End Get
        End Property
    End Class

End Namespace
