''' <summary>
''' Stores the add-in's settings in a hex-encoded, checksummed file, opens web searches and
''' translations in the default browser, runs a periodic version check, and reports errors.
''' getSettings and saveSettings share one file layout: the fields are joined with "##", each
''' character is turned into hex, and an MD5 checksum is added after "^^". Nearly every routine sets
''' the shared errorNum, userMessage and errorSeverity before its risky steps, so that treatError
''' can report the last step reached when an exception lands in a catch. The translate routines and
''' checkNewVer write the settings back through saveSettings, using the shared setting values.
''' </summary>
Module simuFunctions

  ''' <summary>
  ''' Results come back through the ByRef arguments, and the return value repeats showHomeButton. A
  ''' missing file, a checksum mismatch and any exception all produce the same defaults, but only an
  ''' exception also calls treatError.
  ''' </summary>
  Public Function getSettings(ByRef showHomeButton As Boolean, ByRef wikiLangauge As String, ByRef preferedFromLang As String, _
                              ByRef preferedToLang As String, ByRef rememberLastCoice As Boolean, ByRef notifyAboutNewVer As Boolean, _
                              ByRef dontShowAM As Boolean, ByRef numOfUses As Integer)

    Dim settingsString As String
    Dim settingsArray(7), temp(1) As String
    Dim filePath As String
    Dim fileReader As System.IO.TextReader
    Dim iHexToDec As Integer
    Dim validityChkString As String
    Dim numOfStrNumbers As Integer
    Dim iStringTreat As Integer
    Dim tempString1, tempString2 As String

    Try
      ' errorNum is advanced before each step, so a failure is reported with the code of the last
      ' step that started, from 201 to 213.
      errorNum = 201
      userMessage = ""
      errorSeverity = 2

      filePath = System.Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles)
      ' Only the drive letter of Program Files is kept, so the file sits at the drive root, for
      ' example "C:/torreVel/Settings.dat". saveSettings builds the same path.
      filePath = Microsoft.VisualBasic.Left(filePath, 1)
      filePath = filePath & ":/torreVel/Settings.dat"

      errorNum = 202
      ' Without a file, the defaults are used silently and nothing is written here.
      If System.IO.File.Exists(filePath) Then
        errorNum = 203
        fileReader = New System.IO.StreamReader(filePath)
        Using fileReader
          errorNum = 204
          settingsString = fileReader.ReadToEnd()
        End Using

        tempString2 = ""

        errorNum = 205
        ' The file is expected to hold "hexPayload^^checksum". If "^^" is absent, temp has one
        ' element, so temp(1) throws, and the catch applies the defaults and reports the error.
        temp = Split(settingsString, "^^")

        errorNum = 206
        ' The checksum is computed over the hex text exactly as read, before any trimming,
        ' matching how saveSettings hashed it.
        validityChkString = GetChecksum(temp(0))

        errorNum = 207
        ' A mismatch, such as from a hand-edited file, is treated as no file: defaults are
        ' returned without reporting an error.
        If validityChkString <> temp(1) Then
          errorNum = 208
          showHomeButton = True
          wikiLangauge = "English"
          preferedFromLang = "Detect Language"
          preferedToLang = "English"
          rememberLastCoice = True
          notifyAboutNewVer = True
          dontShowAM = False
          numOfUses = 1
          Return showHomeButton
        End If

        errorNum = 209
        ' Trim removes stray whitespace or a line break around the payload only after the checksum
        ' has passed.
        temp(0) = Trim(temp(0))
        settingsString = temp(0)

        '
        'transform back from HEX to ACII
        '
        numOfStrNumbers = Len(settingsString)
        errorNum = 210
        ' Each pair of hex digits becomes one character. For example, "54727565" is read as 54,
        ' 72, 75, 65, which decode to 84, 114, 117, 101 and give "True".
        For iStringTreat = 0 To (numOfStrNumbers / 2 - 1)
          tempString1 = Mid(settingsString, (iStringTreat * 2) + 1, 2)
          iHexToDec = Convert.ToInt32(tempString1, 16)
          tempString2 = tempString2 & Convert.ToChar(iHexToDec)
        Next

        errorNum = 211
        settingsString = tempString2


        errorNum = 212
        ' The field order must match saveSettings: showHomeButton, wikiLangauge, preferedFromLang,
        ' preferedToLang, rememberLastCoice, notifyAboutNewVer, dontShowAM, numOfUses.
        settingsArray = Split(settingsString, "##")

        ' Boolean.Parse accepts the "True" and "False" that ToString wrote. Any other text throws,
        ' and the catch falls back to the defaults.
        showHomeButton = Boolean.Parse(settingsArray(0))
        wikiLangauge = settingsArray(1)
        preferedFromLang = settingsArray(2)
        preferedToLang = settingsArray(3)
        rememberLastCoice = Boolean.Parse(settingsArray(4))
        notifyAboutNewVer = Boolean.Parse(settingsArray(5))
        dontShowAM = Boolean.Parse(settingsArray(6))
        numOfUses = Convert.ToInt32(settingsArray(7))
      Else
        errorNum = 213
        showHomeButton = True
        wikiLangauge = "English"
        preferedFromLang = "Detect Language"
        preferedToLang = "English"
        rememberLastCoice = True
        notifyAboutNewVer = True
        dontShowAM = False
        numOfUses = 1
      End If
    Catch ex As Exception
      showHomeButton = True
      wikiLangauge = "English"
      preferedFromLang = "Detect Language"
      preferedToLang = "English"
      rememberLastCoice = True
      notifyAboutNewVer = True
      dontShowAM = False
      numOfUses = 1
      treatError(errorNum, ex, userMessage, errorSeverity)
    End Try

    Return showHomeButton
  End Function

  '
  'Save settings
  '
  '-showHomeButton---------BOOL
  '-wikiLangauge-----------STRING ACRONYM WIKI LANGUAGE
  '-preferedFromLang-------STRING FROM PREFFERED LANGUAGE
  '-preferedToLang---------STRING TO PREFFERED LANGUAGE
  '-rememberLastCoice------BOOL
  '-dontShowAM-------------BOOL
  '
  Public Sub saveSettings(ByRef showHomeButton As Boolean, ByRef wikiLangauge As String, ByRef preferedFromLang As String, _
                          ByRef preferedToLang As String, ByRef rememberLastCoice As Boolean, ByRef notifyAboutNewVer As Boolean, _
                          ByRef dontShowAM As Boolean, ByVal numOfUses As Integer)
    ' The payload is built as "##"-separated text, hex-encoded, and then followed by "^^" and its
    ' checksum, which is the layout getSettings expects. A value containing "##" would be read
    ' back as extra fields.
    Dim savedSettings As String
    Dim letterHexCode, hexString, targetPath As String
    Dim numOfStrLetters As Integer
    Dim fileWriter, fileCreator As System.IO.StreamWriter
    Dim iStringTreat As Integer


    Try
      errorNum = 214
      userMessage = ""
      errorSeverity = 2

      ' This order is the one getSettings relies on when it splits on "##".
      savedSettings = showHomeButton.ToString() _
                    & "##" & wikiLangauge _
                    & "##" & preferedFromLang _
                    & "##" & preferedToLang _
                    & "##" & rememberLastCoice.ToString() _
                    & "##" & notifyAboutNewVer.ToString() _
                    & "##" & dontShowAM.ToString() _
                    & "##" & numOfUses.ToString()

      '
      'transform from ACII to HEX
      '
      errorNum = 215
      hexString = ""
      numOfStrLetters = Len(savedSettings)
      ' Each character becomes the hex of its Asc code. For example, "T" has code 84 and becomes
      ' "54", so "True" is written as "54727565".
      For iStringTreat = 1 To numOfStrLetters
        letterHexCode = Mid(savedSettings, iStringTreat, 1)
        letterHexCode = Hex(Asc(letterHexCode))
        hexString = hexString & letterHexCode
      Next

      errorNum = 216
      savedSettings = hexString
      ' The checksum covers the hex text only, which is the same part getSettings hashes before it
      ' compares.
      savedSettings += "^^" & GetChecksum(savedSettings)

      errorNum = 217
      ' The folder path is built the same way getSettings builds the file path: the Program Files
      ' drive letter followed by ":/torreVel".
      targetPath = System.Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles)
      targetPath = Microsoft.VisualBasic.Left(targetPath, 1)
      targetPath = targetPath & ":/torreVel"

      errorNum = 218
      If System.IO.Directory.Exists(targetPath) Then
        errorNum = 219
      Else
        errorNum = 220
        ' The folder is created on the first save, because the file cannot be written into a
        ' folder that does not exist.
        System.IO.Directory.CreateDirectory(targetPath)
      End If

      errorNum = 221
      targetPath = targetPath & "/Settings.dat"
      ' Both branches write the same content. A write failure here shows a message box instead of
      ' going to treatError, and the outer routine continues normally.
      If System.IO.File.Exists(targetPath) Then
        Try
          System.IO.File.Delete(targetPath)

          fileWriter = System.IO.File.CreateText(targetPath)
          fileWriter.Write(savedSettings)
          fileWriter.Close()
        Catch ex As Exception
          MsgBox(ex.Message, MsgBoxStyle.Exclamation, appTitle)
        End Try
      Else
        Try
          fileCreator = System.IO.File.CreateText(targetPath)
          fileCreator.Write(savedSettings)
          fileCreator.Close()
        Catch ex As Exception
          MsgBox(ex.Message, MsgBoxStyle.Exclamation, appTitle)
        End Try
      End If
    Catch ex As Exception
      treatError(errorNum, ex, userMessage, errorSeverity)
    End Try
  End Sub

  '
  'Checksum for the settings file check
  '
  Public Function GetChecksum(ByRef contents As String) As String
    Dim Checksum As String = ""
    Dim Crypto As System.Security.Cryptography.MD5CryptoServiceProvider
    Dim bytes() As Byte

    Try
      errorNum = 222
      userMessage = ""
      errorSeverity = 2

      Crypto = New System.Security.Cryptography.MD5CryptoServiceProvider
      ' The input is the hex payload, which contains only ASCII characters, so the ASCII encoding
      ' maps one byte to each character.
      bytes = System.Text.ASCIIEncoding.ASCII.GetBytes(contents)

      errorNum = 223
      bytes = Crypto.ComputeHash(bytes)

      Dim buffer As Byte
      For Each buffer In bytes
        ' Each of the 16 hash bytes becomes two lowercase hex digits, giving a 32-character string
        ' that saveSettings writes and getSettings compares.
        Checksum += buffer.ToString("x2")
      Next

      errorNum = 224
    Catch ex As Exception
      treatError(errorNum, ex, userMessage, errorSeverity)
    End Try

    ' If hashing fails, the empty string is returned after the error is reported.
    Return Checksum
  End Function

  '
  'Wikipedia search
  '
  Public Sub wikiSearch(ByRef searchTerm As String, ByRef wikiLangauge As String)
    Dim i As Integer

    Try
      errorNum = 225
      userMessage = ""
      errorSeverity = 1

      For i = 0 To wikiLanguages.GetUpperBound(0)
        If wikiLangauge = wikiLanguages(i, 1) Then
          searchTerm = urlTreat(searchTerm)
          System.Diagnostics.Process.Start("http://www." & wikiLanguages(i, 0) & ".wikipedia.org/wiki/" & searchTerm)
          ' The term is cleared after launching. If no language name matches, no page opens and
          ' the term is left as it was after urlTreat.
          searchTerm = Nothing
          Exit For
        End If
      Next
    Catch ex As Exception
      searchTerm = Nothing
      treatError(errorNum, ex, userMessage, errorSeverity)
    End Try
  End Sub

  '
  'Acronym search
  '
  Public Sub acronymSearch(ByRef searchTerm As String)
    ' The term is escaped before the Try, so a failure in urlTreat is handled inside urlTreat
    ' rather than here.
    searchTerm = urlTreat(searchTerm)

    Try
      System.Diagnostics.Process.Start(acronymAddress & searchTerm)
      searchTerm = Nothing
    Catch ex As Exception
      searchTerm = Nothing
      MsgBox(ex.Message, MsgBoxStyle.Exclamation, appTitle)
    End Try
  End Sub

  '
  'Google Search
  '
  Public Sub googleSearch(ByRef searchTerm As String)
    searchTerm = urlTreat(searchTerm)


    Try
      System.Diagnostics.Process.Start(googleAddress & searchTerm)
      searchTerm = Nothing
    Catch ex As Exception
      searchTerm = Nothing
      MsgBox(ex.Message, MsgBoxStyle.Exclamation, appTitle)
    End Try
  End Sub


  ''' <summary>
  ''' This routine validates both languages against googleLanguages, tells the user which ones are
  ''' unsupported, remembers the choice if that setting is on, and then opens the translate page.
  ''' </summary>
  Public Sub googleTranslate(ByRef searchTerm As String, ByRef fromLang As String, ByRef toLang As String)
    Dim i, fromLangArrayNum, toLangArrayNum As Integer
    Dim fromLangSupported, toLangSupported As Boolean

    Try
      fromLangSupported = False
      toLangSupported = False

      fromLangArrayNum = 0
      toLangArrayNum = 1

      errorNum = 226
      userMessage = ""
      errorSeverity = 1

      'chek from validity
      For i = 0 To googleLanguages.GetUpperBound(0)
        ' The source search starts at row 0, while the target search below starts at row 1. So the
        ' row-0 entry can only be chosen as a source, never as a target.
        If fromLang = googleLanguages(i, 1) Then
          fromLangSupported = True
          fromLangArrayNum = i
          Exit For
        End If
      Next

      errorNum = 227

      'check to validity
      For i = 1 To googleLanguages.GetUpperBound(0)
        If toLang = googleLanguages(i, 1) Then
          toLangSupported = True
          toLangArrayNum = i
          Exit For
        End If
      Next

      errorNum = 228

      ' Each unsupported combination gets its own message and ends the routine before anything is
      ' saved or opened.
      If Not fromLangSupported And Not toLangSupported Then
        errorNum = 229
        MessageBox.Show(fromLang & " and " & toLang & " are not supported by Google Translate", "Info", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Exit Sub
      ElseIf Not fromLangSupported And toLangSupported Then
        errorNum = 230
        MessageBox.Show(fromLang & " is not supported by Google Translate", "Info", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Exit Sub
      ElseIf fromLangSupported And Not toLangSupported Then
        errorNum = 231
        MessageBox.Show(toLang & " is not supported by Google Translate", "Info", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Exit Sub
      End If


      '
      'save the last choice if rememberLastCoice is enabled and changes need to be saved
      '
      errorNum = 232
      ' These names refer to the shared setting values, not to parameters. Settings are saved only
      ' when remembering is on and either language has changed, which avoids a file write on each
      ' translation.
      If rememberLastCoice Then
        errorNum = 233
        If preferedFromLang <> fromLang Or preferedToLang <> toLang Then
          errorNum = 234
          preferedFromLang = fromLang
          preferedToLang = toLang
          errorNum = 235
          saveSettings(showHomeButton, wikiLangauge, preferedFromLang, preferedToLang, rememberLastCoice, notifyAboutNewVer, dontShowAM, numOfUses)
        End If
      End If


      errorNum = 236
      searchTerm = urlTreat(searchTerm)

      Try
        ' The page is addressed by its fragment as "#fromCode|toCode|term", using column 0 of the
        ' matched rows.
        System.Diagnostics.Process.Start("http://translate.google.com/#" + googleLanguages(fromLangArrayNum, 0) + "|" + googleLanguages(toLangArrayNum, 0) + "|" + searchTerm)
        searchTerm = Nothing
      Catch ex As Exception
        searchTerm = Nothing
        MsgBox(ex.Message, MsgBoxStyle.Exclamation, appTitle)
      End Try
    Catch ex As Exception
      treatError(errorNum, ex, userMessage, errorSeverity)
    End Try
  End Sub

  ''' <summary>
  ''' This check only sets the shared microsofTranslateValidity flag and shows no message. As in
  ''' microsoftTranslate, the source may match row 0 but the target may match only rows 1 onward.
  ''' </summary>
  Public Sub microsoftTranslateValidityCheck(ByRef sourceLang As String, ByRef destLang As String)
    Dim i As Integer
    Dim sourceSupported As Boolean = False
    Dim destSupported As Boolean = False

    errorNum = 262
    userMessage = ""
    errorSeverity = 1

    Try
      'chek from validity
      For i = 0 To microsoftLanguages.GetUpperBound(0)
        If sourceLang = microsoftLanguages(i, 1) Then
          sourceSupported = True
          Exit For
        End If
      Next

      errorNum = 263

      'check to validity
      For i = 1 To microsoftLanguages.GetUpperBound(0)
        If destLang = microsoftLanguages(i, 1) Then
          destSupported = True
          Exit For
        End If
      Next

      errorNum = 264

      ' If the lookup throws, treatError runs and the flag keeps whatever value it had before.
      If sourceSupported And destSupported Then
        microsofTranslateValidity = True
      Else
        microsofTranslateValidity = False
      End If
    Catch ex As Exception
      treatError(errorNum, ex, userMessage, errorSeverity)
    End Try
  End Sub

  '
  'Microsoft Translate
  '
  '
  Public Sub microsoftTranslate(ByRef searchTerm As String, ByRef fromLang As String, ByRef toLang As String)
    Dim i, fromLangArrayNum, toLangArrayNum As Integer
    Dim fromLangSupported, toLangSupported As Boolean
    Dim supportedLanguages As String

    Try
      fromLangSupported = False
      toLangSupported = False

      fromLangArrayNum = 0
      toLangArrayNum = 1

      supportedLanguages = ""

      errorNum = 250
      userMessage = ""
      errorSeverity = 1

      'chek from validity
      For i = 0 To microsoftLanguages.GetUpperBound(0)
        If fromLang = microsoftLanguages(i, 1) Then
          fromLangSupported = True
          fromLangArrayNum = i
          Exit For
        End If
      Next

      errorNum = 252

      'check to validity
      For i = 1 To microsoftLanguages.GetUpperBound(0)
        If toLang = microsoftLanguages(i, 1) Then
          toLangSupported = True
          toLangArrayNum = i
          Exit For
        End If
      Next

      errorNum = 253

      If Not fromLangSupported And Not toLangSupported Then
        errorNum = 254
        ' The list of supported names leaves out row 0. With rows such as "Arabic" and "Chinese"
        ' at rows 1 and 2, it reads "Arabic, Chinese".
        supportedLanguages = microsoftLanguages(1, 1)
        For i = 2 To microsoftLanguages.GetUpperBound(0)
          supportedLanguages += ", " & microsoftLanguages(i, 1)
        Next
        MessageBox.Show(fromLang & " and " & toLang & " are not supported by Microsoft Translator." & vbCr & vbCr & "Microsoft Translator supports:" & vbCr & vbCr & supportedLanguages, "Info", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Exit Sub
      ElseIf Not fromLangSupported And toLangSupported Then
        errorNum = 255
        supportedLanguages = microsoftLanguages(1, 1)
        For i = 2 To microsoftLanguages.GetUpperBound(0)
          supportedLanguages += ", " & microsoftLanguages(i, 1)
        Next
        MessageBox.Show(fromLang & " is not supported by Microsoft Translator." & vbCr & vbCr & "Microsoft Translator supports:" & vbCr & vbCr & supportedLanguages, "Info", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Exit Sub
      ElseIf fromLangSupported And Not toLangSupported Then
        errorNum = 256
        supportedLanguages = microsoftLanguages(1, 1)
        For i = 2 To microsoftLanguages.GetUpperBound(0)
          supportedLanguages += ", " & microsoftLanguages(i, 1)
        Next
        MessageBox.Show(toLang & " is not supported by Microsoft Translator." & vbCr & vbCr & "Microsoft Translator supports:" & vbCr & vbCr & supportedLanguages, "Info", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Exit Sub
      End If


      '
      'save the last choice if rememberLastCoice is enabled and changes need to be saved
      '
      errorNum = 257
      If rememberLastCoice Then
        errorNum = 258
        ' The settings are saved only when a language differs from the stored preference, in the
        ' same way as googleTranslate.
        If preferedFromLang <> fromLang Or preferedToLang <> toLang Then
          errorNum = 259
          preferedFromLang = fromLang
          preferedToLang = toLang
          errorNum = 260
          saveSettings(showHomeButton, wikiLangauge, preferedFromLang, preferedToLang, rememberLastCoice, notifyAboutNewVer, dontShowAM, numOfUses)
        End If
      End If


      errorNum = 261
      searchTerm = urlTreat(searchTerm)

      Try
        ' The codes from column 0 of the matched rows go into the from and to query parameters,
        ' followed by the escaped text.
        System.Diagnostics.Process.Start("http://www.microsofttranslator.com/?from=" & microsoftLanguages(fromLangArrayNum, 0) & "&to=" & microsoftLanguages(toLangArrayNum, 0) & "&text=" & searchTerm)
        searchTerm = Nothing
      Catch ex As Exception
        searchTerm = Nothing
        MsgBox(ex.Message, MsgBoxStyle.Exclamation, appTitle)
      End Try
    Catch ex As Exception
      treatError(errorNum, ex, userMessage, errorSeverity)
    End Try
  End Sub

  '
  'Check for a newer version
  '
  Public Sub checkNewVer(ByRef notifyAboutNewVer As Boolean, ByRef numOfUses As Integer, ByVal initiatedVerCheck As Boolean)
    Dim latestVersion() As Int32
    Dim VersionConverter() As String
    Dim localVersion() As Int32
    Dim executeVerCheck As Boolean

    errorNum = 243
    userMessage = ""
    errorSeverity = 2

    Try
      executeVerCheck = False

      ' The use counter only advances when notifications are on. For example, 49 becomes 50 with
      ' no check, and the next call finds 50, resets the counter to 1 and runs the check.
      If notifyAboutNewVer = True Then
        If numOfUses >= 50 Then
          numOfUses = 1
          executeVerCheck = True
        Else
          numOfUses = numOfUses + 1
        End If
      End If

      errorNum = 243
      ' A check started by the user always runs, whatever the counter or the notification setting
      ' says.
      If initiatedVerCheck = True Then
        executeVerCheck = True
      End If

      errorNum = 244
      If executeVerCheck = True Then
        Try
          ReDim latestVersion(1)
          ReDim localVersion(1)
          Dim MyWebClient As New Net.WebClient()
          latestVersion(0) = 0
          latestVersion(1) = 0
          Dim Reader As New System.IO.StreamReader(MyWebClient.OpenRead("http://www.addin-updates.example/version.txt"))

          newVer = Reader.ReadToEnd()
          Reader.Close()
          MyWebClient.Dispose()
          ' The remote text is expected to look like "major.minor". Only the first two parts are
          ' compared, and missing or non-numeric parts throw into the inner catch.
          VersionConverter = Split(newVer, ".")
          latestVersion(0) = CShort(VersionConverter(0))
          latestVersion(1) = CShort(VersionConverter(1))
          localVersion(0) = My.Application.Info.Version.Major
          localVersion(1) = My.Application.Info.Version.Minor

          ' The major numbers are compared first and the minor numbers only when the majors are
          ' equal. For example, remote "2.3" against local 2.1 opens frmNewVer, while "1.9"
          ' against 2.1 does not.
          If latestVersion(0) > localVersion(0) Then
            Dim frmNewVer As New frmNewVer()
            frmNewVer.Icon = My.Resources.simuIcon
            frmNewVer.Show()
          ElseIf latestVersion(0) = localVersion(0) Then
            If latestVersion(1) > localVersion(1) Then
              Dim frmNewVer As New frmNewVer()
              frmNewVer.Icon = My.Resources.simuIcon
              frmNewVer.Show()
            Else
              If initiatedVerCheck = True Then
                MessageBox.Show("You have an up-to-date version", "Info", MessageBoxButtons.OK, MessageBoxIcon.Information)
              End If
            End If
          Else
            If initiatedVerCheck = True Then
              MessageBox.Show("You have an up-to-date version", "Info", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
          End If
        Catch ex As Exception
          ' A failed check stays silent during automatic checks and only shows frmError when the
          ' user asked for it.
          If initiatedVerCheck = True Then
            Dim frmError As New frmError()
            frmError.Icon = My.Resources.simuIcon
            frmError.Show()
          End If
        End Try
      End If

      errorNum = 245
      ' The settings are saved on each call so that the changed use counter persists, even when no
      ' check ran.
      saveSettings(showHomeButton, wikiLangauge, preferedFromLang, preferedToLang, rememberLastCoice, notifyAboutNewVer, dontShowAM, numOfUses)

      errorNum = 246
    Catch ex As Exception
      treatError(errorNum, ex, userMessage, errorSeverity)
    End Try
  End Sub

  '
  'Get the local Office version
  '
  Public Function getOfficeVer() As String
    Dim officeVer, officeVersion As String
    Dim registryPath As String
    Dim versionCode As System.Diagnostics.FileVersionInfo

    errorNum = 247
    userMessage = ""
    errorSeverity = 2

    Try
      ' The folder holding outlook.exe is read from its App Paths registry entry. Any failure
      ' here, including a missing registry entry, goes to the catch and returns "00".
      registryPath = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\OUTLOOK.EXE", "Path", Nothing).ToString()

      errorNum = 248
      If Not registryPath Is Nothing Then
        versionCode = System.Diagnostics.FileVersionInfo.GetVersionInfo(registryPath & "\outlook.exe")
        errorNum = 249
        ' The first two characters of the file version are kept. For example, "14.0.4760.1000"
        ' gives "14", which maps to "2010".
        officeVersion = Microsoft.VisualBasic.Left(versionCode.FileVersion, 2)
      Else
        officeVersion = "00"
      End If

      ' Version keys without a case give "00", the same value used for failures.
      Select Case officeVersion
        Case "7"
          officeVer = "95"
        Case "8"
          officeVer = "97"
        Case "9"
          officeVer = "2000"
        Case "10"
          officeVer = "2002"
        Case "11"
          officeVer = "2003"
        Case "12"
          officeVer = "2007"
        Case "14"
          officeVer = "2010"
        Case Else
          officeVer = "00"
      End Select
    Catch ex As Exception
      officeVer = "00"
    End Try

    Return officeVer
  End Function


  '
  'Treat errors
  '
  '
  Public Sub treatError(ByRef errorNum As Int16, ByRef errorException As Exception, ByRef userMessage As String, ByRef errorSeverity As Int16)
    Dim builtErrorMsg, builtErrorMsg1, errorNumConverted, usageStats, severityReport, errorTitle As String
    Dim numOfLetters As Integer

    ' "0" stays as the severity text when errorSeverity is 0 or outside 1 to 3.
    severityReport = "0"
    ' Clearing the shared search term means a failed search leaves no pending text behind.
    searchTerm = Nothing

    'Verify to see if we have an actual exception to report
    If errorException Is Nothing Then
      builtErrorMsg = "-"
      errorTitle = builtErrorMsg
    Else
      builtErrorMsg = errorException.Message
      errorTitle = builtErrorMsg
      ' The exception text is escaped so it can go into the report query string, while errorTitle
      ' keeps the raw text for the message box.
      builtErrorMsg = urlTreat(builtErrorMsg)
    End If

    numOfLetters = Len(errorNum.ToString())

    errorNumConverted = "0000"

    ' The error code is padded to three digits, so 5 becomes "005" and 42 becomes "042". Zero
    ' keeps the four-character "0000".
    If errorNum <> 0 Then
      Select Case numOfLetters
        Case 1
          errorNumConverted = "00" & errorNum.ToString()
        Case 2
          errorNumConverted = "0" & errorNum.ToString()
        Case 3
          errorNumConverted = errorNum.ToString()
      End Select
    End If

    If errorSeverity <> 0 Then
      Select Case errorSeverity
        Case 1
          severityReport = "Critical"
        Case 2
          severityReport = "Major"
        Case 3
          severityReport = "Minor"
      End Select
    End If

    ' The query holds EN for the code, ET for the escaped message, SV for the severity and UM for
    ' the user message.
    builtErrorMsg1 = "EN=" & errorNumConverted & "&ET=" & builtErrorMsg & "&SV=" & severityReport & "&UM=" & userMessage

    ' VER joins the major and minor numbers with no separator, so version 2.1 is sent as "21". NU
    ' carries the shared use count, and OV carries the shared Office version.
    usageStats = "&VER=" & My.Application.Info.Version.Major & My.Application.Info.Version.Minor & "&NU=" & numOfUses.ToString() & "&OV=" & officeVersion

    ' The report is sent by opening it in the default browser, and the user then sees the message
    ' box below.
    System.Diagnostics.Process.Start("http://www.addin-updates.example/errorReport.aspx?" & builtErrorMsg1 & usageStats)

    MsgBox("Error " & errorNumConverted & vbCr & errorTitle & vbCr & userMessage & vbCr & "Severity: " & severityReport, MsgBoxStyle.Exclamation, appTitle)
  End Sub

  '
  '
  'MODULE FOR MAKING A SEARCH TERM URL READY
  '
  '


  Public Function urlTreat(ByRef searchTerm As String) As String
    ' This routine resets the shared userMessage and errorSeverity, so a caller that has already
    ' set them should be aware these values change.
    userMessage = ""
    errorSeverity = 1
    ' Starting from Nothing means an empty input returns Nothing, while a non-empty input builds
    ' up a string.
    Dim searchTermTreated As String = Nothing

    Try
      Dim searchTermLen As Integer
      Dim iStringLen, iSpecialCharsArray As Integer
      Dim stringPiece As String
      Dim hexCode As String


      '
      'Locate the length of the initial string
      '
      searchTermLen = Len(searchTerm)

      '
      'Locate and replace all forbidden characters (that may come in - others will also come through and will not be replace by the below logic, but there is code to make sure that there is no crash
      For iStringLen = 1 To searchTermLen
        ' Each character is replaced by the column-1 value of the first forbiddenUrlCodes row
        ' whose column 0 matches it. Characters that are not in the table pass through unchanged.
        stringPiece = Mid(searchTerm, iStringLen, 1)
        'GO through each element of the forbidden characters array to locate matches
        For iSpecialCharsArray = 0 To forbiddenUrlCodes.GetUpperBound(0)
          If stringPiece = forbiddenUrlCodes(iSpecialCharsArray, 0) Then
            stringPiece = forbiddenUrlCodes(iSpecialCharsArray, 1)
            Exit For
          End If
        Next
        Try
          ' Take care of Unicode quotes
          hexCode = Hex(Asc(stringPiece))
          ' Asc gives the ANSI code, where the curly double quotes are 93 and 94 in hex. Both
          ' become "%22". Asc reads only the first character, so a multi-character replacement
          ' beginning with "%" (hex 25) is left alone.
          If hexCode = "93" Or hexCode = "94" Then
            stringPiece = "%22"
          End If
        Catch ex As Exception
        End Try
        ' The pieces are joined in their original order, so a replacement such as "%20" takes the
        ' place of one character.
        searchTermTreated += stringPiece
      Next
    Catch ex As Exception
      errorNum = 265
      ' On failure, an empty string is returned, so callers build a URL with an empty term rather
      ' than a partial one.
      searchTermTreated = ""
      treatError(errorNum, ex, userMessage, errorSeverity)
    End Try

    Return searchTermTreated
  End Function

End Module
