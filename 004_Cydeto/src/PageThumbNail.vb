''' <summary>
''' Shows a shrunken page image with a red rectangle marking the part of the page currently in view,
''' plus four arrow buttons for scrolling. The rectangle is four lineStruct edges kept in imgShrink
''' pixel coordinates: AdjustShownImageRectangle places them from outside, and the mouse handlers
''' let the user drag them. MouseDown starts a drag only inside the rectangle, MouseMove shifts all
''' four edges together within the picture, and MouseUp turns the top-left corner into fractions of
''' the thumbnail size and scrolls the active document's image control by the same fractions. The
''' drag state lives in globals such as gMovingThumbnail and gRectXStart rather than in fields of
''' this control.
''' </summary>
Public Class PageThumbNail
    Inherits Panel

    Public Property Panel As Panel
    Public Property imgShrink As PictureBox
    Public Property cmdThumbUp As Button
    Public Property cmdThumbDown As Button
    Public Property cmdThumbLeft As Button
    Public Property cmdThumbRight As Button

    ''' <summary>
    ''' The four edges of the viewport rectangle; each holds end points X1,Y1 to X2,Y2 plus width,
    ''' colour and visibility, and DrawLineStruct draws them during imgShrink's Paint.
    ''' </summary>
    Private lsTNRectTop As lineStruct, lsTNRectLeft As lineStruct, lsTNRectBot As lineStruct, lsTNRectRight As lineStruct
    Public Sub New()
        BorderStyle = BorderStyle.FixedSingle

        Panel = New Panel() With {
            .Dock = DockStyle.Right,
            .AutoSize = True,
            .AutoSizeMode = Windows.Forms.AutoSizeMode.GrowAndShrink
            }
        Controls.Add(Panel)

        ' Image
        Dim p = New PictureBox()
        p.Size = New Size(120, 120)
        p.SizeMode = PictureBoxSizeMode.StretchImage
        p.Location = New Point(3, 3)
        p.Image = My.Resources.ModernUI.kloadscreen_background
        imgShrink = p

        Panel.Controls.Add(imgShrink)

        ' Scroll buttons
        Dim g = New GroupBox() With {.Size = New Size(120, 124), .Location = New Point(3, 192)}
        Panel.Controls.Add(g)

        Dim b = New Button()
        b.Image = My.Resources.ModernUI.cmdThumbUp
        b.Size = New Size(33, 33)
        b.Location = New Point(44, 16)
        cmdThumbUp = b
        g.Controls.Add(cmdThumbUp)

        b = New Button()
        b.Image = My.Resources.ModernUI.cmdThumbLeft
        b.Size = New Size(33, 33)
        b.Location = New Point(11, 48)
        cmdThumbLeft = b
        g.Controls.Add(cmdThumbLeft)

        b = New Button()
        b.Image = My.Resources.ModernUI.cmdThumbRight
        b.Size = New Size(33, 33)
        b.Location = New Point(76, 48)
        cmdThumbRight = b
        g.Controls.Add(cmdThumbRight)

        b = New Button()
        b.Image = My.Resources.ModernUI.cmdThumbDown
        b.Size = New Size(33, 33)
        b.Location = New Point(44, 80)
        cmdThumbDown = b
        g.Controls.Add(cmdThumbDown)


        ' Each edge is 2 pixels wide; the clamping in MouseMove and AdjustShownImageRectangle
        ' subtracts this width so the right and bottom edges stay inside the picture.
        lsTNRectTop.Wid = 2
        lsTNRectBot.Wid = 2
        lsTNRectLeft.Wid = 2
        lsTNRectRight.Wid = 2
        lsTNRectTop.Clr = Color.Red
        lsTNRectBot.Clr = Color.Red
        lsTNRectLeft.Clr = Color.Red
        lsTNRectRight.Clr = Color.Red

        lsTNRectTop.Visible = True
        lsTNRectBot.Visible = True
        lsTNRectLeft.Visible = True
        lsTNRectRight.Visible = True
        ' The child controls are created in code, so their events are wired here rather than
        ' through Handles clauses.
        AddHandler imgShrink.Paint, AddressOf imgShrink_Paint
        AddHandler imgShrink.MouseDown, AddressOf imgShrink_MouseDown
        AddHandler imgShrink.MouseMove, AddressOf imgShrink_MouseMove
        AddHandler imgShrink.MouseUp, AddressOf imgShrink_MouseUp
        AddHandler cmdThumbUp.Click, AddressOf cmdThumbUp_Click
        AddHandler cmdThumbLeft.Click, AddressOf cmdThumbLeft_Click
        AddHandler cmdThumbRight.Click, AddressOf cmdThumbRight_Click
        AddHandler cmdThumbDown.Click, AddressOf cmdThumbDown_Click
    End Sub

    ''' <summary>
    ''' Drawing in the Paint handler puts the rectangle back on top of the stretched image each time
    ''' the picture box repaints.
    ''' </summary>
    Private Sub imgShrink_Paint(sender As Object, e As PaintEventArgs)

        DrawLineStruct(e.Graphics, lsTNRectTop)
        DrawLineStruct(e.Graphics, lsTNRectBot)
        DrawLineStruct(e.Graphics, lsTNRectLeft)
        DrawLineStruct(e.Graphics, lsTNRectRight)
    End Sub

    Private Sub imgShrink_MouseDown(eventSender As Object, e As MouseEventArgs)

        Dim X, Y As Integer

        X = e.X
        Y = e.Y

        If e.Button <> Windows.Forms.MouseButtons.Left Then Exit Sub
        If NoActiveDocument() Then Exit Sub
        gReadDocTag = ActiveDocumentTag()
        If Not GetImageControlVisible(Document(gReadDocTag).ImageControl) Then Exit Sub
        If gInHighlightMode Then Call HighlightModeDisable(gReadDocTag)

        ' The flag is cleared before the hit test, so a click outside the rectangle leaves no drag
        ' active.
        gMovingThumbnail = False
        With lsTNRectLeft

            ' A point exactly on an edge counts as inside the rectangle.
            If X < .X1 Then Exit Sub
        End With

        With lsTNRectRight

            If X > .X1 Then Exit Sub
        End With

        With lsTNRectLeft

            If Y < .Y1 Then Exit Sub
            If Y > .Y2 Then Exit Sub
        End With
        gMovingThumbnail = True
        ' Both the rectangle's starting corner and the pointer's starting position are kept so
        ' MouseMove can shift the rectangle by the pointer's offset.
        gRectXStart = lsTNRectLeft.X1
        gRectYStart = lsTNRectLeft.Y1
        gThumbXStart = X
        gThumbYStart = Y
        gLastThumbX = X
        gLastThumbY = Y

    End Sub

    Private Sub imgShrink_MouseMove(eventSender As Object, e As MouseEventArgs)
        Dim X As Integer
        Dim Y As Integer
        Dim newX, newY, MaxX, MaxY As Integer

        X = e.X
        Y = e.Y

        If gMovingThumbnail = False Then Exit Sub
        If NoActiveDocument() Then Exit Sub
        gReadDocTag = ActiveDocumentTag()
        If Not GetImageControlVisible(Document(gReadDocTag).ImageControl) Then Exit Sub

        ' With gRectXStart 30, gThumbXStart 50 and X 60, newX = 30 - (50 - 60) = 40, so the
        ' rectangle follows the pointer's 10-pixel move.
        newX = gRectXStart - (gThumbXStart - X)
        newY = gRectYStart - (gThumbYStart - Y)

        ' -1 marks an axis that does not move in this event.
        MaxX = -1
        MaxY = -1
        ' An axis is updated only once the pointer has moved more than 2 pixels on it since its
        ' last update, which limits redraws.
        If Math.Abs(gLastThumbX - X) > 2 Then
            If newX + (lsTNRectTop.X2 - lsTNRectTop.X1) <= imgShrink.Width Then
                If newX >= 0 Then
                    MaxX = newX
                Else
                    MaxX = 0
                End If
            Else
                ' Past the right side the rectangle is pinned there: with Width 120 and a
                ' rectangle 40 wide, MaxX = 120 - 40 - 2 = 78.
                MaxX = imgShrink.Width - (lsTNRectTop.X2 - lsTNRectTop.X1) - CInt(lsTNRectRight.Wid)
            End If
            gLastThumbX = X
        End If

        If Math.Abs(gLastThumbY - Y) > 2 Then
            If newY + (lsTNRectLeft.Y2 - lsTNRectLeft.Y1) <= imgShrink.Height Then
                If newY >= 0 Then
                    MaxY = newY
                Else
                    MaxY = 0
                End If
            Else
                MaxY = imgShrink.Height - (lsTNRectLeft.Y2 - lsTNRectLeft.Y1) - CInt(lsTNRectBot.Wid)
            End If
            gLastThumbY = Y
        End If
        If MaxY <> -1 Or MaxX <> -1 Then
            ' An axis that did not move keeps the current corner coordinate, so the rectangle only
            ' shifts and keeps its size.
            If MaxY = -1 Then MaxY = lsTNRectLeft.Y1
            If MaxX = -1 Then MaxX = lsTNRectLeft.X1

            Dim newY2 As Integer = MaxY + (lsTNRectLeft.Y2 - lsTNRectLeft.Y1)
            Dim newX2 As Integer = MaxX + (lsTNRectTop.X2 - lsTNRectTop.X1)

            MoveLineStruct(imgShrink, lsTNRectLeft, MaxX, MaxY, MaxX, newY2)
            MoveLineStruct(imgShrink, lsTNRectRight, newX2, MaxY, newX2, newY2)
            MoveLineStruct(imgShrink, lsTNRectTop, MaxX, MaxY, newX2, MaxY)
            MoveLineStruct(imgShrink, lsTNRectBot, MaxX, newY2, newX2, newY2)
        End If

    End Sub

    Private Sub imgShrink_MouseUp(eventSender As Object, e As MouseEventArgs)
        Dim Xperc As Double
        Dim Yperc As Double

        If gMovingThumbnail = False Then Exit Sub
        If NoActiveDocument() Then Exit Sub
        gReadDocTag = ActiveDocumentTag()
        If Not GetImageControlVisible(Document(gReadDocTag).ImageControl) Then Exit Sub

        gMovingThumbnail = False

        With imgShrink

            ' The left edge's start point is the rectangle's top-left corner; with X1 30 and Width
            ' 120, Xperc is 0.25, so a scaled image 2000 pixels wide is scrolled to 500.
            Xperc = lsTNRectLeft.X1 / .Width
            Yperc = lsTNRectLeft.Y1 / .Height
        End With

        With Document(gReadDocTag)

            SetImageControlXScroll(.ImageControl, CInt(ScaledImageWidth(.ImageControl) * Xperc))
            SetImageControlYScroll(.ImageControl, CInt(ScaledImageHeight(.ImageControl) * Yperc))
        End With ' Set the image control's scroll position to the start of the rectangle

    End Sub

    ''' <summary>
    ''' Negative sides are clamped to 0 and far sides are pulled in by the edge width: with Width
    ''' 120, Right 125 and Wid 2, X2 becomes 118.
    ''' </summary>
    Public Sub AdjustShownImageRectangle(rctShown As Rectangle)

        Dim X1, Y1, X2, Y2 As Integer

        X1 = rctShown.Left
        X2 = rctShown.Right
        Y1 = rctShown.Top
        Y2 = rctShown.Bottom

        If X1 < 0 Then X1 = 0
        If Y1 < 0 Then Y1 = 0
        If X2 + lsTNRectRight.Wid > imgShrink.Width Then X2 = CInt(imgShrink.Width - lsTNRectRight.Wid)
        If Y2 + lsTNRectBot.Wid > imgShrink.Height Then Y2 = CInt(imgShrink.Height - lsTNRectBot.Wid)


        MoveLineStruct(imgShrink, lsTNRectTop, X1, Y1, X2, Y1)
        MoveLineStruct(imgShrink, lsTNRectBot, X1, Y2, X2, Y2)
        MoveLineStruct(imgShrink, lsTNRectLeft, X1, Y1, X1, Y2)
        MoveLineStruct(imgShrink, lsTNRectRight, X2, Y1, X2, Y2)
    End Sub

    ''' <summary>
    ''' Each arrow button first leaves highlight mode, as MouseDown does, then scrolls through the
    ''' matching ScrollThumbnail routine.
    ''' </summary>
    Private Sub cmdThumbUp_Click(sender As Object, e As EventArgs)

        If gInHighlightMode Then Call HighlightModeDisable(ActiveDocumentTag)
        ' Scroll toward the top of the page
        ScrollThumbnailUp()

    End Sub

    Private Sub cmdThumbLeft_Click(sender As Object, e As EventArgs)

        If gInHighlightMode Then Call HighlightModeDisable(ActiveDocumentTag)
        ' Scroll toward the left of the page
        ScrollThumbnailLeft()

    End Sub

    Private Sub cmdThumbRight_Click(sender As Object, e As EventArgs)

        If gInHighlightMode Then Call HighlightModeDisable(ActiveDocumentTag)
        ' Scroll toward the right of the page
        ScrollThumbnailRight()
    End Sub

    Private Sub cmdThumbDown_Click(sender As Object, e As EventArgs)

        If gInHighlightMode Then Call HighlightModeDisable(ActiveDocumentTag)
        ' Scroll toward the bottom of the page
        ScrollThumbnailDown()

    End Sub
End Class
