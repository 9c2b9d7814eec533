' Stands in for the Google Drive v3 client library (Google.Apis.Drive.v3, Google.Apis.Drive.v3.Data),
' whose calls go to Google's servers. A folder on this machine is the drive:
'   <drive folder>/My Drive/...            "root" (My Drive)
'   <drive folder>/Shared with me/...      what sharedWithMe lists
'   <drive folder>/Shared drives/<name>/   each shared drive
' The drive folder is WELNEMEX_GOOGLE_DRIVE, or "Google Drive" in the user's home folder.
' A file's Id is its path under the drive folder with "/" between the parts.
Imports System.Text.RegularExpressions
Imports System.Threading
Imports System.Threading.Tasks
Imports Google.Apis.Download
Imports Google.Apis.Services
Imports Google.Apis.Upload

Namespace Google.Apis.Drive.v3.Data
    Public Class File
        Public Property Id As String
        Public Property Name As String
        Public Property MimeType As String
        Public Property FileExtension As String
        Public Property Parents As IList(Of String)
        Public Property Size As Long?
        Public Property ModifiedTime As DateTime?
        Public Property Trashed As Boolean?
    End Class

    Public Class FileList
        Public Property Files As IList(Of File) = New List(Of File)
        Public Property NextPageToken As String
        Public Property IncompleteSearch As Boolean?
    End Class

    Public Class Drive
        Public Property Id As String
        Public Property Name As String
    End Class

    Public Class DriveList
        Public Property Drives As IList(Of Drive) = New List(Of Drive)
        Public Property NextPageToken As String
    End Class
End Namespace

Namespace Google.Apis.Drive.v3
    Public Class DriveService
        Public Const FolderMimeType As String = "application/vnd.google-apps.folder"
        Public Const MyDrive As String = "My Drive"
        Public Const SharedWithMe As String = "Shared with me"
        Public Const SharedDrives As String = "Shared drives"

        Public NotInheritable Class Scope
            Public Const Drive As String = "https://www.googleapis.com/auth/drive"
            Public Const DriveFile As String = "https://www.googleapis.com/auth/drive.file"
            Public Const DriveReadonly As String = "https://www.googleapis.com/auth/drive.readonly"
            Public Const DriveMetadataReadonly As String = "https://www.googleapis.com/auth/drive.metadata.readonly"
        End Class

        Public Sub New()
            Me.New(New BaseClientService.Initializer())
        End Sub

        Public Sub New(ByVal initializer As BaseClientService.Initializer)
            ApplicationName = initializer.ApplicationName
            Folder = DefaultFolder()
            Files = New FilesResource(Me)
            Drives = New DrivesResource(Me)
        End Sub

        Public ReadOnly Property ApplicationName As String
        Public ReadOnly Property Name As String = "drive"
        ''' <summary>The folder on this machine that stands in for the drive.</summary>
        Public Property Folder As String
        Public ReadOnly Property Files As FilesResource
        Public ReadOnly Property Drives As DrivesResource

        Public Shared Function DefaultFolder() As String
            Dim f = Environment.GetEnvironmentVariable("WELNEMEX_GOOGLE_DRIVE")
            If Not String.IsNullOrEmpty(f) Then Return f
            Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "Google Drive")
        End Function

        ''' <summary>The local path of an Id ("root" is My Drive); Nothing for an Id outside the drive.</summary>
        Friend Function PathOf(ByVal id As String) As String
            If String.IsNullOrEmpty(id) Then Return Nothing
            If id.Equals("root", StringComparison.OrdinalIgnoreCase) Then id = MyDrive
            Dim top = Path.GetFullPath(Folder).TrimEnd(Path.DirectorySeparatorChar)
            Dim full = Path.GetFullPath(Path.Combine(top, id.Replace("/"c, Path.DirectorySeparatorChar)))
            If Not full.StartsWith(top & Path.DirectorySeparatorChar, StringComparison.Ordinal) Then Return Nothing
            Return full
        End Function

        Friend Function IdOf(ByVal localPath As String) As String
            Dim top = Path.GetFullPath(Folder).TrimEnd(Path.DirectorySeparatorChar)
            Return Path.GetFullPath(localPath).Substring(top.Length + 1).Replace(Path.DirectorySeparatorChar, "/"c)
        End Function

        Friend Function Describe(ByVal localPath As String) As Data.File
            Dim isFolder = Directory.Exists(localPath)
            Dim id = IdOf(localPath)
            Dim parent = Path.GetDirectoryName(localPath)
            ' Parents holds the alias "root" for an item directly in My Drive, where the Drive API
            ' gives the real ID of the My Drive folder. Every field is filled whatever Fields asks
            ' for, while the service returns only the fields requested.
            Dim f As New Data.File With {.Id = id, .Name = Path.GetFileName(localPath), .Trashed = False,
                .MimeType = If(isFolder, FolderMimeType, MimeTypeOf(localPath)),
                .Parents = New List(Of String) From {If(IdOf(parent) = MyDrive, "root", IdOf(parent))}}
            If Not isFolder Then
                Dim info = New FileInfo(localPath)
                f.Size = info.Length
                f.ModifiedTime = info.LastWriteTime
                If info.Extension.Length > 1 Then f.FileExtension = info.Extension.Substring(1)
            End If
            Return f
        End Function

        Public Shared Function MimeTypeOf(ByVal fileName As String) As String
            Select Case Path.GetExtension(fileName).ToLowerInvariant()
                Case ".txt", ".k3c" : Return "text/plain"
                Case ".rtf" : Return "application/rtf"
                Case ".pdf" : Return "application/pdf"
                Case ".htm", ".html" : Return "text/html"
                Case ".doc" : Return "application/msword"
                Case ".docx" : Return "application/vnd.openxmlformats-officedocument.wordprocessingml.document"
                Case ".epub" : Return "application/epub+zip"
                Case ".tif", ".tiff" : Return "image/tiff"
                Case ".bmp" : Return "image/bmp"
                Case ".jpg", ".jpeg" : Return "image/jpeg"
                Case ".png" : Return "image/png"
                Case Else : Return "application/octet-stream"
            End Select
        End Function

        Friend Shared Function NotFound(ByVal id As String) As GoogleApiException
            Return New GoogleApiException("drive", "File not found: " & id & ".")
        End Function
    End Class

    ''' <summary>Progress of a download or upload that has finished (the stand-in works at once).</summary>
    Public Class TransferProgress
        Implements IDownloadProgress, IUploadProgress

        Friend DownloadState As DownloadStatus
        Friend UploadState As UploadStatus
        Friend Bytes As Long
        Friend Failure As Exception

        Public ReadOnly Property Status As DownloadStatus Implements IDownloadProgress.Status
            Get
                Return DownloadState
            End Get
        End Property

        Public ReadOnly Property BytesDownloaded As Long Implements IDownloadProgress.BytesDownloaded
            Get
                Return Bytes
            End Get
        End Property

        Public ReadOnly Property Exception As Exception Implements IDownloadProgress.Exception, IUploadProgress.Exception
            Get
                Return Failure
            End Get
        End Property

        Public ReadOnly Property UploadStatus As UploadStatus Implements IUploadProgress.Status
            Get
                Return UploadState
            End Get
        End Property

        Public ReadOnly Property BytesSent As Long Implements IUploadProgress.BytesSent
            Get
                Return Bytes
            End Get
        End Property
    End Class

    Public Class FilesResource
        Private ReadOnly service As DriveService

        Friend Sub New(ByVal service As DriveService)
            Me.service = service
        End Sub

        Public Function List() As ListRequest
            Return New ListRequest(service)
        End Function

        Public Function [Get](ByVal fileId As String) As GetRequest
            Return New GetRequest(service, fileId)
        End Function

        Public Function Export(ByVal fileId As String, ByVal mimeType As String) As ExportRequest
            Return New ExportRequest(service, fileId, mimeType)
        End Function

        Public Function Create(ByVal body As Data.File, ByVal stream As Stream, ByVal contentType As String) As CreateMediaUpload
            Return New CreateMediaUpload(service, body, stream, contentType)
        End Function

        Public Class ListRequest
            Private ReadOnly service As DriveService

            Friend Sub New(ByVal service As DriveService)
                Me.service = service
            End Sub

            Public Property Q As String
            Public Property PageToken As String
            Public Property PageSize As Integer? = 100
            Public Property Fields As String
            Public Property OrderBy As String
            Public Property IncludeTeamDriveItems As Boolean?
            Public Property SupportsTeamDrives As Boolean?
            ''' <summary>
            ''' These flags and OrderBy are never read here, so any folder under the drive folder
            ''' lists. The service leaves shared-drive items out unless IncludeItemsFromAllDrives
            ''' and SupportsAllDrives are set.
            ''' </summary>
            Public Property IncludeItemsFromAllDrives As Boolean?
            Public Property SupportsAllDrives As Boolean?

            ''' <summary>Understands "'id' in parents" and "sharedWithMe = true"; anything else lists My Drive.</summary>
            Public Function Execute() As Data.FileList
                Dim folder As String
                Dim m = Regex.Match(If(Q, ""), "'([^']*)'\s+in\s+parents", RegexOptions.IgnoreCase)
                If m.Success Then
                    folder = service.PathOf(m.Groups(1).Value)
                ElseIf Regex.IsMatch(If(Q, ""), "sharedWithMe\s*=\s*true", RegexOptions.IgnoreCase) Then
                    folder = Path.Combine(service.Folder, DriveService.SharedWithMe)
                Else
                    folder = service.PathOf("root")
                End If
                Dim result As New Data.FileList
                If folder Is Nothing OrElse Not Directory.Exists(folder) Then Return result
                Dim entries = Directory.GetDirectories(folder).OrderBy(Function(d) d, StringComparer.OrdinalIgnoreCase).
                    Concat(Directory.GetFiles(folder).OrderBy(Function(f) f, StringComparer.OrdinalIgnoreCase)).ToList()
                Dim start = 0
                ' The token here is the decimal offset of the next entry, for example "100" after
                ' a first page of 100. A token that does not parse leaves start at 0 and restarts
                ' at the first entry; the service's tokens are opaque.
                If Not String.IsNullOrEmpty(PageToken) Then Integer.TryParse(PageToken, start)
                ' The service accepts a page size of 1 to 1000 and rejects other values. Here 0 or
                ' a negative value becomes 1, and there is no upper bound.
                Dim size = Math.Max(1, If(PageSize, 100))
                For Each e In entries.Skip(start).Take(size)
                    result.Files.Add(service.Describe(e))
                Next
                If start + size < entries.Count Then result.NextPageToken = (start + size).ToString()
                Return result
            End Function

            Public Function ExecuteAsync(Optional ByVal cancellationToken As CancellationToken = Nothing) As Task(Of Data.FileList)
                ' The token only keeps the task from starting; once Execute runs it is not
                ' cancelled, whereas the library cancels the request itself.
                Return Task.Run(Function() Execute(), cancellationToken)
            End Function
        End Class

        Public Class GetRequest
            Protected ReadOnly service As DriveService
            Protected ReadOnly fileId As String

            Friend Sub New(ByVal service As DriveService, ByVal fileId As String)
                Me.service = service : Me.fileId = fileId
            End Sub

            Public Property Fields As String
            Public Property SupportsAllDrives As Boolean?
            Public Property SupportsTeamDrives As Boolean?

            Protected Function LocalFile() As String
                Dim p = service.PathOf(fileId)
                If p Is Nothing OrElse (Not IO.File.Exists(p) AndAlso Not Directory.Exists(p)) Then Throw DriveService.NotFound(fileId)
                Return p
            End Function

            Public Function Execute() As Data.File
                Return service.Describe(LocalFile())
            End Function

            Public Function ExecuteAsync(Optional ByVal cancellationToken As CancellationToken = Nothing) As Task(Of Data.File)
                Return Task.Run(Function() Execute(), cancellationToken)
            End Function

            ''' <summary>Copies the file's content into the stream.</summary>
            Public Overridable Function DownloadWithStatus(ByVal stream As Stream) As IDownloadProgress
                Dim progress As New TransferProgress
                Try
                    Dim p = LocalFile()
                    Using source = IO.File.OpenRead(p)
                        source.CopyTo(stream)
                        progress.Bytes = source.Length
                    End Using
                    progress.DownloadState = DownloadStatus.Completed
                Catch ex As Exception
                    progress.Failure = ex
                    progress.DownloadState = DownloadStatus.Failed
                End Try
                Return progress
            End Function

            Public Function Download(ByVal stream As Stream) As IDownloadProgress
                Return DownloadWithStatus(stream)
            End Function
        End Class

        ''' <summary>Export to another format: only a file already in that format can be exported here.</summary>
        Public Class ExportRequest
            Inherits GetRequest

            Private ReadOnly wanted As String

            Friend Sub New(ByVal service As DriveService, ByVal fileId As String, ByVal mimeType As String)
                MyBase.New(service, fileId)
                wanted = mimeType
            End Sub

            ''' <summary>
            ''' Drive's export converts Google Workspace documents to the requested type and refuses
            ''' other files. Here only a stored file whose extension already maps to the wanted type
            ''' is copied unchanged.
            ''' </summary>
            Public Overrides Function DownloadWithStatus(ByVal stream As Stream) As IDownloadProgress
                Dim p = service.PathOf(fileId)
                If p IsNot Nothing AndAlso IO.File.Exists(p) AndAlso DriveService.MimeTypeOf(p) = wanted Then Return MyBase.DownloadWithStatus(stream)
                Return New TransferProgress With {.DownloadState = DownloadStatus.Failed, .Failure = New NotSupportedException("The file cannot be exported as " & wanted & ".")}
            End Function
        End Class

        ''' <summary>Puts a new file into the folder named by the first of Parents (My Drive when none).</summary>
        Public Class CreateMediaUpload
            Private ReadOnly service As DriveService
            Private ReadOnly body As Data.File
            Private ReadOnly content As Stream

            Friend Sub New(ByVal service As DriveService, ByVal body As Data.File, ByVal content As Stream, ByVal contentType As String)
                Me.service = service : Me.body = body : Me.content = content : Me.ContentType = contentType
            End Sub

            Public ReadOnly Property ContentType As String
            Public Property Fields As String
            Public Property SupportsAllDrives As Boolean?
            Public Property SupportsTeamDrives As Boolean?
            Public Property ResponseBody As Data.File

            Public Function Upload() As IUploadProgress
                Dim progress As New TransferProgress
                Try
                    Dim parentId = If(body.Parents IsNot Nothing AndAlso body.Parents.Count > 0, body.Parents(0), "root")
                    Dim folder = service.PathOf(parentId)
                    If folder Is Nothing Then Throw DriveService.NotFound(parentId)
                    If parentId.Equals("root", StringComparison.OrdinalIgnoreCase) Then Directory.CreateDirectory(folder)
                    If Not Directory.Exists(folder) Then Throw DriveService.NotFound(parentId)
                    Dim name = Path.GetFileName(If(body.Name, ""))
                    If String.IsNullOrEmpty(name) Then name = "Untitled"
                    ' A drive folder may hold several files of one name; this one gets " (n)" added.
                    Dim target = Path.Combine(folder, name)
                    Dim n = 1
                    While IO.File.Exists(target) OrElse Directory.Exists(target)
                        target = Path.Combine(folder, Path.GetFileNameWithoutExtension(name) & " (" & n & ")" & Path.GetExtension(name))
                        n += 1
                    End While
                    Using dest = IO.File.Create(target)
                        content.CopyTo(dest)
                        progress.Bytes = dest.Length
                    End Using
                    ResponseBody = service.Describe(target)
                    ' The service stores the given MIME type as the file's type. Here it is set on
                    ' ResponseBody only, so a later Get or List reports the type from the file's
                    ' extension.
                    If Not String.IsNullOrEmpty(body.MimeType) Then ResponseBody.MimeType = body.MimeType
                    progress.UploadState = UploadStatus.Completed
                Catch ex As Exception
                    progress.Failure = ex
                    progress.UploadState = UploadStatus.Failed
                End Try
                Return progress
            End Function
        End Class
    End Class

    Public Class DrivesResource
        Private ReadOnly service As DriveService

        Friend Sub New(ByVal service As DriveService)
            Me.service = service
        End Sub

        Public Function List() As ListRequest
            Return New ListRequest(service)
        End Function

        Public Class ListRequest
            Private ReadOnly service As DriveService

            Friend Sub New(ByVal service As DriveService)
                Me.service = service
            End Sub

            Public Property PageToken As String
            ''' <summary>
            ''' The service accepts 1 to 100, defaulting to 10, and filters by Q. Here the default
            ''' is 100, values below 1 become 1, and Q is never read, so every folder in "Shared
            ''' drives" is listed.
            ''' </summary>
            Public Property PageSize As Integer? = 100
            Public Property Q As String

            ''' <summary>The shared drives: the folders in "Shared drives".</summary>
            Public Function Execute() As Data.DriveList
                Dim result As New Data.DriveList
                Dim folder = Path.Combine(service.Folder, DriveService.SharedDrives)
                If Not Directory.Exists(folder) Then Return result
                Dim all = Directory.GetDirectories(folder).OrderBy(Function(d) d, StringComparer.OrdinalIgnoreCase).ToList()
                Dim start = 0
                If Not String.IsNullOrEmpty(PageToken) Then Integer.TryParse(PageToken, start)
                Dim size = Math.Max(1, If(PageSize, 100))
                For Each d In all.Skip(start).Take(size)
                    result.Drives.Add(New Data.Drive With {.Id = service.IdOf(d), .Name = Path.GetFileName(d)})
                Next
                If start + size < all.Count Then result.NextPageToken = (start + size).ToString()
                Return result
            End Function

            Public Function ExecuteAsync(Optional ByVal cancellationToken As CancellationToken = Nothing) As Task(Of Data.DriveList)
                Return Task.Run(Function() Execute(), cancellationToken)
            End Function
        End Class
    End Class
End Namespace
