<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmFeedback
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
        Me.txtNachricht = New System.Windows.Forms.TextBox()
        Me.cmdSenden = New System.Windows.Forms.Button()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.cmdSchliessen = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'txtNachricht
        '
        Me.txtNachricht.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtNachricht.Location = New System.Drawing.Point(12, 12)
        Me.txtNachricht.Multiline = True
        Me.txtNachricht.Name = "txtNachricht"
        Me.txtNachricht.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtNachricht.Size = New System.Drawing.Size(476, 245)
        Me.txtNachricht.TabIndex = 0
        '
        'cmdSenden
        '
        Me.cmdSenden.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSenden.Location = New System.Drawing.Point(292, 263)
        Me.cmdSenden.Name = "cmdSenden"
        Me.cmdSenden.Size = New System.Drawing.Size(95, 25)
        Me.cmdSenden.TabIndex = 1
        Me.cmdSenden.Text = "Senden"
        '
        'lblStatus
        '
        Me.lblStatus.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblStatus.Location = New System.Drawing.Point(12, 263)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(274, 30)
        '
        'cmdSchliessen
        '
        Me.cmdSchliessen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSchliessen.Location = New System.Drawing.Point(393, 263)
        Me.cmdSchliessen.Name = "cmdSchliessen"
        Me.cmdSchliessen.Size = New System.Drawing.Size(95, 25)
        Me.cmdSchliessen.TabIndex = 2
        Me.cmdSchliessen.Text = "Schließen"
        '
        'FrmFeedback
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(500, 300)
        Me.Controls.Add(Me.txtNachricht)
        Me.Controls.Add(Me.cmdSenden)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.cmdSchliessen)
        Me.Name = "FrmFeedback"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Anregungen / Probleme melden"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents txtNachricht As System.Windows.Forms.TextBox
    Friend WithEvents cmdSenden As System.Windows.Forms.Button
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents cmdSchliessen As System.Windows.Forms.Button
End Class
