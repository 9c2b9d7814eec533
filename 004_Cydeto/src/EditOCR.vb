Option Compare Text
Option Strict Off
Option Explicit On

Imports ATX45Lib

Module EditOCR
    Public bEditTextReadOnly As Boolean
    Private nWorkingDoc As Short
    Private bOCRChanged As Boolean
    Private bSkipKeyboardEvent As Boolean
    Private bSkipEditBoxChangedEvent As Boolean
    Private NumWords As Integer
    Private WordList() As WordInfo
    Private nEditWordNum As Integer
    Private nEditWordNumEnd As Integer

    Private Structure WordInfo
        Dim WordType As Short 'same as viWordNoteType
        Dim text As String
        Dim ImageRect As OCR.Rect
    End Structure

    Private Const EDIT_OCR_TOOLS_DEFAULT_HEIGHT As Short = 233
    Private Const EDIT_OCR_TOOLS_MIN_HEIGHT As Short = 133

    Public Sub EditOCRString(Optional ByVal bChangingPages As Boolean = False)

        On Error GoTo ErrHandler
        nWorkingDoc = ActiveDocumentTag()
        Dim j As Integer
        Dim w As OCR.VWord
        Dim cnt As Integer
        Dim LineCnt As Integer
        Dim Cword As String
        Dim CWordRtfSafe As String
        Dim ParNum As Integer
        Dim LineNum As Integer
        Dim current_line As String
        Dim ShowMe As Boolean
        Dim EndWordTag As Boolean
        Dim rtfClosing As String
        Dim tMsg As String
        Dim sMsg As String
        Dim nStyle As Integer
        Dim nFlags As Integer

        ' The prompt is shown only when the zone is not edited, the warning is on and no edit is
        ' already running. Answering No unchecks the feature and leaves before anything is
        ' changed.
        If ZoneEditor.GetFileZoneEditedFlag(nWorkingDoc) = False Then
            If bZoneEditorWarningDisabled = False And bEditingUnderlyingText = False Then
                tMsg = GetMsg(1354)
                sMsg = GetMsg(1352)
                nStyle = MB_YESNO
                nFlags = MB_ICONQUESTION
                If DALNELIOBox(tMsg, sMsg, nStyle, nFlags, False, 0) = IDNO Then
                    StateModule.CheckFeature(ButtonFeature.EditUnderlyingText, False)
                    Exit Sub
                End If
            End If
        End If

        Document(nWorkingDoc).ImageControlRemoveAllAnnotations()
        VirInvalidate()

        bEditingUnderlyingText = True
        EditingUnderlyingTextDocTag = nWorkingDoc

        ' Document.TextBox is pointed at the edit panel for the whole session. Both exit paths in
        ' ExitEditOCRMode set it back to TextBox1.
        Document(nWorkingDoc).TextBox = Document(nWorkingDoc).EditOCRTextBox
        StateModule.CheckFeature(ButtonFeature.EditUnderlyingText, True)
        Document(nWorkingDoc).TurnOffBlinkingCursor()
        If bChangingPages = True Then
            Document(nWorkingDoc).EditOCRTextBox.WriteProtect = enumWriteProtect.VisibleProtect
        Else    'I think we need this when we double click on image from mode 6 and this function is changing the word list for next and prev word.
            WaitPointers()
        End If
        Document(nWorkingDoc).txtEditOCR.Text = ""
        Document(nWorkingDoc).txtEditOCR.Enabled = False
        ' -1 means no word; Handle_txtEditOCR_Change ignores edits while it is negative.
        nEditWordNum = -1 'nothing is selected
        bOCRChanged = False
        bSkipEditBoxChangedEvent = False
        bSkipKeyboardEvent = False

        With Document(nWorkingDoc).EditOCRTextBox
            .ClearAll()
            .F2ON = False
            .F3ON = False
            .SelLength = 0
            .SelStart = 1
            .SelLength = Len(.Text)
            .FontFamily = enumFontFamily.RTF1
            .FontName = gFontName
            .FontSize = gFontSize
            ' DocWidth is in twips, with 300 twips taken off for a margin. Example: 800 pixels at
            ' 15 twips per pixel gives 12000 - 300 = 11700.
            .DocWidth = ((.Width * gTwipsPerPixel) - 300)
            .CaretWidth = 0
        End With


        If FullPageStr = "" Or ReadingStringUpToDate = False Then
            ReadingSetup()
            SetupReadingString(nWorkingDoc, True)
        End If
        MarkParagraphs()


        ParNum = 1
        Cword = ""
        ' Entries are numbered from 0 in the order listed, and \cf picks them by that number. \cf0
        ' is the first (black) entry and \cf11 the twelfth, so reordering the list changes those
        ' colours.
        Cword = "{\colortbl " & vbCrLf
        Cword = Cword & "\red0\green0\blue0;\red0\green0\blue128;\red0\green128\blue0;\red0\green128\blue128;" & vbCrLf
        Cword = Cword & "\red128\green0\blue0;\red128\green0\blue128;\red128\green128\blue0;\red192\green192\blue192;+" & vbCrLf
        Cword = Cword & "\red128\green128\blue128;\red0\green0\blue255;\red0\green255\blue0;\red0\green255\blue255;" & vbCrLf
        Cword = Cword & "\red255\green0\blue0;\red255\green0\blue255;\red255\green255\blue0;\red255\green255\blue255;" & vbCrLf
        Cword = Cword & "}" & vbCrLf & vbCrLf
        LineCnt = VirWordCount(nWorkingDoc, OcrPage(Document(nWorkingDoc).NumOcrPage))
        ' An empty page shows the message and leaves with edit mode already switched on.
        If LineCnt < 1 Then
            ActivePointers()
            If bChangingPages = False Then ShowEditOCRTools(True)
            DALNELIOBox(GetMsg(1353), "NADANADA", MB_OK, -1, False, 0)
            Exit Sub
        Else
            cnt = 0
            LineNum = 1
            NumWords = 0

            For j = 1 To LineCnt
                w = VirGetWordN(nWorkingDoc, OcrPage(Document(nWorkingDoc).NumOcrPage), CShort(j))

                NumWords = NumWords + 1
                If NumWords = 1 Then
                    ' The first word uses ReDim without Preserve, which drops the list from the
                    ' previous page. Slot 0 is never filled.
                    ReDim WordList(NumWords)
                Else
                    ReDim Preserve WordList(NumWords)
                End If
                current_line = w.text
                WordList(NumWords).text = current_line
                WordList(NumWords).ImageRect = w.vRect
                ' A positive WordID is a plain OCR word. Otherwise the negated ID names a note,
                ' and the word takes that note's type.
                If w.WordID > 0 Then
                    WordList(NumWords).WordType = viWordNoteType.viWordNormal
                Else
                    WordList(NumWords).WordType = Document(nWorkingDoc).GetNoteType(NoteIndexOfID(nWorkingDoc, CShort(-w.WordID)))
                End If


                If w.nLine <> LineNum Then
                    LineNum = w.nLine
                    cnt = cnt + 1
                End If
                cnt = cnt + Len(w.text)

                'cnt = position in elisions string
                If ParNum < UBound(Paragraphs) Then
                    ' The paragraph test uses the offset after the word but before its gap. At
                    ' most one break is added per word, and the last entry of Paragraphs is never
                    ' used.
                    If Paragraphs(ParNum) <= cnt Then
                        Cword = Cword & " \line \line "
                        ParNum = ParNum + 1
                    End If
                End If
                cnt = cnt + 1

                ShowMe = False
                EndWordTag = False
                If WordList(NumWords).WordType = viWordNoteType.viTaperNote Then
                    Cword = Cword & "\cf11\b"
                    ShowMe = True
                ElseIf IsAllBlanks(current_line) Then
                    Cword = Cword & "\highlight09"
                    EndWordTag = True
                End If
                ' The word is first passed through FixOCRSpaces, the same step SaveChanges and the
                ' edit box use before comparing. Braces and backslashes are then escaped so the
                ' text cannot open or close an RTF group.
                CWordRtfSafe = OCR.FixOCRSpaces(current_line)
                CWordRtfSafe = EscapeBraceCharacters(CWordRtfSafe)
                ' A {\*...} group is one that RTF readers skip, so the number stays hidden. It
                ' carries the WordList index, which WordNumFromMarkup reads back and which must be
                ' followed by a comma.
                Cword = Cword & "{\*\kesr "
                Cword = Cword & NumWords & ","
                Cword = Cword & "0,0,0}"
                Cword = Cword & CWordRtfSafe & " "
                If ShowMe Then Cword = Cword & "\cf0\b0"
                If EndWordTag Then Cword = Cword & "\highlight-1"

            Next j
        End If
        ' \fs is in half points, so a gFontSize of 12 is written as \fs24.
        rtfClosing = "{\rtf1\ansi\deff0\deflang1033 {\fonttbl" & vbCrLf & "{\f0\fnil\fcharset0 SYSTEM;}" & vbCrLf & "{\f1\fnil\fcharset0 " & gFontName & ";}" & vbCrLf & "}" & vbCrLf & vbCrLf & "\margt0\ATXph0 \plain \fs" & CStr(gFontSize * 2) & " \f1" & vbCrLf & Cword & vbCrLf & "}"
        Document(nWorkingDoc).EditOCRTextBox.FText = rtfClosing
        ' The panel is fully protected after loading. Changes come only through txtEditOCR and
        ' ChangeUnderlyingText, which lift protection around each write.
        Document(nWorkingDoc).EditOCRTextBox.WriteProtect = enumWriteProtect.FullProtect


        If bChangingPages = False Then
            ShowEditOCRTools(True)
            Document(nWorkingDoc).EditOCRTextBox.Focus()
            ' The caret is set at the start of gSelectStartWord, and SelectNextWord then makes the
            ' selection.
            Document(nWorkingDoc).EditOCRTextBox.SelStart = WordStartPos(Document(nWorkingDoc).gSelectStartWord)
            SelectNextWord()
            ActivePointers()
        End If

        ' This is cleared so the reading string is rebuilt the next time it is needed.
        ReadingStringUpToDate = False
        Exit Sub

ErrHandler:
        Assert(0, "EditOCR::EditOCRString()")
        ' Resume Next continues after the failing statement, so later steps still run with
        ' whatever state was reached.
        Resume Next

    End Sub

    Public Sub ShowEditOCRTools(ByVal bVisible As Boolean)

        On Error GoTo ErrHandler
        Dim LineHeight As Short
        Dim EditOCRHeight As Integer
        Dim LabelTxtMidDiff As Integer
        Dim LabelLeft As Integer
        Dim frm As frmChildDoc = Document(nWorkingDoc)

        If bVisible Then
            LineHeight = frm.lsNoteSep.Wid
            ' The image gets the form height minus 233 and the separator width. Example: 800 - 233
            ' - 4 = 563. Below a tenth of the client height, the layout and visibility stay
            ' unchanged.
            EditOCRHeight = Document(nWorkingDoc).Height - EDIT_OCR_TOOLS_DEFAULT_HEIGHT - LineHeight
            If EditOCRHeight < frm.ClientRectangle.Height / 10 Then
                Exit Sub
            End If

            'Make the window smaller to make room for the EditOcrTextBox (or bigger for edit note text
            frm.ImageControl.Height = EditOCRHeight

            'Move the LineStruct to the bottom of the window
            frm.lsNoteSep.X1 = 0
            frm.lsNoteSep.X2 = frm.ClientRectangle.Width - frm.imgClose.Width
            frm.lsNoteSep.Y1 = frm.ImageControl.Top + frm.ImageControl.Height + LineHeight / 2
            frm.lsNoteSep.Y2 = frm.ImageControl.Top + frm.ImageControl.Height + LineHeight / 2
            frm.imgClose.Top = CInt(frm.lsNoteSep.Y1 - frm.lsNoteSep.Wid / 2)
            frm.imgClose.Left = frm.ClientRectangle.Width - frm.imgClose.Width

            'Move the TextBox to the bottom
            frm.EditOCRTextBox.Height = 163
            frm.EditOCRTextBox.Width = frm.ImageControl.Width
            frm.EditOCRTextBox.Top = frm.ImageControl.Top + frm.ImageControl.Height + LineHeight
            frm.EditOCRTextBox.Left = 0
            frm.EditOCRTextBox.DocWidth = ((frm.EditOCRTextBox.Width * gTwipsPerPixel) - 300)

            'move the OCR label and edit text box to the bottom
            frm.txtEditOCR.Top = frm.EditOCRTextBox.Top + frm.EditOCRTextBox.Height + 7
            frm.lblEditOCR.Top = frm.txtEditOCR.Top + 4

            'center the label and edit text horizontally related to the text box
            LabelTxtMidDiff = frm.lblEditOCR.Width + frm.txtEditOCR.Width + frm.txtEditOCR.Left - (frm.lblEditOCR.Left + frm.lblEditOCR.Width)
            LabelLeft = CInt(frm.Width / 2 - LabelTxtMidDiff / 2)
            frm.lblEditOCR.Left = LabelLeft
            frm.txtEditOCR.Left = frm.lblEditOCR.Left + frm.lblEditOCR.Width + 7
        End If  'bVisible

        'Now make all the tools visible
        frm.EditOCRTextBox.Visible = bVisible
        ChangeLineStructVisibility(Document(nWorkingDoc), frm.lsNoteSep, bVisible)
        frm.imgClose.Visible = bVisible
        frm.lblEditOCR.Visible = bVisible
        frm.txtEditOCR.Visible = bVisible

        If bVisible = False Then
            frm.FullWindowImage()
        End If

        StateModule.ChangeGUIEditUnderlyingTextMode(bVisible)
        Exit Sub

ErrHandler:
        Assert(0, "EditOCR::ShowEditOCRTools()")
        Resume Next

    End Sub

    ''' <summary>
    ''' Moves the separator to Y, ignoring moves within 2 of gLastNoteY, which is not updated here.
    ''' Returns True only when the layout changed.
    ''' </summary>
    Public Function ResizeEditOCRDocument(ByVal X As Single, ByVal Y As Single) As Boolean

        On Error GoTo ErrHandler
        Dim actuallychanged As Boolean
        Dim LineHeight As Short
        Dim Bot As Integer

        'This function is used for both in ResizeNoteText
        'been Moved up and down. Resizing the window makes is moved with the bottom edge of the window.

        If gLastNoteY < Y - 2.0F Or gLastNoteY > Y + 2.0F Then

            LineHeight = CShort(Document(nWorkingDoc).lsNoteSep.Wid)
            ' Bot is the new image height. Example: an image of 500 dragged from 510 to 530 gives
            ' 520.
            Bot = CInt(GetImageControlHeight(Document(nWorkingDoc).ImageControl) + (Y - gLastNoteY))
            Dim boxheight As Integer = Document(nWorkingDoc).ClientRectangle.Height - Bot - LineHeight

            ' The image must stay above a tenth of the client height, and the box must keep at
            ' least EDIT_OCR_TOOLS_MIN_HEIGHT.
            If Bot > (Document(nWorkingDoc).ClientRectangle.Height / 10) And boxheight >= EDIT_OCR_TOOLS_MIN_HEIGHT Then
                actuallychanged = True
                SetImageControlHeight(Document(nWorkingDoc).ImageControl, CInt(GetImageControlHeight(Document(nWorkingDoc).ImageControl) + (Y - gLastNoteY)))
            End If

            If actuallychanged Then
                'Push the note Box down, resize the bottom
                Document(nWorkingDoc).EditOCRTextBox.Top = CInt(Document(nWorkingDoc).EditOCRTextBox.Top + (Y - gLastNoteY))
                ' The box shrinks by as much as its top moved, so its bottom edge stays put.
                Document(nWorkingDoc).EditOCRTextBox.Height = CInt(Document(nWorkingDoc).EditOCRTextBox.Height - (Y - gLastNoteY))

                'move the status label
                Document(nWorkingDoc).txtEditOCR.Top = Document(nWorkingDoc).EditOCRTextBox.Top + Document(nWorkingDoc).EditOCRTextBox.Height + 7
                MoveLineStruct(Document(nWorkingDoc), Document(nWorkingDoc).lsNoteSep, -1, CInt(Document(nWorkingDoc).lsNoteSep.Y1 + (Y - gLastNoteY)), -1, CInt(Document(nWorkingDoc).lsNoteSep.Y2 + (Y - gLastNoteY)))
                Document(nWorkingDoc).imgClose.Top = CInt(Document(nWorkingDoc).lsNoteSep.Y1 - Document(nWorkingDoc).lsNoteSep.Wid / 2)
                Document(nWorkingDoc).imgClose.Left = Document(nWorkingDoc).ClientRectangle.Width - Document(nWorkingDoc).imgClose.Width

                ' Example: a box of 200 in an 800 client gives a NoteRatio of 0.25.
                Document(nWorkingDoc).NoteRatio = boxheight / Document(nWorkingDoc).ClientRectangle.Height
            End If
        End If

        ResizeEditOCRDocument = actuallychanged
        Exit Function

ErrHandler:
        Assert(0, "EditOCR::ResizeEditOCRDocument()")
        Resume Next

    End Function

    Public Sub ExitEditOCRMode()

        On Error GoTo ErrHandler
        Dim nResult As Short
        Dim EditMsg As String
        Dim sMsg As String
        Dim nStyle As Integer
        Dim nFlags As Integer

        If bOCRChanged Then
            EditMsg = GetMsg(1350)
            sMsg = GetMsg(1351)
            nStyle = tagArgs1.MB_YESNOCANCEL
            nFlags = MB_ICONQUESTION
            'If user hits cancel exit the function right away and do not go to manual read.
            nResult = DALNELIOBox(EditMsg, sMsg, nStyle, nFlags, False, Document(nWorkingDoc).Handle.ToInt32)
            ' Cancel keeps edit mode and checks the feature again. No leaves
            ' without calling SaveChanges; any other result saves.
            If nResult = IDCANCEL Then
                StateModule.CheckFeature(ButtonFeature.EditUnderlyingText, True)
                Exit Sub
            End If
            If nResult = IDNO Then
                ShowEditOCRTools(False)
                bEditingUnderlyingText = False
                EditingUnderlyingTextDocTag = -1
                StateModule.CheckFeature(ButtonFeature.EditUnderlyingText, False)
                HighlightImageMatch(nWorkingDoc, CShort(Document(nWorkingDoc).gSelectStartWord), 0)
                Document(nWorkingDoc).TextBox = Document(nWorkingDoc).TextBox1
                KWSLogDataPoint(Datapoints.ActionIndex.EDITUNDERLYINGTEXTCANCELED, "")
                Exit Sub
            End If
        End If

        WaitPointers()
        ' The save runs before the tools are hidden and the flags cleared.
        SaveChanges()
        ShowEditOCRTools(False)
        bEditingUnderlyingText = False
        EditingUnderlyingTextDocTag = -1
        StateModule.CheckFeature(ButtonFeature.EditUnderlyingText, False)

        HighlightImageMatch(nWorkingDoc, CShort(Document(nWorkingDoc).gSelectStartWord), 0)
        Document(nWorkingDoc).TextBox = Document(nWorkingDoc).TextBox1
        KWSLogDataPoint(Datapoints.ActionIndex.EDITUNDERLYINGTEXTCHANGESSAVED, "")
        RestoreImageHSNB(nWorkingDoc)
        VirInvalidate()
        ActivePointers()
        KWSLogDataPoint(439, "")
        Exit Sub

ErrHandler:
        Assert(0, "EditOCR::ExitEditOCRMode()")
        Resume Next

    End Sub

    'Return text position in edit ocr box
    Private Function WordStartPos(ByVal nWordNum As Integer) As Integer


        On Error GoTo ErrHandler
        Dim txt As String
        Dim l As Integer
        Dim i As Integer
        Dim c As Short
        Dim WordCount As Integer

        WordStartPos = 0
        txt = Document(nWorkingDoc).EditOCRTextBox.Text
        l = Len(txt)
        i = 1
        WordCount = 1

        While (i < l)
            c = Asc(Mid(txt, i, 1))
            If c <= 32 Then
                WordCount = WordCount + 1
                If WordCount = nWordNum Then
                    WordStartPos = i
                    Exit Function
                End If

                While c <= 32 And i < l
                    i = i + 1
                    c = Asc(Mid(txt, i, 1))
                End While
            Else
                i = i + 1
            End If

        End While

        If WordCount < nWordNum Then
            WordStartPos = l
        End If
        Exit Function

ErrHandler:
        Assert(0, "EditOCR::WordStartPos()")
        Resume Next

    End Function

    ''' <summary>
    ''' Returns True only when the selection holds at least two non-blank runs. It then widens the
    ''' selection to whole-word edges; otherwise the selection is left as it was.
    ''' </summary>
    Private Function MultiWordSelected() As Boolean

        Dim atx As AxATX45Lib.AxATX45
        atx = Document(nWorkingDoc).EditOCRTextBox

        Dim foundOne As Boolean
        Dim foundPunc As Boolean
        Dim foundTwo As Boolean

        foundOne = False
        foundPunc = False
        foundTwo = False

        If (atx.SelLength < 2) Then
            MultiWordSelected = False
            Return MultiWordSelected
        End If

        Dim saveState As Integer
        saveState = atx.WriteProtect
        atx.WriteProtect = enumWriteProtect.VisibleProtect

        'Determine if we have more than two words and the second word is more than one char
        Dim s As String
        s = atx.SelText

        For j As Integer = 0 To s.Length - 1
            If foundPunc Then
                If Not IsWhiteSpace(CShort(Asc(s(j)))) Then
                    foundTwo = True
                    Exit For
                End If
            End If
            If foundOne Then
                If IsWhiteSpace(CShort(Asc(s(j)))) Then
                    foundPunc = True
                End If
            Else
                If Not IsWhiteSpace(CShort(Asc(s(j)))) Then
                    foundOne = True
                End If
            End If
        Next

        If foundTwo = False Then
            atx.WriteProtect = saveState
            MultiWordSelected = False
            Return MultiWordSelected
        End If

        'Ok we have two or more words selected
        Dim pos1 As Integer
        pos1 = atx.SelStart

        Dim pos2 As Integer
        pos2 = pos1 + atx.SelLength - 1

        Dim cc As String

        'Ensure end of selection is before whitespace
        For jj As Integer = s.Length - 1 To 0 Step -1
            If IsWhiteSpace(CShort(Asc(s(jj)))) Then
                pos2 -= 1
            Else
                Exit For
            End If
        Next

        'Ensure start of selection is after whitespace
        For jk As Integer = 0 To s.Length - 1
            If IsWhiteSpace(CShort(Asc(s(jk)))) Then
                pos1 += 1
            Else
                Exit For
            End If
        Next

        'Position at end of passed word
        atx.SelLength = 0
        If atx.SelStart > 0 Then
            'Backup to end of prev word
            While (True)
                BackupCursor(atx)
                cc = GetCurChar(atx)
                If atx.SelStart = 0 Then Exit While
                If IsWhiteSpace(CShort(Asc(cc))) Then Exit While
            End While
            If IsWhiteSpace(CShort(Asc(cc))) Then
                atx.SelStart = atx.SelStart + 1
            End If
        End If

        pos1 = atx.SelStart

        atx.SelStart = pos2

        If atx.SelStart < atx.TextLength Then
            'Forward to next white space
            While (True)
                atx.SelStart = atx.SelStart + 1
                cc = GetCurChar(atx)
                If atx.SelStart = atx.TextLength Then Exit While
                If IsWhiteSpace(CShort(Asc(cc))) Then Exit While
            End While
            If IsWhiteSpace(CShort(Asc(cc))) Then
                BackupCursor(atx)
            End If
        End If

        pos2 = atx.SelStart

        'Reset selection
        With Document(nWorkingDoc).EditOCRTextBox
            .SelLength = 0
            .SelStart = pos1
            .SelLength = pos2 - pos1 + 1
        End With
        atx.WriteProtect = saveState

        MultiWordSelected = True
        Return MultiWordSelected

    End Function


    'NOT TESTED
    Private Function FindWordEnd(ByRef atx As AxATX45Lib.AxATX45, ByVal stPos As Integer, ByVal ndPos As Integer) As Integer

        Dim save_state As Integer
        Dim save_start As Integer
        Dim save_length As Integer
        Dim cc As String
        Dim FoundWord As Boolean
        Dim pos As Integer

        save_state = atx.WriteProtect
        save_start = atx.SelStart
        save_length = atx.SelLength
        FoundWord = False
        atx.WriteProtect = enumWriteProtect.VisibleProtect
        atx.SelLength = 0
        For pos = stPos To ndPos
            atx.SelStart = pos
            cc = GetCurChar(atx)
            If IsWhiteSpace(CShort(Asc(cc))) Then
                If FoundWord Then Exit For
            Else
                FoundWord = True
            End If
        Next
        atx.SelStart = save_start
        atx.SelLength = save_length
        atx.WriteProtect = save_state
        FindWordEnd = pos

    End Function

    ''' <summary>
    ''' Moves to the end of the word, then selects back to its start.
    ''' </summary>
    Private Sub ProcessWordSelection()


        On Error GoTo ErrHandler

        MoveToWordEnd(Document(nWorkingDoc).EditOCRTextBox, False)
        MoveToWordStart(Document(nWorkingDoc).EditOCRTextBox, True)
        Exit Sub

ErrHandler:
        Assert(0, "EditOCR::ProcessWordSelection()")
        Resume Next

    End Sub

    Public Sub Handle_txtEditOCR_Change()
        On Error GoTo ErrHandler
        '==============================================================================
        '=          Load text from txtEditOCR into Document(nWorkingDoc).EditOCRTextBox
        '==============================================================================

        'we wrote the original OCR into txtEditOCR and make the colors of txtEditOCR to black  change into document to set it blue


        Dim NewWord As String
        Dim fore_color As Integer
        Dim back_color As Integer

        If bSkipEditBoxChangedEvent = True Then

            Exit Sub
        End If
        'If we double clicked on image for edit the word in the before edit then nEditWordNum="-1" but still some events fires from txtEditing box.
        If nEditWordNum < 0 Then Exit Sub

        bOCRChanged = True
        'txtEditOCR has now word for edit from the word list.  bOCRChanged refers its look changed from original.

        NewWord = OCR.FixOCRSpaces(Document(nWorkingDoc).txtEditOCR.Text)
        ' In read-only mode only text made wholly of Chr(160) is accepted; an empty string also
        ' passes.
        If (bEditTextReadOnly = True) AndAlso (IsAllBlanks(NewWord) = False) Then   'Teachers are only allowed to add periods i.e  "."
            Exit Sub
        End If
        'change the word for edit to the change word.
        Dim i As Integer
        ' Every word from nEditWordNum to nEditWordNumEnd gets the same new text.
        For i = nEditWordNum To nEditWordNumEnd
            WordList(i).text = NewWord
            'change the color of change word to current highlight color.if nWordType = 5  then set the color to blue color
            If WordList(i).WordType = 5 Then
                fore_color = GetColor(11) 'clBlue
            Else
                fore_color = GetColor(0) 'clBlack
            End If
            If IsAllBlanks(NewWord) = True Then    'if NewWord is all blanks, then highlight it.
                back_color = GetColor(9) 'CLASER_RED
            Else
                back_color = GetColor(15) 'clWhite
            End If
            With Document(nWorkingDoc).EditOCRTextBox

                ' Protection is lifted only for the write and is then set to FullProtect, not to
                ' the earlier state.
                .WriteProtect = enumWriteProtect.VisibleProtect
                .SelText = NewWord

                .FontBackColor = ColorTranslator.FromOle(back_color)
                .FontColor = ColorTranslator.FromOle(fore_color)
                .FontBold = True
                .WriteProtect = enumWriteProtect.FullProtect
            End With
        Next
        Exit Sub
ErrHandler:
        Assert(0, "EditOCR::Handle_txtEditOCR_Change()")
        Resume Next
    End Sub

    Public Sub ChangeUnderlyingText(ByRef sNewText As String)
        On Error GoTo ErrHandler
        '==================================================================
        '=          Load change to editocr from selected EditOCR text
        '==================================================================
        Dim selText As String
        Dim NewWordNum As Integer

        bOCRChanged = True

        selText = Document(nWorkingDoc).EditOCRTextBox.SelFText

        ' Only the first marker in the selected RTF is used. An index outside 1..NumWords is
        ' ignored, but bOCRChanged has already been set.
        NewWordNum = WordNumFromMarkup(selText)
        If NewWordNum < 1 Or NewWordNum > NumWords Then
            Exit Sub
        End If

        nEditWordNum = NewWordNum

        'replace the word at nEditWordNum with the changed word
        WordList(nEditWordNum).text = ReplaceSubString(WordList(nEditWordNum).text, Document(nWorkingDoc).EditOCRTextBox.SelText, sNewText)
        ' Both flags are cleared so the reading string and paragraph marks are rebuilt from the
        ' new text.
        ReadingStringUpToDate = False
        ParagraphInfoValid = False
        Exit Sub
ErrHandler:
        Assert(0, "EditOCR::ChangeUnderlyingText()")
        Resume Next
    End Sub

    Public Function EscapeBraceCharacters(ByVal sText As String) As String

        Dim erb As String
        On Error GoTo ErrHandler

        ' The backslash must be doubled first; done later it would also double the backslashes
        ' just added before braces. Example: {a}\ becomes \{a\}\\.
        erb = Replace(sText, "\", "\\", 1, -1, vbTextCompare)
        erb = Replace(erb, "{", "\{", 1, -1, vbTextCompare)
        erb = Replace(erb, "}", "\}", 1, -1, vbTextCompare)

        EscapeBraceCharacters = erb

        Exit Function
ErrHandler:
        Assert(0, "EditOCR::EscapeBraceCharacters()")
        Resume Next
    End Function

    ''' <summary>
    ''' Only Chr(160) counts as a blank here, not an ordinary space. An empty string returns True.
    ''' </summary>
    Private Function IsAllBlanks(ByVal sText As String) As Boolean

        On Error GoTo ErrHandler
        Dim i As Short
        Dim iLen As Short

        IsAllBlanks = False
        iLen = Len(sText)
        For i = 1 To iLen
            If Mid(sText, CInt(i), 1) <> Chr(160) Then Exit Function
        Next

        IsAllBlanks = True
        Exit Function

ErrHandler:
        Assert(0, "EditOCR::IsAllBlanks()")
        Resume Next

    End Function

    Public Sub EditOCRChangePage(ByVal nPageNum As Short)

        On Error GoTo ErrHandler
        Dim oldoffset As Short

        ' The old page is saved before moving, so WordList is written to the words it was built
        ' from. DoEvents lets the display catch up between steps.
        oldoffset = Document(nWorkingDoc).nPageOffset
        WaitPointers()
        SaveChanges()
        Application.DoEvents()
        EditOCRGoToPage(nPageNum)
        Application.DoEvents()
        EditOCRString(True)             '-- True = user chnag page
        ActivePointers()
        Exit Sub

ErrHandler:
        Assert(0, "EditOCR::EditOCRChangePage()")
        Resume Next

    End Sub

    ''' <summary>
    ''' The page number is clamped to 1..page count. If it is already the current page, this returns
    ''' without reloading, and the caller still rebuilds the panel.
    ''' </summary>
    Private Sub EditOCRGoToPage(ByVal PageNumber As Short)

        On Error GoTo ErrHandler
        Dim PagesInFile As Short
        Dim OldPageNumber As Short
        Dim DocDPI As Integer

        ExitReading()

        With Document(nWorkingDoc)

            If PageNumber < 1 Then PageNumber = 1
            PagesInFile = CShort(.CurrentSection.Pages.count)
            If PageNumber > PagesInFile Then PageNumber = PagesInFile

            'restore the zoom.  The structure changes underneath with a call to this.
            SetTBPageNumber(PageNumber, .nPageOffset)

            'DDO only depends on a page number, not if it is current
            If (.CurrentPage Is Nothing) = False Then
                If PageNumber = .CurrentPage.PageNumber Then
                    'we are already at the page we want to see
                    Exit Sub
                End If
                'This is called by CheckForOutOfProcessChanges which could change the filename and the
                'read/write status of the current file.
                FlushUserChanges(nWorkingDoc)

                OldPageNumber = CShort(.CurrentPage.PageNumber)
            End If

            .ImageControlRemoveAllAnnotations()
            ClearImageControl(.ImageControl)
            .CurrentPage = .CurrentSection.Pages(PageNumber)
            UpdatePageSelection(nWorkingDoc)

            'gLastSelectionPosition is text not image.  At times of page change
            'we are neither assuming that we are selecting this position or not
            'Our functions know that we are anticipating a change and handle
            'This value differently.

            'Get the page image from DALNELIO file
            DisplayDALNELIOFilePage(nWorkingDoc, False)    'False= No Close On Read Locked

            ' Set current page on ReadTheWeb.Thumbnail control
            .ThumbnailManager.SetCurrentPage(PageNumber)

            DocDPI = GetImageDPI(.ImageControl)
            ' The DPI is 300 for high-res colour pages and for pages without colour, and 150 for
            ' other colour pages. Notes are annotated again only when the DPI changed.
            If PageContainsColorInfo(.CurrentPage) And Not bLoadColorAsBlackAndWhite Then
                If GetHighResColor(.CurrentPage, False) Then     'False = not just background
                    SetImageDPI(.ImageControl, 300)
                Else
                    SetImageDPI(.ImageControl, 150)
                End If
            Else
                SetImageDPI(.ImageControl, 300)      'Color not required so set to 300
            End If


            If GetImageDPI(.ImageControl) <> DocDPI Then
                AnnotateNotes(nWorkingDoc)
            End If
            GetThumbnail(nWorkingDoc)
            HighlightDisplayForm.InvalidateMagPicture()


        End With
        Exit Sub
ErrHandler:
        Assert(0, "EditOCR::EditOCRGoToPage()")
        Resume Next
    End Sub

    Private Sub SaveChanges()
        On Error GoTo ErrHandler
        '===========================================================================
        '=          Put the text from the Rtf Document Into the Virtual Page Words
        '===========================================================================
        Dim w As OCR.VWord
        Dim i As Integer
        Dim cnt As Integer
        Dim cword As String
        Dim nRetVal As Integer

        If bOCRChanged = False Then Exit Sub

        ' The flag is cleared before writing, so one call saves at most once even if a write fails
        ' and Resume Next carries on.
        bOCRChanged = False

        cnt = VirWordCount(nWorkingDoc, OcrPage(Document(nWorkingDoc).NumOcrPage))
        For i = 1 To cnt

            'Position into the current ocr word
            w = VirGetWordN(nWorkingDoc, OcrPage(Document(nWorkingDoc).NumOcrPage), CShort(i))

            ' WordList(i) is paired with page word i by position alone, so the page must still be
            ' the one WordList was built from. Words past NumWords are left untouched.
            If i > 0 And i <= NumWords Then
                cword = WordList(i).text
                'check to see if word has changed
                nRetVal = StrComp(OCR.FixOCRSpaces(w.text), cword, CompareMethod.Binary)
                ' Option Compare Text is on for this file, so Binary is asked for here to make a
                ' change of case alone count as a changed word.
                If nRetVal Then
                    'the word has changed. Save it!!

                    VirSetWordNTextAndOCR(nWorkingDoc, CShort(i), cword)
                    gVirValid = True
                End If
            End If
        Next
        FlushUserChanges(nWorkingDoc)
        ResetReadingString(True)
        Exit Sub

ErrHandler:
        Assert(0, "EditOCR::SaveChanges()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Returns the number between "{\*\kesr " and the next comma, e.g. 12 from "{\*\kesr
    ''' 12,0,0,0}". It returns -1 when the marker or comma is missing, or when CInt fails, because
    ''' Resume Next then skips the assignment.
    ''' </summary>
    Private Function WordNumFromMarkup(ByVal sRTFMarkup As String) As Integer
        On Error GoTo ErrHandler

        Dim iIndex As Integer
        Dim jIndex As Integer
        Dim sNum As String

        WordNumFromMarkup = -1 '??? this leaves an an -1 when you count the number of words.
        iIndex = InStr(sRTFMarkup, "{\*\kesr ", CompareMethod.Text)

        If iIndex < 1 Then
            Exit Function
        End If

        iIndex = iIndex + Len("{\*\kesr ")

        jIndex = InStr(iIndex + 1, sRTFMarkup, ",", CompareMethod.Text)
        If jIndex < 1 Then
            Exit Function
        End If

        sNum = Mid(sRTFMarkup, iIndex, jIndex - iIndex)

        WordNumFromMarkup = CInt(sNum)
        Exit Function

ErrHandler:
        Assert(0, "EditOCR::WordNumFromMarkup()")
        Resume Next
    End Function

    ''' <summary>
    ''' Each move calls Handle_EditOCRTextBox_MouseUp as a click would. It repeats until a non-empty
    ''' selection results or the end of the text is reached.
    ''' </summary>
    Private Sub SelectNextWord()

        On Error GoTo ErrHandler
        Dim sp As Integer
        Dim len As Integer
        With Document(nWorkingDoc).EditOCRTextBox
            .Focus()
            sp = .SelStart
            len = .SelLength
            .SelLength = 0
            .SelStart = sp + len + 1
            'changing the selection causes a key up event
            Handle_EditOCRTextBox_MouseUp(False)
            'Added the loop so we do not get stuck on any thing other than a word.
            While .SelStart < .TextLength And .SelText = ""
                sp = .SelStart
                len = .SelLength
                .SelLength = 0
                .SelStart = sp + len + 1
                Handle_EditOCRTextBox_MouseUp(False)
            End While
        End With
        Exit Sub

ErrHandler:
        Assert(0, "EditOCR::SelectNextWord()")
        Resume Next
    End Sub

    Private Sub SelectPreviousWord()

        On Error GoTo ErrHandler
        Dim sp As Integer
        Dim len As Integer
        With Document(nWorkingDoc).EditOCRTextBox
            .Focus()
            sp = .SelStart
            len = .SelLength
            .SelLength = 0
            ' The caret steps back one first so the search starts before the current word.
            .SelStart = sp - 1

            MoveToPrevWord(Document(nWorkingDoc).EditOCRTextBox)
            'changing the selection causes a key up event
            Handle_EditOCRTextBox_MouseUp(False)
            While .SelStart > 0 And .SelText = ""
                sp = .SelStart
                len = .SelLength
                .SelLength = 0
                .SelStart = sp - 1
                Handle_EditOCRTextBox_MouseUp(False)
            End While
        End With
        Exit Sub

ErrHandler:
        Assert(0, "EditOCR::SelectPreviousWord()")
        Resume Next
    End Sub

    ''' <summary>
    ''' The LineNumber is raised until the line changes or SelStart stops moving; sp catches the
    ''' last line. The outer loop runs until a word is selected.
    ''' </summary>
    Private Sub SelectNextLine()

        On Error GoTo ErrHandler
        Dim LineNum As Integer
        Dim sp As Integer
        Dim NewLn As Integer

        With Document(nWorkingDoc).EditOCRTextBox
            'Select the char at the first word in the next line
            .Focus()
            .SelLength = 0
            While .SelText = ""
                LineNum = .LineNumber
                sp = -1                         'put a damper on things
                NewLn = LineNum + 1
                While (.LineNumber = LineNum And .LineNumber <> NewLn And sp <> .SelStart)
                    sp = .SelStart
                    NewLn = .LineNumber
                    .LineNumber = .LineNumber + 1
                End While
                .SelStart = .SelStart - 1
                SelectNextWord()
            End While
        End With
        Exit Sub

ErrHandler:
        Assert(0, "EditOCR::SelectNextLine()")
        Resume Next
    End Sub

    Private Sub SelectPreviousLine()

        On Error GoTo ErrHandler
        Dim LineNum As Integer
        Dim sp As Integer
        With Document(nWorkingDoc).EditOCRTextBox
            'Select the char at the end of the prev line
            .Focus()
            .SelLength = 0
            While .SelText = ""
                LineNum = .LineNumber
                sp = -1     'denounce damper
                'Move to the beginning of this line
                While (.LineNumber = LineNum And sp <> .SelStart)
                    sp = .SelStart
                    .LineNumber = .LineNumber - 1
                    'Insure that we have a line in which we are sitting
                    While (Not LineContainsText() And .LineNumber > 0)
                        .LineNumber = .LineNumber - 1
                    End While
                End While
                .SelStart = .SelStart - 1
                SelectNextWord()
            End While
        End With
        Exit Sub

ErrHandler:
        Assert(0, "EditOCR::SelectPreviousLine()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Scans character by character to the end of the current line and tests whether that span has
    ''' text. The selection is restored, and protection is always left at FullProtect.
    ''' </summary>
    Private Function LineContainsText() As Boolean

        On Error GoTo ErrHandler
        Dim sp As Integer
        Dim fp As Integer
        Dim Len As Integer
        Dim LineNum As Integer

        LineContainsText = False
        With Document(nWorkingDoc).EditOCRTextBox
            sp = .SelStart
            Len = .SelLength
            LineNum = .LineNumber
            fp = sp
            .WriteProtect = enumWriteProtect.VisibleProtect
            .SelLength = 0
            While (.LineNumber = LineNum And (.SelStart < .TextLength))
                .SelStart = .SelStart + 1
            End While
            fp = .SelStart - 1
            .SelStart = sp
            .SelLength = fp - sp
            If .SelText <> "" Then
                LineContainsText = True
            End If
            .SelLength = 0
            .SelStart = sp
            .SelLength = Len
            .WriteProtect = enumWriteProtect.FullProtect
        End With
        Exit Function

ErrHandler:
        Assert(0, "EditOCR::LineContainsText()")
        Resume Next

    End Function

    Private Sub NoWordSelected()
        On Error GoTo ErrHandler
        Document(nWorkingDoc).EditOCRTextBox.SelLength = 0
        nEditWordNum = -1
        Document(nWorkingDoc).txtEditOCR.Text = ""
        Document(nWorkingDoc).txtEditOCR.ReadOnly = True
        Exit Sub
ErrHandler:
        Assert(0, "EditOCR::NoWordSelected()")
        Resume Next
    End Sub

    Public Sub EditOCRClickedInImage(ByVal nWordNum As Short)

        On Error GoTo ErrHandler

        With Document(nWorkingDoc).EditOCRTextBox
            .SelLength = 0
            .SelStart = WordStartPos(nWordNum)
        End With

        SelectNextWord()
        Exit Sub

ErrHandler:
        Assert(0, "EditOCR::EditOCRClickedInImage()")
        Resume Next

    End Sub

    Public Function EditOCRKeyPressed(ByVal KeyCode As Short, ByVal Shift As Short) As Boolean
        'returns TRUE if we handled the key.

        On Error GoTo ErrHandler
        Dim sel_len As Integer

        EditOCRKeyPressed = False

        'If any mod keys are pressed bail
        If (Shift And vbOldSchoolCtrlMask) Then Exit Function
        If (Shift And vbOldSchoolAltMask) Then Exit Function
        If (Shift And vbOldSchoolShiftMask) Then Exit Function

        Select Case KeyCode

            Case System.Windows.Forms.Keys.F9   '120 previous word
                With Document(nWorkingDoc).EditOCRTextBox
                    .SelLength = 0
                    ' The caret steps back one so the previous-word search starts before the
                    ' current selection.
                    .SelStart = .SelStart - 1
                End With
                SelectPreviousWord()
                EditOCRKeyPressed = True

            Case System.Windows.Forms.Keys.F10   '121 next word
                With Document(nWorkingDoc).EditOCRTextBox
                    sel_len = .SelLength
                    .SelLength = 0
                    ' The caret moves past the current selection so the same word is not picked
                    ' again.
                    .SelStart = .SelStart + sel_len
                End With
                SelectNextWord()
                EditOCRKeyPressed = True

            Case System.Windows.Forms.Keys.F11  '122 prev line
                SelectPreviousLine()
                EditOCRKeyPressed = True

            Case System.Windows.Forms.Keys.F12  '123 next line
                SelectNextLine()
                EditOCRKeyPressed = True

        End Select

        Exit Function

ErrHandler:
        Assert(0, "EditOCR::EditOCRKeyPressed()")
        Resume Next

    End Function

    ''' <summary>
    ''' Moves the caret to the start of the current word, or of the previous word if it sits in
    ''' whitespace. With boolSelect the text back from the old position is selected.
    ''' </summary>
    Private Sub MoveToWordStart(ByRef ATX As AxATX45Lib.AxATX45, ByVal boolSelect As Boolean)

        Dim save_state As Integer
        Dim cc As String
        Dim fp As Long
        ATX.SelLength = 0   'clear the selection. not supported by TX45
        If ATX.SelStart = 0 Then Exit Sub      'we are done

        save_state = ATX.WriteProtect          'tweak read only mode off
        ATX.WriteProtect = enumWriteProtect.VisibleProtect

        fp = ATX.SelStart       'save place on the screen

        BackupCursor(ATX)
        If ATX.SelStart <> 0 Then
            cc = GetCurChar(ATX)
            If IsWhiteSpace(CShort(Asc(cc))) = False Then 'old char
                'We are in a new word
                While (True)
                    BackupCursor(ATX)
                    cc = GetCurChar(ATX)
                    If IsWhiteSpace(CShort(Asc(cc))) Then Exit While
                    If ATX.SelStart = 0 Then Exit While
                End While
                If IsWhiteSpace(CShort(Asc(cc))) Then ATX.SelStart = ATX.SelStart + 1
            Else        'cc is whitespace
                While (True)
                    BackupCursor(ATX)
                    cc = GetCurChar(ATX)
                    If IsWhiteSpace(CShort(Asc(cc))) = False Then Exit While
                    If ATX.SelStart = 0 Then Exit While
                End While
                If ATX.SelStart <> 0 Then
                    While (True)
                        BackupCursor(ATX)
                        cc = GetCurChar(ATX)
                        If IsWhiteSpace(CShort(Asc(cc))) Then Exit While
                        If ATX.SelStart = 0 Then Exit While
                    End While
                    If IsWhiteSpace(CShort(Asc(cc))) Then ATX.SelStart = ATX.SelStart + 1
                End If
            End If  'were we or were we not in a word
        End If  'We are at bof

        ' The selection is made only when the start lies before the saved position.
        If boolSelect And (fp > ATX.SelStart) Then
            ATX.SelLength = CInt(fp - ATX.SelStart)
        End If

        ATX.WriteProtect = save_state           'tweak read only mode back

    End Sub

    Private Sub MoveToWordEnd(ByRef ATX As AxATX45Lib.AxATX45, ByVal boolSelect As Boolean)

        Dim save_state As Integer
        Dim fp As Long
        Dim cc As String
        Dim TextLen As Long

        ATX.SelLength = 0   'clear the selection.  not supported by TX45
        TextLen = ATX.TextLength
        If ATX.SelStart >= TextLen Then Exit Sub       'we are at EOF and done


        save_state = ATX.WriteProtect
        ATX.WriteProtect = enumWriteProtect.VisibleProtect    'tweak read only mode off

        fp = ATX.SelStart   'save place on the screen
        cc = GetCurChar(ATX)

        If IsWhiteSpace(CShort(Asc(cc))) Then 'cc is whitespace
            While (True)
                ATX.SelStart = ATX.SelStart + 1
                If ATX.SelStart >= TextLen Then Exit While
                cc = GetCurChar(ATX)
                If IsWhiteSpace(CShort(Asc(cc))) = False Then Exit While 'we are at the next word
            End While
        End If

        If ATX.SelStart < TextLen Then 'Only do this if we are not at EOF
            While (True)
                ATX.SelStart = ATX.SelStart + 1
                If ATX.SelStart >= TextLen Then Exit While
                cc = GetCurChar(ATX)
                If IsWhiteSpace(CShort(Asc(cc))) Then Exit While
            End While
        End If
        'forward to the end of the word

        If boolSelect And (ATX.SelStart >= fp) Then
            ' The +1 includes the character the caret stopped on.
            ATX.SelLength = CInt(ATX.SelStart - fp + 1)
        End If
        ATX.WriteProtect = save_state           'tweak read only mode back


    End Sub

    ''' <summary>
    ''' Backs up over whitespace until a non-blank character is under the caret or the start is
    ''' reached.
    ''' </summary>
    Private Sub MoveToPrevWord(ByVal atx As AxATX45Lib.AxATX45)
        Dim save_state As Integer
        Dim cc As String
        atx.SelLength = 0
        save_state = atx.WriteProtect
        atx.WriteProtect = enumWriteProtect.VisibleProtect    'tweak read only mode off

        While (True)
            cc = GetCurChar(atx)
            If IsWhiteSpace(CShort(Asc(cc))) = False Then Exit While

            If atx.SelStart = 0 Then Exit While
            BackupCursor(atx)
        End While

        atx.WriteProtect = save_state           'tweak read only mode back
    End Sub

    Private Sub BackupCursor(ByRef ATX As AxATX45Lib.AxATX45)


        'HACK: work around a bug in the OCX
        If ATX.CurChar = 0 Then
            ATX.SelStart = ATX.SelStart - 2
        Else
            ATX.SelStart = ATX.SelStart - 1
        End If
    End Sub

    ''' <summary>
    ''' Reads the character after the caret through a one-character selection and leaves no
    ''' selection. At the end of the text the result is empty, and Asc on it raises an error.
    ''' </summary>
    Private Function GetCurChar(ByRef ATX As AxATX45Lib.AxATX45) As String
        Dim sChar As String

        ATX.SelLength = 1
        sChar = ATX.SelText
        ATX.SelLength = 0

        GetCurChar = sChar

    End Function

End Module
