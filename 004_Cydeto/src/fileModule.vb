Option Compare Text
Option Strict Off
Option Explicit On

Imports K3LocalReadTheWebHost
Imports System.IO

Partial Module fileModule
    Dim LastTipChosen As Int32 = 0

    Private Const TIP_DELIM As String = "^^^^^"
    Private Const TIP_WINDOW_Y As Short = 70
    Private Const TIP_WINDOW_HEIGHT As Short = 200
    Private Const TIP_WINDOW_WIDTH As Short = 400

    Private gBackupFileNumber As Short

    Public boolJoinOpen As Boolean
    Public boolJoinOpenFailed As Boolean

    Private mSuppressUniLibErrorDialog As Boolean = False
    Public nDisabledChildTag As Short


    Public Const UNINETPATHHACK As String = "**S3**"
    Public OpenAsReadOnly As Boolean
    Public bDoNotLogOpenFile As Boolean = False

    Public strUniPathToSave As String

    Dim bDocLFLoaded As Boolean
    Dim arrStrFilesToDelete() As String
    Dim arrStrFoldersToDelete() As String
    Private arrStrConvertables() As String
    Public boolConvertablesLoaded As Boolean

    Private Declare Function SHGetPathFromIDList Lib "shell32.dll" Alias "SHGetPathFromIDListA" (ByVal pIdl As Int32, ByVal pszPath As String) As Int32
    Private Declare Sub CoTaskMemFree Lib "ole32.dll" (ByVal pv_Renamed As Int32)
    Private Declare Function SHBrowseForFolder Lib "shell32.dll" Alias "SHBrowseForFolderA" (ByRef lpBrowseInfo As BROWSEINFO) As Int32

    Const MAX_PATH As Short = 260
    Dim strCachedFileName As String = ""
    Dim arrCachedMarks() As Global.DALNELIO.PDFBookMarks.BookMarkInfo


    ''' <summary>
    ''' Counts slots 1 through UBound(Document) whose DocState is not Deleted; slot 0 is never
    ''' counted. On an error the count reached so far is returned.
    ''' </summary>
    Function NumActiveDocuments() As Int32
        'Return the number of active (loaded, non-deleted) windows
        On Error GoTo Bye
        Dim I As Short
        Dim N As Int32
        N = 0
        Dim iMax As Short = UBound(Document)

        For I = 1 To iMax
            If DocState(I).Deleted Then
                'Do Nothing - document already unloaded
            Else
                N = N + 1
            End If
        Next I

        NumActiveDocuments = N
        Exit Function
Bye:
        NumActiveDocuments = N
    End Function

    ''' <summary>
    ''' Tag of the active MDI child, searched from slot 1. When none is active, falls back to
    ''' nDisabledChildTag if it is within the array and that slot is filled; otherwise 0.
    ''' </summary>
    Function ActiveDocumentTag() As Short
        'Return the tag of the document form of the form
        'that is currently active ... if no forms, return 0
        Dim I As Int32
        ActiveDocumentTag = 0
        If Document Is Nothing Then Exit Function

        Dim iMax As Int32 = Document.Length - 1
        For I = 1 To iMax
            If Document(I) Is Nothing = False AndAlso Document(I).MdiParent Is Nothing = False Then
                If Document(I).MdiParent.ActiveMdiChild Is Document(I) Then
                    ActiveDocumentTag = I
                    Exit Function
                End If
            End If
        Next I

        ' Both sides of And are evaluated, so UBound(Document) is read even when nDisabledChildTag
        ' is 0. Document is known to be non-Nothing here.
        If nDisabledChildTag > 0 And UBound(Document) >= nDisabledChildTag Then
            If Document(nDisabledChildTag) Is Nothing = False Then
                Return nDisabledChildTag
            End If
        End If

    End Function

    ''' <summary>
    ''' Same search and fallback as ActiveDocumentTag.
    ''' </summary>
    Function ActiveDocumentTag2() As Short
        'Return the tag of the document form of the form
        'that is currently active ... if no forms, return 0
        Dim I As Int32
        ActiveDocumentTag2 = 0
        If Document Is Nothing Then Exit Function

        Dim iMax As Int32 = Document.Length - 1
        For I = 1 To iMax
            If Document(I) Is Nothing = False AndAlso Document(I).MdiParent Is Nothing = False Then
                If Document(I).MdiParent.ActiveMdiChild Is Document(I) Then
                    ActiveDocumentTag2 = I
                    Exit Function
                End If
            End If
        Next I

        If nDisabledChildTag > 0 And UBound(Document) >= nDisabledChildTag Then
            If Document(nDisabledChildTag) Is Nothing = False Then
                Return nDisabledChildTag
            End If
        End If

    End Function

    ''' <summary>
    ''' Also True when documents are loaded but none is the active MDI child and no disabled-child
    ''' tag applies.
    ''' </summary>
    Function NoActiveDocument() As Boolean
        'If no form is active, or if the active
        'document is not loaded
        Return ActiveDocumentTag() <= 0

    End Function

    Function NoActiveDocument2() As Boolean
        'If no form is active, or if the active
        'document is not loaded
        Return ActiveDocumentTag2() <= 0

    End Function


    ''' <summary>
    ''' Any runtime error, such as DocState not yet sized, also yields False, because the function
    ''' value is never set on that path.
    ''' </summary>
    Function DocumentTagIsValid(ByVal Index As Short) As Boolean
        'Given a Tag, return a boolean indicating whether it 
        'points to a Document form that is active
        'Returns TRUE if Index>0, within range and not deleted
        'Returns FALSE otherwise
        On Error GoTo Bye
        If Index <= 0 Then Exit Function
        If Index > UBound(Document) Then Exit Function
        If DocState(Index).Deleted Then Exit Function
        Return True
Bye:
    End Function

    Sub CloseAllWindows(ByVal LexOnly As Boolean)
        'Close all loaded windows
        'If LexOnly=TRUE then just the lexicon windows
        'If LexOnly is false, then all windows
        On Error Resume Next
        Dim r As Short
        Dim strMsg As String

        If LexOnly Then 'speak the appropriate message
            r = 5394
            strMsg = GetMsg(r)
            SpeakButton(strMsg)
        Else
            r = 5393
            strMsg = GetMsg(r)
            SpeakButton(strMsg)
        End If

        Dim I As Short

        ' The spoken message comes before this check, so it is heard even when nothing is closed.
        ' With no active document, no window is closed even if others are loaded.
        If NoActiveDocument() Then Exit Sub

        ' On Error Resume Next lets a failing Close fall through, so updates are always switched
        ' back on below.
        bPreventGUIUpdates = True 'reset to false when done
        WaitPointers()

        Dim iMax As Short = UBound(Document)
        For I = 1 To iMax
            If DocState(I).Deleted Then
                'Do Nothing - document already unloaded
            Else
                If LexOnly = False Or (LexOnly And Document(I).IsDictionaryWindow) Then
                    Document(I).Close()
                End If

            End If
        Next I

        bPreventGUIUpdates = False
        ActivePointers()

    End Sub

    ''' <summary>
    ''' Returns 0 whenever no document is active, even if loaded documents exist, so the limit in
    ''' AllowAnotherDoc sees 0 in that state.
    ''' </summary>
    Function NumOpenDocs() As Short
        'Counts the documents that don't have the "deleted" flag set
        On Error GoTo Bye
        Dim I As Short
        NumOpenDocs = 0
        If NoActiveDocument() Then Exit Function
        Dim iMax As Short = UBound(Document)
        For I = 1 To iMax
            If DocState(I).Deleted = False Then
                NumOpenDocs = NumOpenDocs + 1
            End If
        Next
Bye:

    End Function

    Sub CleanUpFileMess()
        'deletes left over temp files under the temp dir
        DeleteIfExists(gTempPath, "KESTEMP.WAV") 'delete left over playback file
        DeleteIfExists(gTempPath, "KESTEMP*.WAV") 'delete left over playback file
        DeleteIfExists(gTempPath, "NewScan*.tif") 'delete left over scanned docs
        DeleteIfExists(gTempPath, "NewScanColor*.raw")  'delete left over color scans

    End Sub

    ''' <summary>
    ''' True unless 10 or more documents are open and the limit is not suppressed. The user may then
    ''' close all dictionary windows to make room; the count is not checked again afterwards.
    ''' </summary>
    Function AllowAnotherDoc() As Boolean
        '   Return:  TRUE - sufficient resources to add another document
        On Error GoTo ErrHandler

        Dim DocForm As Short
        Dim s1, s2 As String
        Dim r As Short
        Dim i, iLstIndex As Int32

        Dim DictWindowFound, Response As Boolean
        AllowAnotherDoc = True

        If NumOpenDocs() >= 10 And gMaxDocsSuppressed = False Then
            'try unloading the lexicon or thesaurus windows (1465)
            DictWindowFound = False
            Dim iMax As Short = UBound(Document)
            For DocForm = 1 To iMax
                ' Nothing slots are skipped here, whereas NumOpenDocs reads DocState only.
                If Document(DocForm) IsNot Nothing Then
                    If DocState(DocForm).Deleted = False And Document(DocForm).IsDictionaryWindow = True Then
                        DictWindowFound = True
                        Exit For
                    End If
                End If
            Next DocForm
            If DictWindowFound Then
                r = 1465
                s1 = GetMsg(r)
                r = 1415 'Unload Dictionary
                s2 = GetMsg(r)
                ' The third argument is the button set and the fourth the icon. The same values
                ' recur in every prompt below.
                i = MB_YESNO
                iLstIndex = MB_ICONQUESTION
                Response = False

                If DALNELIOBox(s1, s2, i, iLstIndex, Response, 0) = IDYES Then
                    'yes, unload those windows
                    CloseAllWindows(True)
                    AllowAnotherDoc = True
                Else
                    AllowAnotherDoc = False
                    Exit Function
                End If
            Else
                'there was no lex or thesaurus window open (1464):
                'message = We cannot open any more documents.
                r = 1464
                s2 = GetMsg(r)
                s1 = ""
                iLstIndex = MB_OK
                ' The variables are passed in swapped order below, so iLstIndex is the button set
                ' and i the icon.
                i = MB_ICONINFORMATION
                Response = False
                DALNELIOBox(s2, s1, iLstIndex, i, Response, 0)
                AllowAnotherDoc = False
                Exit Function
            End If

        End If

        Exit Function

ErrHandler:
        Response = False
        s1 = "AllowAnotherDoc"
        Assert(Response, s1)
        Resume Next


    End Function

    Sub CleanUpTempDALNELIOFiles()
        'Delete all unnecessary files created by the parser and remove K_ST*.* files.
        On Error Resume Next
        DeleteIfExists(gDocPath, "K~T*.KBK")
        SafeKill(gTempPath & "\result.htm")
        ' A log file larger than 200000 bytes is deleted outright, not trimmed.
        If FileLen(GetLogFile()) > 200000 Then 'Delete log file if it has gotten too big
            SafeKill(GetLogFile())
        End If

    End Sub

    ''' <summary>
    ''' FileName may contain * wildcards. A plain name is deleted only if it exists, while a pattern
    ''' deletes every match in FilePath. FilePath is given without a trailing backslash.
    ''' </summary>
    Private Sub DeleteIfExists(ByVal FilePath As String, ByVal FileName As String)
        'Kills a file if it already exists, otherwise does nothing
        On Error Resume Next
        Dim s As String

        If InStr(FileName, "*", CompareMethod.Text) < 1 Then
            s = FilePath & "\" & FileName
            If FileExists(s) Then 'Kill does not recognize *
                SafeKill(s)
            End If
        Else
            s = FilePath & "\" & FileName
            ' Dir returns bare names, so the folder is prefixed again before each delete. Dir()
            ' with no argument continues this same search, so no other Dir call may run inside the
            ' loop.
            s = Dir(s)
            Do While s <> ""
                s = FilePath & "\" & s
                SafeKill(s)
                s = Dir()
            Loop
        End If
    End Sub

    ''' <summary>
    ''' Shortens a path for display to about 30 characters plus ellipses. Names without a backslash,
    ''' or of 30 characters or fewer, are returned trimmed but otherwise unchanged.
    ''' </summary>
    Public Function MangleFileName(ByVal FullName As String) As String
        'If the folder is logical, we just want to show the file name
        'Otherwise, we want the last folder and the file name

        On Error GoTo Bye  'we just assume errors came from the error condtions at the end and return the name unchanged
        Const LONG_FOLDER As Int32 = 30
        Dim strFile, strPath As String
        Dim lSlashPos, I As Short

        FullName = Trim(FullName)
        If InStr(FullName, "\", CompareMethod.Text) < 1 Then 'First check for no backslashes
            MangleFileName = FullName
            Exit Function
        End If
        If Len(FullName) <= LONG_FOLDER Then
            MangleFileName = FullName
            Exit Function
        End If

        'locate last backslash
        lSlashPos = 0
        I = 1
        ' Leaves lSlashPos at the last backslash. The check above guarantees at least one, so
        ' strPath keeps its trailing backslash and strFile is empty when the name ends in a
        ' backslash.
        Do While I > 0
            I = InStr(I, FullName, "\", CompareMethod.Text)
            If I > 0 Then
                lSlashPos = I
                I = I + 1
            End If
        Loop
        strFile = Right(FullName, Len(FullName) - lSlashPos)
        strPath = Left(FullName, lSlashPos)
        ' The trailing backslash is removed before comparing, so gDocPath must be held without
        ' one. Option Compare Text makes the match case-insensitive.
        If Left(strPath, Len(strPath) - 1) = gDocPath Then
            'we're in the default "Win\Capture" folder - just show the file name
            If Len(strFile) >= LONG_FOLDER Then
                strFile = Left(strFile, LONG_FOLDER) & "..."
            End If
            MangleFileName = strFile
            Exit Function
        End If

        'Not in Capture folder. See if we need to shorten FILE name
        'In this case, we show the 2nd level folder only, not deeper ones
        If Len(strFile) >= LONG_FOLDER Then
            MangleFileName = "...\" & Left(strFile, LONG_FOLDER) & "..."
            Exit Function
        End If

        'OK, FILE name is short enough. See how many characters
        'we can put in for the FOLDER name

        Dim lFolderLength As Short
        ' Len(FullName) > 30 guarantees Len(strPath) > lFolderLength, so both Mid positions below
        ' are at least 1. Example: C:\Users\Reader\Projects\notes.txt (34 chars) gives strFile of
        ' 9, lFolderLength 21 and strPath of 25. Neither the 5th nor the 4th character of strPath
        ' is a backslash, so the result is ...\...sers\Reader\Projects\notes.txt.
        lFolderLength = LONG_FOLDER - Len(strFile)
        ' This character is the first one Right keeps, so a backslash here means the kept part
        ' already begins at a folder boundary.
        If Mid(strPath, (Len(strPath) - lFolderLength) + 1, 1) = "\" Then
            MangleFileName = "..." & Right(strPath, lFolderLength) & strFile
        ElseIf Mid(strPath, (Len(strPath) - lFolderLength), 1) = "\" Then
            'First char is a backslash - we can't squeeze just a bit more
            MangleFileName = "...\" & Right(strPath, lFolderLength) & strFile
        Else
            'Truncated on both ends. If there are backslashes in the middle
            'we'll show them. 6 characters: c:\...\
            MangleFileName = "...\..." & Right(strPath, lFolderLength) & strFile
        End If
        Exit Function
Bye:
        Assert(False, "MangleFileName")
        Resume Next
    End Function

    ''' <summary>
    ''' The result is empty when FullName ends in a backslash.
    ''' </summary>
    Public Function GetFileNameFromPath(ByVal FullName As String) As String
        'return just the name of the file, including the extension,
        'for example the 'c:\folderA\folderB\filename.ext' would become 'filename.ext
        'if no backslash was found, return the entire string

        On Error GoTo Bye  'we just assume errors came from the error condtions at the end and return the name unchanged
        Dim strFile As String
        Dim lSlashPos, I As Short

        FullName = Trim(FullName).Replace("/", "\") ' Mono's file dialogs join names with "/"
        If InStr(FullName, "\", CompareMethod.Text) < 1 Then 'First check for no backslashes
            GetFileNameFromPath = FullName
            Exit Function
        End If

        'locate last backslash
        lSlashPos = 0
        I = 1
        Do While I > 0
            I = InStr(I, FullName, "\", CompareMethod.Text)
            If I > 0 Then
                lSlashPos = I
                I = I + 1
            End If
        Loop
        strFile = Right(FullName, Len(FullName) - lSlashPos)
        GetFileNameFromPath = strFile
        Exit Function
Bye:
        Assert(False, "")
        Resume Next
    End Function

    Public Sub ForgetPageView()
        'Delete the page state of current document (scroll x & y, zoom %)
        'Do not change browse settings

        On Error GoTo Bye
        If NoActiveDocument() Then Exit Sub

        Dim r As Short
        Dim strMsg As String
        r = 5471
        strMsg = GetMsg(r)
        SpeakButton(strMsg)

        ' gReadDocTag is left pointing at the active document after this call.
        gReadDocTag = ActiveDocumentTag()
        With Document(gReadDocTag)
            If .IsDisplayingText() Then
                Exit Sub
            End If
            ' Only the application's own document files hold a page view. For other files an
            ' information box is shown and nothing changes.
            If .FormFileIsDALNELIOFile = False Then
                r = 1479  'This feature is not compatible
                'with WordScan and TextScan documents.
                strMsg = GetMsg(r)
                DALNELIOBox(strMsg, "", MB_OK, vbInformation, False, 0)
                Exit Sub
            End If
            ' Position and zoom are cleared together, so no partial view remains.
            .CurrentPage.XCoordinate = 0
            .CurrentPage.YCoordinate = 0
            .CurrentPage.Zoom = 0
            .MarkExtraDirty()
        End With

        r = 1409
        strMsg = GetMsg(r)
        UpdateStatusDisplay(strMsg)
        Exit Sub
Bye:
        Assert(False, "ForgetPageView")
        Resume Next

    End Sub

    ''' <summary>
    ''' Unlike ForgetPageView, no spoken message is given, and text-display mode exits silently.
    ''' </summary>
    Public Sub SavePageView()
        'Saves the current scroll position and zoom
        On Error GoTo Bye
        If NoActiveDocument() Then Exit Sub
        gReadDocTag = ActiveDocumentTag()
        Dim r As Short
        Dim strMsg As String
        With Document(gReadDocTag)
            If .IsDisplayingText() Then
                Exit Sub
            End If
            If .FormFileIsDALNELIOFile = False Then
                r = 1479  'This feature is not compatible
                'with WordScan and TextScan documents.
                strMsg = GetMsg(r)
                DALNELIOBox(strMsg, "", MB_OK, vbInformation, False, 0)
                Exit Sub
            End If
            ' Scroll position comes from the image control and zoom as a percentage; all three are
            ' stored together for the current page.
            .CurrentPage.XCoordinate = GetImageControlXScroll(.ImageControl)
            .CurrentPage.YCoordinate = GetImageControlYScroll(.ImageControl)
            .CurrentPage.Zoom = .DocZoomPercent
            .MarkExtraDirty()
        End With

        r = 1410
        strMsg = GetMsg(r)
        UpdateStatusDisplay(strMsg)
        Exit Sub
Bye:
        Assert(False, "SavePageView")
        Resume Next
    End Sub
    ''' <summary>
    ''' Returns True to abandon the export. Each applicable warning is shown in turn, and any answer
    ''' other than Yes (6) stops at that warning without showing later ones. Returns False only when
    ''' every applicable warning was accepted or none applied. gReadDocTag is left set to DocTag.
    ''' </summary>
    Private Function CheckDALNELIOToTXTDataLoss(ByVal DocTag As Short) As Boolean
        gReadDocTag = DocTag
        CheckDALNELIOToTXTDataLoss = True

        If DocumentHasFootNotes(DocTag) Then
            Dim r2 As Short
            Dim resp As Short
            Dim s1, s2 As String
            Dim i As Int32
            Dim iLstIndex As Int32
            Dim Response As Boolean

            r2 = 1454 '"Footnotes are not supported in text files and will be published in the body of the text file.  Continue?"
            s1 = GetMsg(r2)
            r2 = 1421  'WARNING!
            s2 = GetMsg(r2)
            i = MB_YESNO
            iLstIndex = MB_ICONQUESTION
            Response = False

            resp = DALNELIOBox(s1, s2, i, iLstIndex, Response, 0)
            If resp <> IDYES Then
                Exit Function
            End If
        End If
        If DocumentHasTextOrStickyNotes(DocTag) Then

            Dim r2 As Short
            Dim resp As Short
            Dim s1, s2 As String
            Dim i As Int32
            Dim iLstIndex As Int32
            Dim Response As Boolean


            r2 = 1458
            s1 = GetMsg(r2)
            r2 = 1425   'WARNING!

            s2 = GetMsg(r2)
            i = MB_YESNO
            iLstIndex = MB_ICONQUESTION
            Response = False
            resp = DALNELIOBox(s1, s2, i, iLstIndex, Response, 0)

            If resp <> IDYES Then
                Exit Function
            End If
        End If

        If frmBookmarks.DocumentHasBookmarks(DocTag) Then
            Dim r2 As Short
            Dim resp As Short
            Dim s1, s2 As String
            Dim i As Int32
            Dim iLstIndex As Int32
            Dim Response As Boolean

            r2 = 1451 '"Bookmarks are not supported in text files.  Bookmarks will be lost.  Continue?"
            s1 = GetMsg(r2)
            r2 = 1420   'WARNING!  Data Loss

            s2 = GetMsg(r2)
            i = MB_YESNO
            iLstIndex = MB_ICONQUESTION
            Response = False
            resp = DALNELIOBox(s1, s2, i, iLstIndex, Response, 0)


            If resp <> IDYES Then
                Exit Function
            End If
        End If

        If DocumentHasSounds(DocTag) Then
            Dim r2 As Short
            Dim resp As Short
            Dim s1, s2 As String
            Dim i As Int32
            Dim iLstIndex As Int32
            Dim Response As Boolean

            r2 = 1459 '"Attached sounds are not supported in text files.  Sounds will be transferred to WAV files.  Continue?"
            s1 = GetMsg(r2)
            r2 = 1424   'WARNING!
            s2 = GetMsg(r2)

            i = MB_YESNO
            iLstIndex = MB_ICONQUESTION
            Response = False
            resp = DALNELIOBox(s1, s2, i, iLstIndex, Response, 0)

            If resp <> IDYES Then
                Exit Function
            End If
        End If

        If DocumentHasConceptMap(DocTag) Then
            Dim r2 As Short
            Dim resp As Short
            Dim s1, s2 As String
            Dim i As Int32
            Dim iLstIndex As Int32
            Dim Response As Boolean


            r2 = 1450 '"Concept Maps are not supported in text files and will be deleted.  Continue?"
            s1 = GetMsg(r2)
            r2 = 1423   'WARNING!
            s2 = GetMsg(r2)

            i = MB_YESNO
            iLstIndex = MB_ICONQUESTION
            Response = False
            resp = DALNELIOBox(s1, s2, i, iLstIndex, Response, 0)

            If resp <> IDYES Then
                Exit Function
            End If
        End If

        CheckDALNELIOToTXTDataLoss = False

    End Function

    ''' <summary>
    ''' Same contract as the text check: True means the user declined a warning. isDOC only selects
    ''' the Word wording over the RTF wording; it is read, never assigned.
    ''' </summary>
    Private Function CheckDALNELIOToRTFDataLoss(ByVal DocTag As Short, ByRef isDOC As Boolean) As Boolean
        gReadDocTag = DocTag
        CheckDALNELIOToRTFDataLoss = True
        If DocumentHasVisibleNotes(DocTag) Then
            Dim r2 As Short
            Dim resp As Short
            Dim s1, s2 As String
            Dim i As Int32
            Dim iLstIndex As Int32
            Dim Response As Boolean

            If isDOC Then
                r2 = 1456 '"Notes are not supported in Word files and will be published in the body of the Word file.  Continue?"
                s1 = GetMsg(r2)
            Else
                r2 = 1457 '"Notes are not supported in RTF files and will be published in the body of the RTF file.  Continue?"
                s1 = GetMsg(r2)
            End If
            r2 = 1418  'Data loss warning
            s2 = GetMsg(r2)
            i = MB_YESNO
            iLstIndex = MB_ICONQUESTION
            Response = False
            resp = DALNELIOBox(s1, s2, i, iLstIndex, Response, 0)
            If resp <> IDYES Then
                Exit Function
            End If
        End If

        If frmHyperLink.DocumentHasHyperlinks(DocTag) Then
            Dim r2 As Short
            Dim resp As Short
            Dim s1, s2 As String
            Dim i As Int32
            Dim iLstIndex As Int32
            Dim Response As Boolean


            If isDOC Then
                r2 = 1498 '"Hyperlinks are not supported in Word files and will be transferred to Word files without links.  Continue?"
                s1 = GetMsg(r2)
            Else
                r2 = 1499 '"Hyperlinks are not supported in RTF files and will be transferred to RTF files without links.  Continue?"
                s1 = GetMsg(r2)
            End If

            r2 = 1420   '"WARNING!  Data Loss."
            s2 = GetMsg(r2)

            i = MB_YESNO
            iLstIndex = MB_ICONQUESTION
            Response = False
            resp = DALNELIOBox(s1, s2, i, iLstIndex, Response, 0)

            If resp <> IDYES Then
                Exit Function
            End If
        End If

        If frmBookmarks.DocumentHasBookmarks(DocTag) Then
            Dim r2 As Short
            Dim resp As Short
            Dim s1, s2 As String
            Dim i As Int32
            Dim iLstIndex As Int32
            Dim Response As Boolean

            If isDOC Then
                r2 = 1452 '"Bookmarks are supported in Word files, but not by this program, and will be lost.  Continue?"
                s1 = GetMsg(r2)
            Else
                r2 = 1453 '"Bookmarks are supported in RTF files, but not by this program, and will be lost.  Continue?"
                s1 = GetMsg(r2)
            End If
            r2 = 1420   'WARNING!
            s2 = GetMsg(r2)

            i = MB_YESNO
            iLstIndex = MB_ICONQUESTION
            Response = False

            resp = DALNELIOBox(s1, s2, i, iLstIndex, Response, 0)
            If resp <> IDYES Then
                Exit Function
            End If
        End If

        If DocumentHasSounds(DocTag) Then
            Dim r2 As Short
            Dim resp As Short
            Dim s1, s2 As String
            Dim i As Int32
            Dim iLstIndex As Int32
            Dim Response As Boolean

            If isDOC Then
                r2 = 1460 '"Sounds are not fully supported in Word files. You may be able to open the document in Word again, to access the sounds .  Continue?"
                s1 = GetMsg(r2)
            Else
                r2 = 1461  '"Sounds are not supported in RTF files, and will be transferred to RTF files without sounds. Continue?
                s1 = GetMsg(r2)
            End If
            r2 = 1419
            s2 = GetMsg(r2)

            i = MB_YESNO
            iLstIndex = MB_ICONQUESTION
            Response = False
            resp = DALNELIOBox(s1, s2, i, iLstIndex, Response, 0)
            If resp <> IDYES Then
                Exit Function
            End If
        End If

        If DocumentHasConceptMap(DocTag) Then
            Dim r2 As Short
            Dim resp As Short
            Dim s1, s2 As String
            Dim i As Int32
            Dim iLstIndex As Int32
            Dim Response As Boolean


            If isDOC Then
                r2 = 1448 '"Concept Maps are not supported in Word files and will be deleted.  Continue?"
                s1 = GetMsg(r2)
            Else
                r2 = 1449 '"Concept Maps are not supported in RTF files and will be deleted.  Continue?"
                s1 = GetMsg(r2)
            End If
            r2 = 1423

            s2 = GetMsg(r2)
            i = MB_YESNO
            iLstIndex = MB_ICONQUESTION
            Response = False
            resp = DALNELIOBox(s1, s2, i, iLstIndex, Response, 0)

            If resp <> IDYES Then
                Exit Function
            End If
        End If

        CheckDALNELIOToRTFDataLoss = False

    End Function
    ''' <summary>
    ''' True means the user declined one of the warnings; False means none applied or all were
    ''' accepted.
    ''' </summary>
    Private Function CheckDALNELIOToDAISYDataLoss(ByVal DocTag As Short) As Boolean
        'user is sending the document to Daisy - check to see if there is any danger of data loss

        gReadDocTag = DocTag

        If DocumentHasSounds(DocTag) Then
            Dim r2 As Short
            Dim resp As Short
            Dim s1, s2 As String
            Dim i As Int32
            Dim iLstIndex As Int32
            Dim Response As Boolean


            r2 = 10304 '"Sounds are not compatible with Daisy.  Sounds will be lost.  Continue?"
            s1 = GetMsg(r2)
            r2 = 1419

            s2 = GetMsg(r2)
            i = MB_YESNO
            iLstIndex = MB_ICONQUESTION
            Response = False
            resp = DALNELIOBox(s1, s2, i, iLstIndex, Response, 0)
            If resp <> IDYES Then
                Return True
            End If
        End If

        If DocumentHasConceptMap(DocTag) Then
            Dim r2 As Short
            Dim resp As Short
            Dim s1, s2 As String
            Dim i As Int32
            Dim iLstIndex As Int32
            Dim Response As Boolean


            r2 = 10305  '"Concept Maps are not supported in Daisy Talking Books and will be deleted.  Continue?"
            s1 = GetMsg(r2)
            r2 = 1423

            s2 = GetMsg(r2)
            i = MB_YESNO
            iLstIndex = MB_ICONQUESTION
            Response = False
            resp = DALNELIOBox(s1, s2, i, iLstIndex, Response, 0)

            If resp <> IDYES Then
                Return True
            End If
        End If

        Return False

    End Function


    ''' <summary>
    ''' Same contract as the other export checks. Notes are tested through Highlight here.
    ''' </summary>
    Private Function CheckDALNELIOToHTMLDataLoss(ByVal DocTag As Short) As Boolean
        gReadDocTag = DocTag


        If Highlight.DocumentHasVisibleNotes(DocTag) Then
            Dim r2 As Short
            Dim resp As Short
            Dim s1, s2 As String
            Dim i As Int32
            Dim iLstIndex As Int32
            Dim Response As Boolean

            r2 = 10306 '"Notes are not supported in HTML files and will be transferred to HTML without notes.  Continue?"
            s1 = GetMsg(r2)
            r2 = 1418  'Data loss warning
            s2 = GetMsg(r2)
            i = MB_YESNO
            iLstIndex = MB_ICONQUESTION
            Response = False
            resp = DALNELIOBox(s1, s2, i, iLstIndex, Response, 0)
            If resp <> IDYES Then
                Return True
            End If
        End If

        If DocumentHasSounds(DocTag) Then
            Dim r2 As Short
            Dim resp As Short
            Dim s1, s2 As String
            Dim i As Int32
            Dim iLstIndex As Int32
            Dim Response As Boolean

            r2 = 10307 '"Sounds are not supported in HTML files and will be transferred without sounds.  Continue?"
            s1 = GetMsg(r2)
            r2 = 1419
            s2 = GetMsg(r2)
            i = MB_YESNO
            iLstIndex = MB_ICONQUESTION
            Response = False
            resp = DALNELIOBox(s1, s2, i, iLstIndex, Response, 0)
            If resp <> IDYES Then
                Return True
            End If
        End If

        If DocumentHasConceptMap(DocTag) Then
            Dim r2 As Short
            Dim resp As Short
            Dim s1, s2 As String
            Dim i As Int32
            Dim iLstIndex As Int32
            Dim Response As Boolean

            r2 = 10308 '"Concept Maps are not supported in HTML files will be deleted.  Continue?"
            s1 = GetMsg(r2)
            r2 = 1423
            s2 = GetMsg(r2)
            i = MB_YESNO
            iLstIndex = MB_ICONQUESTION
            Response = False
            resp = DALNELIOBox(s1, s2, i, iLstIndex, Response, 0)
            If resp <> IDYES Then
                Return True
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' True only when the document has highlights and the user does not answer Yes.
    ''' </summary>
    Private Function CheckHighlightLoss(ByVal DocTag As Short) As Boolean
        'in kes to txt, highlights will be lost

        gReadDocTag = DocTag
        CheckHighlightLoss = True

        If DocumentHasHighlights(DocTag) Then

            Dim resp As Short
            Dim s1, s2 As String
            Dim i As Int32
            Dim iLstIndex As Int32
            Dim Response As Boolean

            Dim r2 As Short = 1455
            s1 = GetMsg(r2)
            r2 = 1422
            s2 = GetMsg(r2)
            i = MB_YESNO
            iLstIndex = MB_ICONQUESTION
            Response = False
            resp = DALNELIOBox(s1, s2, i, iLstIndex, Response, 0)

            If resp <> IDYES Then
                Exit Function
            End If

        End If

        CheckHighlightLoss = False
    End Function

    ''' <summary>
    ''' Pictures and documents without complex text never prompt. Yes keeps False so the export goes
    ''' on; No or Cancel return True. Any other reply value leaves False.
    ''' </summary>
    Public Function CheckRTFDataLoss(ByVal DocTag As Short) As Boolean
        'when writing to word or RTF we wipe out OLE (pictures)   tell user

        Dim bytResponse As Short
        CheckRTFDataLoss = False
        gReadDocTag = DocTag
        If Document(DocTag).IsDisplayingPicture Then
            Exit Function   'can't lose what's not there.
        End If
        If Document(DocTag).ContainsComplexText Then
            Dim s1, s2 As String
            Dim r2 As Short = 1463
            s1 = GetMsg(r2)
            r2 = 1416
            s2 = GetMsg(r2)
            bytResponse = DALNELIOBox(s1, s2, vbYesNoCancel, vbQuestion, False, 0)
            Select Case bytResponse
                Case vbYes
                    CheckRTFDataLoss = False
                Case vbNo
                    CheckRTFDataLoss = True
                Case vbCancel
                    CheckRTFDataLoss = True
            End Select
        End If

    End Function

    ''' <summary>
    ''' Prompts only for a picture with unsaved changes, using the same Yes/No/Cancel mapping as
    ''' CheckRTFDataLoss.
    ''' </summary>
    Private Function CheckDirtyPicture(ByVal DocTag As Short) As Boolean
        'if document is a picture and is dirty
        Dim bytResponse As Short

        CheckDirtyPicture = False
        With Document(DocTag)
            If .IsDisplayingPicture = False Then
                Exit Function
            End If
            If .IsDirty() Then
                Dim s1, s2 As String
                Dim r2 As Short = 1462
                s1 = GetMsg(r2)
                r2 = 1417
                s2 = GetMsg(r2)
                bytResponse = DALNELIOBox(s1, s2, vbYesNoCancel, vbQuestion, False, 0)

                Select Case bytResponse
                    Case vbYes
                        CheckDirtyPicture = False
                    Case vbNo
                        CheckDirtyPicture = True
                    Case vbCancel
                        CheckDirtyPicture = True
                End Select
            End If

        End With

    End Function

    ''' <summary>
    ''' EditorCode 1 opens the chosen file in Word; any other value uses WordPad. Only codes 0 and 1
    ''' speak a prompt.
    ''' </summary>
    Public Sub OpenWithEditor(ByVal EditorCode As Short)
        On Error GoTo Bye
        Dim editor As String
        Dim FileTypes As String
        Dim Filename As String
        Dim s2, s1 As String
        Dim r2 As Int16

        'vars used in dalnelio box
        If EditorCode = 0 Then
            r2 = 5564
            s2 = GetMsg(r2)
            SpeakButton(s2)
        ElseIf EditorCode = 1 Then
            r2 = 5563
            s2 = GetMsg(r2)
            SpeakButton(s2)
        End If

        ' The filter is a description, a separator and the patterns, ending with a trailing
        ' separator.
        FileTypes = SupportedFilesStr() & " (*.RTF; *.TXT; *.DOC; *.DOCX)|*.rtf;*.txt;*.doc;*.docx|"

        Filename = GetFile.FileDialog(GetFile.eDIALOG_TYPES.kOPEN_DLG, FileTypes, 0, "", "")

        ' Nothing is opened when no file name comes back.
        If Filename = "" Then
            Exit Sub
        End If

        If EditorCode = 1 Then
            OpenWithWord(Filename)
        Else
            editor = GetWordPadPath()
            ' Stripping assumes the closing quote is the last character. An empty path makes
            ' Substring throw, which goes to Bye.
            If editor.Substring(0, 1) = """" Then
                'remove quotes included in registry entry - we provide our own
                editor = editor.Substring(1, editor.Length - 2)
            End If

            If FileExists(editor) Then
                Dim Fullcmd As String
                'the paths may include spaces, so they are encased in quotes
                Fullcmd = """" & editor & """ " & """" & Filename & """"
                ' Shell returns at once without waiting for the editor to exit.
                Shell(Fullcmd, AppWinStyle.NormalFocus, False)
            Else
                GoTo BadEditor
            End If
        End If

        Exit Sub

' There is no Exit Sub after the assert, so any runtime error also falls through to the
' editor-not-found message below.
Bye:
        Assert(False, "OpenWithEditor")

BadEditor:
        r2 = 1482
        s1 = GetMsg(r2)
        s2 = ""

        DALNELIOBox(s1, s2, MB_OK, vbOKOnly Or vbCritical, False, 0)

    End Sub

    Public Function MSWordAvailable() As Boolean
        'Word is always reported as available
        On Error Resume Next
        MSWordAvailable = True
    End Function

    Public Function MSWordPadAvailable() As Boolean

        On Error Resume Next
        MSWordPadAvailable = (GetWordPadPath() <> "")

    End Function

    Public Function GetWordPadPath() As String
        Dim path As String
        On Error Resume Next
        ' Reads the default value of the WORDPAD.EXE App Paths key.
        path = GetRegistrySettingQuiet("SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\WORDPAD.EXE", "", "", True, True, False)
        ' The slicing below assumes the value starts with a quote followed directly by
        ' %ProgramFiles% (14 characters) and ends with a quote. Mid from 16 drops those first 15
        ' characters and Left drops the closing quote. Example: "%ProgramFiles%\Windows
        ' NT\Accessories\WORDPAD.EXE" becomes \Windows NT\Accessories\WORDPAD.EXE, which is
        ' appended to ProgramFilesDir, so the result carries no quotes.
        If InStr(path, "%programfiles%", CompareMethod.Text) > 0 Then
            path = Mid(path, 16)
            path = Left(path, Len(path) - 1)
            path = GetRegistrySettingQuiet("SOFTWARE\Microsoft\Windows\CurrentVersion", "ProgramFilesDir", "", True, True, False) & path
        End If
        Return path

    End Function

    ''' <summary>
    ''' Late-bound WordBasic automation, which needs Option Strict Off. Err is cleared first so the
    ''' check after CreateObject sees only its own failure.
    ''' </summary>
    Private Sub OpenWithWord(ByVal FileName As String)
        On Error Resume Next
        Err.Clear()
        Dim objWord As Object = CreateObject("Word.basic")
        If Err.Number <> 0 Then
            'word not installed
            objWord = Nothing
            Err.Clear()
            Dim r2 As Short = 1399
            Dim s1, s2 As String

            s1 = GetMsg(r2)
            s2 = ""

            DALNELIOBox(s1, s2, MB_OK, vbCritical Or vbOKOnly, False, 0)
            Exit Sub
        End If
        ' Word is made visible before the file is opened. The reference is released afterwards
        ' with no close call.
        objWord.AppShow()
        objWord.FileOpen(FileName)
        objWord = Nothing
    End Sub
End Module
