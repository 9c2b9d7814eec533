Imports System.IO
Imports Xunit
Imports ACCESSIBLEIMAGELib
Imports AxACCESSIBLEIMAGELib

''' <summary>
''' Each test makes its own control in a Using block, and Page is the only shared helper, so no
''' state passes between tests.
''' </summary>
Public Class AccessibleImageCtrlTests

    ''' <summary>Exposes the protected mouse entries so a click or a wheel turn can be played in.</summary>
    Private Class ClickableImageCtrl
        Inherits AxAccessibleImageCtrl
        ''' <summary>
        ''' Plays a single press of button b at client point p through the control's own mouse-down
        ''' path; ClickReportsImagePixelsAndButton reads the result from the MouseDownImage event.
        ''' </summary>
        Public Sub Click(p As Point, b As MouseButtons)
            OnMouseDown(New MouseEventArgs(b, 1, p.X, p.Y, 0))
        End Sub
        ''' <summary>
        ''' Only the wheel delta is set. A negative value such as -120 is the notch that
        ''' ClickReportsImagePixelsAndButton expects to scroll down.
        ''' </summary>
        Public Sub Wheel(delta As Integer)
            OnMouseWheel(New MouseEventArgs(MouseButtons.None, 0, 0, 0, delta))
        End Sub
    End Class

    ''' <summary>
    ''' Makes a white page whose resolution comes back as PictureOriginalDPI. The single red pixel
    ''' at (0,0) marks the top-left corner, so a rotation test can find where that corner went.
    ''' </summary>
    Private Shared Function Page(w As Integer, h As Integer, dpi As Integer) As Bitmap
        Dim b = New Bitmap(w, h)
        b.SetResolution(dpi, dpi)
        Using g = Graphics.FromImage(b)
            g.Clear(Color.White)
        End Using
        b.SetPixel(0, 0, Color.Red)
        Return b
    End Function

    <Fact>
    Public Sub AnnotationIsFoundAtItsPointAndGoneWhenDeleted()
        Using ctl = New AxAccessibleImageCtrl()
            ctl.ComPict = Page(400, 300, 150)
            Dim hl = ctl.CreateHighlightAnnotation(RGB(255, 255, 0), False)
            ' The corners are given as right-bottom then left-top, and GetImagePosition later
            ' reads them back sorted as 40, 20, 120, 80.
            hl.Move(120, 80, 40, 20)          ' corners in any order
            Assert.Null(ctl.AnnotationFromPoint(50, 30))   ' hidden until shown
            hl.Show(True)
            Dim note = ctl.CreateTextAnnotation(False)
            note.Move(100, 60, 200, 100)
            note.Show(True)
            Assert.Same(hl, ctl.AnnotationFromPoint(50, 30))
            ' (110, 70) lies inside both the highlight (40..120, 20..80) and the note (100..200,
            ' 60..100), so the note, created second, wins.
            Assert.Same(note, ctl.AnnotationFromPoint(110, 70))   ' the later one is on top
            Dim l, t, r, b As Integer
            hl.GetImagePosition(l, t, r, b)
            Assert.Equal({40, 20, 120, 80}, {l, t, r, b})
            ctl.DeleteAnnotation(hl)
            Assert.Null(ctl.AnnotationFromPoint(50, 30))
            ' Only the text note is left after deleting the highlight.
            Assert.Equal(1, ctl.Annotations.Count)
            ctl.DeleteAnnotations()
            Assert.Null(ctl.AnnotationFromPoint(110, 70))
        End Using
    End Sub

    <Fact>
    Public Sub ZoomScrollsAndMapsBetweenScreenAndImage()
        Using ctl = New AxAccessibleImageCtrl With {.Size = New Size(200, 150)}
            ctl.ComPict = Page(1000, 800, 300)
            Assert.Equal(300, ctl.PictureOriginalDPI)
            Assert.Equal(1000, ctl.Ctlwidth)
            ctl.Zoom = 100
            ' DisplayScale follows from Zoom and the page's 300 dpi. Every image-to-screen figure
            ' below is multiplied by it.
            Dim s = ctl.DisplayScale
            Assert.Equal(CInt(1000 * s), ctl.MaxXScroll)         ' the zoomed width, of which the view shows a part
            ' An out-of-range position is held, so the value read back stays above zero and below
            ' MaxXScroll.
            ctl.HorizontalScrollPos = 1000000                    ' held at the end
            Assert.True(ctl.HorizontalScrollPos > 0 AndAlso ctl.HorizontalScrollPos < ctl.MaxXScroll)
            ctl.HorizontalScrollPos = 30
            ctl.VerticalScrollPos = 20
            ' Image to client scales by s and then subtracts the scroll offsets, so x = CInt(500 *
            ' s) - 30. ClientToImage undoes this exactly.
            Dim p = ctl.ImageToClient(New Point(500, 400))
            Assert.Equal(New Point(CInt(500 * s) - 30, CInt(400 * s) - 20), p)
            Assert.Equal(New Point(500, 400), ctl.ClientToImage(p))
            ' Once the whole page fits, both the scroll range and the position drop to zero.
            ctl.Zoom = 1                                          ' whole page fits: no scrolling
            Assert.Equal(0, ctl.MaxXScroll)
            Assert.Equal(0, ctl.HorizontalScrollPos)
        End Using
    End Sub

    <Fact>
    Public Sub RotateTurnsThePageClockwise()
        Using ctl = New AxAccessibleImageCtrl()
            ctl.ComPict = Page(40, 20, 96)
            Dim box = ctl.CreateRectangleAnnotation()
            box.Move(0, 0, 10, 5)
            ' A clockwise turn swaps the sides, 40×20 becoming 20×40. The box maps as left = 20 -
            ' 5 = 15, right = 20 - 0 = 20, top = 0, bottom = 10.
            ctl.Rotate(90)
            Assert.Equal(20, ctl.Ctlwidth)
            Assert.Equal(40, ctl.Ctlheight)
            Assert.Equal(RGB(255, 0, 0), ctl.GetPixelColor(19, 0))   ' top-left went to top-right
            Dim l, t, r, b As Integer
            box.GetImagePosition(l, t, r, b)
            Assert.Equal({15, 0, 20, 10}, {l, t, r, b})               ' and the annotation with it
            ctl.Rotate(-90)
            box.GetImagePosition(l, t, r, b)
            Assert.Equal({0, 0, 10, 5}, {l, t, r, b})
            ' A turn of 45 degrees is rejected with ArgumentException.
            Assert.Throws(Of ArgumentException)(Sub() ctl.Rotate(45))
        End Using
    End Sub

    <Fact>
    Public Sub ClickReportsImagePixelsAndButton()
        Using ctl = New ClickableImageCtrl With {.Size = New Size(300, 300)}
            ctl.ComPict = Page(1000, 1000, 200)
            ctl.Zoom = 100
            ' The view starts 50 pixels down, so a click at client y 10 is image y Floor((10 + 50)
            ' / DisplayScale).
            ctl.VerticalScrollPos = 50
            Dim got As _IAccessibleImageCtrlEvents_MouseDownImageEvent = Nothing
            AddHandler ctl.MouseDownImage, Sub(o, e) got = e
            ctl.Click(New Point(40, 10), MouseButtons.Right)
            ' A right click is reported as button 2.
            Assert.Equal(2S, got.button)
            Assert.Equal(ctl.ClientToImage(New Point(40, 10)), New Point(got.x, got.y))
            Assert.Equal(CInt(Math.Floor(60 / ctl.DisplayScale)), got.y)
            ctl.Wheel(-120)                                       ' a notch toward the user scrolls down
            Assert.True(ctl.VerticalScrollPos > 50)
        End Using
    End Sub

    <Fact>
    Public Sub NoteSelectionTextAndWords()
        Using ctl = New AxAccessibleImageCtrl()
            Dim note = ctl.CreateTextAnnotation(True)
            note.Text = "The cat sat"
            ' Set as a 0-based start and end pair, the end 10000000 is clamped to the text length
            ' 11. The value read back is indexed from 1, holding 4 and 11.
            note.SetProperty("Sel", New Integer() {4, 10000000})   ' 0-based pair, clamped
            Dim sel = note.GetProperty("Sel")
            Assert.Equal(4, sel(1))
            Assert.Equal(11, sel(2))
            Assert.Equal("cat sat", note.GetProperty("SelText"))
            ' In the triple form, element 0 is ignored and 4..7 selects "cat", which SelText then
            ' replaces.
            note.SetProperty("Sel", New Integer() {0, 4, 7})       ' 1-based triple from GetProperty
            note.SetProperty("SelText", "dog")
            Assert.Equal("The dog sat", note.Text)
            ' Words is indexed from 1, so "dog" is the second word.
            Dim words As WordCollection = note.GetProperty("Words")
            Assert.Equal(3, words.Count)
            Assert.Equal("dog", words(2).text)
            words(3).misspelled = True
            Assert.True(CType(note.GetProperty("Words"), WordCollection)(3).misspelled)  ' kept while the text stands
            Dim w, h As Integer
            ' The note was created with True, and its placed size equals its preferred size.
            note.GetPreferredImageSize(w, h)
            Dim l, t, r, b As Integer
            note.GetImagePosition(l, t, r, b)
            Assert.Equal({w, h}, {r - l, b - t})                 ' AutoSize fits the text
        End Using
    End Sub

    <Fact>
    Public Sub TiffRoundTripKeepsSizeAndResolution()
        ' A fresh GUID name keeps runs apart. The Finally block removes the file even when an
        ' assertion fails.
        Dim f = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".tif")
        Try
            Using a = New AxAccessibleImageCtrl(), b = New AxAccessibleImageCtrl()
                a.ComPict = Page(64, 48, 300)
                ' The blue square covers (15, 15), which is read back after the TIFF is reloaded.
                a.SetBitmapRectangle(10, 10, 20, 20, RGB(0, 0, 255))
                a.SaveToTIFF(f)
                b.SetPictureFromFile(f)
                Assert.Equal(64, b.Ctlwidth)
                Assert.Equal(48, b.Ctlheight)
                Assert.Equal(300, b.PictureOriginalDPI)
                Assert.Equal(RGB(0, 0, 255), b.GetPixelColor(15, 15))
                b.Clear()
                Assert.Equal(0, b.Ctlwidth)
            End Using
        Finally
            File.Delete(f)
        End Try
    End Sub
End Class
