Option Strict Off
Option Explicit On

Partial Module Highlight

    ''' <summary>
    ''' Text counterpart of NextHighlightPosInImage: the start of the first highlight run in the
    ''' document's text box from Pos on, with its length in Hlen, or -1. A run that covers Pos
    ''' counts (from Pos) only with includeCurrent. A run is text whose back colour, or else text
    ''' colour, is a highlighter colour. The caller's selection is kept.
    ''' </summary>
    Public Function NextHighlightPosInText(ByVal DocTag As Short, ByVal Pos As Integer, ByRef Hlen As Integer, Optional ByVal includeCurrent As Boolean = False) As Integer
        Dim tb As AxATX45Lib.AxATX45 = Document(DocTag).TextBox
        Dim selStart As Integer = tb.SelStart, selLen As Integer = tb.SelLength
        Dim textLen As Integer = tb.TextLength
        Dim p As Integer = Math.Max(Pos, 0), nextPos As Integer, backColor, foreColor As Integer
        Dim bHighlight As Boolean
        NextHighlightPosInText = -1
        Do While p < textLen
            tb.SelLength = 0
            tb.SelStart = p
            tb.SelLength = 1
            backColor = ColorTranslator.ToOle(tb.FontBackColor)
            foreColor = ColorTranslator.ToOle(tb.FontColor)
            bHighlight = True
            If IsTextRGBHighlightColor(backColor) Then
                nextPos = TextFontBackColorChangePos(tb, p, backColor)
            ElseIf IsTextRGBHighlightColor(foreColor) Then
                nextPos = TextFontColorChangePos(tb, p, foreColor)
            Else
                bHighlight = False
                nextPos = TextColorChangePos(tb, p, foreColor, backColor)
            End If
            If bHighlight AndAlso (p <> Pos OrElse includeCurrent) Then
                NextHighlightPosInText = p
                Hlen = nextPos - p
                Exit Do
            End If
            If nextPos <= p Then Exit Do
            p = nextPos
        Loop
        tb.SelLength = 0
        tb.SelStart = selStart
        tb.SelLength = selLen
    End Function

    ''' <summary>
    ''' Text counterpart of ExtractImageHighlightsColumnNote for the open column note: each
    ''' highlight run of an enabled colour goes to a new row, in the column set for its colour
    ''' (column 3 as a bullet), or, for the vocabulary study guide (gExtractTo 2), as a word
    ''' with its definitions. Returns the number of highlights extracted.
    ''' </summary>
    Public Function ExtractTextHighlightsColumnNote(ByVal SourceTag As Short) As Integer
        Dim count As Integer = 0, hlLen As Integer, clr As Integer, col As Integer
        Dim hlText As String
        initHighlightExtract()
        Dim tb As AxATX45Lib.AxATX45 = Document(SourceTag).TextBox
        Dim pos As Integer = NextHighlightPosInText(SourceTag, 0, hlLen, True)
        Do While pos >= 0 AndAlso hlLen > 0
            tb.SelLength = 0
            tb.SelStart = pos
            tb.SelLength = 1
            clr = ColorTranslator.ToOle(tb.FontBackColor)
            If Not IsTextRGBHighlightColor(clr) Then clr = ColorTranslator.ToOle(tb.FontColor)
            tb.SelLength = hlLen
            hlText = tb.SelText.TrimEnd(ChrW(13), ChrW(10))
            If ExtractHighlightEnabled(clr) AndAlso hlText <> "" Then
                count += 1
                If gExtractTo = 2 Then
                    If count = 1 Then setVocabularyColNotesHeader(SourceTag)
                    insertVocabularyRow(hlText, clr, Document(SourceTag).getFirstBlankRow())
                Else
                    col = highlightExtractSpec(extractIndexForColor(clr)).colNum - 1
                    If col >= 2 Then hlText = "- " & hlText & vbCrLf
                    insertExtractedHighlightToColumnNote(hlText, clr, Document(SourceTag).getFirstBlankRow(), col)
                End If
            End If
            pos = NextHighlightPosInText(SourceTag, pos + hlLen, hlLen, True)
        Loop
        tb.SelLength = 0
        Return count
    End Function

    ''' <summary>
    ''' A vocabulary study guide row: the word in the first column and the two definitions the
    ''' dictionary gives (the bilingual one above 9) in the second and third; an empty result
    ''' leaves its cell untouched.
    ''' </summary>
    Private Sub insertVocabularyRow(ByVal word As String, ByVal clr As Integer, ByVal row As Integer)
        insertExtractedHighlightToColumnNote(word, clr, row, 0)
        Dim id As String = "", bi As String = ""
        ' As a look-up from the menu does: the reading language's dictionary is the one in use.
        SelectDictionary(GetDictForLang(gReadingLanguage), gReadingLanguage)
        If Not GetDictForLang(gReadingLanguage) > 9 Then
            EnglishLookupAndParse(word, id, bi)
        Else
            BilingualLookupAndParse(word, id, bi)
        End If
        If id <> "" Then insertExtractedHighlightToColumnNote(id, clr, row, 1)
        If bi <> "" Then insertExtractedHighlightToColumnNote(bi, clr, row, 2)
    End Sub

End Module
