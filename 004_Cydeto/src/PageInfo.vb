' Remembers the reading place (page, page count, offset and position) for up to 20 recently read
' multi-page files, keyed by path. Option Compare Text makes the path comparison in OnPageInfoList
' ignore case. The first getter or setter call loads the list from two pipe-delimited files: the
' universal-library file, then the local one. Updates move or append an entry at the end and set a
' dirty flag. The save routines write each file from the entries of matching source, and only
' while that flag is set.
Option Compare Text

Module PageInfo

    Private PageInfoList As New List(Of FilePageInfo)

    Private VULPageInfoFile As VersionedFile.VFile
    Private VWPageInfoFile As VersionedFile.VFile

    ''' <summary>
    ''' Built from the constants declared below; gUserAppDataDir is read once, when the module is
    ''' first initialized.
    ''' </summary>
    Private PageInfoBlobFile As String = gUserAppDataDir & "\" & PageInfoBlobFileName
    Private PageInfoBlobLocalFile As String = gUserAppDataDir & "\" & PageInfoBlobLocalFileName

    Private bInitialized As Boolean = False
    Private bPageInfoDirty As Boolean = False

    Private Const PageInfoBlobFileName As String = "K3000ULPageInfo.k3s"
    Private Const PageInfoBlobLocalFileName As String = "K3000WPageInfo.k3s"
    ''' <summary>
    ''' Applied only when UpdatePageInfoList appends; loading from files adds entries without
    ''' checking this cap.
    ''' </summary>
    Private Const gMaxPageInfo As Short = 20

    Private Structure FilePageInfo
        Dim filePath As String
        Dim currentPage As Short
        Dim pageCount As Short
        Dim pagePosition As Short
        Dim pageOffset As Short
        Dim fileSource As PageInfoSource
    End Structure

    Private Enum PageInfoSource
        UniversalLibrary
        LocalDrive
    End Enum

    ''' <summary>
    ''' Returns 1 for single-page files, unknown files and files whose stored page count differs
    ''' from totalPage, so a document whose length changed reopens at page 1.
    ''' </summary>
    Public Function GetCurrentPageFromList(ByVal sFile As String, totalPage As Short) As Short
        If totalPage = 1 Then Return 1

        If Not bInitialized Then
            GetPageInfoListFromBlob()
        End If

        If PageInfoList.Count = 0 Then
            Return 1
        End If

        Dim pageInfoIndex As Short = OnPageInfoList(sFile)

        If pageInfoIndex = -1 Then Return 1

        If PageInfoList(pageInfoIndex).pageCount <> totalPage Then
            Return 1
        End If

        Return PageInfoList(pageInfoIndex).currentPage
    End Function

    Public Function GetCurrentPageForLastFileReadDisplay(fileName As String) As String
        If Not bInitialized Then
            GetPageInfoListFromBlob()
        End If

        GetCurrentPageForLastFileReadDisplay = "1"

        If PageInfoList.Count = 0 Then Return GetCurrentPageForLastFileReadDisplay

        Dim pageInfoIndex As Short = OnPageInfoList(fileName)

        If pageInfoIndex = -1 Then Return GetCurrentPageForLastFileReadDisplay

        ' The displayed number is the stored page plus its offset; for example, page 3 with offset
        ' 2 shows "5", but offset -4 gives -1, which falls to the "(3)" form below.
        Dim pageNo As Short = PageInfoList(pageInfoIndex).currentPage + PageInfoList(pageInfoIndex).pageOffset

        GetCurrentPageForLastFileReadDisplay = pageNo.ToString

        If pageNo <= 0 Then
            GetCurrentPageForLastFileReadDisplay = String.Format("({0})", PageInfoList(pageInfoIndex).currentPage)
        End If

    End Function

    ''' <summary>
    ''' Unlike the other getters, this does not load the list, so it returns 1 until an earlier call
    ''' has loaded it.
    ''' </summary>
    Public Function GetPagePositionFromList(ByVal filePath As String) As Short
        If PageInfoList.Count = 0 Then
            Return 1
        End If

        Dim pageInfoIndex As Short = OnPageInfoList(filePath)
        If pageInfoIndex = -1 Then
            Return 1
        End If

        Return PageInfoList(pageInfoIndex).pagePosition

    End Function
    Public Sub SetCurrentPageToList(ByVal sFile As String, pageNo As Short, totalPage As Short, pageOffset As Short, pagePosition As Short, sourceIsUL As Boolean)
        If Not bInitialized Then
            GetPageInfoListFromBlob()
        End If
        Dim fpInfo As New FilePageInfo
        fpInfo.filePath = sFile
        fpInfo.currentPage = pageNo
        fpInfo.pageCount = totalPage
        fpInfo.pageOffset = pageOffset
        fpInfo.pagePosition = pagePosition
        ' 0 and 1 are the PageInfoSource values UniversalLibrary and LocalDrive, which decide
        ' which file SavePageInfoListToBlob or SavePageInfoListToLocal writes the entry to.
        fpInfo.fileSource = If(sourceIsUL, 0, 1)

        UpdatePageInfoList(fpInfo)
    End Sub

    ''' <summary>
    ''' Returns the index of the first entry whose path matches, or -1; with Option Compare Text,
    ''' "C:\A.pdf" matches "c:\a.pdf".
    ''' </summary>
    Private Function OnPageInfoList(ByVal sFile As String) As Short
        On Error Resume Next
        For k As Short = 0 To PageInfoList.Count - 1
            If PageInfoList(k).filePath = sFile Then
                Return k
            End If
        Next

        Return -1
    End Function

    ''' <summary>
    ''' Keeps the most recently updated file at the end of the list, so index 0 is the oldest and
    ''' the first removed when the cap is passed.
    ''' </summary>
    Private Sub UpdatePageInfoList(item As FilePageInfo)
        Dim LastIndex As Short = OnPageInfoList(item.filePath)
        Dim iPgCount As Short = item.pageCount
        If LastIndex = -1 Then
            'not found
            If iPgCount = 1 Then Exit Sub
            PageInfoList.Add(item)
            ' With 20 entries, adding a 21st drops entry 0, leaving 20.
            If PageInfoList.Count > gMaxPageInfo Then
                PageInfoList.RemoveAt(0)
            End If
        Else
            'found
            If LastIndex = PageInfoList.Count - 1 Then
                'found as the last one in PageInfoList
                If iPgCount > 1 Then
                    ' An identical update of the newest entry returns before the dirty flag is
                    ' set, so repeated saves of an unchanged place write nothing.
                    If PageInfoList(LastIndex).pageCount = item.pageCount AndAlso PageInfoList(LastIndex).currentPage = item.currentPage AndAlso PageInfoList(LastIndex).pagePosition = item.pagePosition AndAlso PageInfoList(LastIndex).pageOffset = item.pageOffset Then
                        Exit Sub
                    End If
                    PageInfoList(LastIndex) = item
                Else
                    PageInfoList.RemoveAt(LastIndex)
                End If
            Else
                'we put lastindex as last one in PageInfoList
                PageInfoList.RemoveAt(LastIndex)
                If iPgCount > 1 Then
                    PageInfoList.Add(item)
                End If
            End If
        End If

        bPageInfoDirty = True

    End Sub


    ''' <summary>
    ''' In the web-licensed product, a VersionedFile object is created for each file and asked for
    ''' its latest version before the local copies are read; each object is created only once and is
    ''' reused by SavePageInfoListToBlob.
    ''' </summary>
    Private Sub GetPageInfoListFromBlob()
        If WebLic.IsWebLicProduct() Then
            ' get the page info from the blob
            If VULPageInfoFile Is Nothing Then
                VULPageInfoFile = New VersionedFile.VFile(PageInfoBlobFile, VersionedFile.VFile.VFileType.ufUniversalLibrary, WebLic.GetWebLicUserID.ToString, gKWSSessionId, gLocalSettingsFolderPath)
                VULPageInfoFile.GetLatestVersion()
            End If

            ' get the page info for this local web installation
            If VWPageInfoFile Is Nothing Then
                VWPageInfoFile = New VersionedFile.VFile(PageInfoBlobLocalFile, VersionedFile.VFile.VFileType.ufWeb, WebLic.GetWebLicUserID.ToString, gKWSSessionId, gLocalSettingsFolderPath)
                VWPageInfoFile.GetLatestVersion()
            End If
        End If

        LoadPageInfoListFromFile(PageInfoBlobFile)
        LoadPageInfoListFromFile(PageInfoBlobLocalFile)

        bInitialized = True
    End Sub

    Private Sub LoadPageInfoListFromFile(fileName As String)
        ' Lines in the older three-field form set the dirty flag, so the next save rewrites them
        ' with all five fields.
        Const dirty = True

        If Not FileExists(fileName) Then
            Exit Sub
        End If

        ' Only the universal-library file name contains PageInfoBlobFileName, so entries read from
        ' the local file are tagged LocalDrive.
        Dim bUpdate As Boolean = fileName.Contains(PageInfoBlobFileName)
        Try
            Using sr As New IO.StreamReader(fileName)
                While sr.Peek <> -1
                    Dim line As String = sr.ReadLine()

                    Dim fpInfo As FilePageInfo


                    Dim items() As String = line.Split("|")
                    fpInfo.filePath = items(0)
                    ' Fields are converted implicitly to Short; a line that fails to convert
                    ' throws, and the catch below ends the read while keeping the entries already
                    ' added.
                    fpInfo.currentPage = items(1)
                    fpInfo.pageCount = items(2)

                    If items.Length < 5 Then
                        bPageInfoDirty = bPageInfoDirty Or dirty
                        fpInfo.pagePosition = 0
                        fpInfo.pageOffset = 0
                    Else
                        ' Field order is path|current|count|offset|position, matching what
                        ' SavePageInfoListToFile writes.
                        fpInfo.pageOffset = items(3)
                        fpInfo.pagePosition = items(4)
                    End If

                    fpInfo.fileSource = If(bUpdate, 0, 1)

                    PageInfoList.Add(fpInfo)

                End While
            End Using

        Catch ex As Exception
            Assert(False, "Failure in LoadPageInfoListFromFile - " + ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Neither save clears the dirty flag, so calling this and SavePageInfoListToLocal in sequence
    ''' writes both files.
    ''' </summary>
    Public Sub SavePageInfoListToBlob()
        If Not bPageInfoDirty Then Exit Sub

        Dim saveList = PageInfoList.Where(Function(item As FilePageInfo) item.fileSource = PageInfoSource.UniversalLibrary).Select(Function(item) item).ToList

        SavePageInfoListToFile(saveList, PageInfoBlobFile)

        Try
            If WebLic.IsWebLicProduct() Then
                If VULPageInfoFile Is Nothing Then
                    VULPageInfoFile = New VersionedFile.VFile(PageInfoBlobFile, VersionedFile.VFile.VFileType.ufUniversalLibrary, WebLic.GetWebLicUserID.ToString, gKWSSessionId, gLocalSettingsFolderPath)
                End If
                ' Both versioned files are marked dirty after the universal-library file is
                ' rewritten; failures here are only logged.
                VULPageInfoFile.MakeDirty()

                If VWPageInfoFile Is Nothing Then
                    VWPageInfoFile = New VersionedFile.VFile(PageInfoBlobLocalFile, VersionedFile.VFile.VFileType.ufWeb, WebLic.GetWebLicUserID.ToString, gKWSSessionId, gLocalSettingsFolderPath)
                End If
                VWPageInfoFile.MakeDirty()
            End If

        Catch ex As Exception
            ForceLogtime("SavePageInfoListToBlob failed: " & ex.Message)
        End Try

    End Sub

    Public Sub SavePageInfoListToLocal()
        If Not bPageInfoDirty Then Exit Sub

        Dim saveList = PageInfoList.Where(Function(item As FilePageInfo) item.fileSource = PageInfoSource.LocalDrive).Select(Function(item) item).ToList
        SavePageInfoListToFile(saveList, PageInfoBlobLocalFile)
    End Sub


    Private Sub SavePageInfoListToFile(ByRef saveList As List(Of FilePageInfo), fileName As String)
        ' An empty list writes nothing when no file exists yet; an existing file is emptied.
        If saveList.Count = 0 AndAlso Not FileExists(fileName) Then
            Exit Sub
        End If

        Try
            ' Opening the StreamWriter replaces any existing file, so the file holds exactly the
            ' entries of one source.
            Using sw As New IO.StreamWriter(fileName)
                For Each item In saveList
                    Dim line = item.filePath & "|" & item.currentPage.ToString & "|" & item.pageCount.ToString & "|" & item.pageOffset.ToString & "|" & item.pagePosition.ToString
                    sw.WriteLine(line)
                Next
            End Using
        Catch ex As Exception
            ForceLogtime("SavePageInfoListToFile failed: " & ex.Message)
        End Try

    End Sub


End Module
