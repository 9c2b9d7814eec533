Option Strict Off
Option Explicit On

''' <summary>
''' User log events of the dictionary lookups: the event numbers of the usage log and of the
''' network log messages (MSG_ID_xxx), which the usage reports read back.
''' </summary>
Public Enum g_USEREVENT As Short
	DICTIONARY_DEFINITIONS_WORD_LOOKUP = MSG_ID_DEFINITION          ' 307
	DICTIONARY_SYNONYM_WORD_LOOKUP = MSG_ID_SYNONYMS                ' 308
	DICTIONARY_WORD_ENTRY_NOT_FOUND = MSG_ID_DEFINITIONNOTFOUND     ' 326
	ENCARTA_WORD_LOOKUP = MSG_ID_DEFINITIONENCARTA                  ' 327
	DICTIONARY_SYNONYM_ENTRY_NOT_FOUND = MSG_ID_SYNONYMNOTFOUND     ' 328
End Enum

''' <summary>
''' Spell check languages: primary language ids (what GetPrimaryLangFromID gives), except US
''' English, which is the full id 1033 that the English spell checker keeps.
''' </summary>
Public Enum kLanguage As Short
	eEngUSA = 1033
	eFrench = LANG_FRENCH
	eGerman = LANG_GERMAN
	eSpanish = LANG_SPANISH
	eItalian = LANG_ITALIAN
	eDutch = LANG_DUTCH
	ePortuguese = LANG_PORTUGUESE
	eSwedish = LANG_SWEDISH
End Enum

''' <summary>Languages that have a reading voice of their own (language ids for InitVoiceInfo).</summary>
Public Enum eSpeakers As Short
	English = LANG_ENGLISH
	French = LANG_FRENCH
	Spanish = LANG_SPANISH
	German = LANG_GERMAN
	Dutch = LANG_DUTCH
	Italian = LANG_ITALIAN
	ChineseMandarin = &H804S    ' Chinese (PRC)
End Enum

''' <summary>
''' Default dictionary of each language (the dictionary numbers D0..D99 of the add-on dictionaries
''' key): the first number DictIsFor accepts for that language.
''' </summary>
Public Enum eLangEngn As Short
	FRENCH = 10
	SPANISH = 20
	DUTCH = 30
	GERMAN = 36
	ITALIAN = 42
End Enum

''' <summary>Pixel type of a scan (IImgCapture.PixelType): 0 black and white, 1 gray, 2 24-bit colour.</summary>
Public Enum IMGPROCPIXELTYPE As Short
	IMG_PXTYPE_BW = 0
	IMG_PXTYPE_GRAY = 1
	IMG_PXTYPE_COLOR = 2
End Enum

''' <summary>SubDocumentType of a sub-document window (as SubDocumentType and the SUBDOCTYPE_xxx constants).</summary>
Public Enum SUBDOCUMENT_TYPES As Short
	footnote = SubDocumentType.Footnote
	outline = SubDocumentType.splitScreenType
	review = SubDocumentType.ReviewDocument
	columnnote = SubDocumentType.Note
	bibnote = SubDocumentType.Bibliography
End Enum

''' <summary>Button groups of the legacy toolbars; the writing group is the one a text document shows.</summary>
Public Enum BUTTONGROUP As Short
	Writing_Button = TextFileType
End Enum

''' <summary>
''' Legacy toolbar features by button id, for EnableToolbarButton. (The lockable features are
''' FeatureLocks.Feature.)
''' </summary>
Public Enum FEATURE As Short
	BackgroundColor = BUTTONID_BACKCOLOR
End Enum
