' Joins documents, saves page ranges, handles in-document links and stores feature-lock settings
' inside a document's tag. The three join routines share one pattern: they read the display names
' from strJoinFromFileName and strJoinToFileName, show a progress message, append the "from"
' content onto the "to" target, then add the target to the Quick Pick list. JoinKesFiles and
' SavePartialKESFile go through frmInvisibleControls.PageManager1 and release every COM file
' object they open before leaving. The lock-feature routines keep their data in the tag under
' DOC_LF_TAG: SaveLockFeaturesToDoc writes it, and DocContainsLockFeatures and
' ApplyDocLockFeatures read it back. The timed open and delete helpers retry for about ten seconds
' while another process holds the file.
Option Compare Text
Option Strict Off
Option Explicit On

Imports ATI.CDK.WPF
Imports System.IO
Imports System.Runtime.InteropServices
Imports K3LocalReadTheWebHost
Imports DALNELIO.PDFBookMarks
Imports K3Utilities
Imports System.Threading
Imports K3ContainerFiles.K3ContainerFiles

Partial Module fileModule
    ''' <summary>
    ''' Property key in a document's Tag string. SaveLockFeaturesToDoc writes the packed lock data
    ''' under this key, and DocContainsLockFeatures and ApplyDocLockFeatures read it from there.
    ''' </summary>
    Private Const DOC_LF_TAG As String = "WinV10DocLF"

    Public Sub JoinKesFiles(ByRef strFromPath As String, ByRef strToPath As String)
        'This sub handles any KES format file (HTM, KES, DAISY, possibly more in future)

        On Error GoTo HandleError

        Dim tFrom As FILESYSTEMLib.KESIFILE
        Dim tTo As FILESYSTEMLib.KESIFILE
        Dim strFromName As String
        Dim strToName As String
        Dim bitFailed As Boolean
        Dim strMessage As String

        ' bitFailed stays True only on the path where both files open, pass the protection checks
        ' and are appended. Blocked files and errors set it to False, which selects the failure
        ' message below.
        bitFailed = True
        strFromName = strJoinFromFileName
        strToName = strJoinToFileName
        strMessage = GetMsg(1392) & strFromName & GetMsg(1369) & strToName & "..."
        UpdateStatusDisplay(strMessage)

        ' The open-failure flag is checked right after each OpenFile call and is reset at the end
        ' of the sub, so the next join starts clear.
        boolJoinOpen = True
        tFrom = frmInvisibleControls.PageManager1.OpenFile(strFromPath, False, "")
        If boolJoinOpenFailed Then GoTo LaunchCatch

        If InStr(tFrom.Tag, "CopyProtected=True", CompareMethod.Text) Then
            DALNELIOBox(GetMsg(1491), "NADANADA", MB_OK, -1, False, frmFileJoin.Handle.ToInt32())
            bitFailed = False
            GoTo LaunchCatch
        End If
        ' Lockout is treated as a bit field where bit value 2 blocks joining. For example "3"
        ' gives 3 And 2 = 2 and the join is blocked, while "1" gives 0 and the join goes ahead. A
        ' non-numeric value makes CLng raise an error, which is handled at HandleError.
        If Len(GetPropValueFromTag(tFrom.Tag, "Lockout")) > 0 Then
            If CLng(GetPropValueFromTag(tFrom.Tag, "Lockout")) And 2 Then
                DALNELIOBox(GetMsg(1492), "NADANADA", MB_OK, -1, False, frmFileJoin.Handle.ToInt32())
                bitFailed = False
                GoTo LaunchCatch
            End If
        End If


        tTo = frmInvisibleControls.PageManager1.OpenFile(strToPath, False, "")
        If boolJoinOpenFailed Then GoTo LaunchCatch

        If InStr(tTo.Tag, "CopyProtected=True", CompareMethod.Text) Then
            DALNELIOBox(GetMsg(1491), "NADANADA", MB_OK, -1, False, frmFileJoin.Handle.ToInt32())
            bitFailed = False
            GoTo LaunchCatch
        End If
        If Len(GetPropValueFromTag(tTo.Tag, "Lockout")) > 0 Then
            If CLng(GetPropValueFromTag(tTo.Tag, "Lockout")) And 2 Then
                DALNELIOBox(GetMsg(1492), "NADANADA", MB_OK, -1, False, frmFileJoin.Handle.ToInt32())
                bitFailed = False
                GoTo LaunchCatch
            End If
        End If
        ' tFrom is appended onto tTo, then Flush writes the combined file to strToPath.
        tTo.Append(tFrom)
        tTo.Flush()

' Every exit passes through here, including blocked files and errors, so both COM file objects are
' released exactly once whatever happened.
LaunchCatch:
        If Not tFrom Is Nothing Then ForcedComRelease(tFrom)
        If Not tTo Is Nothing Then ForcedComRelease(tTo)
        boolJoinOpen = False

        If bitFailed And Not boolJoinOpenFailed Then
            'Add document to Quick Pick list.
            Dim fileName As New FileSystemQuickPick(strToPath)
            QuickPicks.UpdateQuickPickList(fileName)
            Dim fileInfo As FileSystemLoadedFileInfo = New FileSystemLoadedFileInfo(strToPath)
            AddLoadedFileInfo(fileInfo)
            strMessage = strFromName & GetMsg(1366) & strToName
            UpdateStatusDisplay(strMessage)
        Else
            strMessage = GetMsg(1387)
            UpdateStatusDisplay(strMessage)
        End If

        boolJoinOpenFailed = False

        Exit Sub

HandleError:
        bitFailed = False
        Assert(False, "fileModule::JoinKesFiles()")
        GoTo LaunchCatch
    End Sub

    Public Sub JoinColumnNotesFiles(ByRef strFromPath As String, ByRef strToPath As String)
        'This sub handles our proprietary Column Notes format, ".ktx"
        Dim strFromName As String
        Dim strToName As String
        Dim nDocTag As Short
        Dim strMessage As String

        ' The notes are appended into the active document's note data, so the sub returns without
        ' a message when no document is active.
        nDocTag = ActiveDocumentTag()
        If nDocTag <= 0 Then Exit Sub

        strFromName = strJoinFromFileName
        strToName = strJoinToFileName
        strMessage = GetMsg(1392) & strFromName & GetMsg(1369) & strToName & "..."
        UpdateStatusDisplay(strMessage)
        Document(nDocTag).notedata.AppendNoteFile(strToPath)
        'Add document to Quick Pick list.
        Dim fileName As New FileSystemQuickPick(strToPath)
        QuickPicks.UpdateQuickPickList(fileName)
        strMessage = strFromName & GetMsg(1366) & strToName
        UpdateStatusDisplay(strMessage)
    End Sub

    Public Sub JoinTextFiles(ByRef strFromPath As String, ByRef strToPath As String)
        Dim strFromName As String
        Dim strToName As String
        Dim bitFailed As Boolean
        Dim strAllText As String
        Dim strMessage As String

        bitFailed = True
        strFromName = strJoinFromFileName
        strToName = strJoinToFileName
        strMessage = GetMsg(1392) & strFromName & GetMsg(1369) & strToName & "..."
        UpdateStatusDisplay(strMessage)
        Try
            ' Chr(12) is a form-feed character. It separates the appended text from the existing
            ' text, and WriteAllText with append True adds it to the end of the target file.
            strAllText = Chr(12) & My.Computer.FileSystem.ReadAllText(strFromPath)
            My.Computer.FileSystem.WriteAllText(strToPath, strAllText, True)
            If bitFailed Then
                'Add document to Quick Pick list.
                Dim fileName As New FileSystemQuickPick(strToPath)
                QuickPicks.UpdateQuickPickList(fileName)
                strMessage = strFromName & GetMsg(1366) & strToName
                UpdateStatusDisplay(strMessage)
            Else
                strMessage = GetMsg(1387)
                UpdateStatusDisplay(strMessage)
            End If
        Catch ex As Exception
            Assert(False, "fileModule::JoinTextFiles()")
            bitFailed = False
            DALNELIOBox(GetMsg(1513), "", MB_OK, MB_ICONINFORMATION, False, 0)
        End Try


    End Sub

    Public Function SavePartialKESFile(ByRef strFileName As String, ByRef FirstPage As Short, ByRef LastPage As Short) As Boolean
        'call with explicit KES file name to create a new KES file
        'with the subset of pages corresponding to FirstPage...LastPage

        On Error GoTo LaunchCatch

        WaitPointers()
        SafeKill(strFileName)
        Dim tKES As FILESYSTEMLib.KESIFILE
        Dim tPageClct As FILESYSTEMLib.PAGECOLLECTION
        Dim i As Short
        Dim strSavedTempFileName As String
        Dim nDocTag As Short
        Dim strSavedPath As String
        Dim idx As Short
        Dim d As frmChildDoc
        nDocTag = ActiveDocumentTag()
        d = Document(nDocTag)

        ' DAISY and EPUB documents are copied into a new KES file. Other documents are saved in
        ' place under the new name, and their own file and temp names are restored afterwards.
        ' Either way the full document is written first, and the unwanted pages are cut later.
        If d.FormFileIsDaisyFile Or d.FormFileIsEPUBFile Then
            tKES = frmInvisibleControls.PageManager1.CreateNewFile
            tKES.filename = strFileName
            tKES.Copy(d.DALNELIOFile)
            EmbedAllImages(d.DALNELIOFile, tKES)
            ' PageNumberOffset keeps the original page numbering for the extract. For example
            ' FirstPage 3 with nPageOffset 0 gives 2, so the first kept page still shows as page
            ' 3.
            idx = FirstPage + d.nPageOffset - 1
            tKES.Tag = SetPropValueInTag(tKES.Tag, "PageNumberOffset", Str(idx))
            tKES.SaveFile()
            'need to flush this guy out of the collection, or later operations will
            'fail on the same filename.  This could happen if the user selects a few
            'pages to extract, and then again, etc.  We have seen instances where
            'the second extract process would fail.
            tKES.Close()
            UnforcedComRelease(tKES)
        Else
            strSavedTempFileName = d.DALNELIOFile.TempFileName
            strSavedPath = d.DALNELIOFile.filename
            ' The temp name is cleared so that SaveFile writes to strFileName. The saved names are
            ' put back right after, so the open document keeps its own path.
            d.DALNELIOFile.TempFileName = ""
            d.DALNELIOFile.filename = strFileName
            idx = FirstPage + d.nPageOffset - 1
            d.DALNELIOFile.Tag = SetPropValueInTag(d.DALNELIOFile.Tag, "PageNumberOffset", Str(idx))
            d.DALNELIOFile.SaveFile()
            d.DALNELIOFile.TempFileName = strSavedTempFileName
            d.DALNELIOFile.filename = strSavedPath
        End If

        d = Nothing
        tKES = frmInvisibleControls.PageManager1.OpenFile(strFileName, False, "")
        If tKES Is Nothing Then
            SavePartialKESFile = False
            ActivePointers()
            Exit Function
        End If

        tPageClct = tKES.RootSection.pages
        'remove unwanted pages
        While tPageClct.Count > LastPage
            tPageClct.Remove((tPageClct.Count))
        End While
        For i = FirstPage - 1 To 1 Step -1
            tPageClct.Remove(i)
        Next i

        ForcedComRelease(tPageClct)
        tPageClct = Nothing

        tKES.Flush()
        ForcedComRelease(tKES.RootSection)
        ForcedComRelease(tKES)
        tKES = Nothing
        ' DefragmentFile runs only after every reference to the file has been released.
        frmInvisibleControls.PageManager1.DefragmentFile(strFileName)

        'Add document to Quick Pick list.
        Dim fileName As New FileSystemQuickPick(strFileName)
        QuickPicks.UpdateQuickPickList(fileName)

        SavePartialKESFile = True
        ActivePointers()
        Exit Function

LaunchCatch:
        Assert(False, "fileModule::SavePartialKesFiles()")
        ' strSavedPath is set only once the in-place branch has started, so the document's names
        ' are restored only when they might have been changed.
        If Not d Is Nothing AndAlso Len(strSavedPath) > 0 Then
            d.DALNELIOFile.TempFileName = strSavedTempFileName
            d.DALNELIOFile.filename = strSavedPath
        End If
        SavePartialKESFile = False
        ActivePointers()
    End Function

    Public Function OpenWelcomeFile(ByVal FilePath As String) As Short
        'Added to open Welcome from Tipoftheday when a user manually changes
        'checkbox to show Welcome on open. Jan 3\07
        On Error GoTo LaunchCatch

        Dim rc As System.Drawing.Rectangle

        ' Returns the tag of the opened document, or 0 when the file is missing or fails to open.
        OpenWelcomeFile = 0
        If FileExists(FilePath) Then
            If OpenFile(FilePath, False, GetMsg(1485), False, False, True, False, False, False, "") > 0 Then
                OpenWelcomeFile = ActiveDocumentTag()
                If OpenWelcomeFile <= 0 Then Exit Function

                With Document(OpenWelcomeFile)
                    If gTipOfTheDay Then  'resize window to leave room, like a viewer - Jan 23\07
                        'make the child fill most of the window.
                        'Done on Tip of the day display or user launches Welcome during session suggesting toolbars.
                        rc = .Parent.Bounds
                        rc.Y = 0
                        rc.X = 0
                        rc.Width = rc.Width - GetSystemMetrics(SM_CXFRAME)


                        rc.Height = rc.Height - GetSystemMetrics(SM_CYFRAME)
                        .WindowState = FormWindowState.Normal
                        .Bounds = rc
                    End If

                    If gTextColor Then
                        If Not GetImageControlVisible(.ImageControl) Then
                            ' The selection must cover all the text for FontColor to take effect.
                            ' It is then collapsed to the start so the document opens with no text
                            ' selected.
                            With .TextBox
                                .SelLength = 0
                                .SelStart = 0
                                .SelLength = .TextLength ' to get newly opened document's text color.
                                .FontColor = ColorTranslator.FromOle(GetColor(gTextColor))
                                .SelLength = 0
                                .SelStart = 0
                            End With
                        End If
                    End If
                End With
            End If
        End If

        Exit Function

LaunchCatch:
        Assert(False, "OpenWelcomeFile")
        Resume Next
    End Function

    Public Sub CleanupTempFiles()
        'Removing any stray temp files that may have been left behind.
        Dim strTempFile As String

        ' Resume Next lets a file that cannot be deleted be skipped, so the loop goes on to the
        ' remaining matches.
        On Error Resume Next

        ' Dir with a pattern returns the first match, and each Dir() call with no argument returns
        ' the next one, ending with "". The same loop is run for the .tif, .tmp and .cpc patterns.
        strTempFile = Dir(gTempPath & "\KES*.tif")
        Do While strTempFile <> ""
            SafeKill(gTempPath & "\" & strTempFile)
            strTempFile = Dir()
        Loop

        strTempFile = Dir(gTempPath & "\KES*.tmp")
        Do While strTempFile <> ""
            SafeKill(gTempPath & "\" & strTempFile)
            strTempFile = Dir()
        Loop

        strTempFile = Dir(gTempPath & "\KES*.cpc")
        Do While strTempFile <> ""
            SafeKill(gTempPath & "\" & strTempFile)
            strTempFile = Dir()
        Loop
    End Sub

    ''' <summary>
    ''' Handles the opening of urls or links in the doc.
    ''' Urls to websites, a link to .HTM or .KES in the doc, or other links are handled here.
    ''' </summary>
    ''' <param name="DocTag"></param>
    ''' <param name="URL"></param>
    ''' <returns></returns>
    Public Function OpenURL(ByVal DocTag As Short, ByRef URL As String, ByVal sameDoc As Boolean) As Boolean
        Dim strDriveDir As String
        Dim strFileName As String
        Dim strMsg As String
        Dim bVerifySaveDoc As Boolean
        Dim strVerifySaveAllDocs As String
        strDriveDir = ""
        strFileName = ""
        On Error GoTo LaunchCatch
        ' With Option Compare Text these Like tests ignore case. The return value is set only in
        ' the file branches, so web links and unsupported links return False.
        If URL Like "http:*" Then
            ReadTheWeb(URL)  'open its URL in a floating window
        ElseIf URL Like "*.kes" Or URL Like "*.htm" Or URL Like "*.html" Then
            SplitPath(URL, strDriveDir, strFileName)
            ' A folder part that contains ":" is treated as an absolute path. Any other link is
            ' resolved against the folder of the document that holds it.
            If (Len(strDriveDir) > 0) And InStr(1, strDriveDir, ":", CompareMethod.Text) Then
                OpenURL = OpenFile(URL, False, "", False, False, False, False, False, False, "")
            Else
                SplitPath(Document(DocTag).strFormFile, strDriveDir, strFileName)
                If Len(strDriveDir) > 0 Then
                    strDriveDir = strDriveDir & "\"
                End If
                OpenURL = OpenFile(strDriveDir & URL, False, "", False, False, False, False, False, False, "")
            End If
        Else
            strMsg = Online.InsertAtWildCard("Cannot open ""%%"".", URL)
            DALNELIOBox(strMsg, "NADANADA", MB_OK, -1, False, 0)
        End If

        Exit Function

LaunchCatch:
        Assert(False, "OpenURL")
        Resume Next
    End Function

    Public Function DocContainsLockFeatures(ByVal DocTag As Short) As Boolean
        Dim varDocLFDes As String
        On Error GoTo LaunchCatch
        ' An empty or missing DOC_LF_TAG property means the document carries no lock features.
        DocContainsLockFeatures = False
        If Document(DocTag).DALNELIOFile Is Nothing Then Exit Function
        varDocLFDes = GetPropValueFromTag(Document(DocTag).DALNELIOFile.Tag, DOC_LF_TAG)
        If "" = varDocLFDes Then
            Exit Function
        Else
            DocContainsLockFeatures = True
        End If

        Exit Function

LaunchCatch:
        Assert(False, "Toolbars::DocContainsLockFeatures()")
        Resume Next
    End Function

    Public Sub SaveLockFeaturesToDoc(ByVal DocTag As Short)
        Dim strPackedData As String
        On Error GoTo LaunchCatch
        If Document(DocTag).DALNELIOFile Is Nothing Then Exit Sub

        ' The packed lock data is written into the tag, and MarkDirty makes sure it is saved with
        ' the document.
        strPackedData = PackLockFeatures()
        Document(DocTag).DALNELIOFile.Tag = SetPropValueInTag(Document(DocTag).DALNELIOFile.Tag, DOC_LF_TAG, strPackedData)
        Document(DocTag).MarkDirty()

        Exit Sub

LaunchCatch:
        Assert(False, "Toolbars::SaveLockFeaturesToDoc()")
        Resume Next
    End Sub

    Public Sub ApplyDocLockFeatures(ByVal DocTag As Short)
        Dim varDocLFDes As String
        On Error GoTo LaunchCatch

        If Not DocContainsLockFeatures(DocTag) Then Exit Sub

        varDocLFDes = GetPropValueFromTag(Document(DocTag).DALNELIOFile.Tag, DOC_LF_TAG)
        ' The locks are unpacked with the Document cause. bDocLFLoaded is then set, and
        ' DocLockFeaturesLoaded reports it.
        UnpackLockFeatures(varDocLFDes, FeatureLocks.LockCause.Document)
        bDocLFLoaded = True
        DALNELIOBox(GetMsg(1476), "NADANADA", MB_OK, -1, False, 0)

        Exit Sub

LaunchCatch:
        Assert(False, "Toolbars::ApplyDocLockFeatures()")
        Resume Next
    End Sub

    Public Function DocLockFeaturesLoaded() As Boolean
        On Error GoTo LaunchCatch
        DocLockFeaturesLoaded = bDocLFLoaded
        Exit Function

LaunchCatch:
        Assert(False, "Toolbars::DocLockFeaturesLoaded()")
        Resume Next
    End Function

    Public Function TimedFileOpenForInput(ByVal sFileName As String) As Short
        '10 seconds max

        Dim OldTimer As Integer
        Dim Success As Boolean
        Dim TimedOut As Boolean
        Dim bitAsked As Boolean
        Dim hfile As Short

        On Error GoTo LaunchCatch

        ' Returns a VB file number, or -1 when the file is missing or the time runs out. The
        ' caller must close a returned handle with FileClose.
        If Not FileExists(sFileName) Then
            TimedFileOpenForInput = -1
            Exit Function
        End If

        hfile = FreeFile()

        Success = False
        TimedOut = False
        ' Timer is the number of seconds since midnight. The loop retries the exclusive open
        ' (LockReadWrite) without pausing, until it succeeds or more than ten seconds have passed.
        OldTimer = CInt(DateAndTime.Timer)
        If OldTimer > 86399 - 10 Then 'wrap case, start over
            OldTimer = 0
        End If
        While Success = False And TimedOut = False
            On Error Resume Next
            Err.Clear()
            FileOpen(hfile, sFileName, OpenMode.Input, OpenAccess.Default, OpenShare.LockReadWrite)
            If Err.Number = 0 Then
                Success = True
            End If
            If Not Success Then
                If CInt(DateAndTime.Timer) - OldTimer > 10 Then
                    TimedOut = True
                End If
            End If
        End While
        ' The retry loop switched to Resume Next, so normal error handling is restored here.
        On Error GoTo LaunchCatch
        If TimedOut Then
            TimedFileOpenForInput = -1
        Else
            TimedFileOpenForInput = hfile
        End If

        Exit Function

LaunchCatch:
        Assert(False, "fileModule::TimedFileOpenForInput()")
        Resume Next
    End Function

    Public Function TimedFileDelete(ByVal sFileName As String) As Boolean
        'return False on failure

        Dim OldTimer As Integer
        Dim Success As Boolean
        Dim TimedOut As Boolean

        On Error GoTo LaunchCatch

        ' A file that does not exist counts as already deleted, so True is returned.
        If Not FileExists(sFileName) Then
            TimedFileDelete = True
            Exit Function
        End If

        ' At this point the read-only bit is known to be set, so Xor clears only that bit and
        ' keeps every other attribute.
        If GetAttr(sFileName) And FileAttribute.ReadOnly Then 'readonly
            SetAttr(sFileName, GetAttr(sFileName) Xor FileAttribute.ReadOnly)
        End If

        Success = False
        TimedOut = False
        OldTimer = CInt(DateAndTime.Timer)
        If OldTimer > 86399 - 10 Then 'wrap case, start over
            OldTimer = 0
        End If
        ' The delete is retried without pausing until it succeeds or about ten seconds have passed
        ' since the start, measured on Timer.
        While Success = False And TimedOut = False
            On Error Resume Next
            Err.Clear()
            Kill(sFileName)
            If Err.Number = 0 Then
                Success = True
            End If
            If Not Success Then
                If CInt(DateAndTime.Timer) - OldTimer > 10 Then
                    TimedOut = True
                End If
            End If
        End While
        On Error GoTo LaunchCatch
        If TimedOut Then
            TimedFileDelete = False
        Else
            TimedFileDelete = True
        End If

        Exit Function

LaunchCatch:
        Assert(False, "fileModule::TimedFileDelete()")
        Resume Next
    End Function

    Public Function BrowseForPath(ByVal OwnerhWnd As Integer) As String
        Dim tBI As BROWSEINFO
        Dim iPidl As Integer
        Dim strPath As String

        On Error GoTo LaunchCatch

        BrowseForPath = ""
        tBI.hOwner = OwnerhWnd
        ' Both buffers hold 260 characters. The path returned through them is cut at its first
        ' null character.
        tBI.pszDisplayName = New String(Chr(0), 260)
        tBI.lpszTitle = GetMsg(1378)
        tBI.ulFlags = 5 '0x0001 + 0x0004 'BIF_RETURNONLYFSDIRS + BIF_DONTGOBELOWDOMAIN
        iPidl = SHBrowseForFolder(tBI)
        ' A PIDL of 0 means the user cancelled, and "" is returned. Any other PIDL is freed with
        ' CoTaskMemFree after the path has been read from it.
        If iPidl = 0 Then Exit Function

        strPath = New String(Chr(0), 260)
        SHGetPathFromIDList(iPidl, strPath)
        BrowseForPath = Left(strPath, InStr(strPath, Chr(0)) - 1)
        CoTaskMemFree(iPidl)

        Exit Function

LaunchCatch:
        Assert(False, "fileModule::BrowseForPath()")
        Resume Next
    End Function

    Public Function FileExists(ByVal strName As String) As Boolean
        Return My.Computer.FileSystem.FileExists(strName)
    End Function

    Public Function AllowNewDraft() As Boolean
        Dim nDocTag As Short

        ' Returns True when there is no active document, when its image view is visible, or when
        ' it is read-only. It returns False only for an editable document showing text.
        AllowNewDraft = True

        nDocTag = ActiveDocumentTag()
        If nDocTag <= 0 Then Exit Function

        With Document(nDocTag)
            If .ImageControl.Visible Then
                Exit Function
            End If
            If .FileReadOnly Then Exit Function
        End With

        AllowNewDraft = False
    End Function

    ''' <summary>
    ''' Called when loading a document to determine which page to start with and to
    ''' what position in the text.
    ''' fileName = full path and file name of document
    ''' index = Document(index) is currently being loaded
    ''' NOTE: nDocTag is left at 0 in all cases in this sub. nDocTag is set by the calling function.
    ''' Trying to set its value here causes problems.
    ''' </summary>
    ''' <param name="fileName"></param>
    ''' <param name="index"></param>
    Public Sub SetCurrentPageAndPosition(ByVal fileName As String, ByVal index As String)

        If String.IsNullOrEmpty(fileName) Then Exit Sub
        'Get lastfileinfo object from saved list. Retrieve the page number and position to start at.
        If Document(index).bStillSettingUp Then
            Dim page As Short = 1
            Dim position As Short = 1
            page = PageInfo.GetCurrentPageFromList(fileName, Document(index).CurrentSection.Pages.count)
            position = PageInfo.GetPagePositionFromList(fileName)
            Document(index).CurrentPage = Document(index).CurrentSection.Pages(page)
            If position > 1 Then
                Document(index).gSelectStartWord = position
            End If
        End If
    End Sub
    ''' <summary> 
    ''' Returns True if there is an item of data in the KES file which requires conversion
    ''' to RTF, and will not survive the conversion.
    ''' This function does NOT check for font information causing data loss.
    ''' It is possible we will run into other cases of "data loss" when converting KES to RTF.
    ''' NOTE: checking for notes, bookmarks, sounds and concept maps.
    ''' </summary> 
    Private Function DALNELIOToRTFDataLoss(ByVal DocTag As Short) As Boolean
        ' Returns True as soon as any one of notes, bookmarks, sounds or a concept map is found,
        ' and False only when none is present.
        DALNELIOToRTFDataLoss = True
        If DocumentHasVisibleNotes(DocTag) Then Exit Function
        If frmBookmarks.DocumentHasBookmarks(DocTag) Then Exit Function
        If DocumentHasSounds(DocTag) Then Exit Function
        If DocumentHasConceptMap(DocTag) Then Exit Function

        DALNELIOToRTFDataLoss = False
    End Function

    Public Function BackUpOneLevel(ByRef strPath As String) As String
        'takes off one subfolder
        Dim strTemp As String

        ' A trailing backslash is dropped before searching for the last separator. For example
        ' "C:\a\b\" gives "C:\a\", and "C:\a" gives "C:\". For "C:\" no separator is found past
        ' the first character, so "C:" is returned.
        If Right(strPath, 1) = "\" Then
            strTemp = Left(strPath, Len(strPath) - 1)
        Else
            strTemp = strPath
        End If

        Dim iPos As Short = InStrRev(strTemp, "\")
        If iPos > 1 Then
            Return Left(strPath, iPos)
        Else
            Return strTemp                      'keep path where it is
        End If

    End Function

    Private Function UserOKsLongRec(docIdx As Short, strFile As String, ByRef nFirstPage As Short, ByRef nLastPage As Short) As Boolean
        Dim nBookmarks As Short
        Dim myDlg As frmImageRange
        Try
            InitOCREngine()
            ' nLastPage starts as the total page count. If the password request was cancelled, the
            ' routine stops without asking for a range.
            nLastPage = frmStartupControls1.ocrControl.CountPages(strFile)
            If frmStartupControls1.PasswordRequestCancelled() Then
                Return False
            End If

            ' The range dialog appears only for documents of two or more pages when no file was
            ' given on the command line. Otherwise every page is used, from 1 to the count.
            If nLastPage >= 2 And CommandLineInFile.Length < 1 Then
                'Default to asking user what pages to recognize
                nBookmarks = 0
                If PDFHasBookmarks(strFile) Then nBookmarks = PDFBookmarkCount()
                myDlg = New frmImageRange
                myDlg.fromPage = 1
                myDlg.toPage = nLastPage
                myDlg.maxPages = nLastPage
                myDlg.bHasBookmarks = (nBookmarks > 0)
                myDlg.ShowDialog()
                If Not myDlg.bRetVal Then Return False
                nFirstPage = myDlg.fromPage
                nLastPage = myDlg.toPage
                ShowMultiPageRecDisplay(nFirstPage, 0, nLastPage, True)
                ' When recognition starts after page 1, the document's page offset is set so page
                ' numbers match the source. For example starting at page 4 gives an offset of 3.
                If nFirstPage <> 1 Then Document(docIdx).nPageOffset = nFirstPage - 1
            Else
                nFirstPage = 1
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
            Return False
        End Try
        Return True
    End Function

    Public Function GetPDFBookmarks() As Global.DALNELIO.PDFBookMarks.BookMarkInfo()
        ' Returns the bookmarks cached by the last call to PDFHasBookmarks that read a PDF,
        ' whichever file that was.
        Return arrCachedMarks
    End Function
    Public Function PDFHasBookmarks(strFileName As String) As Boolean
        If Not ZipFile.ExtensionIs(strFileName, "pdf") Then Return False

        ' Bookmarks are read again only when the file name changes. A file that is not a PDF
        ' returns False and leaves the cache as it was.
        If strFileName <> strCachedFileName Then
            With New Global.DALNELIO.PDFBookMarks.PDFBookMarks
                arrCachedMarks = .GetBookMarkInfo(strFileName)
            End With
            strCachedFileName = strFileName
        End If

        If arrCachedMarks Is Nothing OrElse arrCachedMarks.Count = 0 Then Return False

        Return True
    End Function

End Module
