Option Strict Off
Option Explicit On

' Enums and small constant holders the files use under these names.

''' <summary>Note kinds kept per note by frmChildDoc.SetNoteType/GetNoteType (1 bubble or footnote
''' record, 2 text note, 3 sticky note, 5 invisible note), as AddDALNELIONoteRecord,
''' IsTextNoteAnnotation and MakeSelectedNoteSticky/Text set them.</summary>
Public Enum NoteType As Short
    None = 0
    BubbleNote = 1
    NoteText = 2
    StickyNote = 3
    VoiceNote = 4
    InvisibleNote = 5
End Enum

''' <summary>Note kinds of an assignment: questions are bubble notes, answers text notes.</summary>
Public Enum NoteTypes As Short
    cwkNoteTypeQuestion = NoteType.BubbleNote
    cwkNoteTypeAnswer = NoteType.NoteText
End Enum

''' <summary>Kind of a word in the OCR edit list: 0 a plain OCR word, otherwise its note type.</summary>
Public Enum viWordNoteType As Short
    viWordNormal = 0
    viBubbleNote = NoteType.BubbleNote
    viTaperNote = NoteType.NoteText
    viStickyNote = NoteType.StickyNote
    viVoiceNote = NoteType.VoiceNote
    viInvisibleNote = NoteType.InvisibleNote
End Enum

''' <summary>OCR engine codes as stored in gOCREngine (GetOCREngineName: 0 ExperVision, 1 FineReader, 2 ScanSoft).</summary>
Public Enum OCREngineType As Short
    EVOCR = 0
    FEOCR = 1
    SSOCR = 2
End Enum

''' <summary>Scan orientation codes, in the order of the orientation list (Rotate0, 90, 180, 270, Auto).</summary>
Public Enum OrientationType As Short
    TopToTop = 0
    TopToRight = 1
    TopToBottom = 2
    TopToLeft = 3
    AutoRotate = 4
End Enum

''' <summary>Windows primary language identifiers (LANG_*), as GetPrimaryLangFromID returns them.</summary>
Public Enum PrimaryLanguage As Short
    Neutral = &H0
    Arabic = &H1
    Chinese = &H4
    Czech = &H5
    Danish = &H6
    German = &H7
    Greek = &H8
    English = &H9
    Spanish = &HA
    Finnish = &HB
    French = &HC
    Hebrew = &HD
    Hungarian = &HE
    Italian = &H10
    Japanese = &H11
    Korean = &H12
    Dutch = &H13
    Norwegian = &H14
    Polish = &H15
    Portuguese = &H16
    Russian = &H19
    Swedish = &H1D
    Turkish = &H1F
End Enum

''' <summary>Kinds of sub-document window (frmChildDoc.SubDocumentType): 2 footnote, 3 outline or
''' split screen, 4 review, 5 column note, 6 bibliography note.</summary>
Public Enum SubDocumentType As Short
    None = 0
    Footnote = 2
    splitScreenType = 3
    ReviewDocument = 4
    Note = 5
    Bibliography = 6
End Enum

''' <summary>The sub-document kinds under the names Ruler uses.</summary>
Public Enum SubDocType As Short
    None = SubDocumentType.None
    Footnote = SubDocumentType.Footnote
    Outline = SubDocumentType.splitScreenType
    Review = SubDocumentType.ReviewDocument
    Note = SubDocumentType.Note
    Bibliography = SubDocumentType.Bibliography
End Enum

''' <summary>The sub-document kinds under the names Highlight uses.</summary>
Public Enum SubDocTypes As Short
    None = SubDocumentType.None
    Footnote = SubDocumentType.Footnote
    Outline = SubDocumentType.splitScreenType
    Review = SubDocumentType.ReviewDocument
    ColumnNote = SubDocumentType.Note
    Bibliography = SubDocumentType.Bibliography
End Enum

''' <summary>Thumbnail sizes 1 to 6 of SetThumbSize (zoom 25, 37, 50, 75, 100 and 140 percent).</summary>
Public Enum ThumbNailSizeType As Short
    Smallest = 1
    Small = 2
    Medium = 3
    Large = 4
    Largest = 5
    Jumbo = 6
End Enum

''' <summary>File formats of TextBoxSave/TextBoxSaveFile (the text control's data types).</summary>
Public Enum TextFormat As Short
    PlainText = 0
    K3Format = 3
    RTFFormat = 3
    HTMLFormat = 5
End Enum

''' <summary>Underline colour codes of MAKE_UNDERLINE; 9 is the normal (black) text colour.</summary>
Public Enum TextUnderlineConstants As Integer
    TX_BLACK = 9
End Enum

''' <summary>Data points of the writing features.</summary>
Public Enum WK3_DataPoints As Integer
    OpenFromWritingTemplate = Datapoints.ActionIndex.CREATEDRAFTFROMTEMPLATE
    CreateDraftFromOutline = Datapoints.ActionIndex.CREATEDRAFTFROMOUTLINE
    CreateBlankDraft = Datapoints.ActionIndex.CREATEBLANKDRAFT
End Enum

''' <summary>Client licence types of SetNetClientType (1 read station, 2 colour scan, 3 black and white scan).</summary>
Public Enum NetClientType As Short
    ncReadImage = 1
    ncScanImage = 2
    ncScanBWImage = 3
End Enum

''' <summary>Kinds of online search kept in gOnlSearchType: 0 all book sites, 1 magazines (sorted
''' by date), 2 the program's own patches (sorted by version, first only).</summary>
Public Enum OnlineSearchType As Short
    onlSearchDALNELIO = 0
    onlSearchMagazine = 1
    onlSearchFilters = 2
    ksOnlSrchUpgrade = 2
End Enum

''' <summary>The online search kinds under the names frmOnline uses.</summary>
Public NotInheritable Class Viewer
    Private Sub New()
    End Sub

    Public Enum ONL_SEARCH_TYPE As Short
        ONL_SRCH_PUBLIC = OnlineSearchType.onlSearchDALNELIO
        ONL_SRCH_MAG = OnlineSearchType.onlSearchMagazine
        ONL_SRCH_PATCH = OnlineSearchType.ksOnlSrchUpgrade
    End Enum
End Class

''' <summary>Constants of the online books downloads.</summary>
Public NotInheritable Class OnlineBooksConstants
    Private Sub New()
    End Sub

    ''' <summary>Sort codes of ZipFile.GetSortedFilesFromZipFile: odd ascending, even descending.</summary>
    Public Enum SortType As Short
        srtByAlphaNum = 1
        srtByAlphaNumReverse = 2
        srtByDate = 3
        srtByDateReverse = 4
        srtByType = 5
        srtByTypeReverse = 6
        srtBySize = 7
        srtBySizeReverse = 8
    End Enum
End Class

''' <summary>Message box buttons and answers (Windows MB_* and ID* values).</summary>
Public NotInheritable Class tagArgs1
    Private Sub New()
    End Sub

    Public Const MB_OK As Integer = &H0
    Public Const MB_OKCANCEL As Integer = &H1
    Public Const MB_ABORTRETRYIGNORE As Integer = &H2
    Public Const MB_YESNOCANCEL As Integer = &H3
    Public Const MB_YESNO As Integer = &H4
    Public Const MB_RETRYCANCEL As Integer = &H5
    Public Const IDOK As Integer = 1
    Public Const IDCANCEL As Integer = 2
    Public Const IDABORT As Integer = 3
    Public Const IDRETRY As Integer = 4
    Public Const IDIGNORE As Integer = 5
    Public Const IDYES As Integer = 6
    Public Const IDNO As Integer = 7
End Class

''' <summary>The UI state classes' name for the FeatureTransition checks of StateModule.</summary>
Public NotInheritable Class UiStateHelper
    Private Sub New()
    End Sub

    ''' <summary>True when the state asks for something and never for both sides of a pair
    ''' (StateModule.IsConsistentFeatureTransition).</summary>
    Public Shared Function IsConsistentFeatureTransition(ByVal state As FeatureTransition) As Boolean
        Return StateModule.IsConsistentFeatureTransition(state)
    End Function
End Class
