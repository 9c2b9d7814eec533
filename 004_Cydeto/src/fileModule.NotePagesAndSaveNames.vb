Option Compare Text
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Partial Module fileModule

    Public Sub FlushUserChanges(ByVal Index As Short)

        On Error GoTo errorHandler

        Dim sText As String
        Dim bDoFlush As Boolean
        Dim nCurrentZoom As Short

        With Document(Index)
            If Imaging.GetImageControlVisible(.ImageControl) Then
                'image is being displayed - get OCR if necessary
                If .bOCRPageDirty Then
                    OCR.SaveCurrentOCRPage(Index)
                End If
            Else
                'plain text
                If .FormFileIsASCIIText Then
                    sText = TextBoxSaveTemp(Index, 0)
                    .CurrentPage.CopyASCIITextToPage(sText, True)
                End If
            End If
            'get text page again?
            bDoFlush = False
            ' ASCII text was already copied above. It is captured again as RTF only when the page
            ' carries highlights, notes, sounds or bookmarks, and always for non-ASCII forms.
            If .FormFileIsASCIIText = False Then
                'note or other text
                bDoFlush = True
            ElseIf PageHasHighlightsNotesOrSounds(Index) Then
                bDoFlush = True
            ElseIf frmBookmarks.PageHasBookmarks(Index) Then
                bDoFlush = True
            End If
            ' The page text is always captured at 100% zoom. The user's zoom is put back only when
            ' it was changed.
            If bDoFlush Then
                nCurrentZoom = .DocZoomPercent
                If nCurrentZoom <> 100 Then
                    .ZoomDocument(100, True)
                End If
                UpdateLinkedImages(Index)
                RemoveLinkedImages(Index)
                sText = TextBoxSaveTemp(Index, 3)
                .CurrentPage.CopyRTFTextToPage(sText, True)
                If nCurrentZoom <> 100 Then
                    .ZoomDocument(nCurrentZoom, True)
                End If
                .TextBox.UnDoAction = 0
            End If
            .CacheHSN(False) 'get HSN now in case user moves document to another directory
            SetDALNELIOFileTags(Index, False)
            'concept map
            If .FileHasConceptMap() = False And .ConceptMapPresent() Then
                .SaveConceptMap()
            ElseIf .DiagramIsDirty Or .OutLineIsDirty Then
                If .GetDocView = frmChildDoc.DOCVIEW.outline Then 'DO NOT PUT THAT CODE IN AN UNDO REDO!!!!
                    .OutlineToConMap()
                End If
                .SaveConceptMap()
            End If
            ' The footnote is flushed after the main page, from TextBox2.
            FlushFootnote(Index)
            .SaveDocView()
        End With

        Exit Sub


errorHandler:
        ' Resume Next means a failing step is asserted and the remaining flush steps still run.
        Assert(CBool(0), "FlushUserChanges")

        Resume Next
    End Sub

    Public Sub DisplayFootnotePage(ByVal Index As Short)

        On Error GoTo errorHandler

        Dim textbox As System.Windows.Forms.Control
        Dim vCurrentPage As Object
        Dim footnotePage As Object

        With Document(Index)

            If .IsSubDocument And .SubDocumentType = SUBDOCUMENT_TYPES.footnote And .FootnoteID >= 1 Then
                footnotePage = GetPageForNote(Index, .FootnoteID, False)

                If Not footnotePage Is Nothing Then
                    ' The display routines work on .TextBox and .CurrentPage. Both are pointed at
                    ' TextBox2 and the note page, then restored. On an error, Resume Next still
                    ' reaches the restoring lines.
                    textbox = .TextBox
                    vCurrentPage = .CurrentPage

                    'set the textbox object to TextBox2 (TextBox(2))
                    .TextBox = .TextBox2
                    .CurrentPage = footnotePage
                    DisplayDALNELIOFilePage(Index, False)
                    TextBoxCheckFonts(Index, 0, 0, gFontName, gFontSize, gFontBold, gFontItalic, gFontUnderline, gTextColor)
                    .TextBox.UnDoAction = 0
                    .TextBox = textbox
                    .CurrentPage = vCurrentPage
                End If
            End If
        End With

        CheckEditState(Index)
        Exit Sub


errorHandler:
        Assert(CBool(0), "DisplayFootnotePage")
        Resume Next
    End Sub
	
    Public Sub FlushFootnote(ByVal Index As Short)

        On Error GoTo errorHandler

        Dim footnotePage2 As Object
        Dim sFileName As String

        With Document(Index)

            If .IsSubDocument And .SubDocumentType = SUBDOCUMENT_TYPES.footnote And .FootnoteID >= 1 Then

                ' NoCreate is False here, so a missing note page is created and then filled from
                ' TextBox2 through a temp RTF file.
                footnotePage2 = GetPageForNote(Index, .FootnoteID, False)

                If Not footnotePage2 Is Nothing Then
                    .CacheHSN(False)
                    sFileName = GetTempFileName()
                    TextBoxSave(.TextBox2, sFileName, 3)
                    footnotePage2.CopyRTFTextToPage(sFileName, True)
                End If

            End If
        End With

        Exit Sub


errorHandler:
        Assert(CBool(0), "FlushFootnote")
        Resume Next
       

    End Sub

    Public Sub DeleteNotePage(ByVal Index As Short, ByVal ID As Integer)

        On Error GoTo errorHandler

        Dim NotePage As Object
        Dim NotePageNumber As Short

        Dim NewNoteSectionPages As Object

        With Document(Index)

            ' NoCreate is True, so deleting a note that has no page adds none.
            NotePage = GetPageForNote(Index, ID, True)

            If Not NotePage Is Nothing Then
                NotePageNumber = NotePage.PageNumber

                NewNoteSectionPages = .NoteSection.Pages
                NewNoteSectionPages.Remove(NotePageNumber)

                ' HighestNoteID is rebuilt from all pages, so removing the highest note lowers it.
                GetHighestNoteID(Index) 'find highest if we deleted the highest note
            End If
        End With

        Exit Sub


errorHandler:
        ' No assert is raised while TextBox1 is hidden.
        If Document(Index).TextBox1.Visible Then 'sounds have their own dummy document - do not assert
            Assert(CBool(0), "DeleteNotePage")
        End If
        Resume Next
    End Sub

    Public Function GetPageForNote(ByVal Index As Short, ByVal ID As Integer, Optional ByVal NoCreate As Boolean = False) As Object

        On Error GoTo errorHandler

        Dim NotePageName As String

        ' IDs of zero or below return Nothing and create nothing.
        If ID <= 0 Then Exit Function

        With Document(Index)
            
            ' The Notes subsection is made under the current section the first time any note is
            ' requested, even when NoCreate is set.
            If .NoteSection Is Nothing Then
                .NoteSection = .CurrentSection.SubSections.Add
                .NoteSection.Name = "Notes"
            End If

            ' Notes are looked up by full path. For root "Book" and ID 7 the name is
            ' "Book;Notes;Note 7".
            NotePageName = .DALNELIOFile.RootSection.Name & ";Notes;Note " & ID
            ' A failing lookup jumps to errorLabel and counts as not found.
            On Error GoTo errorLabel

            GetPageForNote = .DALNELIOFile.FindPageByFullName(NotePageName)

            If Not GetPageForNote Is Nothing Then
                Exit Function
            End If

errorLabel:

            ' With NoCreate, a missing page returns Nothing. Otherwise a new "Note ID" page is
            ' added to the Notes section.
            If NoCreate Then Exit Function

            GetPageForNote = .NoteSection.Pages.Add
            GetPageForNote.Name = "Note " & ID

        End With

        Exit Function

errorHandler:
        Assert(CBool(0), "GetPageForNote")

    End Function

    Public Sub GetHighestNoteID(ByVal Index As Short)
        On Error GoTo errorHandler

        Dim Page As Object
        Dim n, NumNotes As Integer
        Dim ThisID As Integer

        With Document(Index)
            ' This starts at 0 and stays 0 when there is no section or page list.
            .HighestNoteID = 0

            If .CurrentSection Is Nothing Then Return
            If .CurrentSection.Pages Is Nothing Then Return

            For Each Page In .CurrentSection.Pages
                ' Note counts and idents are read only after UncachePageHSN has been called for
                ' that page.
                .UncachePageHSN(Page)
                NumNotes = .GetNumNotesTemp
                If NumNotes = 0 Then Continue For
                For n = 0 To NumNotes

                    ThisID = .GetNoteIdentTemp(n)
                    If ThisID > .HighestNoteID Then
                        .HighestNoteID = ThisID
                    End If
                Next
            Next

        End With

        Exit Sub
errorHandler:
        Assert(CBool(0), "GetHighestNoteID")
        Resume Next
    End Sub

    Public Sub CloseFile()
        Dim ActiveDoc As Short

        'close only active doc
        Reading.ExitReading()

        ActiveDoc = ActiveDocumentTag()
        ' A tag of 0 or less means no active document, and nothing is closed. Reading is exited
        ' either way.
        If ActiveDoc > 0 Then
            With Document(ActiveDoc)
                .CacheHSN(False)
                ExitImageAnimationModes(ActiveDoc)

                Document(ActiveDoc).Close()

            End With
        End If

    End Sub

    Private Sub FileError(ByVal IsSaving As Boolean, ByVal FileName As String, ByVal nErrNum As Integer, ByVal sErrDesc As String)
        Dim sMsg As String
        Select Case nErrNum
            'create a custom message for the following errors
            'see http://support.microsoft.com/kb/148176
            Case 68 'Device Unavailable
                sMsg = GetMsg(1444)
            Case 71 'Disk Not Ready
                sMsg = GetMsg(1445)
            Case 57 'Device I/O error
                sMsg = GetMsg(1474)
            Case 61 'disk full
                sMsg = GetMsg(1446)
            Case 70 'permission denied
                '-source="Microsoft SAFER", Description="Access is denied."
                sMsg = GetMsg(1493)
            Case Else
                ' Error codes without their own message get a generic message. For a save with
                ' description "Access denied", the text is message 1473, then ":", a line break
                ' and "Access denied". A blank description just adds ".".
                If IsSaving Then
                    sMsg = GetMsg(1473) 'Saving ...
                Else
                    ' A load cancelled by the user returns here with no message, no log and no GUI
                    ' state reset.
                    If gUserCancel Then Exit Sub 'user canceled
                    sMsg = (GetMsg(1472))  'Loading... 
                End If
                If VB.Len(sErrDesc) = 0 Then
                    sMsg = sMsg & "." 'default generic message
                Else
                    sMsg = sMsg & ":" & vbCrLf & sErrDesc
                End If
                ' The error number is shown only in debug mode and only when it is nonzero.
                If bCPDebug And nErrNum <> 0 Then
                    sMsg = sMsg & " (ErrNum = " & CStr(nErrNum) & ")"
                End If
        End Select

        Logtime("FileError: " & FileName & " " & sMsg)
        msgRet = DALNELIOBox(sMsg, "", MB_OK, vbExclamation, False, 0)

        Dim nState As Short = ActiveDocumentTag2()
        SetFileGUIState(nState, False) 'KWS Bug 4168
    End Sub

    Public Sub SaveTextPictureToCurrentPage(ByVal Index As Short)
        On Error GoTo errorHandler

        Dim sFileName As String

        With Document(Index)
            Logtime("SaveTextPictureToCurrentPage: " & CStr(.ImageControl.GetImageBitsPerPixel) & " " & .CurrentPage.SystemIsUsingCPC & " " & .CurrentPage.TextPictureIsCPC)
            'NOTE: It is no longer necessary to bind the incoming picture to inbuiklt Dib info (FSSetBuiltInDibMode)
            'because cpage will by default force CPC to do the right thing when it loads the image from disk.
            sFileName = GetTempFileName()
            SaveTextPicture(Index, sFileName)
            .CurrentPage.CopyTextPictureToPage(sFileName, True)
        End With
        Exit Sub

errorHandler:
        Assert(CBool(0), "SaveTextPictureToCurrentPage")
        Resume Next
    End Sub

    Private Sub SaveTextPicture(ByVal Index As Short, ByVal FileName As String)
        Logtime("SaveTextPicture: " & FileName)
        ImgControlSaveFile(Document(Index).ImageControl, FileName)
    End Sub

    Sub SaveTextPictureToPageViaBkgd(ByVal FileName As String, ByVal SavePage As Object, ByVal DocIndex As Short, ByVal pageNum As Short)
        On Error GoTo errorHandler

        Dim sFileName As String

        'used to create a CPC page of type TEXTPICTURE containing a single bitmap,
        'given a file name and a loaded page object

        CheckMemory(2000)

        'Do this only when we're creating an original KES file,
        'as in Open... frmInvisibleControls is an invisible form that has the bkgd imagecontrol as an invisible control
        'To prevent visual flicker on screen. In OCR is an off screen bitmap
        ClearImageControl(frmInvisibleControls.BackgroundImageControl)
        ' The background control is cleared before loading, so an earlier image cannot be saved in
        ' place of this file. pageNum selects the page within FileName.
        CheckMemory(2010)
        ImgControlLoadFile(frmInvisibleControls.BackgroundImageControl, FileName, pageNum)

        CheckMemory(2020)

        ' The page copies the picture from a temp file, not from the control.
        sFileName = GetTempFileName
        SaveBkgdTextPicture(sFileName)
        CheckMemory(2040)

        SavePage.CopyTextPictureToPage(sFileName, True)
        CheckMemory(2050)
        Exit Sub

errorHandler:
        Assert(CBool(0), "SaveTextPictureToPageViaBkgd")
        Resume Next
    End Sub

    Sub SaveBkgdTextPicture(ByRef FileName As String)
        On Error GoTo ErrorHandler

        Logtime("SaveBkgdTextPicture: " & FileName)
        ImgControlSaveFile(frmInvisibleControls.BackgroundImageControl, FileName)
        Exit Sub

ErrorHandler:
        ' Errors are reported with number, source and description, and the routine then ends
        ' without resuming.
        If VB.Err.Number <> 0 Then
            Dim sMsg As String
            sMsg = "Error # " & Str(VB.Err.Number) & " was generated by " & VB.Err.Source & Chr(13) & VB.Err.Description
            Assert(False, sMsg)
        End If
    End Sub

    Public Function GetColumnNotesSaveFileName(ByVal Index As Short, Optional ByRef FilePath As String = "") As String
        Dim sFileName As String = ""
        Dim sFilter As String
        Dim FltIndex As Short
        'changed collumn to column -- this is the extension

        sFilter = GetMsg(1512) & " (*.K3C)|*.k3c|"  '<--Welnemex 3000 Columns (*.K3C)
        FltIndex = 1
        With Document(Index)
            If .noteFileName = "" Then
                ' Without a note file name, a unique untitled .k3c name in the documents folder is
                ' suggested. There is only one filter, so FltIndex stays 1.
                sFileName = GetFile.FileDialog(GetFile.eDIALOG_TYPES.kSAVE_DLG, sFilter, FltIndex, GetUniqueUntitledDocFileName("k3c"), FilePath)
            Else
                sFileName = GetFile.FileDialog(GetFile.eDIALOG_TYPES.kSAVE_DLG, sFilter, FltIndex, .noteFileName, FilePath)
            End If
        End With
        Return sFileName
    End Function

    Public Function GetDALNELIOSaveFileName(ByVal Index As Short, ByRef ForceKES As Boolean, Optional ByRef FilePath As String = "") As String

        On Error Resume Next
        ' FilePath is ByRef, so the caller sees this default and any template folder chosen below.
        If FilePath = "" Then FilePath = gDocPath

        Dim sFileName, sFilter As String
        Dim FltIndex As Short
        Dim ImagesPresent, SoundsPresent, bmkPresent As Boolean
        Dim hlkPresent As Boolean
        Dim bConceptMapPresent As Boolean
        Dim OleVerb As Short
        Dim HasWord As Boolean


        ' Set the title and file filter to the current document's 'Save As' settings.
        With Document(Index)

            'find out if this is template and it's being saved as kes so we can offer user a choice to save as template
            'CommonFileDialog prompting to save a template in wrong folder
            If .bOpenTemplateAsTemplate Then
                ' Templates opened as templates get the matching shared template folder as the
                ' save location, chosen by the message text in the file name.
                If VB.InStr(Document(Index).DALNELIOFile.filename, GetMsg(1504), CompareMethod.Text) Then 'Draft Template
                    FilePath = gCommonDocPath & "\DALNELIO\Welnemex 3000 Templates\Draft Templates"
                End If
                If VB.InStr(Document(Index).DALNELIOFile.filename, GetMsg(1505), CompareMethod.Text) Then 'Brainstorm Template
                    FilePath = gCommonDocPath & "\DALNELIO\Welnemex 3000 Templates\Brainstorm Templates"
                End If
            End If


            ImagesPresent = DocumentHasVisibleNotes(Index)
            SoundsPresent = DocumentHasSounds(Index)
            bmkPresent = frmBookmarks.DocumentHasBookmarks(Index)
            hlkPresent = frmHyperLink.DocumentHasHyperlinks(Index)
            bConceptMapPresent = DocumentHasConceptMap(Index)

            With Document(Index)

                HasWord = False

                'check for word
                Err.Clear()

                Dim oWordObj As Object
                ' Word is detected only by whether this COM object can be created. When creation
                ' fails, Resume Next leaves Err set and no Word filters are offered.
                oWordObj = CreateObject("Word.basic")
                
                If Err.Number Then
                    Err.Clear()
                Else
                    HasWord = True
                End If
                oWordObj = Nothing


                ' FltIndex counts filter entries from 1 and selects the dialog's starting type.
                If ForceKES = True Then
                    sFilter = "DALNELIO File Format (*.KES)|*.kes|"
                    FltIndex = 1
                ElseIf .IsDisplayingPicture Then 'image files/clipboard
                    'show image formats first - bug 3303
                    If IsReadStation() = False Then
                        sFilter = "DALNELIO File Format (*.KES)|*.kes|Compressed DAISY (*.BKS)|*.bks|DAISY 3 File Format (*.OPF)|*.opf|TIF Image File (*.TIF)|*.tif|Rich Text Format (*.RTF)|*.rtf|Text File (*.TXT)|*.txt|HTML (*.HTM; *.HTML)|*.htm|"

                        OleVerb = 5 '=extract text

                    Else
                        sFilter = "DALNELIO File Format (*.KES)|*.kes|Compressed DAISY (*.BKS)|*.bks|DAISY 3 File Format (*.OPF)|*.opf|Rich Text Format (*.RTF)|*.rtf|Text File (*.TXT)|*.txt|"

                        OleVerb = 3 '=extract text
                    End If
                    If HasWord Then  'let's give the option of Word, checks for Word anywhere, should we verify version here?
                        sFilter = sFilter & "MS Word (*.DOC)|*.doc|MS Word 2007 (*.DOCX)|*.docx|" 'JAWS bug 3474 and KWS bug 11893
                    End If
                    'Bug 8934
                    If .FormFileIsDALNELIOFile Or ImagesPresent Or SoundsPresent Or hlkPresent Or bmkPresent Or bConceptMapPresent Or Len(.FileSavePassword) > 0 Then
                        FltIndex = 1
                    Else
                        'If we have multiple filters, and no sounds, images, hyperlinks, bookmarks, passwords, concept maps then
                        'default to text save file
                        FltIndex = OleVerb
                    End If

                Else
                    If .FormFileIsDALNELIOFile Then
                        If .FormFileIsDaisyFile Then
                            ' if orginally a daisy format, offer only daisy types
                            sFilter = "DAISY 3 File Format (*.OPF)|*.opf|Compressed DAISY (*.BKS)|*.bks|DALNELIO File Format (*.KES)|*.kes" 'New DAISY bug 5053
                        Else
                            sFilter = "DALNELIO File Format (*.KES)|*.kes|DAISY 3 File Format (*.OPF)|*.opf|Compressed DAISY (*.BKS)|*.bks|Rich Text Format (*.RTF)|*.rtf|Text File (*.TXT)|*.txt|HTML (*.HTM; *.HTML)|*.htm|"
                            'DAISY 2005 Enhancements - bug 5053 adding new DAISY OPF File Type 6/27/2005
                            If HasWord Then     ''let's give the option of Word
                                sFilter = sFilter & "MS Word (*.DOC)|*.doc|MS Word 2007 (*.DOCX)|*.docx|" 'JAWS bug 3474 and KWS bug 11893
                            End If
                        End If

                        FltIndex = 1
                    Else
                        'Bug 8934
                        If ImagesPresent Or SoundsPresent Or hlkPresent Or bmkPresent Or bConceptMapPresent Or Len(.FileSavePassword) > 0 Or .HasReviewData Then
                            sFilter = "DALNELIO File Format (*.KES)|*.kes|DAISY 3 File Format (*.OPF)|*.opf|Compressed DAISY (*.BKS)|*.bks|Text File (*.TXT)|*.txt|Rich Text Format (*.RTF)|*.rtf|"
                            'DAISY 2005 Enhancements - bug 5053 adding new DAISY OPF File Type 6/27/2005
                            If HasWord Then
                                sFilter = sFilter & "MS Word (*.DOC)|*.doc|MS Word 2007 (*.DOCX)|*.docx|" 'JAWS bug 3474 and KWS bug 11893
                            End If
                            FltIndex = 1
                        Else
                            sFilter = "Rich Text Format (*.RTF)|*.rtf|Text File (*.TXT)|*.txt|DALNELIO File Format (*.KES)|*.kes|DAISY 3 File Format (*.OPF)|*.opf|Compressed DAISY (*.BKS)|*.bks|"
                            If HasWord Then
                                sFilter = sFilter & "MS Word (*.DOC)|*.doc|MS Word 2007 (*.DOCX)|*.docx|" 'JAWS bug 3474 and KWS bug 11893
                            End If
                            If .strFormFile Like "*.txt" Then
                                FltIndex = 2
                            ElseIf .strFormFile Like "*.doc" Or .strFormFile Like "*.docx" Then
                                FltIndex = 3
                            Else
                                FltIndex = 1 ' kes
                            End If
                        End If
                    End If
                End If
            End With

            'Remove the *.opf option if the FilePath is the Universal Node.
            If FilePath = UNINETPATHHACK Then
                RemoveOneFilter("*.opf", sFilter, FltIndex)
                If bConceptMapPresent Then
                    sFilter = "DALNELIO File Format (*.KES)|*.kes"
                End If
            End If

            If .FormFileIsDALNELIOFile Then

                'SCR #6907
                'Check the file names and make sure the file extensions
                'match the title. Don't listen to the FileName if the
                '"I am Untitled" or if the FileName is empty.
                If (Not (.bIsUntitled Or Len(.DALNELIOFile.filename) = 0)) Then
                    sFileName = GetFile.FileDialog(GetFile.eDIALOG_TYPES.kSAVE_DLG, sFilter, FltIndex, .DALNELIOFile.filename, FilePath)
                ElseIf .FormFileIsDaisyFile = True And FilePath <> UNINETPATHHACK Then 'fix working title
                    sFileName = GetFile.FileDialog(GetFile.eDIALOG_TYPES.kSAVE_DLG, sFilter, FltIndex, GetUniqueUntitledDocFileName("opf"), FilePath)
                Else
                    'Make sure that the working title is a KES file name in this case
                    Dim persistFileName As String
                    ' Without a usable DALNELIO file name, the suggestion keeps the display name with
                    ' a kes extension. For example, "C:\Docs\Report.txt" becomes "Report.kes", and
                    ' a blank name becomes a unique untitled .kes name.
                    persistFileName = .FullFileName
                    If persistFileName <> "" Then
                        ' bug# 12416
                        persistFileName = IO.Path.GetFileName(persistFileName)
                        persistFileName = IO.Path.ChangeExtension(persistFileName, "kes")
                    Else
                        persistFileName = GetUniqueUntitledDocFileName("kes")
                    End If
                    sFileName = GetFile.FileDialog(GetFile.eDIALOG_TYPES.kSAVE_DLG, sFilter, FltIndex, persistFileName, FilePath)
                End If

            Else  'UNTITLED or plain text
                'bug#7233
                'See if we can guess a more frequently used format for the display
                'sFilter & FilePath SCR #6222
                sFileName = GetFile.FileDialog(GetFile.eDIALOG_TYPES.kSAVE_DLG, sFilter, FltIndex, .strFormFile, FilePath)
            End If


        End With

        ' An empty name means the dialog was cancelled. A name that fails IsSupportedFileType is
        ' reported and also returned as empty.
        If sFileName = "" Then
            'User Canceled
        Else
            'does the file extension match one of the know extentions? 6915
            If Not IsSupportedFileType(sFileName) Then
                msgRet = DALNELIOBox(GetMsg(1391), "", MB_OK, vbExclamation, False, 0)  '1391="KWS has detected an invalid file format for saving."
                sFileName = ""
            End If
        End If

        GetDALNELIOSaveFileName = sFileName

        Exit Function


errorHandler:
        Assert(CBool(0), "GetDALNELIOSaveFileName")
        Resume Next

    End Function

    'if sExtToRemove is not currently a filter, don't do anything.
    'if it is, remove it from sFilter, and adjust fIdx appropriately
    Private Sub RemoveOneFilter(ByVal sExtToRemove As String, ByRef sFilter As String, ByRef fIdx As Short)
        Dim FilterIdx As Short 'the index (1, 2, 3, etc.) of the filter being considered
        Dim PrevGroupEnd As Short 'the index in the filter string of the vertical bar that terminates the previous filter (-1 before the first)
        Dim FilterGroupStart As Short 'the index in the filter string of the vertical bar separating the description and extension
        Dim FilterGroupEnd As Short 'the index in the filter string of the vertical bar that terminates the extension and description
        Dim sExt As String 'the extension for this filter

        'we won't have a better way to do it until
        'we redo filter-building so that we associate
        'extensions with descriptions and constants, 6915

        FilterIdx = 1
        PrevGroupEnd = -1
        ' Filters are "description|extension|" pairs. For "A|*.a|B|*.b|C|*.c|", removing "*.b"
        ' finds the match as filter 2, between bars 7 and 11, and leaves "A|*.a|C|*.c|". The last
        ' extension may end without a bar, in which case its end is taken as the string length.
        Do
            'Get the filter group start and end
            FilterGroupStart = sFilter.IndexOf("|"c, PrevGroupEnd + 1)
            If FilterGroupStart < 0 Then Exit Sub 'done considering filters, and no match found
            FilterGroupEnd = sFilter.IndexOf("|"c, FilterGroupStart + 1)
            If FilterGroupEnd < 0 Then FilterGroupEnd = sFilter.Length
            sExt = sFilter.Substring(FilterGroupStart + 1, FilterGroupEnd - FilterGroupStart - 1)
            'check if sExt is a case-insensitive match to the exension we want to remove
            If String.Compare(sExtToRemove, sExt, True) = 0 Then Exit Do
            'still here? no match - move on to the next filter
            FilterIdx += 1
            ' A group that ended at the string end was the last filter, so a missing extension
            ' leaves sFilter and fIdx untouched.
            If FilterGroupEnd = sFilter.Length Then Exit Sub 'No more filters - an extension was given that wasn't preset? 
            PrevGroupEnd = FilterGroupEnd
        Loop

        'found a match
        'remove it from sFilter - the extension and description also
        If PrevGroupEnd < 0 Then
            sFilter = sFilter.Substring(FilterGroupEnd + 1)
        Else
            Dim sTemp As String = sFilter.Substring(0, PrevGroupEnd)
            If FilterGroupEnd = sFilter.Length Then
                sFilter = sTemp
            Else
                sFilter = sTemp & sFilter.Substring(FilterGroupEnd)
            End If
        End If

        'reduce the index for the current filter, if necessary
        'so that the filter selection drop-down will show a valid choice.
        If (fIdx > 1) And (fIdx > FilterIdx) Then fIdx -= 1  'fIdx = 1, the first filter, does not need adjustment.
    End Sub

    Private Function DocumentHasConceptMap(ByVal index As Short) As Boolean
        DocumentHasConceptMap = False
        With Document(index)
            ' Any view other than normal counts as having a concept map, even before anything is
            ' saved.
            If .FileHasConceptMap() = True Or .DiagramIsDirty Or .OutLineIsDirty _
            Or .GetDocView <> frmChildDoc.DOCVIEW.normal Then
                DocumentHasConceptMap = True
            End If
        End With
    End Function


    'Checks to see if the file extension is one Welnemex 3000 understands 6915
    Private Function IsSupportedFileType(ByRef FileName As String) As Boolean
        'Check for *.*
        Return FileName Like "*.*"
    End Function


    Public Function CreateTempFileName(ByVal strExtension As String) As String 'uses write permissions for temp dir
        ' Temp names use the base "DALNELIOTemp" in gTempPath, numbered from 1.
        Return GetUniqueFileNameInDir(gTempPath, "DALNELIOTemp", strExtension, 1)
    End Function

    Public Function CreateTempFolder(ByVal strName As String) As String
        Dim nCounter As Short = 0
        Dim strFolder As String
        Dim strBaseName As String

        strBaseName = gTempPath & "\" & strName
        strFolder = strBaseName
        ' For name "Img" this tries gTempPath\Img, then "Img 1", "Img 2" and so on until a folder
        ' does not exist.
        While DirExists(strFolder)
            nCounter = nCounter + 1
            strFolder = strBaseName & " " & nCounter.ToString
        End While

        CreateDirectory(strFolder)
        Return strFolder
    End Function

    Public Function GetTempFileName() As String
        'get temp file name
        GetTempFileName = GetUniqueTempFileName("KEStemp", "tmp")
        'NOTE -- This temp filename is specifically required to be tmp, as that is how we determine it is a temp file so
        'don't allow a kini extension be used.
    End Function
  
#Region "Get Unique File Names"

    'set filename as Untitled Doc # in Doc directory and ensure file does not currently exist
    'and is not in use by another window (strings passed by reference for performance)
    Public Function GetUniqueDocFileName(ByRef FileName As String, ByRef Extension As String, ByRef Number As Short) As String
        Dim DiskFileName As String 'Filename on disk
        ' The loop ends only once the name is not open in any window, so each pass must give a
        ' name not tried before.
        Do 'Ensure that the file doesn't exist AND isn't used in another window
            'Get a unique filename in the directory
            DiskFileName = GetUniqueFileNameInDir(gDocPath, FileName, Extension, Number)
            'assure that we don't have a matching file open in memory (BUGA #955)
        Loop While FilenameIsUsedByDocument(DiskFileName)

        Return DiskFileName
    End Function

    Public Function GetUniqueUntitledDocFileName(ByRef Extension As String) As String
        Dim Number As Short = 1
        ' Numbering starts at 1 in gDocPath under the localized untitled name.
        Dim FileName As String = GetMsg(1511) 'Default "untitled" filename.
        Return GetUniqueDocFileName(FileName, Extension, Number)
    End Function

    'set filename as temp file, e.g. Temp1, Temp2 etc. in the TEMP directory
    Public Function GetUniqueTempFileName(ByRef FileName As String, ByRef Extension As String) As String
        Return GetUniqueFileNameInDir(gTempPath, FileName, Extension, 1)


    End Function


#End Region

End Module
