' Finds question notes in the current section of a visible document, saves and restores answers,
' answer contexts and highlights as XML files, and locates bubble notes by position so they can be
' opened. The two finders walk the section's pages forward or backward and load each page's note
' list with UncachePageHSN before reading the Temp accessors, so they never move the user's view.
' The XML savers instead step through each page with GoToPage, read the displayed page's notes,
' and then return to the page the user started on. IsScoreable is the shared test for which notes
' count as questions: bubble notes with questFlag 1, 2 or 5 always count, and other non-zero flags
' and text notes count only when text answers are requested. The loaders read the files in
' document order and check each entry against the live note before overwriting it.
Imports FILESYSTEMLib

Module PersistentNotes
    ' In all of the functions in this module, docIdx
    ' must be that of a visible document (with an image control)

    ' Finding messages in documents
    '
    Function FindFirstEmptyScoreableNote(ByVal docIdx As Short, ByVal bTextToo As Boolean, ByRef pageNum As Short) As Short
        ' Passing -1 for both the last page and the last note makes the search start on the first
        ' page of the section, with every note on that page a candidate. The result is whatever
        ' FindNextEmptyScoreableNote returns: a note identifier, 0 or -1.
        FindFirstEmptyScoreableNote = FindNextEmptyScoreableNote(docIdx, bTextToo, pageNum, -1, -1, True)
    End Function
    ''' <summary>
    ''' Walks the section's pages in the direction given by bForward and skips pages on the wrong
    ''' side of lstPageNum. Notes are skipped until the one whose identifier equals lstNoteID has
    ''' been passed; after that, the first scoreable note with no answer is returned by identifier.
    ''' When the walk ends, the return is 0 if at least one scoreable note was passed but all were
    ''' answered, and -1 if none was scoreable. pageNum is left at the PageNumber of the last page
    ''' visited.
    ''' </summary>
    Function FindNextEmptyScoreableNote(ByVal docIdx As Short, ByVal bTextToo As Boolean, ByRef pageNum As Short, ByVal lstPageNum As Short, ByVal lstNoteID As Short, ByVal bForward As Boolean) As Short
        ' Finds an empty scoreable note (one that can be the answer to a question)
        Dim found As Boolean = False ' Have we found a note to return
        ' Once set, nextone stays True for the rest of the walk, so every note on later pages is a
        ' candidate. If lstNoteID is never met, no note is examined.
        Dim nextone As Boolean = False ' When bNextOne is true, we return the next scoreable note we find
        Dim thisDoc As frmChildDoc = Document(docIdx)
        Dim pgIdx As Short
        Dim curPage As Object

        ' Go to beginning or end of section as appropriate
        Dim ctPages As Short = thisDoc.CurrentSection.Pages.Count
        If bForward Then
            pgIdx = 1
        Else
            pgIdx = ctPages
        End If
        Do
            ' Loop until we go past beginning or end of section
            curPage = thisDoc.CurrentSection.Pages.Item(pgIdx)
            pageNum = curPage.PageNumber

            ' Skip notes on pages before (or after) current one
            Dim okNote As Boolean = False
            ' Example: searching forward with lstPageNum 4 skips pages numbered 1 to 3 and scans
            ' page 4 and later. Searching backward with lstPageNum 4 skips pages 5 and up. A value
            ' of -1 accepts every page.
            If lstPageNum = -1 Then
                okNote = True
            ElseIf lstPageNum = pageNum Then
                okNote = True
            ElseIf bForward And pageNum > lstPageNum Then
                okNote = True
            ElseIf (Not bForward) And pageNum < lstPageNum Then
                okNote = True
            End If

            ' Look for notes on the page
            If okNote Then
                ' With no previous note (-1), every note on the first accepted page is a
                ' candidate, starting with the first note in the search direction.
                If lstNoteID = -1 Then
                    nextone = True
                End If

                ' The page is loaded into the Temp note list here. GetNumNotesTemp and the other
                ' Temp accessors below, including those used by IsScoreable with bUseTemp True,
                ' are read only after this call for each page.
                Call thisDoc.UncachePageHSN(curPage)

                Dim nnotes As Short = thisDoc.GetNumNotesTemp()
                If nnotes > 0 Then
                    Dim noteIdx As Short
                    ' Note indexes are 1-based. A backward search starts from the last note on the
                    ' page.
                    If bForward Then
                        noteIdx = 1
                    Else
                        noteIdx = nnotes
                    End If
                    Do
                        If Not nextone Then
                            ' The note that matches lstNoteID is not itself examined. Only the
                            ' notes after it in the search direction can be returned.
                            If thisDoc.GetNoteIdentTemp(noteIdx) = lstNoteID Then
                                nextone = True
                            End If
                        Else
                            ' This note is the one following lastnoteID
                            If IsScoreable(docIdx, noteIdx, bTextToo, True) Then
                                ' found records that a scoreable note was seen even if it turns
                                ' out to be answered. It decides between the final 0 and -1
                                ' returns.
                                found = True
                                If thisDoc.GetNoteTypeTemp(noteIdx) = NoteType.BubbleNote Then
                                    ' We have to check if the bubble note has an answer
                                    Dim contextString As String = ""
                                    Dim bNote As BubbleNote = DecodeBubbleNote(thisDoc.GetNoteTextTemp(noteIdx), contextString)
                                    ' For radio, checkbox and match questions, any
                                    ' multiChoiceAnswers entry other than -1 counts as an answer.
                                    ' ix reaches nChoices only when every entry is -1. Example:
                                    ' with 3 choices, (-1,-1,-1) ends with ix 3, so the note is
                                    ' unanswered; (-1,2,-1) stops at ix 1, so it is answered. With
                                    ' nChoices 0 the loop does not run and the note counts as
                                    ' unanswered.
                                    If bNote.questFlag = 1 Or bNote.questFlag = 2 Or bNote.questFlag = 5 Then
                                        ' Radio, Checkbox, Match quetion
                                        Dim ix As Short
                                        For ix = 0 To bNote.nChoices - 1
                                            If bNote.multiChoiceAnswers(ix) <> -1 Then Exit For
                                        Next
                                        If ix >= bNote.nChoices Then
                                            ' have found a question with no answer
                                            Return thisDoc.GetNoteIdentTemp(noteIdx)
                                        End If
                                    ElseIf bNote.questFlag <> 0 Then
                                        ' A text or long question
                                        If (bNote.strAnswer.Length = 0) Then
                                            ' the user has not yet answered this question
                                            Return thisDoc.GetNoteIdentTemp(noteIdx)
                                        End If
                                    End If
                                Else
                                    ' Text notes get here only when bTextToo is True, because
                                    ' IsScoreable rejects them otherwise. A text note with
                                    ' zero-length text is treated as unanswered.
                                    If (thisDoc.GetNoteTypeTemp(noteIdx) = NoteType.NoteText) Then
                                        ' a text note - if it is empty, count it as unanswered
                                        If thisDoc.GetNoteTextTemp(noteIdx).Length = 0 Then
                                            Return thisDoc.GetNoteIdentTemp(noteIdx)
                                        End If
                                    End If

                                End If
                            End If
                        End If
                        ' Inc/Dec loop variable
                        If bForward Then
                            ' Leaving this inner loop falls through to the next page. nextone
                            ' keeps its value, so a match found on this page carries over.
                            noteIdx = noteIdx + 1
                            If noteIdx > nnotes Then Exit Do
                        Else
                            noteIdx = noteIdx - 1
                            If noteIdx < 1 Then Exit Do
                        End If
                    Loop
                End If
            End If

            ' Inc/Dec loop variable
            If bForward Then
                pgIdx = pgIdx + 1
                ' The walk stops after the last page going forward, or the first page going
                ' backward. pageNum keeps that page's number.
                If pgIdx > ctPages Then Exit Do
            Else
                pgIdx = pgIdx - 1
                If pgIdx < 1 Then Exit Do
            End If
        Loop
        thisDoc = Nothing
        ' The Return statements inside the loop handle the case where an unanswered note was
        ' found. This point is reached only when none was found.
        If found Then
            Return 0
        Else
            Return -1
        End If
    End Function

    ''' <summary>
    ''' Forward search from the start of the section with no previous note. It returns the first
    ''' scoreable note's identifier, or 0.
    ''' </summary>
    Function FindFirstScoreableNote(ByVal docIdx As Short, ByVal bTextToo As Boolean, ByRef pageNum As Short) As Short
        FindFirstScoreableNote = FindNextScoreableNote(docIdx, bTextToo, pageNum, -1, -1, True)
    End Function
    ''' <summary>
    ''' Uses the same page and note walk as FindNextEmptyScoreableNote, but returns the first
    ''' scoreable note after lstNoteID whether or not it has been answered. The return is 0 when
    ''' none remains, with pageNum set to the first or last page of the section.
    ''' </summary>
    Function FindNextScoreableNote(ByVal docIdx As Short, ByVal bTextToo As Boolean, ByRef pageNum As Short, ByVal lstPageNum As Short, ByVal lstNoteID As Short, ByVal bForward As Boolean) As Short
        ' Finds the next scoreable note after a specified one
        ' If scorable note found, returns its noteID, updates nPageNumber to pagenumber of scorable note
        ' Otherwise, returns 0 and sets nPageNumber to end of search (very beginning or very end)
        '
        ' Presumptions: IsScoreable will be true for all True/False/Match/Fill In notes
        Dim nextone As Boolean = False ' When bNextOne is true, we return the next scorable note we find
        Dim thisDoc As frmChildDoc = Document(docIdx)
        Dim pgIdx As Short
        Dim curPage As Object

        ' Go to beginning or end of section as appropriate
        Dim ctPages As Short = thisDoc.CurrentSection.Pages.Count
        If bForward Then
            pgIdx = 1
        Else
            pgIdx = ctPages
        End If
        Do
            ' Loop until we go past beginning or end of section
            curPage = thisDoc.CurrentSection.Pages.Item(pgIdx)
            pageNum = curPage.PageNumber

            ' Skip notes on pages before (or after) current one
            Dim okNote As Boolean = False
            If lstPageNum = -1 Then
                okNote = True
            ElseIf lstPageNum = pageNum Then
                okNote = True
            ElseIf bForward And pageNum > lstPageNum Then
                okNote = True
            ElseIf (Not bForward) And pageNum < lstPageNum Then
                okNote = True
            End If

            ' Look for notes on the page
            If okNote Then
                If lstNoteID = -1 Then
                    nextone = True
                End If

                ' As in the empty-note search, the Temp accessors describe curPage only after this
                ' call, so navigating to the page is not needed.
                Call thisDoc.UncachePageHSN(curPage)

                Dim nnotes As Short = thisDoc.GetNumNotesTemp()
                If nnotes > 0 Then
                    Dim noteIdx As Short
                    If bForward Then
                        noteIdx = 1
                    Else
                        noteIdx = nnotes
                    End If
                    Do
                        If Not nextone Then
                            If thisDoc.GetNoteIdentTemp(noteIdx) = lstNoteID Then
                                nextone = True
                            End If
                        Else
                            ' This note is the one following lastnoteID
                            If IsScoreable(docIdx, noteIdx, bTextToo, True) Then
                                ' An identifier is returned, not a page index. OpenScoreableNote
                                ' and GoToScoreableNote turn it back into an index with
                                ' NoteIndexOfID after going to the page.
                                Return thisDoc.GetNoteIdentTemp(noteIdx)
                            End If
                        End If
                        ' Inc/Dec loop variable
                        If bForward Then
                            noteIdx = noteIdx + 1
                            If noteIdx > nnotes Then Exit Do
                        Else
                            noteIdx = noteIdx - 1
                            If noteIdx < 1 Then Exit Do
                        End If
                    Loop
                End If
            End If

            ' Inc/Dec loop variable
            If bForward Then
                pgIdx = pgIdx + 1
                If pgIdx > ctPages Then Exit Do
            Else
                pgIdx = pgIdx - 1
                If pgIdx < 1 Then Exit Do
            End If
        Loop
        thisDoc = Nothing
        Return 0
    End Function

    ''' <summary>
    ''' Decides whether a note is a question. With bUseTemp True it reads the Temp accessors, that
    ''' is, the page last passed to UncachePageHSN; otherwise it reads the displayed page. Bubble
    ''' notes count when their decoded questFlag is 1, 2 or 5, or any other non-zero value when
    ''' btextToo is set. Text notes count only with btextToo, and every other kind returns False.
    ''' Index 0 or below is rejected before the document is touched.
    ''' </summary>
    Function IsScoreable(ByVal docIdx As Short, ByVal noteIdx As Short, ByVal btextToo As Boolean, ByVal bUseTemp As Boolean) As Boolean
        If noteIdx <= 0 Then Return False
        Dim thisDoc As frmChildDoc = Document(docIdx)
        Dim noteKind As Short
        If bUseTemp Then
            noteKind = thisDoc.GetNoteTypeTemp(noteIdx)
        Else
            noteKind = thisDoc.GetNoteType(noteIdx)
        End If

        Dim txt As String ' note's text - long enough to decode with the decodeXXXNote functions
        If noteKind = NoteType.BubbleNote Then
            If bUseTemp Then
                txt = thisDoc.GetNoteTextTemp(noteIdx)
            Else
                txt = thisDoc.GetNoteText(noteIdx)
            End If

            ' Check that the text is really a bubble note
            If noteIsBubbleNote(txt) Then
                Dim contextString As String = ""
                Dim bNote As BubbleNote = DecodeBubbleNote(txt, contextString)
                If bNote IsNot Nothing Then
                    If bNote.questFlag = 1 Or bNote.questFlag = 2 Or bNote.questFlag = 5 Then
                        Return True
                    ElseIf btextToo And bNote.questFlag <> 0 Then
                        Return True
                    End If
                End If
            End If
        ElseIf btextToo AndAlso noteKind = NoteType.NoteText Then
            Return True
        End If
        thisDoc = Nothing
        Return False
    End Function

    ' Answers as XML
    '
    Public Sub SaveAnswersAsXML(ByVal xmlFileName As String, ByVal docIdx As Short, ByVal bTextToo As Boolean, _
                                ByVal bClearAnswers As Boolean)
        ' docIdx MUST be visible
        '
        Try
            ' Writes an Answers root. For each page with scoreable notes, a PageNum element is
            ' followed by sibling Answer elements. LoadAnswersFromXML depends on this flat order,
            ' switching page each time it meets a PageNum. The Using block disposes the writer
            ' even when an exception jumps to the Catch.
            Using xWriter As New Xml.XmlTextWriter(xmlFileName, Nothing)

                ' Use automatic indenting for more readable output
                With xWriter
                    .WriteStartDocument()
                    ' Formatting is set before any element is written, so the whole body of the
                    ' file is indented.
                    .Formatting = Xml.Formatting.Indented
                    .WriteComment("DALNELIO Answer File")
                    .WriteStartElement("Answers")
                End With

                Dim thisDoc As frmChildDoc = Document(docIdx)
                ' The page shown when saving starts, so it can be shown again after the walk.
                Dim firstPage As Short = CShort(thisDoc.CurrentPage.pageNumber) ' remember user's page, restore when done
                Dim lastPageIdx As Short = CShort(thisDoc.CurrentSection.Pages.Count)
                Dim pageIdx As Short
                For pageIdx = 1 To lastPageIdx
                    ' GoToPage is needed here because GetNumNotes, GetNoteType and GetNoteText
                    ' read the displayed page, unlike the Temp accessors used by the finders.
                    Call GoToPage(docIdx, pageIdx, False, False)
                    Dim pageElementWritten As Boolean = False
                    Dim nnotes As Short = CShort(thisDoc.GetNumNotes())
                    Dim noteIdx As Short
                    For noteIdx = 1 To nnotes
                        If IsScoreable(docIdx, noteIdx, bTextToo, False) Then
                            ' Write page element if not already written
                            If Not pageElementWritten Then
                                ' PageNum is written once per page, and only when the page has at
                                ' least one scoreable note, so pages without answers leave nothing
                                ' in the file.
                                xWriter.WriteElementString("PageNum", pageIdx.ToString())
                                pageElementWritten = True
                            End If
                            ' The ID element holds noteIdx, the note's 1-based position on its
                            ' page, not its identifier. LoadAnswersFromXML uses the same value as
                            ' an index on the restored page.
                            xWriter.WriteStartElement("Answer")
                            ' Write fields to XML output
                            xWriter.WriteElementString("ID", noteIdx.ToString())
                            If thisDoc.GetNoteType(noteIdx) = NoteType.BubbleNote Then
                                Dim contextString As String = ""
                                Dim bNote As BubbleNote = DecodeBubbleNote(thisDoc.GetNoteText(noteIdx), contextString)
                                WriteBBLNoteType(xWriter, bNote)
                                ' Every question type writes strAnswer as Response. Choice
                                ' questions also write NChoices, which the loader compares with
                                ' the live note to reject a file made for a differently shaped
                                ' question.
                                If bNote.questFlag = 1 Or bNote.questFlag = 2 Or bNote.questFlag = 5 Then
                                    xWriter.WriteElementString("NChoices", bNote.nChoices.ToString())
                                    xWriter.WriteElementString("Response", bNote.strAnswer)
                                ElseIf bNote.questFlag <> 0 Then
                                    xWriter.WriteElementString("Response", bNote.strAnswer)
                                End If

                                ' Clear out answer if that is what was asked for
                                If bClearAnswers Then
                                    ' The answer has already been written above. Clearing resets
                                    ' only strAnswer, then re-encodes the note and stores it back
                                    ' in the note's text.
                                    bNote.strAnswer = ""
                                    thisDoc.SetNoteText(noteIdx, EncodeBubbleNote(bNote))
                                End If

                            ElseIf thisDoc.GetNoteType(noteIdx) = NoteType.NoteText Then
                                xWriter.WriteElementString("NoteType", "TextNote")
                                xWriter.WriteElementString("Response", thisDoc.GetNoteText(noteIdx))

                                ' Clear out answer if that is what was asked for
                                If bClearAnswers Then
                                    ' A text note's answer is its annotation text, so clearing
                                    ' empties that text.
                                    thisDoc.SetNoteAnnotationText(noteIdx, "")
                                End If
                            End If
                            xWriter.WriteEndElement()

                        End If
                    Next

                    ' Clear out answers from page only after all answers are saved
                    If bClearAnswers Then
                        ' When clearing, this runs for each page visited, including pages without
                        ' scoreable notes.
                        thisDoc.MarkVeryDirty() ' seems to be a side effect of clearing text  - does not happen with bubble note
                    End If

                Next pageIdx
                ' Restore original page
                If pageIdx <> firstPage Then
                    ' Shows the user's starting page again after the walk moved through every
                    ' page.
                    Call GoToPage(docIdx, firstPage, False, False)
                End If
                thisDoc = Nothing

                ' Close root element and all open elements
                xWriter.WriteEndElement()
                xWriter.Close()
            End Using
        Catch ex As Exception
            ' Any exception, from file access or from note decoding, shows the message and raises
            ' a debug assertion. The Using block has already disposed the writer at this point.
            DALNELIOBox(ex.Message, "NADANADA", MB_OK, MB_ICONEXCLAMATION, False, 0)
            Assert(False, "Failure in SaveAnswersAsXML - " + ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Maps questFlag to the names the loader accepts: 1 Radio, 2 CheckBox, 5 Match, 3 ShortText, 4
    ''' LongText. Any other flag gives Unknown, which LoadAnswersFromXML skips without changing
    ''' anything.
    ''' </summary>
    Private Sub WriteBBLNoteType(ByVal xWriter As Xml.XmlTextWriter, ByVal bblNote As BubbleNote)
        xWriter.WriteStartElement("NoteType")
        If bblNote.questFlag = 1 Then
            xWriter.WriteString("Radio")
        ElseIf bblNote.questFlag = 2 Then
            xWriter.WriteString("CheckBox")
        ElseIf bblNote.questFlag = 5 Then
            xWriter.WriteString("Match")
        ElseIf bblNote.questFlag = 3 Then
            xWriter.WriteString("ShortText")
        ElseIf bblNote.questFlag = 4 Then
            xWriter.WriteString("LongText")
        Else
            xWriter.WriteString("Unknown")
        End If
        xWriter.WriteEndElement()
    End Sub
    ''' <summary>
    ''' Reads an Answers file in document order. A PageNum element shows that page, and every other
    ''' child is treated as an Answer for a note on the current page. Each entry must match the live
    ''' note's type, questFlag and, for choice questions, choice count. The first mismatch reports
    ''' through LoadAnswersError and leaves the sub, and entries already applied are kept.
    ''' </summary>
    Public Sub LoadAnswersFromXML(ByVal xmlFileName As String, ByVal docIdx As Short)
        Try
            Dim xDoc As New Xml.XmlDocument
            xDoc.Load(xmlFileName)
            Dim xRoot As Xml.XmlNode = xDoc.DocumentElement
            Dim thisDoc As frmChildDoc = Document(docIdx)
            Dim entryPage As Short = CShort(thisDoc.CurrentPage.pageNumber) ' use this page if no pages in XML
            Dim lastPageIdx As Short = CShort(thisDoc.CurrentSection.Pages.Count)
            Dim pageNum As Short

            For Each xChild As Xml.XmlNode In xRoot.ChildNodes
                ' If we find a page element, then go to that page
                If xChild.Name = "PageNum" Then
                    ' A PageNum that does not parse becomes 0, and the current page stays in
                    ' place.
                    If Not Short.TryParse(xChild.InnerText, pageNum) Then pageNum = 0
                    If pageNum <> 0 AndAlso pageNum <> thisDoc.CurrentPage.pagenumber Then
                        Call GoToPage(docIdx, pageNum, False, False)
                    End If
                Else
                    ' Every child other than PageNum must have an ID element. Without one,
                    ' SelectSingleNode yields Nothing and the exception goes to the Catch below.
                    Dim noteID As Short = CShort(xChild.SelectSingleNode("ID").InnerText)
                    If noteID > 0 Then
                        ' Make sure it is the right kind of note
                        Dim noteKind As String = xChild.SelectSingleNode("NoteType").InnerText
                        ' These five names come from WriteBBLNoteType. Any of them requires the
                        ' target note to be a bubble note.
                        If (noteKind = "Radio") Or (noteKind = "CheckBox") _
                            Or (noteKind = "Match") Or (noteKind = "ShortText") Or (noteKind = "LongText") Then
                            If thisDoc.GetNoteType(noteID) <> NoteType.BubbleNote Then
                                LoadAnswersError()
                                Exit Sub
                            End If
                            Dim contextStr As String = ""
                            Dim bNote As BubbleNote = DecodeBubbleNote(thisDoc.GetNoteText(noteID), contextStr)
                            If bNote Is Nothing Then
                                LoadAnswersError()
                                Exit Sub
                            End If
                            ' Each name must agree with the decoded questFlag. Example: a Radio
                            ' entry aimed at a note with questFlag 2 aborts the load.
                            If (noteKind = "Radio") AndAlso (bNote.questFlag <> 1) Then
                                LoadAnswersError()
                                Exit Sub
                            End If
                            If (noteKind = "CheckBox") AndAlso (bNote.questFlag <> 2) Then
                                LoadAnswersError()
                                Exit Sub
                            End If
                            If (noteKind = "Match") AndAlso (bNote.questFlag <> 5) Then
                                LoadAnswersError()
                                Exit Sub
                            End If
                            If (noteKind = "ShortText") AndAlso (bNote.questFlag <> 3) Then
                                LoadAnswersError()
                                Exit Sub
                            End If
                            If (noteKind = "LongText") AndAlso (bNote.questFlag <> 4) Then
                                LoadAnswersError()
                                Exit Sub
                            End If
                            If bNote.questFlag = 2 Or bNote.questFlag = 1 Or bNote.questFlag = 5 Then
                                ' Radio, Checkbox, Match quetion
                                Dim tempQChoices As Short
                                ' Example: an entry saved with NChoices 4 against a live question
                                ' with 3 choices aborts the load rather than storing a response of
                                ' the wrong shape.
                                tempQChoices = CShort(xChild.SelectSingleNode("NChoices").InnerText)
                                If tempQChoices <> bNote.nChoices Then
                                    LoadAnswersError()
                                    Exit Sub
                                End If
                                ' Both branches store Response into strAnswer, the same field
                                ' SaveAnswersAsXML wrote. multiChoiceAnswers is not touched here.
                                bNote.strAnswer = xChild.SelectSingleNode("Response").InnerText
                            Else
                                bNote.strAnswer = xChild.SelectSingleNode("Response").InnerText
                            End If

                            ' Save answer info for bubble note
                            thisDoc.SetNoteText(noteID, EncodeBubbleNote(bNote))
                            ' Marks the document as changed so the restored answer is kept.
                            thisDoc.MarkExtraDirty()

                        ElseIf noteKind = "TextNote" Then
                            ' Save answer for text note
                            If thisDoc.GetNoteType(noteID) <> NoteType.NoteText Then
                                LoadAnswersError()
                                Exit Sub
                            End If
                            ' A TextNote entry must target a text note, and its Response becomes
                            ' that note's annotation text.
                            thisDoc.SetNoteAnnotationText(noteID, xChild.SelectSingleNode("Response").InnerText)
                            thisDoc.MarkExtraDirty()
                        End If
                    End If
                End If
            Next

            ' Restore original page
            If pageNum <> entryPage Then
                ' pageNum holds the last PageNum read, or 0 if the file had none. In either case
                ' this returns to the page shown on entry.
                Call GoToPage(docIdx, entryPage, False, False)
            End If
            thisDoc = Nothing
            Return
        Catch ex As Exception
            ' A parse failure, a missing element or a failed conversion ends the load here,
            ' keeping any entries already applied.
            DALNELIOBox(ex.Message, "NADANADA", MB_OK, MB_ICONEXCLAMATION, False, 0)
            Assert(False, "Failure in LoadAnswersFromXML - " + ex.Message)

        End Try
    End Sub

    ' Answer Contexts as XML
    '
    Public Sub SaveAnswerCtxAsXML(ByVal xmlFileName As String, ByVal docIdx As Short, ByVal bTextToo As Boolean)
        ' docIdx MUST be visible
        '
        Try
            ' Writes an AnswerCtxs root with one AnswerCtx element per scoreable note. Unlike the
            ' answers file, each element carries its own PageNum, and ID is the note identifier
            ' from GetNoteIdent rather than its index. Bubble notes add their keyword,
            ' instructions and choice captions; text notes add a context sentence from
            ' GetAnswerContext.
            Using xWriter As New Xml.XmlTextWriter(xmlFileName, Nothing)

                ' Use automatic indenting for more readable output
                With xWriter
                    .WriteStartDocument()
                    .Formatting = Xml.Formatting.Indented
                    .WriteComment("DALNELIO Answer Context File")
                    .WriteStartElement("AnswerCtxs")
                End With

                Dim thisDoc As frmChildDoc = Document(docIdx)
                Dim firstPage As Short = CShort(thisDoc.CurrentPage.pageNumber) ' remember user's page, restore when done
                Dim lastPageIdx As Short = CShort(thisDoc.CurrentSection.Pages.Count)
                Dim pageIdx As Short
                ' tmp only receives the second output of removeBblNoteAmpersands, which is not
                ' used here.
                Dim tmp As Short
                For pageIdx = 1 To lastPageIdx
                    ' As in SaveAnswersAsXML, the non-Temp note accessors read the displayed page,
                    ' so each page is shown in turn.
                    Call GoToPage(docIdx, pageIdx, False, False)
                    Dim nnotes As Short = CShort(thisDoc.GetNumNotes())
                    Dim noteIdx As Short
                    For noteIdx = 1 To nnotes
                        If IsScoreable(docIdx, noteIdx, bTextToo, False) Then
                            xWriter.WriteStartElement("AnswerCtx")
                            ' Write fields to XML output
                            xWriter.WriteElementString("ID", thisDoc.GetNoteIdent(noteIdx).ToString())
                            xWriter.WriteElementString("PageNum", pageIdx.ToString())
                            If thisDoc.GetNoteType(noteIdx) = NoteType.BubbleNote Then
                                Dim contextString As String = ""
                                Dim bNote As BubbleNote = DecodeBubbleNote(thisDoc.GetNoteText(noteIdx), contextString)
                                WriteBBLNoteType(xWriter, bNote)
                                xWriter.WriteElementString("KeyWord", bNote.strKeyword)
                                xWriter.WriteElementString("Instructions", bNote.strHelp)
                                If bNote.questFlag = 1 Or bNote.questFlag = 2 Or bNote.questFlag = 5 Then
                                    ' Radio, Checkbox, Match quetion
                                    xWriter.WriteElementString("NChoices", bNote.nChoices.ToString())
                                    Dim ix As Short
                                    Dim fieldName As String
                                    For ix = 0 To bNote.nChoices - 1
                                        ' Example: with nChoices 3 this writes Choice1, Choice2
                                        ' and Choice3. A match question then also writes
                                        ' MatchRight1 to MatchRight3 from the right-hand captions.
                                        fieldName = "Choice" & (ix + 1).ToString()
                                        xWriter.WriteElementString(fieldName, removeBblNoteAmpersands(bNote.strChoiceCaptions(ix), tmp))
                                    Next
                                    If bNote.questFlag = 5 Then ' Match question
                                        For ix = 0 To bNote.nChoices - 1
                                            fieldName = "MatchRight" & (ix + 1).ToString()
                                            xWriter.WriteElementString(fieldName, removeBblNoteAmpersands(bNote.strMatchRHSCaptions(ix), tmp))
                                        Next
                                    End If
                                End If

                            ElseIf thisDoc.GetNoteType(noteIdx) = NoteType.NoteText Then
                                xWriter.WriteElementString("NoteType", "TextNote")
                                ' Context is the sentence around the note, with a ??? marker, or
                                ' an empty string when it cannot be found.
                                xWriter.WriteElementString("Context", GetAnswerContext(docIdx, noteIdx))
                            End If
                            xWriter.WriteEndElement()
                        End If
                    Next

                Next pageIdx
                ' Restore original page
                If pageIdx <> firstPage Then
                    Call GoToPage(docIdx, firstPage, False, False)
                End If
                thisDoc = Nothing

                ' Close root element and all open elements
                xWriter.WriteEndElement()
                xWriter.Close()
            End Using
        Catch ex As Exception
            DALNELIOBox(ex.Message, "NADANADA", MB_OK, MB_ICONEXCLAMATION, False, 0)
            Assert(False, "Failure in SaveAnswerCtxAsXML - " + ex.Message)
        End Try
    End Sub

    ' Saving highlights as XML
    '
    Public Function PackSequenceFromNote(ByVal noteID As Short, ByVal pageNum As Short) As Integer
        ' The note ID goes in the low 16 bits and the page number in the bits above them. Example:
        ' noteID 7 on page 3 gives 3 * 65536 = 196608, and 196608 Or 7 = 196615.
        PackSequenceFromNote = noteID Or (pageNum * 65536)
    End Function
    Public Sub UnpackSequenceToNote(ByVal sequence As Integer, ByRef noteID As Short, ByRef pageNum As Short)
        ' The And with 65535 keeps the low 16 bits for the note ID. Example: 196615 gives 7, and
        ' 196615 / 65536 ≈ 3.0001, which becomes 3 as an integer for the page.
        noteID = CShort(sequence And 65535)
        pageNum = CShort((sequence / 65536) And 65535)
    End Sub

    ''' <summary>
    ''' Writes a Highlights root with one Page element for each page that has highlights. Each Page
    ''' holds a PageNumber and Highlight children with ColorIdx, Type, StartPos and Length. In image
    ''' view, each page's highlights are read through the Temp accessors after UncachePageHSN,
    ''' without navigating. Otherwise each page is loaded into the hidden text box on
    ''' frmInvisibleControls and scanned run by run.
    ''' </summary>
    Public Sub SaveHighlightsAsXML(ByVal xmlFileName As String, ByVal docIdx As Short)
        Try ' for IO errors
            Using xWriter As New Xml.XmlTextWriter(xmlFileName, Nothing)
                ' Make sure the continuous speech tracking is synchronized with what the
                ' user is looking at. Highlights need to be the same.

                FlushUserChanges(docIdx)
                ' Use automatic indenting for more readable output
                With xWriter
                    .WriteStartDocument()
                    .Formatting = Xml.Formatting.Indented
                    .WriteComment("DALNELIO Highlight File V1")
                    .WriteStartElement("Highlights")
                End With

                Dim thisDoc As frmChildDoc = Document(docIdx)
                ' The mode is read once, so every page in the file is gathered the same way.
                Dim visibleMode As Boolean = GetImageControlVisible(thisDoc.ImageControl)
                Dim firstPage As Short = CShort(thisDoc.CurrentPage.pageNumber) ' remember user's page, restore when done
                Dim pagecoll As PAGECOLLECTION = thisDoc.CurrentSection.Pages
                Dim lastPage As Short = pagecoll.Count
                Dim pgIdx As Short
                Dim initialPageMode As Boolean
                For pgIdx = 1 To lastPage
                    initialPageMode = False
                    ' Each page object taken from the collection is released with
                    ' UnforcedComRelease at the end of the iteration.
                    Dim pg As FILESYSTEMLib.PAGE = pagecoll.DefaultPropertyItem(pgIdx)
                    If visibleMode Then
                        Dim pgObj As Object
                        pgObj = pg
                        ' The page goes through an Object variable for the call, and pg is then
                        ' reassigned from pgObj so the rest of the iteration uses whatever pgObj
                        ' holds afterwards.
                        Call thisDoc.UncachePageHSN(pgObj) ' pg now has the correct Matrix Version
                        pg = pgObj
                        ' Skip highlights on pages
                        Dim highlightCount As Short = thisDoc.GetNumHighlightsTemp()
                        Dim hlIdx As Short
                        For hlIdx = 1 To highlightCount
                            ' The Page element is opened on the first highlight and closed after
                            ' the loop, so a page without highlights writes nothing.
                            If Not initialPageMode Then
                                initialPageMode = True
                                xWriter.WriteStartElement("Page")
                                xWriter.WriteElementString("PageNumber", pgIdx.ToString())
                            End If
                            xWriter.WriteStartElement("Highlight")
                            xWriter.WriteElementString("ColorIdx", thisDoc.GetHighlightColorTemp(hlIdx).ToString())
                            Dim hlType As Highlight.HighlightType
                            Dim hlTypeString As String
                            hlType = thisDoc.GetHighlightTypeTemp(hlIdx)
                            ' Only CrossOut and Ellipse get their own names; every other type is
                            ' saved as Highlight. LoadHighlightsFromXML maps the same three
                            ' strings back.
                            If hlType = Highlight.HighlightType.CrossOut Then
                                hlTypeString = "Crossout"
                            ElseIf hlType = Highlight.HighlightType.Ellipse Then
                                hlTypeString = "Ellipse"
                            Else
                                hlTypeString = "Highlight"
                            End If
                            xWriter.WriteElementString("Type", hlTypeString)
                            xWriter.WriteElementString("StartPos", thisDoc.GetHighlightStartTemp(hlIdx).ToString())
                            xWriter.WriteElementString("Length", thisDoc.GetHighlightLengthTemp(hlIdx).ToString())
                            xWriter.WriteEndElement()
                        Next

                    Else
                        ' text mode: use textbox-based function to find highlights
                        Call LoadPageIntoATXBox(pg, frmInvisibleControls.ATXInit)
                        ' The loop expects GetNextTextHighlight to set hlStart to the next run at
                        ' or after hlStart, or to -1 when none remains.
                        Dim hlStart As Integer = -1
                        Dim hlLength As Integer
                        Dim color As Integer
                        Dim colorIdx As Short
                        Do
                            GetNextTextHighlight(docIdx, hlStart, color, hlLength, frmInvisibleControls.ATXInit)
                            If hlStart = -1 Then Exit Do
                            If Not initialPageMode Then
                                initialPageMode = True
                                xWriter.WriteStartElement("Page")
                                xWriter.WriteElementString("PageNumber", pgIdx.ToString())
                            End If
                            xWriter.WriteStartElement("Highlight")
                            ' Converts the run's RGB color into colorIdx. Text-view highlights are
                            ' always saved with type Highlight.
                            IsTextRGBHighlightColor(color, colorIdx)
                            xWriter.WriteElementString("ColorIdx", colorIdx.ToString())
                            xWriter.WriteElementString("Type", "Highlight")
                            xWriter.WriteElementString("StartPos", hlStart.ToString())
                            xWriter.WriteElementString("Length", hlLength.ToString())
                            xWriter.WriteEndElement()
                            ' Moves past the run just written. Example: a run at 10 with length 5
                            ' makes the next search start at 15.
                            hlStart = hlStart + hlLength
                        Loop
                    End If
                    If initialPageMode Then
                        xWriter.WriteEndElement()
                    End If
                    ' Releases this page's COM object before the next page is taken. The
                    ' collection itself is released after the loop.
                    Call UnforcedComRelease(pg)
                Next
                ' Restore original page
                If pgIdx <> firstPage Then
                    Call GoToPage(docIdx, firstPage, False, False)
                End If
                Call UnforcedComRelease(pagecoll)
                thisDoc = Nothing

                ' Close root element and all open elements
                xWriter.WriteEndElement()
                xWriter.Close()
            End Using
        Catch ex As Exception
            DALNELIOBox(ex.Message, "NADANADA", MB_OK, MB_ICONEXCLAMATION, False, 0)
            Assert(False, "Failure in SaveHighlightsAsXML - " + ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Treats every child of the root as a Page. It shows that page, then for each Highlight child
    ''' selects StartPos and Length and applies DoHighlight with the saved color and type. In image
    ''' view StartPos is converted with VirIndexFromOCRIndex before selecting; in text view it is
    ''' used directly. Afterwards it returns to the starting page and flushes the changes.
    ''' </summary>
    Public Sub LoadHighlightsFromXML(ByVal xmlFileName As String, ByVal docIdx As Short)
        Try
            Dim xDoc As New Xml.XmlDocument
            xDoc.Load(xmlFileName)
            Dim xRoot As Xml.XmlNode = xDoc.DocumentElement
            Dim firstPage As Short = CShort(Document(docIdx).CurrentPage.pageNumber) ' remember user's page, restore when done
            Dim isInImageMode As Boolean = Imaging.GetImageControlVisible(Document(docIdx).ImageControl)
            Dim lastPageIdx As Short
            For Each xPage As Xml.XmlNode In xRoot.ChildNodes
                ' Each root child must have a PageNumber element. A missing one makes
                ' SelectSingleNode return Nothing and ends the load in the Catch.
                lastPageIdx = CShort(xPage.SelectSingleNode("PageNumber").InnerText)

                GoToPage(docIdx, lastPageIdx, False, False)

                ' The PageNumber child is also iterated, and the name test skips it.
                For Each xHighlight As Xml.XmlNode In xPage.ChildNodes
                    If xHighlight.Name = "Highlight" Then
                        Dim colorIdx As Integer = CInt(xHighlight.SelectSingleNode("ColorIdx").InnerText)
                        Dim hlType As Highlight.HighlightType
                        Dim highlightTypeString As String = xHighlight.SelectSingleNode("Type").InnerText
                        If highlightTypeString = "Crossout" Then
                            hlType = Highlight.HighlightType.CrossOut
                        ElseIf highlightTypeString = "Ellipse" Then
                            hlType = Highlight.HighlightType.Ellipse
                        Else
                            hlType = Highlight.HighlightType.Highlight
                        End If
                        Dim hlStart As Integer = CInt(xHighlight.SelectSingleNode("StartPos").InnerText)
                        Dim hlLength As Integer = CInt(xHighlight.SelectSingleNode("Length").InnerText)
                        If isInImageMode Then
                            SetImageSelection(docIdx, VirIndexFromOCRIndex(hlStart, docIdx), hlLength)
                        Else
                            TextBoxModule.TextBoxSelect(docIdx, hlStart, hlLength)
                        End If
                        ' DoHighlight acts on the selection just made, so the selection step must
                        ' come first.
                        Call DoHighlight(docIdx, CShort(colorIdx), hlType, True)
                    End If
                Next
            Next

            ' Returns to the user's page and then flushes, so speech tracking matches the
            ' highlights just added.
            Call GoToPage(docIdx, firstPage, False, False)
            Call FlushUserChanges(docIdx)

        Catch ex As Exception
            DALNELIOBox(ex.Message, "NADANADA", MB_OK, MB_ICONEXCLAMATION, False, 0)
            Assert(False, "Failure in LoadHighlightsFromXML - " + ex.Message)

        End Try

    End Sub

    ' Utilities to get answer contexts
    '
    Private Function GetAnswerContext(ByVal docIdx As Short, ByVal nIdx As Short) As String
        ' Returns a context string for a text note and an empty string for any other kind. If the
        ' note's first word shares its line with other words, the sentence around it is returned.
        ' If the note starts a line, the sentence ending at the previous line's last word is used,
        ' and a note on the first line gets an empty string.
        Dim thisDoc As frmChildDoc = Document(docIdx)
        Dim noteFlag As Boolean
        If thisDoc.GetNoteType(nIdx) <> NoteType.NoteText Then
            thisDoc = Nothing
            Return ""
        End If
        ' vWords and vLines, read below, come from the reading string, so it is rebuilt first when
        ' out of date.
        If Not ReadingStringUpToDate Then
            Call SetupReadingString(docIdx, False)
        End If
        Dim wIdx As Integer = VirGetFirstWordOfNote(docIdx, nIdx, noteFlag)
        ' 0 means the note's first word was not found.
        If wIdx = 0 Then
            Return "" ' This find tends to fail, so we might as well give up early
        End If

        If InLineNote(wIdx) Then
            Return SurroundingSentence(wIdx)
        Else
            ' Note starts a line
            ' Grab the line before
            If vWords(wIdx).nLine <= 1 Then
                Return ""
            Else
                Dim vl As VLine = vLines(vWords(wIdx).nLine - 1)
                Return SurroundingSentence(vl.nFirst + vl.NWords - 1)
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns True if any word on the line holding wIdx has a WordID above 0. Words from nFirst to
    ''' nFirst + NWords - 1 are checked.
    ''' </summary>
    Private Function InLineNote(ByVal wIdx As Integer) As Boolean
        Dim vw As VWord = vWords(wIdx)
        Dim vl As VLine = vLines(vw.nLine)
        Dim ii As Short
        For ii = 0 To vl.NWords - 1
            If vWords(ii + vl.nFirst).WordID > 0 Then Return True
        Next
        Return False
    End Function
    ''' <summary>
    ''' Finds the sentence around word wIdx and rebuilds it from words with a WordID above 0, joined
    ''' by spaces. The ??? marker goes just after wIdx. Example: for "The cat sat" with wIdx on cat,
    ''' the result is "The cat ??? sat ". If wIdx is the sentence's last word, ??? is added at the
    ''' end. An empty string is returned when the bounds are invalid.
    ''' </summary>
    Private Function SurroundingSentence(ByVal wIdx As Integer) As String
        AssureParagraphsValid()
        Dim chrIdx As Integer = CharFromVirWord(wIdx)
        Dim sentenceChrIdx As Integer = FindBeginOfSentence(chrIdx, False)
        Dim sentenceEndChrIdx As Integer = FindEndOfSentence(chrIdx)

        ' Remove trailing whitespace at end of sentence
        If sentenceEndChrIdx >= FullPageLength Then sentenceEndChrIdx = FullPageLength
        ' Clamps the end to the page length, then moves it back over trailing whitespace so the
        ' last word found is the sentence's real last word.
        While sentenceEndChrIdx > 1 AndAlso Char.IsWhiteSpace(FullPageStr(sentenceEndChrIdx - 1))
            sentenceEndChrIdx = sentenceEndChrIdx - 1
        End While

        ' Builds the sentence only when the start is not negative and the end is not before the
        ' start.
        If sentenceEndChrIdx >= sentenceChrIdx And sentenceChrIdx >= 0 Then
            Dim ret As String = ""
            Dim sentenceStart As Short = VirWordFromChar(sentenceChrIdx)
            Dim sentenceEnd As Short = VirWordFromChar(sentenceEndChrIdx)
            Dim iflag As Boolean = False
            Dim ii As Short
            For ii = sentenceStart To sentenceEnd
                If ii > wIdx And Not iflag Then
                    ret = ret + "??? "
                    iflag = True
                End If
                If vWords(ii).WordID > 0 Then
                    ret = ret + vWords(ii).text + " "
                End If
            Next
            If Not iflag Then
                ret = ret + "???"
            End If
            Return RemoveUnbreakableSpaces(ret)
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Used by LoadAnswersFromXML for every mismatch. It raises a debug assertion and shows the
    ''' user message.
    ''' </summary>
    Private Sub LoadAnswersError()
        Assert(False, "LoadAnswersFromXML mismatch occurred.")
        DALNELIOBox(GetMsg(9450), "NADANADA", MB_OK, MB_ICONEXCLAMATION, False, 0)
    End Sub

    ''' <summary>
    ''' Scans the displayed page's notes in index order and returns the position of the first bubble
    ''' note whose position lies at or after StartPos and, when EndPos is non-zero, at or before
    ''' EndPos. A positive openOption also requires at least one shared flag bit. On success
    ''' openOption is overwritten with the note's full flags and noteNum gets its index; otherwise
    ''' the return is -1 and noteNum is 0.
    ''' </summary>
    Function nextBubbleNoteInImage(ByVal DocIndex As Short, ByVal StartPos As Integer, ByVal EndPos As Integer, _
                                   ByRef openOption As Short, ByRef noteNum As Short) As Integer
        '
        ' Find out the next bubble note in the image starting at position StartPos
        '* noteNum = Kwiknote (basic note) number
        '*
        '* Returns position of next bubble note, or -1 if not found
        '*
        '   if endPos is non-zero, only find notes before endPos
        '
        nextBubbleNoteInImage = -1
        noteNum = 0
        If DocIndex <= 0 Then Exit Function

        Dim i As Short
        Dim matchingOpenFlags As Short
        Dim vPos As Integer
        Dim pageNum As Short

        Dim thisDoc As frmChildDoc = Document(DocIndex)
        Dim nnotes As Short = thisDoc.GetNumNotes()

        For i = 1 To nnotes
            If thisDoc.GetNoteType(i) = NoteType.BubbleNote Then
                Dim notePos As Integer = thisDoc.GetNotePosition(i)
                pageNum = 0
                ' pageNum is reset before each call because VirIndexFromOCRIndex takes it by
                ' reference.
                vPos = VirIndexFromOCRIndex(notePos, pageNum)
                If vPos >= StartPos And (EndPos = 0 Or vPos <= EndPos) Then
                    matchingOpenFlags = getBubbleNoteOpenOptions(DocIndex, i)
                    ' -1 means the note's text did not decode, so the note is skipped.
                    If matchingOpenFlags > -1 Then
                        If openOption > 0 Then
                            ' Example: openOption 2 and note flags 6 give 6 And 2 = 2, a match,
                            ' and openOption then becomes 6.
                            If (matchingOpenFlags And openOption) > 0 Then
                                openOption = matchingOpenFlags
                                nextBubbleNoteInImage = vPos
                                noteNum = i
                                Exit Function
                            End If
                        Else
                            openOption = matchingOpenFlags
                            nextBubbleNoteInImage = vPos
                            noteNum = i
                            Exit Function
                        End If
                    End If
                End If
            End If
        Next i
        thisDoc = Nothing
        ' return not found
    End Function

    ''' <summary>
    ''' Repeatedly asks NextFootnotePosInText for the next footnote start from StartPos. A position
    ''' of 1000000000 or more ends the search with -1. noteIdx values at or above &amp;H20000000
    ''' have that amount subtracted; if the result lies from 0 to 1023, it is treated as a note ID
    ''' and converted with NoteIndexOfID. A real bubble note inside the range is then filtered on
    ''' open flags as in nextBubbleNoteInImage, and a footnote that is not taken is stepped over.
    ''' </summary>
    Function nextBubbleNoteInText(ByVal DocIndex As Short, ByVal StartPos As Integer, ByVal EndPos As Integer, _
    ByRef openOption As Short, ByRef noteNum As Short, ByRef TagLen As Integer) As Integer
        ' If openFlagMask is > 0, only note with a match OpenFlag will be selected.
        '
        ' Find out the next bubble note in text starting at position StartPos
        '* noteNum = Kwiknote (basic note) number
        '*
        '* Returns position of next beginfootnote char, or -1 if not found
        '*
        Dim nextFootPos As Integer
        Dim noteIdx As Integer
        Dim matchingOpenFlags As Short
        nextBubbleNoteInText = -1
        ' Cleared first so a search that finds nothing returns a tag length of 0.
        TagLen = 0

        Do
            nextFootPos = NextFootnotePosInText(DocIndex, StartPos, True, noteIdx, TagLen, EndPos)
            If nextFootPos < 1000000000 Then ' a footnote begin found before reaching end
                If noteIdx >= &H20000000 Then
                    noteIdx = noteIdx - &H20000000

                    Dim thisDoc As frmChildDoc = Document(DocIndex)
                    If noteIdx >= 0 And noteIdx <= 1023 Then
                        noteIdx = NoteIndexOfID(DocIndex, CShort(noteIdx))
                        If noteIdx < 1 Then
                            ' Should not happen
                        Else
                            ' We have a footnote
                            If nextFootPos <= EndPos Or EndPos = 0 Then ' nextFootPos within range?
                                ' The note must be typed as a bubble note, and its text must also
                                ' pass noteIsBubbleNote.
                                If thisDoc.GetNoteType(noteIdx) = NoteType.BubbleNote Then ' bubble note?
                                    If noteIsBubbleNote(Document(DocIndex).GetNoteText(CShort(noteIdx))) Then ' "real" bubble note?
                                        If openOption > 0 Then
                                            matchingOpenFlags = getBubbleNoteOpenOptions(DocIndex, CShort(noteIdx))
                                            If (matchingOpenFlags And openOption) > 0 Then
                                                openOption = matchingOpenFlags
                                                nextBubbleNoteInText = nextFootPos
                                                noteNum = CShort(noteIdx)
                                                Exit Do
                                            End If
                                        Else
                                            matchingOpenFlags = getBubbleNoteOpenOptions(DocIndex, CShort(noteIdx))
                                            openOption = matchingOpenFlags
                                            nextBubbleNoteInText = nextFootPos
                                            noteNum = CShort(noteIdx)
                                            Exit Do
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                    thisDoc = Nothing
                End If
                ' Moves past the footnote just rejected. Example: StartPos 100 with TagLen 4 makes
                ' the next search start at 105.
                StartPos = StartPos + TagLen + 1
            Else
                Exit Do
            End If
        Loop
    End Function

    ''' <summary>
    ''' True when the note's open flags include gBubbleNoteOpenBeforeUnit. An undecodable note (-1)
    ''' gives False.
    ''' </summary>
    Function openBubbleNoteBeforeUnit(ByVal DocTag As Short, ByVal noteIndex As Short) As Boolean
        ' Presumes noteIndex != -1 and noteIndex refers to a Bubble Note in a text unit
        '
        Dim ans As Boolean = False
        Dim options As Short = getBubbleNoteOpenOptions(DocTag, noteIndex)
        If options > -1 Then
            ans = (options And gBubbleNoteOpenBeforeUnit) <> 0
        End If
        Return ans
    End Function
    Function openBubbleNoteAfterUnit(ByVal DocTag As Short, ByVal noteIndex As Short) As Boolean
        ' Presumes noteIndex != -1 and noteIndex refers to a Bubble Note in a text unit
        '
        Dim ans As Boolean = False
        Dim options As Short = getBubbleNoteOpenOptions(DocTag, noteIndex)
        If options > -1 Then
            ' Tests the gTeacherNoteOpenAfterUnit bit. Decode failure (-1) leaves the answer
            ' False.
            ans = (options And gTeacherNoteOpenAfterUnit) <> 0
        End If
        Return ans
    End Function
    ''' <summary>
    ''' Decodes the note at noteIndex on the displayed page and returns its openFlag, or -1 when it
    ''' does not decode.
    ''' </summary>
    Function getBubbleNoteOpenOptions(ByVal DocTag As Short, ByVal noteIndex As Short) As Short
        Dim contextStr As String = ""
        Dim bNote As BubbleNote = DecodeBubbleNote(Document(DocTag).GetNoteText(noteIndex), contextStr)
        If bNote Is Nothing Then
            Return -1 ' not a valid note; should not happen
        Else
            Return bNote.openFlag
        End If
    End Function

    ' Support for message navigation
    '
    Public Sub OpenScoreableNote(ByVal pageNum As Short, ByVal noteID As Short)
        ' Shows pageNum in the active document and turns the identifier into an index. For a text
        ' note, focus goes to the image control and then to the annotation. Any other note is
        ' selected at its position in the image or text view and then opened with OpenFootnote by
        ' identifier.
        Dim docIdx As Short = ActiveDocumentTag()
        GoToPage(docIdx, pageNum, False, False)
        Dim noteIdx As Short = NoteIndexOfID(docIdx, noteID)
        Dim thisDoc As frmChildDoc = Document(docIdx)
        If thisDoc.GetNoteType(noteIdx) = NoteType.NoteText Then
            ' The annotation object can be Nothing, and then no focus change is made.
            Dim annot As ACCESSIBLEIMAGELib.annotation = thisDoc.GetNoteObject(noteIdx)
            If annot IsNot Nothing Then
                ImgControlSetFocus(thisDoc.ImageControl)
                annot.SetFocus()
            End If
        Else
            Dim notePos As Integer = thisDoc.GetNotePosition(noteIdx)
            If thisDoc.IsDisplayingPicture() Then
                SetImageSelectionAndScroll(docIdx, notePos, 0)
            Else
                TextBoxSelect(docIdx, notePos, 0)
            End If
            OpenFootnote(docIdx, noteID, -1)
        End If
        thisDoc = Nothing
    End Sub
    ''' <summary>
    ''' Like OpenScoreableNote, but only moves the selection without opening anything. For a text
    ''' note, the selection is placed at the note's first word in the image view in either mode.
    ''' </summary>
    Public Sub GoToScoreableNote(ByVal pageNum As Short, ByVal noteID As Short)
        Dim docIdx As Short = ActiveDocumentTag()
        GoToPage(docIdx, pageNum, False, False)
        Dim noteIdx As Short = NoteIndexOfID(docIdx, noteID)
        Dim thisDoc As frmChildDoc = Document(docIdx)
        If thisDoc.GetNoteType(noteIdx) = NoteType.NoteText Then
            Dim wIdx As Short
            Dim noteFlag As Boolean = True
            wIdx = VirGetFirstWordOfNote(docIdx, noteIdx, noteFlag)
            SetImageSelectionAndScroll(docIdx, wIdx, 0)
        Else
            Dim notePos As Integer = thisDoc.GetNotePosition(noteIdx)
            If thisDoc.IsDisplayingPicture() Then
                SetImageSelectionAndScroll(docIdx, notePos, 0)
            Else
                TextBoxSelect(docIdx, notePos, 0)
            End If
        End If
        thisDoc = Nothing
    End Sub
End Module
