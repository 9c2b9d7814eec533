Option Strict Off
Option Explicit On

''' <summary>
''' Sentence and paragraph bounds in the reading string FullPageStr. Positions are 1-based; an end
''' is the position just past the unit, so Mid(FullPageStr, begin, end - begin) is the unit.
''' </summary>
Partial Module Paragraph

    ' Marks that may follow a sentence's end mark and still belong to the sentence.
    Private ReadOnly SentenceClosingMarks As String = """')]}" & ChrW(&H201D) & ChrW(&H2019) & ChrW(&HBB)
    Private ReadOnly SentenceAbbreviations As String() = {"mr", "mrs", "ms", "dr", "st", "jr", "sr", "vs", "etc", "e.g", "i.e", "no", "fig"}

    Friend Function IsParagraphBreak(ByVal c As Char) As Boolean
        Return c = vbCr Or c = vbLf Or c = ChrW(12)
    End Function

    ''' <summary>0-based start of the paragraph holding index p (just after the previous line break).</summary>
    Friend Function ParagraphStartIn(ByVal text As String, ByVal p As Integer) As Integer
        Dim k As Integer = Math.Max(0, Math.Min(p, text.Length))
        While k > 0 AndAlso Not IsParagraphBreak(text(k - 1))
            k -= 1
        End While
        Return k
    End Function

    ''' <summary>0-based index just past the paragraph holding index p (its line break or the text's end).</summary>
    Friend Function ParagraphEndIn(ByVal text As String, ByVal p As Integer) As Integer
        Dim k As Integer = Math.Max(0, Math.Min(p, text.Length))
        While k < text.Length AndAlso Not IsParagraphBreak(text(k))
            k += 1
        End While
        Return k
    End Function

    ''' <summary>
    ''' 0-based index just past the sentence that starts at s: after . ! ? or an ellipsis (with any
    ''' closing quotes or brackets) followed by white space, or at the limit. "Dr." and single
    ''' capital initials do not end a sentence.
    ''' </summary>
    Friend Function SentenceEndIn(ByVal text As String, ByVal s As Integer, ByVal limit As Integer) As Integer
        Dim i As Integer = s
        While i < limit
            Dim c As Char = text(i)
            If c = "."c Or c = "!"c Or c = "?"c Or c = ChrW(&H2026) Then
                Dim e As Integer = i + 1
                While e < limit AndAlso SentenceClosingMarks.IndexOf(text(e)) >= 0
                    e += 1
                End While
                If e >= limit OrElse Char.IsWhiteSpace(text(e)) Then
                    If c <> "."c OrElse Not IsAbbreviationAt(text, s, i) Then Return e
                End If
            End If
            i += 1
        End While
        Return limit
    End Function

    Private Function IsAbbreviationAt(ByVal text As String, ByVal first As Integer, ByVal dotPos As Integer) As Boolean
        Dim s As Integer = dotPos
        While s > first AndAlso Not Char.IsWhiteSpace(text(s - 1))
            s -= 1
        End While
        If dotPos = s Then Return False
        Dim w As String = text.Substring(s, dotPos - s).ToLowerInvariant()
        If w.Length = 1 AndAlso Char.IsUpper(text(s)) Then Return True
        Return Array.IndexOf(SentenceAbbreviations, w) >= 0
    End Function

    ''' <summary>
    ''' 0-based bounds [s, e) of the sentence holding index p. The white space before a sentence
    ''' belongs to it; a paragraph start always starts a sentence.
    ''' </summary>
    Friend Sub SentenceBoundsIn(ByVal text As String, ByVal p As Integer, ByRef s As Integer, ByRef e As Integer)
        Dim ps As Integer = ParagraphStartIn(text, p)
        Dim pe As Integer = ParagraphEndIn(text, p)
        s = ps
        e = SentenceEndIn(text, s, pe)
        While e <= p AndAlso e < pe
            s = e
            e = SentenceEndIn(text, s, pe)
        End While
    End Sub

    Private Function SkipWhiteIn(ByVal text As String, ByVal k As Integer, ByVal limit As Integer) As Integer
        While k < limit AndAlso Char.IsWhiteSpace(text(k))
            k += 1
        End While
        Return k
    End Function

    ' 1-based position to a 0-based index inside the text.
    Private Function IndexFromPosition(ByVal text As String, ByVal pos As Integer) As Integer
        Return Math.Max(0, Math.Min(pos - 1, text.Length - 1))
    End Function

    ''' <summary>1-based start of the sentence holding pos; SkipSpace passes over the white space before it.</summary>
    Public Function FindBeginOfSentence(ByVal pos As Integer, ByVal SkipSpace As Boolean) As Integer
        Dim text As String = If(FullPageStr, "")
        If text.Length = 0 Then Return 1
        Dim s, e As Integer
        SentenceBoundsIn(text, IndexFromPosition(text, pos), s, e)
        If SkipSpace Then s = SkipWhiteIn(text, s, e)
        Return s + 1
    End Function

    ''' <summary>1-based position just past the sentence holding pos (its end mark and closing marks included).</summary>
    Public Function FindEndOfSentence(ByVal pos As Integer) As Integer
        Dim text As String = If(FullPageStr, "")
        If text.Length = 0 Then Return 1
        Dim s, e As Integer
        SentenceBoundsIn(text, IndexFromPosition(text, pos), s, e)
        Return e + 1
    End Function

    ''' <summary>1-based start of the paragraph holding pos; SkipSpace passes over its indentation.</summary>
    Public Function FindBeginOfParagraph(ByVal pos As Integer, ByVal SkipSpace As Boolean) As Integer
        Dim text As String = If(FullPageStr, "")
        If text.Length = 0 Then Return 1
        Dim p As Integer = IndexFromPosition(text, pos)
        Dim s As Integer = ParagraphStartIn(text, p)
        If SkipSpace Then s = SkipWhiteIn(text, s, ParagraphEndIn(text, p))
        Return s + 1
    End Function

    ''' <summary>1-based position just past the paragraph holding pos (the position of its line break).</summary>
    Public Function FindEndOfParagraph(ByVal pos As Integer) As Integer
        Dim text As String = If(FullPageStr, "")
        If text.Length = 0 Then Return 1
        Return ParagraphEndIn(text, IndexFromPosition(text, pos)) + 1
    End Function

End Module
