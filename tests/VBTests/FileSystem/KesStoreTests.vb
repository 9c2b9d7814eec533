Imports System.IO
Imports System.Reflection
Imports FILESYSTEMLib
Imports AxFILESYSTEMLib
Imports Xunit

' The KES store: the round trip goes through 004's own File > New (fileModule.NewImageFile),
' File > Save As (fileModule.SaveFileAs -> fileModule.EncryptSaveFile) and the KES step of
' File > Open (fileModule.OpenDALNELIOFile); the other tests drive the store directly.
Public Class KesStoreTests
    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), "kes" & Guid.NewGuid().ToString("N"))

    Private Function Temp(name As String, Optional text As String = Nothing) As String
        Directory.CreateDirectory(dir)
        Dim f = Path.Combine(dir, name)
        If text IsNot Nothing Then File.WriteAllText(f, text)
        Return f
    End Function

    ' Starts the program's state with no document open.
    Private Sub StartWithNoDocuments()
        ProgramState.MainWindow()
        Cydeto.varModule.bPreventGUIUpdates = True
        Cydeto.varModule.SetTempPath()
        Cydeto.captureModule.Document = New Cydeto.frmChildDoc(0) {}
        Cydeto.captureModule.DocState = New Cydeto.captureModule.FormState(0) {}
    End Sub

    ' Closes the documents a test opened and puts the main window and the document folder back.
    Private Sub CloseDocuments(mainWindow As Form, docPath As String)
        ProgramState.CloseDocuments(mainWindow)
        Cydeto.varModule.gDocPath = docPath
        If Directory.Exists(dir) Then Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub SavedDocumentReadsBackWithPagesTextHighlightAndBookmark()
        StartWithNoDocuments()
        Dim docPath = Cydeto.varModule.gDocPath, mainWindow = Cydeto.varModule.gMDIParent
        Cydeto.varModule.gDocPath = Temp("") ' the user's document folder, where backups go
        Try
            ' File > New (fileModule.NewImageFile): a blank KES document under a backup name, untitled
            Dim n1 = Cydeto.fileModule.NewImageFile(False)
            Dim d = Cydeto.captureModule.Document(n1)
            Assert.True(d.bIsUntitled)
            ' the user's work: page 1 typed in the text box, with a highlight in the page's cache
            ' and a bookmark (frmbookmarks.AddBookmarkToFile); page 2 holds stored text
            Dim pages = d.DALNELIOFile.RootSection.Pages
            d.CurrentPage = pages.Add
            pages.Add.CopyASCIITextToPage(Temp("p2.txt", "Page two"), True)
            d.TextBox.Text = "Page one"
            d.RedimHighlights(1)
            d.SetNumHighlights(1)
            d.SetHighlightStart(1, 5) : d.SetHighlightLength(1, 3) : d.SetHighlightColor(1, 65535)
            d.SetHighlightType(1, Cydeto.Highlight.HighlightType.CrossOut)
            Using dlg As New Cydeto.frmBookmarks()
                GetType(Cydeto.frmBookmarks).GetMethod("AddBookmarkToFile", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(dlg, {n1, 2, "First page"})
            End Using
            Dim target = Temp("saved.kes")
            ' File > Save As with the name given (fileModule.SaveFileAs -> fileModule.EncryptSaveFile)
            Assert.Equal(1, Cydeto.fileModule.SaveFileAs(n1, target, True))

            ' File > Open's KES step (fileModule.OpenFile calls OpenDALNELIOFile) in a new window,
            ' under the program's main window, which takes a toolbar set saved in the document
            Cydeto.varModule.gMDIParent = New Cydeto.ModernUI.MainForm()
            Dim n2 = Cydeto.captureModule.CreateNewDocument()
            Dim d2 = Cydeto.captureModule.Document(n2)
            Dim open = GetType(Cydeto.fileModule).GetMethod("OpenDALNELIOFile", BindingFlags.NonPublic Or BindingFlags.Static)
            Assert.True(CBool(open.Invoke(Nothing, {target, d2.Tag, target, ""})))
            Dim back = d2.DALNELIOFile
            Assert.Equal(target, back.filename)
            Assert.Equal(2, back.RootSection.Pages.Count)
            Assert.Contains("Page one", d2.TextBox.Text)
            Assert.Equal("Page two", back.RootSection.Pages(2).ASCIIText)
            Dim h As HIGHLIGHT = back.RootSection.Pages(1).Highlights.Item(1)
            Assert.Equal({5, 3, 65535}, {h.Start, h.Length, h.Color})
            Assert.Equal("CrossOut=True;", h.Tag)
            Assert.Equal(1, back.Bookmarks.Count)
            Dim b As BOOKMARK = back.Bookmarks(1)
            Assert.Equal({1, 2}, {b.PAGE.PageNumber, b.Position})
            Assert.Equal("First page", b.Description)
        Finally
            CloseDocuments(mainWindow, docPath)
        End Try
    End Sub

    <Fact>
    Public Sub SaveAsHtmlWritesHtmlThatOpensAgainWithItsText()
        StartWithNoDocuments()
        Dim docPath = Cydeto.varModule.gDocPath, mainWindow = Cydeto.varModule.gMDIParent
        Try
            ' File > New with a page, text typed on it, then File > Save As with the HTML type
            Dim n1 = Cydeto.fileModule.NewImageFile(False)
            Dim d = Cydeto.captureModule.Document(n1)
            d.CurrentPage = d.DALNELIOFile.RootSection.Pages.Add
            d.TextBox.Text = "Fish & chips"
            Dim target = Temp("saved.htm")
            Assert.Equal(1, Cydeto.fileModule.SaveFileAs(n1, target, True))
            Assert.Contains("<p>Fish &amp; chips</p>", File.ReadAllText(target))
            ' File > Open's HTML step (fileModule.OpenTextFile) in a new window
            Dim n2 = Cydeto.captureModule.CreateNewDocument()
            Assert.True(Cydeto.fileModule.DisplayHTMLText(target, n2))
            Assert.Equal("Fish & chips", Cydeto.captureModule.Document(n2).TextBox.Text.Trim())
        Finally
            CloseDocuments(mainWindow, docPath)
        End Try
    End Sub

    <Fact>
    Public Sub SaveAsRtfAndHtmlWriteNoByteOrderMarkAndTheHtmlKeepsBold()
        StartWithNoDocuments()
        Dim docPath = Cydeto.varModule.gDocPath, mainWindow = Cydeto.varModule.gMDIParent
        Cydeto.varModule.gDocPath = Temp("")
        Try
            ' File > Open of an RTF file with a bold word (fileModule.OpenTextFile), then File > Save As .rtf and .htm
            Cydeto.varModule.gMDIParent = New Cydeto.ModernUI.MainForm()
            Dim n1 = Cydeto.captureModule.CreateNewDocument()
            Assert.True(Cydeto.fileModule.OpenTextFile(Temp("note.rtf", "{\rtf1\ansi Plain {\b bold} end\par}"), n1, "note"))
            Dim rtf = Temp("again.rtf"), html = Temp("again.htm")
            Assert.Equal(1, Cydeto.fileModule.SaveFileAs(n1, rtf, True))
            Assert.StartsWith("{\rtf1", System.Text.Encoding.ASCII.GetString(File.ReadAllBytes(rtf)))
            Assert.Equal(1, Cydeto.fileModule.SaveFileAs(n1, html, True))
            Dim written = System.Text.Encoding.ASCII.GetString(File.ReadAllBytes(html))
            Assert.StartsWith("<html>", written)
            Assert.Contains("<p>Plain <b>bold</b> end</p>", written)
        Finally
            CloseDocuments(mainWindow, docPath)
        End Try
    End Sub

    <Fact>
    Public Sub TextHighlightCircleAndCrossOutComeBackAfterSaveAsKes()
        StartWithNoDocuments()
        Dim docPath = Cydeto.varModule.gDocPath, mainWindow = Cydeto.varModule.gMDIParent, mode = Cydeto.varModule.gTextHighlightMode
        Cydeto.varModule.gDocPath = Temp("")
        Cydeto.varModule.gTextHighlightMode = 1 ' the program's default: highlights as background colours
        Try
            ' File > Open of a plain text file (fileModule.OpenTextFile), marked with the highlighter
            ' as Highlight.DoHighlight does on a selection
            Cydeto.varModule.gMDIParent = New Cydeto.ModernUI.MainForm()
            Dim n1 = Cydeto.captureModule.CreateNewDocument()
            Assert.True(Cydeto.fileModule.OpenTextFile(Temp("story.txt", "one two three four"), n1, "story"))
            Dim d = Cydeto.captureModule.Document(n1)
            For Each m In {(0, 3, 14S, Cydeto.Highlight.HighlightType.Highlight), (4, 3, 12S, Cydeto.Highlight.HighlightType.Ellipse), (8, 5, 0S, Cydeto.Highlight.HighlightType.CrossOut)}
                d.TextBox.SelStart = m.Item1 : d.TextBox.SelLength = m.Item2
                Cydeto.Highlight.DoHighlight(n1, m.Item3, m.Item4, False)
            Next
            Dim target = Temp("marked.kes")
            Assert.Equal(1, Cydeto.fileModule.SaveFileAs(n1, target, True))
            Dim n2 = Cydeto.captureModule.CreateNewDocument()
            Dim tb = Cydeto.captureModule.Document(n2).TextBox
            Dim open = GetType(Cydeto.fileModule).GetMethod("OpenDALNELIOFile", BindingFlags.NonPublic Or BindingFlags.Static)
            Assert.True(CBool(open.Invoke(Nothing, {target, Cydeto.captureModule.Document(n2).Tag, target, ""})))
            tb.SelStart = 0 : tb.SelLength = 3
            Assert.NotEqual(Color.White.ToArgb(), tb.FontBackColor.ToArgb())
            tb.SelStart = 4 : tb.SelLength = 3
            Assert.Equal(ColorTranslator.ToOle(Color.Red), ColorTranslator.ToOle(tb.FontCircle))
            Assert.False(tb.FontStrike)
            tb.SelStart = 8 : tb.SelLength = 5
            Assert.True(tb.FontStrike)
            Assert.Equal(Color.White.ToArgb(), tb.FontBackColor.ToArgb()) ' crossed out, not painted over
        Finally
            Cydeto.varModule.gTextHighlightMode = mode
            CloseDocuments(mainWindow, docPath)
        End Try
    End Sub

    <Fact>
    Public Sub DefaultNoteOptionsReachADocumentUntilItIsSaved()
        StartWithNoDocuments()
        Dim docPath = Cydeto.varModule.gDocPath, mainWindow = Cydeto.varModule.gMDIParent
        Cydeto.varModule.gDocPath = Temp("")
        Try
            Cydeto.Imaging.LoadNoteOptionsFromUserPrefs() ' the default note options, read at start
            ' File > New with two pages, and a turn to page 2 (which flushes the page it leaves)
            Dim n1 = Cydeto.fileModule.NewImageFile(False)
            Dim d = Cydeto.captureModule.Document(n1)
            Dim pages = d.DALNELIOFile.RootSection.Pages
            d.CurrentPage = pages.Add
            pages.Add.CopyASCIITextToPage(Temp("p2.txt", "Page two"), True)
            Cydeto.fileModule.GoToPage(n1, 2)
            ' Default Note Options' OK (frmStickyOptions.SaveChanges) passes the colour as a default
            Dim newColor = CShort((d.GetDocStickyAnnBackColor() + 1) Mod 16)
            d.StickyBackColorChanged(newColor, True)
            Assert.Equal(newColor, d.GetDocStickyAnnBackColor())
            ' once saved, the document keeps its own options and the next default no longer reaches it
            Assert.Equal(1, Cydeto.fileModule.SaveFileAs(n1, Temp("notes.kes"), True))
            Assert.Equal(CStr(newColor), Cydeto.fileModule.GetPropValueFromTag(d.DALNELIOFile.Tag, "StickyNoteBackColor"))
            d.StickyBackColorChanged(CShort((newColor + 1) Mod 16), True)
            Assert.Equal(newColor, d.GetDocStickyAnnBackColor())
        Finally
            CloseDocuments(mainWindow, docPath)
        End Try
    End Sub

    <Fact>
    Public Sub PasswordProtectedFileAsksUntilPasswordFits()
        Dim pm As New AxPageManager
        Dim doc = pm.CreateNewFileEx(False, True, "s3cret", pm.EncryptionSchemes(1))
        doc.RootSection.Pages.Add.CopyASCIITextToPage(Temp("t.txt", "hidden words"), False)
        doc.filename = Temp("locked.kes")
        doc.SaveFile()
        Assert.DoesNotContain("hidden", File.ReadAllText(doc.filename))
        Dim answers As New Queue(Of String)({"wrong", "s3cret"})
        Dim counts As New List(Of Integer)
        AddHandler pm.RequestPassword, Sub(s, e)
                                           counts.Add(e.requestCount)
                                           If answers.Count = 0 Then e.cancel = True Else e.password = answers.Dequeue()
                                       End Sub
        Dim back = pm.OpenFile(doc.filename, False, "")
        Assert.Equal({1, 2}, counts)
        Assert.Equal("hidden words", back.RootSection.Pages(1).ASCIIText)
        Assert.Equal("KXOR", back.encryptionScheme.ShortAlgorithmName)
        back.Flush() ' saved again with the same password
        Assert.Equal("hidden words", pm.OpenFile(doc.filename, False, "s3cret").RootSection.Pages(1).ASCIIText)
        Assert.Null(pm.OpenFile(doc.filename, False, "")) ' no answers left: the user cancels
        Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub PagesInsertMoveAndRemoveKeepNumbersAndMarks()
        Dim doc = New AxPageManager().CreateNewFile()
        Dim pages = doc.RootSection.Pages
        Dim a = pages.Add, c = pages.Add
        Dim b = pages.Insert(Nothing, 2)
        Assert.Equal({1, 2, 3}, {a.PageNumber, b.PageNumber, c.PageNumber})
        pages.MovePage(3, 1)
        Assert.Equal({2, 3, 1}, {a.PageNumber, b.PageNumber, c.PageNumber})
        doc.Bookmarks.Add().PAGE = b
        doc.Marks("linksource").Add().PAGE = a
        pages.Remove(3)
        Assert.Equal(0, doc.Bookmarks.Count)
        Assert.Equal(1, doc.Marks("LinkSource").Count)
        ' notes live in a "Notes" sub-section, found by full name as fileModule.GetPageForNote does
        Dim notes = doc.RootSection.SubSections.Add()
        notes.Name = "Notes"
        notes.Pages.Add.Name = "Note 7"
        Assert.Same(notes.Pages(1), doc.FindPageByFullName(doc.RootSection.Name & ";Notes;Note 7"))
        Assert.Null(doc.FindPageByFullName(doc.RootSection.Name & ";Notes;Note 8"))
        Assert.Null(doc.FindSectionByFullName(doc.RootSection.Name & ";Sounds"))
    End Sub
End Class
