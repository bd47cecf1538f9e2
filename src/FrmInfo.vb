''' <summary>
''' Info-Fenster: Programmname, Version, Copyright und Lizenzstand.
''' </summary>
Public Class FrmInfo
    Private Sub FrmInfo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        lblProgramm.Text = My.Application.Info.ProductName
        lblVersion.Text = GetProgrammversion(True)
        lblCopyright.Text = My.Application.Info.Copyright
        ' The end date is shown only when the license reports valid. An expired or missing license
        ' gets the fixed text instead.
        If CSProgrammLizenz.LizenzIstGueltig Then
            lblLizenz.Text = "Lizenz bis: " & CSProgrammLizenz.LizenzEndeDatum.ToShortDateString
        Else
            lblLizenz.Text = "Keine Lizenz gefunden"
        End If
    End Sub

    Private Sub cmdSchliessen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSchliessen.Click
        Close()
    End Sub
End Class
