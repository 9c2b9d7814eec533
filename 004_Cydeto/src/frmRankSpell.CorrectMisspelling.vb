Option Strict Off
Option Explicit On

Partial Friend Class frmRankSpell

    ''' <summary>
    ''' Replaces every occurrence of the misspelled word (whole word, same case, in language Lang)
    ''' in the spell-checked document with the correction, searching from its first page.
    ''' </summary>
    Private Sub CorrectMisspelling(ByVal sBadWord As String, ByVal sGoodWord As String, ByVal Lang As Integer)
        On Error GoTo ErrorHandler
        Dim tag As Short = SpellCheck.SpellCheckDocTag
        If tag <= 0 OrElse sBadWord = "" OrElse sBadWord = sGoodWord Then Exit Sub
        GoToPage(tag, 1, False, False)
        If SRInText() Then
            TextBoxSelect(tag, 0, 0)
        Else
            Document(tag).gSelectStartWord = 1
            Document(tag).gSelectLength = 0
        End If
        ReadingSetup()
        SetupReadingString(tag, False)
        ' Each replacement moves past the word, so the count bounds the walk.
        Dim nReplaced As Integer = 0
        While nReplaced < 100000 AndAlso FindNext(tag, sBadWord, Lang)
            ReplaceSelection(sBadWord, sGoodWord)
            nReplaced += 1
        End While
        Exit Sub
ErrorHandler:
        Assert(False, "CorrectMisspelling")
    End Sub

End Class
