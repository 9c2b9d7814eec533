''' <summary>
''' Declares the enumerations the rest of the program uses as names for background colours,
''' generated lists, feature state changes, button and menu features, combo-box features and
''' highlighter tools. Nothing here has behaviour, only values. BackgroundColorFeature and
''' FeatureTransition give every member an explicit number. The other enums take implicit numbers
''' from zero in declaration order, so a member's position is its value. Any code that stores or
''' compares these as numbers depends on that order staying fixed.
''' </summary>
Public Enum BackgroundColorFeature As Short
	Black = 0
	DarkBlue = 1
	DarkGreen = 2
	Teal = 3
	DarkRed = 4
	DarkPurple = 5
	DarkYellow = 6
	LightGray = 7
	DarkGray = 8
	''' <summary>
	''' Members are not listed in value order: Red (12) and White (15) sit before Blue (9). Taken
	''' together, the values still cover 0 through 21 once each with no gaps, so every number in
	''' that range maps to exactly one member.
	''' </summary>
	Red = 12
	White = 15
	Blue = 9
	Green = 10
	LightBlue = 11
	Pink = 13
	Yellow = 14
	Rose = 16
	Peach = 17
	Sky = 18
	Gray = 19
	Slate = 20
	Granite = 21
End Enum

''' <summary>
''' There are no explicit values, so Dictionary is 0, Language is 1 and PictureDictionaries is 2.
''' Reordering these lines renumbers them.
''' </summary>
Public Enum GeneratedList
	Dictionary				' Welnemex 3000 Dictionary
	Language				' Text To Speech Language
	PictureDictionaries		' Welnemex 3000 Picture Dictionary
End Enum

''' <summary>
''' Marked as flags, so values combine with Or and are tested with And or HasFlag. Each member owns
''' one bit, as the binary comments show: Enabled Or Shown is 9, and Disabled Or Hidden Or Unchecked
''' is 38. Opposite states use two separate bits rather than one on/off bit, so a value can carry
''' Shown while saying nothing about Enabled or Checked. None (0) carries no state at all.
''' </summary>
<Flags()>
Public Enum FeatureTransition As Integer
	None = 0
	Enabled = 1			' 000000000001
	Disabled = 2		' 000000000010
	Hidden = 4			' 000000000100
	Shown = 8			' 000000001000
	Checked = 16		' 000000010000
	Unchecked = 32		' 000000100000
End Enum

''' <summary>
''' Members are numbered implicitly from ReadTheWeb = 0 upward in listing order. Adding a member
''' anywhere except just before ButtonFeatureNotFound shifts the value of every member after it.
''' Pairs such as GetDefinition and GetDefinitionRMB, or DeleteNoteRMB and DeleteNoteRMB2, are
''' separate values.
''' </summary>
Public Enum ButtonFeature
	ReadTheWeb
	LookupWordIType
	OnlineReferenceLookup
	OnlineMagazineSearch
	OnlineBookSearch
	OnlineUpdate
	OnlineNews
	SelectDictionary
	CustomizeToolbarsAndRightMouseMenu
	SetupWordLists
	UsageLog
	OnlineReferenceHistory
	Translate
	HumanPronunciation
	ChangeUser
	CheckinLicense
	SilentReading_MenuItem
	AudibleReading
	SilentReading
	EnableEditing
	StartReading
	PauseReading
	StartScan
	CancelScan
	UseColor
	StartColorScan
	CancelColorScan
	TwoPageMode
	IncreaseReadingSpeed
	DecreaseReadingSpeed
	StatusBar
	ThumbnailSize1
	ThumbnailSize2
	ThumbnailSize3
	ThumbnailSize4
	ThumbnailSize5
	ThumbnailSize6
	TextAlign
	TextAlignLeft
	TextAlignCenter
	TextAlignRight
	TextNote
	StickyNote
	VoiceNote
	LineSpacing
	SingleSpacing
	DoubleSpacing
	TripleSpacing
	Bold
	Italic
	Underline
	ScanRepeatedly
	ImageSelector
	ImageSelectorRMB
	RotateView
	RotateViewRight
	RotateViewLeft
	InvertView
	Save
	SaveToComputer
	SaveAs
	SavePageRange
	SendTo
	SendToMailRecipientAsText
	SendToMailRecipientAsAttachment
	WordSpacing
	IncreaseWordSpacing
	DecreaseWordSpacing
	Undo
	InsertPageBreak
	FieldText
	ReplaceText
	CorrectRecognition
	ChangeUnderlyingWord
	ChangeUnderlyingWordRMB
	EditUnderlyingText
	EditUnderlyingTextRMB
	TrainWordPredictionRMB
	InsertPicture
	PictureProperties
	RescanPage
	PreviewScan
	RerecognizePage
	ZoneEdit
	ZoneEditRMB
	InsertScannedPage
	HeaderFooterEditor
	HeaderFooterEditorRMB
	DeletePage
	InsertImage
	FindText
	FindObject
	RememberPageView
	ForgetPageView
	MoveExistingPage
	SpellCheck
	SpellCheckRMB
	RankedSpelling
	WordPrediction
	ThumbnailView
	NewDraft
	TipOfTheDay
	Open
	OpenFromComputer
	OpenFromLibrary
	SaveToLibrary
	OpenColumnNotes
	ExtractAnnotations
	BrainstormView
	OutlineView
	DraftView
	SplitScreenView
	ReviewView
	ReadModeContinuous
	ReadModeSelfPaced
	ReadModeWordByWord
	ReadUnitWord
	ReadUnitPhrase
	ReadUnitLine
	ReadUnitSentence
	ReadUnitParagraph
	ReadUnitHeading
	ReadUnitHighlight
	MagnifySpokenWord
	FloatingWordLists
	NoteSnippets
	ReadBack
	ReadForward
	ColumnNotes
	NewColumnNotesFile
	NewColumnNotes
	SaveColumnNotes
	SaveColumnNotesAs
	SaveColumnNoteToUL
	SaveColumnNoteToGoogleDrive
	CloseColumnNotes
	JoinColumnNotes
	ExtractHighlightsToColumnNotes
	ExtractColumnNotesToOutline
	ExtractHighlightsToVocabularyStudyGuide
	ExtractText
	JoinFiles
	HowToVideos
	Find
	Options
	ConfigureLibrary
	ScannedPageSize
	ScanOptimization
	SelectScanner
	ProductRegistration
	NewImageFile
	Close
	Print
	CreateAudioFile
	SelectAll
	FitToTextWidth
	FitToTextHeight
	FitToWidth
	FitToHeight
	FitToPage
	ZoomIn
	ZoomOut
	Zoom100
	ZoomMyZoom
	FileProperties
	ShowNotes
	ShowVoiceNotes
	ShowHighlights
	ShowCircles
	ShowCrossOut
	ShowBookmarks
	GetDefinition
	GetDefinitionRMB
	GetPicture
	GetPictureRMB
	GetSynonyms
	GetSynonymsRMB
	GetSyllables
	GetSyllablesRMB
	StartReadingRMB
	PauseReadingRMB
	NextPage
	PreviousPage
	ZoomRMB
	ZoomIn10RMB
	ZoomOut10RMB
	ZoomToMyZoomRMB
	Zoom75RMB
	Zoom100RMB
	Zoom200RMB
	Zoom300RMB
	Zoom400RMB
	Zoom500RMB
	DeleteNoteRMB
	SpellWord
	SpellWordRMB
	Footnote
	BubbleNote
	EditBubbleNote
	BubbleNoteRMB
	FillInTheBlanks
	CloseFootnote
	DeleteNote
	FootnoteRMB
	StickyNoteRMB
	TextNoteRMB
	VoiceNoteRMB
	CloseFootnoteRMB
	DeleteNoteRMB2
	OpenWithEditor
	Pronunciations
	Bookmarks
	BookmarksRMB
	AddEditHyperlink
	NewBrainstorm
	NewOutline
	StartWriting
	EditCopy
	EditCut
	EditPaste
	ScanDoubleSided
	GoToPage
	SetPageNumber
	PageThumbnail
	ImageFill
	ImageFillBlackAndWhite
	ImageFillColor
	ImageFillRMB
	ImageFillBlackRMB
	ImageFillWhiteRMB
	ImageFillColorPickerRMB
	ImageFillDarkBlueRMB
	ImageFillDarkGreenRMB
	ImageFillTealRMB
	ImageFillDarkRedRMB
	ImageFillDarkPurpleRMB
	ImageFillDarkYellowRMB
	ImageFillGrayRMB
	ImageFillDarkGrayRMB
	ImageFillBlueRMB
	ImageFillGreenRMB
	ImageFillLightBlueRMB
	ImageFillRedRMB
	ImageFillPinkRMB
	ImageFillYellowRMB
	Scan
	SuspendRecognition
	OpenFromGoogleDrive
	CopyToGoogleDrive
	LogoutOfGoogleDrive
	NoteOptions
	MyAccount
	TagLanguage
	LaunchTalkingCalculator
	BibliographyNotes
	NewBibliographyNotes
	OpenBibliographyNotes
	CloseBibliographyNotes
	SaveBibliographyNotes
	SaveBibliographyNotesAs
	SpeechToText
	GenerateBibliography
	ToggleLeftToolbar
	ToggleTopToolbar
	ToggleTopRibbon
	ChangeFocusGroup
	ShowFindBar
	IncreaseFontSizeOnePoint
	DecreaseFontSizeOnePoint
	SuperscriptSelectedText
	SubscriptSelectedText
	SwitchToNextDocument
	SwitchToNextDocumentAlternative
	ShowHelpPage
	ReadFastForward
	ReadRewind
	StartReadingAlternative
	FileMenuLibraryItemsSeparator
	FileMenuGoogleDriveItemsSeparator
	ScreenshotReader
	MathReader
	ImportFile
	ExportFile
	OpenWith
	OpenWithPDF2KES
	OpenWithTagKES
	SwitchUILanguage
	ExternalSupport
	SupportBrivodor
	SupportSelvovex
	SupportSensotec
	SupportLexima
	ReadBackward
	ToggleSpeechPaused
	SetFullPage
	SetDocumentView
	SetParagraph
	DictateText
	SetSentence
	ToggleLineIndicatorColor
	TranslateAloud
	SetWord
	ColorizeTabWord
	ColorizeMouseWord
	ReadTypingEcho
	ToggleMouseEcho
	BackForwardEcho
	ToggleTypingEcho
	ReadNote
	EditNote
	InsertWriteRecord
	ShowInstantHelpWindow
	SearchReplace
	CopyText
	CutText
	PasteText
	SelectAllText
	ChangeDocumentView
	ToggleWordHighlight
	NewFile
	OpenFile
	SaveFile
	PrintFile
	CloseFile
	InsertTab
	ShowHelpPage2
	ShowUndoOptions
	ShowSpeechCenter
	ExitApp
	RedoTextFormat
	LoadSystemBookshelf
	ShowCurrentBookmark
	ManageBookmarks
	ManageSpeechDictionary
	RestartReader
	HyperLinkInsert
	ToggleLineColorBackColor
	ToggleLineIndicator
	ToggleLineColor
	TTSReadAloudPause
	TTSFastRewind
	TTSFastForward
	TTSReadaHead
	TTSReadBack
	TTSRepeatLast
	ProofRead
	ShowHideDiagram
	ShowHideOutline
	FirstPage
	LastPage
	ProduceStudyGuide
	FileSend
	ViewBibliography
	AddZoneNote
	ViewImageNotes
	AddImgNote
	AnnotationPointer
	AnnotationStickyNote
	AnnotationLine
	AnnotationHighlightOn
	AnnotationCircle
	AnnotationTextBox
	AnnotationEraseSelected
	Pencil
	MarkerPen
	FeltTipMarker
	LineThinner
	LineThicker
	Eraser
	Highlighter
	ScreenCapture
	ReadingHighlighter
	Hyperlink
	EnableAutoSpell
	''' <summary>
	''' Declared last, so its value equals the number of members before it: ReadTheWeb is 0 and this
	''' one is 374. No member has a value above it.
	''' </summary>
	ButtonFeatureNotFound
End Enum

''' <summary>
''' Implicit values run from WritingFontFamily = 0 to ReadUnit = 6 in listing order.
''' </summary>
Public Enum ComboFeature
	WritingFontFamily
	WritingFontSize
	WritingTextAlignment
	Zoom
	WritingLineSpacing
	ReadMode
	ReadUnit
End Enum

''' <summary>
''' Numbered implicitly: None is 0, Erasor is 1 and CrossOut is 2. The colour entries Yellow through
''' Gray run 3 to 8, and RedCircle and BlueCircle are 9 and 10.
''' </summary>
Public Enum HighlighterFeature As Integer
	None 		'Clears highlighter Click
	Erasor		'Used for deleting highlights one piece at a time
	CrossOut
	Yellow
	Green
	Blue
	Pink
	Orange
	Gray
	RedCircle
	BlueCircle
End Enum
