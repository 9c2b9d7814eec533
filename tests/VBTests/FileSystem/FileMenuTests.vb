Imports System.IO
Imports Cydeto
Imports Assert = Xunit.Assert

Namespace FileSystem

    ''' <summary>The File menu's jobs, through the bridge the menus call.</summary>
    <Collection("WinForms")>
    Public Class FileMenuTests

        <Fact>
        Public Sub OpenShowsATextFileInANewDocumentWindow()
            Dim mf = ProgramState.MainWindow()
            ' OpenAnyFile hands back the new window untyped; it is cast to reach frmChildDoc
            ' members.
            Dim child = DirectCast(ProgramState.Bridge.OpenAnyFile(ProgramState.UserFile("letter.txt", "A plain letter to read.")), frmChildDoc)
            Assert.Same(mf, child.MdiParent)
            Assert.Contains("A plain letter to read.", child.TextBox.Text)
            ' The opened window must become the active document, whose tag fileModule reports.
            Assert.Equal(child.Tag, fileModule.ActiveDocumentTag())
        End Sub

        <Fact>
        Public Sub OpenShowsAnEpubBookInTheReader()
            ProgramState.MainWindow()
            Dim book = ProgramState.UserFile("book.epub")
            ' A minimal EPUB: the mimetype, a container.xml pointing at the package, a package
            ' whose spine lists one XHTML chapter, and the chapter itself.
            Using zip = IO.Compression.ZipFile.Open(book, IO.Compression.ZipArchiveMode.Create)
                For Each part In {({"mimetype", "application/epub+zip"}),
                                  ({"META-INF/container.xml", "<?xml version=""1.0""?><container version=""1.0"" xmlns=""urn:oasis:names:tc:opendocument:xmlns:container""><rootfiles><rootfile full-path=""OPS/book.opf"" media-type=""application/oebps-package+xml""/></rootfiles></container>"}),
                                  ({"OPS/book.opf", "<?xml version=""1.0""?><package xmlns=""http://www.idpf.org/2007/opf"" version=""2.0""><manifest><item id=""a"" href=""a.xhtml"" media-type=""application/xhtml+xml""/></manifest><spine><itemref idref=""a""/></spine></package>"}),
                                  ({"OPS/a.xhtml", "<html><head><title>One</title></head><body><p>Cats and dogs run.</p></body></html>"})}
                    ' Each entry's stream is closed before the next entry is created, because a
                    ' zip in Create mode allows only one entry open for writing at a time.
                    Using w As New StreamWriter(zip.CreateEntry(part(0)).Open())
                        w.Write(part(1))
                    End Using
                Next
            End Using
            Dim doc = DirectCast(ProgramState.Bridge.OpenAnyFile(book), frmChildDoc)
            ' An EPUB goes to the reader control rather than the text box, and the chapter text is
            ' found there.
            Assert.True(doc.IsDisplayingKePubReaderControl())
            Assert.Contains("Cats and dogs run.", doc.kEpubReader.GetAllText)
        End Sub

        <Fact>
        Public Sub CloseAllClosesEveryDocument()
            ProgramState.MainWindow()
            ProgramState.Bridge.OpenAnyFile(ProgramState.UserFile("one.txt", "one"))
            ProgramState.Bridge.OpenAnyFile(ProgramState.UserFile("two.txt", "two"))
            ProgramState.Bridge.CloseAll(False)
            ' DoEvents lets pending window messages run before the state is checked.
            Application.DoEvents()
            ' Tag 0 means no active document. Index 0 of DocState is left out, and every later
            ' state must be marked Deleted.
            Assert.Equal(0, fileModule.ActiveDocumentTag())
            Assert.All(captureModule.DocState.Skip(1), Sub(s) Assert.True(s.Deleted))
        End Sub

        <Fact>
        Public Sub AFailedOpenLeavesNoWindow()
            Dim mf = ProgramState.MainWindow()
            ' An empty .pdf: "The file could not be opened..."; the document made for it goes again.
            Assert.Null(ProgramState.Bridge.OpenAnyFile(ProgramState.UserFile("empty.pdf", "")))
            Application.DoEvents()
            ' No MDI child remains and no document is active.
            Assert.Empty(mf.MdiChildren)
            Assert.Equal(0, fileModule.ActiveDocumentTag())
        End Sub

        <Fact>
        Public Sub ExitAsksOnceForEachChangedDocument()
            Dim mf = ProgramState.MainWindow()
            ' DoBlankDraftClick returns the new draft's tag, which indexes captureModule.Document.
            Dim draft = captureModule.Document(modTopLevel.DoBlankDraftClick())
            ' Both documents are marked changed, so each must prompt on exit.
            draft.MarkDirty()
            Dim file = ProgramState.UserFile("kept.txt", "Kept as it was.")
            Dim txt = DirectCast(ProgramState.Bridge.OpenAnyFile(file), frmChildDoc)
            txt.MarkDirty()
            Dim asked As New List(Of Object), ends As Boolean
            AddHandler draft.FormClosing, Sub(s, e) asked.Add(s)
            AddHandler txt.FormClosing, Sub(s, e) asked.Add(s)
            ' Records whether the close would have gone ahead (no earlier handler cancelled it),
            ' then cancels so the main window shared by the collection survives.
            Dim keepOpen As FormClosingEventHandler = Sub(s, e)
                                                          ends = Not e.Cancel
                                                          e.Cancel = True ' the test run's main window stays
                                                      End Sub
            AddHandler mf.FormClosing, keepOpen
            varModule.CommandNoMsgBox = True ' No to each save question
            Try
                modTopLevel.ExitCommand()
            Finally
                varModule.CommandNoMsgBox = False
                ' Reset with the other flag so later tests in the collection start from a normal
                ' state.
                varModule.gAppUnloading = False
                RemoveHandler mf.FormClosing, keepOpen
            End Try
            ' Two distinct senders and two events in all: each changed document was asked exactly
            ' once. The file keeps its text because every answer was No.
            Assert.Equal(2, asked.Distinct().Count())
            Assert.Equal(2, asked.Count)
            Assert.True(ends)
            Assert.Equal("Kept as it was.", IO.File.ReadAllText(file))
        End Sub

        <Fact>
        Public Sub CloseOrSwitchActivatesTheDocumentThatComesUpOnce()
            Dim mf = ProgramState.MainWindow()
            Dim left = ProgramState.Bridge.OpenAnyFile(ProgramState.UserFile("left.txt", "Still open."))
            Dim other = ProgramState.Bridge.OpenAnyFile(ProgramState.UserFile("other.txt", "Open too."))
            ' Three documents are open; the last one opened is active and is the one closed below.
            ProgramState.Bridge.OpenAnyFile(ProgramState.UserFile("closed.txt", "Closed."))
            Dim activated As New List(Of Object)
            ' Only left and other can be activated afterwards, so the list shows which activation
            ' events fire and how often.
            AddHandler left.Activated, Sub(s, e) activated.Add(s)
            AddHandler other.Activated, Sub(s, e) activated.Add(s)
            ' The window's own close box; File > Close ends in the same Close.
            mf.ActiveMdiChild.Close()
            Application.DoEvents()
            ' Exactly one Activated event, from the document that comes up.
            Assert.Equal({mf.ActiveMdiChild}, activated)
            Assert.Equal("100%", mf.TopReadToolbar.ZoomLevelChooser.Text)
            ' Ctrl+F6 with the focus left in the zoom box, as after a zoom typed there.
            For i = 1 To 3
                ' With two documents left, each switch must move to the other one and raise a
                ' single Activated event, three times in a row.
                Dim wasUp = mf.ActiveMdiChild
                activated.Clear()
                ' Focus is put back in the zoom box before every switch, since each switch moves
                ' it away.
                mf.ActiveControl = mf.TopReadToolbar.ZoomLevelChooser
                viewerModule.SwitchToNextDocument()
                Application.DoEvents()
                Assert.NotSame(wasUp, mf.ActiveMdiChild)
                Assert.Equal({mf.ActiveMdiChild}, activated)
            Next
        End Sub

        <Fact>
        Public Sub RecentDocumentOpensAgain()
            ProgramState.MainWindow()
            Dim file = ProgramState.UserFile("recent.txt", "seen before")
            ProgramState.Bridge.OpenAnyFile(file)
            ProgramState.Bridge.CloseDoc()
            ' Pick 1 is the file just opened and closed.
            Dim pick = DirectCast(QuickPicks.GetQuickPick(1), FileSystemQuickPick)
            Assert.Equal(file, pick.FilePath)
            ' Open reports success with a value above 0, and the reopened text must be in the
            ' active document.
            Assert.True(pick.Open() > 0)
            Assert.Contains("seen before", captureModule.Document(fileModule.ActiveDocumentTag()).TextBox.Text)
        End Sub

        ''' <summary>With the library and Google Drive hidden from the start screen's Open flyout, the library shows again once it is set up.</summary>
        <Fact>
        Public Sub OpenFlyoutShowsTheLibraryAgainAfterAllButOneWereHidden()
            ' There is no assert: the test passes if hiding both entries and showing the library
            ' again throws nothing.
            ProgramState.MainWindow()
            Dim library = StateModule.IsFeatureVisible(ButtonFeature.OpenFromLibrary)
            Dim drive = StateModule.IsFeatureVisible(ButtonFeature.OpenFromGoogleDrive)
            Try
                StateModule.ShowFeature(ButtonFeature.OpenFromLibrary, False)
                StateModule.ShowFeature(ButtonFeature.OpenFromGoogleDrive, False)
                StateModule.ShowFeature(ButtonFeature.OpenFromLibrary, True)
            Finally
                ' Restored in the reverse order of hiding, to the values read before the test.
                StateModule.ShowFeature(ButtonFeature.OpenFromGoogleDrive, drive)
                StateModule.ShowFeature(ButtonFeature.OpenFromLibrary, library)
            End Try
        End Sub

        <Fact>
        Public Sub RecentDocumentTakenOffTheListStaysOffAfterRestart()
            ProgramState.MainWindow()
            Dim gone = ProgramState.UserFile("gone.txt", "taken off")
            ProgramState.Bridge.OpenAnyFile(gone)
            ProgramState.Bridge.CloseDoc()
            ' A second file keeps the list from being empty once the first is removed.
            ProgramState.Bridge.OpenAnyFile(ProgramState.UserFile("kept.txt", "kept"))
            ProgramState.Bridge.CloseDoc()
            ' Removal uses a new pick built from the path, so the match goes by path and not by
            ' object identity.
            QuickPicks.DeleteFromQuickPickList(New FileSystemQuickPick(gone))
            QuickPicks.InitQuickPicks() ' reads the list from the settings, as a new start does
            ' Walks every used pick from 1 to the used count and keeps only file picks before
            ' comparing paths.
            Dim picks = Enumerable.Range(1, QuickPicks.UsedQuickPickCount()).Select(Function(i) QuickPicks.GetQuickPick(i))
            Assert.DoesNotContain(gone, picks.OfType(Of FileSystemQuickPick)().Select(Function(p) p.FilePath))
        End Sub

        <Fact>
        Public Sub MailAsTextSendsTheDocumentsText()
            ProgramState.MainWindow()
            Dim outbox = ProgramState.UserFile("outbox")
            ' Mail is written as .eml files into the folder named by this variable; the Finally
            ' clears it again.
            Environment.SetEnvironmentVariable("WELNEMEX_OUTBOX", outbox)
            Try
                ProgramState.Bridge.OpenAnyFile(ProgramState.UserFile("note.txt", "Bring the reading list."))
                ' The action is registered before MailAsText opens the dialog; it fills the
                ' recipient and sends from inside that call.
                ProgramState.WhenShown(Of frmMAPI)(Sub(f)
                                                      f.txtTo.Text = "pupil@example.org"
                                                      f.cmdSend.PerformClick()
                                                  End Sub)
                ProgramState.Bridge.MailAsText()
                ' Assert.Single requires exactly one message file and returns its path.
                Dim mail = File.ReadAllText(Assert.Single(Directory.GetFiles(outbox, "*.eml")))
                Assert.Contains("pupil@example.org", mail)
                Assert.Contains("Bring the reading list.", mail)
            Finally
                Environment.SetEnvironmentVariable("WELNEMEX_OUTBOX", Nothing)
            End Try
        End Sub

        ''' <summary>A new picture document (File > New Image File), saved under name; it is the active one.</summary>
        Private Shared Function SavedPictureDocument(name As String) As frmChildDoc
            ' The returned tag indexes the document table. The save gives the document a file, so
            ' the properties tests work on a saved document.
            Dim tag = modTopLevel.DoNewImageFileClick()
            fileModule.SaveFileAs(tag, ProgramState.UserFile(name), True)
            Return captureModule.Document(tag)
        End Function

        <Fact>
        Public Sub PropertiesDialogMakesTheDocumentCopyProtected()
            ProgramState.MainWindow()
            Dim doc = SavedPictureDocument("props.kes")
            ' The dialog first warns (once) that note options apply only to new notes.
            ProgramState.WhenShown(Of frmUserWarning)(Sub(w)
                                                         w.cmdOK.PerformClick()
                                                         ProgramState.WhenShown(Of frmDocProps)(Sub(f)
                                                                                                   f.chkNoCopy.Checked = True
                                                                                                   f.cmdOptionsOK.PerformClick()
                                                                                               End Sub)
                                                     End Sub)
            ProgramState.Bridge.FileProps()
            ' The setting is held both on the document and in its file tag.
            Assert.True(doc.CopyProtected)
            Assert.Contains("CopyProtected=True", doc.DALNELIOFile.Tag)
        End Sub

        <Fact>
        Public Sub PropertiesDialogKeepsTheToolbarsWithTheDocumentAndItNeedsSaving()
            ProgramState.MainWindow()
            Dim doc = SavedPictureDocument("toolbars.kes")
            ' Freshly saved, so not dirty. Ticking the toolbar box must store the layout under
            ' WinNewUiDocTB in the tag and mark the document dirty.
            Assert.False(doc.boolDirty)
            ProgramState.WhenShown(Of frmUserWarning)(Sub(w) w.cmdOK.PerformClick())
            ProgramState.WhenShown(Of frmDocProps)(Sub(f)
                                                      f.chkSaveToolbars.Checked = True
                                                      f.cmdOptionsOK.PerformClick()
                                                  End Sub)
            ProgramState.Bridge.FileProps()
            Assert.NotEmpty(fileModule.GetPropValueFromTag(doc.DALNELIOFile.Tag, "WinNewUiDocTB"))
            Assert.True(doc.boolDirty)
            ' Shown for another document, the box is that document's (no set), not the tick left from the first.
            SavedPictureDocument("plain.kes")
            ' Starts True, so the assert passes only if the box was actually read as unticked.
            Dim ticked As Boolean = True
            ProgramState.WhenShown(Of frmUserWarning)(Sub(w) w.cmdOK.PerformClick())
            ProgramState.WhenShown(Of frmDocProps)(Sub(f)
                                                      ticked = f.chkSaveToolbars.Checked
                                                      ' Cancel leaves the second document as it was.
                                                      f.cmdOptionsCancel.PerformClick()
                                                  End Sub)
            ProgramState.Bridge.FileProps()
            Assert.False(ticked)
        End Sub

        ''' <summary>An edited .kes saved as .txt keeps the typed word, whether or not it was saved first.</summary>
        <Theory>
        <InlineData(True)>
        <InlineData(False)>
        Public Sub SaveAsTextOfAnEditedKesDocumentKeepsTheTypedWord(savedFirst As Boolean)
            ProgramState.MainWindow()
            Dim kes = ProgramState.UserFile("story.kes"), txt = ProgramState.UserFile("story-again.txt")
            ProgramState.Bridge.OpenAnyFile(ProgramState.UserFile("story.txt", "Once upon a time."))
            ' Saving as .kes and reopening gives a document loaded from the .kes file rather than
            ' from the text file.
            fileModule.SaveFileAs(fileModule.ActiveDocumentTag(), kes, True)
            ProgramState.Bridge.CloseDoc()
            Dim doc = DirectCast(ProgramState.Bridge.OpenAnyFile(kes), frmChildDoc)
            ' The edit is only in the window. savedFirst decides whether it reaches the .kes
            ' before the Save As to .txt.
            doc.TextBox.Text &= " Zebra"
            If savedFirst Then ProgramState.Bridge.SaveDoc()
            fileModule.SaveFileAs(doc.Tag, txt, True)
            Assert.Contains("Zebra", File.ReadAllText(txt))
            ' The word must stay in the window as well as reach the written file.
            Assert.Contains("Zebra", doc.TextBox.Text)
        End Sub

        <Fact>
        Public Sub JoinAppendsOneFileToAnother()
            ProgramState.MainWindow()
            Dim first = ProgramState.UserFile("first.txt", "Chapter one.")
            Dim second = ProgramState.UserFile("second.txt", "Chapter two.")
            ' Inside the Join dialog, each Browse takes the next queued file-dialog answer:
            ' second.txt as the source, first.txt as the target. Join then appends.
            ProgramState.WhenShown(Of frmFileJoin)(Sub(f)
                                                      ProgramState.WhenFileDialogShown(second)
                                                      f.cmdBrowseFrom.PerformClick()
                                                      ProgramState.WhenFileDialogShown(first)
                                                      f.cmdBrowseTo.PerformClick()
                                                      f.cmdJoin.PerformClick()
                                                  End Sub)
            ProgramState.Bridge.FileJoin()
            ' The appended text follows a form feed at the end of the target.
            Assert.Equal("Chapter one." & ChrW(12) & "Chapter two.", File.ReadAllText(first))
        End Sub

        <Fact>
        Public Sub JoinAfterACancelledBrowseAsksForTheFileAgain()
            ProgramState.MainWindow()
            Dim first = ProgramState.UserFile("first.txt", "Chapter one.")
            Dim second = ProgramState.UserFile("second.txt", "Chapter two.")
            ' Any exception from Join is caught inside the handler and checked afterwards, so a
            ' failure is reported here instead of inside the dialog.
            Dim thrown As Exception = Nothing
            ProgramState.WhenShown(Of frmFileJoin)(Sub(f)
                                                      ProgramState.WhenFileDialogShown(second)
                                                      f.cmdBrowseFrom.PerformClick()
                                                      ProgramState.WhenFileDialogShown(first)
                                                      f.cmdBrowseTo.PerformClick()
                                                      ' Browse again and cancel: the box still shows first.txt.
                                                      ProgramState.WhenShown(Of Windows.Forms.Form)(Sub(d) d.CancelButton.PerformClick(), Function(d) d.GetType().Name = "DialogForm")
                                                      f.cmdBrowseTo.PerformClick()
                                                      Try
                                                          f.cmdJoin.PerformClick()
                                                      Catch ex As Exception
                                                          thrown = ex
                                                      End Try
                                                      f.Close()
                                                  End Sub)
            ProgramState.Bridge.FileJoin()
            Assert.Null(thrown)
            ' first.txt still holding only its own text shows that nothing was joined onto it.
            Assert.Equal("Chapter one.", File.ReadAllText(first))
        End Sub

        <Fact>
        Public Sub ExportWritesTheDocumentInTheChosenFormatAndItOpensAgain()
            ProgramState.MainWindow()
            ProgramState.Bridge.OpenAnyFile(ProgramState.UserFile("essay.txt", "An essay to hand in."))
            Dim target = ProgramState.UserFile("essay.docx")
            ProgramState.WhenShown(Of frmExport)(Sub(f)
                                                    f.comboExportFormats.SelectedIndex = 3 ' Word (DOCX)
                                                    ProgramState.WhenFileDialogShown(target)
                                                    f.cmdExportOK.PerformClick()
                                                End Sub)
            ' The export finishes outside this call, so Pump processes messages until the target
            ' file exists.
            modTopLevel.DoExportFile()
            Assert.True(ProgramState.Pump(Function() File.Exists(target)))
            ' Reopening the DOCX through the open path checks that the text survived the round
            ' trip.
            Dim again = DirectCast(ProgramState.Bridge.OpenAnyFile(target), frmChildDoc)
            Assert.Contains("An essay to hand in.", again.TextBox.Text)
        End Sub

        <Fact>
        Public Sub ExportWithTheDocumentClosedKeepsAnExistingTarget()
            ProgramState.MainWindow()
            ProgramState.Bridge.OpenAnyFile(ProgramState.UserFile("essay.txt", "An essay to hand in."))
            Dim target = ProgramState.UserFile("kept.rtf", "Work kept from before.")
            Dim closed As Boolean = False
            ProgramState.WhenShown(Of frmExport)(Sub(f)
                                                    ' The dialog is modeless: the document is closed while it is open.
                                                    ProgramState.Bridge.CloseDoc()
                                                    ' The Save dialog asks whether to replace the file: OK.
                                                    ProgramState.WhenShown(Of Windows.Forms.Form)(Sub(m) m.Controls.OfType(Of Windows.Forms.Button)().First(Function(b) b.Text = "OK").PerformClick(), Function(m) m.GetType().Name = "MessageBoxForm")
                                                    ProgramState.WhenFileDialogShown(target)
                                                    f.cmdExportOK.PerformClick()
                                                    ' Set when the export click returns, so Pump below
                                                    ' can wait for the whole handler to finish.
                                                    closed = True
                                                End Sub)
            modTopLevel.DoExportFile()
            Assert.True(ProgramState.Pump(Function() closed))
            ' With the document closed, the existing target keeps its earlier text even though
            ' replacing it was confirmed.
            Assert.Equal("Work kept from before.", File.ReadAllText(target))
        End Sub

        <Fact>
        Public Sub ImportConvertsTheChosenFileIntoANewDocument()
            ProgramState.MainWindow()
            Dim page = ProgramState.UserFile("notice.html", "<html><body><p>Library <b>closed</b> on Monday.</p></body></html>")
            ProgramState.WhenShown(Of frmImport)(Sub(f)
                                                    f.comboInputFormats.SelectedIndex = 0 ' the format found from the file
                                                    ProgramState.WhenFileDialogShown(page)
                                                    f.cmdImportOK.PerformClick()
                                                End Sub)
            modTopLevel.DoImportFile()
            ' Waits until there is an active document whose text holds the paragraph with the bold
            ' tags stripped.
            Assert.True(ProgramState.Pump(Function() fileModule.ActiveDocumentTag() > 0 AndAlso captureModule.Document(fileModule.ActiveDocumentTag()).TextBox.Text.Contains("Library closed on Monday.")))
            ' The import opens as a new untitled document, not under the HTML file's name.
            Assert.True(captureModule.Document(fileModule.ActiveDocumentTag()).bIsUntitled)
        End Sub

        ''' <summary>A collated print of a picture in two copies starts the second copy once the
        ''' first is printed.</summary>
        <Fact>
        Public Sub ACollatedPrintOfTwoCopiesPrintsBoth()
            ProgramState.MainWindow()
            Imaging.ImgControlPrintCommand(1S, False, False, 1, 1, 2S, True, Nothing, True)
            Assert.True(Imaging.ImageEndPrintHandler())
        End Sub

        <Fact>
        Public Sub BookArchiveWithItsPackageInASubfolderFindsThePackage()
            ' The archive holds only the package, under OEBPS/, so the search has to look into
            ' subfolders and not just the root.
            Dim book = ProgramState.UserFile("story.bks")
            Using zip = IO.Compression.ZipFile.Open(book, IO.Compression.ZipArchiveMode.Create)
                Using w As New StreamWriter(zip.CreateEntry("OEBPS/story.opf").Open())
                    w.Write("<package/>")
                End Using
            End Using
            ' The returned path uses backslashes and ends in the subfolder and file name.
            Assert.EndsWith("\OEBPS\story.opf", fileModule.FindOPFPath(book))
        End Sub

        <Fact>
        Public Sub SavingIntoTheDraftTemplatesFolderLeavesTheDocumentReadOnly()
            ProgramState.MainWindow()
            Dim doc = DirectCast(ProgramState.Bridge.OpenAnyFile(ProgramState.UserFile("plan.txt", "A plan.")), frmChildDoc)
            ' The folder name is read from the locale messages, so the test follows whatever name
            ' the program uses.
            Dim folder = ProgramState.UserFile(LocaleModule.GetMsg(1504))
            Directory.CreateDirectory(folder)
            ' SaveFileAs returns 1 here, and the document is then read-only with editing turned
            ' off.
            Assert.Equal(1, fileModule.SaveFileAs(doc.Tag, Path.Combine(folder, "Plan.kes"), True))
            Assert.True(doc.FileReadOnly)
            Assert.False(doc.DocEditingEnabled)
        End Sub

        ''' <summary>A PDF's page range taken from its bookmarks (frmBMPick) gives the page of the bookmark
        ''' picked, also when a bookmark too deep to be listed comes before it.</summary>
        <Fact>
        Public Sub BookmarkPickedForThePageRangeGivesItsPage()
            ProgramState.MainWindow()
            Dim mark = Function(text As String, level As Integer, page As Integer) New DALNELIO.PDFBookMarks.BookMarkInfo With {.description = text, .level = level, .pageNumber = page}
            ' The middle mark, at level 6, is too deep to be listed, so the list has two entries
            ' and index 1 is Part 2 although it is third in the array. The pick must give Part 2's
            ' page 3, not page 2 from the array's second mark.
            Using pick As New frmBMPick With {.frmPage = 1, .toPage = 3, .arrCachedMarks = {mark("Part 1", 1, 1), mark("Part 1 note", 6, 2), mark("Part 2", 1, 3)}}
                ProgramState.WhenShown(Of frmBMPick)(Sub(f)
                                                         f.lbBookMark.SelectedIndex = 1 ' Part 2
                                                         f.cmdOK.PerformClick()
                                                     End Sub)
                Assert.Equal(DialogResult.OK, pick.ShowDialog())
                ' selPage is a Short, hence 3S.
                Assert.Equal(3S, pick.selPage)
            End Using
        End Sub
    End Class

End Namespace
