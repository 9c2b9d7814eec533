Imports Cydeto
Imports Assert = Xunit.Assert

Namespace WritingTests

    ''' <summary>The Write and Tools menus' jobs, through the bridge the menus call.</summary>
    <Collection("WinForms")>
    Public Class WriteMenuTests

        ''' <summary>A new blank draft (File > New > Draft) holding the text typed.</summary>
        Private Shared Function NewDraft(text As String) As frmChildDoc
            ProgramState.MainWindow()
            Dim doc = DirectCast(ProgramState.Bridge.CreateBlankDraft(), frmChildDoc)
            doc.TextBox.Text = text
            Return doc
        End Function

        <Fact>
        Public Sub NewDraftIsAnUntitledEditableDocument()
            Dim doc = NewDraft("")
            Assert.True(doc.bIsUntitled)
            Assert.True(doc.IsEditable())
            Assert.Equal(frmChildDoc.DOCVIEW.normal, doc.GetDocView())
            Assert.Equal(doc.Tag, fileModule.ActiveDocumentTag())
        End Sub

        <Fact>
        Public Sub NewDraftFromATemplateIsAnUntitledCopyOfIt()
            ProgramState.MainWindow()
            ' The installer's part, as the start script does it: the templates in the common documents folder.
            Dim templates = Path.Combine(SpecialFolder.gCommonDocPath, "DALNELIO", "Welnemex 3000 Templates")
            FileIO.FileSystem.CopyDirectory(Path.Combine(varModule.gStartPath, "Welnemex 3000 Templates"), templates, True)
            ProgramState.WhenFileDialogShown(Path.Combine(templates, "Draft Templates", "Essay.kes"))
            Dim doc = DirectCast(ProgramState.Bridge.CreateDraftFromTemplate(), frmChildDoc)
            Assert.True(doc.bIsUntitled)
            Assert.Contains("Introduction", doc.TextBox.Text)
        End Sub

        <Fact>
        Public Sub BrainstormViewShowsTheDraftAsADiagram()
            Dim doc = NewDraft("Plants need light.")
            modTopLevel.DoBrainstormViewClick()
            Assert.True(doc.ShowingDiagram())
            Assert.Equal(frmChildDoc.DOCVIEW.brainstorm, doc.GetDocView())
            modTopLevel.DoOutlineViewClick()
            Assert.True(doc.showingOutline)
        End Sub

        ''' <summary>Diagram data in a file that holds a class other than the concept map's own is not made: the draft gets a new map.</summary>
        <Fact>
        Public Sub DiagramDataOfAnotherClassIsNotRead()
            Dim doc = NewDraft("Plants need light.")
            Dim dat = Path.GetTempFileName()
            Using s = File.Create(dat)
                Call New Runtime.Serialization.Formatters.Binary.BinaryFormatter().Serialize(s, New OtherMap())
            End Using
            doc.DALNELIOFile.SetDiagram(dat, True)
            doc.LoadConceptMap()
            modTopLevel.DoBrainstormViewClick()
            Assert.IsType(Of BrainStormer.ConceptMap)(doc.Diagram.conceptMap)
        End Sub

        <Serializable>
        Private Class OtherMap
            Inherits BrainStormer.ConceptMap
        End Class

        <Fact>
        Public Sub CentreAlignmentAppliesToTheParagraph()
            Dim doc = NewDraft("A title")
            ProgramState.Bridge.ChangeAlignment(2)
            Assert.Equal(2S, CShort(doc.TextBox.Alignment))
            Assert.True(doc.boolDirty)
        End Sub

        <Fact>
        Public Sub YellowHighlighterMarksTheSelection()
            Dim doc = NewDraft("The cat sat.")
            doc.TextBox.SelStart = 4
            doc.TextBox.SelLength = 3
            ProgramState.Bridge.HighlightCommonCode(False, "&Yellow", Highlight.Colors.Yellow, Highlight.HighlightType.Highlight)
            doc.TextBox.SelStart = 4
            doc.TextBox.SelLength = 3
            Assert.Equal(ColorTranslator.FromOle(viewerModule.GetColor(14)).ToArgb(), doc.TextBox.FontBackColor.ToArgb())
            Assert.True(doc.boolDirty)
        End Sub

        <Fact>
        Public Sub FootnoteIsAnchoredAtTheSelectedWord()
            Dim doc = NewDraft("See the map.")
            doc.TextBox.SelStart = 8
            doc.TextBox.SelLength = 3
            ProgramState.Bridge.AddFootNote()
            Assert.Equal(1, doc.GetNumNotes())
            Assert.Equal(8, doc.GetNotePosition(1))
            Assert.True(Highlight.FootnoteIsOpen(doc.Tag))
        End Sub

        ''' <summary>Edit Bubble Note on a note's selected anchor opens that note and saving replaces it.</summary>
        <Fact>
        Public Sub EditBubbleNoteChangesTheNoteOfTheSelectedAnchor()
            Dim doc = NewDraft("See the map.")
            SelectWord(doc, "map")
            WriteBubbleNote("A drawing of land.")
            Highlight.SelectFootnote(doc.Tag, doc.GetNoteIdent(1), True) ' a click on the note's anchor
            Assert.Equal("A drawing of land.", WriteBubbleNote("A plan."))
            Assert.Equal(1, doc.GetNumNotes())
            Assert.Equal("A plan.", modBubbleNote.DecodeBubbleNote(doc.GetNoteText(1), "").strHelp)
        End Sub

        ''' <summary>Tools > Note > Edit Bubble Note, writing said in the editor; returns the text the editor opened with.</summary>
        Private Shared Function WriteBubbleNote(said As String) As String
            ProgramState.Bridge.AddBubbleNote()
            Dim edit = Application.OpenForms.OfType(Of frmTeacherNoteEdit)().Single()
            WriteBubbleNote = edit.txtMain.Text
            edit.txtMain.Text = said
            edit.cmdOK.PerformClick()
        End Function

        ''' <summary>A version 1 note with no question but a choice count, written again, still reads back.</summary>
        <Fact>
        Public Sub BubbleNoteWithoutAQuestionButWithChoicesReadsBackWhenWrittenAgain()
            Dim stored = modBubbleNote.DecodeBubbleNote("29830,1,0,12,0,2,0,2,0,0,4,6,0,0;Mapsa plan", "")
            Dim again = modBubbleNote.DecodeBubbleNote(modBubbleNote.EncodeBubbleNote(stored), "")
            Assert.NotNull(again)
            Assert.Equal("Maps", again.strKeyword)
            Assert.Equal("a plan", again.strHelp)
        End Sub

        ''' <summary>One click on a bubble note's anchor selects its note, one on plain text clears it.</summary>
        <Fact>
        Public Sub OneClickSelectsTheBubbleNoteOfTheAnchorClicked()
            Dim doc = NewDraft("See the map.")
            SelectWord(doc, "map")
            WriteBubbleNote("A plan.")
            Dim box = doc.TextBox.Controls.OfType(Of RichTextBox)().Single()
            For Each click In {(1, -1), (9, doc.GetNoteIdent(1)), (1, -1)} ' the character clicked, the note then selected
                Dim at = box.GetPositionFromCharIndex(click.Item1) + New Size(2, 4)
                For Each msg In {&H201, &H202} ' WM_LBUTTONDOWN, WM_LBUTTONUP
                    Press(box, msg, 1, at.X Or (at.Y << 16))
                Next
                Assert.Equal(click.Item2, varModule.gSelectedFootnoteID)
            Next
        End Sub

        ''' <summary>With the pen on, a word double-clicked at a line's end is coloured without the "." and line break after it.</summary>
        <Fact>
        Public Sub PenColoursTheBareWordDoubleClicked()
            Dim doc = NewDraft("They reached the summit." & vbCrLf & "From there")
            ProgramState.Bridge.HighlightCommonCode(False, "&Yellow", Highlight.Colors.Yellow, Highlight.HighlightType.Highlight)
            Try
                DoubleClick(doc, 19)
                Assert.True(ClickTimerDone(doc))
                Assert.True(ProgramState.Pump(Function() doc.TextBox.SelStart = 17)) ' the word coloured, the caret left at its start
                Dim yellow = ColorTranslator.FromOle(viewerModule.GetColor(14)).ToArgb()
                SelectWord(doc, "summit")
                Assert.Equal(yellow, doc.TextBox.FontBackColor.ToArgb())
                SelectWord(doc, ".")
                Assert.NotEqual(yellow, doc.TextBox.FontBackColor.ToArgb())
            Finally
                ProgramState.Bridge.HighlightCommonCode(True, "&Yellow", Highlight.Colors.Yellow, Highlight.HighlightType.Highlight)
            End Try
        End Sub

        ''' <summary>Copy is on at the release of a double click on a word, for Ctrl+C at once, and the word alone stays selected.</summary>
        <Fact>
        Public Sub CopyIsOnForTheWordDoubleClicked()
            Dim doc = NewDraft("red green blue")
            DoubleClick(doc, 6)
            Assert.True(StateModule.IsFeatureEnabled(ButtonFeature.EditCopy))
            Assert.True(ClickTimerDone(doc))
            Assert.Equal("green", doc.TextBox.SelText)
        End Sub

        ''' <summary>Double-clicks the character at charIndex in the document's text, with the mouse.</summary>
        Private Shared Sub DoubleClick(doc As frmChildDoc, charIndex As Integer)
            Application.DoEvents() ' the text laid out
            Dim box = doc.TextBox.Controls.OfType(Of RichTextBox)().Single()
            Dim at = box.GetPositionFromCharIndex(charIndex) + New Size(2, 4)
            For Each msg In {&H201, &H202, &H203, &H202} ' down, up, WM_LBUTTONDBLCLK, up
                Press(box, msg, 1, at.X Or (at.Y << 16))
            Next
        End Sub

        ''' <summary>Waits for the program's click timer, on which it acts on a double click (its own word selection and reading).</summary>
        Private Shared Function ClickTimerDone(doc As frmChildDoc) As Boolean
            Dim clicks = DirectCast(GetType(frmChildDoc).GetField("_fClickTimer", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(doc), Timer)
            Return ProgramState.Pump(Function() Not clicks.Enabled)
        End Function

        ''' <summary>Selects the first occurrence of word in the document's text.</summary>
        Private Shared Sub SelectWord(doc As frmChildDoc, word As String)
            doc.TextBox.SelStart = doc.TextBox.Text.IndexOf(word)
            doc.TextBox.SelLength = word.Length
        End Sub

        <Fact>
        Public Sub ExtractCopiesTheHighlightedWordsToANewDocument()
            Dim doc = NewDraft("The cat sat on the mat.")
            SelectWord(doc, "mat")
            ProgramState.Bridge.HighlightCommonCode(False, "&Yellow", Highlight.Colors.Yellow, Highlight.HighlightType.Highlight)
            ProgramState.WhenShown(Of frmExtract)(Sub(f) f.OKButton.PerformClick())
            Dim extract = DirectCast(ProgramState.Bridge.ExtractNotesAndHighlights(), frmChildDoc)
            Assert.NotSame(doc, extract)
            Assert.Contains("mat", extract.TextBox.Text)
            Assert.DoesNotContain("cat", extract.TextBox.Text)
        End Sub

        <Fact>
        Public Sub NoteSnippetsShowTheColumnNotesOfAFile()
            Dim doc = NewDraft("Roots take up water.")
            SelectWord(doc, "Roots")
            ProgramState.Bridge.HighlightCommonCode(False, "&Yellow", Highlight.Colors.Yellow, Highlight.HighlightType.Highlight)
            ' File > Extract > Highlights to Column Notes, then the notes saved under a name.
            ProgramState.WhenShown(Of frmExtractToColNote)(Sub(f)
                                                              ProgramState.WhenShown(Of frmNotePicker)(Sub(p) p.cmdOK.PerformClick()) ' a blank table
                                                              f.OKButton.PerformClick()
                                                          End Sub)
            ProgramState.Bridge.ExtractHighlightsToColNotes()
            Dim notes = ProgramState.UserFile("plants.k3c")
            ProgramState.WhenFileDialogShown(notes)
            modTopLevel.DoColumnNotesSaveAs()
            Assert.True(File.Exists(notes))
            ' Tools > Note Snippets on that file.
            ProgramState.WhenFileDialogShown(notes)
            ProgramState.Bridge.OpenNoteSnippets()
            Dim snippets = Cydeto.My.MyProject.Forms.frmNoteSnippet
            Assert.True(snippets.Visible)
            Dim shown As New List(Of String)
            Dim walk As Action(Of TreeNodeCollection) = Sub(nodes)
                                                            For Each n As TreeNode In nodes
                                                                shown.Add(n.Text)
                                                                walk(n.Nodes)
                                                            Next
                                                        End Sub
            walk(snippets.noteSnippetTree.Nodes)
            Assert.Contains(shown, Function(t) t.Contains("Roots"))
            snippets.Close()
        End Sub

        ''' <summary>Tools > Add or Edit Hyperlink... on word: a link to the web page url, Add.</summary>
        Private Shared Sub AddWebLink(doc As frmChildDoc, word As String, url As String)
            SelectWord(doc, word)
            ProgramState.WhenShown(Of frmHyperLink)(Sub(f)
                                                       f.rbLinkWebpage.Checked = True
                                                       f.tbLinkTo.Text = url
                                                       f.cmdAdd.PerformClick()
                                                   End Sub)
            ProgramState.Bridge.AddEditHyperLink()
        End Sub

        <Fact>
        Public Sub HyperlinkToAWebPageIsAddedAtTheSelection()
            Dim doc = NewDraft("Read the news today.")
            AddWebLink(doc, "news", "http://news.example.org/")
            Dim links = doc.DALNELIOFile.Marks("linksource")
            Assert.Equal(1, links.Count)
            Assert.Equal("*http://news.example.org/", links.Item(1).Destination)
        End Sub

        ''' <summary>Typed text, a link added on "two", "one" copied and pasted at the end: the first
        ''' undo takes away the paste and keeps the link, the second takes away the link.</summary>
        <Fact>
        Public Sub UndoAfterALinkTakesAwayTheLaterPasteFirst()
            Dim doc = NewDraft("")
            doc.TextBox.Controls.OfType(Of RichTextBox)().Single().SelectedText = "one two three" ' typed
            AddWebLink(doc, "two", "http://two.example.org/")
            SelectWord(doc, "one")
            ProgramState.Bridge.EditCopy()
            doc.TextBox.SelStart = doc.TextBox.TextLength
            ProgramState.Bridge.EditPaste()
            ProgramState.Bridge.EditUndo()
            Assert.Equal("one two three", doc.TextBox.Text)
            Assert.Equal(1, doc.DALNELIOFile.Marks("linksource").Count)
            ProgramState.Bridge.EditUndo()
            Assert.Equal(0, doc.DALNELIOFile.Marks("linksource").Count)
        End Sub

        ''' <summary>A link on the last word, then Edit > Undo: the word's last letter is plain
        ''' again too.</summary>
        <Fact>
        Public Sub UndoOfALinkOnTheLastWordTakesAwayTheWholeLink()
            Dim doc = NewDraft("one two three")
            AddWebLink(doc, "three", "http://three.example.org/")
            ProgramState.Bridge.EditUndo()
            doc.TextBox.SelStart = doc.TextBox.Text.IndexOf("three") + 4
            doc.TextBox.SelLength = 1
            Assert.Equal(0, doc.TextBox.HTag)
        End Sub

        ''' <summary>The dialog on a link, Modify with nothing changed, then the dialog on a plain word:
        ''' it adds a new link there, and the first link keeps its own target.</summary>
        <Fact>
        Public Sub AfterModifyingALinkTheDialogOnAPlainWordAddsANewOne()
            Dim doc = NewDraft("Read the news today.")
            AddWebLink(doc, "news", "http://news.example.org/")
            SelectWord(doc, "news")
            ProgramState.WhenShown(Of frmHyperLink)(Sub(f) f.cmdAdd.PerformClick())
            ProgramState.Bridge.AddEditHyperLink()
            AddWebLink(doc, "today", "http://today.example.org/")
            Dim links = doc.DALNELIOFile.Marks("linksource")
            Assert.Equal(2, links.Count)
            Assert.Equal("*http://news.example.org/", links.Item(1).Destination)
        End Sub

        ''' <summary>Edit > Bookmarks... on word: a bookmark of that name, Add, OK.</summary>
        Private Shared Sub AddBookmark(doc As frmChildDoc, word As String)
            SelectWord(doc, word)
            ProgramState.WhenShown(Of frmBookmarks)(Sub(f)
                                                       f.Bookmark.Text = word
                                                       f.cmdAdd.PerformClick()
                                                       f.OKButton.PerformClick()
                                                   End Sub)
            ProgramState.Bridge.HandleBookmarks()
        End Sub

        ''' <summary>Two places linked to, then Modify on the first link without Select...: it keeps
        ''' its target, not the place picked last.</summary>
        <Fact>
        Public Sub ModifyingAnInternalLinkWithoutSelectKeepsItsTarget()
            Dim doc = NewDraft("Alpha begins. Read beta, then gamma or delta.")
            AddBookmark(doc, "Alpha")
            AddBookmark(doc, "beta")
            For Each link In {"gamma", "delta"}
                SelectWord(doc, link)
                ProgramState.WhenShown(Of frmHyperLink)(Sub(f)
                                                           f.rbLinkInternal.Checked = True
                                                           ProgramState.WhenShown(Of frmLocateInternalLink)(Sub(p)
                                                                                                               p.tvwBookMarks.SelectedNode = p.tvwBookMarks.Nodes(If(link = "gamma", 0, 1))
                                                                                                               p.cmdOK.PerformClick()
                                                                                                           End Sub)
                                                           f.cmdBrowse.PerformClick()
                                                           f.cmdAdd.PerformClick()
                                                       End Sub)
                ProgramState.Bridge.AddEditHyperLink()
            Next
            Dim gamma = doc.DALNELIOFile.Marks("linksource").Item(1)
            Dim target = gamma.Destination
            SelectWord(doc, "gamma")
            ProgramState.WhenShown(Of frmHyperLink)(Sub(f) f.cmdAdd.PerformClick())
            ProgramState.Bridge.AddEditHyperLink()
            Assert.Equal(target, gamma.Destination)
        End Sub

        ''' <summary>An internal link on a word of a picture page, Add without Select...: no link is
        ''' stored, as in text.</summary>
        <Fact>
        Public Sub InternalLinkOnAPictureWithoutSelectIsNotAdded()
            Dim doc = ReadingTests.ReadMenuTests.OpenPicture("Read the news today")
            doc.gSelectStartWord = 3
            doc.gSelectLength = 1
            ProgramState.WhenShown(Of frmHyperLink)(Sub(f)
                                                       f.rbLinkInternal.Checked = True
                                                       f.cmdAdd.PerformClick()
                                                   End Sub)
            ProgramState.Bridge.AddEditHyperLink()
            Assert.Equal(0, doc.DALNELIOFile.Marks("linksource").Count)
        End Sub

        <Fact>
        Public Sub BookmarkIsAddedWithItsName()
            Dim doc = NewDraft("Chapter one begins here.")
            ProgramState.WhenShown(Of frmBookmarks)(Sub(f)
                                                       f.Bookmark.Text = "Start"
                                                       f.cmdAdd.PerformClick()
                                                       f.OKButton.PerformClick()
                                                   End Sub)
            ProgramState.Bridge.HandleBookmarks()
            Assert.Equal(1, doc.DALNELIOFile.Bookmarks.Count)
            Assert.Equal("Start", doc.DALNELIOFile.Bookmarks(1).Description)
        End Sub

        <Fact>
        Public Sub BookmarkDeletedFromTheLastWordLeavesNoMarkInTheText()
            Dim doc = NewDraft("Chapter one")
            doc.TextBox.SelStart = 8 : doc.TextBox.SelLength = 3
            ProgramState.WhenShown(Of frmBookmarks)(Sub(f)
                                                       f.Bookmark.Text = "End"
                                                       f.cmdAdd.PerformClick()
                                                   End Sub)
            ProgramState.Bridge.HandleBookmarks()
            ProgramState.WhenShown(Of frmBookmarks)(Sub(f)
                                                       f.tvwBookMarks.SelectedNode = f.tvwBookMarks.Nodes(0)
                                                       f.Delete.PerformClick()
                                                       f.OKButton.PerformClick()
                                                   End Sub)
            ProgramState.Bridge.HandleBookmarks()
            Assert.Equal(0, doc.DALNELIOFile.Bookmarks.Count)
            For i = 0 To doc.TextBox.TextLength - 1
                doc.TextBox.SelStart = i : doc.TextBox.SelLength = 1
                Assert.Equal(0, doc.TextBox.HTag)
            Next
        End Sub

        <Fact>
        Public Sub NewColumnNotesOpenBesideTheDocument()
            Dim doc = NewDraft("Notes on plants.")
            ProgramState.Bridge.CreateNewColumnNotes()
            Assert.True(doc.gColumnNoteOpened)
            Assert.NotNull(doc.notedata)
        End Sub

        ''' <summary>Right click in column notes, Hide the Third Column, then Show it: the three
        ''' columns come back with every word, and the notes saved keep them.</summary>
        <Fact>
        Public Sub HidingThenShowingTheThirdColumnKeepsEveryWord()
            Dim doc = NewDraft("Fruit.")
            ProgramState.Bridge.CreateNewColumnNotes()
            Dim words = {"apple", "red fruit", "sweet"}
            For cell = 0 To 2
                ATX45API.ATX_SETCURTABLEROW(doc.noteTextBox, 0, cell, 0)
                doc.noteTextBox.SelText = words(cell)
            Next
            modContextMenus.mnuHideShowCol.PerformClick()
            Assert.Equal("apple" & vbTab & "red fruit", doc.noteTextBox.Text.Split({vbCrLf}, StringSplitOptions.None)(0))
            modContextMenus.mnuHideShowCol.PerformClick()
            Assert.Equal(String.Join(vbTab, words), doc.noteTextBox.Text.Split({vbCrLf}, StringSplitOptions.None)(0))
            Dim notes = ProgramState.UserFile("fruit.k3c")
            ProgramState.WhenFileDialogShown(notes)
            modTopLevel.DoColumnNotesSaveAs()
            Assert.Contains("<MainIdea>apple</MainIdea><SubIdea>red fruit</SubIdea><Others>sweet</Others>", File.ReadAllText(notes))
        End Sub

        ''' <summary>Column notes opened from a file (Tools > Column Notes > Open) keep the focus as
        ''' the table's own, so the first right click shows the table's items.</summary>
        <Fact>
        Public Sub ColumnNotesOpenedFromAFileHaveTheTablesRightClickItems()
            ProgramState.MainWindow()
            ProgramState.WhenFileDialogShown(ProgramState.UserFile("opened.k3c", "<?xml version=""1.0""?><!--Welnemex 3000 Column Notes File--><ColumnNote><Colnames><Name0>Term</Name0><Name1>Definition</Name1><Name2>Notes</Name2></Colnames><Colnum>3</Colnum><ColnoteRatio>0.35</ColnoteRatio><Colwidth><Width0>0.2</Width0><Width1>0.6666666</Width1><Width2>1</Width2></Colwidth><Ideas><Idea1><MainIdea>apple</MainIdea><SubIdea>fruit</SubIdea><Others>red</Others></Idea1></Ideas></ColumnNote>"))
            ProgramState.Bridge.OpenColumnNotes()
            Assert.Contains("apple", captureModule.Document(fileModule.ActiveDocumentTag()).noteTextBox.Text)
            Assert.True(varModule.gColumnNoteGetFocus AndAlso varModule.gHideShowThirdCol)
        End Sub

        ''' <summary>A column header holding "&amp;" is saved and read back as typed, not as the
        ''' escaped text of the file.</summary>
        <Fact>
        Public Sub ColumnNoteHeaderWithAnAmpersandReadsBackAsTyped()
            ProgramState.MainWindow()
            Dim notes = ProgramState.UserFile("terms.k3c")
            Dim saved As New ColumnnoteFiles.ColumnNoteData()
            saved.HNames = {"Terms & Words", "Meaning", "Notes"}
            saved.WriteFile(notes)
            Dim opened As New ColumnnoteFiles.ColumnNoteData()
            opened.readFile(notes)
            Assert.Equal("Terms & Words", opened.HNames(0))
        End Sub

        <Fact>
        Public Sub BibliographyIsGeneratedFromTheEntries()
            Dim doc = NewDraft("My report.")
            ProgramState.Bridge.CreateNewBibliographyNotes()
            Assert.True(doc.gBibliographyNoteOpened)
            ' The new-entry dialog the menu opens beside the notes.
            ProgramState.WhenShown(Of frmBibliographyEntryDetail)(Sub(f)
                                                                     f._authorLastNameTextBox.Text = "Lee"
                                                                     f._authorFirstNameTextBox.Text = "Ann"
                                                                     f._addAuthorButton.PerformClick()
                                                                     f.Controls.Find("_resourceTitleTextBox", True).First().Text = "Growing Plants"
                                                                     f._okButton.PerformClick()
                                                                 End Sub)
            doc.AddOrOpenBibliograpyNote(True)
            ProgramState.Bridge.GenerateBibliography()
            Dim bibliography = captureModule.Document(fileModule.ActiveDocumentTag())
            Assert.NotSame(doc, bibliography)
            Assert.Contains("Lee, Ann", bibliography.TextBox.Text)
            Assert.Contains("Growing Plants", bibliography.TextBox.Text)
            ' The notes are kept in a file of their own (Tools > Bibliography Notes > Save As).
            doc.Activate()
            Dim notes = ProgramState.UserFile("sources.k3b")
            ProgramState.WhenFileDialogShown(notes)
            modTopLevel.DoSaveBibliographyNotesAs()
            Assert.True(File.Exists(notes))
        End Sub

        ''' <summary>A format file whose authors layout is a single spec ('{#}') repeats it for every author.</summary>
        <Fact>
        Public Sub BibliographyWithAOneSpecAuthorsLayoutListsEveryAuthor()
            NewDraft("")
            Dim mla = Path.Combine(varModule.GetAllUserAppDataK3000(), "BibliographyFormats", "MLA8.xml")
            Dim shipped = File.ReadAllText(mla)
            File.WriteAllText(mla, shipped.Replace("{0}~{#}~[, |, and ]", "{#}~[, |, and ]"))
            Try
                ProgramState.WhenFileDialogShown(ProgramState.UserFile("authors.k3b", "<?xml version=""1.0""?><Entries><Entry><FormatType>MLA8</FormatType><Authors><Author><FirstName>Ann</FirstName><LastName>Lee</LastName></Author><Author><FirstName>Bea</FirstName><LastName>Kim</LastName></Author></Authors><Containers><Container><ContainerNumber>0</ContainerNumber><ResourceTitle>Growing Plants</ResourceTitle><ResourceType>BOOK</ResourceType></Container></Containers></Entry></Entries>"))
                ProgramState.Bridge.OpenExistingBibliographyNotes()
                ProgramState.Bridge.GenerateBibliography()
                Assert.Contains("Lee, Ann, and Bea Kim", captureModule.Document(fileModule.ActiveDocumentTag()).TextBox.Text)
            Finally
                File.WriteAllText(mla, shipped)
            End Try
        End Sub

        ''' <summary>Save As of unchanged bibliography notes writes the new file.</summary>
        <Fact>
        Public Sub BibliographyNotesSaveAsWritesTheNewFileWithNoChange()
            Dim doc = NewDraft("")
            ProgramState.Bridge.CreateNewBibliographyNotes()
            ProgramState.WhenShown(Of frmBibliographyEntryDetail)(Sub(f)
                                                                     f.Controls.Find("_resourceTitleTextBox", True).First().Text = "Growing Plants"
                                                                     f._okButton.PerformClick()
                                                                 End Sub)
            doc.AddOrOpenBibliograpyNote(True)
            ProgramState.WhenFileDialogShown(ProgramState.UserFile("first.k3b"))
            modTopLevel.DoSaveBibliographyNotesAs()
            Dim copy = ProgramState.UserFile("copy.k3b")
            ProgramState.WhenFileDialogShown(copy)
            modTopLevel.DoSaveBibliographyNotesAs()
            Assert.Contains("Growing Plants", File.ReadAllText(copy))
        End Sub

        ''' <summary>In the entry dialog an editor is changed by removing the name and adding
        ''' another; the edited copy then differs from the entry, so closing asks to keep it.</summary>
        <Fact>
        Public Sub ChangingAnEditorOfABibliographyEntryIsAChange()
            Dim entry As New BibliographyEntry()
            entry.AddAuthor("Ann", "", "Lee", "", True)
            Dim working = DirectCast(entry.Clone(), BibliographyEntry)
            Assert.True(entry.Equals(working))
            working.RemoveAuthor(working.Editors(0).Display)
            working.AddAuthor("Bea", "", "Lee", "", True)
            Assert.False(entry.Equals(working))
        End Sub

        ''' <summary>A date entered as a day span and then switched to the standard format is stored without the end day.</summary>
        <Fact>
        Public Sub BibliographyDateSwitchedFromADaySpanIsStoredWithoutTheEndDay()
            ProgramState.MainWindow()
            Using dateControl As New ReferenceDateEntryControl()
                dateControl.SetDate("2020031015", ReferenceDateEntryControl.DAY_SPAN_DATE_FORMAT)
                dateControl._entryFormatComboBox.SelectedItem = ReferenceDateEntryControl.STANDARD_DATE_FORMAT
                Dim stored = "", format = ""
                Assert.Equal("True", dateControl.ValidateAndGetControlValue(stored, format))
                Assert.Equal(ReferenceDateEntryControl.STANDARD_DATE_FORMAT, format)
                Assert.Equal("20200310", stored)
            End Using
        End Sub

        ''' <summary>A right click in bibliography notes opened beside a draft already read shows the notes' menu, not suggestions for the draft's "owly" at that offset.</summary>
        <Fact>
        Public Sub RightClickInTheBibliographyNotesShowsTheirMenu()
            Dim doc = NewDraft("The big rocks move slowly downhill.")
            Reading.AssureReadingString(doc.Tag) ' as reading the draft leaves it
            ProgramState.WhenFileDialogShown(ProgramState.UserFile("sources.k3b", "<?xml version=""1.0""?><Entries><Entry><FormatType>MLA8</FormatType><Containers><Container><ContainerNumber>0</ContainerNumber><ResourceTitle>Growing Plants</ResourceTitle><ResourceType>BOOK</ResourceType></Container></Containers></Entry></Entries>"))
            ProgramState.Bridge.OpenExistingBibliographyNotes()
            Application.DoEvents()
            Dim box = doc.bibliographyNoteTextBox.Controls.OfType(Of RichTextBox)().Single()
            Dim at = box.GetPositionFromCharIndex(doc.TextBox1.Text.IndexOf("owly")) + New Size(2, 4)
            For Each msg In {&H204, &H205} ' WM_RBUTTONDOWN, WM_RBUTTONUP
                Press(box, msg, 2, at.X Or (at.Y << 16))
            Next
            Dim corrections = modContextMenus.cmsCorrections.Visible
            modContextMenus.cmsCorrections.Close()
            modContextMenus.cmsGeneral.Close()
            Assert.False(corrections)
            Assert.True(modContextMenus.mnuAddBibliographyRow.Available)
        End Sub

        ''' <summary>A suggestion chosen from the right-click spelling menu replaces the word clicked, not text at the start.</summary>
        <Fact>
        Public Sub ASuggestionFromTheRightClickMenuReplacesTheWordClicked()
            Dim doc = NewDraft("The big rokcs fell.")
            ChooseSuggestion(doc, doc.TextBox.Text.IndexOf("rokcs") + 2, "rocks")
            Assert.Equal("The big rocks fell.", doc.TextBox.Text)
        End Sub

        ''' <summary>Right-clicks the draft's text at the character given and chooses the suggestion from the spelling menu.</summary>
        Private Shared Sub ChooseSuggestion(doc As frmChildDoc, index As Integer, suggestion As String)
            Application.DoEvents() ' the text laid out
            Dim box = doc.TextBox.Controls.OfType(Of RichTextBox)().Single()
            Dim at = box.GetPositionFromCharIndex(index) + New Size(2, 4)
            For Each msg In {&H204, &H205} ' WM_RBUTTONDOWN, WM_RBUTTONUP
                Press(box, msg, 2, at.X Or (at.Y << 16))
            Next
            modContextMenus.cmsCorrections.Items.OfType(Of ToolStripMenuItem)().First(Function(i) i.Text = suggestion).PerformClick()
            modContextMenus.cmsCorrections.Close()
        End Sub

        ''' <summary>After a Spell Check of a brainstorm, a suggestion from a draft's right-click menu replaces the draft's word, not the topic's.</summary>
        <Fact>
        Public Sub ASuggestionFromTheRightClickMenuAfterABrainstormsSpellCheckGoesToTheDraft()
            ProgramState.MainWindow()
            Dim brainstorm = DirectCast(ProgramState.Bridge.CreateBlankBrainStorm(), frmChildDoc)
            Dim topic = brainstorm.Diagram.conceptMap.Nodes(0)
            topic.Caption = "Animuls"
            Try
                ProgramState.WhenShown(Of frmCorrectSpell)(Sub(f) f.DoneButton.PerformClick(), Function(f) f.ReplaceList.Items.Count > 0)
                ProgramState.Bridge.CheckSpelling()
                Dim doc = DirectCast(ProgramState.Bridge.CreateBlankDraft(), frmChildDoc)
                doc.TextBox.Text = "The hous was red."
                ChooseSuggestion(doc, 5, "house")
                Assert.Equal("The house was red.", doc.TextBox.Text)
                Assert.Contains("Animuls", topic.Caption)
            Finally
                varModule.gSkipCloseWarning = True ' the check leaves the topic in edit; the brainstorm closes unasked
                brainstorm.Close()
            End Try
        End Sub

        ''' <summary>Replace Permanently of a word the corrections list holds, in a newly opened Replace dialog, keeps the correction there.</summary>
        <Fact>
        Public Sub ReplacePermanentlyKeepsACorrectionAlreadyInTheList()
            NewDraft("I saw teh cat.")
            For Each replacement In {"the", "thee"}
                ProgramState.Bridge.ReplaceText() ' Edit > Find > Replace...
                Dim dlg = Application.OpenForms.OfType(Of frmReplace)().Single()
                dlg.txtSearch.Text = "teh"
                dlg.txtReplace.Text = replacement
                dlg.cmdReplacePerm.PerformClick()
                dlg.Close()
            Next
            Assert.Contains("teh" & vbTab & "the" & vbTab, File.ReadAllText(OCR.GetCorrectionFile(varModule.gScanLanguages).Replace("\"c, "/"c)))
        End Sub


        <Fact>
        Public Sub FloatingWordListsShowTheListChosen()
            NewDraft("")
            Dim list = Path.Combine(varModule.gStartPath, "Common Files", "Academic Vocabulary.kwl")
            ' Tools > Floating Word Lists, then its Edit button: the first list is the one named.
            ProgramState.WhenShown(Of frmEditWordLists)(Sub(f)
                                                            f.Controls.OfType(Of TextBox)().Single(Function(t) t.TabIndex = 0).Text = list
                                                            f.cmdOK.PerformClick()
                                                        End Sub)
            ProgramState.Bridge.FloatingWordLists()
            Dim lists = Cydeto.My.MyProject.Forms.frmFloatingWL
            lists.cmdEditWL.PerformClick()
            Assert.True(lists.Visible)
            Assert.StartsWith("Academic Vocabulary", lists.floatWLTab.TabPages.Cast(Of TabPage)().Single().Text)
            ProgramState.Bridge.FloatingWordLists()
            Assert.False(lists.Visible)
        End Sub

        ''' <summary>A key or mouse button as the device delivers it to a control (at the point packed in at): its message, to the control's own handling.</summary>
        Friend Shared Sub Press(box As Control, msg As Integer, key As Integer, Optional at As Integer = 0)
            GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(box, {Message.Create(box.Handle, msg, New IntPtr(key), New IntPtr(at))})
            Application.DoEvents()
        End Sub

        <Fact>
        Public Sub WordPredictionSuggestsWordsAsTheUserTypesAndInsertsTheOneChosen()
            Dim doc = NewDraft("")
            ProgramState.Bridge.WordPrediction()
            Try
                Dim box = doc.TextBox.Controls.OfType(Of RichTextBox)().Single()
                For Each c In "A wo"
                    Press(box, &H102, AscW(c)) ' WM_CHAR
                Next
                Dim list = Application.OpenForms.OfType(Of WordPredictionSuggestionControl.WordPredictionSuggestions)().Single()
                Dim words = list.Controls.OfType(Of ListBox)().Single()
                Assert.True(list.Visible)
                Assert.Equal({"word", "would", "work", "world"}, words.Items.Cast(Of String)().Take(4).ToArray())
                ' Down moves into the list; Enter takes the word selected there.
                Press(box, &H100, Keys.Down) ' WM_KEYDOWN
                words.SelectedIndex = 1
                Press(words, &H100, Keys.Enter)
                Assert.StartsWith("A would", doc.TextBox.Text)
            Finally
                ProgramState.Bridge.WordPrediction()
            End Try
        End Sub

        <Fact>
        Public Sub CancelAfterDeleteAllKeepsTheWordPredictionList()
            NewDraft("")
            Dim words As Integer = -1
            ProgramState.WhenShown(Of frmWPListMgr)(Sub(f)
                                                       words = WPModule.KWordPredictionEngine.WordCount()
                                                       f.DeleteAllButton.PerformClick()
                                                       f.CancelButton_Renamed.PerformClick()
                                                   End Sub)
            Cydeto.My.MyProject.Forms.frmWPListMgr.ShowDialog()
            Assert.True(words > 0)
            Assert.Equal(words, WPModule.KWordPredictionEngine.WordCount())
        End Sub

        <Fact>
        Public Sub SpeechToTextTypesWhatIsDictatedIntoTheDraft()
            Dim doc = NewDraft("")
            ' The microphone is the stand-in's dictation folder; each file put there is a phrase heard.
            Dim dictation = ProgramState.UserFile("Dictation")
            Environment.SetEnvironmentVariable("WELNEMEX_DICTATION_FOLDER", dictation)
            viewerModule.SttCommand(True)
            Try
                File.WriteAllText(Path.Combine(dictation, "phrase1.txt"), "plants need light")
                Assert.True(ProgramState.Pump(Function() doc.TextBox.Text.Contains("lants need light")))
            Finally
                viewerModule.SttCommand(False)
            End Try
        End Sub

        <Fact>
        Public Sub ReviewShowsTheChecklistBesideTheDraftAndGoesBack()
            Dim doc = NewDraft("A draft to check.")
            modTopLevel.DoReviewChecklistClick()
            Assert.True(doc.IsSubDocument)
            Assert.Equal(SubDocumentType.ReviewDocument, doc.SubDocumentType)
            modTopLevel.DoReviewChecklistClick()
            Assert.False(doc.IsSubDocument)
        End Sub

        ''' <summary>Delete on the empty line below the last topic of a new outline removes nothing.</summary>
        <Fact>
        Public Sub OutlineDeleteOnTheEmptyLineBelowTheTopicsKeepsThem()
            ProgramState.MainWindow()
            Dim pal = DirectCast(ProgramState.Bridge.CreateBlankOutline(), frmChildDoc).outlinePalNew
            pal.DoTopicClick()
            pal.OutLineTextBox.CurPar = pal.OutLineTextBox.numParagraphs - 1
            pal.DoDeleteClick()
            Assert.Equal(2, pal.conMap.Nodes.Count)
        End Sub

        ''' <summary>Delete on the empty line below the last topic, in the older outline palette too:
        ''' nothing is removed.</summary>
        <Fact>
        Public Sub OlderOutlineDeleteOnTheEmptyLineBelowTheTopicsKeepsThem()
            ProgramState.MainWindow()
            Dim outline = DirectCast(ProgramState.Bridge.CreateBlankOutline(), frmChildDoc).outlinePalNew
            outline.DoTopicClick()
            Dim older As New frmOutlinePal With {.conMap = outline.conMap, .OutLineTextBox = outline.OutLineTextBox, .outlineCMUndo = outline.outlineCMUndo}
            older.OutLineTextBox.CurPar = older.OutLineTextBox.numParagraphs - 1
            older.DoDeleteClick()
            Assert.Equal(2, older.conMap.Nodes.Count)
        End Sub

        ''' <summary>Note on a topic whose note is shown hides it and leaves the caret on the topic; pressed
        ''' again, it shows the note with the caret in it. Both outline palettes.</summary>
        <Fact>
        Public Sub OutlineNoteHidesTheNoteFromItsTopicAndShowsItWithTheCaretInside()
            ProgramState.MainWindow()
            Dim outline = DirectCast(ProgramState.Bridge.CreateBlankOutline(), frmChildDoc).outlinePalNew
            outline.DoNoteClick() ' the topic's new note, below it
            Dim older As New frmOutlinePal With {.conMap = outline.conMap, .OutLineTextBox = outline.OutLineTextBox, .outlineCMUndo = outline.outlineCMUndo}
            For Each pal In New Object() {outline, older}
                pal.OutLineTextBox.CurPar = 0
                pal.DoNoteClick()
                Assert.Equal(0, CInt(pal.OutLineTextBox.CurPar))
                pal.DoNoteClick()
                Assert.Equal(1, CInt(pal.OutLineTextBox.CurPar))
            Next
        End Sub
    End Class

End Namespace
