Option Strict Off
Option Explicit On

''' <summary>
''' Globals and constants that the program's files use and no other piece of varModule declares.
''' </summary>
Partial Module varModule

    '---- Message box buttons, icons and answers: the Windows MessageBox values (DALNELIOBox takes them)
    Public Const MB_OK As Integer = &H0
    Public Const MB_YESNO As Integer = &H4
    Public Const MB_ICONSTOP As Integer = &H10
    Public Const MB_ICONERROR As Integer = &H10
    Public Const MB_ICONQUESTION As Integer = &H20
    Public Const MB_ICONEXCLAMATION As Integer = &H30
    Public Const MB_ICONINFORMATION As Integer = &H40
    Public Const IDCANCEL As Integer = 2
    Public Const IDYES As Integer = 6
    Public Const IDNO As Integer = 7

    '---- VB6 key codes (KeyCodeConstants) and OLE drop effect
    Public Const vbKeyBack As Integer = 8
    Public Const vbKeyTab As Integer = 9
    Public Const vbKeyReturn As Integer = 13
    Public Const vbKeyShift As Integer = 16
    Public Const vbKeyControl As Integer = 17
    Public Const vbKeyEscape As Integer = 27
    Public Const vbKeyDelete As Integer = 46
    Public Const vbKeyF6 As Integer = 117
    Public Const vbDropEffectNone As Integer = 0

    ''' <summary>GetSystemMetrics index: height of a sizable frame (the same metric as SM_CYFRAME).</summary>
    Public Const SM_CYSIZEFRAME As Short = 33

    '---- Legacy button bars 0 and 1: their ids, and the sizes in the order of the size combo
    ' (0 standard icons with captions, 1 compact, 2 large icons without captions)
    Public Const TBI_ID_0 As Short = 0
    Public Const TBI_ID_1 As Short = 1
    Public Const TBI_LARGE As Short = 0
    Public Const TBI_SMALL As Short = 1
    Public Const TBI_LARGE_NC As Short = 2

    Public gTBVisible_0 As Boolean = True
    Public gTBVisible_1 As Boolean = True
    Public gTBVisible_2 As Boolean = False
    Public gTBVisible_3 As Boolean = False
    Public gTBSize_0 As Short = TBI_LARGE
    Public gTBSize_1 As Short = TBI_LARGE
    ''' <summary>True when the highlighters were last swapped on button bar 1 (saved as TB1HLChangeMostRecently).</summary>
    Public gTB1HLChangeMostRecently As Boolean = False
    Public gFocusInFindBar As Boolean = False

    '---- Note types held by each document's note list (GetNoteType), as NoteType. Type 1 stands for
    ' footnotes and bubble notes alike (a bubble note is told apart by its text), 2 text notes, 3 sticky notes.
    Public Const ANNOTATION_NOTES As Short = NoteType.BubbleNote
    Public Const ANNOTATION_BUBBLE_NOTE As Short = NoteType.BubbleNote
    Public Const ANNOTATION_TEXT_NOTE As Short = NoteType.NoteText
    Public Const ANNOTATION_STICKY_NOTE As Short = NoteType.StickyNote
    ''' <summary>gCreatingNoteType while no new note is being placed.</summary>
    Public Const CREATENOTE_NONE As Short = 0

    '---- gAnimImageState: 0 none, 1 first click, 2 dragging the rubber band, 3 a region is selected
    Public Const ANIMSTATE_NONE As Short = 0
    Public Const ANIMSTATE_ARROW As Short = 2
    Public Const ANIMSTATE_ZOOM_IMAGE As Short = 3

    '---- SubDocumentType of a sub-document window
    Public Const SUBDOCTYPE_FOOTNOTE As Short = SubDocumentType.Footnote
    Public Const SUBDOCTYPE_OUTLINE As Short = SubDocumentType.splitScreenType
    Public Const SUBDOCTYPE_REVIEW As Short = SubDocumentType.ReviewDocument
    Public Const SUBDOCTYPE_COLUMNNOTE As Short = SubDocumentType.Note
    Public Const SUBDOCTYPE_BIBNOTE As Short = SubDocumentType.Bibliography

    '---- File types for ChangeGUIFileType: FT_FORMS a document shown as text, FT_TEXT one shown as its page image
    Public Const FT_FORMS As Short = TextFileType
    Public Const FT_TEXT As Short = ImageFileType

    '---- Online registration: the logon each account type option (nOnlineRegData_LogonType, REG_OPT_xxx)
    ' asks for, in the order of the server's LogonType options
    Public Const REG_LOGONTYPE_NAMEPASS As Short = REG_OPT_EXISTING
    Public Const REG_LOGONTYPE_NAMEPASS_SERIAL As Short = REG_OPT_FORGOT
    Public Const REG_LOGONTYPE_NAMEPASS_VERIFY As Short = REG_OPT_NEW

    '---- Network client licence types (SetNetClientType)
    Public Const LIC_NET_USER As Short = NetClientType.ncReadImage
    Public Const LIC_NET_COLORPRO As Short = NetClientType.ncScanImage
    Public Const LIC_NET_BWPRO As Short = NetClientType.ncScanBWImage

    '---- Message numbers of the download login dialog
    Public Const LOGIN_PASSWORD_AND As Short = 7530
    Public Const LOGIN_USERNAME_AND As Short = 7531
    Public Const LOGIN_INFO_DONT_SAVE_BOOKSHARE As Short = 7534

    '---- Web service assignments (teacher/student)
    Public gKWSAssignment As KWSClasses.KWSAssignment
    Public gKWSATask As KWSClasses.KWSTask
    Public gKWSADocs() As KWSClasses.KWSDocInfo
    Public gKWSAInitialDocInfo As KWSClasses.KWSDocInfo
    Public gKWSAState As modAssignmentStateMgr.AssignmentState
    Public gKWSStudentAssignments As IList(Of KWSClasses.KWSAssignment)

    '---- Browser integration
    Public gUsingMozilla As Boolean = False
    Public gUsingIE As Boolean = False
    Public gMozAppBar As Boolean = False
    Public gStartedFromFirefox As Boolean = False
    Public gAccessTextSearchAgainRequested As Boolean = False

    '---- Speech recognition
    Public gVoiceCommands As Boolean = gVoiceCommandsDefault
    Public gActiveGrammar As String = ""
    Public gIread As Boolean = False

    ''' <summary>Passed to Assert by error handlers that report only while it is False.</summary>
    Public gTraceModule As Boolean = False
    Public bSensotecClassicNoPronounce As Boolean = False

End Module
