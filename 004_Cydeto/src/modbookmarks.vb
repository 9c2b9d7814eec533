' Converts a document's bookmarks from the COM bookmark collection into sorted VBookMark arrays,
' and temporarily rewrites stored positions to character offsets and back. GetVBookMarksForDoc
' copies each bookmark and sorts the copies with SortVBooks, but hands text documents to
' GetVBookMarksForK3TextDoc, which walks the text box instead. ForceBookMarksToCharOffset returns
' the original positions so RestoreBMOffsets can write them back by collection index; the two are
' meant to be called as a pair on an unchanged collection. Fetched bookmarks and collections are
' released with UnforcedComRelease once read.
Option Compare Text
Option Strict Off
Option Explicit On

Module modBookMarks

    ''' <summary>
    ''' A value copy of one bookmark; idx is its 1-based index in the COM collection, so it still
    ''' identifies the source item after sorting.
    ''' </summary>
    Structure VBookMark
        Dim idx As Short
        Dim pageNum As Short
        Dim position As Integer
        Dim description As String
        Dim level As Short            'used only for daisy, for organizing bmarks into chapters
    End Structure
    
    ''' <summary>
    ''' Returns Nothing when the document has no DALNELIOFile or has no bookmarks. Otherwise it returns
    ''' the bookmarks sorted by page, then position.
    ''' </summary>
    Public Function GetVBookMarksForDoc(ByVal docIdx As Short) As VBookMark()
		
        If (Document(docIdx).DALNELIOFile Is Nothing) Then Return Nothing
        
        Dim oldfileBookmarks As FILESYSTEMLib.BOOKMARKCOLLECTION = Document(docIdx).DALNELIOFile.Bookmarks
		Dim oldbookmark As FILESYSTEMLib.BOOKMARK
		Dim nBMarksOrig As Short
		Dim iBMark As Short
        Dim nBMark As Short
		Dim retbms() As VBookMark
        
        If oldfileBookmarks.Count = 0 Then
            'no bookmarks to convert, so 
            UnforcedComRelease(oldfileBookmarks)
            Exit Function
        End If
        
        'if the image isn't visible, a bookmark with a negative position means a text document
        If Not imaging.GetImageControlVisible(Document(docIdx).ImageControl) Then
            ' Only the first bookmark is checked; a negative position there sends the whole
            ' document down the text-walk conversion.
            oldbookmark = oldfileBookmarks.Item(1)
            If oldbookmark.Position < 0 Then
                UnforcedComRelease(oldbookmark)
                UnforcedComRelease(oldfileBookmarks)
                Return GetVBookMarksForK3TextDoc(docIdx)
            End If
            UnforcedComRelease(oldbookmark)
        End If
        
        nBMark = 0
        nBMarksOrig = oldfileBookmarks.Count
        ' Sized to the bookmark count; nBMark always equals iBMark - 1 in this loop, so every slot
        ' is filled.
        ReDim retbms(nBMarksOrig - 1)
        For iBMark = 1 To nBMarksOrig
           
            '.................Then make the bookmark in the new format
            oldbookmark = oldfileBookmarks.Item(iBMark)
            With retbms(nBMark)
                .idx = iBMark
                .pageNum = oldbookmark.PAGE.PageNumber
                .position = oldbookmark.Position
                .description = oldbookmark.Description
                .level = oldbookmark.level
            End With
            
            nBMark = nBMark + 1
                
            'Remember to release the object
            UnforcedComRelease(oldbookmark)
        Next iBMark

        UnforcedComRelease(oldfileBookmarks)
       
        Dim bookmarkSorter As New SortVBooks()
        ' Sorting reorders only the copies; the COM collection order is untouched and idx still
        ' points back into it.
        Array.Sort(retbms, bookmarkSorter)

        Return retbms

    End Function

    Public Class SortVBooks
        Implements IComparer

        ' Compares by page number, then by position.
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            ' DirectCast unboxes the structure, so any argument that is not a VBookMark throws
            ' InvalidCastException.
            Dim bm1 As VBookMark = DirectCast(x, VBookMark)
            Dim bm2 As VBookMark = DirectCast(y, VBookMark)

            ' Example: page 2 position 50 against page 2 position 10 ties on page, then 50 > 10
            ' returns 1, so position 10 sorts first. Equal page and position return 0, and
            ' Array.Sort does not keep such pairs in input order.
            If bm1.pageNum < bm2.pageNum Then
                Return -1
            ElseIf bm1.pageNum > bm2.pageNum Then
                Return 1
            Else
                'need another sort test
                If bm1.position < bm2.position Then
                    Return -1
                ElseIf bm1.position > bm2.position Then
                    Return 1
                Else
                    Return 0
                End If
            End If

        End Function
    End Class
    
    ''' <summary>
    ''' Builds bookmarks in the order NextBookmarkPosInText finds them in the text box; retbms
    ''' starts as Nothing and stays Nothing if none are found.
    ''' </summary>
    Private Function GetVBookMarksForK3TextDoc(ByVal docidx As Short) As VBookMark()
        Dim BMPos As Integer
        Dim BMidx As Integer
        Dim iPage As Integer
        Dim bms As FILESYSTEMLib.BOOKMARKCOLLECTION
        Dim bm As FILESYSTEMLib.BOOKMARK
        Dim nBMark As Short
        Dim i As Short
        Dim retbms() As VBookMark = Nothing
        
        BMPos = 0
        bms = Document(docidx).DALNELIOFile.Bookmarks
        nBMark = 0
        Dim nBMs As Short = bms.Count
        
        While True
            ' Searches from BMPos and fills BMidx and iPage by reference; a returned position of
            ' 1000000000 or more ends the walk.
            BMPos = NextBookmarkPosInText(docidx, BMPos, True, BMidx, iPage)
            If BMPos < 1000000000 Then
                'convert back to normal numbers
                BMidx = 1073741824 - BMidx
                With bms
                    For i = 1 To nBMs
                        bm = .Item(i)
                        If bm.Position = BMidx Then
                            ' Grows the result by one slot per matched bookmark.
                            ReDim Preserve retbms(nBMark)
                            With retbms(nBMark)
                                .idx = i
                                ' The +1 and -1 treat the text box page as 0-based; position
                                ' becomes an offset within that page, e.g. BMPos 1250 on a page
                                ' starting at 1200 gives 50.
                                .pageNum = TextBoxPageAtPos(Document(docidx).TextBox, BMPos) + 1
                                .position = BMPos - TextBoxPageStart(Document(docidx).TextBox, .pageNum - 1)
                                .description = bm.Description
                                .level = bm.level
                            End With
                            nBMark = nBMark + 1
                            UnforcedComRelease(bm)
                            Exit For
                        End If
                        UnforcedComRelease(bm)
                    Next
                End With
                ' Adds the iPage value filled in by the search so the next call starts beyond this
                ' match.
                BMPos = BMPos + iPage
            Else
                Exit While
            End If
        End While
        UnforcedComRelease(bms)
        Return retbms
    End Function

    ''' <summary>
    ''' Returns the original positions only when at least one DALNELIO bookmark sat on an OCR page
    ''' and was rewritten; otherwise returns Nothing, as for Daisy, EPUB, no file or no bookmarks.
    ''' Other file types are converted by ForceTextBMsToCharOffset and always return the array.
    ''' </summary>
    Function ForceBookMarksToCharOffset(ByVal docIdx As Short) As Integer()
        Dim FoundAtLeastOne As Boolean = False

        With Document(docIdx)
            If .DALNELIOFile Is Nothing Then Return Nothing
            If .FormFileIsDaisyFile Then Return Nothing
            If .FormFileIsEPUBFile Then Return Nothing

            Dim bms As FILESYSTEMLib.BOOKMARKCOLLECTION = .DALNELIOFile.Bookmarks
            Dim nBMs As Integer = bms.Count
            If nBMs = 0 Then
                'no book marks
                UnforcedComRelease(bms)
                Return Nothing
            End If

            ' Indexed iBm - 1, the same order RestoreBMOffsets reads back.
            Dim oldOffs(nBMs - 1) As Integer

            If .FormFileIsDALNELIOFile = False Then
                'k3 or text mode, use the old way
                ForceTextBMsToCharOffset(docIdx, oldOffs)
                'release main object
                UnforcedComRelease(bms)
                Return oldOffs
            End If

            'dalnelio file
            'remember which page we're on
            Dim startingLogicalPageNum As Short = .CurrentPage.PageNumber
            LoadPageText(docIdx, startingLogicalPageNum)
            'start in an obviously bogus condition to force a load
            Dim loadedLogicalPageNumber As Short = 0
            Dim destLogicalPageContainsOCR As Boolean = False
            For iBm As Integer = 1 To nBMs
                Dim bm As FILESYSTEMLib.BOOKMARK = bms.Item(iBm)
                'remember the old position
                oldOffs(iBm - 1) = bm.Position
                Dim nextpage As FILESYSTEMLib.PAGE = bm.PAGE
                ' OCR flags are re-read only on a page change; consecutive bookmarks on one page
                ' reuse them.
                If nextpage.PageNumber <> loadedLogicalPageNumber Then
                    destLogicalPageContainsOCR = (nextpage.ContainsOCRInfo Or nextpage.ContainsOCRInfo2)
                    loadedLogicalPageNumber = nextpage.PageNumber
                End If
                UnforcedComRelease(nextpage)

                'load the new page only if
                '1)it's the page we were already on
                '2)the page contains ocr info
                If destLogicalPageContainsOCR Then
                    If .CurrentPage.PageNumber <> loadedLogicalPageNumber Then LoadPageText(docIdx, loadedLogicalPageNumber)
                    ' CharFromVirWord converts against whatever page text is currently loaded,
                    ' which is why the bookmark's page is loaded first; bookmarks on pages without
                    ' OCR keep their stored position.
                    bm.Position = CharFromVirWord(bm.Position) - 1
                    FoundAtLeastOne = True
                End If

                UnforcedComRelease(bm)
            Next iBm

            UnforcedComRelease(bms)

            ' Puts the user back on the page they started from after hopping pages for conversion.
            If .CurrentPage.pagenumber <> startingLogicalPageNum Then
                LoadPageText(docIdx, startingLogicalPageNum)
            End If

            If FoundAtLeastOne = True Then
                Return oldOffs
            End If
        End With

        Return Nothing
    End Function

    ''' <summary>
    ''' Writes saved positions back by index, so the collection must still have the same count and
    ''' order it had when oldOffs was built.
    ''' </summary>
    Public Sub RestoreBMOffsets(ByVal docIdx As Short, ByVal oldOffs As Integer())
        If oldOffs Is Nothing Then Exit Sub


        With Document(docIdx)
            If .DALNELIOFile Is Nothing Then Exit Sub

            Dim bms As FILESYSTEMLib.BOOKMARKCOLLECTION = .DALNELIOFile.Bookmarks
            Dim iBm As Integer
            Dim nBMs As Integer = bms.Count

            For iBm = 1 To nBMs
                Dim bm As FILESYSTEMLib.BOOKMARK = bms.Item(iBm)
                bm.Position = oldOffs(iBm - 1)
                UnforcedComRelease(bm)
            Next iBm

            UnforcedComRelease(bms)

        End With
       
    End Sub

    '   Load page text based on logical page num
    Private Sub LoadPageText(ByVal DocIndex As Short, ByVal nPage As Short)
        On Error GoTo ErrorHandler

        ' The reading string is marked stale before SetupReadingString so it is rebuilt for the
        ' new page; any error is asserted and then skipped by Resume Next.
        GoToPage(DocIndex, nPage, False, False)
        ReadingStringUpToDate = False
        SetupReadingString(DocIndex, False)

        Exit Sub

ErrorHandler: 
        Assert(False, "modBookMarks::LoadPageText()")
        Resume Next
    End Sub

End Module
