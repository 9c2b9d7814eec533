' Shows a vertical list of owner-drawn recent-document entries, each with an optional image beside
' one or more lines of styled text. SetRecentDocuments throws away the current entries and builds
' new ones from descriptors. It wires each entry so that hover and focus highlight it and pass its
' first line's file name to SpeakButton, while a click, Enter or Space raises RecentDocumentSelect
' with the entry's QuickPick. The private layout engine stacks the entries from top to bottom at
' full width, and it reads the same m_ListItems array that SetRecentDocuments replaces.
Option Strict On

Imports Cydeto.ModernUI
Imports System.IO
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Windows.Forms.Layout
Imports System.Runtime.InteropServices

Namespace ModernUI
Public Class RecentDocumentsList
    Inherits Panel

    ''' <summary>
    ''' Entries in display order. The layout engine reads this array rather than Controls, so both
    ''' must be replaced together. It is Nothing until the first SetRecentDocuments call, and layout
    ''' does nothing while it is Nothing.
    ''' </summary>
    Private m_ListItems As RecentDocumentItem() = Nothing

    ''' <summary>
    ''' An entry takes this background while the pointer is over it or it has focus, and otherwise
    ''' goes back to the panel's BackColor.
    ''' </summary>
    Public Property HoveredItemColor As Color = Color.LightBlue

    Public Event RecentDocumentSelect(quickPick As QuickPick)

    ''' <summary>
    ''' The panel takes focus on enter and returns it to Parent on leave, so it holds focus only
    ''' while the pointer is inside it.
    ''' </summary>
    Protected Overrides Sub OnMouseEnter(e As EventArgs)
        Me.Focus()
        MyBase.OnMouseEnter(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        Me.Parent.Focus()
        MyBase.OnMouseLeave(e)
    End Sub

    ''' <summary>
    ''' Layout stays suspended while entries are removed, disposed and added, so the single pass at
    ''' ResumeLayout places the finished set. An empty sequence leaves an empty array and shows no
    ''' entries.
    ''' </summary>
    Public Sub SetRecentDocuments(recentDocuments As IEnumerable(Of RecentDocumentDescriptor))
        Me.SuspendLayout()
        Me.Controls.Clear()
        If m_ListItems IsNot Nothing Then
            For Each oldItem As RecentDocumentItem In m_ListItems
                oldItem.Dispose()
            Next
        End If

        Dim listItems As New List(Of RecentDocumentItem)
        For Each recentDoc As RecentDocumentDescriptor In recentDocuments
            ' Each entry copies the panel's BackColor as it is at this moment, with 5 pixels of
            ' padding and a 5-pixel gap between image and text.
            Dim listItem As New RecentDocumentItem With {.QuickPick = recentDoc.QuickPick, .Padding = New System.Windows.Forms.Padding(5),
                                                         .Image = recentDoc.Image, .SpaceBetweenImageAndLines = 5, .BackColor = Me.BackColor}
            ' AddRange enumerates the descriptor's lines now and copies them into the entry's own
            ' list.
            listItem.Lines.AddRange(recentDoc.Lines)

            ' Handle selection
            AddHandler listItem.MouseEnter, Sub(sender, args)
                                                Me.Focus()
                                                DirectCast(sender, Control).BackColor = Me.HoveredItemColor
                                            End Sub
            AddHandler listItem.MouseLeave, Sub(sender, args)
                                                Me.Parent.Focus()
                                                DirectCast(sender, Control).BackColor = Me.BackColor
                                            End Sub
            AddHandler listItem.MouseHover, Sub(sender, args)
                                                Dim str As String
                                                ' Treats the first line's text as a path and keeps
                                                ' only the file name, so "report.txt" gives
                                                ' "report". Every entry therefore needs at least one
                                                ' line.
                                                str = Path.GetFileNameWithoutExtension(DirectCast(sender, RecentDocumentItem).Lines(0).Text)
                                                Call SpeakButton(str)
                                            End Sub
            ' A click and Enter or Space in KeyDown raise the same event with the same QuickPick.
            AddHandler listItem.Click, Sub(sender, args)
                                           RaiseEvent RecentDocumentSelect(DirectCast(sender, RecentDocumentItem).QuickPick)
                                       End Sub
            ' Focus gives the same highlight and speech as hover, so keyboard movement behaves
            ' like pointer movement.
            AddHandler listItem.GotFocus, Sub(sender, args)
                                              DirectCast(sender, RecentDocumentItem).BackColor = Me.HoveredItemColor
                                              Dim str As String
                                              str = Path.GetFileNameWithoutExtension(DirectCast(sender, RecentDocumentItem).Lines(0).Text)
                                              Call SpeakButton(str)
                                          End Sub
            AddHandler listItem.LostFocus, Sub(sender, args)
                                               DirectCast(sender, RecentDocumentItem).BackColor = Me.BackColor
                                           End Sub
            AddHandler listItem.KeyDown, Sub(sender, e)
                                             If e.KeyCode = Keys.Enter OrElse e.KeyCode = Keys.Space Then
                                                 RaiseEvent RecentDocumentSelect(DirectCast(sender, RecentDocumentItem).QuickPick)
                                             End If
                                         End Sub

            listItems.Add(listItem)
            Me.Controls.Add(listItem)
        Next
        ' The array is stored before ResumeLayout so that the layout pass sees the new entries.
        m_ListItems = listItems.ToArray()

        Me.ResumeLayout()
    End Sub

    Public Overrides Function GetPreferredSize(proposedSize As Size) As Size
        Throw New NotImplementedException("RecentDocumentsList auto-sizing not implemented")
    End Function

    Public Overrides ReadOnly Property LayoutEngine As LayoutEngine
        Get
            ' The engine holds no state, so a new instance on each access lays the panel out the
            ' same way.
            Return New RecentDocumentsListLayoutEngine()
        End Get
    End Property

    Private Class RecentDocumentsListLayoutEngine
        Inherits LayoutEngine

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Places entries one after another. With Padding.Top 4 and entries of height 30 and 40,
        ''' the tops are 4 and 34. Returning False tells the parent that it does not need to redo
        ''' its own layout.
        ''' </summary>
        Public Overrides Function Layout(container As Object, layoutEventArgs As LayoutEventArgs) As Boolean
            Dim listContainer = DirectCast(container, RecentDocumentsList)

            If listContainer.m_ListItems IsNot Nothing Then
                Dim itemTop As Integer = listContainer.Padding.Top
                For Each item As RecentDocumentItem In listContainer.m_ListItems
                    item.Left = listContainer.DisplayRectangle.Left
                    item.Top = itemTop
                    item.Width = listContainer.DisplayRectangle.Width
                    ' Width must be set first, because the entry's GetPreferredSize reads its own
                    ' Width and ignores proposedSize.
                    item.Height = item.GetPreferredSize(New Size(item.Width, Integer.MaxValue)).Height
                    itemTop += item.Height
                Next
            End If

            Return False
        End Function

    End Class

    Private Class RecentDocumentItem
        Inherits Control

        Public Property QuickPick As QuickPick
        Public Property Image As Image
        Public Property Lines As New List(Of LineDescriptor)
        Public Property SpaceBetweenImageAndLines As Integer

        Public Sub New()
            ' The entry paints its image and text itself, and double buffering keeps the repaint
            ' from flickering.
            DoubleBuffered = True
        End Sub

        ''' <summary>
        ''' Text is measured against Width minus horizontal padding, image width and the gap. For
        ''' example, Width 200, Padding 5 on each side and a 32-pixel image give 200-10-32-5 = 153.
        ''' Height is the padding plus the larger of the image height and the summed line heights.
        ''' </summary>
        Public Overrides Function GetPreferredSize(proposedSize As Size) As Size
            Dim imageSize As Size = If(Image Is Nothing, Size.Empty, Image.Size)
            Dim totalTextWidth As Integer = 0
            Dim totalTextHeight As Integer = 0
            Dim lineWidth As Integer = Width - Padding.Horizontal - imageSize.Width - If(imageSize.Width = 0, 0, SpaceBetweenImageAndLines)
            For Each line As LineDescriptor In Lines
                Dim lineSize As Size = TextRenderer.MeasureText(line.Text, line.Font, New Size(lineWidth, Integer.MaxValue))
                totalTextWidth = Math.Max(totalTextWidth, lineSize.Width)
                totalTextHeight += lineSize.Height
            Next

            Return New Size(Padding.Horizontal + imageSize.Width +
                            If(imageSize.Width <> 0 AndAlso totalTextWidth <> 0, SpaceBetweenImageAndLines, 0) + totalTextWidth,
                            Padding.Vertical + Math.Max(imageSize.Height, totalTextHeight))
        End Function

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim x As Integer = Padding.Left
            Dim lineWidth As Integer = Width - Padding.Horizontal
            If Image IsNot Nothing AndAlso Image.Width > 0 Then
                ' Centres the image vertically. With Height 50, padding 5 top and bottom and a
                ' 32-pixel image, the top is 5 + (40-32)/2 = 9.
                e.Graphics.DrawImage(Image, New Rectangle(Padding.Left, Padding.Top + CInt((Height - Padding.Vertical - Image.Height) / 2), Image.Width, Image.Height))
                Dim textOffset As Integer = Image.Width + SpaceBetweenImageAndLines
                x += textOffset
                lineWidth -= textOffset
            End If

            ' All lines are measured before drawing, so the text block as a whole can be centred
            ' vertically next to the image.
            Dim totalTextHeight As Integer = 0
            For Each line As LineDescriptor In Me.Lines
                totalTextHeight += TextRenderer.MeasureText(line.Text, line.Font, New Size(lineWidth, Integer.MaxValue)).Height
            Next

            Dim y As Integer = Padding.Top + CInt((Height - Padding.Vertical - totalTextHeight) / 2)
            For Each line As LineDescriptor In Me.Lines
                TextRenderer.DrawText(e.Graphics, line.Text, line.Font, New Point(x, y), line.ForeColor)
                y += TextRenderer.MeasureText(line.Text, line.Font, New Size(lineWidth, Integer.MaxValue)).Height
            Next

            MyBase.OnPaint(e)
        End Sub
    End Class

    ''' <summary>
    ''' Immutable description of one text line: its text, font and colour.
    ''' </summary>
    Public Structure LineDescriptor
        Public ReadOnly Text As String
        Public ReadOnly Font As Font
        Public ReadOnly ForeColor As Color

        Public Sub New(text As String, font As Font, foreColor As Color)
            Me.Text = text
            Me.Font = font
            Me.ForeColor = foreColor
        End Sub
    End Structure

    ''' <summary>
    ''' Input for one entry. Image and Lines are copied onto the new entry, and QuickPick is
    ''' returned through RecentDocumentSelect when the entry is chosen.
    ''' </summary>
    Public Class RecentDocumentDescriptor
        Public Property QuickPick As QuickPick
        Public Property Image As Image
        Public Property Lines As IEnumerable(Of LineDescriptor)
    End Class

End Class

End Namespace
