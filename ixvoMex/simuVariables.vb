Imports Microsoft.Office.Interop



Module simuVariables
    'Public variables that will be sended between classes
    Public objWord As Word.Application
    ''' <summary>
    ''' Like objWord, these module fields are shared by every class and stay Nothing until something
    ''' assigns them, so check before use.
    ''' </summary>
    Public objExcel As Excel.Application
    Public objPowerPoint As PowerPoint.Application
    Public objOutlook As Outlook.Application


#Region "General Variables for torreVel 2010"


    'what the user is looking for
    Public searchTerm As String

    'when the user want to use search in a prefered place (folder or site for example)
    Public customSearchTerm As String

    'what Office application is running the process (Word, Excel, etc.)
    Public officeApplication As String

    'if the user wants to filter from specific applications
    Public applicationSpecific As String

    'what part of the application is the user using (used in reading and speaking)
    Public selectionType As String

    'general and hidden settings
    Public showHomeButton As Boolean = True

    'the selected language from the wiki list
    Public wikiLangauge As String

    'settings for the translation services
    Public preferedFromLang As String
    ''' <summary>
    ''' These are only kept between sessions when rememberLastCoice is True.
    ''' </summary>
    Public preferedToLang As String
    Public rememberLastCoice As Boolean

    'Controler for updates
    Public notifyAboutNewVer As Boolean

    'Controler for acronyms menu
    Public dontShowAM As Boolean

    'Variables used in the translation proccess
    Public fromLang As String = "Detect Language"
    ''' <summary>
    ''' These defaults are display names from column 1 of the language tables, not codes. They must
    ''' match a row's name exactly to be found.
    ''' </summary>
    Public toLang As String = "English"
    ''' <summary>
    ''' The search term is appended directly after "q=", so characters from forbiddenUrlCodes must
    ''' be escaped first or they will change the query string.
    ''' </summary>
    Public googleAddress As String = "http://www.google.com/cse?cx=YOUR_SEARCH_ENGINE_ID&q="
    Public acronymAddress As String = "http://www.google.com/cse?cx=YOUR_ACRONYM_SEARCH_ENGINE_ID&q="
    Public appTitle As String

    'to check if the app is busy
    Public busy As Boolean = False

    'to check the validity of the translateAddin
    Public microsofTranslateValidity As Boolean = False

    'Control how many times the application was used
    Public numOfUses As Integer

    'Has the app initiated version checking? (if initiated no need to re-initiate. Not very graceful)
    Public initiatedVerCheck As Boolean = False

    'variables that holds the updating information
    Public newVer As String
    Public officeVersion As String

#End Region

#Region "Error Handling"


    'Holds the error descriptions, numbers and severity
    Public errorNum As Int16
    ''' <summary>
    ''' This holds the Exception object itself, not text; userMessage carries the wording shown to
    ''' the user.
    ''' </summary>
    Public errorException As Exception
    Public userMessage As String
    'Holds the severity of the error.
    'There are 4 severity classes:
    '1, 2, 3, and 4
    Public errorSeverity As Int16

#End Region

#Region "Information for translation and wikipedia"

    'A public array table that represents several languages.
    'This language table will be used by many classes
    Public wikiLanguages(,) As String = { _
        {"af", "Afrikaans"}, _
        {"ar", "Arabic"}, _
        {"az", "Azerbaijani"}, _
        {"eu", "Basque"}, _
        {"bg", "Bulgarian"}, _
        {"ca", "Catalan"}, _
        {"zh", "Chinese"}, _
        {"hr", "Croatian"}, _
        {"cs", "Czech"}, _
        {"da", "Danish"}, _
        {"nl", "Dutch"}, _
        {"en", "English"}, _
        {"eo", "Esperanto"}, _
        {"et", "Estonian"}, _
        {"fi", "Finnish"}, _
        {"fr", "French"}, _
        {"ka", "Georgian"}, _
        {"de", "German"}, _
        {"el", "Greek"}, _
        {"he", "Hebrew"}, _
        {"hi", "Hindi"}, _
        {"hu", "Hungarian"}, _
        {"id", "Indonesian"}, _
        {"it", "Italian"}, _
        {"ja", "Japanese"}, _
        {"kk", "Kazakh"}, _
        {"ko", "Korean"}, _
        {"lt", "Lithuanian"}, _
        {"mk", "Macedonian"}, _
        {"ms", "Malay"}, _
        {"no", "Norwegian"}, _
        {"fa", "Persian"}, _
        {"pl", "Polish"}, _
        {"pt", "Portuguese"}, _
        {"ro", "Romanian"}, _
        {"ru", "Russian"}, _
        {"sr", "Serbian"}, _
        {"sk", "Slovak"}, _
        {"sl", "Slovenian"}, _
        {"es", "Spanish"}, _
        {"sv", "Svenska"}, _
        {"th", "Thai"}, _
        {"tr", "Turkish"}, _
        {"uk", "Ukrainian"}, _
        {"vi", "Vietnamese"}, _
        {"vo", "Volapuk"}, _
        {"war", "Waray-Waray"}, _
        {"yi", "Yiddish"} _
        }

    ''' <summary>
    ''' Column 0 is the code sent to the service and column 1 is the name shown to the user. Row 0
    ''' is the "Detect Language" entry, which only makes sense as a source language.
    ''' </summary>
    Public googleLanguages(,) As String = { _
        {"auto", "Detect Language"}, _
        {"en", "English"}, _
        {"af", "Afrikaans"}, _
        {"sq", "Albanian"}, _
        {"hy", "Armenian"}, _
        {"az", "Azerbaijani"}, _
        {"ar", "Arabic"}, _
        {"eu", "Basque"}, _
        {"be", "Belarusian"}, _
        {"bg", "Bulgarian"}, _
        {"ca", "Catalan"}, _
        {"zh-cn", "Chinese (Simplified)"}, _
        {"zh-tw", "Chinese (Traditional)"}, _
        {"hr", "Croatian"}, _
        {"cs", "Czech"}, _
        {"da", "Danish"}, _
        {"nl", "Dutch"}, _
        {"et", "Estonian"}, _
        {"tl", "Filipino"}, _
        {"fi", "Finnish"}, _
        {"fr", "French"}, _
        {"gl", "Galician"}, _
        {"ka", "Georgian"}, _
        {"de", "German"}, _
        {"el", "Greek"}, _
        {"ht", "Haitian Creole"}, _
        {"iw", "Hebrew"}, _
        {"hi", "Hindi"}, _
        {"hu", "Hungarian"}, _
        {"is", "Icelandic"}, _
        {"id", "Indonesian"}, _
        {"it", "Italian"}, _
        {"ga", "Irish"}, _
        {"ja", "Japanese"}, _
        {"ko", "Korean"}, _
        {"lv", "Latvian"}, _
        {"lt", "Lithuanian"}, _
        {"mk", "Macedonian"}, _
        {"ms", "Malay"}, _
        {"mt", "Maltese"}, _
        {"no", "Norwegian"}, _
        {"fa", "Persian"}, _
        {"pl", "Polish"}, _
        {"pt-BR", "Portuguese"}, _
        {"ro", "Romanian"}, _
        {"ru", "Russian"}, _
        {"sr", "Serbian"}, _
        {"sk", "Slovak"}, _
        {"sl", "Slovenian"}, _
        {"es", "Spanish"}, _
        {"sw", "Swahili"}, _
        {"sv", "Swedish"}, _
        {"th", "Thai"}, _
        {"tr", "Turkish"}, _
        {"uk", "Ukrainian"}, _
        {"ur", "Urdu"}, _
        {"vi", "Vietnamese"}, _
        {"cy", "Welsh"}, _
        {"yi", "Yiddish"} _
        }

    ''' <summary>
    ''' This table lists fewer languages than googleLanguages, and some codes differ, for example
    ''' Hebrew. Look a name up in the table of the service actually used, and expect a name picked
    ''' for one service to be missing from the other.
    ''' </summary>
    Public microsoftLanguages(,) As String = { _
        {"auto", "Detect Language"}, _
        {"en", "English"}, _
        {"ar", "Arabic"}, _
        {"bg", "Bulgarian"}, _
        {"ca", "Catalan"}, _
        {"zh-cn", "Chinese (Simplified)"}, _
        {"zh-tw", "Chinese (Traditional)"}, _
        {"cs", "Czech"}, _
        {"da", "Danish"}, _
        {"nl", "Dutch"}, _
        {"et", "Estonian"}, _
        {"fi", "Finnish"}, _
        {"fr", "French"}, _
        {"de", "German"}, _
        {"el", "Greek"}, _
        {"ht", "Haitian Creole"}, _
        {"he", "Hebrew"}, _
        {"hi", "Hindi"}, _
        {"hu", "Hungarian"}, _
        {"id", "Indonesian"}, _
        {"it", "Italian"}, _
        {"ja", "Japanese"}, _
        {"ko", "Korean"}, _
        {"lv", "Latvian"}, _
        {"lt", "Lithuanian"}, _
        {"no", "Norwegian"}, _
        {"pl", "Polish"}, _
        {"pt-BR", "Portuguese"}, _
        {"ro", "Romanian"}, _
        {"ru", "Russian"}, _
        {"sk", "Slovak"}, _
        {"sl", "Slovenian"}, _
        {"es", "Spanish"}, _
        {"sv", "Swedish"}, _
        {"th", "Thai"}, _
        {"tr", "Turkish"}, _
        {"uk", "Ukrainian"}, _
        {"vi", "Vietnamese"} _
        }

#End Region

#Region "Codes that can't be used with the web"
    ''' <summary>
    ''' Each row pairs a raw character with its percent escape. The escapes themselves contain "%",
    ''' so if rows are applied one after another, the position of the "%" row decides whether
    ''' earlier escapes get escaped again.
    ''' </summary>
    Public forbiddenUrlCodes(,) As String = { _
        {"$", "%24"}, _
        {"&", "%26"}, _
        {"+", "%2B"}, _
        {",", "%2C"}, _
        {"/", "%2F"}, _
        {":", "%3A"}, _
        {";", "%3B"}, _
        {"=", "%3D"}, _
        {"?", "%3F"}, _
        {"@", "%40"}, _
        {" ", "%20"}, _
        {"""", "%22"}, _
        {"<", "%3C"}, _
        {">", "%3E"}, _
        {"#", "%23"}, _
        {"%", "%25"}, _
        {"{", "%7B"}, _
        {"}", "%7D"}, _
        {"|", "%7C"}, _
        {"\", "%5C"}, _
        {"^", "%5E"}, _
        {"~", "%7E"}, _
        {"[", "%5B"}, _
        {"]", "%5D"}, _
        {"'", "%27"} _
        }
#End Region

End Module
