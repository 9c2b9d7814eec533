' Treats any path containing ".zip\" as a location inside a zip archive. Listing, size, date,
' attribute, copy, move and delete requests are served either by ordinary VB file functions or by
' DotNetZip (Ionic.Zip) working on the matching entry. InZipFile splits such a path into the
' archive file and a backslash member path, and FixZipName and BreakZipname convert between that
' form and the forward slashes in entry names. The listing functions gather ZIP_DATA rows into
' 1-based arrays for SortFileNames, and copies or moves between two archives pass through a
' temporary disk file. Option Compare Text makes =, <>, Like and default InStr case-insensitive.
Option Compare Text
Imports System.Runtime.InteropServices

Module ZipFile

    ''' <summary>
    ''' Set to True by ZipError and reset to False at the start of CopyOneFile and MoveOneFile.
    ''' </summary>
    Private boolZipError As Boolean
    ''' <summary>
    ''' ANSI shell call used by SafeRecycle; it returns 0 on success.
    ''' </summary>
    Private Declare Function SHFileOperation Lib "shell32.dll" Alias "SHFileOperationA" (ByRef lpFileOp As SHFILEOPSTRUCT) As Integer
    ''' <summary>
    ''' Fills three 64-bit byte counts, each split into two 32-bit halves. A nonzero return means
    ''' success, and DriveFreeSpace reads only the total-free count, rebuilding it with CLargeInt.
    ''' </summary>
    Private Declare Function GetDiskFreeSpaceEx Lib "kernel32" Alias "GetDiskFreeSpaceExA" (ByVal lpRootPathName As String, ByRef lpFreeBytesAvailableToCaller As LARGE_INTEGER, ByRef lpTotalNumberOfBytes As LARGE_INTEGER, ByRef lpTotalNumberOfFreeBytes As LARGE_INTEGER) As Integer

    ''' <summary>
    ''' One row of a zip listing. The listing functions fill rows from index 1 up and leave element
    ''' 0 unused, and SortFileNames reorders the rows by name, extension, date or size.
    ''' </summary>
    Private Structure ZIP_DATA
        Dim strName As String
        ''' <summary>
        ''' Extension without its dot, as SplitName returns it; the folder listing leaves it empty.
        ''' </summary>
        Dim strExt As String
        Dim datStamp As Date
        ''' <summary>
        ''' Uncompressed size of the entry, compared by sort codes 7 and 8.
        ''' </summary>
        Dim lngSize As Integer
    End Structure

    ''' <summary>
    ''' Low half comes first, matching the Win32 layout. Both halves are signed here, so CLargeInt
    ''' must treat negative values as the upper half of the unsigned range.
    ''' </summary>
    Private Structure LARGE_INTEGER
        Dim lowpart As Integer
        Dim highpart As Integer
    End Structure

    ''' <summary>
    ''' Operation code and flag bits for SHFILEOPSTRUCT. SafeRecycle combines the four FOF_ flags
    ''' with Or, and FOF_ALLOWUNDO is what sends deleted items to the Recycle Bin instead of
    ''' removing them outright.
    ''' </summary>
    Private Const FO_DELETE As Short = &H3
    Private Const FOF_ALLOWUNDO As Short = &H40
    Private Const FOF_SILENT As Short = 4
    Private Const FOF_NOERRORUI As Short = &H400
    Private Const FOF_NOCONFIRMATION As Short = &H10

    ''' <summary>
    ''' Field order must match the native structure because it is passed by reference to
    ''' SHFileOperation.
    ''' </summary>
    Private Structure SHFILEOPSTRUCT
        Dim hWnd As Integer
        Dim wFunc As Integer
        Dim pFrom As String
        Dim pTo As String
        Dim fFlags As Short
        Dim fAnyOperationsAborted As Boolean
        Dim hNameMappings As Integer
        Dim lpszProgressTitle As String
    End Structure

    ' ATTR constant used for file attributes.
    Public Const ATTR_ENCRYPT = &H8000%
    ''' <summary>
    ''' &amp;H8000% is typed Integer, so ATTR_ENCRYPT is 32768 rather than a negative Short;
    ''' ATTR_LFNAME, at 65536, is one bit higher.
    ''' </summary>
    Public Const ATTR_LFNAME = &H10000

    'constants for MakeMedia call.
    Public Const MV_FORMAT = &H1S
    ''' <summary>
    ''' Each MV_ value is a single distinct bit, so options combine with Or. The S suffix makes
    ''' MV_USEMULTI the Short value -32768.
    ''' </summary>
    Public Const MV_LOWDENSE = &H2S
    Public Const MV_WIPE = &H100S
    Public Const MV_SUBDIR = &H200S
    Public Const MV_SYSHIDE = &H400S
    Public Const MV_CDFIRST = &H1000S
    Public Const MV_USEMULTI = &H8000S

    'Constants used to set ZipSetOptions
    Public Const ZSO_RELATIVEPATHFLAG = &H1S
    ''' <summary>
    ''' ZSO_ values are single bits from &amp;H1 to &amp;H80, combined with Or into one options
    ''' word.
    ''' </summary>
    Public Const ZSO_MINORCANCEL = &H2S
    Public Const ZSO_EXTERNALPROG = &H4S
    Public Const ZSO_EXTPROGCANCEL = &H8S
    Public Const ZSO_IGNORELONGNAMES = &H10S
    Public Const ZSO_MANGLELONGNAMES = &H20S
    Public Const ZSO_SKIPLOCKEDFILES = &H40S
    Public Const ZSO_FORCEREMOVEABLE = &H80S

    'Constants used to set UnzipSetOptions
    Public Const USO_OVERWRITE_RO = &H1S
    ''' <summary>
    ''' USO_ flags reuse the ZSO_ bit positions for the unzip side; bit &amp;H40 has no USO_
    ''' counterpart.
    ''' </summary>
    Public Const USO_MINORCANCEL = &H2S
    Public Const USO_EXTERNALPROG = &H4S
    Public Const USO_EXTPROGCANCEL = &H8S
    Public Const USO_IGNORELONGNAMES = &H10S
    Public Const USO_MANGLELONGNAMES = &H20S
    Public Const USO_FORCEREMOVEABLE = &H80S

    'MSGID comes from ZipHost611 statement.
    Public Const MSGID_DISK = 0S            '  "%1In drive %2:"
    Public Const MSGID_DISKOFDISK = 1S      '  "%1Insert disk %2 of %3"
    Public Const MSGID_ZOPEN = 2S           '  "%1can't open %2"
    Public Const MSGID_ZREAD = 3S           '  "%1error in reading %2"
    Public Const MSGID_ZWRITE = 4S          '  "%1error in writing %2"
    Public Const MSGID_NOREMOVE = 5S        '  "%1can't remove files into the same zip archive"
    Public Const MSGID_SAMEVOL = 6S         '  "%1can't remove files into the same drive"
    Public Const MSGID_ZFORMAT = 7S         '  "%1can't format the drive %2"
    Public Const MSGID_OVERWRT = 8S         '  "%1overwrite %2 (y/n)?"   **
    Public Const MSGID_CODEERR = 9S         '  "%1%2"
    Public Const MSGID_MVBADFIRSTDISK = 10S '  "Bad first disk"
    Public Const MSGID_ERROR = 11S          '  "Error"
    Public Const MSGID_WARN = 12S           '  "Warning"
    Public Const MSGID_CHANGE = 13S         '  "%1Last disk %2 full, change to disk %3 (d=directory c=continue) ?"  **
    ' set by the host to indicate what action the DLL should take
    Public Const NO_ACTION = 0S
    Public Const UNZIP_COUNTALLZIPMEMBERS = 1S
    Public Const UNZIP_GETNEXTZIPINFO = 2S
    Public Const UNZIP_COUNTNAMEDZIPMEMBERS = 3S
    Public Const UNZIP_GETNEXTNAMEDZIPINFO = 4S
    Public Const UNZIP_GETCOMMENTSIZE = 5S
    Public Const UNZIP_GETCOMMENT = 6S
    Public Const UNZIP_GETINDEXEDZIPINFO = 7S
    Public Const UNZIP_EXTRACT = 8S
    Public Const UNZIP_FILETOMEM = 9S

    ''//Error codes for unzip.
    Public Const UE_OK As Short = 0          ''//no error
    Public Const UE_EOF As Short = 2         ''//unexpected end of file
    Public Const UE_STRUCT As Short = 3      ''//bad file format
    Public Const UE_MEM1 As Short = 4        ''//malloc fail zipmember structure
    Public Const UE_MEM2 As Short = 5        ''//malloc fail file buffer
    Public Const UE_NOFILE As Short = 9      ''//file not found
    Public Const UE_BORED As Short = 11      ''//user interrupt
    Public Const UE_SAMEVOL As Short = 12    ''//not used in XL/HC
    Public Const UE_INDEX As Short = 25      ''//member PathAndName index out of bounds
    Public Const UE_OUTPUT As Short = 28     ''//output file write fail
    Public Const UE_OPEN As Short = 29       ''//output file open fail
    Public Const UE_BADCRC As Short = 39     ''//uncompressed data fails CRC check
    Public Const UE_ENCRYPT As Short = 41    ''//Can't handle encrypted member 
    Public Const UE_UNKNOWN As Short = 42    ''//Can't handle unknown compression 
    Public Const UE_NOVOL As Short = 46      ''//Not used in XL/HC
    Public Const UE_CMDERR As Short = 47     ''//not used in XL/HC
    Public Const UE_CANCEL As Short = 48     '' window animate toolhelp error 0x10c
    Public Const UE_SKIP As Short = 49       ''//User skipped file
    Public Const UE_DISKFULL As Short = 50   ''//Ran out of disk space
    Public Const ZIP_FRESHEN = 1S
    Public Const ZIP_DELETE = 2S
    Public Const ZIP_UPDATE = 3S
    Public Const ZIP_ADD = 4S
    Public Const ZIP_MEMTOFILE = 5S
    ''' <summary>
    ''' ZE_MISS is the only negative code; the rest run upward from 0 for success.
    ''' </summary>
    Public Const ZE_MISS As Short = (-1)  ' routine missing from PKZIP.DLL (windows use only?)
    Public Const ZE_OK As Short = 0           ' success
    Public Const ZE_EOF As Short = 2          ' unexpected end of zip file 
    Public Const ZE_FORM As Short = 3         ' zip format is bad 
    Public Const ZE_MEM As Short = 4          ' not enough memory 
    Public Const ZE_LOGIC As Short = 5        ' internal logic error? can't unzip
    Public Const ZE_BIG As Short = 6          ' tried to use a zip32 with a zip64 call
    Public Const ZE_NOTE As Short = 7         ' note 
    Public Const ZE_TEST As Short = 8         ' test error 
    Public Const ZE_ABORT As Short = 9        ' user interrupted 
    Public Const ZE_TEMP As Short = 10        ' temporary file 
    Public Const ZE_READ As Short = 11        ' read error 
    Public Const ZE_NONE As Short = 12        ' nothing specified to do (ie: only did system attributes or used -P option on zip file creation) 
    Public Const ZE_NAME As Short = 13        ' name of zip unknown in add zip 
    Public Const ZE_WRITE As Short = 14       ' write error 
    Public Const ZE_CREAT As Short = 15       ' Could not create file (file exists?) 
    Public Const ZE_PARMS As Short = 16       ' Zip parameters are in error 
    Public Const ZE_INCOMPLETE As Short = 17  ' Not all files walked with file walker completely walked. 
    Public Const ZE_OPEN As Short = 18        ' could not open a specified file to read 
    Public Const ZE_MEDIA As Short = 19       ' request to change a media was denied by the caller 
    Public Const ZE_MVPARMS As Short = 20     ' Improper parameters for Move Media 
    Public Const ZE_MVUSAGE As Short = 21     ' Improper parameters for Move Media 
    Public strZipRename As String
    Public strUnzipRename As String
    ''' <summary>
    ''' Its four arguments are ignored; the only effect is raising boolZipError.
    ''' </summary>
    Private Sub ZipError(ByRef intID As Integer, ByRef intType As Integer, ByRef intP1 As Integer, ByRef intP2 As Integer)
        boolZipError = True
    End Sub
    '-----------------------------------------------------------------------
    Public Function SafeUBound(ByVal arrStr() As String) As Short
        ' Returns the upper bound, or -1 for an array that is Nothing, so a loop such as For i = 1
        ' To SafeUBound(a) runs zero times instead of failing. A five-element array gives 4.
        ' SortFileNames relies on this to bound its passes.
        If arrStr Is Nothing Then
            Return -1
        Else
            Return CShort(arrStr.Length - 1)
        End If
    End Function
    '-----------------------------------------------------------------
    'code from Microsoft KB Article Q138433 Setting the Read-Only Attribute Using Visual Basic
    ' Checks the attributes of the file in the strPath parameter
    ' If read-only is set, then the read-only attribute is removed and the new attributes are set
    Private Sub ClearReadOnlyAttrib(ByRef strPath As String)
        ' Callers run this before Kill or RmDir so the deletion is not refused because of the
        ' read-only bit.
        Dim intAttributes As Short
        intAttributes = GetAttr(strPath)
        ' Only the read-only bit is cleared; And Not keeps every other attribute bit as it was,
        ' and SetAttr is skipped when the bit is already clear.
        If intAttributes And vbReadOnly Then
            intAttributes = intAttributes And (Not vbReadOnly)
            SetAttr(strPath, intAttributes)
        End If
    End Sub

    '-----------------------------------------------------------------------
    Public Function ExtensionIs(ByVal strFileName As String, ByVal strExt As String) As Boolean
        Dim intE As Short
        Dim str As String

        str = strFileName
        If Len(str) > 0 Then
            If Right(str, 1) = "\" Then str = Left(str, Len(str) - 1)
        End If
        intE = ExtensionInStr(str)
        ' This is a bitwise And of a Short with a Boolean. A true comparison is -1, so the result
        ' is intE (nonzero); a false comparison, or intE = 0, gives 0. Both operands are always
        ' evaluated.
        If intE And (StrComp(Right(str, Len(str) - intE), strExt, CompareMethod.Text) = 0) Then
            Return True
        End If
    End Function
    '-----------------------------------------------------------------------
    Public Function ExtensionInStr(ByVal strFileName As String) As Short
        Dim intL As Short
        Dim intT As Short
        Dim intR As Short
        Dim str As String

        intT = 0
        intR = 0
        intL = Len(strFileName)
        ' The loop stops once the next search start would lie past the end of the string, or when
        ' InStr finds no further dot.
        Do While (intR + 1) <= intL
            intR = InStr(intR + 1, strFileName, ".")
            If intR Then
                If intR = intL Then
                    intT = intR
                    Exit Do
                Else
                    str = Mid(strFileName, intR + 1, 1)
                    If str <> "." And str <> "\" Then intT = intR
                End If
            Else
                Exit Do
            End If
        Loop
        Return intT
    End Function
    '-----------------------------------------------------------------------
    Public Function AddExtension(ByRef strFileName As String, ByRef strExt As String) As String
        Dim intE As Short
        intE = ExtensionInStr(strFileName)
        If intE Then
            Return Left(strFileName, intE - 1) & strExt
        Else
            Return strFileName & strExt
        End If
    End Function


    ''' <summary>
    ''' Extracts every entry beneath strDestPath, overwriting files already there without asking.
    ''' Any exception, whether from reading the archive or from writing a file, makes the result
    ''' False; files written before the failure stay in place.
    ''' </summary>
    Public Function UnzipAll(ByVal strZipName As String, ByVal strDestPath As String) As Boolean
        UnzipAll = True
        Try

            Using zp As Ionic.Zip.ZipFile = Ionic.Zip.ZipFile.Read(strZipName)
                zp.ExtractExistingFile = Ionic.Zip.ExtractExistingFileAction.OverwriteSilently
                zp.ExtractAll(strDestPath)
            End Using
        Catch ex As Exception
            UnzipAll = False
        End Try

    End Function

    ''' <summary>
    ''' Adds strSourcePath, a file or a folder, to the archive and saves it. An existing archive is
    ''' opened with Read and appended to; otherwise a new ZipFile is created under strZipName and
    ''' written by Save. Any exception in either branch returns False.
    ''' </summary>
    Public Function ZipAll(ByVal strZipName As String, ByVal strSourcePath As String) As Boolean
        ZipAll = True
        If System.IO.File.Exists(strZipName) Then
            Try
                Using zp As Ionic.Zip.ZipFile = Ionic.Zip.ZipFile.Read(strZipName)
                    zp.AddItem(strSourcePath)
                    zp.Save()
                End Using
            Catch ex As Exception
                ZipAll = False
            End Try
        Else
            Try
                Using zp As New Ionic.Zip.ZipFile(strZipName)
                    zp.AddItem(strSourcePath)
                    zp.Save()
                End Using
            Catch ex As Exception
                ZipAll = False
            End Try
        End If

    End Function
    '==============================================
    Public Sub ExterminateDir(ByVal strPath As String)
        ' Removes the folder together with everything below it. Any error, such as a missing
        ' folder or a locked file, jumps to L0 and is ignored, so callers get no indication of
        ' failure.
        On Error GoTo L0
        ' Delete a directory, and all its contents
        My.Computer.FileSystem.DeleteDirectory(strPath, FileIO.DeleteDirectoryOption.DeleteAllContents)
L0:
    End Sub
#Region "renamed4zip"

    ''' <summary>
    ''' Dir replacement that also answers for members inside an archive. For a disk path, arg2 = -1
    ''' means no attribute argument was given, so plain Dir is used. With vbDirectory, a path naming
    ''' an archive (a.zip or a.zip\) is looked up as a file without its trailing backslash, so the
    ''' archive itself is found. For an archive member it returns the member path, such as
    ''' "sub\f.txt", when ZipFileExists finds it, and an empty string otherwise. Any error also
    ''' returns an empty string.
    ''' </summary>
    Private Function SafeDir(ByRef strName As String, Optional ByRef arg2 As Integer = -1) As String
        Dim strZipName As String = ""
        Dim strZipMember As String = ""
        On Error GoTo L0
        If Not InZipFile(strName, strZipName, strZipMember) Then
            If arg2 = -1 Then
                Return Dir(strName)
            ElseIf arg2 = vbDirectory Then
                If IsZipFile(strName) Then
                    If Right(strName, 1) = "\" Then
                        Return Dir(Left(strName, Len(strName) - 1))
                    Else
                        Return Dir(strName)
                    End If
                Else
                    Return Dir(strName, arg2)
                End If
            Else
                Return Dir(strName, arg2)
            End If
        Else
            SafeDir = Dir(strZipName)
            If ZipFileExists(strZipName, strZipMember) Then Return strZipMember Else Return ""
        End If
L0:
        Return ""
    End Function

    ''' <summary>
    ''' Converts the member's backslashes to the forward slashes used in entry names, then tests
    ''' EntryFileNames case-insensitively. Any exception while opening the archive gives False.
    ''' </summary>
    Private Function ZipFileExists(ByVal strZipName As String, ByVal strZipMember As String) As Boolean
        Try
            Using archive As New Ionic.Zip.ZipFile(strZipName)
                strZipMember = BreakZipname(strZipMember)
                If archive.EntryFileNames.Contains(strZipMember, StringComparer.InvariantCultureIgnoreCase) Then
                    Return True
                Else
                    Return False
                End If
            End Using
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the length of a disk file via FileLen. Inside an archive it returns the uncompressed
    ''' size of the entry whose name, with slashes turned to backslashes, matches the member
    ''' case-insensitively. A missing entry and any error both return 0, the same as an empty file.
    ''' </summary>
    Private Function SafeGetFileSize(ByRef strName As String) As Integer
        Dim strZipName As String = ""
        Dim strZipMember As String = ""
        On Error GoTo L0
        If Not InZipFile(strName, strZipName, strZipMember) Then Return FileLen(strName)
        Using archive As New Ionic.Zip.ZipFile(strZipName)
            For Each Entry In archive.Entries
                If String.Compare(FixZipName(Entry.FileName), strZipMember, True) = 0 Then
                    Return Entry.UncompressedSize
                End If
            Next
            Return 0
        End Using
L0:
        Return 0
    End Function

    ''' <summary>
    ''' Returns the modification time as the long date followed by the medium time. The value comes
    ''' from FileDateTime on disk or from the entry's LastModified inside an archive. An empty
    ''' string means the entry was not found or an error occurred.
    ''' </summary>
    Private Function SafeGetFileDateTime(ByRef strName As String) As String
        Dim strZipName As String = ""
        Dim strZipMember As String = ""
        Dim datBack As Date
        On Error GoTo L0
        If Not InZipFile(strName, strZipName, strZipMember) Then
            datBack = FileDateTime(strName)
        Else
            Using archive As New Ionic.Zip.ZipFile(strZipName)
                For Each Entry In archive.Entries
                    If String.Compare(FixZipName(Entry.FileName), strZipMember, True) = 0 Then
                        datBack = Entry.LastModified
                        Return datBack.ToLongDateString & " " & Format(datBack, "Medium Time")
                    End If
                Next
                Return ""
            End Using
        End If
        Return datBack.ToLongDateString & " " & Format(datBack, "Medium Time")
L0:
        Return ""
    End Function

    ''' <summary>
    ''' Returns the attributes of a disk file, or the stored attributes of the matching archive
    ''' entry narrowed to Short; 0 for a missing entry or any error.
    ''' </summary>
    Private Function SafeGetAttr(ByRef strName As String) As Short
        Dim strZipName As String = ""
        Dim strZipMember As String = ""
        On Error GoTo L0
        If Not InZipFile(strName, strZipName, strZipMember) Then Return GetAttr(strName)
        Using archive As New Ionic.Zip.ZipFile(strZipName)
            For Each Entry In archive.Entries
                If String.Compare(FixZipName(Entry.FileName), strZipMember, True) = 0 Then
                    Return Entry.Attributes
                End If
            Next
            Return 0
        End Using
L0:
        Return 0
    End Function

    ''' <summary>
    ''' Changes attributes only for disk paths. A path inside an archive is left untouched, and
    ''' errors from SetAttr are swallowed at L0.
    ''' </summary>
    Private Sub SafeSetAttr(ByRef strName As String, ByRef intAttr As Short)
        Dim strZipName As String = ""
        Dim strZipMember As String = ""
        On Error GoTo L0
        If Not InZipFile(strName, strZipName, strZipMember) Then
            SetAttr(strName, intAttr)
        Else
            'Should never be called. Only works on a file, not folders within a zip.
        End If
        Exit Sub
L0:
    End Sub

    ''' <summary>
    ''' Returns the names of the folders one level below the given archive folder, sorted, in a
    ''' 1-based array whose element 0 is left Nothing. Each entry matching the member pattern is
    ''' reduced by GetNextFLevel to its next folder name, and repeats are skipped by a
    ''' case-insensitive linear search. A folder is reported only when some entry lies directly in
    ''' it, such as "sub\a\" or "sub\a\x.txt". Any error, including the exception for a path outside
    ''' an archive, yields a single-element array, the same shape as an empty result.
    ''' </summary>
    Public Function GetSortedFoldersFromZipFile(ByRef strName As String, Optional ByVal strZipExt As String = ".zip\") As String()
        'search for unique folder names that would be reported in a directory search of the zip file.
        'code stolen from GetIndexFromFileName
        Dim strZipName As String = ""
        Dim strZipMember As String = ""
        Dim strNextFLevel As String = ""
        Dim astrWk() As String
        Dim intWk As Short
        Dim arrIn() As ZIP_DATA = Nothing
        Dim intNames As Short
        Dim strPath As String
        Dim tDr As New KUtils.KDirectoryManager
        On Error GoTo L0

        strPath = strName
        ' A trailing backslash gets "*" so that InZipFile sees a member. "C:\a.zip\" alone would
        ' be rejected, while "C:\a.zip\*" splits into archive "C:\a.zip" and member "*".
        If Right(strPath, 1) = "\" Then strPath = strPath & "*"
        If Not InZipFile(strPath, strZipName, strZipMember, strZipExt) Then Throw New Exception("getSortedFoldersFromZipFile requires a zip path and did not find one.")
        ' Like under Option Compare Text matches case-insensitively, and "*" also spans
        ' backslashes. Deeper entries therefore match too, and GetNextFLevel sorts out the level.
        If Right(strZipMember, 1) <> "*" Then strZipMember &= "*"
        Using ZpFi As New Ionic.Zip.ZipFile(strZipName)
            For Each Entry In ZpFi.Entries
                Dim strEntryName As String = FixZipName(Entry.FileName)
                If strEntryName Like strZipMember Then
                    strNextFLevel = GetNextFLevel(strEntryName, strZipMember)
                    If Len(strNextFLevel) Then
                        ' Linear search over the names found so far. When it runs to the end
                        ' without Exit For, intWk ends at intNames + 1 and the name is new.
                        For intWk = 1 To intNames
                            If StrComp(arrIn(intWk).strName, strNextFLevel, CompareMethod.Text) = 0 Then Exit For
                        Next intWk
                        If intWk > intNames Then
                            intNames += 1
                            ' Grows by one each time and keeps slot 0 unused, so indexes line up
                            ' with astrWk for SortFileNames.
                            ReDim Preserve arrIn(intNames)
                            arrIn(intNames).strName = strNextFLevel
                            arrIn(intNames).strExt = ""
                        End If
                    End If
                End If
            Next
        End Using
        'now sort'em
        ReDim astrWk(intNames)
        ' With no folders the sort is skipped, since arrIn was never allocated; astrWk(0) alone is
        ' returned.
        If intNames Then
            SortFileNames(arrIn, 1, astrWk, False)
        End If
        Return astrWk
L0:
        ReDim astrWk(0)
        Return astrWk
    End Function

    ''' <summary>
    ''' Lists the files directly inside an archive folder as "name.ext" strings in a 1-based array,
    ''' ordered by intSortCode as SortFileNames defines it. A first pass counts the qualifying
    ''' non-directory entries so both arrays can be sized exactly, and a second pass fills the
    ''' ZIP_DATA rows in the same order. On any error, including a path outside an archive, a
    ''' single-element array is returned.
    ''' </summary>
    Public Function GetSortedFilesFromZipFile(ByRef strName As String, Optional ByRef intSortCode As Short = 1, Optional ByVal strZipExt As String = ".zip\") As String()
        Dim strZipName As String = ""
        Dim strZipMember As String = ""
        Dim strPath As String = ""
        Dim strWk As String = ""
        Dim arrOut() As String
        Dim arrIn() As ZIP_DATA
        Dim intNames As Short
        Dim intWk As Short
        On Error GoTo L0
        strPath = strName
        ' A trailing backslash becomes "*.*". Because Like treats the dot literally, only entry
        ' names containing a dot then match.
        If Right(strPath, 1) = "\" Then strPath = strPath & "*.*"
        If Not InZipFile(strPath, strZipName, strZipMember, strZipExt) Then Throw New Exception("getSortedFilesFromZipFile requires a zip path and did not find one.")
        Using ZpFi As New Ionic.Zip.ZipFile(strZipName)
            Dim entity As Ionic.Zip.ZipEntry
            intNames = 0
            For Each entity In ZpFi.Entries
                ' Directory entries are skipped by their attribute bit, so only files are counted
                ' and listed.
                If (entity.Attributes And IO.FileAttributes.Directory) = 0 Then
                    Dim entityName As String = FixZipName(entity.FileName)
                    If NameQualifies(entityName, strZipMember) Then intNames = intNames + 1
                End If
            Next
            ' Both arrays get intNames + 1 slots because index 0 is not used.
            ReDim arrOut(intNames), arrIn(intNames)
            ' Reset so the second pass fills indexes 1 up to the count found by the first pass.
            ' Both passes apply identical tests, so the counts agree.
            intNames = 0
            For Each entity In ZpFi.Entries
                If (entity.Attributes And IO.FileAttributes.Directory) = 0 Then
                    Dim entityName As String = FixZipName(entity.FileName)
                    If NameQualifies(entityName, strZipMember) Then
                        intNames = intNames + 1
                        strWk = fileTail(entityName)
                        SplitName(strWk, arrIn(intNames).strName, arrIn(intNames).strExt)
                        arrIn(intNames).datStamp = entity.LastModified
                        arrIn(intNames).lngSize = entity.UncompressedSize
                    End If
                End If
            Next
        End Using
        'now sort'em
        SortFileNames(arrIn, intSortCode, arrOut, True)
        Return arrOut
L0:
        ReDim arrOut(0)
        Return arrOut
    End Function

    ''' <summary>
    ''' Counts the backslashes in strMatch, skips the same number of folders in strSource, and
    ''' returns the next segment only when it is the last backslash-ended one. Example: with
    ''' strSource "sub\a\b.txt" and strMatch "sub\*", the one backslash in the pattern moves past
    ''' "sub\" at 4. The next backslash is at 6 and none follows, so "a" is returned.
    ''' "sub\a\c\d.txt" has a further backslash and gives "", as does "sub\b.txt", which has no
    ''' folder at that level.
    ''' </summary>
    Private Function GetNextFLevel(ByRef strSource As String, ByRef strMatch As String) As String
        'extracts symbolic folder name from strSource following same level as strMatch
        Dim intSFirst As Short = 0
        Dim intNTo As Short = 0
        Dim intNFrom As Short
        Dim intSTo As Short
        Do
            intNFrom = InStr(intNTo + 1, strMatch, "\", CompareMethod.Text)
            If intNFrom = 0 Then Exit Do 'last folder specified
            intNTo = intNFrom
            intSTo = InStr(intSFirst + 1, strSource, "\", CompareMethod.Text)
            If intSTo = 0 Then Return "" 'too few folders in source
            intSFirst = intSTo
        Loop
        intSTo = InStr(intSFirst + 1, strSource, "\", CompareMethod.Text)
        If intSTo = 0 Then Return "" 'too few folders in source (shouldn't happen)
        If InStr(intSTo + 1, strSource, "\", CompareMethod.Text) Then Return "" 'too many source folders
        Return Mid(strSource, intSFirst + 1, (intSTo - intSFirst) - 1)
    End Function

    ''' <summary>
    ''' Entry names in an archive use forward slashes; this turns them into the backslash form of
    ''' member paths so the two can be compared.
    ''' </summary>
    Private Function FixZipName(ByVal strIn As String) As String
        Return strIn.Replace("/"c, "\"c)
    End Function

    ''' <summary>
    ''' The reverse of FixZipName, used before looking a member up among entry names.
    ''' </summary>
    Private Function BreakZipname(ByVal strIn As String) As String
        Return strIn.Replace("\"c, "/"c)
    End Function

    ''' <summary>
    ''' Copies between any mix of disk and archive locations, as InZipFile reports for both paths.
    ''' Disk to disk uses KDirectoryManager.CopyFile, disk to archive uses CopyToZip, and archive to
    ''' disk extracts straight to strTo. Archive to archive extracts to a temporary file, adds it to
    ''' the target archive and deletes it. A failed extraction or any runtime error leaves the
    ''' preset False; a runtime error also calls Assert at L0.
    ''' </summary>
    Public Function CopyOneFile(ByRef strFrom As String, ByRef strTo As String) As Boolean
        Dim strZipName As String = ""
        Dim strZipMember As String = ""
        Dim boolFromZip As Boolean
        Dim strDestZipName As String = ""
        Dim strDestZipMember As String = ""
        Dim boolToZip As Boolean
        Dim strWorkFileName As String = ""
        Dim strDestPath As String = ""
        Dim strDestName As String = ""
        Dim tDr As New KUtils.KDirectoryManager
        CopyOneFile = False
        On Error GoTo L0
        boolZipError = False
        boolFromZip = InZipFile(strFrom, strZipName, strZipMember)
        boolToZip = InZipFile(strTo, strDestZipName, strDestZipMember)
        If Not boolFromZip Then
            If Not boolToZip Then
                tDr.CopyFile(strFrom, strTo)
                Return True
            Else
                Return CopyToZip(strFrom, strTo)
            End If
        Else
            If boolToZip Then
                strWorkFileName = tDr.GetTempFileName("tmp")
            Else
                strWorkFileName = strTo
            End If
            If Not CopyFromZip(strFrom, strWorkFileName) Then Exit Function
            If boolToZip Then
                CopyOneFile = CopyToZip(strWorkFileName, strTo)
                ' The temporary copy is deleted whether or not CopyToZip succeeded.
                ZipSafeKill(strWorkFileName)
            Else
                Return True
            End If
        End If
        Exit Function
L0:     Assert(False, "CopyOneFile")
    End Function

    ''' <summary>
    ''' Handles the same four cases as CopyOneFile, but the source is removed only after the copy it
    ''' depends on has succeeded. For an archive member, removal means ZipSafeKill deletes its entry
    ''' and saves the archive. Disk to disk first removes any existing target, because MoveFile does
    ''' not overwrite.
    ''' </summary>
    Public Function MoveOneFile(ByRef strFrom As String, ByRef strTo As String) As Boolean
        Dim strZipName As String = ""
        Dim strZipMember As String = ""
        Dim boolFromZip As Boolean
        Dim strDestZipName As String = ""
        Dim strDestZipMember As String = ""
        Dim boolToZip As Boolean
        Dim strWorkFileName As String = ""
        Dim strDestPath As String = ""
        Dim strDestName As String = ""
        Dim tDr As New KUtils.KDirectoryManager
        MoveOneFile = False
        On Error GoTo L0
        boolZipError = False
        boolFromZip = InZipFile(strFrom, strZipName, strZipMember)
        boolToZip = InZipFile(strTo, strDestZipName, strDestZipMember)
        If Not boolFromZip Then
            If Not boolToZip Then
                ' ZipSafeKill swallows its own errors, so a missing target does not stop the move.
                ZipSafeKill(strTo)
                My.Computer.FileSystem.MoveFile(strFrom, strTo)
                Return True
            Else
                MoveOneFile = CopyToZip(strFrom, strTo)
                If MoveOneFile Then ZipSafeKill(strFrom)
            End If
        Else
            If boolToZip Then
                strWorkFileName = tDr.GetTempFileName("tmp")
            Else
                strWorkFileName = strTo
            End If
            ' When the target is on disk the extraction itself is the copy; otherwise the
            ' temporary file is added to the target archive and then deleted.
            MoveOneFile = CopyFromZip(strFrom, strWorkFileName)
            If MoveOneFile Then
                If boolToZip Then
                    MoveOneFile = CopyToZip(strWorkFileName, strTo)
                    ZipSafeKill(strWorkFileName)
                End If
                If MoveOneFile Then ZipSafeKill(strFrom)
            End If
        End If
        Exit Function
L0:     Assert(False, "MoveOneFile")
    End Function

    ''' <summary>
    ''' Extracts one member to strTo, which may name a file; an existing target is passed to
    ''' SafeKill first. Entries are scanned for a case-insensitive name match. Extract writes the
    ''' entry under its own stored path beneath the folder part of strTo, so when that path differs
    ''' from the wanted file name, MoveOneFile moves the result into place and SafeRmDir removes the
    ''' folder taken from the member's path. False is returned when no entry matches, when an
    ''' encrypted entry has no password, or when extraction throws.
    ''' </summary>
    Private Function CopyFromZip(ByVal strFrom As String, ByVal strTo As String) As Boolean
        'strTo can represent a file or a folder. CopyToNamedFile can not
        Dim strZipName As String = ""
        Dim strZipMember As String = ""
        Dim strZipMemberFixed As String
        Dim strToPath As String = ""
        Dim strToFileName As String = ""
        Static strPassword As String = ""
        Dim strWork As String = ""
        Dim strWork2 As String = ""
        Dim strT As String = ""
        Dim strT2 As String = ""

        CopyFromZip = False
        If FileExists(strTo) Then SafeKill(strTo)
        InZipFile(strFrom, strZipName, strZipMember)
        strZipMemberFixed = FixZipName(strZipMember)
        SplitPath(strTo, strToPath, strToFileName)
        Try
            Using ZpFi As New Ionic.Zip.ZipFile(strZipName)
                For Each entity As Ionic.Zip.ZipEntry In ZpFi.Entries
                    Dim entityName As String = FixZipName(entity.FileName)
                    If String.Compare(entityName, strZipMemberFixed, True) = 0 Then
                        ' An encrypted entry is extracted only when strPassword is non-empty;
                        ' Static keeps its value between calls.
                        If entity.UsesEncryption Then
                            If strPassword.Length > 0 Then
                                strT = strPassword
                                Try
                                    entity.ExtractWithPassword(strToPath, Ionic.Zip.ExtractExistingFileAction.OverwriteSilently, strPassword)
                                Catch ex As Exception
                                    CopyFromZip = False
                                    Exit Function
                                End Try
                            Else
                                CopyFromZip = False
                                Exit Function
                            End If
                        Else
                            Try
                                entity.Extract(strToPath, Ionic.Zip.ExtractExistingFileAction.OverwriteSilently)
                            Catch ex As Exception
                                CopyFromZip = False
                                Exit Function
                            End Try
                        End If
                        ' Under Option Compare Text this test ignores case. A member in a
                        ' subfolder, such as "d\f.txt", always differs from the bare target name
                        ' and is therefore moved.
                        If strZipMember <> strToFileName Then
                            strWork = strToPath & "\" & strZipMember
                            strWork2 = strToPath & "\" & strToFileName
                            Call MoveOneFile(strWork, strWork2)
                            If strZipMember.Contains("\") Then
                                SplitPath(strZipMember, strT, strT2)
                                strWork2 = strToPath & "\" & strT
                                Call SafeRmDir(strWork2)
                            End If
                        End If
                        CopyFromZip = True
                        Exit Function

                    End If
                Next
            End Using
        Catch ex As Exception
            CopyFromZip = False
        End Try

    End Function

    ''' <summary>
    ''' Adds or replaces strFrom in the archive named by strTo, under the member path taken from
    ''' strTo. A member already present, as found by SafeDir, is deleted first. UpdateFile derives
    ''' its own entry name from strFrom, so assigning FileName afterwards renames the entry to the
    ''' member before Save. Read requires the archive to exist already; any error goes to L0, which
    ''' calls Assert and returns the preset False.
    ''' </summary>
    Private Function CopyToZip(ByRef strFrom As String, ByRef strTo As String) As Boolean
        Dim strZipName As String = ""
        Dim strZipMember As String = ""
        Dim strPath As String = ""

        On Error GoTo L0
        CopyToZip = False

        If Len(SafeDir(strTo)) Then ZipSafeKill(strTo)
        Call InZipFile(strTo, strZipName, strZipMember)
        Dim ze As Ionic.Zip.ZipEntry
        Using zpo As Ionic.Zip.ZipFile = Ionic.Zip.ZipFile.Read(strZipName)
            ze = zpo.UpdateFile(strFrom)
            ze.FileName = strZipMember 'This allows us to rename the file on the fly.
            zpo.Save()
        End Using
        Return True
L0:     Assert(False, "CopyToZip")
    End Function

    ''' <summary>
    ''' Returns the free bytes on the drive of a path that begins like "C:\"; the first three
    ''' characters form the root handed to GetDiskFreeSpaceEx. The total free count is used, not the
    ''' per-caller count. Shorter strings, paths whose third character is not a backslash (such as
    ''' UNC or relative paths) and a failed call all return 0.
    ''' </summary>
    Private Function DriveFreeSpace(ByRef strPath As String) As Double
        Dim str1 As String
        Dim lngI As Integer
        Dim lpFreeBytesAvailableToCaller As LARGE_INTEGER
        Dim lpTotalNumberOfBytes As LARGE_INTEGER
        Dim lpTotalNumberOfFreeBytes As LARGE_INTEGER

        DriveFreeSpace = 0
        If Len(strPath) > 2 Then
            If Mid(strPath, 3, 1) = "\" Then
                str1 = Left(strPath, 3)
            Else
                Exit Function
            End If
        Else
            Exit Function
        End If
        lngI = GetDiskFreeSpaceEx(str1, lpFreeBytesAvailableToCaller, lpTotalNumberOfBytes, lpTotalNumberOfFreeBytes)
        If lngI Then DriveFreeSpace = CLargeInt(lpTotalNumberOfFreeBytes.lowpart, lpTotalNumberOfFreeBytes.highpart)
    End Function

    ''' <summary>
    ''' Rebuilds an unsigned 64-bit value as a Double from two signed halves, moving a negative half
    ''' up by 2^32. For lngLo = -1 and lngHi = 1: 4294967295 + 4294967296 = 8589934591.
    ''' </summary>
    Private Function CLargeInt(ByRef lngLo As Integer, ByRef lngHi As Integer) As Double
        Dim dblWk1 As Double
        Dim dblWk2 As Double
        If lngLo < 0 Then dblWk1 = (2 ^ 32) + lngLo Else dblWk1 = (lngLo)
        If lngHi < 0 Then dblWk2 = (2 ^ 32) + lngHi Else dblWk2 = (lngHi)
        Return dblWk1 + (dblWk2 * (2 ^ 32))
    End Function

    ''' <summary>
    ''' Deletes a disk file after clearing read-only. Inside an archive it removes the first entry
    ''' whose backslash-form name matches the member case-insensitively, then saves the archive,
    ''' even when no entry matched. True means the steps completed; any error returns False.
    ''' </summary>
    Private Function ZipSafeKill(ByRef strPath As String) As Boolean

        Dim strZipName As String = ""
        Dim strZipMember As String = ""
        Dim zFileToBeDeleted As Ionic.Zip.ZipEntry
        On Error GoTo L0
        ZipSafeKill = False
        If Not InZipFile(strPath, strZipName, strZipMember) Then
            ClearReadOnlyAttrib(strPath)
            Kill(strPath)
        Else
            Using ArchFi As New Ionic.Zip.ZipFile(strZipName)
                For Each zFileToBeDeleted In ArchFi.Entries
                    Dim entityName As String = FixZipName(zFileToBeDeleted.FileName)
                    If String.Compare(entityName, strZipMember, True) = 0 Then
                        ' Exit For follows the removal at once, so enumeration does not continue
                        ' over the collection just changed.
                        ArchFi.RemoveEntry(zFileToBeDeleted)
                        Exit For
                    End If
                Next
                ArchFi.Save()
            End Using
        End If
        Return True
L0:
        Exit Function

    End Function

    ''' <summary>
    ''' A path naming an archive (a.zip or a.zip\) is deleted as a file after its trailing backslash
    ''' is dropped. Any other path is removed with RmDir, which needs the folder to be empty.
    ''' Read-only is cleared first in every case, and errors return False.
    ''' </summary>
    Private Function SafeRmDir(ByRef strPath As String) As Boolean
        On Error GoTo L0
        SafeRmDir = False
        If IsZipFile(strPath) Then
            If Right(strPath, 1) = "\" Then
                Dim strTmp As String = Left(strPath, Len(strPath) - 1)
                ClearReadOnlyAttrib(strTmp)
                Kill(Left(strPath, Len(strPath) - 1))
            Else
                ClearReadOnlyAttrib(strPath)
                Kill(strPath)
            End If
        Else
            ClearReadOnlyAttrib(strPath)
            RmDir(strPath)
        End If
        Return True
L0:
        Exit Function

    End Function

    ''' <summary>
    ''' Makes strPath the current directory, using the folder part for an archive path. It also
    ''' switches the current drive when the path starts with a drive letter, since ChDir alone does
    ''' not change the drive. Errors are ignored.
    ''' </summary>
    Private Sub SafeChDir(ByRef strPath As String)
        Dim strTemp As String
        Dim strTemp2 As String = ""
        On Error GoTo L0
        strTemp = strPath
        If IsZipFile(strPath) Then
            SplitPath(strPath, strTemp, strTemp2)
        End If
        ChDir(strTemp)
        If Len(strTemp) > 1 Then
            If Mid(strTemp, 2, 1) = ":" Then ChDrive(Left(strTemp, 1))
        End If
L0:
    End Sub

    ''' <summary>
    ''' Sends a file or folder to the Recycle Bin without prompts or error dialogs. A trailing
    ''' backslash is dropped so a folder is named by its path. An archive member is first moved out
    ''' of its archive to gTempPath plus the member path, replacing any earlier copy there, and that
    ''' file is recycled instead, so the entry leaves the archive. Returns True when SHFileOperation
    ''' returns 0.
    ''' </summary>
    Private Function SafeRecycle(ByRef strPath As String) As Boolean
        Dim SHFOS As SHFILEOPSTRUCT
        Dim err As Integer
        Dim strToPath As String
        Dim strTempDelPath As String
        Dim strZipName As String = ""
        Dim strZipMember As String = ""
        If Right$(strPath, 1) = "\" Then
            ' Only one vbNullChar is appended; the terminator added when the string is marshalled
            ' supplies the second one that ends the list.
            strToPath = Left(strPath, Len(strPath) - 1) & vbNullChar
        ElseIf InZipFile(strPath, strZipName, strZipMember) Then
            strTempDelPath = gTempPath & "\" & strZipMember
            If Len(SafeDir(strTempDelPath)) Then ZipSafeKill(strTempDelPath)
            MoveOneFile(strPath, strTempDelPath)
            strToPath = strTempDelPath & vbNullChar
        Else
            strToPath = strPath & vbNullChar
        End If
        With SHFOS
            .wFunc = FO_DELETE
            'pFrom must point to a list of strings(each terminated by a zero byte)
            .pFrom = strToPath
            .fFlags = FOF_ALLOWUNDO Or FOF_NOERRORUI Or FOF_NOCONFIRMATION _
                      Or FOF_SILENT
            .pTo = ""
            .hWnd = 0
            .hNameMappings = 0
            .fAnyOperationsAborted = False
            .lpszProgressTitle = ""
        End With
        err = SHFileOperation(SHFOS)
        Return err = 0

    End Function

    ''' <summary>
    ''' Finds the first occurrence of strExt, case-insensitively, and splits the path there: the
    ''' archive name keeps the four-character ".zip", and the member is everything after the
    ''' backslash. For "C:\d\a.zip\sub\f.txt" the dot is at 7, giving archive "C:\d\a.zip" and
    ''' member "sub\f.txt". A path without strExt, or one ending right after it like "C:\d\a.zip\",
    ''' returns False and leaves both outputs unchanged. The +3 and +4 offsets assume strExt is five
    ''' characters long, as ".zip\" is.
    ''' </summary>
    Private Function InZipFile(ByRef strPath As String, ByRef strZipName As String, ByRef strZipMember As String, Optional ByVal strExt As String = ".zip\") As Boolean

        'returns true if strPath is part of a zip file & separates file path into
        'path name and member name.
        Dim intPLen As Short
        Dim intZLen As Short
        intPLen = Len(strPath)
        intZLen = InStr(1, strPath, strExt, CompareMethod.Text)

        If intZLen = 0 Or intZLen + 4 = intPLen Then
            Return False
        Else
            strZipName = Left(strPath, intZLen + 3)
            strZipMember = Right(strPath, intPLen - (intZLen + 4))
            Return True
        End If
    End Function

    ''' <summary>
    ''' Unlike InZipFile, this is also True for a path ending in ".zip\", because it only looks for
    ''' the marker anywhere; InStr here follows Option Compare Text.
    ''' </summary>
    Private Function IsInZipFile(ByRef strPath As String) As Boolean

        'ends with a zip path or name.
        Return InStr(1, strPath, ".zip\") <> 0

    End Function

    ''' <summary>
    ''' True when the extension is zip once one trailing backslash is dropped, or when a path longer
    ''' than five characters ends with ".zip\"; case is ignored either way.
    ''' </summary>
    Public Function IsZipFile(ByRef strPath As String) As Boolean
        Dim intPLen As Short
        IsZipFile = ExtensionIs(strPath, "zip")
        If Not IsZipFile Then
            intPLen = Len(strPath)
            If intPLen > Len(".zip\") Then
                IsZipFile = StrComp(Right(strPath, 5), ".zip\", CompareMethod.Text) = 0
            End If
        End If
    End Function

    ''' <summary>
    ''' A member qualifies when it matches the Like pattern and has the same number of backslashes,
    ''' since "*" in Like also spans backslashes. "sub\a.txt" against "sub\*.*" has 1 backslash on
    ''' each side and qualifies. "sub\x\a.txt" also matches the pattern but has 2, so it is rejected
    ''' as belonging to a deeper folder.
    ''' </summary>
    Private Function NameQualifies(ByRef strPath As String, ByRef strPat As String) As Boolean
        Dim intI As Short
        Dim intJ As Short
        Dim intK As Short
        NameQualifies = (strPath Like strPat)
        If NameQualifies = False Then Exit Function
        intK = 0
        intI = 0
        Do
            intK = InStr(intK + 1, strPath, "\", CompareMethod.Text)
            If intK = 0 Then Exit Do
            intI = intI + 1
        Loop
        intJ = 0
        ' intK is 0 here because the first loop only exits when InStr returns 0, so this count
        ' starts at the first character of strPat.
        Do
            intK = InStr(intK + 1, strPat, "\", CompareMethod.Text)
            If intK = 0 Then Exit Do
            intJ = intJ + 1
        Loop
        NameQualifies = intI = intJ
    End Function

    ''' <summary>
    ''' Returns what follows the last "/" or "\", whichever comes later, or an empty string when the
    ''' path ends with a separator. "a/b\c.txt" gives "c.txt"; a name without separators comes back
    ''' whole.
    ''' </summary>
    Private Function fileTail(ByRef strPath As String) As String
        Dim intQ As Short
        Dim intI As Short
        Dim intJ As Short
        intI = 0
        intJ = 0
        Do
            intQ = InStr(intI + 1, strPath, "/", CompareMethod.Text)
            If intQ = 0 Then Exit Do
            intI = intQ
        Loop
        Do
            intQ = InStr(intJ + 1, strPath, "\", CompareMethod.Text)
            If intQ = 0 Then Exit Do
            intJ = intQ
        Loop
        If intJ > intI Then intI = intJ
        If intI = Len(strPath) Then
            Return ""
        Else
            Return Right(strPath, Len(strPath) - intI)
        End If
    End Function
    '-----------------------------------------------------------------------
    Private Sub SplitName(ByRef strInName As String, ByRef strOutName As String, ByRef strOutExt As String)
        ' Splits at the dot ExtensionInStr picks and drops that dot: "a.b.txt" gives "a.b" and
        ' "txt". A name without a qualifying dot keeps its full text and gets an empty extension.
        Dim intI As Short
        intI = ExtensionInStr(strInName)
        If intI Then
            strOutName = Left(strInName, intI - 1)
            strOutExt = Right(strInName, Len(strInName) - intI)
        Else
            strOutName = strInName
            strOutExt = ""
        End If
    End Sub

    ''' <summary>
    ''' Insertion sort of rows 1 to the upper bound of arrStr, which the caller sizes to the number
    ''' of rows; row 0 is never touched because the inner loop stops when intJ reaches 0. Odd codes
    ''' swap when the left value is greater, giving ascending order; even codes swap when it is
    ''' smaller, giving descending order. Codes 1-2 sort on name, 3-4 on date, 5-6 on extension and
    ''' 7-8 on size. Any other code leaves boolSwap False, so rows keep their collected order. With
    ''' names "b" then "a" and code 1, StrComp gives 1, the rows swap, and "a" comes first.
    ''' </summary>
    Private Sub SortFileNames(ByRef arrZipData() As ZIP_DATA, ByRef intSortCode As Short, ByRef arrStr() As String, ByRef bUseExt As Boolean)
        Dim structT As ZIP_DATA
        Dim intT As Short
        Dim intJ As Short
        Dim intU As Short
        Dim boolSwap As Boolean

        intU = SafeUBound(arrStr)
        For intT = 2 To intU
            intJ = intT - 1
            Do
                Select Case intSortCode
                    Case 1 '  sort by name reversed
                        boolSwap = StrComp(arrZipData(intJ).strName, arrZipData(intJ + 1).strName, CompareMethod.Text) > 0
                    Case 2 '  sort by name
                        boolSwap = StrComp(arrZipData(intJ).strName, arrZipData(intJ + 1).strName, CompareMethod.Text) < 0
                    Case 3 '  sort by date reversed
                        boolSwap = arrZipData(intJ).datStamp > arrZipData(intJ + 1).datStamp
                    Case 4 '  sort by date
                        boolSwap = arrZipData(intJ).datStamp < arrZipData(intJ + 1).datStamp
                    Case 5 '  sort by type reversed
                        boolSwap = StrComp(arrZipData(intJ).strExt, arrZipData(intJ + 1).strExt, CompareMethod.Text) > 0
                    Case 6 '  sort by type
                        boolSwap = StrComp(arrZipData(intJ).strExt, arrZipData(intJ + 1).strExt, CompareMethod.Text) < 0
                    Case 7 '  sort by size reversed
                        boolSwap = arrZipData(intJ).lngSize > arrZipData(intJ + 1).lngSize
                    Case 8 '  sort by size
                        boolSwap = arrZipData(intJ).lngSize < arrZipData(intJ + 1).lngSize
                End Select
                If boolSwap = False Then Exit Do
                structT = arrZipData(intJ)
                arrZipData(intJ) = arrZipData(intJ + 1)
                arrZipData(intJ + 1) = structT
                intJ = intJ - 1
            Loop Until intJ <= 0
        Next intT
        For intT = 1 To intU
            If bUseExt Then
                ' With bUseExt the dot is always inserted, so a row with an empty extension comes
                ' out as "name.".
                arrStr(intT) = (arrZipData(intT).strName & "." & arrZipData(intT).strExt)
            Else
                arrStr(intT) = arrZipData(intT).strName
            End If
        Next
    End Sub

#End Region

End Module
