Option Explicit On
Option Strict On

Module modSelectUserProfile
    Private strSettings() As String
    Private bCalled As Boolean = False
    ''' <summary>
    ''' Starts True so LoadDefaultToolbarSet does nothing until SaveDefaultUserSettings has run
    ''' after GetDefaultUserSettings.
    ''' </summary>
    Private bTBLoaded As Boolean = True

    ''' <summary>
    ''' Sets the default voice, level and dictionary, depending on the user profile
    ''' </summary>
    ''' <value>This property sets the string array strSettings. strSettings(0) (default voice), strSettings(1) (level) and strSettings(2) (default dictionary) are initialised</value>
    ''' <remarks></remarks>
    Public WriteOnly Property DefaultSettings() As String()
        Set(ByVal NewVal() As String)
            strSettings = NewVal
        End Set
    End Property

    ''' <summary>
    ''' defaultvoice is defined by strsettings(0) which represent the first element of the array
    ''' </summary>
    ''' <value></value>
    ''' <returns>First element of strSettings</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property DefaultVoice() As String
        Get
            ' Throws if strSettings was never set or has fewer than one element; the same holds
            ' for indexes 1 and 2 below.
            Return strSettings(0)
        End Get
    End Property

    ''' <summary>
    ''' default level is defined by strSetting(1) which represents the second elem of the array
    ''' </summary>
    ''' <value></value>
    ''' <returns>Second element of strSettings</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property DefaultLevel() As String
        Get
            Return strSettings(1)
        End Get
    End Property

    ''' <summary>
    ''' default dictionary is defined by strSetting(2) which represents the third elem of the array
    ''' </summary>
    ''' <value></value>
    ''' <returns>Third element of strSettings</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property DefaultDictionary() As String
        Get
            Return strSettings(2)
        End Get
    End Property

    ''' <summary>
    ''' This sub calls the function that gives the profile to the tb, determined depending on the language of the user
    ''' </summary>
    ''' <remarks>Calls SelectProfile</remarks>
    Public Sub GetDefaultUserSettings()
        Dim strUserGradeValue As String

        ' A value already set through DefaultSettings is kept, and no profile is selected.
        If strSettings Is Nothing Then
            Select Case gUILanguage
                Case PrimaryLanguage.Dutch
                    strUserGradeValue = "nld"
                Case PrimaryLanguage.French
                    strUserGradeValue = "fra"
                Case PrimaryLanguage.German
                    strUserGradeValue = "deu"
                ' Every UI language other than Dutch, French and German falls back to "eng".
                Case Else
                    strUserGradeValue = "eng"
            End Select

            ALTALIXClasses.ALTALIXWebLicense.SelectProfile(strSettings, strUserGradeValue)
        End If

        bCalled = True
    End Sub

    ''' <summary>
    ''' Saves the default settings of the toolbar
    ''' </summary>
    ''' <remarks>Saves the following names: VBLM, Profile, Voice, Level, Dict</remarks>
    Public Sub SaveDefaultUserSettings()
        ' Writes only if GetDefaultUserSettings ran since the last save; bCalled is cleared below
        ' either way, so a second save in a row writes nothing.
        If bCalled Then
            SaveToVBLMPrefFile("Profile", "Voice", strSettings(0))
            SaveToVBLMPrefFile("Profile", "Level", strSettings(1))
            SaveToVBLMPrefFile("Profile", "Dict", strSettings(2))

            ' The dictionary key follows the product language, not the UI language, and is written
            ' only for Dutch and German.
            If GetPrimaryLangFromID(gProductLanguage) = PrimaryLanguage.Dutch Then
                SaveToVBLMPrefFile("Dictionary", "VanDale", strSettings(2))
            ElseIf GetPrimaryLangFromID(gProductLanguage) = PrimaryLanguage.German Then
                SaveToVBLMPrefFile("Dictionary", "Pons", strSettings(2))
            End If

            SaveToVBLMPrefFile("Taskbar", "SpeakerName", strSettings(0))

            SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Speech", ttsModule.strSpeechVoiceKey(GetPrimaryLangFromID(gProductLanguage)), strSettings(0))

            'This variable is added in order to ensure that the buttons in the toolbar are updated only once after implementing the selection
            bTBLoaded = False
        End If

        bCalled = False
    End Sub
    Public Sub LoadDefaultToolbarSet()

        If Not bTBLoaded Then
            Dim strToolbarSetToLoad As String
            ' A level that is not a whole number throws here; levels outside 1 to 4 keep the set
            ' name from message 8401.
            Dim iGradelevel As Short = Convert.ToInt16(strSettings(1))
            Dim nDefLoc As Short = CType(8401, Short)
            strToolbarSetToLoad = GetMsg(nDefLoc)

            ' German and any other UI language not listed get the message 8401 set, even though a
            ' German profile was selected.
            Select Case gUILanguage
                Case LocalizationFunctions.PrimaryLanguage.Dutch
                    If iGradelevel = 1 Then strToolbarSetToLoad = "Basisonderwijs"
                    If iGradelevel = 2 Then strToolbarSetToLoad = "Secundair onderwijs of VO"
                    If iGradelevel = 3 Then strToolbarSetToLoad = "Hoger onderwijs"
                    If iGradelevel = 4 Then strToolbarSetToLoad = "Volwassenen"
                Case LocalizationFunctions.PrimaryLanguage.French
                    If iGradelevel = 1 Then strToolbarSetToLoad = "Enseignement primaire"
                    If iGradelevel = 2 Then strToolbarSetToLoad = "Enseignement secondaire"
                    If iGradelevel = 3 Then strToolbarSetToLoad = "Enseignement supÃ©rieur"
                    If iGradelevel = 4 Then strToolbarSetToLoad = "Adultes"
                Case LocalizationFunctions.PrimaryLanguage.English
                    If iGradelevel = 1 Then strToolbarSetToLoad = "Primary Education"
                    If iGradelevel = 2 Then strToolbarSetToLoad = "Secundary Education"
                    If iGradelevel = 3 Then strToolbarSetToLoad = "Higher Education"
                    If iGradelevel = 4 Then strToolbarSetToLoad = "Adult"
                Case Else
                    nDefLoc = CType(8401, Short)
                    strToolbarSetToLoad = GetMsg(nDefLoc)
            End Select

            ' If the main window is neither type, nothing is loaded but the flag is still set
            ' below.
            If TypeOf gMDIParent Is frmMDI Then
                Toolbars.LoadButtonSetFromMenu(strToolbarSetToLoad)
            ElseIf TypeOf gMDIParent Is Cydeto.ModernUI.MainForm Then
                Dim mf As Cydeto.ModernUI.MainForm = CType(gMDIParent, Cydeto.ModernUI.MainForm)
                ModernToolbarSet.LoadToolbarSetFromName(mf, strToolbarSetToLoad)
                ' The name is recorded after loading and before the set is saved.
                mf.ToolbarSetName = strToolbarSetToLoad
                ModernToolbarSet.SaveCurrentToolbarSet(mf)

            End If

            bTBLoaded = True

        End If

    End Sub
End Module
