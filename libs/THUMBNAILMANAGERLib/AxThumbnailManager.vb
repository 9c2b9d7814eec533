' Page thumbnails of a document: a scrolling grid of small page pictures with their page numbers.
' A click (or arrow keys, or a game pad direction) makes a page current and raises
' CurrentPageChanged; a double click (Enter, game pad button 1) raises PageSelected; the Delete
' key raises DeletePage. Pages are the document's page objects, read late-bound (Count, Item,
' ContainsTextPicture, CopyTextPictureFromPage). Not AxHost-based: there is no COM.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.IO
Imports System.Runtime.CompilerServices

Namespace AxTHUMBNAILMANAGERLib

    ''' <summary>
    ''' Each event-argument class carries the 1-based position of the page in the displayed list,
    ''' without pageOffset.
    ''' </summary>
    Public Class _DThumbnailManagerEvents_PageSelectedEvent
        Public nPageNum As Integer
        Public Sub New(nPageNum As Integer)
            Me.nPageNum = nPageNum
        End Sub
    End Class

    Public Class _DThumbnailManagerEvents_CurrentPageChangedEvent
        Public nPageNum As Integer
        Public Sub New(nPageNum As Integer)
            Me.nPageNum = nPageNum
        End Sub
    End Class

    Public Class _DThumbnailManagerEvents_DeletePageEvent
        Public nPageNum As Integer
        Public Sub New(nPageNum As Integer)
            Me.nPageNum = nPageNum
        End Sub
    End Class

    Public Delegate Sub _DThumbnailManagerEvents_PageSelectedEventHandler(sender As Object, e As _DThumbnailManagerEvents_PageSelectedEvent)
    Public Delegate Sub _DThumbnailManagerEvents_CurrentPageChangedEventHandler(sender As Object, e As _DThumbnailManagerEvents_CurrentPageChangedEvent)
    Public Delegate Sub _DThumbnailManagerEvents_DeletePageEventHandler(sender As Object, e As _DThumbnailManagerEvents_DeletePageEvent)

    Public Class AxThumbnailManager
        Inherits UserControl
        Implements ISupportInitialize

        Public Event PageSelected As _DThumbnailManagerEvents_PageSelectedEventHandler
        Public Event CurrentPageChanged As _DThumbnailManagerEvents_CurrentPageChangedEventHandler
        Public Event DeletePage As _DThumbnailManagerEvents_DeletePageEventHandler

        ''' <summary>Longest side of a thumbnail at ZoomPercent 100, in pixels.</summary>
        Private Const BaseSize = 160
        ''' <summary>
        ''' Longest side of a cached thumbnail. At ZoomPercent 150 the box is 160 × 150 / 100 = 240
        ''' pixels, so up to that zoom the thumbnails are drawn without being enlarged.
        ''' </summary>
        Private Const StoredSize = 240

        ''' <summary>
        ''' Display state for one page. A Confidence of -1 means none, and the tooltip then shows no
        ''' percentage.
        ''' </summary>
        Private Class Thumb
            Public Picture As Image
            Public Poor As Boolean
            Public Confidence As Integer = -1
        End Class

        ''' <summary>
        ''' Keyed by page object identity. ConditionalWeakTable keeps an entry only while its page
        ''' object is alive, so thumbnails go away with their pages.
        ''' </summary>
        Private ReadOnly store As New ConditionalWeakTable(Of Object, Image)
        ''' <summary>
        ''' Entry i - 1 belongs to page i. DisplayThumbnails replaces the whole list, which clears
        ''' Poor and Confidence.
        ''' </summary>
        Private thumbs As New List(Of Thumb)
        ''' <summary>
        ''' 1-based. SetCurrentPage can store a value outside the list, and then no cell is
        ''' highlighted.
        ''' </summary>
        Private current As Integer = 1
        Private pageOffset As Integer
        Private pageText As String = "Page "
        Private zoomPct As Integer = 50
        Private ReadOnly tip As New ToolTip
        ''' <summary>
        ''' The page last under the mouse, or 0 for none. It keeps the tooltip from being reset on
        ''' every mouse move.
        ''' </summary>
        Private tipPage As Integer

        Public Sub New()
            ' Painting is double-buffered and done by this control, the control redraws on resize,
            ' and Selectable lets it take focus for the keys.
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
            AutoScroll = True
            BackColor = SystemColors.AppWorkspace
        End Sub

        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Property OcxState As AxHost.State

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        '----- thumbnails of pages ----------------------------------------------------------------

        Private Shared Function Shrink(pic As Image) As Image
            ' The scale factor never exceeds 1, so small pictures keep their size. For example,
            ' 1200 × 1600 gives f = 0.15 and a 180 × 240 copy. Each side is at least 1 pixel.
            Dim f = Math.Min(1.0, StoredSize / Math.Max(pic.Width, pic.Height))
            Dim b = New Bitmap(Math.Max(1, CInt(pic.Width * f)), Math.Max(1, CInt(pic.Height * f)))
            Using g = Graphics.FromImage(b)
                g.InterpolationMode = InterpolationMode.HighQualityBilinear
                ' White is painted first so transparent parts of the picture show as white.
                g.Clear(Color.White)
                g.DrawImage(pic, 0, 0, b.Width, b.Height)
            End Using
            Return b
        End Function

        Private Sub Keep(page As Object, pic As Object)
            Dim img = TryCast(pic, Image)
            If img Is Nothing OrElse page Is Nothing Then Throw New ArgumentException("A picture and a page are needed.")
            ' ConditionalWeakTable.Add throws on a key that is already present, so any earlier
            ' thumbnail is removed first. A picture that is not an Image throws ArgumentException.
            store.Remove(page)
            store.Add(page, Shrink(img))
        End Sub

        ''' <summary>Makes the thumbnail of a page from its picture (bHalf: a half-resolution colour picture; the thumbnail is the same).</summary>
        Public Sub CreateThumbnailFromBitmap(picture As Object, page As Object, bHalf As Boolean)
            ' The bHalf and flags arguments do not change the result; both entry points store the
            ' same shrunken copy.
            Keep(page, picture)
        End Sub

        Public Sub CreateThumbnailFromComPic(picture As Object, page As Object, flags As Integer)
            Keep(page, picture)
        End Sub

        ''' <summary>The stored thumbnail of a page, else one made from the page's picture, else Nothing.</summary>
        Private Function ThumbOf(page As Object) As Image
            Dim img As Image = Nothing
            ' When nothing is cached, the page is asked late-bound for its text picture.
            ' CopyTextPictureFromPage returns the path of a file, which is read and then deleted.
            ' Any exception, including a page without these members, gives Nothing.
            If store.TryGetValue(page, img) Then Return img
            Try
                If Not CBool(page.ContainsTextPicture) Then Return Nothing
                Dim f = CStr(page.CopyTextPictureFromPage)
                If String.IsNullOrEmpty(f) OrElse Not File.Exists(f) Then Return Nothing
                Try
                    ' Reading the bytes into memory leaves the file unlocked. Shrink copies the
                    ' picture before the stream is closed, so the Finally block can delete the
                    ' file whether or not decoding worked.
                    Using ms = New MemoryStream(File.ReadAllBytes(f)), src = Image.FromStream(ms)
                        img = Shrink(src)
                    End Using
                Finally
                    File.Delete(f)
                End Try
                ' Caches the result so later calls for this page skip the file round trip.
                store.Add(page, img)
                Return img
            Catch
                Return Nothing
            End Try
        End Function

        ''' <summary>Shows the pages (a 1-based collection) with currentPage marked; False when some page has no thumbnail.</summary>
        Public Function DisplayThumbnails(pages As Object, currentPage As Object) As Boolean
            Dim all = True
            Dim list = New List(Of Thumb)
            ' Pages are read late-bound as pages(1) to pages(Count). The new list replaces the old
            ' one only after every page has been read.
            Dim n = CInt(pages.Count)
            For i = 1 To n
                Dim t = New Thumb With {.Picture = ThumbOf(pages(i))}
                If t.Picture Is Nothing Then all = False
                list.Add(t)
            Next
            thumbs = list
            ' Clamps the current page into 1 to n. For example, n = 10 with currentPage 14 gives
            ' 10, and n = 0 gives 1.
            current = Math.Max(1, Math.Min(CInt(currentPage), Math.Max(1, n)))
            Relayout()
            EnsureVisible(current)
            Return all
        End Function

        Public Sub SetPoorPage(nPage As Integer)
            ' A poor page has its caption drawn in dark red. Page numbers outside the list are
            ' ignored.
            If nPage >= 1 AndAlso nPage <= thumbs.Count Then thumbs(nPage - 1).Poor = True : Invalidate()
        End Sub

        ''' <summary>Confidence (percent) shown in the page's tooltip.</summary>
        Public Sub SetToolTipInfo(nPage As Integer, nConfidence As Integer)
            ' No redraw is needed. The tooltip text is built when the mouse moves onto a page, so
            ' a new value shows after the mouse next enters that page.
            If nPage >= 1 AndAlso nPage <= thumbs.Count Then thumbs(nPage - 1).Confidence = nConfidence
        End Sub

        ''' <summary>The word put before page numbers ("Page ").</summary>
        Public Sub SetPageText(text As String)
            ' Nothing becomes empty. Captions trim trailing spaces and add one, so "Page " and
            ' "Page" both give "Page 3".
            pageText = If(text, "")
            Invalidate()
        End Sub

        ''' <summary>Added to page numbers as shown.</summary>
        Public Sub SetPageOffset(offset As Integer)
            ' The offset affects only the shown numbers; events still carry list positions. With
            ' offset 4, page 1 is shown as 5.
            pageOffset = offset
            Invalidate()
        End Sub

        Public Property ZoomPercent As Integer
            Get
                Return zoomPct
            End Get
            Set(value As Integer)
                ' The zoom is at least 10, which gives a box of 160 × 10 \ 100 = 16 pixels,
                ' matching the BoxSize floor.
                zoomPct = Math.Max(10, value)
                Relayout()
            End Set
        End Property

        ''' <summary>Marks a page current without raising an event.</summary>
        Public Sub SetCurrentPage(nPage As Integer)
            ' There is no range check and no event here. An out-of-range page highlights nothing,
            ' and EnsureVisible ignores it.
            current = nPage
            EnsureVisible(nPage)
            Invalidate()
        End Sub

        Public ReadOnly Property CurrentPage As Integer
            Get
                Return current
            End Get
        End Property

        '----- layout and drawing ------------------------------------------------------------------

        Private ReadOnly Property BoxSize As Integer
            Get
                ' At zoom 50 the box is 80 pixels; it is never smaller than 16.
                Return Math.Max(16, BaseSize * zoomPct \ 100)
            End Get
        End Property

        Private ReadOnly Property CellSize As Size
            Get
                ' Adds a 10-pixel margin on each side of the box, plus one line of caption height.
                Return New Size(BoxSize + 20, BoxSize + 20 + Font.Height)
            End Get
        End Property

        Private ReadOnly Property Columns As Integer
            Get
                ' Subtracts the 8-pixel left margin, with at least one column. For example, a
                ' width of 400 at zoom 50 gives cells 100 wide, so (400 - 8) \ 100 = 3 columns.
                Return Math.Max(1, (ClientSize.Width - 8) \ CellSize.Width)
            End Get
        End Property

        Private Function CellRect(nPage As Integer) As Rectangle
            Dim c = CellSize, i = nPage - 1
            ' Cells are laid out row by row and shifted by AutoScrollPosition, which is negative
            ' when scrolled, so the rectangle is in client coordinates. With 3 columns, page 5
            ' lands in column 1, row 1 (both counted from 0).
            Return New Rectangle(8 + (i Mod Columns) * c.Width + AutoScrollPosition.X, 8 + (i \ Columns) * c.Height + AutoScrollPosition.Y, c.Width, c.Height)
        End Function

        ''' <summary>Page number under a client point, or 0.</summary>
        Public Function PageAt(p As Point) As Integer
            ' A linear scan that returns the first cell containing the point.
            For i = 1 To thumbs.Count
                If CellRect(i).Contains(p) Then Return i
            Next
            Return 0
        End Function

        Private Sub Relayout()
            ' Rounds the row count up: 7 pages in 3 columns need 3 rows. A width of 0 allows only
            ' vertical scrolling, and 16 covers the 8-pixel top and bottom margins.
            Dim rows = (thumbs.Count + Columns - 1) \ Columns
            AutoScrollMinSize = New Size(0, 16 + rows * CellSize.Height)
            Invalidate()
        End Sub

        Private Sub EnsureVisible(nPage As Integer)
            If nPage < 1 OrElse nPage > thumbs.Count Then Return
            Dim r = CellRect(nPage)
            ' Scrolls only when the cell is partly off screen, placing its top 8 pixels below the
            ' top edge. Subtracting the negative AutoScrollPosition.Y gives the content offset,
            ' and the setter takes positive values.
            If r.Top < 0 OrElse r.Bottom > ClientSize.Height Then
                AutoScrollPosition = New Point(0, r.Top - AutoScrollPosition.Y - 8)
            End If
        End Sub

        Protected Overrides Sub OnResize(e As EventArgs)
            MyBase.OnResize(e)
            ' The column count depends on the width, so the row count and scroll size are
            ' recomputed.
            Relayout()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim g = e.Graphics
            g.Clear(BackColor)
            g.InterpolationMode = InterpolationMode.HighQualityBilinear
            Dim box = BoxSize
            For i = 1 To thumbs.Count
                Dim cell = CellRect(i)
                ' Cells outside the area being repainted are skipped.
                If Not cell.IntersectsWith(e.ClipRectangle) Then Continue For
                Dim t = thumbs(i - 1)
                Dim area = New Rectangle(cell.X + 10, cell.Y + 10, box, box)
                Dim pr = area
                If t.Picture IsNot Nothing Then
                    ' Fits the picture in the box while keeping its proportions, centred. For
                    ' example, 180 × 240 in an 80-pixel box gives f = 1/3, a 60 × 80 picture, and
                    ' a left inset of 10.
                    Dim f = Math.Min(box / t.Picture.Width, box / t.Picture.Height)
                    Dim w = CInt(t.Picture.Width * f), h = CInt(t.Picture.Height * f)
                    pr = New Rectangle(area.X + (box - w) \ 2, area.Y + (box - h) \ 2, w, h)
                    g.DrawImage(t.Picture, pr)
                Else
                    ' A page without a thumbnail is drawn as a white box of full size.
                    g.FillRectangle(Brushes.White, pr)
                End If
                g.DrawRectangle(Pens.Gray, pr)
                If i = current Then
                    Using p = New Pen(SystemColors.Highlight, 3)
                        ' The current page gets a 3-pixel frame drawn 4 pixels outside its
                        ' picture.
                        g.DrawRectangle(p, Rectangle.Inflate(pr, 4, 4))
                    End Using
                End If
                Dim caption = pageText.TrimEnd() & " " & (i + pageOffset)
                TextRenderer.DrawText(g, caption, Font, New Rectangle(cell.X, area.Bottom + 4, cell.Width, Font.Height), If(t.Poor, Color.DarkRed, ForeColor), TextFormatFlags.HorizontalCenter)
            Next
        End Sub

        '----- input -----------------------------------------------------------------------------

        Private Sub MakeCurrent(nPage As Integer)
            ' Out-of-range pages are ignored; otherwise the page is marked current and the event
            ' is raised.
            If nPage < 1 OrElse nPage > thumbs.Count Then Return
            SetCurrentPage(nPage)
            RaiseEvent CurrentPageChanged(Me, New _DThumbnailManagerEvents_CurrentPageChangedEvent(nPage))
        End Sub

        Private Sub SelectPage(nPage As Integer)
            If nPage < 1 OrElse nPage > thumbs.Count Then Return
            SetCurrentPage(nPage)
            RaiseEvent PageSelected(Me, New _DThumbnailManagerEvents_PageSelectedEvent(nPage))
        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            ' Takes focus so that keys reach this control. A click on the page that is already
            ' current raises nothing.
            Focus()
            Dim p = PageAt(e.Location)
            If p > 0 AndAlso p <> current Then MakeCurrent(p)
        End Sub

        Protected Overrides Sub OnMouseDoubleClick(e As MouseEventArgs)
            MyBase.OnMouseDoubleClick(e)
            Dim p = PageAt(e.Location)
            ' The first click of the double click has already made the page current in
            ' OnMouseDown.
            If p > 0 Then SelectPage(p)
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            Dim p = PageAt(e.Location)
            ' The tooltip text is rebuilt only when the mouse moves onto a different page or off
            ' all pages.
            If p = tipPage Then Return
            tipPage = p
            If p = 0 Then
                tip.SetToolTip(Me, "")
            Else
                Dim c = thumbs(p - 1).Confidence
                tip.SetToolTip(Me, pageText.TrimEnd() & " " & (p + pageOffset) & If(c >= 0, ": " & c & "%", ""))
            End If
        End Sub

        Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
            ' Returning True makes the arrow keys and Enter reach OnKeyDown instead of being used
            ' by the form for focus moves or its default button.
            Select Case keyData And Keys.KeyCode
                Case Keys.Left, Keys.Right, Keys.Up, Keys.Down, Keys.Enter
                    Return True
            End Select
            Return MyBase.IsInputKey(keyData)
        End Function

        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            Select Case e.KeyCode
                ' The arrow keys use the same direction codes as the game pad.
                Case Keys.Left : DirectionAction(1, True)
                Case Keys.Up : DirectionAction(3, True)
                Case Keys.Down : DirectionAction(5, True)
                Case Keys.Right : DirectionAction(7, True)
                Case Keys.Home : MakeCurrent(1)
                ' With no pages, End passes 0, which MakeCurrent ignores.
                Case Keys.End : MakeCurrent(thumbs.Count)
                Case Keys.Enter : SelectPage(current)
                Case Keys.Delete
                    ' Only raises the event; the thumbnail stays until the pages are displayed
                    ' again.
                    If current >= 1 AndAlso current <= thumbs.Count Then RaiseEvent DeletePage(Me, New _DThumbnailManagerEvents_DeletePageEvent(current))
            End Select
        End Sub

        ''' <summary>Game pad direction (1 west, 3 north, 5 south, 7 east) moves the current page.</summary>
        Public Sub DirectionAction(nDirection As Integer, bPressed As Boolean)
            ' Releases and empty lists are ignored. Up and down move by a whole row. For example,
            ' with 3 columns, north from page 2 gives -1, which is clamped to 1.
            If Not bPressed OrElse thumbs.Count = 0 Then Return
            Dim target = current
            Select Case nDirection
                Case 1 : target -= 1
                Case 7 : target += 1
                Case 3 : target -= Columns
                Case 5 : target += Columns
                Case Else : Return
            End Select
            target = Math.Max(1, Math.Min(thumbs.Count, target))
            If target <> current Then MakeCurrent(target)
        End Sub

        ''' <summary>Game pad button: a press of button 1 opens the current page.</summary>
        Public Sub ButtonAction(nButtonID As Integer, bPressed As Boolean)
            ' Only a press of button 1 acts; other buttons and releases are ignored.
            If bPressed AndAlso nButtonID = 1 Then SelectPage(current)
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            ' The tooltip is owned by this control and disposed with it.
            If disposing Then tip.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

End Namespace
