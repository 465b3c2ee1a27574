' Stand-in for the PowerPoint application object of Microsoft.Office.Interop.PowerPoint, which
' Office installs on Windows. The host that runs it sets the selection.
Namespace Microsoft.Office.Interop.PowerPoint

    Public Enum PpSelectionType
        ppSelectionNone = 0
        ppSelectionText = 3
    End Enum

    Public Class Application
        Public Property ActiveWindow As New DocumentWindow
    End Class

    Public Class DocumentWindow
        Public Property Selection As New Selection
    End Class

    Public Class Selection
        Public Property Type As PpSelectionType = PpSelectionType.ppSelectionNone
        Public Property TextRange As New TextRange
    End Class

    Public Class TextRange
        Public Property Text As String
    End Class

End Namespace
