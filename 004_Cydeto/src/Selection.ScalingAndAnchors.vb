Option Strict Off
Option Explicit On

' Scaling between recognized-page coordinates and the shown image, and anchor selection.
' Word and zone rectangles come from the OCR page in the pixels of the image it read; the image
' control may hold the page at another size. Scaling maps OCR pixels to unzoomed image pixels.
Partial Friend Module Selection

    ''' <summary>Image pixels per OCR pixel for the document's page (1 when either size is unknown).</summary>
    Public Function OcrToImageScale(ByVal DocTag As Short) As Double
        On Error GoTo Unknown
        If DocTag <= 0 Then Return 1.0
        With Document(DocTag)
            If .NumOcrPage <= 0 OrElse OcrPage Is Nothing OrElse .NumOcrPage > UBound(OcrPage) Then Return 1.0
            Dim page As Object = OcrPage(.NumOcrPage)
            If page Is Nothing Then Return 1.0
            Dim ocrWidth As Integer = CInt(page.Image.Width)
            Dim imgWidth As Integer = ImageWidth(.ImageControl)
            Return ScaleRatio(imgWidth, ocrWidth)
        End With
Unknown:
        Return 1.0
    End Function

    ''' <summary>Ratio target/source of two widths; 1 when either is not positive.</summary>
    Public Function ScaleRatio(ByVal targetSize As Integer, ByVal sourceSize As Integer) As Double
        If targetSize <= 0 OrElse sourceSize <= 0 Then Return 1.0
        Return targetSize / sourceSize
    End Function

    ''' <summary>value * scale rounded to the nearest whole number (halves away from zero).</summary>
    Public Function ScaleCoordinate(ByVal value As Double, ByVal scale As Double) As Integer
        Return CInt(Math.Round(value * scale, MidpointRounding.AwayFromZero))
    End Function

    ''' <summary>An OCR coordinate of the document's page in image pixels.</summary>
    Public Function RectScaleInteger(ByVal DocTag As Short, ByVal value As Double) As Integer
        Return ScaleCoordinate(value, OcrToImageScale(DocTag))
    End Function

    ''' <summary>An image pixel coordinate of the document's page in OCR coordinates (inverse of RectScaleInteger).</summary>
    Public Function RectReverseScaleInteger(ByVal DocTag As Short, ByVal value As Double) As Integer
        Return ScaleCoordinate(value, 1.0 / OcrToImageScale(DocTag))
    End Function

    ' Sides of a word rectangle (OCR coordinates) in image pixels.
    Public Function RectLeft(ByVal DocTag As Short, ByVal r As OCR.Rect) As Integer
        Return RectScaleInteger(DocTag, r.left)
    End Function

    Public Function RectTop(ByVal DocTag As Short, ByVal r As OCR.Rect) As Integer
        Return RectScaleInteger(DocTag, r.top)
    End Function

    Public Function RectRight(ByVal DocTag As Short, ByVal r As OCR.Rect) As Integer
        Return RectScaleInteger(DocTag, r.right)
    End Function

    Public Function RectBottom(ByVal DocTag As Short, ByVal r As OCR.Rect) As Integer
        Return RectScaleInteger(DocTag, r.bottom)
    End Function

    ' Sides of an OCR zone or region rectangle in image pixels.
    Public Function RectObjLeft(ByVal DocTag As Short, ByVal r As OCRINTERFACELib.RECTANGLE) As Integer
        If r Is Nothing Then Return 0
        Return RectScaleInteger(DocTag, r.Left)
    End Function

    Public Function RectObjTop(ByVal DocTag As Short, ByVal r As OCRINTERFACELib.RECTANGLE) As Integer
        If r Is Nothing Then Return 0
        Return RectScaleInteger(DocTag, r.Top)
    End Function

    Public Function RectObjRight(ByVal DocTag As Short, ByVal r As OCRINTERFACELib.RECTANGLE) As Integer
        If r Is Nothing Then Return 0
        Return RectScaleInteger(DocTag, r.Right)
    End Function

    Public Function RectObjBottom(ByVal DocTag As Short, ByVal r As OCRINTERFACELib.RECTANGLE) As Integer
        If r Is Nothing Then Return 0
        Return RectScaleInteger(DocTag, r.Bottom)
    End Function

    ''' <summary>
    ''' Shows the selected note anchor (and with bAll the selected sound anchor) unselected again and
    ''' forgets the selection.
    ''' </summary>
    Public Sub RemoveAnchorSelection(ByVal DocTag As Short, ByVal bAll As Boolean)
        On Error GoTo ErrorHandler
        If DocTag <= 0 Then Exit Sub
        If gSelectedFootnoteID > 0 Then SelectFootnote(DocTag, gSelectedFootnoteID, False)
        gSelectedFootnoteID = -1
        If bAll AndAlso gSelectedSound > 0 Then
            SelectSound(DocTag, gSelectedSound, False)
            gSelectedSound = -1
        End If
        Exit Sub
ErrorHandler:
        Assert(False, "RemoveAnchorSelection")
        Resume Next
    End Sub

    ''' <summary>After a note lost focus: the image selection moves to the word of the selected note's anchor.</summary>
    Public Sub SetImageSelFromNoteSel(ByVal DocTag As Short)
        On Error GoTo ErrorHandler
        If DocTag <= 0 OrElse gSelectedFootnoteID <= 0 Then Exit Sub
        With Document(DocTag)
            If Not GetImageControlVisible(.ImageControl) Then Exit Sub
            Dim n As Short = NoteIndexOfID(DocTag, CShort(gSelectedFootnoteID))
            If n <= 0 Then Exit Sub
            Dim nWord As Integer = VirIndexFromOCRIndex(Math.Abs(.GetNotePosition(n)), 0)
            If nWord > 0 Then SetImageSelection(DocTag, nWord, 0)
        End With
        Exit Sub
ErrorHandler:
        Assert(False, "SetImageSelFromNoteSel")
    End Sub

End Module
