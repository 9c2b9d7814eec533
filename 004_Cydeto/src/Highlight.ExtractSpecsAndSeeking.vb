' Loads, edits and saves the extraction settings of eight highlighter slots held in
' highlightExtractSpec(1 To 8): caption, color, enable flag, indent, column and insert template.
' ExtractionInsertionByColor expands a slot's insert template into the numbered label for one
' extracted passage. It uses each slot's running Counter and arrStrPrefix, so labels from
' shallower indents can be reused, and formatAutoNumber with the RomanConvert table that
' initRomanConvert must fill first. Counters keep growing across calls until
' ResetInsertionCounters clears them. The rest of the module finds the next bookmark, footnote,
' sound or language tag from a position in a document.
Option Strict Off
Option Explicit On

Partial Module Highlight

	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'' Highlight Extract: Initialize for just one
	Private Sub initHighlightSpec(ByRef n As Short, ByVal ColorNumber As Short, ByRef regKeyPrefix As String)
		'' initHighlightNames must be called first
		highlightExtractSpec(n).RGBColor = viewerModule.GetColor(ColorNumber)


		' Slots 1–6 get a default indent of 0.5 more per level and a default template (Roman,
		' letter, digit, lower letter, bracketed forms). Slots above 6 default to no indent and an
		' empty template.
		Select Case n
			Case Is > 6
				highlightExtractSpec(n).indent = Val(GetFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", regKeyPrefix & "Indent", 0.0))
				highlightExtractSpec(n).insert = GetFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", regKeyPrefix & "Insert", "")
			Case 1
				highlightExtractSpec(n).indent = Val(GetFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", regKeyPrefix & "Indent", 0.0))
				highlightExtractSpec(n).insert = GetFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", regKeyPrefix & "Insert", "%I. ")
			Case 2
				highlightExtractSpec(n).indent = Val(GetFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", regKeyPrefix & "Indent", 0.5))
				highlightExtractSpec(n).insert = GetFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", regKeyPrefix & "Insert", "%A. ")
			Case 3
				highlightExtractSpec(n).indent = Val(GetFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", regKeyPrefix & "Indent", 1.0))
				highlightExtractSpec(n).insert = GetFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", regKeyPrefix & "Insert", "%1. ")
			Case 4
				highlightExtractSpec(n).indent = Val(GetFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", regKeyPrefix & "Indent", 1.5))
				highlightExtractSpec(n).insert = GetFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", regKeyPrefix & "Insert", "%a. ")
			Case 5
				highlightExtractSpec(n).indent = Val(GetFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", regKeyPrefix & "Indent", 2.0))
				highlightExtractSpec(n).insert = GetFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", regKeyPrefix & "Insert", "(%1) ")
				' A stored "%(1) " is reordered to "(%1) ": Substring(2) leaves "1) " and "(%" is
				' put back in front.
				If Left(highlightExtractSpec(n).insert, 2) = "%(" Then
					highlightExtractSpec(n).insert = highlightExtractSpec(n).insert.Substring(2)
					highlightExtractSpec(n).insert = "(%" & highlightExtractSpec(n).insert
				End If
			' Besides 6, this branch also catches n of 0 or below, because the Is > 6 case is
			' tested first.
			Case Else
				highlightExtractSpec(n).indent = Val(GetFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", regKeyPrefix & "Indent", 2.5))
				highlightExtractSpec(n).insert = GetFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", regKeyPrefix & "Insert", "(%a) ")
				If Left(highlightExtractSpec(n).insert, 2) = "%(" Then
					highlightExtractSpec(n).insert = highlightExtractSpec(n).insert.Substring(2)
					highlightExtractSpec(n).insert = "(%" & highlightExtractSpec(n).insert
				End If
		End Select
		' For example "%I." becomes "%I. ", while the empty default of slots 7 and 8 becomes a
		' single space.
		If highlightExtractSpec(n).insert IsNot Nothing Then
			If highlightExtractSpec(n).insert.EndsWith(" ") Then
			Else
				'' trailing space is always inserted automatically
				highlightExtractSpec(n).insert &= " "
			End If
		End If


		' Slots 1–6 default to enabled and slots 7–8 to disabled. Only a stored value of exactly 1
		' reads as enabled.
		If n < 7 Then
			'' Highlights
			highlightExtractSpec(n).Enabled = (GetIntFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", regKeyPrefix & "Enable", 1) = 1)
		Else
			highlightExtractSpec(n).Enabled = (GetIntFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", regKeyPrefix & "Enable", 0) = 1)
		End If

		' A negative Order makes ExtractionInsertionByColor treat the next passage as a new line
		' and reset the counters of deeper slots.
		highlightExtractSpec(n).Order = -1
		' Default column is 2 for slot 2, 3 for slot 3 and 1 for every other slot. CShort raises
		' an error if the stored text is not numeric.
		Select Case n
			Case 2
				highlightExtractSpec(n).colNum = CShort(GetFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", regKeyPrefix & "ColNum", 2))
			Case 3
				highlightExtractSpec(n).colNum = CShort(GetFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", regKeyPrefix & "ColNum", 3))
			Case Else
				highlightExtractSpec(n).colNum = CShort(GetFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", regKeyPrefix & "ColNum", 1))
		End Select
	End Sub
	''' <summary>
	''' Each caption falls back to a localized message when no name is stored in the preferences.
	''' </summary>
	Sub initHighlightNames()
		initHighlightSpecRegKeyPrefix()

		highlightExtractSpec(1).highlightCaption = GetFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", "YellowHighlightName", GetMsg(8832)) '' Yellow
		highlightExtractSpec(2).highlightCaption = GetFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", "GreenHighlightName", GetMsg(8816)) '' Green
		highlightExtractSpec(3).highlightCaption = GetFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", "CyanHighlightName", GetMsg(8813)) '' Cyan
		highlightExtractSpec(4).highlightCaption = GetFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", "MagentaHighlightName", GetMsg(8818)) '' Magenta
		highlightExtractSpec(5).highlightCaption = GetFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", "PeachHighlightName", GetMsg(8817)) '' Peach
		highlightExtractSpec(6).highlightCaption = GetFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", "GrayHighlightName", GetMsg(8815)) '' Gray
		highlightExtractSpec(7).highlightCaption = GetFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", "RedCircleName", GetMsg(8819)) '' Red Circle
		highlightExtractSpec(8).highlightCaption = GetFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", "BlueCircleName", GetMsg(8812)) '' Blue Circle
	End Sub
	''' <summary>
	''' The flag makes repeated calls cheap. Settings are read only once, so later changes must go
	''' through the set* methods to update both memory and the file.
	''' </summary>
	Sub initHighlightExtract()
		If highlightExtractInitialized Then
			Exit Sub
		End If

		initHighlightSpec(1, 14, "YellowHighlight") '' DARK_YELLOW
		initHighlightSpec(2, 10, "GreenHighlight") '' DARK_GREEN
		initHighlightSpec(3, 11, "CyanHighlight") '' DARK_CYAN
		initHighlightSpec(4, 13, "MagentaHighlight") '' DARK_MAGENTA
		initHighlightSpec(5, 17, "PeachHighlight") '' Dark Peach
		initHighlightSpec(6, 19, "GrayHighlight") '' DARK_GRAY
		initHighlightSpec(7, 12, "RedCircle") '' DARK_RED
		initHighlightSpec(8, 9, "BlueCircle") '' DARK_BLUE

		highlightExtractInitialized = True
	End Sub


	''' <summary>
	''' Clears the per-level label cache that the %u code reads, so no label from an earlier run
	''' leaks into a new one.
	''' </summary>
	Private Sub initUsedPrefixes()
		Dim index As Short
		For index = 0 To (arrStrPrefix.Length - 1)
			arrStrPrefix(index) = ""
		Next index
	End Sub
	''' <summary>
	''' Finds the first slot of 1–8 whose color matches. An unknown color falls back to slot 1
	''' rather than failing.
	''' </summary>
	Private Function extractIndexForColor(ByRef RGBColor As Integer) As Short
		Dim i As Short
		extractIndexForColor = 1
		For i = 1 To 8
			If highlightExtractSpec(i).RGBColor = RGBColor Then
				extractIndexForColor = i
				Exit For
			End If
		Next
	End Function

	Sub UpdateHighlightMenuCaptions() ''set the text for the highlighter and extract menus
		' Captions are reread before SetHighlighterNames so the menus show the stored names.
		initHighlightNames()
		SetHighlighterNames()

	End Sub

	Function getHighlightName(ByRef highlightIndex As Short) As String
		getHighlightName = highlightExtractSpec(highlightIndex).highlightCaption
	End Function

	Sub setHighlightName(ByRef highlightIndex As Short, ByRef NewName As String)
		highlightExtractSpec(highlightIndex).highlightCaption = NewName
		SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", highlightExtractSpec(highlightIndex).regKeyPrefix & "Name", NewName)
	End Sub

	Function getHighlightEnableInt(ByRef highlightIndex As Short) As Short
		If highlightExtractSpec(highlightIndex).Enabled Then
			getHighlightEnableInt = 1
		Else
			getHighlightEnableInt = 0
		End If
	End Function

	''' <summary>
	''' Any nonzero value enables the slot, but the raw value is saved. Only a saved 1 reads back as
	''' enabled, so callers should pass 0 or 1.
	''' </summary>
	Sub setHighlightEnableInt(ByRef highlightIndex As Short, ByRef newVal As Short)
		If newVal = 0 Then
			highlightExtractSpec(highlightIndex).Enabled = False
		Else
			highlightExtractSpec(highlightIndex).Enabled = True
		End If
		SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", highlightExtractSpec(highlightIndex).regKeyPrefix & "Enable", CStr(newVal))
	End Sub

	Function getHighlightCol(ByRef highlightIndex As Short) As String
		getHighlightCol = CStr(highlightExtractSpec(highlightIndex).colNum)
	End Function

	Sub setHighlightCol(ByRef highlightIndex As Short, ByRef colNum As Short) ''this is a integer value 1 or 2 or 3
		highlightExtractSpec(highlightIndex).colNum = colNum
		Dim colStr As String = Str(colNum)
		SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", highlightExtractSpec(highlightIndex).regKeyPrefix & "ColNum", colStr)
	End Sub

	Function getHighlightInsert(ByRef highlightIndex As Short) As String
		getHighlightInsert = highlightExtractSpec(highlightIndex).insert
	End Function

	Sub setHighlightInsert(ByRef highlightIndex As Short, ByRef insert As String)
		highlightExtractSpec(highlightIndex).insert = insert
		SaveQstrToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", highlightExtractSpec(highlightIndex).regKeyPrefix & "Insert", insert)
	End Sub

	Function getHighlightIndent(ByRef highlightIndex As Short) As Double
		getHighlightIndent = highlightExtractSpec(highlightIndex).indent
	End Function

	''' <summary>
	''' Val in initHighlightSpec reads only a period as the decimal point, so the saved text is kept
	''' in that form.
	''' </summary>
	Sub setHighlightIndent(ByRef highlightIndex As Short, ByRef indent As Double)
		highlightExtractSpec(highlightIndex).indent = indent
		Dim ind As String = Replace(Str(indent), ",", ".")
		SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", highlightExtractSpec(highlightIndex).regKeyPrefix & "Indent", ind)
	End Sub

	''' <summary>
	''' The indent in inches is scaled by 1440, so 0.5 gives 720 and the default 2.5 gives 3600.
	''' </summary>
	Private Function LeftIndentForColor(ByRef extractIndex As Short) As Integer
		Dim indentinches As Double
		indentinches = highlightExtractSpec(extractIndex).indent

		LeftIndentForColor = CInt(indentinches * 1440)
	End Function

	''' <summary>
	''' The first slot whose color matches decides. A color that no slot uses reports False.
	''' </summary>
	Function ExtractHighlightEnabled(ByRef RGBColor As Integer) As Boolean
		Dim i As Short
		ExtractHighlightEnabled = False
		For i = 1 To 8
			If highlightExtractSpec(i).RGBColor = RGBColor Then
				ExtractHighlightEnabled = highlightExtractSpec(i).Enabled
				Exit For
			End If
		Next i
	End Function

	''' <summary>
	''' A negative index matches any color. Other indexes must lie within the array bounds.
	''' </summary>
	Function HighlightIndexColorMatches(index As Short, color As Integer)
		If index < 0 Then
			Return True
		End If
		Return highlightExtractSpec(index).RGBColor = color
	End Function


	''' <summary>
	''' Builds the label for one passage of slot n. Codes in the template: %% gives %, %1 %i %I %a
	''' %A give the slot's counter in that style, %p gives the page number, and %u gives the label
	''' last built by the enabled level just to the left. Any other %x is copied as is.
	''' </summary>
	Private Function ExtractionInsertionByColor(ByRef n As Short, ByVal PageNum As Integer) As String
		On Error GoTo L2
		Dim i As Short
		Dim delimPos, nextDelimPos As Short
		Dim prefix As String
		Dim numberOfColorsOnLeft As Short
		Dim extractIndent As Double

		prefix = highlightExtractSpec(n).insert

		ExtractionInsertionByColor = ""

		extractIndent = highlightExtractSpec(n).indent
		' When a new line starts, only the slots indented further right than this one restart
		' their numbering. Shallower and equal levels keep counting.
		If highlightExtractSpec(n).Order < 0 Then
			'' This is a new line for this highlighter
			For i = 1 To 8
				If (extractIndent < highlightExtractSpec(i).indent) Then
					highlightExtractSpec(i).Counter = 0
				End If
			Next
		End If
		' Counts the enabled slots with a smaller indent. This count is this slot's depth and
		' picks its entry in arrStrPrefix.
		numberOfColorsOnLeft = 0
		For i = 1 To 8
			If highlightExtractSpec(i).Enabled Then
				If (extractIndent > highlightExtractSpec(i).indent) Then
					numberOfColorsOnLeft = numberOfColorsOnLeft + 1
				End If
			End If
		Next i

		' The counter is bumped before formatting, so the first passage of a level shows 1, I, A
		' or a.
		highlightExtractSpec(n).Counter = highlightExtractSpec(n).Counter + 1

		'' now build up the result first by scanning for special codes in prefix string
		delimPos = InStr(prefix, "%")
		If delimPos = 0 Then
			ExtractionInsertionByColor = prefix
		Else
			' Text before the first % is copied unchanged.
			ExtractionInsertionByColor = Left(prefix, delimPos - 1)
			' Trace with template "%A. " and counter 2: delimPos 1, no further %, "A" gives "B",
			' then the tail from position 3 adds ". ", so the result is "B. ".
			Do While delimPos > 0 And Len(prefix) > delimPos
				nextDelimPos = InStr(delimPos + 1, prefix, "%")
				If nextDelimPos = delimPos + 1 Then
					ExtractionInsertionByColor = ExtractionInsertionByColor & "%"
					delimPos = nextDelimPos
					nextDelimPos = InStr(delimPos + 1, prefix, "%")
				Else
					Dim ch As String
					ch = Mid(prefix, delimPos + 1, 1)
					If ch = "1" Or ch = "i" Or ch = "I" Or ch = "a" Or ch = "A" Then
						ExtractionInsertionByColor = ExtractionInsertionByColor & formatAutoNumber(highlightExtractSpec(n).Counter, ch)
					ElseIf ch = "p" Or ch = "P" Then
						' Str keeps the leading space it gives positive numbers, so page 12 is
						' inserted as " 12".
						ExtractionInsertionByColor = ExtractionInsertionByColor & Str(PageNum)
					ElseIf ch = "u" Or ch = "U" Then
						' At depth 0 there is no level to the left, so %u adds nothing.
						If numberOfColorsOnLeft > 0 Then
							ExtractionInsertionByColor = ExtractionInsertionByColor & arrStrPrefix(numberOfColorsOnLeft - 1)
						End If
					Else
						ExtractionInsertionByColor = ExtractionInsertionByColor & Mid(prefix, delimPos, 2)
					End If
				End If
				' Copies the literal text between this two-character code and the next %.
				If nextDelimPos > delimPos + 2 Then
					ExtractionInsertionByColor = ExtractionInsertionByColor & Mid(prefix, delimPos + 2, nextDelimPos - (delimPos + 2))
				End If
				If nextDelimPos = 0 Then
					If Len(prefix) > (delimPos + 2) Then
						ExtractionInsertionByColor = ExtractionInsertionByColor & Mid(prefix, delimPos + 2) ''add the rest of the string
					End If
				End If

				delimPos = nextDelimPos
			Loop
		End If
		' The label is stored trimmed under this depth for deeper levels to reuse through %u. An
		' empty result leaves the earlier entry in place.
		If Len(ExtractionInsertionByColor) Then
			arrStrPrefix(numberOfColorsOnLeft) = ExtractionInsertionByColor.TrimEnd()
		End If
		Exit Function
' After the assert, Resume Next continues with the line after the failing one, so a partial label
' can still be returned.
L2:
		Assert(False, "ExtractionInsertionByColor")
		Resume Next
	End Function


	''' <summary>
	''' Restarts numbering at zero for all eight slots and clears their extracted text, ready for a
	''' fresh extraction run.
	''' </summary>
	Private Sub ResetInsertionCounters()
		Dim i As Short

		For i = 1 To 8
			highlightExtractSpec(i).Counter = 0
			highlightExtractSpec(i).extractedFText = ""
		Next i
	End Sub

	''' <summary>
	''' Rows run from large to small values, each with the subtractive pair just below it. In the
	''' last row the pair repeats I, but it never applies because the loop above it has already
	''' brought n below 1.
	''' </summary>
	Private Sub initRomanConvert()
		RomanConvert(0).postValue = 1000
		RomanConvert(0).postLetter = "M"
		RomanConvert(0).preValue = 900
		RomanConvert(0).preLetter = "CM"

		RomanConvert(1).postValue = 500
		RomanConvert(1).postLetter = "D"
		RomanConvert(1).preValue = 400
		RomanConvert(1).preLetter = "CD"

		RomanConvert(2).postValue = 100
		RomanConvert(2).postLetter = "C"
		RomanConvert(2).preValue = 90
		RomanConvert(2).preLetter = "XC"

		RomanConvert(3).postValue = 50
		RomanConvert(3).postLetter = "L"
		RomanConvert(3).preValue = 40
		RomanConvert(3).preLetter = "XL"

		RomanConvert(4).postValue = 10
		RomanConvert(4).postLetter = "X"
		RomanConvert(4).preValue = 9
		RomanConvert(4).preLetter = "IX"

		RomanConvert(5).postValue = 5
		RomanConvert(5).postLetter = "V"
		RomanConvert(5).preValue = 4
		RomanConvert(5).preLetter = "IV"

		RomanConvert(6).postValue = 1
		RomanConvert(6).postLetter = "I"
		RomanConvert(6).preValue = 1
		RomanConvert(6).preLetter = "I"
	End Sub


	''' <summary>
	''' Returns n as Roman numerals (i, I), letters (a, A) or plain digits for any other format
	''' character. Case follows the format character.
	''' </summary>
	Private Function formatAutoNumber(ByVal n As Short, ByVal fmtStr As String) As String
		Dim sTemp As String = ""
		On Error GoTo L0
		Dim i As Short
		Dim alphaChar1, alphaChar2 As Short

		If fmtStr = "i" Or fmtStr = "I" Then
			' Only 1 to 3998 becomes Roman. Larger values fall back to Str with its leading space,
			' and 0 or less gives an empty string because the loop stops after one pass.
			If n < 3999 Then
				i = 0
				sTemp = ""
				' Trace for 14: rows down to L add nothing, X takes 10 leaving 4, IX does not fit,
				' and the V row's IV takes 4, giving "XIV".
				Do
					'' this loop was copied from 1986 MS BASIC manual page VII-53
					Do While n >= RomanConvert(i).postValue
						sTemp = sTemp & RomanConvert(i).postLetter
						n = n - RomanConvert(i).postValue
					Loop
					If n >= RomanConvert(i).preValue Then
						sTemp = sTemp & RomanConvert(i).preLetter
						n = n - RomanConvert(i).preValue
					End If
					i = i + 1
				Loop Until n < 1
				If fmtStr = "i" Then
					formatAutoNumber = LCase(sTemp)
				Else
					formatAutoNumber = sTemp
				End If
			Else
				formatAutoNumber = Str(n)
			End If
		ElseIf fmtStr = "a" Or fmtStr = "A" Then
			' Values 1 to 26 map to A to Z.
			If n < 27 Then
				sTemp = Chr(64 + n)
			ElseIf n < 676 Then
				alphaChar1 = n \ 26
				alphaChar2 = n Mod 26
				If alphaChar2 > 0 Then
					sTemp = Chr(64 + alphaChar1) & Chr(64 + alphaChar2)
				Else
					sTemp = Chr(64 + alphaChar1 - 1) & "Z"
				End If
			Else
				sTemp = Str(n)
			End If
			If fmtStr = "a" Then
				formatAutoNumber = LCase(sTemp)
			Else
				formatAutoNumber = sTemp
			End If
		Else
			' Trim strips the sign space Str puts before positive numbers.
			formatAutoNumber = Trim(Str(n))
		End If
		Exit Function
L0:
		Assert(False, "formatAutoNumber")
		Resume Next
	End Function

	''' <summary>
	''' The global selection is updated before any check, so deselecting, or a call with no valid
	''' document, still clears it.
	''' </summary>
	Sub SelectFootnote(ByVal ActiveTag As Short, ByVal selNoteID As Integer, ByVal BeingSelected As Boolean)
		Dim n As Short
		On Error GoTo L0

		If BeingSelected Then
			gSelectedFootnoteID = selNoteID
		Else
			gSelectedFootnoteID = -1
		End If
		If ActiveTag <= 0 Then
			Exit Sub
		End If
		CheckNoteStatus(ActiveTag)
		If Not GetImageControlVisible(Document(ActiveTag).ImageControl) Then
			Exit Sub
		End If
		If Document(ActiveTag).ShowNoteAnns Then
			n = NoteIndexOfID(ActiveTag, CShort(selNoteID))
			' Both the 0 returned for a bad document tag and the -1 for an unknown ID stop here.
			If n <= 0 Then
				Exit Sub
			End If
			If Not Document(ActiveTag).ObjectInArrayIsEmpty(5, n) Then
				If BeingSelected Then
					' The ID is set again after StopReadingAndClearHighlights, so the selection
					' ends on this note whatever that call did to it.
					StopReadingAndClearHighlights()
					gSelectedFootnoteID = selNoteID
				End If
				If Document(ActiveTag).GetNoteType(n) = 1 Then
					ImgControlSelectAnchor(ActiveTag, True, selNoteID, BeingSelected)
				End If
			End If
		End If
		Exit Sub
L0:
		Assert(False, "SelectFootnote")
		Resume Next
	End Sub

	''' <summary>
	''' Returns the 1-based position of the note with this ID, -1 when no note has it, or 0 when the
	''' document tag is not positive.
	''' </summary>
	Function NoteIndexOfID(ByVal DocTag As Short, ByVal ID As Short) As Short
		Dim i As Short
		If DocTag <= 0 Then
			Exit Function
		End If

		NoteIndexOfID = -1 '' if none matches must return negative, since only pos vals have any meaning
		With Document(DocTag)
			For i = 1 To .GetNumNotes()
				If .GetNoteIdent(i) = ID Then
					NoteIndexOfID = i
					Exit For
				End If
			Next i
		End With
	End Function


	''' <summary>
	''' Returns the nearest bookmark on the current page that lies strictly after Pos, in viewer
	''' index terms. 1000000000 means none, including when no page is loaded.
	''' </summary>
	Function NextBookmarkPosInImage(ByVal DocTag As Short, ByVal Pos As Integer) As Integer
		On Error GoTo L0
		Dim bookmark, nbp As Integer
		Dim num As Short
		Dim pageNum As Integer

		With Document(DocTag)
			nbp = 1000000000

			If Not (.CurrentPage Is Nothing) Then
				UncacheBookmarks(DocTag)

				pageNum = .CurrentPage.PageNumber
				' Bookmarks store OCR positions, so Pos is converted before comparing and the
				' winner is converted back afterwards.
				Pos = OCRIndexFromVirIndex(Pos)
				For bookmark = 1 To .GetNumBookmarks()
					If .GetBookmarkPage(bookmark) = pageNum Then
						If .GetBookmarkPosition(bookmark) > Pos Then
							If .GetBookmarkPosition(bookmark) < nbp Then
								nbp = .GetBookmarkPosition(bookmark)
							End If
						End If
					End If
				Next
			End If
		End With
		If nbp = 1000000000 Then
			NextBookmarkPosInImage = 1000000000
		Else
			num = 0
			NextBookmarkPosInImage = VirIndexFromOCRIndex(nbp, num)
		End If
		Exit Function
L0:
		Assert(False, "NextBookmarkPosInImage")
		Resume Next

	End Function

	''' <summary>
	''' Each NextXxxPosInText helper passes its own fixed pair of tag bounds to NextTagPosInText.
	''' The footnote pair is also used by NextEmptyFootnoteOrSoundPosInText.
	''' </summary>
	Function NextBookmarkPosInText(ByVal DocTag As Short, ByRef Pos As Integer, ByRef Start As Boolean, ByRef ntag As Integer, ByRef ltag As Integer) As Integer
		NextBookmarkPosInText = NextTagPosInText(Pos, Start, ntag, ltag, 1073741824, 1073742848, DocTag, 0)
	End Function

	Function NextFootnotePosInText(ByVal DocTag As Short, ByVal Pos As Integer, ByVal Start As Boolean, ByRef ntag As Integer, ByRef ltag As Integer, ByVal maxPos As Integer) As Integer
		NextFootnotePosInText = NextTagPosInText(Pos, Start, ntag, ltag, 536870912, 536871936, DocTag, maxPos)
	End Function

	''' <summary>
	''' Steps forward until it reaches a footnote or sound tag whose content is empty, and returns
	''' that position. It returns 1000000000 when neither kind remains.
	''' </summary>
	Function NextEmptyFootnoteOrSoundPosInText(ByVal Pos As Integer, ByRef Start As Boolean, ByRef DocTag As Short) As Integer
		On Error GoTo L1
		Dim ntag As Integer
		Dim ltag As Integer
		Dim sndTag As Integer
		Dim nfp, sp As Integer

		With Document(DocTag)
			Do
				nfp = NextTagPosInText(Pos, Start, ntag, ltag, 536870912, 536871936, DocTag, 0)
				sp = NextTagPosInText(Pos, Start, sndTag, ltag, 805306368, 805307392, DocTag, 0)
				' The nearer of the two tag kinds is examined first. On a tie the sound tag wins.
				If nfp < sp Then
					NextEmptyFootnoteOrSoundPosInText = nfp
					If NextEmptyFootnoteOrSoundPosInText >= 1000000000 Then
						Exit Function
					End If
					' Subtracting the lower tag bound gives the note index passed to GetNoteIdent.
					ntag = ntag - 536870912
					If .GetNoteIdent(ntag) > 0 Then
						' While this note is open in the visible TextBox2, its text box content is
						' tested instead of the stored note text.
						If ntag = .OpenFootnoteIndex And .TextBox2.Visible Then
							If AllWhiteSpace((.TextBox2.Text)) Then
								Exit Function
							End If
						Else
							If AllWhiteSpace(.GetNoteText(ntag)) Then
								Exit Function
							End If
						End If
					End If
				Else
					NextEmptyFootnoteOrSoundPosInText = sp
					If NextEmptyFootnoteOrSoundPosInText >= 1000000000 Then
						Exit Function
					End If
					sndTag = sndTag - 805306368
					Dim sid As Integer
					sid = .GetSoundIdent(sndTag)
					If sid > 0 Then
						If VoiceNoteIsEmpty(DocTag, CShort(sid)) Then
							Exit Function
						End If
					End If
				End If
				' Searching again from one past the last hit stops the same tag from being
				' returned over and over.
				Pos = NextEmptyFootnoteOrSoundPosInText + 1
			Loop
		End With
		Exit Function
L1:
		Assert(False, "NextEmptyFootnoteOrSoundPosInText")
		Resume Next
	End Function

	Function NextSoundPosInText(ByVal DocTag As Short, ByRef Pos As Integer, ByRef Start As Boolean, ByRef ntag As Integer, ByRef ltag As Integer) As Integer
		NextSoundPosInText = NextTagPosInText(Pos, Start, ntag, ltag, 805306368, 805307392, DocTag, 0)
	End Function

	''' <summary>
	''' Returns the start of the first language tag after vPos, or the end of the tag containing it.
	''' It returns 1000000000 when there is none or when that end lies beyond nVWords.
	''' </summary>
	Function NextLangChangePosInImage(ByVal DocTag As Short, ByRef vPos As Integer) As Integer
		On Error GoTo L0

		Dim ndx As Short
		Dim sPos As Integer
		Dim oPos As Integer

		NextLangChangePosInImage = 1000000000
		If DocTag <= 0 Then
			Exit Function
		End If
		sPos = OCRIndexFromVirIndex(vPos)
		With Document(DocTag)
			' The scan stops at the first start past sPos, so the tags are taken to be in
			' ascending start order.
			For ndx = 0 To .GetNumLangTags()
				oPos = .GetLangTagStart(ndx)
				If oPos > sPos Then
					NextLangChangePosInImage = VirIndexFromOCRIndex(oPos, 0)
					Exit Function
				Else
					oPos = oPos + .GetLangTagLength(ndx)
					If oPos > sPos Then
						If oPos > nVWords Then
							Exit Function
						End If
						NextLangChangePosInImage = VirIndexFromOCRIndex(oPos, 0)
						Exit Function
					End If
				End If
			Next
		End With
		Exit Function
L0:
		Assert(False, "NextLangChangePosInImage")
		Resume Next

	End Function

	''' <summary>
	''' Returns the language of the tag covering vPos, or gReadingLanguage otherwise. A tag starting
	''' at 10 with length 5 covers OCR positions 10 to 14.
	''' </summary>
	Function ForeignLangAtImagePos(ByVal DocTag As Short, ByVal vPos As Integer) As Short
		On Error GoTo L0
		Dim i As Short
		Dim mPos As Integer
		Dim eOCR As Integer

		ForeignLangAtImagePos = gReadingLanguage
		If DocTag <= 0 Then
			Exit Function
		End If
		mPos = OCRIndexFromVirIndex(vPos)
		With Document(DocTag)
			For i = 1 To .GetNumLangTags()
				If mPos >= .GetLangTagStart(i) Then
					eOCR = .GetLangTagStart(i) + .GetLangTagLength(i)
					If mPos < eOCR Then
						ForeignLangAtImagePos = CShort(.GetLangTagLanguage(i))
						Exit Function
					End If
				Else
					Exit Function
				End If
			Next
		End With
		Exit Function
L0:
		Assert(False, "ForeignLangAtImagePos")
		Resume Next
	End Function

End Module
