Option Strict Off
Option Explicit On

Partial Module Highlight

    ''' <summary>
    ''' Applies the highlighter (colour, type) to the document's selection: on a page image through
    ''' the highlight list, in text through the text's formats. Colour 15 is the eraser. bRestoring is
    ''' set when saved highlights are replayed, so the document is not marked dirty.
    ''' </summary>
    Public Sub DoHighlight(ByVal DocTag As Short, ByVal ColorCode As Short, ByVal type As HighlightType, ByVal bRestoring As Boolean)
        On Error GoTo ErrHandler
        If DocTag <= 0 Then Exit Sub

        With Document(DocTag)
            If GetImageControlVisible(.ImageControl) Then
                If .gSelectLength <= 0 Then Exit Sub
                If ColorCode = 15 Then
                    RemoveImageHighlights(DocTag, .gSelectStartWord, .gSelectLength, Nothing)
                ElseIf type = HighlightType.Ellipse Then
                    AddImageEllipse(DocTag, .gSelectStartWord, .gSelectLength, ColorCode)
                ElseIf type = HighlightType.CrossOut Then
                    AddImageCrossOut(DocTag, .gSelectStartWord, .gSelectLength, ColorCode)
                Else
                    AddImageHighlights(DocTag, .gSelectStartWord, .gSelectLength, ColorCode)
                End If
                RefreshImageHighlights(DocTag)
                If Not bRestoring Then ClearImageSelection(DocTag)
            Else
                If .TextBox.SelLength <= 0 Then Exit Sub
                ' In text a cross-out strikes the words through and a circle rings them; the eraser
                ' takes off all three.
                If type = HighlightType.CrossOut Then
                    .TextBox.FontStrike = True
                ElseIf type = HighlightType.Ellipse Then
                    .TextBox.FontCircle = System.Drawing.ColorTranslator.FromOle(GetColor(ColorCode))
                Else
                    TextBoxHighlightColorChange(DocTag, GetColor(ColorCode))
                    If ColorCode = 15 Then .TextBox.FontStrike = False : .TextBox.FontCircle = System.Drawing.Color.Empty
                End If
                If Not bRestoring Then .TextBox.SelLength = 0
            End If
            If Not bRestoring Then .MarkDirty()
        End With
        Exit Sub

ErrHandler:
        Assert(False, "DoHighlight")
        Resume Next
    End Sub

End Module
