Option Compare Text
Option Strict Off
Option Explicit On

Imports ATX45Lib
Imports AxATX45Lib
Imports FILESYSTEMLib

Partial Module fileModule

#Region "Imports Commands"
    Private Sub RemoveLinkedImages(ByVal docIdx As Short)
        Dim writeProtect As enumWriteProtect
        Dim selLen As Integer
        Dim selStar As Integer
        Dim par As Integer
        Dim chr As Short
        Dim microPar As Short

        par = 0
        chr = 0
        With Document(docIdx)
            writeProtect = .TextBox.WriteProtect
            selLen = .TextBox.SelLength
            selStar = .TextBox.SelStart
            .TextBox.WriteProtect = enumWriteProtect.ATX_READONLY
            .TextBox.SelLength = 0
            .TextBox.SelStart = 0
            Do While ATX45API.FindNextOleObject(.TextBox, par, chr) = 0
                .TextBox.CurPar = par
                .TextBox.CurChar = chr
                ' For Welnemex picture objects, a DALNELIO file number is stored in ExtObjParam
                ' For linked pictures, ExtObjParam will be an empty string or contain the file path of the image
                .TextBox.SelLength = 1
                .TextBox.ExtObjParam = "atxpic:UserStr2"
                If Short.TryParse(.TextBox.ExtObjValue, microPar) Then
                    .TextBox.SelText = "" 'this is a Welnemex image. Do not remove
                Else
                    .TextBox.SelLength = 0
                    .TextBox.SelStart = .TextBox.SelStart + 1 'slide past linked picture link.
                    par = .TextBox.CurPar
                    chr = .TextBox.CurChar
                End If
            Loop
            .TextBox.SelStart = selStar
            .TextBox.SelLength = selLen
            .TextBox.WriteProtect = writeProtect
        End With
    End Sub

#End Region

#Region "Open/Close/New/Save Commands"
    Private Function DisplayASCIIText(ByVal strFile As String, ByVal bDeleteTemporary As Boolean, ByVal Index As Short) As Boolean
        ' if strFile=="" then use Document.CurrentPage.ASCIIText
        ' if strFile="something.txt" then open ASCII and ignore Document.CurrentPage.ASCIIText
        ' bDeleteTemporary = True will delete strFile before returning from this function
        On Error GoTo PROC_ERR
        Dim tempTBoxFile As String
        Dim TextBoxHandle As AxATX45 'Our original text box handle.

        DisplayASCIIText = False

        ExitReading()

        With Document(Index)
            TextBoxHandle = .TextBox
            If strFile = "" Then
                ' Put the ASCII text into the text box
                If .CurrentPage.ContainsASCIIText Then
                    tempTBoxFile = .CurrentPage.CopyASCIITextFromPage
                    TextBoxOpenFile(Index, tempTBoxFile, 0)
                    Call SafeKill(tempTBoxFile)
                Else
                    If .CurrentPage.ASCIIText <> "" Then
                        .TextBox.Text = .CurrentPage.ASCIIText
                    Else
                        .TextBox.ClearAll()
                        .strFormFile = GetUniqueUntitledDocFileName("txt")
                    End If
                End If
            Else
                TextBoxOpenFile(Index, strFile, 0)
                .strFormFile = strFile
            End If
            .SetIsASCIIText()

            .SizeDocControls()
            .CheckItems()
            Ruler.SetLeftMargin(Index, 0, False)
            Ruler.SetRightMargin(Index, 0, False)

            If gShowRuler Then Call Ruler.UpdateRulerMarkers()
            .ContainsComplexText = False
            .TextBox = TextBoxHandle 'Reset our original textbox handle.
        End With

        DisplayASCIIText = True

        If bDeleteTemporary Then SafeKill(strFile)

        Exit Function

PROC_ERR:
        Assert(False, "DisplayASCIIText")
        If bDeleteTemporary Then SafeKill(strFile)

        Exit Function

    End Function

    Public Function DisplayHTMLText(ByVal strFile As String, ByVal Index As Short) As Boolean
        On Error GoTo PROC_ERR
        ' assume highlights already set from constructors

        DisplayHTMLText = False

        ExitReading()
        With Document(Index)
            TextBoxOpenFile(Index, strFile, 5)
            .strFormFile = strFile
            .SetIsRTFText()
            .SizeDocControls()
            .CheckItems()

            .LeftMargin = .TextBox.LeftIndent
            .RightMargin = .TextBox.RightIndent
            If gShowRuler Then Call Ruler.UpdateRulerMarkers()
            .ContainsComplexText = True
        End With

        Return True

PROC_ERR:
        Assert(False, "DisplayHTMLText")

        Exit Function

    End Function

    Private Function ValidateOpenFileName(ByVal OPENFILENAME As String) As String
        On Error GoTo PROC_ERR

        ValidateOpenFileName = ""

        If OPENFILENAME Like """*.*""" Then
            OPENFILENAME = Mid(OPENFILENAME, 2, Len(OPENFILENAME) - 2)
        End If

        If OPENFILENAME = "" Then
            'Allow user to select a file...
            Dim FilterString As String

            If gOpeningColumnNotes Then
                FilterString = GetMsg(1512) & " (*.K3C)|*.k3c|"
            ElseIf gOpeningBibliographyNotes Then
                FilterString = GetMsg(10560) & " (*.K3B)|*.k3b|"
            Else
                FilterString = FileFilterList()
            End If

            OPENFILENAME = FileDialog(GetFile.eDIALOG_TYPES.kOPEN_DLG, FilterString, 1, "", "")
            If OPENFILENAME = "" Then
                Exit Function
            End If
            'user will be re-notifed if the file is not supported
        Else
            If Dir(OPENFILENAME, vbHidden) = "" Then
                msgRet = DALNELIOBox(System.String.Format(GetMsg(10104), OPENFILENAME), "", MB_OK, MB_ICONERROR, False, 0)
                Exit Function
            End If
        End If

        If Not IsSupportedFileType(OPENFILENAME) Then
            msgRet = DALNELIOBox(GetMsg(1466), "", MB_OK, MB_ICONEXCLAMATION, False, 0)
            Exit Function
        End If


        Dim i As Short
        Dim tmpchr As Short
        For i = 1 To Len(OPENFILENAME)
            tmpchr = Asc(Mid(OPENFILENAME, i, 1))
            ' look for unicode character that need filename mapping or illegal characters
            If tmpchr = 63 Then
                msgRet = DALNELIOBox(GetMsg(1517), "", MB_OK, MB_ICONEXCLAMATION, False, 0)
                Exit Function
            End If
        Next i
        ValidateOpenFileName = OPENFILENAME

        Exit Function

PROC_ERR:
        Assert(False, "ValidateOpenFileName")
        Resume Next

    End Function

    Public Function CheckFileOpen(ByVal FileName As String, ByVal ForceToTop As Boolean) As Boolean
        Dim MaxDocs As Short
        Dim i As Short
        Dim Msg As String 'Message box variable
        Dim MsgRet As Short 'The user's choice in the message box

        CheckFileOpen = False

        On Error GoTo PROC_ERR

        MaxDocs = UBound(Document)
        For i = 1 To MaxDocs
            If Not DocState(i).Deleted Then
                If GetExternalFileName(i) = FileName Then
                    CheckFileOpen = True
                    With Document(i)
                        If ForceToTop Then
                            ' Bring the document to the top
                            On Error Resume Next
                            .WindowState = FormWindowState.Maximized
                            On Error Resume Next
                            .Activate()
                            On Error GoTo PROC_ERR
                        Else
                            ' Just activate the file
                            If Not .IsDirty Then
                                On Error Resume Next
                                .Activate()
                                On Error GoTo PROC_ERR
                            Else
                                Msg = System.String.Format(GetMsg(10102), FileName)
                                MsgRet = DALNELIOBox(Msg, GetMsg(1429), MB_YESNO, MB_ICONQUESTION, False, 0)
                                If MsgRet = IDYES Then
                                    On Error Resume Next
                                    .Activate()
                                    On Error GoTo PROC_ERR
                                Else
                                    ' Close the document
                                    On Error Resume Next
                                    .Activate()
                                    On Error GoTo PROC_ERR
                                    gSkipCloseWarning = True
                                    CloseFile()
                                    gSkipCloseWarning = False
                                    CheckFileOpen = False
                                End If
                            End If
                        End If
                    End With

                    Exit For
                End If
            End If
        Next i

PROC_ERR:
    End Function

    Public Function GetExternalFileName(ByVal Index As Short) As String
        If Document(Index) Is Nothing Then Return ""
        With Document(Index)
            If .FormFileIsDALNELIOFile Then
                If .DALNELIOFile Is Nothing Then
                    Return ""
                Else
                    Return .DALNELIOFile.filename
                End If
            Else
                Return .strFormFile
            End If
        End With
    End Function

    Private Function FilenameIsUsedByDocument(ByVal FileName As String) As Boolean
        Dim i As Short
        On Error GoTo PROC_ERR

        For i = 1 To UBound(Document)
            If Not DocState(i).Deleted Then
                If GetExternalFileName(i) = FileName Then
                    FilenameIsUsedByDocument = True
                    Exit Function
                End If
            End If
        Next i
        FilenameIsUsedByDocument = False
        Exit Function

PROC_ERR:
        Assert(False, "FilenameIsUsedByDocument")
        Resume Next
    End Function

    Public Function SaveFile(ByVal Index As Short) As Integer
        ' save the document in Document.CurrentPage
        Dim bLossy As Boolean
        Dim bSaveAs As Boolean
        Dim strInputFile As String
        Dim fsFile As KESIFILE
        Dim lastFormSaveHDRVersion As String
        Dim FileS As String = ""
        Dim msg As String


        On Error GoTo PROC_ERR

        If OCR.bDoingOCR Then
            Assert(False, "Wait for OCR to finish before saving file.")
            SaveFile = 2   ' cancelled
            Exit Function
        End If

        bSaveAs = False
        Call WaitPointers()
        ExitReading()
        CloseFootnote(Index)

        With Document(Index)
            If .bSaveToUniLib Then
                If SaveToNetLibrary(False, 0, "") Then
                    ActivePointers()
                    SaveFile = 1
                    Exit Function
                Else
                    ActivePointers()
                    SaveFile = 2 'did not save
                    Exit Function
                End If
            End If

            If .bIsUntitled Then GoTo DoSaveAs

            FileS = .GetMyFileName()

            If InStr(FileS, GetMsg(1435), CompareMethod.Text) Then
DoSaveAs:
                If SaveFileAs(Index, "", False, "", False) = 2 Then
                    ActivePointers()
                    SaveFile = 2 ' cancelled
                    Exit Function
                End If
                bSaveAs = True
                GoTo SaveFileDone
            Else

                ' bLossy means data loss that the user needs to verify is OK before saving
                bLossy = False


                If Not FileS Like "*.kes" Then
                    'Copy protect and PW protect security is incompatible with some file types
                    If Not IsCopyAllowed(Index) Then
                        DALNELIOBox("This file is copy protected. It can be saved only in KES format.", "", MB_OK, MB_ICONEXCLAMATION, False, 0)
                        ActivePointers()
                        SaveFile = 2 ' cannot save this file
                        Exit Function

                    End If
                    If Len(.FileSavePassword) > 0 Then
                        DALNELIOBox("This document is password protected. The file can be saved only in KES format.", 0, MB_ICONEXCLAMATION, -1, False, 0)
                        ActivePointers()
                        SaveFile = 2 ' cannot save this file
                        Exit Function

                    End If
                End If
                If FileS Like "*.txt" Then
                    bLossy = CheckRTFDataLoss(Index)
                    If Not bLossy Then bLossy = CheckDALNELIOToTXTDataLoss(Index)
                    If Not bLossy Then bLossy = CheckHighlightLoss(Index)
                ElseIf FileS Like "*.rtf" Then
                    bLossy = CheckDALNELIOToRTFDataLoss(Index, False)
                ElseIf FileS Like "*.doc" Or FileS Like "*.docx" Then
                    bLossy = CheckDALNELIOToRTFDataLoss(Index, True)
                ElseIf FileS Like "*.opf" Or FileS Like "*.bks" Then
                    bLossy = CheckDALNELIOToDAISYDataLoss(Index)
                ElseIf FileS Like "*.html" Or FileS Like "*.htm" Then
                    bLossy = CheckDALNELIOToHTMLDataLoss(Index)
                ElseIf FileS Like "*.tif" Then
                    'Save As
                    SaveFile = SaveFileAs(Index, "", False, "", False)
                    ActivePointers()
                    Exit Function

                ElseIf FileS Like "*.pdf" Then
                    'Export pages to pdf
                    SaveFile = SaveFileAs(Index, "", False, "", False)
                    ActivePointers()
                    Exit Function

                End If
            End If

            If bLossy Then
                ActivePointers()
                SaveFile = 2 ' cancelled
                Exit Function
            End If

            msg = InsertAtWildCard(GetMsg(1436), FileS)
            Call UpdateStatusDisplay(msg)

            FlushUserChanges(Index)
            StampFileVersion(Index)
            .SaveNoteOptionsToCurrentFile()

            On Error GoTo PROC_ERR2

            If .FormFileIsDaisyFile Then
                fsFile = .DALNELIOFile
                strInputFile = fsFile.filename
                fsFile.filename = fsFile.TempFileName
                fsFile.TempFileName = ""
                fsFile.SaveFile()
                fsFile.TempFileName = fsFile.filename
                fsFile.filename = strInputFile
            Else
                If .FormFileIsDALNELIOFile And Not .FormFileIsEPUBFile Then
                    .DALNELIOFile.Flush()
                    .bDefragCandidate = True ' defrag candidate
                    ' EPUB files were originally treated like generic DALNELIO Files
                Else
                    If .FormFileIsPicture Then
                        Call SaveTextPicture(Index, FileS)
                    ElseIf .FormFileIsASCIIText Then
                        Call TextBoxSaveFile(Index, FileS, 0)
                    ElseIf FileS Like "*.doc" Or FileS Like "*.docx" Then
                        Call TextBoxSaveFile(Index, FileS, 100)
                    Else
                        Call TextBoxSaveFile(Index, FileS, 3)
                    End If
                    GoTo SaveFileDone
                End If

                fsFile = .DALNELIOFile
                If fsFile.TempFileName <> "" Then
                    lastFormSaveHDRVersion = fsFile.TempFileName
                    fsFile.TempFileName = ""

                    If EncryptSaveFile(Index) Then
                        fsFile.TempFileName = lastFormSaveHDRVersion
                        GoTo SaveFileDone
                    Else
                        fsFile.TempFileName = lastFormSaveHDRVersion
                        GoTo PROC_ERR2
                    End If
                Else
                    If Not EncryptSaveFile(Index) Then GoTo PROC_ERR2
                End If
            End If

SaveFileDone:
            .MarkClean()
        End With
        If Not bSaveAs Then
            Call NetworkModule.LogServerEvent(MSG_ID_SAVEFILE, Document(Index).GetMyFileName())
            Call UserLog.logUserEvent(MSG_ID_SAVEFILE, Document(Index).GetMyCaptionName(), "")
            Call KWSLogDataPoint(Datapoints.ActionIndex.FILESAVED, Document(Index).GetMyCaptionName())
        End If
        Call ClearStatusDisplay()

        ActivePointers()


        SaveFile = 1 'saved the file
        Exit Function
PROC_ERR2:
        Dim errnum As Short
        Dim errdesc As String
        errnum = Err.Number
        errdesc = Err.Description
        Call ClearStatusDisplay()
        ActivePointers()
        ' clean up read only status etc.
        Call FileError(True, FileS, errnum, errdesc)
        SaveFile = 2
        Exit Function
PROC_ERR:
        Assert(False, "SaveFile")
        Resume Next
    End Function

    Public Function EncryptSaveFile(ByVal DocTag As Short) As Boolean
        ' saves document.currentpage to DALNELIO file using FileSave display name.
        ' does not change document pointer, notes, highlights
        ' encrypted files remain encrypted with same password.
        ' unencrypted DALNELIO files remain unencrypted
        ' any new password, encryption setting or file format is handled by FileSaveAs
        Dim tempFileMutex As String = ""
        Dim tempFileName As String 'temporary file path.
        Dim newTempFileName As String 'Temp filename with underscore
        Dim fsFile As KESIFILE
        Dim bDaisyBook As Boolean

        On Error GoTo PROC_ERR
        EncryptSaveFile = False
        Dim bPartialPW As Boolean
        Dim savingRetries As Short
        With Document(DocTag)
            bDaisyBook = .FormFileIsDaisyFile Or .FormFileIsEPUBFile 'use DAISY format structure
            If bDaisyBook Then
                fsFile = .DALNELIOFile
            Else
                bPartialPW = False
                If Not .FileSaveEncryptionScheme Is Nothing Then
                    If Not IsPortableEncryptScheme(.FileSaveEncryptionScheme) Then
                        bPartialPW = True 'file opened with a password scheme different than will be saved
                    End If
                End If
                If bPartialPW OrElse StrComp(.FileSavePassword, .FileOpenPassword, CompareMethod.Binary) <> 0 Then
                    ' create a new encrypted file with the same password.
                    ' make a temp file with the same encrytion and password.
                    ' protect the files that will be saving with a duplicate of the DocState
                    ' then write the new file
                    ' attach the doc state to the new files.
                    ' empty the highlights and copy to the blank doc state
                    ' copy the old doc state into the new, with the new file information.
                    ' clear the old doc state and copy the new into it.
                    .FileSaveEncryptionScheme = GetPortableEncryptScheme()
                    fsFile = frmInvisibleControls.PageManager1.CreateNewFileEx(False, (Len(.FileSavePassword) > 0), .FileSavePassword, .FileSaveEncryptionScheme)
                    fsFile.filename = .DALNELIOFile.filename
                    .DALNELIOFile.Flush()
                    fsFile.Copy(.DALNELIOFile) ' copy after .updated to avoid inserting old file state.
                Else
                    fsFile = .DALNELIOFile
                End If
            End If
            ' updating the saved DALNELIO file to save notes. changes in original file will be written on saving the next version.

            With fsFile
                tempFileName = .TempFileName
                newTempFileName = tempFileName
                If Len(newTempFileName) = 0 Then newTempFileName = .filename ' for documents that have no file.
                For savingRetries = 3 To 1 Step -1
                    tempFileMutex = GetSmokeTestFileName(bDaisyBook)
                    .TempFileName = tempFileMutex
                    On Error GoTo PROC_ERR2
                    If Not bDaisyBook Then .Flush() 'flush one last time to be sure .updated.
                    .SaveFile() 'updated is TRUE in save file. No changes until SaveFile completed.
                    If frmInvisibleControls.PageManager1.SmokeTest(tempFileMutex, 1) Then ' Successful SaveFile passed the Read test.
                        On Error GoTo PROC_ERR
                        SafeKill(newTempFileName)
                        My.Computer.FileSystem.CopyFile(tempFileMutex, newTempFileName)
                        SafeKill(tempFileMutex)
                        .TempFileName = tempFileName
                        Return True
                    Else
PROC_ERR2:
                        Assert(False, "EncryptSaveFile: OLE Structured Storage error " & Err.Number)
                        On Error GoTo -1
                        On Error GoTo PROC_ERR
                        ' failed SaveFile. Must fix the error and try again.
                        'must reread the original files before using either to write the next changes
                        ' try three time before quitting. Stop before deleting the TMP file, so the user can recover it. 
                        If savingRetries > 1 Then SafeKill(tempFileMutex)
                    End If
                Next
                .TempFileName = tempFileName
                DALNELIOBox(Online.InsertAtWildCard(GetMsg(1403), tempFileMutex), "", MB_OK, MB_ICONEXCLAMATION, False, 0)
            End With
        End With

        Exit Function
PROC_ERR:
        Assert(False, "EncryptSaveFile")
    End Function

    Private Function GetPortableEncryptScheme() As Object
        ' Returns a file encryption algorithm for this server.
        ' Scheme is held in pageManager.
        ' File converted from older version will be converted before saved.
        ' Older algorithm saved under new name.
        Dim i As Short
        With frmInvisibleControls.PageManager1
            For i = 1 To .EncryptionSchemes.count ' converting to an unsigned algorithm
                If .EncryptionSchemes(i).ShortAlgorithmName = "KXOR" Then Return .EncryptionSchemes(i)
            Next i
        End With
        Return Nothing
    End Function

    Private Function IsPortableEncryptScheme(ByVal objScheme As Object) As Boolean
        ' Returns True if objScheme is a portable scheme, false if not.
        Return objScheme.ShortAlgorithmName = "KXOR"
    End Function

#End Region

End Module
