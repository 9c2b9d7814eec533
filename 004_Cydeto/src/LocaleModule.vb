Option Strict Off
Option Explicit On

Imports System.IO

''' <summary>
''' Helpers for picking the locale-specific help, tip, message and image files, and a wrapper around
''' the BabelizeCS message and form-bounds tables.
''' </summary>
Module LocaleModule
	'Little routine to return the locale ID of the user - It's important to note that the language
	'can be chosen by the user independently of their locale given that laguage numbers and locale
	'numbers are different - e.g. the french language and french locale are number 12)
	Private Declare Function GetUserDefaultLCID Lib "kernel32" () As Integer

    Private Const LANG_MASK As Short = &HFFFFS       'to mask out the sublanguage information
    ''' <summary>
    ''' 1023 keeps the low 10 bits of a language ID, which hold the primary language; the bits above
    ''' them hold the sublanguage.
    ''' </summary>
    Private Const PRIM_LANG_MASK As Short = 1023     'to mask out the sublanguage information
    Private Const LANG_ENGLISH As Short = 9          'english language - primary language ID
    Private Const SUBLANG_AMERICAN As Short = 1      'english language - US sublanguage ID

    ''' <summary>
    ''' Created on first use by InitBabelizer or GetLocalizableAssetsFolder. GetMsg returns an empty
    ''' string until then.
    ''' </summary>
    Private babel As BabelizeCS.BabelizeCS

    ''' <summary>
    ''' Swaps the first two "-"-separated pieces and keeps the third, so "a-b-c" becomes "b-a-c".
    ''' The string is returned unchanged when US formats are in use.
    ''' </summary>
    Public Function LocalizeDateForDisplay(origDate As String) As String
        On Error GoTo ErrorHandler

        '   The intended date format in this app: mm/dd/yyyy

        'if the date is liable to show up in the UI, is generated within this app, not from
        'the original OCR'd text, and we're not an American date version, then 
        'this is where to flip it 
        If UseAmericanDateFormats() Then
            LocalizeDateForDisplay = origDate
            Exit Function
        End If

        LocalizeDateForDisplay = Piece(origDate, "-", 2) & "-" & Piece(origDate, "-", 1) & "-" & Piece(origDate, "-", 3)

        Exit Function

' Any runtime error resumes at the next statement, so the function returns whatever was assigned
' so far, which is Nothing if the error came before the assignment.
ErrorHandler: 
        Resume Next
    End Function

    ''' <summary>
    ''' Tests how the current culture parses a date rather than reading the locale ID.
    ''' </summary>
    Public Function UseAmericanDateFormats() As Boolean
        On Error GoTo ErrorHandler

        UseAmericanDateFormats = False

        'Test if we're user is in America
        If DateDiff(DateInterval.Day, CDate("01/01/01"), CDate("02/01/01")) <> 1 Then
            UseAmericanDateFormats = True
        End If

        Exit Function

ErrorHandler: 
        Resume Next
    End Function

    'Returns the user's default locale ID
    Private Function GetLocaleID() As Integer
        On Error GoTo ErrorHandler

        GetLocaleID = GetUserDefaultLCID()
        Exit Function

ErrorHandler: 
        Resume Next
    End Function

    'Given the known structure of the 32-bit LCID (locale ID), this returns just the language ID part
    'Calling this in effect strips out the sort order and locale ID from the return number


    Private Function GetLanguageIDFromLocale(nLocaleID As Integer) As Integer
        On Error GoTo ErrorHandler

        ' Keeps the low 16 bits of the LCID, which form the language ID.
        GetLanguageIDFromLocale = nLocaleID And (CInt(LANG_MASK) And &HFFFF)
        Exit Function

ErrorHandler: 
        Resume Next
    End Function

    'Given the known structure of the 32-bit LCID (locale ID), this returns just the primary language ID
    'Calling this in effect strips out the sublanguage ID (e.g. us/british english) part of
    'the 32-bit locale identifier returned from the other function


    Private Function GetPrimaryLanguageFromLangID(nLangID As Integer) As Integer
        On Error GoTo ErrorHandler

        GetPrimaryLanguageFromLangID = nLangID And PRIM_LANG_MASK
        Exit Function

ErrorHandler: 
        Resume Next
    End Function

    'Returns true if the primary language ID given is english (which is 9) and T
    'he secondary sublanguage ID is 1 (which indicates american english)


    Private Function SubLanguageIsAmericanEnglish(nLangID As Integer) As Boolean
        On Error GoTo ErrorHandler

        SubLanguageIsAmericanEnglish = False
        If GetPrimaryLanguageFromLangID(nLangID) = LANG_ENGLISH Then
            ' The sublanguage sits above bit 10. For example, 1033 (&H409) has primary language
            ' 1033 And 1023 = 9 and sublanguage 1033 / 1024 rounded to 1.
            Dim languageResult as Integer = RightShift(nLangID, 10)

            If languageResult = SUBLANG_AMERICAN Then
                SubLanguageIsAmericanEnglish = True
            End If
        End If

        Exit Function

ErrorHandler: 
        Resume Next
    End Function

    'Left shifts a number by the number of binary digits passed (assumes unsigned number)

    Private Function LeftShift(nNum As Integer, nShift As Integer) As Integer
        On Error GoTo ErrorHandler

        LeftShift = CInt(nNum * (2 ^ nShift))
        Exit Function

ErrorHandler: 
        Resume Next
    End Function

    'Right shifts a number by the number of binary digits passed (assumes unsigned number)

    Private Function RightShift(nNum As Integer, nShift As Integer) As Integer
        On Error GoTo ErrorHandler

        ' Divides by a power of two and rounds with CInt instead of shifting bits. For 1033 >> 10
        ' this gives 1.
        RightShift = CInt(nNum / (2 ^ nShift))
        Exit Function

ErrorHandler: 
        Resume Next
    End Function

    ''' <summary>
    ''' loads the message file and also the UI bounds file
    ''' </summary>
    Public Sub InitBabelizer(ByVal strMsgFile As String, ByVal strUIBoundsFile As String)
        Dim errorMsg As String = ""

        If babel is nothing Then babel = New BabelizeCS.BabelizeCS()
        ' A nonzero return reports a failed load. It is only shown to the user, and loading
        ' continues with whatever babel holds.
        If babel.loadMessages(strMsgFile, errorMsg) <> 0 Then

            Dim msg As String = String.format("Problem in InitBabelizer for {0} - error message was {1}.", strMsgFile, errorMsg)
            MsgBox(msg)

        End If

        ' A message table whose highest ID falls outside 8000 to 12000 is reported but still used.
        If babel.maxMessageID < 8000 Or babel.maxMessageID > 12000 Then
            Dim msg As String = String.format("Problem in InitBabelizer for {0} - maxMessageID is {1}.", strMsgFile, babel.maxMessageID)
            MsgBox(msg)
        End If

        ' The bounds file is loaded even when the message file failed.
        babel.loadUIBounds(strUIBoundsFile)
    End Sub

    ''' <summary>
    ''' Returns the full path of the Localization folder, whether on dev machine (e.g. K:\Localization) or installed product
    ''' (e.g. C:\Program Files\Welnemex 3000 Firefly\english) or in a font set installation (e.g. c:\program files\welnemex 3000 multilingual\Localization)
    ''' </summary>
    Public Function GetLocalizableAssetsFolder() As String
        If babel Is Nothing Then babel = new BabelizeCS.BabelizeCS()
        'the localizable assets are stored in the localization folder beneath
        'the location of the exe.
        Dim baseDir As String = My.Application.Info.DirectoryPath

        ' The folder name under the exe directory comes from the registry through babel. If that
        ' name is an absolute path, Path.Combine returns it unchanged and ignores baseDir.
        Dim shortFolderName As String = babel.GetLocalizationShortFolderNameFromRegistry("Welnemex 3000")
        Return Path.Combine(baseDir, shortFolderName)
	End Function

	''' <summary>
	''' Always returns True, so every Get...Folder and Get...Filename below takes its first branch,
	''' and the per-language Else branches do not run.
	''' </summary>
	Public Function IsNewLocalizationInUse() As Boolean
		'Adding us to our table of international versions and a new code will ultimately
		'put the code paths in different places. Then those code paths switch on and off here.
		'somewhat temporary thing until we can get in the new locale stuff
        Return True

    End Function

	Public Function GetHelpFolder() As String
        Dim ret As String
        If IsNewLocalizationInUse() Then
            ret = GetLocalizableAssetsFolder()
        Else

            If LangIsDutch(gProductLanguage) Then
                ret = Path.Combine(gStartPath, "Help\Dutch")
            ElseIf LangIsFrench(gProductLanguage) Then
                ret = Path.Combine(gStartPath, "Help\French")
            ElseIf LangIsGerman(gProductLanguage) Then
                ret = Path.Combine(gStartPath, "Help\German")
            Else
                'There are currently no special provisions in the folder structure for English, Spanish, and Chinese, 
                'so we'll just assign these languages with an empty string and hope for the best
                ret = Path.Combine(gStartPath, "Help")
            End If

        End If
        Return ret
	End Function

	Public Function GetHowToRootFolder() As String
        Dim ret As String
        If IsNewLocalizationInUse() Then
            ret = Path.Combine(GetLocalizableAssetsFolder(), "HowTo")
        Else
            ret = Path.Combine(GetHelpFolder(), "Howto")
        End If
        Return ret
	End Function

    Public Function GetTipListFolder() As String
        Dim RetVal As String

        If IsNewLocalizationInUse() Then
            RetVal = Path.Combine(GetLocalizableAssetsFolder(), "Tips")
        Else
            RetVal = Path.Combine(My.Application.Info.DirectoryPath, "Tips")
        End If

        Return RetVal
    End Function

	Public Function GetLocalizedMessageFullFilename() As String
        Dim ret As String
        If IsNewLocalizationInUse() Then
            ret = Path.Combine(GetLocalizableAssetsFolder(), "K3000Msg.txt")
        Else
            ' gTransLanguage supplies the file's base name.
            Dim fname As String = String.Format("{0}.txt", gTransLanguage)  'like Francais.txt or Espanol.txt
            ret = Path.Combine(gStartPath, fname)

            If FileExists(ret) = False Then
                ' Falls back to the parent of the start folder when the file is not beside the
                ' program.
                ret = Path.Combine(BackUpOneLevel(gStartPath), fname)
            End If
        End If
        Return ret
    End Function

	Public Function GetLocalizedUIBoundsFullFilename() As String
        Dim ret As String
        If IsNewLocalizationInUse() Then
            ret = Path.Combine(GetLocalizableAssetsFolder(), "K3000UIBounds.xml")
        Else
            Dim fname As String = String.Format("K3000{0}UIBounds.xml", gTransLanguage)  'like K3000FrancaisUIBounds.xml
            ret = Path.Combine(gStartPath, fname)
        End If
        Return ret
	End Function

	Public Function GetNoThumbnailBannerFullFilename() As String
        Dim ret As String
        If IsNewLocalizationInUse() Then
            ret = Path.Combine(GetLocalizableAssetsFolder(), "nothumb.bmp")
        Else
            Dim bmpFname As String = Nothing
            If LangIsFrench(gProductLanguage) Then
                bmpFname = "nothumbfrench.bmp"
            ElseIf LangIsDutch(gProductLanguage) Then
                bmpFname = "nothumbdutch.bmp"
            ElseIf LangIsGerman(gProductLanguage) Then
                bmpFname = "nothumbgerman.bmp"
            Else
                bmpFname = "nothumb.bmp"
            End If

            ret = Path.Combine(gStartPath, bmpFname)
        End If

        Return ret
	End Function

	Public Function GetNoImagesTifFullFilename() As String
        Dim ret As String
        If IsNewLocalizationInUse() Then
            ret = Path.Combine(GetLocalizableAssetsFolder(), "No Images.tif")
        Else
            Dim tiffile As String = Nothing
            If LangIsFrench(gProductLanguage) Then
                tiffile = "No Images French.tif"
            ElseIf LangIsDutch(gProductLanguage) Then
                tiffile = "No Images Dutch.tif"
            ElseIf LangIsGerman(gProductLanguage) Then
                tiffile = "No Images German.tif"
            Else
                tiffile = "No Images.tif"
            End If

            ret = Path.Combine(gStartPath, tiffile)
        End If
        Return ret
    End Function

	''' <summary>
	''' Our main form drops a welcome file as needed into its docs. This used to be done with embedded resource RTFs. (We weren't really using but the main, default one, "Welcome to Welnemex 3000.rtf")
	''' However, a little more flexibility was called for, so rather than build the rtf into the resource we now just open the new doc with the rtf. This allows
	''' localizers to change the text in the rtf with MS Word, essentially the same ease of doing as changing the embedded resource (in the era of Disney DVDs, you'd see
	''' a new version of the resource dll on the local machine after an install and delete it, remaning the newly-made one from [lang name].___ to [lang - name].dl;
	''' that'll all happen to developers again in short order. an imminent move toward unicode strings should render this old technique obsolete
	''' </summary>
    Public Function GetWelcomeToCydetoRtfFullFilename() As String
        Dim ret As String
        If IsNewLocalizationInUse() Then
            ret = Path.Combine(GetLocalizableAssetsFolder(), "Welcome to Welnemex 3000.rtf")
        Else
            'the installed version often doesn't win up being this filename; the installer can choose another filename and place that in the registry.
            'We want to check the registry to find the correct file. when we're using new localization stuff, we don't care-- the
            'file path and install mechanism are new and this issue went away.
            Dim defaultFname As String = Path.Combine(gStartPath, "Welcome to Welnemex 3000.rtf")
            ' The installer may record a different welcome filename in the registry. defaultFname
            ' is passed along with the registry lookup.
            ret = GetRegistrySettingQuiet("SOFTWARE\DALNELIO\Welnemex 3000\Installed", "WelcomeFileName", defaultFname, False, True, False)
        End If
        Return ret
    End Function


    ''' <summary>
    ''' Returns an empty string before babel exists, and "NO MESSAGE (n)" when the ID has no text,
    ''' so a missing translation shows up on screen instead of as a blank.
    ''' </summary>
    Public Function GetMsg(ByRef intMsgNum As Short) As String
		If babel is nothing Then
			Return String.empty
		End If

        Dim ret As String = babel.getMessage(intMsgNum)

		Dim fFound As Boolean = (ret Is Nothing = False)
		If Not fFound Then
			ret = String.Format("NO MESSAGE ({0})", intMsgNum)
		End If

		Return ret
	End Function

    ''' <summary>
    ''' Needs babel to exist already, meaning InitBabelizer or GetLocalizableAssetsFolder has run.
    ''' Unlike GetMsg, it does not check for Nothing.
    ''' </summary>
    Public Sub InjectBoundsIntoWinForm(ByRef frm As System.Windows.Forms.Form)
        babel.InjectBoundsIntoWinForm(frm)
    End Sub

End Module
