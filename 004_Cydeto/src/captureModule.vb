' Drives page-number display and entry, save and close prompts for child documents, and scanner
' setup and acquisition for the application's MDI document windows. Documents live in the
' module-level Document array indexed by tag, with DocState beside it marking free slots that
' CreateNewDocument reuses. A scan starts in NewScanCommand, which runs FirstScannerInit until a
' probe succeeds (load defaults, then InitScanner) and then calls NextScan, which picks or creates
' the target document and configures imgCapAct before Acquire. Errors during a scan go to
' ScanError, which resets the scan target fields. InitScanner depends on GetScannerChoices, whose
' cached list puts TWAIN sources before SCEYE and IMGCAM ones, and on FixOldScannerChoices to
' settle ScanType before it branches on the source type.
Option Strict Off
Option Explicit On
Imports llibsndobj
Imports System.Threading
Imports System.Math
Imports System.IO
Module captureModule

	Public gSplittingPage As Boolean

    Public bADFUsed As Boolean = False
    ''' <summary>
    ''' Indexed by document tag starting at 1; CreateNewDocument never fills slot 0, and several
    ''' routines here treat tags of 0 or below as no document.
    ''' </summary>
    Public Document() As frmChildDoc
	Public Structure FormState
		Dim Deleted As Boolean
		Dim Dirty As Boolean
	End Structure
    ''' <summary>
    ''' Kept the same length as Document by CreateNewDocument; Deleted marks a slot whose index may
    ''' be handed out again.
    ''' </summary>
    Public DocState() As FormState
	''' <summary>
	''' Document that NextScan is scanning into; ScanError sets it back to 0.
	''' </summary>
	Public ScanDocumentTag As Short
	''' <summary>
	''' Page positions recorded by NextScan for the scan in progress; -1 means none, and ScanError
	''' resets both to -1.
	''' </summary>
	Public nScanInsertPage As Short
	Public nScanReplacePage As Short
	''' <summary>
	''' Incremented once per successful Acquire call in NextScan; nothing in this module resets it.
	''' </summary>
	Public NumPagesScanned As Short
	Public SubmitCancelled As Boolean

	'NOTE:  Default scanner is global to all networks/NOT per-user

	Public DefaultScanType As ENUMSOURCETYPE = ENUMSOURCETYPE.ENKP_UNKNOWN
	''' <summary>
	''' InitScanner returns at once while this is true; FirstScannerInit clears it and
	''' boolScannerDead so a new probe can run.
	''' </summary>
	Public boolScannerInitialized As Boolean
	''' <summary>
	''' Set when probing finds no usable source or times out; InitScanner then does nothing until
	''' FirstScannerInit clears it.
	''' </summary>
	Public boolScannerDead As Boolean
	''' <summary>
	''' Seconds allowed for the polling loops in InitScanner and GetScannerChoices;
	''' SetScannerDefaults loads it with 30 as the default.
	''' </summary>
	Public nScannerTimeout As Short
    ''' <summary>
    ''' Scanner list built by GetScannerChoices and returned as is on later calls once filled.
    ''' </summary>
    Private arrScanChoices() As SCANSOURCE_TYPE
    ''' <summary>
    ''' Type of the selected source; InitScanner branches on it, and FixOldScannerChoices replaces
    ''' ENKP_UNKNOWN with a detected type.
    ''' </summary>
    Public ScanType As ENUMSOURCETYPE = ENUMSOURCETYPE.ENKP_UNKNOWN
	''' <summary>
	''' Zero-based position of the selected source among sources of its type; the capture components
	''' receive it plus one as SelectedSource.
	''' </summary>
	Public intScanSource As Short
	Public intDefaultScanner As Short
    Public imgSCEYECam As frmSCEYECapCam
	Public imgCapCam As frmImgCapCam
    ''' <summary>
    ''' imgCapTIO, imgSCEYECam and imgCapCam are the candidate capture objects; InitScanner points
    ''' imgCapAct at whichever one became ready, and CancelScanCommand and NextScan act through
    ''' imgCapAct.
    ''' </summary>
    Public imgCapTIO As IImgCapture
    Public imgCapAct As IImgCapture
    Public strScannerName As String

    ' These constants are used by SendOrPost, and can be extended as needed
    Private Const WM_KEYDOWN As Long = &H100
    Private Const WM_KEYUP As Long = &H101
    Private Const VK_TAB As Long = &H9
    Private Const VK_LEFT As Long = &H25
    Private Const VK_RIGHT As Long = &H27
    Private Const VK_CONTROL As Long = &H11
    Private Const VK_SHIFT As Long = &H10
    Private Const VK_RETURN As Long = &HD


    ''' <summary>
    ''' Queues the message and returns without waiting; SendOrPost uses it when the caller does not
    ''' ask to wait.
    ''' </summary>
    Private Declare Function PostMessage Lib "User32" Alias "PostMessageA" ( _
        ByVal hWnd As IntPtr, ByVal wMsg As Integer, _
        ByVal wParam As IntPtr, ByVal lParam As IntPtr) As Boolean

    ''' <summary>
    ''' Delivers the message and blocks until the target window has processed it.
    ''' </summary>
    Private Declare Function SendMessage Lib "User32" Alias "SendMessageA" ( _
        ByVal hWnd As IntPtr, ByVal wMsg As Integer, _
        ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr


    ''' <summary>
    ''' The ADF flags are cleared and the cancel flag set before StopScan, so they hold even if
    ''' StopScan raises; the handler resumes at the following line, so the batch timer is still
    ''' re-enabled after a failing StopScan.
    ''' </summary>
    Public Sub CancelScanCommand()
        On Error GoTo ErrHandler
        varModule.gUseADFSingle = False
        varModule.gUseADFDouble = False
        varModule.gDoubleSidedPassNumber = 1
        varModule.boolScanCancelled = True
        UpdateStatusDisplay(GetMsg(1126))
        imgCapAct.StopScan()
        If varModule.bScanningBatchMode Then
            ' In batch mode the timer is re-enabled so batch processing goes on after the cancel.
            frmInvisibleControls.tmrBatchMode.Enabled = True
        End If
        Exit Sub
ErrHandler: 
        Assert(False, "CancelScanCommand")
        Resume Next
	End Sub
	Public Sub CheckEditControls()
	End Sub
	''' <summary>
	''' Returns 1 when there is no active document, when the section or page is missing, or when a
	''' plain document is not showing text.
	''' </summary>
	Public Function CurPageNumber() As Integer
        CurPageNumber = 1
        On Error GoTo ErrHandler
        If NoActiveDocument() Then Exit Function
        Dim thisDocument As frmChildDoc
        thisDocument = Document(ActiveDocumentTag)
        If thisDocument.FormFileIsDALNELIOFile Then
            If Not (thisDocument.CurrentSection Is Nothing) And Not (thisDocument.CurrentPage Is Nothing) Then
                CurPageNumber = thisDocument.CurrentPage.PageNumber
            End If
        Else
            If thisDocument.IsDisplayingText Then
                ' The text box numbers pages from 0, so its page 0 is reported as 1.
                CurPageNumber = thisDocument.TextBox.PageNumber + 1
            End If
        End If
        thisDocument = Nothing
        Exit Function
ErrHandler: 
        Assert(False, "CurPageNumber")
        Resume Next
    End Function
    ''' <summary>
    ''' Gathers the current page and page count and hands them to EnablePageSelection; an invalid
    ''' tag does nothing, and the reader view leaves the page controls as they were.
    ''' </summary>
    Public Sub UpdatePageSelection(ByVal DocIndex As Short)
        On Error GoTo ErrHandler
        If Not DocumentTagIsValid(DocIndex) Then Exit Sub
        Dim nCurrentPage As Short = 1
        Dim nPages As Short = 1
        With Document(DocIndex)
            If .GetDocView = frmChildDoc.DOCVIEW.epubReader Then Exit Sub
            If .FormFileIsDALNELIOFile Then
                If Not (.CurrentSection Is Nothing) And Not (.CurrentPage Is Nothing) Then
                    nCurrentPage = .CurrentPage.PageNumber
                    nPages = .CurrentSection.pages.count
                    ' The image file may hold more pages than the section lists, and the larger
                    ' count wins: 3 section pages, 5 pages in the file and an offset of 1 give 4
                    ' pages.
                    Dim iv_pageNum As Short = PagesInCurrentTIFF(DocIndex) - .nPageOffset
                    If iv_pageNum > nPages Then
                        nPages = iv_pageNum
                    End If
                End If
            Else
                If .IsDisplayingText Then
                    ' initialize for empty file
                    If .TextPages < 1 Then .TextPages = 1
                    ' Text documents report a 1-based page from the 0-based text box page.
                    nCurrentPage = .TextBox.PageNumber + 1
                    nPages = .TextPages
                End If
            End If
            EnablePageSelection(DocIndex, True, nPages, nCurrentPage)
        End With
        Exit Sub
ErrHandler: 
        Assert(False, "UpdatePageSelection")
        Resume Next
    End Sub
    ''' <summary>
    ''' Turns the page controls on or off and fills the first, current and last labels. A shown
    ''' number is the page plus the document's nPageOffset; when that sum is 0 or below, the raw
    ''' page is shown in parentheses instead, a form that ConvertPageNum reads back.
    ''' </summary>
    Public Sub EnablePageSelection(ByVal DocIndex As Short, ByVal Enable As Boolean, Optional ByVal nPages As Short = 0, Optional ByVal nCurrentPage As Short = 0)
        On Error GoTo ErrHandler
        Dim pFirstControlText As String
        Dim pCurrentControlText As String
        Dim pLastControlText As String
        Dim offset As Short
        Dim bNotInDocView As Boolean
        ' A tag of 0 or below means no document: no offset, and the controls are treated as if in
        ' the normal view.
        If DocIndex <= 0 Then
            offset = 0
            bNotInDocView = True
        Else
            offset = Document(DocIndex).nPageOffset
            bNotInDocView = (Document(DocIndex).GetDocView = frmChildDoc.DOCVIEW.normal)
        End If
        SetPageControlVisibility(True)
        ' Keeps the last page from falling below the current one, so a count of 0 with page 2
        ' shows last page 2.
        If nCurrentPage > nPages Then
            nPages = nCurrentPage
        End If
        ' Controls are enabled only when asked for and the document is in the normal view.
        bPageSelectionEnabled = Enable And bNotInDocView
        EnableFeature(TextFeature.TextPage, bPageSelectionEnabled)
        EnableFeature(TextFeature.LastPage, bPageSelectionEnabled)
        EnableFeature(TextFeature.FirstPage, bPageSelectionEnabled)
        EnableFeature(ButtonFeature.NextPage, bPageSelectionEnabled)
        EnableFeature(ButtonFeature.PreviousPage, bPageSelectionEnabled)
        If Enable Then
            ' Worked example: offset -2, current page 1 and 4 pages give first (1), current (1)
            ' because 1-2 is below 1, and last 2.
            If offset < 0 Then
                pFirstControlText = "(1)"
            Else
                pFirstControlText = CStr(offset + 1)
            End If
            If (nCurrentPage + offset) > 0 Then
                pCurrentControlText = CStr(nCurrentPage + offset)
            Else
                pCurrentControlText = "(" & nCurrentPage & ")"
            End If
            If (nPages + offset) > 0 Then
                pLastControlText = CStr(nPages + offset)
            Else
                pLastControlText = "(" & nPages & ")"
            End If
        Else
            ' Disabled controls show placeholder labels and an empty current page.
            pFirstControlText = "F"
            pCurrentControlText = ""
            pLastControlText = "L"
        End If
        SetText(TextFeature.TextPage, pCurrentControlText)
        SetText(TextFeature.LastPage, pLastControlText)
        SetText(TextFeature.FirstPage, pFirstControlText)
        ' UpdatePageDisplay receives the raw page numbers plus the offset, not the labels built
        ' above.
        If bPageSelectionEnabled Then UpdatePageDisplay(nCurrentPage, nPages, offset)
        Exit Sub
ErrHandler: 
        Assert(False, "EnablePageSelection")
        Resume Next
    End Sub
    ''' <summary>
    ''' Applies the same rule as EnablePageSelection for the current-page label: PageNumber plus
    ''' offset when above 0, otherwise PageNumber in parentheses; page 2 with offset -3 shows (2).
    ''' </summary>
    Public Sub SetTBPageNumber(ByVal PageNumber As Short, ByVal offset As Short)
        On Error GoTo ErrHandler
        Dim temp As Short
        Dim pCurrentControlText As String
        temp = PageNumber + offset
        If temp > 0 Then
            pCurrentControlText = CStr(temp)
        Else
            pCurrentControlText = "(" & PageNumber & ")"
        End If
        SetText(TextFeature.TextPage, pCurrentControlText)
        Exit Sub
ErrHandler: 
        Assert(False, "SetTBPageNumber")
        Resume Next
    End Sub
    ''' <summary>
    ''' Parses a page label typed by the user. A parenthesised value is offset-adjusted into
    ''' PageNum, while a plain value is stored as is. The result is True only for a nonzero number,
    ''' and PageNum may already be changed when False is returned.
    ''' </summary>
    Public Function ConvertPageNum(ByVal ntext As String, ByRef PageNum As Integer, ByRef offset As Short) As Boolean
        On Error GoTo ErrHandler
        ConvertPageNum = False
        ntext = Trim(ntext)
        If Left(ntext, 1) = "(" Then
            If Right(ntext, 1) = ")" Then
                ' Strips the parentheses: '(3)' with offset 2 gives PageNum 5 and True; '(0)'
                ' gives False while PageNum still becomes the offset.
                ntext = Mid(ntext, 2, Len(ntext) - 2)
                If Not IsNumeric(ntext) Then Exit Function
                PageNum = CShort(ntext)
                If PageNum <> 0 Then ConvertPageNum = True
                PageNum = PageNum + offset
            Else
                ' a close paren must be at the end
                Exit Function
            End If
        Else
            ' exclude negative numbers
            If Left(ntext, 1) = "-" Then Exit Function
            ' '7' gives 7 and True; '0' or non-numeric text gives False. A value too large for
            ' Short raises in CShort, and the handler asserts and resumes at the next line with
            ' PageNum unchanged.
            If IsNumeric(ntext) Then
                PageNum = CShort(ntext)
                If PageNum <> 0 Then ConvertPageNum = True
            End If
        End If
        Exit Function
ErrHandler: 
        Assert(False, "ConvertPageNum")
        Resume Next
    End Function

    Public Sub StartAppMenus()
        InitGUIState()
    End Sub
    ''' <summary>
    ''' Must be called from an error handler, because the message is chosen from the current
    ''' Err.Number: known codes map to fixed messages, and others show the number itself. Afterwards
    ''' scanning mode is turned off and the scan target fields return to their idle values.
    ''' </summary>
    Public Sub ScanError(ByVal StrError As String)
        Dim StrMsg As String
        Select Case Err.Number
            Case 1113
                StrMsg = GetMsg(1141)
            Case 61
                StrMsg = GetMsg(1145) & GetMsg(1128)
            Case 1005
                StrMsg = GetMsg(1130)
            Case Else
                StrMsg = String.Format(GetMsg(10125), Err.Number)
        End Select
        Assert(False, "ScanError: " & StrError)
        DALNELIOBox(StrMsg, "", MB_OK, -1, False)
        ChangeGUIScanning(False)
        nScanInsertPage = -1
        nScanReplacePage = -1
        ScanDocumentTag = 0
    End Sub
    ''' <summary>
    ''' Builds the save prompt from whether the file is untitled and whether it is a picture, then
    ''' appends notes based on the document's bPreventDirty and bEncryptDirty flags. During a forced
    ''' exit only Yes and No are offered; the id of the pressed button is returned.
    ''' </summary>
    Public Function FileSaveQuery(ByRef FileIsUntitled As Boolean, ByRef FileName As String, ByRef IsPictureFile As Boolean, ByVal DocIndex As Short) As Short
        Dim StrMsg As String
        If FileIsUntitled Then
            If (IsPictureFile) Then
                StrMsg = GetMsg(1124)
            Else
                StrMsg = GetMsg(1125)
            End If
            StrMsg = StrMsg & GetMsg(1115)
        Else
            ' A titled document with an empty name gets generic wording instead of a formatted
            ' name.
            If Len(FileName) = 0 Then
                StrMsg = GetMsg(1144)
            Else
                StrMsg = String.Format(GetMsg(10126), FileName)
            End If
            StrMsg = StrMsg & GetMsg(1116)
        End If
        If Document(DocIndex).bPreventDirty Then
            If Document(DocIndex).bEncryptDirty Then
                StrMsg = StrMsg & vbNewLine & GetMsg(1112)
            Else
                StrMsg = StrMsg & vbNewLine & GetMsg(1114)
            End If
        Else
            If Document(DocIndex).bEncryptDirty Then
                StrMsg = StrMsg & vbNewLine & GetMsg(1113)
            End If
        End If
        If IsForcedExit() Then
            FileSaveQuery = DALNELIOBox(StrMsg, GetMsg(1136), MB_YESNO, MB_ICONQUESTION, False)
        Else
            FileSaveQuery = DALNELIOBox(StrMsg, GetMsg(1136), tagArgs1.MB_YESNOCANCEL, MB_ICONQUESTION, False)
        End If
    End Function
    ''' <summary>
    ''' Missing, help and read-only documents return False (close allowed) at once with no prompts.
    ''' </summary>
    Public Function UnloadForm(ByRef FileChanged As Boolean, ByRef FileIsUntitled As Boolean, ByRef FileName As String, ByVal DocIndex As Short) As Boolean
        'Returns TRUE if unload should be canceled. FALSE if unload is ok
        '  Will return cancel when user selects cancel from SaveQuery
        Dim resp As Short
        Dim tmp As String
        Dim StrMsg As String
        On Error GoTo ErrHandler
        UnloadForm = False
        If DocIndex <= 0 Then Exit Function
        If Document(DocIndex) Is Nothing Then Exit Function
        If Document(DocIndex).FormFileIsHelpFile Then Exit Function
        If Document(DocIndex).FileReadOnly Then Exit Function
        ' The skip flag covers a single close; clearing it makes the next close prompt again.
        If varModule.gSkipCloseWarning Then
            varModule.gSkipCloseWarning = False
            Exit Function
        End If
        ' Answering Yes goes on to the save prompt below. Any other answer cancels the close.
        If RecognitionPending(DocIndex) And Not bSuspendRecognition Then
            StrMsg = GetMsg(1138)
            resp = DALNELIOBox(StrMsg, "", MB_YESNO, -1, False)
            If resp = IDYES Then
                ' do nothing, we let them do a save then
            Else
                UnloadForm = True
                Exit Function
            End If
        End If
        Dim _frmChildDoc As frmChildDoc = Document(DocIndex)
        'Pre-unload work because cannot activate form while Windows is unloading it.
        If _frmChildDoc.IsSubDocument Then
            Dim bNote As Boolean = (_frmChildDoc.SubDocumentType = 5)
            Dim bFootnote As Boolean = ((_frmChildDoc.SubDocumentType = 2) And _frmChildDoc.closedByFootnote)
            Dim bReview As Boolean = ((_frmChildDoc.SubDocumentType = 4) And _frmChildDoc.closedByReview)
            Dim bSplitDraft As Boolean = ((_frmChildDoc.SubDocumentType = 3) And _frmChildDoc.closedBySplitDraft)
            If bNote Or bFootnote Or bReview Or bSplitDraft Then
                If Not CloseColumnNoteWindow(DocIndex, 2) Then
                    UnloadForm = True
                    gAppUnloading = False
                    Exit Function
                End If
            End If
            ' Type 6 sub-documents close their bibliography note with no chance to cancel.
            If _frmChildDoc.SubDocumentType = 6 Then
                _frmChildDoc.CloseBibliographyNote(DocIndex)
            End If
        Else
            If Document(DocIndex).GetDocView <> frmChildDoc.DOCVIEW.normal And _frmChildDoc.closedByConceptMap Then
                If Not CloseColumnNoteWindow(DocIndex, 2) Then
                    UnloadForm = True
                    gAppUnloading = False
                    Exit Function
                End If
            End If
        End If
        _frmChildDoc = Nothing
        tmp = ""
        ' When an original file name is recorded, the prompt shows it instead of FileName, and
        ' FileName is deleted after the prompt; tmp stays empty for an unchanged document, so
        ' nothing is deleted then.
        If FileChanged And Document(DocIndex) IsNot Nothing Then
            tmp = Document(DocIndex).strOrgSEKFilename
            StopWordPrediction()
            ' The main window is restored from minimized before the prompt is shown.
            If gMDIParent.WindowState = FormWindowState.Minimized Then
                gMDIParent.WindowState = FormWindowState.Normal
            End If
            If tmp <> "" Then
                resp = FileSaveQuery(FileIsUntitled, tmp, Imaging.GetImageControlVisible(Document(DocIndex).ImageControl), DocIndex)
            Else
                resp = FileSaveQuery(FileIsUntitled, FileName, Imaging.GetImageControlVisible(Document(DocIndex).ImageControl), DocIndex)
            End If
            Document(DocIndex).CacheHSN(False)
            ' Cancel vetoes the close unless a forced exit is under way and sets gAppUnloading to
            ' match; No goes straight to cleanup and allows the close; only Yes reaches the save.
            Select Case resp
                Case IDCANCEL ' Cancel
                    UnloadForm = Not IsForcedExit()
                    gAppUnloading = IsForcedExit()
                    GoTo ExitUnload
                Case IDYES  ' yes
                Case Else
                    GoTo ExitUnload
            End Select
            If FootnoteIsOpen(DocIndex) Then
                CloseFootnote(DocIndex)
            End If

            ' A SaveFile result of 2 keeps the document open, again except during a forced exit.
            If (SaveFile(DocIndex) = 2) Then UnloadForm = Not IsForcedExit()
        End If

ExitUnload: 
        ' Pages still queued for this document are dropped only when the close goes ahead.
        If Not UnloadForm Then
            DiscardQueuedPagesForDoc(DocIndex)
        End If
        If tmp <> "" Then SafeKill(FileName)
        Exit Function
ErrHandler: 
        Assert(False, "UnloadForm")
        Resume Next
    End Function
    ''' <summary>
    ''' Routes Save by focus: a focused or last-focused column note is saved to the network library
    ''' or under its own note file name, a bibliography note goes to its own save, and otherwise the
    ''' main document is saved. Any error shows a message and ends the command.
    ''' </summary>
    Public Sub SaveCommand()
        On Error GoTo ErrHandler
        Dim Msg As String
        Dim DocIndex As Short
        DocIndex = ActiveDocumentTag()
        If Document(DocIndex).lastFocus = frmChildDoc.DOCFOCUS.colnote OrElse Document(DocIndex).noteTextBox.Focused Then
            If (Document(DocIndex).bSaveToUniLib) Then
                Document(DocIndex).FileIsColumnNotesFile = True
                SaveToNetLibrary(False, 0, "")
            Else
                Dim noteFileName As Object
                noteFileName = Document(DocIndex).noteFileName
                SaveFileAs(DocIndex, noteFileName, False, "", False)
            End If
            Exit Sub
        End If

        If Document(DocIndex).bibliographyNoteTextBox.Focused OrElse
                Document(DocIndex).lastFocus = frmChildDoc.DOCFOCUS.bibliographyNote Then
            Document(DocIndex).FileIsBibliographyNoteFile = True
            DoSaveBibliographyNotes()
            Exit Sub
        End If

        ' Both flags are cleared so the main-document save does not treat the file as a note file
        ' after an earlier note save.
        Document(DocIndex).FileIsColumnNotesFile = False
        Document(DocIndex).FileIsBibliographyNoteFile = False
        If Document(DocIndex).FormFileIsHelpFile Then
            Msg = GetMsg(1127)
            msgRet = DALNELIOBox(Msg, "", MB_OK, MB_ICONEXCLAMATION, False)
            Exit Sub
        End If
        Document(DocIndex).HLUndo.ClearUndo()
        SaveFile(DocIndex)
        Exit Sub
ErrHandler: 
        Msg = GetMsg(1140)
        msgRet = DALNELIOBox(Msg, "", MB_OK, MB_ICONEXCLAMATION, False)
    End Sub
    Public Sub SaveAsCommand()

        ' PURPOSE: THIS FUNCTION SAVES A SPEECH BINARY FILE USING SOMETHING
        '   OTHER THAN AN EXISTING OR GLOBAL FILE NAME
        On Error GoTo ErrHandler
        Dim Msg As String
        Dim DocIndex As Short
        DocIndex = ActiveDocumentTag()
        ' Same routing as SaveCommand, but always asks for a new name; for a column note, the note
        ' undo and tableLookIsDirty are reset only when SaveFileAs returns 1.
        If Document(DocIndex).noteTextBox.Focused OrElse Document(DocIndex).lastFocus = frmChildDoc.DOCFOCUS.colnote Then
            Document(DocIndex).getColumnNote()
            Document(DocIndex).FileIsColumnNotesFile = True
            If SaveFileAs(DocIndex, "", False, "", False) = 1 Then
                Document(DocIndex).ColumnNoteUndo.ClearUndo()
                Document(DocIndex).tableLookIsDirty = False
            End If
            Exit Sub
        End If

        If Document(DocIndex).bibliographyNoteTextBox.Focused OrElse Document(DocIndex).lastFocus = frmChildDoc.DOCFOCUS.bibliographyNote Then
            Document(DocIndex).FileIsBibliographyNoteFile = True
            DoSaveBibliographyNotesAs()
            Exit Sub
        End If

        Document(DocIndex).FileIsColumnNotesFile = False
        Document(DocIndex).FileIsBibliographyNoteFile = False
        If Document(DocIndex).FormFileIsHelpFile Then
            Msg = GetMsg(1127)
            msgRet = DALNELIOBox(Msg, "", MB_OK, MB_ICONEXCLAMATION, False)
            Exit Sub
        End If
        Document(DocIndex).HLUndo.ClearUndo()
        SaveFileAs(DocIndex, "", False, "", False)
        Exit Sub
ErrHandler: 
        Msg = GetMsg(1139)
        msgRet = DALNELIOBox(Msg, "", MB_OK, MB_ICONEXCLAMATION, False)
    End Sub
    ''' <summary>
    ''' Probes the scanner on first use, stops with a message when none is available, and asks for
    ''' confirmation when duplex is on but the feeder is not ready. It then records the starting
    ''' page and calls NextScan. Each return path after WaitPointers restores the normal pointer.
    ''' </summary>
    Public Sub NewScanCommand(Optional ByVal nInsertPage As Short = -1, Optional ByVal nReplacePage As Short = -1)
        On Error GoTo ErrHandler
        Dim Msg As String
        Dim DocIndex As Short
        DocIndex = ActiveDocumentTag()

        ' FirstScannerInit reloads defaults and clears the dead flag, so it runs again on each
        ' scan until a probe succeeds.
        If Not boolScannerInitialized Then
            FirstScannerInit()
        End If

        ' message if no scanner available

        If Not ScannerAvailable() Then
            Msg = GetMsg(1146)
            DALNELIOBox(Msg, "NADANADA", MB_OK, -1, False)
            Exit Sub
        End If

        WaitPointers()

        ' InitScanner returns at once when already initialized or when the scanner is marked dead.
        InitScanner()

        boolScanCancelled = False

        ' Duplex support

        If bDuplexMode Then
            If Not imgCapAct.ADFReady Then
                If DALNELIOBox(GetMsg(1135), GetMsg(1137), tagArgs1.MB_OKCANCEL, MB_ICONINFORMATION, False) = IDCANCEL Then
                    ActivePointers()
                    Exit Sub
                End If
            End If
        End If

        WarnIfScanLangDiffers()

        gNumADFScannedPages = 0 ' Do not confuse the app

        ' Keep track of whether we scan into a new file
        ' so the app knows when to stop scanning homogeneously (duplex)

        If (DocIndex > 0) Then
            ' Page count before scanning, so later code can tell which pages this scan added; pages
            ' scanned before and still waiting for recognition are added to the document first.
            gADFStartedAtPage = Document(DocIndex).CurrentSection.pages.count + PagesQueuedForDoc(DocIndex)
        Else
            gADFStartedAtPage = 0
        End If
        OpenAsReadOnly = False ' Enable saving by default

        UpdateStatusDisplay(GetMsg(1142))
        NextScan(DocIndex, nInsertPage, nReplacePage)
        ActivePointers()
        Exit Sub
ErrHandler: 
        Assert(False, "")
        Resume Next
    End Sub
    ''' <summary>
    ''' Picks the document to scan into, switches the app to scanning mode, configures imgCapAct and
    ''' starts one acquisition. Step_Renamed records how far it got, so a failing Acquire is
    ''' reported as 'NextScan Step 140'.
    ''' </summary>
    Public Sub NextScan(ByVal DocTag As Short, Optional ByVal nInsertPage As Short = -1, Optional ByVal nReplacePage As Short = -1)
        Const AUTOBRIGHTNESS As Boolean = False
        Dim Step_Renamed As Short = 10
        On Error GoTo ErrHandler

        ' Feeder state is captured before acquisition; the error path clears it.
        bADFUsed = imgCapAct.ADFReady

        If DocTag <= 0 Then
            DocTag = ActiveDocumentTag()
        End If
        ' A tag that does not name an image document leads to a new document from NewImageFile; a
        ' result of 0 or below stops before scanning mode is set.
        If WillScanCreateNewDocument(DocTag) Then ' Is the correct place to do this check.
            ScanDocumentTag = NewImageFile(False)
        Else
            ScanDocumentTag = DocTag
        End If

        If ScanDocumentTag <= 0 Then
            Exit Sub
        End If

        Step_Renamed = 20
        If GetTwoPageMode() Then
            SetTwoPageSplitFlag(False)
        End If
        If gInHighlightMode Then
            HighlightModeDisable(ScanDocumentTag)
        End If
        Step_Renamed = 30
        SetScanning()

        Step_Renamed = 40
        With imgCapAct
            ' Each acquisition writes to a new unique temporary TIFF name.
            .FileName = GetUniqueTempFileName("KESNewScanA", "tif")
            Logtime("NextScan " & .FileName)
            ' A nonzero ConstantResolution overrides the default of 300.
            If .ConstantResolution Then
                .Resolution = .ConstantResolution
            Else
                .Resolution = 300
            End If

            .PreserveForegroundWindow = False
            .PixelType = IMGPROCPIXELTYPE.IMG_PXTYPE_BW
            .AutoBrightness = AUTOBRIGHTNESS
            .Rotation = nRotationAmount

            Step_Renamed = 100
            ' EnableDuplex is set only when InitScanner found duplex support on the device.
            If bDuplexSupported Then ' Take care of duplex scanning
                .EnableDuplex = bDuplexMode
                Assert(.EnableDuplex = bDuplexMode, "NextScan: Duplex mode not set properly") ' Normally returns an error if DuplexSupported is false
            End If

            Step_Renamed = 110
            ' The filter is cleared first, so a threshold filter from an earlier scan is not left
            ' in place when block thresholding is now off.
            .ClearImageFilter()

            Step_Renamed = 120
            ' Order matters: the base setting is black and white with the AUTOBRIGHTNESS constant,
            ' color replaces it, and otherwise block thresholding switches to gray with its
            ' filter; color and thresholding never both apply.
            If bScanningColor Then
                .PixelType = IMGPROCPIXELTYPE.IMG_PXTYPE_COLOR
                .AutoBrightness = False
            End If
            Step_Renamed = 130
            If (Not bScanningColor) And bBlockThreshold Then
                .PixelType = IMGPROCPIXELTYPE.IMG_PXTYPE_GRAY
                .AutoBrightness = False
                .SetImageFilter(frmInvisibleControls.ImgProcessor.GetBlockThreshold())
            End If
            ' Stored in module fields just before Acquire; ScanError puts both back to -1.
            nScanInsertPage = nInsertPage
            nScanReplacePage = nReplacePage
            Step_Renamed = 140
            .Acquire()
            Step_Renamed = 150
            ' Counters rise only when Acquire returns without raising; an error jumps to ScanError
            ' instead.
            gNumADFScannedPages = gNumADFScannedPages + 1
            NumPagesScanned = NumPagesScanned + 1
        End With
        Exit Sub
ErrHandler: 
        ScanError("NextScan Step " & Step_Renamed)
        bADFUsed = False

    End Sub

    ''' <summary>
    ''' True unless docTag names an existing DALNELIO file. A tag of 0 or below always means a new
    ''' document.
    ''' </summary>
    Public Function WillScanCreateNewDocument(ByVal docTag As Short) As Boolean
        ' PURPOSE: Detects whether a new document will create

        WillScanCreateNewDocument = True
        If docTag > 0 Then
            ' An empty slot also counts as a new document.
            If Document(docTag) Is Nothing Then Exit Function
            If Document(docTag).FormFileIsDALNELIOFile Then WillScanCreateNewDocument = False : Exit Function
        End If


    End Function

    ''' <summary>
    ''' Returns the lowest index from 1 up whose DocState is Deleted; with none, the loop falls
    ''' through into the label below, which grows both arrays by one. Example: upper bound 3 with
    ''' slot 2 deleted returns 2, and with no deleted slot it returns 4.
    ''' </summary>
    Public Function CreateNewDocument() As Short
        'NOTE:  This routine will reuse document index numbers that have been deleted
        '   It does this by searching the Document() array for previously used
        '   DocState().Deleted = True items


        Dim MaxDoc As Short
        Dim intDocIndex As Short
        On Error GoTo ErrHandler
        MaxDoc = UBound(Document)
        For intDocIndex = 1 To MaxDoc
            If DocState(intDocIndex).Deleted Then
                CreateNewDocument = intDocIndex
                GoTo NewDocumentCreated
            End If
        Next intDocIndex
' An error during the search also lands here and appends a new slot.
ErrHandler: 
        CreateNewDocument = MaxDoc + 1
        ReDim Preserve Document(CreateNewDocument)
        ReDim Preserve DocState(CreateNewDocument)
NewDocumentCreated: 
        ' A reused slot keeps its form object, which DefaultDocumentData resets; a new slot gets a
        ' fresh form under the MDI parent.
        If Document(CreateNewDocument) Is Nothing Then
            Document(CreateNewDocument) = New frmChildDoc
            Document(CreateNewDocument).MdiParent = gMDIParent
        End If
        With Document(CreateNewDocument)
            .DefaultDocumentData()
            .Tag = CreateNewDocument
        End With
        DocState(CreateNewDocument).Deleted = False
        DocState(CreateNewDocument).Dirty = False
    End Function
    ''' <summary>
    ''' Probes the selected source once per session. SCEYE and IMGCAM sources test ScannerReady
    ''' directly, while ACCUPAGE, SCL and TWAIN poll the TWAIN object until it stops raising.
    ''' Success sets boolScannerInitialized, points imgCapAct at the ready object and ends with
    ''' InitOCREngine; failure or timeout sets boolScannerDead.
    ''' </summary>
    Public Sub InitScanner()
        Dim nSources As Short
        Dim BeginTime As SYSTEMTIME
        Dim endTime As SYSTEMTIME
        Dim tbegin As Short
        Dim tCurrent As Short
        On Error GoTo ErrHandler
        If boolScannerInitialized Then Exit Sub ' Already init this session or ever if
        bShowingScannerTWAINUI = False
        bDuplexSupported = False
        b8250Scanner = False

        If ProductControlModule.IsReadStation() Then Exit Sub
        ' if scanner dead, no scanner
        If boolScannerDead Then Exit Sub

        ' Get the scanner name so our scanner utilities will work

        Dim sChoices As SCANSOURCE_TYPE() = GetScannerChoices()
        FixOldScannerChoices(sChoices)

        Logtime("Initializing scanner: " & CStr(intScanSource))
        UpdateStatusDisplay(GetMsg(1133))
        If ScanType = ENUMSOURCETYPE.ENKP_SCEYE Then
            If imgSCEYECam Is Nothing Then
                imgSCEYECam = New frmSCEYECapCam(frmTWAIN)
            End If
            ' The component numbers sources from 1, hence the +1.
            imgSCEYECam.SelectedSource = intScanSource + 1
            If imgSCEYECam.ScannerReady Then
                boolScannerInitialized = True
                imgCapAct = imgSCEYECam
                strScannerName = imgCapAct.GetSourceName2(intScanSource + 1)
            Else
                boolScannerDead = True
                Exit Sub
            End If
        End If
        If ScanType = ENUMSOURCETYPE.ENKP_IMGCAM Then
            If imgCapCam Is Nothing Then
                ' A failure to create the camera form is treated as no scanner instead of going to
                ' the handler.
                On Error Resume Next
                imgCapCam = New frmImgCapCam(frmTWAIN)
                If Err.Number Then
                    boolScannerDead = True
                    Exit Sub
                End If
                On Error GoTo 0
            End If
            imgCapCam.SelectedSource = intScanSource + 1
            If imgCapCam.ScannerReady Then

                boolScannerInitialized = True
                imgCapAct = imgCapCam

                strScannerName = imgCapAct.GetSourceName2(intScanSource + 1)
            Else
                boolScannerDead = True
                Exit Sub
            End If
        End If
        If ScanType = ENUMSOURCETYPE.ENKP_ACCUPAGE Or ScanType = ENUMSOURCETYPE.ENKP_SCL Or ScanType = ENUMSOURCETYPE.ENKP_TWAIN Then
            ' Most of the code below is to work around a TWAIN error where windows comes up and you then have to click on it
            ' to get things to work again
            nSources = 0
            ' Elapsed time is taken from the seconds field alone, adding 60 when the minute has
            ' rolled over: start 55 and now 5 give 10 seconds. Both loops share tbegin, so the
            ' timeout covers the two waits together.
            GetSystemTime(BeginTime)
            tbegin = BeginTime.wSecond
            With imgCapTIO
                .SCLPreferred = False
                .TryABiSee = False
                On Error Resume Next
                While True
                    Err.Clear()
                    ' SourceCount raises until the component is ready; DoEvents lets pending
                    ' messages run between tries.
                    nSources = .SourceCount
                    If Err.Number = 0 Then Exit While
                    System.Windows.Forms.Application.DoEvents()
                    GetSystemTime(endTime)
                    If endTime.wSecond - tbegin < 0 Then
                        tCurrent = (endTime.wSecond - tbegin) + 60

                    Else
                        tCurrent = endTime.wSecond - tbegin
                    End If
                    If tCurrent > nScannerTimeout Then
                        GoTo TimeOut
                    End If
                End While
                On Error GoTo ErrHandler
                If nSources < 1 Then
                    boolScannerDead = True
                    Exit Sub
                End If
                Dim nSelectedSource As Short
                ' An out-of-range saved source falls back to intDefaultScanner; source 4 with 3
                ' sources uses the default.
                If intScanSource > nSources Then
                    intScanSource = intDefaultScanner
                End If
                nSelectedSource = intScanSource + 1
                .SelectedSource = nSelectedSource
                Dim bTmp As Boolean
                On Error Resume Next
                While True
                    Err.Clear()
                    ' The same polling is repeated for ScannerReady once the source is selected.
                    bTmp = .ScannerReady
                    If Err.Number = 0 Then Exit While
                    System.Windows.Forms.Application.DoEvents()
                    GetSystemTime(endTime)
                    If endTime.wSecond - tbegin < 0 Then
                        tCurrent = (endTime.wSecond - tbegin) + 60

                    Else
                        tCurrent = endTime.wSecond - tbegin
                    End If
                    If tCurrent > nScannerTimeout Then
                        GoTo TimeOut
                    End If
                End While
                On Error GoTo ErrHandler
                If Not bTmp Then
                    boolScannerDead = True
                    Exit Sub
                End If
                boolScannerDead = False
                boolScannerInitialized = True
                imgCapAct = imgCapTIO
                strScannerName = imgCapAct.GetSourceName2(intScanSource + 1)

                Logtime("Scanner name: " & strScannerName)
                ' b8250Scanner comes from a case-sensitive substring match on the source name.
                b8250Scanner = (InStr(strScannerName, "hp scanjet 8200") > 0)
                bDuplexSupported = .DuplexSupported
                ' If turning AutoBrightness off raises, control jumps to ReadBright and skips
                ' resetting gBrightnessDefault; either way gBrightness is applied afterwards.
                On Error GoTo ReadBright
                .AutoBrightness = False
                gBrightnessDefault = 0
                ' The prob was you can't set brightness until autobrightness is off
ReadBright:
                On Error GoTo ErrHandler
                .Brightness = gBrightness
            End With
        End If
        Logtime("Scanner initialized")
        UpdateStatusDisplay(String.Format(GetMsg(10127), strScannerName))
        InitOCREngine()
        Exit Sub
' Reached from either polling loop once the wait exceeds nScannerTimeout.
TimeOut:
        Logtime("Scanner timed out")
        boolScannerDead = True
        Exit Sub
ErrHandler: 
        Assert(False, "InitScanner")
        Resume Next
    End Sub
    ''' <summary>
    ''' Fixes gOCREngine at 1 and reads OCRSpeedCode, forcing any value other than 0 or 1 to 0,
    ''' before passing the engine to SwitchOCREngine.
    ''' </summary>
    Public Sub InitOCREngine()
        gOCREngine = 1
        'Note the code below will change the value of gOCREngine
        'if we are running the "old" OCR32 or if nothing is selected
        If (gOCREngine <> 0 And gOCREngine <> 1 And gOCREngine <> 2) Then
            If ScanSoftIsAvailable() Then
                gOCREngine = 2
            Else
                gOCREngine = 1
            End If
        End If
        gOCRSpeed = GetIntFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Scan", "OCRSpeedCode", 0)
        If (gOCRSpeed <> 0) And (gOCRSpeed <> 1) Then
            gOCRSpeed = 0
        End If
        SwitchOCREngine(gOCREngine, True)
    End Sub


    ''' <summary>
    ''' Loads the saved scanner settings, clears both status flags so InitScanner probes afresh, and
    ''' sets up the interface for a scanner or for none. During a command-line install it returns
    ''' right after loading the settings.
    ''' </summary>
    Public Sub FirstScannerInit()
        On Error GoTo ErrHandler
        WaitPointers()
        UpdateStatusDisplay(GetMsg(1132))
        SetScannerDefaults()
        boolScannerInitialized = False
        boolScannerDead = False
        If CmdLineInstall Then Return
        InitScanner()

        If boolScannerInitialized Then
            SetUpScanner()
        Else
            SetUpNoScanner()
        End If
        ClearStatusDisplay()
        ActivePointers()
        Exit Sub
ErrHandler: 
        Assert(False, "FirstScannerInit")
        Resume Next
    End Sub


    ''' <summary>
    ''' The default scanner, default type and timeout come from the common settings file shared by
    ''' users; the active source and type use per-network key names in the user's preference file
    ''' and fall back to those defaults.
    ''' </summary>
    Public Sub SetScannerDefaults()
        Const intDefaultValue As Short = 1
        intDefaultScanner = GetIntFromNamedPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\User", "DefaultScanner", intDefaultValue, gCommonSettingsFile)
        DefaultScanType = GetIntFromNamedPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\User", "DefaultScannerType", ENUMSOURCETYPE.ENKP_UNKNOWN, gCommonSettingsFile)
        intScanSource = GetIntFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\User", ActiveScannerRegKey(), intDefaultScanner)
        ScanType = GetIntFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\User", ActiveScannerTypeRegKey(), ENUMSOURCETYPE.ENKP_UNKNOWN)
        nScannerTimeout = GetIntFromNamedPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\User", "ScannerTimeout", 30, gCommonSettingsFile)
    End Sub
    ''' <summary>
    ''' Appends the network name when one is set, so network LAB gives ActiveScanner_LAB.
    ''' </summary>
    Public Function ActiveScannerRegKey() As String
        ActiveScannerRegKey = "ActiveScanner"
        If sMyNetworkName <> "" Then
            ActiveScannerRegKey = ActiveScannerRegKey & "_" & sMyNetworkName
        End If
    End Function
    Public Function ActiveScannerTypeRegKey() As String
        ActiveScannerTypeRegKey = "ActiveScannerType"
        If sMyNetworkName <> "" Then
            ActiveScannerTypeRegKey = ActiveScannerTypeRegKey & "_" & sMyNetworkName
        End If
    End Function
    ''' <summary>
    ''' Builds the status text from color mode, duplex state and progress, with separate wording for
    ''' a percentage of 0 or less. Brightness is shown as (gBrightness + 1000) / 20, so 0 shows 50
    ''' and 1000 shows 100.
    ''' </summary>
    Public Sub UpdateScanProgressDisplay(ByVal nPercentDone As Integer)
        Dim strToPrint As String

        On Error GoTo ErrHandler
        If Not bScanningColor Then
            strToPrint = "B/W"
        Else
            strToPrint = GetMsg(1129)
        End If
        If bDuplexMode Then
            If bDuplexSupported Then
                strToPrint = strToPrint & GetMsg(1119)
            Else
                strToPrint = strToPrint & GetMsg(1118)
            End If
        End If
        strToPrint = strToPrint & GetMsg(1120)
        If nPercentDone > 0 Then
            strToPrint = strToPrint & Str(nPercentDone) & GetMsg(1122)
        Else
            strToPrint = strToPrint & GetMsg(1117)
        End If
        strToPrint = strToPrint & " (" & CStr((gBrightness + 1000) / 20) & GetMsg(1121)
        UpdateStatusDisplay(strToPrint)
        Exit Sub
ErrHandler: 
        Assert(False, "captureModule::UpdateScanProgressDisplay()")
        Resume Next
    End Sub
    ' 20110124 new routine to set block threshold preference
    Private Const strRegScanKeyValueBlockThreshold As String = "BlockThresholdingOn"
    Private Const bBlockThresholdDefault As Boolean = False
    Private bBlockThreshold As Boolean
    ''' <summary>
    ''' Reads the saved setting into bBlockThreshold, which NextScan checks; a read error falls back
    ''' to the default.
    ''' </summary>
    Public Function LoadBlockThreshold() As Boolean
        On Error GoTo ErrHandler
        LoadBlockThreshold = GetBoolFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Scan", strRegScanKeyValueBlockThreshold, bBlockThresholdDefault)
        bBlockThreshold = LoadBlockThreshold
        Exit Function

ErrHandler: 
        Assert(False, "captureModule::LoadBlockThreshold()")
        LoadBlockThreshold = bBlockThresholdDefault
        bBlockThreshold = LoadBlockThreshold
        Resume Next

    End Function

    ' 20110124 new routine to transfer value from dialog to preference file
    ' 20110412 - 6061 not only to transfer value from dialog to preference file but also a global variable bBlockThreshold, making this
    ' variable the one to use -> CAPTURE.bas
    Public Sub SetBlockThreshold(ByVal bValue As Boolean)
        On Error GoTo ErrHandler
        bBlockThreshold = bValue
        SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Scan", strRegScanKeyValueBlockThreshold, CStr(bBlockThreshold))

        Exit Sub

ErrHandler: 
        Assert(False, "captureModule::SetBlockThreshold()")
        Resume Next

    End Sub
    ''' <summary>
    ''' Cleared by InitScanner and filled by LoadScannerTWAINUI or SetScannerTWAINUI.
    ''' </summary>
    Private bShowingScannerTWAINUI As Boolean
    Public Sub LoadScannerTWAINUI()
        ' Should the TWAIN UI be shown?
        On Error GoTo ErrHandler
        bShowingScannerTWAINUI = GetBoolFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Scan", "ShowTWAINUI", False)
        Exit Sub
ErrHandler: 
        Assert(False, "captureModule::LoadScannerTWAINUISetting()")
        Resume Next
    End Sub
    ''' <summary>
    ''' Records whether the TWAIN UI should show and, for a TWAIN source, writes a ShowUI override
    ''' on the selected source. The override is 1 only when the UI is wanted and neither duplex mode
    ''' nor duplex support is on, otherwise 0. With no scanner available nothing changes.
    ''' </summary>
    Public Sub SetScannerTWAINUI(ByVal bShowUI As Boolean, Optional ByVal SkipSave As Boolean = False)
        Dim idx As Short
        Dim ndisplayStr As String
        Dim ndisplayoverride As Short
        On Error GoTo ErrHandler
        ndisplayoverride = 0
        If bShowUI And Not bDuplexMode And Not bDuplexSupported Then
            ndisplayoverride = 1
        End If
        If Not ScannerAvailable() Then Exit Sub
        If ScanType = ENUMSOURCETYPE.ENKP_TWAIN Then
            With frmTWAIN.scnTWAIN
                idx = .SelectedSource
                ' Source index 0 means none is selected, so no override is written.
                If idx > 0 Then
                    ndisplayStr = .Sources(idx)
                    .SetOverrideValue(ndisplayStr, "ShowUI", ndisplayoverride)
                End If
            End With
        End If
        bShowingScannerTWAINUI = bShowUI
        ' SkipSave changes the session value without touching the preference file.
        If Not SkipSave Then
            SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Scan", "ShowTWAINUI", bShowingScannerTWAINUI)
        End If
        ' always enable capture repeatedly button with ui
        EnableFeature(ButtonFeature.ScanRepeatedly, Not bShowUI)

        Exit Sub
ErrHandler: 
        Assert(False, "captureModule::ShowScannerTWAINUI()")
        Resume Next
    End Sub

    ' 20100122 returns whether the Scanner TWAIN UI should be visible
    Public Function ScannerTWAINUIVisible() As Boolean
        ScannerTWAINUIVisible = bShowingScannerTWAINUI
    End Function


    ''' <summary>
    ''' Handles a small part of SendKeys: '^' and '+' set Control and Shift, and the first '{' ends
    ''' parsing with Left, Right, Tab or Enter. From that brace on, the rest of the string must be
    ''' exactly the key name and '}', ignoring case, so '^{Left}' sends Ctrl+Left but '{Left}x'
    ''' sends nothing. Other characters are skipped.
    ''' </summary>
    Public Sub MySendKeys(ByVal strToSend As String, Optional ByVal boolWait As Boolean = False)
        Dim strKey As String
        Dim intLength As Integer
        Dim idx As Integer
        Dim key As String

        Dim bControl As Boolean = False
        Dim bShift As Boolean = False

        Dim lKeyCode As Long = 0 ' used as a flag also

        intLength = Len(strToSend)

        For idx = 1 To intLength Step 1
            strKey = Mid$(strToSend, idx, 1)

            If strKey = "^" Then
                ' Control
                bControl = True
            ElseIf strKey = "+" Then
                ' Shift
                bShift = True
            ElseIf strKey = "{" Then
                ' Find out which key it is
                key = Mid$(strToSend, idx + 1)
                If StrComp(key, "Left}", vbTextCompare) = 0 Then
                    lKeyCode = VK_LEFT
                ElseIf StrComp(key, "Right}", vbTextCompare) = 0 Then
                    lKeyCode = VK_RIGHT
                ElseIf StrComp(key, "Tab}", vbTextCompare) = 0 Then
                    lKeyCode = VK_TAB
                ElseIf StrComp(key, "Enter}", vbTextCompare) = 0 Then
                    lKeyCode = VK_RETURN
                Else
                    ' To add other keys, see PostMessage docs (WParam), and create defs for constants
                End If
                Exit For
            End If
        Next idx

        ' Modifiers go down before the key and come up in reverse order after it; with no
        ' recognised key nothing is sent, even if modifiers were set.
        If lKeyCode Then
            If bControl Then SendOrPost(WM_KEYDOWN, VK_CONTROL, boolWait)
            If bShift Then SendOrPost(WM_KEYDOWN, VK_SHIFT, boolWait)

            SendOrPost(WM_KEYDOWN, lKeyCode, boolWait)
            SendOrPost(WM_KEYUP, lKeyCode, boolWait)

            If bShift Then SendOrPost(WM_KEYUP, VK_SHIFT, boolWait)
            If bControl Then SendOrPost(WM_KEYUP, VK_CONTROL, boolWait)
        End If

        ' When waiting, a 20 ms pause follows the messages.
        If boolWait Then Sleep(20)

    End Sub

    ''' <summary>
    ''' Key messages go to the MDI parent window with lParam 0; boolWait picks the blocking
    ''' SendMessage over the queued PostMessage.
    ''' </summary>
    Private Sub SendOrPost(ByVal wMsg As Long, ByVal wParam As Long, ByVal boolWait As Boolean)
        If boolWait Then
            SendMessage(gMDIParent.Handle, wMsg, New IntPtr(wParam), IntPtr.Zero)
        Else
            PostMessage(gMDIParent.Handle, wMsg, New IntPtr(wParam), IntPtr.Zero)
        End If
    End Sub

    ''' <summary>
    ''' Appends a line of time, class and message to Error Log.txt in gSettingsDir, creating the
    ''' folder and file when missing; without a settings folder the message is shown in a box
    ''' instead.
    ''' </summary>
    Public Sub LogError(ByVal intErrClass As Integer, ByVal strErrMsg As String)

        If Len(gSettingsDir) = 0 Then
            MsgBox("LogError: " & strErrMsg)
            Exit Sub
        End If


        Dim strRec As String
        strRec = CStr(Now) & " " & Format(intErrClass) & " " & strErrMsg

        If Not DirExists(gSettingsDir) Then CreateDirectory(gSettingsDir)

        Dim strFile As String
        strFile = gSettingsDir & "\Error Log.txt"
        If Not FileExists(strFile) Then
            Dim myFileStream As StreamWriter
            myFileStream = File.CreateText(strFile)
            myFileStream.WriteLine(strRec)
            myFileStream.Close()
        Else
            My.Computer.FileSystem.WriteAllText(strFile, strRec & vbNewLine, True)
        End If

    End Sub

    ' Enumeration to note the type of scanner

    Public Structure SCANSOURCE_TYPE
        ''' <summary>
        ''' One scanner list entry: the display name and the component family it belongs to.
        ''' </summary>
        Dim strName As String
        Dim sourceType As ENUMSOURCETYPE
    End Structure

    ''' <summary>
    ''' ENKP_UNKNOWN marks a type not yet settled; FixOldScannerChoices replaces it.
    ''' </summary>
    Public Enum ENUMSOURCETYPE
        ENKP_SCL = 0
        ENKP_ACCUPAGE = 1
        ENKP_TWAIN = 2
        ENKP_SCEYE = 3
        ENKP_IMGCAM = 4
        ENKP_UNKNOWN = 5
    End Enum


    ''' <summary>
    ''' TWAIN sources come first, then SCEYE, then IMGCAM, each group in the component's own order;
    ''' 2 TWAIN sources and 1 SCEYE source give indices 0 and 1 for TWAIN and 2 for SCEYE. The list
    ''' is kept only once a source is found; with none, Nothing is returned and the next call probes
    ''' again.
    ''' </summary>
    Public Function GetScannerChoices() As SCANSOURCE_TYPE()
        ' Return the list of scanners we have detected.
        ' The array index is consistent with selection indices

        ' Only detect once per session

        If Not arrScanChoices Is Nothing Then
            Return arrScanChoices
        End If

        ' The TWAIN capture object made here is the same one InitScanner later polls.
        If imgCapTIO Is Nothing Then
            imgCapTIO = New clsImgCapTIO(frmTWAIN.scnTWAIN)
        End If

        Dim nSources As Short
        imgCapTIO.TryABiSee = False
        imgCapTIO.SCLPreferred = False

        ' Wait for COM to settle
        On Error Resume Next
        ' It repeats until SourceCount stops raising an error, for at most nScannerTimeout
        ' seconds as in InitScanner (its default of 30 before SetScannerDefaults has run); then no
        ' TWAIN source is listed.
        Dim tStart As Integer = Environment.TickCount
        While True
            Err.Clear()
            nSources = imgCapTIO.SourceCount
            If Err.Number = 0 Then Exit While
            If Environment.TickCount - tStart > If(nScannerTimeout > 0, nScannerTimeout, 30) * 1000 Then Exit While
            System.Windows.Forms.Application.DoEvents()
        End While
        On Error GoTo 0

        Dim i As Short

        If nSources > 0 Then
            ' The component numbers sources from 1 and the list from 0.
            ReDim arrScanChoices(nSources - 1)
            For i = 1 To nSources
                arrScanChoices(i - 1).strName = imgCapTIO.GetSourceName2(i)
                arrScanChoices(i - 1).sourceType = ENUMSOURCETYPE.ENKP_TWAIN
            Next i
        End If

        Dim idx As Integer = 0


        ' idx becomes the next free list position after the previous group.
        If arrScanChoices Is Nothing Then
            idx = 0
        Else
            idx = UBound(arrScanChoices) + 1
        End If

        If SCEYEInstalled() Then
            If imgSCEYECam Is Nothing Then
                imgSCEYECam = New frmSCEYECapCam(frmTWAIN)
            End If
            nSources = imgSCEYECam.SourceCount
            If nSources > 0 Then
                ReDim Preserve arrScanChoices(idx + nSources - 1)
                Dim sIdx As Short = idx
                For i = 1 To nSources
                    arrScanChoices(sIdx).strName = imgSCEYECam.GetSourceName(i)
                    arrScanChoices(sIdx).sourceType = ENUMSOURCETYPE.ENKP_SCEYE
                    sIdx = sIdx + 1
                Next i
            End If
        End If

        If arrScanChoices Is Nothing Then
            idx = 0
        Else
            idx = UBound(arrScanChoices) + 1
        End If

        ' Must enforce order because Imagecom sources at Top.
        ' Administrator shouldn't change the order of sources
        On Error Resume Next
        If imgCapCam Is Nothing Then
            imgCapCam = New frmImgCapCam(frmTWAIN)
        End If
        ' A failure to create the camera form counts as zero sources.
        If Err.Number = 0 Then
            nSources = imgCapCam.SourceCount
        Else
            nSources = 0
        End If
        If nSources > 0 Then
            ReDim Preserve arrScanChoices(idx + nSources - 1)
            For i = 1 To nSources
                arrScanChoices(idx).strName = imgCapCam.GetSourceName(i)
                arrScanChoices(idx).sourceType = ENUMSOURCETYPE.ENKP_IMGCAM
                idx = idx + 1
            Next i
        End If

        Return arrScanChoices
    End Function
    ''' <summary>
    ''' Returns the list position of the sNum-th entry (counting from 0) of type sType, or -1. With
    ''' [TWAIN, TWAIN, SCEYE, IMGCAM], sNum 1 of TWAIN gives 1, sNum 0 of IMGCAM gives 3, and sNum 1
    ''' of SCEYE gives -1.
    ''' </summary>
    Public Function GetIndexOfScanner(ByVal sChoices() As SCANSOURCE_TYPE, ByVal sNum As Short, ByVal sType As ENUMSOURCETYPE) As Short
        Dim i As Short
        Dim nLast As Short = sChoices.Length - 1
        Dim nFound As Short = 0
        For i = 0 To nLast
            If sChoices(i).sourceType = sType Then
                If nFound = sNum Then Return i
                nFound = nFound + 1
            End If
        Next i
        Return -1
    End Function
    ' So far just like GetIndexOfScanner except does not standardize
    Function GetTypeIndexOfScanner(ByVal sChoices() As SCANSOURCE_TYPE, ByVal idx As Integer) As Short
        Dim st As ENUMSOURCETYPE
        st = sChoices(idx).sourceType
        GetTypeIndexOfScanner = -1
        Dim i As Short
        For i = 0 To idx
            If sChoices(i).sourceType = st Then
                GetTypeIndexOfScanner += 1
            End If
        Next i
    End Function
    '
    ' Old code incorrectly assumed TWAIN.  If so fix var
    Public Sub FixOldScannerChoices(ByVal sChoices() As SCANSOURCE_TYPE)
        ' Runs only while the type is unknown. intScanSource is read as a 1-based TWAIN number (0
        ' stays 0); if that TWAIN entry exists, the type becomes TWAIN with the 0-based index, and
        ' otherwise the first entry's type is used with source 0. A stored 2 with two TWAIN
        ' sources selects TWAIN source 1.
        If ScanType = ENUMSOURCETYPE.ENKP_UNKNOWN Then
            Dim idx As Short = intScanSource
            If intScanSource > 0 Then
                idx -= 1
            End If
            Dim listidx As Short
            listidx = GetIndexOfScanner(sChoices, idx, ENUMSOURCETYPE.ENKP_TWAIN)
            If listidx >= 0 Then
                ScanType = ENUMSOURCETYPE.ENKP_TWAIN
                intScanSource = idx
            Else
                ScanType = sChoices(0).sourceType
                intScanSource = 0
            End If
        End If
    End Sub
    ''' <summary>
    ''' Reports whether one specific type library is registered under the TypeLib key of
    ''' HKEY_CLASSES_ROOT.
    ''' </summary>
    Private Function SCEYEInstalled() As Boolean
        Dim k As Microsoft.Win32.RegistryKey
        ' A registry without type libraries (Mono's) has no camera either.
        Dim typeLibs As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey("TypeLib", False)
        If typeLibs Is Nothing Then Return False
        k = typeLibs.OpenSubKey("{144BDA6D-5660-4E50-98F1-787CB755A57D}", False)
        If Not k Is Nothing Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Compares by reference, not by value, and returns the first matching index or -1.
    ''' </summary>
    Public Function GetObjectIndex(ByRef objArr() As Object, ByRef obj As Object) As Short
        Dim i As Short
        For i = 0 To UBound(objArr)
            If objArr(i) Is obj Then
                GetObjectIndex = i
                Exit Function
            End If
        Next
        Return -1
    End Function

End Module
