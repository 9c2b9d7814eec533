Imports System.Runtime.CompilerServices

<Assembly: InternalsVisibleTo("VBTests")>

Namespace ModernControls

    ''' <summary>
    ''' A flat button drawn from images: one per state (base, hover, pressed, checked, disabled,
    ''' disabled+checked), a focus overlay drawn on top while focused, and an optional Image that
    ''' replaces the state image while set (flyout-open look, selected-swatch marker).
    ''' EnableClick False shows the disabled look and swallows clicks, but keeps the button
    ''' visible, hoverable and focusable (the toolbars switch buttons this way, not by Enabled).
    ''' Checked is set by the caller; a click does not toggle it.
    ''' </summary>
    Public Class ImageButton
        Inherits Control
        Implements IButtonControl

        Private _baseImage, _hoverImage, _mouseDownImage, _checkedImage As Image
        Private _disabledImage, _disabledCheckedImage, _focusOverlay, _image As Image
        Private _checked As Boolean
        Private _enableClick As Boolean = True
        Private _hovering, _pressed As Boolean

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or
                     ControlStyles.ResizeRedraw Or ControlStyles.SupportsTransparentBackColor Or ControlStyles.Selectable, True)
            ' Each of two quick clicks is a click, not a double click.
            SetStyle(ControlStyles.StandardDoubleClick, False)
            TabStop = True
        End Sub

        Public Property BaseImage As Image
            Get
                Return _baseImage
            End Get
            Set(value As Image)
                _baseImage = value : Invalidate()
            End Set
        End Property

        Public Property HoverImage As Image
            Get
                Return _hoverImage
            End Get
            Set(value As Image)
                _hoverImage = value : Invalidate()
            End Set
        End Property

        Public Property MouseDownImage As Image
            Get
                Return _mouseDownImage
            End Get
            Set(value As Image)
                _mouseDownImage = value : Invalidate()
            End Set
        End Property

        Public Property CheckedImage As Image
            Get
                Return _checkedImage
            End Get
            Set(value As Image)
                _checkedImage = value : Invalidate()
            End Set
        End Property

        Public Property DisabledImage As Image
            Get
                Return _disabledImage
            End Get
            Set(value As Image)
                _disabledImage = value : Invalidate()
            End Set
        End Property

        Public Property DisabledCheckedImage As Image
            Get
                Return _disabledCheckedImage
            End Get
            Set(value As Image)
                _disabledCheckedImage = value : Invalidate()
            End Set
        End Property

        Public Property FocusOverlay As Image
            Get
                Return _focusOverlay
            End Get
            Set(value As Image)
                _focusOverlay = value : Invalidate()
            End Set
        End Property

        ''' <summary>When set, drawn instead of the state image; Nothing returns to the state images.</summary>
        Public Property Image As Image
            Get
                Return _image
            End Get
            Set(value As Image)
                _image = value : Invalidate()
            End Set
        End Property

        Public Property Checked As Boolean
            Get
                Return _checked
            End Get
            Set(value As Boolean)
                _checked = value : Invalidate()
            End Set
        End Property

        Public Property EnableClick As Boolean
            Get
                Return _enableClick
            End Get
            Set(value As Boolean)
                _enableClick = value
                If Not value Then _pressed = False
                Invalidate()
            End Set
        End Property

        Public Property DialogResult As DialogResult Implements IButtonControl.DialogResult

        Public Sub NotifyDefault(value As Boolean) Implements IButtonControl.NotifyDefault
        End Sub

        Public Sub PerformClick() Implements IButtonControl.PerformClick
            If Enabled Then OnClick(EventArgs.Empty)
        End Sub

        ''' <summary>The image the button shows in its present state.</summary>
        Friend Function CurrentImage() As Image
            If _image IsNot Nothing Then Return _image
            If Not Enabled OrElse Not _enableClick Then
                If _checked AndAlso _disabledCheckedImage IsNot Nothing Then Return _disabledCheckedImage
                If _disabledImage IsNot Nothing Then Return _disabledImage
                Return _baseImage
            End If
            If _pressed AndAlso _mouseDownImage IsNot Nothing Then Return _mouseDownImage
            If _checked AndAlso _checkedImage IsNot Nothing Then Return _checkedImage
            If _hovering AndAlso _hoverImage IsNot Nothing Then Return _hoverImage
            Return _baseImage
        End Function

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim img = CurrentImage()
            If img IsNot Nothing Then
                e.Graphics.DrawImage(img, (Width - img.Width) \ 2, (Height - img.Height) \ 2, img.Width, img.Height)
            End If
            If Not String.IsNullOrEmpty(Text) Then
                TextRenderer.DrawText(e.Graphics, Text, Font, ClientRectangle, ForeColor,
                                      TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.WordBreak)
            End If
            If Focused AndAlso _focusOverlay IsNot Nothing Then
                e.Graphics.DrawImage(_focusOverlay, (Width - _focusOverlay.Width) \ 2, (Height - _focusOverlay.Height) \ 2, _focusOverlay.Width, _focusOverlay.Height)
            End If
        End Sub

        ''' <summary>Raises Click only while EnableClick is True; a default/cancel button also sets the form's DialogResult.</summary>
        Protected Overrides Sub OnClick(e As EventArgs)
            If Not _enableClick Then Return
            MyBase.OnClick(e)
            If DialogResult <> DialogResult.None Then
                Dim f = FindForm()
                If f IsNot Nothing Then f.DialogResult = DialogResult
            End If
        End Sub

        Protected Overrides Sub OnMouseEnter(e As EventArgs)
            _hovering = True : Invalidate()
            MyBase.OnMouseEnter(e)
        End Sub

        Protected Overrides Sub OnMouseLeave(e As EventArgs)
            _hovering = False : _pressed = False : Invalidate()
            MyBase.OnMouseLeave(e)
        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            ' Only a press of the left button is followed by Click (and OnClick) on its release.
            SetStyle(ControlStyles.StandardClick, e.Button = MouseButtons.Left)
            If e.Button = MouseButtons.Left AndAlso _enableClick Then _pressed = True : Invalidate()
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            _pressed = False : Invalidate()
            MyBase.OnMouseUp(e)
        End Sub

        Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
            If keyData = Keys.Enter OrElse keyData = Keys.Space Then Return True
            Return MyBase.IsInputKey(keyData)
        End Function

        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If Not e.Handled AndAlso e.Modifiers = Keys.None AndAlso (e.KeyCode = Keys.Enter OrElse e.KeyCode = Keys.Space) Then
                e.Handled = True
                PerformClick()
            End If
        End Sub

        Protected Overrides Sub OnGotFocus(e As EventArgs)
            Invalidate()
            MyBase.OnGotFocus(e)
        End Sub

        Protected Overrides Sub OnLostFocus(e As EventArgs)
            Invalidate()
            MyBase.OnLostFocus(e)
        End Sub

        Protected Overrides Sub OnEnabledChanged(e As EventArgs)
            Invalidate()
            MyBase.OnEnabledChanged(e)
        End Sub
    End Class

    ''' <summary>A thin line in ForeColor across the middle of the control, horizontal or vertical.</summary>
    Public Class Separator
        Inherits Control

        Public Enum Direction
            Horizontal
            Vertical
        End Enum

        Private _direction As Direction = Direction.Horizontal

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or
                     ControlStyles.ResizeRedraw Or ControlStyles.SupportsTransparentBackColor, True)
            SetStyle(ControlStyles.Selectable, False)
            TabStop = False
        End Sub

        ' One pixel across, so a separator laid out at its own size still draws its line.
        Protected Overrides ReadOnly Property DefaultSize As Size
            Get
                Return New Size(1, 1)
            End Get
        End Property

        Public Property SeparatorDirection As Direction
            Get
                Return _direction
            End Get
            Set(value As Direction)
                _direction = value : Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Using p As New Pen(ForeColor)
                If _direction = Direction.Horizontal Then
                    e.Graphics.DrawLine(p, 0, Height \ 2, Width, Height \ 2)
                Else
                    e.Graphics.DrawLine(p, Width \ 2, 0, Width \ 2, Height)
                End If
            End Using
        End Sub
    End Class

    ''' <summary>A panel painted double-buffered as a whole, so its many children do not flicker.</summary>
    Public Class CompositedPanel
        Inherits Panel

        Public Sub New()
            DoubleBuffered = True
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)
        End Sub
    End Class

    ''' <summary>
    ''' Hosts a control (a flyout's button pane) in a ToolStrip at the control's own preferred size,
    ''' and keeps the control the size of the item, as .NET's ToolStripControlHost does. Mono's host
    ''' keeps the control's first size (an AutoSize pane that began 10 px wide stays so, its buttons
    ''' cut off) and asks a wrapping pane its size within the strip's width, which wraps its last
    ''' button onto a row the item then cuts off.
    ''' </summary>
    Public Class PaneHost
        Inherits ToolStripControlHost

        Public Sub New(c As Control)
            MyBase.New(c)
        End Sub

        Public Overrides Function GetPreferredSize(constrainingSize As Size) As Size
            Return Control.GetPreferredSize(Size.Empty) + Padding.Size
        End Function

        Protected Overrides Sub OnBoundsChanged()
            MyBase.OnBoundsChanged()
            Control.Bounds = New Rectangle(Bounds.X + Padding.Left, Bounds.Y + Padding.Top,
                                           Bounds.Width - Padding.Horizontal, Bounds.Height - Padding.Vertical)
        End Sub
    End Class

End Namespace
