Option Strict Off
Option Explicit On

' Selection, page, save and font helpers of the document text control.
' Positions are those of the control's Text (lines end in CR LF); pages are separated by form
' feeds (Chr(12)), page numbers count from 0.
Partial Module TextBoxModule

    Public Const PAGE_BREAK_CHAR As Char = ChrW(12)
    Private Const WORD_SPACING_MIN As Short = -5
    Private Const WORD_SPACING_MAX As Short = 100

#Region "Selection"
    ''' <summary>Selects Length characters from Start in the document's current text box.</summary>
    Public Sub TextBoxSelect(ByVal DocTag As Short, ByVal Start As Integer, ByVal Length As Integer)
        If DocTag <= 0 Then Exit Sub
        TextBoxSelectTextBox(Document(DocTag).TextBox, Start, Length)
    End Sub

    ''' <summary>Selects Length characters from Start, both clipped to the text.</summary>
    Public Sub TextBoxSelectTextBox(ByVal TextBox As AxATX45Lib.AxATX45, ByVal Start As Integer, ByVal Length As Integer)
        If TextBox Is Nothing Then Exit Sub
        Dim n As Integer = TextBox.TextLength
        If Start < 0 Then Start = 0
        If Start > n Then Start = n
        If Length < 0 Then Length = 0
        If Start + Length > n Then Length = n - Start
        TextBox.SelStart = Start
        TextBox.SelLength = Length
    End Sub

    Public Sub TextBoxSelectAll(ByVal DocTag As Short)
        If DocTag <= 0 Then Exit Sub
        With Document(DocTag).TextBox
            TextBoxSelectTextBox(Document(DocTag).TextBox, 0, .TextLength)
        End With
    End Sub

    ''' <summary>Selects a range and gives its rectangle in screen pixels (all 0 when it can't be found).</summary>
    Public Sub TextBoxSelectGetRect(ByVal DocTag As Short, ByVal Position As Integer, ByVal Length As Integer, _
                                    ByRef nLeft As Integer, ByRef nTop As Integer, ByRef nRight As Integer, ByRef nBottom As Integer)
        nLeft = 0 : nTop = 0 : nRight = 0 : nBottom = 0
        If DocTag <= 0 Then Exit Sub
        Try
            Dim tb As AxATX45Lib.AxATX45 = Document(DocTag).TextBox
            Dim twips As Integer = If(gTwipsPerPixel > 0, gTwipsPerPixel, 15)
            Dim x1, y1, x2, y2 As Integer
            TextBoxSelectTextBox(tb, Position + Length, 0)
            tb.CurToXY(tb.CurPar, tb.CurChar, x2, y2)
            TextBoxSelectTextBox(tb, Position, Length)
            tb.CurToXY(tb.CurPar, tb.CurChar, x1, y1)
            Dim pTop As Point = tb.PointToScreen(New Point((x1 - tb.ScrollHorz) \ twips, (y1 - tb.ScrollVert) \ twips))
            Dim pEnd As Point = tb.PointToScreen(New Point((x2 - tb.ScrollHorz) \ twips, (y2 - tb.ScrollVert) \ twips))
            Dim lineHeight As Integer = CInt(Math.Ceiling(tb.FontSize * 96 / 72)) + 2
            nLeft = Math.Min(pTop.X, pEnd.X)
            nTop = Math.Min(pTop.Y, pEnd.Y)
            nRight = Math.Max(pTop.X, pEnd.X)
            nBottom = Math.Max(pTop.Y, pEnd.Y) + lineHeight
        Catch ex As Exception
            nLeft = 0 : nTop = 0 : nRight = 0 : nBottom = 0
        End Try
    End Sub

    ''' <summary>Selects the word at the caret, or else the word before it (TextBoxModule.WordBoundsAt).</summary>
    Public Sub SelectCurrentWord(ByVal TextBox As AxATX45Lib.AxATX45)
        If TextBox Is Nothing Then Exit Sub
        Dim nStart As Integer, nEnd As Integer
        If WordBoundsAt(TextBox.Text, TextBox.SelStart, nStart, nEnd) Then
            TextBoxSelectTextBox(TextBox, nStart, nEnd - nStart)
        End If
    End Sub
#End Region

#Region "Text and pages"
    ''' <summary>The whole text of the document's current text box.</summary>
    Public Function TextBoxText(ByVal DocTag As Short) As String
        If DocTag <= 0 Then Return ""
        Dim tb As AxATX45Lib.AxATX45 = Document(DocTag).TextBox
        If tb Is Nothing Then Return ""
        Return tb.Text
    End Function

    ''' <summary>Number of pages of the document's text (page breaks + 1).</summary>
    Public Function TextBoxPages(ByVal DocTag As Short) As Short
        If DocTag <= 0 Then Return 0
        Dim tb As AxATX45Lib.AxATX45 = Document(DocTag).TextBox
        If tb Is Nothing Then Return 1
        Return CShort(PageCountInText(tb.Text))
    End Function

    ''' <summary>Position of the first character of page PageNumber (from 0); -1 past the last page.</summary>
    Public Function TextBoxPageStart(ByVal TextBox As AxATX45Lib.AxATX45, ByVal PageNumber As Integer) As Integer
        If TextBox Is Nothing Then Return 0
        Return PageStartInText(TextBox.Text, PageNumber)
    End Function

    ''' <summary>Page (from 0) holding the character at Pos.</summary>
    Public Function TextBoxPageAtPos(ByVal TextBox As AxATX45Lib.AxATX45, ByVal Pos As Integer) As Short
        If TextBox Is Nothing Then Return 0
        Return CShort(PageAtPosInText(TextBox.Text, Pos))
    End Function

    ''' <summary>Pages of a text: one more than its page breaks.</summary>
    Public Function PageCountInText(ByVal text As String) As Integer
        If String.IsNullOrEmpty(text) Then Return 1
        Dim n As Integer = 1
        For Each c As Char In text
            If c = PAGE_BREAK_CHAR Then n += 1
        Next
        Return n
    End Function

    ''' <summary>Start of page (from 0): just after its preceding page break; 0 for page 0 or less,
    ''' -1 when the text has no such page.</summary>
    Public Function PageStartInText(ByVal text As String, ByVal page As Integer) As Integer
        If page <= 0 Then Return 0
        If String.IsNullOrEmpty(text) Then Return -1
        Dim found As Integer = 0
        For i As Integer = 0 To text.Length - 1
            If text(i) = PAGE_BREAK_CHAR Then
                found += 1
                If found = page Then Return i + 1
            End If
        Next
        Return -1
    End Function

    ''' <summary>Page (from 0) of the character at pos: the page breaks before it. A break belongs to the page it ends.</summary>
    Public Function PageAtPosInText(ByVal text As String, ByVal pos As Integer) As Integer
        If String.IsNullOrEmpty(text) OrElse pos <= 0 Then Return 0
        Dim last As Integer = Math.Min(pos, text.Length) - 1
        Dim n As Integer = 0
        For i As Integer = 0 To last
            If text(i) = PAGE_BREAK_CHAR Then n += 1
        Next
        Return n
    End Function
#End Region

#Region "Saving"
    ''' <summary>
    ''' Writes the control's text to FileName: type 0 plain text, 5 HTML (the control's, with its bold,
    ''' italic and underline), anything else RTF (the control's own format), in the system's code page
    ''' with no byte-order mark, as Windows writes it. True when the file was written.
    ''' </summary>
    Public Function TextBoxSave(ByVal TextBox As AxATX45Lib.AxATX45, ByVal FileName As String, ByVal FileType As Integer) As Boolean
        If TextBox Is Nothing OrElse String.IsNullOrEmpty(FileName) Then Return False
        Try
            Dim content As String
            Select Case FileType
                Case 0
                    content = TextBox.Text
                Case 5
                    content = TextBox.HtmlText
                Case Else
                    content = TextBox.FText
            End Select
            Dim dir As String = IO.Path.GetDirectoryName(FileName)
            If Not String.IsNullOrEmpty(dir) AndAlso Not IO.Directory.Exists(dir) Then IO.Directory.CreateDirectory(dir)
            IO.File.WriteAllBytes(FileName, System.Text.Encoding.Default.GetBytes(content))
            Return True
        Catch ex As Exception
            Assert(False, "TextBoxSave " & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>Plain text as a small HTML page: each line a paragraph, page breaks as rules.</summary>
    Public Function TextToHtml(ByVal text As String) As String
        Dim sb As New System.Text.StringBuilder("<html><body>" & vbCrLf)
        For Each para As String In (If(text, "")).Replace(vbCrLf, vbLf).Split(ChrW(10))
            Dim pages() As String = para.Split(PAGE_BREAK_CHAR)
            For i As Integer = 0 To pages.Length - 1
                If i > 0 Then sb.Append("<hr/>" & vbCrLf)
                sb.Append("<p>" & Net.WebUtility.HtmlEncode(pages(i)) & "</p>" & vbCrLf)
            Next
        Next
        sb.Append("</body></html>")
        Return sb.ToString()
    End Function
#End Region

#Region "Fonts and writing style"
    ''' <summary>Gives Length characters from Start (or the typing position when Length is 0) the
    ''' font, size, style and colour, keeping the user's selection.</summary>
    Public Sub TextBoxCheckFonts(ByVal DocTag As Short, ByVal Start As Integer, ByVal Length As Integer, ByVal FontName As String, _
                                 ByVal FontSize As Single, ByVal bBold As Boolean, ByVal bItalic As Boolean, ByVal bUnderline As Boolean, ByVal TextColor As Short)
        On Error GoTo errorhandler
        If DocTag <= 0 Then Exit Sub
        Dim tb As AxATX45Lib.AxATX45 = Document(DocTag).TextBox
        If tb Is Nothing Then Exit Sub
        Dim tStart As Integer = tb.SelStart, tLength As Integer = tb.SelLength
        TextBoxSelectTextBox(tb, Start, Length)
        If Not String.IsNullOrEmpty(FontName) Then tb.FontName = FontName
        If FontSize > 0 Then tb.FontSize = FontSize
        tb.FontBold = bBold
        tb.FontItalic = bItalic
        tb.FontUnder = bUnderline
        tb.FontColor = ColorTranslator.FromOle(GetColor(TextColor))
        TextBoxSelectTextBox(tb, tStart, tLength)
        Exit Sub
errorhandler:
        Assert(False, "TextBoxCheckFonts")
        Resume Next
    End Sub

    ''' <summary>Bold, italic and underline chosen on a toolbar: stored and applied to the selection.</summary>
    Public Sub SetWritingFontStyle(ByVal bBold As Boolean, ByVal bItalic As Boolean, ByVal bUnderline As Boolean)
        ChangeFontStyle(bBold, bItalic, bUnderline)
    End Sub

    ''' <summary>Shows bold, italic and underline as checked or not on the toolbars and menus.</summary>
    Public Sub UpdateWritingFontStyleUI(ByVal bBold As Boolean, ByVal bItalic As Boolean, ByVal bUnderline As Boolean)
        CheckFeature(ButtonFeature.Bold, bBold)
        CheckFeature(ButtonFeature.Italic, bItalic)
        CheckFeature(ButtonFeature.Underline, bUnderline)
    End Sub

    ''' <summary>Caret width (pixels, from the options) for the document's text boxes.</summary>
    Public Sub SetTextCaretWidth(ByVal DocTag As Short)
        On Error Resume Next
        If DocTag <= 0 Then Exit Sub
        Dim w As Integer = If(gCaretWidth > 0, gCaretWidth, 1)
        With Document(DocTag)
            .TextBox1.CaretWidth = w
            .TextBox2.CaretWidth = w
            If .TextBox IsNot Nothing Then .TextBox.CaretWidth = w
        End With
    End Sub

    ''' <summary>Widens or narrows word spacing one step (-5 to 100), stores it and applies it to the open text documents.</summary>
    Public Sub OLDChangeWordSpacing(ByVal bIncrease As Boolean)
        Dim n As Integer = gTextWordSpacing + If(bIncrease, 1, -1)
        If n < WORD_SPACING_MIN Or n > WORD_SPACING_MAX Then Beep() : Exit Sub
        gTextWordSpacing = CShort(n)
        SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\View", "TextWordSpacing", CStr(gTextWordSpacing))
        If Document Is Nothing Then Exit Sub
        On Error Resume Next
        For i As Short = 1 To CShort(UBound(Document))
            If Document(i) Is Nothing Then Continue For
            If Document(i).IsDisplayingText Then Document(i).TextBox1.SpaceWidthAdjustment = gTextWordSpacing
        Next
    End Sub
#End Region

#Region "Strings"
    ''' <summary>Non-breaking spaces (U+00A0, U+202F, U+2007) become plain spaces.</summary>
    Public Function RemoveUnbreakableSpaces(ByVal s As String) As String
        If s Is Nothing Then Return ""
        Return s.Replace(ChrW(&HA0), " "c).Replace(ChrW(&H202F), " "c).Replace(ChrW(&H2007), " "c)
    End Function

    ''' <summary>Joins words split at a line end: a hyphen after a letter, followed by a line break or
    ''' by spaces and a lower-case letter, is taken out with the white space; soft hyphens are dropped.</summary>
    Public Function RemoveHyphen(ByVal s As String) As String
        If s Is Nothing Then Return ""
        s = s.Replace(ChrW(&HAD), "")
        s = System.Text.RegularExpressions.Regex.Replace(s, "(?<=\p{L})[-\u2010][ \t]*(\r\n|\r|\n|\v)\s*(?=\p{L})", "")
        Return System.Text.RegularExpressions.Regex.Replace(s, "(?<=\p{L})[-\u2010][ \t]+(?=\p{Ll})", "")
    End Function
#End Region

End Module
