Imports System.IO
Imports Microsoft.Win32
Imports Xunit

Namespace EnginesTests

    ''' <summary>
    ''' File > Audio Files > Create Audio File as frmCreateMP3 ends it: MP3Module.EnqueueMP3Job queues the
    ''' text of a document opened from a text file and starts the spooler named in the registry (the
    ''' stand-in), which writes the MP3 and lists the job among the completed ones.
    ''' </summary>
    <Collection("WinForms")>
    Public Class AudioFileTests
        ''' <summary>
        ''' Registry key whose values give the spooler's pending folder, completed folder and
        ''' executable; both tests write under it in HKLM and remove what they added.
        ''' </summary>
        Private Const PathsKey As String = "SOFTWARE\DALNELIO\AudioSpooler\Paths"

        <Fact>
        Public Sub QueuedDocumentBecomesAnMp3ListedAsCompleted()
            ProgramState.Started()
            Cydeto.varModule.bPreventGUIUpdates = True
            Cydeto.varModule.SetTempPath()
            ' A fresh folder for each run, so a job list left by an earlier run cannot satisfy the
            ' wait below.
            Dim dir = Path.Combine(Path.GetTempPath(), "spool" & Guid.NewGuid().ToString("N"))
            ' Whether the key existed decides the cleanup: an existing key loses only the values
            ' added here, while a key made here is deleted whole.
            Dim had = Registry.LocalMachine.OpenSubKey(PathsKey) IsNot Nothing
            ' Kept so the Finally block closes documents through the original main window after it
            ' is replaced below.
            Dim mainWindow = Cydeto.varModule.gMDIParent
            Directory.CreateDirectory(dir)
            Try
                Using k = Registry.LocalMachine.CreateSubKey(PathsKey)
                    ' Each path ends in a backslash, so it serves as a folder prefix for the job
                    ' file names.
                    k.SetValue("PendingFilePath", Path.Combine(dir, "pending") & "\")
                    k.SetValue("CompletedFilePath", Path.Combine(dir, "done") & "\")
                    k.SetValue("SpoolerPath", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "AudioSpooler.exe"))
                End Using
                ' Document and state arrays are replaced by one-element arrays, so
                ' CreateNewDocument starts from an empty table.
                Cydeto.varModule.gMDIParent = New Cydeto.ModernUI.MainForm()
                Cydeto.captureModule.Document = New Cydeto.frmChildDoc(0) {}
                Cydeto.captureModule.DocState = New Cydeto.captureModule.FormState(0) {}
                Dim n = Cydeto.captureModule.CreateNewDocument()
                Dim story = Path.Combine(dir, "story.txt")
                File.WriteAllText(story, "The cat sat on the mat.")
                Assert.True(Cydeto.fileModule.OpenTextFile(story, n, "story"))
                ' Queues the whole document (MP3_RANGE_DOC) as story.mp3. The spooler runs as its
                ' own process, so the test has to poll for its output.
                Cydeto.MP3Module.EnqueueMP3Job(False, n, 1, 200, 0, Cydeto.MP3Module.MP3_RANGE_DOC, 1, 1, "story.mp3", False, Cydeto.MP3Module.AUDIOFORMAT.AFMT_MP3)
                Dim completed = Path.Combine(dir, "done", "CompletedJobs.kms"), mp3 = Path.Combine(dir, "done", "story.mp3")
                Dim sw = Diagnostics.Stopwatch.StartNew()
                ' Polls every 100 ms for up to 60 s. On time-out the ReadAllText below throws,
                ' which fails the test instead of letting it hang.
                While Not File.Exists(completed) AndAlso sw.ElapsedMilliseconds < 60000
                    Threading.Thread.Sleep(100)
                End While
                ' A completed-jobs line is pipe-separated, and the fourth field (index 3) is the
                ' output path, as the line written in the next test shows.
                Dim job = File.ReadAllText(completed).Split("|"c)
                Assert.EndsWith("story.mp3", job(3))
                Assert.DoesNotContain("FAILED", job)
                Dim b = File.ReadAllBytes(mp3)
                ' The first byte must be 0xFF and the top three bits of the second must be set:
                ' the 11-bit MPEG frame sync. CInt widens b(0) so both elements are Integer.
                Assert.Equal({&HFF, &HE0}, {CInt(b(0)), b(1) And &HE0}) ' an MPEG audio frame
                Assert.InRange(b.Length, 2000, 200000)
                ' An emptied pending list shows the spooler took the job off it once the job was
                ' done.
                Assert.Equal("", File.ReadAllText(Path.Combine(dir, "pending", "PendingJobs.kms")).Trim())
            Finally
                ProgramState.CloseDocuments(mainWindow)
                If had Then
                    Using k = Registry.LocalMachine.CreateSubKey(PathsKey)
                        For Each v In {"PendingFilePath", "CompletedFilePath", "SpoolerPath"} : k.DeleteValue(v, False) : Next
                    End Using
                Else
                    Registry.LocalMachine.DeleteSubKeyTree(PathsKey, False)
                End If
                Threading.Thread.Sleep(500) ' the spooler lets go of its folder
                Directory.Delete(dir, True)
            End Try
        End Sub

        ''' <summary>Audio Monitor > Advanced: Clear on a completed job takes its line out of the completed jobs.</summary>
        <Fact>
        Public Sub ClearingACompletedJobTakesItOffTheList()
            ProgramState.Started()
            Dim dir = Path.Combine(Path.GetTempPath(), "spool" & Guid.NewGuid().ToString("N"))
            Dim pending = Path.Combine(dir, "pending") & "\", done = Path.Combine(dir, "done") & "\"
            Directory.CreateDirectory(Path.Combine(dir, "done"))
            ' One completed line in the layout read above, with the output path in the fourth
            ' field.
            File.WriteAllText(Path.Combine(dir, "done", "CompletedJobs.kms"), "12/17/2026|10:01:00|" & pending & "story1.kmd|" & done & "story.mp3|12/17/2026|10:01:05" & vbCrLf)
            Using k = Registry.LocalMachine.CreateSubKey(PathsKey)
                k.SetValue("PendingFilePath", pending)
                k.SetValue("CompletedFilePath", done)
            End Using
            Try
                ' The key is written before the form is created, so the form finds the completed
                ' list through it.
                Using f As New Cydeto.frmMP3Spooler()
                    f.Show()
                    f.lvCompleted.Items(0).Focused = True
                    f.cmdDelCompleted.Enabled = True ' as a click on the row leaves it
                    f.cmdDelCompleted.PerformClick()
                End Using
                ' The Using block has already disposed the form, so the file is read after the
                ' Clear has written it.
                Assert.Equal("", File.ReadAllText(Path.Combine(dir, "done", "CompletedJobs.kms")).Trim())
            Finally
                ' Only the two values added here are removed; the key itself is left in place.
                Using k = Registry.LocalMachine.CreateSubKey(PathsKey)
                    For Each v In {"PendingFilePath", "CompletedFilePath"} : k.DeleteValue(v, False) : Next
                End Using
                Directory.Delete(dir, True)
            End Try
        End Sub

    End Class

End Namespace
