''' <summary>
''' One test for each job of the add-in, driven as Office drives it, with Word as the host.
''' </summary>
Public Class JobTests
    Inherits AddInTest

    ''' <summary>
    ''' The harness has already connected once, before the file held these values, so this second
    ''' connection is what reads them; the count of uses comes back one higher than saved, 7
    ''' becoming 8, while the languages come back unchanged.
    ''' </summary>
    <Fact>
    Public Sub ConnectingRecognisesTheHostAndLoadsTheSavedSettings()
        saveSettings(True, "French", "German", "Spanish", True, True, False, 7)
        ConnectTo(word)
        Assert.Equal("Word", officeApplication)
        Assert.Equal("French", wikiLangauge)
        Assert.Equal({"German", "Spanish"}, {fromLang, toLang})
        Assert.Equal(8, numOfUses)
    End Sub

    <Fact>
    Public Sub WordGetsTheTorreVelTabWhoseCallbacksArePublicMethodsOfConnect()
        Dim customUI As XElement = XElement.Parse(addIn.GetCustomUI("Microsoft.Word.Document"))
        ' The tab is found by its id and its label together, so a renamed label fails the test as
        ' surely as a missing tab.
        Assert.Contains(customUI.Descendants(), Function(e) e.@id = "simuTab" AndAlso e.@label = "torreVel")
        ' Only the four callback attributes that the host calls by name are gathered, from the
        ' root down, so the onLoad of customUI itself is checked too.
        Dim callbacks = customUI.DescendantsAndSelf().Attributes().Where(Function(a) {"onAction", "onChange", "getText", "onLoad"}.Contains(a.Name.LocalName))
        ' Without this check an XML with no callbacks would leave the loop empty and the test
        ' would pass.
        Assert.NotEmpty(callbacks)
        For Each callback As XAttribute In callbacks
            ' GetMethod with a name alone looks among public methods, so a private or misspelt
            ' callback gives Nothing and fails with its name as the message; an overloaded one
            ' makes GetMethod throw.
            Assert.True(GetType(Connect).GetMethod(callback.Value) IsNot Nothing, callback.Value)
        Next
    End Sub

    <Fact>
    Public Sub GoogleSearchHandsOverTheSelectedText()
        word.Selection.Text = "torre vel"
        ' Expect puts a do-nothing program at the path this exact address names, and the space of
        ' the selection must arrive as %20 to match it.
        Expect("http://www.google.com/cse?cx=YOUR_SEARCH_ENGINE_ID&q=torre%20vel")
        Assert.Empty(Messages(Sub() addIn.googleSearchPressed(Control("googleSearchButton4"))))
        Assert.Equal({"http://www.google.com/cse?cx=YOUR_SEARCH_ENGINE_ID&q=torre%20vel"}, Handed())
    End Sub

    <Fact>
    Public Sub WikiSearchUsesTheWikipediaLanguageOfTheSettings()
        ' A fresh connection is needed after saving, because the settings are read only on
        ' connecting.
        saveSettings(True, "French", "Detect Language", "English", True, True, False, 1)
        ConnectTo(word)
        word.Selection.Text = "Tour Eiffel"
        ' The saved Wikipedia language French turns into the fr part of the address.
        Expect("http://www.fr.wikipedia.org/wiki/Tour%20Eiffel")
        Assert.Empty(Messages(Sub() addIn.wikiSearchPressed(Control("wikiSearchButton4"))))
        Assert.Equal({"http://www.fr.wikipedia.org/wiki/Tour%20Eiffel"}, Handed())
        ' With no browser the error report can't open either, and the press ends in an error.
        ' The next press still searches.
        word.Selection.Text = "Louvre"
        ' Louvre was never passed to Expect, so no program stands at its path.
        Assert.Throws(Of ComponentModel.Win32Exception)(Sub() addIn.wikiSearchPressed(Control("wikiSearchButton4")))
        word.Selection.Text = "Tour Eiffel"
        Assert.Empty(Messages(Sub() addIn.wikiSearchPressed(Control("wikiSearchButton4"))))
        ' Last is taken because the log also holds whatever the failed press handed over.
        Assert.Equal("http://www.fr.wikipedia.org/wiki/Tour%20Eiffel", Handed().Last())
    End Sub

    <Fact>
    Public Sub AcronymSearchHandsOverTheSelectedText()
        word.Selection.Text = "NATO"
        Expect("http://www.google.com/cse?cx=YOUR_ACRONYM_SEARCH_ENGINE_ID&q=NATO")
        Assert.Empty(Messages(Sub() addIn.acronymSearchPressed(Control("acronymSearchButton4"))))
        Assert.Equal({"http://www.google.com/cse?cx=YOUR_ACRONYM_SEARCH_ENGINE_ID&q=NATO"}, Handed())
    End Sub

    <Fact>
    Public Sub TheCustomSearchBoxTextGoesToEachOfItsButtons()
        ' The ampersand of the box text must be escaped as %26, or it would split the query. With
        ' no settings saved in the fresh folder, the Wikipedia address uses en.
        Dim addresses() As String = {"http://www.google.com/cse?cx=YOUR_SEARCH_ENGINE_ID&q=a%26b", _
                                     "http://www.en.wikipedia.org/wiki/a%26b", _
                                     "http://www.google.com/cse?cx=YOUR_ACRONYM_SEARCH_ENGINE_ID&q=a%26b"}
        Expect(addresses)
        ' The text is given as the host's onChange would give it, and the three buttons below read
        ' it from there rather than from the selection.
        addIn.searchBoxChanged(Control("searchBox"), "a&b")
        Assert.Empty(Messages(Sub()
                                  addIn.googleCustomSearchPressed(Control("googleSearchButton5"))
                                  addIn.wikiCustomSearchPressed(Control("wikiSearchButton5"))
                                  addIn.acronymCustomSearchPressed(Control("acronymSearchButton5"))
                              End Sub))
        ' The addresses are compared in order, one for each button, in the order the buttons were
        ' pressed.
        Assert.Equal(addresses, Handed())
    End Sub

    <Fact>
    Public Sub GoogleTranslateHandsOverTheLanguageCodesAndTheText()
        ' No source language is set here, so the address starts with auto; French gives fr and,
        ' after the change, Malay gives ms.
        addIn.comboChanged(Control("toCombo"), "French")
        word.Selection.Text = "good morning"
        Expect("http://translate.google.com/#auto|fr|good%20morning", "http://translate.google.com/#auto|ms|good%20morning")
        Assert.Empty(Messages(Sub() addIn.googleTranslatePressed(Control("googleTranslateButton"))))
        addIn.comboChanged(Control("toCombo"), "Malay")
        Assert.Empty(Messages(Sub() addIn.googleTranslatePressed(Control("googleTranslateButton"))))
        Assert.Equal({"http://translate.google.com/#auto|fr|good%20morning", "http://translate.google.com/#auto|ms|good%20morning"}, Handed())
        ' With no document open the press ends in an error, and the next press still translates.
        Dim selection As Word.Selection = word.Selection
        word.Selection = Nothing
        Assert.Throws(Of ComponentModel.Win32Exception)(Sub() addIn.googleTranslatePressed(Control("googleTranslateButton")))
        word.Selection = selection
        Assert.Empty(Messages(Sub() addIn.googleTranslatePressed(Control("googleTranslateButton"))))
        ' Last is checked because the failed press may have left entries of its own in the log.
        Assert.Equal("http://translate.google.com/#auto|ms|good%20morning", Handed().Last())
    End Sub

    <Fact>
    Public Sub MicrosoftTranslatorHandsOverItsOwnLanguageCodes()
        addIn.comboChanged(Control("fromCombo"), "German")
        addIn.comboChanged(Control("toCombo"), "Hebrew")
        word.Selection.Text = "guten Morgen"
        Expect("http://www.microsofttranslator.com/?from=de&to=he&text=guten%20Morgen")
        Assert.Empty(Messages(Sub() addIn.microsoftTranslatorPressed(Control("microsofttranslator"))))
        Assert.Equal({"http://www.microsofttranslator.com/?from=de&to=he&text=guten%20Morgen"}, Handed())
    End Sub

    <Fact>
    Public Sub TheLanguageBoxesShowTheChosenLanguagesAndSwapThem()
        ' The recorder stands in for the ribbon that onLoad receives, so every InvalidateControl
        ' call can be counted.
        Dim ribbon As New RibbonRecorder()
        addIn.simuRibbonLoaded(ribbon)
        addIn.comboChanged(Control("fromCombo"), "German")
        addIn.comboChanged(Control("toCombo"), "Italian")
        Assert.Equal({"German", "Italian"}, {addIn.comboGetText(Control("fromCombo")), addIn.comboGetText(Control("toCombo"))})
        addIn.swapPressed(Control("swap"))
        Assert.Equal({"Italian", "German"}, {addIn.comboGetText(Control("fromCombo")), addIn.comboGetText(Control("toCombo"))})
        ' Setting each box through comboChanged invalidates nothing; only the swap does, once for
        ' each box, the source box first.
        Assert.Equal({"fromCombo", "toCombo"}, ribbon.Invalidated)
    End Sub

    <Fact>
    Public Sub TheSettingsFormOpensWithTheSavedSettingsAndOKSavesAChange()
        ' Both flags are saved False, so both check boxes must open unchecked.
        saveSettings(True, "French", "German", "Spanish", False, False, False, 1)
        ConnectTo(word)
        addIn.settingsPressed(Control("settingsButton"))
        Dim form As frmSettings = OpenForm(Of frmSettings)()
        Assert.Equal({"French", "German", "Spanish"}, {form.cmbWiki.Text, form.cmbFrom.Text, form.cmbTo.Text})
        Assert.False(form.chkTranslate.Checked)
        Assert.False(form.chkNewVer.Checked)
        form.cmbWiki.Text = "Italian"
        form.btnOK.PerformClick()
        ' Only the Wikipedia language changes; every other value, the count of uses of 1 included,
        ' comes back as it was saved.
        Assert.Equal(New Object() {True, "Italian", "German", "Spanish", False, False, False, 1}, Saved())
        ' OK also closes the form.
        Assert.Empty(Application.OpenForms.OfType(Of frmSettings)())
    End Sub

    <Fact>
    Public Sub CheckNewVersionFromTheSettingsFormShowsANewerVersion()
        ' Publish points the default proxy at a local listener, so the add-in's request arrives
        ' there whatever host it names.
        Publish("99.0")
        addIn.settingsPressed(Control("settingsButton"))
        OpenForm(Of frmSettings)().btnNewVer.PerformClick()
        ' Through a proxy the request line carries the whole address rather than a path, and the
        ' protocol after the space is left open.
        Assert.StartsWith("GET http://www.addin-updates.example/version.txt ", requested)
        Assert.Equal("Version 99.0 available", OpenForm(Of frmNewVer)().lblNewVer.Text)
    End Sub

    <Fact>
    Public Sub AboutShowsTheNameAndVersion()
        addIn.aboutPressed(Control("simuAbout"))
        Assert.Equal(appTitle, OpenForm(Of frmAbout)().lblAbout.Text)
        ' The title must be the name, one space and major.minor, which the report address below
        ' depends on.
        Assert.Matches("^torreVel \d+\.\d+$", appTitle)
    End Sub

    <Fact>
    Public Sub TheLinkButtonsHandOverTheirAddresses()
        Dim addresses() As String = {"http://www.product-site.example/help/help.aspx", _
                                     "http://www.facebook.com/plugins/like.php?href=http%3A%2F%2Fwww.product-site.example&send=false&layout=standard&width=100&show_faces=false&font&colorscheme=light&action=like&height=35", _
                                     "http://www.facebook.com/plugins/follow.php?href=http%3A%2F%2Fwww.facebook.com%2Fpages%2FProductPage%2F000000000000000&layout=standard&show_faces=true&colorscheme=light&font&width=450", _
                                     "https://twitter.com/ProductAccount", _
                                     "http://plus.google.com/000000000000000000000?prsrc=3"}
        Expect(addresses)
        addIn.helpPressed(Control("simuHelp"))
        addIn.likePressed(Control("Like"))
        addIn.facebookPressed(Control("facebook"))
        addIn.twitterPressed(Control("twitter"))
        addIn.google_plusPressed(Control("google_plus"))
        ' The five link buttons each hand over exactly their own address, in order, with nothing
        ' in between.
        Assert.Equal(addresses, Handed())
        ' Mono can't run a path that ends in "/", so these two fail, and treatError's own
        ' Process.Start throws on (../shared/MONO.md).
        Assert.Throws(Of ComponentModel.Win32Exception)(Sub() addIn.visitPressed(Control("simuWeb")))
        Assert.Throws(Of ComponentModel.Win32Exception)(Sub() addIn.amButtonPressed(Control("amButton")))
        ' The site address is sixth in the log and the other button's address eighth; the entry
        ' between them is left unchecked.
        Assert.Equal("http://www.product-site.example/", Handed()(5))
        Assert.Equal("http://www.abbreviation-tool.example/", Handed()(7))
    End Sub

    <Fact>
    Public Sub NeverShowThisMessageAgainLeavesTheAcronymsMasterGroupOut()
        Assert.Contains("<group id=""AM""", addIn.GetCustomUI("Microsoft.Word.Document"))
        ' Ticking the box is saved at once, as the seventh value of the file.
        addIn.dontShow(Control("chkBoxAM"), True)
        Assert.True(CBool(Saved()(6)))
        ' Once the flag is saved, the ribbon XML leaves the group out.
        Assert.DoesNotContain("<group id=""AM""", addIn.GetCustomUI("Microsoft.Word.Document"))
        addIn.dontShow(Control("chkBoxAM"), False)
        ' Only the saved flag is checked on unticking, not whether the group returns.
        Assert.False(CBool(Saved()(6)))
    End Sub

    <Fact>
    Public Sub AnErrorReportHandsOverTheErrorAndShowsIt()
        ' Substring(9) drops "torreVel " from the title and the dots are removed, so a title of
        ' "torreVel 1.2" gives VER=12; the error number 7 appears padded as 007 and the last
        ' argument 2 as NU=2.
        Dim report As String = "http://www.addin-updates.example/errorReport.aspx?EN=007&ET=bad%20%26%20worse&SV=Major&UM=retry&VER=" & _
                               appTitle.Substring(9).Replace(".", "") & "&NU=2&OV=00"
        Expect(report)
        ' The box shows the padded number, the message, the advice text and the severity, each
        ' separated by a carriage return.
        Assert.Equal({"Error 007" & vbCr & "bad & worse" & vbCr & "retry" & vbCr & "Severity: Major"}, _
                     Messages(Sub() treatError(7, New Exception("bad & worse"), "retry", 2)))
        Assert.Equal({report}, Handed())
    End Sub

End Class
