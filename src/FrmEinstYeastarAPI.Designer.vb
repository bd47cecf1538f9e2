<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmEinstYeastarAPI
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.TxtAPIPassword = New System.Windows.Forms.TextBox()
        Me.TxtAPIUsername = New System.Windows.Forms.TextBox()
        Me.LblAPIUsername = New System.Windows.Forms.Label()
        Me.CmdAPIPasswordView = New System.Windows.Forms.Button()
        Me.LblAPIPassword = New System.Windows.Forms.Label()
        Me.TxtYeastaradresse = New System.Windows.Forms.TextBox()
        Me.LblYeastaradresse = New System.Windows.Forms.Label()
        Me.CmdYeastarAPITest = New System.Windows.Forms.Button()
        Me.TxtAPITestProtokoll = New System.Windows.Forms.TextBox()
        Me.TxtYeastarPort = New System.Windows.Forms.TextBox()
        Me.LblYeastarPort = New System.Windows.Forms.Label()
        Me.TxtYeastarResponsePort = New System.Windows.Forms.TextBox()
        Me.LblYeastarResponsePort = New System.Windows.Forms.Label()
        Me.LblZugriffsprotokoll = New System.Windows.Forms.Label()
        Me.ChkAutologon = New System.Windows.Forms.CheckBox()
        Me.GrpBoxAutomatik = New System.Windows.Forms.GroupBox()
        Me.LblAutomatik = New System.Windows.Forms.Label()
        Me.CmdYeastarAdresse = New System.Windows.Forms.Button()
        Me.CmdStatistik = New System.Windows.Forms.Button()
        Me.TxtCDRStatistikZieldateiname = New System.Windows.Forms.TextBox()
        Me.LblCDRStatistikZieldateiname = New System.Windows.Forms.Label()
        Me.TxtYeastarAnzahlKontakte = New System.Windows.Forms.TextBox()
        Me.LblYeastarAnzahlKontakte = New System.Windows.Forms.Label()
        Me.GrpBoxAutomatik.SuspendLayout()
        Me.SuspendLayout()
        '
        'TxtAPIPassword
        '
        Me.TxtAPIPassword.Location = New System.Drawing.Point(235, 111)
        Me.TxtAPIPassword.Name = "TxtAPIPassword"
        Me.TxtAPIPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TxtAPIPassword.Size = New System.Drawing.Size(145, 20)
        Me.TxtAPIPassword.TabIndex = 4
        '
        'TxtAPIUsername
        '
        Me.TxtAPIUsername.Location = New System.Drawing.Point(235, 86)
        Me.TxtAPIUsername.Name = "TxtAPIUsername"
        Me.TxtAPIUsername.Size = New System.Drawing.Size(145, 20)
        Me.TxtAPIUsername.TabIndex = 3
        '
        'LblAPIUsername
        '
        Me.LblAPIUsername.AutoSize = True
        Me.LblAPIUsername.Location = New System.Drawing.Point(134, 89)
        Me.LblAPIUsername.Name = "LblAPIUsername"
        Me.LblAPIUsername.Size = New System.Drawing.Size(95, 13)
        Me.LblAPIUsername.TabIndex = 185
        Me.LblAPIUsername.Text = "API Benutzername"
        '
        'CmdAPIPasswordView
        '
        Me.CmdAPIPasswordView.Location = New System.Drawing.Point(387, 110)
        Me.CmdAPIPasswordView.Name = "CmdAPIPasswordView"
        Me.CmdAPIPasswordView.Size = New System.Drawing.Size(28, 20)
        Me.CmdAPIPasswordView.TabIndex = 184
        Me.CmdAPIPasswordView.Text = "*"
        Me.CmdAPIPasswordView.UseVisualStyleBackColor = True
        '
        'LblAPIPassword
        '
        Me.LblAPIPassword.AutoSize = True
        Me.LblAPIPassword.Location = New System.Drawing.Point(86, 114)
        Me.LblAPIPassword.Name = "LblAPIPassword"
        Me.LblAPIPassword.Size = New System.Drawing.Size(142, 13)
        Me.LblAPIPassword.TabIndex = 186
        Me.LblAPIPassword.Text = "Kennwort des API Benutzers"
        '
        'TxtYeastaradresse
        '
        Me.TxtYeastaradresse.Location = New System.Drawing.Point(235, 21)
        Me.TxtYeastaradresse.Name = "TxtYeastaradresse"
        Me.TxtYeastaradresse.Size = New System.Drawing.Size(164, 20)
        Me.TxtYeastaradresse.TabIndex = 0
        Me.TxtYeastaradresse.Text = "Yeastar IP Adresse"
        '
        'LblYeastaradresse
        '
        Me.LblYeastaradresse.AutoSize = True
        Me.LblYeastaradresse.Location = New System.Drawing.Point(12, 24)
        Me.LblYeastaradresse.Name = "LblYeastaradresse"
        Me.LblYeastaradresse.Size = New System.Drawing.Size(222, 13)
        Me.LblYeastaradresse.TabIndex = 189
        Me.LblYeastaradresse.Text = "Yeastar HTTPS Adresse (beginnt mit https://)"
        '
        'CmdYeastarAPITest
        '
        Me.CmdYeastarAPITest.Location = New System.Drawing.Point(79, 163)
        Me.CmdYeastarAPITest.Name = "CmdYeastarAPITest"
        Me.CmdYeastarAPITest.Size = New System.Drawing.Size(320, 42)
        Me.CmdYeastarAPITest.TabIndex = 6
        Me.CmdYeastarAPITest.Text = "Test der Verbindung"
        Me.CmdYeastarAPITest.UseVisualStyleBackColor = True
        '
        'TxtAPITestProtokoll
        '
        Me.TxtAPITestProtokoll.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TxtAPITestProtokoll.Location = New System.Drawing.Point(439, 24)
        Me.TxtAPITestProtokoll.Multiline = True
        Me.TxtAPITestProtokoll.Name = "TxtAPITestProtokoll"
        Me.TxtAPITestProtokoll.ReadOnly = True
        Me.TxtAPITestProtokoll.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxtAPITestProtokoll.Size = New System.Drawing.Size(349, 359)
        Me.TxtAPITestProtokoll.TabIndex = 7
        Me.TxtAPITestProtokoll.Tag = "indirekt"
        Me.TxtAPITestProtokoll.Text = "Wenn die Daten korrekt eingegeben sind, dann klicken Sie auf 'Test der Verbindung" &
    "'"
        '
        'TxtYeastarPort
        '
        Me.TxtYeastarPort.Location = New System.Drawing.Point(235, 47)
        Me.TxtYeastarPort.Name = "TxtYeastarPort"
        Me.TxtYeastarPort.Size = New System.Drawing.Size(45, 20)
        Me.TxtYeastarPort.TabIndex = 1
        Me.TxtYeastarPort.Text = "8088"
        '
        'LblYeastarPort
        '
        Me.LblYeastarPort.AutoSize = True
        Me.LblYeastarPort.Location = New System.Drawing.Point(101, 50)
        Me.LblYeastarPort.Name = "LblYeastarPort"
        Me.LblYeastarPort.Size = New System.Drawing.Size(128, 13)
        Me.LblYeastarPort.TabIndex = 189
        Me.LblYeastarPort.Text = "Yeastar Port (meist: 8088)"
        '
        'TxtYeastarResponsePort
        '
        Me.TxtYeastarResponsePort.Location = New System.Drawing.Point(235, 137)
        Me.TxtYeastarResponsePort.Name = "TxtYeastarResponsePort"
        Me.TxtYeastarResponsePort.Size = New System.Drawing.Size(45, 20)
        Me.TxtYeastarResponsePort.TabIndex = 5
        Me.TxtYeastarResponsePort.Text = "8060"
        '
        'LblYeastarResponsePort
        '
        Me.LblYeastarResponsePort.AutoSize = True
        Me.LblYeastarResponsePort.Location = New System.Drawing.Point(62, 140)
        Me.LblYeastarResponsePort.Name = "LblYeastarResponsePort"
        Me.LblYeastarResponsePort.Size = New System.Drawing.Size(167, 13)
        Me.LblYeastarResponsePort.TabIndex = 189
        Me.LblYeastarResponsePort.Text = "Yeastar Antwort Port (meist: 8260)"
        '
        'LblZugriffsprotokoll
        '
        Me.LblZugriffsprotokoll.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblZugriffsprotokoll.AutoSize = True
        Me.LblZugriffsprotokoll.Location = New System.Drawing.Point(436, 1)
        Me.LblZugriffsprotokoll.Name = "LblZugriffsprotokoll"
        Me.LblZugriffsprotokoll.Size = New System.Drawing.Size(82, 13)
        Me.LblZugriffsprotokoll.TabIndex = 189
        Me.LblZugriffsprotokoll.Text = "Zugriffsprotokoll"
        '
        'ChkAutologon
        '
        Me.ChkAutologon.AutoSize = True
        Me.ChkAutologon.Location = New System.Drawing.Point(14, 19)
        Me.ChkAutologon.Name = "ChkAutologon"
        Me.ChkAutologon.Size = New System.Drawing.Size(219, 17)
        Me.ChkAutologon.TabIndex = 192
        Me.ChkAutologon.Text = "automatisch anmelden bei Programmstart"
        Me.ChkAutologon.UseVisualStyleBackColor = True
        '
        'GrpBoxAutomatik
        '
        Me.GrpBoxAutomatik.Controls.Add(Me.LblAutomatik)
        Me.GrpBoxAutomatik.Controls.Add(Me.ChkAutologon)
        Me.GrpBoxAutomatik.Location = New System.Drawing.Point(15, 276)
        Me.GrpBoxAutomatik.Name = "GrpBoxAutomatik"
        Me.GrpBoxAutomatik.Size = New System.Drawing.Size(418, 107)
        Me.GrpBoxAutomatik.TabIndex = 193
        Me.GrpBoxAutomatik.TabStop = False
        Me.GrpBoxAutomatik.Text = "Automatik"
        '
        'LblAutomatik
        '
        Me.LblAutomatik.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblAutomatik.Location = New System.Drawing.Point(11, 50)
        Me.LblAutomatik.Name = "LblAutomatik"
        Me.LblAutomatik.Size = New System.Drawing.Size(389, 37)
        Me.LblAutomatik.TabIndex = 193
        Me.LblAutomatik.Text = "Damit auch der Abgleich automatisch startet, starten Sie das Programm mit dem Par" &
    "ameter /auto"
        '
        'CmdYeastarAdresse
        '
        Me.CmdYeastarAdresse.Image = Global.YeastarBP.My.Resources.Resources.world
        Me.CmdYeastarAdresse.Location = New System.Drawing.Point(405, 21)
        Me.CmdYeastarAdresse.Name = "CmdYeastarAdresse"
        Me.CmdYeastarAdresse.Size = New System.Drawing.Size(28, 46)
        Me.CmdYeastarAdresse.TabIndex = 2
        Me.CmdYeastarAdresse.UseVisualStyleBackColor = True
        '
        'CmdStatistik
        '
        Me.CmdStatistik.Location = New System.Drawing.Point(268, 424)
        Me.CmdStatistik.Name = "CmdStatistik"
        Me.CmdStatistik.Size = New System.Drawing.Size(112, 34)
        Me.CmdStatistik.TabIndex = 194
        Me.CmdStatistik.Text = "CDR Statistik auslesen"
        Me.CmdStatistik.UseVisualStyleBackColor = True
        '
        'TxtCDRStatistikZieldateiname
        '
        Me.TxtCDRStatistikZieldateiname.Location = New System.Drawing.Point(171, 398)
        Me.TxtCDRStatistikZieldateiname.Name = "TxtCDRStatistikZieldateiname"
        Me.TxtCDRStatistikZieldateiname.Size = New System.Drawing.Size(209, 20)
        Me.TxtCDRStatistikZieldateiname.TabIndex = 195
        Me.TxtCDRStatistikZieldateiname.Text = "C:\Temp\YeastarCDR.csv"
        '
        'LblCDRStatistikZieldateiname
        '
        Me.LblCDRStatistikZieldateiname.AutoSize = True
        Me.LblCDRStatistikZieldateiname.Location = New System.Drawing.Point(26, 401)
        Me.LblCDRStatistikZieldateiname.Name = "LblCDRStatistikZieldateiname"
        Me.LblCDRStatistikZieldateiname.Size = New System.Drawing.Size(139, 13)
        Me.LblCDRStatistikZieldateiname.TabIndex = 196
        Me.LblCDRStatistikZieldateiname.Text = "CDR Statistik Zieldateiname"
        '
        'TxtYeastarAnzahlKontakte
        '
        Me.TxtYeastarAnzahlKontakte.Location = New System.Drawing.Point(335, 207)
        Me.TxtYeastarAnzahlKontakte.Name = "TxtYeastarAnzahlKontakte"
        Me.TxtYeastarAnzahlKontakte.Size = New System.Drawing.Size(45, 20)
        Me.TxtYeastarAnzahlKontakte.TabIndex = 5
        Me.TxtYeastarAnzahlKontakte.Text = "1000"
        '
        'LblYeastarAnzahlKontakte
        '
        Me.LblYeastarAnzahlKontakte.AutoSize = True
        Me.LblYeastarAnzahlKontakte.Location = New System.Drawing.Point(62, 210)
        Me.LblYeastarAnzahlKontakte.Name = "LblYeastarAnzahlKontakte"
        Me.LblYeastarAnzahlKontakte.Size = New System.Drawing.Size(263, 13)
        Me.LblYeastarAnzahlKontakte.TabIndex = 189
        Me.LblYeastarAnzahlKontakte.Text = "Maximale Anzahl an Kontakte (S50:1000, S100: 5000)"
        '
        'FrmEinstYeastarAPI
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(800, 491)
        Me.Controls.Add(Me.LblCDRStatistikZieldateiname)
        Me.Controls.Add(Me.TxtCDRStatistikZieldateiname)
        Me.Controls.Add(Me.CmdStatistik)
        Me.Controls.Add(Me.GrpBoxAutomatik)
        Me.Controls.Add(Me.TxtAPITestProtokoll)
        Me.Controls.Add(Me.CmdYeastarAPITest)
        Me.Controls.Add(Me.LblZugriffsprotokoll)
        Me.Controls.Add(Me.LblYeastarAnzahlKontakte)
        Me.Controls.Add(Me.LblYeastarResponsePort)
        Me.Controls.Add(Me.LblYeastarPort)
        Me.Controls.Add(Me.LblYeastaradresse)
        Me.Controls.Add(Me.CmdYeastarAdresse)
        Me.Controls.Add(Me.TxtYeastarAnzahlKontakte)
        Me.Controls.Add(Me.TxtYeastarResponsePort)
        Me.Controls.Add(Me.TxtYeastarPort)
        Me.Controls.Add(Me.TxtYeastaradresse)
        Me.Controls.Add(Me.TxtAPIPassword)
        Me.Controls.Add(Me.TxtAPIUsername)
        Me.Controls.Add(Me.LblAPIUsername)
        Me.Controls.Add(Me.CmdAPIPasswordView)
        Me.Controls.Add(Me.LblAPIPassword)
        Me.Name = "FrmEinstYeastarAPI"
        Me.Text = "FrmYeastarAPI"
        Me.GrpBoxAutomatik.ResumeLayout(False)
        Me.GrpBoxAutomatik.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TxtAPIPassword As TextBox
    Friend WithEvents TxtAPIUsername As TextBox
    Friend WithEvents LblAPIUsername As Label
    Friend WithEvents CmdAPIPasswordView As Button
    Friend WithEvents LblAPIPassword As Label
    Friend WithEvents TxtYeastaradresse As TextBox
    Friend WithEvents CmdYeastarAdresse As Button
    Friend WithEvents LblYeastaradresse As Label
    Friend WithEvents CmdYeastarAPITest As Button
    Friend WithEvents TxtAPITestProtokoll As TextBox
    Friend WithEvents TxtYeastarPort As TextBox
    Friend WithEvents LblYeastarPort As Label
    Friend WithEvents TxtYeastarResponsePort As TextBox
    Friend WithEvents LblYeastarResponsePort As Label
    Friend WithEvents LblZugriffsprotokoll As Label
    Friend WithEvents ChkAutologon As CheckBox
    Friend WithEvents GrpBoxAutomatik As GroupBox
    Friend WithEvents LblAutomatik As Label
    Friend WithEvents CmdStatistik As Button
    Friend WithEvents TxtCDRStatistikZieldateiname As TextBox
    Friend WithEvents LblCDRStatistikZieldateiname As Label
    Friend WithEvents TxtYeastarAnzahlKontakte As TextBox
    Friend WithEvents LblYeastarAnzahlKontakte As Label
End Class
