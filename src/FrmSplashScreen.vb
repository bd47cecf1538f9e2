Imports System.IO
Imports combit.ListLabel19
Imports PureComponents.EntrySet

Public NotInheritable Class FrmSplashScreen
    Private Sub SplashScreen_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim Anwendung As String = ""
        Me.BackColor = Color.White
        ' White is the transparency key, so every white pixel of the form and logo background
        ' becomes see-through and only the logo shape stays visible.
        Me.TransparencyKey = Color.White
        Me.PBoxLogo.BackColor = Color.White
        Version.Text = GetProgrammversion(False)
        LblCopyright.Text = My.Application.Info.Copyright
        Me.Refresh()

        'Programmname bestimmen
        CSProgrammName = "YeastarBP"

        ' Lizenz-Mindestdatum setzen
        CSProgrammLizenz.LizenzMindestDatum = CDate("01.10.2020")

        ' Überprüfen, ob Programm bereits läuft und ggf. schließen
        Anwendung = Path.GetFileNameWithoutExtension(Application.ExecutablePath)
        ' The count includes this process, so more than one means a second instance is running.
        If Process.GetProcessesByName(Anwendung).Length > 1 Then
            Meldung = "Das Programm (" & Anwendung & ") ist bereits gestartet. Es kann nur einmal gestartet sein."
            MessageBox.Show(Meldung, "ShopConnectFlex6 läuft bereits.", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Programm_beenden()
        End If

        StartParameterCheck()

        ' Protokollierung
        Protokolldatei_erstellen()

        Starttimer.Enabled = True

        If IsIde() Then
            ' Inside the IDE the login appears almost at once; otherwise the splash stays visible
            ' for half a second.
            Starttimer.Interval = 1
        Else
            Starttimer.Interval = 500
        End If
    End Sub

    Private Sub Starttimer_Tick(sender As Object, e As EventArgs) Handles Starttimer.Tick
        ' The timer is disabled first so it ticks only once and the login form is not opened
        ' again.
        Starttimer.Enabled = False
        FrmLogin.Show()
    End Sub

    Sub New()
        'Liz-Key EntrySet
        Licensing.RunTimeLicenseKey = "<ENTRYSET-RUNTIME-LICENSE-KEY>"

        ' Initialisierung
        LL_Initialisieren()

        ' Replaces the general help-text handler with this program's variant, so the general one
        ' no longer responds.
        RemoveHandler LL.VariableHelpText, AddressOf LL_VariableHelpText
        AddHandler LL.VariableHelpText, AddressOf LL_VariableHelpText_BP
        LL.Core.LlSetOption(LlOption.HelpAvailable, 0)
        ChilkatGLOB_Unlock_and_initialize()

        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call. 
    End Sub

    Dim MaustasteGedrückt As Boolean
    Dim LastLocation As Point
    Private Sub PBoxLogo_MouseDown(sender As Object, e As MouseEventArgs) Handles PBoxLogo.MouseDown
        MaustasteGedrückt = True
        LastLocation = e.Location
        ' Lastlocation ist die Position in zu dieser zählen wir die Mausposition hinzu und erhalten die Die neu Position
    End Sub
    Private Sub PBoxLogo_MouseUp(sender As Object, e As MouseEventArgs) Handles PBoxLogo.MouseUp
        MaustasteGedrückt = False
    End Sub
    Private Sub PBoxLogo_MouseMove(sender As Object, e As MouseEventArgs) Handles PBoxLogo.MouseMove
        If MaustasteGedrückt Then
            ' Both points are relative to the logo. If the press was at (10,5) and the mouse is
            ' now at (14,8), the form moves by (4,3).
            Me.Location = New Point(Me.Location.X - LastLocation.X + e.X, (Me.Location.Y - LastLocation.Y + e.Y))
            Me.Update() ' Entweder Update oder refresh zum neu zeichnen des Forms aufrufen 
        End If
    End Sub

    Private Sub LblCopyright_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles LblCopyright.MouseDoubleClick
        Me.Hide()
    End Sub

End Class
