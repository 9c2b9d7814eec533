Imports System.Drawing
Imports System.Drawing.Drawing2D

Namespace KUtils

    ''' <summary>Draws the magnifier's word history into a bitmap: HistoryItemCount rows, the newest word
    ''' (the last in the list) in the bottom row, older words above it.</summary>
    Public Class KTextHistoryRender
        Public Property ForeColor As Color = Color.Black
        Public Property BackColor As Color = Color.White
        Public Property FontName As String = "Arial"
        Public Property HistoryItemCount As Integer = 1

        ''' <summary>A new bitmap of this size filled with BackColor.</summary>
        Public Function GetNewCleanBitmap(ByVal width As Integer, ByVal height As Integer) As Bitmap
            Dim bmp As New Bitmap(Math.Max(1, width), Math.Max(1, height))
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(BackColor)
            End Using
            Return bmp
        End Function

        ''' <summary>Paints the image with BackColor and draws the last HistoryItemCount words of the list into it.</summary>
        Public Sub GetHistoryTextRenderedIntoBitmap(ByVal image As Image, ByVal words As List(Of String))
            If image Is Nothing Then Exit Sub
            Dim rows As Integer = Math.Max(1, HistoryItemCount)
            Dim rowH As Single = CSng(image.Height) / rows
            Using g As Graphics = Graphics.FromImage(image), brush As New SolidBrush(ForeColor)
                g.Clear(BackColor)
                g.TextRenderingHint = Text.TextRenderingHint.AntiAlias
                If words Is Nothing Then Exit Sub
                Dim shown As List(Of String) = words.Skip(Math.Max(0, words.Count - rows)).ToList()
                For i As Integer = 0 To shown.Count - 1
                    Dim row As Integer = rows - shown.Count + i
                    Dim word As String = If(shown(i), "")
                    If word = "" Then Continue For
                    Dim size As Single = Math.Max(1.0F, rowH * 0.7F)
                    Dim f As New Font(FontName, size, FontStyle.Regular, GraphicsUnit.Pixel)
                    Dim measured As SizeF = g.MeasureString(word, f)
                    If measured.Width > image.Width AndAlso measured.Width > 0 Then
                        f.Dispose()
                        f = New Font(FontName, Math.Max(1.0F, size * image.Width / measured.Width), FontStyle.Regular, GraphicsUnit.Pixel)
                        measured = g.MeasureString(word, f)
                    End If
                    g.DrawString(word, f, brush, (image.Width - measured.Width) / 2, row * rowH + (rowH - measured.Height) / 2)
                    f.Dispose()
                Next
            End Using
        End Sub
    End Class

    ''' <summary>Draws the magnifier's word-image history into a bitmap, rows as KTextHistoryRender, each image
    ''' scaled to fit its row keeping its proportions.</summary>
    Public Class KImageHistoryRender
        Public Property BackColor As Color = Color.White
        Public Property HistoryItemCount As Integer = 1

        Public Sub RenderFull(ByVal image As Image, ByVal images As List(Of Image))
            If image Is Nothing Then Exit Sub
            Dim rows As Integer = Math.Max(1, HistoryItemCount)
            Dim rowH As Single = CSng(image.Height) / rows
            Using g As Graphics = Graphics.FromImage(image)
                g.Clear(BackColor)
                g.InterpolationMode = InterpolationMode.HighQualityBicubic
                If images Is Nothing Then Exit Sub
                Dim shown As List(Of Image) = images.Skip(Math.Max(0, images.Count - rows)).ToList()
                For i As Integer = 0 To shown.Count - 1
                    Dim img As Image = shown(i)
                    If img Is Nothing OrElse img.Width = 0 OrElse img.Height = 0 Then Continue For
                    Dim row As Integer = rows - shown.Count + i
                    Dim scale As Single = Math.Min(CSng(image.Width) / img.Width, rowH / img.Height)
                    Dim w As Single = img.Width * scale, h As Single = img.Height * scale
                    g.DrawImage(img, (image.Width - w) / 2, row * rowH + (rowH - h) / 2, w, h)
                Next
            End Using
        End Sub
    End Class

    ''' <summary>Scaled copies of images and parts of images.</summary>
    Public Class KThumbnailMaker

        ''' <summary>A width x height bitmap showing the whole image, scaled to fit and centred, proportions kept.</summary>
        Public Function GetResizedBitmap(ByVal image As Image, ByVal width As Integer, ByVal height As Integer) As Bitmap
            Return GetResizedPartialBitmap(image, New Rectangle(0, 0, image.Width, image.Height), width, height)
        End Function

        ''' <summary>A width x height bitmap showing the part source of the image, scaled to fit and centred.</summary>
        Public Function GetResizedPartialBitmap(ByVal image As Image, ByVal source As Rectangle, ByVal width As Integer, ByVal height As Integer) As Bitmap
            Dim bmp As New Bitmap(Math.Max(1, width), Math.Max(1, height))
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(Color.White)
                g.InterpolationMode = InterpolationMode.HighQualityBicubic
                If source.Width > 0 AndAlso source.Height > 0 Then
                    Dim scale As Single = Math.Min(CSng(bmp.Width) / source.Width, CSng(bmp.Height) / source.Height)
                    Dim w As Single = source.Width * scale, h As Single = source.Height * scale
                    g.DrawImage(image, New RectangleF((bmp.Width - w) / 2, (bmp.Height - h) / 2, w, h), source, GraphicsUnit.Pixel)
                End If
            End Using
            Return bmp
        End Function

    End Class

End Namespace
