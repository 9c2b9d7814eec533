' Routes menu and ribbon commands to module-level procedures, and where a command can open or
' create a document it returns that document's child form. For most of these it records
' ActiveDocumentTag before the action and again after it. A changed index yields
' Document(newIndex); an unchanged one yields Nothing. A few procedures return an index directly,
' and that index is range-checked instead. All of these members share global state: the Document
' array (allocated by InitO3Bridge), the gOpening*Notes flags, and gExtractTo, which is set just
' before the shared extraction routine runs. Option Strict Off lets the Object from IIf convert
' implicitly to Form.
Option Strict Off
Option Explicit On

Imports Cydeto.ModernUI

Namespace ModernUI
''' <summary>
''' Keeps no fields of its own; every member reads or writes module-level globals, so instances are
''' interchangeable.
''' </summary>
Public Class O3Bridge
    Implements IO3Bridge
    ''' <summary>
    ''' Delegates to O3Initialize, whose shown paths both return True, whether startup has just run
    ''' or had already happened.
    ''' </summary>
    Function InitO3Bridge(ByRef mm As MainMenuStrip) As Boolean Implements IO3Bridge.InitO3Bridge
        Return O3Initialize(mm)
    End Function
    ''' <summary>
    ''' An index into the global Document array; 0 means no document is active, and CurChild and the
    ''' guarded commands below rely on that.
    ''' </summary>
    Function ActiveDocumentNum() As Short Implements IO3Bridge.ActiveDocumentNum
        Return ActiveDocumentTag()
    End Function
    ''' <summary>
    ''' Opens strPath as an ordinary document; the new document is expected to become active, so the
    ''' index is read again after OpenFile rather than taken from its result.
    ''' </summary>
    Function OpenAnyFile(strPath As String) As System.Windows.Forms.Form Implements IO3Bridge.OpenAnyFile
        Dim old As Short = ActiveDocumentTag()
        ' Both opening flags are cleared first because OpenExistingBibliographyNotes sets one of
        ' them, and a leftover True would make this open behave as a notes open.
        gOpeningColumnNotes = False
        gOpeningBibliographyNotes = False
        ' Any nonzero result counts as success here, unlike OpenExistingBibliographyNotes, which
        ' accepts only 10.
        If OpenFile(strPath, False) <> 0 Then
            Dim iactive As Short = ActiveDocumentTag()
            ' The view is chosen before the form is returned, so the caller receives it already
            ' set up.
            PickInitialDocView(iactive)
            Return Document(iactive)
        End If
        Return Nothing
    End Function
    ''' <summary>
    ''' Same flow as OpenAnyFile, except the path comes from an open-file dialog that starts in
    ''' startDirectory.
    ''' </summary>
    Function OpenAnyFileFromDirectory(startDirectory As String) As System.Windows.Forms.Form Implements IO3Bridge.OpenAnyFileFromDirectory
        Dim old As Short = ActiveDocumentTag()
        gOpeningColumnNotes = False
        gOpeningBibliographyNotes = False
        Dim strFile As String = ""
        ' The dialog result decides whether any open is attempted; when no file comes back, the
        ' method falls through to Nothing.
        strFile = FileDialog(GetFile.eDIALOG_TYPES.kOPEN_DLG, String.Empty, 0, "", startDirectory)
        ' open the dialog and get back a file
        If strFile IsNot String.Empty Then
            ' open the files
            If OpenFile(strFile, False) <> 0 Then
                Dim iactive As Short = ActiveDocumentTag()
                PickInitialDocView(iactive)
                Return Document(iactive)
            End If
        End If
        Return Nothing
    End Function
    ''' <summary>
    ''' OpenFromUniversalLibrary returns nothing to inspect, so success is inferred only from a
    ''' change of active document.
    ''' </summary>
    Function OpenFromLibrary() As System.Windows.Forms.Form Implements IO3Bridge.OpenFromLibrary
        Dim old As Short = ActiveDocumentTag()
        OpenFromUniversalLibrary()
        Dim iactive As Short = ActiveDocumentTag()
        ' For example, if document 3 is active before and after (cancelled or failed), the result
        ' is Nothing; if 5 becomes active, Document(5) is returned.
        If iactive = old Then Return Nothing
        Return Document(iactive)

    End Function
    ''' <summary>
    ''' DoBlankBrainstormClick reports the new slot itself, so no before/after comparison is needed.
    ''' </summary>
    Function CreateBlankBrainStorm() As System.Windows.Forms.Form Implements IO3Bridge.CreateBlankBrainStorm
        Dim iNew As Short = DoBlankBrainstormClick()
        ' Only 1 through Document.Length - 1 is accepted: with Document(0..4), Length is 5, so
        ' iNew 4 gives Document(4), while 0 or 5 gives Nothing. Slot 0 is excluded, in line with
        ' tag 0 meaning no document.
        If iNew > 0 AndAlso iNew < Document.Length Then
            Return Document(iNew)
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Template-based creation reports no index, so the before/after comparison of the active tag
    ''' decides the result.
    ''' </summary>
    Function CreateBrainStormFromTemplate() As System.Windows.Forms.Form Implements IO3Bridge.CreateBrainStormFromTemplate
        Dim old As Short = ActiveDocumentTag()
        DoBrainStormFromTemplateClick()
        Dim iactive As Short = ActiveDocumentTag()
        ' The single-line If form is equivalent to the block form; only one Return runs.
        If iactive = old Then Return Nothing Else Return Document(iactive)
    End Function
    ''' <summary>
    ''' Same before/after pattern as CreateBrainStormFromTemplate.
    ''' </summary>
    Function CreateBlankDraft() As System.Windows.Forms.Form Implements IO3Bridge.CreateBlankDraft
        Dim old As Short = ActiveDocumentTag()
        DoBlankDraftClick()
        Dim iactive As Short = ActiveDocumentTag()
        If iactive = old Then Return Nothing Else Return Document(iactive)
    End Function
    Function CreateDraftFromTemplate() As System.Windows.Forms.Form Implements IO3Bridge.CreateDraftFromTemplate
        Dim old As Short = ActiveDocumentTag()
        DoDraftFromTemplateClick()
        Dim iactive As Short = ActiveDocumentTag()
        If iactive = old Then Return Nothing Else Return Document(iactive)
    End Function
    ''' <summary>
    ''' Like CreateBlankBrainStorm, this trusts the index returned by the click routine and
    ''' range-checks it against Document.Length.
    ''' </summary>
    Function CreateBlankOutline() As System.Windows.Forms.Form Implements IO3Bridge.CreateBlankOutline
        Dim iNew As Short = DoBlankOutlineClick()
        If iNew > 0 AndAlso iNew < Document.Length Then
            Return Document(iNew)
        Else
            Return Nothing
        End If
    End Function
    Function CreateOutlineFromTemplate() As System.Windows.Forms.Form Implements IO3Bridge.CreateOutlineFromTemplate
        Dim old As Short = ActiveDocumentTag()
        DoOutlineFromTemplateClick()
        Dim iactive As Short = ActiveDocumentTag()
        If iactive = old Then Return Nothing Else Return Document(iactive)
    End Function
    ''' <summary>
    ''' Before/after comparison again: a new image document counts only if it becomes the active
    ''' one.
    ''' </summary>
    Public Function CreateNewImage() As System.Windows.Forms.Form Implements IO3Bridge.CreateNewImage
        Dim old As Short = ActiveDocumentTag()
        DoNewImageFileClick()
        Dim iactive As Short = ActiveDocumentTag()
        If iactive = old Then Return Nothing Else Return Document(iactive)
    End Function
    Public Function CreateNewColumnNotes() As System.Windows.Forms.Form Implements IO3Bridge.CreateNewColumnNotes
        Dim old As Short = ActiveDocumentTag()
        DoNewColumnNotes()
        Dim iactive As Short = ActiveDocumentTag()
        If iactive = old Then Return Nothing Else Return Document(iactive)
    End Function
    ''' <summary>
    ''' Same pattern, written with IIf.
    ''' </summary>
    Public Function CreateNewBibliographyNotes() As System.Windows.Forms.Form Implements IO3Bridge.CreateNewBibliographyNotes
        Dim old As Short = ActiveDocumentTag()
        DoNewBibliographyNotes()
        Dim iactive As Short = ActiveDocumentTag()
        ' IIf evaluates both arguments, so Document(iactive) is indexed even when iactive equals
        ' old. Its Object result is converted to Form implicitly under Option Strict Off.
        Return IIf(iactive = old, Nothing, Document(iactive))
    End Function
    Sub ReadFastForward() Implements IO3Bridge.ReadFastForward
        ReadingFastForward()
    End Sub
    ''' <summary>
    ''' The qualifier is required: inside this class an unqualified ReadingRewind would bind to this
    ''' Sub itself and recurse.
    ''' </summary>
    Sub ReadingRewind() Implements IO3Bridge.ReadingRewind
        Reading.ReadingRewind()
    End Sub
    Sub StartReading() Implements IO3Bridge.StartReading
        StartReadingCommand()
    End Sub
    ''' <summary>
    ''' Identical to NewScan; both call NewScanCommand with -1, -1.
    ''' </summary>
    Sub StartScanning() Implements IO3Bridge.StartScanning
        NewScanCommand(-1, -1)
    End Sub
    Sub StopReading() Implements IO3Bridge.StopReading
        StopReadingCommand()
    End Sub
    ''' <summary>
    ''' Audible is simply the inverse of the global gSilentReading flag.
    ''' </summary>
    Function IsReadingAudible() As Boolean Implements IO3Bridge.IsReadingAudible
        Return Not gSilentReading
    End Function
    ''' <summary>
    ''' Silent reading is toggled only when the requested state differs from the current one. When
    ''' it already matches, the request is stored in gReallySilentReading. For example, asking for
    ''' audible reading while it is already audible sets gReallySilentReading to False.
    ''' </summary>
    Sub SetReadingAudible(bAudible As Boolean) Implements IO3Bridge.SetReadingAudible
        ' Compares against the derived audible state, so the global is read only through
        ' IsReadingAudible.
        If bAudible <> IsReadingAudible() Then
            ToggleSilentReading()
        Else
            gReallySilentReading = Not bAudible
        End If
    End Sub
    Public Sub CloseDoc() Implements IO3Bridge.CloseDoc
        CloseFile()
    End Sub
    Sub SaveDoc() Implements IO3Bridge.SaveDoc
        DoSaveClick()
    End Sub
    Sub SaveDocAs() Implements IO3Bridge.SaveDocAs
        SaveAsCommand()
    End Sub
    Sub SaveDocPartial() Implements IO3Bridge.SaveDocPartial
        DoSavePartial()
    End Sub
    Sub SaveToLibrary() Implements IO3Bridge.SaveToLibrary
        SaveToUniversalLibrary()
    End Sub
    ''' <summary>
    ''' gExtractTo picks the target for DoExtractAnnotationsClick: 0 here, 1 in
    ''' ExtractHighlightsToColNotes, 2 in ExtractHighlightsToVocab. Each caller must set it before
    ''' the call, because the global keeps the last value.
    ''' </summary>
    Function ExtractNotesAndHighlights() As System.Windows.Forms.Form Implements IO3Bridge.ExtractNotesAndHighlights
        Dim old As Short = ActiveDocumentTag()
        ' Only this variant reports a resulting form; the other two extraction targets return
        ' nothing.
        gExtractTo = 0
        DoExtractAnnotationsClick()
        Dim iactive As Short = ActiveDocumentTag()
        If iactive = old Then Return Nothing Else Return Document(iactive)
    End Function
    Sub ExtractHighlightsToColNotes() Implements IO3Bridge.ExtractHighlightsToColNotes
        ' Set just before the shared routine, for the reason given at ExtractNotesAndHighlights.
        gExtractTo = 1
        DoExtractAnnotationsClick()
    End Sub
    Sub ExtractColNotesToOutline() Implements IO3Bridge.ExtractColNotesToOutline
        DoExtractColNoteClick()
    End Sub
    ''' <summary>
    ''' Text extraction is judged by whether a different document becomes active afterwards.
    ''' </summary>
    Function ExtractText() As System.Windows.Forms.Form Implements IO3Bridge.ExtractText
        Dim old As Short = ActiveDocumentTag()
        DoExtractTextClick()
        Dim iactive As Short = ActiveDocumentTag()
        If iactive = old Then Return Nothing Else Return Document(iactive)
    End Function
    Sub ExtractHighlightsToVocab() Implements IO3Bridge.ExtractHighlightsToVocab
        ' Value 2 is the vocabulary target for the shared extraction routine.
        gExtractTo = 2
        DoExtractAnnotationsClick()
    End Sub
    Sub FileJoin() Implements IO3Bridge.FileJoin
        DoFileJoin(False)
    End Sub
    Sub OpenWithWordPad() Implements IO3Bridge.OpenWithWordPad
        OpenWithEditor(enumEditor.WordPad)
    End Sub
    Sub OpenWithWord() Implements IO3Bridge.OpenWithWord
        OpenWithEditor(enumEditor.MSWord)
    End Sub
    Sub MailAsText() Implements IO3Bridge.MailAsText
        ' With no active document (tag 0), the mail command is skipped silently; the Boolean
        ' chooses between text (False) and attachment (True).
        If ActiveDocumentTag() <> 0 Then
            mnuMailRecipClick(False)
        End If


    End Sub
    Sub MailAsAttachment() Implements IO3Bridge.MailAsAttachment
        ' Same guard as MailAsText, with True for the attachment form.
        If ActiveDocumentTag() <> 0 Then
            mnuMailRecipClick(True)
        End If


    End Sub
    Sub FilePrint() Implements IO3Bridge.FilePrint
        ' Printing, properties and audio-file creation below all share this tag-0 guard, so they
        ' do nothing with no document open.
        If ActiveDocumentTag() <> 0 Then
            DoPrintClick()
        End If
    End Sub

    Sub FileProps() Implements IO3Bridge.FileProps
        ' Tag-0 guard as in FilePrint.
        If ActiveDocumentTag() <> 0 Then
            DoFileProps()
        End If


    End Sub
    Sub CreateAudioFile() Implements IO3Bridge.CreateAudioFile
        ' Tag-0 guard as in FilePrint.
        If ActiveDocumentTag() <> 0 Then
            DoCreateMP3()
        End If

    End Sub
    Sub MonitorAudio() Implements IO3Bridge.MonitorAudio
        DoAudioMonitor()
    End Sub
    Sub ShowAccount() Implements IO3Bridge.ShowAccount
        DoMyAccountClick()
    End Sub
    Sub ChangeUser() Implements IO3Bridge.ChangeUser
        DoChangeToNewUser()
    End Sub
    Sub FileExit() Implements IO3Bridge.FileExit
        ExitCommand()
    End Sub
    Sub EditUndo() Implements IO3Bridge.EditUndo
        ' CurChild returns Nothing when no document is active, which turns undo into a no-op in
        ' that case.
        Dim cur As frmChildDoc = CurChild()
        If cur IsNot Nothing Then cur.HandleUndo()
    End Sub
    Sub EditCut() Implements IO3Bridge.EditCut
        EditCutCommand()
    End Sub
    Sub EditCopy() Implements IO3Bridge.EditCopy
        EditCopyCommand()
    End Sub
    Sub EditPaste() Implements IO3Bridge.EditPaste
        EditPasteCommand()
    End Sub
    Sub EditSelectAll() Implements IO3Bridge.EditSelectAll
        SelectAll()
    End Sub
    Sub SelectImage() Implements IO3Bridge.SelectImage
        ImageSelectorClick()
    End Sub
    Sub InsertPageBreak() Implements IO3Bridge.InsertPageBreak
        ' Module-qualified, because an unqualified InsertPageBreak here would resolve to this
        ' class's own Sub and call itself.
        TextBoxModule.InsertPageBreak()
    End Sub
    Sub ChangeLineSpacing(spacing As Short) Implements IO3Bridge.ChangeLineSpacing
        ' Qualified for the same reason as InsertPageBreak; spacing is passed through unchanged.
        TextBoxModule.ChangeLineSpacing(spacing)
    End Sub
    Sub ChangeAlignment(alignment As Short) Implements IO3Bridge.ChangeAlignment
        ' alignment is forwarded as given, with no range check at this level.
        ChangeTextAlignment(alignment)
    End Sub
    Sub InsertPicture() Implements IO3Bridge.InsertPicture
        DoInsertPic()
    End Sub
    Sub ShowPictureProps() Implements IO3Bridge.ShowPictureProps
        DoPictureProps()
    End Sub
    Sub FieldText() Implements IO3Bridge.FieldText
        ToggleFieldText()
    End Sub
    Sub EnableEditing() Implements IO3Bridge.EnableEditing
        DoEnableEditing()
    End Sub
    Sub MoveExistingPage() Implements IO3Bridge.MoveExistingPage
        DoInsertExistingPage()
    End Sub
    Sub ChangeUnderlyingWord() Implements IO3Bridge.ChangeUnderlyingWord
        ReplaceWord()
    End Sub
    Sub EditUnderlyingText() Implements IO3Bridge.EditUnderlyingText
        DoEditUnderlyingTextClick()
    End Sub
    Sub FindObject() Implements IO3Bridge.FindObject
        DoSearchObject()
    End Sub
    Sub ReplaceText() Implements IO3Bridge.ReplaceText
        ShowReplaceDialog("", True)
    End Sub
    Sub SetVocabTSItems(tsVocHL As ToolStripMenuItem, tsVocFind As ToolStripMenuItem) Implements IO3Bridge.SetVocabTSItems
        ' Qualified so the call reaches the module routine rather than this same-named interface
        ' method.
        varModule.SetVocabTSItems(tsVocHL, tsVocFind)
    End Sub
    Sub FitToTextWidth() Implements IO3Bridge.FitToTextWidth
        DoFitToTextWidth()
    End Sub
    Sub FitToTextHeight() Implements IO3Bridge.FitToTextHeight
        DoFitToTextHeight()
    End Sub
    Sub FitToWidth() Implements IO3Bridge.FitToWidth
        DoFitToWidth()
    End Sub
    Sub FitToHeight() Implements IO3Bridge.FitToHeight
        DoFitToHeight()
    End Sub
    Sub FitToPage() Implements IO3Bridge.FitToPage
        DoFitToPage()
    End Sub
    Sub ZoomIn() Implements IO3Bridge.ZoomIn
        DoZoomIn()
    End Sub
    Sub ZoomOut() Implements IO3Bridge.ZoomOut
        DoZoomOut()
    End Sub
    Sub ZoomTo100() Implements IO3Bridge.ZoomTo100
        Zoom100Command()
    End Sub
    Sub ZoomToMyZoom() Implements IO3Bridge.ZoomToMyZoom
        ' Qualified to avoid binding to this same-named Sub.
        viewerModule.ZoomToMyZoom()
    End Sub
    Sub RotateLeft() Implements IO3Bridge.RotateLeft
        RotateLeftCommand()
    End Sub
    Sub RotateRight() Implements IO3Bridge.RotateRight
        RotateRightCommand()
    End Sub
    Sub Rotate180() Implements IO3Bridge.Rotate180
        Rotate180Command()
    End Sub
    Sub GoToFirstPage() Implements IO3Bridge.GoToFirstPage
        ' The active index is read at call time and passed explicitly; the qualifier keeps name
        ' lookup from stopping at this parameterless same-named Sub.
        fileModule.GoToFirstPage(ActiveDocumentTag())
    End Sub
    Sub GoToLastPage() Implements IO3Bridge.GoToLastPage
        fileModule.GoToLastPage(ActiveDocumentTag())
    End Sub
    Sub PageAhead() Implements IO3Bridge.PageAhead
        ' Same pattern as GoToFirstPage, using the index active at the moment of the call.
        fileModule.PageAhead(ActiveDocumentTag())
    End Sub
    Sub PageBack() Implements IO3Bridge.PageBack
        fileModule.PageBack(ActiveDocumentTag())
    End Sub
    Sub GoToPage() Implements IO3Bridge.GoToPage
        DoGoToPage()
    End Sub
    Sub SetPageNumber() Implements IO3Bridge.SetPageNumber
        DoSetPageNumber()
    End Sub
    Sub ThumbNailPage() Implements IO3Bridge.ThumbNailPage
        DoPageThumbnailClick()
    End Sub
    Sub ThumbNailView() Implements IO3Bridge.ThumbNailView
        DoThumbnailViewClick()
    End Sub
    Sub ThumbNailSize(iSize As Short) Implements IO3Bridge.ThumbNailSize
        ' iSize is passed straight through; any validation happens in SetThumbSize.
        SetThumbSize(iSize)
    End Sub
    Sub PageViewRemember() Implements IO3Bridge.PageViewRemember
        SavePageView()
    End Sub
    Sub PageViewForget() Implements IO3Bridge.PageViewForget
        ForgetPageView()
    End Sub
    Sub AnnotationShowNotes() Implements IO3Bridge.AnnotationShowNotes
        DoShowAnnNotes()
    End Sub
    Sub AnnotationShowVoiceNotes() Implements IO3Bridge.AnnotationShowVoiceNotes
        DoShowAnnVoiceNotes()
    End Sub
    Sub AnnotationShowHighlights() Implements IO3Bridge.AnnotationShowHighlights
        DoShowAnnHighlights()
    End Sub
    Sub AnnotationShowCircles() Implements IO3Bridge.AnnotationShowCircles
        DoShowAnnCircles()
    End Sub
    Sub AnnotationShowCrossOut() Implements IO3Bridge.AnnotationShowCrossOut
        DoShowAnnCrossOut()
    End Sub
    Sub AnnotationShowBookmarks() Implements IO3Bridge.AnnotationShowBookmarks
        DoShowAnnBookmarks()
    End Sub
    Sub MagnifySpokenWord() Implements IO3Bridge.MagnifySpokenWord
        DoMagnifySpokenWordClick()
    End Sub
    Sub ToggleLeftToolbar() Implements IO3Bridge.ToggleLeftToolbar
        DoToggleLeftToolbar()
    End Sub
    Sub ToggleTopToolbar() Implements IO3Bridge.ToggleTopToolbar
        DoToggleTopToolbar()
    End Sub
    Sub ToggleTopRibbon() Implements IO3Bridge.ToggleTopRibbon
        DoToggleTopRibbon()
    End Sub
    Friend Sub HighlightCommonCode(bChecked As Boolean, strText As String, color As Short, type As Highlight.HighlightType, Optional ByRef strSpeak As String = "") Implements IO3Bridge.HighlightCommonCode
        ' The qualifier avoids recursing into this method. strSpeak is ByRef, so a value written
        ' to it by the module routine, if it also takes the argument by reference, reaches the
        ' caller.
        modTopLevel.HighlightCommonCode(bChecked, strText, color, type, strSpeak)
    End Sub
    Function GetMessage(msgID As Short) As String Implements IO3Bridge.GetMessage
        ' Message text is looked up by numeric ID through GetMsg.
        Return GetMsg(msgID)
    End Function
    Sub AddFootNote() Implements IO3Bridge.AddFootNote
        DoFootnoteClick()
    End Sub
    Sub AddStickyNote() Implements IO3Bridge.AddStickyNote
        DoStickyNoteClick()
    End Sub
    Sub AddBubbleNote() Implements IO3Bridge.AddBubbleNote
        DoTeacherNoteClick()
    End Sub
    Sub AddTextNote() Implements IO3Bridge.AddTextNote
        DoTextNoteClick()
    End Sub
    Sub CloseFootNote() Implements IO3Bridge.CloseFootNote
        DoCloseNoteClick()
    End Sub
    Sub AddVoiceNote() Implements IO3Bridge.AddVoiceNote
        DoAddSoundClick()
    End Sub
    Sub DeleteNote() Implements IO3Bridge.DeleteNote
        DoDeleteNoteClick()
    End Sub
    Sub HandleBookmarks() Implements IO3Bridge.HandleBookmarks
        DoBookmarksClick()
    End Sub
    Sub NoteOptions() Implements IO3Bridge.NoteOptions
        DoNoteOptionsClick()
    End Sub
    Sub CheckSpelling() Implements IO3Bridge.CheckSpelling
        DoSpellCheckClick()
    End Sub
    Sub RankedSpelling() Implements IO3Bridge.RankedSpelling
        DoRankedSpelling()
    End Sub
    Sub WordPrediction() Implements IO3Bridge.WordPrediction
        DoWordPredictionClick()
    End Sub
    Sub FloatingWordLists() Implements IO3Bridge.FloatingWordLists
        DoFloatingWordlistClick()
    End Sub
    Sub FillInBlanks() Implements IO3Bridge.FillInBlanks
        DoMarkupTestClick()
    End Sub
    Sub EditPronunciation() Implements IO3Bridge.EditPronunciation
        EditPronounceDialog()
    End Sub
    Sub ShowUsageLog() Implements IO3Bridge.ShowUsageLog
        ShowUsageLogOptions()
    End Sub

    ''' <summary>
    ''' Before/after comparison, as in the template creators; the qualifier avoids calling this
    ''' method itself.
    ''' </summary>
    Function OpenColumnNotes() As System.Windows.Forms.Form Implements IO3Bridge.OpenColumnNotes
        Dim old As Short = ActiveDocumentTag()
        modTopLevel.OpenColumnNotes()
        Dim iactive As Short = ActiveDocumentTag()
        If iactive = old Then Return Nothing Else Return Document(iactive)
    End Function
    Function OpenExistingBibliographyNotes() As System.Windows.Forms.Form Implements IO3Bridge.OpenExistingBibliographyNotes
        ' Unlike OpenAnyFile, this sets the bibliography flag to True so that OpenFile treats the
        ' chosen file as bibliography notes.
        gOpeningColumnNotes = False
        gOpeningBibliographyNotes = True
        Dim strFile As String = String.Empty
        ' open the dialog and get back a file
        If fileModule.OpenFile(strFile, False) = 10 Then
            ' The flag is cleared on this success path; OpenAnyFile and OpenAnyFileFromDirectory
            ' also clear it before their own opens.
            varModule.gOpeningBibliographyNotes = False
            Dim iactive As Short = ActiveDocumentTag()
            PickInitialDocView(iactive)
            Return Document(iactive)
        Else
            Return Nothing
        End If
    End Function
    Sub GenerateBibliography() Implements IO3Bridge.GenerateBibliography
        ' The index is captured once so the check and the data source refer to the same document.
        Dim theDocNumNowOpen As Short = ActiveDocumentTag()
        ' Generation runs only when the active document has bibliography notes open; otherwise the
        ' call does nothing.
        If Document(theDocNumNowOpen).gBibliographyNoteOpened Then
            BibliographyNoteModule.GenerateBibliography(Document(theDocNumNowOpen).bibliographyData, GetAllUserAppDataK3000())
            ' ActiveDocumentTag is read again for each of these lines, so they act on whichever
            ' document is active after generation, which may differ from theDocNumNowOpen. That
            ' document is marked dirty and untitled, and its file, form-file and backup-file names
            ' are cleared, detaching it from any file on disk.
            Document(ActiveDocumentTag()).MarkDirty()
            Document(ActiveDocumentTag()).bIsUntitled = True
            Document(ActiveDocumentTag()).FullFileName = String.Empty
            Document(ActiveDocumentTag()).strFormFile = String.Empty
            Document(ActiveDocumentTag()).strBackupFile = String.Empty
        End If
    End Sub
    Sub OpenNoteSnippets() Implements IO3Bridge.OpenNoteSnippets
        DoNoteSnippetClick()
    End Sub
    Sub AddEditHyperLink() Implements IO3Bridge.AddEditHyperLink
        DoAddEditHyperlinkClick()
    End Sub
    Sub ShowOptions() Implements IO3Bridge.ShowOptions
        DoOptionsClick()
    End Sub
    Sub ShowLockFeatures() Implements IO3Bridge.ShowLockFeatures
        ShowMachineOptions()
    End Sub
    Sub ShowCustomizeRMB() Implements IO3Bridge.ShowCustomizeRMB
        modTopLevel.ShowCustomizeRMB()
    End Sub
    Sub CloseAll(bRefOnly As Boolean) Implements IO3Bridge.CloseAll
        ' bRefOnly is forwarded unchanged to CloseAllWindows.
        CloseAllWindows(bRefOnly)
    End Sub
    Sub GetDefinition() Implements IO3Bridge.GetDefinition
        DoGetDefinitionClick()
    End Sub
    Sub GetSynonyms() Implements IO3Bridge.GetSynonyms
        DoGetSynonymsClick()
    End Sub
    Sub GetSyllables() Implements IO3Bridge.GetSyllables
        DoGetSyllablesClick()
    End Sub
    Sub GetWordPicture() Implements IO3Bridge.GetWordPicture
        DoGetWordPictureClick()
    End Sub
    Sub GetHumanPronunciation() Implements IO3Bridge.GetHumanPronunciation
        DoGetPronunciationClick()
    End Sub
    Function LookUpTypedWord() As System.Windows.Forms.Form Implements IO3Bridge.LookUpTypedWord
        Dim old As Short = ActiveDocumentTag()
        ' Qualified to reach the module routine; the result is again judged by a change of active
        ' document.
        modTopLevel.LookUpTypedWord()
        Dim iactive As Short = ActiveDocumentTag()
        If iactive = old Then Return Nothing Else Return Document(iactive)
    End Function
    Sub SpellWord() Implements IO3Bridge.SpellWord
        SpellWordCommand()
    End Sub
    Sub ShowHelpTopics() Implements IO3Bridge.ShowHelpTopics
        DoHelpTopicsClick()
    End Sub
    Function TipOfTheDay(increment As Short, tipID As Short) As System.Windows.Forms.Form Implements IO3Bridge.TipOfTheDay
        ' The module routine returns a document index: a positive value selects the form, while 0
        ' or a negative value yields Nothing.
        Dim iactive As Short = fileModule.TipOfTheDay(increment, tipID)
        If iactive > 0 Then
            Return Document(iactive)
        End If
        Return Nothing
    End Function
    Function ShowHelpTutorial() As System.Windows.Forms.Form Implements IO3Bridge.ShowHelpTutorial
        ' The result is taken from the global openTutorialDoc after DoHelpTutorial runs; a
        ' positive value is used as the document index.
        DoHelpTutorial()
        If openTutorialDoc > 0 Then
            Return Document(openTutorialDoc)
        End If
        Return Nothing
    End Function
    Sub ShowK3000About() Implements IO3Bridge.ShowK3000About
        modTopLevel.ShowK3000About()
    End Sub
    Sub BookSearch() Implements IO3Bridge.BookSearch
        DoBookSearch()
    End Sub
    Sub MagazineSearch() Implements IO3Bridge.MagazineSearch
        DoMagazineSearch()
    End Sub
    Sub OnlineReferenceLookUp() Implements IO3Bridge.OnlineReferenceLookUp
        modTopLevel.OnlineReferenceLookup()
    End Sub
    Sub OnlineReferenceHistory() Implements IO3Bridge.OnlineReferenceHistory
        modTopLevel.OnlineReferenceHistory()
    End Sub
    Sub TranslateText() Implements IO3Bridge.TranslateText
        DoOnlTranslateClick()
    End Sub
    Sub OnlineUpdate() Implements IO3Bridge.OnlineUpdate
        DoOnlUpdate()
    End Sub
    Sub NewScan() Implements IO3Bridge.NewScan
        ' Same call as StartScanning.
        NewScanCommand(-1, -1)
    End Sub
    Sub RescanPage() Implements IO3Bridge.RescanPage
        DoScanReplacePage()
    End Sub
    Sub InsertPage() Implements IO3Bridge.InsertPage
        DoScanInsertPage()
    End Sub
    Sub PreviewCam() Implements IO3Bridge.PreviewCam
        DoPreviewCam()
    End Sub
    Sub InsertImage() Implements IO3Bridge.InsertImage
        InsertTiff()
    End Sub
    Sub DeletePage() Implements IO3Bridge.DeletePage
        ' False is passed through as DeleteCurrentPage's only argument.
        DeleteCurrentPage(False)
    End Sub
    Sub EditCorrections() Implements IO3Bridge.EditCorrections
        DoEditCorrections()
    End Sub
    Sub ReRecognizePage() Implements IO3Bridge.ReRecognizePage
        DoRerecognizePage()
    End Sub
    Sub ToggleColorScan() Implements IO3Bridge.ToggleColorScan
        ToggleScanInColor()
    End Sub
    Sub ToggleDoubleSided() Implements IO3Bridge.ToggleDoubleSided
        ToggleDuplexScan()
    End Sub
    Sub ToggleTwoPageMode() Implements IO3Bridge.ToggleTwoPageMode
        modTopLevel.ToggleTwoPageMode()
    End Sub
    Sub StartScanrepeatedly() Implements IO3Bridge.StartScanrepeatedly
        modTopLevel.StartScanRepeatedly()
    End Sub
    Sub SelectScanner() Implements IO3Bridge.SelectScanner
        DoScannerSelection()
    End Sub
    Sub SetScannedImageSize() Implements IO3Bridge.SetScannedImageSize
        DisplaySetScanArea()
    End Sub
    Sub OptimizeScan() Implements IO3Bridge.OptimizeScan
        DoScanOptimization()
    End Sub
    Sub SetImageFillColor(colorCode As Short) Implements IO3Bridge.SetImageFillColor
        ' colorCode is forwarded unchanged to DoImageFill.
        DoImageFill(colorCode)
    End Sub
    Sub PickImageFillColor() Implements IO3Bridge.PickImageFillColor
        DoImageFillPickColor()
    End Sub
    Sub DoTagLanguageClick() Implements IO3Bridge.DoTagLanguageClick
        ' Using disposes the modal dialog when the block ends; strTagLanguage is read inside the
        ' block, before disposal.
        Using frmTagLanguage1 As New frmTagLanguage()
            ' Tagging happens only when the dialog closes with OK; any other result leaves the
            ' text untouched.
            If frmTagLanguage1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                Dim strTL = frmTagLanguage1.strTagLanguage
                TagTextWithLanguage(strTL)
            End If
        End Using
    End Sub
    Function ToggleZoneEditor(bEnable As Boolean) As Boolean Implements IO3Bridge.ToggleZoneEditor
        ' Assigning to the function name sets the return value, so the caller gets
        ' DoZoneEditorClick's Boolean.
        ToggleZoneEditor = DoZoneEditorClick(bEnable)
    End Function
    Function ToggleHeaderFooterEditor(bEnable As Boolean) As Boolean Implements IO3Bridge.ToggleHeaderFooterEditor
        ' Same return-by-name form, carrying DoHFEditorClick's result.
        ToggleHeaderFooterEditor = DoHFEditorClick(bEnable)
    End Function
    ''' <summary>
    ''' Maps the active tag to its form, using 0 as the no-document value, so callers can test for
    ''' Nothing.
    ''' </summary>
    Private Function CurChild() As frmChildDoc
        Dim cur As Short = ActiveDocumentTag()
        If cur = 0 Then
            Return Nothing
        Else
            Return Document(cur)
        End If
    End Function
    ''' <summary>
    ''' The Document check makes startup run only once: any later call returns True at once without
    ''' repeating the sequence.
    ''' </summary>
    Private Function O3Initialize(ByRef mm As MainMenuStrip) As Boolean
        If Document IsNot Nothing Then
            Return True
        End If
        ' ReDim Document(1) gives slots 0 and 1, enough for the lookups above before any document
        ' is added; DocState is sized to match.
        ReDim Document(1)
        ReDim DocState(1)

        ' Slot 1 starts with Deleted True and Dirty False.
        DocState(1).Deleted = True
        DocState(1).Dirty = False

        frmStartupControls1 = New frmStartUpControls
        frmStartupControls1.InitFSC()

        ' Progress advances in steps of 10 from 10 to 90 as each startup stage finishes.
        SplashScreen.ShowProgress(10)

        ttsModule.TTSInitialize()
        SplashScreen.ShowProgress(20)

        InitParams()
        SplashScreen.ShowProgress(30)

        Dim mnuPictDictTool_Click As EventHandler = New System.EventHandler(AddressOf modTopLevel.mnuPictDictTool_Click)

        Dim mnuPictDictSetup_Click As EventHandler = New System.EventHandler(AddressOf modTopLevel.mnuPictDictSetup_Click)
        SplashScreen.ShowProgress(40)

        ' The banner is chosen from gProductLanguage as it stands before LoadSettings runs: for
        ' French it becomes gStartPath & "\nothumbfrench.bmp", and any language not matched falls
        ' back to "\nothumb.bmp".
        If LangIsFrench(gProductLanguage) Then
            strNoThumbnailBanner = gStartPath & "\nothumbfrench.bmp"
        ElseIf LangIsDutch(gProductLanguage) Then
            strNoThumbnailBanner = gStartPath & "\nothumbdutch.bmp"
        ElseIf LangIsGerman(gProductLanguage) Then
            strNoThumbnailBanner = gStartPath & "\nothumbgerman.bmp"
        Else
            strNoThumbnailBanner = gStartPath & "\nothumb.bmp"
        End If

        InitStrings()
        Reading.InitLexArrays()
        SplashScreen.ShowProgress(50)

        ' Settings load after strings and lexical arrays are initialised and before the TTS
        ' language list and menus are built.
        LoadSettings()
        SplashScreen.ShowProgress(60)

        ' Runs after TTSInitialize and LoadSettings, which this sequence has already completed.
        BuildAvailableTTSLangList()
        SplashScreen.ShowProgress(70)

        VirInit()
        SplashScreen.ShowProgress(80)

        CheckForUniversalLibrary()

        lclUniversalLibraryCheck()

        BuildLanguageMenus()

        StateModule.CheckReadLanguageMenu()

        InitReadUnitMode()

        UpdateSpeedinToolbar()
        ' Called only after settings and menu setup, so it uses gShowThumbnail as it stands at the
        ' end of startup.
        SetPageThumbnail(gShowThumbnail)

        SplashScreen.ShowProgress(90)
        GoogleDriveClient.Startup()

        ' gDuringInit is cleared only at the end of a full first pass; the early return above
        ' leaves it unchanged.
        gDuringInit = False
        ' The open-file starting folder is reset to the documents path once startup ends.
        gOpenFilePath = gDocPath
        Return True
    End Function

    Public Sub ToggleSpeechToText(sender As Object, e As EventArgs) Implements IO3Bridge.ToggleSpeechToText
        ' A sender of Nothing gives Nothing, which the check below handles; a sender of any other
        ' non-menu-item type makes CType throw instead.
        Dim mi As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        If mi IsNot Nothing Then
            ' The menu item's Checked value is passed to SttCommand as the requested
            ' speech-to-text state.
            SttCommand(mi.Checked)
        End If
    End Sub

End Class
End Namespace
