' Panel that paints its background as a rounded rectangle of its own size, using the
' RoundedRectangle path builder.
Namespace ModernUI
Public Class RoundedPanel
    Inherits Panel

    Sub New()
        DoubleBuffered = True
    End Sub

    Public Property EdgeRadius As Integer
    Public Property RoundedCorners As RoundedRectangle.Corner

    Protected Overrides Sub OnPaintBackground(e As PaintEventArgs)
        Dim rr As New RoundedRectangle
        With rr
            .Left = 0
            .Top = 0
            .Width = Width
            .Height = Height
            .EdgeRadius = EdgeRadius
            .RoundedCorners = RoundedCorners
        End With

        Using p = rr.GetPath

            e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            ' Clearing to the parent's colour first makes the areas cut away by rounded corners
            ' match the parent; this requires the panel to have a parent when it paints.
            e.Graphics.Clear(Parent.BackColor)
            Using b As New SolidBrush(BackColor)
                e.Graphics.FillPath(b, p)
            End Using
        End Using
    End Sub

End Class

End Namespace
