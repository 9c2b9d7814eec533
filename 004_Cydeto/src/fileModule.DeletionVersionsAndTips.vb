' Deletes files and folders, and queues any that are busy in module arrays that FinalSafeKill
' works through later. It also keeps a list of file extensions read from a data file in the user's
' app-data folder, creating the file the first time. It stores image-source progress, version
' stamps and a lockout flag as named properties in document and page tag strings. Tips of the day
' are read from a delimited list, written to a temporary RTF file, opened, and then removed
' through SafeKill. Option Compare Text makes every string `=` and `Like` below case-insensitive.
Option Compare Text
Option Explicit On
Option Infer Off
Imports MODTransparentCursor
Imports AxATX45Lib
Imports System.Security.Cryptography
Imports ATX45Lib
Imports System.IO
Imports System.Text.Encoding
Imports System.Text.RegularExpressions
Imports OnlineReferenceLib
Imports VersionedFile.VersionedFileStore
Imports Cydeto.PrefFileModule
Imports Cydeto.textModule
Imports Cydeto.varModule
Imports Cydeto.ErrorHandlerModule
Imports Cydeto.StateModule
Imports Cydeto.ViewerModule
Imports Cydeto.ScriptModule
Imports Cydeto.ModernReadingViewModule


Partial Module fileModule


    Public Sub ReallySafeKill(ByVal strFileName As String)
        ' Any failure raises an assertion, and Resume Next then carries on with the next
        ' statement, so the caller never sees an error.
        On Error GoTo reallysafekill_err

        If strFileName <> "" Then
            If FileExists(strFileName) Then

                ' XOR is applied only when the read-only bit is set, so it clears that bit and
                ' leaves the other attributes as they are; otherwise Kill would fail on a
                ' read-only file.
                If (GetAttr(strFileName) And vbReadOnly) <> 0 Then
                    SetAttr(strFileName, GetAttr(strFileName) Xor vbReadOnly)
                End If

                SafeKill(strFileName)

            End If
        End If

        Exit Sub

reallysafekill_err:

        Assert(False, "fileModule::ReallySafeKill()")
        Resume Next

    End Sub


    Public Sub DeleteCompoundFile(ByVal strFileName As String)

        ' Compound files are deleted through the page manager control on the invisible-controls
        ' form, not with Kill.
        Call frmInvisibleControls.PageManager1.DeleteFile(strFileName)

    End Sub

    Public Sub SafeKill(ByVal strFileName As String)

        Dim i As Short
        Dim code As Short

        ' Files still queued for OCR are not touched here; they are added to arrStrFilesToDelete
        ' for FinalSafeKill to delete later.
        If FileIsQueuedForOcrProcessing(strFileName) Then

            'Defer deletion of this file - it's in use by the OCR subsystem and must be deleted later.
            i = SafeUBound(arrStrFilesToDelete) + 1
            ReDim Preserve arrStrFilesToDelete(i)
            arrStrFilesToDelete(i) = strFileName

        Else

            On Error GoTo safekill_err
            If Len(strFileName) = 0 Then
                Exit Sub
            End If
            If FileExists(strFileName) Then

                ' Because of Option Compare Text, this also matches names ending in ".OPF".
                If strFileName Like "*.opf" Then  'need to make sure if it's MainMode, we delete all all opf's
                    DeleteCompoundFile(strFileName)
                Else
                    'Delete the file
                    Kill(strFileName)
                End If
            End If

            Exit Sub

safekill_err:

            code = Err.Number()

            ' Error 55 is the runtime's "file already open" error. Such files are queued just like
            ' OCR files, so a later FinalSafeKill can retry them.
            If code = 55 Then           ' File is open

                'Defer deletion of this file - it currently held open.
                i = SafeUBound(arrStrFilesToDelete) + 1
                ReDim Preserve arrStrFilesToDelete(i)
                arrStrFilesToDelete(i) = strFileName

            Else

                If bCPDebug Then
                    ' Error 53, file not found, is ignored. Other errors raise an assertion only
                    ' when bCPDebug is set, and are otherwise dropped.
                    If code = 53 Then
                        'ignore
                    Else
                        Assert(False, "SafeKill: " & strFileName)
                    End If
                End If
            End If

        End If

    End Sub

    Public Sub SafeFolderKill(ByVal strFolderName As String, Optional ByVal bDefer As Boolean = False)

        Dim i As Short

        On Error GoTo folderkill_err
        ' With bDefer False, the whole tree is deleted now, and any failure jumps to the label
        ' below. With bDefer True, control falls straight through to the label, so the folder is
        ' only queued.
        If Not bDefer Then
            My.Computer.FileSystem.DeleteDirectory(strFolderName, FileIO.DeleteDirectoryOption.DeleteAllContents)
            Exit Sub
        End If

folderkill_err:
        'Defer deletion of this directory - it may be in use by the OCR subsystem and must be deleted later.
        i = SafeUBound(arrStrFoldersToDelete) + 1
        ReDim Preserve arrStrFoldersToDelete(i)
        arrStrFoldersToDelete(i) = strFolderName

    End Sub
    Public Sub FinalSafeKill()
        Dim i As Short

        ' Resume Next lets one locked or missing entry fail without stopping the rest of the
        ' queue.
        On Error Resume Next

        For i = 0 To SafeUBound(arrStrFilesToDelete)
            If FileExists(arrStrFilesToDelete(i)) Then
                Kill(arrStrFilesToDelete(i))
            End If
        Next
        ' Each queue is reset to a single slot once it has been processed, so later SafeKill calls
        ' append after index 0.
        ReDim arrStrFilesToDelete(0)

        For i = 0 To SafeUBound(arrStrFoldersToDelete)
            My.Computer.FileSystem.DeleteDirectory(arrStrFoldersToDelete(i), FileIO.DeleteDirectoryOption.DeleteAllContents)
        Next
        ReDim arrStrFoldersToDelete(0)

    End Sub

    Private Function IsConvertableToTiff(ByRef strFile As String) As Boolean

        Dim i As Short
        Dim j As Short
        Dim strExt As String

        IsConvertableToTiff = False

        ' Read stations never treat a file as convertible.
        If IsReadStation() Then
            Exit Function
        End If

        i = ExtensionInStr(strFile)
        If i Then
            ' The characters after position i are taken as the extension. For "a.pdf" with i = 2,
            ' Right keeps the 3 characters "pdf", which matches "PDF" because the compare is
            ' vbTextCompare.
            strExt = Right(strFile, Len(strFile) - i)
            ' The list is loaded once, on first use; boolConvertablesLoaded then stays True.
            If Not boolConvertablesLoaded Then LoadConvertables()
            For j = 0 To CountConvertables()
                If StrComp(strExt, arrStrConvertables(j), vbTextCompare) = 0 Then
                    IsConvertableToTiff = True
                    Exit For
                End If
            Next
        End If

    End Function

    Private Sub LoadConvertables()

        On Error GoTo loadconvert_err

        Dim j As Short
        Dim ext As String
        Dim strConvertablesFile As String
        Dim iFileNum As Short

        iFileNum = FreeFile() ' Get unused file number
        j = 0

        strConvertablesFile = (gUserAppDataDir & "\CvtToTiff.dat")

        If Not FileExists(strConvertablesFile) Then
            Call MakeCvt2TiffFile()
        End If

        FileOpen(iFileNum, strConvertablesFile, OpenMode.Input)   ' Open file for input.

        Do While Not EOF(iFileNum)        ' Loop until end of file.
            ext = LineInput(iFileNum)     ' Read line into variable.
            If Len(ext) Then
                If Left$(ext, 1) <> ";" Then                    ' Ignore comment lines
                    ' The array is always kept one slot larger than the entries read. After three
                    ' entries UBound is 3, and CountConvertables returns 2, so the loop in
                    ' IsConvertableToTiff checks indexes 0 to 2.
                    ReDim Preserve arrStrConvertables(j + 1)
                    arrStrConvertables(j) = ext
                    j = j + 1
                End If
            End If
        Loop

        FileClose(iFileNum)

' A normal read also falls through to this label. An open or read error jumps here as well, so
' boolConvertablesLoaded is set either way and the file is not retried.
loadconvert_err:
        boolConvertablesLoaded = True          ' If the file couldn't be opened, stop trying

        ' When no usable line was read, "PDF" becomes the only entry. UBound is then 1,
        ' CountConvertables is 0, and only index 0 is checked.
        If j = 0 Then
            ReDim Preserve arrStrConvertables(1)
            arrStrConvertables(0) = "PDF"
        End If

    End Sub

    Private Sub MakeCvt2TiffFile()

        Dim iFileNum As Short
        Dim strConvertablesFile As String
        strConvertablesFile = gUserAppDataDir & "\CvtToTiff.dat"

        ' If writing fails, the sub just exits. LoadConvertables's FileOpen may then fail, and it
        ' falls back to the single PDF entry.
        On Error GoTo make_err

        iFileNum = FreeFile() ' Get unused file number

        FileOpen(iFileNum, strConvertablesFile, OpenMode.Output)   ' Open file for output.

        ' The header lines start with ";", which LoadConvertables skips as comments.
        PrintLine(iFileNum, "; This file contains a list of extensions, one per line. When the K3000 is asked to open a file, it will check")
        PrintLine(iFileNum, "; to see if the file's extension matches one in this list. If it does, the K3000 will launch the application")
        PrintLine(iFileNum, "; associated in the registry with that type of file when a print request is issued, and will use the DALNELIO")
        PrintLine(iFileNum, "; Virtual Print driver to convert the contents of the file into a TIFF file.")

        ' These six extensions make up the default list written when the data file is missing.
        PrintLine(iFileNum, "PDF")
        PrintLine(iFileNum, "GIF")
        PrintLine(iFileNum, "WIF")
        PrintLine(iFileNum, "AWD")
        PrintLine(iFileNum, "JPE")
        PrintLine(iFileNum, "XIF")


        FileClose(iFileNum)

make_err:
    End Sub

    Private Function CountConvertables() As Short

        On Error GoTo count_err

        ' The result is the last filled index, one less than UBound, because of the spare slot
        ' LoadConvertables keeps. If UBound raises an error, the function returns 0.
        CountConvertables = UBound(arrStrConvertables) - 1

count_err:
        Exit Function
    End Function

    Public Sub SaveImageRecInfo(ByVal docIndex As Short, ByVal strImageFile As String, ByVal nStartPage As Short, ByVal nDonePage As Short, ByVal nLastPage As Short)
        Dim strTag As String

        ' The four properties are chained through strTag, and the result is written back to .Tag
        ' once at the end.
        With captureModule.Document(docIndex).DALNELIOFile
            strTag = .Tag
            strTag = SetPropValueInTag(strTag, "ImageFileSource", strImageFile)
            strTag = SetPropValueInTag(strTag, "ImageFileStartPage", nStartPage.ToString)
            strTag = SetPropValueInTag(strTag, "ImageFileDonePage", nDonePage.ToString)
            .Tag = SetPropValueInTag(strTag, "ImageFileLastPage", nLastPage.ToString)
        End With

    End Sub

    Public Function GetImageRecInfo(ByVal docIdx As Short, ByRef strImageFile As String, ByRef nStartPage As Short, ByRef nDonePage As Short, ByRef nLastPage As Short) As Boolean
        Dim strTag As String
        Dim strSource As String
        Dim iVal As Short

        strTag = captureModule.Document(docIdx).DALNELIOFile.Tag

        strSource = GetPropValueFromTag(strTag, "ImageFileSource")
        ' If no source file is recorded, the function returns False and leaves the ByRef outputs
        ' unchanged.
        If strSource Is Nothing OrElse strSource.Length = 0 Then
            GetImageRecInfo = False
        Else
            strImageFile = strSource
            strSource = GetPropValueFromTag(strTag, "ImageFileStartPage")
            ' A missing or non-numeric value falls back to a default: start page 1, done page 0,
            ' last page 1.
            If Short.TryParse(strSource, iVal) Then
                nStartPage = iVal
            Else
                nStartPage = 1
            End If
            strSource = GetPropValueFromTag(strTag, "ImageFileDonePage")
            If Short.TryParse(strSource, iVal) Then
                nDonePage = iVal
            Else
                nDonePage = 0
            End If
            strSource = GetPropValueFromTag(strTag, "ImageFileLastPage")
            If Short.TryParse(strSource, iVal) Then
                nLastPage = iVal
            Else
                nLastPage = 1
            End If
            GetImageRecInfo = True
        End If

    End Function

    Public Sub DeleteImageRecInfo(ByVal docindex As Short)
        Dim strTag As String

        ' Documents that no longer exist are skipped instead of raising an error.
        If captureModule.Document(docindex) Is Nothing Then Exit Sub

        With captureModule.Document(docindex).DALNELIOFile
            strTag = .Tag
            strTag = DeletePropFromTag(strTag, "ImageFileSource")
            strTag = DeletePropFromTag(strTag, "ImageFileStartPage")
            strTag = DeletePropFromTag(strTag, "ImageFileDonePage")
            .Tag = DeletePropFromTag(strTag, "ImageFileLastPage")
        End With

    End Sub

    Public Sub UpdateImageRecInfo(ByVal docIndex As Short, ByVal nDonePage As Short)
        Dim strTag As String
        Dim strSource As String
        Dim iVal As Short

        With captureModule.Document(docIndex).DALNELIOFile
            strTag = .Tag
            strSource = GetPropValueFromTag(strTag, "ImageFileDonePage")
            ' Nothing is written unless a done page was already recorded, so this never adds the
            ' property on its own.
            If strSource.Length Then
                iVal = CShort(strSource)
                ' The done page only moves forward. If 5 is stored, passing 3 leaves it at 5,
                ' while passing 7 stores "7".
                If iVal > nDonePage Then Exit Sub
                .Tag = SetPropValueInTag(strTag, "ImageFileDonePage", nDonePage.ToString)
            End If
        End With

    End Sub


    Public Sub StampFileVersion(ByVal DocIndex As Short)

        On Error GoTo stamp_err

        With captureModule.Document(DocIndex).DALNELIOFile
            ' Each SetPropValueInTag call reads the .Tag value left by the one before it, so the
            ' properties build up in order.
            .Tag = SetPropValueInTag(.Tag, "K3000Version", "22.0")
            .Tag = SetPropValueInTag(.Tag, "OS", "Windows")

            Dim nLockout As Integer = 0
            ' Lockout is a bit set: 1 when a save password exists, and &H2 when the document is an
            ' eContentFile. Both together give 3.
            If Len(captureModule.Document(DocIndex).FileSavePassword) > 0 Then
                nLockout = 1
            End If
            If captureModule.Document(DocIndex).eContentFile Then
                nLockout = nLockout Or &H2
            End If
            .Tag = SetPropValueInTag(.Tag, "Lockout", CStr(nLockout))

            ' K1000Version is reset to "0" only when it is already present; it is never added.
            If GetPropValueFromTag(.Tag, "K1000Version") <> "" Then
                .Tag = SetPropValueInTag(.Tag, "K1000Version", CStr(0))
            End If
        End With

        Exit Sub

stamp_err:
        Assert(False, "fileModule::StampFileVersion()")
        Resume Next

    End Sub

    ' Return the version number of a FMT 7 file.
    Public Function GetFileVersion(ByVal DocIndex As Short) As Double

        Dim strTemp As String

        On Error GoTo get_err

        strTemp = GetPropValueFromTag(captureModule.Document(DocIndex).DALNELIOFile.Tag, "K3000Version")
        ' A file without the property reads as version 0, so "22.0" written by StampFileVersion
        ' becomes 22.
        If strTemp = "" Then
            strTemp = "0"
        End If

        ' If CDbl raises an error, the handler asserts and resumes after this line, and the
        ' function returns 0.
        GetFileVersion = CDbl(strTemp)
        Exit Function

get_err:
        Assert(False, "fileModule::GetFileVersion()")
        Resume Next

    End Function

    Public Sub StampPageVersion(ByVal DocIndex As Short, ByVal PageNum As Short)

        On Error GoTo stampPage_err

        ' The stamp is made only on the given page of the current section, not on the document's
        ' tag.
        With captureModule.Document(DocIndex).CurrentSection.Pages(PageNum)
            .tag = SetPropValueInTag(.tag, "K3000Version", "22.0")
            If GetPropValueFromTag(.tag, "K1000Version") <> "" Then
                .tag = SetPropValueInTag(.tag, "K1000Version", CStr(0))
            End If

        End With

        Exit Sub

stampPage_err:
        Assert(False, "fileModule::StampPageVersion()")
        Resume Next

    End Sub

    Public Function CheckIfTIFFProhibited(ByRef strFile As String) As Boolean

        ' The function returns False only when the station is not a read station and either
        ' two-page mode is off or the TIFF has at most one page. Each prohibited case shows a
        ' message.
        CheckIfTIFFProhibited = True    ' Default to TIFF capture being prevented

        If IsReadStation() Then
            DALNELIOBox(GetMsg(1497), "", MB_OK, MsgBoxStyle.ApplicationModal Or MsgBoxStyle.Information, False, 0)
        Else
            If GetTwoPageMode Then
                If TiffGetPageCount(strFile) > 1 Then
                    DALNELIOBox(GetMsg(1401), "", MB_OK, MsgBoxStyle.ApplicationModal Or MsgBoxStyle.Information, False, 0)
                Else
                    CheckIfTIFFProhibited = False
                End If
            Else
                CheckIfTIFFProhibited = False
            End If
        End If

    End Function

    ''' <summary>
    ''' When a non-DALNELIO file is showing text, the page count comes from the text box. Otherwise
    ''' it comes from the section's pages. Any error returns 1.
    ''' </summary>
    Public Function GetMaxPages(ByVal DocTag As Short) As Short

        On Error GoTo GetMaxPages_err

        With captureModule.Document(DocTag)
            ' Both sides of And are always evaluated.
            If Not .FormFileIsDALNELIOFile And .IsDisplayingText Then
                GetMaxPages = TextBoxPages(DocTag)
            Else
                GetMaxPages = .CurrentSection.Pages.count
            End If

        End With

        Exit Function

GetMaxPages_err:

        'Handle special cases

        GetMaxPages = 1

    End Function

    Public Function TipOfTheDay(ByVal Incr As Short, Optional ByVal tipID As Short = -1) As Short
        'we will switch to using the IDX for actual tips

        'Each time we show a new tip, move tip ID by 1 to increment the tips incrementally.

        If tipID < 0 Then
            tipID = GetTipIDFromIncr(Incr)
            ' A result of 0 means no tips were counted, so the function returns 0 without showing
            ' anything.
            If tipID <= 0 Then Return 0 ' no file
        End If
        ' The tip text is set, and LastTipChosen is updated, before the temporary file is built.
        SetText(TextFeature.TipOfTheDay, GetTextfromTipOfTheDay(tipID))
        LastTipChosen = tipID

        'we may be passed a preset tip
        'we show the tip, but we keep our LastTipChosenOfTheDay intact
        Dim strTempFileName As String = GetTipOfTheDay(tipID)

        ' If the tip file can't be built for the chosen ID, tip 1 is tried. If tip 1 also fails,
        ' the function exits, returns 0, and no file is opened.
        If strTempFileName = "" Then
            'maybe the user is using an invalid installation file.  Otherwise, how did 1 not produce a result
            strTempFileName = GetTipOfTheDay(1)
            If strTempFileName = "" Then
                Exit Function
            Else
                'we may be wrong, but this will only occur if we pass an invalid tip ID and there are valid tips.  Alternatively if we can't get tip 1, we're screwed anyway
                'If they ask for tip 1 then we're currently set because tip 1 became 0 as in default, bumped to tip 1 again
                LastTipChosen = 1
                tipID = 1
            End If
        End If

        ' turn off the ruler strip if it's showing
        Dim OldVal As Boolean = gShowRuler

        ' and turn off status line mesages when opening the Tip-O-Day
        ' from the Quick Pick dialog.

        gOpeningHelpFile = True         'This makes error messages impossible to see.
        gOpenFromQuickPick = True       'This one must be turned off during OpenFile (it is).
        gShowRuler = False

        ' OpenFile runs while the ruler is hidden and both open flags are set; they are restored
        ' right after it returns.
        OpenFile(strTempFileName, False, GetMsg(5753), True, False, False, False, False, False, "")

        ' The temporary RTF is removed once it has been opened. If it is still held open, SafeKill
        ' queues it for FinalSafeKill.
        SafeKill(strTempFileName)

        gShowRuler = OldVal
        ' The tag of the newly opened tip document is saved here; it becomes the return value.
        Dim CurrDoc As Short = ActiveDocumentTag()
        gOpeningHelpFile = False
        gOpenFromQuickPick = False
        SetNoFileBit()
        SetFileGUIState(CurrDoc, False)

        ' The missing-scanner status message is shown at most once, because NoScannerWarned stays
        ' True afterwards.
        If Not ScannerAvailable() And Not NoScannerWarned And Not IsReadStation() Then
            UpdateStatusDisplay(GetMsg(5339))
            NoScannerWarned = True  ' only put this message out once
        End If

        TipOfTheDay = CurrDoc
        CheckNoteStatus(CurrDoc)

    End Function

    Private Function GetTipOfTheDay(ByVal TipNum As Integer) As String

        GetTipOfTheDay = ""

        Dim tempPath As String
        Dim strTempFileName As String

        ' The wait cursor is turned back to the normal cursor by ActivePointers in both branches
        ' below.
        WaitPointers()

        With frmInvisibleControls.ATXInit
            .ClearAll()
            .FontName = "Arial"
            .FontSize = 12
        End With

        tempPath = gTempPath
        ' A trailing backslash is removed from gTempPath before it is passed as the folder.
        If Right(tempPath, 1) = "\" Then
            tempPath = Left(tempPath, Len(tempPath) - 1)
        End If

        strTempFileName = GetUniqueFileNameInDir(tempPath, "TipOfTheDay", "rtf", 1)

        Dim strTipOfTheDay As String
        strTipOfTheDay = GetTextfromTipOfTheDay(CShort(TipNum))

        With frmInvisibleControls.ATXInit
            .ClearAll()
            .Text = vbCrLf & vbCrLf & strTipOfTheDay
            ' If the save fails, an empty name is returned, which makes TipOfTheDay fall back to
            ' tip 1.
            If TextBoxSave(frmInvisibleControls.ATXInit, strTempFileName, ATXDataType.ATX_USE_FORMAT) Then
                .ClearAll()
                ActivePointers()
                GetTipOfTheDay = strTempFileName
            Else
                ActivePointers()
                GetTipOfTheDay = ""
            End If
        End With

    End Function


    Private Function GetNumberOfTipsofTheDay() As Short
        Dim num As Short = 0
        Dim tipListFilePath As String = GetTipOfTheDayPath()
        Try
            ' Tips are counted by lines equal to TIP_DELIM, compared without regard to case. If
            ' the file can't be read, the count reached so far is returned, or 0 if it never
            ' opened.
            Dim fs As New StreamReader(tipListFilePath)
            While fs.Peek <> -1
                Dim currLine As String = fs.ReadLine
                If currLine = TIP_DELIM Then
                    num += 1
                End If
            End While
            fs.Close()
        Catch ex As Exception

        End Try
        Return num
    End Function

    Private Function GetTipOfTheDayPath() As String

        Dim tipsFileName As String = "TipListMUI.txt"

        ' get the name of the tips file
        Return IO.Path.Combine(GetTipListFolder(), tipsFileName)

    End Function

    Public Function GetTextfromTipOfTheDay(ByVal tipID As Short) As String
        'ID begins at 1. 0 represents none
        Dim tipCount As Short = 0
        Dim returnString As String = ""
        Dim tipListFilePath As String = GetTipOfTheDayPath()

        ' This Static value persists across calls. It holds the tip ID that last took the
        ' first-use branch.
        Static stTipOfTheDayIDX As Short = -1

        ' On first use, the preference is set to False and a fixed message is returned in place of
        ' the tip. After that, any later call with the same tipID takes this branch again. That
        ' keeps the second lookup, done in GetTipOfTheDay, in step with the text TipOfTheDay
        ' already passed to SetText.
        If CBool(PrefFileModule.GetFromNamedPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Installed", "FirstUseModernUI", True, SpecialFolder.gCommonSettingsFile)) OrElse stTipOfTheDayIDX = tipID Then
            'For modern UI, we need to show the 'getting started tips' first.
            PrefFileModule.SaveToNamedPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Installed", "FirstUseModernUI", CStr(False), SpecialFolder.gCommonSettingsFile)
            returnString = GetMsg(8520)
            stTipOfTheDayIDX = tipID
            Return returnString
        Else
            Try
                Dim fs As New StreamReader(tipListFilePath)
                ' Tip N is the text between the (N-1)th and Nth delimiter lines, with its lines
                ' joined without separators. For "A", DELIM, "B", "C", DELIM, tip 2 gives "BC". A
                ' tipID of 0 skips the loop and returns "". An ID past the last delimiter returns
                ' whatever text follows that delimiter.
                While fs.Peek <> -1 AndAlso tipCount < tipID
                    Dim currLine As String = fs.ReadLine
                    If currLine = TIP_DELIM Then
                        tipCount += 1
                        If tipCount = tipID Then
                            'get out of here because you've gotten your tip
                            fs.Close()
                            Return returnString
                        Else
                            returnString = ""
                        End If
                    Else
                        returnString &= currLine
                    End If
                End While
                fs.Close()
            Catch ex As Exception

            End Try
        End If

        Return returnString

    End Function

    Public Function GetTipIDFromIncr(ByVal incr As Short) As Short
        Dim numTips As Short = GetNumberOfTipsofTheDay()
        If numTips = 0 Then Return 0

        Dim CurrTipInt As Short = 0
        ' The first pick is random: Random.Next's upper bound is exclusive, so the result falls in
        ' 1 to numTips.
        If LastTipChosen = 0 Then
            Dim r As New Random()
            CurrTipInt = CShort(r.Next(1, numTips + 1))
        Else
            ' After the first pick, the ID steps by incr. With 10 tips, moving past 10 wraps to 1,
            ' and moving below 1 is clamped to 1. For example, last 1 with incr -1 gives 1, not
            ' 10.
            CurrTipInt = CShort(LastTipChosen + incr)
            If CurrTipInt < 1 Then CurrTipInt = 1 'degenerate case
            If CurrTipInt > numTips Then CurrTipInt = 1
        End If
        ' The new ID is stored, so the next call steps from it.
        LastTipChosen = CurrTipInt
        Return CurrTipInt
    End Function

    Public Function GetLastTipChosen() As Short
        Return CShort(LastTipChosen)
    End Function

End Module
