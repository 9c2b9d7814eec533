Imports System.IO
Imports Xunit

Namespace Outside

    Public Class CatalogueTests
        ' Events come after the call, through the calling thread's messages, as the control's did.
        Private Shared Sub PumpUntil(ByVal done As Func(Of Boolean))
            Dim limit = DateTime.Now.AddSeconds(10)
            While Not done() AndAlso DateTime.Now < limit
                Windows.Forms.Application.DoEvents()
                Threading.Thread.Sleep(10)
            End While
            Assert.True(done())
        End Sub

        <Fact>
        Public Sub BookSearchAndFetchAreAnsweredFromTheCatalogueFolder()
            Dim root = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
            Dim site = Path.Combine(root, "Books", "Classic Literature")
            Directory.CreateDirectory(site)
            File.WriteAllText(Path.Combine(site, "Moby Dick.txt"), "Call me Ishmael.")
            File.WriteAllText(Path.Combine(site, "Moby Dick.txt.info"), "Author=Herman Melville")
            File.WriteAllText(Path.Combine(site, "Emma.txt"), "Emma Woodhouse")
            OnlineCatalogue.Catalogue.Root = root
            Using ctl As New AxONLINEBOOKSLib.AxOnlineBooksCtrl With {.DownloadFolder = Path.Combine(root, "dl")}
                Dim results As ONLINEBOOKSLib.IBookInfos = Nothing
                Dim fetched As String() = Nothing
                AddHandler ctl.SearchDone, Sub(s, e) results = e.results
                AddHandler ctl.FetchDone, Sub(s, e) fetched = e.destFileNames
                Assert.Equal(1, ctl.BookSites.Count)
                Dim books = ctl.BookSites(1)
                Assert.Equal("Classic Literature", books.SiteName)
                books.Search("author contains ""melville""")
                PumpUntil(Function() results IsNot Nothing)
                Assert.Equal(1, results.Count)
                Assert.Equal("Moby Dick", results(1).Title)
                results(1).Fetch()
                PumpUntil(Function() fetched IsNot Nothing)
                Assert.Equal("Call me Ishmael.", File.ReadAllText(fetched.Single()))
                results = Nothing
                books.Search("title contains ""zz""")
                PumpUntil(Function() results IsNot Nothing)
                Assert.Equal(0, results.Count)
            End Using
            Directory.Delete(root, True)
        End Sub
    End Class

End Namespace
