' Stand-in for the Word application object of Microsoft.Office.Interop.Word, which Office installs
' on Windows. The host that runs it sets the selection.
Namespace Microsoft.Office.Interop.Word

    Public Class Application
        Public Property Selection As New Selection
        Public Property ActiveDocument As New Document
    End Class

    Public Class Document
    End Class

    Public Class Selection
        Public Property Text As String
    End Class

End Namespace
