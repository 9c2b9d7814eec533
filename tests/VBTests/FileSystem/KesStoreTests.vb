Imports System.IO
Imports FILESYSTEMLib
Imports AxFILESYSTEMLib
Imports Xunit

' The KES store driven the way 004 drives it (004 does not compile yet, so these steps copy its
' calls): new document (fileModule.2), highlights cache (frmChildDoc.17 CacheHSN/UncacheHSN),
' bookmark (frmbookmarks.AddBookmarkToFile), File > Save (fileModule.7 SaveFile/EncryptSaveFile)
' and reopening (fileModule.5 OpenDALNELIOFile).
Public Class KesStoreTests
    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), "kes" & Guid.NewGuid().ToString("N"))

    Private Function Temp(name As String, Optional text As String = Nothing) As String
        Directory.CreateDirectory(dir)
        Dim f = Path.Combine(dir, name)
        If text IsNot Nothing Then File.WriteAllText(f, text)
        Return f
    End Function

    <Fact>
    Public Sub SavedDocumentReadsBackWithPagesTextHighlightAndBookmark()
        Dim pm As New AxPageManager
        ' fileModule.2: new document saved blank under a backup name, reopened, made untitled
        Dim doc As KESIFILE = pm.CreateNewFile
        doc.TempFileName = Temp("backup1.kes")
        doc.SaveFile()
        doc = pm.OpenFile(doc.TempFileName, False, "")
        doc.TempFileName = doc.filename
        doc.filename = ""
        Assert.True(doc.IsUntitled)
        Dim pages = doc.RootSection.Pages
        Dim p1 = pages.Add
        p1.CopyRTFTextToPage(Temp("p1.rtf", "{\rtf1 Page one caf\'e9}"), True)
        Dim p2 = pages.Add
        p2.CopyASCIITextToPage(Temp("p2.txt", "Page two"), True)
        p1.CopyTextPictureToPage(Temp("scan.tif", "II*" & ChrW(0) & "image"), True)
        Dim words = p1.OCRStream.Istream ' the OCR engine saves its word layer here (OCR.2 SaveToStream)
        words.Write({1, 2, 3}, 0, 3)
        Dim hl As HIGHLIGHT = p1.Highlights.Add()
        hl.Start = 5 : hl.Length = 3 : hl.Color = 65535 : hl.Tag = "CrossOut=True;"
        Dim bm As BOOKMARK = doc.Marks("bookmark").Add
        bm.PAGE = p2 : bm.Position = 2 : bm.Description = "Second" & vbCr & "page"
        doc.Tag = "CurrentPage= 2;CopyProtected=True;"
        ' fileModule.7 SaveFile + EncryptSaveFile for an untitled document given a name
        Dim target = Path.Combine(dir, "sub\saved.kes")
        doc.Flush()
        doc.filename = target
        Dim backup = doc.TempFileName
        doc.TempFileName = Temp("mutex.tmp")
        doc.Flush()
        doc.SaveFile()
        Assert.True(pm.SmokeTest(doc.TempFileName, 1))
        Assert.False(File.Exists(target.Replace("\"c, "/"c)))
        pm.CopyFile(doc.TempFileName, target)
        doc.TempFileName = backup
        ' fileModule.5 OpenDALNELIOFile: the file is copied to a backup and opened from there
        Dim copy = Temp("backup2.kes")
        pm.CopyFile(target, copy)
        Dim back = pm.OpenFile(copy, False, "")
        Assert.Equal(2, back.RootSection.Pages.Count)
        Dim r1 = back.RootSection.Pages(1)
        Assert.True(r1.ContainsRTFText)
        Assert.Equal("{\rtf1 Page one caf\'e9}", File.ReadAllText(r1.CopyRTFTextFromPage()))
        Assert.True(r1.ContainsTextPicture And Not r1.TextPictureIsCPC)
        Assert.Equal("II*" & ChrW(0) & "image", File.ReadAllText(r1.CopyTextPictureFromPage()))
        Dim ms As New MemoryStream
        r1.OCRStream.Istream.CopyTo(ms)
        Assert.Equal(New Byte() {1, 2, 3}, ms.ToArray())
        Assert.False(back.RootSection.Pages(2).ContainsRTFText)
        Assert.Equal("Page two", back.RootSection.Pages(2).ASCIIText)
        Dim h As HIGHLIGHT = r1.Highlights.Item(1)
        Assert.Equal({5, 3, 65535}, {h.Start, h.Length, h.Color})
        Assert.Equal("CrossOut=True;", h.Tag)
        Assert.Equal(1, back.Bookmarks.Count)
        Dim b As BOOKMARK = back.Bookmarks(1)
        Assert.Same(back.RootSection.Pages(2), b.PAGE)
        Assert.Equal(2, b.PAGE.PageNumber)
        Assert.Equal("Second" & vbCr & "page", b.Description)
        Assert.Equal("CurrentPage= 2;CopyProtected=True;", back.Tag)
        Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub PasswordProtectedFileAsksUntilPasswordFits()
        Dim pm As New AxPageManager
        Dim doc = pm.CreateNewFileEx(False, True, "s3cret", pm.EncryptionSchemes(1))
        doc.RootSection.Pages.Add.CopyASCIITextToPage(Temp("t.txt", "hidden words"), False)
        doc.filename = Temp("locked.kes")
        doc.SaveFile()
        Assert.DoesNotContain("hidden", File.ReadAllText(doc.filename))
        Dim answers As New Queue(Of String)({"wrong", "s3cret"})
        Dim counts As New List(Of Integer)
        AddHandler pm.RequestPassword, Sub(s, e)
                                           counts.Add(e.requestCount)
                                           If answers.Count = 0 Then e.cancel = True Else e.password = answers.Dequeue()
                                       End Sub
        Dim back = pm.OpenFile(doc.filename, False, "")
        Assert.Equal({1, 2}, counts)
        Assert.Equal("hidden words", back.RootSection.Pages(1).ASCIIText)
        Assert.Equal("KXOR", back.encryptionScheme.ShortAlgorithmName)
        back.Flush() ' saved again with the same password
        Assert.Equal("hidden words", pm.OpenFile(doc.filename, False, "s3cret").RootSection.Pages(1).ASCIIText)
        Assert.Null(pm.OpenFile(doc.filename, False, "")) ' no answers left: the user cancels
        Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub PagesInsertMoveAndRemoveKeepNumbersAndMarks()
        Dim doc = New AxPageManager().CreateNewFile()
        Dim pages = doc.RootSection.Pages
        Dim a = pages.Add, c = pages.Add
        Dim b = pages.Insert(Nothing, 2)
        Assert.Equal({1, 2, 3}, {a.PageNumber, b.PageNumber, c.PageNumber})
        pages.MovePage(1, 3)
        Assert.Equal({2, 3, 1}, {a.PageNumber, b.PageNumber, c.PageNumber})
        doc.Bookmarks.Add().PAGE = b
        doc.Marks("linksource").Add().PAGE = a
        pages.Remove(3)
        Assert.Equal(0, doc.Bookmarks.Count)
        Assert.Equal(1, doc.Marks("LinkSource").Count)
        ' notes live in a "Notes" sub-section, found by full name as fileModule.9 does
        Dim notes = doc.RootSection.SubSections.Add()
        notes.Name = "Notes"
        notes.Pages.Add.Name = "Note 7"
        Assert.Same(notes.Pages(1), doc.FindPageByFullName(doc.RootSection.Name & ";Notes;Note 7"))
        Assert.Null(doc.FindPageByFullName(doc.RootSection.Name & ";Notes;Note 8"))
        Assert.Null(doc.FindSectionByFullName(doc.RootSection.Name & ";Sounds"))
    End Sub
End Class
