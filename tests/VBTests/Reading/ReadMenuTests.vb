Imports Cydeto
Imports Assert = Xunit.Assert

Namespace ReadingTests

    ''' <summary>The Read and Reference menus' jobs on an open document, through the bridge the menus call.</summary>
    <Collection("WinForms")>
    Public Class ReadMenuTests

        ''' <summary>
        ''' Opens a text document of the user's and returns its window once the program's timers
        ''' after opening (the automatic spell check among them) have run, as they do before a user
        ''' chooses the next command.
        ''' </summary>
        Private Shared Function OpenText(text As String) As frmChildDoc
            ' MainWindow also closes any documents an earlier test left open and resets the
            ' document slots, so the text opened next starts from the same state in every test.
            ProgramState.MainWindow()
            ' UserFile writes the text to a file with a unique name in the user's document folder,
            ' so tests never share a file; the DirectCast fails if OpenAnyFile returns anything
            ' other than a frmChildDoc.
            Dim doc = DirectCast(ProgramState.Bridge.OpenAnyFile(ProgramState.UserFile(Guid.NewGuid().ToString("N") & ".txt", text)), frmChildDoc)
            ' The condition is never true, so Pump runs the message loop for the full 300 ms and
            ' lets the timers fire; its False result is ignored.
            ProgramState.Pump(Function() False, 300)
            Return doc
        End Function

        ''' <summary>Pumps messages until done, noting each new word the reading highlights.</summary>
        Private Shared Function Watch(done As Func(Of Boolean), seen As List(Of String)) As Boolean
            ' The highlight is sampled only once per Pump pass (DoEvents, then a 5 ms sleep), so a
            ' word highlighted and cleared between two passes would not be recorded.
            Return ProgramState.Pump(Function()
                                         Dim w = Reading.HighlightedReadingWord()
                                         ' Only a change of word is added, so a word highlighted
                                         ' across many passes is listed once and an empty
                                         ' highlight between words is skipped; the same word twice
                                         ' in a row in the text would also be listed once.
                                         If w <> "" AndAlso (seen.Count = 0 OrElse seen.Last() <> w) Then seen.Add(w)
                                         ' Watch returns Pump's result: done() after the loop,
                                         ' which is false if reading has not reached the condition
                                         ' within Pump's default 15 s.
                                         Return done()
                                     End Function)
        End Function

        <Fact>
        Public Sub ReadAloudHighlightsEachWordInTurn()
            Dim doc = OpenText("The cat sat. A dog ran.")
            ' The caret is put at the very start so the first word read is "The".
            doc.TextBox.SelStart = 0
            Dim seen As New List(Of String)
            ProgramState.Bridge.StartReading()
            ' Reading already counts as in progress when StartReading returns, before any message
            ' is pumped.
            Assert.True(Reading.ReadingInProgress())
            Assert.True(Watch(Function() Not Reading.ReadingInProgress(), seen))
            ' The words are listed without their punctuation: "sat." is highlighted as "sat".
            Assert.Equal(New String() {"The", "cat", "sat", "A", "dog", "ran"}, seen.ToArray())
            ' The highlight is gone; the caret stays at the last word read.
            Assert.Equal(0, doc.TextBox.SelLength)
            ' In "The cat sat. A dog ran." the word "ran" begins at index 19 (T=0, c=4, s=8, A=13,
            ' d=15, r=19).
            Assert.Equal(19, doc.TextBox.SelStart)
        End Sub

        ''' <summary>Asking for audible reading while it is audible leaves Read > Silent Reading able to silence it.</summary>
        <Fact>
        Public Sub SilentReadingSilencesAfterAudibleReadingWasAskedForAgain()
            ProgramState.MainWindow()
            ' The second request for audible reading, made while reading is already audible, is
            ' the case under test.
            ProgramState.Bridge.SetReadingAudible(True)
            ProgramState.Bridge.SetReadingAudible(True)
            ttsModule.ToggleSilentReading() ' Read > Silent Reading
            Assert.False(ProgramState.Bridge.IsReadingAudible())
            ' The second toggle restores audible reading, so later tests start in the same state.
            ttsModule.ToggleSilentReading()
            Assert.True(ProgramState.Bridge.IsReadingAudible())
        End Sub

        <Fact>
        Public Sub PauseHoldsTheWordAndResumeGoesOnFromIt()
            Dim doc = OpenText("One two three four five six seven.")
            doc.TextBox.SelStart = 0
            Dim seen As New List(Of String)
            ' Nothing is being read yet, so this first call starts reading; Watch then waits until
            ' the highlight reaches "two".
            Reading.PauseOrResumeReadingCommand()
            Assert.True(Watch(Function() Reading.HighlightedReadingWord() = "two", seen))
            ' The second call pauses, and a paused reading does not count as in progress.
            Reading.PauseOrResumeReadingCommand()
            Assert.False(Reading.ReadingInProgress())
            ' 600 ms of pumping shows that the highlight stays on "two" while reading is paused.
            ProgramState.Pump(Function() False, 600)
            Assert.Equal("two", Reading.HighlightedReadingWord())
            ' the sentence in the unit colour, the word in the word colour (the Options colours)
            Assert.Equal({viewerModule.GetColor(varModule.gSectionColor), viewerModule.GetColor(varModule.gWordColor)}, {BackAt(doc, 0), BackAt(doc, 4)})
            ' The list is emptied so it records the resumed run; "two" is recorded again because
            ' it is still highlighted when the list is empty.
            seen.Clear()
            ' Resuming goes on from the held word even though BackAt moved the selection just
            ' before.
            Reading.PauseOrResumeReadingCommand()
            Assert.True(Watch(Function() Reading.HighlightedReadingWord() = "four", seen))
            Assert.Equal(New String() {"two", "three", "four"}, seen.ToArray())
            ProgramState.Bridge.StopReading()
            Assert.False(Reading.ReadingInProgress())
            Assert.Equal(0, doc.TextBox.SelLength)
            Assert.Equal({&HFFFFFF, &HFFFFFF}, {BackAt(doc, 0), BackAt(doc, 4)}) ' the text's own colours again
        End Sub

        ''' <summary>A click on another word while reading starts the reading again at the word clicked.</summary>
        <Fact>
        Public Sub AClickWhileReadingMovesTheReadingToTheWordClicked()
            Dim doc = OpenText("One two three four." & vbCrLf & "Five six seven eight.")
            doc.TextBox.SelStart = 0
            ProgramState.Bridge.StartReading()
            Assert.True(ProgramState.Pump(Function() Reading.HighlightedReadingWord() = "two"))
            ' The clicks go to the single RichTextBox inside the document's text box, because that
            ' control receives the mouse.
            Dim box = doc.TextBox.Controls.OfType(Of RichTextBox)().Single()
            ' GetPositionFromCharIndex gives the top-left corner of the first character of
            ' "seven"; moving 2 right and 4 down puts the click inside that letter rather than on
            ' its edge.
            Dim at = box.GetPositionFromCharIndex(doc.TextBox.Text.IndexOf("seven")) + New Size(2, 4)
            For Each msg In {&H201, &H202} ' WM_LBUTTONDOWN, WM_LBUTTONUP
                ' The lParam packs x into the low 16 bits and y into the high 16 bits; wParam 1 is
                ' MK_LBUTTON.
                WritingTests.WriteMenuTests.Press(box, msg, 1, at.X Or (at.Y << 16))
            Next
            ' The list is created after the click, so words read before the click are not
            ' recorded.
            Dim seen As New List(Of String)
            Assert.True(Watch(Function() Not Reading.ReadingInProgress(), seen))
            ' Reading ends on its own at the end of the text, so only the two words from the click
            ' onward are recorded.
            Assert.Equal({"seven", "eight"}, seen.ToArray())
            Assert.Equal(&HFFFFFF, BackAt(doc, 4)) ' the first sentence's own colours again
        End Sub

        <Fact>
        Public Sub ReadingAZoomedPicturePageScrollsToTheWordRead()
            ProgramState.MainWindow()
            Dim png = ProgramState.UserFile(Guid.NewGuid().ToString("N") & ".png")
            ' 2550 by 3300 pixels at the 300 dpi set below is an 8.5 by 11 inch page, with one
            ' line near the top (y 150) and one near the bottom (y 3000).
            Using bmp As New Drawing.Bitmap(2550, 3300), g = Drawing.Graphics.FromImage(bmp), f As New Drawing.Font(Drawing.FontFamily.GenericSansSerif, 60, Drawing.GraphicsUnit.Pixel)
                g.Clear(Drawing.Color.White)
                g.DrawString("The top line", f, Drawing.Brushes.Black, 150, 150)
                g.DrawString("The last line", f, Drawing.Brushes.Black, 150, 3000)
                bmp.SetResolution(300, 300)
                bmp.Save(png, Drawing.Imaging.ImageFormat.Png)
            End Using
            Dim doc = DirectCast(ProgramState.Bridge.OpenAnyFile(png), frmChildDoc)
            ' Recognition runs asynchronously; the page has six words ("The top line" and "The
            ' last line"), and recognition is allowed up to 60 s.
            Assert.True(ProgramState.Pump(Function() OCR.nVWords = 6, 60000))
            ' Zooming in pushes the bottom line out of the visible area, so reading it requires a
            ' scroll.
            doc.ZoomDocument(190)
            ' Words are numbered from 1: The=1, top=2, line=3, The=4. Reading therefore starts at
            ' the last line, and "last" is word 5.
            Selection.SetImageSelection(doc.Tag, 4, 0) ' the caret before the last line, which is below the view
            ProgramState.Bridge.StartReading()
            Assert.True(ProgramState.Pump(Function() Reading.HighlightedReadingWord() = "last"))
            ' The rectangle of word 5, one word long, in image coordinates; only its first
            ' rectangle is used.
            Dim word = Highlight.getImageHighlightRects(doc.Tag, 5, 1)(0)
            ' ImageToClient maps the word's bottom-right corner into the control's coordinates;
            ' that point lying in the client area shows the view scrolled down far enough to show
            ' it.
            Assert.True(doc.ImageControl.ClientRectangle.Contains(doc.ImageControl.ImageToClient(New Drawing.Point(word.Right, word.Bottom))))
            ProgramState.Bridge.StopReading()
        End Sub

        ''' <summary>Opens a picture page of one line of words and returns its window once the words are recognized.</summary>
        Friend Shared Function OpenPicture(line As String) As frmChildDoc
            ProgramState.MainWindow()
            Dim png = ProgramState.UserFile(Guid.NewGuid().ToString("N") & ".png")
            Using bmp As New Drawing.Bitmap(2550, 3300), g = Drawing.Graphics.FromImage(bmp), f As New Drawing.Font(Drawing.FontFamily.GenericSansSerif, 60, Drawing.GraphicsUnit.Pixel)
                g.Clear(Drawing.Color.White)
                g.DrawString(line, f, Drawing.Brushes.Black, 150, 150)
                bmp.SetResolution(300, 300)
                bmp.Save(png, Drawing.Imaging.ImageFormat.Png)
            End Using
            Dim doc = DirectCast(ProgramState.Bridge.OpenAnyFile(png), frmChildDoc)
            ' The expected word count is the number of parts the line splits into at single
            ' spaces, so a line with doubled spaces would never match and the assertion would fail
            ' after 60 s.
            Assert.True(ProgramState.Pump(Function() OCR.nVWords = line.Split(" "c).Length, 60000))
            ' This puts the caret before word 1, so searches start at the top of the page.
            Selection.SetImageSelection(doc.Tag, 1, 0)
            Return doc
        End Function

        ''' <summary>Find Next of three words on a picture page selects the three words.</summary>
        <Fact>
        Public Sub FindingWordsOnAPicturePageSelectsThemAll()
            Dim doc = OpenPicture("The top line of words")
            ' "top line of" covers words 2 to 4, so the selection starts at word 2 and is three
            ' words long.
            Assert.True(modTopLevel.DoFindNext("top line of")) ' the find bar's Find Next
            Assert.Equal(2, doc.gSelectStartWord)
            Assert.Equal(3, doc.gSelectLength)
        End Sub

        ''' <summary>A search of words on a picture page leaves the caller's text searched for as it was.</summary>
        <Fact>
        Public Sub FindingWordsOnAPicturePageKeepsTheTextSearchedFor()
            Dim doc = OpenPicture("The top line of words")
            Dim text = "top line"
            ' A variable is passed rather than a literal, so the next assertion sees anything
            ' written back through the argument.
            Assert.True(search.FindNextImage(doc.Tag, text, False, False, True))
            Assert.Equal("top line", text)
        End Sub

        ''' <summary>A whole-word search finds the last word of a picture page and selects it.</summary>
        <Fact>
        Public Sub FindingTheLastWordOfAPicturePageAsAWholeWordSelectsIt()
            Dim doc = OpenPicture("The top line of words")
            ' Only the fourth argument differs from the search above; the match "words" is word 5
            ' and ends exactly at the end of the page.
            Assert.True(search.FindNextImage(doc.Tag, "words", False, True, True))
            Assert.Equal(5, doc.gSelectStartWord)
        End Sub

        Private Shared Function BackAt(doc As frmChildDoc, pos As Integer) As Integer
            ' BackAt moves the document's selection to the single character at pos as a side
            ' effect, so tests call it only where the selection no longer matters or is set again
            ' afterwards.
            doc.TextBox.SelStart = pos : doc.TextBox.SelLength = 1
            ' ToOle turns the colour into an OLE integer, the same form as GetColor's result and
            ' the &HFFFFFF literals it is compared with.
            Return Drawing.ColorTranslator.ToOle(doc.TextBox.FontBackColor)
        End Function

        <Fact>
        Public Sub NewPronunciationIsKeptAndSpokenInPlaceOfTheWord()
            ProgramState.MainWindow()
            ttsModule.ExitSrPronounce() ' the user's list is opened from the user's folder
            ' Tools > Pronunciations...: OK on a new entry
            Using dlg As New frmPronounceNew()
                dlg.txtWord.Text = "fox" : dlg.txtPron.Text = "big red wolf"
                ' The dialog is never shown; its private OK handler is invoked through reflection
                ' with a null sender, as a click would invoke it.
                GetType(frmPronounceNew).GetMethod("cmdOK_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(dlg, {Nothing, EventArgs.Empty})
            End Using
            ' read back from its file, as after a restart
            ttsModule.ExitSrPronounce()
            ' Closing and reopening the list makes it load from its file, so the assertion checks
            ' the saved entry rather than the copy held in memory.
            ttsModule.InitSrPronounce(False)
            Assert.Equal("big red wolf", Cydeto.My.MyProject.Forms.frmInvisibleControls.srPronounce.MultiFind("fox").Replacement)
            ' read aloud: the speech engine is given the replacement, five words for three
            Dim tts = DirectCast(GetType(frmInvisibleControls).GetProperty("TTS1", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Cydeto.My.MyProject.Forms.frmInvisibleControls), AxTTSLib.AxTTS)
            Dim spoken = 0
            Dim count As AxTTSLib._DTTSEvents_WordPositionEventHandler = Sub(o, e) spoken += 1
            AddHandler tts.WordPosition, count
            Try
                Dim doc = OpenText("The fox ran.")
                doc.TextBox.SelStart = 0
                Dim seen As New List(Of String)
                ProgramState.Bridge.StartReading()
                Assert.True(Watch(Function() Not Reading.ReadingInProgress(), seen))
                Assert.Equal({"The", "fox", "ran"}, seen.ToArray())
                ' The engine is given "The big red wolf ran", which is five words, while the
                ' highlight still shows the three words of the text.
                Assert.Equal(5, spoken)
            Finally
                RemoveHandler tts.WordPosition, count
                ' The Finally block removes the handler and the "fox" entry and closes the list,
                ' so later tests do not have "fox" replaced.
                Cydeto.My.MyProject.Forms.frmInvisibleControls.srPronounce.Remove("fox", False)
                ttsModule.ExitSrPronounce()
            End Try
        End Sub

        ''' <summary>A lesson's own pronunciations (pronunciations.srp beside it) are not used for a document opened next.</summary>
        <Fact>
        Public Sub ALessonsOwnPronunciationsStayWithTheLesson()
            ProgramState.MainWindow()
            ' UserFile is given no text, so it only builds the path; the folder is created on the
            ' next line.
            Dim lesson = ProgramState.UserFile("Lesson " & Guid.NewGuid().ToString("N"))
            Directory.CreateDirectory(lesson)
            ' The file holds one tab-separated entry: the word, its replacement, and a third
            ' field.
            File.WriteAllText(Path.Combine(lesson, "pronunciations.srp"), "zebu" & vbTab & "zee boo" & vbTab & "0")
            ' Path.Combine returns its second argument when that argument is rooted, so UserFile
            ' here returns the path inside the lesson folder.
            ProgramState.Bridge.OpenAnyFile(ProgramState.UserFile(Path.Combine(lesson, "lesson.txt"), "A zebu."))
            Assert.Equal("A zee boo.", ttsModule.ChangePronunciation("A zebu.", False))
            ' Opening another document must drop the lesson's list, which the next assertion
            ' checks.
            OpenText("A zebu.")
            Assert.Equal("A zebu.", ttsModule.ChangePronunciation("A zebu.", False))
        End Sub

        <Fact>
        Public Sub EditChangesAnExistingPronunciation()
            ProgramState.MainWindow()
            Dim list = Cydeto.My.MyProject.Forms.frmInvisibleControls.srPronounce
            ttsModule.InitSrPronounce(False)
            list.Add("fox", "focks", False)
            ' Tools > Pronunciations..., Edit on "fox": its entry, "fawks", OK
            varModule.gPronWord = "fox"
            Dim dlg As New frmPronounce()
            Try
                dlg.Show()
                dlg.txtPronounce.Text = "fawks"
                dlg.cmdOK.PerformClick()
                ' OK hides the dialog, which shows the edit was accepted.
                Assert.False(dlg.Visible)
                ' read back from its file, as after a restart
                ttsModule.ExitSrPronounce()
                ttsModule.InitSrPronounce(False)
                Assert.Equal("fawks", list.MultiFind("fox").Replacement)
            Finally
                dlg.Dispose()
                list.Remove("fox", False)
                ttsModule.ExitSrPronounce()
            End Try
        End Sub

        <Fact>
        Public Sub ImportThenOKKeepsThePronunciationsAlreadyInTheList()
            ProgramState.MainWindow()
            Dim list = Cydeto.My.MyProject.Forms.frmInvisibleControls.srPronounce
            ttsModule.InitSrPronounce(False)
            list.Add("aardvark", "ard vark", False)
            ' Tools > Pronunciations..., Advanced, Import of a file as Export writes it, then OK
            Dim file = ProgramState.UserFile(Guid.NewGuid().ToString("N") & ".txt", "DALNELIO PRON V2" & vbCrLf & "fox|focks N" & vbCrLf)
            Dim dlg As New frmPronounce()
            Try
                dlg.Show()
                dlg.cmdAdvanced.PerformClick()
                ' The timer must be started before the Import click, because that click opens a
                ' modal file dialog and does not return until the dialog closes; the timer then
                ' fires inside the dialog's own message loop.
                ProgramState.WhenFileDialogShown(file)
                dlg.cmdImport.PerformClick()
                dlg.cmdOK.PerformClick()
                ttsModule.ExitSrPronounce()
                ttsModule.InitSrPronounce(False)
                ' After a reload, both the imported entry and the one already in the list must
                ' still be there.
                Assert.Equal("focks", list.MultiFind("fox").Replacement)
                Assert.Equal("ard vark", list.MultiFind("aardvark").Replacement)
            Finally
                dlg.Dispose()
                list.Remove("fox", False)
                list.Remove("aardvark", False)
                ttsModule.ExitSrPronounce()
            End Try
        End Sub

        <Fact>
        Public Sub DefinitionOfTheSelectedWordOpensInADictionaryWindow()
            Dim doc = OpenText("The dog barked.")
            ' Characters 4 to 6 are "dog".
            doc.TextBox.SelStart = 4
            doc.TextBox.SelLength = 3
            ProgramState.Bridge.GetDefinition()
            ' The window that opens becomes the active document, and its tag indexes the document
            ' array.
            Dim dict = captureModule.Document(fileModule.ActiveDocumentTag())
            Assert.NotSame(doc, dict)
            Assert.True(dict.IsDictionaryWindow)
            Assert.Contains("domesticated", dict.TextBox.Text)
        End Sub

        <Fact>
        Public Sub PictureOfTheSelectedWordComesFromThePictureDictionarySetUp()
            Dim doc = OpenText("The dog barked.")
            Dim pictures = ProgramState.UserFile("My Pictures")
            Directory.CreateDirectory(pictures)
            ' The blank picture is matched to the word by its file name.
            Using bmp As New Drawing.Bitmap(40, 30)
                bmp.Save(Path.Combine(pictures, "dog.jpg"), Drawing.Imaging.ImageFormat.Jpeg)
            End Using
            ' Reference > Select Dictionary > Picture Dictionary > Setup: a new dictionary, the user's folder.
            ProgramState.WhenShown(Of frmPictureDictionaries)(Sub(f)
                                                                 f.cmdNew.PerformClick()
                                                                 f.nameTextBox.Text = "My pictures"
                                                                 f.pathTextBox.Text = pictures & "/"
                                                                 f.cmdDetailsOK.PerformClick()
                                                                 f.OKButton.PerformClick()
                                                             End Sub)
            ' The menu handler is called directly, with no sender.
            modTopLevel.mnuPictDictSetup_Click(Nothing, EventArgs.Empty)
            doc.TextBox.SelStart = 4
            doc.TextBox.SelLength = 3
            ProgramState.Bridge.GetWordPicture()
            Dim picture = captureModule.Document(fileModule.ActiveDocumentTag())
            Assert.NotSame(doc, picture)
            Assert.Equal("dog", picture.Text)
            ' U+FFFC, the object replacement character, stands for the embedded picture, followed
            ' by the word on the next line.
            Assert.Equal(ChrW(&HFFFC) & vbCrLf & "dog", picture.TextBox.Text.Trim())
        End Sub

        <Fact>
        Public Sub LookUpATypedWordOpensItsDefinition()
            ProgramState.MainWindow()
            ' LookUpTypedWord shows this dialog modally, so the answer must be set up before the
            ' call.
            ProgramState.WhenShown(Of frmGetWord)(Sub(f)
                                                     f.comboWord.Text = "dog"
                                                     f.cmdWordOK.PerformClick()
                                                 End Sub)
            Dim dict = DirectCast(ProgramState.Bridge.LookUpTypedWord(), frmChildDoc)
            Assert.True(dict.IsDictionaryWindow)
            Assert.Contains("domesticated", dict.TextBox.Text)
        End Sub

        <Fact>
        Public Sub SpellCheckCorrectsAMisspeltWord()
            Dim doc = OpenText("I recieve letters.")
            Dim misspelt = "", offered = ""
            ProgramState.WhenShown(Of frmCorrectSpell)(Sub(f)
                                                          misspelt = f.TextOrig.Text
                                                          offered = f.TextReplace.Text
                                                          f.ChangeButton.PerformClick()
                                                      End Sub, Function(f) f.ReplaceList.Items.Count > 0)
            ' CheckSpelling does not return while the spelling dialog is open; the timer answers
            ' the dialog from inside its message loop.
            ProgramState.Bridge.CheckSpelling()
            Assert.Equal("recieve", misspelt)
            Assert.Equal("receive", offered)
            Assert.Contains("I receive letters.", doc.TextBox.Text)
        End Sub

        <Fact>
        Public Sub ReadTheWebAnswersTheBrowsersDefinitionRequest()
            ProgramState.MainWindow()
            ' Read > Read the Web: the local host starts; with no browser chosen the program says so.
            modTopLevel.ReadTheWeb()
            Try
                ' The browser add-on signs in, then asks for a word's definition in the program's
                ' dictionary; one JSON line a message.
                Dim answer = Threading.Tasks.Task.Run(Function()
                                                          Using client As New Net.Sockets.TcpClient("127.0.0.1", ApplicationSettingsHelper.K3ServicePort)
                                                              ' UTF8Encoding(False) writes no byte-order mark, so
                                                              ' the first line the server reads begins with "{".
                                                              Dim writer As New StreamWriter(client.GetStream(), New Text.UTF8Encoding(False)) With {.AutoFlush = True}
                                                              Dim reader As New StreamReader(client.GetStream())
                                                              writer.WriteLine("{""messageId"":""1"",""type"":""authentication"",""data"":{}}")
                                                              ' The default dictionary's name is taken from the
                                                              ' authentication reply and copied into the
                                                              ' definition request.
                                                              Dim dictionary = Text.RegularExpressions.Regex.Match(reader.ReadLine(), """defaultDictionary"":""([^""]*)""").Groups(1).Value
                                                              writer.WriteLine("{""messageId"":""2"",""type"":""definition"",""data"":{""dictionary"":""" & dictionary & """,""word"":""dog""}}")
                                                              Return reader.ReadLine()
                                                          End Using
                                                      End Function)
                ' Pump waits up to its default 15 s; reading answer.Result afterwards rethrows any
                ' exception from the client, wrapped in an AggregateException.
                Assert.True(ProgramState.Pump(Function() answer.IsCompleted))
                Assert.Contains("domesticated", answer.Result)
            Finally
                ' The Finally block shuts the accessor down, so later tests start without it
                ' running.
                ReadTheWebInterfaceModule.DeactivateReadTheWebAccessor()
            End Try
        End Sub

        <Fact>
        Public Sub TipOfTheDayOpensATipDocument()
            ProgramState.MainWindow()
            ' As Help > Next Tip does: the next tip's number, then the tip opened as a document.
            Dim id = fileModule.GetTipIDFromIncr(1)
            Dim tip = DirectCast(ProgramState.Bridge.TipOfTheDay(1, id), frmChildDoc)
            Dim text = fileModule.GetTextfromTipOfTheDay(id)
            Assert.False(String.IsNullOrWhiteSpace(text))
            ' Only the tip's first word is checked, so the test does not depend on how the
            ' document lays out the tip text.
            Assert.Contains(text.Trim().Split(" "c)(0), tip.TextBox.Text)
        End Sub

        <Fact>
        Public Sub AboutShowsTheProductName()
            ProgramState.MainWindow()
            Dim shown = ""
            ' About is modal, so the handler is set up before the call; it records the caption and
            ' closes the dialog so that ShowK3000About returns.
            ProgramState.WhenShown(Of frmAbout)(Sub(f)
                                                   shown = f.Text
                                                   f.Close()
                                               End Sub)
            ProgramState.Bridge.ShowK3000About()
            Assert.Contains("Welnemex 3000", shown)
        End Sub

        <Fact>
        Public Sub AVoicePickedInTheAudioOptionsIsTheVoiceAtTheNextStart()
            ProgramState.MainWindow()
            Dim lang = varModule.gReadingLanguage
            Dim before = Language.GetSpeakerForLanguage(lang)
            ' This picks the lowest speaker number, from 1 to the speaker count, that is not the
            ' current voice and speaks the same primary language; First throws if no such voice is
            ' installed.
            Dim other = Enumerable.Range(1, ttsModule.TTSSpeakerCount()).Select(Function(i) CShort(i)).First(Function(i) i <> before AndAlso Language.SamePrimaryLanguage(ttsModule.TTSSpeakerLanguage(i), lang))
            Try
                ' as the ribbon's Voice list does; then the start reads the voice settings again
                GUIModule.UserChangingSpeaker(other, ttsModule.TTSSpeakerName(other))
                ' Reading the voice settings again, as the program does at start, shows the choice
                ' was saved and is not only held in memory.
                ttsModule.InitVoiceInfo(lang)
                Assert.Equal(other, Language.GetSpeakerForLanguage(lang))
            Finally
                ' The original voice is restored even when the assertion fails, so later tests
                ' read with it.
                GUIModule.UserChangingSpeaker(before, ttsModule.TTSSpeakerName(before))
            End Try
        End Sub
    End Class

End Namespace
