Option Strict Off
Option Explicit On

Imports System.IO
Imports FILESYSTEMLib
Imports KUtils

Module modK1Doc

    ''' <summary>
    ''' Copies each page of the document's current section into a fresh KESIFILE. OCR pages are
    ''' rendered to RTF, written to a temp .rtf file and loaded, with bookmark positions remapped by
    ''' FixBMSOnPage. RTF and ASCII pages go through the temp file the old page hands back, and
    ''' their bookmarks are copied as they are. A page with none of these gets an empty new page.
    ''' Any error asserts and returns Nothing, so callers must check for it.
    ''' </summary>
    Public Function BuildK1DocFromDALNELIODoc(docIdx As Short) As KESIFILE
        Dim kDir As New KDirectoryManager
        Dim kNewFile As KESIFILE, kNewSection As SECTION, kNewPages As PAGECOLLECTION, kNewPage As PAGE
        Dim kOldPages As PAGECOLLECTION, kOldPage As PAGE
        Dim strFile As String, strTempFileName As String
        Dim i As Short, strRTF As String
        Dim txtWriter As TextWriter
        Dim oDoc As frmChildDoc

        On Error GoTo ErrorHandler

        'Create new K1 doc
        kNewFile = frmInvisibleControls.PageManager1.CreateNewFile
        ' The new file is saved to a temp .kes path and released before OpenFile reopens it from
        ' disk; after reopening, that path is kept in TempFileName and filename is blanked.
        strFile = kDir.GetTempFileName("kes")
        kNewFile.TempFileName = strFile
        kNewFile.SaveFile()
        ForcedComRelease(kNewFile)

        kNewFile = frmInvisibleControls.PageManager1.OpenFile(strFile, False, "")
        kNewFile.TempFileName = kNewFile.filename
        kNewFile.filename = ""
        kNewSection = kNewFile.RootSection
        kNewPages = kNewSection.Pages

        oDoc = Document(docIdx)
        kOldPages = CType(oDoc.CurrentSection.pages, PAGECOLLECTION)
        For i = 1 To kOldPages.Count
            kNewPage = kNewPages.Add

            'Release the previous OCR page
            If oDoc.NumOcrPage <> 0 Then
                ReleaseOCRPage(docIdx)
            End If

            'Set rich text format
            kOldPage = kOldPages.Item(i)
            strRTF = ""
            If kOldPage.ContainsOCRInfo Then
                LoadDocumentOCRPage(docIdx, kOldPage)
                OcrPage(oDoc.NumOcrPage).RTFFormat = 2
                strRTF = CStr(OcrPage(oDoc.NumOcrPage).RTFText)

                'Check bookmarks on strRTF page... save them on the page
                FixBMSOnPage(oDoc.DALNELIOFile, kNewFile, i, strRTF, kNewPage)

                ' Bookmark positions were worked out on the text before this step; the
                ' non-breaking spaces (Chr(160)) become ordinary spaces only in the text written
                ' to the page.
                strRTF = strRTF.Replace(Chr(160), " "c)

                'Write string into file
                strTempFileName = kDir.GetTempFileName("rtf")
                txtWriter = File.CreateText(strTempFileName)
                txtWriter.Write(strRTF)
                txtWriter.Close()

                'Copy page
                kNewPage.CopyRTFTextToPage(strTempFileName, True)
            ElseIf kOldPage.ContainsRTFText Then
                strTempFileName = kOldPage.CopyRTFTextFromPage
                kNewPage.CopyRTFTextToPage(strTempFileName, True)

                'Copy the bookmark over
                CopyBMSOnPage(oDoc.DALNELIOFile, kNewFile, i, kNewPage)

            ElseIf kOldPage.ContainsASCIIText Then
                strTempFileName = kOldPage.CopyASCIITextFromPage
                kNewPage.CopyASCIITextToPage(strTempFileName, True)

                'Copy the bookmark over
                CopyBMSOnPage(oDoc.DALNELIOFile, kNewFile, i, kNewPage)

            End If
            UnforcedComRelease(kNewPage)
            UnforcedComRelease(kOldPage)
        Next

        oDoc = Nothing
        ' kNewFile is flushed but not released, since it is returned and the caller now holds it.
        kNewFile.Flush()
        UnforcedComRelease(kNewPages)
        UnforcedComRelease(kNewSection)
        UnforcedComRelease(kOldPages)

        Return kNewFile

ErrorHandler:
        Assert(False, "Error in BuildK1DocFromDALNELIODoc")
        Return Nothing
    End Function

    ''' <summary>
    ''' For each source bookmark whose page number equals pageNum, adds a bookmark on objDstPage
    ''' with the same level and description. The source position is read as a 1-based word count and
    ''' turned into a character offset in the plain text of strRTF by startOfWord. That plain text
    ''' is built only once, on the first match, so a page without bookmarks never touches the ATX
    ''' control. Every bookmark in the file is scanned for each page.
    ''' </summary>
    Private Sub FixBMSOnPage(objSrcFile As KESIFILE, objDstFile As KESIFILE, pageNum As Short, strRTF As String, objDstPage As PAGE)
        Dim bFirstBM As Boolean = False
        Dim oBMs As BOOKMARKCOLLECTION
        Dim oBM As BOOKMARK

        Dim oDstBMs As BOOKMARKCOLLECTION
        Dim oDstBM As BOOKMARK

        Dim oPage As PAGE
        Dim tmpIndex As Short
        Dim tmpCount As Short
        Dim strResText As String = ""

        oBMs = objSrcFile.Bookmarks
        oDstBMs = objDstFile.Bookmarks
        tmpCount = oBMs.Count

        For tmpIndex = 1 To tmpCount
            oBM = oBMs.Item(tmpIndex)
            oPage = oBM.PAGE

            ' pageNum is the caller's loop index, so source page numbers are matched against the
            ' order of the page collection.
            If oPage.PageNumber = pageNum Then
                If bFirstBM = False Then
                    bFirstBM = True

                    'Take processed text &
                    'Move the cursor word by word counting up to "word count" in the original string
                    ' go back to the start of the word
                    frmInvisibleControls.ATXInit.ClearAll()
                    ' The RTF is loaded into the cleared ATXInit control as formatted text, and
                    ' its Text property then yields the plain text whose words are counted.
                    frmInvisibleControls.ATXInit.SelFType = 63
                    frmInvisibleControls.ATXInit.FText = strRTF
                    strResText = frmInvisibleControls.ATXInit.Text
                End If

                oDstBM = oDstBMs.Add
                oDstBM.PAGE = objDstPage
                oDstBM.level = oBM.level
                oDstBM.Description = oBM.Description
                oDstBM.Position = startOfWord(strResText, oBM.Position)
                UnforcedComRelease(oDstBM)
            End If
            UnforcedComRelease(oPage)
            UnforcedComRelease(oBM)
        Next

        UnforcedComRelease(oBMs)
        UnforcedComRelease(oDstBMs)
    End Sub

    ''' <summary>
    ''' Returns the zero-based index of the first character of word number wOff (counted from 1),
    ''' where a word is a run of non-whitespace characters. Example: for "ab  cd" and wOff 2, 'a'
    ''' makes the count 1, the spaces end that word, and 'c' at index 4 makes it 2, so 4 is
    ''' returned. If wOff is 0, negative or beyond the word count, the last character's index is
    ''' returned, or -1 for an empty string.
    ''' </summary>
    Private Function startOfWord(strText As String, wOff As Integer) As Integer
        ' bDidYa is True while inside a word; whitespace clears it, and the next other character
        ' counts as the start of a new word.
        Dim bDidYa As Boolean = False
        Dim c As Integer
        Dim len As Integer = strText.Length - 1

        Dim wordCount As Integer = 0

        For c = 0 To len
            Dim cc = strText.Chars(c)
            ' Char.IsWhiteSpace is true for the non-breaking space Chr(160), so it is excluded
            ' here to keep it inside a word rather than ending one.
            If Char.IsWhiteSpace(cc) AndAlso cc <> Chr(160) Then
                If bDidYa Then bDidYa = False
            ElseIf Not bDidYa Then
                wordCount += 1
                If wordCount = wOff Then Return c
                bDidYa = True
            End If
        Next
        Return len
    End Function
    ''' <summary>
    ''' Same scan as FixBMSOnPage, but the source Position is copied unchanged, for pages whose text
    ''' is copied as is.
    ''' </summary>
    Private Sub CopyBMSOnPage(objSrcFile As KESIFILE, objDstFile As KESIFILE, pageNum As Short, objDstPage As PAGE)
        Dim oBMs As BOOKMARKCOLLECTION
        Dim oBM As BOOKMARK

        Dim oDstBMs As BOOKMARKCOLLECTION
        Dim oDstBM As BOOKMARK

        Dim oPage As PAGE
        Dim tmpIndex As Short
        Dim tmpCount As Short

        oBMs = objSrcFile.Bookmarks
        oDstBMs = objDstFile.Bookmarks
        tmpCount = oBMs.Count

        For tmpIndex = 1 To tmpCount
            oBM = oBMs.Item(tmpIndex)
            oPage = oBM.PAGE

            If oPage.PageNumber = pageNum Then
                oDstBM = oDstBMs.Add
                oDstBM.PAGE = objDstPage
                oDstBM.level = oBM.level
                oDstBM.Description = oBM.Description
                oDstBM.Position = oBM.Position
                UnforcedComRelease(oDstBM)
            End If
            UnforcedComRelease(oPage)
            UnforcedComRelease(oBM)
        Next

        UnforcedComRelease(oBMs)
        UnforcedComRelease(oDstBMs)
    End Sub

    ''' <summary>
    ''' Builds a new KESIFILE in the same way as BuildK1DocFromDALNELIODoc, but one old page can
    ''' become several new ones. The page's text is loaded into ATXInit and cut at every form-feed
    ''' character, and each piece is copied as RTF to its own page. Bookmarks are found as hypertext
    ''' tags in the text and placed at an offset from the start of their piece. Returns Nothing when
    ''' the document has no DALNELIOFile or on any error.
    ''' </summary>
    Public Function BuildK1DocFromK3TextDoc(docIdx As Short) As KESIFILE
        Dim kDir As New KDirectoryManager
        Dim kNewFile As KESIFILE, kNewSection As SECTION, kNewPages As PAGECOLLECTION, kNewPage As PAGE
        Dim kOldPages As PAGECOLLECTION, kOldPage As PAGE
        Dim strFile As String, strTempFileName As String = ""
        Dim strRTF As String, txtWriter As TextWriter

        Dim iNextBMPos As Integer
        Dim iNextBMPos2 As Integer, iOffset As Integer


        Dim iStartPos As Integer
        Dim bmTag As Integer = 0
        Dim bmLen As Short = 0
        Dim i As Short

        On Error GoTo ErrorHandler

        With Document(docIdx)
            If .DALNELIOFile Is Nothing Then
                Return Nothing
            End If
        End With

        'Create new K1 doc
        kNewFile = frmInvisibleControls.PageManager1.CreateNewFile
        strFile = kDir.GetTempFileName("kes")
        kNewFile.TempFileName = strFile
        kNewFile.SaveFile()
        ForcedComRelease(kNewFile)

        kNewFile = frmInvisibleControls.PageManager1.OpenFile(strFile, False, "")
        kNewFile.TempFileName = kNewFile.filename
        kNewFile.filename = ""
        kNewSection = kNewFile.RootSection
        kNewPages = kNewSection.Pages
        kOldPages = CType(Document(docIdx).CurrentSection.pages, PAGECOLLECTION)
        For i = 1 To kOldPages.Count
            kOldPage = kOldPages.Item(i)

            'New way
            strRTF = ""
            If kOldPage.ContainsRTFText Then
                strTempFileName = kOldPage.CopyRTFTextFromPage
            ElseIf kOldPage.ContainsASCIIText Then
                strTempFileName = kOldPage.CopyASCIITextFromPage
            Else
                strTempFileName = ""
            End If

            With frmInvisibleControls.ATXInit
                'Load the text
                .ClearAll()
                .FileName = strTempFileName
                .DataType = ATX45Lib.enumDataType.omniDataATX
                .FileLoad = 1
                SafeKill(strTempFileName)

                'Find the next BM position
                'Find the start of the next page
                'First search for a the beginning of the next page ascii text
                iNextBMPos = .FindPhrase(vbFormFeed, 1, False)

                'Look for next BM after the current position
                iNextBMPos2 = GetNextBMPos(frmInvisibleControls.ATXInit, 0, bmTag, bmLen)

                ' Each pass makes one new page from iStartPos up to the character before the next
                ' form feed, or to the end of the text when FindPhrase returns -4096, which the
                ' code treats as no further form feed. Example: with a form feed at position 3,
                ' iOffset is 2, the selection runs from 0 with length 3, and the next piece starts
                ' at 4.
                iStartPos = 0
                Do
                    'Start at the 'next BM position'
                    'Check for a page-break (if there's no page break then use the end of the doc)
                    iOffset = 0
                    If iNextBMPos = -4096 Then
                        iOffset = .TextLength
                    Else
                        'Point to the character before the page break
                        iOffset = iNextBMPos - 1
                    End If

                    .SelLength = 0
                    .SelStart = iStartPos
                    .SelLength = iOffset - iStartPos + 1

                    kNewPage = kNewPages.Add
                    .SelFType = 63
                    strRTF = .SelFText
                    .SelLength = 0

                    strTempFileName = kDir.GetTempFileName("rtf")
                    txtWriter = File.CreateText(strTempFileName)
                    txtWriter.Write(strRTF)
                    txtWriter.Close()

                    kNewPage.CopyRTFTextToPage(strTempFileName, True)

                    ' Copies every bookmark tag that starts inside this piece, with its position
                    ' taken relative to iStartPos, then resumes the search just past the tag.
                    ' Integer.MaxValue from GetNextBMPos ends this loop for this piece and all
                    ' later ones.
                    Do Until iNextBMPos2 > iOffset
                        CopyTextBM(bmTag, iNextBMPos2 - iStartPos, Document(docIdx).DALNELIOFile, kNewFile, kNewPage)

                        'Iterate through all the BM's in the region of the page 'doc'
                        iNextBMPos2 = GetNextBMPos(frmInvisibleControls.ATXInit, iNextBMPos2 + bmLen + 1, bmTag, bmLen)
                    Loop

                    UnforcedComRelease(kNewPage)

                    If iOffset = .TextLength Then Exit Do

                    'Sort out some multiple occurences
                    .SelStart = iOffset + 2

                    ' iOffset + 2 steps over the form feed itself; the next piece starts wherever
                    ' the control placed the caret.
                    iStartPos = .SelStart
                    iNextBMPos = .FindPhrase(vbFormFeed, 1, False)
                Loop

            End With

            UnforcedComRelease(kOldPage)
        Next

        kNewFile.Flush()
        UnforcedComRelease(kNewPages)
        UnforcedComRelease(kNewSection)
        UnforcedComRelease(kOldPages)

        Return kNewFile

ErrorHandler:
        Assert(False, "Error in BuildK1DocFromK3TextDoc")
        Return Nothing
    End Function

    ''' <summary>
    ''' Finds the first bookmark tag at or after stPos, meaning a hypertext tag whose HTag lies
    ''' strictly between 1073741824 and 1073742848. If the caret already sits on one, that tag is
    ''' selected directly; otherwise FindHTag steps through tags until a match, a result of 0 or
    ''' less, or 4000 steps. On success the tag and selection length go to bmTag and bmLen and the
    ''' selection start is returned. Otherwise it returns Integer.MaxValue, which callers treat as
    ''' beyond any offset.
    ''' </summary>
    Private Function GetNextBMPos(atx As AxATX45Lib.AxATX45, stPos As Integer, ByRef bmTag As Integer, ByRef bmLen As Short) As Integer
        Dim bFound As Boolean = False
        Dim loopStop As Short = 0

        With atx
            .SelLength = 0
            .SelStart = stPos

            If .HTag > 1073741824 AndAlso .HTag < 1073742848 Then
                'If we're sitting on a bookmark just find this one.
                .FindHTag(.HTag, 0)
                bFound = True
            Else
                loopStop = 4000

                Do Until .FindHTag(0, 1) <= 0 Or loopStop <= 0
                    loopStop = CShort(loopStop - 1)

                    If .HTag > 1073741824 AndAlso .HTag < 1073742848 Then
                        ' Found the tag
                        bFound = True
                        Exit Do
                    End If
                Loop
            End If

            If bFound Then
                bmTag = .HTag
                bmLen = CShort(.SelLength)

                Return .SelStart
            Else
                Return Integer.MaxValue
            End If
        End With
    End Function

    ''' <summary>
    ''' For the first source bookmark whose Position equals 1073741824 - bmTag, adds one bookmark on
    ''' objDstPage at bmPos with the same description and level. If none match, nothing is added.
    ''' Example: tag 1073741830 matches a source bookmark with Position -6.
    ''' </summary>
    Private Sub CopyTextBM(bmTag As Integer, bmPos As Integer, objSrcFile As KESIFILE, objDstFile As KESIFILE, objDstPage As PAGE)
        Dim oBMs As BOOKMARKCOLLECTION = objSrcFile.Bookmarks
        Dim oDstBMs As BOOKMARKCOLLECTION
        Dim oBM, oDstBM As BOOKMARK
        Dim i As Short, tmpCount As Short

        tmpCount = oBMs.Count
        For i = 1 To tmpCount
            oBM = oBMs.Item(i)

            If oBM.Position = 1073741824 - bmTag Then

                oDstBMs = objDstFile.Bookmarks
                oDstBM = oDstBMs.Add

                oDstBM.PAGE = objDstPage
                oDstBM.Position = bmPos
                oDstBM.Description = oBM.Description
                oDstBM.level = oBM.level

                UnforcedComRelease(oDstBM)
                UnforcedComRelease(oDstBMs)
                UnforcedComRelease(oBM)
                Exit For
            End If

            UnforcedComRelease(oBM)
        Next

        UnforcedComRelease(oBMs)
    End Sub

End Module
