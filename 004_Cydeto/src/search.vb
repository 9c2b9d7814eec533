' Finds and replaces text on a scanned page by working on the page's OCR words, and also handles
' replacing inside an open text box. A search runs over FullPageStr, the page text built by
' AssureReadingString, and converts between character positions and virtual word numbers with
' CharFromVirWord and VirWordFromChar. FindNextImage gets candidate positions from NextImageMatch,
' filters them, and passes each accepted hit to CheckMultipleMatches, which highlights it.
' ReplaceSelection splits the new text across the selected words and edits them through
' ReplaceOCRWord, srReplaceSubString and AppendToOCRWord, then invalidates the virtual words and
' rebuilds the reading string.
Option Strict Off
Option Explicit On

Imports AxATX45Lib

Module search
	''' <summary>
	''' Returns True once a hit is highlighted, and False when no hit remains or a runtime error
	''' occurs. It moves the document's gSelectStartWord forward or back one word after each
	''' rejected hit, so the selection changes even when nothing is found.
	''' </summary>
	Public Function FindNextImage(ByVal DocIndex As Short, ByRef SearchFor As String, ByRef CaseSensitive As Boolean, ByRef WholeWord As Boolean, ByRef Forward As Boolean, Optional ByRef Lang As Integer = -1) As Boolean
		Dim fromWord As Short
		Dim matchAt As Integer
		Dim bAcceptHit As Boolean
		Dim myChar As Short
		Dim toWord As Short
		Dim LastWordOnPage As Short
		Dim direction As Short
		
		FindNextImage = False
		
		gReadDocTag = DocIndex
		Call AssureReadingString(gReadDocTag)
		
		With Document(gReadDocTag)
			' Any runtime error jumps to L0 and leaves the function with its initial False.
			On Error GoTo L0
			LastWordOnPage = .NumOcrPage
			' With a selection, a forward search starts one word past it so that the same hit is
			' not found again. A backward search starts at the selected word, so only text before
			' it is searched. Without a selection, a backward search starts one word later so that
			' the current word is still included.
			If Forward Then
				If .gSelectLength > 0 Then
					fromWord = .gSelectStartWord + 1
				Else
					fromWord = .gSelectStartWord
				End If
				toWord = OCR.VirWordCount(gReadDocTag, OCR.OcrPage(LastWordOnPage))
				direction = 1
			Else
				If .gSelectLength > 0 Then
					fromWord = .gSelectStartWord
				Else
					fromWord = .gSelectStartWord + 1
				End If
				toWord = 1
				direction = -1
			End If
			
			' matchAt is a 1-based character position in FullPageStr, and 0 means no match.
			matchAt = NextImageMatch(fromWord, SearchFor, CaseSensitive, Forward)
			Do While matchAt > 0
				If WholeWord Then
					bAcceptHit = True
					' A hit is rejected when an ASCII letter touches either end of it. Example:
					' "cat" found at 1 in "cats" is rejected because "s" follows it. Digits and
					' punctuation do not count as letters here.
					If matchAt < 2 Then
						If matchAt + Len(SearchFor) <= Len(FullPageStr) Then
							myChar = Asc(Mid(FullPageStr, matchAt + Len(SearchFor), 1))
							If (myChar >= 65 And myChar <= 90) Or (myChar >= 97 And myChar <= 122) Then bAcceptHit = False
						End If
					Else
						myChar = Asc(Mid(FullPageStr, matchAt - 1, 1))
						If (myChar >= 65 And myChar <= 90) Or (myChar >= 97 And myChar <= 122) Then bAcceptHit = False
						If matchAt + Len(SearchFor) <= Len(FullPageStr) Then
							myChar = Asc(Mid(FullPageStr, matchAt + Len(SearchFor), 1))
							If (myChar >= 65 And myChar <= 90) Or (myChar >= 97 And myChar <= 122) Then bAcceptHit = False
						End If
					End If
					
					If bAcceptHit Then
						' The hit is highlighted before the language test. A hit in another
						' language therefore stays highlighted while the search moves on.
						CheckMultipleMatches(gReadDocTag, matchAt, SearchFor)
						
						If Lang = -1 Then
							Return True
						Else
							Dim vWord As Integer = VirWordFromChar(matchAt + 1)
							Dim cf As Integer = ForeignLangAtImagePos(DocIndex, vWord)
							If cf = Lang Then
								Return True
							End If
						End If
					End If
				Else
					' Moves matchAt back to the start of the word that holds the hit. Example:
					' "baz" at 8 in "foo barbaz" moves back through "r", "a" and "b", then stops
					' at 5 because the space at 4 has code 32.
					If matchAt > 1 Then
						Do While Asc(Mid(FullPageStr, matchAt - 1, 1)) > 32 And matchAt > 2
							If matchAt > 2 Then matchAt = matchAt - 1
						Loop 
						If matchAt = 2 And Asc(Mid(FullPageStr, 1, 1)) > 32 Then matchAt = 1
					End If
					CheckMultipleMatches(gReadDocTag, matchAt, SearchFor)
					Return True
				End If
				' Steps one word in the search direction and clears the selection length. The next
				' NextImageMatch call then starts past the rejected hit.
				If Forward Then
					.gSelectStartWord = fromWord + 1
				Else
					.gSelectStartWord = fromWord - 1
				End If
				fromWord = .gSelectStartWord
				.gSelectLength = 0
				matchAt = NextImageMatch(fromWord, SearchFor, CaseSensitive, Forward)
			Loop 
		End With
L0: 
	End Function
	
	''' <summary>
	''' Returns the character position of the next match in FullPageStr, or 0 if there is none. A
	''' case-insensitive search uses CompareMethod.Text.
	''' </summary>
	Private Function NextImageMatch(ByVal FromWord As Short, ByRef SearchFor As String, ByRef CaseSensitive As Boolean, ByRef Forward As Boolean) As Integer
		
		Dim matchAt As Integer
		Dim previousMatchAt As Integer
		Dim fromChar As Integer
		Dim textWithSpaces As String
		Dim bHaveCheckedForSpaces As Boolean
		
		textWithSpaces = ""
		bHaveCheckedForSpaces = False
		' Multi-word searches also match words that are joined by Chr(160). A copy of the page
		' text is made with each Chr(160) turned into a plain space, and the copy is made only if
		' such a character exists. Both strings have the same length, so positions still point
		' into FullPageStr.
		If InStr(1, SearchFor, " ") > 0 Then
			previousMatchAt = 0
			Do 
				previousMatchAt = InStr(previousMatchAt + 1, FullPageStr, Chr(160))
				If previousMatchAt = 0 Then Exit Do
				If bHaveCheckedForSpaces = False Then
					textWithSpaces = FullPageStr
					bHaveCheckedForSpaces = True
				End If
				Mid(textWithSpaces, previousMatchAt, 1) = " "
			Loop 
		End If
		
		
		fromChar = CharFromVirWord(FromWord)
		If Forward Then
			If CaseSensitive Then
				If bHaveCheckedForSpaces Then
					matchAt = InStr(fromChar, textWithSpaces, SearchFor)
				Else
					matchAt = InStr(fromChar, FullPageStr, SearchFor)
				End If
			Else 
				If bHaveCheckedForSpaces Then
					matchAt = InStr(fromChar, textWithSpaces, SearchFor, CompareMethod.Text)
				Else
					matchAt = InStr(fromChar, FullPageStr, SearchFor, CompareMethod.Text)
				End If
			End If
		Else
			' Scans forward from character 1 and keeps the last match that starts before fromChar
			' - 1. Example: with fromChar 20 and matches at 3, 12 and 25, the result is 12. If
			' fromChar is 2 or less, the loop never runs and 0 is returned.
			Dim fromChar2 As Integer = fromChar - 1
			fromChar = 1
			previousMatchAt = 0
			Do While fromChar < fromChar2
				If CaseSensitive Then
					If bHaveCheckedForSpaces Then
						fromChar = InStr(fromChar, textWithSpaces, SearchFor)
					Else
						fromChar = InStr(fromChar, FullPageStr, SearchFor)
					End If
				Else 
					If bHaveCheckedForSpaces Then
						fromChar = InStr(fromChar, textWithSpaces, SearchFor, CompareMethod.Text)
					Else
						fromChar = InStr(fromChar, FullPageStr, SearchFor, CompareMethod.Text)
					End If
				End If
				If fromChar > 0 And fromChar < fromChar2 Then
					previousMatchAt = fromChar
					fromChar = fromChar + 1
				Else
					fromChar = fromChar2 'we are done
				End If
			Loop 
			If previousMatchAt > 0 Then matchAt = previousMatchAt
		End If 
		NextImageMatch = matchAt
	End Function

	''' <summary>
	''' Highlights a match by its first virtual word and the number of words it spans, which starts
	''' at 1. Each plain space in the page text adds one word. A Chr(160) inside the match does not,
	''' because those parts belong to one virtual word. Example: "New York City" with plain spaces
	''' gives toWord 3.
	''' </summary>
	Private Sub CheckMultipleMatches(ByVal DocTag As Short, ByVal FoundAt As Integer, ByVal SearchString As String)
		
		Dim space_Renamed As Integer
		Dim special As Integer
		Dim fromWord, toWord As Short
		
		fromWord = VirWordFromChar(FoundAt)
		toWord = 1
		Do While InStr(SearchString, " ") > 0
			space_Renamed = InStr(FoundAt, FullPageStr, " ", CompareMethod.Text)
			special = InStr(FoundAt, FullPageStr, Chr(160), CompareMethod.Text)
			' If Chr(160) comes before the next plain space, the scan jumps just past it and the
			' word count stays the same.
			If special > 0 And special < space_Renamed Then
				space_Renamed = special + 1
			Else
				toWord = toWord + 1
			End If
			FoundAt = space_Renamed
			
			' Skips whitespace and control characters so that FoundAt lands on the first letter of
			' the next word.
			Do While Asc(Mid(FullPageStr, FoundAt, 1)) <= 32
				FoundAt = FoundAt + 1
			Loop 
			' Each pass drops the first word from this copy of the search string.
			SearchString = Right(SearchString, Len(SearchString) - InStr(SearchString, " "))
			Do While SearchString Like " *"
				SearchString = Right(SearchString, Len(SearchString) - 1)
			Loop 
			
		Loop 
		Call Selection.HighlightImageMatch(DocTag, fromWord, toWord)
		
	End Sub
	
	''' <summary>
	''' Returns True when a text box, the note box or underlying-text editing is active.
	''' ReplaceSelection then edits text instead of OCR words.
	''' </summary>
	Public Function SRInText() As Boolean
		
		Dim d As frmChildDoc = Document(ActiveDocumentTag())
		
		With d
			If d.TextBox1.Visible Then
				SRInText = True
			ElseIf d.TextBox2.Visible Then 
				SRInText = True
			ElseIf d.noteTextBox.Visible Then 
				SRInText = True
			ElseIf bEditingUnderlyingText Then 
				SRInText = True
			Else
				SRInText = False
			End If
		End With
	End Function
	
	' REPLACE
	' This function essentially overtypes the word on which "word" is placed with
	' the string in newText.  If SearchFor is also present in the word, then all
	' instances of SearchFor are replaced with newText instead.
	'
	' this routine applies only to images
	Public Sub ReplaceSelection(ByVal SearchFor As String, ByVal newText As String)
		Dim ch_Renamed As String
		
		If NoActiveDocument Then Exit Sub
		gReadDocTag = ActiveDocumentTag
		Dim currentWord As VWord
		
		Dim wp, j, numWords, lastOcrWord As Short
		Dim ThesePhrases() As String
		Dim numNewPhrases, i As Short
		Dim OriginalText() As String
		Dim Spaces As String
		Dim fromChar, toChar As Integer
		With Document(gReadDocTag)
			Call .MarkDirty()
			If SRInText Then
				With .TextBox
					' TagReadSelect is cleared while SelText is set, and both it and NTag are put
					' back afterwards. This keeps the replacement from changing them.
					If .SelLength = 0 Then Exit Sub
					toChar = .TagReadSelect
					.TagReadSelect = 0
					fromChar = .NTag
					.SelText = newText
					.NTag = fromChar
					.TagReadSelect = toChar
				End With 
				If bEditingUnderlyingText Then
					Call EditOCR.Handle_EditOCRTextBox_MouseUp(True)
					Call EditOCR.Handle_txtEditOCR_Change()
				Else
					ResetReadingString(True)
				End If
			Else
				' The separator is Chr(160), but it becomes a plain space if any selected word has
				' a negative WordID. AppendToOCRWord makes the same choice.
				Spaces = Chr(160)
				
				numWords = .gSelectLength
				If numWords <= 0 Then Exit Sub
				
				' OriginalText is used from index 1, matching the word offsets within the
				' selection.
				ReDim Preserve OriginalText(numWords)
				
				If gVirValid = False Then VirBuild(OCR.OcrPage(.NumOcrPage), gReadDocTag, False)
				For wp = 1 To numWords
					currentWord = OCR.VirGetWordN(gReadDocTag, OCR.OcrPage(.NumOcrPage), .gSelectStartWord + (wp - 1))
					If currentWord.WordID < 0 Then
						Spaces = " "
					End If
					OriginalText(wp) = currentWord.text
				Next wp
				
				lastOcrWord = numWords
				
				numNewPhrases = 0
				j = 1
				' Empty replacement text becomes a single separator, so the selected words are
				' overtyped rather than left empty.
				If newText = "" Then newText = Spaces
				
				
				' Splits newText on plain spaces into ThesePhrases and swaps each space for the
				' separator. Each space is swapped for exactly one character, so positions stay
				' aligned and j still points correctly into the rewritten newText. Example: "ab cd
				' ef" gives three phrases.
				If newText Like "* *" Then
					Dim newStr As String
					newStr = ""
					For i = 1 To Len(newText)
						ch_Renamed = Mid(newText, i, 1)
						If Asc(ch_Renamed) = 32 Then
							newStr = newStr & Spaces
							numNewPhrases = numNewPhrases + 1
							ReDim Preserve ThesePhrases(numNewPhrases)
							ThesePhrases(numNewPhrases) = Mid(newText, j, i - j)
							j = i + 1
						Else
							newStr = newStr & ch_Renamed
						End If
					Next i
					
					newText = newStr
					
					
				End If
				
				numNewPhrases = numNewPhrases + 1
				
				
				ReDim Preserve ThesePhrases(numNewPhrases)
				ThesePhrases(numNewPhrases) = Mid(newText, j, (Len(newText) - j) + 1)
				
				' Phrase i replaces selected word i. Phrases beyond the selection are appended to
				' the last replaced word, because wp keeps that word's index. Example: "ab cd ef"
				' over two words makes word 2 "cd", a separator, then "ef".
				For i = 1 To numNewPhrases
					If i <= lastOcrWord Then
						wp = .gSelectStartWord + (i - 1)
						ReplaceOCRWord(gReadDocTag, wp, OriginalText(i), ThesePhrases(i), SearchFor)
						
					Else
						AppendToOCRWord(gReadDocTag, wp, ThesePhrases(i))
					End If
				Next i
				
				' Selected words left without a phrase are overtyped with the separator.
				For i = numNewPhrases + 1 To lastOcrWord
					wp = .gSelectStartWord + (i - 1)
					ReplaceOCRWord(gReadDocTag, wp, OriginalText(i), Spaces, SearchFor)
				Next i
				
				' After the words change, the virtual words and the reading string are rebuilt,
				' and the page is flagged as holding modified OCR.
				Call VirInvalidateAndMarkDirty(gReadDocTag)
				
				ResetReadingString(True)
				.bOCRPageDirty = True
				.CurrentPage.ContainsModifiedOCRInfo = True
				Call .CacheHSN(False)
			End If
		End With
	End Sub
	
	Public Sub ReplaceOCRWord(ByVal DocTag As Short, ByVal CurrentOCRWord As Short, ByVal TextBeingReplaced As String, ByVal TextToInsert As String, ByVal SearchFor As String)
		' A multi-word search string cannot fall inside one word, so the word's old text becomes
		' the pattern. This replaces the whole word.
		If InStr(SearchFor, " ") > 0 Then SearchFor = TextBeingReplaced
		
		Dim currentWord As VWord
		If gVirValid = False Then VirBuild(OCR.OcrPage(Document(DocTag).NumOcrPage), DocTag, False)
		currentWord = OCR.VirGetWordN(DocTag, OCR.OcrPage(Document(DocTag).NumOcrPage), CurrentOCRWord)
		
		Call OCR.VirSetWordNText(DocTag, CurrentOCRWord, srReplaceSubString(currentWord.text, SearchFor, TextToInsert))
	End Sub
	
	' This function takes the word OrigWord and replaces all occurrences of the substring
	' SearchFor with ReplaceWith and returns the modified word.
	Public Function srReplaceSubString(ByVal OrigWord As String, ByVal SearchFor As String, ByVal ReplaceWith As String) As String
		
		Dim workingCopy As String
		Dim substringNumber As Short
		Dim tailEndLength As Short
		
		workingCopy = OrigWord
		
		' A pattern longer than the word, or a word with no match of equal length, is returned
		' unchanged.
		If Len(SearchFor) > Len(OrigWord) Then
			GoTo LeaveLoop2
			
		End If
		
		' A whole-word match that ignores case replaces the word outright.
		If UCase(workingCopy) = UCase(SearchFor) Then
			workingCopy = ReplaceWith
			
			GoTo LeaveLoop2
			
		End If
		
		substringNumber = InStr(workingCopy, SearchFor)
		' avoid stalling
		If Len(SearchFor) = Len(OrigWord) And substringNumber <= 0 Then
			
		Else
			Do While substringNumber > 0
				
				tailEndLength = Len(workingCopy) - (substringNumber + Len(SearchFor) - 1)
				
				If tailEndLength < 0 Then
					tailEndLength = 0
				End If
				
				workingCopy = Left(workingCopy, substringNumber - 1) & ReplaceWith & Right(workingCopy, tailEndLength)
				' The next search starts after the inserted text, so matches inside ReplaceWith
				' are not replaced again. Example: "abab", "b", "xy" gives "axyab" and then
				' "axyaxy".
				substringNumber = InStr(substringNumber + Len(ReplaceWith), workingCopy, SearchFor)
			Loop 
		End If
LeaveLoop2: 
		srReplaceSubString = workingCopy
	End Function
	
	''' <summary>
	''' Adds text to the end of one virtual word. A plain space is used for words with a negative
	''' WordID, and Chr(160) for the rest.
	''' </summary>
	Public Sub AppendToOCRWord(ByVal DocIndex As Short, ByVal CurrentOCRWord As Short, ByVal TextToAppend As String)
		
		If gVirValid = False Then VirBuild(OCR.OcrPage(Document(DocIndex).NumOcrPage), DocIndex, False)
		Dim currentWord As VWord = OCR.VirGetWordN(DocIndex, OCR.OcrPage(Document(DocIndex).NumOcrPage), CurrentOCRWord)
		
		If currentWord.WordID < 0 Then
			Call OCR.VirSetWordNText(DocIndex, CurrentOCRWord, currentWord.text & " " & TextToAppend)
		Else
			Call OCR.VirSetWordNText(DocIndex, CurrentOCRWord, currentWord.text & Chr(160) & TextToAppend)
		End If
	End Sub

End Module
