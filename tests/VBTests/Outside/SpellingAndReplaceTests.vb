Imports System.IO
Imports Xunit

Namespace Outside

    Public Class SpellingTests
        <Fact>
        Public Sub MisspeltWordGetsCorrections()
            ' The program names its own en-US pair; absent here, Debian's en_US dictionary is used.
            Dim stem = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"), "en-US")
            Using h As New NHunspell.Hunspell(stem & ".aff", stem & ".dic")
                Assert.True(h.Spell("receive"))
                Assert.False(h.Spell("recieve"))
                Assert.Contains("receive", h.Suggest("recieve"))
                Assert.False(h.Spell("Welnemex"))
                h.Add("Welnemex")                       ' the custom dictionary's words
                Assert.True(h.Spell("Welnemex"))
            End Using
        End Sub
    End Class

    Public Class SearchReplaceTests
        ' As ChangePronunciation does: replace every match, searching on after each one.
        Private Shared Function ReplaceAll(ByVal sr As AxSRCHREPLLib.AxSrchRepl, ByVal text As String) As String
            Dim output = ""
            Do
                Dim m = sr.MultiFind(text)
                If m Is Nothing Then Return output & text
                output &= Left(text, m.Offset) & m.Replacement
                text = Mid(text, m.Offset + m.Length + 1)
            Loop
        End Function

        <Fact>
        Public Sub ListReplacesWholeWordsAndIsSavedAndReadBack()
            Dim file = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"), "pron.txt")
            Using sr As New AxSRCHREPLLib.AxSrchRepl
                sr.CreateReplList(file, False)
                Assert.Equal(0, sr.Count)
                sr.Add("Dr.", "Doctor", True)
                sr.Add("teh", "the", False)
                Assert.True(sr.IsDirty)
                Dim m = sr.MultiFind("see Dr. Who")
                Assert.Equal(4, m.Offset) : Assert.Equal(3, m.Length) : Assert.Equal("Doctor", m.Replacement)
                Assert.Equal("Doctor Who met the man; tehran stays", ReplaceAll(sr, "Dr. Who met TEH man; tehran stays"))
                Assert.Null(sr.MultiFind("dr. who"))   ' case sensitive entry
                sr.Save()
            End Using
            Using again As New AxSRCHREPLLib.AxSrchRepl
                again.CreateReplList(file, False)
                Assert.Equal(2, again.Count)
                Assert.Equal("Dr.", again.FirstReplItem.StrToFind)
                Assert.Equal("the", again.NextReplItem.Replacement)
                Assert.Null(again.NextReplItem)
                Assert.True(again.Remove("teh", False))
                Assert.Equal("teh Doctor", ReplaceAll(again, "teh Dr."))
            End Using
            Directory.Delete(Path.GetDirectoryName(file), True)
        End Sub
    End Class

End Namespace
