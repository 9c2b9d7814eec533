Imports System.Drawing.Imaging
Imports Cydeto
Imports Assert = Xunit.Assert

Namespace ImageTests

    ''' <summary>The Scan menu's jobs, through the bridge the menus call, with the scanner's sheet feeder a folder.</summary>
    <Collection("WinForms")>
    Public Class ScanMenuTests

        ''' <summary>A white page with two lines of black text (the first red if asked, the second with a blank to fill in after it), as a 300 dpi scan would hold, laid in the feeder.</summary>
        Private Shared Sub FeedPage(Optional blank As Boolean = False, Optional red As Boolean = False)
            Dim feeder = Environment.GetEnvironmentVariable("WELNEMEX_SCAN_FOLDER")
            Using bmp As New Bitmap(1400, 500), g = Graphics.FromImage(bmp), f As New Font(FontFamily.GenericSansSerif, 48)
                g.Clear(Color.White)
                g.DrawString("HELLO WORLD", f, If(red, Brushes.Red, Brushes.Black), 60, 60)
                g.DrawString("Reading machine", f, Brushes.Black, 60, 260)
                If blank Then g.FillRectangle(Brushes.Black, 700, 330, 500, 4)
                bmp.Save(Path.Combine(feeder, "page" & Directory.GetFiles(feeder).Length & ".png"), ImageFormat.Png)
            End Using
        End Sub

        ''' <summary>Scans the pages laid in the feeder (Scan > New Scan) and waits for them to be recognized; returns the document.</summary>
        Private Shared Function Scan(Optional pages As Integer = 1, Optional blank As Boolean = False, Optional red As Boolean = False) As frmChildDoc
            ProgramState.MainWindow()
            For i = 1 To pages
                FeedPage(blank, red)
            Next
            ProgramState.Bridge.NewScan()
            Assert.True(ProgramState.Pump(Function() fileModule.ActiveDocumentTag() > 0 AndAlso OCR.nVWords >= 4 AndAlso
                                              captureModule.Document(fileModule.ActiveDocumentTag()).DALNELIOFile.RootSection.Pages.Count = pages, 60000))
            Return captureModule.Document(fileModule.ActiveDocumentTag())
        End Function

        ''' <summary>The recognized words of the page shown: its word layer, which reading and highlighting use.</summary>
        Private Shared Function Words(doc As frmChildDoc) As String
            Return String.Join(" ", Enumerable.Range(1, OCR.nVWords).Select(Function(i) OCR.VirGetWordN(doc.Tag, Nothing, CShort(i)).text))
        End Function

        <Fact>
        Public Sub NewScanRecognizesThePageInANewDocument()
            Dim doc = Scan()
            Assert.Equal("HELLO WORLD Reading machine", Words(doc))
            Assert.True(doc.IsDisplayingPicture())
        End Sub

        <Fact>
        Public Sub RecognitionLeavesNoCopyOfThePagePictureAndExitTakesThePageStoresFiles()
            ' The page store's temporary files: "KES" and 16 hex digits.
            Dim storeFiles = Function() Directory.GetFiles(Path.GetTempPath()).Where(Function(f) System.Text.RegularExpressions.Regex.IsMatch(Path.GetFileName(f), "^kes[0-9a-f]{16}\.", System.Text.RegularExpressions.RegexOptions.IgnoreCase)).ToArray()
            Dim before = storeFiles()
            Dim doc = Scan(2)
            Assert.Empty(storeFiles().Except(before)) ' the copies of the pictures recognition read are gone
            Dim copy As String = doc.CurrentPage.CopyTextPictureFromPage()
            fileModule.CleanupTempFiles() ' as File > Exit does
            Assert.False(File.Exists(copy))
        End Sub

        <Fact>
        Public Sub UseColorKeepsThePageInColourAndShowsItAndItsWordsAsInBlackAndWhite()
            Dim bw = Scan(red:=True)
            Dim zoom = bw.DocZoomFactor, first = OCR.VirGetWordN(bw.Tag, Nothing, 1S).vRect
            ProgramState.Bridge.ToggleColorScan() ' Scan > Use Color
            Try
                Dim doc = Scan(red:=True)
                Assert.True(doc.CurrentPage.ContainsColorJPEG) ' the colour picture is kept with the page
                Assert.True(doc.bDisplayingColor)
                Assert.Equal(zoom, doc.DocZoomFactor) ' the page fits as the black-and-white one does
                Assert.Equal(first, OCR.VirGetWordN(doc.Tag, Nothing, 1S).vRect) ' and its words lie where they lie on it
            Finally
                ProgramState.Bridge.ToggleColorScan()
            End Try
        End Sub

        <Fact>
        Public Sub TwoPageModeSplitsASpreadIntoHalvesAtItsResolution()
            ProgramState.MainWindow()
            ' Two pages of six lines each (with fewer lines tesseract reads each line straight across the gutter, one zone, which is not split).
            Using bmp As New Bitmap(2400, 700), g = Graphics.FromImage(bmp), f As New Font(FontFamily.GenericSansSerif, 24)
                g.Clear(Color.White)
                For i = 1 To 6
                    g.DrawString("This is line " & i & " of the left page", f, Brushes.Black, 60, 30 + 38 * i)
                    g.DrawString("And this is line " & i & " of the right page", f, Brushes.Black, 1300, 30 + 38 * i)
                Next
                bmp.Save(Path.Combine(Environment.GetEnvironmentVariable("WELNEMEX_SCAN_FOLDER"), "spread.png"), ImageFormat.Png)
            End Using
            ProgramState.Bridge.ToggleTwoPageMode() ' Scan > Two-Page Mode
            Try
                ProgramState.Bridge.NewScan()
                Assert.True(ProgramState.Pump(Function() fileModule.ActiveDocumentTag() > 0 AndAlso
                                                  captureModule.Document(fileModule.ActiveDocumentTag()).DALNELIOFile.RootSection.Pages.Count = 2, 60000))
                Assert.Equal(300, Imaging.GetImageDPI(captureModule.Document(fileModule.ActiveDocumentTag()).ImageControl)) ' the scan's, not 96
            Finally
                ProgramState.Bridge.ToggleTwoPageMode()
            End Try
        End Sub

        <Fact>
        Public Sub ChangeUnderlyingWordReplacesTheRecognizedWord()
            Dim doc = Scan()
            doc.gSelectStartWord = 2
            doc.gSelectLength = 1
            ProgramState.WhenShown(Of Form)(Sub(f)
                                                f.Controls.OfType(Of TextBox)().Single().Text = "EARTH"
                                                f.AcceptButton.PerformClick()
                                            End Sub, Function(f) f.GetType() Is GetType(Form)) ' the input box
            ProgramState.Bridge.ChangeUnderlyingWord()
            Assert.Equal("HELLO EARTH Reading machine", Words(doc))
            Assert.True(doc.boolDirty)
        End Sub

        <Fact>
        Public Sub DeletePageRemovesTheCurrentPage()
            Dim doc = Scan(2)
            ProgramState.Bridge.DeletePage()
            Application.DoEvents()
            Assert.Equal(1, doc.DALNELIOFile.RootSection.Pages.Count)
        End Sub

        <Fact>
        Public Sub GoToPageShowsThePageAsked()
            Dim doc = Scan(2)
            Assert.Equal(2, doc.CurrentPage.PageNumber)
            ProgramState.WhenShown(Of frmGoToPage)(Sub(f)
                                                      f.txtPage.Text = "1"
                                                      f.cmdOK.PerformClick()
                                                  End Sub)
            ProgramState.Bridge.GoToPage()
            Assert.Equal(1, doc.CurrentPage.PageNumber)
        End Sub

        ''' <summary>Scan > Select Scanner, choosing one of the sources offered; returns those offered.</summary>
        Private Shared Function SelectSource(choose As Func(Of String(), Integer)) As String()
            Dim offered As String() = Nothing
            ProgramState.WhenShown(Of Form)(Sub(f)
                                                Dim list = f.Controls.OfType(Of ListBox)().Single()
                                                offered = list.Items.Cast(Of String)().ToArray()
                                                list.SelectedIndex = choose(offered)
                                                f.AcceptButton.PerformClick()
                                            End Sub, Function(f) f.GetType() Is GetType(Form)) ' the list of scanners
            ProgramState.Bridge.SelectScanner()
            Return offered
        End Function

        <Fact>
        Public Sub SelectScannerKeepsTheScannerChosen()
            ProgramState.MainWindow()
            Dim offered = SelectSource(Function(o) 0)
            Assert.NotEmpty(offered)
            Assert.True(captureModule.boolScannerInitialized)
            Assert.Equal(CStr(captureModule.intScanSource), PrefFileModule.GetFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\User", captureModule.ActiveScannerRegKey(), ""))
        End Sub

        <Fact>
        Public Sub CameraChosenAsTheScannerTakesThePage()
            ProgramState.MainWindow()
            Try
                SelectSource(Function(o) o.Length - 1) ' the camera, listed after the scanners
                Assert.True(captureModule.imgCapAct.Camera)
                Assert.Equal("HELLO WORLD Reading machine", Words(Scan()))
            Finally
                SelectSource(Function(o) 0)
            End Try
        End Sub

        <Fact>
        Public Sub ScanRepeatedlyScansEachPageFedUntilStopped()
            ProgramState.MainWindow()
            FeedPage()
            FeedPage()
            Dim interval = varModule.gBatchModeInterval
            varModule.gBatchModeInterval = 2 ' seconds between scans (Options)
            Dim pages = Function() If(fileModule.ActiveDocumentTag() > 0, captureModule.Document(fileModule.ActiveDocumentTag()).DALNELIOFile.RootSection.Pages.Count, 0)
            Dim waited = Diagnostics.Stopwatch.StartNew()
            Try
                ' Scan > Scan Repeatedly, and its Stop button once both pages are in (or a minute on).
                ProgramState.WhenShown(Of frmBatchMode)(Sub(f) f.cmdCancel.PerformClick(), Function(f) pages() = 2 OrElse waited.Elapsed.TotalMinutes > 1)
                ProgramState.Bridge.StartScanrepeatedly()
            Finally
                varModule.gBatchModeInterval = interval
            End Try
            Assert.Equal(2, pages())
            Assert.False(varModule.bScanningBatchMode)
        End Sub

        <Fact>
        Public Sub DoubleSidedCountsAnInsertedPageStillWaitingForRecognition()
            Dim doc = Scan(2)
            Dim feeder = Environment.GetEnvironmentVariable("WELNEMEX_SCAN_FOLDER")
            OCR.bDoingOCR = True ' an earlier page is still being recognized, so the inserted page waits in the queue
            Try
                FeedPage()
                ProgramState.Bridge.InsertPage() ' Scan > Insert Page
                Assert.True(ProgramState.Pump(Function() OCR.CountTIFFFileQueue() = 1 AndAlso Not captureModule.imgCapAct.ADFReady AndAlso Not captureModule.bADFUsed))
                ProgramState.Bridge.ToggleDoubleSided() ' Scan > Double-Sided
                FeedPage()
                ProgramState.Bridge.NewScan() ' Start Scanning
                ' Collation counts this scan's pages from here: after the two pages and the inserted one.
                Assert.Equal(3S, varModule.gADFStartedAtPage)
            Finally
                captureModule.CancelScanCommand()
                ProgramState.Pump(Function() captureModule.ScanDocumentTag = 0)
                If OCR.GetDuplexMode() Then ProgramState.Bridge.ToggleDoubleSided()
                OCR.DiscardQueuedPagesForDoc(doc.Tag)
                OCR.bDoingOCR = False
                For Each f In Directory.GetFiles(feeder)
                    File.Delete(f)
                Next
            End Try
        End Sub

        <Fact>
        Public Sub DoubleSidedCollatesWhenTheLastBackWasDoneBeforeTheFeederWasFoundEmpty()
            Dim doc = Scan()
            ' The fronts, then the backs in reverse (the stack turned over), after the page scanned before.
            For Each n In {"F1", "F2", "B2", "B1"}
                doc.CurrentSection.Pages.Add.Name = n
            Next
            Dim names = Function() Enumerable.Range(2, 4).Select(Function(i) CStr(doc.CurrentSection.Pages(i).Name)).ToArray()
            ProgramState.Bridge.ToggleDoubleSided() ' Scan > Double-Sided
            Try
                ' As the second pass leaves them once its last back is in and nothing waits for recognition
                ' (its file lost): the feeder is found empty 100 ms later.
                captureModule.ScanDocumentTag = doc.Tag
                varModule.gADFStartedAtPage = 1
                varModule.gNumADFScannedPages = 4
                varModule.gBacksidesStartAt = 4
                varModule.gDoubleSidedPassNumber = 2
                With Cydeto.My.MyProject.Forms.frmInvisibleControls.tmrADF
                    .Interval = 100
                    .Enabled = True
                End With
                Assert.True(ProgramState.Pump(Function() names().SequenceEqual({"F1", "B1", "F2", "B2"}), 5000), String.Join(" ", names()))
            Finally
                If OCR.GetDuplexMode() Then ProgramState.Bridge.ToggleDoubleSided()
            End Try
        End Sub

        <Fact>
        Public Sub ScannedPageSizeSetsTheAreaTheScannerTakes()
            ProgramState.MainWindow()
            ProgramState.WhenShown(Of frmScanArea)(Sub(f)
                                                      f.txtWidth.Text = "6"
                                                      f.txtHeight.Text = "9"
                                                      f.cmdOK.PerformClick()
                                                  End Sub)
            ProgramState.Bridge.SetScannedImageSize()
            ' The rest of the scanner's 8.5 by 11 inches is margin.
            Assert.Equal({2.5, 2.0}, {captureModule.imgCapAct.RightMargin, captureModule.imgCapAct.BottomMargin})
        End Sub

        <Fact>
        Public Sub ThumbnailViewShowsThePagesAndGoesBack()
            Dim doc = Scan()
            ProgramState.Bridge.ThumbNailView()
            Assert.True(doc.bThumbView)
            ProgramState.Bridge.ThumbNailView()
            Assert.False(doc.bThumbView)
        End Sub

        <Fact>
        Public Sub HidingHighlightsTurnsTheirLayerOff()
            Dim doc = Scan()
            Dim shown = doc.ShowHighlightingAnns
            ProgramState.Bridge.AnnotationShowHighlights()
            Assert.Equal(Not shown, doc.ShowHighlightingAnns)
        End Sub

        <Fact>
        Public Sub StickyAndTextNotesArePlacedWhereThePageIsClicked()
            Dim doc = Scan()
            ' Each button, then the click on the page that places its note.
            ProgramState.Bridge.AddStickyNote()
            Highlight.ContinueCreateStickyOrTextOrVoiceNote(doc.Tag, 900, 100)
            ProgramState.Bridge.AddTextNote()
            Highlight.ContinueCreateStickyOrTextOrVoiceNote(doc.Tag, 900, 400)
            Assert.Equal(2, doc.GetNumNotes())
            Dim placed = Enumerable.Range(1, 2).ToDictionary(Function(i) doc.GetNoteType(i), Function(i) New Point(doc.GetNoteLeft(i), doc.GetNoteTop(i)))
            Assert.Equal(New Point(900, 100), placed(3S)) ' the sticky note
            Assert.Equal(New Point(900, 400), placed(2S)) ' the text note
            Assert.True(doc.boolDirty)
        End Sub

        ''' <summary>Highlights word (its number on the page) as the yellow highlighter does, which is then put down.</summary>
        Private Shared Sub HighlightWord(doc As frmChildDoc, word As Integer)
            doc.gSelectStartWord = word
            doc.gSelectLength = 1
            ProgramState.Bridge.HighlightCommonCode(False, "&Yellow", Highlight.Colors.Yellow, Highlight.HighlightType.Highlight)
            ProgramState.Bridge.HighlightCommonCode(True, "&Yellow", Highlight.Colors.Yellow, Highlight.HighlightType.Highlight)
        End Sub

        ''' <summary>What File > Print sends to the printer for the highlighted text of pages first to last, read as
        ''' printing begins; there is no printer here, so it stops there.</summary>
        Private Shared Function PrintedHighlights(doc As frmChildDoc, first As Integer, last As Integer) As String
            Dim printed As String = Nothing
            Using job As New Drawing.Printing.PrintDocument()
                AddHandler job.BeginPrint, Sub(s, e)
                                               printed = doc.TextBoxPrint.Text
                                               e.Cancel = True
                                           End Sub
                Highlight.PrintHighlights(doc.Tag, False, first, last, 1S, False, job)
            End Using
            Return printed
        End Function

        <Fact>
        Public Sub PrintingTheHighlightedTextPrintsTheHighlightedWords()
            Dim doc = Scan()
            HighlightWord(doc, 2)
            Assert.Contains("WORLD", PrintedHighlights(doc, 1, 1))
        End Sub

        ''' <summary>The blue circle put on the same word twice is kept once.</summary>
        <Fact>
        Public Sub CirclingTheSameWordTwiceKeepsOneCircle()
            Dim doc = Scan()
            For i = 1 To 2
                doc.gSelectStartWord = 2
                doc.gSelectLength = 1
                ProgramState.Bridge.HighlightCommonCode(False, "&Blue", Highlight.Colors.Blue, Highlight.HighlightType.Ellipse)
                ProgramState.Bridge.HighlightCommonCode(True, "&Blue", Highlight.Colors.Blue, Highlight.HighlightType.Ellipse)
            Next
            Assert.Equal(1, doc.GetNumHighlights())
        End Sub

        <Fact>
        Public Sub TextNoteKeepsTheWidthStoredInItsSecondSizeField()
            Dim doc = Scan()
            ' A text note on the page as a file may hold it: some value first, its width of 240 second.
            With doc.CurrentPage.Highlights.Add()
                .TagType = 0 : .Start = 1 : .Length = -1 : .HeightWidth = 100 : .HeightWidth2 = 240
            End With
            doc.UncacheHSN()
            Assert.Equal(3S, doc.GetNoteType(1))
            Assert.Equal(240, doc.GetNoteHeightWidth(1))
        End Sub

        <Fact>
        Public Sub PrintingTheHighlightsOfOnePageLeavesOutTheOtherPages()
            Dim doc = Scan(2)
            fileModule.GoToPage(doc.Tag, 1)
            HighlightWord(doc, 4) ' "machine" on page 1
            fileModule.GoToPage(doc.Tag, 2)
            HighlightWord(doc, 2) ' "WORLD" on page 2
            Dim printed = PrintedHighlights(doc, 2, 2)
            Assert.Contains("WORLD", printed)
            Assert.DoesNotContain("machine", printed)
        End Sub

        ''' <summary>Find > Voice Note goes on to the next voice note after the caret also when a note's
        ''' words are read before the page's own words.</summary>
        <Fact>
        Public Sub FindVoiceNoteGoesForwardPastTheWordsOfANoteReadFirst()
            Dim doc = Scan()
            For Each word In {2, 4} ' a voice note recorded at "WORLD", then one at "machine"
                ProgramState.Bridge.AddVoiceNote()
                ProgramState.WhenShown(Of frmWAV)(Sub(f)
                                                      f.cmdRecord.PerformClick()
                                                      ProgramState.Pump(Function() False, 300)
                                                      f.cmdRecord.PerformClick()
                                                      f.cmdOK.PerformClick()
                                                  End Sub)
                doc.gSelectStartWord = word
                Highlight.AddSoundAnnotation(doc.Tag, True, 0, 0)
            Next
            ' A sticky note, read before the page's text (Note Options), with two words typed in it.
            doc.sDocStickyAnnReadingOrder = "Before Primary Text"
            ProgramState.Bridge.AddStickyNote()
            Highlight.ContinueCreateStickyOrTextOrVoiceNote(doc.Tag, 200, 30)
            doc.SetNoteAnnotationText(1, "green apples")
            OCR.VirInvalidate()
            OCR.VirValidate(Nothing, doc.Tag)
            Assert.Equal("green apples HELLO WORLD Reading machine", Words(doc))
            doc.gSelectStartWord = 4 ' the caret on "WORLD"
            ProgramState.WhenShown(Of frmFindObject)(Sub(f)
                                                         f._Option1_2.Checked = True ' Voice note
                                                         f.FindButton.PerformClick()
                                                         f.Close()
                                                     End Sub)
            ProgramState.Bridge.FindObject()
            Assert.True(ProgramState.Pump(Function() Not Application.OpenForms.OfType(Of frmFindObject)().Any()))
            Assert.Equal(doc.GetSoundIdent(2), varModule.gSelectedSound)
        End Sub

        ''' <summary>Shift+Tab from the first word of a note read before the page's words finds no note before
        ''' the caret, rather than the same note again.</summary>
        <Fact>
        Public Sub PreviousNoteFromTheFirstWordOfANoteIsNotThatNote()
            Dim doc = Scan()
            doc.sDocStickyAnnReadingOrder = "Before Primary Text"
            ProgramState.Bridge.AddStickyNote()
            Highlight.ContinueCreateStickyOrTextOrVoiceNote(doc.Tag, 200, 30)
            doc.SetNoteAnnotationText(1, "green apples")
            OCR.VirInvalidate()
            OCR.VirValidate(Nothing, doc.Tag)
            Assert.Equal("green apples HELLO WORLD Reading machine", Words(doc))
            Dim noteID As Short
            Assert.Equal(1, Highlight.PrevNotePosInImage(doc.Tag, 3, noteID)) ' from "HELLO", the note
            Assert.Equal(-1, Highlight.PrevNotePosInImage(doc.Tag, 1, noteID)) ' from "green", none
        End Sub

        ''' <summary>Opening a sticky note above the view, the page zoomed and scrolled to its bottom, scrolls up to it.</summary>
        <Fact>
        Public Sub OpeningAStickyNoteAboveTheViewScrollsUpToIt()
            Dim doc = Scan()
            ProgramState.Bridge.AddStickyNote()
            Highlight.ContinueCreateStickyOrTextOrVoiceNote(doc.Tag, 200, 30)
            doc.SetNoteAnnotationText(1, "green apples")
            Imaging.ImgControlSetZoom(doc.Tag, 8)
            Imaging.SetImageControlYScroll(doc.ImageControl, Imaging.ScaledImageHeight(doc.ImageControl))
            Dim before = doc.ImageControl.VerticalScrollPos
            Assert.True(before > 30 * doc.ImageControl.DisplayScale) ' the note lies above the view
            Highlight.OpenFootnote(doc.Tag, doc.GetNoteIdent(1), -1)
            Assert.True(doc.ImageControl.VerticalScrollPos <= 30 * doc.ImageControl.DisplayScale, doc.ImageControl.VerticalScrollPos & " of " & before)
        End Sub

        <Fact>
        Public Sub VoiceNoteRecordedIsKeptOnThePage()
            ' Record, Stop, then OK.
            VoiceNoteIsKept(Sub(f)
                                f.cmdRecord.PerformClick()
                                ProgramState.Pump(Function() False, 300)
                                f.cmdRecord.PerformClick()
                                f.cmdOK.PerformClick()
                            End Sub)
        End Sub

        ''' <summary>A voice note placed on a scanned page, its dialog answered so, holds a sound.</summary>
        Private Shared Sub VoiceNoteIsKept(answer As Action(Of frmWAV))
            Dim doc = Scan()
            ProgramState.Bridge.AddVoiceNote()
            ' The click on the page opens the voice note dialog.
            ProgramState.WhenShown(answer)
            Highlight.ContinueCreateStickyOrTextOrVoiceNote(doc.Tag, 900, 400)
            Assert.Equal(1, doc.GetNumSounds())
            Assert.False(SoundModule.VoiceNoteIsEmpty(doc.Tag, CShort(doc.GetSoundIdent(1))))
        End Sub

        <Fact>
        Public Sub VoiceNoteOpenedFromAWavFileIsKept()
            ProgramState.MainWindow()
            ' One second of 8 kHz, 8-bit mono sound.
            Dim wav = ProgramState.UserFile("said.wav")
            Using w As New IO.BinaryWriter(IO.File.Create(wav))
                w.Write("RIFF".ToCharArray()) : w.Write(36 + 8000) : w.Write("WAVEfmt ".ToCharArray()) : w.Write(16) : w.Write(1S) : w.Write(1S)
                w.Write(8000) : w.Write(8000) : w.Write(1S) : w.Write(8S) : w.Write("data".ToCharArray()) : w.Write(8000) : w.Write(New Byte(7999) {})
            End Using
            VoiceNoteIsKept(Sub(f)
                                ProgramState.WhenFileDialogShown(wav)
                                f.cmdOpen.PerformClick()
                                f.cmdOK.PerformClick()
                            End Sub)
        End Sub

        <Fact>
        Public Sub FillInTheBlanksPutsAnAnswerBoxOnTheBlankLine()
            Dim doc = Scan(blank:=True)
            ProgramState.Bridge.FillInBlanks()
            Assert.Equal(1, doc.GetNumNotes())
            Assert.Equal(2S, doc.GetNoteType(1)) ' a text note to write the answer in
        End Sub

        <Fact>
        Public Sub ZoneEditorOpensOnThePage()
            Dim doc = Scan()
            Assert.True(ProgramState.Bridge.ToggleZoneEditor(True))
            Assert.Equal(doc.Tag, ZoneEditor.ZoneDoc)
            Assert.True(ProgramState.Bridge.ToggleZoneEditor(False))
            Assert.True(ZoneEditor.ZoneDoc <= 0)
        End Sub

        ''' <summary>OK in the properties of two zones of different types, with no box changed, leaves each zone its type.</summary>
        <Fact>
        Public Sub ZonePropertiesOKOnZonesOfMixedTypesKeepsTheirTypes()
            Scan()
            Assert.True(ProgramState.Bridge.ToggleZoneEditor(True))
            Try
                ZoneEditor.ZoneTypeChange(2, ZoneEditor.Z_GRAPHIC)
                ' the two zones selected (a click and a ctrl-click), then a click on one of them
                ZoneEditor.ZoneSelect = 0
                ZoneEditor.selectedZones.AddRange({1S, 2S})
                ProgramState.WhenShown(Of frmZoneProps)(Sub(f) f.cmdOK.PerformClick())
                ZoneEditor.DoZoneProps()
                Assert.Equal({1S, ZoneEditor.Z_GRAPHIC}, {ZoneEditor.ZoneType(1), ZoneEditor.ZoneType(2)})
            Finally
                ZoneEditor.selectedZones.Clear()
                ProgramState.Bridge.ToggleZoneEditor(False)
            End Try
        End Sub

        <Fact>
        Public Sub ScanSavedAsTextWhenTheSaveIsDeclinedStaysUnsaved()
            Dim doc = Scan()
            Dim file = ProgramState.UserFile("page.txt")
            varModule.CommandNoMsgBox = True ' No to "This untitled document contains pictures... save it now?"
            Try
                Assert.Equal(2, fileModule.SaveFileAs(doc.Tag, file, True))
            Finally
                varModule.CommandNoMsgBox = False
            End Try
            Assert.False(IO.File.Exists(file))
            Assert.True(doc.IsDirty())
        End Sub

        <Fact>
        Public Sub TwoPageScanSavedAsTextPictureWhenTheSaveIsDeclinedStaysUnsaved()
            Dim doc = Scan(2)
            Dim file = ProgramState.UserFile("page.tif")
            varModule.CommandNoMsgBox = True ' No to "This document has more than one page... continue?"
            Try
                Assert.Equal(2, fileModule.SaveFileAs(doc.Tag, file, True))
            Finally
                varModule.CommandNoMsgBox = False
            End Try
            Assert.False(IO.File.Exists(file))
            Assert.True(doc.IsDirty())
        End Sub

    End Class

End Namespace
