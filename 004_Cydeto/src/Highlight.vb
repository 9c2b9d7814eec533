' Finds notes, sounds and highlights of a document relative to a position, and manages the
' highlighter tool and the highlight records stored for a document's image. Stored positions are
' image indexes, while callers work in viewing indexes, so each search converts between the two
' with OCR.OCRIndexFromVirIndex and VirIndexFromOCRIndex. ActivateHighlight stores the tool's
' colour and type in the gHighlight globals, which GetCurrentHighlighterFeature reads back, and it
' also sets the cursors and applies the highlight. The Add routines insert or merge records at a
' slot found by scanning existing start values, and the Refresh and Restore routines clear and
' re-annotate the image. Most routines send runtime errors to OCR.Assert and then resume at the
' next statement.
Option Strict Off
Option Explicit On

Partial Module Highlight
	
	Public Const NOTE_POS_UNKNOWN As Short = -1
	
	'NBNOTE
	Public Const NOTE_NEVER_READ As Integer = -131069
	''' <summary>
	''' NextEmptyNoteOrSoundPosInImage stops its scan of attached notes when it meets a note stored
	''' at this position.
	''' </summary>
	Public Const NOTE_AFTER_LAST_WORD As Integer = -131071

	'NBHW
	Public Const HW_TEXTNOTE As Short = -1
	Public Const HW_FOOTNOTE As Short = 0
    Public Const NOTETYPE_NONE As Short = 0
    Public Const NOTETYPE_FOOTNOTE As Short = 1
    Public Const NOTETYPE_TEXT As Short = 2
    Public Const NOTETYPE_STICKY As Short = 3
    Public Const NOTETYPE_VOICE As Short = 4
    ''' <summary>
    ''' NextNotePosInImage and PrevNotePosInImage skip notes of this type when they look for
    ''' unattached notes.
    ''' </summary>
    Public Const NOTETYPE_INVIS As Short = 5
	' Note orphanID of a note that has been deleted

    Public Const NOTE_DELETED As Short = -1
    Public Declare Function SelectObject Lib "gdi32" (ByVal hdc As Integer, ByVal hObject As Integer) As Integer
    Public Declare Function DeleteObject Lib "gdi32" (ByVal hObject As Integer) As Integer
    Public Declare Function SetTextAlign Lib "gdi32" (ByVal hdc As Integer, ByVal wFlags As Integer) As Integer
	
	Public DocBookmarks As Short
    Private Const TA_LEFT As Short = 0
    '-----------------------------------------------------------
	'Special Highlight Strings
	'-----------------------------------------------------------
	
    Private RomanConvert(6) As tDecimalToRoman

    Private highlightExtractSpec(8) As tHighlightExtractSpec
    Private arrStrPrefix(8) As String
	Public ExtractHighlightDestTextBox As AxATX45Lib.AxATX45

    ''' <summary>
    ''' The colour index constants below run from 1 to this value, and the arrays above, with upper
    ''' bound 8, can hold an entry for each of them.
    ''' </summary>
    Private Const MAXHIGHLIGHTS As Short = 8
    Public Const YELLOW_HIGHLIGHT_INDEX As Short = 1
    Public Const GREEN_HIGHLIGHT_INDEX As Short = 2
    Public Const CYAN_HIGHLIGHT_INDEX As Short = 3
    Public Const MAGENTA_HIGHLIGHT_INDEX As Short = 4
    Public Const PEACH_HIGHLIGHT_INDEX As Short = 5
    Public Const GRAY208_HIGHLIGHT_INDEX As Short = 6
    Public Const RED_HIGHLIGHT_INDEX As Short = 7
    Public Const BLUE_HIGHLIGHT_INDEX As Short = 8
    Private highlightExtractInitialized As Boolean
    Private Const FIB_OPTION_TEXT As Short = 0
    Private Const FIB_OPTION_SOUND As Short = 1
    Private doingExtract As Boolean

	''' <summary>
	''' Returns True when a real footnote (identifier above zero) is anchored at the given viewing
	''' position. The position is converted to an image index and compared with the absolute value
	''' of each stored note position, so a note stored as a negative position still matches. A
	''' DocTag of 0 or less returns False.
	''' </summary>
	Public Function NoteAnchorAtPosition(ByVal DocTag As Short, ByVal Position As Integer) As Boolean
		Dim TempChild As frmChildDoc
		Dim TempNote As Short
		Dim NumNotes As Short
		
		NoteAnchorAtPosition = False
		
		If DocTag <= 0 Then Exit Function
		On Error GoTo ErrHandler
		
		' Convert viewing position to image position
		Position = OCR.OCRIndexFromVirIndex(Position)
		
		TempChild = Document(DocTag)
		NumNotes = TempChild.GetNumNotes
		For TempNote = 1 To NumNotes
			If TempChild.GetNoteType(TempNote) = NOTETYPE_FOOTNOTE And TempChild.GetNoteIdent(TempNote) > 0 Then
				If System.Math.Abs(TempChild.GetNotePosition(TempNote)) = Position Then
                    Return True
				End If
			End If
		Next 
		
        TempChild = Nothing
		Exit Function
		
' Reports the failure through OCR.Assert and resumes at the statement after the one that failed,
' so the function returns whatever value it held at that point.
ErrHandler: 
		OCR.Assert(False, "NoteAnchorAtPosition")
		Resume Next
    End Function

    ''' <summary>
    ''' Runs the same search as NoteAnchorAtPosition, but a matching footnote counts only if
    ''' noteIsBubbleNote accepts its text. A footnote that fails the test does not stop the loop, so
    ''' a later note at the same position can still match.
    ''' </summary>
    Public Function PopupNoteAnchorAtPosition(ByVal DocTag As Short, ByVal Position As Integer) As Boolean
        Dim TempChild As frmChildDoc
        Dim TempNote As Short
        Dim NumNotes As Short

        PopupNoteAnchorAtPosition = False

        If DocTag <= 0 Then Exit Function
        On Error GoTo ErrHandler

        ' Convert viewing position to image position
        Position = OCR.OCRIndexFromVirIndex(Position)

        TempChild = Document(DocTag)
        NumNotes = TempChild.GetNumNotes
        For TempNote = 1 To NumNotes
            If TempChild.GetNoteType(TempNote) = NOTETYPE_FOOTNOTE And TempChild.GetNoteIdent(TempNote) > 0 Then
                If System.Math.Abs(TempChild.GetNotePosition(TempNote)) = Position Then
                    If noteIsBubbleNote(TempChild.GetNoteText(TempNote)) Then
                        Return True
                    End If
                End If
            End If
        Next

        TempChild = Nothing
        Exit Function

ErrHandler:
        OCR.Assert(False, "PopupNoteAnchorAtPosition")
        Resume Next
	End Function
	
	''' <summary>
	''' Returns the viewing position of the nearest note after StartPos and sets noteID to its list
	''' index, or returns -1 for both. StartPos is compared directly with converted positions, so it
	''' is a viewing index.
	''' </summary>
	Public Function NextNotePosInImage(ByVal DocTag As Short, ByVal StartPos As Integer, ByRef noteID As Short) As Integer
		Dim TempNote As Short
		Dim NumNotes As Short
		Dim TempPos As Integer
		Dim TempChild As frmChildDoc
		Dim TempType As Short
        
		NextNotePosInImage = - 1
		noteID = - 1
		
		If DocTag <= 0 Then Exit Function
		On Error GoTo ErrHandler
		
		' First check for attached notes
		TempChild = Document(DocTag)
		NumNotes = TempChild.GetNumNotes
		' The first pass takes the first footnote in list order whose converted position lies
		' after StartPos.
		For TempNote = 1 To NumNotes
            If TempChild.GetNoteIdent(TempNote) > 0 Then
                If TempChild.GetNoteType(TempNote) = NOTETYPE_FOOTNOTE Then
                    TempPos = VirIndexFromOCRIndex(TempChild.GetNotePosition(TempNote), 0)
                    If TempPos > StartPos Then
                        NextNotePosInImage = TempPos
                        noteID = TempNote
                        Exit For
                    End If
                End If
            End If
        Next

        NumNotes = TempChild.GetNumNotes
		' The second pass looks at notes that are neither footnotes nor invisible and uses the
		' position of each note's first word. The first such note after StartPos ends the search.
		' It replaces the footnote result only if it lies earlier; for example, a footnote at 40
		' beats an unattached note at 55. Later notes in the list are not examined in either case.
		For TempNote = 1 To NumNotes
            If TempChild.GetNoteIdent(TempNote) > 0 Then
                TempType = TempChild.GetNoteType(TempNote)
                If TempType <> NOTETYPE_FOOTNOTE And TempType <> NOTETYPE_INVIS Then
                    TempPos = VirGetFirstWordOfNote(DocTag, TempNote, True)
                    If TempPos > StartPos Then
                        If NextNotePosInImage = -1 Or _
                                TempPos < NextNotePosInImage Then
                            NextNotePosInImage = TempPos
                            noteID = TempNote
                        End If
                        Exit Function
                    End If
                End If
            End If
        Next

        TempChild = Nothing
		Exit Function
		
ErrHandler: 
        OCR.Assert(False, "NextNotePosInImage")
        Resume Next
	End Function

    ''' <summary>
    ''' Mirrors NextNotePosInImage. Both passes walk the list from last to first and look for
    ''' positions strictly before StartPos, and the larger of the two candidates is kept.
    ''' </summary>
    Public Function PrevNotePosInImage(ByVal DocTag As Short, ByVal StartPos As Integer, ByRef noteID As Short) As Integer
        Dim TempNote As Short
        Dim NumNotes As Short
        Dim TempPos As Integer
        Dim TempChild As frmChildDoc
        Dim TempType As Short

        PrevNotePosInImage = -1
        noteID = -1

        If DocTag <= 0 Then Exit Function
        On Error GoTo ErrHandler

        ' First check for attached notes
        TempChild = Document(DocTag)
        NumNotes = TempChild.GetNumNotes
        For TempNote = NumNotes To 1 Step -1
            If TempChild.GetNoteIdent(TempNote) > 0 Then
                If TempChild.GetNoteType(TempNote) = NOTETYPE_FOOTNOTE Then
                    TempPos = VirIndexFromOCRIndex(TempChild.GetNotePosition(TempNote), 0)
                    If TempPos < StartPos Then
                        PrevNotePosInImage = TempPos
                        noteID = TempNote
                        Exit For
                    End If
                End If
            End If
        Next

        NumNotes = TempChild.GetNumNotes
        For TempNote = NumNotes To 1 Step -1
            If TempChild.GetNoteIdent(TempNote) > 0 Then
                TempType = TempChild.GetNoteType(TempNote)
                If TempType <> NOTETYPE_FOOTNOTE And TempType <> NOTETYPE_INVIS _
                                Then
                    TempPos = VirGetFirstWordOfNote(DocTag, TempNote, True)
                    ' Notes must lie strictly before StartPos, so the note whose first word is at
                    ' StartPos is not found again.
                    If TempPos < StartPos Then
                        ' For example, with a footnote at 30, an unattached note found at 25 loses
                        ' and the footnote is kept. The unattached note wins only if its position
                        ' is above 30 and still below StartPos.
                        If PrevNotePosInImage = -1 Or _
                                TempPos > PrevNotePosInImage Then
                            PrevNotePosInImage = TempPos
                            noteID = TempNote
                        End If
                        Exit Function
                    End If
                End If
            End If
        Next

        TempChild = Nothing
        Exit Function

ErrHandler:
        OCR.Assert(False, "PrevNotePosInImage")
        Resume Next
    End Function

    ''' <summary>
    ''' Returns the nearest viewing position at or after StartPos that holds an empty note or an
    ''' empty voice note, or -1. It checks attached footnotes, then unattached notes, then sounds. A
    ''' note is empty when its text is all white space, and a sound is empty when
    ''' SoundModule.VoiceNoteIsEmpty says so.
    ''' </summary>
    Public Function NextEmptyNoteOrSoundPosInImage(ByVal DocIndex As Short, ByVal StartPos As Integer) As Integer
		
		NextEmptyNoteOrSoundPosInImage = - 1
		
		Dim TempNote As Short
		Dim NoteCount As Short
		Dim NotePos As Integer
		' This local shadows the module-level Document, so the collection is reached through
		' captureModule.Document instead.
		Dim Document As frmChildDoc
		
		If DocIndex <= 0 Then Exit Function
		On Error GoTo ErrHandler
		
		' First check for attached notes
		Document = captureModule.Document(DocIndex)
		NoteCount = Document.GetNumNotes
		For TempNote = 1 To NoteCount
			
			' Only attached notes
			If Document.GetNoteType(TempNote) = NOTETYPE_FOOTNOTE Then
				
				NotePos = Document.GetNotePosition(TempNote)
				' A footnote stored at NOTE_AFTER_LAST_WORD ends the footnote pass, so footnotes
				' after it in the list are not checked.
				If NotePos = NOTE_AFTER_LAST_WORD Then Exit For
				NotePos = VirIndexFromOCRIndex(NotePos, 0)
				If NotePos >= StartPos Then
					
					' real notes only
					If Document.GetNoteIdent(TempNote) > 0 Then
						
						' For the footnote at OpenFootnoteIndex while TextBox2 is visible, the
						' text box contents decide whether it is empty, not the text returned by
						' GetNoteText.
						If TempNote = Document.OpenFootnoteIndex And Document.TextBox2.Visible Then
							
							' get text from textbox if this one is currently being edited
                            If LexicalModule.AllWhiteSpace((Document.TextBox2.Text)) Then
                                NextEmptyNoteOrSoundPosInImage = NotePos
                                Exit For
                            End If
                        Else

                            If LexicalModule.AllWhiteSpace(Document.GetNoteText(TempNote)) Then
                                NextEmptyNoteOrSoundPosInImage = NotePos
                                Exit For
                            End If
                        End If
					End If
				End If
			End If
		Next 
		
		' Then check for unattached notes
		NoteCount = Document.GetNumNotes
		For TempNote = 1 To NoteCount
			
			' Only unattached notes
			If Document.GetNoteType(TempNote) <> NOTETYPE_FOOTNOTE Then
				
				NotePos = VirGetFirstWordOfNote(DocIndex, TempNote, False)
				If NotePos >= StartPos Then
					
					' real notes only
					If Document.GetNoteIdent(TempNote) > 0 Then
						
						' An unattached note is tested only when it lies before the best candidate
						' so far. The first empty one found ends this pass, even if a later note
						' in the list would be nearer.
						If NextEmptyNoteOrSoundPosInImage = -1 Or NotePos < NextEmptyNoteOrSoundPosInImage Then
							
							If LexicalModule.AllWhiteSpace(Document.GetNoteText(TempNote)) Then
                                NextEmptyNoteOrSoundPosInImage = NotePos
                                Exit For
                            End If
                        End If
                    End If
                End If
            End If
        Next 
		
		' Then check for sounds
		NoteCount = Document.GetNumSounds
		For TempNote = 1 To NoteCount
			
			' must have a position in the image
			NotePos = Document.GetSoundPosition(TempNote)
			Dim SoundIdent As Integer = Document.GetSoundIdent(TempNote)
			' Sounds without a positive position and identifier are skipped. Unlike the note
			' passes, this loop has no early exit, so the nearest empty sound wins.
			If NotePos > 0 And SoundIdent > 0 Then
				NotePos = VirIndexFromOCRIndex(NotePos, 0)
				If NotePos >= StartPos Then
					
					If NextEmptyNoteOrSoundPosInImage = -1 Or NotePos < NextEmptyNoteOrSoundPosInImage Then
						
						If SoundModule.VoiceNoteIsEmpty(DocIndex, CShort(SoundIdent)) Then
                            NextEmptyNoteOrSoundPosInImage = NotePos
                        End If
                    End If
                End If
            End If
        Next 
		
		Document = Nothing
		Exit Function
		
ErrHandler: 
		OCR.Assert(False, "NextEmptyNoteOrSoundPosInImage")
		Resume Next
	End Function
	
	''' <summary>
	''' Returns the viewing position of the nearest placed sound at or after Pos and sets nSound to
	''' its index. If none is found, it returns -1 and leaves nSound unchanged. Every sound is
	''' compared, so the list need not be sorted; with sounds at 10, 25 and 40 and Pos 25, it
	''' returns 25.
	''' </summary>
	Public Function NextSoundPosInImage(ByVal DocTag As Short, ByVal Pos As Integer, ByRef nSound As Short) As Integer
		On Error GoTo ErrHandler
		
		NextSoundPosInImage = - 1
		
		Dim i As Short
        Dim TempPos As Integer
		Dim SoundIdent As Integer
		Dim TempChild As frmChildDoc
		
		TempChild = Document(DocTag)
		Dim numSounds As Short = TempChild.GetNumSounds
		For i = 1 To numSounds
            TempPos = TempChild.GetSoundPosition(i)
            SoundIdent = TempChild.GetSoundIdent(i)

			If TempPos > 0 And SoundIdent > 0 Then
				TempPos = VirIndexFromOCRIndex(TempPos, 0)
				If TempPos >= Pos Then
					If NextSoundPosInImage = - 1 Or TempPos < NextSoundPosInImage Then
                        NextSoundPosInImage = TempPos
                        nSound = i
                    End If
                End If
            End If
        Next 

        TempChild = Nothing
		Exit Function
		
ErrHandler: 
        OCR.Assert(False, "NextSoundPosInImage")
        Resume Next
    End Function
	
	''' <summary>
	''' Works like NextSoundPosInImage but looks strictly before Pos and keeps the largest position.
	''' With sounds at 10, 25 and 40 and Pos 30, it returns 25.
	''' </summary>
	Public Function PrevSoundPosInImage(ByVal DocTag As Short, ByVal Pos As Integer, ByRef nSound As Short) As Integer
		On Error GoTo ErrHandler
		
		PrevSoundPosInImage = - 1
		
		Dim TempChild As frmChildDoc
		Dim TempPos As Integer
		
		Dim i As Short
		Dim SoundIdent As Integer
		
		TempChild = Document(DocTag)
        Dim numSounds As Short = TempChild.GetNumSounds
		For i = numSounds To 1 Step - 1
            TempPos = TempChild.GetSoundPosition(i)
            SoundIdent = TempChild.GetSoundIdent(i)

			If TempPos > 0 And SoundIdent > 0 Then
				TempPos = VirIndexFromOCRIndex(TempPos, 0)
				If TempPos < Pos Then
					If PrevSoundPosInImage = - 1 Or TempPos > PrevSoundPosInImage Then
                        PrevSoundPosInImage = TempPos
                        nSound = i
                    End If
                End If
            End If
        Next 

        TempChild = Nothing
		Exit Function
		
ErrHandler: 
        OCR.Assert(False, "PrevSoundPosInImage")
        Resume Next
    End Function
	
	''' <summary>
	''' Returns the viewing position of the next highlight, with its span in viewing units through
	''' Hlen, or returns -1 and leaves Hlen unchanged. Pos is converted to an image index and
	''' compared with the stored starts. The value 1000000000 means nothing has been found yet, and
	''' highlights of zero length are ignored.
	''' </summary>
	Public Function NextHighlightPosInImage(ByVal DocTag As Short, ByVal Pos As Integer, ByRef Hlen As Integer, Optional ByRef includeCurrent As Boolean = False) As Integer
		Dim TempHighlight As Short
		Dim TempPos As Integer
		Dim lastHighlightWord As Integer
        Dim TempLen As Integer
        Dim MinWordIndex As Integer
		
		On Error GoTo ErrHandler
		
		NextHighlightPosInImage = 1000000000
		lastHighlightWord = 0
		
        Pos = OCR.OCRIndexFromVirIndex(Pos)
		
        If includeCurrent Then
            With Document(DocTag)
                For TempHighlight = 1 To .GetNumHighlights
                    If .GetHighlightLength(TempHighlight) > 0 Then
                        TempPos = .GetHighlightStart(TempHighlight)
                        If TempPos > Pos Then

                            MinWordIndex = VirIndexFromOCRIndex(TempPos, 0)
                            ' When several highlights share the smallest start, Hlen becomes the
                            ' longest of them, because a strictly smaller start resets the length
                            ' and an equal start can only grow it. For example, two starts
                            ' converting to 20 with view spans 4 and 9 give 20 with Hlen 9.
                            If MinWordIndex < NextHighlightPosInImage Then
                                ' Remember the length of the longest highlight on the minimum position
                                lastHighlightWord = 0
                            End If
                            If MinWordIndex <= NextHighlightPosInImage Then
                                NextHighlightPosInImage = MinWordIndex
                                ' Set end of the last highlight
                                TempLen = VirIndexFromOCRIndex(TempPos + .GetHighlightLength(TempHighlight), 0) - MinWordIndex
                                If TempLen > lastHighlightWord Then
                                    lastHighlightWord = TempLen
                                End If
                            End If
                        Else ' TempPos <= Pos
                            ' With includeCurrent, a highlight that begins at or before Pos and
                            ' still runs past Pos + 1 yields one past Pos's viewing index, and
                            ' Hlen covers the rest of that highlight. An image highlight at 10 of
                            ' length 6 counts for Pos 10 to 14. This assignment does not compare
                            ' with earlier candidates.
                            If Pos < TempPos + .GetHighlightLength(TempHighlight) - 1 Then
                                NextHighlightPosInImage = VirIndexFromOCRIndex(Pos, 0) + 1
                                TempLen = VirIndexFromOCRIndex(TempPos + .GetHighlightLength(TempHighlight), 0) - NextHighlightPosInImage
                                If TempLen > lastHighlightWord Then
                                    lastHighlightWord = TempLen
                                End If
                            End If
                        End If
                    End If
                Next
            End With
        Else

            With Document(DocTag)
                For TempHighlight = 1 To .GetNumHighlights
                    TempPos = .GetHighlightStart(TempHighlight)
                    If TempPos > Pos And .GetHighlightLength(TempHighlight) > 0 Then

                        MinWordIndex = VirIndexFromOCRIndex(TempPos, 0)
                        If MinWordIndex < NextHighlightPosInImage Then
                            ' Remember the length of the longest highlight on the minimum position
                            lastHighlightWord = 0
                        End If
                        If MinWordIndex <= NextHighlightPosInImage Then
                            NextHighlightPosInImage = MinWordIndex
                            ' Set end of the last highlight
                            TempLen = VirIndexFromOCRIndex(TempPos + .GetHighlightLength(TempHighlight), 0) - MinWordIndex
                            If TempLen > lastHighlightWord Then
                                lastHighlightWord = TempLen
                            End If
                        End If
                    End If
                Next
            End With
        End If


		' If the sentinel is still in place, nothing qualified.
		If NextHighlightPosInImage = 1000000000 Then
			NextHighlightPosInImage = - 1
		Else
            Hlen = lastHighlightWord
		End If
		
		Exit Function
		
ErrHandler: 
        OCR.Assert(False, "NextHighlightPosInImage")
        Resume Next
    End Function
	
	
	''' <summary>
	''' Walks the list to the first highlight that starts after Pos with a positive length and picks
	''' the record just before it. If no record stops the loop, the counter ends one past the last
	''' entry, so the last record is picked. For starts 5, 12 and 30 with Pos 20, the loop stops at
	''' 3 and the record at 12 is returned. If the first entry stops the loop, the result is -1.
	''' </summary>
	Public Function PrevHighlightPosInImage(ByVal DocTag As Short, ByVal Pos As Integer, ByRef Hlen As Integer) As Integer
		Dim TempHighlight As Short
		On Error GoTo ErrHandler
		PrevHighlightPosInImage = - 1
		
        Pos = OCR.OCRIndexFromVirIndex(Pos)
		
		With Document(DocTag)
			For TempHighlight = 1 To .GetNumHighlights
				
				If .GetHighlightStart(TempHighlight) > Pos And .GetHighlightLength(TempHighlight) > 0 Then
					Exit For
				End If
			Next 
			If TempHighlight > 1 Then
                PrevHighlightPosInImage = VirIndexFromOCRIndex(.GetHighlightStart(TempHighlight - 1), 0)
                Hlen = VirIndexFromOCRIndex(.GetHighlightStart(TempHighlight - 1) + .GetHighlightLength(TempHighlight - 1), 0) - PrevHighlightPosInImage
            End If
        End With

		Exit Function
		
ErrHandler: 
		OCR.Assert(False, "PrevHighlightPosInImage")
		Resume Next
    End Function

    ''' <summary>
    ''' Gets the corresponding HighlighterFeauture from given color and type.
    ''' </summary>
    ''' <param name="colorCode"> Color of the highlighter,-1 means no highlights.</param>
    ''' <param name="type"> Type of highlight. Shapes like circle, cross-out vs Rectangular highlights, </param>
    ''' <returns>HighlighterFeature if the parameters are valid, throws otherwise. </returns>
    Function GetHighlighterFeature(ByVal colorCode As Short, ByVal type As HighlightType) As HighlighterFeature
        ' A colour code of -1 means no highlighter. Cross-out ignores the colour, and any colour
        ' not listed for the highlight or ellipse type falls through to the exception.
        If colorCode = -1 Then
            Return HighlighterFeature.None
        ElseIf type = HighlightType.Highlight Then
            Select Case colorCode
                Case Colors.ReverseColors : Return HighlighterFeature.Erasor
                Case Colors.Yellow : Return HighlighterFeature.Yellow
                Case Colors.Green : Return HighlighterFeature.Green
                Case Colors.Cyan : Return HighlighterFeature.Blue
                Case Colors.Magenta : Return HighlighterFeature.Pink
                Case Colors.Peach : Return HighlighterFeature.Orange
                Case Colors.Gray : Return HighlighterFeature.Gray
            End Select
        ElseIf type = HighlightType.Ellipse Then
            Select Case colorCode
                Case Colors.Red : Return HighlighterFeature.RedCircle
                Case Colors.Blue : Return HighlighterFeature.BlueCircle
            End Select
        ElseIf type = HighlightType.CrossOut Then
            Return HighlighterFeature.CrossOut
        End If
        Throw New ArgumentException("Invalid colorCode ellipse combination")
    End Function

    ''' <summary>
    ''' Returns None outside highlight mode; otherwise it maps the colour and type that
    ''' ActivateHighlight last stored.
    ''' </summary>
    Function GetCurrentHighlighterFeature() As HighlighterFeature
        If Not gInHighlightMode Then Return HighlighterFeature.None
        Return GetHighlighterFeature(gHighlightColor, gHighlightType)
    End Function

	''' <summary>
	''' A colour code of -1 leaves highlight mode and restores the text-box pointers. Any other
	''' value leaves note-creation mode, stores colour and type, sets the image cursor, applies the
	''' highlight through DoHighlight and sets the highlight pointers. Because of On Error Resume
	''' Next, an invalid colour and type pair does not stop the switch, and highlighterFeature keeps
	''' its default value.
	''' </summary>
	Public Sub ActivateHighlight(ByVal DocTag As Short, ByVal ColorCode As Short, ByVal type As HighlightType)
		
		On Error Resume Next
        Dim highlighterFeature As HighlighterFeature = GetHighlighterFeature(ColorCode, type)
        StateModule.SelectHighlighter(highlighterFeature)
		' If this is the "leave hl mode" signal then do it
		If ColorCode = - 1 Then
			gInHighlightMode = False
			NoHighlightPointers(DocTag)
		Else
			LeaveNoteCreateMode()
			gInHighlightMode = True
			' GetCurrentHighlighterFeature reads these two globals back, and DoHighlight receives
			' the stored colour.
			gHighlightColor = ColorCode
			gHighlightType = type
            ToggleCustomMousePointer(DocTag, ColorCode = Colors.ReverseColors, type)
			DoHighlight(DocTag, gHighlightColor, type, False)
			HighlightPointers(DocTag)
        End If
	End Sub

    ''' <summary>
    ''' Builds the image cursor for the tool from an embedded .cur resource. The circle cursor is
    ''' used for ellipses, the eraser for the reverse-colour code, and the highlighter cursor
    ''' otherwise. The cursor is drawn into a bitmap of its own size and passed to
    ''' Imaging.SetImagePointer as the custom pointer.
    ''' </summary>
    Private Sub ToggleCustomMousePointer(ByVal DocTag As Short, ByVal bEraser As Boolean, ByVal type As HighlightType)
        Dim myCursor As System.Windows.Forms.Cursor = Nothing
        Dim asm As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim stream As System.IO.Stream
        ' The circle cursor takes precedence over the eraser. The resource names must match the
        ' embedded resource names, which carry the Cydeto root namespace.
        If type = HighlightType.Ellipse Then
            stream = asm.GetManifestResourceStream("Cydeto.CircleCursor.cur")
            myCursor = New System.Windows.Forms.Cursor(stream)
        ElseIf bEraser Then
            stream = asm.GetManifestResourceStream("Cydeto.Erase.cur")
            myCursor = New System.Windows.Forms.Cursor(stream)
        Else
            stream = asm.GetManifestResourceStream("Cydeto.Highlight.cur")
            myCursor = New System.Windows.Forms.Cursor(stream)
        End If

        If myCursor IsNot Nothing Then
            Dim objPicDisp As stdole.IPictureDisp

            Dim bitmap As System.Drawing.Bitmap = Nothing
            Dim g As System.Drawing.Graphics = Nothing
            Try
                bitmap = New Drawing.Bitmap(myCursor.Size.Width, myCursor.Size.Height)
                g = Drawing.Graphics.FromImage(bitmap)
                myCursor.Draw(g, New Drawing.Rectangle(0, 0, myCursor.Size.Width, myCursor.Size.Height))
            Catch ex As Exception
                If g IsNot Nothing Then g.Dispose()
                If bitmap IsNot Nothing Then bitmap.Dispose()
            End Try
            If bitmap IsNot Nothing Then
                ' The bitmap becomes an icon handle so that PictureDispConverter can produce the
                ' IPictureDisp object that SetImagePointer takes.
                Dim Hicon As IntPtr = bitmap.GetHicon()
                Dim icon As System.Drawing.Icon = System.Drawing.Icon.FromHandle(Hicon)
                objPicDisp = PictureDispConverter.ToIPictureDisp(icon)
                Imaging.SetImagePointer(DocTag, OLDVBCUSTOM, objPicDisp)
            End If
        End If
    End Sub

	''' <summary>
	''' Leaves highlight mode through ActivateHighlight with -1, then puts back the default image
	''' pointer, which ActivateHighlight does not change on that path.
	''' </summary>
	Public Sub HighlightModeDisable(ByVal DocTag As Short)
        ActivateHighlight(DocTag, -1, HighlightType.Highlight)
		Imaging.SetImagePointer(DocTag, OLDVBDEFAULT, Nothing)
	End Sub
	
	''' <summary>
	''' Sets both text boxes of the document to pointer value 10 while highlighting. A DocTag of 0
	''' or less does nothing.
	''' </summary>
	Public Sub HighlightPointers(ByVal DocTag As Short)
		Dim TempChild As frmChildDoc
		If DocTag <= 0 Then Exit Sub
		On Error GoTo ErrHandler
		
		TempChild = Document(DocTag)
        ' Mono re-focuses an MDI child that is activated again, which ends a mouse drag selecting
        ' text (this runs on every mouse move); Windows ignores it for the active child.
        If TempChild IsNot gMDIParent.ActiveMdiChild Then TempChild.Activate()
		TempChild.TextBox1.MousePointer = CType(10, ATX45Lib.enumMousePointerLTD)
		TempChild.TextBox2.MousePointer = CType(10, ATX45Lib.enumMousePointerLTD)
		
        TempChild = Nothing
		Exit Sub
		
ErrHandler: 
		OCR.Assert(False, "HighlightPointers")
		Resume Next
	End Sub
	
	''' <summary>
	''' Sets both text boxes back to pointer value 3. It returns quietly when DocTag is not positive
	''' or the document is Nothing, and it has no error handler.
	''' </summary>
	Public Sub NoHighlightPointers(ByVal DocTag As Short)
		Dim TempChild As frmChildDoc
		If DocTag > 0 Then
            If Document(DocTag) Is Nothing Then Exit Sub

            TempChild = Document(DocTag)
            TempChild.TextBox1.MousePointer = CType(3, ATX45Lib.enumMousePointerLTD)
            TempChild.TextBox2.MousePointer = CType(3, ATX45Lib.enumMousePointerLTD)

            TempChild = Nothing
        End If
	End Sub
	
	''' <summary>
	''' Rebuilds the image annotations of a document. It calls UncacheHSN(True) and VirInvalidate,
	''' adds notes, and revalidates the document's OCR page when there is one. It then adds
	''' highlights, sounds, bookmarks and hyperlinks in that order. The doubled parentheses pass
	''' Index as an expression, so a ByRef parameter cannot change it.
	''' </summary>
	Public Sub RestoreImageHSNB(ByVal Index As Short)
		
		Dim PageIndex As Short
		
		On Error GoTo ErrHandler
		
		With Document(Index)
			
			.UncacheHSN(True)
			VirInvalidate()
			AnnotateNotes((Index))
			' A NumOcrPage value of 0 or less means there is no OCR page to validate.
			PageIndex = Document(Index).NumOcrPage
			If PageIndex > 0 Then
				OCR.VirValidate(OCR.OcrPage(PageIndex), Index, Nothing)
			End If
			AnnotateHighlights((Index))
			SoundModule.AnnotateSounds((Index))
			AnnotateBookmarks((Index))
			AnnotateHyperlinks((Index))
		End With
		
		Exit Sub
		
ErrHandler: 
		OCR.Assert(False, "RestoreImageHSNB")
		Resume Next
	End Sub
	
	''' <summary>
	''' Acts only when the document shows a picture. It clears the image control's highlight
	''' annotations, then adds highlights and notes again in that order.
	''' </summary>
	Public Sub RefreshImageHighlightsAndNotes(ByVal DocTag As Short)
		Dim TempDoc As frmChildDoc
		
		If DocTag <= 0 Then
			Exit Sub
		End If
		
		On Error GoTo ErrHandler
		
		TempDoc = Document(DocTag)
        If TempDoc.IsDisplayingPicture Then
            'remove highligts and notes from both textbox and image
            TempDoc.ImageControlRemoveHighlightAnnotations()

            AnnotateHighlights((DocTag))
            AnnotateNotes((DocTag))
        End If

        TempDoc = Nothing
        Exit Sub
		
ErrHandler: 
        OCR.Assert(False, "RefreshImageHighlightsAndNotes")
        Resume Next
    End Sub
	
	''' <summary>
	''' Does the same as RefreshImageHighlightsAndNotes but adds back only highlights.
	''' </summary>
	Public Sub RefreshImageHighlights(ByVal DocTag As Short)
		Dim TempDoc As frmChildDoc
		
		If DocTag <= 0 Then
			Exit Sub
		End If
		
		On Error GoTo ErrHandler
		
		TempDoc = Document((DocTag))
		
        If TempDoc.IsDisplayingPicture Then

            'remove highligts and notes from both textbox and image
            TempDoc.ImageControlRemoveHighlightAnnotations()

            AnnotateHighlights((DocTag))
        End If

        TempDoc = Nothing
        Exit Sub
		
ErrHandler: 
        OCR.Assert(False, "RefreshImageHighlights")
        Resume Next
	End Sub
	
	''' <summary>
	''' Adds a plain highlight over a viewing range and merges it into existing records of the same
	''' colour. The inclusive viewing end is converted separately and one is added, so Start and
	''' PosEnd form an image range that excludes PosEnd, and Length is recomputed from them. A start
	''' that converts to 0 or less is clamped to 1.
	''' </summary>
	Private Sub AddImageHighlights(ByVal DocTag As Short, ByVal Start As Integer, ByVal Length As Integer, ByVal color As Short)
		Dim Index As Integer
		Dim SplitStart As Integer
		Dim Add As Boolean
		Dim PosEnd As Integer
		
		On Error GoTo ErrHandler
		
		Add = True
		
		PosEnd = (Start + Length) - 1
		Start = OCR.OCRIndexFromVirIndex(Start)
		If Start <= 0 Then
			Start = 1
		End If
		
		PosEnd = OCR.OCRIndexFromVirIndex(PosEnd) + 1
		
		Length = PosEnd - Start
		
		With Document(DocTag)
			
			' Only Highlight-type records take part, so cross-outs and ellipses are passed over.
			' The loop stops at the first record the new range cannot reach and leaves Index there
			' as the insertion slot, or one past the last record when nothing stops it.
			For Index = 1 To .GetNumHighlights
				
				If .GetHighlightType(Index) = HighlightType.Highlight Then
					If PosEnd < .GetHighlightStart(Index) Then
						' Before - add new highlight
						' Exit because the remaining ones can't intersect
						Exit For
						
					ElseIf PosEnd = .GetHighlightStart(Index) And .GetHighlightColor(Index) <> color Then '5/17/00 This one will add a highlight in front of another that starts at the same place but has a different color.
						'add it and remove the one after
						Exit For
						
					' For a record of the same colour, SplitStart is its end, which it does not
					' include. A range ending inside it only moves the start earlier: a record at
					' 10 of length 5 with a new range from 8 to 14 becomes start 8, length 7. A
					' range overlapping its end, such as 12 to 18, stretches it to length 8 and
					' carries start 10 forward, so later records of the same colour are tested
					' against the merged range.
					ElseIf .GetHighlightColor(Index) = color Then 
						' Same color
						
						SplitStart = .GetHighlightStart(Index) + .GetHighlightLength(Index)
						
						If PosEnd <= SplitStart Then
							If Start < .GetHighlightStart(Index) Then
								.SetHighlightStart(Index, Start)
								.SetHighlightLength(Index, SplitStart - Start)
							End If
							Add = False
							Exit For
						ElseIf Start <= SplitStart Then 
							' Overlap - stop here
							If Start < .GetHighlightStart(Index) Then
								.SetHighlightStart(Index, Start)
							End If
							.SetHighlightLength(Index, PosEnd - .GetHighlightStart(Index))
							Start = .GetHighlightStart(Index)
							Add = False
						End If
						
					End If
				End If
			Next 
			
			' This point is reached only when no merge happened. NewHighlight opens the slot at
			' Index, and the fields are filled there from the range computed before the loop.
			If Add Then
				NewHighlight(DocTag, Index)
				.SetHighlightStart(Index, Start)
				.SetHighlightLength(Index, Length)
				.SetHighlightColor(Index, color)
                .SetHighlightType(Index, HighlightType.Highlight)
            End If
        End With
		Exit Sub
		
ErrHandler: 
		OCR.Assert(False, "AddImageHighlights")
		Resume Next
	End Sub
	
    ''' <summary>
    ''' Adds a cross-out record without merging. The range is converted as in AddImageHighlights,
    ''' and the record goes before the first existing record that starts later, or at the end of the
    ''' list.
    ''' </summary>
    Private Sub AddImageCrossOut(ByVal DocTag As Short, ByVal Start As Integer, ByVal Length As Integer, ByVal color As Short)
		Dim Index As Integer
		Dim PosEnd As Integer
		
		On Error GoTo ErrHandler
		
		
		PosEnd = (Start + Length) - 1
		Start = OCR.OCRIndexFromVirIndex(Start)
		If Start <= 0 Then
			Start = 1
		End If
		
		PosEnd = OCR.OCRIndexFromVirIndex(PosEnd) + 1
		
		Length = PosEnd - Start
		
		With Document(DocTag)
			
			For Index = 1 To .GetNumHighlights
				If Start < .GetHighlightStart(Index) Then
					Exit For
				End If
			Next 
			
			NewHighlight(DocTag, Index)
			
			.SetHighlightStart(Index, Start)
			.SetHighlightLength(Index, Length)
			.SetHighlightColor(Index, color)
			.SetHighlightType(Index, HighlightType.CrossOut)
		End With
		
		Exit Sub
		
ErrHandler: 
		OCR.Assert(False, "AddImageCrossOut")
		Resume Next
    End Sub

    ''' <summary>
    ''' Adds an ellipse in the same way as AddImageCrossOut. It skips the insert when the record
    ''' just before the slot is an ellipse with the same start, length and colour, so repeating the
    ''' same circle adds nothing.
    ''' </summary>
    Private Sub AddImageEllipse(ByVal DocTag As Short, ByVal Start As Integer, ByVal Length As Integer, ByVal color As Short)
        Dim Add As Boolean
        Dim Index As Integer
        Dim PosEnd As Integer

        On Error GoTo ErrHandler

        Add = True
        PosEnd = (Start + Length) - 1
        Start = OCR.OCRIndexFromVirIndex(Start)


        If Start <= 0 Then
            Start = 1
        End If

        PosEnd = OCR.OCRIndexFromVirIndex(PosEnd) + 1

        Length = PosEnd - Start

        With Document(DocTag)
            For Index = 1 To .GetNumHighlights
                If Start < .GetHighlightStart(Index) Then
                    Exit For
                End If
            Next

            If Index > 1 Then
                If Start = .GetHighlightStart(Index - 1) And Length = .GetHighlightLength(Index - 1) And color = .GetHighlightColor(Index - 1) And .GetHighlightType(Index - 1) = HighlightType.Ellipse Then
                    ' Ignore. Trying to add the same highlight twice.
                    Exit Sub
                End If
            End If

            NewHighlight(DocTag, Index)

            .SetHighlightStart(Index, Start)
            .SetHighlightLength(Index, Length)
            .SetHighlightColor(Index, color)
            .SetHighlightType(Index, HighlightType.Ellipse)
        End With

        Exit Sub

ErrHandler:
        OCR.Assert(False, "AddImageEllipse")
        Resume Next

    End Sub
End Module
