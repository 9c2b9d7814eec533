Imports System.Runtime.CompilerServices

<Assembly: InternalsVisibleTo("VBTests")>

Namespace Controls.ImageCombo

    ''' <summary>An entry of an ImageCombo: its text and the key of its picture in the combo's ImageList.</summary>
    Public Class ImageComboItem
        Public Property Text As String
        Public Property ImageKey As String

        Public Sub New()
        End Sub

        Public Sub New(text As String, imageKey As String)
            Me.Text = text
            Me.ImageKey = imageKey
        End Sub

        Public Sub SetImageKey(imageKey As String)
            Me.ImageKey = imageKey
        End Sub

        Public Overrides Function ToString() As String
            Return Text
        End Function
    End Class

    ''' <summary>
    ''' A drop-down list that draws each item's picture (by ImageKey from ImageList) left of its
    ''' text. Selection is the ordinary ComboBox selection (SelectedIndex, SelectedItem).
    ''' </summary>
    Public Class ImageCombo
        Inherits ComboBox

        Private _imageList As ImageList

        Public Sub New()
            ' OwnerDrawFixed makes the control call OnDrawItem for every row at one fixed height;
            ' DropDownList removes the edit box, so the closed box is also painted by OnDrawItem.
            DrawMode = DrawMode.OwnerDrawFixed
            DropDownStyle = ComboBoxStyle.DropDownList
        End Sub

        Public Property ImageList As ImageList
            Get
                Return _imageList
            End Get
            Set(value As ImageList)
                _imageList = value
                ' Repaints so the new list's pictures show at once; an item's own key change
                ' (SetImageKey) triggers no repaint.
                Invalidate()
            End Set
        End Property

        ''' <summary>The picture drawn for the item at index, or Nothing.</summary>
        Friend Function ItemImage(index As Integer) As Image
            ' Returns Nothing when there is no list, the index is out of range, the item is not an
            ' ImageComboItem (a plain string, say), its key is empty, or the list lacks the key.
            If _imageList Is Nothing OrElse index < 0 OrElse index >= Items.Count Then Return Nothing
            Dim item = TryCast(Items(index), ImageComboItem)
            If item Is Nothing OrElse String.IsNullOrEmpty(item.ImageKey) Then Return Nothing
            If Not _imageList.Images.ContainsKey(item.ImageKey) Then Return Nothing
            Return _imageList.Images(item.ImageKey)
        End Function

        Protected Overrides Sub OnDrawItem(e As DrawItemEventArgs)
            e.DrawBackground()
            ' The index can be -1, for example when nothing is selected; then only the background
            ' and focus rectangle are drawn.
            If e.Index >= 0 AndAlso e.Index < Items.Count Then
                Dim x = e.Bounds.Left + 2
                Dim img = ItemImage(e.Index)
                If img IsNot Nothing Then
                    ' Scales the picture to fit the row keeping its aspect: a 32x16 image in a
                    ' 14-pixel row gives h=12, w=32*12\16=24, drawn 1 pixel down.
                    Dim h = Math.Min(img.Height, e.Bounds.Height - 2)
                    ' A zero-height image keeps its width, which avoids dividing by zero.
                    Dim w = If(img.Height > 0, img.Width * h \ img.Height, img.Width)
                    e.Graphics.DrawImage(img, x, e.Bounds.Top + (e.Bounds.Height - h) \ 2, w, h)
                    x += w + 4
                End If
                ' Text starts 4 pixels right of the picture, or 2 from the left edge without one;
                ' width never goes negative.
                Dim textRect As New Rectangle(x, e.Bounds.Top, Math.Max(0, e.Bounds.Right - x), e.Bounds.Height)
                TextRenderer.DrawText(e.Graphics, GetItemText(Items(e.Index)), If(e.Font, Font), textRect, e.ForeColor,
                                      TextFormatFlags.Left Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
            End If
            e.DrawFocusRectangle()
            ' Calling the base last raises DrawItem, so handlers can paint over this drawing.
            MyBase.OnDrawItem(e)
        End Sub
    End Class

End Namespace
