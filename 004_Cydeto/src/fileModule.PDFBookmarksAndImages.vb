Option Compare Text
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Text
Imports System.IO
Imports System.Collections.Generic
Imports System.Drawing.Imaging
Imports DALNELIO.PDFBookMarks
Imports Google.Apis.Drive.v3
Imports System.Linq
Imports O = Cydeto.OCR
Imports w = KWSClasses.KWSUtilities

Partial Module fileModule

    ' ****************************************************************
    Function PDFBookmarkCount() As Short

        ' Returns 0 before any PDF has been read, or when the last read gave no bookmarks.
        If arrCachedMarks Is Nothing Then Return 0
        Return arrCachedMarks.Count

    End Function

    ' ****************************************************************	
    Public Sub AddOriginalBookmarks(ByVal docIdx As Short, ByVal strFile As String, ByVal nPage As Short)
        ' I would expect bookmarks for TOC to be stored with the document,
        ' but we get them here from the PDF file in the same folder

        Dim nCurPage As FILESYSTEMLib.PAGE = Nothing
        Dim objBook As FILESYSTEMLib.BOOKMARK
        Dim objCollec As FILESYSTEMLib.BOOKMARKCOLLECTION = Nothing
        Dim strMsg As String = ""

        On Error GoTo Err_Handler

        ' TOC
        If ZipFile.ExtensionIs(strFile, "pdf") Then
            ' The cache is keyed on the file name only. A Nothing result is cached too, so that
            ' file is not read again.
            If strFile <> strCachedFileName Then
                ' get bookmark info from PDF file
                Dim bm As New PDFBookMarks
                arrCachedMarks = bm.GetBookMarkInfo(strFile)
                strCachedFileName = strFile
            End If

            If arrCachedMarks Is Nothing Then Exit Sub

            ' Page navigation and fetching the collection happen once, and only if some bookmark
            ' is on nPage at level 5 or less.
            Dim first As Boolean = True
            ' loop through array of BookmarkInfo objects
            For i As Short = 0 To CShort(arrCachedMarks.Length - 1)
                ' This loads bookmarks for the entire document when the first page is loaded, 
	            ' but if image bookmarks are coming from a DOCX,then only those on the current page appear, 
	            ' so we need to restrict this to the current page for now
                If arrCachedMarks(i).pageNumber = nPage And arrCachedMarks(i).level <= 5 Then
                    With captureModule.Document(docIdx)
                        ' add bookmark to current page in saved document
                        If first Then
                            ' the bookmark should be added to the existing bookmarks already saved at the beginning
                            GoToPage(docIdx, nPage - .nPageOffset, False, False)
                            ' must wait for page to be loaded
                            If .CurrentPage Is Nothing Then Exit Sub
                            objCollec = .DALNELIOFile.Bookmarks
                            first = False   ' collection only needs to be set once
                        End If
                        objBook = objCollec.Add()
                        objBook.Description = arrCachedMarks(i).description
                        objBook.PAGE = .CurrentPage
                        objBook.level = arrCachedMarks(i).level
                        ' the bookmark text won't necessarily be the first text on the page
                        .gSelectStartWord = 1
                        ' The search starts at word 1 and, on success, leaves the found word in
                        ' gSelectStartWord.
                        If search.FindNextImage(docIdx, objBook.Description, False, False, True, -1) Then
                            objBook.Position = .gSelectStartWord
                        Else
                            ' if image can't be found on page, set for start of page
                            objBook.Position = 1
                        End If
                        UnforcedComRelease(objBook)
                    End With
                End If
            Next
            UnforcedComRelease(objCollec)
        End If
        ' Keeps the success path from falling into the handler.
        Exit Sub

Err_Handler:
        ' Any error is only asserted and then swallowed, so the caller cannot tell whether
        ' bookmarks were added.
        O.Assert(False, "AddOriginalBookmarks problem")

    End Sub

    Private Sub EmbedAllImages(ByVal objFromFile As FILESYSTEMLib.KESIFILE, ByVal objToFile As FILESYSTEMLib.KESIFILE)
        ' InsertBookmarkImage duplicates the image to its destination file 
	    ' even if it already exists there.
	    ' In OCR files read from the Web, the same image may appear multiple times, because 
	    ' bookmarks linked to the same image are used on multiple pages.  In this case,
	    ' we don't want to duplicate the image for each use.  This function makes a list
	    ' of all images in the original file that are called by bookmarks, then for each,
	    ' it adds a bookmark to the new file.  If the file already exists, it doesn't
	    ' duplicate it for the destination file but just adds a bookmark to the same one.

        Dim objFromBookMarks As FILESYSTEMLib.BOOKMARKCOLLECTION
        Dim objToBookMarks As FILESYSTEMLib.BOOKMARKCOLLECTION
        Dim objBookMark As FILESYSTEMLib.BOOKMARK
        Dim objNewBookMark As FILESYSTEMLib.BOOKMARK
        Dim objSection As FILESYSTEMLib.SECTION
        Dim objPages As FILESYSTEMLib.PAGECOLLECTION
        Dim objPage As FILESYSTEMLib.PAGE
        Dim i, nCount As Short
        Dim strName, strDir, strFileName As String
        Const LINK = "ImageLink"    ' match the case from the permanent file
        Const DEST_DELIMITER = "*"
        Dim nImageIndex As Integer

        objFromBookMarks = objFromFile.Marks(LINK)
        objToBookMarks = objToFile.Marks(LINK)
        ' Clearing the target's ImageLink marks first means repeated calls do not stack duplicate
        ' bookmarks.
        objToBookMarks.Clear()

        objSection = objToFile.RootSection
        objPages = objSection.Pages
        UnforcedComRelease(objSection)

        ' Relative destinations are resolved against the folder of the source's temp file.
        strDir = Path.GetDirectoryName(objFromFile.TempFileName)
        nCount = objFromBookMarks.Count
        ' Bookmark collections are indexed from 1.
        For i = 1 To nCount
            objBookMark = objFromBookMarks.Item(i)
            strFileName = objBookMark.Destination
            ' Deduplication is by destination name. A name already in the target adds no image
            ' but still gets a bookmark. An empty one adds no image and no bookmark.
            nImageIndex = objToFile.GetNamedImageIndex(strFileName)
            If strFileName.Length > 0 Then
                ' The image may not yet have been added to the new file
                ' The image may be in a different order on the page from the bookmark

                If strFileName.StartsWith("./") Or strFileName.StartsWith(".\") Then
                    ' For example, "./fig1.jpg" becomes strDir & "\fig1.jpg".
                    strName = strDir & "\" & strFileName.Substring(2)
                ElseIf Not Path.IsPathRooted(strFileName) Then
                    strName = strDir & "\" & strFileName
                Else
                    strName = strFileName
                End If

                ' The image is registered under the unresolved destination name, so later
                ' GetNamedImageIndex lookups of the same name find it.
                If nImageIndex >= 0 OrElse AddImageAsNamedImage(objToFile, strFileName, strName) = True Then
                    ' succeed, add a bookmark
                    objNewBookMark = objToBookMarks.Add()
                    objPage = objBookMark.PAGE
                    ' The page is matched by page number, so the target must have the same page
                    ' numbering as the source.
                    objNewBookMark.PAGE = objPages.Item(objPage.PageNumber)
                    UnforcedComRelease(objPage)
                    objNewBookMark.Position = objBookMark.Position
                    ' The new destination is the name with the delimiter in front, for example
                    ' "*./fig1.jpg".
                    objNewBookMark.Destination = DEST_DELIMITER & strFileName
                    UnforcedComRelease(objNewBookMark)
                End If
            End If
            UnforcedComRelease(objBookMark)
        Next

        UnforcedComRelease(objFromBookMarks)
        UnforcedComRelease(objToBookMarks)
        UnforcedComRelease(objPages)

    End Sub

    Private Function AddImageAsNamedImage(ByVal objFile As FILESYSTEMLib.KESIFILE, ByVal sImageName As String, ByVal sImagePath As String) As Boolean
        Dim sCompressedPath As String = ""
        ' JPEG is judged by the name's extension only, not by the file content.
        Dim bJPEG As Boolean = ZipFile.ExtensionIs(sImageName, "jpg")
        Dim imgFromFile As Bitmap = Nothing
        Try
            ' Make a DPI-normalized image.
            imgFromFile = Bitmap.FromFile(sImagePath)
            ' A .jpg at 96 dpi or less is added unchanged. Anything else is re-encoded as JPEG.
            If imgFromFile.HorizontalResolution > 96 Or imgFromFile.VerticalResolution > 96 Or bJPEG = False Then
                Try
                    ' The same temp path is used on every call. It is deleted once the image has
                    ' been added.
                    sCompressedPath = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "AIANI2.jpg")
                    ' Pixels scale with the dpi. For example, 2400x3000 at 300 dpi becomes 768x960
                    ' at 96 dpi.
                    If imgFromFile.HorizontalResolution > 96 Or imgFromFile.VerticalResolution > 96 Then
                        ' Change DPI from 300 or whatever to 96, adjust the number of pixels in the same proportion.
                        Dim img_updpi As New Bitmap(CInt(imgFromFile.Width * 96 / imgFromFile.HorizontalResolution),
                                                  CInt(imgFromFile.Height * 96 / imgFromFile.VerticalResolution),
                                                  imgFromFile.PixelFormat)
                        ' Now we need to redraw the page with 96 dpi resolution.
                        img_updpi.SetResolution(96, 96)
                        Dim g As Graphics = Graphics.FromImage(img_updpi)
                        ' The whole source is drawn into the whole target rectangle, which
                        ' resamples it to the new size.
                        g.DrawImage(imgFromFile, New Rectangle(0, 0, img_updpi.Width, img_updpi.Height), 0, 0, imgFromFile.Width, imgFromFile.Height, GraphicsUnit.Pixel)
                        g.Dispose()
                        ' Now we need to convert img_updpi to a more compact format
                        SaveCompressedJPEG(img_updpi, sCompressedPath)
                        img_updpi.Dispose()
                    Else
                        ' A non-JPEG at 96 dpi or less is only re-encoded, not resized.
                        SaveCompressedJPEG(imgFromFile, sCompressedPath)
                    End If

                    objFile.AddNamedImage(sImageName, sCompressedPath)
                    SafeKill(sCompressedPath)
                Catch ex As Exception
                    ' If re-encoding fails, the original file is added instead.
                    objFile.AddNamedImage(sImageName, sImagePath)
                End Try
            Else
                objFile.AddNamedImage(sImageName, sImagePath)
            End If
        Catch ex As Exception
            ' False means no image was added, and the caller then adds no bookmark.
            Return False
        Finally
            If imgFromFile IsNot Nothing Then imgFromFile.Dispose()
        End Try
        Return True
    End Function

    ' ****************************************************************
    Private Sub SaveCompressedJPEG(ByVal bm As Bitmap, ByVal strPath As String)

        ' set jpeg compression to value below 100
        Dim jgpEncoder As ImageCodecInfo = GetEncoder(ImageFormat.Jpeg)

        ' Create an Encoder object based on the GUID 
        ' for the Quality parameter category.
        Dim myEncoder As System.Drawing.Imaging.Encoder =
            System.Drawing.Imaging.Encoder.Quality

        ' Create an EncoderParameters object. 
        ' An EncoderParameters object has an array of 
        ' EncoderParameter objects. In this case, there is only 
        ' one EncoderParameter object in the array.
        Dim myEncoderParameters As New EncoderParameters(1)

        ' Save the bitmap as a JPEG file with quality level 75
        Dim myEncoderParameter As New EncoderParameter(myEncoder, 75L)
        myEncoderParameters.Param(0) = myEncoderParameter
        ' Quality 75 trades size for detail. If no JPEG encoder exists, jgpEncoder is Nothing,
        ' Save throws, and the caller falls back to the original file.
        bm.Save(strPath, jgpEncoder, myEncoderParameters)

    End Sub

    ' ****************************************************************
    Private Function GetEncoder(ByVal format As ImageFormat) As ImageCodecInfo

        Dim codecs As ImageCodecInfo() = ImageCodecInfo.GetImageEncoders()

        Dim codec As ImageCodecInfo
        For Each codec In codecs
            If codec.FormatID = format.Guid Then
                Return codec
            End If
        Next codec
        ' Returns Nothing when no installed encoder handles the format.
        Return Nothing

    End Function



    ' ****************************************************************
    Private Function OPFIsNIMAS(ByVal sFileName As String) As Boolean
        Dim reader As StreamReader = Nothing
        Try
            reader = New StreamReader(sFileName)
            Dim xmlIn As New Xml.XmlTextReader(reader)
            ' External DTDs and entities are not fetched while loading.
            xmlIn.XmlResolver = Nothing  ' disable the default behavior
            Dim xmlDoc As New Xml.XmlDocument()
            xmlDoc.Load(xmlIn)
            Dim xmlRoot As Xml.XmlNode = xmlDoc.DocumentElement
            ' Children are checked in document order, and the first deciding element wins.
            For Each xmlTop As Xml.XmlNode In xmlRoot.ChildNodes
                If xmlTop.Name = "metadata" Then
                    For Each xmlMetaData As Xml.XmlNode In xmlTop.ChildNodes
                        If xmlMetaData.Name = "dc-metadata" Then
                            For Each xmlDC As Xml.XmlNode In xmlMetaData.ChildNodes
                                ' The first dc:Format decides alone. A value starting with "Nimas"
                                ' in any case, such as "NIMAS 1.1", is NIMAS, and any other value
                                ' is not.
                                If xmlDC.Name = "dc:Format" Then
                                    Dim sFormat As String = xmlDC.InnerText
                                    ' Length > 4 guards Substring(0, 5) against short values.
                                    If sFormat.Length > 4 AndAlso String.Compare(sFormat.Substring(0, 5), "Nimas", True) = 0 Then
                                        Return True ' it is NIMAS
                                    End If
                                    Return False
                                End If
                            Next
                        End If
                    Next
                ElseIf xmlTop.Name = "manifest" Then
                    For Each child As Xml.XmlNode In xmlTop.ChildNodes
                        If child.Name = "item" Then
                            Dim fileName As Xml.XmlAttribute = child.Attributes("href")
                            If fileName IsNot Nothing Then
                                Dim sFile As String = fileName.Value
                                ' A .smil item marks a talking book. Under Option Compare Text
                                ' this match ignores case, as do the element name checks.
                                If System.IO.Path.GetExtension(sFile) = ".smil" Then
                                    Return False
                                End If
                            End If
                        End If
                    Next
                End If
            Next
        Catch Ex As Exception
            O.Assert(False, "Failure in OPFIsNIMAS - " & Ex.Message)
        Finally
            If reader IsNot Nothing Then reader.Close()
        End Try

        ' Reached with no dc:Format and no .smil item, or after a load failure. Both cases count
        ' as NIMAS.
        Return True
    End Function

    ''' <summary>
    ''' These layouts are marshalled in field declaration order, so reordering or retyping fields
    ''' changes what native code sees.
    ''' </summary>
    Private Structure BROWSEINFO
        Dim hOwner As Integer
        Dim pidlRoot As Integer
        Dim pszDisplayName As String
        Dim lpszTitle As String
        Dim ulFlags As Integer
        Dim lpfn As Integer
        Dim lParam As Integer
        Dim iImage As Integer
    End Structure

    Private Structure ITEMIDLIST
        Dim mkid As SHITEMID
    End Structure

    Private Structure SHFILEINFO
        Dim hIcon As Integer
        Dim iIcon As Integer
        Dim dwAttributes As Integer
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=261), VBFixedString(260)> Public szDisplayName() As Char
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=81), VBFixedString(80)> Public szTypeName() As Char
    End Structure

    Private Structure SHITEMID
        Dim cb As Integer
        Dim abID() As Byte
    End Structure

End Module
