Imports Xunit
Imports AxTHUMBNAILMANAGERLib

Public Class ThumbnailManagerTests

    ''' <summary>A page as the document store hands it (late-bound): a temporary copy of its picture on request.</summary>
    Public Class FakePage
        ''' <summary>
        ''' Nothing means the page has no picture, which ContainsTextPicture reports as False.
        ''' </summary>
        Public Property Picture As Bitmap
        Public ReadOnly Property ContainsTextPicture As Boolean
            Get
                Return Picture IsNot Nothing
            End Get
        End Property
        ''' <summary>
        ''' Path of the most recent copy, kept so the test can check the manager deleted it.
        ''' </summary>
        Public LastCopy As String
        Public Function CopyTextPictureFromPage() As String
            ' Each call writes a fresh uniquely named PNG in the temp folder, so repeated calls
            ' never overwrite one another.
            LastCopy = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".png")
            Picture.Save(LastCopy)
            Return LastCopy
        End Function
    End Class

    Public Class FakePages
        Public ReadOnly Items As New List(Of FakePage)
        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property
        ''' <summary>
        ''' The index is 1-based and comes as Object from late-bound calls: pages(1) is Items(0).
        ''' </summary>
        Default Public ReadOnly Property Item(i As Object) As FakePage
            Get
                Return Items(CInt(i) - 1)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Exposes the protected OnKeyDown so keys can be sent without the control having focus.
    ''' </summary>
    Private Class KeyedManager
        Inherits AxThumbnailManager
        Public Sub Press(k As Keys)
            OnKeyDown(New KeyEventArgs(k))
        End Sub
    End Class

    <Fact>
    Public Sub ThumbnailsShowPagesAndSelectThem()
        Dim pages = New FakePages
        For i = 1 To 5
            pages.Items.Add(New FakePage)
        Next
        ' The page store calls back into each page late-bound, so these classes only need members
        ' with the names and shapes the manager calls.
        Using tm = New KeyedManager With {.Size = New Size(2000, 600)}
            For i = 1 To 4
                ' Only pages 1 to 4 get thumbnails, leaving page 5 to test building one from its
                ' picture.
                tm.CreateThumbnailFromBitmap(New Bitmap(85, 110), pages(i), False)
            Next
            Assert.False(tm.DisplayThumbnails(pages, 2))          ' page 5 has no thumbnail and no picture
            pages(5).Picture = New Bitmap(85, 110)
            Assert.True(tm.DisplayThumbnails(pages, 2))           ' made from the page's picture copy
            Assert.False(File.Exists(pages(5).LastCopy))          ' and the copy removed
            Assert.Equal(2, tm.CurrentPage)

            ' Each list records page numbers in the order its event fires.
            Dim changed, selected, deleted As New List(Of Integer)
            AddHandler tm.CurrentPageChanged, Sub(o, e) changed.Add(e.nPageNum)
            AddHandler tm.PageSelected, Sub(o, e) selected.Add(e.nPageNum)
            AddHandler tm.DeletePage, Sub(o, e) deleted.Add(e.nPageNum)
            ' From page 2: east to 3, then west to 2 and 1; the last west move stays at 1 and
            ' raises nothing, giving {3, 2, 1}.
            tm.DirectionAction(7, True)                          ' east: next page
            tm.DirectionAction(1, True)                          ' west: back
            tm.DirectionAction(1, True)
            tm.DirectionAction(1, True)                          ' held at page 1
            ' Selects the current page, page 1.
            tm.ButtonAction(1, True)
            tm.SetCurrentPage(4)                                 ' no event
            ' Delete acts on page 4, showing SetCurrentPage moved the current page even though it
            ' raised no event.
            tm.Press(Keys.Delete)
            Assert.Equal({3, 2, 1}, changed)
            Assert.Equal({1}, selected)
            Assert.Equal({4}, deleted)
        End Using
    End Sub
End Class
