' Stand-in for the Office host program: mono OfficeHost.exe [Word|Excel|PowerPoint|Outlook] [RibbonID]
Module Program

    Sub Main(ByVal args() As String)
        Dim hostName As String = "Word"
        Dim ribbonId As String = Nothing
        If args.Length > 0 Then hostName = args(0)
        If args.Length > 1 Then ribbonId = args(1)
        Select Case hostName
            Case "Word", "Excel", "PowerPoint", "Outlook"
                Application.Run(New frmHost(hostName, ribbonId))
            Case Else
                Console.WriteLine("Usage: mono OfficeHost.exe [Word|Excel|PowerPoint|Outlook] [RibbonID]")
        End Select
    End Sub

End Module
