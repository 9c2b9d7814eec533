' Handles outline-view editing in TextBox3 against the concept map conMap, and tears down or hides
' the bibliography-note sub-document. It also stores the review checklist in the file's tag
' string, keeps hyperlink anchor slots for the image control, and splits words for the floating
' word list. OutlinePaste reads the clipboard, changes conMap, then asks the outline palette to
' rebuild. The outline and diagram palettes sit behind thin wrappers that do nothing while
' outlinePalNew or dgmPalNew is Nothing. Each palette must be created (OutPalNew, dgmPalLoad)
' before the show, placement and size calls have any effect, and the close wrappers set the field
' back to Nothing. Review state round-trips through saveReviewChkSetting and getReviewChkSetting
' using the keys ReviewOpen and ReviewItem0 to ReviewItem9.
Option Compare Text
Option Strict Off
Option Explicit On
Imports Ruler
Imports ACCESSIBLEIMAGELib
Imports System.Collections.Generic
Imports System.Linq
Imports FILECONVERSIONLib
Imports ATX45Lib
Imports DICTIONARYLib
Imports Cydeto.Spelling
Imports Cydeto.WPModule


Partial Friend Class frmChildDoc
    Inherits System.Windows.Forms.Form
    Implements ModernUI.IChildDocument

    'When a subdocument opens an editor associated with the parent doc, the parameter is the way in which the parent doc is "notified"


    Public Enum DOCFOCUS
        ''' <summary>
        ''' Values start at 1, so a zero-initialised field of this type holds no named member.
        ''' </summary>
        maindoc = 1
        footnote = 2
        colnote = 3
        bibliographyNote = 4
    End Enum
    ''' <summary>
    ''' Also starts at 1; a default zero value matches none of these views.
    ''' </summary>
    Public Enum DOCVIEW
        normal = 1
        brainstorm = 2
        outline = 3
        epubReader = 4
    End Enum
    ''' <summary>
    ''' reviewChkState entries use this shape; the review-setting methods below read and write only
    ''' State, by position 0 to 9.
    ''' </summary>
    Private Structure reviewState
        Public State As Boolean
        Public Text As String
    End Structure
    Public Enum cursorLoc
        NODEICON = 0
        NOTEICON = 1
        INDENT = 2
        OTHER = 3
    End Enum
    Private Structure OnlineRefHistoryNode
        Public SiteIndex As Integer
        Public link As String
        Public Description As String
    End Structure
    Private Structure AHDimgTags
        Public lngPara As Integer
        Public intChr As Short
        Public sImg As String
        Public sCaption As String
    End Structure
    Private Structure HighlightInformation
        Public Start As Integer
        Public Length As Integer
        Public Color As Integer
        Public Type As Highlight.HighlightType
    End Structure


    ''' <summary>
    ''' Takes the first clipboard format found, in this order: a ConceptTree, then a ConceptNote,
    ''' then plain text. The target is the concept node whose heading is at the caret paragraph.
    ''' Each branch sets an outline-palette undo point before changing anything and refreshes the
    ''' palette or the outline afterwards.
    ''' </summary>
    Private Sub OutlinePaste()
        With TextBox3
            ' The saved caret is put back only in the plain-text branch, after SelText has moved
            ' it.
            Dim savedPar As Integer = .CurPar
            Dim savedChar As Integer = .CurChar
            ' This is Nothing when the caret paragraph is not a node heading; the text branch then
            ' falls back to a note at that paragraph.
            Dim node As BrainStormer.ConceptNode = conMap.nodeAt(.CurPar)
            ' Raised for the whole paste and set back to 0 at the end of the block.
            .WriteProtect = CType(2, enumWriteProtect)
            Dim clonedTree As BrainStormer.ConceptNode
            Dim pastedNote As BrainStormer.ConceptNote
            If My.Computer.Clipboard.ContainsData("ConceptTree") Then
                ' The clipboard tree is cloned so the map never shares node objects with clipboard
                ' data; AddTreeNodes then registers the clone's nodes with the map.
                clonedTree = conMap.CloneTree(CType(My.Computer.Clipboard.GetData("ConceptTree"), BrainStormer.ConceptNode))
                If clonedTree IsNot Nothing And node IsNot Nothing Then
                    OutPalSetUndoPoint()
                    conMap.AddTreeNodes(clonedTree)
                    Dim parentNode As BrainStormer.ConceptNode = node.GetTreeParent()
                    If parentNode IsNot Nothing Then
                        ' The clone enters the flat Nodes list just ahead of node. When node has a
                        ' tree parent, the clone is also inserted into that parent's children at
                        ' SiblingOrderEx() - 1, next to node.
                        conMap.Nodes.Insert(conMap.Nodes.IndexOf(node), clonedTree)
                        parentNode.InsertChild(node.SiblingOrderEx() - 1, clonedTree, True)
                    Else
                        conMap.Nodes.Insert(conMap.Nodes.IndexOf(node), clonedTree)
                    End If
                    node.ShowTree(True)
                    OutPalUpdateOutline()
                End If
            ElseIf My.Computer.Clipboard.ContainsData("ConceptNote") Then
                pastedNote = CType(My.Computer.Clipboard.GetData("ConceptNote"), BrainStormer.ConceptNote)
                If pastedNote IsNot Nothing And node IsNot Nothing Then
                    OutPalSetUndoPoint()
                    ' The clone replaces any existing note, so later edits to the note leave the
                    ' clipboard copy untouched; it is made visible so the outline shows it.
                    node.Note = CType(pastedNote.Clone(), BrainStormer.ConceptNote)
                    node.Note.Visible = True
                    OutPalUpdateOutline()
                End If
            ElseIf My.Computer.Clipboard.ContainsText() Then
                Dim pastedText As String = My.Computer.Clipboard.GetText()
                If pastedText Is Nothing Then Exit Sub
                OutPalSetUndoPoint()
                ' Both paste branches below replace this estimate with the real change in
                ' paragraphs. If there is neither a node nor a visible note at the caret, no text
                ' is inserted.
                Dim addedPars As Integer = partotaloftext(pastedText) - 1
                If node IsNot Nothing Then
                    .SelText = pastedText
                    ' The added count is the control's paragraph count minus the map's. Example:
                    ' the map holds 10 paragraphs and the control has 12 after the paste, so
                    ' addedPars is 2. A paste without line breaks gives 0.
                    If Not (.numParagraphs() = conMap.ParTotal) Then
                        addedPars = .numParagraphs() - conMap.ParTotal
                    Else
                        addedPars = 0
                    End If
                    setOutLineNode(node, addedPars)
                Else
                    ' Text is pasted into a note only when the note is visible; a hidden note at
                    ' the caret makes the paste do nothing.
                    node = conMap.noteAt(.CurPar)
                    If node IsNot Nothing AndAlso node.Note.Visible Then
                        .SelText = pastedText
                        If Not (.numParagraphs() = conMap.ParTotal) Then
                            addedPars = .numParagraphs() - conMap.ParTotal
                        Else
                            addedPars = 0
                        End If
                        setOutLineNote(node, addedPars)
                    End If
                End If
                ' Collapses the selection left by SelText and puts the caret back where the paste
                ' began.
                .SelLength = 0
                .CurPar = savedPar
                .CurChar = CShort(savedChar)
            End If
            .WriteProtect = CType(0, enumWriteProtect)
        End With
    End Sub

    ''' <summary>
    ''' Counts paragraphs as the number of CRLF pairs plus one. "a" + CRLF + "b" + CRLF gives 3,
    ''' because a trailing CRLF counts an empty last paragraph. An empty string gives 1, and a bare
    ''' LF is not counted.
    ''' </summary>
    Public Function partotaloftext(ByVal text As String) As Integer
        Dim pos As Integer = 0
        Dim count As Integer = 1
        pos = text.IndexOf(vbCrLf, 0)
        Do While Not pos = -1
            count = count + 1
            ' Steps past the two-character separator so the next search cannot find the same CRLF
            ' again.
            pos = pos + 2
            pos = text.IndexOf(vbCrLf, pos)
        Loop
        Return count
    End Function

    ''' <summary>
    ''' Switches the form to the outline layout. It hides every separator, image and other editor,
    ''' and shows TextBox3 alone with the global font and colour settings.
    ''' </summary>
    Private Sub InitOutLineWindow()
        Ruler.ChangeLineStructVisibility(Me, lsNoteSep, False)
        Ruler.ChangeLineStructVisibility(Me, lsOutlineSep, False)
        Ruler.ChangeLineStructVisibility(Me, lsProofreadingSep, False)
        Ruler.ChangeLineStructVisibility(Me, lsColumnNoteSep, False)
        Ruler.ChangeLineStructVisibility(Me, lsBibliographyNoteSep, False)
        imgClose.Visible = False
        Imaging.SetImageControlVisible(CShort(Me.Tag), False)
        TextBox1.Visible = False
        TextBox2.Visible = False
        noteTextBox.Visible = False
        colNoteWTPanel.Visible = False
        bibliographyNotePanel.Visible = False
        bibliographyNoteTextBox.Visible = False
        ThumbnailManager.Visible = False
        With TextBox3
            pctRuler.Visible = False
            .Top = 0
            .Height = Me.ClientRectangle.Height
            .Visible = True
            .FontName = varModule.gFontName
            .FontSize = varModule.gFontSize
            .FontBold = CShort(varModule.gFontBold)
            .FontItalic = CShort(varModule.gFontItalic)
            .FontColor = ColorTranslator.FromOle(viewerModule.GetColor(varModule.gTextColor))
            .FontBackColor = ColorTranslator.FromOle(viewerModule.GetColor(varModule.gBackColor))
            .BackColor = ColorTranslator.FromOle(viewerModule.GetColor(varModule.gBackColor))
            .OleCode = 32
            .Left = 0
            .Width = Me.ClientRectangle.Width
            .ObjectRefreshMethod = 0
            .ChangeEventMask = CType(304, enumChangeEventMask)
            .Modifications = CType(2, enumModifications)
            ' DocWidth is in twips: the pixel width times twips per pixel, less 300. Example: 800
            ' px at 15 twips per pixel gives 11700. Help files keep their existing document width.
            If Not FormFileIsHelpFile Then .DocWidth = .Width * varModule.gTwipsPerPixel - 300
            ' Fill docking governs the bounds once layout runs, so the box follows later resizes
            ' of the form.
            .Dock = DockStyle.Fill
        End With
    End Sub

    ''' <summary>
    ''' Acts on the active document's tag, not on Me. SubDocumentType selects the close routine: 3
    ''' outline, 4 review, 2 footnote, 5 column note, 6 bibliography note. Any other type, or a form
    ''' that is not a sub-document, does nothing.
    ''' </summary>
    Public Sub UndoSplitWindow()
        Dim activeTag As Short = fileModule.ActiveDocumentTag()
        If IsSubDocument Then
            If SubDocumentType = 3 Then
                Highlight.CloseOutlineWindow(activeTag)
            ElseIf SubDocumentType = 4 Then
                CloseReview(activeTag)
            ElseIf SubDocumentType = 2 Then
                Highlight.CloseFootnote(activeTag)
            ElseIf SubDocumentType = 5 Then
                Highlight.CloseColumnNote(activeTag)
            ElseIf SubDocumentType = 6 Then
                CloseBibliographyNote(activeTag)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns without change for a tag of 0 or less, when no bibliography note is open, when the
    ''' document is not a type-6 sub-document, or when the save prompt returns False. On a runtime
    ''' error it asserts, then Resume Next skips the failing line and carries on.
    ''' </summary>
    Public Sub CloseBibliographyNote(ByVal activeTag As Short)
        On Error GoTo ErrorHandler
        If Not activeTag > 0 Then
            Exit Sub
        End If
        If Reading.ReadingInProgress() Then
            Reading.StopReadingCommand()
        End If
        Dim doc As frmChildDoc = captureModule.Document(activeTag)
        If Not doc.gBibliographyNoteOpened Then
            Exit Sub
        End If
        If Not doc.IsSubDocument OrElse Not doc.SubDocumentType = 6 Then
            Exit Sub
        End If
        If Not BibliographyNoteModule.SaveBibliographyNoteUserInterrogatory(activeTag, True) Then
            Exit Sub
        End If
        ' GUI updates stay off during teardown and are turned back on before the state refresh at
        ' the end.
        varModule.bPreventGUIUpdates = True
        ' The note box is made the current editor before reading selections are cleared and
        ' CacheHSN runs.
        doc.TextBox = doc.bibliographyNoteTextBox
        Reading.ClearReadingSelections()
        doc.CacheHSN(False)
        Dim i As Integer
        ' Header labels are removed column by column while bibliographyData still exists; it is
        ' set to Nothing further down, after which NumberOfColumns could not be read.
        For i = 0 To doc.bibliographyData.NumberOfColumns - 1
            If doc.bibliographyNotePanel.Controls.Contains(doc.bibliographyHeaderLabel(i)) Then
                doc.bibliographyNotePanel.Controls.Remove(doc.bibliographyHeaderLabel(i))
            End If
        Next
        ' A hidden note was already untiled by HideBibliographyNote, so only its flag is cleared
        ' here; a visible note is untiled now.
        If doc.gBibliographyNoteHidden Then
            doc.gBibliographyNoteHidden = False
        Else
            viewerModule.UnTileDocs(activeTag)
        End If
        doc.bibliographyNoteTextBox.ClearAll()
        doc.bibliographyData = Nothing
        doc.gBibliographyNoteOpened = False
        doc.FileIsBibliographyNoteFile = False
        doc.closedByFootnote = False
        doc.closedByReview = False
        doc.closedBySplitDraft = False
        doc.closedByConceptMap = False
        ' Focus returns to the image control if it is shown, otherwise to TextBox1, which also
        ' becomes the active TextBox again.
        If Imaging.GetImageControlVisible(doc.ImageControl) Then
            Imaging.ImgControlSetFocus(doc.ImageControl)
        ElseIf doc.TextBox1.Visible Then
            doc.TextBox = doc.TextBox1
            doc.TextBox.Focus()
        End If
        ' An untitled document with no note data and no text or OLE content is marked clean and
        ' then closed, so closing the note does not leave an empty window.
        If doc.notedata Is Nothing AndAlso doc.IsDisplayingText() AndAlso doc.bIsUntitled AndAlso doc.TextBox.Text = String.Empty AndAlso doc.TextBox.OleObject = String.Empty Then
            doc.MarkClean()
            doc.Close()
        End If
        doc = Nothing
        varModule.bPreventGUIUpdates = False
        ' The lookup is repeated because the document may have just been closed above.
        If captureModule.Document(activeTag) IsNot Nothing Then
            StateModule.SetFileGUIState(activeTag, False)
        End If
        StateModule.EnableStudySkills(True)
        Exit Sub
ErrorHandler:
        OCR.Assert(False, "CloseBibliographyNote")
        Resume Next
    End Sub

    ''' <summary>
    ''' Untiles the note and sets the hidden flag but keeps its data. A second call returns early,
    ''' and CloseBibliographyNote later skips the untiling because of this flag. Errors are handled
    ''' the same way as in CloseBibliographyNote.
    ''' </summary>
    Public Sub HideBibliographyNote(ByVal ActiveTag As Short)
        On Error GoTo ErrorHandler
        If Not ActiveTag > 0 Then
            Exit Sub
        End If
        If Reading.ReadingInProgress() Then
            Reading.StopReadingCommand()
        End If
        Dim doc As frmChildDoc = captureModule.Document(ActiveTag)
        If Not doc.gBibliographyNoteOpened Then
            Exit Sub
        End If
        If doc.gBibliographyNoteHidden Then
            Exit Sub
        End If
        doc.gBibliographyNoteHidden = True
        varModule.bPreventGUIUpdates = True
        doc.TextBox = doc.bibliographyNoteTextBox
        viewerModule.UnTileDocs(ActiveTag)
        If Imaging.GetImageControlVisible(doc.ImageControl) Then
            Imaging.ImgControlSetFocus(doc.ImageControl)
        ElseIf doc.TextBox1.Visible Then
            doc.TextBox = doc.TextBox1
            doc.TextBox.Focus()
        End If
        doc = Nothing
        varModule.bPreventGUIUpdates = False
        StateModule.SetFileGUIState(ActiveTag, False)
        StateModule.EnableStudySkills(True)
        Exit Sub
ErrorHandler:
        OCR.Assert(False, "HideBibliographyNote")
        Resume Next
    End Sub

    ''' <summary>
    ''' Dirty when undo steps exist, when the undo history overflowed, or when the table look
    ''' changed. All three terms are evaluated because Or does not short-circuit.
    ''' </summary>
    Public Function ColumnNoteIsDirty() As Boolean
        Return ColumnNoteUndo.UndoCount > 0 Or ColumnNoteUndo.overFlow Or tableLookIsDirty
    End Function

    ''' <summary>
    ''' Shows CoverPanel over the second column; cmdShowSecondCol_Click removes it again through
    ''' uncoverSecondCol.
    ''' </summary>
    Public Sub coverSecondCol()
        gSecondColCovered = True
        CoverPanel.Visible = True
        CoverPanel.BringToFront()
    End Sub

    Public Sub uncoverSecondCol()
        gSecondColCovered = False
        CoverPanel.Visible = False
    End Sub

    Private Sub cmdShowSecondCol_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdShowSecondCol.Click
        uncoverSecondCol()
    End Sub

    ''' <summary>
    ''' Writes ReviewOpen as "T" or "F". Each ReviewItem key gets a one-character state, "1" or "0",
    ''' followed by the item text: a checked item at index 3 named Spelling is stored as
    ''' "1Spelling". An empty item leaves just the digit.
    ''' </summary>
    Public Sub saveReviewChkSetting()
        Dim fileTag As String = DALNELIOFile.Tag
        If bReviewOpen Then
            fileTag = fileModule.SetPropValueInTag(fileTag, "ReviewOpen", "T")
        Else
            fileTag = fileModule.SetPropValueInTag(fileTag, "ReviewOpen", "F")
        End If
        Dim item, state As String
        Dim i As Integer
        For i = 0 To 9
            If reviewChkState(i).State Then
                state = "1"
            Else
                state = "0"
            End If
            ' In VB, comparing a String with = Nothing is also True for an empty string, so both
            ' cases store no item text.
            If varModule.gReviewItems(i).chkItem = Nothing Then
                item = ""
            Else
                item = varModule.gReviewItems(i).chkItem
            End If
            fileTag = fileModule.SetPropValueInTag(fileTag, "ReviewItem" & i.ToString(), state & item)
        Next
        DALNELIOFile.Tag = fileTag
    End Sub

    ''' <summary>
    ''' Clears all ten states and the open flag first, so missing keys read as unchecked. States are
    ''' matched to gReviewItems by item text, not by stored position, and a stored item that no
    ''' longer exists is dropped.
    ''' </summary>
    Public Sub getReviewChkSetting()
        Dim i As Integer
        For i = 0 To 9
            reviewChkState(i).State = False
        Next
        bReviewOpen = False
        Dim index As Integer
        Dim value As String = fileModule.GetPropValueFromTag(DALNELIOFile.Tag, "ReviewOpen")
        If value = "T" Then bReviewOpen = True
        For i = 0 To 9
            value = fileModule.GetPropValueFromTag(DALNELIOFile.Tag, "ReviewItem" & i.ToString())
            Dim state, item As String
            ' A missing key becomes state "0" with empty text, which getReviewIndex never matches.
            If value.Length = 0 Then
                state = "0"
                item = ""
            Else
                state = value.Substring(0, 1)
                item = value.Substring(1)
            End If
            index = getReviewIndex(item)
            If Not index = -1 Then
                ' Only "1" checks the entry; any other digit leaves it unchecked.
                If CDbl(state) = 1 Then
                    reviewChkState(index).State = True
                Else
                    reviewChkState(index).State = False
                End If
            End If
        Next
    End Sub

    Public Function HasReviewData() As Boolean
        Return Not reviewNothing()
    End Function

    ''' <summary>
    ''' Returns the index of the item whose text matches exactly, comparing without regard to case
    ''' (Option Compare Text). The list is treated as ending at the first empty chkItem, so that
    ''' slot and everything after it return -1.
    ''' </summary>
    Private Function getReviewIndex(ByVal item As String) As Integer
        Dim i As Integer
        Dim notFound As Integer = -1
        For i = 0 To 9
            If varModule.gReviewItems(i).chkItem = Nothing Then Return notFound
            If varModule.gReviewItems(i).chkItem = item Then Return i
        Next
        Return notFound
    End Function

    ''' <summary>
    ''' Lower-cases every word of TextBox1 and passes them, duplicates included, to the floating
    ''' word list. Spaces, digits, most punctuation, CR, LF and tab act as separators. Example:
    ''' "Hello, world 42" gives hello and world, and "abc123def" splits into abc and def. The
    ''' apostrophe is not a separator, so "It's" stays "it's".
    ''' </summary>
    Public Sub triggerUsedWordsCheck()
        Dim docText As String = TextBox1.Text
        Dim words As New List(Of String)
        ' The spaces between the characters make the space itself a separator; repeated spaces in
        ' the array do no harm.
        Dim separators() As Char = (" ` 1 2 3 4 5 6 7 8 9 0 - = # [ ] ;  \ , . / ¬ ! £ $ % ^ & * ( ) _ + ~ { } : @ | < > ? ¦ €" & vbCrLf & vbTab).ToCharArray()
        Dim parts() As String = docText.Split(separators, StringSplitOptions.RemoveEmptyEntries)
        For Each word As String In parts
            words.Add(word.ToLower())
        Next
        My.Forms.frmFloatingWL.CheckAgainstList(words)
    End Sub

    ''' <summary>
    ''' Creates one anchor of annotation type 15 in a free slot of HyperlinkAnnotationObjects. CInt
    ''' rounds the coordinates to the nearest integer, with ties going to even, so 10.5 becomes 10
    ''' and 11.5 becomes 12. Because of Resume Next, a failing call leaves that slot unchanged and
    ''' the method returns normally.
    ''' </summary>
    Public Sub ImageControlAddHyperlink(ByVal ImgControl As AxACCESSIBLEIMAGELib.AxAccessibleImageCtrl, ByVal rleft As Double, ByVal rTop As Double, ByVal rRight As Double, ByVal rBottom As Double)
        On Error GoTo ExitPoint
        Dim annotationType As Short = 15
        On Error Resume Next
        Dim upper As Integer = UBound(HyperlinkAnnotationObjects, 1)
        Dim index As Integer = GetFreeHyperlinkObjectIndex()
        HyperlinkAnnotationObjects(index) = Imaging.ImgControlCreateAnchor(CShort(Me.Tag), ImageControl, annotationType, CInt(rleft), CInt(rTop), CInt(rRight), CInt(rBottom))
ExitPoint:
    End Sub

    ''' <summary>
    ''' Same as the single-rectangle overload, but each rectangle gets its own slot, found afresh,
    ''' so earlier anchors created in the loop are not overwritten.
    ''' </summary>
    Public Sub ImageControlAddHyperlink(ByVal ImgControl As AxACCESSIBLEIMAGELib.AxAccessibleImageCtrl, ByVal rects As List(Of System.Drawing.Rectangle))
        On Error GoTo ExitPoint
        Dim annotationType As Short = 15
        On Error Resume Next
        Dim upper, index As Integer
        For Each rect As System.Drawing.Rectangle In rects
            upper = UBound(HyperlinkAnnotationObjects, 1)
            index = GetFreeHyperlinkObjectIndex()
            HyperlinkAnnotationObjects(index) = Imaging.ImgControlCreateAnchor(CShort(Me.Tag), ImageControl, annotationType, rect.Left, rect.Top, rect.Right, rect.Bottom)
        Next
ExitPoint:
    End Sub

    ''' <summary>
    ''' Slot 0 is never handed out. The first empty slot from 1 to the upper bound is reused; if
    ''' none is free, the array grows by one. Example: an upper bound of 3 with every slot filled
    ''' returns 4, and an upper bound of 0 returns 1.
    ''' </summary>
    Private Function GetFreeHyperlinkObjectIndex() As Integer
        Dim upper As Integer = UBound(HyperlinkAnnotationObjects, 1)
        If Not upper < 1 Then
            Dim i As Integer
            For i = 1 To upper
                If HyperlinkAnnotationObjects(i) Is Nothing Then Return i
            Next
        End If
        upper = upper + 1
        RedimAnnObjectArray(15, upper)
        Return upper
    End Function

    ''' <summary>
    ''' Maps the active editor to 1 to 4 in the same order GetTBFromIndex uses. Any other box, such
    ''' as bibliographyNoteTextBox, gives 0, so the two methods must be changed together.
    ''' </summary>
    Public Function GetActiveTBIndex() As Short
        If TextBox Is TextBox1 Then
            Return 1
        ElseIf TextBox Is TextBox2 Then
            Return 2
        ElseIf TextBox Is TextBox3 Then
            Return 3
        ElseIf TextBox Is noteTextBox Then
            Return 4
        Else
            Return 0
        End If
    End Function

    Public Function GetTBFromIndex(ByVal tbIdx As Short) As AxATX45Lib.AxATX45
        If tbIdx = 1 Then
            Return TextBox1
        ElseIf tbIdx = 2 Then
            Return TextBox2
        ElseIf tbIdx = 3 Then
            Return TextBox3
        ElseIf tbIdx = 4 Then
            Return noteTextBox
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Drops the oldest queued key, the one at the front, and does nothing on an empty list.
    ''' </summary>
    Private Sub ClearPressedKey()
        If PressedKeys.Count > 0 Then PressedKeys.RemoveAt(0)
    End Sub

    ''' <summary>
    ''' The outline-palette wrappers below check outlinePalNew for Nothing. Before OutPalNew, or
    ''' after OutPalClose, actions do nothing and the Enabled queries return False.
    ''' </summary>
    Private Function OutPalLoaded() As Boolean
        Return outlinePalNew IsNot Nothing
    End Function

    Public Function OutPalVisible() As Boolean
        Return outlinePalNew IsNot Nothing AndAlso outlinePalNew.Visible
    End Function

    Public Sub OutPalShow()
        If outlinePalNew IsNot Nothing AndAlso Not outlinePalNew.Visible Then outlinePalNew.Show(Me)
    End Sub

    Public Sub OutPalHide()
        If outlinePalNew IsNot Nothing AndAlso outlinePalNew.Visible Then outlinePalNew.Hide()
    End Sub

    Public Sub OutPalUpdateOutline()
        If outlinePalNew IsNot Nothing Then outlinePalNew.UpdateOutline()
    End Sub

    Private Sub OutPalUpdateOutlineFromPlainText()
        If outlinePalNew IsNot Nothing Then outlinePalNew.UpdateOutlineFromPlainText()
    End Sub

    ''' <summary>
    ''' Clearing the field makes OutPalLoaded False, so every later wrapper call does nothing until
    ''' OutPalNew runs again.
    ''' </summary>
    Private Sub OutPalClose()
        If outlinePalNew IsNot Nothing Then
            outlinePalNew.Close()
            outlinePalNew = Nothing
        End If
    End Sub

    Public Sub OutPalSetUndoPoint()
        If outlinePalNew IsNot Nothing Then outlinePalNew.SetUndoPoint()
    End Sub

    Private Sub OutPalCheckDeleteStatus(ByVal cn As BrainStormer.ConceptNode)
        If outlinePalNew IsNot Nothing Then outlinePalNew.checkDeleteStatus(cn)
    End Sub

    Private Function OutPalTopicEnabled() As Boolean
        Return outlinePalNew IsNot Nothing AndAlso outlinePalNew.BtnTopic.Enabled
    End Function

    Public Sub OutPalDoTopicClick()
        If outlinePalNew IsNot Nothing Then outlinePalNew.DoTopicClick()
    End Sub

    Private Function OutPalSubTopicEnabled() As Boolean
        Return outlinePalNew IsNot Nothing AndAlso outlinePalNew.BtnSubTopic.Enabled
    End Function

    Public Sub OutPalDoSubTopicClick()
        If outlinePalNew IsNot Nothing Then outlinePalNew.DoSubtopicClick()
    End Sub

    Private Function OutPalNoteEnabled() As Boolean
        Return outlinePalNew IsNot Nothing AndAlso outlinePalNew.BtnNote.Enabled
    End Function

    Private Sub OutPalDoNoteClick()
        If outlinePalNew IsNot Nothing Then outlinePalNew.DoNoteClick()
    End Sub

    Private Function OutPalPrefixLabelEnabled() As Boolean
        If outlinePalNew IsNot Nothing Then
            Return outlinePalNew.BtnPrefixLabel.Enabled
        Else
            Return False
        End If
    End Function

    Private Sub OutPalBumpPrefixLabel()
        If outlinePalNew IsNot Nothing Then outlinePalNew.BumpPrefixLabel()
    End Sub

    Public Function OutPalLeftEnabled() As Boolean
        If outlinePalNew IsNot Nothing Then
            Return outlinePalNew.BtnLeft.Enabled
        Else
            Return False
        End If
    End Function

    Public Sub OutPalDoLeftClick()
        If outlinePalNew IsNot Nothing Then outlinePalNew.DoLeftClick()
    End Sub

    Public Function OutPalUpEnabled() As Boolean
        If outlinePalNew IsNot Nothing Then
            Return outlinePalNew.BtnUp.Enabled
        Else
            Return False
        End If
    End Function

    Public Sub OutPalDoUpClick()
        If outlinePalNew IsNot Nothing Then outlinePalNew.DoUpClick()
    End Sub

    Public Function OutPalDownEnabled() As Boolean
        If outlinePalNew IsNot Nothing Then
            Return outlinePalNew.BtnDown.Enabled
        Else
            Return False
        End If
    End Function

    Public Sub OutPalDoDownClick()
        If outlinePalNew IsNot Nothing Then outlinePalNew.DoDownClick()
    End Sub

    Public Function OutPalRightEnabled() As Boolean
        If outlinePalNew IsNot Nothing Then
            Return outlinePalNew.BtnRight.Enabled
        Else
            Return False
        End If
    End Function

    Public Sub OutPalDoRightClick()
        If outlinePalNew IsNot Nothing Then outlinePalNew.DoRightClick()
    End Sub

    Private Function OutPalDeleteEnabled() As Boolean
        If outlinePalNew IsNot Nothing Then
            Return outlinePalNew.BtnDelete.Enabled
        Else
            Return False
        End If
    End Function

    Private Sub OutPalDoDeleteClick()
        If outlinePalNew IsNot Nothing Then outlinePalNew.DoDeleteClick()
    End Sub

    Public Sub OutPalDoCopyAllClick()
        If outlinePalNew IsNot Nothing Then outlinePalNew.DoCopyAllClick()
    End Sub

    Public Sub OutPalSelectAllTopics()
        If outlinePalNew IsNot Nothing Then outlinePalNew.SelectAllTopics()
    End Sub

    ''' <summary>
    ''' Creates the palette bound to cm; it stays hidden until OutPalShow.
    ''' </summary>
    Private Sub OutPalNew(ByVal cm As BrainStormer.ConceptMap)
        outlinePalNew = New ModernUI.frmOutlinePalNew()
        outlinePalNew.conMap = cm
    End Sub

    Private Sub OutPalSetTextBox(ByVal tb As AxATX45Lib.AxATX45)
        If outlinePalNew IsNot Nothing Then outlinePalNew.OutLineTextBox = tb
    End Sub

    ''' <summary>
    ''' Places the palette 10 px inside TextBox3's top-right corner, converted to screen
    ''' coordinates. Example: a Right of 800 and a palette width of 200 put its left edge at form x
    ''' 590. The client size is saved before the move and applied again after it.
    ''' </summary>
    Private Sub OutPalSetPlacement()
        If outlinePalNew IsNot Nothing Then
            Dim savedSize As Size = outlinePalNew.ClientSize
            outlinePalNew.StartPosition = FormStartPosition.Manual
            outlinePalNew.Location = Me.PointToScreen(New Point(TextBox3.Right - outlinePalNew.Width - 10, TextBox3.Top + 10))
            outlinePalNew.ClientSize = savedSize
        End If
    End Sub

    ''' <summary>
    ''' The undo count is narrowed to Short. It is 0 when there is no palette or no undo object.
    ''' </summary>
    Private Function OutPalUndoCount() As Short
        If outlinePalNew IsNot Nothing AndAlso outlinePalNew.outlineCMUndo IsNot Nothing Then
            Return CShort(outlinePalNew.outlineCMUndo.UndoCount)
        Else
            Return 0
        End If
    End Function

    Private Sub OutPalClearUndo()
        If outlinePalNew IsNot Nothing AndAlso outlinePalNew.outlineCMUndo IsNot Nothing Then outlinePalNew.outlineCMUndo.ClearUndo()
    End Sub

    Private Function OutPalUndo() As Boolean
        If outlinePalNew IsNot Nothing Then
            Return outlinePalNew.Undo()
        Else
            Return False
        End If
    End Function

    Private Sub OutPalExpandOutline(ByRef tb As AxATX45Lib.AxATX45)
        If outlinePalNew IsNot Nothing Then outlinePalNew.ExpandOutline(tb)
    End Sub

    Private Function OutPalConMap() As BrainStormer.ConceptMap
        If outlinePalNew IsNot Nothing Then
            Return outlinePalNew.conMap
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' The diagram-palette wrappers mirror the outline ones and do nothing while dgmPalNew is
    ''' Nothing.
    ''' </summary>
    Private Function dgmPalLoaded() As Boolean
        Return dgmPalNew IsNot Nothing
    End Function

    Public Function DgmPalVisible() As Boolean
        Return dgmPalNew IsNot Nothing AndAlso dgmPalNew.Visible
    End Function

    ''' <summary>
    ''' Unlike OutPalShow, this calls Show even when the palette is already visible.
    ''' </summary>
    Public Sub DgmPalShow()
        If dgmPalNew IsNot Nothing Then dgmPalNew.Show(Me)
    End Sub

    Public Sub DgmPalHide()
        If dgmPalNew IsNot Nothing AndAlso dgmPalNew.Visible Then dgmPalNew.Hide()
    End Sub

    ''' <summary>
    ''' Reads saved geometry from the Brainstorm preferences, where -1 means the value was never
    ''' stored. The default size is the palette's current client size, so dgmPalLoad must run first.
    ''' The work area is the union of every screen's working area, starting from an empty rectangle
    ''' at the origin. A saved position is pulled in only at the right and bottom: a left of 1900
    ''' with width 200 and a Right of 1920 becomes 1720. With no saved position, the palette goes 10
    ''' px from Diagram's right edge and 65 px down.
    ''' </summary>
    Private Sub dgmPalSetPosAndSize()
        Dim palLeft As Integer = PrefFileModule.GetIntFromPrefFile("Brainstorm", "PalLeft", -1)
        Dim palTop As Integer = PrefFileModule.GetIntFromPrefFile("Brainstorm", "PalTop", -1)
        Dim palWidth As Integer = PrefFileModule.GetIntFromPrefFile("Brainstorm", "PalWidth", -1)
        Dim palHeight As Integer = PrefFileModule.GetIntFromPrefFile("Brainstorm", "PalHeight", -1)
        Dim defaultSize As Size = dgmPalGetClientSize()
        Dim palLocation As Point
        Dim palSize As Size
        Dim workArea As System.Drawing.Rectangle = New System.Drawing.Rectangle(0, 0, 0, 0)
        For Each scr As Screen In Screen.AllScreens
            workArea = System.Drawing.Rectangle.Union(workArea, scr.WorkingArea)
        Next
        If palLeft = -1 OrElse palTop = -1 Then
            palLocation = Diagram.PointToScreen(New Point(Diagram.Width - defaultSize.Width - 10, 65))
        Else
            If palLeft + defaultSize.Width > workArea.Right Then palLeft = workArea.Right - defaultSize.Width
            If palTop + defaultSize.Height > workArea.Bottom Then palTop = workArea.Bottom - defaultSize.Height
            palLocation = New Point(palLeft, palTop)
        End If
        dgmPalSetLocation(palLocation)
        ' The saved size is used only when both the width and the height were stored; otherwise
        ' the current size is kept.
        If palWidth = -1 OrElse palHeight = -1 Then
            palSize = defaultSize
        Else
            palSize = New Size(palWidth, palHeight)
        End If
        dgmPalSetClientSize(palSize)
    End Sub

    ''' <summary>
    ''' Returns an empty Point when no palette exists, because Nothing gives the structure's default
    ''' value.
    ''' </summary>
    Private Function dgmPalGetLocation() As Point
        Dim palLocation As Point
        If dgmPalNew IsNot Nothing Then
            palLocation = dgmPalNew.Location
        Else
            palLocation = Nothing
        End If
        Return palLocation
    End Function

    Private Sub dgmPalSetLocation(ByVal newLoc As Point)
        If dgmPalNew IsNot Nothing Then dgmPalNew.Location = newLoc
    End Sub

    ''' <summary>
    ''' Gives Size.Empty without a palette, which would make dgmPalSetPosAndSize's default size
    ''' zero.
    ''' </summary>
    Private Function dgmPalGetClientSize() As Size
        Dim palSize As Size
        If dgmPalNew IsNot Nothing Then
            palSize = dgmPalNew.ClientSize
        Else
            palSize = Nothing
        End If
        Return palSize
    End Function

    Private Sub dgmPalSetClientSize(ByVal newSize As Size)
        If dgmPalNew IsNot Nothing Then dgmPalNew.ClientSize = newSize
    End Sub

    Private Sub dgmPalClose()
        If dgmPalNew IsNot Nothing Then
            dgmPalNew.Close()
            dgmPalNew = Nothing
        End If
    End Sub

    Private Sub dgmPalLoad(ByVal dgm As BrainStormer.Diagram)
        dgmPalNew = New ModernUI.frmDgmPalNew() With {.Diagram = dgm}
    End Sub

    ''' <summary>
    ''' The word-prediction suggestion box is hidden whenever the image control loses focus.
    ''' </summary>
    Private Sub ImageControl_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles ImageControl.Leave
        WPModule.HideWordPredictionSuggestionControl()
    End Sub

    ''' <summary>
    ''' The ReadingStopped handler only sets a flag; this tick does the reading-element update. The
    ''' flag is cleared first, so each stop causes one update.
    ''' </summary>
    Private Sub ePubReaderDoneReadingTimer_Tick(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles ePubReaderDoneReadingTimer.Tick
        If _epubReaderDone Then
            _epubReaderDone = False
            Reading.UpdateReadingElementsForKePubReader()
        End If
    End Sub

    ''' <summary>
    ''' The prefix marks the reader's diagnostics in the trace output.
    ''' </summary>
    Private Sub kEpubReader_DiagnosticMessage(ByVal sender As Object, ByVal e As KePubReaderControl.DiagnosticMessageEventArgs)
        Trace.TraceInformation("KEPUBREADER : " & e.Message)
    End Sub

    Private Sub kEpubReader_ReadingStopped(ByVal sender As Object, ByVal e As EventArgs)
        Trace.TraceInformation("KEPUBREADER : READING STOPPED")
        If Not _epubReaderDone Then _epubReaderDone = True
    End Sub

    ''' <summary>
    ''' Empty words are ignored, and words are shown only while the magnifier is loaded.
    ''' </summary>
    Private Sub kEpubReader_MagnifyReadWord(ByVal sender As Object, ByVal e As KePubReaderControl.MagnifyReadWordEventArgs)
        Dim readWord As String = e.ReadWord
        If String.IsNullOrEmpty(readWord) Then Return
        If modTopLevel.bMagnifierLoaded Then modTopLevel.HighlightDisplayForm.DisplayWordString(readWord)
    End Sub
End Class
