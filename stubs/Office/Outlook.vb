' Stand-in for the Outlook application object of Microsoft.Office.Interop.Outlook, which Office
' installs on Windows, and for the HTML document of a mail that Outlook's HTML editor holds. The
' host that runs it opens the mail and sets the selection.
Namespace Microsoft.Office.Interop.Outlook

    Public Enum OlEditorType
        olEditorText = 1
        olEditorHTML = 2
        olEditorRTF = 3
        olEditorWord = 4
    End Enum

    Public Class Application
        ' The foremost open item window, Nothing when none is open
        Public Property Inspector As Inspector

        Public Function ActiveInspector() As Inspector
            Return Inspector
        End Function
    End Class

    Public Class Inspector
        Public Property CurrentItem As Object
        Public Property EditorType As OlEditorType = OlEditorType.olEditorHTML
        ' The mail's HTML document, read late-bound as HTMLEditor.Selection.CreateRange().Text
        Public Property HTMLEditor As Object = New HTMLDocument
        ' The mail's Word document, when Word is the editor
        Public Property WordEditor As Object
    End Class

    Public Class MailItem
        Public Property GetInspector As Inspector
    End Class

    Public Class HTMLDocument
        Public Property Selection As New HTMLSelection
    End Class

    Public Class HTMLSelection
        Public Property Text As String = ""

        ' The HTML editor makes a text range of the selection. Here the selection holds its own
        ' text.
        Public Function CreateRange() As HTMLSelection
            Return Me
        End Function
    End Class

End Namespace
