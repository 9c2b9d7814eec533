' Opens a file into a child document window and returns a format code. It returns 0 on failure or
' cancel, -1 when the file is already open, 9 for a column note, 10 for bibliography notes, and
' otherwise the nPrecRead value of the branch that read the file. NIMAS packages and note files
' are handled first and exit early. Every other file gets a new maximized document or the tip
' window, is dispatched on its extension to a reader or to RTF conversion, and then runs through
' the shared ProcessOpenedFile tail, which enables the window, records quick picks and logs the
' open. Failures jump to ErrorEncountered or AllDone, which close the new document, reactivate the
' previous one and return 0. Option Compare Text makes every Like and InStr test here
' case-insensitive, so "REPORT.PDF" matches "*.pdf".
Option Compare Text
Option Strict Off
Option Explicit On

Imports FILESYSTEMLib
Imports System.IO

Partial Module fileModule

    ''' <summary>
    ''' Caption is ByRef and is filled with the resolved path when empty. dftOrbstFromTemplate is
    ''' ByVal, so setting it from the template dialog affects only this call. ULPath is only
    ''' forwarded to OpenDALNELIOFile.
    ''' </summary>
    Function OpenFile(ByVal OPENFILENAME As String, ByVal IsNewScan As Boolean, Optional ByRef Caption As String = "", Optional ByVal TipWindow As Boolean = False, Optional ByRef DeleteAfter As Boolean = False, Optional IgnoreQuickPicks As Boolean = False, Optional dftOrbstFromTemplate As Boolean = False, Optional fromSnippet As Boolean = False, Optional callFromButton As Boolean = False, Optional ByVal ULPath As String = "") As Short
        'Opens a File - returns: 0=failed >=1 is the file type
        Dim strExt, strExtDescrip As String, cSnippetPath As String = ""
        Dim nChildDocIndex, nTopChildDocIndex, nPrecRead, nStatus As Short
        Dim X, Y, TextWidth, TextHeight As Integer
        Dim bAlreadyWaiting, bSuccess, bTrialExpired, bAlreadyOpen, bTipFileIsRTFName As Boolean
        Dim nTextFileID As Short
        Dim sResult As String
        Dim nPagesExpected, nPageCount As Short
        Dim nTotalPages, nImagesDone, nRecDone As Short
        Dim nConversionID As Integer
        Dim nFileReadError As Short, sFileReadError As String
        Dim conversion As FILECONVERSIONLib.CONVERSION
        Dim nPreviousChildDocIndex As Short

        bTipFileIsRTFName = False
        ' Starts at 0 so that an error raised before any document index is set reaches AllDone
        ' without closing a window.
        nChildDocIndex = 0

        On Error GoTo ErrorEncountered

        'Kill and Clear the PDFPassword if it is required to be present
        frmStartupControls1.ClearPdfPassword()

        ' ** check trial user

        bTrialExpired = ProductExpired
        ' An expired product, or AllowAnotherDoc refusing another document, returns 0 before
        ' pointers or shared state are touched, so no cleanup is needed on these two exits.
        If bTrialExpired Then
            OpenFile = 0
            Exit Function
        End If

        Dim bCanAddTile As Boolean = AllowAnotherDoc()
        If bCanAddTile = False Then
            OpenFile = 0
            Exit Function
        End If

        OCR.Logtime("OpenFile " & OPENFILENAME)
        ' bAlreadyWaiting records whether the caller had already switched to wait pointers. Every
        ' exit below calls ActivePointers only when this call made the switch, so a caller's own
        ' wait state is left alone.
        bAlreadyWaiting = CheckAlreadyWaiting()
        If bAlreadyWaiting = False Then
            WaitPointers()
        End If
        ' OpenAsReadOnly is cleared on each call, and the attribute check further down runs only
        ' while it is still False.
        OpenAsReadOnly = False

        ' *** get the full name of the file to be opened
        strExt = ValidateOpenFileName(OPENFILENAME)

        ' *** make sure the file exists, get short format of name to open
        If strExt = "" Or Dir(strExt, FileAttribute.ReadOnly Or FileAttribute.Hidden) = "" Then
            ' Dir is given the ReadOnly and Hidden attributes so such files also count as present.
            ' An empty resolved name or an empty Dir result means the file is treated as missing.
            OpenFile = 0
            If bAlreadyWaiting = False Then
                ActivePointers()
            End If
            Exit Function
        End If

        ' Only an OPF that OPFIsNIMAS accepts is handed off here; other OPF files fall through to
        ' the bin-to-bin reader below. A .bks unpacked later is not checked by this test.
        If strExt Like "*.opf" Then
            If OPFIsNIMAS(strExt) Then
                Dim sFile As String
                Dim nDefButton As Integer
                Dim nButtons As Integer
                Dim bCancel As Boolean
                Dim sText As String
                Dim OpenFilePath As String
                Dim nim2kesExe As String
                sText = GetMsg(1507) 'This file is a NIMAS file. Would you like to open it with ePUB 3?
                sFile = "NADANADA"
                nButtons = vbYesNo
                nDefButton = vbQuestion
                bCancel = False
                If DALNELIOBox(sText, sFile, nButtons, nDefButton, bCancel, 0) = vbYes Then
                    OpenFilePath = My.Application.Info.DirectoryPath
                    OpenFilePath = Path.GetDirectoryName(OpenFilePath)
                    ' The helper is looked for under the parent of the application folder, then
                    ' under the grandparent. For an application folder A\B\C, this tries
                    ' A\B\NIM2KES\NIM2KES.exe and then A\NIM2KES\bin\NIM2KES.exe.
                    nim2kesExe = Path.Combine(OpenFilePath, "NIM2KES\NIM2KES.exe")
                    If Not FileExists(nim2kesExe) Then
                        OpenFilePath = My.Application.Info.DirectoryPath
                        OpenFilePath = Path.GetDirectoryName(OpenFilePath)
                        OpenFilePath = Path.GetDirectoryName(OpenFilePath)
                        nim2kesExe = Path.Combine(OpenFilePath, "NIM2KES\bin\NIM2KES.exe")
                    End If
                    If FileExists(nim2kesExe) Then
                        Dim nim2kesProc As Process = New Process()
                        Dim nim2kesProcInfo As ProcessStartInfo = New ProcessStartInfo(nim2kesExe)
                        ' The path is wrapped in quotes so a path with spaces stays one argument.
                        ' WaitForExit then blocks this call until the helper closes.
                        nim2kesProcInfo.Arguments = """" & strExt & """"
                        nim2kesProc.StartInfo = nim2kesProcInfo
                        nim2kesProc.Start()
                        nim2kesProc.WaitForExit()
                    Else
                        sText = GetMsg(1508) 'ePUB 3 could not be started. Please contact Support if this problem continues.
                        sFile = "NADANADA"
                        nButtons = vbOKOnly
                        nDefButton = vbApplicationModal + vbExclamation
                        bCancel = False
                        DALNELIOBox(sText, sFile, nButtons, nDefButton, bCancel, 0)
                    End If

                End If

                If Not bAlreadyWaiting Then
                    ActivePointers()
                End If
                ' A NIMAS package returns 0 whichever button the user chose, since nothing was
                ' loaded into a document window.
                Return 0

            End If
        End If

        ' Paths containing message string 1504 or 1505 go through the template starting-point
        ' dialog, unless the caller already marked the open as a draft from a template.
        If InStr(strExt, GetMsg(1504)) _
            Or InStr(strExt, GetMsg(1505)) Then
            If Not dftOrbstFromTemplate Then
                If Not frmTemplateStartingPoints Is Nothing Then
                    ' If the dialog is already visible, the open is refused instead of calling
                    ' ShowDialog on it again.
                    If frmTemplateStartingPoints.Visible Then
                        OpenFile = 0
                        If bAlreadyWaiting = False Then
                            ActivePointers()
                        End If
                        Exit Function
                    End If
                End If

                ' OK with newDraftFromTemplate sets the local flag, which is used by the read-only
                ' check and by the untitled-copy handling at the end. OK without it opens the
                ' template itself, and any other result returns 0.
                If frmTemplateStartingPoints.ShowDialog() = DialogResult.OK Then
                    If frmTemplateStartingPoints.newDraftFromTemplate = True Then
                        dftOrbstFromTemplate = True
                    End If
                Else

                    OpenFile = 0
                    If bAlreadyWaiting = False Then
                        ActivePointers()
                    End If
                    Exit Function
                End If
            End If
        End If

        ' *** see if this is a bibliography notes file
        gOpeningBibliographyNotes = ZipFile.ExtensionIs(strExt, "k3b")
        ' A .k3b file gets no window of its own. It is attached to the active document, or to a
        ' new normal-view text document when none is active, and the call returns 10.
        If gOpeningBibliographyNotes Then
            nChildDocIndex = ActiveDocumentTag()
            If nChildDocIndex <= 0 Then
                nChildDocIndex = NewTextFile()
                NewTextDocView = frmChildDoc.DOCVIEW.normal
                If nChildDocIndex <= 0 Then
                    ' Exiting here leaves the return value at the Short default of 0.
                    Exit Function
                End If
            End If
            With Document(nChildDocIndex)
                ' *** allow only one bibliography notes file per doc
                If .gBibliographyNoteOpened Then
                    sResult = GetMsg(10654) ' Only one bibliography notes file can be opened at a time.
                    DALNELIOBox(sResult, "", MB_OK, vbExclamation, False, 0)
                    If bAlreadyWaiting = False Then
                        ActivePointers()
                    End If
                    Exit Function
                End If
                ' The note pane is created before the view check. If the view is not normal and
                ' the pane opened, UndoSplitWindow removes it again before the open is refused.
                CreateBibliographyNote(nChildDocIndex)
                If Not Document(nChildDocIndex).GetDocView = frmChildDoc.DOCVIEW.normal Then
                    If .gBibliographyNoteOpened Then
                        .UndoSplitWindow()
                        sResult = GetMsg(10559) 'Bibliography notes cannot be used with this type of document
                        DALNELIOBox(sResult, "", MB_OK, vbExclamation, False, 0)
                    End If
                    OpenFile = 0
                    If bAlreadyWaiting = False Then
                        ActivePointers()
                    End If
                    Exit Function
                End If
                ' *** restore and display bibliography notes
                If Not .bibliographyData.LoadDataFromFile(strExt) Then
                    ' A load failure closes the just-created note pane, so the document is not
                    ' left holding an empty one.
                    DoCloseBibliographyNotes()
                    If bAlreadyWaiting = False Then
                        ActivePointers()
                    End If
                    Exit Function
                End If
                .SetBibliographyNoteFromData()
                .bibliographyNoteTextBox.ScrollVert = 0
                SetFileGUIState(nChildDocIndex, False)
            End With

            OpenFile = 10

            If bAlreadyWaiting = False Then
                ActivePointers()
            End If
            Exit Function
        Else
            ' When callFromButton is set, every file that is not a .k3c is refused here with
            ' message 1500. Otherwise only .k3c files set gOpeningColumnNotes.
            If ZipFile.ExtensionIs(strExt, "k3c") Then
                gOpeningColumnNotes = True
            Else
                gOpeningColumnNotes = False
                If callFromButton Then
                    sResult = GetMsg(1500)  'Cannot read a note file with the Open command. Use Open Note.
                    DALNELIOBox(sResult, "", MB_OK, vbExclamation, False, 0)
                    OpenFile = 0
                    If bAlreadyWaiting = False Then
                        ActivePointers()
                    End If
                    Exit Function
                End If
            End If
        End If

        ' *** see if this is a note file
        If gOpeningColumnNotes Then
            nChildDocIndex = ActiveDocumentTag()
            ' A column note attaches to the active document. If there is none, or that document is
            ' a tip file, a new normal-view text document is created to hold the note.
            If nChildDocIndex > 0 Then
                bTipFileIsRTFName = Document(nChildDocIndex).FormFileIsTipFile
            End If


            ' *** allow only one note file per doc
            If nChildDocIndex <= 0 Or bTipFileIsRTFName Then
                ' *** if no open documents, open a text file and continue
                nChildDocIndex = NewTextFile()
                NewTextDocView = frmChildDoc.DOCVIEW.normal
                If nChildDocIndex <= 0 Then
                    Exit Function
                End If
            End If
            With Document(nChildDocIndex)
                ' *** allow only one note file per doc
                ' *** But open multiple note snippets
                If .gColumnNoteOpened And Not fromSnippet And .GetDocView() = frmChildDoc.DOCVIEW.normal Then
                    ' In normal view a second note is refused unless fromSnippet is set. The
                    ' message differs when the document is itself a column-note subdocument.
                    If .IsSubDocument And .SubDocumentType = enumSubDocumentType.columnnote Then
                        sResult = GetMsg(1510) ' Only one note can be opened at a time.
                        DALNELIOBox(sResult, "", MB_OK, vbExclamation, False, 0)
                    Else
                        sResult = GetMsg(1501) ' Only one note file can be open at a time.
                        DALNELIOBox(sResult, "", MB_OK, vbExclamation, False, 0)
                    End If
                    OpenFile = 0
                    If bAlreadyWaiting = False Then
                        ActivePointers()
                    End If
                    Exit Function
                End If
                ' Outside normal view, notes are refused altogether. The message says only one
                ' note is allowed when one is already open and fromSnippet is not set.
                If Not Document(nChildDocIndex).GetDocView = frmChildDoc.DOCVIEW.normal Then
                    If .gColumnNoteOpened And Not fromSnippet Then
                        sResult = GetMsg(1510) ' Only one note can be opened at a time.
                        DALNELIOBox(sResult, "", MB_OK, vbExclamation, False, 0)
                    Else
                        sResult = GetMsg(1509) 'Notes cannot be used with this type of document
                        DALNELIOBox(sResult, "", MB_OK, vbExclamation, False, 0)
                    End If
                    OpenFile = 0
                    If bAlreadyWaiting = False Then
                        ActivePointers()
                    End If
                    Exit Function
                End If

            End With
            ' *** return code indicates a Column Notes file
            If IsValidNoteFile(strExt) Then

                ' A snippet only stores the file name on the document and shows frmNoteSnippet.
                ' The note data is not read here, and neither quick-pick list is updated.
                If fromSnippet Then
                    Document(nChildDocIndex).snippetFileName = strExt
                    frmNoteSnippet.Show()
                    OpenFile = 9
                Else

                    ' *** restore and display note file
                    With Document(nChildDocIndex)
                        .noteFileName = strExt
                        ' notedata is created on first use and reused afterwards, so readFile
                        ' refills the same object when a note is reopened.
                        If .notedata Is Nothing Then
                            .notedata = New ColumnnoteFiles.ColumnNoteData
                        End If
                        .notedata.readFile(strExt)
                        KWSLogDataPoint(Datapoints.ActionIndex.OPENCOLUMNNOTES, "")

                        ' CreateColumnnote builds the pane before its text is set from the loaded
                        ' contents. Clearing the undo history afterwards keeps the load itself
                        ' from being an undoable step.
                        CreateColumnnote(nChildDocIndex)

                        .noteTextContents = .notedata.contents
                        .ColumnNoteUndo.ClearUndo()
                        .noteTextBox.ScrollVert = 0
                        SetFileGUIState(nChildDocIndex, False)
                        .tableLookIsDirty = False
                        ' New scans, files to be deleted after reading and calls with
                        ' IgnoreQuickPicks are kept out of both the quick-pick list and the
                        ' loaded-file list.
                        If IsNewScan = False Then
                            If DeleteAfter = False Then
                                If IgnoreQuickPicks = False Then
                                    UpdateQuickPickList(New FileSystemQuickPick(strExt))
                                End If
                            End If
                        End If
                        If IsNewScan = False Then
                            If DeleteAfter = False Then
                                If IgnoreQuickPicks = False Then
                                    AddLoadedFileInfo(New FileSystemLoadedFileInfo(strExt))
                                End If
                            End If
                        End If
                    End With
                    OpenFile = 9
                End If
            Else
                ' *** "not a valid column notes file"
                sResult = GetMsg(1312)
                DALNELIOBox(sResult, "", MB_OK, -1, False, 0)
                OpenFile = 0
            End If
            If bAlreadyWaiting = False Then
                ActivePointers()
            End If
            Exit Function
        End If

        ' *** not KES or autotext and not bin to bin, so
        ' *** make sure the file is not already open
        ' *** (if called from tip window, content control on its window is EXTREMELY confused)
        bAlreadyOpen = CheckFileOpen(strExt, gOpenFromQuickPick)
        ' gOpenFromQuickPick is a one-shot flag: CheckFileOpen reads it, then it is reset so later
        ' opens do not inherit it.
        If gOpenFromQuickPick Then
            gOpenFromQuickPick = False
        End If
        ' An already-open file is only moved up the quick-pick list. The tip window skips this
        ' check and reloads its content instead.
        If TipWindow = False And bAlreadyOpen Then
            UpdateQuickPickList(New FileSystemQuickPick(strExt))
            OpenFile = -1 ' *** if already open, return -1
            If bAlreadyWaiting = False Then
                ActivePointers()
            End If
            Exit Function
        End If


        ClearStatusDisplay()

        ' The previously active document is remembered so AllDone can reactivate it, and recheck
        ' its edit state, if this open fails.
        nPreviousChildDocIndex = ActiveDocumentTag()
        RemoveAnchorSelection(nPreviousChildDocIndex, True)

        ' A tip window already on screen is reused. Its text is cleared and control jumps past
        ' window creation, so a second tip window is never made.
        If TipWindow Then
            nTopChildDocIndex = TipWindowDocumentIndex()
            If nTopChildDocIndex > 0 Then
                nChildDocIndex = nTopChildDocIndex

                With Document(nChildDocIndex)
                    ' *** on open of tip file, just clear the document
                    On Error Resume Next ' *** an ad may be trashed
                    .Activate()
                    On Error GoTo ErrorEncountered
                    .TextBox.ClearAll()
                    GoTo CreatedNewDocument
                End With
            End If
        End If

        nChildDocIndex = CreateNewDocument()

        With Document(nChildDocIndex)
            If TipWindow Then
                ' *** center tip window over current window
                TextHeight = 200
                TextWidth = 400
                Y = 70
                ' The tip window is 400 by 200, placed 70 down and centered horizontally on the
                ' parent. A parent 1000 wide gives X = (1000 - 400) / 2 = 300, while a parent
                ' narrower than 400 gives a negative X, which is clamped to 0.
                X = (.Parent.Width - TextWidth) / 2
                If Y < 0 Then
                    Y = 0
                End If
                If X < 0 Then
                    X = 0
                End If
                .StartPosition = FormStartPosition.Manual
                .Bounds = New System.Drawing.Rectangle(X, Y, TextWidth, TextHeight)
            Else
                .WindowState = FormWindowState.Maximized
            End If
        End With

        ' bStillSettingUp stays True until the final wrap-up, while gNewDocBeingShown is True only
        ' around the Show call.
        Document(nChildDocIndex).bStillSettingUp = True
        gNewDocBeingShown = True
        Document(nChildDocIndex).Show()
        gNewDocBeingShown = False
        ' The new window is disabled while the file loads, and its index is kept in
        ' nDisabledChildTag. ProcessOpenedFile re-enables it and clears the tag; a tip window does
        ' both immediately below.
        nDisabledChildTag = nChildDocIndex
        Document(nChildDocIndex).Enabled = False

CreatedNewDocument:

        ' *** if is a tip window, set up text box and cc
        If TipWindow Then
            With Document(nChildDocIndex)
                .Enabled = True
                nDisabledChildTag = 0
                SetTextBoxBackColor(.TextBox, 15)
                ' Because the tip document is forced read-only here, the attribute check below is
                ' skipped for it.
                .FileReadOnly = True
                .FormFileIsHelpFile = True
                .FormFileIsTipFile = True
                .SizeDocControls()
                ' The tip text box gets a background picture chosen by gSwitchUILanguage, shifted
                ' by BackPictureX, with pctFontList used for any other language.
                .TextBox.BackPictureX = 1650
                If gSwitchUILanguage = "Dutch" Then
                    .TextBox.BackPicture = frmStartupControls1.pctFontListDutch.Image
                ElseIf gSwitchUILanguage = "French" Then
                    .TextBox.BackPicture = frmStartupControls1.pctFontListFrench.Image
                ElseIf gSwitchUILanguage = "German" Then
                    .TextBox.BackPicture = frmStartupControls1.pctFontListGerman.Image
                Else
                    .TextBox.BackPicture = frmStartupControls1.pctFontList.Image
                End If
            End With
        End If

        ' *** find out if this file is read only
        With Document(nChildDocIndex)
            If Not OpenAsReadOnly Then
                If Not .FileReadOnly Then
                    On Error GoTo CheckWriteability
                    ' The ReadOnly bit is masked out and compared with Normal (0). Attributes
                    ' ReadOnly Or Archive (1 Or 32 = 33) give 33 And 1 = 1, so the file is
                    ' read-only; Archive alone gives 0.
                    .FileReadOnly = (GetAttr(strExt) And FileAttribute.ReadOnly) <> FileAttribute.Normal
                    If .FileReadOnly Then
                        ' The read-only flag is cleared for paths containing message string 1435.
                        ' It is also cleared for template paths (1504, 1505, 1490) when opening a
                        ' draft from a template, which gets a new form file name at the end.
                        If InStr(strExt, GetMsg(1435)) Then
                            .FileReadOnly = False
                        End If

                        If InStr(strExt, GetMsg(1504)) _
                            Or InStr(strExt, GetMsg(1505)) _
                            Or InStr(strExt, GetMsg(1490)) Then
                            If dftOrbstFromTemplate = True Then
                                .FileReadOnly = False
                            End If
                        End If

                    Else
                        'Try to see if it is indeed read only by using write
                        If Left(strExt, 2) = "\\" Then
                            ' For a UNC path reported as writable, the flag is first set True and
                            ' cleared only if FileOpen for Append succeeds. An exception jumps to
                            ' TestWriteabilityDone with the flag still True.
                            .FileReadOnly = True
                            nTextFileID = FreeFile()
                            On Error GoTo TestWriteabilityDone
                            FileOpen(nTextFileID, strExt, OpenMode.Append)
                            .FileReadOnly = False
TestWriteabilityDone:
                            ' Resume Next lets FileClose run even when the handle was never
                            ' opened.
                            On Error Resume Next
                            FileClose(nTextFileID)
                        End If
                    End If
CheckWriteability:
                    ' If GetAttr itself raises an error, control lands here with FileReadOnly
                    ' unchanged, and the normal handler is restored.
                    On Error GoTo ErrorEncountered
                End If
            End If
        End With

        ' An empty Caption, the default, becomes the full path. Since Caption is ByRef, the caller
        ' sees this value too.
        If Caption = "" Then
            Caption = strExt
        End If
        ' *** On editing default, don't make help files editable
        If gEditingDefault Then
            ' When editing defaults, a writable document has editing switched on; read-only and
            ' tip documents are left as they are.
            With Document(nChildDocIndex)
                If Not .FileReadOnly Then
                    .DocEditingEnabled = True
                    .UpdateEditingDisabledCaption()
                End If
            End With
        End If

        strExtDescrip = ""

        ' If FindOPFPath finds no OPF entry, the .bks continues through the extension checks
        ' unchanged. Otherwise the archive is unzipped into a new randomly named temp folder,
        ' strExt is pointed at the OPF inside it, and cSnippetPath keeps the .bks path.
        If strExt Like "*.bks" Then
            Dim OPFPath As String
            OPFPath = FindOPFPath(strExt)
            If OPFPath.Length Then
                Dim TempPath As String
                TempPath = Path.GetTempPath()
                TempPath &= Path.GetRandomFileName()
                ZipFile.UnzipAll(strExt, TempPath)
                cSnippetPath = strExt
                strExt = TempPath & "\" & OPFPath
                SafeFolderKill(TempPath, True)
            End If
        End If

        UpdateStatusDisplay(GetMsg(1407))

        ' bLockStatusText keeps the loading message from being replaced while a reader runs.
        ' WrapUp2 and the error paths clear it again.
        bLockStatusText = True

        bSuccess = True ' For cases in which we don't try to read the content the file is declared successfully

        If strExt Like "*.kes" Or strExt Like "*.kbk" Or strExt Like "*.opf" Then
            ' Open this document as a bin to bin file
            bSuccess = OpenDALNELIOFile(strExt, nChildDocIndex, Caption, ULPath)
            ' After the bin-to-bin read, strExt is switched back to the .bks path, so quick picks,
            ' logging and the template checks see the file the user opened rather than the temp
            ' copy.
            nPrecRead = 1
            If cSnippetPath.Length Then
                strExt = cSnippetPath
            End If
            If bSuccess Then
                Dim OCRFile As String = ""
                ' Stored recognition info can be resumed when its OCR file still exists and
                ' nRecDone is above nImagesDone. QueueTIFFFile restarts at page nImagesDone + 1,
                ' so with 3 images done the queue starts on page 4. Otherwise the stored info is
                ' deleted; if the user answers No, it is kept.
                If GetImageRecInfo(nChildDocIndex, OCRFile, nTotalPages, nImagesDone, nRecDone) Then
                    If (nRecDone > nImagesDone) AndAlso FileExists(OCRFile) Then
                        ' *** display picture file and continue recognition
                        bLockStatusText = False
                        ClearStatusDisplay()
                        sResult = GetMsg(1502) 'Recognition of another document is almost finished. Do you want to show this document while recognition continues for the other document?
                        nStatus = DALNELIOBox(sResult, "", vbYesNo, vbQuestion, False, 0)
                        If nStatus = vbYes Then
                            bLockStatusText = True
                            UpdateStatusDisplay(GetMsg(1407))
                            QueueTIFFFile(nChildDocIndex, OCRFile, False, -1, -1, nImagesDone + 1, nRecDone)
                            ShowMultiPageRecDisplay(nTotalPages, nImagesDone, nRecDone, True)
                        End If
                    Else
                        DeleteImageRecInfo(nChildDocIndex)
                    End If
                End If

            End If

        ElseIf strExt Like "*.txt" Then
            ' Plain text and RTF both go through OpenTextFile but are recorded as formats 2 and 3.
            If OpenTextFile(strExt, nChildDocIndex, Caption) = False Then
                GoTo AllDone
            End If
            nPrecRead = 2
        ElseIf strExt Like "*.epub" Then
            If OpenEPUBFile(strExt, nChildDocIndex, Caption) = False Then
                GoTo AllDone
            End If
            nPrecRead = 1
        ElseIf strExt Like "*.rtf" Then
            If OpenTextFile(strExt, nChildDocIndex, Caption) = False Then
                GoTo AllDone
            End If
            nPrecRead = 3
        ElseIf strExt Like "*.tif" Then
            ' UserOKsLongRec supplies the page counts passed to OpenTextPictureFile. A prohibited
            ' TIFF or a declined long recognition closes the new window through AllDone.
            If CheckIfTIFFProhibited(strExt) Then
                GoTo AllDone
            End If

            If UserOKsLongRec(nChildDocIndex, strExt, nPagesExpected, nPageCount) = False Then GoTo AllDone
            UpdateStatusDisplay(GetMsg(1397)) ' blank line
            bSuccess = OpenTextPictureFile(strExt, IsNewScan, DeleteAfter, nChildDocIndex, nPagesExpected, nPageCount) ' *** got a valid recognizable tiff file
            nPrecRead = 5
        ElseIf strExt Like "*.bmp" Then
            ' IsReadStation builds refuse image and PDF input with a message and close the empty
            ' window.
            If IsReadStation() Then
                sResult = GetMsg(1495) 'This version of SARA cannot read images.
                DALNELIOBox(sResult, "", MB_OK, vbInformation, False, 0)
                GoTo AllDone
            End If
            UpdateStatusDisplay(GetMsg(1394))
            bSuccess = OpenTextPictureFile(strExt, IsNewScan, DeleteAfter, nChildDocIndex, 1, 1)
            nPrecRead = 5
        ElseIf strExt Like "*.jpg" Or strExt Like "*.jpeg" Or strExt Like "*.png" Then
            If IsReadStation() Then
                sResult = GetMsg(1496) 'This version of SARA cannot read images.
                DALNELIOBox(sResult, "", MB_OK, vbInformation, False, 0)
                GoTo AllDone
            End If
            UpdateStatusDisplay(GetMsg(1395))
            bSuccess = OpenTextPictureFile(strExt, IsNewScan, DeleteAfter, nChildDocIndex, 1, 1)
            nPrecRead = 5
        ElseIf strExt Like "*.pdf" Then
            If IsReadStation() Then
                sResult = GetMsg(1514) 'This version of SARA cannot read PDF files.
                DALNELIOBox(sResult, "", MB_OK, vbInformation, False, 0)
                GoTo AllDone
            End If

            bLockStatusText = False
            UpdateStatusDisplay(GetMsg(1396))
            nPrecRead = 6

            Dim PDFReadDoneByInsoTools As Boolean = False

            ' PDFs try page-by-page recognition first. It is used only when UserOKsLongRec
            ' approves and nPageCount is not below nPagesExpected. With 10 pages expected and 8
            ' counted, it is skipped and TIFF conversion is tried instead.
            If OCR.IsFileRecognizable(strExt) Then 'First see if INSO Tools can deal with each page separately
                ClearStatusDisplay()
                If UserOKsLongRec(nChildDocIndex, strExt, nPagesExpected, nPageCount) = False Then GoTo AllDone

                If Not nPageCount < nPagesExpected Then
                    UpdateStatusDisplay(GetMsg(1396))
                    bLockStatusText = True
                    bSuccess = OpenTextPictureFile(strExt, IsNewScan, DeleteAfter, nChildDocIndex, nPagesExpected, nPageCount)
                    PDFReadDoneByInsoTools = True
                End If

            End If


            If (Not PDFReadDoneByInsoTools) AndAlso IsConvertableToTiff(strExt) Then
                ' A failed TIFF conversion jumps into the RTF conversion branch, which replaces
                ' nPrecRead with 4 on success. A PDF that is neither recognizable nor convertible
                ' reaches ProcessOpenedFile with bSuccess still True.
                bSuccess = ConvertToTIFF(strExt, nChildDocIndex)
                If Not bSuccess Then
                    GoTo AfterTextConversion
                End If
            End If

        ElseIf strExt Like "*.xml" Then
            If frmDaisy.FilterFileXML(strExt, nChildDocIndex, Caption) = False Then
                GoTo AllDone
            End If
            nPrecRead = 1
            GoTo ProcessOpenedFile
        ElseIf strExt Like "*.htm" Or strExt Like "*.html" Then
            If OpenTextFile(strExt, nChildDocIndex, Caption) = False Then
                GoTo AllDone
            End If
            ' HTML is read by OpenTextFile and recorded as format 8.
            nPrecRead = 8
            GoTo ProcessOpenedFile
        Else
AfterTextConversion:
            ' AfterTextConversion is also the landing point of a failed PDF-to-TIFF conversion, so
            ' the document index is validated before converting.
            If Not DocumentTagIsValid(nChildDocIndex) Then GoTo AllDone
            ' ConvertToRTF returns a conversion ID and sets strExtDescrip to the RTF it wrote. If
            ' no file exists there, the conversion counts as failed and the message includes the
            ' ID.
            nConversionID = ConvertToRTF(strExt, strExtDescrip)
            If Not FileExists(strExtDescrip) Then
                ActivePointers() 'error explanations show up in the foreground
                Dim msgWithSupressedDialog = GetMsg(1515) & strExt & ". ID: " & nConversionID ' is an unexpected file format or not a valid file name.

                ' For .doc and .docx names, message 1516 is appended after a carriage return.
                If strExt Like "*.doc" Or strExt Like "*.docx" Then
                    'Do we already know that the error is about a Word file?
                    msgWithSupressedDialog += vbCr + GetMsg(1516) 'Note that Microsoft Word may warn you about such problems
                End If

                DALNELIOBox(msgWithSupressedDialog, "", MB_OK, vbExclamation, False, 0)

                GoTo AllDone
            End If
            ' *** try to open converted file
            If Not OpenTextFile(strExtDescrip, nChildDocIndex, Caption) Then
                ' The temporary RTF is deleted on both paths. Only the original path is kept, as
                ' strFormFile, along with the conversion ID in currentFileINSOID.
                If FileExists(strExtDescrip) Then
                    SafeKill(strExtDescrip)
                End If

                ActivePointers()
                DALNELIOBox("Unable to open the converted file.", "", MB_OK, vbExclamation, False, 0)
                GoTo AllDone
            End If
            ' *** Was converted to RTF
            nPrecRead = 4
            Document(nChildDocIndex).currentFileINSOID = nConversionID
            Document(nChildDocIndex).strFormFile = strExt

            ' *** delete temp file
            If FileExists(strExtDescrip) Then
                SafeKill(strExtDescrip)
            End If

            ' *** this code is the same as OpenTextFile
            conversion = frmInvisibleControls.Convert.GetConversionFromID(nConversionID)
            bLockStatusText = False
            If Not (conversion Is Nothing) Then
                UpdateStatusDisplay("File converted from " & DirectCast(conversion, FILECONVERSIONLib.IConversion).Description)
            Else
                UpdateStatusDisplay(strExt & " converted.")
            End If
        End If
ProcessOpenedFile:
        ' DoEvents lets pending window messages run before the disabled document is re-enabled and
        ' focused.
        System.Windows.Forms.Application.DoEvents()
        Document(nChildDocIndex).Enabled = True
        Document(nChildDocIndex).SetFocusSomewhere()
        nDisabledChildTag = 0
        ' A reader that returned False is reported through the same FileError and AllDone path as
        ' a runtime error, which closes the new window.
        If Not bSuccess Then ' *** file read error
            GoTo ErrorEncountered
        End If
        If Document(nChildDocIndex).bStillSettingUp Then
            ' During setup, a stored start word above 1 moves the image selection and scroll
            ' position to that word.
            If Document(nChildDocIndex).gSelectStartWord > 1 Then
                SetImageSelectionAndScroll(nChildDocIndex, Document(nChildDocIndex).gSelectStartWord, 0)
            End If
        End If
        ' currentFileFormat keeps the same code that is returned, for example 4 for a converted
        ' .docx or 5 for a JPEG.
        Document(nChildDocIndex).currentFileFormat = nPrecRead
        If TipWindow Then
            Document(nChildDocIndex).TextBox.DocWidth = 5650
        End If
        If IsNewScan = False Then
            If DeleteAfter = False Then
                If IgnoreQuickPicks = False Then
                    UpdateQuickPickList(New FileSystemQuickPick(strExt))
                End If
            End If
        End If
        If IsNewScan = False Then
            If DeleteAfter = False Then
                If IgnoreQuickPicks = False Then
                    AddLoadedFileInfo(New FileSystemLoadedFileInfo(strExt))
                End If
            End If
        End If
        OpenFile = nPrecRead
        StartTimelock()
        LogServerEvent(MSG_ID_OPENFILE, strExt)
        logUserEvent(MSG_ID_OPENFILE, Document(nChildDocIndex).GetMyCaptionName, "")
        ' Tip windows are never logged as a FILEOPENED data point, and bDoNotLogOpenFile
        ' suppresses it for other files too.
        If TipWindow = False Then
            If Not bDoNotLogOpenFile Then
                KWSLogDataPoint(Datapoints.ActionIndex.FILEOPENED, strExt)
            End If
        End If
        CheckForLocalPronFiles(nChildDocIndex, strExt)
        CheckEditState(nChildDocIndex)
        Call GetThumbnail(nChildDocIndex)
        ' *** make sure the activepointers sub is called
        If bAlreadyWaiting = False Then
            ActivePointers()
        End If
WrapUp:
        InitialReplaceDocumentText(nChildDocIndex)
WrapUp2:
        If bLockStatusText Then
            bLockStatusText = False
            ClearStatusDisplay()
        End If
        ' From here on, errors are ignored, so a failure while activating or focusing a loaded
        ' document cannot reach ErrorEncountered and close it.
        On Error Resume Next
        Document(nChildDocIndex).bStillSettingUp = False
        Document(nChildDocIndex).HandleActivation()
        Document(nChildDocIndex).Activate()
        ' Mono focuses no control of an activated document, and a picture may be shown only now.
        Document(nChildDocIndex).SetFocusSomewhere()
        ' The next command-line operation is started only for formats other than image (5) and PDF
        ' (6) reads.
        If nPrecRead <> 5 And nPrecRead <> 6 Then

            DoNextCommandLineOperation()

        End If

        Call autoSpell.autoSpellQueSpellCheck(nChildDocIndex)
        ' Template paths (message strings 1504, 1505, 1490) reset NewTextDocView to normal. A
        ' draft from a template becomes untitled and dirty, with its form file name placed under
        ' gOpenFilePath rather than the template's folder; otherwise the document is flagged to
        ' open as a template.
        If InStr(strExt, GetMsg(1504)) _
            Or InStr(strExt, GetMsg(1505)) _
            Or InStr(strExt, GetMsg(1490)) Then
            NewTextDocView = frmChildDoc.DOCVIEW.normal
            If (dftOrbstFromTemplate) Then
                Document(nChildDocIndex).bOpenTemplateAsTemplate = False
                Document(nChildDocIndex).bIsUntitled = True
                Document(nChildDocIndex).boolDirty = True
                Document(nChildDocIndex).strFormFile = gOpenFilePath & "\" & Path.GetFileName(strExt)
            Else
                Document(nChildDocIndex).bOpenTemplateAsTemplate = True
            End If
        End If
' The success path ends here; the labels below are reached only by GoTo.
ExitFunction:
        Exit Function
ErrorEncountered:
        ' Err.Number and Err.Description are copied first, because later On Error statements reset
        ' the Err object.
        nFileReadError = Err.Number
        sFileReadError = Err.Description
        FileError(False, strExt, nFileReadError, sFileReadError)
        bLockStatusText = False
        GoTo AllDone
AllDone:
        ' CloseFile is called only when nChildDocIndex is nonzero, that is, once a document index
        ' has been set.
        If nChildDocIndex <> 0 Then
            CloseFile()
        End If
        If bAlreadyWaiting = False Then
            ActivePointers()
        End If
        On Error Resume Next
        ' Errors are ignored while the previous document is reactivated and its edit state
        ' rechecked, and the result is always 0.
        If nPreviousChildDocIndex <> 0 Then
            Document(nPreviousChildDocIndex).Activate()
        End If
        CheckEditState(nPreviousChildDocIndex)
        bLockStatusText = False
        ClearStatusDisplay()
        OpenFile = 0
        Exit Function
    End Function

End Module
