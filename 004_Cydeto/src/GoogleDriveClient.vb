Imports Google.Apis.Auth.OAuth2
Imports Google.Apis.Drive.v3
Imports Google.Apis.Drive.v3.Data
Imports Google.Apis.Services
Imports Microsoft.Win32
Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports Google.Apis.Util.Store

Public Module GoogleDriveClient

    ''' <summary>
    ''' Cached Drive client shared by every call. AuthorizeAccess fills it once, and Logout clears
    ''' it so the next Drive operation has to authorize again.
    ''' </summary>
    Private service As DriveService

    Public Const FolderMimeType = "application/vnd.google-apps.folder"
    Public ReadOnly GoogleDocTypesToExportAsDocx() As String = {"application/vnd.google-apps.document"}
    Public ReadOnly GoogleDocTypesToExportAsPdf() As String = {"application/vnd.google-apps.spreadsheet", "application/vnd.google-apps.drawing", "application/vnd.google-apps.presentation"}
    ''' <summary>
    ''' Native Google types are exported rather than downloaded: documents become .docx, and the
    ''' others become PDF.
    ''' </summary>
    Public ReadOnly SupportedGoogleDocMimeTypes As IEnumerable(Of String) = GoogleDocTypesToExportAsDocx.Concat(GoogleDocTypesToExportAsPdf)
    ''' <summary>
    ''' Entries must stay lower case with no leading dot to match the check in CopyToGoogleDrive.
    ''' </summary>
    Public ReadOnly SupportedFileExtensions() As String = {"kes", "tif", "bmp", "jpg", "jpeg", "png", "txt", "rtf", "doc", "docx", "pdf", "htm", "html", "bks", "epub", "k3c"}

    Public Sub Startup()
        Dim bEnable As Boolean = True
        If bOfflineMode Then bEnable = False
        ShowFeature(ButtonFeature.OpenFromGoogleDrive, bEnable)
        ShowFeature(ButtonFeature.CopyToGoogleDrive, bEnable)
        ShowFeature(ButtonFeature.LogoutOfGoogleDrive, bEnable)
        ShowFeature(ButtonFeature.FileMenuGoogleDriveItemsSeparator, bEnable)

        EnableGoogleDriveFeatures(bEnable)
    End Sub

    ''' <summary>
    ''' Offline mode forces disable. With no features passed, or an empty array, the three Drive
    ''' commands are switched.
    ''' </summary>
    Public Sub EnableGoogleDriveFeatures(ByVal enable As Boolean, ParamArray desiredFeatures() As ButtonFeature)
        If bOfflineMode Then enable = False
        Dim features As List(Of ButtonFeature)
        If desiredFeatures Is Nothing OrElse desiredFeatures.Count = 0 Then
            features = New List(Of ButtonFeature) From {ButtonFeature.OpenFromGoogleDrive, ButtonFeature.CopyToGoogleDrive, ButtonFeature.LogoutOfGoogleDrive}
        Else
            features = desiredFeatures.ToList
        End If
        For Each feature In features
            EnableFeature(feature, enable)
        Next
    End Sub

    ''' <summary>
    ''' Authorization runs only when no client is cached. It blocks the calling thread until the
    ''' user finishes the browser consent or the token is cancelled.
    ''' </summary>
    Public Function AuthorizeAccess(ByVal cancelToken As CancellationToken) As DriveService
        If service Is Nothing Then
            ' Obtain credentials to make API calls
            Dim credential As UserCredential

            ' A new InMemoryDataStore is created for each authorization, so the token is never
            ' written to disk. After a restart or Logout the user is asked for consent again.
            ' DriveFile scope limits access to files this app created or opened.
            Dim credentialTask = GoogleWebAuthorizationBroker.AuthorizeAsync(
                                New ClientSecrets With {.ClientId = "YOUR_CLIENT_ID",
                                    .ClientSecret = "YOUR_CLIENT_SECRET"},
                        {DriveService.Scope.DriveFile}, "user", cancelToken, New InMemoryDataStore())
            ' Wait throws OperationCanceledException on cancel and wraps other failures in
            ' AggregateException. Callers treat any exception as not authorized.
            credentialTask.Wait(cancelToken)
            credential = credentialTask.Result

        ' Create the Drive API client
            service = New DriveService(New BaseClientService.Initializer With _
                {
                  .HttpClientInitializer = credential,
                  .ApplicationName = "Welnemex 3000"
                })
        End If
        Return service
    End Function

    ''' <summary>
    ''' Keeps entries only in memory, and every call returns an already-completed task.
    ''' </summary>
    Private Class InMemoryDataStore
        Implements IDataStore

        Private store As New Dictionary(Of String, Object)

        Public Function ClearAsync() As Task Implements IDataStore.ClearAsync
            store.Clear()
            Dim tcs As New TaskCompletionSource(Of Object)
            tcs.SetResult(Nothing)
            Return tcs.Task
        End Function

        Public Function DeleteAsync(Of T)(key As String) As Task Implements IDataStore.DeleteAsync
            store.Remove(key)

            Dim tcs As New TaskCompletionSource(Of Object)
            tcs.SetResult(Nothing)
            Return tcs.Task
        End Function

        Public Function GetAsync(Of T)(key As String) As Task(Of T) Implements IDataStore.GetAsync
            Dim tcs As New TaskCompletionSource(Of T)
            Dim obj As Object = Nothing
            store.TryGetValue(key, obj)
            ' A missing key completes with Nothing converted to T.
            tcs.SetResult(obj)
            Return tcs.Task
        End Function

        Public Function StoreAsync(Of T)(key As String, value As T) As Task Implements IDataStore.StoreAsync
            ' Overwrite instead of Add, which would throw on a duplicate key.
            If store.ContainsKey(key) Then
                store(key) = value
            Else
                store.Add(key, value)
            End If

            Dim tcs As New TaskCompletionSource(Of Object)
            tcs.SetResult(Nothing)
            Return tcs.Task
        End Function
    End Class

    ''' <summary>
    ''' The cached credential is discarded, so the next Drive call asks for consent again. The
    ''' account sign-out page is opened separately through explorer.
    ''' </summary>
    Public Sub Logout()
        service = Nothing
        Process.Start("explorer.exe", "https://accounts.google.com/logout")
    End Sub

    ''' <summary>
    ''' Returns the path to upload. killLocalFile is set only when a temporary copy was written,
    ''' which tells the caller to delete it afterwards.
    ''' </summary>
    Private Function DetermineCorrectFileNameAndOperations(ByRef index As Short, ByRef doc As frmChildDoc, ByRef killLocalFile As Boolean) As String
        ' This routine covers the cases where the doc.FullFileName is not
        ' adequate for saving files to Google Drive. A temporary file will be needed to handle certain cases.
        killLocalFile = False
        Dim strSendFileName As String = doc.GetMyFileName

        If doc.bSaveToUniLib OrElse doc.IsDictionaryWindow Then
            ' Do nothing. Assume strSendFileName is correct as-is.
        Else

            Dim strBaseName As String = String.Empty
            Dim strExtension As String = String.Empty

            If doc.FormFileIsDALNELIOFile AndAlso doc.DALNELIOFile IsNot Nothing AndAlso doc.DALNELIOFile.IsUntitled Then
                ' For Untitled Note files, KurzwPath is empty in the FILESYSTEMLib.CKESIFileClass. It needs to be changed to the Notes Dir.
                strSendFileName = doc.FullFileName
                strBaseName = IO.Path.GetFileNameWithoutExtension(strSendFileName)
                strExtension = "kes"
            End If

            ' Checked after the untitled-note case and overrides it, so a document matching both
            ' is sent as k3c.
            If doc.FileIsColumnNotesFile OrElse doc.lastFocus = frmChildDoc.DOCFOCUS.colnote Then
                ' Save the Column Note to UNTITLEDCOLUMNNOTE.K3C
                strSendFileName = doc.noteFileName
                If String.IsNullOrEmpty(strSendFileName) Then
                    strSendFileName = "UntitledColumnNote"
                End If
                strBaseName = IO.Path.GetFileNameWithoutExtension(strSendFileName)
                strExtension = "k3c"
            End If

            ' Only when a case above set both parts is the document written to a uniquely named
            ' temp file. Otherwise the name from GetMyFileName is returned unchanged.
            If Not String.IsNullOrEmpty(strBaseName) AndAlso Not String.IsNullOrEmpty(strExtension) Then
                Dim newTempFileName As String = GetUniqueTempFileName(strBaseName, strExtension)
                SaveFileAs(index, newTempFileName, True, "**S3**", True)
                strSendFileName = newTempFileName
                killLocalFile = True
            End If
        End If
        Return strSendFileName
    End Function

    Public Sub CopyToGoogleDrive(ByVal index As Short)
        ' Zero or a negative index means no document, so nothing happens.
        If index <= 0 Then Return
        Dim killFile As Boolean = False
        Dim doc As frmChildDoc = Document(index)
        If doc Is Nothing Then Throw New ArgumentException("Document can not be found using index.", "index")

        Dim sourceFilename As String = DetermineCorrectFileNameAndOperations(index, doc, killFile)
        ' Keeps the name chosen before the existence fallback. It seeds the dialog's file name
        ' box.
        Dim destFilename As String = sourceFilename
        Dim sourceFilenameExtension As String

        ' When the chosen file is not on disk, fall back to the document's own file and cancel
        ' deletion, because that file is not a temporary copy. An empty source means the document
        ' is written to a temp file after the dialog.
        If Not doc.bSaveToUniLib AndAlso Not String.IsNullOrEmpty(sourceFilename) Then
            If Not IO.File.Exists(sourceFilename) Then
                sourceFilename = doc.FullFileName
                killFile = False
                If Not IO.File.Exists(sourceFilename) Then
                    sourceFilename = String.Empty  ' bail out. We don't have a file to copy to Google Drive.
                End If
            End If
        End If

        If Not String.IsNullOrEmpty(sourceFilename) Then
            sourceFilenameExtension = IO.Path.GetExtension(sourceFilename).ToLower().Replace(".", String.Empty)
            ' The extension is compared without its dot and in lower case. For example,
            ' "Report.PDF" gives "pdf" and is accepted.
            If Not SupportedFileExtensions.Contains(sourceFilenameExtension) Then
                ' The following should never happen since the Copy To Google Drive feature won't be available 
                ' If the current doc is not of the right type.
                DALNELIOBox(GetMsg(1466), "", MB_OK, MB_OK + MB_ICONEXCLAMATION)    ' 1466	File type is not supported when copying a file to Google Drive.
                If killFile AndAlso IO.File.Exists(sourceFilename) Then SafeKill(sourceFilename)
                Return
            End If
        End If

        Dim copyDialog As New frmCopyToGoogleDrive With {.FileToBeCopied = destFilename}
        copyDialog.ShowDialog()

        If copyDialog.DialogResult <> DialogResult.OK Then
            If killFile AndAlso IO.File.Exists(sourceFilename) Then SafeKill(sourceFilename)
            Return
        End If

        destFilename = copyDialog.FileNameTextBox.Text
        ' With no file on disk, the name typed in the dialog becomes the source and bSaveToUniLib
        ' is set. This sends the next block into writing a temp copy.
        If String.IsNullOrEmpty(sourceFilename) AndAlso Not String.IsNullOrEmpty(destFilename) Then
            sourceFilename = destFilename
            doc.bSaveToUniLib = True
        End If

        'We are saving to Disk
        If Not IO.File.Exists(sourceFilename) AndAlso doc.bSaveToUniLib Then

            Dim strBaseName As String = IO.Path.GetFileNameWithoutExtension(sourceFilename)
            Dim strExtension As String = IO.Path.GetExtension(sourceFilename).Replace(".", String.Empty)
            ' A name without an extension is saved as kes. For example, "Notes" uploads as
            ' "Notes.kes" from a temp file.
            If String.IsNullOrEmpty(strExtension) Then strExtension = "kes"
            Dim newTempFileName As String = GetUniqueTempFileName(strBaseName, strExtension)

            destFilename = strBaseName & "." & strExtension
            SaveFileAs(index, newTempFileName, True, "**S3**", True)
            sourceFilename = newTempFileName
            killFile = True
        End If

        Dim service As DriveService
        Try
            service = AuthorizeAccess(CancellationToken.None)
        Catch
            ' User wasn't authorized probably
            DALNELIOBox(GetMsg(10302), "", MB_OK, MB_OK + MB_ICONEXCLAMATION)   ' 10302	There was a problem trying to access Google Drive. Check your Internet connection to resolve the issue.
            If killFile AndAlso IO.File.Exists(sourceFilename) Then SafeKill(sourceFilename)
            Return
        End Try

        Dim oldcursor As Cursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor
        Dim driveResource As Google.Apis.Drive.v3.Data.File = Nothing
        Try

            Dim mimeType As String = GetMimeType(sourceFilename)

            Dim fileMetadata As New Google.Apis.Drive.v3.Data.File() With
                {
                .Name = destFilename,
                .MimeType = mimeType
            }
            ' The "root" node means the top of My Drive, so Parents is left unset. Any other node
            ' name is used as a Drive folder ID.
            If Not copyDialog.SelectedFolderId.Equals("root", StringComparison.OrdinalIgnoreCase) Then
                fileMetadata.Parents = New List(Of String) From {copyDialog.SelectedFolderId}
            End If
            Using fs As New FileStream(sourceFilename, FileMode.Open, FileAccess.Read)
                Dim requestUpload As FilesResource.CreateMediaUpload = service.Files.Create(fileMetadata, fs, mimeType)
                ' Needed so that a folder on a shared drive is accepted as the parent.
                requestUpload.SupportsAllDrives = True
                requestUpload.Upload()

                ' Success is judged below by whether ResponseBody was filled, not by Upload
                ' returning.
                driveResource = requestUpload.ResponseBody
            End Using
        Catch ex As Exception
            DALNELIOBox($"There was an exception - message : {ex.Message}", "", MB_OK, MB_OK + MB_ICONEXCLAMATION)
            ' Skip the rest. Just know that it didn't "publish".
        Finally
            ' This runs after success and after failure. The temporary copy is deleted, and if the
            ' document's own filename pointed at it, the name is switched to the Drive name. The
            ' document is marked clean only after a successful upload, and a result message is shown
            ' either way.
            If killFile Then
                If IO.File.Exists(sourceFilename) Then
                    SafeKill(sourceFilename)
                    If doc.DALNELIOFile.filename.Equals(sourceFilename, StringComparison.InvariantCultureIgnoreCase) Then
                        doc.DALNELIOFile.filename = destFilename
                    End If
                End If
            End If
            If driveResource IsNot Nothing Then doc.MarkClean()
            Cursor.Current = oldcursor

            Dim strReportMessage As String = IIf(driveResource IsNot Nothing, GetMsg(10493), GetMsg(10494)).ToString()
            DALNELIOBox(strReportMessage, "", MB_OK, MB_OK + MB_ICONINFORMATION)
        End Try
    End Sub

    ''' <summary>
    ''' Known app formats map directly. Other extensions use the registry Content Type under
    ''' HKEY_CLASSES_ROOT. Anything unknown, including no extension, falls back to octet-stream.
    ''' </summary>
    Private Function GetMimeType(ByVal fileName As String) As String
        Dim mimeType As String = String.Empty
        Dim ext As String = IO.Path.GetExtension(fileName).ToLower().Replace(".", String.Empty)

        ' ext was lower-cased and is compared upper case, so the file name's case does not matter.
        Select Case ext.ToUpper
            Case "KES"
                mimeType = "application/octet-stream"
            Case "RTF"
                mimeType = "application/rtf"
            Case "TXT"
                mimeType = "text/plain"
            Case "K3C"
                mimeType = "text/plain"
            Case Else
                Dim regKey As RegistryKey, fileExt As String
                fileExt = "." & ext
                regKey = Registry.ClassesRoot.OpenSubKey(fileExt)
                If regKey IsNot Nothing Then
                    If regKey.GetValue("Content Type") IsNot Nothing Then
                        mimeType = regKey.GetValue("Content Type").ToString
                    End If
                End If
        End Select

        If String.IsNullOrEmpty(mimeType) Then mimeType = "application/octet-stream"

        Return mimeType
    End Function

    Public Function OpenGoogleDriveDocument() As Boolean
        Dim openDialog As New frmGoogleDrive
        openDialog.ShowDialog()
        Dim bSuccess As Boolean = False

        If openDialog.DialogResult = DialogResult.OK Then
            ' Only a single selection opens. With none or several, nothing is downloaded and False
            ' is returned.
            If openDialog.DocumentListViewer.SelectedItems.Count = 1 Then
                ' List items carry the Drive file ID in Name, not the display name.
                Dim fileId As String = openDialog.DocumentListViewer.SelectedItems.Item(0).Name
                Dim service As DriveService
                Try
                    service = AuthorizeAccess(CancellationToken.None)
                Catch
                    ' User wasn't authorized probably
                    DALNELIOBox(GetMsg(10302), "", MB_OK, MB_OK + MB_ICONEXCLAMATION)   ' 10302	There was a problem trying to access Google Drive. Check your Internet connection to resolve the issue.
                    Return False
                End Try
                Dim request As FilesResource.GetRequest = service.Files().Get(fileId)
                ' All fields are requested so that MimeType, Name and FileExtension are filled.
                request.Fields = "*"
                request.SupportsAllDrives = True
                Dim fileData As Google.Apis.Drive.v3.Data.File = Nothing
                Try
                    fileData = request.Execute()
                Catch ex As Google.GoogleApiException
                    DALNELIOBox(String.Format("{1}{0}{0}{2}", Environment.NewLine, GetMsg(10303), ex.Message), "", MB_OK, MB_OK + MB_ICONEXCLAMATION) ' 10303	There is a problem trying to access Google Drive or the file. Please try again.
                    Return False
                End Try

                ' First case is that the file is one of the Google file types.
                ' which we could copy as PDFs or as Word Docs. But they require an Export instead of a Download operation.
                Dim fileName As String = Nothing, mimeType As String = Nothing
                If GoogleDocTypesToExportAsDocx.Contains(fileData.MimeType) Then
                    mimeType = "application/vnd.openxmlformats-officedocument.wordprocessingml.document"
                    ' Just export the file as Word (.docx) document.
                    fileName = GetUniqueTempFileName(fileData.Name, "docx")
                ElseIf GoogleDocTypesToExportAsPdf.Contains(fileData.MimeType) Then
                    mimeType = "application/pdf"
                    ' Just export the file as PDF document.
                    fileName = GetUniqueTempFileName(fileData.Name, "pdf")
                Else
                    ' The other case is just to download the file as is.
                    fileName = GetUniqueTempFileName(Path.GetFileNameWithoutExtension(fileData.Name), fileData.FileExtension)
                End If

                Using os As Stream = IO.File.OpenWrite(fileName)
                    Dim downloadProgress As Google.Apis.Download.IDownloadProgress = Nothing
                    ' A MIME type was set only for native Google files, which must be exported.
                    ' Everything else is downloaded byte for byte.
                    If Not String.IsNullOrEmpty(mimeType) Then
                        downloadProgress = service.Files().Export(fileId, mimeType).DownloadWithStatus(os)
                    Else
                        downloadProgress = service.Files().Get(fileId).DownloadWithStatus(os)
                    End If
                    ' On Failed the stream is closed and the partial file deleted before returning.
                    If downloadProgress.Status = Google.Apis.Download.DownloadStatus.Failed Then
                        ' File wasn't downloaded doesn't exist or something.
                        DALNELIOBox(String.Format(GetMsg(10766), fileData.Name), "", MB_OK, MB_OK + MB_ICONEXCLAMATION) ' 10766	The document "{0}", was not found for opening.
                        os.Close()
                        SafeKill(fileName)
                        Return False
                    End If
                End Using

                ' An OpenFile result above zero means the document opened.
                bSuccess = OpenFile(fileName, False, "", False, True, True, False, False, False, "") > 0

                If bSuccess Then
                    PickInitialDocView(ActiveDocumentTag)
                    ' Prepare for renaming
                    ' Flag the document window with bIsUntitled so that MsgBoxes will appear
                    If Document(ActiveDocumentTag).gColumnNoteOpened Then
                        ' Provide name for this document
                        Document(ActiveDocumentTag).noteFileName = Path.GetFileNameWithoutExtension(fileData.Name) & Path.GetExtension(fileName)
                    Else ' Provide name for this document
                        Document(ActiveDocumentTag).bIsUntitled = True
                        Document(ActiveDocumentTag).DALNELIOFile.filename = Path.GetFileNameWithoutExtension(fileData.Name) & Path.GetExtension(fileName)
                    End If
                End If

                Dim ext As String = Path.GetExtension(fileName).ToUpper
                Dim lstNewFiles As New List(Of String) From {".KES", ".TXT", ".K3C"}
                ' A TXT or KES or K3C file is actually opened as a new document in Welnemex
                ' so the original exported file should be deleted since it's not used
                If Not bSuccess Or lstNewFiles.Contains(ext) Then
                    SafeKill(fileName)
                End If
            End If
        End If

        Return bSuccess
    End Function

    Public Class GoogleDriveLoadFolderArguments
        Public Property CancelToken As CancellationToken
        Public Property FolderId As String
        Public Property PageToken As String
        Public Property NodeName As String
    End Class

    Public Class GoogleDriveLoadFolderResults
        Public Property CancelToken As CancellationToken
        Public Property FolderId As String
        Public Property FileList As FileList
        Public Property DriveList As DriveList
    End Class
End Module
