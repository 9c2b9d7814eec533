Imports AxOMNI3000APPBARLib
Imports Controls.ImageCombo
Imports ModernControls
Imports WelnemexCustomControls
Imports WordPredictionSuggestionControl

Namespace UIControls

    Public Class ImageButtonTests
        ''' <summary>
        ''' Each call returns a new bitmap, so every state image below is a distinct object and
        ''' Assert.Same can tell exactly which one CurrentImage returned.
        ''' </summary>
        Private Shared Function Pic() As Image
            Return New Bitmap(4, 4)
        End Function

        ''' <summary>
        ''' Subclass that counts every entry into OnClick before passing on to the base, so a test
        ''' can see the override run even when the base raises no Click event.
        ''' </summary>
        Private Class CountingButton
            Inherits ImageButton
            ''' <summary>
            ''' Count of OnClick calls seen so far; public so the test reads it directly.
            ''' </summary>
            Public Overridden As Integer
            Protected Overrides Sub OnClick(e As EventArgs)
                Overridden += 1
                ' Calling the base keeps ImageButton's own handling, which is where raising Click
                ' or not is decided; without it the test could not see EnableClick at work.
                MyBase.OnClick(e)
            End Sub
        End Class

        <Fact>
        Public Sub ClickGoesThroughOverrideAndStopsWhenClickDisabled()
            Dim b As New CountingButton()
            Dim clicks = 0
            AddHandler b.Click, Sub() clicks += 1
            ' First click reaches the override and raises Click (Overridden 1, clicks 1). With
            ' EnableClick False the second click still reaches the override (Overridden 2), but
            ' the base raises no Click, so clicks stays 1.
            b.PerformClick()
            b.EnableClick = False
            b.PerformClick()
            Assert.Equal(2, b.Overridden)
            Assert.Equal(1, clicks)
        End Sub

        <Fact>
        Public Sub ShowsTheImageOfItsState()
            Dim base = Pic(), hover = Pic(), checkedImg = Pic(), disabled = Pic(), disabledChecked = Pic(), overlay = Pic()
            Dim b As New ImageButton With {.BaseImage = base, .HoverImage = hover, .CheckedImage = checkedImg,
                                           .DisabledImage = disabled, .DisabledCheckedImage = disabledChecked}
            ' Precedence traced below: no state gives BaseImage, Checked gives CheckedImage,
            ' disabled and checked gives DisabledCheckedImage, disabled alone gives DisabledImage.
            ' A non-null Image wins over every state image. Clearing it and enabling again goes
            ' back to BaseImage. No hover is simulated, so HoverImage is never expected.
            Assert.Same(base, b.CurrentImage())
            b.Checked = True
            Assert.Same(checkedImg, b.CurrentImage())
            b.EnableClick = False
            Assert.Same(disabledChecked, b.CurrentImage())
            b.Checked = False
            Assert.Same(disabled, b.CurrentImage())
            ' Set while the button is disabled, Image still takes the place of DisabledImage.
            b.Image = overlay
            Assert.Same(overlay, b.CurrentImage())
            b.Image = Nothing
            b.EnableClick = True
            Assert.Same(base, b.CurrentImage())
        End Sub
    End Class

    Public Class SeparatorTests
        <Fact>
        Public Sub DrawsItsLineAcrossTheMiddleInItsDirection()
            ' Vertical on a 20x10 control: the line runs top to bottom through x = 10. Pixel
            ' (10,2) therefore takes the fore color, while (2,5), on the horizontal midline but
            ' left of the line, keeps the back color. A horizontal line would have made (2,5) blue
            ' instead.
            Using s As New Separator With {.Size = New Size(20, 10), .ForeColor = Color.Blue, .BackColor = Color.White,
                                           .SeparatorDirection = Separator.Direction.Vertical}
                Dim shot As New Bitmap(20, 10)
                s.DrawToBitmap(shot, New Rectangle(0, 0, 20, 10))
                ' ToArgb compares only the color values, because a known Color and a pixel read
                ' back with the same ARGB are not equal as Color structures.
                Assert.Equal(Color.Blue.ToArgb(), shot.GetPixel(10, 2).ToArgb())
                Assert.Equal(Color.White.ToArgb(), shot.GetPixel(2, 5).ToArgb())
            End Using
        End Sub
    End Class

    Public Class ImageComboTests
        <Fact>
        Public Sub DrawsEachItemsImageAndKeepsTheChosenIndex()
            Dim red As New Bitmap(2, 2), blue As New Bitmap(2, 2)
            Dim images As New ImageList()
            images.Images.Add("Red", red)
            images.Images.Add("Blue", blue)
            Dim combo As New ImageCombo With {.ImageList = images}
            ' Items name their image by key; the third key, "Missing", has no entry in the
            ' ImageList.
            combo.Items.Add(New ImageComboItem("red", "Red"))
            combo.Items.Add(New ImageComboItem("blue", "Blue"))
            combo.Items.Add(New ImageComboItem("none", "Missing"))
            ' ItemImage resolves the key through the ImageList: a known key gives an image, an
            ' unknown one gives Nothing rather than an exception.
            Assert.NotNull(combo.ItemImage(0))
            Assert.Null(combo.ItemImage(2))
            combo.Items(0).SetImageKey("Blue")
            ' Both bitmaps are 2x2, so this size check only shows that the changed key still
            ' resolves to an image.
            Assert.Equal(images.Images("Blue").Size, combo.ItemImage(0).Size)
            ' Selecting by item sets SelectedIndex to its position, and the text to the item's
            ' first constructor argument rather than its image key.
            combo.SelectedItem = combo.Items.Item(1)
            Assert.Equal(1, combo.SelectedIndex)
            Assert.Equal("blue", combo.Text)
        End Sub
    End Class

    Public Class KSliderControlTests
        <Fact>
        Public Sub UserMovesRaiseChangeButCodeSetsClampSilently()
            ' Range is 50 to 390.
            Dim s As New KSliderControl With {.MaximumValue = 390, .MinimimumValue = 50}
            Dim seen As New List(Of Integer)
            ' The handler reads CurrentValue, so the list records the value the control already
            ' holds when the event fires.
            AddHandler s.ControlValueChanged, Sub() seen.Add(s.CurrentValue)
            ' SetCurrentValue clamps silently: 500 becomes the maximum 390 and 10 becomes the
            ' minimum 50. Neither call raises ControlValueChanged, as the single entry checked
            ' below shows.
            s.SetCurrentValue(500)
            Assert.Equal(390, s.CurrentValue)
            s.SetCurrentValue(10)
            Assert.Equal(50, s.CurrentValue)
            s.Value = 200 ' as the track bar does when the user drags or presses a key
            Assert.Equal({200}, seen.ToArray())
            ' As the options' speed slider: range from the designer, value never set, then its window is
            ' made (Mono then brings the value into the range and reports it).
            Dim fresh As New KSliderControl With {.MaximumValue = 390, .MinimimumValue = 50}
            ' Shares the seen list, so any event from the fresh slider would add a second entry.
            AddHandler fresh.ControlValueChanged, Sub() seen.Add(fresh.CurrentValue)
            ' Reading Handle forces the window to be created; the list still holding only 200
            ' shows that creating it raised nothing.
            Assert.NotEqual(IntPtr.Zero, fresh.Handle)
            Assert.Equal({200}, seen.ToArray())
        End Sub
    End Class

    Public Class WordPredictionSuggestionsTests
        <Fact>
        Public Sub HotKeyPicksWordAndEscapeReturnsOnlyWhenAllowed()
            Using wp As New WordPredictionSuggestions()
                ' i is advanced by each AddWordSuggestion call and ends at 2 after two words, so
                ' it carries the count back to the caller.
                Dim i As Short = 0
                wp.AddWordSuggestion("cat", Nothing, i)
                wp.AddWordSuggestion("car", Color.Yellow, i)
                Assert.Equal(2S, i)
                Dim picked As String = Nothing, returned = 0
                AddHandler wp.OnWordSelected, Sub(s, e) picked = e.SelectedWord
                AddHandler wp.OnReturnToOwner, Sub() returned += 1
                ' D2 picks the second word added, "car", so the digit hot keys count from 1 in the
                ' order words were added.
                wp.HandleKey(New KeyEventArgs(Keys.D2))
                Assert.Equal("car", picked)
                ' Escape raises OnReturnToOwner only while EscapeClosesFocusedList is True; with
                ' it False the same key raises nothing.
                wp.EscapeClosesFocusedList = False
                wp.HandleKey(New KeyEventArgs(Keys.Escape))
                Assert.Equal(0, returned)
                wp.EscapeClosesFocusedList = True
                wp.HandleKey(New KeyEventArgs(Keys.Escape))
                Assert.Equal(1, returned)
            End Using
        End Sub
    End Class

    Public Class AxOmni3000AppBarTests
        <Fact>
        Public Sub UserChangesRaiseEventsButSettersDoNot()
            Using bar As New AxOmni3000AppBar()
                Dim wpm As New List(Of Short), readBy As New List(Of Short), readMode As New List(Of Short)
                ' The event args carry each new value as a Short, hence the Short lists and the
                ' 4S, 120S and 1S in the asserts.
                AddHandler bar.WPMChanged, Sub(s, e) wpm.Add(e.nWPM)
                AddHandler bar.ReadByChanged, Sub(s, e) readBy.Add(e.nReadBy)
                AddHandler bar.ReadModeChanged, Sub(s, e) readMode.Add(e.nReadMode)
                ' Setters clamp silently: with the range 80 to 300, SetWPM(500) stores 300. No Set
                ' call raises any of the three events, as the single-entry lists at the end
                ' confirm.
                bar.SetWPMRange(80, 300)
                bar.SetWPM(500)
                bar.SetReadBy(3)
                bar.SetReadMode(2)
                Assert.Equal(300, bar.WPM)
                Assert.Equal(3, bar.ReadBy)
                Assert.Equal(2, bar.ReadMode)
                Assert.Empty(wpm)
                bar.SetReadByPhraseCaption("") ' phrase leaves the list; units keep their numbers
                ' The User calls model input from the user, and each raises exactly one event
                ' carrying the new value. 120 lies inside 80 to 300, so it is passed on unclamped.
                bar.UserSelectsReadBy(4)
                bar.UserSetsWPM(120)
                bar.UserSelectsReadMode(1)
                Assert.Equal({4S}, readBy.ToArray())
                Assert.Equal({120S}, wpm.ToArray())
                Assert.Equal({1S}, readMode.ToArray())
            End Using
        End Sub
    End Class

End Namespace
