' Lightweight label that draws its text with TextRenderer and no built-in text padding, so only
' the control's Padding separates the text from the edges. GetPreferredSize and OnPaint use the
' same Padding, so a control sized to its preferred size fits its text.
Namespace ModernUI
Public Class UnpaddedLabel
    Inherits Control

    Public Sub New()
        DoubleBuffered = True
        ' Excluded from Tab navigation because it only displays text.
        TabStop = False
    End Sub

    Public Property TextAlign As ContentAlignment

    Public Overrides Function GetPreferredSize(proposedSize As Size) As Size
        ' The proposed size constrains the measurement, and Padding is then added on top of the
        ' measured text.
        Dim textSize = TextRenderer.MeasureText(Text, Font, proposedSize)
        Return New Size(textSize.Width + Padding.Horizontal,
                        textSize.Height + Padding.Vertical)
    End Function

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        ' NoPadding drops the small margin TextRenderer adds by default. TextFormatFlags.Default
        ' is 0, meaning top and left, so OR-ing it leaves the other flags unchanged.
        Dim flags As TextFormatFlags = TextFormatFlags.NoPadding
        Select Case (TextAlign)
            Case ContentAlignment.BottomCenter
                flags = flags Or TextFormatFlags.Bottom Or TextFormatFlags.HorizontalCenter
            Case ContentAlignment.BottomLeft
                flags = flags Or TextFormatFlags.Bottom Or TextFormatFlags.Default
            Case ContentAlignment.BottomRight
                flags = flags Or TextFormatFlags.Bottom Or TextFormatFlags.Right
            Case ContentAlignment.MiddleCenter
                flags = flags Or TextFormatFlags.VerticalCenter Or TextFormatFlags.HorizontalCenter
            Case ContentAlignment.MiddleLeft
                flags = flags Or TextFormatFlags.VerticalCenter Or TextFormatFlags.Default
            Case ContentAlignment.MiddleRight
                flags = flags Or TextFormatFlags.VerticalCenter Or TextFormatFlags.Right
            Case ContentAlignment.TopCenter
                flags = flags Or TextFormatFlags.Default Or TextFormatFlags.HorizontalCenter
            Case ContentAlignment.TopLeft
                flags = flags Or TextFormatFlags.Default Or TextFormatFlags.Default
            Case ContentAlignment.TopRight
                flags = flags Or TextFormatFlags.Default Or TextFormatFlags.Right
        End Select

        ' Text is drawn only within the area inside Padding.
        Dim contentArea As New Rectangle(Padding.Left, Padding.Top, Width - Padding.Horizontal, Height - Padding.Vertical)

        TextRenderer.DrawText(e.Graphics, Text, Font, contentArea, ForeColor, flags)

        MyBase.OnPaint(e)
    End Sub
End Class
End Namespace
