' Stands in for the form analyzer ActiveX control (FORMANALYZERLib, interop wrapper
' AxFORMANALYZERLib.AxFormAnalyzerCtrl): finds the horizontal lines (blanks to fill in) on a
' page picture. A line is a run of dark pixels at least MinimumLength wide; runs on neighbouring
' rows that overlap are one line.
Imports System.ComponentModel
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

Namespace AxFORMANALYZERLib
    Public Class FormLine
        Public Property top As Integer
        Public Property left As Integer
        Public Property bottom As Integer
        Public Property right As Integer
    End Class

    ''' <summary>Lines numbered from 1.</summary>
    Public Class FormLines
        Friend ReadOnly List As New List(Of FormLine)

        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As FormLine
            Get
                Return List(index - 1)
            End Get
        End Property
    End Class

    Public Class AxFormAnalyzerCtrl
        Inherits Control
        Implements ISupportInitialize

        Private picture As Object
        Private found As FormLines

        Public Sub New()
            Visible = False
        End Sub

        ''' <summary>
        ''' OcxState here is a plain property on a Control, not AxHost's persisted state. A value
        ''' the designer stores in it is never applied, so MinimumLength stays at its default of 50
        ''' and ComPict stays unset until code sets them.
        ''' </summary>
        Public Property OcxState As AxHost.State
        Public Property MinimumLength As Integer = 50

        ''' <summary>The page picture: an Image, or the path of an image file.</summary>
        Public Property ComPict As Object
            Get
                Return picture
            End Get
            Set(ByVal value As Object)
                picture = value
                found = Nothing
            End Set
        End Property

        Public Function Lines() As FormLines
            If found Is Nothing Then found = Analyze()
            Return found
        End Function

        Private Function Analyze() As FormLines
            Dim result As New FormLines
            Dim img As Image = TryCast(picture, Image)
            Dim owned = False
            If img Is Nothing AndAlso TypeOf picture Is String AndAlso File.Exists(CStr(picture)) Then img = Image.FromFile(CStr(picture)) : owned = True
            If img Is Nothing Then Return result
            Try
                Using bmp As New Bitmap(img.Width, img.Height, PixelFormat.Format32bppArgb)
                    Using g = Graphics.FromImage(bmp)
                        g.Clear(Color.White)
                        g.DrawImage(img, 0, 0, img.Width, img.Height)
                    End Using
                    Dim data = bmp.LockBits(New Rectangle(0, 0, bmp.Width, bmp.Height), ImageLockMode.ReadOnly, PixelFormat.Format32bppArgb)
                    Dim px(data.Stride * bmp.Height \ 4 - 1) As Integer
                    Marshal.Copy(data.Scan0, px, 0, px.Length)
                    Dim stride = data.Stride \ 4
                    bmp.UnlockBits(data)
                    Dim open As New List(Of FormLine)
                    For y = 0 To bmp.Height - 1
                        Dim runs As New List(Of FormLine)
                        Dim x = 0
                        While x < bmp.Width
                            If IsDark(px(y * stride + x)) Then
                                Dim x0 = x
                                While x < bmp.Width AndAlso IsDark(px(y * stride + x))
                                    x += 1
                                End While
                                If x - x0 >= MinimumLength Then runs.Add(New FormLine With {.top = y, .bottom = y, .left = x0, .right = x - 1})
                            Else
                                x += 1
                            End If
                        End While
                        Dim stillOpen As New List(Of FormLine)
                        For Each r In runs
                            Dim joined = open.FirstOrDefault(Function(l) l.bottom = y - 1 AndAlso l.left <= r.right AndAlso r.left <= l.right)
                            If joined IsNot Nothing Then
                                joined.bottom = y
                                joined.left = Math.Min(joined.left, r.left)
                                joined.right = Math.Max(joined.right, r.right)
                                If Not stillOpen.Contains(joined) Then stillOpen.Add(joined)
                            Else
                                result.List.Add(r)
                                stillOpen.Add(r)
                            End If
                        Next
                        open = stillOpen
                    Next
                End Using
            Finally
                If owned Then img.Dispose()
            End Try
            Return result
        End Function

        Private Shared Function IsDark(ByVal argb As Integer) As Boolean
            Dim r = (argb >> 16) And 255, g = (argb >> 8) And 255, b = argb And 255
            Return (r * 299 + g * 587 + b * 114) \ 1000 < 128
        End Function

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace
