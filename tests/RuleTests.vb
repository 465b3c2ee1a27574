''' <summary>
''' The rules, branches and error paths that the jobs rest on, with Word as the host unless a
''' test connects another.
''' </summary>
Public Class RuleTests
    Inherits AddInTest

    ' Presses Google Search and gives the messages that it shows
    Private Function Search() As List(Of String)
        Return Messages(Sub() addIn.googleSearchPressed(Control("googleSearchButton4")))
    End Function

    Private Sub Translate(ByVal withGoogle As Boolean)
        If withGoogle Then
            addIn.googleTranslatePressed(Control("googleTranslateButton"))
        Else
            addIn.microsoftTranslatorPressed(Control("microsofttranslator"))
        End If
    End Sub

    <Fact>
    Public Sub AnEmptyOrBlankWordSelectionAsksForASelection()
        ' Each of the five values is empty or only whitespace or line breaks, and the search
        ' treats every one like no selection, so the same prompt appears five times.
        For Each blank As String In {"", " ", vbCr, vbCrLf, vbLf}
            word.Selection.Text = blank
            Assert.Equal({"Please select text in the Document"}, Search())
        Next
        ' Handed lists the addresses the add-in passed on; a blank selection must pass on none.
        Assert.Empty(Handed())
    End Sub

    <Fact>
    Public Sub ExcelSearchesOnlyASingleCellWithText()
        Dim excelApp As New Excel.Application()
        ' Registering under this name makes the Excel object the running instance the add-in
        ' finds, and ConnectTo then makes Excel the host for the searches below.
        Marshal.RegisterActiveObject("Excel.Application", excelApp)
        ConnectTo(excelApp)
        ' With two cells selected the single-cell rule fires before the text is read, so the text
        ' rule is reached only once Count is set back to 1.
        excelApp.ActiveWindow.RangeSelection.Count = 2
        Assert.Equal({"Please select a single cell"}, Search())
        excelApp.ActiveWindow.RangeSelection.Count = 1
        excelApp.ActiveWindow.RangeSelection.Text = " "
        Assert.Equal({"Please select a cell with text"}, Search())
        Assert.Empty(Handed())
        excelApp.ActiveWindow.RangeSelection.Text = "cell"
        ' A search that succeeds shows no message, so Expect names the address beforehand and
        ' Handed afterwards confirms it was passed on.
        Expect(googleAddress & "cell")
        Assert.Empty(Search())
        Assert.Equal({googleAddress & "cell"}, Handed())
    End Sub

    <Fact>
    Public Sub PowerPointSearchesOnlySelectedText()
        Dim powerPointApp As New PowerPoint.Application()
        Marshal.RegisterActiveObject("PowerPoint.Application", powerPointApp)
        ConnectTo(powerPointApp)
        Assert.Equal({"Please select text"}, Search())
        powerPointApp.ActiveWindow.Selection.Type = PowerPoint.PpSelectionType.ppSelectionText
        powerPointApp.ActiveWindow.Selection.TextRange.Text = " "
        Assert.Equal({"Please select text in the Presentation"}, Search())
        Assert.Empty(Handed())
        powerPointApp.ActiveWindow.Selection.TextRange.Text = "slide"
        Expect(googleAddress & "slide")
        Assert.Empty(Search())
        Assert.Equal({googleAddress & "slide"}, Handed())
    End Sub

    <Fact>
    Public Sub OutlookReadsTheHtmlAndWordEditorsAndRefusesTheOthers()
        Dim outlookApp As New Outlook.Application()
        Dim mail As New Outlook.MailItem()
        ' The inspector's CurrentItem points back at the mail, so the add-in can reach the item
        ' from the inspector that Outlook reports.
        mail.GetInspector = New Outlook.Inspector() With {.CurrentItem = mail}
        outlookApp.Inspector = mail.GetInspector
        Marshal.RegisterActiveObject("Outlook.Application", outlookApp)
        ConnectTo(outlookApp)
        ' Both addresses are expected up front, in the order the two successful searches run; the
        ' first search reads the HTML editor before any EditorType is set.
        Expect(googleAddress & "html", googleAddress & "word")
        mail.GetInspector.HTMLEditor.Selection.Text = "html"
        Assert.Empty(Search())
        mail.GetInspector.EditorType = Outlook.OlEditorType.olEditorWord
        ' With the Word editor the text comes from the test's Word selection rather than from the
        ' HTML editor.
        word.Selection.Text = "word"
        Assert.Empty(Search())
        ' RTF and plain text only show a message and pass on nothing, so Handed at the end holds
        ' just the two addresses.
        mail.GetInspector.EditorType = Outlook.OlEditorType.olEditorRTF
        Assert.Equal({"RFT in not supported"}, Search())
        mail.GetInspector.EditorType = Outlook.OlEditorType.olEditorText
        Assert.Equal({"Plain text in not supported"}, Search())
        Assert.Equal({googleAddress & "html", googleAddress & "word"}, Handed())
    End Sub

    <Fact>
    Public Sub EachHostSaysWhenItsApplicationIsNotRunning()
        ' With Word registered as Nothing, every host in the loop expects the not-running message,
        ' whose officeApplication and applicationSpecific parts follow the host that ConnectTo
        ' set.
        Marshal.RegisterActiveObject("Word.Application", Nothing)
        For Each host As Object In {New Word.Application(), New Excel.Application(), New PowerPoint.Application(), New Outlook.Application()}
            ConnectTo(host)
            Assert.Equal({"torreVel can't detect open " & officeApplication & " " & applicationSpecific & vbCr & _
                          "If the " & applicationSpecific & " is open, please restart your PC."}, Search())
        Next
        Assert.Empty(Handed())
    End Sub

    <Fact>
    Public Sub OutlookShowsTheTabOnlyOnMailRibbons()
        ConnectTo(New Outlook.Application())
        ' GetCustomUI receives the ribbon id; the two mail ribbons get the tab, and the explorer
        ' ribbon gets no tab markup at all.
        Assert.Contains("<tab id=""simuTab""", addIn.GetCustomUI("Microsoft.Outlook.Mail.Compose"))
        Assert.Contains("<tab id=""simuTab""", addIn.GetCustomUI("Microsoft.Outlook.Mail.Read"))
        Assert.DoesNotContain("<tab", addIn.GetCustomUI("Microsoft.Outlook.Explorer"))
    End Sub

    <Fact>
    Public Sub AnEmptySearchBoxAsksForTheSearchTerm()
        ' All three custom searches read the same search box, so emptying it once makes each of
        ' them show the same prompt, hence the repeat of three.
        addIn.searchBoxChanged(Control("searchBox"), "")
        Assert.Equal(Enumerable.Repeat("Please enter the search term", 3), _
                     Messages(Sub()
                                  addIn.googleCustomSearchPressed(Control("googleSearchButton5"))
                                  addIn.wikiCustomSearchPressed(Control("wikiSearchButton5"))
                                  addIn.acronymCustomSearchPressed(Control("acronymSearchButton5"))
                              End Sub))
        Assert.Empty(Handed())
    End Sub

    <Fact>
    Public Sub TranslationRefusesEqualLanguagesAndLanguagesTheServiceLacks()
        word.Selection.Text = "text"
        ' With "To" left at its default of English, "From" now equals it, and both services refuse
        ' before any language support is checked.
        addIn.comboChanged(Control("fromCombo"), "English")
        Assert.Equal(Enumerable.Repeat("""From"" and ""To"" languages should be different", 2), _
                     Messages(Sub()
                                  Translate(True)
                                  Translate(False)
                              End Sub))
        addIn.comboChanged(Control("toCombo"), "Esperanto")
        Assert.Equal({"Esperanto is not supported by Google Translate"}, Messages(Sub() Translate(True)))
        addIn.comboChanged(Control("fromCombo"), "Klingon")
        Assert.Equal({"Klingon and Esperanto are not supported by Google Translate"}, Messages(Sub() Translate(True)))
        addIn.comboChanged(Control("fromCombo"), "Swahili")
        addIn.comboChanged(Control("toCombo"), "English")
        ' The Microsoft message goes on to list the supported languages, and only its start is
        ' checked.
        Assert.StartsWith("Swahili is not supported by Microsoft Translator." & vbCr & vbCr & "Microsoft Translator supports:" & vbCr & vbCr & "English, Arabic, ", _
                          Messages(Sub() Translate(False)).Single())
        Assert.Empty(Handed())
    End Sub

    <Fact>
    Public Sub RememberLastChoiceSavesThePairOnlyWhenItChanged()
        Dim settingsFile As String = ":/torreVel/Settings.dat"
        word.Selection.Text = "text"
        Expect("http://translate.google.com/#en|fr|text", "http://translate.google.com/#en|de|text")
        addIn.comboChanged(Control("fromCombo"), "English")
        addIn.comboChanged(Control("toCombo"), "French")
        Translate(True)
        Assert.Equal(New Object() {"English", "French"}, Saved().Skip(2).Take(2))
        ' After the file is deleted, translating the same pair again writes nothing, which shows
        ' the pair is saved only when it changed.
        IO.File.Delete(settingsFile)
        Translate(True)
        Assert.False(IO.File.Exists(settingsFile))
        ' With rememberLastCoice off, even a changed pair leaves the file unwritten, yet all three
        ' translations still pass on an address.
        rememberLastCoice = False
        addIn.comboChanged(Control("toCombo"), "German")
        Translate(True)
        Assert.False(IO.File.Exists(settingsFile))
        Assert.Equal(3, Handed().Count)
    End Sub

    <Fact>
    Public Sub UrlTreatEscapesReservedCharactersAndLeavesTheOthers()
        ' Each of these characters becomes % plus two uppercase hex digits, and the space becomes
        ' %20.
        Assert.Equal("%24%26%2B%2C%2F%3A%3B%3D%3F%40%20%22%3C%3E%23%25%7B%7D%7C%5C%5E%7E%5B%5D%27", urlTreat("$&+,/:;=?@ ""<>#%{}|\^~[]'"))
        ' Letters, digits and -_.!*() pass through unchanged.
        Assert.Equal("abcXYZ019-_.!*()", urlTreat("abcXYZ019-_.!*()"))
    End Sub

    <Fact>
    Public Sub TheSettingsFileRoundTripsAndFallsBackToTheDefaults()
        Dim settingsFile As String = ":/torreVel/Settings.dat"
        Dim defaults() As Object = {True, "English", "Detect Language", "English", True, True, False, 1}
        ' The eight values go in this order: a flag, three languages, three flags, then the use
        ' counter.
        saveSettings(False, "Dutch", "Greek", "Thai", False, False, True, 42)
        Assert.Equal(New Object() {False, "Dutch", "Greek", "Thai", False, False, True, 42}, Saved())
        ' Putting "5" in place of the first character makes the file one that is not accepted, so
        ' Saved falls back to the defaults, as it also does once the file is gone.
        IO.File.WriteAllText(settingsFile, "5" & IO.File.ReadAllText(settingsFile).Substring(1))
        Assert.Equal(defaults, Saved())
        IO.File.Delete(settingsFile)
        Assert.Equal(defaults, Saved())
    End Sub

    <Fact>
    Public Sub TheUseCounterClimbsAndTheFiftiethUseChecksForANewVersion()
        ' Index 7 is the use counter, which already reads 2 when the test starts, one above its
        ' default of 1.
        Assert.Equal(2, Saved()(7))
        saveSettings(True, "English", "Detect Language", "English", True, True, False, 50)
        Publish("99.0")
        ' Stored at 50, this connection triggers the version check and restarts the counter, so it
        ' reads 1 afterwards; version 99.0 opens the new-version form.
        ConnectTo(word)
        Assert.StartsWith("GET http://www.addin-updates.example/version.txt ", requested)
        Assert.Equal("Version 99.0 available", OpenForm(Of frmNewVer)().lblNewVer.Text)
        Assert.Equal(1, Saved()(7))
    End Sub

    <Fact>
    Public Sub OnlyACheckOnRequestReportsItsOutcome()
        Publish("0.1")
        ' The last argument marks a check on request, and only such a check reports that the
        ' version is up to date.
        Assert.Equal({"You have an up-to-date version"}, Messages(Sub() checkNewVer(notifyAboutNewVer, numOfUses, True)))
        ' With nothing published, a check on request opens the error form instead of a message,
        ' and the form is closed so the automatic check below can be seen to open none.
        Publish(Nothing)
        Assert.Empty(Messages(Sub() checkNewVer(notifyAboutNewVer, numOfUses, True)))
        OpenForm(Of frmError)().Close()
        saveSettings(True, "English", "Detect Language", "English", True, True, False, 50)
        Assert.Empty(Messages(Sub() ConnectTo(word)))
        Assert.Empty(Application.OpenForms.OfType(Of frmError)())
    End Sub

    <Fact>
    Public Sub EachCheckOnRequestInOneRunReachesTheServer()
        Publish("0.1")
        For check As Integer = 1 To 3
            ' Clearing requested before each pass shows that every check sends its own request.
            requested = Nothing
            Assert.Equal({"You have an up-to-date version"}, Messages(Sub() checkNewVer(notifyAboutNewVer, numOfUses, True)))
            Assert.StartsWith("GET http://www.addin-updates.example/version.txt ", requested)
        Next
    End Sub

    <Fact>
    Public Sub TheSettingsFormRevertsUnknownEntriesAndFollowsRememberLastChoice()
        addIn.settingsPressed(Control("settingsButton"))
        Dim form As frmSettings = OpenForm(Of frmSettings)()
        ' Typing alone selects no other entry, so the form checks the text when the selection leaves the list
        form.cmbWiki.Text = "Klingon"
        ' Typing alone selects no other entry, so leaving the selection at -1 triggers the check,
        ' which puts the unknown text back to English.
        form.cmbWiki.SelectedIndex = -1
        Assert.Equal("English", form.cmbWiki.Text)
        Assert.False(form.cmbFrom.Enabled Or form.cmbTo.Enabled)
        ' While the translate box is checked, From and To are disabled; unchecking it enables
        ' both, and rememberLastCoice then reads False.
        form.chkTranslate.Checked = False
        Assert.True(form.cmbFrom.Enabled And form.cmbTo.Enabled)
        Assert.False(rememberLastCoice)
        form.cmbFrom.Text = "Swahili"
        ' The label names both languages and is rewritten on each combo change, as the switch to
        ' Maltese shows.
        Assert.Equal("Translation from Swahili to English is not supported by Microsoft Translator service.", form.lblBabelSupport.Text)
        Assert.True(form.imgHelp.Visible)
        form.cmbTo.Text = "Maltese"
        Assert.Equal("Translation from Swahili to Maltese is not supported by Microsoft Translator service.", form.lblBabelSupport.Text)
    End Sub

    <Fact>
    Public Sub SwapWithDetectLanguageAsFromChangesNothing()
        ' RibbonRecorder records invalidations, so an empty list proves the refused swap refreshed
        ' no control.
        Dim ribbon As New RibbonRecorder()
        addIn.simuRibbonLoaded(ribbon)
        addIn.swapPressed(Control("swap"))
        Assert.Equal({"Detect Language", "English"}, {fromLang, toLang})
        Assert.Empty(ribbon.Invalidated)
    End Sub

    <Fact>
    Public Sub TreatErrorPadsTheNumberAndNamesTheSeverity()
        ' VER carries this part of appTitle with its dots removed.
        Dim version As String = appTitle.Substring(9).Replace(".", "")
        ' Each row holds the error number, the severity code, the expected number text and the
        ' expected severity: 42 gives "042", while both 0 and 1234 give "0000", and codes 1, 3 and
        ' 4 give "Critical", "Minor" and "0".
        For Each report As Object() In {New Object() {42S, 1S, "042", "Critical"}, New Object() {0S, 3S, "0000", "Minor"}, New Object() {1234S, 4S, "0000", "0"}}
            ' NU=2 matches the use count that the counter test reads at its start.
            Expect("http://www.addin-updates.example/errorReport.aspx?EN=" & report(2) & "&ET=-&SV=" & report(3) & "&UM=&VER=" & version & "&NU=2&OV=00")
            Assert.Equal({"Error " & report(2) & vbCr & "-" & vbCr & vbCr & "Severity: " & report(3)}, _
                         Messages(Sub() treatError(CShort(report(0)), Nothing, "", CShort(report(1)))))
        Next
    End Sub

End Class
