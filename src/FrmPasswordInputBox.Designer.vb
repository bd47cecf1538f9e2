<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmPasswordInputBox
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
        Me.lblKennwortVorgabe = New System.Windows.Forms.Label()
        Me.TxtKennwort = New System.Windows.Forms.TextBox()
        Me.CmdOK = New System.Windows.Forms.Button()
        Me.CmdAbbrechen = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblKennwortVorgabe
        '
        Me.lblKennwortVorgabe.AutoSize = True
        Me.lblKennwortVorgabe.Location = New System.Drawing.Point(12, 15)
        Me.lblKennwortVorgabe.Name = "lblKennwortVorgabe"
        Me.lblKennwortVorgabe.Text = "Kennwort:"
        '
        'TxtKennwort
        '
        Me.TxtKennwort.Location = New System.Drawing.Point(100, 12)
        Me.TxtKennwort.Name = "TxtKennwort"
        Me.TxtKennwort.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TxtKennwort.Size = New System.Drawing.Size(200, 20)
        Me.TxtKennwort.TabIndex = 0
        '
        'CmdOK
        '
        Me.CmdOK.Location = New System.Drawing.Point(100, 44)
        Me.CmdOK.Name = "CmdOK"
        Me.CmdOK.Size = New System.Drawing.Size(95, 25)
        Me.CmdOK.TabIndex = 1
        Me.CmdOK.Text = "OK"
        '
        'CmdAbbrechen
        '
        Me.CmdAbbrechen.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CmdAbbrechen.Location = New System.Drawing.Point(205, 44)
        Me.CmdAbbrechen.Name = "CmdAbbrechen"
        Me.CmdAbbrechen.Size = New System.Drawing.Size(95, 25)
        Me.CmdAbbrechen.TabIndex = 2
        Me.CmdAbbrechen.Text = "Abbrechen"
        '
        'FrmPasswordInputBox
        '
        Me.AcceptButton = Me.CmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.CmdAbbrechen
        Me.ClientSize = New System.Drawing.Size(314, 81)
        Me.Controls.Add(Me.lblKennwortVorgabe)
        Me.Controls.Add(Me.TxtKennwort)
        Me.Controls.Add(Me.CmdOK)
        Me.Controls.Add(Me.CmdAbbrechen)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmPasswordInputBox"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Freischaltcode"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblKennwortVorgabe As System.Windows.Forms.Label
    Friend WithEvents TxtKennwort As System.Windows.Forms.TextBox
    Friend WithEvents CmdOK As System.Windows.Forms.Button
    Friend WithEvents CmdAbbrechen As System.Windows.Forms.Button
End Class
