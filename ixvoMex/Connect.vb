' Connects a COM add-in to Word, Excel, PowerPoint or Outlook and builds its ribbon. OnConnection
' records which host loaded it, loads saved settings into shared variables, checks the host
' version and starts a new-version check; GetCustomUI then uses the recorded host and the ribbon
' ID to return either the full ribbon XML or an empty one. Office calls the callbacks named in
' that XML: GetImage supplies button pictures, simuRibbonLoaded keeps the ribbon so the combos can
' be redrawn, and the button handlers read the current selection through getSearchTerm and pass it
' to search, translation or link actions. Every step writes errorNum, userMessage and
' errorSeverity before it runs, so treatError in each Catch reports the last step reached, and a
' shared busy flag keeps the selection-based handlers from overlapping.
Imports Extensibility
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Core
Imports System.Drawing
Imports System.Windows.Forms
Imports stdole
Imports Microsoft.Office.Interop

''' <summary>The object for implementing an Add-in.</summary>
''' <seealso class='IDTExtensibility2' />
<Guid("E40C950E-CB2A-4440-96EC-3677F8744F81"), ProgId("ixvoMex.Connect")> _
Public Class Connect
    Implements Extensibility.IDTExtensibility2, IRibbonExtensibility

    ' office applicaiton object
    Private applicationObject As Object
    ' Add-in instance
    Private addInInstance As Object
    ' Ribbon object
    Private simuRibbon As IRibbonUI

    ''' <summary>
    ''' Left empty. The only setting written while the add-in runs is saved at once in dontShow, so
    ''' nothing is written at shutdown.
    ''' </summary>
    Public Sub OnBeginShutdown(ByRef custom As System.Array) Implements Extensibility.IDTExtensibility2.OnBeginShutdown
    End Sub

    ''' <summary>
    ''' Left empty: changes to the host's list of loaded add-ins don't touch anything this class
    ''' holds.
    ''' </summary>
    Sub OnAddInsUpdate(ByRef custom As System.Array) Implements Extensibility.IDTExtensibility2.OnAddInsUpdate
    End Sub

    ' OnStartupComplete
    Sub OnStartupComplete(ByRef custom As System.Array) Implements Extensibility.IDTExtensibility2.OnStartupComplete
        ' Nothing runs when the host finishes starting; all setup is done in OnConnection.
        Try
        Catch ex As Exception
            ' Something went wrong, treat it
            treatError(errorNum, ex, userMessage, errorSeverity)
        End Try
    End Sub

    ' OnDisconnection
    Sub OnDisconnection(ByVal RemoveMode As Extensibility.ext_DisconnectMode, ByRef custom As System.Array) Implements Extensibility.IDTExtensibility2.OnDisconnection
    End Sub

    'OnConnection - 1) get office applicaiton type
    '               2) the addon settings
    '               3) Defaul languages
    '               4) App title
    '               5) Office version
    '               6) Initiate version check
    Sub OnConnection(ByVal application As Object, ByVal connectMode As Extensibility.ext_ConnectMode, ByVal addInInst As Object, ByRef custom As System.Array) Implements Extensibility.IDTExtensibility2.OnConnection
        ' Step 1 finds the host by testing the COM application object against each interop type in
        ' turn. Only this step sets a user message, because failing here leaves officeApplication
        ' unset, and both GetCustomUI and getSearchTerm branch on that string. If the host is none
        ' of the four types, no shared variable is assigned and no exception is raised, so the
        ' second Try still runs.
        Try
            errorNum = 1
            userMessage = "Failed to detect Office Application Type" ' Save an error message, incase of an unhandled exception
            errorSeverity = 1

            ' The add-in instance is kept whatever the host turns out to be; applicationObject is
            ' stored only inside a matching branch.
            addInInstance = addInInst
            ' Each branch fills three strings used later. officeApplication selects the branch in
            ' GetCustomUI and getSearchTerm, while applicationSpecific and selectionType are
            ' joined into user messages. selectionType carries its own spaces because the messages
            ' concatenate it directly: "Please select" + " text " + "in the " + "Document" gives
            ' "Please select text in the Document".
            If TypeOf application Is Word.Application Then
                applicationObject = application
                officeApplication = "Word"
                applicationSpecific = "Document"
                selectionType = " text "
            ElseIf TypeOf application Is Excel.Application Then
                applicationObject = application
                officeApplication = "Excel"
                applicationSpecific = "Book"
                selectionType = " cell "
            ElseIf TypeOf application Is PowerPoint.Application Then
                applicationObject = application
                officeApplication = "PowerPoint"
                applicationSpecific = "Presentation"
                selectionType = " text "
            ElseIf TypeOf application Is Outlook.Application Then
                applicationObject = application
                officeApplication = "Outlook"
                applicationSpecific = "Message"
                selectionType = " text "
            End If
        Catch ex As Exception
            ' Something went wrong, treat it
            treatError(errorNum, ex, userMessage, errorSeverity)
        End Try
        ' The second Try runs even if host detection failed, so settings, languages and the title
        ' are still loaded. An exception in any of steps 2 to 8 skips the rest of this block: if
        ' getOfficeVer throws, errorNum stays at 5 and checkNewVer never runs.
        Try
            ' Get addon settings
            errorNum = 2
            userMessage = ""
            errorSeverity = 2
            ' getSettings receives the eight shared setting variables; the same eight, in the same
            ' order, are passed to saveSettings in dontShow, so the two calls must be changed
            ' together.
            getSettings(showHomeButton, wikiLangauge, preferedFromLang, preferedToLang, rememberLastCoice, notifyAboutNewVer, dontShowAM, numOfUses)

            ' Set default translation languages
            errorNum = 3
            userMessage = ""
            errorSeverity = 2
            ' Translation starts from the saved preferred pair. comboChanged and swapPressed
            ' change fromLang and toLang afterwards, and comboGetText shows them in the two
            ' combos.
            fromLang = preferedFromLang
            toLang = preferedToLang

            ' Set the title of the application
            errorNum = 4
            userMessage = ""
            errorSeverity = 2
            appTitle = "torreVel " + My.Application.Info.Version.Major.ToString + "." + My.Application.Info.Version.Minor.ToString

            ' Detect office version
            errorNum = 5
            userMessage = ""
            errorSeverity = 2
            ' officeVersion is also read in getSearchTerm to choose how Outlook's Word editor is
            ' reached, so it has to be set here before any ribbon callback needs a selection.
            officeVersion = getOfficeVer()

            ' Check to see if office version is compatible
            errorNum = 6
            userMessage = ""
            errorSeverity = 2
            ' Only the strings "2007", "2010" and "00" pass. The empty Then branch lets an
            ' accepted value fall through to the version check; any other value shows the error
            ' box, and Exit Sub ends OnConnection, so checkNewVer is skipped. Exit Sub ends only
            ' this method, not the add-in.
            If officeVersion = "2007" Or officeVersion = "2010" Or officeVersion = "00" Then
            Else
                ' vbCr puts the second sentence on its own line in the message box.
                MessageBox.Show("This add-in supports Office 2007 and Office 2010." + vbCr + "Please uninstall it and install again.", appTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            ' Effort to detect new versions
            errorNum = 7
            userMessage = ""
            errorSeverity = 2
            initiatedVerCheck = False 'We haven't initiated version check in this round
            ' initiatedVerCheck is reset to False just before the call, so checkNewVer receives a
            ' fresh flag together with the notify setting and the use counter on every connection.
            checkNewVer(notifyAboutNewVer, numOfUses, initiatedVerCheck)
            ' Step 8 marks that checkNewVer returned without throwing.
            errorNum = 8
            userMessage = ""
            errorSeverity = 2
        Catch ex As Exception
            ' Something went wrong, treat it
            treatError(errorNum, ex, userMessage, errorSeverity)
        End Try
    End Sub

    '
    ' Ribbon functions
    '

    ' GetCustomUI - returns the XML file (string) to be used for the ribbon elements
    Public Function GetCustomUI(ByVal RibbonID As String) As String Implements Microsoft.Office.Core.IRibbonExtensibility.GetCustomUI

        ' The code will check for the application type and include the torreVel tab only on Word, Excel and Powerpoint
        ' This function will specify XML file for Word/Excel/PowerPoint ribbons as well as for Ourlook Compose and Read mail (and treat the rest of Outlook)
        Dim newOfficeMenue As String = String.Empty ' The string represents the XML for the menue
        Dim showTorreVelTab As Boolean = False ' We'll show torreVel tab, only on word, excel and ponerpoint apps and on Outlook Ribbon (Compose and Read)
        Try
            ' Get application specific
            errorNum = 9
            userMessage = ""
            errorSeverity = 1
            ' In Word, Excel and PowerPoint the full ribbon is always returned. In Outlook, Office
            ' can call GetCustomUI separately for each kind of window, and the RibbonID decides.
            ' An unrecognised or unset officeApplication falls to Case Else and also gets the full
            ' ribbon.
            Select Case (officeApplication)
                Case "Word"
                    showTorreVelTab = True
                Case "Excel"
                    showTorreVelTab = True
                Case "PowerPoint"
                    showTorreVelTab = True
                Case "Outlook"
                    ' Outlook applicaiton is common for all Outlook items (Mail, Appointment, Calendar, Etc.)
                    ' But we want to show our popup in Compose and Read sub menue only
                    Select Case RibbonID
                        ' Only these two mail-window ribbon IDs get the full XML. Any other
                        ' Outlook ribbon ID, such as an appointment window's, falls to Case Else
                        ' and gets the empty ribbon.
                        Case "Microsoft.Outlook.Mail.Compose"
                            showTorreVelTab = True
                        Case "Microsoft.Outlook.Mail.Read"
                            showTorreVelTab = True
                        Case Else
                            ' We want to hide torreVel tab in all other Outlook items
                            showTorreVelTab = False
                    End Select
                Case Else
                    showTorreVelTab = True
            End Select

            ' According to the specific application we crete the XML file
            errorNum = 10
            userMessage = ""
            errorSeverity = 1
            ' Select Case on a Boolean works as If/Else: True builds the full markup, False the
            ' empty one. Ribbon control ids must be unique across one customUI document, so the To
            ' combo's items repeat the From items with a "0" suffix ("de" and "de0"). The To list
            ' has no "Detect Language" item; swapPressed depends on that.
            Select Case showTorreVelTab
                ' The same markup serves every host. It adds a search split button to three
                ' built-in tabs (TabHome, TabNewMailMessage, TabReadMessage), with ids ending in
                ' 1, 2 and 3, and then opens the custom simuTab. The callback names in the markup
                ' (onAction, onChange, getText, loadImage, onLoad) must match public methods of
                ' this class exactly, because Office looks them up by name. The simuTab is left
                ' open at the end of this string.
                Case True
                    ' The XML content
                    newOfficeMenue = "<?xml version=""1.0"" encoding=""utf-8"" ?>" & _
                        "<customUI xmlns=""http://schemas.microsoft.com/office/2006/01/customui"" loadImage=""GetImage"" onLoad=""simuRibbonLoaded"">" & _
                        "<ribbon><tabs>" & _
                        "<tab idMso=""TabHome"">" & _
                        "<group id=""googleSearchGroup1"" label=""Search Selected Text"">" & _
                        "<splitButton id=""theSplitButton1"" size=""large"">" & _
                        "<button id=""googleSearchButton1"" label=""Google Search"" screentip=""Select text and click to search using Google"" image=""google32"" onAction=""googleSearchPressed""/>" & _
                        "<menu id=""mySplitMenu1"" itemSize=""large"">" & _
                        "<button id=""wikiSearchButton1"" label=""Wiki Search"" screentip=""Select text and click to search using Wikipedia"" image=""wikipedia32"" onAction=""wikiSearchPressed"" />" & _
                        "<button id=""acronymSearchButton1"" label=""Acronym Search"" screentip=""Search for acronym meanings (abbreviations) using Google-based Acronym Search Engine"" image=""acronymSearch32"" onAction=""acronymSearchPressed"" />" & _
                        "</menu></splitButton></group></tab>" & _
                        "<tab idMso=""TabNewMailMessage"">" & _
                        "<group id=""googleSearchGroup2"" label=""Search Selected Text"">" & _
                        "<splitButton id=""theSplitButton2"" size=""large"">" & _
                        "<button id=""googleSearchButton2"" label=""Google Search"" screentip=""Select text and click to search using Google"" image=""google32"" onAction=""googleSearchPressed""/>" & _
                        "<menu id=""mySplitMenu2"" itemSize=""large"">" & _
                        "<button id=""wikiSearchButton2"" label=""Wiki Search"" screentip=""Select text and click to search using Wikipedia"" image=""wikipedia32"" onAction=""wikiSearchPressed"" />" & _
                        "<button id=""acronymSearchButton2"" label=""Acronym Search"" screentip=""Search for acronym meanings (abbreviations) using Google-based Acronym Search Engine"" image=""acronymSearch32"" onAction=""acronymSearchPressed"" />" & _
                        "</menu></splitButton></group></tab>" & _
                        "<tab idMso=""TabReadMessage"">" & _
                        "<group id=""googleSearchGroup3"" label=""Search Selected Text"">" & _
                        "<splitButton id=""theSplitButton3"" size=""large"">" & _
                        "<button id=""googleSearchButton3"" label=""Google Search"" screentip=""Select text and click to search using Google"" image=""google32"" onAction=""googleSearchPressed""/>" & _
                        "<menu id=""mySplitMenu3"" itemSize=""large"">" & _
                        "<button id=""wikiSearchButton3"" label=""Wiki Search"" screentip=""Select text and click to search using Wikipedia"" image=""wikipedia32"" onAction=""wikiSearchPressed"" />" & _
                        "<button id=""acronymSearchButton3"" label=""Acronym Search"" screentip=""Search for acronym meanings (abbreviations) using Google-based Acronym Search Engine"" image=""acronymSearch32"" onAction=""acronymSearchPressed"" />" & _
                        "</menu></splitButton></group></tab>" & _
                        "<tab id=""simuTab"" label=""torreVel"">" & _
                        "<group id=""searchTheWeb"" label=""Search Selected Text"">" & _
                        "<button id=""googleSearchButton4"" label=""Google Search"" size=""large"" screentip=""Select text and click to search using Google"" image=""google32"" onAction=""googleSearchPressed"" />" & _
                        "<button id=""wikiSearchButton4"" label=""Wiki Search"" size=""large"" screentip=""Select text and click to search using Wikipedia"" image=""wikipedia32"" onAction=""wikiSearchPressed"" />" & _
                        "<button id=""acronymSearchButton4"" label=""Acronym Search"" size=""large"" screentip=""Search for acronym meanings (abbreviations) using Google-based Acronym Search Engine"" image=""acronymSearch32"" onAction=""acronymSearchPressed"" />" & _
                        "</group>" & _
                        "<group id=""translateGroup"" label=""Translate"">" & _
                        "<button id=""googleTranslateButton"" label=""Google Translate"" size=""large"" screentip=""Translate selected text using Google Translate service"" image=""googleTranslate32"" onAction=""googleTranslatePressed"" />" & _
                        "<button id=""microsofttranslator"" label=""Microsoft Translator"" size=""large"" screentip=""Translate selected text using Microsoft Translator service"" image=""microsoftTranslator32"" onAction=""microsoftTranslatorPressed""/>" & _
                        "<separator id=""translateSeparator""/>" & _
                        "<comboBox id=""fromCombo"" label=""From"" screentip=""Select translation languages"" onChange=""comboChanged"" getText=""comboGetText"" sizeString=""Detect Language""  >" & _
                        "<item id=""auto"" label=""Detect Language"" /><item id=""en"" label=""English"" /><item id=""af"" label=""Afrikaans"" /><item id=""sq"" label=""Albanian"" />" & _
                        "<item id=""hy"" label=""Armenian"" /><item id=""az"" label=""Azerbaijani"" /><item id=""ar"" label=""Arabic"" /><item id=""eu"" label=""Basque"" />" & _
                        "<item id=""be"" label=""Belarusian"" /><item id=""bg"" label=""Bulgarian"" /><item id=""ca"" label=""Catalan"" />" & _
                        "<item id=""zh-cn"" label=""Chinese (Simplified)"" /><item id=""zh-tw"" label=""Chinese (Traditional)"" /><item id=""hr"" label=""Croatian"" />" & _
                        "<item id=""cs"" label=""Czech"" /><item id=""da"" label=""Danish"" /><item id=""nl"" label=""Dutch"" /><item id=""et"" label=""Estonian"" />" & _
                        "<item id=""tl"" label=""Filipino"" /><item id=""fi"" label=""Finnish"" /><item id=""fr"" label=""French"" /><item id=""gl"" label=""Galician"" />" & _
                        "<item id=""ka"" label=""Georgian"" /><item id=""de"" label=""German"" /><item id=""el"" label=""Greek"" /><item id=""ht"" label=""Haitian Creole"" />" & _
                        "<item id=""iw"" label=""Hebrew"" /><item id=""hi"" label=""Hindi"" /><item id=""hu"" label=""Hungarian"" /><item id=""is"" label=""Icelandic"" />" & _
                        "<item id=""id"" label=""Indonesian"" /><item id=""it"" label=""Italian"" /><item id=""ga"" label=""Irish"" /><item id=""ja"" label=""Japanese"" />" & _
                        "<item id=""ko"" label=""Korean"" /><item id=""lv"" label=""Latvian"" /><item id=""lt"" label=""Lithuanian"" /><item id=""mk"" label=""Macedonian"" />" & _
                        "<item id=""ml"" label=""Malay"" /><item id=""mt"" label=""Maltese"" /><item id=""no"" label=""Norwegian"" /><item id=""fa"" label=""Persian"" />" & _
                        "<item id=""pl"" label=""Polish"" /><item id=""pt-BR"" label=""Portuguese"" /><item id=""ro"" label=""Romanian"" /><item id=""ru"" label=""Russian"" />" & _
                        "<item id=""sr"" label=""Serbian"" /><item id=""sk"" label=""Slovak"" /><item id=""sl"" label=""Slovenian"" /><item id=""es"" label=""Spanish"" />" & _
                        "<item id=""sw"" label=""Swahili"" /><item id=""sv"" label=""Swedish"" /><item id=""th"" label=""Thai"" /><item id=""tr"" label=""Turkish"" />" & _
                        "<item id=""uk"" label=""Ukrainian"" /><item id=""ur"" label=""Urdu"" /><item id=""vi"" label=""Vietnamese"" /><item id=""cy"" label=""Welsh"" />" & _
                        "<item id=""yi"" label=""Yiddish"" />" & _
                        "</comboBox>" & _
                        "<button id=""swap"" label=""Swap languages"" size=""normal"" screentip=""Swap translation languages"" image=""swap16"" onAction=""swapPressed"" />" & _
                        "<comboBox id=""toCombo"" label=""To"" screentip=""Select translation languages"" onChange=""comboChanged"" getText=""comboGetText"" sizeString=""Detect Language"">" & _
                        "<item id=""en0"" label=""English"" /><item id=""af0"" label=""Afrikaans"" /><item id=""sq0"" label=""Albanian"" />" & _
                        "<item id=""hy0"" label=""Armenian"" /><item id=""az0"" label=""Azerbaijani"" /><item id=""ar0"" label=""Arabic"" /><item id=""eu0"" label=""Basque"" />" & _
                        "<item id=""be0"" label=""Belarusian"" /><item id=""bg0"" label=""Bulgarian"" /><item id=""ca0"" label=""Catalan"" />" & _
                        "<item id=""zh-cn0"" label=""Chinese (Simplified)"" /><item id=""zh-tw0"" label=""Chinese (Traditional)"" /><item id=""hr0"" label=""Croatian"" />" & _
                        "<item id=""cs0"" label=""Czech"" /><item id=""da0"" label=""Danish"" /><item id=""nl0"" label=""Dutch"" /><item id=""et0"" label=""Estonian"" />" & _
                        "<item id=""tl0"" label=""Filipino"" /><item id=""fi0"" label=""Finnish"" /><item id=""fr0"" label=""French"" /><item id=""gl0"" label=""Galician"" />" & _
                        "<item id=""ka0"" label=""Georgian"" /><item id=""de0"" label=""German"" /><item id=""el0"" label=""Greek"" /><item id=""ht0"" label=""Haitian Creole"" />" & _
                        "<item id=""iw0"" label=""Hebrew"" /><item id=""hi0"" label=""Hindi"" /><item id=""hu0"" label=""Hungarian"" /><item id=""is0"" label=""Icelandic"" />" & _
                        "<item id=""id0"" label=""Indonesian"" /><item id=""it0"" label=""Italian"" /><item id=""ga0"" label=""Irish"" /><item id=""ja0"" label=""Japanese"" />" & _
                        "<item id=""ko0"" label=""Korean"" /><item id=""lv0"" label=""Latvian"" /><item id=""lt0"" label=""Lithuanian"" /><item id=""mk0"" label=""Macedonian"" />" & _
                        "<item id=""ml0"" label=""Malay"" /><item id=""mt0"" label=""Maltese"" /><item id=""no0"" label=""Norwegian"" /><item id=""fa0"" label=""Persian"" />" & _
                        "<item id=""pl0"" label=""Polish"" /><item id=""pt-BR0"" label=""Portuguese"" /><item id=""ro0"" label=""Romanian"" /><item id=""ru0"" label=""Russian"" />" & _
                        "<item id=""sr0"" label=""Serbian"" /><item id=""sk0"" label=""Slovak"" /><item id=""sl0"" label=""Slovenian"" /><item id=""es0"" label=""Spanish"" />" & _
                        "<item id=""sw0"" label=""Swahili"" /><item id=""sv0"" label=""Swedish"" /><item id=""th0"" label=""Thai"" /><item id=""tr0"" label=""Turkish"" />" & _
                        "<item id=""uk0"" label=""Ukrainian"" /><item id=""ur0"" label=""Urdu"" /><item id=""vi0"" label=""Vietnamese"" /><item id=""cy0"" label=""Welsh"" />" & _
                        "<item id=""yi0"" label=""Yiddish"" />" & _
                        "</comboBox></group>" & _
                        "<group id=""customSearchBox"" label=""Custom Search Box"">" & _
                        "<labelControl id=""blankLabel"" label=""            ""/>" & _
                        "<editBox id=""searchBox"" sizeString=""wwwwwwwwwwwwwwwwwwww"" label=""Search Term"" screentip=""Enter Search Term"" onChange=""searchBoxChanged"" />" & _
                        "<splitButton id=""theSplitButton4"" size=""large"">" & _
                        "<button id=""googleSearchButton5"" label=""Google Search"" screentip=""Enter text and click to search using Google"" image=""google32"" onAction=""googleCustomSearchPressed""/>" & _
                        "<menu id=""mySplitMenu4"" itemSize=""large"">" & _
                        "<button id=""wikiSearchButton5"" label=""Wiki Search"" screentip=""Enter text and click to search using Wikipedia"" image=""wikipedia32"" onAction=""wikiCustomSearchPressed"" />" & _
                        "<button id=""acronymSearchButton5"" label=""Acronym Search"" screentip=""Search for acronym meanings (abbreviations) using Google-based Acronym Search Engine"" image=""acronymSearch32"" onAction=""acronymCustomSearchPressed"" />" & _
                        "</menu></splitButton></group>" & _
                        "<group id=""settings"" label=""Setup"">" & _
                        "<button id=""settingsButton"" label=""Change Settings"" size=""large"" screentip=""Click to change torreVel settings"" image=""settings32"" onAction=""settingsPressed"" />" & _
                        "</group>" & _
                        "<group id=""helpAbout"" label=""Help"">" & _
                        "<splitButton id=""theSplitButton5"" size=""large"">" & _
                        "<button id=""simuHelp"" label=""Help"" screentip=""Online Help"" image=""help32"" onAction=""helpPressed""/>" & _
                        "<menu id=""mySplitMenu5"" itemSize=""large"">" & _
                        "<button id=""simuWeb"" label=""Visit product-site.example"" screentip=""Visit product-site.example"" image=""simuIcon32"" onAction=""visitPressed"" />" & _
                        "<button id=""simuAbout"" label=""About"" screentip=""About torreVel"" image=""about32"" onAction=""aboutPressed"" />" & _
                        "</menu></splitButton></group>" & _
                        "<group id=""Share"" label=""Share"">" & _
                        "<splitButton id=""theSplitButton6"" size=""large"">" & _
                        "<button id=""Like"" label=""Like"" screentip=""Like us on Facebook"" image=""like32"" onAction=""likePressed""/>" & _
                        "<menu id=""mySplitMenu6"" itemSize=""large"">" & _
                        "<button id=""facebook"" label=""Facebook"" screentip=""Follow us on Facebook"" image=""facebook32"" onAction=""facebookPressed"" />" & _
                        "<button id=""twitter"" label=""Twitter"" screentip=""Follow us on Twitter"" image=""twitter32"" onAction=""twitterPressed"" />" & _
                        "<button id=""google_plus"" label=""Google+"" screentip=""Follow us on Google+"" image=""google_plus32"" onAction=""google_plusPressed"" />" & _
                        "</menu></splitButton></group>"

                    ' Depending on the settings of showing AM or not, we'll add some XML text
                    errorNum = 11
                    userMessage = ""
                    errorSeverity = 1
                    ' The optional Acronyms Master group is appended while the torreVel tab
                    ' is still open, so it becomes the last group in that tab. The closing
                    ' tags below must stay after this step.
                    Select Case dontShowAM
                        ' Case False means the user has not ticked the checkbox. When dontShowAM
                        ' is True nothing is appended and the tab ends after the Share group. The
                        ' checkbox in this group calls dontShow, which saves the choice, but the
                        ' markup already given to Office does not change, so the group disappears
                        ' only when GetCustomUI builds the XML again.
                        Case False
                            ' Add the text for sumuSearch Tab
                            ' Note: In case it isn't needed to selecetd, it's possible to replace the wole line with <menuSeparator id="amSeparator"/>
                            newOfficeMenue = newOfficeMenue + "<group id=""AM"" label=""Acronyms Master""><button id=""amButton"" label=""Try AM"" screentip=""Visit abbreviation-tool.example"" size=""large"" image=""am32"" onAction=""amButtonPressed"" /><separator id=""amSeparator""/><labelControl id=""am1"" label=""Try Acronyms Master – Acronyms and""/><labelControl id=""am2"" label=""Abbreviations tool for Microsoft Word""/><checkBox id=""chkBoxAM"" label=""Never show this message again"" onAction=""dontShow"" /></group>"
                    End Select

                    ' Add the last line of the XML and return the full file content
                    newOfficeMenue = newOfficeMenue + "</tab></tabs></ribbon></customUI>"
                    ' Step 12 marks a complete full-ribbon string.
                    errorNum = 12
                    userMessage = ""
                    errorSeverity = 1
                ' The empty ribbon still names loadImage and onLoad, so simuRibbonLoaded also
                ' runs for ribbons that show no torreVel controls.
                Case False
                    ' Return the default empty menue
                    errorNum = 13
                    userMessage = ""
                    errorSeverity = 1
                    ' An empty ribbon element adds no controls, so Outlook windows other than
                    ' Compose and Read keep their standard ribbon.
                    newOfficeMenue = "<?xml version=""1.0"" encoding=""utf-8"" ?>" + _
                                              "<customUI xmlns=""http://schemas.microsoft.com/office/2006/01/customui"" loadImage=""GetImage"" onLoad=""simuRibbonLoaded"">" + _
                                                "<ribbon>" + _
                                                "</ribbon>" + _
                                              "</customUI>"
            End Select
            errorNum = 14
            userMessage = ""
            errorSeverity = 1
        Catch ex As Exception
            ' On any failure the result is an empty string, never a half-built XML, and that is
            ' what this call returns after treatError has run.
            newOfficeMenue = ""
            treatError(errorNum, ex, userMessage, errorSeverity)
        End Try

        Return newOfficeMenue
    End Function

    ' googleSearchPressed - google search button click event
    Sub googleSearchPressed(ByVal control As IRibbonControl)
        ' The XML wires googleSearchButton1 to 4 to this one handler, so control is not read. busy
        ' blocks a second run while an earlier one is still in progress; a click during that time
        ' is ignored with no message.
        Try
            errorNum = 15
            userMessage = ""
            errorSeverity = 1
            If Not busy Then
                busy = True

                ' Get search term
                errorNum = 16
                ' When getSearchTerm returns the marker "#123#" it has already shown the user a
                ' message, so the handler only skips the search.
                searchTerm = getSearchTerm()

                ' If we haven't found any problem using the application object, we'll continue
                errorNum = 17
                If searchTerm <> "#123#" Then
                    googleSearch(searchTerm)
                End If

                errorNum = 18
                ' busy is cleared on the normal path and again in the Catch, so one failed search
                ' does not block later clicks.
                busy = False
            End If
        Catch ex As Exception
            ' Something went wrong, treat it
            busy = False
            treatError(errorNum, ex, userMessage, errorSeverity)
        End Try
    End Sub

    ' wikiSearchPressed - wikipedia search button
    Sub wikiSearchPressed(ByVal control As IRibbonControl)
        ' Same flow as googleSearchPressed. wikiLangauge from the saved settings is passed along,
        ' so the lookup uses the configured language.
        Try
            errorNum = 19
            userMessage = ""
            errorSeverity = 1
            If Not busy Then
                busy = True

                ' Get search tearm
                errorNum = 20
                searchTerm = getSearchTerm()

                ' If we haven't found any problem using the application object, we'll continue
                errorNum = 21
                ' The marker check makes sure nothing is looked up when no usable selection was
                ' found.
                If searchTerm <> "#123#" Then
                    wikiSearch(searchTerm, wikiLangauge)
                End If

                errorNum = 22
                busy = False
            End If
        Catch ex As Exception
            ' Something went wrong, treat it
            busy = False
            treatError(errorNum, ex, userMessage, errorSeverity)
        End Try
    End Sub

    'acronymSearchPressed - acronym/abbreviatin search button
    Sub acronymSearchPressed(ByVal control As IRibbonControl)
        ' Same guard and marker check as the other selection searches. errorNum 25 is set before
        ' the marker test, so an exception from acronymSearch is reported as step 25.
        Try
            errorNum = 23
            userMessage = ""
            errorSeverity = 1
            If Not busy Then
                busy = True

                ' Get search term
                errorNum = 24
                searchTerm = getSearchTerm()
                errorNum = 25

                ' If we haven't found any problem using the application object, we'll continue
                If searchTerm <> "#123#" Then
                    acronymSearch(searchTerm)
                End If
                errorNum = 26
                busy = False
            End If
        Catch ex As Exception
            ' Something went wrong, treat it
            busy = False
            treatError(errorNum, ex, userMessage, errorSeverity)
        End Try
    End Sub

    ' googleCustomSearchPressed - googel search based on custom text (input by user in the Add-in interface) based
    Sub googleCustomSearchPressed(ByVal control As IRibbonControl)
        ' Uses the text typed into the searchBox edit box, which searchBoxChanged copies into
        ' customSearchTerm, instead of the document selection, so it works with nothing selected
        ' in the document.
        Try
            errorNum = 27
            userMessage = ""
            errorSeverity = 1
            If Not busy Then
                busy = True
                ' First check that the text is not empty
                errorNum = 28
                ' Only the exact empty string is refused; a term made of spaces is passed on to
                ' the search.
                If customSearchTerm = "" Then
                    errorNum = 29
                    MessageBox.Show("Please enter the search term", "Info", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    errorNum = 30
                    Dim storeInput As String ' We store the text entered by user, as it's stored in the public variable that is used in the google search and other actions
                    storeInput = customSearchTerm
                    ' The search receives the shared variable itself. The copy in storeInput is
                    ' written back when the search returns, so anything the search leaves in
                    ' customSearchTerm is discarded and the typed term stays ready for the next
                    ' button.
                    googleSearch(customSearchTerm)
                    customSearchTerm = storeInput ' Restore the input text
                    errorNum = 31
                End If
                busy = False
                errorNum = 32
            Else
                errorNum = 33
                ' While busy, the handler returns at once without touching busy, because the call
                ' that set it is still responsible for clearing it.
                Exit Sub
            End If
        Catch ex As Exception
            ' Something went wrong, treat it
            busy = False
            treatError(errorNum, ex, userMessage, errorSeverity)
        End Try
    End Sub

    ' wikiCustomSearchPressed - wikipedia search based on custom text
    Sub wikiCustomSearchPressed(ByVal control As IRibbonControl)
        ' Same as googleCustomSearchPressed for Wikipedia, passing wikiLangauge. The save and
        ' restore of customSearchTerm keeps the typed term for the other custom-search buttons.
        Try
            errorNum = 34
            userMessage = ""
            errorSeverity = 1
            If Not busy Then
                busy = True
                ' First check that the text is not empty
                errorNum = 35
                If customSearchTerm = "" Then
                    errorNum = 36
                    MessageBox.Show("Please enter the search term", "Info", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    errorNum = 37
                    Dim storeInput As String ' We store the text entered by user, as it's stored in the public variable that is used in the wiki search and other actions
                    storeInput = customSearchTerm
                    wikiSearch(customSearchTerm, wikiLangauge)
                    customSearchTerm = storeInput ' Restore the input text
                    errorNum = 38
                End If
                errorNum = 39
                busy = False
            Else
                errorNum = 40
                Exit Sub
            End If
        Catch ex As Exception
            ' Something went wrong, treat it
            busy = False
            treatError(errorNum, ex, userMessage, errorSeverity)
        End Try
    End Sub

    ''' <summary>
    ''' Acronym lookup on the typed term, with the same empty check, busy guard and save-and-restore
    ''' of customSearchTerm as the other custom searches.
    ''' </summary>
    Sub acronymCustomSearchPressed(ByVal control As IRibbonControl)
        Try
            errorNum = 41
            userMessage = ""
            errorSeverity = 1
            If Not busy Then
                busy = True
                ' First check that the text is not empty
                errorNum = 42
                If customSearchTerm = "" Then
                    errorNum = 43
                    MessageBox.Show("Please enter the search term", "Info", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    errorNum = 44
                Else
                    errorNum = 45
                    Dim storeInput As String ' We store the text entered by user, as it's stored in the public variable that is used in the acronym search and other actions
                    storeInput = customSearchTerm
                    acronymSearch(customSearchTerm)
                    customSearchTerm = storeInput ' Restore the input text
                    errorNum = 46
                End If
                errorNum = 47
                busy = False
            Else
                errorNum = 48
                Exit Sub
            End If
        Catch ex As Exception
            ' Something went wrong, treat it
            busy = False
            treatError(errorNum, ex, userMessage, errorSeverity)
        End Try
    End Sub

    ' googleTranslatePressed - translate the selected text based on google traslate service
    Sub googleTranslatePressed(ByVal control As IRibbonControl)
        ' Translates the selection with the shared fromLang and toLang, which hold the combo texts
        ' set through comboChanged or swapPressed. Here busy is taken before the step values are
        ' written.
        Try
            If Not busy Then
                busy = True
                errorNum = 49
                userMessage = ""
                errorSeverity = 1
                ' The languages are compared before the selection is read, so with both set to
                ' "English" the user sees the info box and the document is not touched. The test
                ' compares exact text, so "Detect Language" as the source passes against any
                ' target.
                If fromLang = toLang Then
                    errorNum = 50
                    MessageBox.Show("""From"" and ""To"" languages should be different", "Info", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    ' Get search tearm
                    errorNum = 51

                    searchTerm = getSearchTerm()
                    ' If we haven't found any problem using the application object, we'll continue
                    errorNum = 52
                    ' Translation runs only for a real term; the marker means getSearchTerm has
                    ' already explained the problem to the user.
                    If searchTerm <> "#123#" Then
                        errorNum = 53
                        googleTranslate(searchTerm, fromLang, toLang)
                        errorNum = 54
                    End If
                End If
                busy = False
            Else
                errorNum = 55
                Exit Sub
            End If
        Catch ex As Exception
            ' Something went wrong, treat it
            busy = False
            treatError(errorNum, ex, userMessage, errorSeverity)
        End Try
    End Sub

    ''' <summary>
    ''' Same checks and order as googleTranslatePressed, sending the selection to
    ''' microsoftTranslate. Its step numbers form their own block from 130 to 136.
    ''' </summary>
    Sub microsoftTranslatorPressed(ByVal control As IRibbonControl)
        Try
            If Not busy Then
                busy = True
                errorNum = 130
                userMessage = ""
                errorSeverity = 1
                If fromLang = toLang Then
                    errorNum = 131
                    MessageBox.Show("""From"" and ""To"" languages should be different", "Info", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    ' Get search tearm
                    errorNum = 132
                    searchTerm = getSearchTerm()
                    ' If we haven't found any problem using the application object, we'll continue
                    errorNum = 133
                    If searchTerm <> "#123#" Then
                        errorNum = 134
                        microsoftTranslate(searchTerm, fromLang, toLang)
                        errorNum = 135
                    End If
                End If
                busy = False
            Else
                errorNum = 136
                Exit Sub
            End If
        Catch ex As Exception
            ' Something went wrong, treat it
            busy = False
            treatError(errorNum, ex, userMessage, errorSeverity)
        End Try
    End Sub

    ' likePressed - the user wants to like our page on FB
    Sub likePressed(ByVal control As IRibbonControl)
        ' Process.Start with a web address opens the page in the user's default browser. No busy
        ' guard is used because no selection or language state is read.
        Try
            errorNum = 282
            userMessage = ""
            errorSeverity = 1
            Process.Start("http://www.facebook.com/plugins/like.php?href=http%3A%2F%2Fwww.product-site.example&send=false&layout=standard&width=100&show_faces=false&font&colorscheme=light&action=like&height=35")
        Catch ex As Exception
            ' Something went wrong, treat it
            treatError(errorNum, ex, userMessage, errorSeverity)
        End Try
    End Sub

    ' facebookPressed - the user wants to follow our page on FB
    Sub facebookPressed(ByVal control As IRibbonControl)
        ' Opens the Facebook follow page in the default browser; errors go through treatError as
        ' step 283.
        Try
            errorNum = 283
            userMessage = ""
            errorSeverity = 1
            Process.Start("http://www.facebook.com/plugins/follow.php?href=http%3A%2F%2Fwww.facebook.com%2Fpages%2FProductPage%2F000000000000000&layout=standard&show_faces=true&colorscheme=light&font&width=450")
        Catch ex As Exception
            ' Something went wrong, treat it
            treatError(errorNum, ex, userMessage, errorSeverity)
        End Try
    End Sub

    ' twitterPressed - the user wants to follow our twitter
    Sub twitterPressed(ByVal control As IRibbonControl)
        ' Opens the Twitter profile in the default browser; errors are reported as step 284.
        Try
            errorNum = 284
            userMessage = ""
            errorSeverity = 1
            Process.Start("https://twitter.com/ProductAccount")
        Catch ex As Exception
            ' Something went wrong, treat it
            treatError(errorNum, ex, userMessage, errorSeverity)
        End Try
    End Sub

    ' google_plusPressed - the user wants to follow our google+
    Sub google_plusPressed(ByVal control As IRibbonControl)
        ' Opens the Google+ page in the default browser; errors are reported as step 285.
        Try
            errorNum = 285
            userMessage = ""
            errorSeverity = 1
            Process.Start("http://plus.google.com/000000000000000000000?prsrc=3")
        Catch ex As Exception
            ' Something went wrong, treat it
            treatError(errorNum, ex, userMessage, errorSeverity)
        End Try
    End Sub

    ' swapPressed - swap the source and traget translation languages
    Sub swapPressed(ByVal control As IRibbonControl)
        ' Swaps the two shared languages and asks Office to redraw both combos. The "Detect
        ' Language" check keeps the source-only choice from moving into toLang, because the To
        ' combo lists no such item. For example, From "Detect Language" and To "French" are left
        ' as they are.
        Try
            ' we'll ignore the swap button is the translate "from" langauge is set to auto (detect language)
            errorNum = 66
            userMessage = ""
            errorSeverity = 1
            If fromLang <> "Detect Language" Then
                ' Change "from" and "to" languages
                errorNum = 67
                ' The temporary variable holds the old source so both assignments use the original
                ' values: "English"/"German" becomes "German"/"English".
                Dim tempLang As String
                tempLang = fromLang
                fromLang = toLang
                toLang = tempLang

                ' Update the ribbon to relect the new languages 
                errorNum = 68
                ' InvalidateControl makes Office call comboGetText again for that combo, which
                ' then reads the swapped values. simuRibbon must already have been stored by
                ' simuRibbonLoaded.
                simuRibbon.InvalidateControl("fromCombo")
                errorNum = 69
                simuRibbon.InvalidateControl("toCombo")
                errorNum = 70
            End If
        Catch ex As Exception
            ' Something went wrong, treat it
            treatError(errorNum, ex, userMessage, errorSeverity)
        End Try
    End Sub

    ' comboChanged - the user selected a new language from drop-down menue
    Sub comboChanged(ByVal control As IRibbonControl, ByVal comboText As String)
        ' Both combos share this callback, so control.Id chooses which variable to set. comboText
        ' is the text in the box, such as the label "German" of a chosen item or whatever the user
        ' typed, not the item id "de" or "de0". Any other id changes nothing.
        Try
            errorNum = 71
            userMessage = ""
            errorSeverity = 1
            Select Case control.Id
                Case "fromCombo"
                    fromLang = comboText
                Case "toCombo"
                    toLang = comboText
            End Select
        Catch ex As Exception
            ' Something went wrong, treat it
            treatError(errorNum, ex, userMessage, errorSeverity)
        End Try
    End Sub

    ' comboGetText - get the text to be shown in the lanugage boxes
    Function comboGetText(ByVal control As IRibbonControl) As String
        ' Office calls this when a combo is first drawn and after each InvalidateControl, and it
        ' returns the stored text for that combo. textToShow starts as "English", so that is also
        ' what is shown if the Catch runs.
        Dim textToShow As String = "English"
        Try
            errorNum = 72
            userMessage = ""
            errorSeverity = 1
            Select Case control.Id
                Case "fromCombo"
                    textToShow = fromLang
                Case "toCombo"
                    textToShow = toLang
                Case Else
                    textToShow = "English"
            End Select
        Catch ex As Exception
            ' Something went wrong, treat it
            treatError(errorNum, ex, userMessage, errorSeverity)
        End Try
        Return textToShow
    End Function

    ' settingsPressed - shows settings called on-demand by the user 
    Sub settingsPressed(ByVal control As IRibbonControl)
        ' Show opens the form modeless, so the handler returns at once while the form stays open.
        ' Each click creates a new frmSettings instance.
        Dim ourForm As Form = Nothing 'Define the form
        Try
            errorNum = 73
            userMessage = ""
            errorSeverity = 1
            ourForm = New frmSettings()
            ourForm.Icon = My.Resources.simuIcon ' Add icon, instead of the default MS icon
            ourForm.Show()
        Catch ex As Exception
            ' Something went wrong, treat it
            treatError(errorNum, ex, userMessage, errorSeverity)
        End Try
    End Sub

    ' helpPressed - launch the help files
    Sub helpPressed(ByVal control As IRibbonControl)
        ' Opens the online help page in the default browser.
        Try
            errorNum = 74
            userMessage = ""
            errorSeverity = 1
            Process.Start("http://www.product-site.example/help/help.aspx")
        Catch ex As Exception
            ' Something went wrong, treat it
            treatError(errorNum, ex, userMessage, errorSeverity)
        End Try
    End Sub

    ' visitPressed - visit the addin site
    Sub visitPressed(ByVal control As IRibbonControl)
        ' Opens the product site in the default browser.
        Try
            errorNum = 75
            userMessage = ""
            errorSeverity = 1
            Process.Start("http://www.product-site.example/")
        Catch ex As Exception
            ' Something went wrong, treat it
            treatError(errorNum, ex, userMessage, errorSeverity)
        End Try
    End Sub

    ' aboutPressed - lunch the About dialog
    Sub aboutPressed(ByVal control As IRibbonControl)
        ' Same pattern as settingsPressed: each click creates a new modeless frmAbout with the
        ' add-in icon.
        Dim ourForm As Form = Nothing 'Define the form
        Try
            errorNum = 76
            userMessage = ""
            errorSeverity = 1
            ourForm = New frmAbout()
            ourForm.Icon = My.Resources.simuIcon ' Add icon, instead of the default MS icon
            ourForm.Show()
        Catch ex As Exception
            ' Something went wrong, treat it
            treatError(errorNum, ex, userMessage, errorSeverity)
        End Try
    End Sub

    ' searchBoxChanged - searching textbox for custom text search
    Sub searchBoxChanged(ByVal control As IRibbonControl, ByVal boxText As String)
        ' Office calls this when the edit box text changes. The value is kept in customSearchTerm,
        ' and the three custom-search handlers read that variable rather than the box itself.
        Try
            errorNum = 77
            userMessage = ""
            errorSeverity = 1
            customSearchTerm = boxText
        Catch ex As Exception
            ' Something went wrong, treat it
            treatError(errorNum, ex, userMessage, errorSeverity)
        End Try
    End Sub

    ' dontShow - don't show the Acronyms Master advertising
    Sub dontShow(ByVal control As IRibbonControl, ByVal pressed As Boolean)
        ' Keeps dontShowAM in step with the checkbox and saves all eight settings in one call,
        ' passing the others unchanged, so that getSettings in OnConnection reads the choice back
        ' on the next start. Unticking saves False again.
        Try
            errorNum = 78
            userMessage = ""
            errorSeverity = 1
            If pressed Then
                dontShowAM = True
                errorNum = 79
                ' Save the setting
                saveSettings(showHomeButton, wikiLangauge, preferedFromLang, preferedToLang, rememberLastCoice, notifyAboutNewVer, dontShowAM, numOfUses)
                errorNum = 80
            Else
                errorNum = 81
                dontShowAM = False
                ' Save the setting
                saveSettings(showHomeButton, wikiLangauge, preferedFromLang, preferedToLang, rememberLastCoice, notifyAboutNewVer, dontShowAM, numOfUses)
                errorNum = 82
            End If
        Catch ex As Exception
            ' Something went wrong, treat it
            treatError(errorNum, ex, userMessage, errorSeverity)
        End Try
    End Sub

    ' amButtonPressed - visit Acronyms Master
    Sub amButtonPressed(ByVal control As IRibbonControl)
        ' Opens the site linked from the AM group in the default browser.
        Try
            errorNum = 82
            userMessage = ""
            errorSeverity = 1
            Process.Start("http://www.abbreviation-tool.example/")
        Catch ex As Exception
            ' Something went wrong, treat it
            treatError(errorNum, ex, userMessage, errorSeverity)
        End Try
    End Sub

    ' getSearchTerm -identify the selected term based on the active application (MAIN SECTION)
    Function getSearchTerm() As String

        ' Returns the text to act on, or the marker "#123#" after it has already told the user why
        ' there is none. Each host branch first gets the running application again through
        ' Marshal.GetActiveObject by ProgID, reads the selection, and then rejects blank values.
        ' The result is also left in the shared searchTerm, which the callers overwrite with the
        ' return value.
        Try
            errorNum = 83
            userMessage = ""
            errorSeverity = 1

            ' officeApplication was set in OnConnection. For an unrecognised host Case Else runs,
            ' and the function returns whatever searchTerm already held.
            Select Case officeApplication
                Case "Word"
                    ' Get a reference to the active object
                    Try
                        ' GetActiveObject throws when no running instance is registered. The Catch
                        ' turns that into a message built from the host strings, such as "can't
                        ' detect open Word Document", and returns the marker.
                        objWord = DirectCast(Marshal.GetActiveObject("Word.Application"), Word.Application)
                    Catch

                        MessageBox.Show("torreVel can't detect open " + officeApplication + " " + applicationSpecific + vbCr + "If the " + applicationSpecific + " is open, please restart your PC.", appTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        searchTerm = "#123#"
                        Return searchTerm
                    End Try

                    ' Extract the selected text
                    searchTerm = objWord.Selection.Text
                    ' Check if we got a selection or not
                    errorNum = 83
                    userMessage = "Failed to select text"
                    errorSeverity = 1
                    ' Only these five exact strings count as empty. A selection of two spaces, or
                    ' a space followed by vbCr, passes through as a term.
                    If searchTerm = "" Or searchTerm = " " Or searchTerm = vbCr Or searchTerm = vbCrLf Or searchTerm = vbLf Then
                        MessageBox.Show("Please select" + selectionType + "in the " + applicationSpecific, "Info", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        searchTerm = "#123#"
                        Return searchTerm
                    End If
                Case "Excel"
                    ' Get a reference to the active object

                    errorNum = 84
                    userMessage = ""
                    errorSeverity = 1
                    Try
                        ' Same re-acquire step as for Word; the shared objExcel is replaced on
                        ' every call.
                        objExcel = DirectCast(Marshal.GetActiveObject("Excel.Application"), Excel.Application)
                    Catch
                        MessageBox.Show("torreVel can't detect open " + officeApplication + " " + applicationSpecific + vbCr + "If the " + applicationSpecific + " is open, please restart your PC.", appTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        searchTerm = "#123#"
                        Return searchTerm
                    End Try

                    ' Only a one-cell selection is read, so selecting A1:B2 (four cells) gives the
                    ' "single cell" message. Range.Text is the cell's displayed text, so a
                    ' formatted number comes through as it is shown.
                    If objExcel.ActiveWindow.RangeSelection.Cells.Count = 1 Then
                        ' Extract the selected text
                        errorNum = 85
                        userMessage = "Failed to select text"
                        errorSeverity = 1
                        searchTerm = objExcel.ActiveWindow.RangeSelection.Text.ToString()
                        ' Check if the selection is not empty
                        If searchTerm = "" Or searchTerm = " " Or searchTerm = vbCr Or searchTerm = vbCrLf Or searchTerm = vbLf Then
                            errorNum = 86
                            userMessage = ""
                            errorSeverity = 1
                            MessageBox.Show("Please select a cell with text", "Info", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            searchTerm = "#123#"
                            Return searchTerm
                        End If
                    Else
                        errorNum = 87
                        userMessage = ""
                        errorSeverity = 1
                        MessageBox.Show("Please select a single cell", "Info", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        searchTerm = "#123#"
                        Return searchTerm
                    End If
                Case "PowerPoint"
                    ' Get the active window
                    errorNum = 88
                    userMessage = ""
                    errorSeverity = 1
                    Try
                        ' The running PowerPoint instance is looked up the same way; a failure
                        ' returns the marker after the shared error box.
                        objPowerPoint = DirectCast(Marshal.GetActiveObject("PowerPoint.Application"), PowerPoint.Application)
                    Catch
                        MessageBox.Show("torreVel can't detect open " + officeApplication + " " + applicationSpecific + vbCr + "If the " + applicationSpecific + " is open, please restart your PC.", appTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        searchTerm = "#123#"
                        Return searchTerm
                    End Try
                    ' Check if we have selected a text range

                    errorNum = 89
                    userMessage = ""
                    errorSeverity = 1

                    errorNum = 90
                    userMessage = ""
                    errorSeverity = 1
                    ' PowerPoint text is read only when the window's selection type is text. A
                    ' selected shape or slide gives the "Please select text" message instead.
                    If objPowerPoint.ActiveWindow.Selection.Type = PowerPoint.PpSelectionType.ppSelectionText Then
                        ' We have selected a range
                        errorNum = 91
                        userMessage = ""
                        errorSeverity = 1
                        searchTerm = objPowerPoint.ActiveWindow.Selection.TextRange.Text
                    Else
                        errorNum = 92
                        userMessage = ""
                        errorSeverity = 1
                        MessageBox.Show("Please select text", "Info", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        searchTerm = "#123#"
                        Return searchTerm
                    End If

                    ' Check if the selection is not empty
                    errorNum = 93
                    userMessage = ""
                    errorSeverity = 1
                    ' Same blank check as for Word, applied once the text range has been read.
                    If searchTerm = "" Or searchTerm = " " Or searchTerm = vbCr Or searchTerm = vbCrLf Or searchTerm = vbLf Then
                        MessageBox.Show("Please select" + selectionType + "in the " + applicationSpecific, "Info", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        searchTerm = "#123#"
                        Return searchTerm
                    End If
                Case "Outlook"
                    errorNum = 94
                    userMessage = ""
                    errorSeverity = 1
                    Try
                        ' The marker is returned before any mail window is looked at.
                        objOutlook = DirectCast(Marshal.GetActiveObject("Outlook.Application"), Outlook.Application)
                    Catch
                        MessageBox.Show("torreVel can't detect open " + officeApplication + " " + applicationSpecific + vbCr + "If the " + applicationSpecific + " is open, please restart your PC.", appTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        searchTerm = "#123#"
                        Return searchTerm
                    End Try
                    ' Get mail object
                    errorNum = 95
                    Dim objInspector As Outlook.Inspector
                    ' ActiveInspector is the open message window, not the main Outlook window.
                    ' When none is open, reading CurrentItem below throws, and that Catch reports
                    ' "Can't detect open mail instance".
                    objInspector = objOutlook.ActiveInspector()
                    errorNum = 96
                    Dim objMailItem As Outlook.MailItem
                    Try
                        ' DirectCast fails for any current item that is not a MailItem, such as a
                        ' meeting request, so only mail windows go on to the editor check.
                        objMailItem = DirectCast(objInspector.CurrentItem, Outlook.MailItem)
                    Catch
                        MsgBox("Can't detect open mail instance")
                        searchTerm = "#123#"
                        Return searchTerm
                    End Try

                    errorNum = 97
                    ' Mail Editor Type
                    Select Case objInspector.EditorType
                        Case Outlook.OlEditorType.olEditorHTML ' HTML
                            errorNum = 98
                            ' Extract the selection
                            Try
                                ' A failure anywhere in this call chain goes to the local Catch,
                                ' not the outer one, so the user sees a plain message box and
                                ' treatError is not called.
                                searchTerm = objInspector.HTMLEditor.Selection.CreateRange().Text.ToString()

                            Catch e As Exception
                                MsgBox("Can't extract selected HTML text")
                                searchTerm = "#123#"
                                Return searchTerm
                            End Try
                            errorNum = 99
                            ' Check if we got a selection or not
                            If searchTerm = "" Or searchTerm = " " Then
                                MessageBox.Show("Please select" + selectionType + "in the " + applicationSpecific, "Info", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                searchTerm = "#123#"
                                Return searchTerm
                            End If
                            errorNum = 100
                        Case Outlook.OlEditorType.olEditorWord ' Word Editor
                            errorNum = 101
                            ' The version string decides the route: for "2007" and "2010" the
                            ' selection is read through the mail item's WordEditor, and for any
                            ' other value it is read through the running Word instance.
                            If officeVersion = "2007" Or officeVersion = "2010" Then
                                ' Works fine on 2007, but not on 2010 as the version object isn't supported

                                searchTerm = objMailItem.GetInspector.WordEditor.Application.Selection.Text
                                errorNum = 102
                                userMessage = "Failed to extract selected text"
                            Else
                                ' This works fine in all versions (including 2007 and 2010) but Actually we don't need to check the office version, as this works fine for OL2007 but the cmnd objMailItem.GetInspector() fails in objMailitem of 2007
                                errorNum = 103
                                userMessage = ""

                                ' Get the open message
                                Dim objWord As Word.Application
                                Dim objDocument As Word.Document

                                errorNum = 104

                                errorNum = 105
                                ' Each of the three steps has its own Catch and message, so the
                                ' user learns whether Word, its active document or the selected
                                ' text could not be reached.
                                Try
                                    objWord = DirectCast(Marshal.GetActiveObject("Word.Application"), Word.Application)
                                Catch ex As Exception
                                    MsgBox("Can't detect open message. Editor type: WordEditor")
                                    searchTerm = "#123#"
                                    Return searchTerm
                                End Try
                                Try
                                    ' objDocument is not used afterwards. Reading ActiveDocument
                                    ' fails into its Catch when Word has no active document, which
                                    ' stops the branch before the selection is read.
                                    objDocument = objWord.ActiveDocument
                                Catch ex As Exception
                                    MsgBox("Can't detect active message. Editor type: WordEditor")
                                    searchTerm = "#123#"
                                    Return searchTerm
                                End Try
                                Try
                                    searchTerm = objWord.Selection.Text.ToString
                                Catch ex As Exception
                                    MsgBox("Failed to extract selected text")
                                    searchTerm = "#123#"
                                    Return searchTerm
                                End Try

                            End If

                            errorNum = 106
                            userMessage = ""
                        Case Outlook.OlEditorType.olEditorRTF ' RTF
                            errorNum = 107
                            userMessage = ""

                            ' RTF messages are not read at all; the user is told and the marker
                            ' stops the caller.
                            MsgBox("RFT in not supported")
                            searchTerm = "#123#"
                            Return searchTerm
                        Case Outlook.OlEditorType.olEditorText ' Plain text
                            errorNum = 108
                            userMessage = ""

                            ' Plain-text messages are refused the same way.
                            MsgBox("Plain text in not supported")
                            searchTerm = "#123#"
                            Return searchTerm
                        Case Else ' Unkniwn
                            errorNum = 109
                            userMessage = ""

                            ' Any editor type not listed above also ends with the marker.
                            MsgBox("Can't detect mail editor type")
                            searchTerm = "#123#"
                            Return searchTerm
                    End Select

                    ' Varify that we'got something
                    errorNum = 110
                    userMessage = ""

                    ' Final blank check for the HTML and Word editors. It adds the line-break
                    ' cases that the HTML branch does not test.
                    If searchTerm = "" Or searchTerm = " " Or searchTerm = vbCr Or searchTerm = vbCrLf Or searchTerm = vbLf Then
                        errorNum = 111
                        userMessage = ""
                        MessageBox.Show("Please select" + selectionType + "in the " + applicationSpecific, "Info", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        searchTerm = "#123#"
                        Return searchTerm
                    End If

                Case Else
                    ' Do nothing
            End Select
        Catch ex As Exception
            ' Something went wrong, treat it
            treatError(errorNum, ex, userMessage, errorSeverity)
            ' Any unexpected exception in the branches above also gives the marker, so callers
            ' never act on a partly read term.
            searchTerm = "#123#"
        End Try

        Return searchTerm
    End Function

    ' GetImage - Get the ribbon images
    Function GetImage(ByVal imageName As String) As IPictureDisp
        ' Office calls this loadImage callback for the image names used in the ribbon XML. Each
        ' name maps to the resource of the same name, converted to the IPictureDisp the ribbon
        ' needs. Names with no case, and any failure, give the blank resource, so the callback
        ' still returns a picture.
        Try
            errorNum = 112
            userMessage = ""
            Select Case imageName
                Case "google32"
                    errorNum = 113
                    Return PictureConverter.ImageToPictureDisp(My.Resources.google32)
                Case "wikipedia32"
                    errorNum = 114
                    Return PictureConverter.ImageToPictureDisp(My.Resources.wikipedia32)
                Case "swap16"
                    errorNum = 115
                    Return PictureConverter.ImageToPictureDisp(My.Resources.swap16)
                Case "settings32"
                    errorNum = 116
                    Return PictureConverter.ImageToPictureDisp(My.Resources.settings32)
                Case "help32"
                    errorNum = 117
                    Return PictureConverter.ImageToPictureDisp(My.Resources.help32)
                Case "about32"
                    errorNum = 118
                    Return PictureConverter.ImageToPictureDisp(My.Resources.about32)
                Case "simuIcon32"
                    errorNum = 119
                    Return PictureConverter.ImageToPictureDisp(My.Resources.simuIcon32)
                Case "googleTranslate32"
                    errorNum = 120
                    Return PictureConverter.ImageToPictureDisp(My.Resources.googleTranslate32)
                Case "acronymSearch32"
                    errorNum = 121
                    Return PictureConverter.ImageToPictureDisp(My.Resources.acronymSearch32)
                Case "am32"
                    errorNum = 123
                    Return PictureConverter.ImageToPictureDisp(My.Resources.am32)
                Case "microsoftTranslator32"
                    errorNum = 124
                    Return PictureConverter.ImageToPictureDisp(My.Resources.microsoftTranslator32)
                Case "like32"
                    errorNum = 268
                    Return PictureConverter.ImageToPictureDisp(My.Resources.like32)
                Case "facebook32"
                    errorNum = 269
                    Return PictureConverter.ImageToPictureDisp(My.Resources.facebook32)
                Case "google_plus32"
                    errorNum = 270
                    Return PictureConverter.ImageToPictureDisp(My.Resources.google_plus32)
                Case "twitter32"
                    errorNum = 271
                    Return PictureConverter.ImageToPictureDisp(My.Resources.twitter32)
                Case Else
                    errorNum = 125
                    Return PictureConverter.ImageToPictureDisp(My.Resources.blank)
            End Select
        Catch ex As Exception
            ' Something went wrong, treat it
            treatError(errorNum, ex, userMessage, errorSeverity)
            Return PictureConverter.ImageToPictureDisp(My.Resources.blank)
        End Try

    End Function

    ' simuRibbonLoaded - store the ribbon object
    Sub simuRibbonLoaded(ByVal ribbon As IRibbonUI)
        Try
            errorNum = 126
            userMessage = ""
            errorSeverity = 1
            ' The stored IRibbonUI is what lets swapPressed make Office redraw the combos. Each
            ' load replaces the reference, so in Outlook the most recently loaded ribbon is the
            ' one kept.
            simuRibbon = ribbon
        Catch ex As Exception
            ' Something went wrong, treat it
            treatError(errorNum, ex, userMessage, errorSeverity)
        End Try
    End Sub

    ' PictureConverter - A safer way to convert images and icons to pictures
    Friend Class PictureConverter
        Inherits System.Windows.Forms.AxHost

        ''' <summary>
        ''' Private, so the class is never created. Inheriting AxHost only gives the shared
        ''' functions access to AxHost's protected conversion helpers.
        ''' </summary>
        Private Sub New()
            MyBase.New(System.String.Empty)
        End Sub

        ''' <summary>
        ''' Converts a .NET Image to the COM IPictureDisp that ribbon image callbacks return. The
        ''' Catch reports the error and then tries the same conversion again; if it fails a second
        ''' time the exception reaches the caller, where GetImage's Catch falls back to the blank
        ''' image.
        ''' </summary>
        Public Shared Function ImageToPictureDisp(ByVal image As System.Drawing.Image) As IPictureDisp
            Try
                errorNum = 127
                userMessage = ""
                errorSeverity = 1
                Return CType(GetIPictureDispFromPicture(image), IPictureDisp)
            Catch ex As Exception
                ' Something went wrong, treat it
                treatError(errorNum, ex, userMessage, errorSeverity)
                Return CType(GetIPictureDispFromPicture(image), IPictureDisp)
            End Try
        End Function

        ''' <summary>
        ''' Icons are first turned into bitmaps and then sent through ImageToPictureDisp, so they
        ''' share its error handling.
        ''' </summary>
        Public Shared Function IconToPictureDisp(ByVal icon As System.Drawing.Icon) As IPictureDisp
            Try
                errorNum = 128
                userMessage = ""
                errorSeverity = 1
                Return ImageToPictureDisp(icon.ToBitmap())
            Catch ex As Exception
                ' Something went wrong, treat it
                treatError(errorNum, ex, userMessage, errorSeverity)
                Return ImageToPictureDisp(icon.ToBitmap())
            End Try
        End Function

        ''' <summary>
        ''' The reverse direction, from IPictureDisp back to an Image, through AxHost's
        ''' GetPictureFromIPicture. Like the other converters, it tries the conversion once more in
        ''' its Catch.
        ''' </summary>
        Public Shared Function PictureDispToImage(ByVal picture As IPictureDisp) As System.Drawing.Image
            Try
                errorNum = 129
                userMessage = ""
                errorSeverity = 1
                Return GetPictureFromIPicture(picture)
            Catch ex As Exception
                ' Something went wrong, treat it
                treatError(errorNum, ex, userMessage, errorSeverity)
                Return GetPictureFromIPicture(picture)
            End Try
        End Function
    End Class

End Class
