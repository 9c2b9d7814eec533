Option Strict Off
Option Explicit On

Partial Friend Class frmChildDoc

    ''' <summary>
    ''' The writing format at the caret of the text box, for the writing controls: bold, italic
    ''' and underline are 1 or 0, spacing is 1 to 3 lines as ChangeLineSpacing sets it, alignment
    ''' 0 left, 1 right, 2 centre. A selection of mixed fonts gives an empty name and size 0.
    ''' </summary>
    Public Sub GetFontData(ByRef FontName As String, ByRef ptSize As Short, ByRef ptBold As Short, ByRef ptItalic As Short,
                           ByRef ptUnderline As Short, ByRef ptSpacing As Short, ByRef ptAlign As Short)
        With TextBox
            FontName = If(.FontName, "")
            ptSize = CShort(Math.Round(.FontSize))
            ptBold = If(.FontBold, 1S, 0S)
            ptItalic = If(.FontItalic, 1S, 0S)
            ptUnderline = If(.FontUnder, 1S, 0S)
            ptSpacing = If(.FontSize > 0, CShort(Math.Max(1, Math.Round(.LineSpacing / (.FontSize * gTwipsPerPixel)))), 1S)
            ptAlign = CShort(.Alignment)
        End With
    End Sub

    ''' <summary>
    ''' Shows a dictionary's HTML page (sFileName) in this document's text box. dictFileType
    ''' names the dictionary that wrote the page; every page loads the same way.
    ''' </summary>
    Public Sub loadAHDHTML(ByVal sFileName As String, ByVal dictFileType As Short)
        DisplayHTMLText(sFileName, CShort(Me.Tag))
    End Sub

    ''' <summary>
    ''' The text box's text as HTML; bWholePage keeps the html and body around the paragraphs.
    ''' </summary>
    Public Function HTMLString(ByVal bWholePage As Boolean) As String
        Dim html As String = TextToHtml(TextBox.Text)
        If bWholePage Then Return html
        Return html.Replace("<html><body>", "").Replace("</body></html>", "").Trim()
    End Function

End Class
