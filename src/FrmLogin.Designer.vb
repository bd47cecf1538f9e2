<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmLogin
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LblBenutzer = New System.Windows.Forms.Label()
        Me.TxtBenutzer = New System.Windows.Forms.TextBox()
        Me.LblKennwort = New System.Windows.Forms.Label()
        Me.TxtKennwort = New System.Windows.Forms.TextBox()
        Me.LblMandant = New System.Windows.Forms.Label()
        Me.TxtMandant = New System.Windows.Forms.TextBox()
        Me.CmdAnmelden = New System.Windows.Forms.Button()
        Me.CmdAbbrechen = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LblBenutzer
        '
        Me.LblBenutzer.AutoSize = True
        Me.LblBenutzer.Location = New System.Drawing.Point(12, 15)
        Me.LblBenutzer.Name = "LblBenutzer"
        Me.LblBenutzer.Text = "Benutzer:"
        '
        'TxtBenutzer
        '
        Me.TxtBenutzer.Location = New System.Drawing.Point(100, 12)
        Me.TxtBenutzer.Name = "TxtBenutzer"
        Me.TxtBenutzer.Size = New System.Drawing.Size(200, 20)
        Me.TxtBenutzer.TabIndex = 0
        '
        'LblKennwort
        '
        Me.LblKennwort.AutoSize = True
        Me.LblKennwort.Location = New System.Drawing.Point(12, 41)
        Me.LblKennwort.Name = "LblKennwort"
        Me.LblKennwort.Text = "Kennwort:"
        '
        'TxtKennwort
        '
        Me.TxtKennwort.Location = New System.Drawing.Point(100, 38)
        Me.TxtKennwort.Name = "TxtKennwort"
        Me.TxtKennwort.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TxtKennwort.Size = New System.Drawing.Size(200, 20)
        Me.TxtKennwort.TabIndex = 1
        '
        'LblMandant
        '
        Me.LblMandant.AutoSize = True
        Me.LblMandant.Location = New System.Drawing.Point(12, 67)
        Me.LblMandant.Name = "LblMandant"
        Me.LblMandant.Text = "Mandant:"
        '
        'TxtMandant
        '
        Me.TxtMandant.Location = New System.Drawing.Point(100, 64)
        Me.TxtMandant.Name = "TxtMandant"
        Me.TxtMandant.Size = New System.Drawing.Size(200, 20)
        Me.TxtMandant.TabIndex = 2
        '
        'CmdAnmelden
        '
        Me.CmdAnmelden.Location = New System.Drawing.Point(100, 96)
        Me.CmdAnmelden.Name = "CmdAnmelden"
        Me.CmdAnmelden.Size = New System.Drawing.Size(95, 25)
        Me.CmdAnmelden.TabIndex = 3
        Me.CmdAnmelden.Text = "Anmelden"
        '
        'CmdAbbrechen
        '
        Me.CmdAbbrechen.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CmdAbbrechen.Location = New System.Drawing.Point(205, 96)
        Me.CmdAbbrechen.Name = "CmdAbbrechen"
        Me.CmdAbbrechen.Size = New System.Drawing.Size(95, 25)
        Me.CmdAbbrechen.TabIndex = 4
        Me.CmdAbbrechen.Text = "Abbrechen"
        '
        'FrmLogin
        '
        Me.AcceptButton = Me.CmdAnmelden
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.CmdAbbrechen
        Me.ClientSize = New System.Drawing.Size(314, 133)
        Me.Controls.Add(Me.LblBenutzer)
        Me.Controls.Add(Me.TxtBenutzer)
        Me.Controls.Add(Me.LblKennwort)
        Me.Controls.Add(Me.TxtKennwort)
        Me.Controls.Add(Me.LblMandant)
        Me.Controls.Add(Me.TxtMandant)
        Me.Controls.Add(Me.CmdAnmelden)
        Me.Controls.Add(Me.CmdAbbrechen)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmLogin"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Anmeldung büro+"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents LblBenutzer As System.Windows.Forms.Label
    Friend WithEvents TxtBenutzer As System.Windows.Forms.TextBox
    Friend WithEvents LblKennwort As System.Windows.Forms.Label
    Friend WithEvents TxtKennwort As System.Windows.Forms.TextBox
    Friend WithEvents LblMandant As System.Windows.Forms.Label
    Friend WithEvents TxtMandant As System.Windows.Forms.TextBox
    Friend WithEvents CmdAnmelden As System.Windows.Forms.Button
    Friend WithEvents CmdAbbrechen As System.Windows.Forms.Button
End Class
