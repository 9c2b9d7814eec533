Imports Cydeto
Imports Xunit

Namespace ReadingTests

    ''' <summary>
    ''' Reading's character tests take the character code as a number, and codes from 128 to 255 are
    ''' judged as the Windows-1252 characters they stand for, so letters such as é and Š pass while
    ''' punctuation such as the en dash does not.
    ''' </summary>
    Public Class ReadingCharacterRuleTests

        <Fact>
        Public Sub CodesAboveAsciiAreReadAsWindows1252()
            Assert.True(Reading.IsAlpha(233))   ' é
            Assert.True(Reading.IsAlpha(138))   ' Š
            Assert.False(Reading.IsAlpha(150))  ' en dash
            Assert.False(Reading.IsAlpha(AscW("7"c)))
            Assert.True(Reading.IsANumber(AscW("7"c)))
            ' A superscript digit looks like a number but must not count as one, while the ASCII
            ' digit 7 counts as a number and not as a letter.
            Assert.False(Reading.IsANumber(178)) ' superscript two
        End Sub

        <Fact>
        Public Sub NoBreakSpaceAndControlCodesAreWhiteSpace()
            Assert.True(Reading.IsWhiteSpace(160))
            Assert.True(Reading.IsWhiteSpace(9))
            Assert.True(Reading.IsWhiteSpace(32))
            Assert.False(Reading.IsWhiteSpace(AscW("a"c)))
        End Sub

        <Fact>
        Public Sub StripAmperDropsAcceleratorsAndKeepsDoubledAmpersands()
            Assert.Equal("Open", Reading.StripAmper("&Open"))
            ' A doubled ampersand gives one literal &, and a single & is dropped while the letter
            ' after it stays; Nothing comes back as an empty string, not Nothing.
            Assert.Equal("Save & Exit", Reading.StripAmper("Save && E&xit"))
            Assert.Equal("", Reading.StripAmper(Nothing))
        End Sub

    End Class

End Namespace
