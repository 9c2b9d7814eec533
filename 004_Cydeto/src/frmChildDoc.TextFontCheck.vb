Option Strict Off
Option Explicit On

Partial Friend Class frmChildDoc

    ''' <summary>
    ''' Brings a text document in line with the text settings: the background colour, and for a
    ''' plain text file (one font throughout) the font and text colour; the active document's
    ''' writing controls then show the font at the caret.
    ''' </summary>
    Public Sub CheckFonts()
        On Error Resume Next
        If Not IsDisplayingText() Then Exit Sub
        Dim docTag As Short = CShort(Me.Tag)
        SetTextBoxBackColor(TextBox1, gBackColor)
        If FormFileIsASCIIText AndAlso IsEditable() AndAlso TextBox Is TextBox1 Then
            Dim selStart As Integer = TextBox1.SelStart
            Dim selLength As Integer = TextBox1.SelLength
            TextBoxCheckFonts(docTag, 0, TextBox1.TextLength(), (gFontName), (gFontSize), (gFontBold), (gFontItalic), (gFontUnderline), (gTextColor))
            TextBox1.SelLength = 0
            TextBox1.SelStart = selStart
            TextBox1.SelLength = selLength
        End If
        If docTag = ActiveDocumentTag() Then UpdateWritingControls(docTag)
    End Sub

End Class
