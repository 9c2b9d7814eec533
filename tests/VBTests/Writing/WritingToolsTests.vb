Imports System.Windows.Forms
Imports Cydeto
Imports Xunit

Namespace WritingTests

    ''' <summary>
    ''' Writing tools run through the program's own code on a text document: a word
    ''' look-up, superscript from the keyboard, highlights to a vocabulary study guide.
    ''' </summary>
    <Collection("WinForms")>
    Public Class WritingToolsTests
        Implements IDisposable

        Private ReadOnly doc As New frmChildDoc()

        Public Sub New()
            ProgramState.MainWindow()
            varModule.bPreventGUIUpdates = True
            ' Document 1 is the active one (the fallback of ActiveDocumentTag with no MDI parent).
            doc.Tag = 1
            captureModule.Document = New frmChildDoc(1) {}
            captureModule.Document(1) = doc
            captureModule.DocState = New FormState(1) {}
            fileModule.nDisabledChildTag = 1
            doc.TextBox = doc.TextBox1
            doc.DocEditingEnabled = True
            doc.TextBox1.FText = "{\rtf1\ansi{\fonttbl{\f0 Arial;}}\f0\fs24 The happy dog jumped.}"
            If varModule.frmStartupControls1 Is Nothing Then varModule.frmStartupControls1 = New frmStartUpControls()
            If modContextMenus.cmsGeneral Is Nothing Then modContextMenus.InitializeContextMenus()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            fileModule.nDisabledChildTag = 0
            captureModule.Document = Nothing
            captureModule.DocState = Nothing
            doc.Dispose()
        End Sub

        Private Sub SelectWord(word As String)
            doc.TextBox1.SelStart = doc.TextBox1.Text.IndexOf(word)
            doc.TextBox1.SelLength = word.Length
        End Sub

        ''' <summary>A definition rendered from the dictionary's tokens (with their fonts and sizes)
        ''' goes into its own page; the document whose word is looked up keeps its formats, also
        ''' when its window is activated again with the word still selected (its layout then sets
        ''' the writing font, here not the document's).</summary>
        <Fact>
        Public Sub LookingUpAWordLeavesTheDocumentAsItWas()
            doc.TextBox1.FText = "{\rtf1\ansi{\fonttbl{\f0 Times New Roman;}}\f0\fs40 The happy dog jumped.}"
            SelectWord("happy")
            Dim before = doc.TextBox1.FText
            Dim definition As String = ""
            Assert.True(LexicalModule.LookupWordForReadTheWeb("happy", definition, CShort(eLangEngn.SPANISH)))
            Assert.Contains("pleasure", definition)
            Dim font = varModule.gFontName, size = varModule.gFontSize
            varModule.gFontName = "Arial" : varModule.gFontSize = 12
            Try
                doc.HandleActivation()
            Finally
                varModule.gFontName = font : varModule.gFontSize = size
            End Try
            Assert.Equal(before, doc.TextBox1.FText)
        End Sub

        ''' <summary>Ctrl+Shift+= raises the selection by its font size, which the saved RTF keeps
        ''' in half-points; Ctrl+= lowers it.</summary>
        <Fact>
        Public Sub CtrlShiftEqualsRaisesTheSelectionByItsFontSize()
            SelectWord("dog")
            varModule.frmStartupControls1.KeyCap.ReportKeyDown(Keys.Oemplus, 3)
            Assert.Equal(12, doc.TextBox1.FontSubSup)
            Assert.Contains("\up24 dog", doc.TextBox1.FText)
            SelectWord("happy")
            varModule.frmStartupControls1.KeyCap.ReportKeyDown(Keys.Oemplus, 2)
            Assert.Contains("\dn24 happy", doc.TextBox1.FText)
        End Sub

        ''' <summary>Highlights of a text document extracted to a vocabulary study guide take the
        ''' vocabulary headers, each word on a row of its own, whole where it ends its line.</summary>
        <Fact>
        Public Sub HighlightsOfTextGoToAVocabularyStudyGuide()
            doc.TextBox1.FText = "{\rtf1\ansi{\fonttbl{\f0 Arial;}}\f0\fs24 My Title Page\par Big Heading\par First paragraph with bold and italic and under text.\par Second paragraph.\par}"
            SelectWord("Heading")
            doc.TextBox1.FontBackColor = ColorTranslator.FromOle(viewerModule.GetColor(14))
            doc.TextBox1.SelStart = doc.TextBox1.Text.LastIndexOf("paragraph")
            doc.TextBox1.SelLength = 9
            doc.TextBox1.FontBackColor = ColorTranslator.FromOle(viewerModule.GetColor(14))
            doc.notedata = New ColumnnoteFiles.ColumnNoteData() With {.cNumber = 3}
            For i = 0 To 2
                doc.colHeaderLabel(i) = New Label()
            Next
            doc.noteTextBox.InsertTable(60, 3)
            varModule.gExtractTo = 2
            Try
                Assert.Equal(2, Highlight.ExtractTextHighlightsColumnNote(1))
            Finally
                varModule.gExtractTo = 0
            End Try
            Assert.Equal(LocaleModule.GetMsg(10464), doc.colHeaderLabel(0).Text)
            Dim rows = doc.noteTextBox.Text.Split({vbCrLf}, StringSplitOptions.None)
            Assert.Equal("Heading", rows(0).Split(vbTab(0))(0))
            Assert.Equal("paragraph", rows(1).Split(vbTab(0))(0))
        End Sub

        ''' <summary>On a picture, a language tagged inside a longer tag folds into it; the outer
        ''' tag and the tag after it keep their places and languages.</summary>
        <Fact>
        Public Sub ALanguageTagInsideAnotherKeepsTheTagsAroundIt()
            OCR.VirInvalidate()
            Highlight.AddImageLangTags(1S, 1, 10, 9S)
            Highlight.AddImageLangTags(1S, 20, 5, 12S)
            Highlight.AddImageLangTags(1S, 4, 3, 10S)
            Assert.Equal(2, doc.GetNumLangTags())
            Assert.Equal({1, 10, 9}, {doc.GetLangTagStart(1), doc.GetLangTagLength(1), doc.GetLangTagLanguage(1)})
            Assert.Equal({20, 5, 12}, {doc.GetLangTagStart(2), doc.GetLangTagLength(2), doc.GetLangTagLanguage(2)})
        End Sub

        ''' <summary>Spell Word on a selected Korean word (code points above 32767) opens the
        ''' dialog with that word to spell.</summary>
        <Fact>
        Public Sub SpellWordTakesAKoreanWord()
            doc.TextBox1.FText = "{\rtf1\ansi{\fonttbl{\f0 Arial;}}\f0\fs24 The \u-10916?\u-20992? dog.}"
            SelectWord(ChrW(&HD55C) & ChrW(&HAE00))
            Dim f = Cydeto.My.MyProject.Forms.frmSpelling
            Try
                f.Show()
                Assert.Equal(ChrW(&HD55C) & ChrW(&HAE00), f.WordBox.Text)
            Finally
                ttsModule.TTSshutup()
                f.Close()
            End Try
        End Sub
    End Class

End Namespace
