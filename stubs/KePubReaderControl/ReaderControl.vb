' Stand-in for the KePubReaderControl EPUB reader control (KePubReaderControl.ReaderControl), written
' from 004's callers. The real control shows the book through a local web server; this one shows the
' book's text in a read-only RichTextBox, chapter after chapter. When speech reaches bookmark n,
' word n (counted from where the caret stood when reading began) is highlighted and MagnifyReadWord
' is raised; when speech stops, ReadingStopped is raised. Next/PreviousPage move by chapter.
Imports System.Text.RegularExpressions

Namespace KePubReaderControl

    Public Enum ReadingMode
        Continuous = 0
        SelfPaced = 1
        WordByWord = 2
        TestReading = 3
        ListenAndRead = 4
    End Enum

    Public Enum ReadingUnit
        Word = 0
        Phrase = 1
        Line = 2
        Sentence = 3
        Paragraph = 4
        Heading = 5
        Highlight = 6
        Language = 7
    End Enum

    Public Class DiagnosticMessageEventArgs
        Inherits EventArgs
        Public ReadOnly Property Message As String

        Public Sub New(ByVal message As String)
            Me.Message = message
        End Sub
    End Class

    Public Class MagnifyReadWordEventArgs
        Inherits EventArgs
        Public ReadOnly Property ReadWord As String

        Public Sub New(ByVal readWord As String)
            Me.ReadWord = readWord
        End Sub
    End Class

    ''' <summary>The host's reading mode and unit numbers (same order as these enums) as the reader's values.</summary>
    Public Module ReadingConversions
        Public Function TranslateReadingModeToKePubReaderReadingMode(ByVal mode As Integer) As ReadingMode
            Return If([Enum].IsDefined(GetType(ReadingMode), mode), CType(mode, ReadingMode), ReadingMode.Continuous)
        End Function

        Public Function TranslateReadingUnitToKePubReaderReadingUnit(ByVal unit As Integer) As ReadingUnit
            Return If([Enum].IsDefined(GetType(ReadingUnit), unit), CType(unit, ReadingUnit), ReadingUnit.Word)
        End Function
    End Module

    ''' <summary>The real library starts a small web server for its pages; the text view needs none.</summary>
    Public Module EPubWebServerModule
        Public Sub InitializeEPubWebServer(ByVal rootFolder As String, ByVal logEvents As Boolean, ByVal logger As Object)
        End Sub
    End Module

    Public Class ReaderControl
        Inherits UserControl

        Public Event ReadingStopped As EventHandler
        Public Event DiagnosticMessage As EventHandler(Of DiagnosticMessageEventArgs)
        Public Event MagnifyReadWord As EventHandler(Of MagnifyReadWordEventArgs)

        Private ReadOnly _view As New RichTextBox With {.ReadOnly = True, .Dock = DockStyle.Fill, .BorderStyle = BorderStyle.None,
                                                       .BackColor = SystemColors.Window, .HideSelection = False}
        Private ReadOnly _baseSize As Single = 12.0!
        Private _chapters As New List(Of ChapterData)
        Private _chapterStarts As New List(Of Integer)
        Private _wordColor As Color = Color.Yellow
        Private _readStart As Integer = -1
        Private _lastWord As Tuple(Of Integer, Integer)

        Public Property DiagnosticMessagesEnabled As Boolean
        Public Property ReadingRef As Object
        Private ReadOnly _unit As ReadingUnit
        Private ReadOnly _mode As ReadingMode

        Public Sub New(ByVal serverFolder As String, ByVal unit As ReadingUnit, ByVal mode As ReadingMode,
                       ByVal mathVerbosity As Object, ByVal mathStyle As Object, ByVal arg6 As String, ByVal arg7 As String)
            _unit = unit
            _mode = mode
            _view.Font = New Font(FontFamily.GenericSerif, _baseSize)
            Controls.Add(_view)
        End Sub

        Public Sub PrepareForUse()
            Diagnostic("Reader ready")
        End Sub

        Public Sub ShutDown()
            _readStart = -1
            _lastWord = Nothing
        End Sub

        ''' <summary>Loads the text of the .epub file; a file that can't be read leaves the view empty.</summary>
        Public Sub LoadBook(ByVal fileName As String)
            Try
                _chapters = EpubText.ReadChapters(fileName)
            Catch ex As Exception
                _chapters = New List(Of ChapterData)
                Diagnostic("Cannot read " & fileName & ": " & ex.Message)
            End Try
            ' The RichTextBox keeps line ends as LF, so the view text and the chapter starts use LF.
            _chapterStarts = New List(Of Integer)
            Dim pos = 0
            For Each c In _chapters
                _chapterStarts.Add(pos)
                pos += c.ChapterText.Replace(vbCrLf, vbLf).Length + 2
            Next
            _view.Text = String.Join(vbLf & vbLf, _chapters.Select(Function(c) c.ChapterText.Replace(vbCrLf, vbLf)))
            _view.SelectionStart = 0
            Diagnostic("Loaded " & _chapters.Count & " chapters from " & fileName)
        End Sub

        ''' <summary>The whole book as text, chapters separated by an empty line.</summary>
        Public ReadOnly Property GetAllText As String
            Get
                Return String.Join(vbCrLf & vbCrLf, _chapters.Select(Function(c) c.ChapterText))
            End Get
        End Property

        Public Function GetAllTextByChapter() As List(Of ChapterData)
            Return New List(Of ChapterData)(_chapters)
        End Function

        Public Function GetCurrentlySelectedText() As String
            Return _view.SelectedText
        End Function

        ''' <summary>The selected text, or the word at the caret.</summary>
        Public Function GetCurrentlySelectedWord() As String
            If _view.SelectionLength > 0 Then Return _view.SelectedText.Trim()
            Dim w = WordAround(_view.Text, _view.SelectionStart)
            Return If(w Is Nothing, "", _view.Text.Substring(w.Item1, w.Item2))
        End Function

        Public Sub NextPage()
            Dim i = _chapterStarts.FindIndex(Function(s) s > _view.SelectionStart)
            If i >= 0 Then MoveCaretTo(_chapterStarts(i))
        End Sub

        Public Sub PreviousPage()
            Dim i = _chapterStarts.FindLastIndex(Function(s) s < _view.SelectionStart)
            If i >= 0 Then MoveCaretTo(_chapterStarts(i))
        End Sub

        Private Sub MoveCaretTo(ByVal pos As Integer)
            _view.SelectionLength = 0
            _view.SelectionStart = pos
            _view.ScrollToCaret()
        End Sub

        ''' <summary>percent of the normal text size (100 = normal).</summary>
        Public Sub SetFontSize(ByVal percent As Integer)
            If percent <= 0 Then Exit Sub
            _view.Font = New Font(_view.Font.FontFamily, _baseSize * percent / 100.0!)
        End Sub

        ''' <summary>Colours as the host gives them: an OLE colour number, "#rrggbb" or a colour name.</summary>
        Public Sub UpdateHighlightColors(ByVal phraseColor As String, ByVal sectionColor As String)
            _wordColor = ParseColor(phraseColor, _wordColor)
        End Sub

        Private Shared Function ParseColor(ByVal s As String, ByVal fallback As Color) As Color
            If String.IsNullOrEmpty(s) Then Return fallback
            Dim n As Integer
            If Integer.TryParse(s, n) Then Return ColorTranslator.FromOle(n)
            Try
                Return ColorTranslator.FromHtml(s)
            Catch ex As Exception
                Return fallback
            End Try
        End Function

        ''' <summary>Speech reached bookmark markNum: highlights that word and passes it on.</summary>
        Public Sub BookmarkEvent(ByVal markNum As Integer)
            If _readStart < 0 Then _readStart = _view.SelectionStart
            Dim matches = Regex.Matches(_view.Text.Substring(Math.Min(_readStart, _view.TextLength)), "\w[\w'’-]*")
            If markNum < 0 OrElse markNum >= matches.Count Then Exit Sub
            Dim m = matches(markNum)
            ClearHighlight()
            _lastWord = Tuple.Create(_readStart + m.Index, m.Length)
            _view.Select(_lastWord.Item1, _lastWord.Item2)
            _view.SelectionBackColor = _wordColor
            _view.ScrollToCaret()
            RaiseEvent MagnifyReadWord(Me, New MagnifyReadWordEventArgs(m.Value))
        End Sub

        Public Sub SpeechStoppedEvent()
            ClearHighlight()
            _readStart = -1
            RaiseEvent ReadingStopped(Me, EventArgs.Empty)
        End Sub

        Private Sub ClearHighlight()
            If _lastWord Is Nothing Then Exit Sub
            _view.Select(_lastWord.Item1, _lastWord.Item2)
            _view.SelectionBackColor = _view.BackColor
            _view.Select(_lastWord.Item1, 0)
            _lastWord = Nothing
        End Sub

        Private Shared Function WordAround(ByVal t As String, ByVal i As Integer) As Tuple(Of Integer, Integer)
            i = Math.Max(0, Math.Min(i, t.Length))
            Dim s = i, e = i
            While s > 0 AndAlso Char.IsLetterOrDigit(t(s - 1)) : s -= 1 : End While
            While e < t.Length AndAlso Char.IsLetterOrDigit(t(e)) : e += 1 : End While
            If e = s Then Return Nothing
            Return Tuple.Create(s, e - s)
        End Function

        Private Sub Diagnostic(ByVal message As String)
            If DiagnosticMessagesEnabled Then RaiseEvent DiagnosticMessage(Me, New DiagnosticMessageEventArgs(message))
        End Sub
    End Class

End Namespace
