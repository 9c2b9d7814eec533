Imports System.Diagnostics
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Windows.Forms
Imports Xunit

Namespace EnginesTests

    <Collection("WinForms")>
    Public Class CaptureAndLookupTests

        Private Shared Function Pump(until As Func(Of Boolean), Optional ms As Integer = 30000) As Boolean
            Dim sw = Stopwatch.StartNew()
            While Not until() AndAlso sw.ElapsedMilliseconds < ms
                Application.DoEvents()
                Threading.Thread.Sleep(5)
            End While
            Return until()
        End Function

        ''' <summary>A white page with two lines of black text, as a 300 dpi scan would hold.</summary>
        Private Shared Function PageImage(file As String) As String
            Using bmp As New Bitmap(1400, 500), g = Graphics.FromImage(bmp), f As New Font(FontFamily.GenericSansSerif, 48)
                g.Clear(Color.White)
                g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
                g.DrawString("HELLO WORLD", f, Brushes.Black, 60, 60)
                g.DrawString("Reading machine", f, Brushes.Black, 60, 260)
                bmp.Save(file, ImageFormat.Png)
            End Using
            Return file
        End Function

        <Fact>
        Public Sub RecognitionReturnsTheWordsOfTheImageWithTheirBoxes()
            If SpeechTests.TTSLibFind("tesseract") Is Nothing Then Return
            Dim png = PageImage(Path.Combine(Path.GetTempPath(), "wocrtest.png"))
            Using ocr As New AxOCRINTERFACELib.AxOCRInterface()
                Dim done = -1
                AddHandler ocr.AsyncMultipleTasksDone, Sub(s, e) done = e.pageNumber
                Dim page = ocr.Pages.Add(ocr.Pages.Count + 1)
                page.Image.LoadImage(png, 1, 1)
                page.TasksToDo = 12
                page.AsyncMultipleTasks()
                Assert.True(Pump(Function() done >= 0))
                Assert.Equal(1, done)
                Dim words = Enumerable.Range(1, page.WordCount).Select(Function(i) page.GetWordN(i)).ToList()
                Assert.Equal({"HELLO", "WORLD", "Reading", "machine"}, words.Select(Function(w) w.Text).ToArray())
                Assert.True(words(0).Rect.Right < words(1).Rect.Left)
                Assert.True(words(1).Rect.Bottom < words(2).Rect.Top)
                Dim r = words(1).Rect
                Assert.Same(words(1), page.GetWordXY((r.Left + r.Right) \ 2, (r.Top + r.Bottom) \ 2))
                Assert.Equal(2, page.GetIndexOfWord(words(1)))
                ' Saved with the document page and read back.
                Dim ms As New MemoryStream()
                page.SaveToStream(ms)
                ms.Position = 0
                Dim again = ocr.Pages.AddFromStream(ocr.Pages.Count + 1, ms)
                Assert.Equal(page.Text, again.Text)
                Assert.Equal(page.Regions.Count, again.Regions.Count)
                ' With a zone template, only the zones are read, in page coordinates.
                page.TasksToDo = 4 ' recognize the zones, without locating them anew
                page.Template.Clear()
                page.Template.Add(1, 0, 230, 1400, 420)
                Assert.True(page.Recognize())
                Assert.Equal("Reading machine", page.Text.Trim())
                Assert.Equal(1, page.Regions(1).FromArea)
                Assert.InRange(page.GetWordN(1).Rect.Top, 230, 420)
            End Using
            File.Delete(png)
        End Sub

        <Fact>
        Public Sub ScanningTakesTheNextImageOfTheInputFolderUntilNoneIsLeft()
            Dim folder = Path.Combine(Path.GetTempPath(), "wscan" & Guid.NewGuid().ToString("N"))
            Directory.CreateDirectory(folder)
            PageImage(Path.Combine(folder, "page1.png"))
            Environment.SetEnvironmentVariable("WELNEMEX_SCAN_FOLDER", folder)
            Try
                Using scanner As New AxTWAININTERFACELib.AxTWAINInterface()
                    Dim events As New List(Of String)
                    AddHandler scanner.ScanStarted, Sub(s, e) events.Add("started")
                    AddHandler scanner.ScanPercentDone, Sub(s, e) events.Add(CStr(e.percentDone))
                    AddHandler scanner.ScanDone, Sub(s, e) events.Add("done")
                    AddHandler scanner.ScanFailed, Sub(s, e) events.Add("failed")
                    Assert.True(scanner.ADFReady)
                    scanner.FileName = folder & ".tif"
                    scanner.Acquire()
                    Assert.True(Pump(Function() events.Contains("done")))
                    Assert.Equal({"started", "50", "100", "done"}, events.ToArray())
                    Using img = Image.FromFile(scanner.FileName)
                        Assert.Equal(ImageFormat.Tiff.Guid, img.RawFormat.Guid)
                        Assert.Equal(1400, img.Width)
                    End Using
                    Assert.True(File.Exists(Path.Combine(folder, "fed", "page1.png")))
                    Assert.False(scanner.ADFReady)
                    events.Clear()
                    scanner.Acquire()
                    Assert.True(Pump(Function() events.Contains("failed")))
                    Assert.DoesNotContain("done", events)
                End Using
            Finally
                Environment.SetEnvironmentVariable("WELNEMEX_SCAN_FOLDER", Nothing)
                Directory.Delete(folder, True)
                If File.Exists(folder & ".tif") Then File.Delete(folder & ".tif")
            End Try
        End Sub

        <Fact>
        Public Sub DefinitionsAndSynonymsComeFromWordNet()
            If SpeechTests.TTSLibFind("wn") Is Nothing Then Return
            Using dict As New AxDICTIONARYLib.AxDictCtrl(), lex As New AxLEXICALINTERFACELib.AxLexicalInterface()
                Dim err = 99, rtf = ""
                dict.AHD.Lookup("dog", "<font face=""Arial"">", err, rtf)
                Assert.Equal(0, err)
                Dim page = File.ReadAllText(DICTIONARYLib.IDict.ResultFile)
                Assert.Contains("domesticated by man", page)
                dict.AHD.Lookup("qzxwvjj", "", err, rtf)
                Assert.Equal(-1, err)
                Dim defs As DICTIONARYLib.Definitions = Nothing
                dict.AHD.LookupAndParse("dog", defs, err, rtf)
                Assert.Equal("n.", defs(1).PartOfSpeech)
                Assert.Equal("v.", defs(defs.Count).PartOfSpeech)
                Dim entries = lex.GetDefinition("dog")
                Assert.Equal(1, entries.EntryCount)
                Assert.Contains(entries.Entries(1).Tokens.Cast(Of LEXICALINTERFACELib.TOKEN)(), Function(t) t.text.Contains("domesticated by man"))
                Dim syn = lex.GetSynonyms("happy")
                Assert.Contains(syn.Meanings.Cast(Of LEXICALINTERFACELib.MEANING)().SelectMany(Function(m) m.Synonyms.Cast(Of LEXICALINTERFACELib.SYNONYM)()), Function(s) s.PrimaryText = "glad")
            End Using
        End Sub

        <Fact>
        Public Sub SyllablesComeFromTheHyphenationPatterns()
            If Not File.Exists("/usr/share/hyphen/hyph_en_US.dic") Then Return
            Using dict As New AxDICTIONARYLib.AxDictCtrl()
                Dim syllables = "", prons As String() = Nothing, err = 99, rtf = ""
                dict.AHD.LookupPronunciation("hyphenation", syllables, prons, err, rtf)
                Assert.Equal(0, err)
                Assert.Equal("hy·phen·ation", syllables)
            End Using
        End Sub

        <Fact>
        Public Sub ARecordedSoundPlaysForItsLengthThenReportsDone()
            Dim wav = Path.Combine(Path.GetTempPath(), "wmci" & Guid.NewGuid().ToString("N") & ".wav")
            Using mm As New AxMCI.AxMMControl()
                mm.UpdateInterval = 20
                mm.FileName = wav
                mm.Command = "Open"
                mm.Command = "Record"
                Pump(Function() False, 400)
                mm.Command = "Stop"
                mm.Command = "Save"
                mm.Command = "Close"
                Assert.Equal(MCI.ModeConstants.mciModeNotOpen, mm.Mode)
                mm.Command = "Open"
                Assert.InRange(mm.Length, 350, 1500)
                Dim done = 0
                AddHandler mm.Done, Sub(s, e) done += 1
                mm.Notify = True
                Dim sw = Stopwatch.StartNew()
                mm.Command = "Play"
                Assert.Equal(MCI.ModeConstants.mciModePlay, mm.Mode)
                Assert.True(Pump(Function() done > 0, 5000))
                Assert.True(sw.ElapsedMilliseconds >= mm.Length - 20)
                Assert.Equal(MCI.ModeConstants.mciModeStop, mm.Mode)
                Assert.Equal(mm.Length, mm.Position)
                mm.Command = "Close"
            End Using
            File.Delete(wav)
        End Sub

        <Fact>
        Public Sub AHotKeyRaisesItsIdAndASuppressedKeyIsKept()
            Using kc As New AxKEYCAPTURELib.AxKeyCapture()
                Dim ids As New List(Of Integer), downs As New List(Of String)
                AddHandler kc.HotKeyPressed, Sub(s, e) ids.Add(e.id)
                AddHandler kc.KeyDownEvent, Sub(s, e)
                                                downs.Add(e.keyCode & "/" & e.shift)
                                                If e.keyCode = Keys.C Then kc.SuppressKey()
                                            End Sub
                Dim id = kc.SetHotKey(True, False, False, Keys.F5)
                Assert.False(kc.ReportKeyDown(Keys.F5, 0))
                Assert.True(kc.ReportKeyDown(Keys.C, 2))
                Assert.False(kc.ReportKeyDown(Keys.F5, 2))
                Assert.Equal({id}, ids.ToArray())
                Assert.Equal({CInt(Keys.F5) & "/0", CInt(Keys.C) & "/2"}, downs.ToArray())
                kc.ClearHotKey(id)
                kc.ReportKeyDown(Keys.F5, 2)
                Assert.Single(ids)
            End Using
        End Sub
    End Class

End Namespace
