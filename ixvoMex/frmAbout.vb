Public Class frmAbout

    Private Sub frmAbout_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Replaces the designer placeholder text with the name and version from simuVariables.appTitle.
        lblAbout.Text = simuVariables.appTitle
    End Sub

End Class
