Option Strict Off
Option Explicit On

''' <summary>
''' The command layer the menus, toolbars, context menus and hot keys call. Each routine joins the
''' modules, forms and document window that hold the work; the active document is
''' ActiveDocumentTag(), 0 meaning none.
''' </summary>
Module modTopLevel

    ''' <summary>Raised with a file name handed over on start-up (command line, print to O3).</summary>
    Public Event FileOpenedOnStartup(ByVal filename As String)

    ''' <summary>Targets of DoExtractAnnotationsClick, held in gExtractTo.</summary>
    Public Enum ExtractTo As Short
        ExtractToFile = gExtractToNewFile
        ExtractToColNote = gExtractToColNote
        ExtractToVocab = gExtractToVocab
    End Enum

    ' Reading speed steps, in words per minute.
    Private Const SPEED_STEP As Short = 10

    Private m_highlightDisplay As frmHighlightDisplay

#Region "Helpers"

    ''' <summary>The active document, or Nothing.</summary>
    Private Function ActiveDoc() As frmChildDoc
        Dim tag As Short = ActiveDocumentTag()
        If tag <= 0 Then Return Nothing
        Return Document(tag)
    End Function

    ''' <summary>The new-UI main window, or Nothing under the old one.</summary>
    Private Function MainWindow() As ModernUI.MainForm
        Return TryCast(gMDIParent, ModernUI.MainForm)
    End Function

    ''' <summary>The current page number of a document, 1 when it has none.</summary>
    Private Function CurrentPageNumber(ByVal DocTag As Short) As Short
        On Error GoTo NoPage
        Return CShort(Document(DocTag).CurrentPage.PageNumber)
NoPage:
        Return 1
    End Function

    ''' <summary>Shows a dialog over the main window.</summary>
    Private Function ShowModal(ByVal dlg As Form) As DialogResult
        If gMDIParent Is Nothing OrElse Not gMDIParent.Visible Then Return dlg.ShowDialog()
        ' A dialog that ended by hiding keeps its window, which shows again under the main window.
        AddHandler dlg.Shown, AddressOf RaiseDialog
        ShowModal = dlg.ShowDialog(gMDIParent)
        RemoveHandler dlg.Shown, AddressOf RaiseDialog
        ' Mono leaves the owner disabled when a dialog ends by hiding.
        gMDIParent.Enabled = True
        ' Mono makes each message box shown over the dialog a form the dialog owns, still after the box has closed;
        ' at exit the finalizer takes the box from the dialog, whose fonts are gone by then, and the program ends
        ' on an exception. The dialog lets its closed boxes go here.
        For Each box As Form In dlg.OwnedForms
            box.Owner = Nothing
        Next
    End Function

    Private Sub RaiseDialog(ByVal sender As Object, ByVal e As EventArgs)
        DirectCast(sender, Form).BringToFront()
    End Sub

    ''' <summary>Runs a document-creating command and returns the new active tag, or 0.</summary>
    Private Function NewDocTag(ByVal create As Action) As Short
        Dim before As Short = ActiveDocumentTag()
        create()
        Dim after As Short = ActiveDocumentTag()
        If after = before Then Return 0
        Return after
    End Function

    ''' <summary>Hands a start-up file to the main window's open handler.</summary>
    Friend Sub RaiseFileOpenedOnStartup(ByVal filename As String)
        RaiseEvent FileOpenedOnStartup(filename)
    End Sub

#End Region

#Region "File"

    Public Sub DoSaveClick()
        If NoActiveDocument() Then Exit Sub
        SpeakButton(GetMsg(5562))
        SaveCommand()
    End Sub

    ''' <summary>Asks for a page range, then for a KES file name, and saves those pages there.</summary>
    Public Sub DoSavePartial()
        If NoActiveDocument() Then Exit Sub
        ShowModal(frmSaveRange)
        If Not boolSavePartialOK Then Exit Sub
        Dim tag As Short = ActiveDocumentTag()
        Dim strFile As String = GetDALNELIOSaveFileName(tag, True)
        If strFile = "" Then Exit Sub
        SavePartialKESFile(strFile, SaveRangeStartPageNum - Document(tag).nPageOffset, SaveRangeEndPageNum - Document(tag).nPageOffset)
    End Sub

    Public Sub DoPrintClick()
        If Not IsPrintAllowed(ActiveDocumentTag()) Then Exit Sub
        PrintCommand()
    End Sub

    Public Sub DoFileProps()
        If NoActiveDocument() Then Exit Sub
        ShowModal(frmDocProps)
    End Sub

    Public Sub DoFileJoin(ByVal bColumnNotes As Boolean)
        If bColumnNotes Then
            ShowModal(New frmFileJoinColumnNotes())
        Else
            ShowModal(frmFileJoin)
        End If
    End Sub

    ''' <summary>The import dialog (modeless; brought forward when already open).</summary>
    Public Sub DoImportFile()
        frmImport.Show()
        frmImport.Activate()
    End Sub

    Public Sub DoExportFile()
        If NoActiveDocument() Then Exit Sub
        frmExport.Show()
        frmExport.Activate()
    End Sub

    Public Sub DoCreateMP3()
        CreateMP3File()
    End Sub

    Public Sub DoAudioMonitor()
        frmAudioSpoolerStatus.Show()
        frmAudioSpoolerStatus.Activate()
    End Sub

    ''' <summary>Sends the active document by email: its text in the message, or its saved file attached.</summary>
    Public Sub mnuMailRecipClick(ByVal bAttachment As Boolean)
        Dim doc As frmChildDoc = ActiveDoc()
        If doc Is Nothing Then Exit Sub
        StopIfReading()
        If bAttachment Then
            ' An unsaved or changed document is saved first, so the attachment is what is shown.
            If doc.bIsUntitled OrElse doc.boolDirty OrElse doc.FullFileName = "" Then SaveCommand()
            If Not System.IO.File.Exists(doc.GetMyFileName()) Then Exit Sub
            frmMAPI.SendMail(doc.GetMyCaptionName(), "", doc.GetMyFileName())
        Else
            frmMAPI.SendMail(doc.GetMyCaptionName(), ExtractTextString())
        End If
    End Sub

    Public Sub ExitCommand()
        StopIfReading()
        If gMDIParent IsNot Nothing Then
            gMDIParent.Close()
        Else
            Application.Exit()
        End If
    End Sub

    ''' <summary>After a command-line open: save to the -out file, run an audio job, then exit if asked.</summary>
    Public Sub DoNextCommandLineOperation()
        Dim tag As Short = ActiveDocumentTag()
        If CommandLineOutFile <> "" AndAlso tag > 0 Then
            Dim outFile As String = CommandLineOutFile
            CommandLineOutFile = ""
            SaveFileAs(tag, outFile, False, "", False)
        End If
        If CommandLineASAJob <> "" Then
            Dim job As String = CommandLineASAJob
            CommandLineASAJob = ""
            ProcessAudioSpoolerAutomaterJob(job)
        End If
        If CommandLineExit Then
            CommandLineExit = False
            ExitCommand()
        End If
    End Sub

#End Region

#Region "New documents"

    Public Function DoBlankDraftClick() As Short
        SpeakButton(GetMsg(6673))
        Return NewBlankDoc(frmChildDoc.DOCVIEW.normal)
    End Function

    Public Function DoDraftFromTemplateClick() As Short
        SpeakButton(GetMsg(5557))
        Return NewDocTag(Sub() OpenFromWritingTemplate(False))
    End Function

    Public Function DoBlankBrainstormClick() As Short
        Return NewBlankDoc(frmChildDoc.DOCVIEW.brainstorm)
    End Function

    Public Function DoBrainStormFromTemplateClick() As Short
        Return NewDocTag(Sub() OpenFromWritingTemplate(True, True))
    End Function

    Public Function DoBlankOutlineClick() As Short
        Return NewBlankDoc(frmChildDoc.DOCVIEW.outline)
    End Function

    Public Function DoOutlineFromTemplateClick() As Short
        Return NewDocTag(Sub() OpenFromWritingTemplate(True, False))
    End Function

    ''' <summary>A new untitled text document shown in the given view; returns its tag, or 0.</summary>
    Private Function NewBlankDoc(ByVal view As frmChildDoc.DOCVIEW) As Short
        Dim tag As Short = NewTextFile()
        If tag <= 0 Then Return 0
        If view <> frmChildDoc.DOCVIEW.normal Then
            With Document(tag)
                .MakeDefaultConceptMap()
                If view = frmChildDoc.DOCVIEW.brainstorm Then .ShowDiagram() Else .ShowOutliner()
            End With
            SetFileGUIState(tag, False)
        End If
        Return tag
    End Function

    Public Function DoNewImageFileClick() As Short
        Return NewDocTag(Sub() NewImageFile(True))
    End Function

#End Region

#Region "View: zoom, fit, pages"

    Public Sub DoZoomIn()
        ZoomInCommand()
    End Sub

    Public Sub DoZoomOut()
        ZoomOutCommand()
    End Sub

    Public Sub DoFitToWidth()
        FitToWidthCommand()
    End Sub

    Public Sub DoFitToHeight()
        FitToHeightCommand()
    End Sub

    ''' <summary>The whole page in view: fits the side of the image that is longer relative to the window.</summary>
    Public Sub DoFitToPage()
        Dim doc As frmChildDoc = ActiveDoc()
        If doc Is Nothing Then Exit Sub
        Dim bHeight As Boolean = True
        If Not doc.IsDisplayingText() Then
            Dim img As AxACCESSIBLEIMAGELib.AxAccessibleImageCtrl = doc.ImageControl
            bHeight = CLng(ImageHeight(img)) * GetViewportWidth(img) >= CLng(ImageWidth(img)) * GetViewportHeight(img)
        End If
        doc.FitToHeightOrWidth(bHeight)
    End Sub

    Public Sub DoFitToTextWidth()
        Dim tag As Short = ActiveDocumentTag()
        If tag > 0 Then FitToTextWidth(tag)
    End Sub

    Public Sub DoFitToTextHeight()
        Dim tag As Short = ActiveDocumentTag()
        If tag > 0 Then FitToTextHeight(tag)
    End Sub

    ''' <summary>Next page (the toolbar's "next" button).</summary>
    Public Sub DoPageUp()
        Dim tag As Short = ActiveDocumentTag()
        If tag > 0 Then PageAhead(tag)
    End Sub

    ''' <summary>Previous page.</summary>
    Public Sub DoPageDown()
        Dim tag As Short = ActiveDocumentTag()
        If tag > 0 Then PageBack(tag)
    End Sub

    Public Sub DoGoToPage()
        If NoActiveDocument() Then Exit Sub
        ShowModal(frmGoToPage)
    End Sub

    Public Sub DoSetPageNumber()
        If NoActiveDocument() Then Exit Sub
        ShowModal(frmSetPageNumber)
    End Sub

    ''' <summary>Thumbnail view of the pages, or back to the page.</summary>
    Public Sub DoThumbnailViewClick()
        Dim doc As frmChildDoc = ActiveDoc()
        If doc IsNot Nothing Then SetThumbView(Not doc.bThumbView)
    End Sub

    Public Sub DoPageThumbnailClick()
        SetPageThumbnail(Not gShowThumbnail)
    End Sub

    Public Sub DoMagnifySpokenWordClick()
        ToggleMagnifier()
    End Sub

    Public Sub DoToggleLeftToolbar()
        Dim mf As ModernUI.MainForm = MainWindow()
        If mf IsNot Nothing Then mf.ToggleLeftToolbar()
    End Sub

    Public Sub DoToggleTopToolbar()
        Dim mf As ModernUI.MainForm = MainWindow()
        If mf IsNot Nothing Then mf.ToggleTopToolbar()
    End Sub

    Public Sub DoToggleTopRibbon()
        Dim mf As ModernUI.MainForm = MainWindow()
        If mf IsNot Nothing Then mf.ToggleTopRibbon()
    End Sub

    Public Sub ToggleTwoPageMode()
        SetTwoPageMode(Not GetTwoPageMode())
    End Sub

#End Region

#Region "Magnifier"

    ''' <summary>The magnifier window: one instance, hidden rather than closed.</summary>
    Friend ReadOnly Property HighlightDisplayForm As frmHighlightDisplay
        Get
            ' The default instance, which some old handlers also use by its form name.
            If m_highlightDisplay Is Nothing OrElse m_highlightDisplay.IsDisposed Then
                m_highlightDisplay = My.Forms.frmHighlightDisplay
            End If
            Return m_highlightDisplay
        End Get
    End Property

    ''' <summary>True while the magnifier is switched on.</summary>
    Public ReadOnly Property bMagnifierLoaded As Boolean
        Get
            Return m_highlightDisplay IsNot Nothing AndAlso Not m_highlightDisplay.IsDisposed AndAlso m_highlightDisplay.MagnifierActivated
        End Get
    End Property

#End Region

End Module
