Option Strict Off
Option Explicit On

Partial Friend Class frmVocabularyLists

    ''' <summary>The files of the lists ticked in Set Up Word Lists (the loaded ones).</summary>
    Public Shared Function VLTickedListPaths() As List(Of String)
        ' The loaded lists are the first nLists entries of vocabularyLists, and their paths come
        ' back in that order.
        Dim paths As New List(Of String)
        For i As Integer = 0 To nLists - 1
            paths.Add(vocabularyLists(i).path)
        Next
        Return paths
    End Function

    ' Words of a text: letters and digits, with inner apostrophes or hyphens.
    Private Shared ReadOnly WordPattern As New System.Text.RegularExpressions.Regex("[\p{L}\p{N}]+(?:['’-][\p{L}\p{N}]+)*")

    ''' <summary>
    ''' Highlights, in colour HighlightColor, every word of the active document that the vocabulary
    ''' list holds (in text, or on the shown page image). Escape (vocabularyHighlightInterrupt) stops it.
    ''' </summary>
    Private Sub highlightWords(ByVal listName As String, ByVal HighlightColor As Short)
        ' Any error jumps to ErrHandler, which resets the highlighting flag and the pointers.
        On Error GoTo ErrHandler
        Dim tag As Short = ActiveDocumentTag()
        ' With no active document or no engine nothing is changed, not even the flags.
        If tag <= 0 OrElse KWordPredictionEngine Is Nothing Then Exit Sub
        Dim help As String = ""
        vocabHighlighting = True
        highlightInterrupted = False
        WaitPointers()
        With Document(tag)
            If .IsDisplayingText() Then
                Dim tb As AxATX45Lib.AxATX45 = .TextBox
                ' The user's selection is saved because each highlight works by selecting the
                ' word; it is restored after the loop, also after an interrupt.
                Dim selStart As Integer = tb.SelStart
                Dim selLength As Integer = tb.SelLength
                Dim n As Integer = 0
                ' Matches are whole words such as "don't" or "well-known"; in "x--y" the double
                ' hyphen splits it into "x" and "y".
                For Each m As System.Text.RegularExpressions.Match In WordPattern.Matches(tb.Text)
                    ' GetWordDescription's result serves as the test that the list holds the word;
                    ' the description itself goes unused.
                    If KWordPredictionEngine.GetWordDescription(listName, m.Value, help) Then
                        tb.SelLength = 0
                        tb.SelStart = m.Index
                        tb.SelLength = m.Length
                        DoHighlight(tag, HighlightColor, Highlight.HighlightType.Highlight, False)
                    End If
                    n += 1
                    ' Every 50 words pending events are handled, so Escape can set
                    ' highlightInterrupted, which is checked after each word.
                    If n Mod 50 = 0 Then Application.DoEvents()
                    If highlightInterrupted Then Exit For
                Next
                tb.SelLength = 0
                tb.SelStart = selStart
                tb.SelLength = selLength
            ElseIf .NumOcrPage > 0 Then
                Dim page As Object = OcrPage(.NumOcrPage)
                Dim nWords As Integer = VirWordCount(tag, page)
                For i As Integer = 1 To nWords
                    ' OCR words are numbered from 1; each is trimmed and only its first pattern
                    ' match is tested, e.g. "word," is looked up as "word".
                    Dim w As String = Trim(VirGetWordN(tag, page, CShort(i)).text)
                    Dim m As System.Text.RegularExpressions.Match = WordPattern.Match(If(w, ""))
                    If m.Success AndAlso KWordPredictionEngine.GetWordDescription(listName, m.Value, help) Then
                        ' The word is selected on the page image by its number before DoHighlight
                        ' applies the colour.
                        SetImageSelection(tag, i, 1)
                        DoHighlight(tag, HighlightColor, Highlight.HighlightType.Highlight, False)
                    End If
                    If i Mod 50 = 0 Then Application.DoEvents()
                    If highlightInterrupted Then Exit For
                Next
            End If
        End With
        vocabHighlighting = False
        ActivePointers()
        Exit Sub
ErrHandler:
        vocabHighlighting = False
        ActivePointers()
        Assert(False, "frmVocabularyLists::highlightWords()")
    End Sub

End Class
