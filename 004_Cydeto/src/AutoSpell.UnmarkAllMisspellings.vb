Option Strict Off
Option Explicit On

Partial Module autoSpell

    ''' <summary>Removes the misspelling marks from the whole text of a document's text boxes, keeping the selection.</summary>
    Public Sub unmarkAllMisspellings(ByVal DocIndex As Short)
        On Error Resume Next
        If DocIndex <= 0 Then Exit Sub
        For Each tb As AxATX45Lib.AxATX45 In New AxATX45Lib.AxATX45() {Document(DocIndex).TextBox1, Document(DocIndex).TextBox2}
            If tb Is Nothing Then Continue For
            Dim selStart As Integer = tb.SelStart, selLength As Integer = tb.SelLength
            tb.SelStart = 0
            tb.SelLength = tb.TextLength
            tb.FontUserMark1 = False
            tb.SelLength = 0
            tb.SelStart = selStart
            tb.SelLength = selLength
        Next
    End Sub

End Module
