' Saves an open document, picked by its index into captureModule.Document, under a new name in a
' format chosen from the file extension. SaveFileAs is the entry point: it checks drive
' permission, OCR activity, the file name and possible data loss, then hands off to
' SaveAsDALNELIOFile, SaveAsDAISYFile, SaveAsTextPictureFile or SaveAsTextFile, and afterward
' updates captions, recent-file lists, logs and the clean state. The text writers report a user's
' refusal through the module-level bTextSaveDeclined flag, which SaveFileAs clears before the
' hand-off and reads afterward. SaveFileAs returns 1 on success and 2 on refusal or failure.
' Option Compare Text makes every Like test on an extension ignore case, so "Report.TXT" matches
' "*.txt".
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.IO
Imports ATCCFAPILib
Imports K3Concordance
Imports K3MiscCode
Imports K3ServerCode
Imports KConvert
Imports DALNELIOLib
Imports KFolders
Imports KUtils
Imports Cydeto.WelnemexResources
Imports Cydeto.SpeechStuff
Imports NativeHelpers

Partial Module fileModule

    ''' <summary>
    ''' Set by SaveAsTextPictureFile and SaveAsTextFile when the user answers anything but Yes.
    ''' SaveFileAs resets it before saving and after reading it, so a refusal in one save cannot
    ''' leak into the next.
    ''' </summary>
    Private bTextSaveDeclined As Boolean

    ''' <summary>
    ''' Returns 1 when the save completes and 2 when it is refused, cancelled or fails. It returns
    ''' the Integer default of 0 only when the document is a content file. FileName and FilePath are
    ''' ByRef, so a name picked in the dialog here flows back to the caller.
    ''' </summary>
    Function SaveFileAs(ByVal Index As Short, Optional ByRef FileName As String = "", Optional ByRef NoQuestions As Boolean = False, Optional ByRef FilePath As String = "", Optional ByRef OverrideLocalDriveDisable As Boolean = False) As Integer
        Dim Answer As Boolean
        Dim ErrorNumber As Short
        Dim ErrorDescript As String
        Dim TheMessage, Title As String
        Dim TheStyle, TheTitle As Integer
        Dim bMuteVoice As Boolean
        Dim msgKey As Short
        Dim bMadeReadOnly As Boolean

        ' Until the handler is installed below, errors in the checks and prompts are skipped
        ' rather than reported as file errors.
        On Error Resume Next

        ' Saving is refused with a message unless local drives are enabled or the caller overrides
        ' the setting.
        If Not gTTLocalDriveEnabled AndAlso Not OverrideLocalDriveDisable Then
            msgKey = 10517
            TheMessage = GetMsg(msgKey)
            Title = vbNullString
            TheStyle = MB_OK
            TheTitle = MsgBoxStyle.Exclamation
            bMuteVoice = False
            Call DALNELIOBox(TheMessage, Title, TheStyle, TheTitle, bMuteVoice, 0)
            Return 2
        End If

        ' A save while OCR is still running is refused and writes nothing.
        If OCR.bDoingOCR Then
            ' NOTE assertion false
            OCR.Assert(False, "Wait for OCR to finish before saving file.")
            Return 2
        End If

        ' Content files are never saved from here; the function exits with 0, which callers can
        ' tell apart from 1 and 2.
        If captureModule.Document(Index).eContentFile Then
            Exit Function
        End If

        ' With no name given, the dialog is chosen by context: the column-notes dialog is used
        ' when the notes pane last had focus, has focus now, or the file is a column-notes file.
        If FileName = "" Then
            If (captureModule.Document(Index).lastFocus = frmChildDoc.DOCFOCUS.colnote _
                OrElse captureModule.Document(Index).noteTextBox.Focused) _
                OrElse captureModule.Document(Index).FileIsColumnNotesFile Then

                FileName = GetColumnNotesSaveFileName(Index, FilePath)
            Else
                FileName = GetDALNELIOSaveFileName(Index, False, FilePath)
            End If
        End If

        ' An empty name after the dialog means the user cancelled.
        If FileName = "" Then
            Return 2
        End If

        ' Check for data loss.
        Answer = False
        ' NoQuestions skips every data-loss prompt. For text, the checks run in order and stop at
        ' the first one that reports loss, so the user sees at most one warning.
        If Not NoQuestions Then
            If FileName Like "*.txt" Then
                Answer = CheckRTFDataLoss(Index)
                If Not Answer Then Answer = CheckDirtyPicture(Index)
                If Not Answer Then Answer = CheckDALNELIOToTXTDataLoss(Index)
                If Not Answer Then Answer = CheckHighlightLoss(Index)
            ElseIf FileName Like "*.rtf" Then
                Answer = CheckDALNELIOToRTFDataLoss(Index, False)
            ElseIf (FileName Like "*.doc") Or (FileName Like "*.docx") Then
                Answer = CheckDALNELIOToRTFDataLoss(Index, True)
            ElseIf FileName Like "*.opf" Or FileName Like "*.bks" Then
                Answer = CheckDALNELIOToDAISYDataLoss(Index)
            ElseIf FileName Like "*.html" Or FileName Like "*.htm" Then
                Answer = CheckDALNELIOToHTMLDataLoss(Index)
            End If
        End If

        ' A True answer means the user chose not to lose data, so the save stops before anything
        ' is written.
        If Answer Then
            Call ActivePointers()
            Return 2
        End If

        ' vbHidden makes Dir also find hidden files, so a hidden read-only target is still refused
        ' rather than overwritten.
        If Len(Dir(FileName, vbHidden)) > 0 Then
            If GetAttr(FileName) And vbReadOnly Then
                If Not NoQuestions Then Call DALNELIOBox(GetMsg(1381), "", MB_OK, vbExclamation + vbOKOnly, False, 0)
                Return 2
            End If
        End If

        Call WaitPointers()
        UpdateStatusDisplay(InsertAtWildCard(GetMsg(1436), FileName))

        ' The footnote is closed before its text is collected by any of the writers below.
        Call CloseFootnote(Index)

        ' Save file.
        On Error GoTo SaveFileAs_Error
        bTextSaveDeclined = False
        ' The caption is read before saving because the writers may change it, and the log lines
        ' need the old name paired with the new one.
        With captureModule.Document(Index)
            Dim CaptionName As String = .GetMyCaptionName()
            .bSaveToUniLib = False
            ' The native format is checked first, so a password-protected document can still be
            ' saved, but only to this format.
            If FileName Like "*.kes" Then
                If .DALNELIOFile Is Nothing Then GoTo SaveFileAs_Error

                Call StampFileVersion(Index)
                If Not SaveAsDALNELIOFile(FileName, Index) Then GoTo SaveFileAs_Error

                ' A name that contains either of these two messages makes the saved file read-only
                ' on disk and in the document, and bMadeReadOnly carries that into the state set
                ' after the save.
                If (InStr(FileName, GetMsg(1504)) <> 0) Or (InStr(FileName, GetMsg(1505)) <> 0) Then
                    .FileReadOnly = True
                    bMadeReadOnly = True
                    SetAttr(FileName, vbReadOnly)
                    .SetCaption(.GetMyCaptionName & GetMsg(1202))
                End If

            ElseIf Len(.FileSavePassword) > 0 Then
                TheMessage = "This document is password protected. It can be saved only in KES format."
                Title = CStr(0)
                TheStyle = MsgBoxStyle.OKOnly + MsgBoxStyle.Exclamation + MsgBoxStyle.DefaultButton1
                TheTitle = -1
                bMuteVoice = False
                Call DALNELIOBox(TheMessage, Title, TheStyle, TheTitle, bMuteVoice, 0)
                Return 2

            ElseIf IsCopyAllowed(Index) Then
                If FileName Like "*.bks" Then
                    ' A .bks file is built by saving the DAISY package into a random temporary
                    ' folder and zipping that folder to the target. The folder is removed on
                    ' success and on each failure path.
                    Dim aTempFolder As String = System.IO.Path.GetTempPath() & System.IO.Path.GetRandomFileName() & "\"
                    My.Computer.FileSystem.CreateDirectory(aTempFolder)
                    Dim aDaisyName As String = System.IO.Path.GetFileNameWithoutExtension(FileName) & ".opf"
                    Call StampFileVersion(Index)
                    If Not SaveAsDAISYFile(aTempFolder & aDaisyName, Index) Then
                        SafeFolderKill(aTempFolder, True)
                        GoTo SaveFileAs_Error
                    End If

                    ' Any existing target is deleted first so the zip is written fresh.
                    SafeKill(FileName)
                    If Not ZipFile.ZipAll(FileName, aTempFolder) Then
                        SafeFolderKill(aTempFolder, True)
                        GoTo SaveFileAs_Error
                    End If

                    SafeFolderKill(aTempFolder, True)

                    ' The document is reloaded from the new .bks file so it now reflects the saved
                    ' package.
                    Call CloseFile()
                    Call OpenFile(FileName, False, "", False, False, False, False, False, False, "")

                ElseIf FileName Like "*.opf" Then
                    If .DALNELIOFile Is Nothing Then GoTo SaveFileAs_Error

                    Call StampFileVersion(Index)
                    If Not SaveAsDAISYFile(FileName, Index) Then GoTo SaveFileAs_Error

                    ' NOTE OpenDALNELIOFile can modify FileName for us
                    Call OpenDALNELIOFile(FileName, Index, FileName, "")

                ElseIf FileName Like "*.txt" Or FileName Like "*.rtf" Then
                    Call SaveAsTextFile(FileName, Index)
                ElseIf (FileName Like "*.doc") Or (FileName Like "*.docx") Then
                    Call SaveAsTextFile(FileName, Index)
                ElseIf FileName Like "*.tif" Then
                    If (.DALNELIOFile Is Nothing) Then GoTo SaveFileAs_Error
                    Call SaveAsTextPictureFile(FileName, Index)

                ElseIf FileName Like "*.k3c" Then
                    .noteFileName = FileName
                    ' KLUDGE reusing column notes save code for companion note
                    Call SaveColumnNoteFileAs(FileName, Index)
                    Call ChangeGUIEditing(Index)
                    .ColumnNoteUndo.ClearUndo()
                    .tableLookIsDirty = False

                    Call logUserEvent(MSG_ID_SAVEASFILE, CaptionName & " -> " & FileName, "")
                    LogServerEvent(MSG_ID_SAVEASFILE, CaptionName & " -> " & FileName)
                    KWSLogDataPoint(403, FileName)

                    captureModule.Document(Index).Invalidate()

                    Call SetFileGUIState(Index, False)
                    Call ClearStatusDisplay()
                    Call ActivePointers()
                    Return 1

                Else
                    Call SaveAsTextFile(FileName, Index)
                End If
            Else
                TheMessage = GetMsg(1478)
                Title = CStr(0)
                TheStyle = MsgBoxStyle.OKOnly + MsgBoxStyle.Exclamation + MsgBoxStyle.DefaultButton1
                TheTitle = -1
                bMuteVoice = False
                Call DALNELIOBox(TheMessage, Title, TheStyle, TheTitle, bMuteVoice, 0)
                Call ClearStatusDisplay()
                Call ActivePointers()
                Return 2
            End If

            ' A refused prompt returns 2 without logging, changing the caption lists or marking
            ' the document clean.
            If bTextSaveDeclined Then
                bTextSaveDeclined = False
                Call ClearStatusDisplay()
                Call ActivePointers()
                Return 2
            End If

            ' From here on, failures in the bookkeeping are ignored, because the file is already
            ' on disk.
            On Error Resume Next

            ' This also clears a read-only flag left over from an earlier file when the new name
            ' did not trigger one.
            .FileReadOnly = bMadeReadOnly
            .DocEditingEnabled = Not bMadeReadOnly
            .UpdateEditingDisabledCaption()
            Call ChangeGUIEditing(Index)

            ' Paths equal to UNINETPATHHACK are kept off the quick-pick and loaded-file lists.
            If FilePath <> UNINETPATHHACK Then
                Call UpdateQuickPickList(New FileSystemQuickPick(FileName))
            End If

            If FilePath <> UNINETPATHHACK Then
                Call AddLoadedFileInfo(New FileSystemLoadedFileInfo(FileName))
            End If

            Call logUserEvent(MSG_ID_SAVEASFILE, CaptionName & " -> " & FileName, "")
            LogServerEvent(MSG_ID_SAVEASFILE, CaptionName & " -> " & FileName)
            KWSLogDataPoint(403, FileName)

            ' A document editing its underlying text for this index is marked dirty again, so the
            ' save does not hide the pending edits.
            .MarkClean()
            If bEditingUnderlyingText And Index = EditingUnderlyingTextDocTag Then
                .MarkDirty()
            End If

            ' NOTE call this last because it is checked within Sub ChangedGUI
            Call SetFileGUIState(Index, False)

            Call ClearStatusDisplay()
            Call ActivePointers()
        End With
        ' Success returns here so it never falls into the handler below.
        Return 1
' Reached by runtime errors and by GoTo when a writer returns False. It restores the pointer and
' status, then reports the file error.
SaveFileAs_Error:
        ' This is a file error.
        ErrorNumber = Err.Number
        ErrorDescript = Err.Description
        OCR.Assert(False, "SaveFileAs")
        Call ActivePointers()
        Call ClearStatusDisplay()
        Call FileError(True, FileName, ErrorNumber, ErrorDescript)
        Return 2
    End Function

    ''' <summary>
    ''' Picks one of four ways to write the native format. DAISY or EPUB sources are copied into a
    ''' new file with embedded images and reopened. A temp-backed file is renamed and encrypted. A
    ''' save to the current name is only flushed. Any other name is encrypted, defragmented and
    ''' reopened at the same page and selection.
    ''' </summary>
    Private Function SaveAsDALNELIOFile(ByVal FileName As String, ByVal Index As Short) As Boolean
        On Error GoTo SaveAsDALNELIOFile_Error

        FlushUserChanges(Index)

        With captureModule.Document(Index)
            Dim TmpFileName As String
            ' Page and note tags are written into the file before any branch copies or flushes it.
            Call SetDALNELIOFileTags(Index)
            If .FormFileIsDaisyFile Or .FormFileIsEPUBFile Then
                Dim newFile As FILESYSTEMLib.KESIFILE = frmInvisibleControls.PageManager1.CreateNewFile()
                newFile.filename = FileName
                newFile.Copy(.DALNELIOFile)
                Call EmbedAllImages(.DALNELIOFile, newFile)
                newFile.SaveFile()
                newFile.Close()
                ' The copy is released only after it is saved and closed; the document then
                ' reopens from the new file.
                Call UnforcedComRelease(newFile)
                Call OpenDALNELIOFile(FileName, Index, FileName, "")
            ElseIf .DALNELIOFile.TempFileName <> "" Then
                ' This is a temp.kes file, set the filename.
                With .DALNELIOFile
                    Call .Flush()
                    .filename = FileName
                    TmpFileName = .TempFileName
                    ' TempFileName is cleared only while EncryptSaveFile runs and is put back on
                    ' both the success and the failure path.
                    .TempFileName = ""
                    If Not EncryptSaveFile(Index) Then
                        .TempFileName = TmpFileName
                        GoTo SaveAsDALNELIOFile_Error
                    End If
                    .TempFileName = TmpFileName
                End With

                .bDefragCandidate = True

                ' Change captions.
                .SetCaption(FileName)
            ElseIf (.DALNELIOFile.filename = FileName) Then
                ' The file was saved with flush.
                .DALNELIOFile.Flush()
                .bDefragCandidate = True
            Else
                .DALNELIOFile.filename = FileName
                If Not EncryptSaveFile(Index) Then GoTo SaveAsDALNELIOFile_Error

                ' The file was saved and encrypted with EncryptSaveFile
                ' force a defrag.
                ' Get save position before closing the file.
                Dim savedSelStart As Integer = captureModule.Document(Index).TextBox.SelStart
                Dim currPageNum As Short = captureModule.Document(Index).CurrentPage.PageNumber
                Dim savedSelLength As Integer = captureModule.Document(Index).TextBox.SelLength

                .CloseFileSystemObjects()

                Call frmInvisibleControls.PageManager1.DefragmentFile(FileName)
                Call OpenDALNELIOFile(FileName, Index, FileName, "")

                ' The jump is skipped for page 1; the selection is restored in either case.
                If currPageNum <> 1 Then
                    Call GoToPage(Index, currPageNum, False, False)
                End If
                captureModule.Document(Index).TextBox.SelStart = savedSelStart
                captureModule.Document(Index).TextBox.SelLength = savedSelLength
            End If
        End With

        Return True

SaveAsDALNELIOFile_Error:
        ' This is a file error.
        OCR.Assert(False, "SaveAsDALNELIOFile")
        Return False
    End Function

    ''' <summary>
    ''' Converts the source to a DAISY package when needed, copies it into a new DAISY file with its
    ''' linked images, and saves it. A native, non-DAISY, non-EPUB document is converted with
    ''' BuildK1DocFromDALNELIODoc, and a non-native document with BuildK1DocFromK3TextDoc. A DAISY
    ''' or EPUB source leaves daisyFile as Nothing and is copied directly.
    ''' </summary>
    Private Function SaveAsDAISYFile(ByVal FileName As String, ByVal Index As Short) As Boolean
        Dim daisyFile As FILESYSTEMLib.KESIFILE = Nothing

        On Error GoTo SaveAsDAISYFile_Error

        FlushUserChanges(Index)
        'Make sure if the daisy file existed that it is deleted
        'before it grows to double the size of what it should be
        DeleteCompoundFile(FileName)

        With captureModule.Document(Index)

            ' EPUB sources are not flushed before the copy.
            If Not .FormFileIsEPUBFile Then
                .DALNELIOFile.Flush()
            End If

            Call SetDALNELIOFileTags(Index)

            ' Native KES documents and text documents are first converted. DAISY and EPUB sources
            ' leave daisyFile as Nothing and are copied straight from DALNELIOFile.
            If .FormFileIsDALNELIOFile And Not .FormFileIsDaisyFile And Not .FormFileIsEPUBFile Then
                daisyFile = BuildK1DocFromDALNELIODoc(Index)
            ElseIf Not .FormFileIsDALNELIOFile Then
                daisyFile = BuildK1DocFromK3TextDoc(Index)
            End If

            Dim newFile As FILESYSTEMLib.KESIFILE = frmInvisibleControls.PageManager1.CreateNewDaisyFile()
            newFile.filename = FileName

            If daisyFile Is Nothing Then
                newFile.Copy(.DALNELIOFile)
                Call SaveDAISYLinkedImages(newFile, .DALNELIOFile)
            Else
                newFile.Copy(daisyFile)
                Call SaveDAISYLinkedImages(newFile, daisyFile)
            End If

            newFile.SaveFile()
            ' The document's file objects are closed here; callers reopen or reload the saved file
            ' afterward.
            .CloseFileSystemObjects()
            Call UnforcedComRelease(newFile)

            If daisyFile IsNot Nothing Then
                ' The temp name is read before the release, because it is a property of the object
                ' being released.
                Dim tmpName As String = daisyFile.TempFileName
                Call ForcedComRelease(daisyFile)
                SafeKill(tmpName)
            End If
            .MarkClean()
        End With
        Return True

SaveAsDAISYFile_Error:
        ' This is a file error.
        OCR.Assert(False, "SaveAsDAISYFile")
        Return False
    End Function

    ''' <summary>
    ''' The page number is stored as 0 when there is no current page. Str puts a leading space
    ''' before non-negative numbers, so 5 is stored as " 5". The note options are written only by a
    ''' save, so a page turn does not cut the document off from the default note options.
    ''' </summary>
    Private Sub SetDALNELIOFileTags(ByVal DocIndex As Short, Optional ByVal bNoteOptions As Boolean = True)
        Dim nPageNum As Short
        Dim doc As frmChildDoc = captureModule.Document(DocIndex)
        If (doc.CurrentPage IsNot Nothing) Then
            nPageNum = doc.CurrentPage.PageNumber
        Else
            nPageNum = 0
        End If

        ' Each call replaces the existing CurrentPage and PageNumberOffset values in the file tag
        ' rather than appending new ones.
        doc.DALNELIOFile.Tag = SetPropValueInTag(doc.DALNELIOFile.Tag, "CurrentPage", Str(nPageNum))
        doc.DALNELIOFile.Tag = SetPropValueInTag(doc.DALNELIOFile.Tag, "PageNumberOffset", Str(doc.nPageOffset))

        ' Both calls in this module use the default, so note options are written on every save
        ' made here.
        If bNoteOptions Then doc.SaveNoteOptionsToCurrentFile()
        doc.saveReviewChkSetting()
    End Sub

    Private Sub SaveAsTextPictureFile(ByVal FileName As String, ByVal Index As Short)
        FlushUserChanges(Index)

        With captureModule.Document(Index)
            ' Ask the user if they want to save to one page or to the end.
            If .CurrentSection.Pages.count > 1 Then
                ' Any answer other than Yes skips writing the text picture, and the save is reported
                ' as declined.
                varModule.msgRet = DALNELIOBox(GetMsg(1406), "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, False, 0)
                If varModule.msgRet <> MsgBoxResult.Yes Then
                    bTextSaveDeclined = True
                    Exit Sub
                End If
            End If

            Call SaveTextPicture(Index, FileName)
        End With
    End Sub

    Private Sub SaveAsTextFile(ByVal FileName As String, ByVal Index As Short)
        Dim TempName As String
        ' HTML gets the text control's HTML output; every other name but RTF and Word gets plain text.
        Dim nPlainType As Short = If(FileName Like "*.htm" Or FileName Like "*.html", 5S, 0S)

        FlushUserChanges(Index)

        With captureModule.Document(Index)
            If Not .CurrentSection Is Nothing Then
                ' Only untitled documents with images on the current section get the warning
                ' before saving as text.
                If (.bIsUntitled And .ContainsImages(.CurrentSection.Pages)) Then
                    varModule.msgRet = DALNELIOBox(GetMsg(1373), "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, False, 0)
                    If varModule.msgRet <> MsgBoxResult.Yes Then
                        bTextSaveDeclined = True
                        Exit Sub
                    End If
                End If
            End If

            ' Text already shown from a non-native file is saved straight from the text box.
            ' Otherwise the content is exported into the hidden box, saved, and the document is
            ' rebuilt around the saved text.
            If .IsDisplayingText And Not .FormFileIsDALNELIOFile Then
                If FileName Like "*.rtf" Then
                    Call TextBoxSaveFile(Index, FileName, 3)

                    Call .SetIsRTFText()
                ElseIf (FileName Like "*.doc") Or (FileName Like "*.docx") Then
                    Call TextBoxSaveFile(Index, FileName, 100)

                    Call .SetIsRTFText()
                Else
                    Call TextBoxSaveFile(Index, FileName, nPlainType)

                    Call .SetIsASCIIText()
                End If
            Else
                ' The box is hidden while it holds exported content and is shown again after
                ' CheckItems.
                .TextBox1.Visible = False
                If FileName Like "*.rtf" Then
                    .TextBox1.Text = ""
                    Call OCR.ExportRTFText(Index)
                    Call TextBoxSaveFile(Index, FileName, 3)
                    Call .SetIsRTFText()
                ElseIf (FileName Like "*.doc") Or (FileName Like "*.docx") Then
                    .TextBox1.Text = ""
                    Call OCR.ExportRTFText(Index)
                    Call TextBoxSaveFile(Index, FileName, 100)
                    Call .SetIsRTFText()
                Else
                    .TextBox1.Text = OCR.ExportASCIIText(Index)
                    Call TextBoxSaveFile(Index, FileName, nPlainType)
                    Call .SetIsASCIIText()
                End If

                ' Close and release the DALNELIOFile.
                .CloseFileSystemObjects()
                ' The old file, section and page objects are each released before being replaced,
                ' so the document holds only the new single-page file.
                If Not .DALNELIOFile Is Nothing Then
                    UnforcedComRelease(.DALNELIOFile)
                    .DALNELIOFile = Nothing
                End If
                ' Create a new page.
                .DALNELIOFile = frmInvisibleControls.PageManager1.CreateNewFile()
                .DALNELIOFile.SystemIsUsingCPC = bIsUsingCPC
                If Not .CurrentSection Is Nothing Then
                    UnforcedComRelease(.CurrentSection)
                    .CurrentSection = Nothing
                End If
                .CurrentSection = .DALNELIOFile.RootSection
                If Not .CurrentPage Is Nothing Then
                    UnforcedComRelease(.CurrentPage)
                    .CurrentPage = Nothing
                End If
                .CurrentPage = .CurrentSection.Pages.Add

                If FileName Like "*.rtf" Then
                    Call DisplayRTFText(FileName, False, Index)
                    TempName = TextBoxSaveTemp(Index, 3)
                    ' The saved RTF is reloaded into the box and copied into the new page, so the
                    ' page matches what was written.
                    .CurrentPage.CopyRTFTextToPage(TempName, True)
                ElseIf (FileName Like "*.doc") Or (FileName Like "*.docx") Then
                    ' For Word names the box already holds the exported RTF, so it is copied first
                    ' and only then is the display refreshed.
                    TempName = TextBoxSaveTemp(Index, 3)
                    .CurrentPage.CopyRTFTextToPage(TempName, True)
                    Call DisplayRTFText("", False, Index)
                ElseIf nPlainType = 5 Then
                    Call DisplayHTMLText(FileName, Index)
                    TempName = TextBoxSaveTemp(Index, 0)
                    .CurrentPage.CopyASCIITextToPage(TempName, True)
                Else
                    Call DisplayASCIIText(FileName, False, Index)
                    TempName = TextBoxSaveTemp(Index, 0)
                    .CurrentPage.CopyASCIITextToPage(TempName, True)
                End If
            End If

            Call .CheckItems()
            .TextBox1.Visible = True

            ' After this the document counts as a text document, so a later save as text takes the
            ' direct branch above.
            .FormFileIsDALNELIOFile = False

            .strFormFile = FileName

            .TextPages = TextBoxPages(Index)

            Call UpdatePageSelection(Index)
            Call .SetCaption(FileName)
        End With
    End Sub

End Module
