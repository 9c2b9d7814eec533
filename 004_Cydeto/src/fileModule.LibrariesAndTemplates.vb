' Opens documents from the local library, the network university library and the writing-templates
' folder, saves documents back to both libraries, converts input files to RTF or TIFF, and picks
' the first view shown for a newly opened document. The open routines share one pattern: call
' OpenFile, pass ActiveDocumentTag to PickInitialDocView, then rewrite strFormFile so later saves
' don't go back to the source folder. gOpenFilePath is saved before each dialog and restored
' afterwards. The module flags bClassicLit, nPasswordRequest and mSuppressUniLibErrorDialog pass
' state between OpenFileFromNetLibrary and GetFileFromUniLibAccessor. Option Compare Text makes
' the =, Like and InStr comparisons below case-insensitive.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.IO

Partial Module fileModule


    Public Sub PickInitialDocView(docTag As Short)
        Dim bFormHasConceptMap As Boolean
        Dim eDocView As frmChildDoc.DOCVIEW
        Dim thisDoc As frmChildDoc
        ' No view is chosen unless both the outline and brainstorm features are unlocked; the
        ' document then keeps whatever view it opened in.
        If Not FeatureLocks.gTTOutlineEnabled OrElse Not FeatureLocks.gTTBrainstormEnabled Then Return
        thisDoc = Document(docTag)
        ' LoadDocView returns the stored view and also reports through bFormHasConceptMap whether
        ' the file carries a concept map, which is checked before the stored view.
        eDocView = thisDoc.LoadDocView(bFormHasConceptMap)
        ' A concept map in the file takes precedence over the stored view: the map is loaded but
        ' the draft is shown.
        If bFormHasConceptMap Then
            thisDoc.LoadConceptMap()
            thisDoc.WTDraft()
        ElseIf eDocView = frmChildDoc.DOCVIEW.brainstorm Then
            ' The brainstorm and outline views both need the concept map loaded before they are
            ' shown, while the epub reader does not.
            thisDoc.LoadConceptMap()
            thisDoc.ShowDiagram()
        ElseIf eDocView = frmChildDoc.DOCVIEW.outline Then
            thisDoc.LoadConceptMap()
            thisDoc.ShowOutliner()
        ElseIf eDocView = frmChildDoc.DOCVIEW.epubReader Then
            thisDoc.ShowEpubReader()
        Else
            ' In the default view an open bibliography note ends the method, so the column note is
            ' reopened only when no bibliography note is open.
            If thisDoc.gBibliographyNoteOpened Then
                Return
            End If

            If bColNoteOpened Then
                Highlight.OpenColumnnote(docTag, False)
            End If
        End If
        thisDoc = Nothing
    End Sub


    ' Returns document ID (tag) of CURRENTLY OPEN tutorial tip file, otherwise -1
    Function TipWindowDocumentIndex() As Short
        Dim DocIndex As Short
        Dim thisDoc As frmChildDoc

        '     Don't loop thru any docs that may have been deleted but keep MDI child index
        On Error GoTo SearchError

        ' -1 is returned when no open document is a tip file, and also when an error occurs before
        ' a match, because the handler exits without changing the result.
        TipWindowDocumentIndex = -1

        ' The loop starts at 1, so slot 0 of Document is never inspected; slots flagged Deleted
        ' are skipped because their forms are no longer valid.
        For DocIndex = 1 To UBound(Document)
            If Not DocState(DocIndex).Deleted Then
                thisDoc = Document(DocIndex)
                If thisDoc.FormFileIsTipFile Then
                    TipWindowDocumentIndex = DocIndex
                    Exit For
                End If
                thisDoc = Nothing
            End If
        Next DocIndex

SearchError:
        Exit Function

    End Function

    ''' <summary>
    ''' Finds the .opf package file inside an extracted archive folder and returns its path relative
    ''' to that folder, starting with a backslash, or "" when none is found.
    ''' </summary>
    Public Function FindOPFPath(strZIPFldr As String) As String
        Dim strFiles() As String
        Dim strResult As String = "\"
        Dim strFilter As String = Path.GetExtension(strZIPFldr) + "\"
        Dim numFiles As Short

        ' The file arrays are used as 1-based, so an upper bound of 0 means the folder has no
        ' matching files.
        strFiles = GetSortedFilesFromZipFile(strZIPFldr + "\", OnlineBooksConstants.SortType.srtByAlphaNum, strFilter)
        If UBound(strFiles) = 0 Then
            'Check Subfolder
            Dim strDirs As String() = GetSortedFoldersFromZipFile(strZIPFldr + "\", strFilter)
            ' The search descends one level only when the top level is empty and holds exactly one
            ' subfolder. For example, a single folder OEBPS gives strResult "\OEBPS", and a match
            ' content.opf there gives "\OEBPS\content.opf".
            If UBound(strDirs) = 1 Then
                strResult = "\" + strDirs(1)
                strFiles = GetSortedFilesFromZipFile(strZIPFldr + strResult + "\", OnlineBooksConstants.SortType.srtByAlphaNum, strFilter)
            End If
        End If

        numFiles = UBound(strFiles)
        Dim bFound As Boolean = False
        For i As Short = 1 To numFiles
            ' The first file with the opf extension in alphanumeric order wins; any later ones are
            ' ignored.
            If (ExtensionIs(strFiles(i), "opf")) Then
                strResult = strResult + "\" + strFiles(i)
                bFound = True
                Exit For
            End If
        Next
        If Not bFound Then strResult = ""
        Return strResult
    End Function
    ''' <summary>
    ''' Returns the converter's result code and sets strOutFile to the RTF file it wrote, or to a
    ''' plain-text fallback file if only that was produced.
    ''' </summary>
    Private Function ConvertToRTF(ByRef strInFile As String, ByRef strOutFile As String) As Integer
        Dim strTextFile As String
        Dim strFolder As String = "", filename As String = ""
        On Error GoTo ConvertError

        ' The temporary name is rebuilt through SplitPath and Path.Combine, and the companion text
        ' name swaps the last four characters, so "C:\Tmp\ab12.rtf" pairs with "C:\Tmp\ab12.txt".
        strTextFile = CreateTempFileName("rtf")
        SplitPath(strTextFile, strFolder, filename)
        strOutFile = Path.Combine(strFolder, filename)
        strTextFile = Left(strOutFile, Len(strOutFile) - 4) & ".txt"

        ' Both output names are cleared first so the existence checks after conversion reflect
        ' only this run.
        If FileExists(strOutFile) Then
            SafeKill(strOutFile)
        End If

        If FileExists(strTextFile) Then
            SafeKill(strTextFile)
        End If

        ConvertToRTF = frmInvisibleControls.Convert.ConvertFileEx(strInFile, strOutFile, 0, frmInvisibleControls.Convert.RTFOutputIdentifier, intWordFlag)
        ' A negative result from the first attempt, which passes intWordFlag, triggers a second
        ' attempt with flags 0.
        If ConvertToRTF < 0 Then
            ConvertToRTF = frmInvisibleControls.Convert.ConvertFileEx(strInFile, strOutFile, 0, frmInvisibleControls.Convert.RTFOutputIdentifier, 0)
        End If

        ' When the RTF exists, the text file is removed. When only the text file exists, the
        ' caller is redirected to it; when neither exists, strOutFile keeps the missing RTF name.
        If FileExists(strOutFile) Then
            If FileExists(strTextFile) Then
                SafeKill(strTextFile)
            End If
        Else
            If FileExists(strTextFile) Then
                strOutFile = strTextFile
            End If
        End If

        Exit Function
ConvertError:
        Assert(False, "ConvertToRTF")
        ' Resume Next continues after the failing statement, so the cleanup checks below still run
        ' after an error.
        Resume Next

    End Function

    ''' <summary>
    ''' Converts a file to a temporary TIFF, runs text recognition on it and opens it as a picture
    ''' in document DocIndex. Returns True on a successful open and also for converter result 104.
    ''' </summary>
    Public Function ConvertToTIFF(ByRef strInFile As String, DocIndex As Short) As Boolean
        Dim strFile As String
        Dim msg As String
        Dim fcResult As Integer
        Dim nTopMargin, nBottomMargin As Short

        On Error GoTo ConvertError

        ConvertToTIFF = False
        ' The document is marked as a picture before converting, so it stays marked even if
        ' conversion fails.
        Document(DocIndex).SetIsPicture()

        WaitPointers()

        strFile = CreateTempFileName("tif")

        msg = GetMsg(1390) 'Converting welnemex format to tiff
        UpdateStatusDisplay(msg)

        WaitPointers()

        ' The third argument is passed to the converter unchanged.
        fcResult = frmInvisibleControls.Convert.ConvertFileToTIFF(strInFile, strFile, 100000)

        ' The conversion can take long enough for the document to go away, so the tag is checked
        ' again before anything touches it.
        If Not DocumentTagIsValid(DocIndex) Then 'user switched to another doc while we were trying to convert this one so get out
            msg = GetMsg(1383) 'Cannot open the active image in the conversion process.
            DALNELIOBox(msg, "NADANADA", MB_OK, -1, False, 0)
            If FileExists(strFile) Then SafeKill(strFile)
            Exit Function
        End If

        ClearStatusDisplay()

        If fcResult = 0 Then
            msg = GetMsg(1384) 'Creating text for your document.
            UpdateStatusDisplay(msg)

            bTwoPageMode = False

            InitOCREngine()
            ' UserOKsLongRec fills in the top and bottom margins used for recognition; if it
            ' declines, the TIFF is deleted and False is returned.
            If Not UserOKsLongRec(DocIndex, strFile, nTopMargin, nBottomMargin) Then
                SafeKill(strFile)
                Exit Function
            End If

            ' On success the TIFF is handed to OpenTextPictureFile instead of being deleted, and
            ' the method returns straight away.
            ConvertToTIFF = OpenTextPictureFile(strFile, True, True, DocIndex, nTopMargin, nBottomMargin)
            Exit Function

        ElseIf fcResult = 104 Then
            msg = GetMsg(1385)
            UpdateStatusDisplay(msg)
            ConvertToTIFF = True
        Else
            ClearStatusDisplay()
            ' Any other nonzero result is shown to the user with its numeric code placed between
            ' two messages, and False is returned.
            msg = GetMsg(1483) & fcResult & GetMsg(1360)
            DALNELIOBox(msg, "", MB_OK, vbInformation, False, 0)
        End If

        If FileExists(strFile) Then SafeKill(strFile)
        Exit Function

ConvertError:
        Assert(False, "ConvertToTIFF")
        Exit Function


    End Function

    ' In the case of TR data, pronunciations.srp is strictly local
    ' since it is not cached from the cloud. For all other data, the pron
    ' file lies alongside lessonX.srp and is the sole/only courseware file
    Private Sub CheckForLocalPronFiles(DocTag As Short, strFile As String)
        Dim digestedfilename As String = ""
        Dim filename As String = ""

        ' SplitPath puts the folder of strFile into digestedfilename, so the pron file is looked
        ' for in the same folder as strFile.
        SplitPath(strFile, digestedfilename, filename)
        filename = digestedfilename & "\pronunciations.srp"

        ' LocalPronFile is set only when the file exists; otherwise any earlier value on the
        ' document stays.
        If FileExists(filename) Then
            Document(DocTag).LocalPronFile = filename
        End If

    End Sub


    ''' <summary>
    ''' Lets the user pick a file from the installed local library, opens it as an untitled document
    ''' and points its save name at the user's own folder.
    ''' </summary>
    Public Sub OpenFromLibrary()

        Dim filterstr As String
        Dim strFile As String, strSavePath As String, strLibPath As String
        Dim intFindBackslash As Short, intNextBackslash As Short
        Dim msg As String
        On Error GoTo ErrorHandler

        If ProductExpired Then
            Exit Sub
        End If

        strSavePath = gOpenFilePath

        ' The library location comes from the common settings file; an empty value and a missing
        ' folder each get their own message.
        strLibPath = GetFromNamedPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Installed", "UniversalLibPath", "", SpecialFolder.gCommonSettingsFile)
        If strLibPath = "" Then 'There are no library files to be found!
            msg = GetMsg(1480)
            DALNELIOBox(msg, "", MB_OK, vbInformation, False, 0)
        ElseIf Not DirExists(strLibPath) Then
            msg = GetMsg(1443) 'Current library path "" ""  does not exist.  You need to load some files!
            DALNELIOBox(msg, "", MB_OK, vbInformation, False, 0)
        Else
            filterstr = FileFilterList()
            strFile = GetFile.FileDialog(GetFile.eDIALOG_TYPES.kOPEN_DLG, filterstr, 0, "", strLibPath)

            If strFile <> "" Then
                ' The dialog filter alone does not decide the type; the chosen file is checked
                ' again and rejected with a message.
                If Not IsSupportedFileType(strFile) Then
                    msg = GetMsg(1466) 'kw file format is not supported.
                    msgRet = DALNELIOBox(msg, "", MB_OK, vbExclamation, False, 0)
                Else
                    OpenFile(strFile, False, "", False, False, False, False, False, False, "")
                    PickInitialDocView(ActiveDocumentTag)
                    Document(ActiveDocumentTag).bIsUntitled = True
                    intNextBackslash = 1
                    intFindBackslash = 0
                    ' Finds the position of the last backslash. For "C:\Lib\Essay.kes" the matches
                    ' are at 3 and 7, so intFindBackslash is 7 and Right keeps the last 16 - 7 = 9
                    ' characters, "Essay.kes". A name without a backslash is kept whole.
                    Do While intNextBackslash > 0
                        intNextBackslash = InStr(intNextBackslash, strFile, "\", vbTextCompare)
                        If intNextBackslash > 0 Then
                            intFindBackslash = intNextBackslash
                            intNextBackslash = intNextBackslash + 1
                        End If
                    Loop
                    ' The library copy is renamed into the folder that was current before the
                    ' dialog, so Save writes there and never back into the library.
                    Document(ActiveDocumentTag).strFormFile = strSavePath & "\" & _
                        Right(strFile, Len(strFile) - intFindBackslash)
                End If
            End If
        End If

        ' Don't leave the current path set to the lib directory!
        gOpenFilePath = strSavePath
        ' The trailing slash is removed before ChDir so the saved folder is reused in the same
        ' form.
        TrimFinalSlash(gOpenFilePath)
        ChDir(gOpenFilePath)

        Exit Sub
ErrorHandler:
        Assert(False, "fileModule::OpenFromLibrary()")
        Resume Next

    End Sub

    ''' <summary>
    ''' Shows the university-library file dialog, opens the chosen file through
    ''' OpenFileFromNetLibrary and logs the open.
    ''' </summary>
    Public Sub OpenFromNetLibrary()

        On Error GoTo ErrorHandler

        If ProductExpired Then
            Exit Sub
        End If

        Dim frm As New frmUniFile

        With frm
            ' The dialog starts in gNetUniLibPath, which OpenFileFromNetLibrary updates, so it
            ' reopens where the last file came from.
            .InitialDirectory = gNetUniLibPath
            .FileName = ""
            .bSaveFile = False
            .bSaveInFolder = False
            .UserName = modKWS.KWSUserName
            .bSuperUser = False
            .bStudent = modKWS.KWSIsStudent
            .Filter = FileFilterList()
            .FilterIndex = 1

            .Owner = gMDIParent
        End With

        Dim frmChild As frmChildDoc
        ' AndAlso ensures the file is fetched only after OK, and the open is logged only if the
        ' fetch and open both succeed.
        If frm.ShowDialog = DialogResult.OK AndAlso OpenFileFromNetLibrary(frm.FileName, frm.UserName, frm.bReadOnly, False, False) Then

            frmChild = Document(ActiveDocumentTag)

            ' The logged name gets a fixed network-path prefix in front of the dialog's file name.
            KWSLogDataPoint(KWSDataPointID.OpenFromUniLibrary, "\\UNINETPATH" & frm.FileName)
            frmChild = Nothing
        End If
        frm.Dispose()
        Exit Sub

ErrorHandler:
        Dim bReply As Boolean
        bReply = False
        Assert(bReply, "fileModule::OpenFromNetLibrary()")
        Resume Next

    End Sub

    ''' <summary>
    ''' Downloads a library file to a unique temporary file, opens it, records it in the quick picks
    ''' and recent-files list, and sets the document's save name and library flag according to the
    ''' read-only and view-result options.
    ''' </summary>
    Public Function OpenFileFromNetLibrary(i_FileName As String, i_StudentName As String, i_bReadOnly As Boolean, i_bViewResult As Boolean, ignoreQuickPicks As Boolean) As Boolean
        Dim tempFileName As String
        Dim fileNameWithoutUniLibPrefix As String = modUniLib.RemoveUniLibPrefix(i_FileName)
        Dim tempFileNameBase As String

        tempFileName = fileNameWithoutUniLibPrefix

        ' The folder is stored before the type check, so even a rejected file changes where the
        ' next library dialog opens.
        gNetUniLibPath = IO.Path.GetDirectoryName(tempFileName)

        If Not IsSupportedFileType(fileNameWithoutUniLibPrefix) Then
            Dim msg As String = GetMsg(1466) 'kw file format is not supported.
            DALNELIOBox(msg, "", MB_OK, vbExclamation, False, 0)
            Return False
        End If

        ' Otherwise:  Get a temp file name
        ' Open the file from the net University library

        If i_bViewResult Then
            ' For a result view the student name is added to the base name, so copies for
            ' different students get different temporary names.
            tempFileNameBase = Path.GetFileNameWithoutExtension(fileNameWithoutUniLibPrefix) & i_StudentName
        Else
            tempFileNameBase = Path.GetFileNameWithoutExtension(fileNameWithoutUniLibPrefix)
        End If

        ' Substring(1) drops the leading dot, because GetUniqueTempFileName is given the extension
        ' without it.
        Dim extension As String = Path.GetExtension(fileNameWithoutUniLibPrefix).Substring(1)
        tempFileName = GetUniqueTempFileName(tempFileNameBase, extension)

        bClassicLit = False
        ' Files under the classic-literature path are fetched with a different access key, and the
        ' accessor's key is set back to UniLibAccessKey right after the fetch.
        If UniLibPathIsClassicLit(fileNameWithoutUniLibPrefix) Then
            bClassicLit = True
            UniLibSetClassicLitAccessKey()
        End If

        ' This code is now used for both normal and passworded files, so reset password request count.
        nPasswordRequest = 0
        ' Call fa.GetFile and if the file is password protected, pop up frmOpenFilePassword to prompt for
        ' password and attempt to open the file using that password.
        Dim bGotFile As Boolean = GetFileFromUniLibAccessor(fileNameWithoutUniLibPrefix, tempFileName, String.Empty)

        If bClassicLit Then
            UniLibAccessor.AccessKey = UniLibAccessKey
            bClassicLit = False
        End If

        ' The generic error is posted only when GetFileFromUniLibAccessor has not already told the
        ' user; the suppress flag is then reset for the next call.
        If Not bGotFile Then
            If Not mSuppressUniLibErrorDialog Then
                ' Post a dialog box indicating the error
                PostUniLibError(GetMsg(1503), True)
            End If
            mSuppressUniLibErrorDialog = False
            Return False
        End If

        ' Logging of the open is turned off only around this OpenFile call; the last argument
        ' passes the library path without its prefix.
        bDoNotLogOpenFile = True
        OpenFile(tempFileName, False, "", False, False, True, False, False, False, fileNameWithoutUniLibPrefix)   ' Load in the file without changing it's untitled state
        bDoNotLogOpenFile = False

        ' Update the File menu quick picks.
        If Not ignoreQuickPicks Then
            ' The quick-pick and recent-file entries store the original prefixed name together
            ' with the student and read-only options, so they can be reopened the same way.
            QuickPicks.UpdateQuickPickList(New UniversalLibraryQuickPick(i_FileName, i_StudentName, i_bReadOnly))
        End If

        ' Update the list of last files read (the most recently opened files.)
        LastFileReadModule.AddLoadedFileInfo(New UniversalLibraryLoadedFileInfo(i_FileName, i_StudentName, i_bReadOnly))

        ' Try to determine the initial document view for the caller, in case it is interested
        PickInitialDocView(ActiveDocumentTag)

        Dim strFormfilePath As String = GetMsg(9358) & "\" & i_StudentName
        With Document(ActiveDocumentTag)
            .bSaveToUniLib = True
            ' A read-only result view gets a plain file name that includes the student. Any other
            ' read-only open is marked untitled under a message-based folder plus the student
            ' name. A writable open keeps the library path so Save writes back to it.
            If i_bReadOnly Then
                ' We sort this out later...
                If i_bViewResult Then
                    .strFormFile = Path.GetFileNameWithoutExtension(fileNameWithoutUniLibPrefix) & i_StudentName & Path.GetExtension(fileNameWithoutUniLibPrefix)
                Else
                    .bIsUntitled = True
                    .strFormFile = "\" & strFormfilePath & "\" & Path.GetFileName(tempFileName)
                End If
            Else
                .strFormFile = fileNameWithoutUniLibPrefix
            End If
        End With

        ' The temporary download is deleted after OpenFile and the recent-file updates have run.
        SafeKill(tempFileName)

        OpenFileFromNetLibrary = True

        Exit Function
ErrorHandler:
        Dim bReply As Boolean
        bReply = False

        Assert(bReply, "fileModule::OpenFileFromNetLibrary()")
        Resume Next

    End Function

    ''' <summary>
    ''' Fetches a library file into fileName and keeps prompting for a password while the library
    ''' reports a missing or wrong one. Returns True only when a fetch succeeds.
    ''' </summary>
    Private Function GetFileFromUniLibAccessor(formFileName As String, fileName As String, password As String) As Boolean
        Dim bChr As Boolean
        Dim DialogMsg As String = ""

        bChr = UniLibAccessor.GetFile(formFileName, fileName, True, password)

        If Not bChr Then
            Dim nlsCode As String = ""
            Dim errMsg As String = ""
            UniLibAccessor.GetErrorMsg(nlsCode, errMsg)

            ' Each wrong password recurses with the newly entered one, so the prompt repeats until
            ' a fetch succeeds, the user cancels or an empty password is entered. nPasswordRequest
            ' counts the prompts.
            If errMsg.Contains("NEED_PASSWORD") OrElse errMsg.Contains("INCORRECT_DALNELIO_PASSWORD") Then
                ' Show the file open password dialog if needed.
                nPasswordRequest += 1
                frmOpenFilePassword.UseFilePasswordProperty = True
                frmOpenFilePassword.ShowDialog()
                If Not String.IsNullOrEmpty(frmOpenFilePassword.FilePassword) AndAlso Not gUserCancel Then
                    bChr = GetFileFromUniLibAccessor(formFileName, fileName, frmOpenFilePassword.FilePassword)
                    If Not bChr Then
                        frmOpenFilePassword.UseFilePasswordProperty = False
                    End If
                Else
                    ' On cancel or an empty password the error is reported here and
                    ' mSuppressUniLibErrorDialog is set, so OpenFileFromNetLibrary skips its own
                    ' error dialog.
                    bChr = False
                    frmOpenFilePassword.UseFilePasswordProperty = False
                    FileError(False, fileName, Err.Number, String.Empty)
                    ' User clicked Cancel on the dialog.
                    mSuppressUniLibErrorDialog = True
                End If
            ElseIf errMsg.Contains("UNRECOGNIZED_ENCRYPTION_SCHEME") Then
                ' File is encrypted with invalid key
                bChr = False
                ' An unrecognized encryption scheme is reported with the library's message and
                ' also suppresses the caller's dialog; any other failure returns False with no
                ' message here.
                FileError(False, fileName, Err.Number, errMsg)
                mSuppressUniLibErrorDialog = True
            End If
        End If

        Return bChr
    End Function


    ''' <summary>
    ''' Saves the active document into the installed local library folder, after the same path
    ''' checks used for opening, and then restores the current open path.
    ''' </summary>
    Public Sub SaveToLibrary()
        Dim intDocIndex As Short
        Dim strFilter As String
        Dim strFile As String, strSavePath As String, strLibPath As String
        Dim msg As String


        On Error GoTo ErrorHandler

        strSavePath = gOpenFilePath

        strLibPath = GetFromNamedPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Installed", "UniversalLibPath", "", SpecialFolder.gCommonSettingsFile)
        If strLibPath = "" Then 'There are no library files to be found!
            msg = GetMsg(1480)
            DALNELIOBox(msg, "", MB_OK, vbInformation, False, 0)
        ElseIf Not DirExists(strLibPath) Then
            msg = GetMsg(1443) 'Current library path "" ""  does not exist.  You need to load some files!
            DALNELIOBox(msg, "", MB_OK, vbInformation, False, 0)
        Else
            intDocIndex = ActiveDocumentTag()

            ' ActiveDocumentTag below 1 means no document is open.
            If intDocIndex < 1 Then 'no file
                msg = GetMsg(1470)
                DALNELIOBox(msg, "", MB_OK, vbInformation, False, 0)
            Else
                SaveFileAs(intDocIndex, "", False, strLibPath, False)
            End If
        End If

        gOpenFilePath = strSavePath
        Exit Sub
ErrorHandler:
        Assert(False, "fileModule::SaveToLibrary()")
        Resume Next

    End Sub

    ''' <summary>
    ''' Saves a document into the university library. It writes the file into a temporary staging
    ''' folder and then uploads every file found there. Returns True once the upload loop has run.
    ''' </summary>
    Public Function SaveToNetLibrary(ByVal bSaveAs As Boolean, Optional iDocTag As Short = 0, Optional strRestrictedPath As String = "") As Boolean
        ' Save current file to a path on the University's file server.
        Dim iActiveDocIndex As Short
        Dim strSaveAsFileName As String = ""
        Dim strStagingFolder As String = ""
        Dim strPathToSave As String
        Dim strStudentName As String

        SaveToNetLibrary = False

        ' This check runs before the error handler is set up, so a locked feature just shows a
        ' message and returns False.
        If Not FeatureLocks.gTTSaveLibEnabled Then
            ' not enabled, so don't do anything
            DALNELIOBox(GetMsg(10516), vbNullString, MB_OK, vbExclamation, False, 0)
            Exit Function
        End If

        On Error GoTo ErrorHandler

        ' A positive iDocTag picks that document; zero or a negative value falls back to the
        ' active document.
        If iDocTag > 0 Then
            iActiveDocIndex = iDocTag
        Else
            iActiveDocIndex = ActiveDocumentTag()
        End If

        If iActiveDocIndex < 1 Then 'no file
            DALNELIOBox(GetMsg(1470), "", MB_OK, vbInformation, False, 0)
            Exit Function
        End If

        gNetUniLibRestrictedPath = strRestrictedPath

        ' A plain Save needs an existing save name. Titled documents and column-notes files are
        ' staged under their current file name in a fresh temporary folder, and their library
        ' folder comes from that name. Otherwise strSaveAsFileName stays empty.
        If Not bSaveAs Then
            If String.IsNullOrEmpty(Document(iActiveDocIndex).strFormFile) Then
                Exit Function
            End If
            gNetUniLibPath = System.IO.Path.GetDirectoryName(Document(iActiveDocIndex).strFormFile)
            If Not Document(iActiveDocIndex).bIsUntitled Or Document(iActiveDocIndex).FileIsColumnNotesFile Then
                ' strUniPathToSave is not declared in this method; when bSaveAs is True it is not
                ' set here, so the upload uses its existing value.
                strUniPathToSave = RemoveUniLibPrefix(Path.GetDirectoryName(Document(iActiveDocIndex).strFormFile))
                ' UNIX-like operating systems don't generally prefix slash which implies current working directory, the way DOS/Windows does.
                If strUniPathToSave(0) <> "\"c Then strUniPathToSave = "\" & strUniPathToSave
                strStudentName = Path.GetFileName(Document(iActiveDocIndex).strFormFile)
                strSaveAsFileName = CreateTempFolder("DALNELIOUniNet")
                strStagingFolder = strSaveAsFileName
                strSaveAsFileName = Path.Combine(strSaveAsFileName, strStudentName)
            End If
        End If

        ' This call to SaveFileAs will use temporary directory created above
        If SaveFileAs(iActiveDocIndex, strSaveAsFileName, False, UNINETPATHHACK, True) <> 1 Then
            If strStagingFolder <> "" AndAlso DirExists(strStagingFolder) Then My.Computer.FileSystem.DeleteDirectory(strStagingFolder, Microsoft.VisualBasic.FileIO.DeleteDirectoryOption.DeleteAllContents)
            Return False
        End If

        strPathToSave = Path.GetDirectoryName(strSaveAsFileName)
        ' Each staged file is uploaded into the library folder under its own name and deleted
        ' locally afterwards. The document's save name ends up as the last file uploaded, and the
        ' first failed upload stops the loop after one error message.
        For Each strFile As String In Directory.GetFiles(strPathToSave)
            If Not UniLibAccessor.PutFile(strFile, strUniPathToSave & "\" & Path.GetFileName(strFile)) Then
                ' An error occurred, notify user
                PostUniLibError(GetMsg(10652), True)
                Exit For
            End If
            Document(iActiveDocIndex).strFormFile = strUniPathToSave & "\" & Path.GetFileName(strFile)
            Document(iActiveDocIndex).bSaveToUniLib = True  ' we are saving to uni lib from now on
            Document(iActiveDocIndex).strULPath = Document(iActiveDocIndex).strFormFile
            KWSLogDataPoint(KWSDataPointID.SaveToUniversalLibrary, Document(iActiveDocIndex).strFormFile)
            SafeKill(strFile)
        Next

        ' The staging folder is removed even if an upload failed, so a failed upload leaves no
        ' local copy.
        My.Computer.FileSystem.DeleteDirectory(strPathToSave, Microsoft.VisualBasic.FileIO.DeleteDirectoryOption.DeleteAllContents)

        Return True

ErrorHandler:
        Assert(False, "SaveToNetLibrary")
        Resume Next

    End Function


    ''' <summary>
    ''' Copies the RTF text of a chosen template into the current page of the active document.
    ''' Returns True only when a page received the text.
    ''' </summary>
    Public Function OpenFromTemplate() As Boolean
        Dim strFile As String, strSavePath As String, strTemplatePath As String, strFilter As String
        Dim ActiveDoc As Short
        Dim msg As String
        On Error GoTo ErrorHandler

        OpenFromTemplate = False

        If ProductExpired Then
            Exit Function
        End If

        strSavePath = gOpenFilePath
        strTemplatePath = SpecialFolder.gCommonDocPath & "\DALNELIO\Writing Templates"
        If Not DirExists(strTemplatePath) Then
            msg = GetMsg(1468)
            DALNELIOBox(msg, "", MB_OK, vbInformation, False, 0)
        Else
            ' Dir with the Directory attribute returns the first entry of any kind, so "" means
            ' the templates folder is empty.
            strFile = Dir(strTemplatePath & "\", FileAttribute.Directory)

            If strFile = "" Then
                msg = GetMsg(1468)
                DALNELIOBox(msg, "", MB_OK, vbInformation, False, 0)
            Else
                strFilter = SupportedFilesStr() & "RTF File (*.RTF)|*.rtf|"
                strFile = GetFile.FileDialog(GetFile.eDIALOG_TYPES.kOPEN_DLG, strFilter, 0, "", strTemplatePath)


                If strFile <> "" Then
                    If Not IsSupportedFileType(strFile) Then
                        msg = GetMsg(1466) 'kw file format is not supported.
                        msgRet = DALNELIOBox(msg, "", MB_OK, vbExclamation, False, 0)
                    Else
                        ActiveDoc = ActiveDocumentTag()
                        ' No document or no current page means nothing is copied and False is
                        ' returned, although the dialog was already shown.
                        If ActiveDoc > 0 Then
                            If Document(ActiveDoc).CurrentPage IsNot Nothing Then
                                Document(ActiveDoc).CurrentPage.CopyRTFTextToPage(strFile, False)

                                DisplayDALNELIOFilePage(ActiveDoc, True)
                                OpenFromTemplate = True
                            End If
                        End If

                    End If
                End If
            End If
        End If

        gOpenFilePath = strSavePath
        TrimFinalSlash(gOpenFilePath)
        ChDir(gOpenFilePath)

        Exit Function
ErrorHandler:
        OpenFromTemplate = False
        Assert(False, "fileModule::OpenFromTemplate()")
        Resume Next

    End Function
    ''' <summary>
    ''' Opens a chosen template as a new dirty document. When a new draft is not allowed, the active
    ''' document is closed first; its concept map is carried over and its original file name is
    ''' kept.
    ''' </summary>
    Public Sub OpenFromTemplateKes()
        Dim strFile As String, strSavePath As String, strTemplatePath As String, strFilter As String
        Dim strOldFile As String, strOldConceptMap As String, strFirstFile As String
        Dim iLoop As Short, intNextBackslash As Short, intFindBackslash As Short
        Dim i As Integer
        Dim bHadFile As Boolean
        Dim bFileHasConceptMap As Boolean

        Dim strUniFile As String
        Dim resp As Short
        Dim msg As String
        Dim strUseThisDir As String = ""

        On Error GoTo ErrorHandler

        If ProductExpired Then
            Exit Sub
        End If

        strSavePath = gOpenFilePath
        strTemplatePath = SpecialFolder.gCommonDocPath & "\DALNELIO\Writing Templates"
        If Not DirExists(strTemplatePath) Then
            msg = GetMsg(1468)
            DALNELIOBox(msg, "", MB_OK, vbInformation, False, 0)
        Else
            strFile = Dir(strTemplatePath & "\", FileAttribute.Directory)

            If strFile = "" Then
                msg = GetMsg(1468)
                DALNELIOBox(msg, "", MB_OK, vbInformation, False, 0)
            Else
                strFilter = SupportedFilesStr() & "KES File (*.KES)|*.kes|"

                strFile = GetFile.FileDialog(GetFile.eDIALOG_TYPES.kOPEN_DLG, strFilter, 0, "", strTemplatePath)

                If strFile <> "" Then
                    If Not IsSupportedFileType(strFile) Then
                        msg = GetMsg(1466) 'kw file format is not supported.
                        msgRet = DALNELIOBox(msg, "", MB_OK, vbExclamation, False, 0)
                    Else
                        i = ActiveDocumentTag()
                        strOldConceptMap = ""
                        strUniFile = ""
                        bHadFile = False
                        strFirstFile = ""

                        ' Before the active document is closed, its concept map is saved to a
                        ' temporary file and the name of its source file is recorded. For a native
                        ' file the name comes from the file object, otherwise from strFormFile.
                        If Not AllowNewDraft() Then
                            With Document(i)
                                If .FileHasConceptMap Or .ConceptMapPresent Then
                                    strOldConceptMap = .SaveConceptMapToTempFile()
                                End If
                                If Not .bIsUntitled Then
                                    bHadFile = True
                                    If Document(i).FormFileIsDALNELIOFile Then
                                        strFirstFile = CType(.DALNELIOFile, FILESYSTEMLib.IKESIFile).filename
                                    Else
                                        strFirstFile = Document(i).strFormFile
                                    End If
                                End If

                                ' The close warning is suppressed only around this Close, so the
                                ' user is not asked to save a document that is being replaced.
                                gSkipCloseWarning = True
                                .Close()
                                gSkipCloseWarning = False
                            End With
                        End If

                        If OpenFile(strFile, False, strFirstFile, False, False, True, True, False, False, "") > 0 Then
                            i = ActiveDocumentTag()
                            KWSLogDataPoint(KWSDataPointID.OpenFromTemplate, strFile)

                            ' The new document is untitled unless the closed one had a file, and
                            ' it is always dirty so the template content gets saved.
                            If Not bHadFile Then  'used to be unntitled flag, but this was always false lading to messing up everything
                                Document(i).bIsUntitled = True
                            End If
                            Document(i).boolDirty = True

                            If strOldConceptMap <> "" Then
                                Dim bReload As Boolean = True
                                ' If the template has its own concept map, the user chooses
                                ' between the two. Answering No deletes the saved map; otherwise
                                ' the old map is loaded and split-screen view is enabled.
                                If Document(i).FileHasConceptMap() Then
                                    resp = DALNELIOBox(GetMsg(1467), GetMsg(1427), MB_YESNO, vbQuestion, False, 0)
                                    If resp <> vbYes Then
                                        bReload = False
                                        SafeKill(strOldConceptMap)
                                    End If
                                End If
                                If bReload Then
                                    Document(i).LoadConceptMapFromTempFile(strOldConceptMap)
                                    EnableFeature(ButtonFeature.SplitScreenView, True)
                                End If
                            End If

                            intNextBackslash = 1
                            intFindBackslash = 0

                            Do While intNextBackslash > 0
                                intNextBackslash = InStr(intNextBackslash, strFile, "\", vbTextCompare)
                                If intNextBackslash > 0 Then
                                    intFindBackslash = intNextBackslash
                                    intNextBackslash = intNextBackslash + 1
                                End If
                            Loop

                            ' Same last-backslash scan as in OpenFromLibrary: the template's file
                            ' name is placed in the previously current folder.
                            Document(i).strFormFile = strSavePath & "\" & Right(strFile, Len(strFile) - intFindBackslash)


                            If bHadFile Then
                                ' The replaced document's file name is written back onto the new
                                ' file object. Because Option Compare Text is on, the Like tests
                                ' match ".RTF" and ".DOC" too. For such sources the RTF text is
                                ' saved to the original file when the data-loss check returns
                                ' False.
                                CType(Document(i).DALNELIOFile, FILESYSTEMLib.IKESIFile).filename = strFirstFile
                                If strFirstFile Like "*.rtf" Or strFirstFile Like "*.doc" Then
                                    ' If we can't output this file as KES/PDL then save original source file as its associated RTF file
                                    If Not DALNELIOToRTFDataLoss(CShort(i)) Then
                                        SaveAsTextFile(strFirstFile, CShort(i)) ' Save original source file as its RTF text file
                                    End If
                                End If
                            End If
                        End If
                    End If 'if was kes file
                End If
            End If 'no kes files
        End If 'no dir

        gOpenFilePath = strSavePath
        TrimFinalSlash(gOpenFilePath)
        ChDir(gOpenFilePath)

        Exit Sub
ErrorHandler:
        Dim bReply As Boolean
        bReply = False
        Assert(bReply, "fileModule::OpenFromTemplateKes()")
        Resume Next

    End Sub

End Module
