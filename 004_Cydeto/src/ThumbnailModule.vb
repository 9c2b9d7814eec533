Option Strict Off
Option Explicit On
''' <summary>
''' Thumbnail creation and display for child document forms, each addressed by DocIndex through
''' Document.
''' </summary>
Module ThumbnailModule
	
	'**************************************************************************************
	'Method: ShowThumbnails
	'Date:   12/27/99
	'Description: Populate the child doc form with the thumbnails.  If there are no
	'             thumbnails, generate them.
	'**************************************************************************************
	Public Sub ShowThumbnails(ByVal DocIndex As Short)
		' Any error is asserted and skipped with Resume Next, so the magnifier is still hidden and
		' the form still activated.
		On Error GoTo Err_Handler
		Dim bDone As Boolean
		Dim doc As frmChildDoc
		doc = captureModule.Document(DocIndex)
		If Not doc.DALNELIOFile.HasThumbnails Then
			Call CreateThumbnails(DocIndex)
		End If
		' Checked again because CreateThumbnails can finish without setting HasThumbnails, for
		' example when no page has a text picture. In that case nothing is displayed.
		If doc.DALNELIOFile.HasThumbnails Then
			doc.ThumbnailManager.ZoomPercent = GetThumbnailSize
			doc.ThumbnailManager.SetPageOffset(doc.nPageOffset)
			bDone = doc.ThumbnailManager.DisplayThumbnails(doc.CurrentSection.Pages, doc.CurrentPage.PageNumber)
			' Poor-OCR flags and tooltips are applied after each DisplayThumbnails call, both here
			' and on the retry.
			Call FlagPoorOCRPages(DocIndex)
			' A False result means some page lacked a thumbnail. The retry runs only if
			' CreateThumbnails made at least one, and the second display result is ignored, so
			' there is at most one retry.
			If Not (bDone) Then
				'If there are missing thumbnails, generate them and then try to
				'show the thumbnails again
				If CreateThumbnails(DocIndex) > 0 Then
					doc.ThumbnailManager.DisplayThumbnails(doc.CurrentSection.Pages, doc.CurrentPage.PageNumber)
					Call FlagPoorOCRPages(DocIndex)
				End If
			End If
			doc.SizeDocControls()
		End If
		Call HighlightDisplayForm.HideMagnifier(True)
		doc.Activate()
		doc = Nothing
		Exit Sub
Err_Handler: 
		Call Assert(False, "ShowThumbnails")
		Resume Next
	End Sub
	
	'**************************************************************************************
	'Method: CreateThumbnails
	'Date:   5/6/2003
	'Description: Create thumbnails for pages that need them
	'             only creates those pages that contain text/pictures ... not text only and not images only
	'             return the number of thumbnails it created ... for debugging
	'**************************************************************************************
	Public Function CreateThumbnails(ByVal DocIndex As Short) As Short
		' Returns the number of pages attempted, which can include pages whose thumbnail failed,
		' because CreateThumbnailForPage swallows its errors. ShowThumbnails only tests whether
		' the count is above zero.
		Dim numPages As Integer
		Dim curpage As Integer
		Dim numThumbnailsCreated As Short
		Dim doc As frmChildDoc
		Dim bGoneToPage As Boolean
		Dim currPage As Integer
		bGoneToPage = False
		numThumbnailsCreated = 0
		' DoEvents lets the message paint before the loop below blocks the UI thread.
		Call DALNELIOBox(GetMsg(9096), "", MB_OK, MB_ICONINFORMATION, False, 0)
		System.Windows.Forms.Application.DoEvents()
		doc = Document(DocIndex)
		' Saved so the viewer can return to this page if the loop navigates away.
		currPage = doc.CurrentPage.PageNumber
		'for each text/pic/combo page ... create a thumbnail
		bGoneToPage = False
		numPages = doc.CurrentSection.Pages.count
		For curpage = 1 To numPages
			'Does current page need a thumbnail?
			If Not doc.CurrentSection.Pages(curpage).ContainsThumbnail Then
				' For color pages, CreateThumbnailForPage reads the viewer's ImageControl picture,
				' so the page must be loaded there first. A color page without a text picture is
				' still visited but gets no thumbnail.
				If (PageContainsColorInfo(doc.CurrentSection.Pages(curpage))) And Not (bLoadColorAsBlackAndWhite) Then
					GoToPage(DocIndex, curpage, False, False)
					bGoneToPage = True
				End If
				'Now we know there is color in this page ...
				'Are we in a hires mode? If not, we dont want to create a thumbnail because we have already create a lo res thumbnail.
				'when we removed the doc from the doc mgr, we cleared thumbnailcontains info
				'we need to rebuild it .... only if we are in a hires mode.
				'if not in high res, then the color page flag is a don't care.
				'We have to check for gray scale too
				'For a 1bit page (simple text page), no need to go to the page, as we can create a 1bit image from the text.
				If doc.CurrentSection.Pages(curpage).ContainsTextPicture Then
					' Pages are 1-based. Only pages flagged ContainsTextPicture are counted.
					Call CreateThumbnailForPage(DocIndex, doc.CurrentSection.Pages(curpage))
					numThumbnailsCreated = numThumbnailsCreated + 1
				End If
			End If
		Next 
		' The viewer goes back only if some page was visited, which avoids a needless reload.
		If bGoneToPage Then
			Call GoToPage(DocIndex, currPage, False, False)
		End If
		Call ClearStatusDisplay()
		doc = Nothing
		CreateThumbnails = numThumbnailsCreated
	End Function
	
	'********************************************************************
	'Method: CreateThumbnailForPage
	'Date:   12/30/99
	'Description: Generate an empty thumbnail for the page and flag the Page
	'object that it has a thumbnail.  The flag is set even when the generation
	'of the thumbnail has failed with a reason documented in a key/value pair
	'within the thumbnail tag.  This is treated as a special case by the Page
	'object and the Viewer code.
	'********************************************************************
	Public Sub CreateThumbnailForPage(ByVal DocIndex As Short, ByRef Page As Object)
		' Every error resumes at the next statement, so a failing load leaves loadOK False and the
		' page flags untouched.
		On Error GoTo Err_Handler
		'an alternate PrintImageControl is needed for text page because
		'when generating pic, viewer's printimagecontrol is already
		'loaded with a text page which we want to preserve.
		'Exception: if we are loading text only color pages as black
		'and white, they're sent to the viewer's printimagecontrol
		'which is not a big problem because the damage is undone in
		'the event handler for printimagecontrol.
		Dim bLoadColorTextOnly, loadOK As Boolean
		Dim s As String
		Dim errPos As Short
		Dim doc As frmChildDoc
		doc = Document(DocIndex)
		errPos = 10
		Call UpdateStatusDisplay(GetMsg(9095) & Page.PageNumber & "...")
		System.Windows.Forms.Application.DoEvents()
		'I want a 1 bit image for printing ... no need for color or even gray-scale ... this saves a LOT of storage
		errPos = 20
		' In this branch the thumbnail comes from the picture currently in the viewer, so the
		' caller must already have moved to this page.
		If (PageContainsColorInfo(Page)) And Not (bLoadColorTextOnly Or bLoadColorAsBlackAndWhite) Then
			'bLoadColorTextOnly is used to skip the CPC checking, otherwise the text ontop
			'color picture may cause recreation of the picture again.
			errPos = 30
			doc.ThumbnailManager.CreateThumbnailFromBitmap(doc.ImageControl.Picture, Page, Not (GetHighResColor(Page, False)))
			errPos = 32
			Page.ContainsThumbnail = True 'NOPT
			errPos = 43
			doc.DALNELIOFile.HasThumbnails = True
			doc.MarkDirty()
		Else
			errPos = 40
			'Unload the picture from the imagecontrolprint and destroy it
			Call ClearImageControl(doc.ImageControlPrint)
			' Stays False unless a load returns True, and it gates the thumbnail step below.
			loadOK = False
			errPos = 42
			'Is this page a composed textcpc
			If Page.TextPictureIsCPC Then
				errPos = 50
				loadOK = InternalLoadCPCPicture(Page, doc.ImageControlPrint)
			Else
				errPos = 60
				' s is a file path. It is deleted right after the open attempt, whether or not the
				' load succeeded.
				s = Page.CopyTextPictureFromPage
				errPos = 62
				loadOK = PrintImgControlOpenFileCommand(DocIndex, s)
				errPos = 64
				SafeKill(s)
			End If
			If loadOK Then
				'Generate the thumbnail from the loaded picture
				errPos = 70
				' The local Resume Next keeps Err set for the check below. Going through
				' Err_Handler would clear Err on Resume, which would leave loadOK True after a
				' failure.
				On Error Resume Next
				doc.ThumbnailManager.CreateThumbnailFromComPic((doc.ImageControlPrint.ComPict), Page, 0)
				If Err.Number Then
					loadOK = False
				End If
				' Restores the procedure's handler for the remaining steps.
				On Error GoTo Err_Handler
				errPos = 72
				' The print control is emptied after success and failure alike.
				Call ClearImageControl(doc.ImageControlPrint)
				' The page and file are marked only when both the load and the thumbnail
				' succeeded.
				If loadOK Then
					errPos = 74
					Page.ContainsThumbnail = True 'NOPT
					errPos = 76
					doc.DALNELIOFile.HasThumbnails = True
					errPos = 78
					doc.MarkDirty()
				End If
			End If
		End If
		doc = Nothing
		Exit Sub
Err_Handler: 
		Resume Next
	End Sub
	
	'**************************************************************************************
	'Method: FlagPoorOCRPages
	'Date:   4/36/03
	'Description: Goes over each page and marks the poor pages
	'**************************************************************************************
	Public Sub FlagPoorOCRPages(ByVal DocIndex As Short)
		' Pages and CurrentPage are both Object, because the As clause applies to every name in
		' the list.
		Dim Pages, CurrentPage As Object
		Dim pageNum As Short
		Dim pageConf As String
		Dim iPageConf As Single
		Dim tmpOCRChars, tmpOCRIllegible, tmpOCRSuspect As String
		Dim doc As frmChildDoc
		doc = Document(DocIndex)
		' Look at Confidence level tag, if it does not exist, then use number of suspect/illigible words
		Pages = doc.CurrentSection.Pages
		For pageNum = 1 To Pages.Count
			CurrentPage = Pages(pageNum)
			' K3Conf caches the confidence. When it is absent, the value is computed from the OCR
			' counts below and written back, so later passes read it directly.
			pageConf = GetPageTagValue(CurrentPage, "K3Conf")
			If Len(pageConf) = 0 Then
				tmpOCRChars = GetPageTagValue(CurrentPage, "OCRChars")
				If Len(tmpOCRChars) = 0 Then
					' -1 marks an unknown confidence and is set when any of the three OCR counts
					' is missing.
					iPageConf = -1
				Else
					tmpOCRIllegible = GetPageTagValue(CurrentPage, "OCRIllegible")
					tmpOCRSuspect = GetPageTagValue(CurrentPage, "OCRSuspect")
					If (Len(tmpOCRIllegible) <> 0) And (Len(tmpOCRSuspect) <> 0) Then
						' CInt throws on a non-numeric tag value. This procedure has no handler,
						' so the error reaches the caller.
						iPageConf = GetConfidenceLevel(CInt(tmpOCRChars), CInt(tmpOCRIllegible), CInt(tmpOCRSuspect))
						Call SetPageTagValue(CurrentPage, "K3Conf", iPageConf.ToString)
					Else
						iPageConf = -1
					End If
				End If
			Else
				iPageConf = CSng(pageConf)
			End If
			' An unknown confidence becomes 100, so pages without OCR data are not marked poor
			' unless gMyConfidence exceeds 100.
			If iPageConf < 0 Then
				iPageConf = 100
			End If
			' The comparison is strict, so a page exactly at gMyConfidence is not marked.
			If iPageConf < gMyConfidence Then
				doc.ThumbnailManager.SetPoorPage(pageNum)
			End If
			' CInt rounds half to even, so 86.5 shows as 86 and 87.5 as 88.
			doc.ThumbnailManager.SetToolTipInfo(pageNum, CInt(iPageConf))
		Next 
		doc = Nothing
	End Sub
	
End Module
