Option Strict Off
Option Explicit On

''' <summary>
''' Enabling of the command groups (notes, highlighting, writing and language tools) and of the
''' legacy menu items and toolbar buttons.
''' </summary>
Partial Module StateModule

    ''' <summary>Bits of the GUI state word; the values are the GUIxxxMask constants.</summary>
    Public Enum GUIBit As Short
        ImageFile = &H1S
        TextFile = &H2S
        KePubReader = &H4S
        Scanning = &H10S
        Reading = &H20S
        Editing = &H40S
        OCR = &H80S
        ZoneEdit = &H100S
        MultiPageTiff = &H200S
        EditUnderlyingText = &H400S
        HFEdit = &H800S
        PreserveSelection = &H1000S
    End Enum

    ''' <summary>Older name of the state bits, kept for the callers that use it.</summary>
    Public Enum GUI_STATE_bits As Short
        gEditUnderlyingText = GUIBit.EditUnderlyingText
        gPreserveSelection = GUIBit.PreserveSelection
    End Enum

    ''' <summary>
    ''' Sets the note commands for a document (0: the active one): delete needs a selected sticky or
    ''' text note, an open footnote or a selected note anchor in an editable document, close-footnote
    ''' an open footnote.
    ''' </summary>
    Public Sub CheckNoteStatus(ByVal DocTag As Short)
        On Error Resume Next
        If bPreventGUIUpdates Then Exit Sub
        If DocTag <= 0 Then DocTag = ActiveDocumentTag2()

        Dim bSelected, bEditable, bFootnoteOpen As Boolean
        If DocTag > 0 Then
            If Not Document(DocTag) Is Nothing Then
                bEditable = Document(DocTag).IsEditable() And Not Document(DocTag).bThumbView
                bFootnoteOpen = FootnoteIsOpen(DocTag)
                bSelected = Document(DocTag).StickyOrTextNoteIsSelected() Or bFootnoteOpen Or gSelectedFootnoteID > 0
            End If
        End If

        EnableFeature(ButtonFeature.DeleteNote, bSelected And bEditable)
        EnableFeature(ButtonFeature.DeleteNoteRMB, bSelected And bEditable)
        EnableFeature(ButtonFeature.DeleteNoteRMB2, bSelected And bEditable)
        EnableFeature(ButtonFeature.CloseFootnote, bFootnoteOpen)
        EnableFeature(ButtonFeature.CloseFootnoteRMB, bFootnoteOpen)
        ' New notes need an editable document with no footnote open; sticky, text and voice notes,
        ' and the answer notes of fill in the blanks, are placed on a page image.
        Dim bNewNote As Boolean = bEditable And Not bFootnoteOpen
        Dim bImageNote As Boolean = bNewNote AndAlso Document(DocTag).IsDisplayingPicture()
        EnableFeature(ButtonFeature.Footnote, bNewNote)
        EnableFeature(ButtonFeature.FootnoteRMB, bNewNote)
        EnableFeature(ButtonFeature.BubbleNote, bNewNote)
        EnableFeature(ButtonFeature.BubbleNoteRMB, bNewNote)
        EnableFeature(ButtonFeature.StickyNote, bImageNote)
        EnableFeature(ButtonFeature.StickyNoteRMB, bImageNote)
        EnableFeature(ButtonFeature.TextNote, bImageNote)
        EnableFeature(ButtonFeature.TextNoteRMB, bImageNote)
        EnableFeature(ButtonFeature.VoiceNote, bImageNote)
        EnableFeature(ButtonFeature.VoiceNoteRMB, bImageNote)
        EnableFeature(ButtonFeature.FillInTheBlanks, bImageNote)
    End Sub

    ''' <summary>Turns off the commands that create notes in the document.</summary>
    Public Sub DisableNoteButton(ByVal DocTag As Short)
        If bPreventGUIUpdates Then Exit Sub
        EnableFeature(ButtonFeature.TextNote, False)
        EnableFeature(ButtonFeature.TextNoteRMB, False)
        EnableFeature(ButtonFeature.StickyNote, False)
        EnableFeature(ButtonFeature.StickyNoteRMB, False)
        EnableFeature(ButtonFeature.VoiceNote, False)
        EnableFeature(ButtonFeature.VoiceNoteRMB, False)
        EnableFeature(ButtonFeature.Footnote, False)
        EnableFeature(ButtonFeature.FootnoteRMB, False)
        EnableFeature(ButtonFeature.BubbleNote, False)
        EnableFeature(ButtonFeature.BubbleNoteRMB, False)
    End Sub

    ''' <summary>All highlighter tools (erasor, cross-out, colours, circles) on or off.</summary>
    Public Sub EnableHighlight(ByVal Enable As Boolean)
        If bPreventGUIUpdates Then Exit Sub
        EnableHighlighterFeatures(Enable, Enable, Enable, Enable)
        EnableFeature(ButtonFeature.ExtractHighlightsToColumnNotes, Enable)
        EnableFeature(ButtonFeature.ExtractHighlightsToVocabularyStudyGuide, Enable)
    End Sub

    ''' <summary>Text formatting and editing commands of the writing toolbar, and dictation (Speech to Text).</summary>
    Public Sub EnableWritingTools(ByVal Enable As Boolean)
        If bPreventGUIUpdates Then Exit Sub
        For Each f As ButtonFeature In New ButtonFeature() {ButtonFeature.Bold, ButtonFeature.Italic, ButtonFeature.Underline, _
                ButtonFeature.TextAlign, ButtonFeature.TextAlignLeft, ButtonFeature.TextAlignCenter, ButtonFeature.TextAlignRight, _
                ButtonFeature.LineSpacing, ButtonFeature.SingleSpacing, ButtonFeature.DoubleSpacing, ButtonFeature.TripleSpacing, _
                ButtonFeature.IncreaseFontSizeOnePoint, ButtonFeature.DecreaseFontSizeOnePoint, _
                ButtonFeature.SuperscriptSelectedText, ButtonFeature.SubscriptSelectedText, _
                ButtonFeature.Undo, ButtonFeature.InsertPageBreak, ButtonFeature.InsertPicture}
            EnableFeature(f, Enable)
        Next
        EnableFeature(ComboFeature.WritingFontFamily, Enable)
        EnableFeature(ComboFeature.WritingFontSize, Enable)
        EnableFeature(ComboFeature.WritingTextAlignment, Enable)
        EnableFeature(ComboFeature.WritingLineSpacing, Enable)
        EnableSpeechToText(Enable)
    End Sub

    ''' <summary>Spelling, word prediction and language tagging; each also needs its licence flag.</summary>
    Public Sub EnableLanguageTools(ByVal Enable As Boolean)
        If bPreventGUIUpdates Then Exit Sub
        EnableFeature(ButtonFeature.SpellCheck, Enable And gTTSpellEnabled)
        EnableFeature(ButtonFeature.SpellCheckRMB, Enable And gTTSpellEnabled)
        EnableFeature(ButtonFeature.RankedSpelling, Enable And gTTSpellEnabled)
        EnableFeature(ButtonFeature.WordPrediction, Enable And gTTPredictEnabled)
        EnableFeature(ButtonFeature.TagLanguage, Enable)
    End Sub

    ''' <summary>
    ''' Enables a menu item or control. An enable request is also checked against the licence and
    ''' OCR rules of EnableToolByName (keyed by the item's name).
    ''' </summary>
    Public Sub EnableTool(ByVal Tool As Object, ByVal Enable As Boolean)
        On Error GoTo ErrHandler
        If bPreventGUIUpdates Then Exit Sub
        If Tool Is Nothing Then Exit Sub
        If Enable Then Enable = ToolMayBeEnabled(CStr(Tool.Name))
        If TypeOf Tool Is ToolStripItem Then
            CType(Tool, ToolStripItem).Enabled = Enable
        ElseIf TypeOf Tool Is Control Then
            CType(Tool, Control).Enabled = Enable
        End If
        Exit Sub
ErrHandler:
        Assert(False, "EnableTool")
    End Sub

    ' The OCR and licence rules for a named menu item (a subset of EnableToolByName).
    Private Function ToolMayBeEnabled(ByVal ToolName As String) As Boolean
        If CheckGUIOCRInProgress() Then
            Select Case ToolName
                Case "mnuSave", "mnuSaveAs", "mnuSavePartial", "mnuReRecognize", "mnuZoneEditor", "mnuZoneEditorPopup", _
                     "mnuHFEditor", "mnuHFEditorPopup", "mnuSpellCheck", "mnuSpellCheckPopup", "mnuRankedSpelling", _
                     "mnuEditDeletePage", "mnuSearch", "mnuReplace", "mnuEditUnderlyingText", "mnuCorrectOCR"
                    Return False
            End Select
        End If
        Select Case ToolName
            Case "mnuZoneEditor", "mnuZoneEditorPopup" : Return gTTZoneEnabled
            Case "mnuHFEditor", "mnuHFEditorPopup" : Return gTTHFEnabled
            Case "mnuSpellCheck", "mnuSpellCheckPopup", "mnuRankedSpelling" : Return gTTSpellEnabled
            Case "mnuButtonSet", "mnuCustomizeRMB", "mnuCustomizeToolbars" : Return gTTCustTBEnabled
            Case "mnuOpenFromLibrary" : Return gTTOpenLibEnabled
            Case "mnuSaveToLibrary" : Return gTTSaveLibEnabled
            Case "mnuConfigureLibrary" : Return gTTConfigLibEnabled
        End Select
        Return True
    End Function

    ' Buttons of the legacy button bars (small and large, bars 0 and 1) carrying a button ID in Tag.
    Private Iterator Function LegacyToolbarButtons(ByVal ButtonID As Short) As IEnumerable(Of ToolStripItem)
        Dim mdi As frmMDI = TryCast(gMDIParent, frmMDI)
        If mdi Is Nothing Then Return
        For Each bar As ToolStrip In New ToolStrip() {mdi.tlbTB0Small, mdi.tlbTB0Large, mdi.tlbTB1Small, mdi.tlbTB1Large}
            If bar Is Nothing Then Continue For
            For Each item As ToolStripItem In bar.Items
                If item.Tag IsNot Nothing AndAlso IsNumeric(item.Tag) AndAlso CShort(item.Tag) = ButtonID Then Yield item
            Next
        Next
    End Function

    Public Sub EnableToolbarButton(ByVal ButtonID As Short, ByVal Enable As Boolean)
        If bPreventGUIUpdates Then Exit Sub
        For Each item As ToolStripItem In LegacyToolbarButtons(ButtonID)
            item.Enabled = Enable
        Next
    End Sub

    Public Sub CheckToolbarButton(ByVal ButtonID As Short, ByVal bChecked As Boolean)
        If bPreventGUIUpdates Then Exit Sub
        For Each item As ToolStripItem In LegacyToolbarButtons(ButtonID)
            If TypeOf item Is ToolStripButton Then CType(item, ToolStripButton).Checked = bChecked
        Next
    End Sub

    ''' <summary>The commands that customize toolbars, menus and toolbar sets.</summary>
    Public Sub EnableToolbarToggles(ByVal Enable As Boolean)
        EnableFeature(ButtonFeature.CustomizeToolbarsAndRightMouseMenu, Enable)
        Dim mdi As frmMDI = TryCast(gMDIParent, frmMDI)
        If mdi Is Nothing Then Exit Sub
        EnableTool(mdi.mnuCustomizeToolbars, Enable)
        EnableTool(mdi.mnuButtonSet, Enable)
        EnableTool(mdi.mnuCustomizeRMB, Enable)
    End Sub

    ''' <summary>File types for ChangeGUIFileType: a document shown as text, or as its captured page image.</summary>
    Public Enum FileTypes As Short
        None = NoFileType
        Captured = ImageFileType
        Text = TextFileType
        KePubReader = KePubReaderType
    End Enum

    ''' <summary>
    ''' A transition is consistent when it asks for something, only known flags, and no opposite
    ''' pair at once (enabled and disabled, hidden and shown, checked and unchecked).
    ''' </summary>
    Public Function IsConsistentFeatureTransition(ByVal state As FeatureTransition) As Boolean
        If state = FeatureTransition.None Then Return False
        If (state And Not CType(63, FeatureTransition)) <> 0 Then Return False
        If (state And FeatureTransition.Enabled) <> 0 And (state And FeatureTransition.Disabled) <> 0 Then Return False
        If (state And FeatureTransition.Hidden) <> 0 And (state And FeatureTransition.Shown) <> 0 Then Return False
        If (state And FeatureTransition.Checked) <> 0 And (state And FeatureTransition.Unchecked) <> 0 Then Return False
        Return True
    End Function

End Module
