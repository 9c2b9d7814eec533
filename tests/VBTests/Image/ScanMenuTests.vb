Imports System.Drawing.Imaging
Imports Cydeto
Imports Assert = Xunit.Assert

Namespace ImageTests

    ''' <summary>The Scan menu's jobs, through the bridge the menus call, with the scanner's sheet feeder a folder.</summary>
    <Collection("WinForms")>
    Public Class ScanMenuTests

        ''' <summary>A white page with two lines of black text, as a 300 dpi scan would hold, laid in the feeder.</summary>
        Private Shared Function FeedPage() As String
            Dim feeder = ProgramState.UserFile("feeder")
            Directory.CreateDirectory(feeder)
            Environment.SetEnvironmentVariable("WELNEMEX_SCAN_FOLDER", feeder)
            Using bmp As New Bitmap(1400, 500), g = Graphics.FromImage(bmp), f As New Font(FontFamily.GenericSansSerif, 48)
                g.Clear(Color.White)
                g.DrawString("HELLO WORLD", f, Brushes.Black, 60, 60)
                g.DrawString("Reading machine", f, Brushes.Black, 60, 260)
                bmp.Save(Path.Combine(feeder, "page" & Directory.GetFiles(feeder).Length & ".png"), ImageFormat.Png)
            End Using
            Return feeder
        End Function

        ''' <summary>Scans the pages laid in the feeder (Scan > New Scan) and waits for them to be recognized; returns the document.</summary>
        Private Shared Function Scan(Optional pages As Integer = 1) As frmChildDoc
            ProgramState.MainWindow()
            For i = 1 To pages
                FeedPage()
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

        <Fact>
        Public Sub SelectScannerKeepsTheScannerChosen()
            ProgramState.MainWindow()
            Dim offered As New List(Of String)
            ProgramState.WhenShown(Of Form)(Sub(f)
                                                Dim list = f.Controls.OfType(Of ListBox)().Single()
                                                offered.AddRange(list.Items.Cast(Of String)())
                                                list.SelectedIndex = 0
                                                f.AcceptButton.PerformClick()
                                            End Sub, Function(f) f.GetType() Is GetType(Form)) ' the list of scanners
            ProgramState.Bridge.SelectScanner()
            Assert.NotEmpty(offered)
            Assert.True(captureModule.boolScannerInitialized)
            Assert.Equal(CStr(captureModule.intScanSource), PrefFileModule.GetFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\User", captureModule.ActiveScannerRegKey(), ""))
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
        Public Sub ZoneEditorOpensOnThePage()
            Dim doc = Scan()
            Assert.True(ProgramState.Bridge.ToggleZoneEditor(True))
            Assert.Equal(doc.Tag, ZoneEditor.ZoneDoc)
            Assert.True(ProgramState.Bridge.ToggleZoneEditor(False))
            Assert.True(ZoneEditor.ZoneDoc <= 0)
        End Sub

    End Class

End Namespace
