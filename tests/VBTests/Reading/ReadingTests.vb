Imports System.Diagnostics
Imports System.Reflection
Imports System.Windows.Forms
Imports AxTTSLib
Imports Cydeto
Imports Xunit

Namespace ReadingTests

    ''' <summary>
    ''' Reading aloud through 004's Reading module, with the speech stand-in (AxTTS) as the voice of
    ''' ttsModule and its events passed on as frmInvisibleControls passes them.
    ''' </summary>
    <Collection("WinForms")>
    Public Class ReadAloudTests
        Implements IDisposable

        Private ReadOnly tts As New AxTTS()
        Private ReadOnly doc As New frmChildDoc()
        Private ReadOnly colours As Short()

        Public Sub New()
            varModule.bPreventGUIUpdates = True
            varModule.gReadingUnit = varModule.READUNIT.ENUMRUNISentence
            varModule.gReadingMode = varModule.READMODE.ENUMREADContinuous
            varModule.gReadingLanguage = 1033
            colours = {varModule.gTextHighlightMode, varModule.gSectionColor, varModule.gWordColor}
            varModule.gTextHighlightMode = 1 : varModule.gSectionColor = 11 : varModule.gWordColor = 14
            Dim v = tts.Voices(1)
            v.Activate()
            v.Speed = 450
            Dim f = BindingFlags.NonPublic Or BindingFlags.Static
            GetType(ttsModule).GetField("ReadingVoice", f).SetValue(Nothing, v)
            GetType(ttsModule).GetField("ReadingReferee", f).SetValue(Nothing, v.Referee(TTSLib.REFEREE_TYPES.REFEREE_TYPE_RTG))
            AddHandler tts.BookMark, Sub(s, e) Reading.BookmarkEvent(e.markNum)
            AddHandler tts.SpeechStopped, Sub(s, e) Reading.AudioStopEvent(e.voice)
            doc.Tag = 1
            doc.TextBox = doc.TextBox1
            captureModule.Document = New frmChildDoc(1) {}
            captureModule.Document(1) = doc
            fileModule.nDisabledChildTag = 1
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Reading.ExitReading()
            varModule.gTextHighlightMode = colours(0) : varModule.gSectionColor = colours(1) : varModule.gWordColor = colours(2)
            tts.Dispose()
            doc.Dispose()
        End Sub

        ' Pumps messages until done, noting each new highlighted word.
        Private Function Watch(done As Func(Of Boolean), seen As List(Of String), Optional ms As Integer = 10000) As Boolean
            Dim sw = Stopwatch.StartNew()
            Dim last = ""
            While Not done() AndAlso sw.ElapsedMilliseconds < ms
                Application.DoEvents()
                Dim w = Reading.HighlightedReadingWord()
                If w <> "" AndAlso w <> last Then seen.Add(w)
                last = w
                Threading.Thread.Sleep(5)
            End While
            Return done()
        End Function

        <Fact>
        Public Sub ReadsTwoSentencesHighlightingEachWordInOrderThenEnds()
            doc.TextBox1.Text = "The cat sat. A dog ran."
            doc.TextBox1.SelStart = 0
            Dim seen As New List(Of String)
            Reading.StartReadingCommand()
            Assert.True(Reading.ReadingInProgress())
            Assert.True(Watch(Function() Not Reading.ReadingInProgress(), seen))
            Assert.Equal(New String() {"The", "cat", "sat", "A", "dog", "ran"}, seen.ToArray())
            ' The highlight is gone; the caret stays at the last word read.
            Assert.Equal(0, doc.TextBox1.SelLength)
            Assert.Equal(19, doc.TextBox1.SelStart)
        End Sub

        <Fact>
        Public Sub PauseAndResumeGoOnFromTheSameWordAndStopClearsTheHighlight()
            doc.TextBox1.Text = "One two three four five six seven."
            doc.TextBox1.SelStart = 0
            Dim seen As New List(Of String)
            Reading.PauseOrResumeReadingCommand()
            Assert.True(Watch(Function() Reading.HighlightedReadingWord() = "two", seen))
            Reading.PauseOrResumeReadingCommand()
            Assert.False(Reading.ReadingInProgress())
            Watch(Function() False, seen, 600)
            Assert.Equal("two", Reading.HighlightedReadingWord())
            ' the sentence in the unit colour, the word in the word colour (the Options colours)
            Assert.Equal({viewerModule.GetColor(11), viewerModule.GetColor(14)}, {BackAt(0), BackAt(4)})
            seen.Clear()
            Reading.PauseOrResumeReadingCommand()
            Assert.True(Reading.ReadingInProgress())
            Assert.True(Watch(Function() Reading.HighlightedReadingWord() = "four", seen))
            Assert.Equal(New String() {"two", "three", "four"}, seen.ToArray())
            Reading.StopReadingCommand()
            Assert.False(Reading.ReadingInProgress())
            Assert.Equal(0, doc.TextBox1.SelLength)
            Assert.Equal(14, doc.TextBox1.SelStart)
            Assert.Equal({&HFFFFFF, &HFFFFFF}, {BackAt(0), BackAt(4)}) ' the text's own colours again
        End Sub

        <Fact>
        Public Sub NewPronunciationIsKeptAndSpokenInPlaceOfTheWord()
            Dim dir = IO.Path.Combine(IO.Path.GetTempPath(), "pron" & Guid.NewGuid().ToString("N"))
            IO.Directory.CreateDirectory(dir)
            Dim userDir = varModule.gUserAppDataDir
            varModule.gUserAppDataDir = dir
            ttsModule.ExitSrPronounce() ' the user's list is opened from the user's folder
            Try
                ' Tools > Pronunciations...: OK on a new entry
                Using dlg As New frmPronounceNew()
                    dlg.txtWord.Text = "fox" : dlg.txtPron.Text = "big red wolf"
                    GetType(frmPronounceNew).GetMethod("cmdOK_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(dlg, {Nothing, EventArgs.Empty})
                End Using
                ' read back from its file, as after a restart
                ttsModule.ExitSrPronounce()
                ttsModule.InitSrPronounce(False)
                Assert.Equal("big red wolf", Cydeto.My.MyProject.Forms.frmInvisibleControls.srPronounce.MultiFind("fox").Replacement)
                ' read aloud: the speech engine is given the replacement, five words for three
                Dim spoken = 0
                AddHandler tts.WordPosition, Sub(s, e) spoken += 1
                doc.TextBox1.Text = "The fox ran."
                doc.TextBox1.SelStart = 0
                Dim seen As New List(Of String)
                Reading.StartReadingCommand()
                Assert.True(Watch(Function() Not Reading.ReadingInProgress(), seen))
                Assert.Equal({"The", "fox", "ran"}, seen.ToArray())
                Assert.Equal(5, spoken)
            Finally
                ttsModule.ExitSrPronounce()
                varModule.gUserAppDataDir = userDir
                IO.Directory.Delete(dir, True)
            End Try
        End Sub

        Private Function BackAt(pos As Integer) As Integer
            doc.TextBox1.SelStart = pos : doc.TextBox1.SelLength = 1
            Return ColorTranslator.ToOle(doc.TextBox1.FontBackColor)
        End Function

    End Class

    Public Class ReadingCharacterRuleTests

        <Fact>
        Public Sub CodesAboveAsciiAreReadAsWindows1252()
            Assert.True(Reading.IsAlpha(233))   ' é
            Assert.True(Reading.IsAlpha(138))   ' Š
            Assert.False(Reading.IsAlpha(150))  ' en dash
            Assert.False(Reading.IsAlpha(AscW("7"c)))
            Assert.True(Reading.IsANumber(AscW("7"c)))
            Assert.False(Reading.IsANumber(178)) ' superscript two
        End Sub

        <Fact>
        Public Sub NoBreakSpaceAndControlCodesAreWhiteSpace()
            Assert.True(Reading.IsWhiteSpace(160))
            Assert.True(Reading.IsWhiteSpace(9))
            Assert.True(Reading.IsWhiteSpace(32))
            Assert.False(Reading.IsWhiteSpace(AscW("a"c)))
        End Sub

        <Fact>
        Public Sub StripAmperDropsAcceleratorsAndKeepsDoubledAmpersands()
            Assert.Equal("Open", Reading.StripAmper("&Open"))
            Assert.Equal("Save & Exit", Reading.StripAmper("Save && E&xit"))
            Assert.Equal("", Reading.StripAmper(Nothing))
        End Sub

    End Class

End Namespace
