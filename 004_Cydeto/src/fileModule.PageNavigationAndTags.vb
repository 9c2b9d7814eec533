Option Compare Text
Option Strict Off
Option Explicit On


Imports Google.Apis.Drive.v3
Imports Google.Apis.Drive.v3.Data

Imports Newtonsoft
Imports Newtonsoft.Json

Imports ImageComboDropDownListBox
Imports KWSplash
Imports KWSWord
Imports K3ReadTheWebHost
Imports KUtils
Imports KcDirectorySelector
Imports System.IO
Imports System.Runtime.CompilerServices
Imports System.Runtime.InteropServices
Imports System.Web
Imports Infralution.Localization.Wpf
Imports System.Windows.Documents

Partial Module fileModule

    '<Digital Section Changes>
    Private Const ENCODED_SEMICOLON As String = "%|59|%"  'Changes the semicolon to represent the substring
    Private Const ENCODED_EQUALS As String = "%|61|%"     'Changes the equals sign to represent the substring

    Public Function GetUniqueFileNameInDir(ByVal FileDirectory As String, ByRef FileName As String, ByRef Extension As String, Optional ByRef Number As Short = 1) As String
        '-------------------------------------------------------------------------------------------------------------------
        'Purpose: Find a filename given a base directory that does not exist
        'Inputs: FileDirectory
        'returns: the unique filename
        '-------------------------------------------------------------------------------------------------------------------

        On Error GoTo ErrorHandler

        Dim sTempFile As String

        sTempFile = ""

        'just to be safe
        If Number = 0 Then
            Number = 1
        End If

        If Not DirExists(FileDirectory) Then
            Assert(False, "GetUniqueFileNameInDir: " & FileDirectory & " does not exist")
            ' With no such directory the name is built in gTempPath, not in the directory asked
            ' for.
            FileDirectory = gTempPath
        End If

        ' Adds Number, then the extension if one is given, to FileName and tries each suffix below
        ' 10000 until a name is not on disk.
        While Number < 10000
            sTempFile = FileDirectory & System.IO.Path.DirectorySeparatorChar & FileName & Number
            If Not String.IsNullOrEmpty(Extension) Then
                sTempFile = sTempFile & "." & Extension
            End If
            ' Number goes up before the existence test, so the caller's ByRef Number ends one past
            ' the suffix returned. Example: if K~T1.kbk exists and K~T2.kbk does not, the result
            ' is ...\K~T2.kbk and Number becomes 3.
            Number = Number + 1
            If Not FileExists(sTempFile) Then
                Exit While
            End If
        End While

        GetUniqueFileNameInDir = sTempFile

        Exit Function

ErrorHandler:
        Assert(False, "GetUniqueFileNameInDir")
        ' Errors are asserted and execution goes on at the next statement, so a name is still
        ' returned.
        Resume Next

    End Function

    Private Function GetBackupFileName() As String
        'Purpose: Calls GetUniqueDocFileName to return an appropriate filename
        'for the use of "Recovery" temporary files.

        Return GetUniqueDocFileName("K~T", "kbk", gBackupFileNumber)
    End Function

    ''' <summary>
    ''' The K~TS prefix also matches the K~T*.kbk search in RestoreBackupFiles, so kbk smoke-test
    ''' files are offered with ordinary backups. The ops files match neither search there.
    ''' </summary>
    Private Function GetSmokeTestFileName(ByVal isDaisy As Boolean) As String
        'Purpose: For Smoke Test type automated testing purposes we  need the ability
        ' to write to the files we are opening. When opening for editing, through the
        ' Recovery Manager, we need to use a temp name not the original file name.
        ' These files work just like the autobackup files and so piggy back on them.

        Return GetUniqueDocFileName("K~TS", If(isDaisy, "ops", "kbk"), gBackupFileNumber)
    End Function

    Public Sub GoToFirstPage(ByVal Index As Short)
        '-------------------------------------------------------------------------------------------------------------------
        'Purpose:  Goes to the first page of the document.  Locates the first page
        'Inputs:   Index - Array document number
        '               of the array.
        '-------------------------------------------------------------------------------------------------------------------
        With Document(Index)
            If .IsDisplayingText() Then
                .TextBox = .TextBox1
            End If
        End With
        GoToPage(Index, 1)
    End Sub

    Public Sub GoToLastPage(ByVal Index As Short)
        '-------------------------------------------------------------------------------------------------------------------
        'Purpose:  Goes to the last page of the document. Locates the Last page
        'Inputs:   Index - Array document number
        '               of the array.
        '-------------------------------------------------------------------------------------------------------------------
        'UPGRADE_WARNING: Couldn't resolve default property of object Document(Index). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        With Document(Index)
            ' TextBox.PageNumber counts from 0. Putting the caret at the end makes it report the
            ' last page, and the +1 turns it into the 1-based number GoToPage expects.
            If Not .FormFileIsDALNELIOFile And .IsDisplayingText() Then
                .TextBox.SelLength = 0
                .TextBox.SelStart = .TextBox.TextLength()
                GoToPage(Index, .TextBox.PageNumber + 1)
            Else
                If .IsDisplayingText() Then
                    .TextBox = .TextBox1
                End If
                'UPGRADE_WARNING: Couldn't resolve default property of object .CurrentSection.Pages. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                GoToPage(Index, CShort(.CurrentSection.Pages.count))
            End If
        End With
    End Sub

    Public Sub PageBack(ByVal Index As Short)
        '*** 08/21/2015 ***
        'We need to ensure that Document(INDEX) actually exists before we try to use it.  Otherwise
        'we get into a situation where we are checking Document(INDEX).FormFileIsDALNELIOFile with
        'INDEX being 6 or some value larger than the number of open Document tabs.
        'We have seen this issue before in other functions.
        If Not DocumentIsOpen(Index) Then Exit Sub
        '*** end 08/21/2015 ***

        On Error Resume Next
        With Document(Index)
            Select Case .GetDocView
                Case frmChildDoc.DOCVIEW.epubReader
                    .kEpubReader.PreviousPage()
                Case Else
                    If Not .FormFileIsDALNELIOFile And .IsDisplayingText() Then
                        ' Page 0 of the text box is the first page, so there is nothing before it.
                        If .TextBox.PageNumber = 0 Then
                            Exit Sub
                        End If
                        ' The 0-based index of the current page equals the 1-based number of the
                        ' page before it. Example: on index 3 (the fourth page) this goes to page
                        ' 3.
                        GoToPage(Index, .TextBox.PageNumber)
                    Else
                        If .IsDisplayingText() Then
                            .TextBox = .TextBox1
                        End If
                        ' On page 1 this asks for page 0. GoToPage raises that to 1 and then
                        ' stops, because it is already the current page.
                        GoToPage(Index, CShort(.CurrentPage.PageNumber - 1))
                    End If
            End Select
        End With
    End Sub

    Public Sub PageAhead(ByVal Index As Short)

        '*** 08/21/2015 ***
        'We need to ensure that Document(INDEX) actually exists before we try to use it.  Otherwise
        'we get into a situation where we are checking Document(INDEX).FormFileIsDALNELIOFile with
        'INDEX being 6 or some value larger than the number of open Document tabs.
        'We have seen this issue before in other functions.
        If Not DocumentIsOpen(Index) Then Exit Sub
        '*** end 08/21/2015 ***

        On Error Resume Next

        With Document(Index)
            Select Case .GetDocView
                Case frmChildDoc.DOCVIEW.epubReader
                    .kEpubReader.NextPage()
                Case Else
                    If Not .FormFileIsDALNELIOFile And .IsDisplayingText() Then
                        ' The last page is reached when the 0-based index plus one equals the page
                        ' count.
                        If (.TextBox.PageNumber + 1) = TextBoxPages(Index) Then
                            Exit Sub
                        End If
                        ' +1 gives the 1-based number of the current page and +2 the next.
                        ' Example: index 2 (the third page) goes to page 4.
                        GoToPage(Index, CShort(.TextBox.PageNumber + 2))
                    Else
                        If .IsDisplayingText() Then
                            .TextBox = .TextBox1
                        End If
                        ' Past the last page, GoToPage lowers the number to the page count, finds
                        ' it is the current page and stops.
                        GoToPage(Index, CShort(.CurrentPage.PageNumber + 1))
                    End If
            End Select

        End With


    End Sub

    '*******  9/26/13 - Moved bZoneEditForce up here so it could be called from other
    '          patrs of the module that need it (e.g. image panel just a bit less awkward.
    Public Sub GoToPage(ByVal Index As Short, ByVal PageNumber As Short, Optional ByVal bForce As Boolean = False, Optional ByVal bZoneEditForce As Boolean = False)
        '-------------------------------------------------------------------------------------------------------------------
        'Purpose:  Go to the desired page
        'Inputs:   Index - Array document number
        '               of the array.
        '          PageNumber - Page to go to
        '-------------------------------------------------------------------------------------------------------------------
        Dim DALNELIOPageNumber As Short
        Dim TempString As String
        Dim MaxPageNumber As Short
        Dim MsgRet As Short
        Dim OldDPI As Integer
        Dim cp As Object
        On Error GoTo ErrorHandler
        '*******  10/3/13 - Just use KWSLogData code so we can aggregate statistics for PC vs. mobile platform use
        If ZoneEditor.ZoneDoc = ActiveDocumentTag() Then
            ZoneEditor.ZoneAdjustFinish()
            ' The recursive calls below pass bZoneEditForce = True, so they skip the editor prompt
            ' and do the ordinary page change.
            If bZoneEditForce Then GoTo DoZoneEditorGotoPage
            ' A PageNumber of 0 or less skips the editor handling and falls through to the
            ' ordinary path, where it is raised to 1.
            If PageNumber > 0 Then
                If (ZoneEditor.ZonesOCRModified Or ZoneEditor.ZonesNoteModified Or ZoneEditor.ZonesNewModified Or ZoneEditor.ZonesSilenceModified) Then
                    ' ZoneEditorOff returns the user's Yes/No/Cancel answer about unsaved zone
                    ' changes.
                    varModule.msgRet = ZoneEditor.ZoneEditorOff()
                    If varModule.msgRet = MsgBoxResult.Yes Then
                        'User wanted to save the changes.
                        SaveZoneEditChangePages(Document(Index).CurrentPage.PageNumber, PageNumber)
                    ElseIf varModule.msgRet = MsgBoxResult.No Then
                        'User doesn't want to save the changes, so just flip the switch and Go to the PageNumber in the *GoToPage* routine.
                        GoToPage(Index, PageNumber, False, True)
                        ' The editor is switched back on only after the recursive call has shown
                        ' the new page.
                        ZoneEditor.ZoneEditorOn()
                    Else
                        'User cancelled the MsgBox, so just skip out
                    End If
                Else
                    'No change was made, so just flip the switch and Go to the PageNumber in the *GoToPage* routine.
                    ZoneEditor.ZoneEditorCleanup()
                    GoToPage(Index, PageNumber, False, True)
                    ZoneEditor.ZoneEditorOn()
                End If
                ' Logged for Yes, No and Cancel alike, and the routine ends here in all three
                ' cases.
                KWSLogDataPoint(KWSLogDataType.Ln419_GoToPage_ZoneChangeaPage, PageNumber.ToString)      '12.24.2019 Sc#121 Zone Layout changes to other pages should not be discarded.
                Exit Sub
            End If
        ElseIf HFEditor.HFDoc = ActiveDocumentTag() Then
            HFEditor.HFAdjustFinish()
            If bZoneEditForce Then GoTo DoZoneEditorGotoPage
            If PageNumber > 0 Then
                If HFEditor.HFsModified Then
                    HFEditor.SetHFEditorUICheck(False)
                    HFEditor.HFUpdate()
                End If
                HFEditor.HFEditorCleanup()
                ' Same pattern as the zone editor: clean up, change page through the forced path,
                ' then turn the header/footer editor back on.
                GoToPage(Index, PageNumber, False, True)
                HFEditor.HFEditorOn()
                Exit Sub
            End If
        End If

DoZoneEditorGotoPage:
        ' While the underlying text is being edited, EditOCR does the page change and none of the
        ' steps below runs. The page number is not clamped in that case.
        If bEditingUnderlyingText Then

            EditOCR.EditOCRChangePage(PageNumber)

            Exit Sub
        End If

        Reading.ExitReading()

        With Document(Index)
            Document(Index).ForceCloseStickyOrTextNoteEdit()

            If .OpenFootnoteIndex > 0 Then
                CloseFootnote(Index)
            End If
            CheckNoteStatus(Index)
            ExitImageAnimationModes(Index)
            On Error Resume Next    'Just in case.
            .Activate()
            Err.Clear()


            On Error GoTo ErrorHandler
            If Not .FormFileIsDALNELIOFile And .IsDisplayingText() Then
                ' Text documents get the number without the 1..page-count clamp below.
                TextBoxGoToPage(Index, PageNumber)
                Exit Sub
            End If

            ' Example with 5 pages: 0 becomes 1 and 7 becomes 5.
            If PageNumber < 1 Then       'Nothing selected in the box
                PageNumber = 1
            End If

            'UPGRADE_WARNING: Couldn't resolve default property of object .CurrentSection.Pages. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            MaxPageNumber = CShort(.CurrentSection.Pages.count)          ' *** added 12/10/10
            If PageNumber > MaxPageNumber Then
                PageNumber = MaxPageNumber
            End If

            ' The page box is updated before the same-page check, so it is refreshed even when the
            ' page does not change.
            Call SetTBPageNumber(PageNumber, .nPageOffset)
            ' DALNELIOPageNumber is the page to fall back to if the new page cannot be shown. It is
            ' the page being left, or a neighbour when no page is current. It is -1 when there is
            ' no other page.
            If .CurrentPage IsNot Nothing Then
                'Added 5/6/97
                If Not bForce Then
                    'UPGRADE_WARNING: Couldn't resolve default property of object .CurrentPage.PageNumber. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    If PageNumber = .CurrentPage.PageNumber Then Exit Sub ' Was this the "current" page?
                End If

                'INSERTED SPELLCHECK CODE
                FlushUserChanges(Index)
                If FootnoteIsOpen(Index) Then
                    CloseFootnote(Index)
                End If
                'END INSERTED SPELLCHECK CODE
                'Make a copy of the pageNumber that is about to become non-current
                'UPGRADE_WARNING: Couldn't resolve default property of object .CurrentPage.PageNumber. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                DALNELIOPageNumber = CShort(.CurrentPage.PageNumber)
            Else
                If PageNumber > 1 Then
                    DALNELIOPageNumber = CShort(PageNumber - 1)
                Else
                    If PageNumber < MaxPageNumber Then
                        DALNELIOPageNumber = CShort(PageNumber + 1)
                    Else
                        DALNELIOPageNumber = -1

                    End If
                End If
            End If

            UpdateStatusDisplay(GetMsg(1398) & CStr(PageNumber) & GetMsg(1370))
            ' The status text stays locked while the page loads. The lock is released after
            ' DisplayDALNELIOFilePage in both branches below.
            bLockStatusText = True
            .ImageControlRemoveAllAnnotations()
            'If the file is an image or doc file
            Call ClearImageControl(.ImageControl)
            'Release the current Page and Section objects.
            'UPGRADE_WARNING: Couldn't resolve default property of object .CurrentPage. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            If Not .CurrentPage Is Nothing Then
                ' The COM page is released at once instead of waiting for garbage collection of
                ' its runtime callable wrapper.
                ForcedComRelease(.CurrentPage)
                .CurrentPage = Nothing
            End If

            'UPGRADE_WARNING: Couldn't resolve default property of object .CurrentSection.Pages. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            .CurrentPage = .CurrentSection.Pages(PageNumber)

            ' After this, the page number is kept in the document tag as CurrentPage. Str(5) gives
            ' " 5", which SetPropValueInTag trims to "5".
            Call UpdatePageSelection(Index)
            'UPGRADE_WARNING: Couldn't resolve default property of object .DALNELIOFile.Tag. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            .DALNELIOFile.Tag = SetPropValueInTag(.DALNELIOFile.Tag, "CurrentPage", Str(PageNumber))

            ' The DPI in use before loading. Notes are re-annotated below only if the load changed
            ' it.
            OldDPI = GetImageDPI(.ImageControl)
            If PageContainsColorInfo(.CurrentPage) And Not bLoadColorAsBlackAndWhite Then
                'We will load the page in color.  Timing tests shows that is is
                'almost never faster to load the page at 150 dpi and then reload
                'at 300, so load at the max size unless we can see that we have
                'a high resolution color file image that will look better if we
                'load at 300.
                If GetHighResColor(.CurrentPage, False) Then
                    SetImageDPI(.ImageControl, 300)
                Else
                    SetImageDPI(.ImageControl, 150)
                End If
            Else
                ' Pages without colour, or colour loaded as black and white, are always loaded at
                ' 300 dpi.
                SetImageDPI(.ImageControl, 300)
            End If

            If Not DisplayDALNELIOFilePage(Index, False) Then
                ' With no fallback page there is nothing to offer, so the message is skipped.
                If DALNELIOPageNumber = -1 Then
                    GoTo KeepGoing
                End If
                TempString = GetMsg(1469) & PageNumber & GetMsg(1367) & DALNELIOPageNumber & GetMsg(1371) & PageNumber & GetMsg(1365)
                MsgRet = DALNELIOBox(TempString, GetMsg(1426) & PageNumber, tagArgs1.MB_YESNOCANCEL, MB_ICONERROR, False, 0)   '*** 4.12.2021  round 5 bug list #20  #Bug 028655
                ' Cancel stays on the failed page. Yes removes it and then goes to the fallback
                ' page. No goes to the fallback page and keeps the failed one.
                If MsgRet <> IDCANCEL Then
                    If MsgRet = IDYES Then
                        'UPGRADE_WARNING: Couldn't resolve default property of object .CurrentSection.Pages. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        cp = .CurrentSection.Pages
                        cp.Remove(PageNumber)
                        ' The Pages reference is released as soon as the removal is done.
                        UnforcedComRelease(cp)
                        cp = Nothing
                    End If
                    GoToPage(Index, DALNELIOPageNumber)
                End If
                bLockStatusText = False
                ClearStatusDisplay()
            Else
                ' The thumbnail marker moves only when the page was shown.
                .ThumbnailManager.SetCurrentPage(PageNumber)
                bLockStatusText = False
                ClearStatusDisplay()
                If .IsDisplayingPicture() Then  'Make the Picture Fit to whole page.
                    DoDefaultFit(gDefaultFit, True, Index)
                End If
            End If
            If GetImageDPI(.ImageControl) <> OldDPI Then
                AnnotateNotes(Index)
            End If
            GetThumbnail(Index)
            modTopLevel.HighlightDisplayForm.InvalidateMagPicture()
            'Bug 7578 The buffer overrun may occur with an in-process speak all. 12/18/08
            '        DEFECT NO 8372 : this should be first, motion
            autoSpellQueSpellCheck(Index)
KeepGoing:
        End With
        Exit Sub
ErrorHandler:
        Assert(False, "GoToPage")
        Resume Next
    End Sub

    ''' <summary>
    ''' With NoWarning = True the single-page guard, the marks check and the prompt are all skipped,
    ''' so the last page can be deleted.
    ''' </summary>
    Public Sub DeleteCurrentPage(Optional ByVal NoWarning As Boolean = False)
        '-------------------------------------------------------------------------------------------------------------------
        'Purpose:  Delete current page from the scan.
        'Inputs:   NoWarning - If true no warning dialog appears that it will delete the
        '               page.
        '-------------------------------------------------------------------------------------------------------------------
        On Error GoTo ErrorHandler
        Dim MsgRet As Short
        Dim CurPageNumber As Short
        Dim CurrentIndex As Short
        Dim cp As Object

        CurrentIndex = ActiveDocumentTag()

        ' Defaults to Yes so that a NoWarning call deletes without asking.
        MsgRet = vbYes
        If Not NoWarning Then
            'UPGRADE_WARNING: Couldn't resolve default property of object Document.CurrentSection.Pages. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            If Document(CurrentIndex).CurrentSection.Pages.count <= 1 Then
                ' The only page of a document is never deleted from the prompted path.
                DALNELIOBox(GetMsg(1380), "", MB_OK, MB_ICONEXCLAMATION, False, 0)
                Exit Sub
            End If
            If NotOKToDistroyMarks(CurrentIndex) Then Exit Sub


            MsgRet = DALNELIOBox(GetMsg(1481) & GetMsg(1376), "", MB_YESNO, MB_ICONEXCLAMATION, False, 0)
        End If

        cp = Nothing
        If MsgRet = MsgBoxResult.Yes Then
            'UPGRADE_WARNING: Couldn't resolve default property of object Document(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            With Document(CurrentIndex)
                Document(CurrentIndex).ImageControlRemoveAllAnnotations()
                'UPGRADE_WARNING: Couldn't resolve default property of object .CurrentPage.PageNumber. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                CurPageNumber = CShort(.CurrentPage.PageNumber)
                'UPGRADE_WARNING: Couldn't resolve default property of object .CurrentSection.Pages. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                cp = .CurrentSection.Pages
                ' Highlights and notes are removed while the page is still current, before it is
                ' released and taken out of the collection.
                Call DeleteAllHighlightsAndNotesOnCurrentPage(CurrentIndex)
                'Release the current page
                ForcedComRelease(.CurrentPage)
                .CurrentPage = Nothing
                cp.Remove(CurPageNumber)
                ' Example: deleting page 5 of 5 leaves 4 pages and shows page 4. Deleting page 2
                ' of 5 shows the new page 2.
                If CurPageNumber > cp.Count Then
                    CurPageNumber = CShort(cp.Count)
                End If
                ' 0 means no pages are left, which only a NoWarning call can cause.
                If (CurPageNumber <> 0) Then
                    GoToPage(CurrentIndex, CurPageNumber)
                Else
                    DisplayEmptyImage(True, CurrentIndex)
                End If
                'CR 14483
                'MarkClean removed 6/11/10
                .MarkExtraDirty()
            End With
        End If
        ' cp is set only when the deletion ran, and is released on that path.
        If Not cp Is Nothing Then
            UnforcedComRelease(cp)
            cp = Nothing
        End If
        Exit Sub

ErrorHandler:
        Assert(False, "DeleteCurrentPage")
        Resume Next
    End Sub

    ''' <summary>
    ''' Unlike DeleteCurrentPage this does not prompt, does not move to another page and does not
    ''' mark the document dirty. CurrentPage is left as Nothing.
    ''' </summary>
    Public Sub RemoveCurrentPage(ByVal Index As Short)
        '-------------------------------------------------------------------------------------------------------------------
        'Purpose:  Remove current page from the scan.
        'Inputs:   Index
        '-------------------------------------------------------------------------------------------------------------------
        On Error GoTo ErrorHandler
        Dim CurPageNumber As Short
        Dim cp As Object
        cp = Nothing

        With Document(Index)
            'NOTE: TechWrite *needs* custom command in scan program because it
            'needs to update scan program and convert this page to a different format supported by TechWrite.
            Document(Index).ImageControlRemoveAllAnnotations()
            'UPGRADE_WARNING: Couldn't resolve default property of object .CurrentPage.PageNumber. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            CurPageNumber = CShort(.CurrentPage.PageNumber)
            'UPGRADE_WARNING: Couldn't resolve default property of object .CurrentSection.Pages. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            cp = .CurrentSection.Pages
            Call DeleteAllHighlightsAndNotesOnCurrentPage(Index)
            'Release the current page
            If Not .CurrentPage Is Nothing Then
                ForcedComRelease(.CurrentPage)
                .CurrentPage = Nothing
            End If
            cp.Remove(CurPageNumber)
        End With
        If Not cp Is Nothing Then
            UnforcedComRelease(cp)
            cp = Nothing
        End If
        Exit Sub
ErrorHandler:
        Assert(False, "RemoveCurrentPage")
        Resume Next
    End Sub

    ''' <summary>
    ''' Runs two passes: K~T*.kbk backups, then K~T*.kbt smoke-test files. Each pass has one Yes/No
    ''' answer that applies to all its files.
    ''' </summary>
    Public Sub RestoreBackupFiles()
        '-------------------------------------------------------------------------------------------------------------------
        'Purpose:  Restore backup file(s) found in the \doc directory.
        '-------------------------------------------------------------------------------------------------------------------
        On Error Resume Next

        'Backup .kbk files use a K~T* signature.
        Dim recFileName As String = Dir(gDocPath & "\K~T*.kbk", vbNormal)
        Dim recFiles() As String
        Dim recFileCount As Short
        Dim iFile As Short
        ' All names are gathered before any file is opened or deleted, so those actions cannot
        ' disturb the Dir() enumeration. The array is 1-based and element 0 is unused.
        If Len(recFileName) > 0 Then
            recFileCount = 0
            Do
                recFileCount = recFileCount + 1
                ReDim Preserve recFiles(recFileCount)
                recFiles(recFileCount) = recFileName
                recFileName = Dir()
            Loop While Len(recFileName) > 0
            Dim sMessage As String = GetMsg(1404) & GetMsg(1488)
            Dim answer As Int32 = DALNELIOBox(sMessage, GetMsg(1428), MsgBoxStyle.YesNo, vbQuestion, False, 0)
            ' Kept True only while the recovered files are opened, and reset after the loop.
            gMaxDocsSuppressed = True
            For iFile = 1 To recFileCount
                Dim fileName As String = gDocPath & "\" & recFiles(iFile)

                If answer = MsgBoxResult.Yes Then
                    ' A return of 0 from OpenFile stops the loop. The remaining backups are
                    ' neither opened nor deleted.
                    If OpenFile(fileName, True, "", False, False, False, False, False, False, "") = 0 Then
                        Exit For
                    End If
                Else
                    ' The read-only bit is known to be set here, so Xor clears just that bit
                    ' before the file is deleted.
                    If (GetAttr(fileName) And FileAttribute.ReadOnly) Then
                        SetAttr(fileName, GetAttr(fileName) Xor FileAttribute.ReadOnly)
                    End If
                    'If Not legacy file system, kill response is ignored
                    Call SafeKill(fileName)
                End If

            Next
            gMaxDocsSuppressed = False
        End If

        '4/17/09 Added recovery of Smoke Test files.
        recFileName = Dir(gDocPath & "\K~T*.kbt", vbNormal)
        If Len(recFileName) <= 0 Then Exit Sub
        Dim answer2 As Int32 = DALNELIOBox(GetMsg(1405) & GetMsg(1488), GetMsg(1428), MsgBoxStyle.YesNo, vbQuestion, False, 0)

        ' The array and count are reset so the smoke-test pass does not reuse backup names.
        ReDim recFiles(0)
        recFileCount = 0
        Do
            recFileCount = recFileCount + 1
            ReDim Preserve recFiles(recFileCount)
            recFiles(recFileCount) = recFileName
            recFileName = Dir()
        Loop While Len(recFileName) > 0

        For iFile = 1 To recFileCount
            Dim fileName As String = gDocPath & "\" & recFiles(iFile)

            ' Any answer other than No opens the files.
            If answer2 <> MsgBoxResult.No Then
                ' Replace changes every ".kbt" in the full path, not only the extension.
                Dim strFileName As String = (fileName.Replace(".kbt", ".rtf"))
                My.Computer.FileSystem.RenameFile(fileName, System.IO.Path.GetFileName(strFileName))
                fileName = strFileName
                ' On success the document is made untitled so it is not tied to the recovery file,
                ' and that file is deleted. When OpenFile returns 0, the renamed .rtf stays on
                ' disk.
                If OpenFile(fileName, False, "", False, False, True, False, False, False, "") <> 0 Then
                    Document(ActiveDocumentTag()).SetCaption("")
                    Document(ActiveDocumentTag()).strFormFile = ""
                    If (GetAttr(fileName) And FileAttribute.ReadOnly) Then
                        SetAttr(fileName, GetAttr(fileName) Xor FileAttribute.ReadOnly)
                    End If
                    'If Not legacy file system, kill response is ignored
                    Call SafeKill(fileName)
                End If
            Else
                Call SafeKill(fileName)
            End If

        Next
    End Sub

    '---------------------------------------------------------------------------------
    ' handlers for more than one property in a tag string
    Private Function DecodeTagString(ByVal tag As String) As Dictionary(Of String, String)
        '---------------------------------------------------------------------------------
        'Purpose:  convert the DALNELIOFile.tag string into a dictionary<string, string> type - key value pair, 
        '          easier to manage.
        'Inputs:   tag as a string
        'Returns:  tag string in a Dictionary<string, string> data format. 
        'Modified: 11/01/2021 KI #74 - Break it down the "=" sign to see what the length is to adjust
        '          02/21/2021 #Bug 030487 - Check if this is string is not blank if it has "=" sign. 
        '          11/26/2021 Round 5 Bug List #10 - Bug 030490 removed OCTAL_CHARACTERS.
        '---------------------------------------------------------------------------------
        If String.IsNullOrEmpty(tag) Then Return New Dictionary(Of String, String)

        Dim dict As New Dictionary(Of String, String)
        ' Example: "CurrentPage=5;NOG;SCANNED=False" decodes to CurrentPage → "5" and SCANNED →
        ' "False". NOG is dropped because it has no "=".
        Dim properties = tag.Split(";"c)

        For Each strProp As String In properties
            'Check if the string is blank or not. 
            If String.IsNullOrEmpty(strProp) Then
                Continue For
            ElseIf Not strProp.Contains("=") Then
                Continue For
            End If

            ' A value with a raw "=" keeps only its first part. "A=b=c" decodes to A → "b", which
            ' is why EncodeTagData escapes "=".
            Dim values As String() = strProp.Split("="c)

            ' Values are trimmed but keys are not, so " A" and "A" are different keys.
            values(1) = values(1).Trim
            '*******  12/30/20 - Since we can't have octals in new designation, we need to replace the octal with semicolon/equals.
            If values(1).Contains(ENCODED_SEMICOLON) Then values(1) = values(1).Replace(ENCODED_SEMICOLON, ";")          '*******  12/30/20 - This accounts for storing the semicolon.
            If values(1).Contains(ENCODED_EQUALS) Then values(1) = values(1).Replace(ENCODED_EQUALS, "=")                '   ""   "" Account for the equals sign.
            ' A key that appears twice makes Add throw an ArgumentException. Key lookup is
            ' case-sensitive, because Dictionary uses its default comparer whatever Option Compare
            ' Text says.
            dict.Add(values(0), values(1))

        Next

        Return dict
    End Function

    Private Function EncodeTagData(ByRef tagData As Dictionary(Of String, String)) As String
        '---------------------------------------------------------------------------------
        'Purpose:  encode the dictionary tag string to a string <string, string> that works on the DALNELIOFile tag value string 
        'Inputs:   '<param name="tagData">Tag data object to encode</param>
        'Returns:  encoded string $"FILE_TAG=0;NOG;SCANNED=False;PICTUREFIT=TRUE;" 
        'Modified: 11/26/2021 Round 5 Bug List #10 - Bug 030490 removed OCTAL_CHARACTERS.
        '---------------------------------------------------------------------------------
        Dim tag As String = String.Empty

        ' A Nothing or empty dictionary encodes to "".
        If tagData IsNot Nothing AndAlso tagData.Count > 0 Then
            For Each key As String In tagData.Keys
                Dim val = tagData(key)
                ' Example: the value "a;b=c" is stored as "a%|59|%b%|61|%c", which DecodeTagString
                ' turns back into "a;b=c".
                If val.Contains(";") Then val = val.Replace(";", ENCODED_SEMICOLON)             '   ""   "" Account for the semicolon.
                If val.Contains("=") Then val = val.Replace("=", ENCODED_EQUALS)               '   ""   "" Account for the equals sign.
                tag += $"{key}={val};"                                                  '   ""   "" Build the proper string.
            Next
            ' Only the final ";" is removed, so an entry with an empty value ("K=") survives.
            tag = tag.TrimEnd(";"c)
        End If

        Return tag
    End Function


    ''' <summary>
    ''' The whole tag is decoded and rebuilt, so entries without "=" (such as NOG) and any trailing
    ''' ";" are lost on every call.
    ''' </summary>
    Public Function SetPropValueInTag(ByVal tag As String, ByVal propertyName As String, ByVal propertyValue As String) As String
        '---------------------------------------------------------------------------------
        'Purpose: This function adds or changes the value of the propertyName to the DALNELIOFile.tag
        'Inputs: tag, propertyname, propertyValue
        'Returns:  tag string with the new property & value
        '
        '08/20/2014 -  added tag.Trim()
        ' 09/25/2018 Remove tag.Trim() and added propertyValue.trim() when storing page in tag at SetPropValueInTag function
        '---------------------------------------------------------------------------------
        'This is going to replace ";" or "=" characters in the propertyValue
        If String.IsNullOrEmpty(propertyName) Then Return tag

        ' A name holding ";" or "=" could not be split back out of the encoded tag.
        If propertyName.Contains(";") OrElse propertyName.Contains("=") Then
            Throw New ArgumentException($"The propertyName '{propertyName}' contains a delimiter character - this is invalid!")
        End If

        Dim tagData = DecodeTagString(tag)                                  'If there is anything in the tag string to decipher, get rid of it.
        ' propertyValue must not be Nothing, since it is trimmed here.
        propertyValue = propertyValue.Trim
        If tagData.Keys.Contains(propertyName) Then                         'If the property name is already in the tag,
            tagData(propertyName) = propertyValue                           'assign it the new property value.  Otherwise
        Else
            tagData.Add(propertyName, propertyValue)                        'Create the property name and add in the value to the tag.
        End If

        Return EncodeTagData(tagData)                                       'Turn the value into a string and send it back to the kesifile.Tag.
    End Function

    ''' <summary>
    ''' Returns "" both when the property is missing and when its value is empty, so callers cannot
    ''' tell the two apart.
    ''' </summary>
    Public Function GetPropValueFromTag(ByVal tag As String, ByVal propertyName As String) As String
        '---------------------------------------------------------------------------------
        'Purpose: This function returns the value of a particular Property.
        'Inputs: tag, propertyName
        'Returns: the value of the keyValue pair
        'Modified: 02/18/2021 Bug #030484 - Added to return empty string if there is no tag name
        '---------------------------------------------------------------------------------

        'This is going to replace ";" or "=" characters in the propertyValue
        If String.IsNullOrEmpty(tag) OrElse String.IsNullOrEmpty(propertyName) Then Return String.Empty

        If propertyName.Contains(";") OrElse propertyName.Contains("=") Then
            Throw New ArgumentException($"The propertyName '{propertyName}' contains a delimiter character - this is invalid!")
        End If

        Dim tagData = DecodeTagString(tag)                                  'Decipher the DALNELIOFile.Tag.
        Dim propertyValue = String.Empty                                    'Get ready to put value in this field

        If tagData.ContainsKey(propertyName) Then propertyValue = tagData(propertyName)  'If field exists get the value
        Return propertyValue                                                'Return either an empty string or the property value

    End Function

    '------------------------------------------------------------------------------------
    'Added 12/08/99
    Public Function DeletePropFromTag(ByVal tag As String, ByVal propertyName As String) As String
        '---------------------------------------------------------------------------------
        'Purpose:  Delete the Property to delete (@Prop=K4~T). Moved here from
        '          frmChildDoc.vb Removed from scope of trashfile filters
        'Inputs:   tag, propertyName
        'Returns:  Tag string without the propertyName
        '---------------------------------------------------------------------------------

        Dim tagData = DecodeTagString(tag)                                  'Decipher the DALNELIOFile.tag

        ' When the key is absent the tag is returned exactly as given and is not rebuilt.
        If tagData.ContainsKey(propertyName) Then
            tagData.Remove(propertyName)
            tag = EncodeTagData(tagData)
        End If

        Return tag
    End Function

    '---------------------------------------------------------------------------------
    '</Digital Section Changes>

    Public Sub SetPageTagValue(ByRef Page As Object, ByRef PropName As String, ByRef Value As String)
        '---------------------------------------------------------------------------------
        'Purpose:
        'Inputs: Page, PropName, Value
        'Modifies the value of a particular property
        '---------------------------------------------------------------------------------
        'UPGRADE_WARNING: Couldn't resolve default property of object Page.Tag. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        Page.Tag = SetPropValueInTag(CStr(Page.Tag), PropName, Value)
    End Sub

    Public Function GetPageTagValue(ByRef Page As Object, ByRef PropName As String) As String
        '---------------------------------------------------------------------------------
        'Purpose:
        'Inputs: Page, Propname
        'Returns the value of a particular Property
        '---------------------------------------------------------------------------------
        'UPGRADE_WARNING: Couldn't resolve default property of object Page.Tag. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        GetPageTagValue = GetPropValueFromTag(CStr(Page.Tag), PropName)
    End Function

    ''' <summary>
    ''' Example: ";;A=1" returns "A=1". A string of only ";" returns "". strTag must not be Nothing.
    ''' </summary>
    Private Function RemoveExcessMarkers(ByVal strTag As String) As String
        '---------------------------------------------------------------------------------
        'Purpose:  Remove the leading markers ";" at the start of the string.
        'Inputs:   string
        'Returns:  String without leading markers ";".
        '---------------------------------------------------------------------------------

        Dim i As Integer
        Dim strChar As String
        Const DELIMETER As String = ";"
        Dim sReturnString As String = ""

        For i = 0 To strTag.Length - 1      '11/10/2021 ki #74 - One character, space or bracket is counted as one. It does not have to be in quotes.
            strChar = strTag(i)

            If strChar <> DELIMETER Then   '11/10/2021 ki #74 - One character, space or bracket is counted as one. It does not have to be in quotes.
                Exit For
            End If
        Next

        ' i passes the last index only when every character was ";".
        If Not i > strTag.Length - 1 Then
            sReturnString = strTag.Substring(i)
        End If

        Return sReturnString
    End Function

End Module
