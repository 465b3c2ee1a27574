' Stand-in for the running-object table in which Windows holds each running Office application.
' Mono's Marshal.GetActiveObject throws NotImplementedException. Visual Basic finds this class in
' the global namespace before the one of System.Runtime.InteropServices, so Connect.vb reaches it
' as it is.
Public Class Marshal

    Private Shared ReadOnly running As New Dictionary(Of String, Object)

    ' Registers application as the one running under progID. Nothing means that none is running.
    Public Shared Sub RegisterActiveObject(ByVal progID As String, ByVal application As Object)
        running(progID) = application
    End Sub

    ' The application running under progID. Like Windows, it throws a COMException when none is.
    Public Shared Function GetActiveObject(ByVal progID As String) As Object
        Dim application As Object = Nothing
        If running.TryGetValue(progID, application) AndAlso application IsNot Nothing Then
            Return application
        End If
        Throw New System.Runtime.InteropServices.COMException("Operation unavailable", &H800401E3)
    End Function

End Class
