' Removes annotation anchors from the image control and lays out the document window's child
' controls for its current view. The click-timer tick turns a counted double click into either an
' image or a text double-click handler, depending on fClickOwner. DeleteAllAnnObjects picks one
' annotation array by type code and, for each index, calls DeleteAnnListObject (which removes the
' anchor and empties the slot) and then ClearObjectFromArray. SizeDocControls uses
' ResizingNoteWindow to block re-entry, then hands off to one layout routine chosen by browser
' display, system file, thumbnail mode, sub-document type or document view.
Option Compare Text
Imports ConceptMap.ConceptMap
Imports BrainStormer
Imports Cydeto.Constants
Imports K3LocalReadTheWebHost
Imports MCI
Imports Cydeto.frmImageProcessor
Imports System.Threading
Imports Newtonsoft.Json
Imports Cydeto.ModernUI
Imports KePubReaderControl
Imports Types = Cydeto.ConceptMap.Types
Imports VB = Microsoft.VisualBasic

Partial Friend Class frmChildDoc
    Inherits System.Windows.Forms.Form
    Implements Cydeto.ModernUI.IChildDocument

#Region "Event"

#End Region

    Private WithEvents IEControl As System.Windows.Forms.WebBrowser
    Private WithEvents fClickTimer As System.Windows.Forms.Timer

    ''' <summary>
    ''' The timer is stopped and its interval restored to fClickDelay on every tick, but the
    ''' handlers run and fClickCount is reset only when exactly two clicks were counted; any other
    ''' count is left as it is.
    ''' </summary>
    Private Sub ClickTimer_TickHandler(ByVal sender As Object, ByVal e As System.EventArgs) Handles fClickTimer.Tick
        fClickTimer.Stop()
        fClickTimer.Interval = fClickDelay
        If fClickCount = 2 Then
            fClickCount = 0
            If fClickOwner = "ImageCtrl" Then
                Image_dbClick()
            Else
                TextBox_DblClick()
            End If
        End If
    End Sub

#Region "Set Annotation"

	''' <summary>
	''' Type codes map to arrays: 5 to notes (count from GetNumNoteObjects), 7 to sound, 8 to
	''' bookmark, 15 to hyperlink. Indexes run from 1, so slot 0 is never touched; with an upper
	''' bound of 3, slots 1, 2 and 3 are removed in order.
	''' </summary>
	Public Sub DeleteAllAnnObjects(ByVal nAnnType As Short)
		On Error GoTo L1
		Dim n, i As Integer
		Select Case nAnnType
			Case 5
				' The note count comes from GetNumNoteObjects rather than from UBound of the note
				' array, unlike the other three types.
				n = GetNumNoteObjects
				For i = 1 To n
					DeleteAnnListObject(nAnnType, i)
					ClearObjectFromArray(nAnnType, i)
				Next i
			Case 7
				' A Nothing array gives a count of 0, so the loop does not run; UBound on Nothing
				' would otherwise raise an error.
				If SoundAnnotationObjects Is Nothing Then
					n = 0
				Else
					n = UBound(SoundAnnotationObjects)
				End If
				For i = 1 To n
					DeleteAnnListObject(nAnnType, i)
					ClearObjectFromArray(nAnnType, i)
				Next i
			Case 8
				If BookmarkAnnotationObjects Is Nothing Then
					n = 0
				Else
					n = UBound(BookmarkAnnotationObjects)
				End If
				For i = 1 To n
					DeleteAnnListObject(nAnnType, i)
					ClearObjectFromArray(nAnnType, i)
				Next i
			Case 15
				If HyperlinkAnnotationObjects Is Nothing Then
					n = 0
				Else
					n = UBound(HyperlinkAnnotationObjects)
				End If
				For i = 1 To n
					DeleteAnnListObject(nAnnType, i)
					ClearObjectFromArray(nAnnType, i)
				Next i
			Case Else
				GoTo L1
		End Select
        Exit Sub
L1:
        OCR.Assert(False, "DeleteAllAnnObjects")
        Resume Next
    End Sub
	''' <summary>
	''' An index of 0 or less, or one above the array's upper bound, makes the method return without
	''' doing anything. Otherwise the anchor is removed from ImageControl and the slot is set to
	''' Nothing.
	''' </summary>
	Public Sub DeleteAnnListObject(ByVal nAnnType As Short, ByVal nNote As Integer)
		On Error GoTo L1
		Dim n As Integer
		If nNote <= 0 Then Exit Sub
		Select Case nAnnType
			Case 5
				n = GetNumNoteObjects
				If nNote > n Then Exit Sub
				Imaging.ImgControlDeleteAnchor(ImageControl, NoteAnnotationObjects(nNote))
				NoteAnnotationObjects(nNote) = Nothing
			Case 7
				' The same Nothing check as in DeleteAllAnnObjects is needed here so that UBound
				' is never called on an empty array.
				If SoundAnnotationObjects Is Nothing Then
					n = 0
				Else
					n = UBound(SoundAnnotationObjects)
				End If
				If nNote > n Then Exit Sub
				Imaging.ImgControlDeleteAnchor(ImageControl, SoundAnnotationObjects(nNote))
				SoundAnnotationObjects(nNote) = Nothing
			Case 8
				If BookmarkAnnotationObjects Is Nothing Then
					n = 0
				Else
					n = UBound(BookmarkAnnotationObjects)
				End If
				If nNote > n Then Exit Sub
				Imaging.ImgControlDeleteAnchor(ImageControl, BookmarkAnnotationObjects(nNote))
				BookmarkAnnotationObjects(nNote) = Nothing
			Case 15
				If HyperlinkAnnotationObjects Is Nothing Then
					n = 0
				Else
					n = UBound(HyperlinkAnnotationObjects)
				End If
				If nNote > n Then Exit Sub
				Imaging.ImgControlDeleteAnchor(ImageControl, HyperlinkAnnotationObjects(nNote))
				HyperlinkAnnotationObjects(nNote) = Nothing
			Case Else
				GoTo L1
		End Select
        Exit Sub
L1:
        OCR.Assert(False, "DeleteAnnlistObject")
        Resume Next
    End Sub
	''' <summary>
	''' The rubber band is hidden with Show(0) before it is deleted from the image control. Clearing
	''' the field makes a second call return at once, and SetImageFillUI then refreshes the fill
	''' controls.
	''' </summary>
	Public Sub DeleteRubberBand()
		If objRubberBand Is Nothing Then Exit Sub
		objRubberBand.Show(0)
		ImageControl.DeleteAnnotation(objRubberBand)
		objRubberBand = Nothing
		SetImageFillUI()
	End Sub
#End Region
#Region "Sizing"
    ''' <summary>
    ''' Layout is skipped when the form is minimized or the client area has no height or width.
    ''' ResizingNoteWindow stops nested calls while controls are being moved. The early returns
    ''' clear the flag themselves; the normal path and any error both reach L1, which also clears
    ''' it.
    ''' </summary>
    Public Sub SizeDocControls()
        On Error GoTo L1
        If WindowState = FormWindowState.Minimized Or
                ClientRectangle.Height < 1 Or
                ClientRectangle.Width < 1 Or
                ResizingNoteWindow Then Exit Sub
        ResizingNoteWindow = True
        If IsDisplayingIEControl() Then
            FullWindowIEControl()
            ResizingNoteWindow = False
            Exit Sub
        End If
        If IsDictionaryWindow Or FormFileIsHelpFile Then
            FullWindowSystemFile()
            ResizingNoteWindow = False
            Exit Sub
        End If
        If bThumbView Then
            ThumbnailDisplay()
        Else
            ' Each sub-document branch first calls SetIsPicture if the image control is visible,
            ' then reads IsDisplayingPicture to choose a layout. For types 3 and 4 there is only a
            ' text split, so nothing is laid out while a picture is shown.
            If IsSubDocument And SubDocumentType = 3 Then
                If Imaging.GetImageControlVisible(ImageControl) Then
                    SetIsPicture()
                End If
                If Not IsDisplayingPicture() Then
                    SplitWindowDraft()
                End If
            ElseIf IsSubDocument And SubDocumentType = 4 Then
                If Imaging.GetImageControlVisible(ImageControl) Then
                    SetIsPicture()
                End If
                If IsDisplayingPicture() Then
                Else
                    SplitWindowProofreading()
                End If
            ElseIf IsSubDocument AndAlso SubDocumentType = 6 Then
                If Imaging.GetImageControlVisible(ImageControl) Then
                    SetIsPicture()
                End If
                If IsDisplayingPicture() Then
                    SplitWindowImageBibliographyNote()
                Else
                    SplitWindowTextBibliographyNote()
                End If
            ElseIf IsSubDocument And SubDocumentType = 5 Then
                If Imaging.GetImageControlVisible(ImageControl) Then
                    SetIsPicture()
                End If
                If IsDisplayingPicture() Then
                    SplitWindowImageColumnNote()
                Else
                    SplitWindowTextColumnNote()
                End If
            ElseIf IsSubDocument And SubDocumentType = 2 Then
                If Imaging.GetImageControlVisible(ImageControl) Then
                    SetIsPicture()
                End If
                If IsDisplayingPicture() Then
                    SplitWindowImage()
                Else
                    SplitWindowText()
                End If
            Else
                ' In brainstorm view the diagram fills the whole client area; outline view changes
                ' nothing here.
                If GetDocView() = DOCVIEW.brainstorm Then
                    Diagram.Bounds = ClientRectangle
                ElseIf GetDocView() = DOCVIEW.outline Then
                ElseIf IsDisplayingPicture() Then
                    FullWindowImage()
                Else
                    FullWindowText()
                End If
            End If
        End If
        ' The OCR editing tools are shown again after layout, so they stay visible while the
        ' underlying text is being edited.
        If bEditingUnderlyingText Then ShowEditOCRTools(True)
L1:
        ResizingNoteWindow = False
    End Sub
    ''' <summary>
    ''' Hides the ruler, all five separator lines, the image control indexed by this form's Tag,
    ''' TextBox2 and the thumbnails. TextBox1 then fills the client area using the global font and
    ''' colour settings. Tag must convert to Short.
    ''' </summary>
    Private Sub FullWindowSystemFile()
        Dim i As Short
        pctRuler.visible = False
        Ruler.ChangeLineStructVisibility(Me, lsNoteSep, False)
        Ruler.ChangeLineStructVisibility(Me, lsOutlineSep, False)
        Ruler.ChangeLineStructVisibility(Me, lsProofreadingSep, False)
        Ruler.ChangeLineStructVisibility(Me, lsColumnNoteSep, False)
        Ruler.ChangeLineStructVisibility(Me, lsBibliographyNoteSep, False)
        imgClose.visible = False
        i = CShort(Tag)
        SetImageControlVisible(i, False)
        TextBox2.visible = False
        ThumbnailManager.visible = False
        With TextBox1
            .visible = True
            .FontName = gFontName
            .FontSize = gFontSize
            .FontBold = gFontBold
            .FontItalic = gFontItalic
            .FontColor = System.Drawing.ColorTranslator.FromOle(GetColor(gTextColor))
            .OleCode = 32
            SetTextBoxBackColor(TextBox1, gBackColor)
            .Top = 0
            .Left = 0
            .Height = ClientRectangle.Height
            .Width = ClientRectangle.Width
            ' DocWidth is in twips: the pixel width times gTwipsPerPixel, minus 500. For example,
            ' 800 pixels at 15 twips per pixel gives 12000 − 500 = 11500.
            .DocWidth = .Width * gTwipsPerPixel - 500
            ' 1440 twips makes each top and bottom page margin one inch.
            .PageMarginTop = 1440
            .PageMarginBottom = 1440
            .ObjectRefreshMethod = 0
            .ChangeEventMask = CType(304, ATX45Lib.enumChangeEventMask)
            .Modifications = CType(2, ATX45Lib.enumModifications)
        End With
    End Sub
    ''' <summary>
    ''' Unlike the system-file layout, this also hides TextBox1, TextBox3 and prChkGroupBox, so
    ''' ThumbnailManager is the only visible control and fills the client area.
    ''' </summary>
    Private Sub ThumbnailDisplay()
        Dim i As Short
        pctRuler.visible = False
        Ruler.ChangeLineStructVisibility(Me, lsNoteSep, False)
        Ruler.ChangeLineStructVisibility(Me, lsOutlineSep, False)
        Ruler.ChangeLineStructVisibility(Me, lsProofreadingSep, False)
        Ruler.ChangeLineStructVisibility(Me, lsColumnNoteSep, False)
        Ruler.ChangeLineStructVisibility(Me, lsBibliographyNoteSep, False)
        imgClose.visible = False
        i = CShort(Tag)
        SetImageControlVisible(i, False)
        TextBox1.visible = False
        TextBox2.visible = False
        TextBox3.visible = False
        prChkGroupBox.visible = False
        With ThumbnailManager
            .Top = 0
            .Left = 0
            .Height = ClientRectangle.Height
            .Width = ClientRectangle.Width
            .visible = True
        End With
    End Sub

#End Region
End Class
