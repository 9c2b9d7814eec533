' Maps Windows language identifiers to fixed English names and to localized display names, maps
' display names back to identifiers, and routes per-language speech settings (voice, speed,
' volume) either to global variables or to entries in the Speech preferences. Every comparison
' first reduces an identifier to its primary language with GetPrimaryLangFromID, so all regional
' variants of a language share one name, one voice and one speed. A speaker-language list lives in
' two parallel arrays with 1-based entries, and its count and item accessors treat an array that
' is still Nothing as an empty list. The Set and Get speech routines share the same globals, so a
' value stored by a setter is what the matching getter returns for the languages kept in memory;
' other languages are read from preferences. Option Compare Text makes plain string comparisons
' and string Select Case in this module case-insensitive.
Option Compare Text
Option Strict Off
Option Explicit On

Module Language

    ''' <summary>
    ''' Public primary-language values that callers compare against; each equals the low 10 bits of
    ''' a Windows LANGID, so 1033 and 2057 both reduce to the 9 held here.
    ''' </summary>
    Public Const LANG_ENGLISH As Short = 9
    Public Const LANG_FRENCH As Short = 12
    Public Const LANG_GERMAN As Short = 7
    Public Const LANG_SPANISH As Short = 10
    Public Const LANG_ITALIAN As Short = 16
    Public Const LANG_DUTCH As Short = 19
    Public Const LANG_PORTUGUESE As Short = 22
    Public Const LANG_SWEDISH As Short = 29
    Public Const LANG_FINNISH As Short = 11
    Public Const LANG_NORWEGIAN As Short = 20
    ''' <summary>
    ''' 1022 is below 1024, so it passes through PRIM_LANG_MASK unchanged and behaves as a primary
    ''' language of its own; LangIsEnglish is False for it, which is why the speech routines test it
    ''' separately by exact equality.
    ''' </summary>
    Public Const LANG_ENGLISH_SYLL As Short = 1022

    ''' <summary>
    ''' Parallel arrays in which the name and the primary ID at the same index describe one entry;
    ''' index 0 is never filled, entries run from 1 to SpeakerLanguageListCount, and both arrays
    ''' stay Nothing until an entry is added.
    ''' </summary>
    Dim sSpeakerLanguageList() As String
    Dim nSpeakerLanguageList() As Short

    ''' <summary>
    ''' Keeps the low 10 bits of a LANGID, which hold the primary language; the upper 6 bits hold
    ''' the sublanguage and are discarded.
    ''' </summary>
    Private Const PRIM_LANG_MASK As Short = &H3FF

    ''' <summary>
    ''' Private primary-language values used only by the Select Case lookups below; they are written
    ''' in hex but follow the same low-10-bit scheme as the public constants.
    ''' </summary>
    Private Const LANG_NEUTRAL As Short = &H0
    Private Const LANG_AFRIKAANS As Short = &H36
    Private Const LANG_ALBANIAN As Short = &H1C
    Private Const LANG_ARABIC As Short = &H1
    Private Const LANG_ARMENIAN As Short = &H2B
    Private Const LANG_ASSAMESE As Short = &H4D
    Private Const LANG_AZERI As Short = &H2C
    Private Const LANG_BASQUE As Short = &H2D
    Private Const LANG_BELARUSIAN As Short = &H23
    Private Const LANG_BENGALI As Short = &H45
    Private Const LANG_BULGARIAN As Short = &H2
    Private Const LANG_CATALAN As Short = &H3
    ''' <summary>
    ''' Friend scope exposes these three values to the rest of the assembly, while the entries
    ''' around them stay private to this module.
    ''' </summary>
    Friend Const LANG_CHINESE As Short = &H4
    Private Const LANG_CROATIAN As Short = &H1A
    Private Const LANG_CZECH As Short = &H5
    Private Const LANG_DANISH As Short = &H6
    Private Const LANG_ESTONIAN As Short = &H25
    Private Const LANG_FAEROESE As Short = &H38
    Private Const LANG_FARSI As Short = &H29
    Private Const LANG_GEORGIAN As Short = &H37
    Private Const LANG_GREEK As Short = &H8
    Private Const LANG_GUJARATI As Short = &H47
    Private Const LANG_HEBREW As Short = &HD
    Private Const LANG_HINDI As Short = &H39
    Private Const LANG_HUNGARIAN As Short = &HE
    Private Const LANG_ICELANDIC As Short = &HF
    Private Const LANG_INDONESIAN As Short = &H21
    Friend Const LANG_JAPANESE As Short = &H11
    Private Const LANG_KANNADA As Short = &H4B
    Private Const LANG_KASHMIRI As Short = &H60
    Private Const LANG_KAZAK As Short = &H3F
    Private Const LANG_KONKANI As Short = &H57
    Friend Const LANG_KOREAN As Short = &H12
    Private Const LANG_LATVIAN As Short = &H26
    Private Const LANG_LITHUANIAN As Short = &H27
    Private Const LANG_MACEDONIAN As Short = &H2F
    Private Const LANG_MALAY As Short = &H3E
    Private Const LANG_MALAYALAM As Short = &H4C
    Private Const LANG_MANIPURI As Short = &H58
    Private Const LANG_MARATHI As Short = &H4E
    Private Const LANG_NEPALI As Short = &H61
    Private Const LANG_ORIYA As Short = &H48
    Private Const LANG_POLISH As Short = &H15
    Private Const LANG_PUNJABI As Short = &H46
    Private Const LANG_ROMANIAN As Short = &H18
    Private Const LANG_RUSSIAN As Short = &H19
    Private Const LANG_SANSKRIT As Short = &H4F
    Private Const LANG_SERBIAN As Short = &H1A
    Private Const LANG_SINDHI As Short = &H59
    Private Const LANG_SLOVAK As Short = &H1B
    Private Const LANG_SLOVENIAN As Short = &H24
    Private Const LANG_SWAHILI As Short = &H41
    Private Const LANG_TAMIL As Short = &H49
    Private Const LANG_TATAR As Short = &H44
    Private Const LANG_TELUGU As Short = &H4A
    Private Const LANG_THAI As Short = &H1E
    Private Const LANG_TURKISH As Short = &H1F
    Private Const LANG_UKRAINIAN As Short = &H22
    Private Const LANG_URDU As Short = &H20
    Private Const LANG_UZBEK As Short = &H43
    Private Const LANG_VIETNAMESE As Short = &H2A
    Private Const SUBLANG_NEUTRAL As Short = &H0
    Private Const SUBLANG_DEFAULT As Short = &H1
    Private Const SUBLANG_SYS_DEFAULT As Short = &H2
    Private Const SUBLANG_ARABIC_SAUDI_ARABIA As Short = &H1
    Private Const SUBLANG_ARABIC_IRAQ As Short = &H2
    Private Const SUBLANG_ARABIC_EGYPT As Short = &H3
    Private Const SUBLANG_ARABIC_LIBYA As Short = &H4
    Private Const SUBLANG_ARABIC_ALGERIA As Short = &H5
    Private Const SUBLANG_ARABIC_MOROCCO As Short = &H6
    Private Const SUBLANG_ARABIC_TUNISIA As Short = &H7
    Private Const SUBLANG_ARABIC_OMAN As Short = &H8
    Private Const SUBLANG_ARABIC_YEMEN As Short = &H9
    Private Const SUBLANG_ARABIC_SYRIA As Short = &HA
    Private Const SUBLANG_ARABIC_JORDAN As Short = &HB
    Private Const SUBLANG_ARABIC_LEBANON As Short = &HC
    Private Const SUBLANG_ARABIC_KUWAIT As Short = &HD
    Private Const SUBLANG_ARABIC_UAE As Short = &HE
    Private Const SUBLANG_ARABIC_BAHRAIN As Short = &HF
    Private Const SUBLANG_ARABIC_QATAR As Short = &H10
    Private Const SUBLANG_AZERI_LATIN As Short = &H1
    Private Const SUBLANG_AZERI_CYRILLIC As Short = &H2
    Private Const SUBLANG_CHINESE_TRADITIONAL As Short = &H1
    Private Const SUBLANG_CHINESE_SIMPLIFIED As Short = &H2
    Private Const SUBLANG_CHINESE_HONGKONG As Short = &H3
    Private Const SUBLANG_CHINESE_SINGAPORE As Short = &H4
    Private Const SUBLANG_CHINESE_MACAU As Short = &H5
    Private Const SUBLANG_DUTCH As Short = &H1
    Private Const SUBLANG_DUTCH_BELGIAN As Short = &H2
    Private Const SUBLANG_ENGLISH_US As Short = &H1
    Private Const SUBLANG_ENGLISH_UK As Short = &H2
    Private Const SUBLANG_ENGLISH_AUS As Short = &H3
    Private Const SUBLANG_ENGLISH_CAN As Short = &H4
    Private Const SUBLANG_ENGLISH_NZ As Short = &H5
    Private Const SUBLANG_ENGLISH_EIRE As Short = &H6
    Private Const SUBLANG_ENGLISH_SOUTH_AFRICA As Short = &H7
    Private Const SUBLANG_ENGLISH_JAMAICA As Short = &H8
    Private Const SUBLANG_ENGLISH_CARIBBEAN As Short = &H9
    Private Const SUBLANG_ENGLISH_BELIZE As Short = &HA
    Private Const SUBLANG_ENGLISH_TRINIDAD As Short = &HB
    Private Const SUBLANG_ENGLISH_ZIMBABWE As Short = &HC
    Private Const SUBLANG_ENGLISH_PHILIPPINES As Short = &HD
    Private Const SUBLANG_FRENCH As Short = &H1
    Private Const SUBLANG_FRENCH_BELGIAN As Short = &H2
    Private Const SUBLANG_FRENCH_CANADIAN As Short = &H3
    Private Const SUBLANG_FRENCH_SWISS As Short = &H4
    Private Const SUBLANG_FRENCH_LUXEMBOURG As Short = &H5
    Private Const SUBLANG_FRENCH_MONACO As Short = &H6
    Private Const SUBLANG_GERMAN As Short = &H1
    Private Const SUBLANG_GERMAN_SWISS As Short = &H2
    Private Const SUBLANG_GERMAN_AUSTRIAN As Short = &H3
    Private Const SUBLANG_GERMAN_LUXEMBOURG As Short = &H4
    Private Const SUBLANG_GERMAN_LIECHTENSTEIN As Short = &H5
    Private Const SUBLANG_ITALIAN As Short = &H1
    Private Const SUBLANG_ITALIAN_SWISS As Short = &H2
    Private Const SUBLANG_KASHMIRI_INDIA As Short = &H2
    Private Const SUBLANG_KOREAN As Short = &H1
    Private Const SUBLANG_LITHUANIAN As Short = &H1
    Private Const SUBLANG_LITHUANIAN_CLASSIC As Short = &H2
    Private Const SUBLANG_MALAY_MALAYSIA As Short = &H1
    Private Const SUBLANG_MALAY_BRUNEI_DARUSSALAM As Short = &H2
    Private Const SUBLANG_NEPALI_INDIA As Short = &H2
    Private Const SUBLANG_NORWEGIAN_BOKMAL As Short = &H1
    Private Const SUBLANG_NORWEGIAN_NYNORSK As Short = &H2
    Private Const SUBLANG_PORTUGUESE As Short = &H2
    Private Const SUBLANG_PORTUGUESE_BRAZILIAN As Short = &H1
    Private Const SUBLANG_SERBIAN_LATIN As Short = &H2
    Private Const SUBLANG_SERBIAN_CYRILLIC As Short = &H3
    Private Const SUBLANG_SPANISH As Short = &H1
    Private Const SUBLANG_SPANISH_MEXICAN As Short = &H2
    Private Const SUBLANG_SPANISH_MODERN As Short = &H3
    Private Const SUBLANG_SPANISH_GUATEMALA As Short = &H4
    Private Const SUBLANG_SPANISH_COSTA_RICA As Short = &H5
    Private Const SUBLANG_SPANISH_PANAMA As Short = &H6
    Private Const SUBLANG_SPANISH_DOMINICAN_REPUBLIC As Short = &H7
    Private Const SUBLANG_SPANISH_VENEZUELA As Short = &H8
    Private Const SUBLANG_SPANISH_COLOMBIA As Short = &H9
    Private Const SUBLANG_SPANISH_PERU As Short = &HA
    Private Const SUBLANG_SPANISH_ARGENTINA As Short = &HB
    Private Const SUBLANG_SPANISH_ECUADOR As Short = &HC
    Private Const SUBLANG_SPANISH_CHILE As Short = &HD
    Private Const SUBLANG_SPANISH_URUGUAY As Short = &HE
    Private Const SUBLANG_SPANISH_PARAGUAY As Short = &HF
    Private Const SUBLANG_SPANISH_BOLIVIA As Short = &H10
    Private Const SUBLANG_SPANISH_EL_SALVADOR As Short = &H11
    Private Const SUBLANG_SPANISH_HONDURAS As Short = &H12
    Private Const SUBLANG_SPANISH_NICARAGUA As Short = &H13
    Private Const SUBLANG_SPANISH_PUERTO_RICO As Short = &H14
    Private Const SUBLANG_SWEDISH As Short = &H1
    Private Const SUBLANG_SWEDISH_FINLAND As Short = &H2
    Private Const SUBLANG_URDU_PAKISTAN As Short = &H1
    Private Const SUBLANG_URDU_INDIA As Short = &H2
    Private Const SUBLANG_UZBEK_LATIN As Short = &H1
    Private Const SUBLANG_UZBEK_CYRILLIC As Short = &H2

    ''' <summary>
    ''' Masks off the sublanguage. Example: &amp;H0409 (1033) And &amp;H3FF = 9, and &amp;H0809
    ''' (2057) And &amp;H3FF = 9, so US and UK English give the same primary value. Because only 10
    ''' bits survive, the result is always between 0 and 1023, even for a negative Short such as -1,
    ''' which yields 1023.
    ''' </summary>
    Public Function GetPrimaryLangFromID(nLangID As Short) As Short
        GetPrimaryLangFromID = nLangID And PRIM_LANG_MASK
    End Function

    ''' <summary>
    ''' Compares the two IDs after masking. Example: 1033 and 2057 both reduce to 9, so the result
    ''' is True; 1033 and 1036 reduce to 9 and 12, so it is False.
    ''' </summary>
    Public Function SamePrimaryLanguage(ByVal Lang1 As Short, Lang2 As Short) As Boolean
        SamePrimaryLanguage = (GetPrimaryLangFromID(Lang1) = GetPrimaryLangFromID(Lang2))
        Exit Function
    End Function

    ''' <summary>
    ''' The Exit Sub that follows the declarations returns before the speaker-language arrays are
    ''' touched, so a call leaves the list exactly as it was.
    ''' </summary>
    Public Sub BuildAvailableTTSLangList()
        On Error GoTo ErrHandler

        Dim hVoice As Short
        Dim sLangName As String
        Dim nLang As Short
        Dim nNumListItems As Short
        Dim nNumVoices As Short
        'As we are speaking the UI language always, ignore the Language List
        Exit Sub
        nNumVoices = TTSSpeakerCount()
        For hVoice = 1 To nNumVoices
            nLang = TTSSpeakerLanguage(hVoice)
            sLangName = GetLangNameFromID(nLang)
            If Not SpeakerLangOnList(sLangName) Then
                nNumListItems = SpeakerLanguageListCount()
                If nNumListItems = 0 Then 'First time
                    ReDim sSpeakerLanguageList(0 To 1)
                    ReDim nSpeakerLanguageList(0 To 1)
                Else
                    ' add another entry
                    ReDim Preserve sSpeakerLanguageList(0 To nNumListItems + 1)
                    ReDim Preserve nSpeakerLanguageList(0 To nNumListItems + 1)
                End If
                sSpeakerLanguageList(nNumListItems + 1) = sLangName
                nSpeakerLanguageList(nNumListItems + 1) = GetPrimaryLangFromID(nLang)
            End If
        Next hVoice
        Exit Sub

ErrHandler:
        Assert(False, "BuildAvailableTTSLangList()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Length counts slot 0 as well, so one is subtracted: after the first entry the arrays span
    ''' 0..1, Length is 2 and the count is 1. Nothing gives 0, so every loop from 1 to this count
    ''' skips an empty list.
    ''' </summary>
    Public Function SpeakerLanguageListCount() As Short
        If sSpeakerLanguageList Is Nothing Then
            SpeakerLanguageListCount = 0
        Else
            SpeakerLanguageListCount = sSpeakerLanguageList.Length - 1
        End If
    End Function

    ''' <summary>
    ''' Returns the stored name, or "" when nListNum lies past the last entry. If the arrays are
    ''' still Nothing and nListNum is 0, the read raises an error; the handler asserts, and Resume
    ''' Next lands on Exit Function, so the caller still receives "".
    ''' </summary>
    Public Function sSpeakerLanguageListItem(nListNum As Short) As String
        On Error GoTo ErrHandler

        sSpeakerLanguageListItem = ""
        If nListNum > SpeakerLanguageListCount() Then Exit Function
        sSpeakerLanguageListItem = sSpeakerLanguageList(nListNum)
        Exit Function

ErrHandler:
        Assert(False, "sSpeakerLanguageListItem()")
        Resume Next
    End Function

    ''' <summary>
    ''' Same bounds rule as sSpeakerLanguageListItem, but the sentinel is -1 rather than "", so
    ''' callers must test for a negative result. Through the same Resume Next path, a failed read
    ''' also returns -1.
    ''' </summary>
    Public Function nSpeakerLanguageListItem(nListNum As Short) As Short
        On Error GoTo ErrHandler

        nSpeakerLanguageListItem = -1
        If nListNum > SpeakerLanguageListCount() Then Exit Function
        nSpeakerLanguageListItem = nSpeakerLanguageList(nListNum)
        Exit Function

ErrHandler:
        Assert(False, "nSpeakerLanguageListItem()")
        Resume Next
    End Function

    ''' <summary>
    ''' nListLen is count + 1, so the loop visits entries 1..count and never slot 0. String.Compare
    ''' is case-sensitive and ignores Option Compare Text, so "english" does not match a stored
    ''' "English" here, unlike in SpeakerLangOnList. An empty list skips the loop and returns -1.
    ''' </summary>
    Public Function GetLanguageCodeFromSpeakerLanguageName(sLangName As String) As Short
        Dim nListLen As Short
        Dim i As Short
        nListLen = SpeakerLanguageListCount() + 1
        For i = 1 To nListLen - 1
            If String.Compare(sLangName, sSpeakerLanguageList(i)) = 0 Then
                GetLanguageCodeFromSpeakerLanguageName = nSpeakerLanguageList(i)
                Exit Function
            End If
        Next
        GetLanguageCodeFromSpeakerLanguageName = -1
    End Function

    ''' <summary>
    ''' Membership test over entries 1..count that ignores case. With Option Compare Text the =
    ''' comparison is already case-insensitive, and UCase$ makes the same rule hold on its own. An
    ''' empty list returns False without entering the loop.
    ''' </summary>
    Private Function SpeakerLangOnList(sLangName As String) As Boolean
        On Error GoTo ErrHandler

        SpeakerLangOnList = False
        Dim i As Short
        For i = 1 To SpeakerLanguageListCount()
            If UCase$(sLangName) = UCase$(sSpeakerLanguageListItem(i)) Then
                SpeakerLangOnList = True
                Exit Function
            End If
        Next i
        Exit Function

ErrHandler:
        Assert(False, "SpeakerLangOnList()")
        Resume Next
    End Function

    ''' <summary>
    ''' Returns the fixed English name of the primary language, whatever the UI language and
    ''' whatever the sublanguage. Example: 1036 (&amp;H040C) masks to 12 and gives "French"; 1022
    ''' gives "English-Syllables"; 0 and any other unlisted value give "Unknown". Select Case takes
    ''' the first matching Case from the top.
    ''' </summary>
    Public Function GetLangNameFromID(ByVal nLangID As Short) As String
        On Error GoTo ErrHandler

        Select Case GetPrimaryLangFromID(nLangID)
            Case LANG_AFRIKAANS : GetLangNameFromID = "Afrikaans"
            Case LANG_ALBANIAN : GetLangNameFromID = "Albanian"
            Case LANG_ARABIC : GetLangNameFromID = "Arabic"
            Case LANG_ARMENIAN : GetLangNameFromID = "Armenian"
            Case LANG_ASSAMESE : GetLangNameFromID = "Assamese"
            Case LANG_AZERI : GetLangNameFromID = "Azeri"
            Case LANG_BASQUE : GetLangNameFromID = "Basque"
            Case LANG_BELARUSIAN : GetLangNameFromID = "Belarusian"
            Case LANG_BENGALI : GetLangNameFromID = "Bengali"
            Case LANG_BULGARIAN : GetLangNameFromID = "Bulgarian"
            Case LANG_CATALAN : GetLangNameFromID = "Catalan"
            Case LANG_CHINESE : GetLangNameFromID = "Chinese"
            Case LANG_CROATIAN : GetLangNameFromID = "Croatian"
            Case LANG_CZECH : GetLangNameFromID = "Czech"
            Case LANG_DANISH : GetLangNameFromID = "Danish"
            Case LANG_DUTCH : GetLangNameFromID = "Dutch"
            Case LANG_ENGLISH : GetLangNameFromID = "English"
            Case LANG_ESTONIAN : GetLangNameFromID = "Estonian"
            Case LANG_FAEROESE : GetLangNameFromID = "Faeroese"
            Case LANG_FARSI : GetLangNameFromID = "Farsi"
            Case LANG_FINNISH : GetLangNameFromID = "Finnish"
            Case LANG_FRENCH : GetLangNameFromID = "French"
            Case LANG_GEORGIAN : GetLangNameFromID = "Georgian"
            Case LANG_GERMAN : GetLangNameFromID = "German"
            Case LANG_GREEK : GetLangNameFromID = "Greek"
            Case LANG_GUJARATI : GetLangNameFromID = "Gujarati"
            Case LANG_HEBREW : GetLangNameFromID = "Hebrew"
            Case LANG_HINDI : GetLangNameFromID = "Hindi"
            Case LANG_HUNGARIAN : GetLangNameFromID = "Hungarian"
            Case LANG_ICELANDIC : GetLangNameFromID = "Icelandic"
            Case LANG_INDONESIAN : GetLangNameFromID = "Indonesian"
            Case LANG_ITALIAN : GetLangNameFromID = "Italian"
            Case LANG_JAPANESE : GetLangNameFromID = "Japanese"
            Case LANG_KANNADA : GetLangNameFromID = "Kannada"
            Case LANG_KASHMIRI : GetLangNameFromID = "Kashmiri"
            Case LANG_KAZAK : GetLangNameFromID = "Kazakh"
            Case LANG_KONKANI : GetLangNameFromID = "Konkani"
            Case LANG_KOREAN : GetLangNameFromID = "Korean"
            Case LANG_LATVIAN : GetLangNameFromID = "Latvian"
            Case LANG_LITHUANIAN : GetLangNameFromID = "Lithuanian"
            Case LANG_MACEDONIAN : GetLangNameFromID = "Macedonian"
            Case LANG_MALAY : GetLangNameFromID = "Malay"
            Case LANG_MALAYALAM : GetLangNameFromID = "Malayalam"
            Case LANG_MANIPURI : GetLangNameFromID = "Manipuri"
            Case LANG_MARATHI : GetLangNameFromID = "Marathi"
            Case LANG_NEPALI : GetLangNameFromID = "Nepali"
            Case LANG_NORWEGIAN : GetLangNameFromID = "Norwegian"
            Case LANG_ORIYA : GetLangNameFromID = "Oriya"
            Case LANG_POLISH : GetLangNameFromID = "Polish"
            Case LANG_PORTUGUESE : GetLangNameFromID = "Portuguese"
            Case LANG_PUNJABI : GetLangNameFromID = "Punjabi"
            Case LANG_ROMANIAN : GetLangNameFromID = "Romanian"
            Case LANG_RUSSIAN : GetLangNameFromID = "Russian"
            Case LANG_SANSKRIT : GetLangNameFromID = "Sanskrit"
            Case LANG_SERBIAN : GetLangNameFromID = "Serbian"
            Case LANG_SINDHI : GetLangNameFromID = "Sindhi"
            Case LANG_SLOVAK : GetLangNameFromID = "Slovak"
            Case LANG_SLOVENIAN : GetLangNameFromID = "Slovenian"
            Case LANG_SPANISH : GetLangNameFromID = "Spanish"
            Case LANG_SWAHILI : GetLangNameFromID = "Swahili"
            Case LANG_SWEDISH : GetLangNameFromID = "Swedish"
            Case LANG_TAMIL : GetLangNameFromID = "Tamil"
            Case LANG_TATAR : GetLangNameFromID = "Tatar"
            Case LANG_TELUGU : GetLangNameFromID = "Telugu"
            Case LANG_THAI : GetLangNameFromID = "Thai"
            Case LANG_TURKISH : GetLangNameFromID = "Turkish"
            Case LANG_UKRAINIAN : GetLangNameFromID = "Ukrainian"
            Case LANG_URDU : GetLangNameFromID = "Urdu"
            Case LANG_UZBEK : GetLangNameFromID = "Uzbek"
            Case LANG_VIETNAMESE : GetLangNameFromID = "Vietnamese"
            Case LANG_ENGLISH_SYLL : GetLangNameFromID = "English-Syllables"
            Case Else : GetLangNameFromID = "Unknown"
        End Select

        Exit Function

ErrHandler:
        Assert(False, "GetLangNameFromID()")
        Resume Next
    End Function

    ''' <summary>
    ''' Localized counterpart of GetLangNameFromID: each primary language selects a GetMsg entry.
    ''' The neutral value 0 has its own message (7701), and anything unmatched, including 1022, gets
    ''' 6070. GetLangIDFromName reverses this table, so a message number changed here must be
    ''' changed there as well.
    ''' </summary>
    Public Function GetLangDisplayNameFromID(ByVal nLangID As Short) As String
        On Error GoTo ErrHandler

        Select Case GetPrimaryLangFromID(nLangID)
            Case LANG_AFRIKAANS : GetLangDisplayNameFromID = GetMsg(6000)
            Case LANG_ALBANIAN : GetLangDisplayNameFromID = GetMsg(6001)
            Case LANG_ARABIC : GetLangDisplayNameFromID = GetMsg(6002)
            Case LANG_ARMENIAN : GetLangDisplayNameFromID = GetMsg(6003)
            Case LANG_ASSAMESE : GetLangDisplayNameFromID = GetMsg(6004)
            Case LANG_AZERI : GetLangDisplayNameFromID = GetMsg(6005)
            Case LANG_BASQUE : GetLangDisplayNameFromID = GetMsg(6006)
            Case LANG_BELARUSIAN : GetLangDisplayNameFromID = GetMsg(6007)
            Case LANG_BENGALI : GetLangDisplayNameFromID = GetMsg(6008)
            Case LANG_BULGARIAN : GetLangDisplayNameFromID = GetMsg(6009)
            Case LANG_CATALAN : GetLangDisplayNameFromID = GetMsg(6010)
            Case LANG_CHINESE : GetLangDisplayNameFromID = GetMsg(6011)
            Case LANG_CROATIAN : GetLangDisplayNameFromID = GetMsg(6012)
            Case LANG_CZECH : GetLangDisplayNameFromID = GetMsg(6013)
            Case LANG_DANISH : GetLangDisplayNameFromID = GetMsg(6014)
            Case LANG_DUTCH : GetLangDisplayNameFromID = GetMsg(6015)
            Case LANG_ENGLISH : GetLangDisplayNameFromID = GetMsg(6016)
            Case LANG_ESTONIAN : GetLangDisplayNameFromID = GetMsg(6017)
            Case LANG_FAEROESE : GetLangDisplayNameFromID = GetMsg(6018)
            Case LANG_FARSI : GetLangDisplayNameFromID = GetMsg(6019)
            Case LANG_FINNISH : GetLangDisplayNameFromID = GetMsg(6020)
            Case LANG_FRENCH : GetLangDisplayNameFromID = GetMsg(6021)
            Case LANG_GEORGIAN : GetLangDisplayNameFromID = GetMsg(6022)
            Case LANG_GERMAN : GetLangDisplayNameFromID = GetMsg(6023)
            Case LANG_GREEK : GetLangDisplayNameFromID = GetMsg(6024)
            Case LANG_GUJARATI : GetLangDisplayNameFromID = GetMsg(6025)
            Case LANG_HEBREW : GetLangDisplayNameFromID = GetMsg(6026)
            Case LANG_HINDI : GetLangDisplayNameFromID = GetMsg(6027)
            Case LANG_HUNGARIAN : GetLangDisplayNameFromID = GetMsg(6028)
            Case LANG_ICELANDIC : GetLangDisplayNameFromID = GetMsg(6029)
            Case LANG_INDONESIAN : GetLangDisplayNameFromID = GetMsg(6030)
            Case LANG_ITALIAN : GetLangDisplayNameFromID = GetMsg(6031)
            Case LANG_JAPANESE : GetLangDisplayNameFromID = GetMsg(6032)
            Case LANG_KANNADA : GetLangDisplayNameFromID = GetMsg(6033)
            Case LANG_KASHMIRI : GetLangDisplayNameFromID = GetMsg(6034)
            Case LANG_KAZAK : GetLangDisplayNameFromID = GetMsg(6036)
            Case LANG_KONKANI : GetLangDisplayNameFromID = GetMsg(6037)
            Case LANG_KOREAN : GetLangDisplayNameFromID = GetMsg(6038)
            Case LANG_LATVIAN : GetLangDisplayNameFromID = GetMsg(6039)
            Case LANG_LITHUANIAN : GetLangDisplayNameFromID = GetMsg(6040)
            Case LANG_MACEDONIAN : GetLangDisplayNameFromID = GetMsg(6041)
            Case LANG_MALAY : GetLangDisplayNameFromID = GetMsg(6042)
            Case LANG_MALAYALAM : GetLangDisplayNameFromID = GetMsg(6043)
            Case LANG_MANIPURI : GetLangDisplayNameFromID = GetMsg(6044)
            Case LANG_MARATHI : GetLangDisplayNameFromID = GetMsg(6045)
            Case LANG_NEPALI : GetLangDisplayNameFromID = GetMsg(6046)
            Case LANG_NORWEGIAN : GetLangDisplayNameFromID = GetMsg(6047)
            Case LANG_ORIYA : GetLangDisplayNameFromID = GetMsg(6048)
            Case LANG_POLISH : GetLangDisplayNameFromID = GetMsg(6049)
            Case LANG_PORTUGUESE : GetLangDisplayNameFromID = GetMsg(6050)
            Case LANG_PUNJABI : GetLangDisplayNameFromID = GetMsg(6051)
            Case LANG_ROMANIAN : GetLangDisplayNameFromID = GetMsg(6054)
            Case LANG_RUSSIAN : GetLangDisplayNameFromID = GetMsg(6055)
            Case LANG_SANSKRIT : GetLangDisplayNameFromID = GetMsg(6056)
            Case LANG_SERBIAN : GetLangDisplayNameFromID = GetMsg(6057)
            Case LANG_SINDHI : GetLangDisplayNameFromID = GetMsg(6058)
            Case LANG_SLOVAK : GetLangDisplayNameFromID = GetMsg(6059)
            Case LANG_SLOVENIAN : GetLangDisplayNameFromID = GetMsg(6060)
            Case LANG_SPANISH : GetLangDisplayNameFromID = GetMsg(6061)
            Case LANG_SWAHILI : GetLangDisplayNameFromID = GetMsg(6062)
            Case LANG_SWEDISH : GetLangDisplayNameFromID = GetMsg(6063)
            Case LANG_TAMIL : GetLangDisplayNameFromID = GetMsg(6064)
            Case LANG_TATAR : GetLangDisplayNameFromID = GetMsg(6065)
            Case LANG_TELUGU : GetLangDisplayNameFromID = GetMsg(6066)
            Case LANG_THAI : GetLangDisplayNameFromID = GetMsg(6067)
            Case LANG_TURKISH : GetLangDisplayNameFromID = GetMsg(6068)
            Case LANG_UKRAINIAN : GetLangDisplayNameFromID = GetMsg(6069)
            Case LANG_URDU : GetLangDisplayNameFromID = GetMsg(6071)
            Case LANG_UZBEK : GetLangDisplayNameFromID = GetMsg(6072)
            Case LANG_VIETNAMESE : GetLangDisplayNameFromID = GetMsg(6073)
            Case LANG_NEUTRAL : GetLangDisplayNameFromID = GetMsg(7701)
            Case Else : GetLangDisplayNameFromID = GetMsg(6070)
        End Select

        Exit Function

ErrHandler:
        Assert(False, "GetLangDisplayNameFromID()")
        Resume Next
    End Function

    ''' <summary>
    ''' Reverses GetLangDisplayNameFromID. The input and each candidate message are lowercased and
    ''' compared in order, the first match wins, and each Case calls GetMsg until one matches. The
    ''' result is a primary value only, so a display name made from 1036 comes back as 12. Messages
    ''' 6035 and 6036 both map to LANG_KAZAK, and the neutral message 7701 has no Case, so its text
    ''' returns -1 rather than 0.
    ''' </summary>
    Public Function GetLangIDFromName(ByVal sLangName As String) As Short
        On Error GoTo ErrHandler

        Select Case LCase(sLangName)
            Case LCase(GetMsg(6000)) : GetLangIDFromName = LANG_AFRIKAANS
            Case LCase(GetMsg(6001)) : GetLangIDFromName = LANG_ALBANIAN
            Case LCase(GetMsg(6002)) : GetLangIDFromName = LANG_ARABIC
            Case LCase(GetMsg(6003)) : GetLangIDFromName = LANG_ARMENIAN
            Case LCase(GetMsg(6004)) : GetLangIDFromName = LANG_ASSAMESE
            Case LCase(GetMsg(6005)) : GetLangIDFromName = LANG_AZERI
            Case LCase(GetMsg(6006)) : GetLangIDFromName = LANG_BASQUE
            Case LCase(GetMsg(6007)) : GetLangIDFromName = LANG_BELARUSIAN
            Case LCase(GetMsg(6008)) : GetLangIDFromName = LANG_BENGALI
            Case LCase(GetMsg(6009)) : GetLangIDFromName = LANG_BULGARIAN
            Case LCase(GetMsg(6010)) : GetLangIDFromName = LANG_CATALAN
            Case LCase(GetMsg(6011)) : GetLangIDFromName = LANG_CHINESE
            Case LCase(GetMsg(6012)) : GetLangIDFromName = LANG_CROATIAN
            Case LCase(GetMsg(6013)) : GetLangIDFromName = LANG_CZECH
            Case LCase(GetMsg(6014)) : GetLangIDFromName = LANG_DANISH
            Case LCase(GetMsg(6015)) : GetLangIDFromName = LANG_DUTCH
            Case LCase(GetMsg(6016)) : GetLangIDFromName = LANG_ENGLISH
            Case LCase(GetMsg(6017)) : GetLangIDFromName = LANG_ESTONIAN
            Case LCase(GetMsg(6018)) : GetLangIDFromName = LANG_FAEROESE
            Case LCase(GetMsg(6019)) : GetLangIDFromName = LANG_FARSI
            Case LCase(GetMsg(6020)) : GetLangIDFromName = LANG_FINNISH
            Case LCase(GetMsg(6021)) : GetLangIDFromName = LANG_FRENCH
            Case LCase(GetMsg(6022)) : GetLangIDFromName = LANG_GEORGIAN
            Case LCase(GetMsg(6023)) : GetLangIDFromName = LANG_GERMAN
            Case LCase(GetMsg(6024)) : GetLangIDFromName = LANG_GREEK
            Case LCase(GetMsg(6025)) : GetLangIDFromName = LANG_GUJARATI
            Case LCase(GetMsg(6026)) : GetLangIDFromName = LANG_HEBREW
            Case LCase(GetMsg(6027)) : GetLangIDFromName = LANG_HINDI
            Case LCase(GetMsg(6028)) : GetLangIDFromName = LANG_HUNGARIAN
            Case LCase(GetMsg(6029)) : GetLangIDFromName = LANG_ICELANDIC
            Case LCase(GetMsg(6030)) : GetLangIDFromName = LANG_INDONESIAN
            Case LCase(GetMsg(6031)) : GetLangIDFromName = LANG_ITALIAN
            Case LCase(GetMsg(6032)) : GetLangIDFromName = LANG_JAPANESE
            Case LCase(GetMsg(6033)) : GetLangIDFromName = LANG_KANNADA
            Case LCase(GetMsg(6034)) : GetLangIDFromName = LANG_KASHMIRI
            Case LCase(GetMsg(6035)) : GetLangIDFromName = LANG_KAZAK
            Case LCase(GetMsg(6036)) : GetLangIDFromName = LANG_KAZAK
            Case LCase(GetMsg(6037)) : GetLangIDFromName = LANG_KONKANI
            Case LCase(GetMsg(6038)) : GetLangIDFromName = LANG_KOREAN
            Case LCase(GetMsg(6039)) : GetLangIDFromName = LANG_LATVIAN
            Case LCase(GetMsg(6040)) : GetLangIDFromName = LANG_LITHUANIAN
            Case LCase(GetMsg(6041)) : GetLangIDFromName = LANG_MACEDONIAN
            Case LCase(GetMsg(6042)) : GetLangIDFromName = LANG_MALAY
            Case LCase(GetMsg(6043)) : GetLangIDFromName = LANG_MALAYALAM
            Case LCase(GetMsg(6044)) : GetLangIDFromName = LANG_MANIPURI
            Case LCase(GetMsg(6045)) : GetLangIDFromName = LANG_MARATHI
            Case LCase(GetMsg(6046)) : GetLangIDFromName = LANG_NEPALI
            Case LCase(GetMsg(6047)) : GetLangIDFromName = LANG_NORWEGIAN
            Case LCase(GetMsg(6048)) : GetLangIDFromName = LANG_ORIYA
            Case LCase(GetMsg(6049)) : GetLangIDFromName = LANG_POLISH
            Case LCase(GetMsg(6050)) : GetLangIDFromName = LANG_PORTUGUESE
            Case LCase(GetMsg(6051)) : GetLangIDFromName = LANG_PUNJABI
            Case LCase(GetMsg(6054)) : GetLangIDFromName = LANG_ROMANIAN
            Case LCase(GetMsg(6055)) : GetLangIDFromName = LANG_RUSSIAN
            Case LCase(GetMsg(6056)) : GetLangIDFromName = LANG_SANSKRIT
            Case LCase(GetMsg(6057)) : GetLangIDFromName = LANG_SERBIAN
            Case LCase(GetMsg(6058)) : GetLangIDFromName = LANG_SINDHI
            Case LCase(GetMsg(6059)) : GetLangIDFromName = LANG_SLOVAK
            Case LCase(GetMsg(6060)) : GetLangIDFromName = LANG_SLOVENIAN
            Case LCase(GetMsg(6061)) : GetLangIDFromName = LANG_SPANISH
            Case LCase(GetMsg(6062)) : GetLangIDFromName = LANG_SWAHILI
            Case LCase(GetMsg(6063)) : GetLangIDFromName = LANG_SWEDISH
            Case LCase(GetMsg(6064)) : GetLangIDFromName = LANG_TAMIL
            Case LCase(GetMsg(6065)) : GetLangIDFromName = LANG_TATAR
            Case LCase(GetMsg(6066)) : GetLangIDFromName = LANG_TELUGU
            Case LCase(GetMsg(6067)) : GetLangIDFromName = LANG_THAI
            Case LCase(GetMsg(6068)) : GetLangIDFromName = LANG_TURKISH
            Case LCase(GetMsg(6069)) : GetLangIDFromName = LANG_UKRAINIAN
            Case LCase(GetMsg(6071)) : GetLangIDFromName = LANG_URDU
            Case LCase(GetMsg(6072)) : GetLangIDFromName = LANG_UZBEK
            Case LCase(GetMsg(6073)) : GetLangIDFromName = LANG_VIETNAMESE
            ' Text of the fallback message that GetLangDisplayNameFromID gives for unmatched IDs
            ' maps to -1, the same result as text that matches nothing, so a round trip of an
            ' unknown language stays "unknown".
            Case LCase(GetMsg(6070)) : GetLangIDFromName = -1
            Case Else : GetLangIDFromName = -1
        End Select

        Exit Function

ErrHandler:
        Assert(False, "GetLangIDFromName()")
        Resume Next
    End Function

    ''' <summary>
    ''' Splits the list on "|", turns each segment into a number with LanguageNumber, and returns
    ''' True at the first segment whose primary language matches readLang's. Example: readLang 2057
    ''' matches a segment whose number is 1033, since both mask to 9. An empty string still gives
    ''' one empty segment, which is passed to LanguageNumber. Option Strict Off lets that result
    ''' convert implicitly to Short.
    ''' </summary>
    Public Function ScanLanguagesContainReadingLanguage(strScanlangs As String, ByVal readLang As Short) As Boolean
        Dim langs() As String
        langs = strScanlangs.Split(New Char() {CType("|", Char)})

        Dim lang As String
        For Each lang In langs
            If SamePrimaryLanguage(readLang, LanguageNumber(lang)) Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Joins the "|"-separated names with ", ". The separator is added only when the text so far is
    ''' not empty, so "English|French" becomes "English, French", "|French" becomes "French" (the
    ''' empty first segment leaves the length at 0), and "English||French" becomes "English, ,
    ''' French".
    ''' </summary>
    Public Function TranslateLanguageNames(strnames As String) As String
        Dim strLangNames, strLangName As String, nPos As Short
        Dim langs() As String
        strLangNames = ""
        langs = strnames.Split(New Char() {CType("|", Char)})

        For Each strLangName In langs
            If strLangNames.Length <> 0 Then strLangNames = strLangNames & ", "
            strLangNames &= TranslateLanguageName(strLangName)
        Next
        Return strLangNames
    End Function

    ''' <summary>
    ''' Returns Name unchanged, so TranslateLanguageNames changes only the separators of its input.
    ''' </summary>
    Public Function TranslateLanguageName(Name As String) As String
        'Don't need to translate it, already is in the current language
        TranslateLanguageName = Name
    End Function

    ''' <summary>
    ''' Also an identity, so applying it to the output of TranslateLanguageName gives back the
    ''' original text.
    ''' </summary>
    Public Function UnTranslateLanguageName(Name As String) As String
        'Don't need to translate it, already is in the current language
        UnTranslateLanguageName = Name
    End Function

    ''' <summary>
    ''' Tests the primary value, so every English variant (1033, 2057, …) is True, while 1022 is
    ''' False. If an error occurs, the handler resumes at Exit Function and the result stays False.
    ''' </summary>
    Public Function LangIsEnglish(ByVal nLangID As Short) As Boolean
        On Error GoTo ErrHandler

        LangIsEnglish = (GetPrimaryLangFromID(nLangID) = LANG_ENGLISH)

        Exit Function

ErrHandler:
        Assert(False, "Language::LangIsEnglish()")
        Resume Next
    End Function

    ''' <summary>
    ''' Primary-language test like LangIsEnglish; any Spanish sublanguage (for example 1034 or 2058,
    ''' both masking to 10) returns True.
    ''' </summary>
    Public Function LangIsSpanish(ByVal nLangID As Short) As Boolean
        On Error GoTo ErrHandler

        LangIsSpanish = (GetPrimaryLangFromID(nLangID) = LANG_SPANISH)

        Exit Function

ErrHandler:
        Assert(False, "Language::LangIsSpanish()")
        Resume Next
    End Function

    ''' <summary>
    ''' Primary-language test; 1031 (&amp;H0407) masks to 7 and returns True, as does any other
    ''' German sublanguage.
    ''' </summary>
    Public Function LangIsGerman(ByVal nLangID As Short) As Boolean
        On Error GoTo ErrHandler

        LangIsGerman = (GetPrimaryLangFromID(nLangID) = LANG_GERMAN)

        Exit Function

ErrHandler:
        Assert(False, "Language::LangIsGerman()")
        Resume Next
    End Function


    ''' <summary>
    ''' Primary-language test; both 1036 and 3084 mask to 12 and return True.
    ''' </summary>
    Public Function LangIsFrench(ByVal nLangID As Short) As Boolean
        On Error GoTo ErrHandler

        LangIsFrench = (GetPrimaryLangFromID(nLangID) = LANG_FRENCH)

        Exit Function

ErrHandler:
        Assert(False, "Language::LangIsFrench()")
        Resume Next
    End Function

    ''' <summary>
    ''' Primary-language test; any ID whose low 10 bits are 16 returns True.
    ''' </summary>
    Public Function LangIsItalian(ByVal nLangID As Short) As Boolean
        On Error GoTo ErrHandler

        LangIsItalian = (GetPrimaryLangFromID(nLangID) = LANG_ITALIAN)

        Exit Function

ErrHandler:
        Assert(False, "Language::LangIsItalian()")
        Resume Next
    End Function

    ''' <summary>
    ''' Primary-language test; any ID whose low 10 bits are 19 returns True.
    ''' </summary>
    Public Function LangIsDutch(ByVal nLangID As Short) As Boolean
        On Error GoTo ErrHandler

        LangIsDutch = (GetPrimaryLangFromID(nLangID) = LANG_DUTCH)

        Exit Function

ErrHandler:
        Assert(False, "Language::LangIsDutch()")
        Resume Next
    End Function

    ''' <summary>
    ''' nLangID is reduced to its primary value before the loop, so the comparison is always primary
    ''' against primary. VB.NET passes arguments by value by default, so the caller's variable keeps
    ''' its full ID. Voice handles run from 1 to TTSSpeakerCount; with zero voices the loop is
    ''' skipped and the result is False, and the first matching voice ends the scan.
    ''' </summary>
    Public Function SomeVoiceAvailable(nLangID As Short) As Boolean
        On Error GoTo ErrHandler

        Dim hVoice As Short
        Dim nNumVoices As Short

        SomeVoiceAvailable = False
        nLangID = GetPrimaryLangFromID(nLangID)
        nNumVoices = TTSSpeakerCount()
        For hVoice = 1 To nNumVoices
            If GetPrimaryLangFromID(TTSSpeakerLanguage(hVoice)) = nLangID Then
                SomeVoiceAvailable = True
                Exit For
            End If
        Next hVoice
        Exit Function

ErrHandler:
        Assert(False, "SomeVoiceAvailable()")
        Resume Next
    End Function

    ''' <summary>
    ''' Dictionary slots are 0-based (0 to nDictionaries - 1), unlike the 1-based voice handles. The
    ''' unmasked ID goes to DictIsFor, so any reduction to a primary language is up to that
    ''' function. With no dictionaries the loop is skipped and the result is False.
    ''' </summary>
    Public Function DictionariesAvailableFor(nLangID As Short) As Boolean
        Dim nDictCount As Short
        Dim nDictItemNum As Short
        DictionariesAvailableFor = False
        For nDictItemNum = 0 To nDictionaries - 1
            If DictIsFor(DictNumber(nDictItemNum), nLangID) Then
                DictionariesAvailableFor = True
                Exit For
            End If
        Next nDictItemNum
    End Function

    ''' <summary>
    ''' The six primary languages held in globals are checked first; 1022 is then matched by exact
    ''' equality, because its primary value never satisfies LangIsEnglish. Any other ID reads a
    ''' voice name and a manufacturer from the Speech preferences, under keys built from nLangID,
    ''' and lets FindBestVoice choose a voice handle from them.
    ''' </summary>
    Public Function GetSpeakerForLanguage(nLangID As Short) As Short
        If LangIsEnglish(nLangID) Then
            GetSpeakerForLanguage = gEnglishSpeaker
        ElseIf LangIsFrench(nLangID) Then
            GetSpeakerForLanguage = gFrenchSpeaker
        ElseIf LangIsSpanish(nLangID) Then
            GetSpeakerForLanguage = gSpanishSpeaker
        ElseIf LangIsGerman(nLangID) Then
            GetSpeakerForLanguage = gGermanSpeaker
        ElseIf LangIsItalian(nLangID) Then
            GetSpeakerForLanguage = gItalianSpeaker
        ElseIf LangIsDutch(nLangID) Then
            GetSpeakerForLanguage = gDutchSpeaker
        ElseIf nLangID = LANG_ENGLISH_SYLL Then
            GetSpeakerForLanguage = gEnglishSyllablesSpeaker
        Else
            Dim sVoice As String
            Dim sManufacturer As String
            ' Both lookups default to "" when no preference is stored, so FindBestVoice receives
            ' empty strings for a language that was never configured.
            sVoice = GetFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Speech", strSpeechVoiceKey(nLangID), "")
            sManufacturer = GetFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Speech", strSpeechManufacturerKey(nLangID), "")
            GetSpeakerForLanguage = FindBestVoice(nLangID, sVoice, sManufacturer)
        End If
    End Function

    ''' <summary>
    ''' Follows the same routing as GetSpeakerForLanguage. The primary-language tests cannot
    ''' overlap, so checking them in a different order does not change the result. Languages without
    ''' a global read an integer from the Speech preferences, and DEFAULT_SPEAKER_SPEED applies when
    ''' nothing is stored.
    ''' </summary>
    Public Function GetSpeedForLanguage(nLangID As Short) As Short
        If LangIsEnglish(nLangID) Then
            GetSpeedForLanguage = gEnglishSpeed
        ElseIf LangIsGerman(nLangID) Then
            GetSpeedForLanguage = gGermanSpeed
        ElseIf LangIsFrench(nLangID) Then
            GetSpeedForLanguage = gFrenchSpeed
        ElseIf LangIsItalian(nLangID) Then
            GetSpeedForLanguage = gItalianSpeed
        ElseIf LangIsDutch(nLangID) Then
            GetSpeedForLanguage = gDutchSpeed
        ElseIf LangIsSpanish(nLangID) Then
            GetSpeedForLanguage = gSpanishSpeed
        ElseIf nLangID = LANG_ENGLISH_SYLL Then
            GetSpeedForLanguage = gEnglishSyllablesSpeed
        Else
            GetSpeedForLanguage = GetIntFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Speech", strSpeechSpeedKey(nLangID), DEFAULT_SPEAKER_SPEED)
        End If
    End Function

    ''' <summary>
    ''' Has no English-syllables branch, so 1022 falls through to the preference lookup, where
    ''' gVolume is the default when no entry exists; speaker and speed keep their own global for
    ''' that ID.
    ''' </summary>
    Public Function GetVolumeForLanguage(nLangID As Short) As Short
        If LangIsEnglish(nLangID) Then
            GetVolumeForLanguage = gEnglishVolume
        ElseIf LangIsGerman(nLangID) Then
            GetVolumeForLanguage = gGermanVolume
        ElseIf LangIsFrench(nLangID) Then
            GetVolumeForLanguage = gFrenchVolume
        ElseIf LangIsItalian(nLangID) Then
            GetVolumeForLanguage = gItalianVolume
        ElseIf LangIsDutch(nLangID) Then
            GetVolumeForLanguage = gDutchVolume
        ElseIf LangIsSpanish(nLangID) Then
            GetVolumeForLanguage = gSpanishVolume
        Else
            GetVolumeForLanguage = GetIntFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Speech", strSpeechVolumeKey(nLangID), gVolume)
        End If
    End Function

    ''' <summary>
    ''' Stores the voice in memory only for the six primary languages and for 1022. Any other ID
    ''' falls through without storing anything, so GetSpeakerForLanguage keeps resolving those
    ''' languages from preferences.
    ''' </summary>
    Public Sub SetSpeakerForLanguage(nLangID As Short, VoiceCode As Short)
        If LangIsEnglish(nLangID) Then
            gEnglishSpeaker = VoiceCode
            'UI speaker is the same as the English speaker - so that is what we set when 
            'English is the current UI language. It is set when prefs are read and written
            'also because when the UI language changes the speaker will be changed to the 
            'one that matches (run-time switching of UI language does not work properly
            'without a restart anyway, because the locale stuff (GetMsg) only disks the language
            'once at the program start for efficiency.
            gUISpeaker = VoiceCode
        ElseIf LangIsSpanish(nLangID) Then
            gSpanishSpeaker = VoiceCode
        ElseIf LangIsGerman(nLangID) Then
            gGermanSpeaker = VoiceCode
        ElseIf LangIsFrench(nLangID) Then
            gFrenchSpeaker = VoiceCode
        ElseIf LangIsItalian(nLangID) Then
            gItalianSpeaker = VoiceCode
        ElseIf LangIsDutch(nLangID) Then
            gDutchSpeaker = VoiceCode
        ElseIf nLangID = LANG_ENGLISH_SYLL Then
            ' A voice code of zero or less means none was chosen, so the syllable speaker inherits
            ' the current English speaker. Example: VoiceCode 0 with gEnglishSpeaker 3 stores 3.
            ' Only the local copy of VoiceCode is changed.
            If VoiceCode <= 0 Then VoiceCode = gEnglishSpeaker
            gEnglishSyllablesSpeaker = VoiceCode
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the in-memory cases of GetSpeedForLanguage; other IDs are ignored, and their speed
    ''' keeps coming from the preference file.
    ''' </summary>
    Public Sub SetSpeedForLanguage(nLangID As Short, Speed As Short)
        If LangIsEnglish(nLangID) Then
            gEnglishSpeed = Speed
        ElseIf LangIsSpanish(nLangID) Then
            gSpanishSpeed = Speed
        ElseIf LangIsGerman(nLangID) Then
            gGermanSpeed = Speed
        ElseIf LangIsFrench(nLangID) Then
            gFrenchSpeed = Speed
        ElseIf LangIsItalian(nLangID) Then
            gItalianSpeed = Speed
        ElseIf LangIsDutch(nLangID) Then
            gDutchSpeed = Speed
        ElseIf nLangID = LANG_ENGLISH_SYLL Then
            gEnglishSyllablesSpeed = Speed
        End If
    End Sub

    ''' <summary>
    ''' Has no branch for 1022 and no Else, matching GetVolumeForLanguage: every ID other than the
    ''' six primary languages is ignored here and keeps being read from preferences.
    ''' </summary>
    Public Sub SetVolumeForLanguage(nLangID As Short, Volume As Short)
        If LangIsEnglish(nLangID) Then
            gEnglishVolume = Volume
        ElseIf LangIsSpanish(nLangID) Then
            gSpanishVolume = Volume
        ElseIf LangIsGerman(nLangID) Then
            gGermanVolume = Volume
        ElseIf LangIsFrench(nLangID) Then
            gFrenchVolume = Volume
        ElseIf LangIsItalian(nLangID) Then
            gItalianVolume = Volume
        ElseIf LangIsDutch(nLangID) Then
            gDutchVolume = Volume
        End If
    End Sub

    ''' <summary>
    ''' Speaks message 5601 followed by the localized name of gReadingLanguage, then refreshes the
    ''' status display. A read station fills message 6053's wildcard with the reading language only.
    ''' Any other station fills message 6052's two wildcards with the reading language and the
    ''' scan-language list, joined by TranslateLanguageNames (for example "English, French").
    ''' </summary>
    Public Sub UpdateLanguageStatus(Optional bSayAloud As Boolean = False)
        Dim sMsg As String
        sMsg = GetMsg(5601) & GetLangDisplayNameFromID(gReadingLanguage)
        SpeakButton(sMsg)
        If IsReadStation() Then
            UpdateStatusDisplay(InsertAtWildCard(GetMsg(6053), GetLangDisplayNameFromID(gReadingLanguage)))
        Else
            UpdateStatusDisplay(InsertAtWildCard2(GetMsg(6052), GetLangDisplayNameFromID(gReadingLanguage), TranslateLanguageNames(gScanLanguages)))
        End If

    End Sub

End Module
