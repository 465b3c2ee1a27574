''' <summary>
''' Lets the user edit the program's shared settings (home button, wiki language, preferred source
''' and target translation languages, remembering the last choice, and new-version alerts) and
''' persist them. On load the controls are filled from the language tables and the current shared
''' values. Each change handler writes its new value straight into the shared variable and marks the
''' form as changed. Apply and OK hand every shared value to saveSettings, and each handler sets
''' errorNum in steps so treatError can report how far it got.
''' </summary>
Public Class frmSettings
    ''' <summary>
    ''' Set by every change handler and read only by OK to decide whether to save; Apply neither
    ''' reads nor clears it.
    ''' </summary>
    Private settingsChanged As Boolean = False
    Private Sub frmSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            errorNum = 501
            userMessage = ""
            errorSeverity = 2
            ' Column 1 of each language table holds the text shown in the lists, and the selection
            ' handlers check typed text against that same column.
            For i = 0 To wikiLanguages.GetUpperBound(0)
                cmbWiki.Items.Add(wikiLanguages(i, 1))
            Next i
            errorNum = 502
            For i = 0 To googleLanguages.GetUpperBound(0)
                cmbFrom.Items.Add(googleLanguages(i, 1))
            Next i
            errorNum = 503
            ' Starts at 1, so row 0 of googleLanguages is offered as a source language but never
            ' as a target; the check in cmbTo_SelectedIndexChanged uses the same range.
            For i = 1 To googleLanguages.GetUpperBound(0)
                cmbTo.Items.Add(googleLanguages(i, 1))
            Next i
            errorNum = 504
            ' Assigning these values can fire the CheckedChanged and SelectedIndexChanged handlers
            ' below, which enable Apply and set settingsChanged even though nothing was edited.
            chkHome.Checked = showHomeButton
            cmbWiki.Text = wikiLangauge
            chkTranslate.Checked = rememberLastCoice
            cmbFrom.Text = preferedFromLang
            cmbTo.Text = preferedToLang
            chkNewVer.Checked = notifyAboutNewVer
            errorNum = 505
            ' Remembering the last choice takes the place of fixed preferred languages, so the two
            ' language lists are locked while it is on.
            If rememberLastCoice = True Then
                cmbFrom.Enabled = False
                cmbTo.Enabled = False
            Else
                cmbFrom.Enabled = True
                cmbTo.Enabled = True
            End If
            errorNum = 506
            ' Done last, so that any Apply enabling caused by the handlers that fired during
            ' loading is undone.
            btnApply.Enabled = False
        Catch ex As Exception
            treatError(errorNum, ex, userMessage, errorSeverity)
        End Try

    End Sub

    Private Sub chkTranslate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTranslate.CheckedChanged
        Try
            errorNum = 508
            userMessage = ""
            errorSeverity = 2
            settingsChanged = True
            btnApply.Enabled = True
            ' The shared value changes at once, before any save, so other code reading
            ' rememberLastCoice sees the new choice even if the form is later closed without
            ' saving.
            If chkTranslate.Checked = True Then
                cmbFrom.Enabled = False
                cmbTo.Enabled = False
                rememberLastCoice = True
            Else
                cmbFrom.Enabled = True
                cmbTo.Enabled = True
                rememberLastCoice = False
            End If

        Catch ex As Exception
            treatError(errorNum, ex, userMessage, errorSeverity)
        End Try

    End Sub

    Private Sub chkHome_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkHome.CheckedChanged

        Try
            errorNum = 509
            userMessage = ""
            errorSeverity = 2
            settingsChanged = True
            btnApply.Enabled = True
            If chkHome.Checked = True Then
                showHomeButton = True
            Else
                showHomeButton = False
            End If

        Catch ex As Exception
            treatError(errorNum, ex, userMessage, errorSeverity)
        End Try


    End Sub

    Private Sub chkNewVer_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkNewVer.CheckedChanged
        errorNum = 510
        userMessage = ""
        errorSeverity = 2

        Try
            settingsChanged = True
            btnApply.Enabled = True
            If chkNewVer.Checked = True Then
                notifyAboutNewVer = True
            Else
                notifyAboutNewVer = False
            End If

        Catch ex As Exception
            treatError(errorNum, ex, userMessage, errorSeverity)
        End Try

    End Sub

    Private Sub cmbWiki_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbWiki.SelectedIndexChanged
        errorNum = 511
        userMessage = ""
        errorSeverity = 2
        Try
            ' Rejects text typed into the editable box that matches no listed language, for
            ' example a misspelled name.
            Dim legalSelection As Boolean = False
            For i = 0 To wikiLanguages.GetUpperBound(0)
                If cmbWiki.Text = wikiLanguages(i, 1) Then
                    legalSelection = True
                    Exit For
                End If
            Next
            errorNum = 512
            userMessage = ""
            errorSeverity = 2
            ' On an invalid entry the box is reset to the stored language and nothing is marked
            ' changed. If the reset selects a list item, this handler runs again and then passes
            ' the check.
            If Not legalSelection Then
                cmbWiki.Text = wikiLangauge
            Else
                wikiLangauge = cmbWiki.Text
                settingsChanged = True
                btnApply.Enabled = True
            End If

        Catch ex As Exception
            treatError(errorNum, ex, userMessage, errorSeverity)
        End Try
    End Sub

    Private Sub cmbFrom_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbFrom.SelectedIndexChanged

        Try
            errorNum = 513
            userMessage = ""
            errorSeverity = 2
            Dim legalSelection As Boolean = False
            errorNum = 514
            For i = 0 To googleLanguages.GetUpperBound(0)
                If cmbFrom.Text = googleLanguages(i, 1) Then
                    legalSelection = True
                    Exit For
                End If
            Next
            errorNum = 515
            ' Exit Sub skips the translation-support check, because the stored pair was already
            ' checked when it was chosen.
            If Not legalSelection Then
                cmbFrom.Text = preferedFromLang
                Exit Sub
            Else
                preferedFromLang = cmbFrom.Text
                settingsChanged = True
                btnApply.Enabled = True
                errorNum = 516
                ' The check stores its result in the shared microsofTranslateValidity, so it must
                ' run before that flag is read on the next line.
                microsoftTranslateValidityCheck(preferedFromLang, preferedToLang)
                errorNum = 517
                If Not microsofTranslateValidity Then
                    ' The label keeps the new language even when the pair is unsupported; the
                    ' notice and help image only warn, and Apply stays enabled.
                    lblBabelSupport.Text = "Translation from " & preferedFromLang & " to " & preferedToLang & " is not supported by Microsoft Translator service."
                    imgHelp.Visible = True
                Else
                    lblBabelSupport.Text = ""
                    imgHelp.Visible = False
                End If
            End If
        Catch ex As Exception
            treatError(errorNum, ex, userMessage, errorSeverity)
        End Try

    End Sub

    Private Sub cmbTo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbTo.SelectedIndexChanged
        Try
            errorNum = 518
            userMessage = ""
            errorSeverity = 2
            Dim legalSelection As Boolean = False
            For i = 1 To googleLanguages.GetUpperBound(0)
                If cmbTo.Text = googleLanguages(i, 1) Then
                    legalSelection = True
                    Exit For
                End If
            Next
            errorNum = 519
            If Not legalSelection Then
                cmbTo.Text = preferedToLang
                Exit Sub
            Else
                preferedToLang = cmbTo.Text
                settingsChanged = True
                btnApply.Enabled = True
                errorNum = 520
                ' The same check as for the "From" language, with the new "To" language.
                microsoftTranslateValidityCheck(preferedFromLang, preferedToLang)
                errorNum = 521
                If Not microsofTranslateValidity Then
                    lblBabelSupport.Text = "Translation from " & preferedFromLang & " to " & preferedToLang & " is not supported by Microsoft Translator service."
                    imgHelp.Visible = True
                Else
                    lblBabelSupport.Text = ""
                    imgHelp.Visible = False
                End If
            End If


        Catch ex As Exception
            treatError(errorNum, ex, userMessage, errorSeverity)
        End Try
    End Sub



    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            errorNum = 522
            userMessage = ""
            errorSeverity = 2
            ' The handlers have already written edits into the shared variables, so closing here
            ' skips only the save and does not restore the earlier values.
            Me.Close()

        Catch ex As Exception
            treatError(errorNum, ex, userMessage, errorSeverity)
        End Try

    End Sub

    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click

        Try
            errorNum = 523
            userMessage = ""
            errorSeverity = 2
            ' Saves without checking settingsChanged. dontShowAM and numOfUses are not edited on
            ' this form and are passed on unchanged so the save keeps them.
            saveSettings(showHomeButton, wikiLangauge, preferedFromLang, preferedToLang, rememberLastCoice, notifyAboutNewVer, dontShowAM, numOfUses)
            errorNum = 524
        Catch ex As Exception
            treatError(errorNum, ex, userMessage, errorSeverity)
        End Try

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click


        Try
            errorNum = 525
            userMessage = ""
            errorSeverity = 2
            ' Without any change since the form opened, OK only closes. After the load-time
            ' handler calls described above, settingsChanged may already be true.
            If settingsChanged Then
                errorNum = 526
                saveSettings(showHomeButton, wikiLangauge, preferedFromLang, preferedToLang, rememberLastCoice, notifyAboutNewVer, dontShowAM, numOfUses)
                errorNum = 527
            End If
            errorNum = 528
            Me.Close()
            errorNum = 529
        Catch ex As Exception
            treatError(errorNum, ex, userMessage, errorSeverity)
        End Try

    End Sub

    ' Open Babel help
    Private Sub imgHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgHelp.Click

        Try
            errorNum = 530
            userMessage = ""
            errorSeverity = 2
            ' Opens the translation service's list of supported languages in the default browser.
            ' Process.Start throws if no handler is found, and treatError then reports it.
            Process.Start("http://www.translator-help.example/help/supportedLanguages.aspx")
            errorNum = 531
        Catch ex As Exception
            treatError(errorNum, ex, userMessage, errorSeverity)
        End Try

    End Sub

    Private Sub btnNewVer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNewVer.Click
        Try
            errorNum = 532
            userMessage = ""
            errorSeverity = 2
            ' The shared flag marks this check as started by the user rather than automatic, and
            ' it is passed on to checkNewVer together with the current alert setting and
            ' numOfUses.
            initiatedVerCheck = True
            checkNewVer(notifyAboutNewVer, numOfUses, initiatedVerCheck)
            errorNum = 533
        Catch ex As Exception
            treatError(errorNum, ex, userMessage, errorSeverity)
        End Try

    End Sub

End Class
