Option Strict Off
Option Explicit On

Partial Module varModule

    ''' <summary>Name of the form last activated (kept in MyAppGlobals).</summary>
    Public Property AppActiveForm As String
        Get
            Return MyAppGlobals.AppActiveForm
        End Get
        Set(ByVal value As String)
            MyAppGlobals.AppActiveForm = value
        End Set
    End Property

    ''' <summary>Windows FALSE, renamed in the VB6 upgrade.</summary>
    Public Const FALSE_Renamed As Boolean = False

    ''' <summary>Process name (without .exe) of the background service the web licence starts.</summary>
    Public Const gstrK3000ServiceApp As String = "K3000ServiceApp"

    ''' <summary>
    ''' True while the reading voice follows the language detected in the text; the voice combos
    ''' are then read only. Off unless set.
    ''' </summary>
    Public isAutoRecognitionON As Boolean = False

    ''' <summary>The math reader being spoken (SpeakingMathReader); it gets the speech bookmarks and the stop.</summary>
    Public KMathReader As ISpeechClient

    ''' <summary>
    ''' Ends the current user's session before another user signs in: the sign-off is logged and
    ''' the user names are cleared; the caller then sets the new user.
    ''' </summary>
    Public Sub LogoffCurrentUser()
        On Error GoTo ErrHandler
        If gUserName <> "" Then
            logUserEvent(K3EventID.SignOff, gUserName, "")
            LogServerEvent(K3EventID.SignOff, gUserName)
        End If
        gUserName = ""
        gDisplayUserName = ""
        gDALNELIOLogonName = ""
        Exit Sub
ErrHandler:
        Assert(False, "LogoffCurrentUser")
        Resume Next
    End Sub

    ''' <summary>VB6 MsgBox style values.</summary>
    Public Enum ButtonTypeConstants
        vbOKOnly = 0
        vbOKCancel = 1
        vbAbortRetryIgnore = 2
        vbYesNoCancel = 3
        vbYesNo = 4
        vbRetryCancel = 5
        vbCritical = 16
        vbQuestion = 32
        vbExclamation = 48
        vbInformation = 64
        vbDefaultButton1 = 0
        vbDefaultButton2 = 256
        vbDefaultButton3 = 512
        vbApplicationModal = 0
        vbSystemModal = 4096
    End Enum

    ''' <summary>External editors for OpenWithEditor: 1 Word, 0 WordPad.</summary>
    Public Enum enumEditor As Short
        WordPad = 0
        MSWord = 1
    End Enum

    ''' <summary>Web licence client types for SetNetClientType: 1 read station, 2 colour scan, 3 black and white scan.</summary>
    Public Enum ClientType As Short
        WebReader = 1
        WebClient = 2
        WebBraille = 3
    End Enum

    ''' <summary>DialogType of GetFile.FileDialog (eDIALOG_TYPES): open 0, save 1.</summary>
    Public Enum enumFileDialog As Short
        Open = 0
        Save = 1
        OpenLegacy = 0
        SaveLegacy = 1
    End Enum

    ''' <summary>Which files a file dialog offers; NotExistMpcOrOcr: files that are not recognized documents (filter index 1).</summary>
    Public Enum enumPointerOption As Short
        None = 0
        NotExistMpcOrOcr = 1
    End Enum

End Module

''' <summary>A component that speaks through the program's voice and follows its progress.</summary>
Public Interface ISpeechClient
    Sub BookmarkEvent(ByVal markNum As Integer)
    Sub SpeechStoppedEvent()
End Interface

''' <summary>Records caught exceptions in the program's log file (ForceLogtime) and the trace output.</summary>
Public NotInheritable Class ExceptionLogger
    Private Sub New()
    End Sub

    Public Shared Sub traceException(ByVal ex As Exception)
        traceException("", ex)
    End Sub

    Public Shared Sub traceException(ByVal message As String, ByVal ex As Exception)
        Dim text As String = If(String.IsNullOrEmpty(message), "", message & ": ")
        If ex IsNot Nothing Then text &= ex.GetType().Name & ": " & ex.Message & vbCrLf & ex.StackTrace
        System.Diagnostics.Trace.TraceError(text)
        Try
            ForceLogtime(text)
        Catch
        End Try
    End Sub
End Class

''' <summary>Dictionary engine numbers.</summary>
Public NotInheritable Class KEngine
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Dictionaries by language: NONE no dictionary, V11_V12_ENGLISH the English language id
    ''' (1033, primary language 9) that DictIsFor checks English dictionaries against; the others
    ''' the default dictionary of each language (eLangEngn).
    ''' </summary>
    Public Enum LangEngn As Short
        NONE = 0
        V11_V12_ENGLISH = 1033
        FRENCH = eLangEngn.FRENCH
        SPANISH = eLangEngn.SPANISH
        DUTCH = eLangEngn.DUTCH
        GERMAN = eLangEngn.GERMAN
        ITALIAN = eLangEngn.ITALIAN
    End Enum
End Class

''' <summary>Language helpers' names for the Windows primary language ids.</summary>
Public NotInheritable Class LocalizationFunctions
    Private Sub New()
    End Sub

    Public Enum PrimaryLanguage As Short
        Neutral = &H0
        German = &H7
        English = &H9
        Spanish = &HA
        French = &HC
        Italian = &H10
        Dutch = &H13
        Portuguese = &H16
    End Enum
End Class
