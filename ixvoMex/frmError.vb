''' <summary>
''' Its visit button opens a fixed web page in the default browser, showing an error box on failure.
''' </summary>
Public Class frmError

    Private Sub btnVisit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVisit.Click
        Try
            Process.Start("http://www.torrevel.example")
        Catch ex As Exception
            MsgBox("Failed to open default browser", MsgBoxStyle.Critical)
        End Try
    End Sub

End Class
