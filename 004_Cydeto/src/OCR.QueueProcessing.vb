Option Strict Off
Option Explicit On

' The recognition queue step. Items are queued by ReadPage; the head item is
' recognized in the background OCR page (BkgdNumOcrPage) and, when the engine reports it done
' (ReadingPageDone), its results are stored in the document's page.
Partial Module OCR

    ''' <summary>
    ''' Advances the queue. While a recognition runs (bDoingOCR), the results of OCR page ocrpagenum
    ''' are stored in the reading page of the head item (and shown when it is the page on view), the
    ''' item leaves the queue and the next one starts; otherwise the head item starts. Items whose
    ''' document or page is gone, or that ask for no recognition, are dropped.
    ''' </summary>
    Public Sub ProcessQueue(ByVal ocrpagenum As Short, ByVal autorotateangle As Integer)
        On Error GoTo L0
        If bDoingOCR Then
            FinishQueuedRecognition(ocrpagenum, autorotateangle)
        End If
        Do While Not bDoingOCR AndAlso NumQueueItems() > 0
            If StartQueuedRecognition() Then Exit Do
            OCRQueueDelete(1)
        Loop
        Exit Sub
L0:
        Assert(False, "ProcessQueue")
        bDoingOCR = False
    End Sub

    ' The page of a document with the given page number (Nothing when there is none).
    Private Function FindReadingPage(ByVal DocIndex As Short, ByVal RdgPageNum As Short) As Object
        If DocIndex <= 0 OrElse RdgPageNum <= 0 Then Return Nothing
        If DocIndex > UBound(Document) OrElse Document(DocIndex) Is Nothing Then Return Nothing
        With Document(DocIndex)
            If .CurrentSection Is Nothing Then Return Nothing
            For i As Integer = 1 To .CurrentSection.Pages.Count
                Dim p As Object = .CurrentSection.Pages(i)
                If p IsNot Nothing AndAlso p.PageNumber = RdgPageNum Then Return p
            Next
        End With
        Return Nothing
    End Function

    ' Starts recognizing the head item in a new background OCR page; False when it can't start.
    Private Function StartQueuedRecognition() As Boolean
        Dim item As OCRQueueItem = ocrQueue(1)
        If item.TaskEnables Is Nothing OrElse Not item.TaskEnables(RecognizeTask) Then Return False
        Dim rdgPage As Object = FindReadingPage(item.Index, item.RdgPageNum)
        If rdgPage Is Nothing OrElse Not rdgPage.ContainsTextPicture Then Return False
        ' The page's own picture is read, not the colour copy (half its size), so the words lie where they lie on the page.
        Dim picFile As String = rdgPage.CopyTextPictureFromPage()
        If String.IsNullOrEmpty(picFile) OrElse Not FileExists(picFile) Then Return False
        If BkgdNumOcrPage <> 0 Then ReleaseBkgdOCRPage()
        BkgdNumOcrPage = CreateOCRPage()
        If BkgdNumOcrPage <= 0 OrElse OcrPage(BkgdNumOcrPage) Is Nothing Then BkgdNumOcrPage = 0 : Return False
        OCRDocumentTag = item.Index
        With OcrPage(BkgdNumOcrPage)
            .TasksToDo = SetTasksToDo(item.NoLocate, item.AllowRotate, False)
            .Image.LoadImage(picFile, 1, 1)
            SafeKill(picFile)
            ' Zone recognition reads the zones the zone editor held on for the document; it is done with them then.
            If item.NoLocate AndAlso item.Index = ZoneEditor.ZoneDoc Then ZoneEditor.PutZones(BkgdNumOcrPage) : ZoneEditor.ZoneEditorCleanup()
            bDoingOCR = True
            Logtime("ProcessQueue: recognizing page " & CStr(item.RdgPageNum) & " of document " & CStr(item.Index))
            .AsyncMultipleTasks()
        End With
        Return True
    End Function

    ' Stores the finished recognition in its page, shows it when on view and drops the item.
    Private Sub FinishQueuedRecognition(ByVal ocrpagenum As Short, ByVal autorotateangle As Integer)
        Dim item As OCRQueueItem = Nothing
        If NumQueueItems() > 0 Then item = ocrQueue(1)
        Dim rdgPage As Object = FindReadingPage(item.Index, item.RdgPageNum)
        If rdgPage IsNot Nothing AndAlso BkgdNumOcrPage > 0 AndAlso OcrPage(BkgdNumOcrPage) IsNot Nothing Then
            If autorotateangle <> 0 Then Logtime("ProcessQueue: page turned " & CStr(autorotateangle) & " degrees")
            SaveBkgdOCRPage(rdgPage)
            ' The colour-compress task: the colour copy (at the size the colour picture is shown, half the
            ' scan's) is kept with the page as its colour picture.
            If item.TaskEnables(ColorCompTask) AndAlso FileExists(item.ColorFileName) AndAlso BkgdImgControlOpenFileCommand(item.ColorFileName) Then _
                ColorProcessorCompressImage(item.Index, Nothing, frmInvisibleControls.BackgroundImageControl, Nothing, rdgPage)
            With Document(item.Index)
                If .CurrentPage Is rdgPage Then
                    If .NumOcrPage <> 0 Then ReleaseOCRPage(item.Index)
                    LoadDocumentOCRPage(item.Index, rdgPage)
                    If PageContainsColorInfo(rdgPage) And Not bLoadColorAsBlackAndWhite Then ImgControlLoadCompressedColorPicture(item.Index, rdgPage, OcrPage(.NumOcrPage), False)
                    .bOCRPageDirty = True
                    If item.Index = ActiveDocumentTag() Then
                        ResetReadingString(True)
                        ChangeGUIOcrDone()
                    End If
                End If
                .MarkDirty()
            End With
        End If
        ReleaseBkgdOCRPage()
        If NumQueueItems() > 0 Then OCRQueueDelete(1)
        bDoingOCR = False
    End Sub

    ' Removes the background OCR page from the pool and the engine.
    Private Sub ReleaseBkgdOCRPage()
        If BkgdNumOcrPage <= 0 Then Exit Sub
        Dim iIndex As Short = GetOCRPageIndex(BkgdNumOcrPage)
        OcrPage(BkgdNumOcrPage) = Nothing
        If iIndex > 0 Then frmStartupControls1.ocrControl.Pages.Remove(iIndex)
        BkgdNumOcrPage = 0
    End Sub

End Module
