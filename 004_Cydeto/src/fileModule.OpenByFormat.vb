Option Compare Text

Imports System.IO
Imports System.Runtime.InteropServices

Imports K3LocalReadTheWebHost
Imports Cydeto.MyUIStrings

Partial Module fileModule

#Region "Create New Document"

    Public Sub OpenFromWritingTemplate(isBrainstormTemplate As boolean, optional isBrainstormView As Boolean = True)

        On Error GoTo L1

        Dim temP As String, filTer As String, TemplatesPath As String = ""
        Dim lPos As Short, lPos2 As Short
        Dim LType As Boolean
        Dim Index As Integer

        If ProductExpired Then Exit Sub

        ' This is captured before the dialog and OpenFile. Every path through EndIt restores
        ' gOpenFilePath and the working directory to it.
        Dim OpenFilePath As String = gOpenFilePath
        'Check to make sure we are not loading the OTHER template
        If isBrainstormTemplate Then
            TemplatesPath = gCommonDocPath & "\DALNELIO\Welnemex 3000 Templates\" & LocaleModule.GetMsg(1505)  'Brainstorming"
        Else
            TemplatesPath = gCommonDocPath & "\DALNELIO\Welnemex 3000 Templates\" & LocaleModule.GetMsg(1504)  'Writing"
        End If

        If DirExists(TemplatesPath) = False Then
            DALNELIOBox(LocaleModule.GetMsg(1468), "", MB_OK, vbOKOnly + vbInformation, False, 0)
            GoTo EndIt
        End If
        ' An empty result is treated the same as a missing folder.
        temP = Dir(TemplatesPath & "\", vbDirectory)
        If temP = "" Then
            DALNELIOBox(LocaleModule.GetMsg(1468), "", MB_OK, vbOKOnly + vbInformation, False, 0)
            GoTo EndIt
        End If

        'Show dialog and get file name to open, find index
        filTer = SupportedFilesStr() & "KES File (*.KES)|*.kes|"
        temP = GetFile.FileDialog(GetFile.eDIALOG_TYPES.kOPEN_DLG, filTer, 0, "", TemplatesPath)

        If temP = "" Then GoTo EndIt

        If Not IsSupportedFileType(temP) Then
            msgRet = DALNELIOBox(LocaleModule.GetMsg(1466), "", MB_OK, vbOKOnly + vbExclamation, False, 0)
            GoTo EndIt
        Else
            ' This must be set before OpenFile so the new document is created in the brainstorm
            ' view. It is reset to normal below only after a successful open.
            If isBrainstormTemplate Then NewTextDocView = frmChildDoc.DOCVIEW.brainstorm
            Index = CInt(OpenFile(temP, False, "", False, LType, True, True, False, False, ""))

            ' the action may have brought up the password screen for short cut.
            ' We need to make sure the action actually succeeded
            If (Index > 0 And isBrainstormTemplate) Then
                'If New doc is brainstorming, the active doc is the new doc
                NewTextDocView = frmChildDoc.DOCVIEW.normal
            End If

            If Index > 0 Then
                ' OpenFile's return value is only checked for success; the index actually used is
                ' that of the now active document.
                Index = ActiveDocumentTag()
                KWSLogDataPoint(WK3_DataPoints.OpenFromWritingTemplate, temP)
            Else
                GoTo EndIt
            End If
            ' Marking the document untitled and dirty makes the template open as a new, unsaved
            ' document.
            Document(Index).bIsUntitled = True
            Document(Index).boolDirty = True
        End If

        ' Option Compare Text makes this search case-insensitive. Any nonzero position counts as
        ' True.
        If InStr(temP, LocaleModule.GetMsg(1504))   Then          'Writing"
            ' enable SplitScreenView button on Writing files (ADA)
            EnableFeature(ButtonFeature.SplitScreenView, True)
        End If

        ' This loop finds the last "\" in the path. For "C:\T\a.kes" lPos2 is 5 and Right keeps
        ' "a.kes". With no "\" the whole string is kept.
        lPos2 = 0 : lPos = 1
        Do While lPos > 0
            lPos = InStr(lPos, temP, "\")
            If lPos > 0 Then
                lPos2 = lPos
                lPos = lPos + 1
            End If
        Loop
        ' The file name is placed in the folder that was current before the dialog, not in the
        ' templates folder.
        Document(Index).strFormFile = OpenFilePath & "\" & Microsoft.VisualBasic.Right(temP, (Len(temP) - lPos2))


        If isBrainstormTemplate Then

            Document(Index).LoadConceptMap()
            If isBrainstormView Then
                Document(Index).ShowDiagram()
            Else
                Document(Index).ShowOutliner()
            End If
            autoSpellInitDoc(Index)
        End If


EndIt:
        gOpenFilePath = OpenFilePath
        TrimFinalSlash(gOpenFilePath)
        ' This also resets the process working directory, which relative paths elsewhere resolve
        ' against.
        ChDir(gOpenFilePath)

        Exit Sub
' After the assert, execution resumes at the statement after the one that failed, so later steps
' still run.
L1:
        Assert(False, "fileModule::OpenFromWritingTemplate()")
        Resume Next


    End Sub

    Private Function FileFilterList() As String

        Dim DocViewMain As frmChildDoc.DOCVIEW
        ' The leading "|" closes the description from SupportedFilesStr and the trailing "|" opens
        ' the next pair. The filter string must keep alternating description|pattern.
        Dim DocViewImagesAndPDF As String = "|*.kes;*.tif;*.bmp;*.jpg;*.png;*.txt;*.rtf;*.doc;*.docx;*.pdf;*.htm;*.html;*.opf;*.bks;*.epub;*.k3c;*.k3b;|"
        Dim i As Short

        i = ActiveDocumentTag()
        If i <> 0 Then
            DocViewMain = Document(i).GetDocView
        Else
            DocViewMain = frmChildDoc.DOCVIEW.Normal
        End If

        If DocViewMain = frmChildDoc.DOCVIEW.Normal Then
            If IsReadStation() Then
                Return SupportedFilesStr() & "|*.kes;*.txt;*.rtf;*.doc;*.docx;*.htm;*.html;*.opf;*.bks;*.epub;*.k3c;|DALNELIO File (*.KES)|*.kes|Rich Text Format (*.RTF)|*.rtf|Text File (*.TXT)|*.txt|MS Word Files (*.DOC)|*.doc|MS Word 2007 Files (*.DOCX)|*.docx|Daisy (*.OPF)|*.opf|Compressed DAISY (*.BKS)|*.bks|EPUB (*.EPUB)|*.epub|HTML (*.HTM; *.HTML; *.XML)|*.htm;*.html;*.xml|All Files (*.*)|*.*|"
            Else
                Return SupportedFilesStr() & DocViewImagesAndPDF &
            "DALNELIO File (*.KES)|*.kes|KES Column Notes (*.K3C)|*.k3c|Rich Text Format (*.RTF)|*.rtf|Text File (*.TXT)|*.txt|MS Word Files (*.DOC)|*.doc|MS Word 2007 Files (*.DOCX)|*.docx|Image Files (*.TIF; *.BMP; *.JPG; *.PNG)|*.tif;*.bmp;*.jpg;*.png|Adobe Acrobat Files (*.PDF)|*.pdf|Daisy (*.OPF)|*.opf|Compressed DAISY (*.BKS)|*.bks|EPUB (*.EPUB)|*.epub|HTML (*.HTM; *.HTML; *.XML)|*.htm;*.html;*.xml|All Files (*.*)|*.*|"
            End If
        Else
            If IsReadStation() Then
                ' This matches the Normal read-station list except that *.k3c is left out of the
                ' combined pattern.
                Return SupportedFilesStr() & "|*.kes;*.txt;*.rtf;*.doc;*.docx;*.htm;*.html;*.opf;*.bks;*.epub;|DALNELIO File (*.KES)|*.kes|Rich Text Format (*.RTF)|*.rtf|Text File (*.TXT)|*.txt|MS Word Files (*.DOC)|*.doc|MS Word 2007 Files (*.DOCX)|*.docx|Daisy (*.OPF)|*.opf|Compressed DAISY (*.BKS)|*.bks|EPUB (*.EPUB)|*.epub|HTML (*.HTM; *.HTML; *.XML)|*.htm;*.html;*.xml|All Files (*.*)|*.*|"
            Else
                Return SupportedFilesStr() & DocViewImagesAndPDF &
            "DALNELIO File (*.KES)|*.kes|KES Column Notes (*.K3C)|*.k3c|Rich Text Format (*.RTF)|*.rtf|Text File (*.TXT)|*.txt|MS Word Files (*.DOC)|*.doc|MS Word 2007 Files (*.DOCX)|*.docx|Image Files (*.TIF; *.BMP; *.JPG; *.PNG)|*.tif;*.bmp;*.jpg;*.png|Adobe Acrobat Files (*.PDF)|*.pdf|Daisy (*.OPF)|*.opf|Compressed DAISY (*.BKS)|*.bks|EPUB (*.EPUB)|*.epub|HTML (*.HTM; *.HTML; *.XML)|*.htm;*.html;*.xml|All Files (*.*)|*.*|"
            End If
        End If

    End Function

    ''' <summary>
    ''' Return the file filter string with a specified filter removed.
    ''' </summary>
    ''' <param name="filterList">The original list</param>
    ''' <param name="filterToDrop">The extension semicolon list to remove</param>
    ''' <returns>The reduced list</returns>
    Private Function DropFilter(filterList As String, filterToDrop As String) As String
        'Chop up the list into descriptive string followed by pattern string:
        Dim l() As String = filterList.Split("|"c)
        Dim n = CShort(l.Count)
        Dim i As Short

        'For each pair of pieces in the original, if the pattern is not
        'the one to drop, add both to the new list
        Dim newList = ""
        ' Split on "|" gives description/pattern pairs plus an empty last element after the
        ' trailing "|". For "A|a|B|b|", n = 5 and i takes 0 and 2.
        For i = 0 To (n - 3) Step 2
            ' If the whole pattern matches (ignoring case), the pair is dropped along with its
            ' description.
            If String.Compare(l(i + 1), filterToDrop, True) <> 0 Then
                'Add both pieces to the final list, unless the filter to drop is one of the 
                'semicolon-separated parts.  If it is, drop it and add the other semicolon separated ones back.
                newList += l(i) & "|"
                Dim spot = InStr(l(i + 1), filterToDrop)
                If spot = 0 Then
                    newList += l(i + 1)
                    newList += "|"
                    Continue For
                End If
                ' spot becomes a 0-based index. Example: dropping "*.tif" from "*.kes;*.tif;*.bmp"
                ' gives spot 6 and k 6 (the ";" is included), so the result is "*.kes;" & "*.bmp".
                spot = spot - 1
                Dim k = filterToDrop.Length
                If spot + k < l(i + 1).Length AndAlso l(i + 1)(spot + k) = ";"c Then
                    k = k + 1
                End If
                If spot > 0 Then
                    newList += l(i + 1).Substring(0, spot)
                End If
                If spot + k < l(i + 1).Length Then
                    newList += l(i + 1).Substring(spot + k)
                End If
                ' Each kept pair ends with "|", so the result keeps the same trailing-separator
                ' shape as the input.
                newList += "|"
            End If
        Next i

        Return newList
    End Function

    Private Function SupportedFilesStr() As String
        Return LocaleModule.GetMsg(1439)
    End Function

    Private Function OpenDALNELIOFile(ByVal strFile As String, ByVal Index As Short, ByRef Caption As String, Optional ByVal ULPath As String = "") As Boolean

        On Error GoTo errhand

        Dim strTemp As String, backupFilePath As String
        Dim strLockout As String
        Dim i As Integer
        Dim ULPathIn As String


        With Document(Index)
            ' initialize daisy flag for this doc
            .FormFileIsDaisyFile = False
            .FormFileIsEPUBFile = False
            ' K~T*.kbk files, Daisy .opf and EPUB files are opened in place. strTemp stays empty,
            ' so the document's filename is cleared below.
            If (strFile Like "*\K~T*.kbk") Then
                ' use the user file directly
                backupFilePath = strFile
                strTemp = ""
            ElseIf (strFile Like "*.opf") Then
                ' initialize daisy flag for this doc
                .FormFileIsDaisyFile = True
                ' do not parse daisy, simply set this as the temporary
                backupFilePath = strFile
                strTemp = ""
            ElseIf (strFile Like "*.EPUB") Then
                backupFilePath = strFile
                strTemp = ""
            Else
                ' Every other file is opened from a fresh copy under a new backup name. The
                ' document's filename is later set back to the original path in strTemp.
                backupFilePath = GetBackupFileName()
                strTemp = strFile
                'Workaround: if we open the same file in different processes, it doesn't work.
                'This copy will go to a different file on every open, so the other process won't be
                'blocked.  Unfortunately, we still have a second file.
                frmInvisibleControls.PageManager1.CopyFile(strFile, backupFilePath)
            End If

            .SetIsPicture()
            ' need to check if file is read only
            ' happens when file is write protected
            If (GetAttr(backupFilePath) And vbReadOnly) Then
                ' found a read only file, be sure file is read/write
                On Error Resume Next
                SetAttr(backupFilePath, vbNormal)
                On Error GoTo errhand
            End If

            gUserCancel = False
            .DALNELIOFile = frmInvisibleControls.PageManager1.OpenFile(backupFilePath, False, "")
            If (.DALNELIOFile Is Nothing) Then
                ' the file could not be opened
                OpenDALNELIOFile = False
                Exit Function
            End If

            If (frmInvisibleControls.PageManager1.IsReadOnly(backupFilePath)) Then
                ' file is read only, so we'll invoke undo/convert menu item
                .FileReadOnly = True
            End If

            ' find out file's save encryption
            .FileSaveEncryptionScheme = .DALNELIOFile.encryptionScheme
            If (.FileSaveEncryptionScheme Is Nothing) Then
                .FileSaveEncryptionKeyLength = 0
            Else
                .FileSaveEncryptionKeyLength = .FileSaveEncryptionScheme.KeyLength
            End If

            ' need to check if file is a registered eContent file
            ' check for eContent lockout tag
            On Error Resume Next
            strLockout = GetPropValueFromTag(.DALNELIOFile.Tag, "Lockout")

            .CopyProtected = Len(GetPropValueFromTag(.DALNELIOFile.Tag, "CopyProtected")) > 0

            Dim strtemp2 As String = GetPropValueFromTag(.DALNELIOFile.Tag, "CopyProtectionLight")
            Dim iLenCopyProtLight As Integer = Len(strtemp2)
            .CopyProtectedLight = iLenCopyProtLight > 0

            Dim strCounttag As String = GetPropValueFromTag(.DALNELIOFile.Tag, "CountTag")
            If Len(strCounttag) > 0 Then
                If CDbl(strLockout) <= 0 Or Not .CopyProtectedLight Then
                    GoTo nextfile
                End If
            End If

            If Len(strLockout) > 0 Then

                On Error Resume Next
                ' i is reset first so that a non-numeric Lockout value, skipped by Resume Next,
                ' leaves i at 0 instead of a stale value.
                i = 0
                i = CInt(strLockout)
                On Error GoTo errhand

                ' Bit value 2 marks a registered eContent file. If the registration pass returns
                ' False, the open is abandoned.
                If (i And 2) Then
                    .eContentFile = True
                    If eContentFilePass(Index) = False Then GoTo nextfile
                End If

                ' mask out lockout bits
                i = i And Not 3

                If i Then
                    ' Return an error
                    OpenDALNELIOFile = False
                    DALNELIOBox(LocaleModule.GetMsg(1475), "", MB_OK, -1, False, 0)
                    GoTo nextfile

                End If

                ' need to now check for proper checksum with
                ' copy protected info
                ' make sure both have a count tag

                If .CopyProtectedLight Then
                    If (i <> 4) Then  'not= gReadwriteMode
                        GoTo nextfile
                    End If
                    Dim iloop As Integer
                    Dim ValueOfCopyLight As Long = 0
                    For iloop = 1 To iLenCopyProtLight ' for each char
                        ValueOfCopyLight += (Asc(Mid(strtemp2, iloop, 1)) Xor Asc(Left(CStr(i), 1)))
                    Next
                    If (StrComp(CStr(ValueOfCopyLight), strCounttag, CompareMethod.Text) <> 0) Then
                        GoTo nextfile
                    End If
                End If
            Else
                ' tag not found, 
                If .CopyProtectedLight Then
                    GoTo nextfile
                End If
            End If
            On Error GoTo errhand

            .DALNELIOFile.filename = strTemp ' this is the original filename so we can open the original but get info from the backup
            .DALNELIOFile.TempFileName = backupFilePath

            .DALNELIOFile.SystemIsUsingCPC = bIsUsingCPC
            .CurrentSection = .DALNELIOFile.RootSection

            ULPathIn = ULPath
            If Not String.IsNullOrEmpty(ULPath) Then
                .strULPath = ULPath
            End If

            If String.IsNullOrEmpty(ULPathIn) Then ULPathIn = Caption
            Dim SetUpFlag As Boolean = False
            ' The flag is raised only if no caller has already raised it, and only the code that
            ' raised it lowers it again. An outer setup in progress therefore keeps it set.
            If .bStillSettingUp = False Then
                .bStillSettingUp = True
                SetUpFlag = True
            End If
            SetCurrentPageAndPosition(ULPathIn, Index)
            If SetUpFlag = True Then .bStillSettingUp = False

            Call InitNoteSection(Index)
            InitSoundSection(Index)

            .LoadNoteOptionsFromCurrentFile()
            .NoPrinting = (Len(GetPropValueFromTag(.DALNELIOFile.Tag, "NoPrinting")) > 0)

            'get page number offset for backward compatibility
            strTemp = GetPropValueFromTag(.DALNELIOFile.Tag, "PageNumberOffset")
            .nPageOffset = 0
            ' A missing or non-numeric tag leaves the offset at 0. A value outside the Short range
            ' raises an error and goes to errhand.
            If IsNumeric(strTemp) Then .nPageOffset = CShort(strTemp)

            .SetCaption(Caption)                               ' this sets the form caption and Window menu item
            'ModernUI: We need to inform the containing dialog about the tag value
            ModernToolbarSet.LoadToolbarSetFromDocument(gMDIParent, Document(Index).DALNELIOFile)

            'Enable button at the toolbar set for read-only file.
            ApplyDocLockFeatures(Index)

            .FormFileIsDALNELIOFile = True
            DisplayDALNELIOFilePage(Index, True)

            If .IsDisplayingPicture And Not gRotateDone Then DoDefaultFit(gDefaultFit, True, Index)


            .TextBox.UnDoAction = 0

            If .bDisplayingColor Then
                ConvertV6ColorToV7Color(Index)
            End If

            SetFileGUIState(Index, True)

            .getReviewChkSetting()

        End With

        OpenDALNELIOFile = True

        Exit Function
' errhand falls straight through into nextfile, so any untrapped error also deletes the backup
' copy and returns False.
errhand:
        Assert(False, "OpenDALNELIOFile")
nextfile:
        ' For a Daisy file backupFilePath is the file the user opened, so it is not deleted here;
        ' for other files it is the private copy made above.
        If Not Document(Index).FormFileIsDaisyFile Then SafeKill(backupFilePath)

        OpenDALNELIOFile = False

    End Function

    ''' <summary>
    ''' Run the eContentFile pass; return true to continue opening if you should
    ''' continue on in OpenDALNELIOFile
    ''' </summary>
    ''' <param name="DocIndex">Index of the document being opened</param>
    ''' <returns>True to move on and open the rest of the file, False to abort the open</returns>
    Private Function eContentFilePass(DocIndex As Short) As Boolean
        On Error GoTo errhand
        Dim regName As String
        Dim regCode As String
        Dim regDate As String
        Dim regInfo As String
        Dim sTextToDisplay As String
        Dim sCaption As String
        Dim nButtons As Integer

        eContentFilePass = False

        regName = GetPropValueFromTag(Document(DocIndex).DALNELIOFile.Tag, "RegisteredName")
        regCode = GetPropValueFromTag(Document(DocIndex).DALNELIOFile.Tag, "RegisteredCode")
        regDate = GetPropValueFromTag(Document(DocIndex).DALNELIOFile.Tag, "RegisteredDate")

        ' A name and code already in the tag mean the file is registered. The details are only
        ' shown, and the open continues.
        If regCode <> "" And regName <> "" Then
            'this is registered eContent so we are checking and tagging
            sTextToDisplay = LocaleModule.GetMsg(1477) & regName & vbNewLine & LocaleModule.GetMsg(1433) & regCode & vbNewLine & LocaleModule.GetMsg(1434) & regDate
            sCaption = "NADANADA"
            nButtons = -1
            DALNELIOBox(sTextToDisplay, sCaption, MB_OK, nButtons, False, 0)
            eContentFilePass = True
            Exit Function
        End If

        ' open registration dialog to get code
        regInfo = My.Forms.frmeContentRegistration.
            CollectRegInfo(Document(DocIndex).DALNELIOFile.filename)

        ' An empty result from the registration dialog leaves the return value False, so the
        ' caller aborts the open.
        If regInfo = "" Then Exit Function

        ' The dialog returns name, code and date separated by vbCr, as fields 1 to 3.
        regName = Piece(regInfo, vbCr, 1)
        regCode = Piece(regInfo, vbCr, 2)
        regDate = Piece(regInfo, vbCr, 3)

        'Also set 'RegisteredDate' to file tag
        Document(DocIndex).DALNELIOFile.Tag =
            SetPropValueInTag(Document(DocIndex).DALNELIOFile.Tag, "RegisteredName", regName)
        Document(DocIndex).DALNELIOFile.Tag =
            SetPropValueInTag(Document(DocIndex).DALNELIOFile.Tag, "RegisteredCode", regCode)
        Document(DocIndex).DALNELIOFile.Tag =
            SetPropValueInTag(Document(DocIndex).DALNELIOFile.Tag, "RegisteredDate", regDate)
        ' The registration is written into the file tag and the document is marked dirty so it is
        ' kept when the file is saved.
        Document(DocIndex).MarkDirty()
        eContentFilePass = True

        Exit Function

errhand:
        Assert(False, "fileModule::eContentFilePass()")
        Resume Next

    End Function

    Public Sub InitNoteSection(ByVal Index As Short)

        Dim Section As FILESYSTEMLib.SECTION

        On Error GoTo AllDone


        With Document(Index)
            ' Section full names join parent and child with ";". An error here jumps to AllDone
            ' and skips GetHighestNoteID.
            Section = .DALNELIOFile.FindSectionByFullName(.DALNELIOFile.RootSection.Name & ";" & "Notes")
            .NoteSection = Section
        End With

        GetHighestNoteID(Index)

AllDone:

    End Sub

    Public Function OpenTextFile(ByVal strFile As String, ByVal Index As Short, ByRef Caption As String) As Boolean

        OpenTextFile = True
        On Error GoTo errhand

        With Document(Index)
            .DALNELIOFile = frmInvisibleControls.PageManager1.CreateNewFile()
            .DALNELIOFile.SystemIsUsingCPC = bIsUsingCPC
            .CurrentSection = .DALNELIOFile.RootSection
            .CurrentPage = .CurrentSection.Pages.Add
            .SetCaption(Caption)
            .FormFileIsDALNELIOFile = False
            OpenTextFile = CopyData(strFile, Index)
            If Not OpenTextFile Then
                Exit Function
            End If

            ' Option Compare Text makes these Like tests case-insensitive. Any extension not
            ' listed is displayed as ASCII text.
            If strFile Like "*.txt" Then
                DisplayASCIIText(strFile, False, Index)
            Else
                If strFile Like "*.rtf" Then
                    DisplayRTFText(strFile, False, Index)
                Else
                    If (strFile Like "*.htm") Or (strFile Like "*.html") Then
                        DisplayHTMLText(strFile, Index)
                    Else
                        DisplayASCIIText(strFile, False, Index)
                    End If
                End If
            End If
            Application.DoEvents()
            .TextPages = TextBoxPages(Index)
            EnablePageSelection(Index, True, .TextPages, 1) ' jump to page 1 after opening file

            .TextBox.UnDoAction = 0
        End With

        Exit Function
errhand:
        Assert(False, "OpenTextFile")

        OpenTextFile = False

    End Function

    Private Function CopyData(ByVal strFile As String, ByVal Index As Short) As Boolean
        On Error GoTo L1
        ' Only .rtf is copied as rich text. Everything else, HTML included, is copied as ASCII.
        If strFile Like "*.rtf" Then
            Document(Index).CurrentPage.CopyRTFTextToPage(strFile, False)
        Else
            Document(Index).CurrentPage.CopyASCIITextToPage(strFile, False)
        End If

        CopyData = True
        Exit Function
L1:
        ' This shows message 1471 and returns False, and OpenTextFile then stops.
        DALNELIOBox(LocaleModule.GetMsg(1471), "", MB_OK, vbOKOnly + vbExclamation, False, 0)
        CopyData = False
    End Function

    Public Function OpenTextPictureFile(ByVal strFile As String, ByVal IsNewScan As Boolean, ByVal bDeleteTemporary As Boolean, ByVal Index As Short, ByVal nFirstPage As Short, ByVal nLastPage As Short) As Boolean
        On Error GoTo errhand
        Dim temP As String

        WarnIfScanLangDiffers()

        ' The two-page split flag is cleared before any page is queued for recognition.
        If GetTwoPageMode() Then
            SetTwoPageSplitFlag(False)
        End If


        InitOCREngine()

        Logtime("OpenTextPictureFile " & strFile)
        With Document(Index)
            If .DALNELIOFile Is Nothing Then
                ' can be the case if opening a picture file
                .DALNELIOFile = frmInvisibleControls.PageManager1.CreateNewFile()
                If IsNewScan Then
                    ' A new scan gets a backing file at once. The empty file is saved, its COM
                    ' object released, and the file reopened from that path. The filename is then
                    ' cleared so it still loads as an untitled file.
                    temP = GetBackupFileName()
                    .DALNELIOFile.TempFileName = temP
                    .DALNELIOFile.SaveFile()
                    ForcedComRelease(.DALNELIOFile)
                    .DALNELIOFile = frmInvisibleControls.PageManager1.OpenFile(temP, False, "")
                    .DALNELIOFile.TempFileName = .DALNELIOFile.filename
                    .DALNELIOFile.filename = "" 'load it as an empty file
                    .CopyProtected = False
                End If

                .DALNELIOFile.SystemIsUsingCPC = bIsUsingCPC
                .CurrentSection = .DALNELIOFile.RootSection
            End If
            If Not nLastPage = nFirstPage Then _
                SaveImageRecInfo(Index, strFile, nFirstPage, Convert.ToInt16(nFirstPage - 1), nLastPage)

            If IsNewScan Then
                .DocEditingEnabled = True
                .SetCaption("")
            Else
                .SetCaption(strFile)
            End If

            .FormFileIsDALNELIOFile = True
            .SetIsPicture()
            ' Bitmap, JPEG and PNG images are rendered and saved to a temporary TIFF, because only
            ' that file is passed to QueueTIFFFile. TIFF input is queued as is.
            If strFile Like "*.bmp" _
                Or strFile Like "*.jpg" _
                Or strFile Like "*.jpeg" _
                Or strFile Like "*.png" Then
                .ImageControlPrint.Clear()
                PrintImgControlOpenFileCommand(Index, strFile)
                Dim bitmapFilename As String = GetUniqueTempFileName("KEStemp", "tif")
                .ImageControlPrint.SaveToTIFF(bitmapFilename)
                .ImageControlPrint.Clear()
                strFile = bitmapFilename
            End If

            QueueTIFFFile(Index, strFile, bDeleteTemporary, -1, -1, nFirstPage, nLastPage)
            OpenTextPictureFile = True
            StampFileVersion(Index)
        End With


        Exit Function

' Resume Next continues after the failing statement, so execution does not reach the assignment
' below from here.
errhand:
        Assert(False, "OpenTextPictureFile")
        Resume Next
        OpenTextPictureFile = False

    End Function

#End Region

End Module
