''' <summary>
''' Shows the version held in simuVariables.newVer when loaded; the download button opens a fixed
''' download page in the default browser.
''' </summary>
Public Class frmNewVer

    Private Sub frmNewVer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' This is read only at load, so newVer must be set before the form is shown.
        lblNewVer.Text = "Version " + simuVariables.newVer + " available"
    End Sub

    Private Sub btnDownload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDownload.Click
        Try
            Process.Start("http://www.torrevel.example/download.aspx")
        Catch ex As Exception
            MsgBox("Failed to open default browser", MsgBoxStyle.Critical)
        End Try

    End Sub
End Class
