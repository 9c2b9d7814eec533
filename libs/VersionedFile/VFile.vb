' VersionedFile: keeps numbered versions of a user's settings and list files in a store folder, so that the
' latest version can be fetched into the working file (GetLatestVersion) and a changed working file saved as
' a new version (MakeDirty).
' Store layout: <localSettingsFolder>/VersionedFiles/<userId>/<file type>/<name>.<version number>
Namespace VersionedFile

    Public Class VFile

        Public Enum VFileType
            _KSettings
            eWordList
            UserWordList
            vTOOLBARSET
            FILETYPE_PRONUNCIATION
            KWS_Pronunciation_File
            SharedUser
            ufUniversalLibrary
            ufWeb
        End Enum

        ''' <summary>The session id used while the web licence works offline from cached credentials.</summary>
        Public Shared ReadOnly Property OfflineModeSessionId As String = "OFFLINE-SESSION"

        Public ReadOnly Property FilePath As String
        Public ReadOnly Property FileType As VFileType
        Public ReadOnly Property UserId As String
        Public ReadOnly Property SessionId As String
        Public ReadOnly Property Name As String
        Private ReadOnly _storeDir As String

        Public Sub New(ByVal filePath As String, ByVal fileType As VFileType, ByVal userId As String, ByVal sessionId As String,
                       ByVal localSettingsFolder As String, Optional ByVal name As String = Nothing)
            Me.FilePath = filePath
            Me.FileType = fileType
            Me.UserId = If(userId, "")
            Me.SessionId = sessionId
            Me.Name = If(String.IsNullOrEmpty(name), Path.GetFileName(filePath), name)
            _storeDir = Path.Combine(If(localSettingsFolder, ""), "VersionedFiles", Me.UserId, fileType.ToString())
        End Sub

        ''' <summary>The highest version number in the store (0 when there is none).</summary>
        Public ReadOnly Property LatestVersion As Integer
            Get
                If Not Directory.Exists(_storeDir) Then Return 0
                Dim best As Integer = 0
                For Each f As String In Directory.GetFiles(_storeDir, Name & ".*")
                    Dim n As Integer
                    If Integer.TryParse(Path.GetExtension(f).TrimStart("."c), n) AndAlso n > best Then best = n
                Next
                Return best
            End Get
        End Property

        Private Function VersionPath(ByVal n As Integer) As String
            Return Path.Combine(_storeDir, Name & "." & n)
        End Function

        ''' <summary>Copies the latest stored version over the working file when the working file is missing or older.
        ''' Returns True when the working file was replaced.</summary>
        Public Function GetLatestVersion() As Boolean
            Dim n As Integer = LatestVersion
            If n = 0 Then Return False
            Dim latest As String = VersionPath(n)
            If File.Exists(FilePath) AndAlso File.GetLastWriteTimeUtc(FilePath) >= File.GetLastWriteTimeUtc(latest) Then Return False
            Dim dir As String = Path.GetDirectoryName(Path.GetFullPath(FilePath))
            If Not Directory.Exists(dir) Then Directory.CreateDirectory(dir)
            File.Copy(latest, FilePath, True)
            File.SetLastWriteTimeUtc(FilePath, File.GetLastWriteTimeUtc(latest))
            Return True
        End Function

        ''' <summary>Saves the working file as the next version in the store. Returns the new version number (0 when
        ''' there is no working file).</summary>
        Public Function MakeDirty() As Integer
            If Not File.Exists(FilePath) Then Return 0
            Directory.CreateDirectory(_storeDir)
            Dim n As Integer = LatestVersion + 1
            File.Copy(FilePath, VersionPath(n), True)
            File.SetLastWriteTimeUtc(VersionPath(n), File.GetLastWriteTimeUtc(FilePath))
            Return n
        End Function

    End Class

End Namespace
