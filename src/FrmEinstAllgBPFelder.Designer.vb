<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEinstAllgBPFelder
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
        Me.DGVBPFelder = New PureComponents.EntrySet.Lists.LightGrid()
        CType(Me.DGVBPFelder, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DGVBPFelder
        '
        Me.DGVBPFelder.AllowDeleting = False
        Me.DGVBPFelder.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGVBPFelder.HeaderText = "Felder werden geladen..."
        Me.DGVBPFelder.Location = New System.Drawing.Point(0, 0)
        Me.DGVBPFelder.Name = "DGVBPFelder"
        Me.DGVBPFelder.ShowFilterRow = False
        Me.DGVBPFelder.ShowInsertRow = False
        Me.DGVBPFelder.ShowStatusRow = False
        Me.DGVBPFelder.ShowTotalRow = False
        Me.DGVBPFelder.Size = New System.Drawing.Size(800, 491)
        Me.DGVBPFelder.TabIndex = 0
        '
        'FrmEinstAllgBPFelder
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(800, 491)
        Me.Controls.Add(Me.DGVBPFelder)
        Me.Name = "FrmEinstAllgBPFelder"
        Me.Text = "büro+ Felder"
        CType(Me.DGVBPFelder, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents DGVBPFelder As PureComponents.EntrySet.Lists.LightGrid
End Class
