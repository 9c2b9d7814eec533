' The page image control: holds a picture (file, TIFF page or Image), shows it zoomed and
' scrolled, rotates it, converts between control and image pixels, and keeps and draws the
' annotation list. Events go out through RaiseImageEvent, which the Ax wrapper turns into its
' typed events.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.IO

Namespace ACCESSIBLEIMAGELib

    ''' <summary>
    ''' A UserControl that holds one working copy of the page in a 24-bit bitmap, plus its own
    ''' scroll bars, an annotation list and at most one live TextBox for editing a text note. Every
    ''' event leaves through RaiseImageEvent or RaiseDragEvent, which do nothing here and are
    ''' overridden by the wrapper.
    ''' </summary>
    Public Class AccessibleImageCtrl
        Inherits UserControl

        ''' <summary>
        ''' The working picture: always a 24-bit copy made by SetPic or Rotate, owned and disposed
        ''' by this control.
        ''' </summary>
        Private pic As Bitmap
        ' The picture reduced to the current zoom (below 100% of its pixels), made on first paint.
        Private scaled As Bitmap
        ''' <summary>
        ''' Bits per pixel of the picture as loaded, not of the 24-bit working copy; for a TIFF
        ''' file, LoadFile takes it from the file's tags.
        ''' </summary>
        Private bpp As Integer
        ''' <summary>
        ''' Horizontal resolution of the loaded picture, used for both axes; pictures that report 1
        ''' dpi or less are treated as 96.
        ''' </summary>
        Private dpi As Integer
        ''' <summary>
        ''' Zoom in percent of printed size; the Zoom setter keeps it positive.
        ''' </summary>
        Private zoomPct As Double = 100
        ''' <summary>
        ''' Horizontal dots per inch of the screen, measured once the window handle exists.
        ''' </summary>
        Private screenDpi As Single = 96
        Private ReadOnly hBar As New HScrollBar
        Private ReadOnly vBar As New VScrollBar
        ''' <summary>
        ''' Creation order is also drawing order: later entries are drawn on top and are found first
        ''' by AnnotationFromPoint.
        ''' </summary>
        Private ReadOnly anns As New List(Of IAnnotation)
        ''' <summary>
        ''' The in-place editor of one text note; it is Nothing when no note is being edited, and
        ''' editAnn is set and cleared together with it.
        ''' </summary>
        Private WithEvents editor As TextBox
        Private editAnn As IAnnotation
        ' The edited note has reported GotFocus and not yet LostFocus.
        Private editHasFocus As Boolean
        ' Dragging an annotation: 0 none, 1 move, 2 size; menuDrag = started by DragAnnotation.
        Private dragMode As Integer
        ''' <summary>
        ''' dragStart is in client pixels and dragOrig holds the annotation's image bounds when the
        ''' drag began, so each move is measured from the start and rounding does not build up.
        ''' </summary>
        Private dragAnn As IAnnotation
        Private dragStart As Point
        Private dragOrig As Rectangle
        Private menuDrag As Boolean
        ''' <summary>
        ''' Button mask of the last mouse-down, in the VB encoding of ButtonOf.
        ''' </summary>
        Private downButton As Integer
        Private mousePtr As Integer
        ''' <summary>
        ''' Set while SyncToEditor writes the editor, so that editor_TextChanged neither writes back
        ''' nor raises Changed.
        ''' </summary>
        Private syncing As Boolean

        Public Sub New()
            ' Double buffering with user paint avoids flicker as OnPaint clears and redraws the
            ' whole client area; Selectable lets OnMouseDown give the control focus.
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
            BackColor = Color.White
            hBar.Dock = DockStyle.Bottom : vBar.Dock = DockStyle.Right
            hBar.Visible = False : vBar.Visible = False
            Controls.Add(hBar) : Controls.Add(vBar)
            ' Either bar's ValueChanged moves the view: the editor is placed again, the control
            ' repaints and OriginChanged is raised.
            AddHandler hBar.ValueChanged, Sub() OnOriginChanged()
            AddHandler vBar.ValueChanged, Sub() OnOriginChanged()
            ' Needed for OnDragEnter, OnDragOver and OnDragDrop to be called at all.
            AllowDrop = True
        End Sub

        Protected Overrides Sub OnHandleCreated(e As EventArgs)
            MyBase.OnHandleCreated(e)
            Using g = CreateGraphics()
                ' The default of 96 stays until a graphics object reports a different screen dpi;
                ' the scroll ranges depend on it through DisplayScale.
                If g.DpiX > 0 AndAlso g.DpiX <> screenDpi Then screenDpi = g.DpiX : UpdateScroll()
            End Using
        End Sub

        ''' <summary>Hands an event to the Ax wrapper: name and its arguments in the COM order.</summary>
        Protected Overridable Sub RaiseImageEvent(name As String, ParamArray args As Object())
        End Sub

        '----- picture --------------------------------------------------------------------------

        Private Sub DropScaled()
            ' The cached reduced picture must be dropped whenever the picture's pixels change,
            ' because OnPaint only rebuilds it when the zoomed size changes.
            If scaled IsNot Nothing Then scaled.Dispose() : scaled = Nothing
        End Sub

        ''' <summary>
        ''' Copies the source into a new 24-bit bitmap over white, so transparent areas become white
        ''' and the caller keeps ownership of the source and may dispose it; Nothing clears the
        ''' picture.
        ''' </summary>
        Private Sub SetPic(src As Image)
            DropScaled()
            If pic IsNot Nothing Then pic.Dispose()
            pic = Nothing
            If src IsNot Nothing Then
                ' Depth and resolution are read from the source before the copy, which is always
                ' 24 bits.
                bpp = Image.GetPixelFormatSize(src.PixelFormat)
                dpi = CInt(Math.Round(src.HorizontalResolution))
                If dpi <= 1 Then dpi = 96
                pic = New Bitmap(src.Width, src.Height, PixelFormat.Format24bppRgb)
                pic.SetResolution(dpi, dpi)
                Using g = Graphics.FromImage(pic)
                    ' Cleared first so that pixels the source leaves transparent end up white
                    ' rather than black.
                    g.Clear(Color.White)
                    g.DrawImage(src, 0, 0, src.Width, src.Height)
                End Using
            End If
            UpdateScroll()
            Invalidate()
        End Sub

        Private Sub LoadFile(fileName As String, page As Integer)
            ' The whole file is read into memory, and SetPic copies the image before the Using
            ' ends, so the stream and the decoded image can be disposed here and the file is not
            ' held open.
            Using ms = New MemoryStream(File.ReadAllBytes(fileName)), src = Image.FromStream(ms)
                ' Frame 0 is the active one by default, so a frame is only selected for later
                ' pages.
                If page > 0 Then src.SelectActiveFrame(FrameDimension.Page, page)
                SetPic(src)
                ' libgdiplus decodes every TIFF to 24 bits; the file's own depth is in its tags.
                If Array.IndexOf(src.PropertyIdList, 258) >= 0 Then
                    ' Tag 258 is TIFF BitsPerSample and tag 277 is SamplesPerPixel, read as 16-bit
                    ' values; an RGB file with 8 bits and 3 samples gives 24, and a missing
                    ' SamplesPerPixel counts as 1. This runs after SetPic, so it replaces the
                    ' depth SetPic recorded.
                    bpp = BitConverter.ToInt16(src.GetPropertyItem(258).Value, 0) * If(Array.IndexOf(src.PropertyIdList, 277) >= 0, BitConverter.ToInt16(src.GetPropertyItem(277).Value, 0), 1S)
                End If
            End Using
        End Sub

        Public Sub SetPictureFromFile(fileName As String)
            LoadFile(fileName, 0)
        End Sub

        ''' <summary>Page is 0-based (a multi-page TIFF).</summary>
        Public Sub SetPictureFromFilePage(fileName As String, page As Integer)
            LoadFile(fileName, page)
        End Sub

        Public Sub Clear()
            SetPic(Nothing)
        End Sub

        ''' <summary>A copy of the picture (the caller may dispose it); set from an Image or a file name.</summary>
        Public Property ComPict As Object
            Get
                ' Each read returns a new clone that the caller owns; Picture goes through this
                ' too.
                If pic Is Nothing Then Return Nothing
                Return pic.Clone()
            End Get
            Set(value As Object)
                ' A string is taken as a file name; any other value that is not an Image becomes
                ' Nothing through TryCast and clears the picture.
                If TypeOf value Is String Then
                    SetPictureFromFile(CStr(value))
                Else
                    SetPic(TryCast(value, Image))
                End If
            End Set
        End Property

        Public ReadOnly Property Picture As Image
            Get
                ' Shares ComPict's getter, so it also hands out a fresh copy on every read.
                Return CType(ComPict, Image)
            End Get
        End Property

        ''' <summary>A picture given as a GDI bitmap handle.</summary>
        Public WriteOnly Property Bitmap As Object
            Set(value As Object)
                ' The handle arrives as a number; SetPic then copies the bitmap made from it.
                SetPic(Image.FromHbitmap(New IntPtr(CLng(value))))
            End Set
        End Property

        Public Sub SaveToTIFF(fileName As String)
            ' Nothing is written when there is no picture.
            If pic Is Nothing Then Return
            ' Through a stream, as LoadFile reads, so the program's "\" paths reach the file.
            Using fs = File.Create(fileName)
                pic.Save(fs, ImageFormat.Tiff)
            End Using
            ' Must follow the save, since it rewrites the file just written.
            WriteTiffResolution(fileName, dpi)
        End Sub

        ''' <summary>Puts the resolution into the first directory of a TIFF file (libgdiplus leaves it out).</summary>
        Private Shared Sub WriteTiffResolution(fileName As String, res As Integer)
            ' Appends the resolution as a new first image directory instead of editing in place:
            ' the original bytes stay where they are, so every offset inside the old entries
            ' remains valid.
            Dim b = File.ReadAllBytes(fileName)
            ' A TIFF header starts with "II" (little-endian) or "MM" (big-endian); any other file
            ' is left untouched.
            If b.Length < 8 OrElse b(0) <> b(1) OrElse (b(0) <> AscW("I"c) AndAlso b(0) <> AscW("M"c)) Then Return
            Dim le = b(0) = AscW("I"c)
            ' Reads an unsigned n-byte value at offset o in the file's byte order; in
            ' little-endian, the bytes 2C 01 give 300.
            Dim rd = Function(o As Integer, n As Integer) As Long
                         Dim v As Long = 0
                         For k = 0 To n - 1
                             v = v Or (CLng(b(o + If(le, k, n - 1 - k))) << (8 * k))
                         Next
                         Return v
                     End Function
            ' The header's bytes 4 to 7 hold the offset of the first directory, which starts with
            ' a 2-byte entry count; each entry then takes 12 bytes.
            Dim ifd = CInt(rd(4, 4)), cnt = CInt(rd(ifd, 2))
            ' Sorted by tag, because TIFF directory entries must be in ascending tag order and the
            ' three new tags have to be slotted in among the old ones.
            Dim entries = New SortedDictionary(Of Integer, Byte())
            For k = 0 To cnt - 1
                Dim e(11) As Byte
                ' Each 12-byte entry is kept verbatim: tag, type, count and the value or offset
                ' field.
                Array.Copy(b, ifd + 2 + k * 12, e, 0, 12)
                entries(CInt(rd(ifd + 2 + k * 12, 2))) = e
            Next
            ' The 4 bytes after the last entry link to the next directory; they are copied into
            ' the new directory so later pages stay chained.
            Dim nextIfd = rd(ifd + 2 + cnt * 12, 4)
            Dim outp = New MemoryStream()
            outp.Write(b, 0, b.Length)
            ' TIFF offsets must be even, so one pad byte is added when the file length is odd.
            If outp.Length Mod 2 = 1 Then outp.WriteByte(0)
            Dim put = Sub(v As Long, n As Integer)
                          For k = 0 To n - 1
                              outp.WriteByte(CByte((v >> (8 * If(le, k, n - 1 - k))) And &HFF))
                          Next
                      End Sub
            ' One RATIONAL is written here, res over 1 (300 gives 300/1), and both XResolution and
            ' YResolution point to it.
            Dim ratAt = outp.Length
            put(res, 4) : put(1, 4)
            ' The new directory starts right after the 8 rational bytes.
            Dim newIfd = outp.Length
            ' Tags 282 (XResolution), 283 (YResolution) and 296 (ResolutionUnit) are dropped if
            ' present and then marked with Nothing, so the loop below writes them from the mine
            ' table.
            entries.Remove(282) : entries.Remove(283) : entries.Remove(296)
            ' For each tag the table holds its type, count and value: type 5 is RATIONAL, with the
            ' value as an offset to the rational; type 3 is SHORT, and 2 means inches.
            Dim mine = New Dictionary(Of Integer, Integer()) From {{282, {5, 1, CInt(ratAt)}}, {283, {5, 1, CInt(ratAt)}}, {296, {3, 1, 2}}}
            For Each t In mine.Keys
                entries(t) = Nothing
            Next
            ' The count includes both the kept entries and the three new ones.
            put(entries.Count, 2)
            For Each kv In entries
                If kv.Value IsNot Nothing Then
                    outp.Write(kv.Value, 0, 12)
                Else
                    Dim m = mine(kv.Key)
                    put(kv.Key, 2) : put(m(0), 2) : put(m(1), 4)
                    ' A SHORT value sits left-justified in the 4-byte field and is followed by two
                    ' zero bytes; a RATIONAL's field holds the offset of its data.
                    If m(0) = 3 Then put(m(2), 2) : put(0, 2) Else put(m(2), 4)
                End If
            Next
            put(nextIfd, 4)
            ' Points the header at the new directory, so readers use it and skip the old one.
            outp.Position = 4 : put(newIfd, 4)
            File.WriteAllBytes(fileName, outp.ToArray())
        End Sub

        Public ReadOnly Property Ctlwidth As Integer
            Get
                ' Measured in image pixels, not zoomed screen pixels; 0 when there is no picture.
                Return If(pic Is Nothing, 0, pic.Width)
            End Get
        End Property

        Public ReadOnly Property Ctlheight As Integer
            Get
                Return If(pic Is Nothing, 0, pic.Height)
            End Get
        End Property

        Public Property PictureOriginalDPI As Integer
            Get
                Return If(pic Is Nothing, 0, dpi)
            End Get
            Set(value As Integer)
                ' Values of 0 or below keep the old resolution, but the view is still refreshed.
                ' Since DisplayScale divides by this dpi, a change alters the zoomed size.
                If value > 0 Then dpi = value
                If pic IsNot Nothing Then pic.SetResolution(dpi, dpi)
                UpdateScroll() : Invalidate()
            End Set
        End Property

        Public Property ImageQuality As Short = 75

        Public Function GetImageBitsPerPixel() As Integer
            Return If(pic Is Nothing, 0, bpp)
        End Function

        ''' <summary>OLE colour (&amp;HBBGGRR) of an image pixel; -1 outside the picture.</summary>
        Public Function GetPixelColor(x As Integer, y As Integer) As Integer
            ' The colour is returned as OLE &HBBGGRR.
            If pic Is Nothing OrElse x < 0 OrElse y < 0 OrElse x >= pic.Width OrElse y >= pic.Height Then Return -1
            Return ColorTranslator.ToOle(pic.GetPixel(x, y))
        End Function

        ''' <summary>Fills an image rectangle with an OLE colour.</summary>
        Public Sub SetBitmapRectangle(left As Integer, top As Integer, right As Integer, bottom As Integer, color As Integer)
            If pic Is Nothing Then Return
            Using g = Graphics.FromImage(pic), b = New SolidBrush(ColorTranslator.FromOle(color))
                ' The corners may come in any order. The right and bottom coordinates are
                ' exclusive, so (10,10,20,20) fills pixels 10 to 19 on each axis.
                g.FillRectangle(b, Rectangle.FromLTRB(Math.Min(left, right), Math.Min(top, bottom), Math.Max(left, right), Math.Max(top, bottom)))
            End Using
            ' The pixels changed but the size did not, so only the reduced cache is dropped; the
            ' scroll ranges stay.
            DropScaled() : Invalidate()
        End Sub

        ''' <summary>Copies an image rectangle to the clipboard; 1 on success, 0 otherwise.</summary>
        Public Function CopyRectangleToClipboard(left As Integer, top As Integer, right As Integer, bottom As Integer) As Integer
            If pic Is Nothing Then Return 0
            ' The rectangle is clipped to the picture first, so a rectangle partly outside copies
            ' only the overlap.
            Dim r = Rectangle.Intersect(Rectangle.FromLTRB(Math.Min(left, right), Math.Min(top, bottom), Math.Max(left, right), Math.Max(top, bottom)), New Rectangle(0, 0, pic.Width, pic.Height))
            If r.Width <= 0 OrElse r.Height <= 0 Then Return 0
            Clipboard.SetImage(pic.Clone(r, pic.PixelFormat)) ' the clipboard keeps the picture (Mono hands it out later): not disposed
            Return 1
        End Function

        ''' <summary>Turns the picture clockwise by a multiple of 90 degrees.</summary>
        Public Sub Rotate(angle As Integer)
            If pic Is Nothing Then Return
            ' Maps any angle into 0 to 359 first: -90 gives -90 Mod 360 = -90, then 270, i.e.
            ' three clockwise turns; 450 gives 90.
            Dim turns = (((angle Mod 360) + 360) Mod 360)
            If turns Mod 90 <> 0 Then Throw New ArgumentException("Rotate takes multiples of 90 degrees.")
            ' From here on, turns counts quarter turns clockwise, from 0 to 3.
            turns \= 90
            If turns = 0 Then Return
            ' Pixel copy of the 24-bit picture (libgdiplus's RotateFlip is not safe on it).
            Dim w = pic.Width, h = pic.Height
            ' A quarter turn either way swaps width and height; a half turn keeps them.
            Dim nw = If(turns = 2, w, h), nh = If(turns = 2, h, w)
            Dim dst = New Bitmap(nw, nh, PixelFormat.Format24bppRgb)
            dst.SetResolution(dpi, dpi)
            Dim sd = pic.LockBits(New Rectangle(0, 0, w, h), ImageLockMode.ReadOnly, PixelFormat.Format24bppRgb)
            Dim dd = dst.LockBits(New Rectangle(0, 0, nw, nh), ImageLockMode.WriteOnly, PixelFormat.Format24bppRgb)
            ' Whole locked buffers, stride included, so rows are addressed by stride and any row
            ' padding is carried along.
            Dim sb(sd.Stride * h - 1) As Byte, db(dd.Stride * nh - 1) As Byte
            Runtime.InteropServices.Marshal.Copy(sd.Scan0, sb, 0, sb.Length)
            For y = 0 To h - 1
                Dim so = y * sd.Stride
                For x = 0 To w - 1
                    Dim tx, ty As Integer
                    Select Case turns
                        ' Clockwise quarter turn: source (x,y) lands at (h-1-y, x). With w=100 and
                        ' h=50, pixel (0,0) goes to (49,0), the top-right corner of the 50-wide
                        ' result.
                        Case 1 : tx = h - 1 - y : ty = x
                        Case 2 : tx = w - 1 - x : ty = h - 1 - y
                        Case Else : tx = y : ty = w - 1 - x
                    End Select
                    ' Three bytes per pixel in the 24-bit layout, copied as one blue-green-red
                    ' triple.
                    Dim o = ty * dd.Stride + tx * 3, i = so + x * 3
                    db(o) = sb(i) : db(o + 1) = sb(i + 1) : db(o + 2) = sb(i + 2)
                Next
            Next
            Runtime.InteropServices.Marshal.Copy(db, 0, dd.Scan0, db.Length)
            pic.UnlockBits(sd) : dst.UnlockBits(dd)
            pic.Dispose()
            ' dst keeps the dpi set above, so DisplayScale does not change apart from the swapped
            ' size.
            pic = dst
            ' Annotations stay on the same part of the page.
            For Each a In anns
                Dim r = a.Bounds
                Select Case turns
                    ' Same mapping as the pixels, on edges: with h=50, bounds from (10,5) to
                    ' (30,15) become (35,10) to (45,30).
                    Case 1 : a.Bounds = Rectangle.FromLTRB(h - r.Bottom, r.Left, h - r.Top, r.Right)
                    Case 2 : a.Bounds = Rectangle.FromLTRB(w - r.Right, h - r.Bottom, w - r.Left, h - r.Top)
                    ' Three quarter turns: the top edge becomes the left edge, and the new top is
                    ' measured back from the old width.
                    Case Else : a.Bounds = Rectangle.FromLTRB(r.Top, w - r.Right, r.Bottom, w - r.Left)
                End Select
            Next
            ' The edited note's bounds have just moved, so the editor box follows them before
            ' repainting.
            PlaceEditor()
            DropScaled() : UpdateScroll() : Invalidate()
        End Sub

        ''' <summary>Draws the picture and annotations into a device context (a printer's).</summary>
        Public Function Render(hdc As Integer, left As Integer, top As Integer, right As Integer, bottom As Integer) As Integer
            If pic Is Nothing Then Return 0
            ' The caller's device context is wrapped; the picture is stretched to fill the given
            ' rectangle exactly.
            Using g = Graphics.FromHdc(New IntPtr(hdc))
                Dim r = Rectangle.FromLTRB(left, top, right, bottom)
                g.DrawImage(pic, r)
                ' The annotations use the horizontal stretch for both axes, with the rectangle's
                ' corner as their origin.
                DrawAnnotations(g, r.Width / CDbl(pic.Width), r.Location)
            End Using
            Return 1
        End Function

        Public Function RenderViaMemDCEx(hdc As Integer, left As Integer, top As Integer, right As Integer, bottom As Integer, printerName As String) As Integer
            ' printerName is not used; the call renders directly, like Render.
            Return Render(hdc, left, top, right, bottom)
        End Function

        Public Function UseMemDCForRendering(printerName As String) As Boolean
            ' Always False, so callers are told no memory DC is needed.
            Return False
        End Function

        '----- zoom, scroll, coordinates ---------------------------------------------------------

        ''' <summary>Percent of the picture's printed size: 100 shows an inch of the picture as an inch of screen.</summary>
        Public Property Zoom As Double
            Get
                Return zoomPct
            End Get
            Set(value As Double)
                ' Values of 0 or below are ignored, though scrolling, editor and paint are still
                ' refreshed.
                If value > 0 Then zoomPct = value
                UpdateScroll() : PlaceEditor() : Invalidate()
            End Set
        End Property

        Friend ReadOnly Property ImageDpi As Single
            Get
                ' Falls back to 96 while no resolution has been set, so DisplayScale never divides
                ' by zero.
                Return If(dpi > 0, dpi, 96)
            End Get
        End Property

        ''' <summary>Screen pixels per image pixel.</summary>
        Public ReadOnly Property DisplayScale As Double
            Get
                ' At zoom 100, a 96 dpi screen and a 300 dpi page, this is 0.32, so a
                ' 2550-pixel-wide page is 816 screen pixels, 8.5 inches, wide.
                Return zoomPct / 100.0 * screenDpi / ImageDpi
            End Get
        End Property

        Private ReadOnly Property View As Size
            Get
                ' The client area left over for the picture once the visible bars are taken off.
                Return New Size(ClientSize.Width - If(vBar.Visible, vBar.Width, 0), ClientSize.Height - If(hBar.Visible, hBar.Height, 0))
            End Get
        End Property

        ''' <summary>The scroll range: the zoomed picture's width, of which the view shows a part (0 when it fits).</summary>
        Public ReadOnly Property MaxXScroll As Integer
            Get
                ' SetBar sets Maximum to the total minus one, so this gives back the zoomed size.
                Return If(hBar.Visible, hBar.Maximum + 1, 0)
            End Get
        End Property

        Public ReadOnly Property MaxYScroll As Integer
            Get
                Return If(vBar.Visible, vBar.Maximum + 1, 0)
            End Get
        End Property

        Public Property HorizontalScrollPos As Integer
            Get
                Return If(hBar.Visible, hBar.Value, 0)
            End Get
            Set(value As Integer)
                ' A scroll bar's largest reachable value is Maximum - LargeChange + 1, which here
                ' is the total minus the view; requests are clamped between 0 and that value.
                If hBar.Visible Then hBar.Value = Math.Max(0, Math.Min(value, hBar.Maximum - hBar.LargeChange + 1))
            End Set
        End Property

        Public Property VerticalScrollPos As Integer
            Get
                Return If(vBar.Visible, vBar.Value, 0)
            End Get
            Set(value As Integer)
                If vBar.Visible Then vBar.Value = Math.Max(0, Math.Min(value, vBar.Maximum - vBar.LargeChange + 1))
            End Set
        End Property

        Private Sub UpdateScroll()
            ' The picture's size in screen pixels at the current scale, 0 by 0 without a picture.
            Dim w = If(pic Is Nothing, 0, CInt(pic.Width * DisplayScale)), h = If(pic Is Nothing, 0, CInt(pic.Height * DisplayScale))
            Dim needH = False, needV = False
            ' Two passes, because one bar takes room from the other axis. With a 1000x800 client,
            ' 17-pixel bars and a 990x810 picture, the first pass shows only the vertical bar; the
            ' second then finds 990 wider than 983 and shows both.
            For i = 1 To 2
                needH = w > ClientSize.Width - If(needV, vBar.Width, 0)
                needV = h > ClientSize.Height - If(needH, hBar.Height, 0)
            Next
            SetBar(hBar, needH, w, ClientSize.Width - If(needV, vBar.Width, 0))
            SetBar(vBar, needV, h, ClientSize.Height - If(needH, hBar.Height, 0))
        End Sub

        Private Shared Sub SetBar(bar As ScrollBar, show As Boolean, total As Integer, view As Integer)
            bar.Visible = show
            ' A hidden bar is reset to 0, so the scroll positions read 0 and the origin returns to
            ' the corner.
            If Not show Then bar.Value = 0 : Return
            view = Math.Max(1, view)
            ' The old position is capped at the largest position the new range allows, so
            ' shrinking the picture or growing the view never leaves the view past the picture's
            ' end.
            Dim v = Math.Min(bar.Value, total - view)
            bar.Minimum = 0
            ' Together with LargeChange = view, this lets the value run from 0 to total minus
            ' view.
            bar.Maximum = total - 1
            bar.LargeChange = view
            bar.SmallChange = Math.Max(1, view \ 10)
            ' Setting Value raises ValueChanged and so OriginChanged whenever the position
            ' actually moves.
            bar.Value = Math.Max(0, v)
        End Sub

        ''' <summary>Image pixel under a control (client) point.</summary>
        Public Function ClientToImage(p As Point) As Point
            ' Floor maps every screen point inside a zoomed pixel to that pixel. At scale 0.5 with
            ' the view scrolled right by 100, client x 20 gives (20+100)/0.5 = 240.
            Return New Point(CInt(Math.Floor((p.X + HorizontalScrollPos) / DisplayScale)), CInt(Math.Floor((p.Y + VerticalScrollPos) / DisplayScale)))
        End Function

        ''' <summary>Control (client) point of an image pixel.</summary>
        Public Function ImageToClient(p As Point) As Point
            ' Rounds rather than floors, so converting back gives the pixel's scaled corner, not
            ' the point it came from.
            Return New Point(CInt(p.X * DisplayScale) - HorizontalScrollPos, CInt(p.Y * DisplayScale) - VerticalScrollPos)
        End Function

        Private Function ImageToClient(r As Rectangle) As Rectangle
            ' Converts the two corners separately, so the rectangle's client size is the rounded
            ' difference of the corners.
            Dim a = ImageToClient(r.Location), b = ImageToClient(New Point(r.Right, r.Bottom))
            Return Rectangle.FromLTRB(a.X, a.Y, b.X, b.Y)
        End Function

        Protected Overrides Sub OnResize(e As EventArgs)
            MyBase.OnResize(e)
            ' A resize changes which bars are needed and where the note's editor sits.
            UpdateScroll() : PlaceEditor()
        End Sub

        Private Sub OnOriginChanged()
            PlaceEditor()
            Invalidate()
            ' Raised on every bar movement, including the resets that SetBar makes.
            RaiseImageEvent("OriginChanged")
        End Sub

        '----- pointer ---------------------------------------------------------------------------

        ''' <summary>VB mouse pointer number (0 default, 1 arrow, 2 cross, 3 I-beam, 11 hourglass, 15 size all, 99 custom).</summary>
        Public Property MousePointer As Integer
            Get
                Return mousePtr
            End Get
            Set(value As Integer)
                mousePtr = value
                ' Codes 0, 1 and any unlisted value fall to the default cursor.
                Select Case value
                    Case 2 : Cursor = Cursors.Cross
                    Case 3 : Cursor = Cursors.IBeam
                    Case 5, 15 : Cursor = Cursors.SizeAll
                    Case 6 : Cursor = Cursors.SizeNESW
                    Case 7 : Cursor = Cursors.SizeNS
                    Case 8 : Cursor = Cursors.SizeNWSE
                    Case 9 : Cursor = Cursors.SizeWE
                    Case 11 : Cursor = Cursors.WaitCursor
                    Case 12 : Cursor = Cursors.No
                    ' With code 99 the cursor only changes if MouseObjIcon holds a Cursor;
                    ' otherwise the previous cursor stays.
                    Case 99 : If TypeOf MouseObjIcon Is Cursor Then Cursor = DirectCast(MouseObjIcon, Cursor)
                    Case Else : Cursor = Cursors.Default
                End Select
            End Set
        End Property

        Public Property MouseObjIcon As Object

        Public Property CursorPos As Integer = -1

        Public ReadOnly Property hWnd As Integer
            Get
                ' Returns 0 until the window exists, since reading Handle would create it.
                Return If(IsHandleCreated, Handle.ToInt32(), 0)
            End Get
        End Property

        '----- annotations -----------------------------------------------------------------------

        Private Function Add(kind As AnnKind) As annotation
            ' Each new annotation is owned by this control and appended, so it is drawn above the
            ' earlier ones.
            Dim a = New annotation(Me, kind)
            anns.Add(a)
            Return a
        End Function

        Public Function CreateHighlightAnnotation(color As Integer, bBorder As Boolean) As annotation
            Dim a = Add(AnnKind.Highlight)
            a.ForeColor = color
            ' A bordered highlight gets an outline in its own colour when drawn.
            a.SetProperty("Border", bBorder)
            Return a
        End Function

        Public Function CreateRectangleAnnotation() As annotation
            Return Add(AnnKind.Rectangle)
        End Function

        Public Function CreateFillRectAnnotation() As annotation
            Return Add(AnnKind.FillRect)
        End Function

        Public Function CreateLabelAnnotation(bAutoSize As Boolean) As annotation
            Dim a = Add(AnnKind.Label)
            a.AutoSize = bAutoSize
            Return a
        End Function

        Public Function CreateStampAnnotation(picture As Object) As annotation
            Dim a = Add(AnnKind.Stamp)
            ' Anything that is not an Image leaves the stamp empty, and an empty stamp is drawn as
            ' a grey outline.
            a.Stamp = TryCast(picture, Image)
            Return a
        End Function

        Public Function CreateTextAnnotation(bAutoSize As Boolean) As annotation
            Dim a = Add(AnnKind.TextNote)
            a.AutoSize = bAutoSize
            Return a
        End Function

        Public Sub DeleteAnnotation(ann As Object)
            Dim a = TryCast(ann, IAnnotation)
            If a Is Nothing Then Return
            ' Ending the edit first saves the note's text and removes the editor before the note
            ' goes.
            If a Is editAnn Then EndEdit()
            If a Is dragAnn Then dragMode = 0 : dragAnn = Nothing
            anns.Remove(a)
            ' Clearing Owner detaches the removed annotation from this control.
            a.Owner = Nothing
            Invalidate()
        End Sub

        Public Sub DeleteAnnotations()
            ' Walks a copy, since DeleteAnnotation removes each item from the list.
            For Each a In anns.ToArray()
                DeleteAnnotation(a)
            Next
        End Sub

        ''' <summary>The annotations, in creation order.</summary>
        Public ReadOnly Property Annotations As IList(Of IAnnotation)
            Get
                ' A read-only view of the live list, so it shows later additions and removals.
                Return anns.AsReadOnly()
            End Get
        End Property

        ''' <summary>The topmost visible annotation holding an image point, or Nothing.</summary>
        Public Function AnnotationFromPoint(x As Integer, y As Integer) As IAnnotation
            ' Walks from the end because later annotations are drawn on top.
            For i = anns.Count - 1 To 0 Step -1
                Dim a = anns(i)
                ' The bounds are widened by one so the right and bottom edges count as inside:
                ' bounds at (10,10) sized 20 by 20 accept x = 30.
                If a.Visible AndAlso Rectangle.FromLTRB(a.Bounds.Left, a.Bounds.Top, a.Bounds.Right + 1, a.Bounds.Bottom + 1).Contains(x, y) Then Return a
            Next
            Return Nothing
        End Function

        Friend Sub AnnotationChanged(a As IAnnotation)
            ' A change to the note being edited moves its editor box and refreshes its font and
            ' colours.
            If a Is editAnn Then PlaceEditor()
            Invalidate()
        End Sub

        ''' <summary>Starts a move (SC_MOVE &amp;HF010) or size (SC_SIZE &amp;HF000) drag that follows the mouse until a click.</summary>
        Public Sub DragAnnotation(ann As Object, wParam As Integer)
            dragAnn = TryCast(ann, IAnnotation)
            If dragAnn Is Nothing Then Return
            ' The low four bits of a system-command value are masked off: &HF012 becomes &HF010, a
            ' move, and only &HF000 gives a size drag.
            dragMode = If((wParam And &HFFF0) = &HF000, 2, 1)
            menuDrag = True
            ' The drag is measured from where the mouse is now, not from a click.
            dragStart = PointToClient(MousePosition)
            dragOrig = dragAnn.Bounds
            ' Capturing the mouse keeps the moves coming outside the control. The drag ends on the
            ' next mouse-down, in OnMouseDown.
            Capture = True
            RaiseImageEvent("DraggingStarted", dragAnn)
        End Sub

        '----- text note editing -----------------------------------------------------------------

        Friend Sub BeginEdit(a As IAnnotation)
            ' A second click on the note already being edited only gives the editor focus back;
            ' otherwise any other edit is ended first.
            If a Is editAnn AndAlso editor IsNot Nothing Then editor.Focus() : Return
            EndEdit()
            ' A note flagged NoEdit can still be clicked but never gets an editor.
            If a.Flag("NoEdit") Then Return
            editAnn = a
            ' The empty ContextMenu replaces the box's own menu; a right-click is reported as the
            ' note's ContextMenu event from editor_MouseUp.
            editor = New TextBox With {.Multiline = True, .WordWrap = True, .BorderStyle = BorderStyle.None, .AcceptsReturn = True, .ContextMenu = New ContextMenu()}
            SyncToEditor(a)
            Controls.Add(editor)
            editor.BringToFront()
            PlaceEditor()
            editor.Focus()
        End Sub

        Private Sub EndEdit()
            If editor Is Nothing Then Return
            Dim a = editAnn
            SyncFromEditor(a)
            Dim ed = editor
            ' Both are cleared before the box is removed, so a LostFocus fired by the removal
            ' finds no note and returns early; the check below then reports LostFocus once.
            editor = Nothing : editAnn = Nothing
            Controls.Remove(ed)
            ed.Dispose()
            ' An edit ended while its note had focus reports LostFocus, as the note's focus goes.
            If editHasFocus Then editHasFocus = False : RaiseImageEvent("AnnotationEvent", a, "LostFocus", Nothing)
            Invalidate()
        End Sub

        Friend Sub SyncFromEditor(a As IAnnotation)
            ' Only the note being edited is synced; for any other note this does nothing.
            If editor Is Nothing OrElse a IsNot editAnn Then Return
            a.SetTextFromEditor(editor.Text)
            a.SelStart = editor.SelectionStart : a.SelLength = editor.SelectionLength
        End Sub

        Friend Sub SyncToEditor(a As IAnnotation)
            If editor Is Nothing OrElse a IsNot editAnn Then Return
            Dim t = a.RawText
            ' While syncing is set, editor_TextChanged returns at once, so putting the note's text
            ' in the box raises no Changed event.
            syncing = True
            If editor.Text <> t Then editor.Text = t
            ' The start is capped at the text length in case the note's stored selection is beyond
            ' its text.
            editor.Select(Math.Min(a.SelStart, t.Length), a.SelLength)
            syncing = False
        End Sub

        Private Sub PlaceEditor()
            If editor Is Nothing Then Return
            ' The box covers the note's client rectangle less 3 pixels on each side, the same
            ' inset DrawAnnotations uses for note text, so the text does not jump when editing
            ' starts.
            Dim r = ImageToClient(editAnn.Bounds)
            r.Inflate(-3, -3)
            editor.Bounds = r
            ' The factor is image pixels per point times screen pixels per image pixel: at 300 dpi
            ' and scale 0.32, it is 300/72 x 0.32, about 1.33.
            editor.Font = editAnn.Font.ToFont(ImageDpi / 72.0 * DisplayScale)
            editor.ForeColor = ColorTranslator.FromOle(CInt(editAnn.ForeColor))
            ' A transparent note's editor takes the control's background colour, as the box itself
            ' cannot be see-through.
            editor.BackColor = If(editAnn.Flag("Transparent"), BackColor, ColorTranslator.FromOle(CInt(editAnn.BackColor)))
        End Sub

        Private Sub editor_TextChanged(sender As Object, e As EventArgs) Handles editor.TextChanged
            ' Ignores the writes SyncToEditor makes, and text changes after the editor is
            ' detached.
            If editAnn Is Nothing OrElse syncing Then Return
            Dim a = editAnn
            a.SetTextFromEditor(editor.Text)
            PlaceEditor()
            RaiseImageEvent("AnnotationEvent", a, "Changed", Nothing)
        End Sub

        Private Sub editor_GotFocus(sender As Object, e As EventArgs) Handles editor.GotFocus
            editHasFocus = True
            RaiseImageEvent("AnnotationEvent", editAnn, "GotFocus", Nothing)
        End Sub

        Private Sub editor_LostFocus(sender As Object, e As EventArgs) Handles editor.LostFocus
            Dim a = editAnn
            If a Is Nothing Then Return
            editHasFocus = False
            ' The end of the edit is deferred, and happens only if focus has not come back to this
            ' same editor by then, so focus moving and returning within one message does not close
            ' it. LostFocus itself is raised at once.
            BeginInvokeSafe(Sub() If editor IsNot Nothing AndAlso Not editor.Focused AndAlso editAnn Is a Then EndEdit())
            RaiseImageEvent("AnnotationEvent", a, "LostFocus", Nothing)
        End Sub

        Private Sub BeginInvokeSafe(d As MethodInvoker)
            ' Without a window handle BeginInvoke cannot post, so the action runs at once.
            If IsHandleCreated Then BeginInvoke(d) Else d()
        End Sub

        Private Sub editor_KeyDown(sender As Object, e As KeyEventArgs) Handles editor.KeyDown
            ' KeyCode is the Keys value less any modifier bits; Shift uses the VB mask of ShiftOf.
            Dim arg = New AnnotationKeyArgs With {.KeyCode = CShort(e.KeyCode), .Shift = ShiftOf(e.Modifiers)}
            RaiseImageEvent("AnnotationEvent", editAnn, "KeyDown", arg)
            ' A handler that sets KeyCode to 0 swallows the key, so the box never sees it.
            If arg.KeyCode = 0 Then e.SuppressKeyPress = True : e.Handled = True
        End Sub

        Private Sub editor_KeyPress(sender As Object, e As KeyPressEventArgs) Handles editor.KeyPress
            RaiseImageEvent("AnnotationEvent", editAnn, "KeyPress", CShort(AscW(e.KeyChar)))
        End Sub

        Private Sub editor_KeyUp(sender As Object, e As KeyEventArgs) Handles editor.KeyUp
            Dim a = editAnn
            RaiseImageEvent("AnnotationEvent", a, "KeyUp", New AnnotationKeyArgs With {.KeyCode = CShort(e.KeyCode), .Shift = ShiftOf(e.Modifiers)})
            ' After each key, the text and selection are copied to the note and SelChange is
            ' raised, since keys such as the arrows move the selection.
            If a IsNot Nothing Then SyncFromEditor(a) : RaiseImageEvent("AnnotationEvent", a, "SelChange", Nothing)
        End Sub

        Private Sub editor_MouseUp(sender As Object, e As MouseEventArgs) Handles editor.MouseUp
            Dim a = editAnn
            If a Is Nothing Then Return
            SyncFromEditor(a)
            RaiseImageEvent("AnnotationEvent", a, "SelChange", Nothing)
            ' A right click in the editor is reported as the note's ContextMenu event, after the
            ' selection has been synced.
            If e.Button = MouseButtons.Right Then RaiseImageEvent("AnnotationEvent", a, "ContextMenu", Nothing)
        End Sub

        Private Sub editor_DoubleClick(sender As Object, e As EventArgs) Handles editor.DoubleClick
            If editAnn IsNot Nothing Then SyncFromEditor(editAnn) : RaiseImageEvent("AnnotationDoubleClicked", editAnn)
        End Sub

        '----- mouse and drag-and-drop ------------------------------------------------------------

        Friend Shared Function ShiftOf(m As Keys) As Short
            ' VB shift mask: Shift 1, Ctrl 2, Alt 4; Ctrl+Shift gives 3.
            Return CShort(If((m And Keys.Shift) <> 0, 1, 0) Or If((m And Keys.Control) <> 0, 2, 0) Or If((m And Keys.Alt) <> 0, 4, 0))
        End Function

        Private Shared Function ButtonOf(b As MouseButtons) As Short
            ' VB button mask: left 1, right 2, middle 4.
            Return CShort(If((b And MouseButtons.Left) <> 0, 1, 0) Or If((b And MouseButtons.Right) <> 0, 2, 0) Or If((b And MouseButtons.Middle) <> 0, 4, 0))
        End Function

        Private Function OnFrame(a As IAnnotation, p As Point) As Boolean
            ' The frame is the band within 3 client pixels inside the note's edge; clicks there
            ' drag the note rather than edit it.
            Dim r = ImageToClient(a.Bounds), inner = r
            inner.Inflate(-3, -3)
            Return r.Contains(p) AndAlso Not inner.Contains(p)
        End Function

        Private Function OnSizeGrip(a As IAnnotation, p As Point) As Boolean
            Dim r = ImageToClient(a.Bounds)
            ' Only for notes flagged Resizable: the point must lie within 6 pixels of the
            ' bottom-right corner on both axes.
            Return a.Flag("Resizable") AndAlso Math.Abs(p.X - r.Right) <= 6 AndAlso Math.Abs(p.Y - r.Bottom) <= 6
        End Function

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            ' Focus is taken only when no editor is open, so a click does not pull focus away from
            ' the note being edited.
            If Not Focused AndAlso editor Is Nothing Then Focus()
            ' A drag started by DragAnnotation is finished by this click, and the click goes no
            ' further.
            If menuDrag Then EndDrag() : Return
            Dim ip = ClientToImage(e.Location)
            Dim a = AnnotationFromPoint(ip.X, ip.Y)
            downButton = ButtonOf(e.Button)
            ' A left click on a text note is handled here alone, and MouseDownImage is not raised
            ' for it.
            If a IsNot Nothing AndAlso a.Kind = AnnKind.TextNote AndAlso e.Button = MouseButtons.Left Then
                RaiseImageEvent("AnnotationClicked", a)
                ' A draggable note clicked on its frame or size grip starts a drag; anywhere else
                ' the click opens the editor.
                If a.Flag("Draggable") AndAlso (OnFrame(a, e.Location) OrElse OnSizeGrip(a, e.Location)) Then
                    dragAnn = a : dragMode = If(OnSizeGrip(a, e.Location), 2, 1)
                    dragStart = e.Location : dragOrig = a.Bounds
                    RaiseImageEvent("DraggingStarted", a)
                Else
                    BeginEdit(a)
                End If
                Return
            End If
            ' A click elsewhere ends any edit and takes focus back from the removed box.
            If editor IsNot Nothing Then EndEdit() : Focus()
            If a IsNot Nothing Then RaiseImageEvent("AnnotationClicked", a)
            ' Raised for every other click, with the point in image pixels.
            RaiseImageEvent("MouseDownImage", downButton, ShiftOf(ModifierKeys), ip.X, ip.Y)
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            If dragMode <> 0 Then
                ' The mouse movement since the drag began, in image pixels; at scale 0.5, a
                ' 40-pixel move is 80.
                Dim dx = CInt((e.X - dragStart.X) / DisplayScale), dy = CInt((e.Y - dragStart.Y) / DisplayScale)
                If dragMode = 1 Then
                    dragAnn.Bounds = New Rectangle(dragOrig.X + dx, dragOrig.Y + dy, dragOrig.Width, dragOrig.Height)
                Else
                    ' Sizing keeps the top-left corner and keeps both sides at least 8 image
                    ' pixels.
                    dragAnn.Bounds = New Rectangle(dragOrig.X, dragOrig.Y, Math.Max(8, dragOrig.Width + dx), Math.Max(8, dragOrig.Height + dy))
                End If
                If dragAnn Is editAnn Then PlaceEditor()
                Invalidate()
                Return
            End If
            Dim ip = ClientToImage(e.Location)
            RaiseImageEvent("MouseMoveImage", ButtonOf(e.Button), ShiftOf(ModifierKeys), ip.X, ip.Y)
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            If dragMode <> 0 Then
                ' A menu-started drag goes on past the button's release; a drag that began with a
                ' press ends here.
                If Not menuDrag Then EndDrag()
                Return
            End If
            Dim ip = ClientToImage(e.Location)
            RaiseImageEvent("MouseUpImage", ButtonOf(e.Button), ShiftOf(ModifierKeys), ip.X, ip.Y)
        End Sub

        Private Sub EndDrag()
            Dim a = dragAnn
            dragMode = 0 : dragAnn = Nothing : menuDrag = False
            ' Releases the capture that DragAnnotation set.
            Capture = False
            If a IsNot Nothing Then RaiseImageEvent("DraggingStopped", a)
        End Sub

        Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            ' One notch is a Delta of 120 and scrolls one SmallChange, a tenth of the view; a
            ' positive Delta scrolls up, and the setter clamps the result.
            VerticalScrollPos -= (e.Delta \ 120) * Math.Max(1, vBar.SmallChange)
        End Sub

        Protected Overrides Sub OnDoubleClick(e As EventArgs)
            MyBase.OnDoubleClick(e)
            Dim ip = ClientToImage(PointToClient(MousePosition))
            Dim a = AnnotationFromPoint(ip.X, ip.Y)
            ' On an annotation both events are raised, the annotation's first.
            If a IsNot Nothing Then RaiseImageEvent("AnnotationDoubleClicked", a)
            RaiseImageEvent("DoubleClickImage")
        End Sub

        Private Sub DragEvent(name As String, e As DragEventArgs)
            Dim ip = ClientToImage(PointToClient(New Point(e.X, e.Y)))
            ' KeyState bits: 1 left, 2 right, 4 Shift, 8 Ctrl, 32 Alt. They are mapped to the same
            ' VB masks as ShiftOf and ButtonOf.
            Dim shift = CShort(If((e.KeyState And 4) <> 0, 1, 0) Or If((e.KeyState And 8) <> 0, 2, 0) Or If((e.KeyState And 32) <> 0, 4, 0))
            Dim button = CShort(If((e.KeyState And 1) <> 0, 1, 0) Or If((e.KeyState And 2) <> 0, 2, 0))
            ' The proposed effect is move (2) when the source allows it and Ctrl is not held,
            ' otherwise copy (1).
            Dim effect = If((e.AllowedEffect And DragDropEffects.Move) <> 0 AndAlso (shift And 2) = 0, 2, 1)
            Dim result = RaiseDragEvent(name, New IVBDataObject(e.Data), effect, button, shift, ip.X, ip.Y)
            ' The handler's answer becomes the drop effect; any value other than 1 or 2 refuses
            ' the drop.
            e.Effect = If(result = 1, DragDropEffects.Copy, If(result = 2, DragDropEffects.Move, DragDropEffects.None))
        End Sub

        ''' <summary>Raises OLEDragOver/OLEDragDrop and returns the effect the handler left (0 none, 1 copy, 2 move).</summary>
        Protected Overridable Function RaiseDragEvent(name As String, data As IVBDataObject, effect As Integer, button As Short, shift As Short, x As Integer, y As Integer) As Integer
            Return 0
        End Function

        Protected Overrides Sub OnDragOver(e As DragEventArgs)
            MyBase.OnDragOver(e)
            DragEvent("OLEDragOver", e)
        End Sub

        Protected Overrides Sub OnDragEnter(e As DragEventArgs)
            MyBase.OnDragEnter(e)
            ' Entry is reported as a drag-over too, so an effect is set as soon as the drag
            ' arrives.
            DragEvent("OLEDragOver", e)
        End Sub

        Protected Overrides Sub OnDragDrop(e As DragEventArgs)
            MyBase.OnDragDrop(e)
            DragEvent("OLEDragDrop", e)
        End Sub

        '----- drawing ---------------------------------------------------------------------------

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            ' The whole client area is cleared, and the bar corner and any margin around a small
            ' picture keep the background colour.
            Dim g = e.Graphics
            g.Clear(BackColor)
            If pic Is Nothing Then Return
            Dim s = DisplayScale
            Dim origin = New Point(-HorizontalScrollPos, -VerticalScrollPos)
            Dim size = New Size(Math.Max(1, CInt(pic.Width * s)), Math.Max(1, CInt(pic.Height * s)))
            ' Only the visible part of the picture is drawn.
            Dim vis = Rectangle.Intersect(New Rectangle(Point.Empty, View), New Rectangle(origin, size))
            ' Only the part of the zoomed picture inside the view is drawn. At scale 2, an origin
            ' of (-100,-40) and a 300x200 view, vis is (0,0,300,200) and the source is
            ' (50,20,150,100).
            If vis.Width > 0 AndAlso vis.Height > 0 Then
                ' Reductions use a cached copy scaled with bilinear filtering, which reads better
                ' than filtering on every paint.
                If s < 1 Then
                    ' The cache is rebuilt only when the zoomed size differs; pixel changes must
                    ' call DropScaled.
                    If scaled Is Nothing OrElse scaled.Size <> size Then
                        If scaled IsNot Nothing Then scaled.Dispose()
                        scaled = New Bitmap(size.Width, size.Height, PixelFormat.Format24bppRgb)
                        Using sg = Graphics.FromImage(scaled)
                            sg.InterpolationMode = InterpolationMode.HighQualityBilinear
                            sg.DrawImage(pic, 0, 0, size.Width, size.Height)
                        End Using
                    End If
                    ' The cache is already at screen size, so the visible part is copied pixel for
                    ' pixel.
                    g.DrawImage(scaled, vis, New Rectangle(vis.X - origin.X, vis.Y - origin.Y, vis.Width, vis.Height), GraphicsUnit.Pixel)
                Else
                    ' At scale 1 or above, the visible part is mapped back to image pixels,
                    ' fractions kept.
                    Dim src = New RectangleF(CSng((vis.X - origin.X) / s), CSng((vis.Y - origin.Y) / s), CSng(vis.Width / s), CSng(vis.Height / s))
                    ' Nearest neighbour with half-pixel offset draws each image pixel as a sharp,
                    ' aligned block.
                    g.InterpolationMode = InterpolationMode.NearestNeighbor
                    g.PixelOffsetMode = PixelOffsetMode.Half
                    g.DrawImage(pic, vis, src, GraphicsUnit.Pixel)
                    ' Reset so the annotations below are drawn with the default modes.
                    g.InterpolationMode = InterpolationMode.Default
                    g.PixelOffsetMode = PixelOffsetMode.Default
                End If
            End If
            ' The annotations share the picture's scale and origin, so they scroll and zoom with
            ' it.
            DrawAnnotations(g, s, origin)
        End Sub

        Private Sub DrawAnnotations(g As Graphics, s As Double, origin As Point)
            For Each a In anns
                If Not a.Visible Then Continue For
                ' The image bounds are scaled and shifted by the origin, so the same code serves
                ' the screen and Render.
                Dim r = New Rectangle(origin.X + CInt(a.Bounds.X * s), origin.Y + CInt(a.Bounds.Y * s), CInt(a.Bounds.Width * s), CInt(a.Bounds.Height * s))
                Dim fc = ColorTranslator.FromOle(CInt(a.ForeColor)), bc = ColorTranslator.FromOle(CInt(a.BackColor))
                Select Case a.Kind
                    Case AnnKind.Highlight
                        ' An alpha of 110 out of 255 lets the page show through the highlight
                        ' colour.
                        Using b = New SolidBrush(Color.FromArgb(110, fc))
                            g.FillRectangle(b, r)
                        End Using
                        If a.Flag("Border") Then g.DrawRectangle(New Pen(fc), r)
                    Case AnnKind.FillRect
                        Using b = New SolidBrush(fc)
                            g.FillRectangle(b, r)
                        End Using
                    Case AnnKind.Rectangle
                        Using p = New Pen(fc, 2)
                            If a.Flag("Underline") Then
                                g.DrawLine(p, r.Left, r.Bottom, r.Right, r.Bottom)
                            ElseIf a.Prop("Rounding") IsNot Nothing AndAlso CInt(a.Prop("Rounding")) = -1 Then
                                g.DrawEllipse(p, r)
                            Else
                                g.DrawRectangle(p, r)
                            End If
                        End Using
                    Case AnnKind.Stamp
                        If a.Stamp IsNot Nothing Then g.DrawImage(a.Stamp, r) Else g.DrawRectangle(Pens.Gray, r)
                    Case AnnKind.Label, AnnKind.TextNote
                        If Not a.Flag("Transparent") Then
                            Using b = New SolidBrush(bc)
                                g.FillRectangle(b, r)
                            End Using
                        End If
                        If a.Flag("Border") Then g.DrawRectangle(Pens.Black, r.X, r.Y, r.Width - 1, r.Height - 1)
                        ' The note being edited shows its text in the editor box, so only its
                        ' background and border are drawn here.
                        If a Is editAnn Then Continue For
                        ' The same font factor as PlaceEditor, so drawn text matches the editor at
                        ' the same scale.
                        Using f = a.Font.ToFont(ImageDpi / 72.0 * s)
                            If a.Kind = AnnKind.Label Then
                                TextRenderer.DrawText(g, a.Text, f, r, fc, TextFormatFlags.NoPrefix Or TextFormatFlags.SingleLine Or TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.NoPadding Or TextFormatFlags.NoClipping)
                            Else
                                ' Note text gets the same 3-pixel inset as the editor box and is
                                ' wrapped to the box.
                                Dim tr = r
                                tr.Inflate(-3, -3)
                                TextRenderer.DrawText(g, a.Text, f, tr, fc, TextFormatFlags.NoPrefix Or TextFormatFlags.WordBreak Or TextFormatFlags.TextBoxControl)
                            End If
                        End Using
                End Select
            Next
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            ' The bitmaps are released only on an explicit dispose, not during finalization.
            If disposing Then DropScaled()
            If disposing AndAlso pic IsNot Nothing Then pic.Dispose() : pic = Nothing
            MyBase.Dispose(disposing)
        End Sub
    End Class

    ''' <summary>The argument of a note's KeyDown/KeyUp event; a handler sets KeyCode to 0 to swallow the key.</summary>
    Public Class AnnotationKeyArgs
        ''' <summary>
        ''' A class, so a change the handler makes to KeyCode is seen by editor_KeyDown after the
        ''' event returns.
        ''' </summary>
        Public KeyCode As Short
        Public Shift As Short
    End Class

End Namespace
