' DALNELIO.PDFBookMarks: the outline (bookmark tree) of a PDF file, flattened in reading order, as
' fileModule reads it to add a PDF's table of contents to the pages it recognises. Uses PdfPig.
Imports UglyToad.PdfPig
Imports UglyToad.PdfPig.Outline

Namespace DALNELIO.PDFBookMarks

    ''' <summary>One outline entry: its title, its depth (1 = top level) and the 1-based page it points to.</summary>
    Public Class BookMarkInfo
        Public description As String = ""
        Public level As Integer
        Public pageNumber As Integer
    End Class

    Public Class PDFBookMarks
        ''' <summary>The outline entries that point into the document; Nothing when the file has none or is no readable PDF.</summary>
        Public Function GetBookMarkInfo(fileName As String) As BookMarkInfo()
            Try
                Dim f = fileName
                If IO.Path.DirectorySeparatorChar = "/"c Then f = f.Replace("\"c, "/"c)
                Using doc = PdfDocument.Open(f)
                    Dim marks As Bookmarks = Nothing
                    If Not doc.TryGetBookmarks(marks) Then Return Nothing
                    Dim result = marks.GetNodes().OfType(Of DocumentBookmarkNode)().
                        Select(Function(n) New BookMarkInfo With {.description = n.Title, .level = n.Level + 1, .pageNumber = n.PageNumber}).ToArray()
                    Return If(result.Length = 0, Nothing, result)
                End Using
            Catch
                Return Nothing
            End Try
        End Function
    End Class

End Namespace
