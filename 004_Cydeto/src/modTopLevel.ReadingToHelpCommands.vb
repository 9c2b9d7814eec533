Option Strict Off
Option Explicit On

' The rest of modTopLevel: reading, annotations and notes, writing views, tools, scanning,
' online and help commands.
Partial Module modTopLevel

    Private Const SpeechPrefKey As String = "SOFTWARE\DALNELIO\Welnemex 3000\Speech"

#Region "Reading"

    ''' <summary>Sets the unit read at a time (word, line, sentence, …); Reading reads gReadingUnit at each unit.</summary>
    Public Sub SetReadingUnit(ByVal RU As READUNIT)
        Dim tag As Short = ActiveDocumentTag()
        If gInHighlightMode AndAlso tag > 0 Then HighlightModeDisable(tag)
        gReadingUnit = RU
        ' Checks the unit's button and menu item and sets the unit combos.
        InitReadUnitMode()
        Dim strUnit As String = GetUntranslatedStringFromReadingUnit(RU)
        LogServerEvent(CommandEnum.ChangeReadBy, strUnit)
        SaveToPrefFile(SpeechPrefKey, strRegSpeechKeyValueUnit, strUnit)
    End Sub

    ''' <summary>Sets continuous, self-paced or word-by-word reading; takes effect from the next start.</summary>
    Public Sub SetReadingMode(ByVal RM As READMODE)
        Dim tag As Short = ActiveDocumentTag()
        If gInHighlightMode AndAlso tag > 0 Then HighlightModeDisable(tag)
        gReadingMode = RM
        ' Sets the mode combo and checks, logs the change and stores it in the pref file.
        UpdateReadMode()
        StopReadingWithoutCaret()
    End Sub

    Public Sub IncreaseReadingSpeed()
        Dim speed As Short = GetSpeedForLanguage(gReadingLanguage)
        If gSpeakerMaxSpeed > 0 AndAlso speed >= gSpeakerMaxSpeed Then
            SpeakButton(GetMsg(5605))
        Else
            SetReadingSpeedFromString(CStr(speed + SPEED_STEP), True)
        End If
    End Sub

    Public Sub DecreaseReadingSpeed()
        Dim speed As Short = GetSpeedForLanguage(gReadingLanguage)
        If speed <= gSpeakerMinSpeed Then
            SpeakButton(GetMsg(5606))
        Else
            SetReadingSpeedFromString(CStr(speed - SPEED_STEP), True)
        End If
    End Sub

    Public Sub DoChangeReadingLanguage(ByVal nLangID As Short)
        ChangeReadingLanguageAndMenu(nLangID)
    End Sub

    ''' <summary>Speaks a toolbar button's tooltip when the mouse rests on it (speak-tooltips option).</summary>
    Public Sub MouseHoverToSpeakToolTip(ByVal sender As Object, ByVal tip As ToolTip)
        Dim ctl As Control = TryCast(sender, Control)
        If ctl Is Nothing OrElse tip Is Nothing Then Exit Sub
        Dim text As String = tip.GetToolTip(ctl)
        If text = "" Then text = ctl.AccessibleName
        If text <> "" Then SpeakButton(text)
    End Sub

#End Region

#Region "Highlighting"

    ''' <summary>
    ''' A highlighter menu item or button was clicked: a checked one leaves highlight mode, an
    ''' unchecked one starts highlighting in its colour (15 erases) and says strSpeak, or its text.
    ''' </summary>
    Public Sub HighlightCommonCode(ByVal bChecked As Boolean, ByVal strText As String, ByVal color As Short, ByVal type As Highlight.HighlightType, Optional ByRef strSpeak As String = "")
        Dim tag As Short = ActiveDocumentTag()
        If tag <= 0 Then Exit Sub
        If bChecked Then
            HighlightModeDisable(tag)
            StateModule.SelectHighlighter(HighlighterFeature.None)
            Exit Sub
        End If
        If strSpeak = "" Then strSpeak = Replace(strText, "&", "")
        SpeakButton(strSpeak)
        ActivateHighlight(tag, color, type)
    End Sub

#End Region

#Region "Notes and annotations"

    ''' <summary>Opens a new footnote at the caret (the word selected on an image page).</summary>
    Public Sub DoFootnoteClick()
        Dim tag As Short = ActiveDocumentTag()
        If tag <= 0 Then Exit Sub
        StopIfReading()
        With Document(tag)
            If Not .IsEditable() Then Exit Sub
            Dim n As Short = NewNoteRecord(tag)
            OpenFootnote(tag, .GetNoteIdent(n), .GetNotePosition(n))
        End With
    End Sub

    ''' <summary>
    ''' A new note record at the caret: the word selected on an image page, or in text the selected
    ''' word (the one at the caret when none), which becomes the note's underlined anchor.
    ''' </summary>
    Private Function NewNoteRecord(ByVal tag As Short) As Short
        With Document(tag)
            Dim pos As Integer
            If .IsDisplayingPicture Then
                pos = .gSelectStartWord
            Else
                If .TextBox.SelLength < 1 Then CheckForSelectedWord(tag)
                pos = .TextBox.SelStart
            End If
            Dim n As Short = AddDALNELIONoteRecord(tag)
            .SetNotePosition(n, pos)
            If Not .IsDisplayingPicture AndAlso .TextBox.SelLength > 0 Then
                .TextBox.HTag = HTAG_NOTE_BASE + .GetNoteIdent(n)
                .TextBox.FontUnder = MAKE_UNDERLINE(1, 0, 9)
            End If
            .MarkDirty()
            Return n
        End With
    End Function

    Public Sub DoStickyNoteClick()
        CreateStickyOrTextOrVoiceNote(ActiveDocumentTag(), 3)
    End Sub

    Public Sub DoTextNoteClick()
        CreateStickyOrTextOrVoiceNote(ActiveDocumentTag(), 2)
    End Sub

    Public Sub DoAddSoundClick()
        CreateStickyOrTextOrVoiceNote(ActiveDocumentTag(), 4)
    End Sub

    ''' <summary>Writes a teacher (bubble) note on the selection, or edits the one whose anchor is selected; the note is stored as a footnote holding the encoded bubble note.</summary>
    Public Sub DoTeacherNoteClick()
        Dim tag As Short = ActiveDocumentTag()
        If tag <= 0 OrElse Not FeatureLocks.gTTBubbleEditEnabled Then Exit Sub
        StopIfReading()
        Dim n As Short = If(gSelectedFootnoteID > 0, NoteIndexOfID(tag, CShort(gSelectedFootnoteID)), 0S)
        Dim note As BubbleNote = If(n > 0, DecodeBubbleNote(Document(tag).GetNoteText(n), ""), Nothing)
        If note Is Nothing Then
            n = 0
            note = New BubbleNote()
            ' The selected word is the note's keyword (the anchor readers click).
            If Document(tag).IsDisplayingText() Then note.strKeyword = Trim(Document(tag).TextBox.SelText)
        End If
        Dim edit As New frmTeacherNoteEdit()
        AddHandler edit.NoteSaved, Sub(saved As BubbleNote) SaveTeacherNote(tag, n, saved)
        edit.EditNote(note)
    End Sub

    Private Sub SaveTeacherNote(ByVal tag As Short, ByVal n As Short, ByVal note As BubbleNote)
        If tag <= 0 OrElse Document(tag) Is Nothing Then Exit Sub
        If n <= 0 Then n = NewNoteRecord(tag) Else Document(tag).MarkDirty()
        Document(tag).SetNoteText(n, EncodeBubbleNote(note))
        If Document(tag).IsDisplayingPicture Then AnnotateNotes(tag)
    End Sub

    Public Sub DoCloseNoteClick()
        Dim tag As Short = ActiveDocumentTag()
        If tag > 0 AndAlso FootnoteIsOpen(tag) Then CloseFootnote(tag)
    End Sub

    ''' <summary>Deletes the selected sticky/text note, else the open footnote, else the selected note anchor, else the notes in the image selection.</summary>
    Public Sub DoDeleteNoteClick()
        Dim tag As Short = ActiveDocumentTag()
        If tag <= 0 Then Exit Sub
        With Document(tag)
            If Not .IsEditable() Then Exit Sub
            If .objSelectedNote IsNot Nothing Then
                .DeleteSelectedStickyOrTextNote()
            ElseIf FootnoteIsOpen(tag) Then
                DeleteFootnote(tag, .FootnoteID)
            ElseIf gSelectedFootnoteID > 0 Then
                DeleteFootnote(tag, gSelectedFootnoteID) ' the selected anchor, a bubble note's too
            ElseIf .IsDisplayingPicture Then
                DeleteMultipleNotes(tag)
            End If
        End With
    End Sub

    Public Sub DoNoteOptionsClick()
        ShowModal(frmStickyOptions)
    End Sub

    Public Sub DoBookmarksClick()
        Dim tag As Short = ActiveDocumentTag()
        If tag <= 0 Then Exit Sub
        StopIfReading()
        ShowBookmarkDialog(tag, 0)
    End Sub

    Public Sub DoAddEditHyperlinkClick()
        Dim tag As Short = ActiveDocumentTag()
        If tag <= 0 Then Exit Sub
        StopIfReading()
        ShowHyperlinkDialog(tag)
    End Sub

    Public Sub DoNoteSnippetClick()
        gOpeningColumnNotes = True
        gOpeningBibliographyNotes = False
        fileModule.OpenFile("", False, fromSnippet:=True)
        gOpeningColumnNotes = False
    End Sub

    Public Sub DoShowAnnNotes()
        ToggleAnnDisplay(Function(d) d.ShowNoteAnns, Sub(d, v) d.ShowNoteAnns = v)
    End Sub

    Public Sub DoShowAnnVoiceNotes()
        ToggleAnnDisplay(Function(d) d.ShowSoundAnns, Sub(d, v) d.ShowSoundAnns = v)
    End Sub

    Public Sub DoShowAnnHighlights()
        ToggleAnnDisplay(Function(d) d.ShowHighlightingAnns, Sub(d, v) d.ShowHighlightingAnns = v)
    End Sub

    Public Sub DoShowAnnCircles()
        ToggleAnnDisplay(Function(d) d.ShowCircleAnns, Sub(d, v) d.ShowCircleAnns = v)
    End Sub

    Public Sub DoShowAnnCrossOut()
        ToggleAnnDisplay(Function(d) d.ShowCrossOutAnns, Sub(d, v) d.ShowCrossOutAnns = v)
    End Sub

    Public Sub DoShowAnnBookmarks()
        ToggleAnnDisplay(Function(d) d.ShowBookmarkAnns, Sub(d, v) d.ShowBookmarkAnns = v)
    End Sub

    ''' <summary>Flips one show-annotations flag of the active document and redraws its page.</summary>
    Private Sub ToggleAnnDisplay(ByVal getFlag As Func(Of frmChildDoc, Boolean), ByVal setFlag As Action(Of frmChildDoc, Boolean))
        Dim tag As Short = ActiveDocumentTag()
        If tag <= 0 Then Exit Sub
        Dim doc As frmChildDoc = Document(tag)
        setFlag(doc, Not getFlag(doc))
        UpdateAnnOptions(tag)
        If doc.IsDisplayingPicture Then
            doc.CacheHSN(False) ' the page keeps its marks; RestoreImageHSNB reads them back from it
            doc.ImageControlRemoveAllAnnotations()
            RestoreImageHSNB(tag)
        Else
            DisplayDALNELIOFilePage(tag, True)
        End If
    End Sub

    ''' <summary>Fill in the blanks: puts an answer note on each blank line of the image page (style set in Options).</summary>
    Public Sub DoMarkupTestClick()
        Dim doc As frmChildDoc = ActiveDoc()
        If doc Is Nothing OrElse Not doc.IsDisplayingPicture OrElse Not doc.IsEditable() Then Exit Sub
        StopIfReading()
        AddAnswerNotesToTest(ActiveDocumentTag())
    End Sub

#End Region

#Region "Extract"

    ''' <summary>Extracts highlights and notes to a new document (gExtractTo 0), to column notes (1) or to a vocabulary list (2).</summary>
    Public Sub DoExtractAnnotationsClick()
        If ActiveDocumentTag() <= 0 Then Exit Sub
        StopIfReading()
        If gExtractTo = ExtractTo.ExtractToFile Then
            frmExtract.showExtractDialog()
        Else
            ShowModal(frmExtractToColNote)
        End If
    End Sub

    Public Sub DoExtractTextClick()
        If ActiveDocumentTag() <= 0 Then Exit Sub
        StopIfReading()
        ShowModal(frmExtractText)
    End Sub

    ''' <summary>Turns the open column notes into an outline in a new document.</summary>
    Public Sub DoExtractColNoteClick()
        Dim src As frmChildDoc = ActiveDoc()
        If src Is Nothing OrElse Not src.gColumnNoteOpened OrElse src.notedata Is Nothing Then Exit Sub
        StopIfReading()
        ' ExtractToConceptMap reads the active document's notes, so it runs before the new one opens.
        Dim map As New BrainStormer.ConceptMap()
        src.notedata.ExtractToConceptMap(map)
        Dim tag As Short = NewTextFile()
        If tag <= 0 Then Exit Sub
        With Document(tag)
            .SetConceptMap(map)
            .showColNoteOutline()
            .MarkDirty()
        End With
        SetFileGUIState(tag, False)
    End Sub

#End Region

#Region "Writing views"

    ''' <summary>Back to the plain draft: leaves diagram, outline, split screen and review.</summary>
    Public Sub DoDraftViewClick()
        Dim tag As Short = ActiveDocumentTag()
        If tag <= 0 Then Exit Sub
        With Document(tag)
            If .ShowingDiagram() Then .HideDiagram()
            If .showingOutline Then .HideOutline()
            If .IsSubDocument Then .UndoSplitWindow()
            .FullWindowText()
        End With
        SetFileGUIState(tag, False)
    End Sub

    Public Sub DoBrainstormViewClick()
        ShowWritingView(frmChildDoc.DOCVIEW.brainstorm)
    End Sub

    Public Sub DoOutlineViewClick()
        ShowWritingView(frmChildDoc.DOCVIEW.outline)
    End Sub

    ''' <summary>Switches between the diagram and the outline of the active document.</summary>
    Public Sub DoBrainStormOrOutlineView()
        Dim doc As frmChildDoc = ActiveDoc()
        If doc Is Nothing Then Exit Sub
        If doc.ShowingDiagram() Then
            ShowWritingView(frmChildDoc.DOCVIEW.outline)
        Else
            ShowWritingView(frmChildDoc.DOCVIEW.brainstorm)
        End If
    End Sub

    ''' <summary>Outline beside the draft.</summary>
    Public Sub DoSplitScreenClick()
        Dim tag As Short = ActiveDocumentTag()
        If tag <= 0 Then Exit Sub
        With Document(tag)
            If Not (.ConceptMapPresent() OrElse .FileHasConceptMap()) Then Exit Sub
            If Not .ConceptMapPresent() Then .LoadConceptMap()
            .WTDraft()
        End With
        SetFileGUIState(tag, False)
    End Sub

    ''' <summary>Review (proofreading checklist) beside the draft, or back.</summary>
    Public Sub DoReviewChecklistClick()
        Dim tag As Short = ActiveDocumentTag()
        If tag <= 0 Then Exit Sub
        With Document(tag)
            If .IsSubDocument AndAlso .SubDocumentType = SubDocumentType.ReviewDocument Then
                .CloseReview(tag)
            Else
                .WTProofreading()
            End If
        End With
        SetFileGUIState(tag, False)
    End Sub

    Private Sub ShowWritingView(ByVal view As frmChildDoc.DOCVIEW)
        Dim tag As Short = ActiveDocumentTag()
        If tag <= 0 Then Exit Sub
        StopIfReading()
        With Document(tag)
            If .IsSubDocument Then .UndoSplitWindow()
            If Not .ConceptMapPresent() Then
                If .FileHasConceptMap() Then .LoadConceptMap() Else .MakeDefaultConceptMap()
            End If
            If view = frmChildDoc.DOCVIEW.brainstorm Then
                If .ShowingDiagram() Then Exit Sub
                If .showingOutline Then .HideOutline()
                .ShowDiagram()
            Else
                If .showingOutline Then Exit Sub
                If .ShowingDiagram() Then .HideDiagram()
                .ShowOutliner()
            End If
        End With
        SetFileGUIState(tag, False)
    End Sub

    ''' <summary>Outline palette: creates or updates the draft from the outline's text, then shows the draft.</summary>
    Public Sub DoFromOutline()
        Dim doc As frmChildDoc = ActiveDoc()
        If doc Is Nothing OrElse Not doc.showingOutline Then Exit Sub
        If doc.DraftPresent() AndAlso DALNELIOBox(GetMsg(5731), "", tagArgs1.MB_OKCANCEL, -1, False, 0) <> tagArgs1.IDOK Then Exit Sub
        Dim outlineText As String = doc.TextBox3.Text
        doc.HideOutline()
        doc.TextBox1.Text = outlineText
        doc.MarkDirty()
        DoDraftViewClick()
    End Sub

#End Region

#Region "Column and bibliography notes"

    Public Sub DoNoteTakerClick()
        Dim tag As Short = ActiveDocumentTag()
        If tag <= 0 Then Exit Sub
        With Document(tag)
            If .gColumnNoteOpened AndAlso Not .gColumnNoteHidden Then
                HideColumnNote(tag)
            ElseIf .gColumnNoteOpened Then
                ShowColumnNote(tag)
            Else
                OpenColumnnote(tag, True)
            End If
        End With
    End Sub

    ''' <summary>Column notes beside the active document (a new draft when none).</summary>
    Public Sub DoNewColumnNotes()
        Dim tag As Short = ActiveDocumentTag()
        If tag <= 0 Then tag = NewBlankDoc(frmChildDoc.DOCVIEW.normal)
        If tag <= 0 Then Exit Sub
        If Document(tag).notedata Is Nothing Then Document(tag).notedata = New ColumnnoteFiles.ColumnNoteData
        Document(tag).blankTablePicked = True
        CreateColumnnote(tag)
    End Sub

    ''' <summary>Browses for a column-notes file and opens it beside a document.</summary>
    Public Sub OpenColumnNotes()
        gOpeningColumnNotes = True
        gOpeningBibliographyNotes = False
        Dim strFile As String = ""
        If fileModule.OpenFile(strFile, False) <> 0 Then PickInitialDocView(ActiveDocumentTag())
        gOpeningColumnNotes = False
    End Sub

    Public Sub DoCloseColumnNotes()
        Dim tag As Short = ActiveDocumentTag()
        If tag <= 0 OrElse Not Document(tag).gColumnNoteOpened Then Exit Sub
        SpeakButton(GetMsg(5830))
        ' 3: a dirty note asks Yes/No/Cancel before it closes.
        CloseColumnNoteWindow(tag, 3)
    End Sub

    Public Sub DoColumnNotesSave()
        Dim tag As Short = ActiveDocumentTag()
        If tag > 0 AndAlso Document(tag).gColumnNoteOpened Then SaveColumnNoteFile(tag)
    End Sub

    ''' <summary>Save As for the column notes: SaveAsCommand saves the notes when they have the focus.</summary>
    Public Sub DoColumnNotesSaveAs()
        Dim tag As Short = ActiveDocumentTag()
        If tag <= 0 OrElse Not Document(tag).gColumnNoteOpened Then Exit Sub
        Document(tag).noteTextBox.Select()
        Document(tag).lastFocus = frmChildDoc.DOCFOCUS.colnote
        SaveAsCommand()
    End Sub

    Public Sub DoColumnNotesJoin()
        DoFileJoin(True)
    End Sub

    ''' <summary>Saves the column notes, then hands their file to the Universal Library.</summary>
    Public Sub DoColumnNoteSaveToUL()
        Dim tag As Short = ActiveDocumentTag()
        If tag <= 0 OrElse Not Document(tag).gColumnNoteOpened Then Exit Sub
        SaveColumnNoteFile(tag)
        SaveToUniversalLibrary()
    End Sub

    ''' <summary>Saves the column notes, then copies the file to Google Drive.</summary>
    Public Sub DoColumnNoteSaveToGoogleDrive()
        Dim tag As Short = ActiveDocumentTag()
        If tag <= 0 OrElse Not Document(tag).gColumnNoteOpened Then Exit Sub
        SaveColumnNoteFile(tag)
        CopyToGoogleDrive(tag)
    End Sub

    ''' <summary>Bibliography notes beside the active document (a new draft when none); the caller shows the new-entry dialog.</summary>
    Public Sub DoNewBibliographyNotes()
        Dim tag As Short = ActiveDocumentTag()
        If tag <= 0 Then tag = NewBlankDoc(frmChildDoc.DOCVIEW.normal)
        If tag <= 0 Then Exit Sub
        If Not Document(tag).gBibliographyNoteOpened Then CreateBibliographyNote(tag)
    End Sub

    Public Sub DoCloseBibliographyNotes()
        Dim tag As Short = ActiveDocumentTag()
        If tag > 0 AndAlso Document(tag).gBibliographyNoteOpened Then Document(tag).CloseBibliographyNote(tag)
    End Sub

    Public Sub DoSaveBibliographyNotes()
        Dim tag As Short = ActiveDocumentTag()
        If tag > 0 AndAlso Document(tag).gBibliographyNoteOpened Then SaveBibliographyNotes(tag, False)
    End Sub

    Public Sub DoSaveBibliographyNotesAs()
        Dim tag As Short = ActiveDocumentTag()
        If tag > 0 AndAlso Document(tag).gBibliographyNoteOpened Then SaveBibliographyNotes(tag, True)
    End Sub

    ''' <summary>Writes the bibliography notes to their file, asking for a name when there is none or askName is set.</summary>
    Private Sub SaveBibliographyNotes(ByVal tag As Short, ByVal askName As Boolean)
        Dim data As BibliographyNoteWindowData = Document(tag).bibliographyData
        If askName OrElse String.IsNullOrEmpty(data.SourceFileName) Then
            If GetBibliographyFileNameForSave(data) = DialogResult.Cancel Then Exit Sub
        End If
        data.SaveDataToFile(askName)
        Document(tag).Refresh()
    End Sub

#End Region

#Region "Writing tools"

    Public Sub DoSpellCheckClick()
        Dim tag As Short = ActiveDocumentTag()
        If tag <= 0 OrElse Not FeatureLocks.gTTSpellEnabled Then Exit Sub
        StopIfReading()
        SpeakButton(GetMsg(7237))
        DoSpellCheck(tag, True)
    End Sub

    Public Sub DoRankedSpelling()
        If ActiveDocumentTag() <= 0 OrElse Not FeatureLocks.gTTSpellEnabled Then Exit Sub
        StopIfReading()
        ShowModal(frmRankSpell)
    End Sub

    Public Sub DoWordPredictionClick()
        If Not FeatureLocks.gTTPredictEnabled Then Exit Sub
        ToggleWordPrediction()
    End Sub

    ''' <summary>Opens the floating word lists (the saved lists that exist, or else the lists ticked in
    ''' Set Up Word Lists), or closes them.</summary>
    Public Sub DoFloatingWordlistClick()
        If ActiveDocumentTag() <= 0 Then Exit Sub
        If gFloatingWLOpened Then
            frmFloatingWL.Close()
            Exit Sub
        End If
        Dim lists As New List(Of WTInputList)
        For Each wl As WTInputList In savedInputWLArr
            If wl.wlPath <> "" AndAlso System.IO.File.Exists(wl.wlPath) Then lists.Add(wl)
        Next
        For Each listPath As String In If(lists.Count = 0, frmVocabularyLists.VLTickedListPaths(), New List(Of String))
            If lists.Count < 4 AndAlso System.IO.File.Exists(listPath) Then lists.Add(New WTInputList With {.wlPath = listPath})
        Next
        frmFloatingWL.Show()
        frmFloatingWL.initFloatingWL(lists.ToArray())
    End Sub

    Public Sub DoGetDefinitionClick()
        If FeatureLocks.gTTDictEnabled Then LexicalCommand("Definition")
    End Sub

    Public Sub DoGetSynonymsClick()
        If FeatureLocks.gTTSynonymsEnabled Then LexicalCommand("Synonyms")
    End Sub

    Public Sub DoGetSyllablesClick()
        If FeatureLocks.gTTSyllablesLookupEnabled Then LexicalCommand("Syllables")
    End Sub

    Public Sub DoGetWordPictureClick()
        If FeatureLocks.gTTDictEnabled Then LexicalCommand("Picture")
    End Sub

    Public Sub DoGetPronunciationClick()
        If FeatureLocks.gTTDictEnabled Then LexicalCommand("Pronunciation")
    End Sub

    ''' <summary>Asks for a word and shows its definition in a dictionary window.</summary>
    Public Sub LookUpTypedWord()
        Dim strWord As String = GetWordDialog(GetMsg(6109))
        If strWord <> "" Then GetLexicalCommand("Definition", gReadingLanguage, strWord)
    End Sub

    ''' <summary>A picture dictionary menu item (named mnuPictDictChoice_n) switches that dictionary on or off.</summary>
    Public Sub mnuPictDictTool_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim item As ToolStripItem = TryCast(sender, ToolStripItem)
        If item IsNot Nothing AndAlso item.Name <> "" Then selectPictureDictionaryToolClick(item.Name)
    End Sub

    Public Sub mnuPictDictSetup_Click(ByVal sender As Object, ByVal e As EventArgs)
        ShowModal(frmPictureDictionaries)
    End Sub

    ''' <summary>Find: the next match of text after the caret in the active document.</summary>
    Public Function DoFindNext(ByVal strFind As String) As Boolean
        Dim tag As Short = ActiveDocumentTag()
        If tag <= 0 OrElse strFind = "" Then Return False
        If SRInText() Then Return FindNextText(tag, strFind, False, False, True)
        Return FindNextImage(tag, strFind, False, False, True)
    End Function

    ''' <summary>The find and replace dialog, with strFind in its search box.</summary>
    Public Sub ShowReplaceDialog(ByVal strFind As String, ByVal bReplace As Boolean)
        If ActiveDocumentTag() <= 0 Then Exit Sub
        StopIfReading()
        ' The dialog lays itself out for find or for replace from gReplaceDialog at each activation.
        gReplaceDialog = bReplace
        ' Set after Show: the dialog's Load turns Find Next off and only a change of the text turns it on.
        frmReplace.Show()
        If strFind <> "" Then frmReplace.txtSearch.Text = strFind
        frmReplace.Activate()
    End Sub

    Public Sub DoSearchObject()
        If ActiveDocumentTag() <= 0 Then Exit Sub
        StopIfReading()
        frmFindObject.Show()
        frmFindObject.Activate()
    End Sub

    ''' <summary>Edit > Field Text: marks the selected text as field text (its h-tag), or unmarks it.</summary>
    Public Sub ToggleFieldText()
        Dim doc As frmChildDoc = ActiveDoc()
        If doc Is Nothing OrElse Not doc.IsDisplayingText() OrElse Not doc.IsEditable() Then Exit Sub
        With doc.TextBox
            If .SelLength <= 0 Then Exit Sub
            If .HTag = gFieldTextHypertextFlag Then .HTag = 0 Else .HTag = gFieldTextHypertextFlag
        End With
        doc.MarkDirty()
    End Sub

    Public Function GetFontFamilyNames() As List(Of String)
        Dim names As New List(Of String)
        For Each family As System.Drawing.FontFamily In System.Drawing.FontFamily.Families
            If family.Name <> "" Then names.Add(family.Name)
        Next
        Return names
    End Function

#End Region

#Region "Pictures and pages"

    ''' <summary>The image selector: drag out an area of the page to copy or fill; a second click leaves it.</summary>
    Public Sub ImageSelectorClick()
        Dim tag As Short = ActiveDocumentTag()
        If tag <= 0 OrElse Not Document(tag).IsDisplayingPicture Then Exit Sub
        HighlightModeDisable(tag)
        LeaveNoteCreateMode()
        ImageAnimationMode(gAnimImageState = 0)
        CheckFeature(ButtonFeature.ImageSelector, gAnimImageState <> 0)
    End Sub

    ''' <summary>Inserts a picture file into the text at the caret.</summary>
    Public Sub DoInsertPic()
        Dim doc As frmChildDoc = ActiveDoc()
        If doc Is Nothing OrElse Not doc.IsDisplayingText() OrElse Not doc.IsEditable() Then Exit Sub
        Dim strFile As String = GetFile.FileDialog(GetFile.eDIALOG_TYPES.kOPEN_DLG, "Pictures (*.bmp;*.jpg;*.jpeg;*.gif;*.png;*.tif;*.tiff)|*.bmp;*.jpg;*.jpeg;*.gif;*.png;*.tif;*.tiff|", 0, "", gDocPath)
        If strFile = "" Then Exit Sub
        doc.TextBox.OleObject = "atxpic:" & strFile
        ' The picture is selected, so Picture Properties acts on it.
        doc.TextBox.SelStart -= 1
        doc.TextBox.SelLength = 1
        doc.MarkDirty()
    End Sub

    ''' <summary>Size and baseline of the picture at the caret.</summary>
    Public Sub DoPictureProps()
        Dim doc As frmChildDoc = ActiveDoc()
        If doc Is Nothing OrElse Not doc.IsDisplayingText() Then Exit Sub
        Using dlg As New frmPictureProps()
            dlg.SourceTextBox = doc.TextBox
            ShowModal(dlg)
        End Using
    End Sub

    ''' <summary>Moves the current page to another place in the document.</summary>
    Public Sub DoInsertExistingPage()
        If ActiveDocumentTag() <= 0 Then Exit Sub
        ShowModal(frmInsertPage)
    End Sub

    ''' <summary>Fills the selected image area with fill colour colorCode (the 16 QBColor colours, 0 black).</summary>
    Public Sub DoImageFill(ByVal colorCode As Short)
        Dim tag As Short = ActiveDocumentTag()
        If tag <= 0 OrElse Document(tag).objRubberBand Is Nothing Then Exit Sub
        SetRectColor(tag, QBColor(colorCode))
    End Sub

    ''' <summary>The next click on the page picks the fill colour; FinishColorPick then fills the selection.</summary>
    Public Sub DoImageFillPickColor()
        Dim tag As Short = ActiveDocumentTag()
        If tag <= 0 OrElse Document(tag).objRubberBand Is Nothing Then Exit Sub
        bColorPickerMode = True
        SetImagePointer(tag, OLDVBCROSSHAIR, Nothing)
    End Sub

    Public Sub DoEnableEditing()
        Dim doc As frmChildDoc = ActiveDoc()
        If doc Is Nothing OrElse doc.FileReadOnly OrElse doc.FormFileIsHelpFile Then Exit Sub
        doc.DocEditingEnabled = Not doc.DocEditingEnabled
        doc.UpdateEditingDisabledCaption()
        CheckEditState(ActiveDocumentTag())
    End Sub

#End Region

#Region "Scanning and recognition"

    Public Sub DoScanNew()
        NewScanCommand()
    End Sub

    Public Sub DoScanCancel()
        CancelScanCommand()
    End Sub

    ''' <summary>Scans a page in place of the current one.</summary>
    Public Sub DoScanReplacePage()
        Dim tag As Short = ActiveDocumentTag()
        If tag <= 0 Then NewScanCommand() Else NewScanCommand(-1, CurrentPageNumber(tag))
    End Sub

    ''' <summary>Scans a page in at the current page; the current page moves after it.</summary>
    Public Sub DoScanInsertPage()
        Dim tag As Short = ActiveDocumentTag()
        If tag <= 0 Then NewScanCommand() Else NewScanCommand(CurrentPageNumber(tag), -1)
    End Sub

    Public Sub StartScanRepeatedly()
        SetBatchMode(Not bScanningBatchMode)
    End Sub

    Public Sub ToggleScanInColor()
        ' Two-page mode refuses colour, so it is left first.
        If Not bScanningColor AndAlso GetTwoPageMode() Then SetTwoPageMode(False)
        If bScanningColor Then SetBWScanning() Else SetColorScanning()
    End Sub

    Public Sub ToggleDuplexScan()
        SetDuplexMode(Not GetDuplexMode())
    End Sub

    ''' <summary>Picks the scanner or camera to scan with from those detected, and starts it.</summary>
    Public Sub DoScannerSelection()
        Dim choices As SCANSOURCE_TYPE() = GetScannerChoices()
        If choices Is Nothing OrElse choices.Length = 0 Then
            DALNELIOBox(GetMsg(1146), "NADANADA", MB_OK, -1, False)
            Exit Sub
        End If
        Dim names As New List(Of String)
        Dim current As Integer = -1
        For i As Integer = 0 To choices.Length - 1
            names.Add(choices(i).strName)
            If choices(i).sourceType = ScanType AndAlso GetTypeIndexOfScanner(choices, i) = intScanSource Then current = i
        Next
        Dim pick As Integer = PickFromList(Replace(GetMsg(5640), "&", "").TrimEnd("."c), names, current)
        If pick < 0 Then Exit Sub
        SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\User", ActiveScannerRegKey(), CStr(GetTypeIndexOfScanner(choices, pick)))
        SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\User", ActiveScannerTypeRegKey(), CStr(CInt(choices(pick).sourceType)))
        FirstScannerInit()
    End Sub

    ''' <summary>Modeless: the test scans fill a document in the main window while it is up.</summary>
    Public Sub DoScanOptimization()
        frmScanOptimization.Show(gMDIParent)
    End Sub

    ''' <summary>Shows the camera's live picture (camera sources only).</summary>
    Public Sub DoPreviewCam()
        If Not boolScannerInitialized Then FirstScannerInit()
        Dim cam As Form = TryCast(imgCapAct, Form)
        If cam Is Nothing OrElse Not imgCapAct.Camera Then Exit Sub
        boolScanCancelled = False
        ShowModal(cam)
    End Sub

    Public Sub DoRerecognizePage()
        Dim doc As frmChildDoc = ActiveDoc()
        If doc IsNot Nothing AndAlso doc.IsDisplayingPicture Then doc.ReRecognizeCurrentPage()
    End Sub

    ''' <summary>Edit underlying (recognized) text of an image page, or leave that mode.</summary>
    Public Sub DoEditUnderlyingTextClick()
        If ActiveDocumentTag() <= 0 Then Exit Sub
        If bEditingUnderlyingText Then
            ExitEditOCRMode()
        ElseIf FeatureLocks.gTTUnderlyingTextEditingEnabled Then
            EditOCRString()
        End If
    End Sub

    ''' <summary>Adds an entry to the recognition corrections list.</summary>
    Public Sub DoEditCorrections()
        InitSrCorrect()
        ShowModal(frmCorrectionAdd)
    End Sub

    ''' <summary>Zone editor on or off; True when it reached the requested state (off can be cancelled).</summary>
    Public Function DoZoneEditorClick(ByVal bEnable As Boolean) As Boolean
        If bEnable Then Return FeatureLocks.gTTZoneEnabled AndAlso ZoneEditorOn()
        Return ZoneEditorOff() <> MsgBoxResult.Cancel
    End Function

    ''' <summary>Header/footer editor on or off; True when it reached the requested state.</summary>
    Public Function DoHFEditorClick(ByVal bEnable As Boolean) As Boolean
        If bEnable Then Return FeatureLocks.gTTHFEnabled AndAlso HFEditorOn()
        Return HFEditorOff() <> MsgBoxResult.Cancel
    End Function

    Public Sub ShowZoneEditor()
        DoZoneEditorClick(Not IsFeatureChecked(ButtonFeature.ZoneEdit)) ' as the menu item does, from its tick
    End Sub

    Public Sub ShowHeaderFooterEditor()
        DoHFEditorClick(HFEditor.HFDoc <= 0)
    End Sub

#End Region

#Region "Options, users, toolbars"

    Public Sub DoOptionsClick()
        StopIfReading()
        SpeakButton(Replace(GetMsg(5274), "&", ""))
        ShowModal(frmOptions)
    End Sub

    ''' <summary>Tools > Lock Features.</summary>
    Public Sub ShowMachineOptions()
        StopIfReading()
        ShowModal(frmLockFeatures)
    End Sub

    Public Sub ShowCustomizeRMB()
        ShowModal(frmRMBCustomize)
    End Sub

    ''' <summary>The usage log of this user, as a page of dated events.</summary>
    Public Sub ShowUsageLogOptions()
        If Not FeatureLocks.gTTUsageLogAccess Then Exit Sub
        openUserLog()
    End Sub

    ''' <summary>Applies the saved button set named in a toolbar-set menu item.</summary>
    Public Sub DoButtonSetClick(ByVal strNumber As String)
        LoadButtonSetFromMenu(Trim(strNumber))
    End Sub

    ''' <summary>Closes the documents and signs on another user; that user's settings are loaded.</summary>
    Public Sub DoChangeToNewUser()
        StopIfReading()
        CloseAllWindows(False)
        If ActiveDocumentTag() > 0 Then Exit Sub ' a document refused to close
        If Not UserLogon(gUserName, True) Then Exit Sub
        LoadSettings()
        InitGUIState()
    End Sub

    ''' <summary>Web-licensed products: the account sign-in.</summary>
    Public Sub DoMyAccountClick()
        If Not WebLic.IsWebLicProduct() Then Exit Sub
        ShowModal(New ModernUI.WebLicenseLoginForm())
    End Sub

    ''' <summary>Shows the legacy button bars 0 to 3 that are switched on, each in its chosen size (all hidden when bShow is False).</summary>
    Public Sub ShowToolbars(ByVal bShow As Boolean)
        Dim mdi As frmMDI = TryCast(gMDIParent, frmMDI)
        If mdi Is Nothing Then Exit Sub
        mdi.tlbTB0Large.Visible = bShow AndAlso gTBVisible_0 AndAlso gTBSize_0 <> TBI_SMALL
        mdi.tlbTB0Small.Visible = bShow AndAlso gTBVisible_0 AndAlso gTBSize_0 = TBI_SMALL
        mdi.tlbTB1Large.Visible = bShow AndAlso gTBVisible_1 AndAlso gTBSize_1 <> TBI_SMALL
        mdi.tlbTB1Small.Visible = bShow AndAlso gTBVisible_1 AndAlso gTBSize_1 = TBI_SMALL
        mdi.tlbReading.Visible = bShow AndAlso gTBVisible_2
        mdi.tlbWriting.Visible = bShow AndAlso gTBVisible_3
    End Sub

    ''' <summary>Shows or hides the legacy bar buttons whose Tag holds buttonId.</summary>
    Public Sub ShowToolbarButton(ByVal buttonId As Short, ByVal bShow As Boolean)
        Dim mdi As frmMDI = TryCast(gMDIParent, frmMDI)
        If mdi Is Nothing Then Exit Sub
        For Each bar As ToolStrip In New ToolStrip() {mdi.tlbTB0Small, mdi.tlbTB0Large, mdi.tlbTB1Small, mdi.tlbTB1Large}
            If bar Is Nothing Then Continue For
            For Each item As ToolStripItem In bar.Items
                If item.Tag IsNot Nothing AndAlso IsNumeric(item.Tag) AndAlso CShort(item.Tag) = buttonId Then item.Visible = bShow
            Next
        Next
    End Sub

    ''' <summary>A small list dialog; returns the chosen index, or -1.</summary>
    Private Function PickFromList(ByVal title As String, ByVal items As IList(Of String), ByVal selected As Integer) As Integer
        Using dlg As New Form()
            dlg.Text = title
            dlg.FormBorderStyle = FormBorderStyle.FixedDialog
            dlg.StartPosition = FormStartPosition.CenterParent
            dlg.MinimizeBox = False : dlg.MaximizeBox = False : dlg.ShowInTaskbar = False
            dlg.ClientSize = New System.Drawing.Size(360, 240)
            Dim list As New ListBox() With {.Left = 8, .Top = 8, .Width = 344, .Height = 190}
            For Each item As String In items
                list.Items.Add(item)
            Next
            If selected >= 0 AndAlso selected < list.Items.Count Then list.SelectedIndex = selected Else If list.Items.Count > 0 Then list.SelectedIndex = 0
            Dim ok As New Button() With {.Text = GetMsg(1000), .Left = 196, .Top = 206, .Width = 75, .DialogResult = DialogResult.OK}
            Dim cancel As New Button() With {.Text = GetMsg(1001), .Left = 277, .Top = 206, .Width = 75, .DialogResult = DialogResult.Cancel}
            AddHandler list.DoubleClick, Sub() dlg.DialogResult = DialogResult.OK
            dlg.Controls.AddRange(New Control() {list, ok, cancel})
            dlg.AcceptButton = ok
            dlg.CancelButton = cancel
            If ShowModal(dlg) <> DialogResult.OK Then Return -1
            Return list.SelectedIndex
        End Using
    End Function

#End Region

#Region "Online, help, other programs"

    ''' <summary>Search for books: the search dialog, then the status window searches the book sites, or AccessText when it is chosen.
    ''' The dialog comes back while the status window ends with Search Again (3).</summary>
    Public Sub DoBookSearch()
        Do
            gOnlSearchReturn = 0
            ShowModal(frmOnlSearch)
            If gOnlSearchReturn <> 1 Then Exit Sub
            gOnlSearchType = OnlineSearchType.onlSearchDALNELIO
            If gOnlineSearchUseAccessTextSearch Then DoAccessTextSearch() : Exit Sub
            ShowModal(frmOnlStatus)
        Loop While gOnlStatusReturn = 3
    End Sub

    ''' <summary>Search for magazines: the search dialog, then the status window searches the magazine sites.
    ''' The dialog comes back while the status window ends with Search Again (3).</summary>
    Public Sub DoMagazineSearch()
        Do
            gOnlSearchReturn = 0
            ShowModal(frmOnlMagSearch)
            If gOnlSearchReturn <> 1 Then Exit Sub
            gOnlSearchType = OnlineSearchType.onlSearchMagazine
            ShowModal(frmOnlStatus)
        Loop While gOnlStatusReturn = 3
    End Sub

    Public Sub OnlineReferenceLookup()
        frmOnlineReference.Show()
        frmOnlineReference.Activate()
    End Sub

    ''' <summary>Lists the online reference pages viewed from the active document; the chosen one is loaded again.</summary>
    Public Sub OnlineReferenceHistory()
        Dim tag As Short = ActiveDocumentTag()
        If tag <= 0 Then Exit Sub
        Dim list As New ListBox()
        Document(tag).LoadOnlineRefHistory(list)
        Dim names As New List(Of String)
        For Each item As Object In list.Items
            names.Add(CStr(item))
        Next
        If names.Count = 0 Then Exit Sub
        Dim pick As Integer = PickFromList(Replace(GetMsg(5551), "&", ""), names, names.Count - 1)
        If pick < 0 Then Exit Sub
        With Document(tag)
            frmOnlineReference.LoadArticleLink(tag, .GetOnlineRefHistorySite(pick + 1), .GetOnlineRefHistoryLink(pick + 1), .GetOnlineRefHistoryDesc(pick + 1))
        End With
    End Sub

    Public Sub DoOnlTranslateClick()
        If ActiveDocumentTag() <= 0 OrElse Not FeatureLocks.gTTTranslationEnabled Then Exit Sub
        ShowModal(frmTranslate)
    End Sub

    ''' <summary>Looks for program updates on the DALNELIO site (frmAutoUpdate runs the search and closes when done).</summary>
    Public Sub DoOnlUpdate()
        ShowModal(frmAutoUpdate)
    End Sub

    ''' <summary>DALNELIO news: the site's news items since the last look, listed in the online status window.</summary>
    Public Sub DoOnlDALNELIONews()
        Dim since As String = GetLastNewsDate()
        gOnlSearchQuery = "type contains ""news"""
        If since <> "" Then gOnlSearchQuery &= " & date after """ & since & """"
        gOnlSearchType = OnlineSearchType.onlSearchDALNELIO
        frmOnlStatus.Show()
        SetLastNewsDate(Format(Today, "yyyy-MM-dd"))
    End Sub

    Public Sub DoHelpTopicsClick()
        HelpEntryPoint()
    End Sub

    ''' <summary>Opens the tutorial document from the help folder and records its tag.</summary>
    Public Sub DoHelpTutorial()
        Dim strFile As String = System.IO.Path.Combine(GetHelpFolder(), "Tutorial.kes")
        If Not System.IO.File.Exists(strFile) Then
            HelpTopic("tutorial")
            Exit Sub
        End If
        If fileModule.OpenFile(strFile, False) <> 0 Then openTutorialDoc = ActiveDocumentTag()
    End Sub

    Public Sub ShowK3000About()
        ShowModal(frmAbout)
    End Sub

    ''' <summary>Read the Web: the browser reads pages through the local host; url, when given, opens there.</summary>
    Public Sub ReadTheWeb(Optional ByVal url As String = "")
        ActivateReadTheWebAccessor(True)
        AttachToWebBrowser(url)
    End Sub

    ''' <summary>Image Reader: a picture (screen capture or file) is recognized and read in a new document.</summary>
    Public Sub LaunchImageReader()
        Dim strFile As String = GetFile.FileDialog(GetFile.eDIALOG_TYPES.kOPEN_DLG, "Pictures (*.bmp;*.jpg;*.jpeg;*.gif;*.png;*.tif;*.tiff)|*.bmp;*.jpg;*.jpeg;*.gif;*.png;*.tif;*.tiff|", 0, "", gDocPath)
        If strFile <> "" Then PostImageReaderText(strFile)
    End Sub

    ''' <summary>Math Reader: the separate math reading program installed beside Welnemex.</summary>
    Public Sub LaunchMathReader()
        If Not FeatureLocks.gTTMathReaderEnabled Then Exit Sub
        LaunchExternalProgram(System.IO.Path.Combine(gStartPath, "MathReader.exe"), "Math Reader")
    End Sub

#End Region

End Module
