Namespace KUtils

    ''' <summary>The user's and the machine's standard folders, and temporary file names.</summary>
    Public Class KDirectoryManager

        ''' <summary>The user's documents folder.</summary>
        Public ReadOnly Property GetDocumentDirectory As String
            Get
                Return Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            End Get
        End Property

        ''' <summary>The user's application-data (settings) folder.</summary>
        Public ReadOnly Property GetSettingsDirectory As String
            Get
                Return Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
            End Get
        End Property

        ''' <summary>The application-data folder shared by all users.</summary>
        Public ReadOnly Property GetCommonSettingsDirectory As String
            Get
                Return Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
            End Get
        End Property

        ''' <summary>A new, unused file name in the temp folder with the given extension ("kes" or ".kes"); the file is not created.</summary>
        Public Function GetTempFileName(ByVal extension As String) As String
            Dim ext As String = If(extension, "").TrimStart("."c)
            Dim name As String
            Do
                name = Path.Combine(Path.GetTempPath(), "K" & Guid.NewGuid().ToString("N").Substring(0, 12) & If(ext = "", "", "." & ext))
            Loop While File.Exists(name)
            Return name
        End Function

        ''' <summary>Copies a file, replacing the target. Returns False when the copy fails.</summary>
        Public Function CopyFile(ByVal source As String, ByVal destination As String) As Boolean
            Try
                File.Copy(source, destination, True)
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

    End Class

    ''' <summary>The settings for the next open/save file dialog, filled in before it is shown.</summary>
    Public Class KFileDialogPreloadState
        Public Property FileName As String = ""
        Public Property FileTitle As String = ""
        Public Property Filter As String = ""
        Public Property FilterIndex As Integer = 1
        Public Property InitDir As String = ""
        Public Property LibDir As String = ""
        Public Property IsAllowMultiSelect As Boolean
        Public Property IsFileMustExist As Boolean
        Public Property IsOverwritePrompt As Boolean
        Public Property CancelError As Boolean
    End Class

    ''' <summary>Edits the spooler's job files, which hold one job per line.</summary>
    Public Class KSpoolFileManager

        ''' <summary>Removes every line equal to entry. Returns False when the file cannot be rewritten.</summary>
        Public Function DeleteTextEntryFromFile(ByVal fileName As String, ByVal entry As String) As Boolean
            Return Rewrite(fileName, Function(l) l.Where(Function(s) s <> entry).ToList())
        End Function

        Public Function MoveEntryToTopOfFile(ByVal fileName As String, ByVal entry As String) As Boolean
            Return Rewrite(fileName, Function(l)
                                         If Not l.Contains(entry) Then Return l
                                         l.Remove(entry) : l.Insert(0, entry) : Return l
                                     End Function)
        End Function

        Public Function MoveEntryToEndOfFile(ByVal fileName As String, ByVal entry As String) As Boolean
            Return Rewrite(fileName, Function(l)
                                         If Not l.Contains(entry) Then Return l
                                         l.Remove(entry) : l.Add(entry) : Return l
                                     End Function)
        End Function

        Private Shared Function Rewrite(ByVal fileName As String, ByVal change As Func(Of List(Of String), List(Of String))) As Boolean
            Try
                Dim lines As New List(Of String)(File.ReadAllLines(fileName))
                File.WriteAllLines(fileName, change(lines))
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

    End Class

End Namespace
