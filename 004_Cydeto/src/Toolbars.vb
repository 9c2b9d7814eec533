Option Compare Text
Module Toolbars
	'OCR 8.17
	'********************************************************************************************************
	'This module will be hooking up all of the code used in the customizable toolbars and palettes.
	'This includes the main toolbar (and palettes), and the two "sub" toolbars.
	'
	'The toolbars and palettes are quite complex.  To create a new toolbar or palette is a fairly involved
	'process.  Look at the "tool(main/thumb/anno)barpopup.frm" forms to see some (practical) examples of
	'how to create new toolbars and palettes.
	'********************************************************************************************************
	
	Public gShowToolbarToggles As Boolean 'NOT IN MODULE
	''' <summary>
	''' Name of the setting that records whether toolbar toggles are shown. Its default is kept as
	''' the string "True", not as a Boolean.
	''' </summary>
	Public Const strRegViewKeyValueToggles As String = "ToolbarTogglesVisible"
	Public Const gTBTogglesDefault As String = "True"
	
	'********************************************************************************************************
	' There are 2 type of IDs used here:
	'  *) Toolbar button IDs (BUTTONID_xxx):
	'      These IDs define the image to be used for the toolbar buttons.
	'  *) Control IDs (CONTROLID_xxx):
	'      Control IDs are the objects (typically comboboxes) that are present
	'      on the toolbar/palette.  They define what gets drawn (combobox, button, etc),
	'      and when/how the toolbar/palette is sized.
	'********************************************************************************************************
	
	'Do NOT change this ID!!! Backwards compatibility.
	Public Const NUM_BUTTONS As Short = 59
	
	'Button IDs
	Public Const BUTTONID_NEW As Short = 1
	''' <summary>
	''' Button IDs run consecutively from 1 to 61. The font buttons start at 101, apart from that
	''' run.
	''' </summary>
	Public Const BUTTONID_OPEN As Short = 2
	Public Const BUTTONID_SAVE As Short = 3
	Public Const BUTTONID_PRINT As Short = 4
	Public Const BUTTONID_SCAN As Short = 5
	Public Const BUTTONID_BACK As Short = 6
	Public Const BUTTONID_READ As Short = 7
	Public Const BUTTONID_FORWARD As Short = 8
	Public Const BUTTONID_AUDIBLE As Short = 9
	Public Const BUTTONID_DEFINITION As Short = 10
	Public Const BUTTONID_SYNONYMS As Short = 11
	Public Const BUTTONID_SYLLABLES As Short = 12
	Public Const BUTTONID_SPELL As Short = 13
	Public Const BUTTONID_HELP As Short = 14
	Public Const BUTTONID_ERASE As Short = 15
	Public Const BUTTONID_YELLOW As Short = 16
	Public Const BUTTONID_GREEN As Short = 17
	Public Const BUTTONID_CYAN As Short = 18
	Public Const BUTTONID_MAGENTA As Short = 19
	Public Const BUTTONID_NOTE As Short = 20
	Public Const BUTTONID_STICKYNOTE As Short = 21
	Public Const BUTTONID_TEXT As Short = 22
	Public Const BUTTONID_CLOSE As Short = 23
	Public Const BUTTONID_VOICENOTE As Short = 24
	Public Const BUTTONID_DELETE As Short = 25
	Public Const BUTTONID_BOOKMARKS As Short = 26
	Public Const BUTTONID_PAGETHUMB As Short = 27
	Public Const BUTTONID_THUMBVIEW As Short = 28
	Public Const BUTTONID_SPELLCHECK As Short = 29
	Public Const BUTTONID_WORDPREDICTION As Short = 30
	Public Const BUTTONID_OPTIONS As Short = 31
	Public Const BUTTONID_MAGNIFY As Short = 32
	Public Const BUTTONID_READTHEWEB As Short = 33
	Public Const BUTTONID_BLANKS As Short = 34
	Public Const BUTTONID_NOTEOPTS As Short = 35
	Public Const BUTTONID_UNDERTEXT As Short = 36
	Public Const BUTTONID_ZONEEDIT As Short = 37
	Public Const BUTTONID_BACKCOLOR As Short = 38
	
	'********************************************************************************************************
	'These IDs (corresponding to annotation buttons) are being reused for WriterPlus.
	'Don't change them!
	Public Const BUTTONID_WORDPICTURE As Short = 39
	Public Const BUTTONID_TEACHERNOTE As Short = 40
	Public Const BUTTONID_PEACH As Short = 41
	Public Const BUTTONID_GRAY As Short = 42
	Public Const BUTTONID_CIRCLE_RED As Short = 43
	Public Const BUTTONID_CIRCLE_BLUE As Short = 44
	'********************************************************************************************************
	
	'Do NOT change these IDs!  They are used to determine if files contain user feedback.
	Public Const BUTTONID_EXTRACT_TEXT As Short = 45
	Public Const BUTTONID_EXTRACT_ANNS As Short = 46
	
	Public Const BUTTONID_HEADERFOOTER As Short = 47
	
	'Column note button
	Public Const BUTTONID_COLUMNNOTE As Short = 48
	
	Public Const BUTTONID_NOTESNIPPET As Short = 49
	
	'Don't change this either!  It is used to determine if files contain user feedback.
	Public Const BUTTONID_EXTRACT_ANNS_TOCOLNOTE As Short = 50
	
	Public Const BUTTONID_FLOATINGWORDLIST As Short = 51
	Public Const BUTTONID_ADDEDITHYPERLINK As Short = 52
	Public Const BUTTONID_ONLTRANSLATE As Short = 53
	Public Const BUTTONID_HUMANPRONUNCIATION As Short = 54
	''' <summary>
	''' This ID is listed in RemovedButtons, so the button appears in toolbars but not in palettes.
	''' </summary>
	Public Const BUTTONID_REMOVED1 As Short = 55
	Public Const BUTTONID_MYACCOUNT As Short = 56
	Public Const BUTTONID_IMAGEREADER As Short = 57
	Public Const BUTTONID_LAUNCH_APP1 As Short = 58
	Public Const BUTTONID_LAUNCH_APP2 As Short = 59
	Public Const BUTTONID_LANGUAGE_TAGGING As Short = 60
	Public Const BUTTONID_BIBLIOGRAPHYNOTE As Short = 61
	
	Public Const BUTTONID_FONTBOLD As Short = 101
	Public Const BUTTONID_FONTITALIC As Short = 102
	Public Const BUTTONID_FONTUNDERLINE As Short = 103
	
	'Control IDs
	Public Const CONTROLID_MODE As Short = 1
	''' <summary>
	''' Control IDs run from 1 to 15 and form a number space separate from the button IDs.
	''' </summary>
	Public Const CONTROLID_UNIT As Short = 2
	Public Const CONTROLID_WPM As Short = 3
	Public Const CONTROLID_ZOOM As Short = 4
	Public Const CONTROLID_PAGE As Short = 5
	Public Const CONTROLID_READINGBUTTONS As Short = 6
	Public Const CONTROLID_FONT As Short = 7
	Public Const CONTROLID_SIZE As Short = 8
	Public Const CONTROLID_STYLE As Short = 9
	Public Const CONTROLID_ALIGNMENT As Short = 10
	Public Const CONTROLID_SPACING As Short = 11
	Public Const CONTROLID_WRITINGBUTTONS As Short = 12
	Public Const CONTROLID_LANGUAGE As Short = 13
	Public Const CONTROLID_VOICE As Short = 14
	Public Const CONTROLID_WRITINGVIEW As Short = 15 'OCR11 - should go under Writing Toolbar ... used to append to Mode Label
	''' <summary>
	''' Equals the highest control ID, CONTROLID_WRITINGVIEW. Keep the two in step when adding a
	''' control.
	''' </summary>
	Private Const NUM_CONTROLS As Short = 15
	'********************************************************************************************************
	' The following IDs define all of the special cases.
	'********************************************************************************************************
	Public Const SPECIALID_COUNT As Short = 6
	''' <summary>
	''' A special ID becomes 1000 plus its value; for example, SPECIALID_PAUSE 4 gives 1004, which
	''' is above every button ID (the highest is 103). SPECIALID_COUNT matches the highest special
	''' ID, 6.
	''' </summary>
	Public Const SPECIALID_OFFSET As Short = 1000 'ID + OFFSET = SPECIALID
	Public Const SPECIALID_CANCEL As Short = 1
	Public Const SPECIALID_SCANCOLOR As Short = 2
	Public Const SPECIALID_CANCELCOLOR As Short = 3
	Public Const SPECIALID_PAUSE As Short = 4
	Public Const SPECIALID_SILENT As Short = 5
	Public Const SPECIALID_EDITTEACHERNOTE As Short = 6
	
	'********************************************************************************************************
	' These values are used to check for toolbar configurations in DALNELIO file
	'********************************************************************************************************
	Private Const DOC_TB_TAG As String = "WinV10DocTB"
	
	'********************************************************************************************************
	' These variables are used when resizing controls on the toolbars/palettes
	'********************************************************************************************************
	Private Const CONTROLS_TOP As Short = 4
	Private Const CONTROLS_LEFT As Short = 4
	Private Const CONTROLS_HORIZ_SPACING As Short = 7
	Private Const CONTROLS_VERT_SPACING As Short = 4
	Private Const CONTROLS_BARHEIGHT As Short = 27
	
	''' <summary>
	''' Both variables are Short, because the As clause covers each name in the list.
	''' </summary>
	Private ControlBarsLastPos, ControlBarsLastDim As Short
	
	'********************************************************************************************************
	' The RemovedButtons array contains all of the buttons that will not be displayed
	' in the Palettes, and only in the Toolbars.
	'********************************************************************************************************
	Public RemovedButtons() As Short = New Short() {BUTTONID_REMOVED1}
	
	''' <summary>
	''' These arrays have no size here and are Nothing until assigned.
	''' </summary>
	Public ButtonKeys() As String
	Public SpecialKeys() As String
	'********************************************************************************************************
	' FUNCTION: DocContainsToolbarInfo
	' PURPOSE:  This function checks the tag of the document to find if it contains
	'           configuration information.  On the app side, this check is made so that
	'           if the default file does not exist, we can put up a message box telling
	'           the user to check that file.
	' INPUTS:   1) DocTag - Index of the document to load the tag from.
	'********************************************************************************************************
	Public Function DocContainsToolbarInfo(ByVal DocTag As Short) As Boolean
		' Errors are asserted and resumed. The result stays False unless the tag lookup returns a
		' non-empty value.
		On Error GoTo Err_Handler
		' Variable to hold return result
		Dim bRetCode As Boolean
		
		Dim strTBtag As String
		
		' Until we find the configuration information, we will assume it is missing
		bRetCode = False
		
		' If the passed document doesn't exist, exit.
		If Document(DocTag).DALNELIOFile Is Nothing Then
			DocContainsToolbarInfo = bRetCode
			Exit Function
		End If
		
		'******************************************************************************
		' Check to see that document has configuration information stored int the tag.
		'******************************************************************************
		strTBtag = GetPropValueFromTag(Document(DocTag).DALNELIOFile.Tag, DOC_TB_TAG)
		' Any non-empty value counts as toolbar information, and its contents are not checked
		' here. A Nothing result also equals "" in this comparison.
		If strTBtag = "" Then
			
			DocContainsToolbarInfo = bRetCode
			Exit Function
		Else
			bRetCode = True
		End If
		
		'******************************************************************************
		' Successful exit
		'******************************************************************************
		DocContainsToolbarInfo = bRetCode
		Exit Function
		
		'******************************************************************************
		' Error Handler
		'******************************************************************************
Err_Handler: 
		Call Assert(False, "Toolbars::DocContainsToolbarInfo()")
		Resume Next
	End Function
End Module
