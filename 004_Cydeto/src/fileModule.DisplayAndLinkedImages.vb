Option Compare Text
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Runtime.InteropServices

Partial Module fileModule

    ''' <summary>
    ''' Adds one TIFF page to the current section in one of two ways. It opens the page in the
    ''' viewer (new scan display, no current page, or a replace), or it stores the page on a new
    ''' page without display. Returns False on any failure. When bDeleteTemporary is set, the file
    ''' is deleted on both outcomes.
    ''' </summary>
    Public Function AddTIFFPageToDoc(ByVal Index As Short, ByVal FileName As String, ByVal nTiffPage As Short, ByVal bDeleteTemporary As Boolean, ByVal nPageReplace As Short, ByVal nPageInsert As Short) As Boolean
        Dim Pages As FILESYSTEMLib.PAGECOLLECTION
        Dim NewPage As Object
        Dim nErrNo As Short
        Dim errDescription As String

        On Error GoTo AddFileError

        Logtime("AddTIFFPageToDoc: " & FileName & " " & nTiffPage & " " & nPageReplace & " " & nPageInsert)

        'Assume failure
        AddTIFFPageToDoc = False
        ' Both start as Nothing so the cleanup below releases only what was actually obtained.
        Pages = Nothing
        NewPage = Nothing

        With Document(Index)

            Assert(FileName Like "*.tif", "AddTIFFPageToDoc: not TIF extension")

            If .CurrentSection Is Nothing Then
                Exit Function
            End If

            Pages = .CurrentSection.Pages
            .MarkExtraDirty()

            'If this is the first page of a newly scanned or clipboard file
            'then open it in the picture control (fastest way to open a newly
            'scanned file).
            If bDisplayNewScan Or .CurrentPage Is Nothing Or nPageReplace >= 0 Then
                'Close any open footnotes
                If FootnoteIsOpen(Index) Then
                    CloseFootnote(Index)
                End If

                If .CurrentPage Is Nothing Then
                    .CurrentPage = Pages.Add
                    StampPageVersion(Index, .CurrentPage.PageNumber)
                Else
                    ' An insert position takes precedence over a replace position when both are
                    ' given.
                    If nPageInsert >= 0 Then
                        'Insert it to the specified page instead
                        Pages.Insert(Nothing, nPageInsert)
                        ' The wrapper for the previous current page is released before the
                        ' reference is replaced.
                        UnforcedComRelease(.CurrentPage)
                        .CurrentPage = Pages.Item(nPageInsert)
                    Else
                        If nPageReplace >= 0 Then
                            'Replace the specified page with the new one
                            Pages.Insert(Nothing, nPageReplace)
                            UnforcedComRelease(.CurrentPage)
                            ' Pages.Insert pushed the page being replaced to nPageReplace + 1. It
                            ' is made current only so the next step clears its highlights and
                            ' notes.
                            .CurrentPage = Pages(nPageReplace + 1)
                            'When inserting over a page we need to get rid of any notes or highlights on it
                            DeleteAllHighlightsAndNotesOnCurrentPage(Index)
                            ' FinalReleaseComObject drops every wrapper reference to the old page,
                            ' because it is removed from the collection two lines later and must
                            ' no longer be current. Reordering these steps would clear notes from
                            ' the wrong page or remove a page the document still holds.
                            ForcedComRelease(.CurrentPage)
                            .CurrentPage = Pages(nPageReplace)
                            Pages.Remove(nPageReplace + 1)
                        Else
                            'Start a new file in the PictureBox
                            If .CurrentPage IsNot Nothing Then
                                UnforcedComRelease(.CurrentPage)
                                .CurrentPage = Nothing
                            End If
                            .CurrentPage = Pages.Add
                        End If
                    End If
                End If

                'Open the image without OCR'ing it
                If Not DisplayTextPicture(Index, FileName, nTiffPage, True) Then
                    GoTo AddFileError
                End If
            Else
                'Now we add the page without displaying it
                'First insert the page if need be else add a page
                If nPageInsert >= 0 Then
                    Pages.Insert(Nothing, nPageInsert)
                    NewPage = Pages(nPageInsert)
                Else
                    NewPage = Pages.Add
                End If

                Dim PicFile As String : PicFile = ""
                Dim OcrFile As String : OcrFile = ""
                ' PicFile is filled only when the image was split from a color file. Otherwise the
                ' original file is stored through the background path.
                Call SplitIfColorFile(Index, FileName, nTiffPage, PicFile, OcrFile)

                If PicFile <> "" Then
                    NewPage.CopyTextPictureToPage(PicFile, True)
                Else
                    SaveTextPictureToPageViaBkgd(FileName, NewPage, Index, nTiffPage)
                End If

                If Not ReadPageForAddPage(Index, NewPage, OcrFile) Then
                    GoTo AddFileError
                End If
            End If

            'Update the scan page image
            StampPageVersion(Index, .CurrentPage.PageNumber)

            UpdatePageSelection(Index)

        End With

        NetworkModule.LogServerEvent(MSG_ID_SCANPAGE, FileName)
        KWSLogDataPoint(Datapoints.ActionIndex.PAGESCANNED, FileName)

        ' Cleared before deleting so that if SafeKill raises an error, the handler below does not
        ' delete the file again.
        If bDeleteTemporary Then
            bDeleteTemporary = False
            SafeKill(FileName)
        End If

        AddTIFFPageToDoc = True

CleanupAndExit:

        If NewPage IsNot Nothing Then
            UnforcedComRelease(NewPage)
            NewPage = Nothing
        End If

        If Pages IsNot Nothing Then
            UnforcedComRelease(Pages)
            Pages = Nothing
        End If

        Exit Function

AddFileError:
        nErrNo = Err.Number
        errDescription = Err.Description
        FileError(False, FileName, nErrNo, errDescription)
        If bDeleteTemporary Then
            SafeKill(FileName)
        End If
        GoTo CleanupAndExit

    End Function

    Public Function DisplayDALNELIOFilePage(ByVal Index As Short, ByVal UseDefaultFit As Boolean) As Boolean

        On Error GoTo DisplayDALNELIOFilePageError

        With Document(Index)

            If .CurrentPage Is Nothing Then
                DisplayDALNELIOFilePage = DisplayEmptyImage(False, Index)
            ElseIf .CurrentPage.ContainsTextPicture Then
                DisplayDALNELIOFilePage = DisplayTextPicture(Index, "", 1, UseDefaultFit)
                If FirstMinorRegion(Index, .CurrentPage) > 0 Then
                    UpdateStatusDisplay(GetMsg(1408))
                End If
            Else
                If .CurrentPage.ContainsRTFText Then
                    DisplayDALNELIOFilePage = DisplayRTFText("", True, Index)
                    ' The HSN cache is kept only for a subdocument of type 2.
                    If Not .IsSubDocument Or .SubDocumentType <> 2 Then
                        .UncacheHSN(True)
                    End If
                Else
                    DisplayDALNELIOFilePage = DisplayASCIIText("", True, Index)
                End If

                If .gSelectStartWord > 1 Then
                    TextBoxScroll(.gSelectStartWord)
                    ' Reset after scrolling so the saved start word is applied only once.
                    .gSelectStartWord = 1
                End If
            End If

        End With

        Exit Function

DisplayDALNELIOFilePageError:

        Assert(False, "DisplayDALNELIOFilePage")

        ' Errors are asserted and execution continues with the next statement. A result that was
        ' never assigned stays False.
        Resume Next

    End Function

    Public Function DisplayEmptyImage(ByVal bUseDefaultFit As Boolean, ByVal DocIndex As Short) As Boolean
        DisplayEmptyImage = DisplayTextPicture(DocIndex, "", 1, bUseDefaultFit)
    End Function

    Public Function DisplayTextPicture(ByVal Index As Short, ByVal strFile As String, ByVal nTiffPage As Short, ByVal bUseDefaultFit As Boolean) As Boolean
        Dim strOcrFile As String = ""
        Dim strTempFile As String = ""
        Dim strOriginalFile As String

        On Error GoTo DisplayTextPictureError

        Logtime("DisplayTextPicture " & strFile & " Page " & nTiffPage)

        'Assume failure
        DisplayTextPicture = False
        strOriginalFile = ""

        If strFile <> "" Then
            'If the currently selected page is a color image we first extract the appropriate B+W or OCR file, 
            'then open the B+W or OCR file in the viewer according to the settings within SplitIfColorFile().
            'Various calls deep within the viewing process depend on the correct work files being available, 
            'so it is important to display (extract temp) the appropriate B+W and OCR files from the color TIFF when necessary. 
            'This doesn't get done  unless we do it here.
            If Not SplitIfColorFile(Index, strFile, nTiffPage, strTempFile, strOcrFile) Then
                GoTo DisplayTextPictureError
            End If

            'If TempFile is empty then we don't have a file that was
            'extracted from a Color file.  One possibe exception to
            'this is a single page CPC file being displayed in a Page view.
            'A CPC passes thru SplitIfColorFile unchanged.
            If strTempFile <> "" Then
                strFile = strTempFile
                ' strFile already holds the extracted temporary file here, so strOriginalFile
                ' names that temp file. The cleanup deletes it whether display succeeds or fails.
                strOriginalFile = strFile
                bTwoPageScanInProgress = GetTwoPageMode()
            End If
        End If

        'Show the whole viewer
        EnablePictureDisplayGUI(True)

        With Document(Index)
            .bDisplayingColor = False
            .bDisplaying150DPIColor = False
            'Save form file if not saving to uni
            If Not .bSaveToUniLib Then
                .strFormFile = ""
            End If

            If strFile <> "" Then
                If Not ImgControlOpenTiffFile(strFile, bUseDefaultFit, Index, False, nTiffPage, False, False) Then
                    GoTo DisplayTextPictureError
                End If
                .strFormFile = strFile
                SaveTextPictureToCurrentPage(Index)
            Else
                'Open blank page
                If .CurrentPage Is Nothing Then
                    Dim noImagesTifFilePath As String = GetNoImagesTifFullFilename()
                    If Not ImgControlOpenTiffFile(noImagesTifFilePath, bUseDefaultFit, Index, True, 1, False, False) Then
                        GoTo DisplayTextPictureError
                    End If
                ElseIf Not .CurrentPage.ContainsTextPicture Then
                    ' These exits skip loading a new image but still run the common steps below
                    ' and can report success.
                    GoTo ExitDisplayTextPicture
                ElseIf (PageContainsColorInfo(.CurrentPage) And .CurrentPage.ContainsOCRInfo) And Not bLoadColorAsBlackAndWhite Then
                    GoTo ExitDisplayTextPicture
                ElseIf .CurrentPage.TextPictureIsCPC() Then
                    If Not ImgControlLoadCPCPicture(Index, .CurrentPage, bUseDefaultFit) Then
                        ' A CPC load failure ends without the assert and returns False.
                        GoTo CleanupAndExit
                    End If
                Else
                    ' The page picture is copied out to a temporary file, which is deleted whether
                    ' or not the open succeeds.
                    strFile = .CurrentPage.CopyTextPictureFromPage
                    If Not ImgControlOpenTiffFile(strFile, bUseDefaultFit, Index, False, nTiffPage, False, False) Then
                        Call SafeKill(strFile)
                        GoTo DisplayTextPictureError
                    End If
                    Call SafeKill(strFile)
                End If
            End If

ExitDisplayTextPicture:

            .SetIsPicture()

            If Not GetImageControlVisible(.ImageControl) Then
                .SizeDocControls()
            End If

            ClearStatusDisplay()

            If GetImageControlVisible(.ImageControl) Then
                RestorePageView(Index)
            End If

            .CheckItems()

            If Not ReadPageForDisplay(Index, .CurrentPage, bUseDefaultFit, strOcrFile) Then
                GoTo DisplayTextPictureError
            End If

            If .IsDisplayingPicture Then
                SetImageControlBackColor(.ImageControl, ColorTranslator.FromOle(GetColor(gImageBackgroundColor)))
            End If

            If OcrPage(.NumOcrPage) IsNot Nothing Then
                VirValidate(OcrPage(.NumOcrPage), Index, Nothing)
            End If

            Call RestoreImageHSNB(Index)

            Dim nStartWord As Short = 1
            ' A start word of 0 is treated as 1. The saved start word is used only while the
            ' document is still setting up; otherwise selection starts at word 1.
            If .gSelectStartWord = 0 Then .gSelectStartWord = 1
            If .bStillSettingUp = True Then nStartWord = .gSelectStartWord
            Call SetImageSelectionAndScroll(Index, nStartWord, 0)

        End With

        DisplayTextPicture = True

        GoTo CleanupAndExit

DisplayTextPictureError:

        Assert(False, "DisplayTextPicture")

CleanupAndExit:

        If strOriginalFile <> "" Then
            SafeKill(strOriginalFile)
        End If

    End Function
    Public Function DisplayRTFText(ByVal strFile As String, ByVal bDeleteTemporary As Boolean, ByVal Index As Short) As Boolean
        'This function opens a file in the TextBox control in RTF format

        On Error GoTo DisplayRTFError

        'Assume failure
        DisplayRTFText = False
        ExitReading()

        Dim TextFile As String = ""
        Dim currentTextBox As AxATX45Lib.AxATX45

        With Document(Index)
            currentTextBox = .TextBox
            If strFile = "" Then
                If .CurrentPage IsNot Nothing AndAlso .CurrentPage.ContainsRTFText Then
                    TextFile = .CurrentPage.CopyRTFTextFromPage
                    TextBoxOpenFile(Index, TextFile, 3)
                    SafeKill(TextFile)
                Else
                    .TextBox.ClearAll()
                    .strFormFile = GetUniqueUntitledDocFileName("rtf")
                End If
            Else
                TextBoxOpenFile(Index, strFile, 3)
                .strFormFile = strFile
            End If

            .SetIsRTFText()

            InsertLinkedImages(Index)

            'Resize the controls to fit the window and set up the ruler
            .SizeDocControls()

            'Make sure that the document modified state is set appropriately
            'NOW, and flush the Undo buffer
            .TextBox.UnDoAction = 0

            .CheckItems()

            'Get the current document margin settings before they are changed by the zoomdocument function below
            If .DocZoomPercent <> 100 Then
                Dim oldZoomPercent As Short : oldZoomPercent = .DocZoomPercent
                .DocZoomPercent = 100
                .ZoomDocument(oldZoomPercent, True)
            End If
            .LeftMargin = .TextBox.LeftIndent
            .RightMargin = .TextBox.RightIndent

            If gShowRuler Then UpdateRulerMarkers()
            .ContainsComplexText = True

            ' Puts back the text box captured on entry, so the document ends holding the same
            ' control it started with.
            .TextBox = currentTextBox

        End With

        DisplayRTFText = True

        GoTo CleanupAndExit

DisplayRTFError:

CleanupAndExit:

        ' Runs on both success and failure, so a temporary input file is deleted whenever
        ' bDeleteTemporary is set.
        If bDeleteTemporary Then SafeKill(strFile)
        If TextFile <> "" Then SafeKill(TextFile)

    End Function

    ''' <summary>
    ''' Decrements the runtime wrapper's reference count by one and clears the caller's variable.
    ''' Nothing is ignored, and so is the release of an object that is no COM object (a managed
    ''' class); its variable is still cleared.
    ''' </summary>
    Public Sub UnforcedComRelease(ByRef objCom As Object)
        If objCom IsNot Nothing Then
            If Marshal.IsComObject(objCom) Then Marshal.ReleaseComObject(objCom)
            objCom = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Drops the wrapper's reference count to zero at once and clears the caller's variable. Use it
    ''' only when no other holder still needs the object. An object that is no COM object is only
    ''' cleared.
    ''' </summary>
    Public Sub ForcedComRelease(ByRef objCom As Object)
        If objCom IsNot Nothing Then
            If Marshal.IsComObject(objCom) Then Marshal.FinalReleaseComObject(objCom)
            objCom = Nothing
        End If
    End Sub
    Private Sub InsertLinkedImages(ByVal index As Short)

        Dim strFullName As String = ""
        Dim strName As String = ""
        Dim oleLinks As FILESYSTEMLib.BOOKMARKCOLLECTION
        Dim OleLink As FILESYSTEMLib.BOOKMARK
        Dim i, nOleLinks, nOleImage As Short
        Dim strLinkDest As String
        Dim nOtherObjs As Short
        Dim olewp As ATX45Lib.enumWriteProtect
        Dim selstart, sellength As Integer

        Dim bIsTempImage As Boolean = False
        Dim bNewImage As Boolean = False

        On Error GoTo InsertLinkedImagesError

        With Document(index)

            If .DALNELIOFile Is Nothing Then
                Exit Sub
            End If

            Dim zerosb As Integer = 0
            Dim typeID As Short = 0
            ' In UpdateLinkedImages a zero result means an object was found, so pictures are
            ' placed only when the search from the start finds no object in the text.
            If ATX45API.FindNextOleObject(.TextBox, zerosb, typeID) <> 0 Then

                'stores Ole links within current page
                oleLinks = .DALNELIOFile.Marks("ImageLink")
                'stores number of Ole links within current page
                nOleLinks = oleLinks.Count
                nOtherObjs = 0

                'disable events on textbox
                olewp = .TextBox.WriteProtect
                ' The selection is saved because each insertion moves the caret. It and the write
                ' protection are put back after the loop.
                selstart = .TextBox.SelStart
                sellength = .TextBox.SelLength
                .TextBox.WriteProtect = 2

                'loop on all the ImageLinks in a page
                For i = 1 To nOleLinks

                    bIsTempImage = False
                    OleLink = oleLinks.Item(i)

                    'pick bookmark/link located on the current page
                    If OleLink.PAGE IsNot Nothing Then
                        If OleLink.PAGE.PageNumber = .CurrentPage.PageNumber Then
                            strLinkDest = OleLink.Destination

                            ' Name bookmarks begin with '*' so if this is one what that...
                            If strLinkDest.Length > 0 Then
                                If strLinkDest(0) = "*" Then
                                    nOleImage = .DALNELIOFile.GetNamedImageIndex(strLinkDest.Substring(1))
                                    If nOleImage >= 0 Then
                                        strLinkDest = .DALNELIOFile.GetNamedImage(nOleImage)
                                        ' The resolved named image is marked temporary, so it is
                                        ' deleted once it has been placed in the text.
                                        bIsTempImage = True
                                    End If
                                End If

                                Call SplitPath(.DALNELIOFile.TempFileName, strFullName, strName)

                                'Relative paths: if the path starts with "./" or ".\" remove those characters;
                                'a path that is not rooted is taken as relative to the folder of the file
                                If strLinkDest.StartsWith("./") Or strLinkDest.StartsWith(".\") Then
                                    strLinkDest = strFullName & "\" & strLinkDest.Substring(2)
                                Else
                                    If Not Path.IsPathRooted(strLinkDest) Then
                                        strLinkDest = strFullName & "\" & strLinkDest
                                    End If
                                End If
                            End If

                            If strLinkDest.Length > 0 AndAlso FileExists(strLinkDest) Then
                                Dim strNamedImage As String = If(bIsTempImage, strLinkDest, "")
                                strLinkDest = ConvertToJPGIfNeeded(strLinkDest, bNewImage, False)
                                If bIsTempImage = False Then bIsTempImage = bNewImage
                                'Insert link pic
                                .TextBox.SelLength = 0
                                ' OleLink.Position does not count the picture objects already
                                ' placed in the text, so each earlier insertion shifts the target
                                ' by one. Links at 10 and 20 land at 10 and 21.
                                .TextBox.SelStart = OleLink.Position + nOtherObjs
                                ' A failed insertion is retried once after forcing a JPEG
                                ' re-encode of the image. That copy goes to the temp folder and is
                                ' marked temporary, so it is deleted after use.
                                On Error Resume Next
                                Err.Clear()
                                .TextBox.OleObject = "atxpic:" & strLinkDest
                                If Err.Number <> 0 Then
                                    strLinkDest = ConvertToJPGIfNeeded(strLinkDest, bNewImage, True)
                                    If bNewImage Then bIsTempImage = True
                                    .TextBox.SelLength = 0
                                    .TextBox.SelStart = OleLink.Position + nOtherObjs
                                    Err.Clear()
                                    On Error GoTo InsertLinkedImagesError
                                    .TextBox.OleObject = "atxpic:" & strLinkDest
                                End If
                                On Error GoTo InsertLinkedImagesError

                                'associate OleLink to ExtObj
                                .TextBox.SelLength = 0
                                ' Steps back over the object just inserted and selects it, so the
                                ' link index is attached to that object and not to the following
                                ' text.
                                .TextBox.SelStart = .TextBox.SelStart - 1
                                .TextBox.SelLength = 1
                                .TextBox.ExtObjParam = "atxpic:UserStr2"
                                ' The stored value is the 1-based index into the ImageLink marks.
                                ' UpdateLinkedImages reads it back to find the bookmark.
                                .TextBox.ExtObjValue = i.ToString
                                .TextBox.SelLength = 0
                                .TextBox.SelStart = 0
                                nOtherObjs = nOtherObjs + 1

                                If bIsTempImage Then
                                    SafeKill(strLinkDest)
                                End If
                                If strNamedImage <> "" AndAlso strNamedImage <> strLinkDest Then
                                    SafeKill(strNamedImage)
                                End If

                            End If
                        End If
                    End If

                Next

                'reenable events on textbox
                .TextBox.SelStart = selstart
                .TextBox.SelLength = sellength
                .TextBox.WriteProtect = olewp

            End If

        End With

        Exit Sub

InsertLinkedImagesError:
        Assert(False, "Error in InsertLinkedImages")
        Resume Next

    End Sub

    ''' <summary>
    ''' Copies each existing linked image into an images folder beside the destination file and
    ''' rewrites the link to that relative path. Relative links resolve against the folder of the
    ''' source file's temp file. For example, "./fig.png" with source temp folder C:\T and
    ''' destination D:\Book\out copies C:\T\fig.png to D:\Book\images\fig.png and sets the
    ''' destination to "images\fig.png". A link whose image is missing keeps its old destination.
    ''' </summary>
    Private Sub SaveDAISYLinkedImages(ByVal objToFile As FILESYSTEMLib.KESIFILE, ByVal objFromFile As FILESYSTEMLib.KESIFILE)
        Dim i, nOleLinks, nOleImage As Short
        Dim fn As String = ""
        Dim strName As String = ""
        Dim strFullName As String = ""
        Dim strPath As String = ""
        Dim oleLinks As FILESYSTEMLib.BOOKMARKCOLLECTION
        Dim OleLink As FILESYSTEMLib.BOOKMARK
        Dim strLinkSrc, strLinkDest As String
        Dim bIsNamedImage As Boolean = False

        On Error GoTo SaveDAISYLinkedImagesError

        'save original ole images
        SplitPath(objFromFile.TempFileName, strFullName, strName)

        'make available a copy of each original image to saved file
        SplitPath(objToFile.filename, strPath, strName)

        'stores Ole links within current page
        oleLinks = objToFile.Marks("ImageLink")
        'stores number of Ole links within current page
        nOleLinks = oleLinks.Count

        'loop on all the ImageLinks in a page
        For i = 1 To nOleLinks

            OleLink = oleLinks.Item(i)

            strLinkDest = OleLink.Destination

            ' Name bookmarks begin with '*' so if this is one what that...
            If strLinkDest.Length > 0 Then
                If strLinkDest(0) = "*" Then
                    nOleImage = objFromFile.GetNamedImageIndex(strLinkDest.Substring(1))
                    If nOleImage >= 0 Then
                        strLinkDest = objFromFile.GetNamedImage(nOleImage)
                        bIsNamedImage = True
                    End If
                End If

                'set Ole link with correct destination path
                If strLinkDest.StartsWith("./") Or strLinkDest.StartsWith(".\") Then
                    strLinkSrc = strFullName & "\" & strLinkDest.Substring(2)
                Else
                    If Not Path.IsPathRooted(strLinkDest) Then
                        strLinkSrc = strFullName & "\" & strLinkDest
                    Else
                        strLinkSrc = strLinkDest
                    End If
                End If

                'check for image availability
                If FileExists(strLinkSrc) Then
                    If Not DirExists(strPath & "\images") Then
                        MkDir(strPath & "\images")
                    End If
                    SplitPath(strLinkSrc, fn, strName)
                    ZipFile.CopyOneFile(strLinkSrc, strPath & "\images\" & strName)
                    ' A named link is rewritten from its "*" name to the copied file's relative
                    ' path.
                    OleLink.Destination = "images\" & strName
                End If
            End If
        Next
        Exit Sub

SaveDAISYLinkedImagesError:
        Assert(False, "Error in SaveDAISYLinkedImages")
        Resume Next
    End Sub


    ''' <summary>
    ''' Returns the input path unchanged, with bNewImage False, in four cases: the path is empty,
    ''' it already has a jpg extension and bForce is False, it cannot be loaded as an image, or
    ''' the JPEG copy cannot be saved.
    ''' Otherwise it returns a JPEG path in the temp folder and sets bNewImage to True.
    ''' </summary>
    Private Function ConvertToJPGIfNeeded(ByVal strImagePath As String, ByRef bNewImage As Boolean, ByVal bForce As Boolean) As String

        bNewImage = False
        If strImagePath = "" Then
            Return strImagePath
        End If

        If Not bForce AndAlso ZipFile.ExtensionIs(strImagePath, "jpg") Then
            Return strImagePath
        End If

        Dim bitm As Bitmap
        Dim strSaveImagePath, strFileName As String
        strSaveImagePath = ""
        strFileName = ""

        Try
            bitm = CType(Image.FromFile(strImagePath), Bitmap)
            Try
                strFileName = System.IO.Path.GetFileNameWithoutExtension(strImagePath) & ".jpg"
                ' The temp copy is named after the source's base name: C:\Pics\fig.png becomes
                ' fig.jpg in the temp folder. Two sources with the same base name therefore map to
                ' the same file.
                strSaveImagePath = System.IO.Path.Combine(System.IO.Path.GetTempPath, strFileName)
                SaveCompressedJPEG(bitm, strSaveImagePath)
            Catch ex1 As Exception
                bitm.Dispose()
                Return strImagePath
            End Try
            bitm.Dispose()
        Catch ex2 As Exception
            Return strImagePath
        End Try

        bNewImage = True
        Return strSaveImagePath

    End Function

    ' This routine is used to make sure the OLE Links are in sync with the OLE Objects in Module File.
    Private Function UpdateLinkedImages(docIdx As Short) As Boolean
        Dim olelinks As FILESYSTEMLib.BOOKMARKCOLLECTION
        Dim linkidx As Short
        Dim olelink As FILESYSTEMLib.BOOKMARK
        Dim validIndex() As Short = Nothing
        Dim i, nValidLinks As Short
        Dim olewp As ATX45Lib.enumWriteProtect
        Dim selstart, sellength As Integer
        Dim bFileModified As Boolean = False

        On Error GoTo UpdateLinkedImagesError

        Dim nValidPos As Short

        With Document(docIdx)
            'Walk thru the document looking for OLE Images collecting the Link IDs
            'We only need to insure the ones we know about are in place and all the 
            'Links on the current page have a current Image. All other images are properly
            'associated via editor calls that change the ID.
            Dim currentOleStartLoc As Integer = 0
            Dim objExtStartPos As Short = 0
            'First collect indexes of valid images
            olelinks = .DALNELIOFile.Marks("ImageLink")
            nValidLinks = 0

            'disable events on textbox
            olewp = .TextBox.WriteProtect
            sellength = .TextBox.SelLength
            selstart = .TextBox.SelStart
            .TextBox.WriteProtect = 2
            .TextBox.SelLength = 0
            .TextBox.SelStart = 0

            While ATX45API.FindNextOleObject(.TextBox, currentOleStartLoc, objExtStartPos) = 0

                'set current point to start by OLE Link position
                .TextBox.CurPar = currentOleStartLoc
                .TextBox.CurChar = objExtStartPos

                'selects OLE Object in the Application Data
                .TextBox.SelLength = 1

                .TextBox.ExtObjParam = "atxpic:UserStr2"

                'Track valid associated images via the LinkID
                If Short.TryParse(.TextBox.ExtObjValue, linkidx) Then
                    olelink = olelinks.Item(linkidx)
                    If olelink IsNot Nothing Then
                        If validIndex Is Nothing Then
                            ReDim validIndex(0)
                        Else
                            ' Grows the array by one for each valid link found.
                            ReDim Preserve validIndex(validIndex.Length)
                        End If
                        validIndex(validIndex.Length - 1) = linkidx
                        If (.TextBox.SelStart - nValidLinks) <> olelink.Position Then
                            ' This undoes the shift applied when the pictures were inserted: the
                            ' stored position leaves out every object found before this one. A
                            ' second object found at 21 is stored as 20.
                            olelink.Position = .TextBox.SelStart - nValidLinks
                            bFileModified = True
                        End If

                    End If
                End If

                .TextBox.SelLength = 0
                ' Moves the caret past the selected object so the next search starts after it.
                .TextBox.SelStart = .TextBox.SelStart + 1

                currentOleStartLoc = .TextBox.CurPar
                objExtStartPos = .TextBox.CurChar
                ' Counts every object found, including those without a valid link id, because each
                ' one occupies a text position.
                nValidLinks += 1
            End While

            If validIndex Is Nothing Then
                i = -1
            Else
                i = validIndex.Length - 1
            End If

            'Look for Links not on the current page and see if they are
            'associated with a valid Ole Object. If not the handle them as garbage.
            For linkidx = olelinks.Count To 1 Step -1
                olelink = olelinks.Item(linkidx)
                If olelink.PAGE IsNot Nothing Then
                    If olelink.PAGE.PageNumber = .CurrentPage.PageNumber Then

                        For nValidPos = 0 To i
                            If linkidx = validIndex(nValidPos) Then
                                Exit For
                            End If
                        Next nValidPos
                        ' The search ran to the end without a match. When no valid index was
                        ' collected, i is -1, the inner loop is skipped and every link on the
                        ' current page is removed.
                        If nValidPos > i Then
                            olelinks.Remove(linkidx)
                            bFileModified = True
                        End If
                    End If
                End If
            Next linkidx

            'reenable events on textbox
            .TextBox.SelStart = selstart
            .TextBox.SelLength = sellength
            .TextBox.WriteProtect = olewp

        End With

        ' True when any bookmark position changed or any link on the current page was removed.
        Return bFileModified

UpdateLinkedImagesError:
        Assert(False, "Error in UpdateLinkedObjects")
        Resume Next

    End Function

End Module
