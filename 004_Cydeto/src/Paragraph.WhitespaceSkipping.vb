Option Strict Off
Option Explicit On

' White space skipping over the page text (FullPageStr) for the paragraph marks.
Partial Module Paragraph

    ''' <summary>Space, tab, line and page breaks, other control characters and the no-break space.</summary>
    Public Function IsPageWhitespace(ByVal c As Char) As Boolean
        Return AscW(c) <= 32 OrElse Char.IsWhiteSpace(c)
    End Function

    ''' <summary>
    ''' 0-based index of the last character of s at or before idx that is not white space; -1 when
    ''' there is none. An idx past the end starts at the last character.
    ''' </summary>
    Public Function SkipWhitespaceBackStr(ByVal s As String, ByVal idx As Integer) As Integer
        If String.IsNullOrEmpty(s) Then Return -1
        Dim i As Integer = Math.Min(idx, s.Length - 1)
        While i >= 0 AndAlso IsPageWhitespace(s(i))
            i -= 1
        End While
        Return i
    End Function

    ''' <summary>SkipWhitespaceBackStr over the page text.</summary>
    Public Function SkipWhitespaceBack(ByVal idx As Integer) As Integer
        Return SkipWhitespaceBackStr(FullPageStr, idx)
    End Function

    ''' <summary>1-based position (as Mid$) of the first character of the page text at or after startIdx
    ''' that is not white space; 0 when there is none.</summary>
    Public Function SkipAllWhitespace(ByVal startIdx As Integer) As Integer
        Return SkipWhitespaceForwardStr(FullPageStr, startIdx)
    End Function

    ''' <summary>1-based position of the first non-white character of s at or after 1-based startIdx; 0 when none.</summary>
    Public Function SkipWhitespaceForwardStr(ByVal s As String, ByVal startIdx As Integer) As Integer
        If String.IsNullOrEmpty(s) Then Return 0
        Dim i As Integer = Math.Max(1, startIdx)
        While i <= s.Length
            If Not IsPageWhitespace(s(i - 1)) Then Return i
            i += 1
        End While
        Return 0
    End Function

End Module
