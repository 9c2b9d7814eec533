' Describes a rectangle with selectable rounded corners and builds a closed GraphicsPath that
' outlines it. GetPath walks the edges clockwise from the top-left. At each corner flagged in
' RoundedCorners it adds an arc; at every other corner it adds two straight segments through the
' corner point, so the outline stays continuous either way.
Imports System.Drawing.Drawing2D

Namespace ModernUI
Public Structure RoundedRectangle

    Public Property EdgeRadius As Integer
    Public Property RoundedCorners As Corner
    Public Property Left As Integer
    Public Property Top As Integer
    Public Property Width As Integer
    Public Property Height As Integer

    Public ReadOnly Property Right As Integer
        Get
            Return Left + Width
        End Get
    End Property

    Public ReadOnly Property Bottom As Integer
        Get
            Return Top + Height
        End Get
    End Property

    Public Function GetPath() As GraphicsPath
        ' The path is built at the origin from Width and Height; Left and Top do not move it.
        Dim bounds As New Rectangle(0, 0, Width, Height)
        ' Corners are rounded only when the radius is positive and no more than half of both
        ' sides; otherwise every corner is drawn square. For Width 100, Height 40 and EdgeRadius
        ' 25, 25 exceeds 20, so the path is a plain rectangle.
        Dim corners As Corner = If(EdgeRadius > 0 AndAlso EdgeRadius <= Width / 2 AndAlso EdgeRadius <= Height / 2,
                                   RoundedCorners, Corner.None)

        Dim path As New GraphicsPath

        path.AddLine(bounds.Left + EdgeRadius, bounds.Top, bounds.Right - EdgeRadius, bounds.Top)
        If (corners And Corner.TopRight) <> Corner.None Then
            ' EdgeRadius is used as both the width and the height of the arc's bounding box, so
            ' the arc begins where the straight top edge stops. The sweep from 270 to 360 degrees
            ' covers the top-right corner.
            path.AddArc(bounds.Right - EdgeRadius, bounds.Top, EdgeRadius, EdgeRadius, 270, 90)
        Else
            path.AddLine(bounds.Right - EdgeRadius, bounds.Top, bounds.Right, bounds.Top)
            path.AddLine(bounds.Right, bounds.Top, bounds.Right, bounds.Top + EdgeRadius)
        End If

        path.AddLine(bounds.Right, bounds.Top + EdgeRadius, bounds.Right, bounds.Bottom - EdgeRadius)
        If (corners And Corner.BottomRight) <> Corner.None Then
            path.AddArc(bounds.Right - EdgeRadius, bounds.Bottom - EdgeRadius, EdgeRadius, EdgeRadius, 0, 90)
        Else
            path.AddLine(bounds.Right, bounds.Bottom - EdgeRadius, bounds.Right, bounds.Bottom)
            path.AddLine(bounds.Right, bounds.Bottom, bounds.Right - EdgeRadius, bounds.Bottom)
        End If

        path.AddLine(bounds.Right - EdgeRadius, bounds.Bottom, bounds.Left + EdgeRadius, bounds.Bottom)
        If (corners And Corner.BottomLeft) <> Corner.None Then
            path.AddArc(bounds.Left, bounds.Bottom - EdgeRadius, EdgeRadius, EdgeRadius, 90, 90)
        Else
            path.AddLine(bounds.Left + EdgeRadius, bounds.Bottom, bounds.Left, bounds.Bottom)
            path.AddLine(bounds.Left, bounds.Bottom, bounds.Left, bounds.Bottom - EdgeRadius)
        End If

        path.AddLine(bounds.Left, bounds.Bottom - EdgeRadius, bounds.Left, bounds.Top)
        If (corners And Corner.TopLeft) <> Corner.None Then
            path.AddArc(bounds.Left, bounds.Top, EdgeRadius, EdgeRadius, 180, 90)
        Else
            path.AddLine(bounds.Left, bounds.Top + EdgeRadius, bounds.Left, bounds.Top)
            path.AddLine(bounds.Left, bounds.Top, bounds.Left + EdgeRadius, bounds.Top)
        End If

        Return path
    End Function

    ''' <summary>
    ''' Bit flags that can be combined. Top, Bottom, Left and Right are the unions of their two
    ''' corners; for example, Top = TopLeft Or TopRight = 3, and All = 15.
    ''' </summary>
    <Flags()>
    Public Enum Corner As Integer
        None = 0
        TopLeft = 1
        TopRight = 2
        BottomLeft = 4
        BottomRight = 8
        Top = 3
        Bottom = 12
        Left = 5
        Right = 10
        All = 15
    End Enum
End Structure
End Namespace
