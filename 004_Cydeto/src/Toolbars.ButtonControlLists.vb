Option Strict Off
Option Explicit On
Option Compare Text

''' <summary>
''' Button and control lists of the customizable toolbars: the list item of an ID is the image key
''' of its button (keys of the toolbar image lists), and the same name keys its saved position.
''' </summary>
Partial Module Toolbars

	' Image keys by button ID (index 0 unused); ID 55 (BUTTONID_REMOVED1) keeps its old key.
	Private ReadOnly DefaultButtonKeys() As String = {"", _
		"New", "Open", "Save", "Print", "Scan", "Back", "Read", "Forward", "Audible", "Definition", _
		"Synonyms", "Syllables", "Spell", "Help", "Erase", "Yellow", "Green", "Cyan", "Magenta", "Note", _
		"StickyNote", "Text", "Close", "VoiceNote", "Delete", "Bookmarks", "Pagethumbnail", "ThumbNailView", "SpellCheck", "WordPrediction", _
		"Options", "Magnify", "ReadTheWeb", "FillInTheBlanks", "NoteOptions", "EditUnderlyingText", "ZoneEditor", "BackColor", "Picture", "Teacher", _
		"Peach", "Gray", "RedCircle", "BlueCircle", "ExtractText", "ExtractAnns", "HeaderFooter", "ColumnNote", "NoteSnippet", "ExtractToColNote", _
		"FloatingWordList", "Hyperlink", "Translate", "HumanPronunciation", "Assignments", "MyAccount", "ImageReader", "AppButton1_VBLM", "AppButton2_VBLM"}

	' Image keys by control ID (index 0 unused), in CONTROLID_xxx order.
	Private ReadOnly DefaultControlKeys() As String = {"", _
		"ReadMode", "ReadUnit", "WPM", "Zoom", "Page", "ReadingButtons", "Font", "FontSize", "FontStyle", _
		"Alignment", "Spacing", "WritingButtons", "Language", "ReadingVoice", "WritingView"}

	''' <summary>Name of the button set being saved or loaded; "" when none.</summary>
	Public gButtonSetName As String = ""

	' Separator flags of the two button bars, by button position.
	Private TBSeparators(1) As List(Of Short)

	Public Function GetButtonListCount() As Short
		Return NUM_BUTTONS
	End Function

	Public Function GetControlListCount() As Short
		Return NUM_CONTROLS
	End Function

	''' <summary>List item (image key) of a button ID; ButtonKeys, when loaded, overrides the defaults.</summary>
	Public Function GetButtonListItem(ByVal ButtonID As Short) As String
		If ButtonKeys IsNot Nothing AndAlso ButtonID >= 0 AndAlso ButtonID <= UBound(ButtonKeys) AndAlso ButtonKeys(ButtonID) <> "" Then
			Return ButtonKeys(ButtonID)
		End If
		If ButtonID < 1 Or ButtonID > UBound(DefaultButtonKeys) Then Return ""
		Return DefaultButtonKeys(ButtonID)
	End Function

	Public Function GetControlListItem(ByVal ControlID As Short) As String
		If ControlID < 1 Or ControlID > UBound(DefaultControlKeys) Then Return ""
		Return DefaultControlKeys(ControlID)
	End Function

	''' <summary>
	''' Key under which item nItem of toolbar nTBID keeps its position: the list item of the button
	''' (bars 0, 1) or control (bars 2, 3). Removed buttons have no key.
	''' </summary>
	Public Function GetButtonRegKey(ByVal nTBID As Short, ByVal nItem As Short) As String
		If nTBID <= 1 Then
			If Array.IndexOf(RemovedButtons, nItem) >= 0 Then Return ""
			Return GetButtonListItem(nItem)
		End If
		Return GetControlListItem(nItem)
	End Function

	''' <summary>True when a separator follows position nPos on button bar nTBID (0 or 1).</summary>
	Public Function GetTBSeparatorEnabled(ByVal nTBID As Short, ByVal nPos As Short) As Boolean
		If nTBID < 0 Or nTBID > 1 Then Return False
		If TBSeparators(nTBID) Is Nothing Then Return False
		Return TBSeparators(nTBID).Contains(nPos)
	End Function

	Public Sub SetTBSeparatorEnabled(ByVal nTBID As Short, ByVal nPos As Short, ByVal bEnabled As Boolean)
		If nTBID < 0 Or nTBID > 1 Then Exit Sub
		If TBSeparators(nTBID) Is Nothing Then TBSeparators(nTBID) = New List(Of Short)
		TBSeparators(nTBID).Remove(nPos)
		If bEnabled Then TBSeparators(nTBID).Add(nPos)
	End Sub

	Public Function GetButtonSetName() As String
		Return gButtonSetName
	End Function

	''' <summary>Applies the named button set (menu Apply Toolbar Set, user profiles).</summary>
	Public Sub LoadButtonSetFromMenu(ByVal sSetName As String)
		If sSetName = "" Then Exit Sub
		Using f As New frmToolbars
			f.ApplyButtonSet(sSetName)
		End Using
	End Sub

End Module
