' Stands in for the Audio Spooler, the maker's program that 004 starts (MP3Module.EnqueueMP3Job) to
' turn queued text into audio files. The folders are those of HKLM\SOFTWARE\DALNELIO\AudioSpooler\
' Paths. It takes the jobs of PendingJobs.kms in the pending folder one by one, as MP3Module writes
' them ("date|time|command file|output|..."; the command file a <kmdTextBlock ...> header with voice,
' speed and volume, then the text), keeps the one being made in CurrentJob.kms, has the speech
' stand-in (TTSLib: espeak-ng, MP3 through lame) write the audio file, and adds the job to
' CompletedJobs.kms in the completed folder with its finish date and time, or FAILED (a job without
' an output file name is refused). A DAISY book's audio gets its SMIL file, and its NCC command
' (COMMAND "DAISY2") writes ncc.html. One spooler runs at a time.
Imports System.Text.RegularExpressions
Imports Microsoft.Win32

Module AudioSpooler

    Function Main() As Integer
        Dim pending, completed As String
        Using key = Registry.LocalMachine.OpenSubKey("SOFTWARE\DALNELIO\AudioSpooler\Paths")
            If key Is Nothing Then Return 1
            pending = Local(CStr(key.GetValue("PendingFilePath", "")))
            completed = Local(CStr(key.GetValue("CompletedFilePath", "")))
        End Using
        If pending = "" Or completed = "" Then Return 1
        Dim pendingList = Path.Combine(pending, "PendingJobs.kms"), current = Path.Combine(pending, "CurrentJob.kms")
        Dim lock As FileStream
        Try
            lock = New FileStream(Path.Combine(pending, "Spooler.lock"), FileMode.OpenOrCreate, FileAccess.ReadWrite, FileShare.None)
        Catch ex As IOException
            Return 0 ' the spooler at work takes the new job too
        End Try
        Using lock
            Dim tts As New AxTTSLib.AxTTS()
            Do
                Dim job = TakeJob(pendingList, current)
                If job Is Nothing Then Exit Do
                Dim f = job.Split("|"c)
                Dim ok = f.Length >= 4 AndAlso Make(tts, Local(f(2)), Local(f(3)), If(f.Length > 4, Local(f(4)), ""))
                File.AppendAllText(Path.Combine(completed, "CompletedJobs.kms"), String.Join("|", f, 0, Math.Min(4, f.Length)) &
                                   If(ok, "", "|FAILED") & "|" & DateString.Replace("-", "/") & "|" & TimeString & vbCrLf)
                File.Delete(current)
                If f.Length > 2 AndAlso File.Exists(Local(f(2))) Then File.Delete(Local(f(2)))
            Loop
        End Using
        ' A job queued while this one was finishing is not left waiting.
        If File.Exists(pendingList) AndAlso File.ReadAllText(pendingList).Trim() <> "" Then Return Main()
        Return 0
    End Function

    ''' <summary>A path as the program writes it ("\" between folders), in this system's form.</summary>
    Private Function Local(p As String) As String
        Return p.Trim().Replace("\"c, Path.DirectorySeparatorChar)
    End Function

    ''' <summary>Moves the first job of the pending list to the current-job file; Nothing when there is none.</summary>
    Private Function TakeJob(pendingList As String, current As String) As String
        For tries = 1 To 50
            Try
                Using fs As New FileStream(pendingList, FileMode.OpenOrCreate, FileAccess.ReadWrite, FileShare.None)
                    Dim lines = New StreamReader(fs).ReadToEnd().Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries).Where(Function(l) l.Trim() <> "").ToList()
                    If lines.Count = 0 Then Return Nothing
                    fs.SetLength(0) : fs.Position = 0
                    Using w As New StreamWriter(fs)
                        For Each l In lines.Skip(1) : w.Write(l & vbCrLf) : Next
                    End Using
                    File.WriteAllText(current, lines(0) & vbCrLf)
                    Return lines(0)
                End Using
            Catch ex As IOException
                Threading.Thread.Sleep(200) ' the program is adding a job
            End Try
        Next
        Return Nothing
    End Function

    ''' <summary>Speaks the command file's text into the output file (and writes a DAISY book's SMIL file);
    ''' a DAISY book's NCC command writes its ncc.html.</summary>
    Private Function Make(tts As AxTTSLib.AxTTS, kmd As String, output As String, smil As String) As Boolean
        If Path.GetFileNameWithoutExtension(output) = "" Or Not File.Exists(kmd) Then Return False
        Dim lines = File.ReadAllLines(kmd)
        If lines.Length = 0 Then Return False
        Dim head = Regex.Matches(lines(0), """(\w+)""\s*=\s*""([^""]*)""").Cast(Of Match)().ToDictionary(Function(m) m.Groups(1).Value.ToUpperInvariant(), Function(m) m.Groups(2).Value)
        Dim text = String.Join(vbLf, lines.Skip(1)).Replace("<<kmdTextBlock", "<kmdTextBlock")
        Directory.CreateDirectory(Path.GetDirectoryName(output))
        If head.ContainsKey("COMMAND") AndAlso head("COMMAND") = "DAISY2" Then
            Dim title = Net.WebUtility.HtmlEncode(If(head.ContainsKey("DOCTITLE"), head("DOCTITLE"), ""))
            File.WriteAllText(output, "<html><head><title>" & title & "</title></head><body><h1 id=""h1""><a href=""" &
                              Path.GetFileName(Local(text)) & "#t1"">" & title & "</a></h1></body></html>")
            Return True
        End If
        Dim voice As TTSLib.voice = tts.Voices(1)
        For Each v As TTSLib.voice In tts.Voices
            If head.ContainsKey("MODE") AndAlso v.ModeName = head("MODE") Then voice = v : Exit For
        Next
        If head.ContainsKey("SPEED") AndAlso Val(head("SPEED")) > 0 Then voice.Speed = CShort(Val(head("SPEED")))
        If head.ContainsKey("VOLUME") AndAlso Val(head("VOLUME")) >= 0 Then voice.Volume = CInt(Val(head("VOLUME")))
        voice.FileFormat = If(Path.GetExtension(output).ToLowerInvariant() = ".mp3", TTSLib.FILEFORMATTYPE.FF_MP3, TTSLib.FILEFORMATTYPE.FF_WAV)
        voice.DestinationFile = output
        voice.Speak(text)
        While voice.IsSpeaking
            Windows.Forms.Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        If smil <> "" Then File.WriteAllText(smil, "<smil><body><seq><audio id=""t1"" src=""" & Path.GetFileName(output) & """/></seq></body></smil>")
        Return File.Exists(output) AndAlso New FileInfo(output).Length > 0
    End Function

End Module
