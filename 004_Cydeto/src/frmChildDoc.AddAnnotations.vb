Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports ACCESSIBLEIMAGELib
Imports Microsoft.Win32
Imports Cydeto.ModernUI

Partial Class frmChildDoc
    Inherits System.Windows.Forms.Form

    'Sticky note vars

    ''' <summary>
    ''' Refuses to rotate while text is displayed. The rotation stops reading, drops the OCR and
    ''' zone data, and removes the page's annotations.
    ''' </summary>
    Public Sub RotatePage(ByRef nClockwiseDegrees As Integer)
        '**************************************************
        'SUB: RotatePage
        ' Rotates the image on the page the specified
        ' clockwise amount.
        '**************************************************

        On Error GoTo L1
        Dim strm As String, sDispStr As String
        Dim v As Object

        If IsDisplayingText() Then
            DALNELIOBox(GetMsg(1220), "", MB_OK, MB_ICONEXCLAMATION, False, 0)
            Exit Sub
        End If

        WarnIfScanLangDiffers()
        strm = ""
        If Not CurrentPage Is Nothing Then
            ExitReading()
            ' A True result ends the rotation here, after reading has stopped but before anything
            ' on the page is touched.
            If OCR.PreserveInfoRotate(Me.Tag) Then
                Exit Sub
            End If
            gMDIParent.Cursor = Cursors.WaitCursor
            ' Annotations are taken off the image before it changes. The page's bookmarks,
            ' highlights and notes are deleted at the end, so none are carried across the
            ' rotation.
            ImageControlRemoveAllAnnotations()

            ReleaseOCRPage(Me.Tag)
            ZoneEditor.TrashZoneEditorInfo(Me.Tag)
            If (PageContainsColorInfo(CurrentPage) And Not bLoadColorAsBlackAndWhite) Then
                ' A high-resolution colour page has its DPI halved before rotating. The rotated
                ' image is then resized to half its width and height before it is saved, so 5100 x
                ' 6600 is saved as 2550 x 3300.
                If (GetHighResColor(CurrentPage, False)) Then
                    ImgControlHalveDPI(ImageControl)
                End If
                ImgControlRotateColor(Me.Tag, nClockwiseDegrees)
                ' strm is set only on the colour path. For black-and-white pages ReadPageForRotate
                ' receives an empty string.
                strm = GetUniqueTempFileName("KESNewRotateColor", "tif")
                If (GetHighResColor(CurrentPage, False)) Then
                    ImgControlResize(ImageControl, ImageWidth(ImageControl) / 2.0#, ImageHeight(ImageControl) / 2.0#)
                End If
                ImgControlSaveFile(ImageControl, strm)
                If CurrentPage.TextPictureIsCPC Then
                    ' A failed load goes to the error message and skips the rotation and the
                    ' deletion of bookmarks and notes.
                    If Not ImgControlLoadCPCPicture(Me.Tag, CurrentPage, True) Then
                        ' File is read only.
                        GoTo L1
                    End If
                Else
                    ' The text picture is copied to a temporary file, loaded, then deleted.
                    sDispStr = CurrentPage.CopyTextPictureFromPage
                    ImgControlOpenTiffFile(sDispStr, True, Me.Tag, False, 1, v, False)
                    SafeKill(sDispStr)
                End If
            End If
            ' The text picture is rotated for every page. On colour pages the colour image has
            ' already been rotated above.
            ImgControlRotateCommand(Me.Tag, nClockwiseDegrees)
            SaveTextPictureToCurrentPage(Me.Tag)
            MarkExtraDirty()
            ChangeGUIOCRInProgress()
            ReadPageForRotate(Me.Tag, CurrentPage, nClockwiseDegrees, strm)

            If bMagnifierLoaded Then HighlightDisplayForm.InvalidateMagPicture()
        End If
        ' These deletions run even when CurrentPage is Nothing.
        frmBookmarks.DeleteAllBookmarksOnCurrentPage(Me.Tag)

        Call DeleteAllHighlightsAndNotesOnCurrentPage(Me.Tag)

        Call GetThumbnail(-1)

        Exit Sub

' Any runtime error in this sub also lands here. The message is shown and the remaining steps are
' skipped.
L1:
        msgRet = DALNELIOBox(GetMsg(1229), "", MB_OK, MB_ICONEXCLAMATION, False, 0)

    End Sub

    ''' <summary>
    ''' Type 6 draws on the print control and every other type on the screen control, always as a
    ''' rectangle. Coordinates are passed left, top, right, bottom. CInt rounds halves to even, so
    ''' 10.5 becomes 10 and 11.5 becomes 12.
    ''' </summary>
    Public Sub ImageControlAddRectangle(ByVal rTop As Double, ByVal rleft As Double, ByVal rBottom As Double,
                                        ByVal rRight As Double, ByVal rColor As Integer, ByVal rType As Short)

        ' Tag must hold a number in Short range, or CShort throws. This sub has no error handler.
        gReadDocTag = CShort(Tag)
        Dim rTmpObj As annotation
        If rType = 6 Then
            rTmpObj = ImgControlAddRect(ImageControlPrint, rColor, gBoxImage, CInt(rleft), CInt(rTop), CInt(rRight), CInt(rBottom))
        Else
            rTmpObj = ImgControlAddRect(ImageControl, rColor, gBoxImage, CInt(rleft), CInt(rTop), CInt(rRight), CInt(rBottom))
        End If
        Call AddAnnObjectToList(rType, rTmpObj)

    End Sub

    Public Sub ImageControlAddHighlight(ByVal rTop As Double, ByVal rleft As Double, ByVal rBottom As Double,
                                        ByVal rRight As Double, ByVal rColor As Integer, ByVal rType As Short)

        gReadDocTag = CShort(Tag)
        Dim rTmpObj As annotation
        Dim ctrl As AxACCESSIBLEIMAGELib.AxAccessibleImageCtrl
        ' Types 6, 14 and 18 draw on the print control. Types 12, 13 and 14 draw an ellipse, and
        ' 17, 18 and 19 draw a cross-out, so 14 is a printed ellipse and 18 a printed cross-out.
        If rType = 6 Or rType = 14 Or rType = 18 Then 'highlight printing
            ctrl = ImageControlPrint
        Else
            ctrl = ImageControl
        End If
        If rType = 12 Or rType = 14 Or rType = 13 Then
            rTmpObj = ImgControlAddEllipse(ctrl, rColor, CInt(rleft), CInt(rTop), CInt(rRight), CInt(rBottom))
        ElseIf rType = 17 Or rType = 18 Or rType = 19 Then
            rTmpObj = ImgControlAddCrossOut(ctrl, rColor, CInt(rleft), CInt(rTop), CInt(rRight), CInt(rBottom))
        Else
            rTmpObj = ImgControlAddRect(ctrl, rColor, gBoxImage, CInt(rleft), CInt(rTop), CInt(rRight), CInt(rBottom))
        End If
        AddAnnObjectToList(rType, rTmpObj)
    End Sub

    ''' <summary>
    ''' Any error is only asserted, and the annotation is then not stored.
    ''' </summary>
    Public Sub AddAnnObjectToList(ByVal ObjType As Short, ByVal AnnObject As annotation)
        ' adds an annotation object to the page's annotation
        ' array. The object passed defines an annotation object
        ' whose Subscript is stored in the larger, more
        ' comprehensive annotation arrays.  This way, we store
        ' each PageType's array of annotation objects, and the
        ' current page, the corresponding page type, and the
        ' reading page number along with the annotation's
        ' subscript.  (An annotation of Type 1, subscript 2
        ' will be stored in elements 1 and 2 of the HighlightArray).
        ' Currently, these arrays are stored in the frmChildDoc,
        ' because only one window's highlighting can be active
        ' at one time.

        On Error GoTo L1
        Dim nNextListNum As Integer

        nNextListNum = GetNextAnnListNum(ObjType)

        Select Case ObjType
            Case 1, 12, 17 'Highlight, RectOutline, CrossOut
                ' nNextListNum is 1 only when the array is Nothing or holds just element 0, so a
                ' plain ReDim loses nothing. Element 0 is never filled, and each array's upper
                ' bound equals the number of stored slots.
                If nNextListNum = 1 Then ' The first annotation of all the annotations in the array?
                    ReDim HighlightAnnotationObjects(nNextListNum)
                Else ' Just another annotation.  Redim the array and save the annotation object.
                    ReDim Preserve HighlightAnnotationObjects(nNextListNum)
                End If
                HighlightAnnotationObjects(nNextListNum) = AnnObject
            Case 2 'Word Highlight
                If nNextListNum = 1 Then ' The first annotation of all the annotations in the array?
                    ReDim WordAnnotationObjects(nNextListNum)
                Else ' Just another annotation.  Redim the array and save the annotation object.
                    ReDim Preserve WordAnnotationObjects(nNextListNum)
                End If
                WordAnnotationObjects(nNextListNum) = AnnObject
            Case 3 'Line Highlight
                If nNextListNum = 1 Then ' The first annotation of all the annotations in the array?
                    ReDim LineAnnotationObjects(nNextListNum)
                Else ' Just another annotation.  Redim the array and save the annotation object.
                    ReDim Preserve LineAnnotationObjects(nNextListNum)
                End If
                LineAnnotationObjects(nNextListNum) = AnnObject
            Case 4, 13, 19 ' Selection, Ellipse, FormField
                If nNextListNum = 1 Then ' The first annotation of all the annotations in the array?
                    ReDim SelectAnnotationObjects(nNextListNum)
                Else ' Just another annotation.  Redim the array and save the annotation object.
                    ReDim Preserve SelectAnnotationObjects(nNextListNum)
                End If
                SelectAnnotationObjects(nNextListNum) = AnnObject
            Case 5 ' Footnote Annotation
                ' Notes and sounds grow only when the index passes the current size. This lets a
                ' slot that was cleared, or sized earlier by RedimAnnObjectArray, be written again
                ' without shrinking the array.
                If nNextListNum > GetNumNoteObjects() Then
                    RedimAnnObjectArray(5, nNextListNum)
                End If
                If nNextListNum > GetNumNotes() Then
                    SetNumNotes(nNextListNum)
                End If
                NoteAnnotationObjects(nNextListNum) = AnnObject
            Case 6, 14, 18 'printing only annotations
                If nNextListNum = 1 Then
                    ReDim PrintAnnotationObjects(nNextListNum)
                Else
                    ReDim Preserve PrintAnnotationObjects(nNextListNum)
                End If
                PrintAnnotationObjects(nNextListNum) = AnnObject
            Case 7 ' Sound Annotation
                If nNextListNum > GetNumSoundObjects() Then
                    RedimAnnObjectArray(7, nNextListNum)
                End If
                If nNextListNum > GetNumSounds() Then
                    SetNumSounds(nNextListNum)
                End If
                SoundAnnotationObjects(nNextListNum) = AnnObject
            Case 8 ' Bookmark annotation.
                If nNextListNum = 1 Then
                    ReDim BookmarkAnnotationObjects(nNextListNum)
                Else
                    ReDim Preserve BookmarkAnnotationObjects(nNextListNum)
                End If
                BookmarkAnnotationObjects(nNextListNum) = AnnObject

            Case Else
                Assert(False, "AddAnnObjectToList")
        End Select
        Exit Sub
L1:
        Assert(False, "AddAnnObjectToList")
    End Sub
    ''' <summary>
    ''' Returns the upper bound plus one, so after three highlights it returns 4, and for an empty
    ''' array it returns 1. Footnotes use GetNumNoteObjects instead of the array bound. An unknown
    ''' type returns -1.
    ''' </summary>
    Private Function GetNextAnnListNum(ByVal ObjType As Short) As Integer
        ' ---------------------------------------------------------------------------
        ' FUNCTION: GetNextAnnListNum
        '
        ' Purpose: given an object type, find the next available Subscript
        '  in the appropriate annotation object array
        ' ---------------------------------------------------------------------------
        Select Case ObjType
            Case 1, 12, 17 ' Highlight, Rect outline, Crossout ' Annotation is a Highlight.
                GetNextAnnListNum = UBObjects(HighlightAnnotationObjects)
            Case 2 ' Annotation is a Word Highlight
                GetNextAnnListNum = UBObjects(WordAnnotationObjects)
            Case 3 ' Annotation is a Line Highlight
                GetNextAnnListNum = UBObjects(LineAnnotationObjects)
            Case 4, 13, 19 ' Annotation is a Selection or ellipse or form field.
                GetNextAnnListNum = UBObjects(SelectAnnotationObjects)
            Case 5 ' Footnote annotation
                GetNextAnnListNum = GetNumNoteObjects()
            Case 6, 14, 18 'printing only annotations
                GetNextAnnListNum = UBObjects(PrintAnnotationObjects)
            Case 7 ' Annotation is a sound.
                GetNextAnnListNum = UBObjects(SoundAnnotationObjects)
            Case 8
                GetNextAnnListNum = UBObjects(BookmarkAnnotationObjects)
            Case Else
                Assert(False, "GetNextAnnListNum")
                GetNextAnnListNum = -1
                Exit Function
        End Select
        GetNextAnnListNum = GetNextAnnListNum + 1
    End Function

    ''' <summary>
    ''' An array that is Nothing and an array holding only element 0 both give 0. Either way, the
    ''' next index handed out is 1.
    ''' </summary>
    Private Function UBObjects(ByVal oArr() As Object) As Integer
        ' ---------------------------------------------------------------------------
        ' FUNCTION: UBObjects
        'Changed to prevent an error of subscript out of range
        '  This happened if an array had not been "Redimed"
        ' ---------------------------------------------------------------------------
        If oArr Is Nothing Then
            UBObjects = 0
        Else
            UBObjects = UBound(oArr)
        End If
    End Function

    Private Function AddNoteAnnotation(ByVal rTop As Double, ByVal rleft As Double, ByRef DispStr As String,
                                       ByVal ObjType As Integer, ByVal FontSize As Short,
                                       ByRef isTeacherNote As Boolean) As annotation
        ' ---------------------------------------------------------------------------
        ' FUNCTION: AddNoteAnnotation
        '
        ' Purpose: Adds a note annotation at the specified location on
        '    the screen.
        ' ---------------------------------------------------------------------------

        On Error GoTo L0

        ' Returns Nothing when note annotations are off. It also returns Nothing when an error
        ' occurs after the anchor was created, because the result is assigned only at the end.
        AddNoteAnnotation = Nothing
        If Not ShowNoteAnns Then Exit Function

        Dim rTmpAnchor As annotation

        If (isTeacherNote) Then
            rTmpAnchor = ImgControlCreateAnchor(Me.Tag, ImageControl, 11, CInt(rleft), CInt(rTop), DispStr)
        Else
            rTmpAnchor = ImgControlCreateAnchor(Me.Tag, ImageControl, 5, CInt(rleft), CInt(rTop), DispStr)
        End If
        ' Set the anchor's string.
        rTmpAnchor.Text = DispStr
        AddNoteAnnotation = rTmpAnchor
L0:

    End Function
    Public Sub ClearObjectFromArray(ByVal nAnnType As Short, ByVal nIndex As Integer)
        'Sets the array index to Nothing
        Dim nMax As Integer
        On Error GoTo L1
        ' Index 0 and negative indexes are ignored, as are indexes above the array bound. The slot
        ' is set to Nothing and not removed, so the other indexes stay valid and the bound does
        ' not change.
        If nIndex <= 0 Then
            Exit Sub
        End If
        nMax = 0
        Select Case nAnnType
            Case 5 ' Footnote Annotation
                nMax = GetNumNoteObjects()
                If nIndex <= nMax Then
                    NoteAnnotationObjects(nIndex) = Nothing
                End If
            Case 7 ' Sound Annotation
                nMax = UBObjects(SoundAnnotationObjects)
                If nIndex <= nMax Then
                    SoundAnnotationObjects(nIndex) = Nothing
                End If
            Case 8
                nMax = UBObjects(BookmarkAnnotationObjects)
                If nIndex <= nMax Then
                    BookmarkAnnotationObjects(nIndex) = Nothing
                End If
            Case 15
                nMax = UBObjects(HyperlinkAnnotationObjects)
                If nIndex <= nMax Then
                    HyperlinkAnnotationObjects(nIndex) = Nothing
                End If
            Case Else
                Assert(False, "ClearObjectFromArray")

        End Select

        Exit Sub
L1:
        Assert(False, "ClearObjectFromArray")
        Resume Next
    End Sub
    Public Sub SwapObjectsInArray(ByVal nAnnType As Short, ByVal nIndex1 As Integer, ByVal nIndex2 As Integer)
        Dim tmp As annotation
        Dim nMax As Integer
        On Error GoTo L0
        ' Both indexes must lie in 1..bound, or nothing changes. Types other than 5, 7 and 8 are
        ' ignored without an assert.
        If nIndex1 <= 0 Or nIndex2 <= 0 Then
            Exit Sub
        End If
        nMax = 0
        Select Case nAnnType
            Case 5 ' Footnote Annotation
                nMax = GetNumNoteObjects()
                If nIndex1 <= nMax And nIndex2 <= nMax Then
                    tmp = NoteAnnotationObjects(nIndex1)
                    NoteAnnotationObjects(nIndex1) = NoteAnnotationObjects(nIndex2)
                    NoteAnnotationObjects(nIndex2) = tmp
                End If
            Case 7 ' Sound Annotation
                nMax = UBObjects(SoundAnnotationObjects)
                If nIndex1 <= nMax And nIndex2 <= nMax Then
                    tmp = SoundAnnotationObjects(nIndex1)
                    SoundAnnotationObjects(nIndex1) = SoundAnnotationObjects(nIndex2)
                    SoundAnnotationObjects(nIndex2) = tmp
                End If
            Case 8 ' Bookmark annotation.
                nMax = UBObjects(BookmarkAnnotationObjects)
                If nIndex1 <= nMax And nIndex2 <= nMax Then
                    tmp = BookmarkAnnotationObjects(nIndex1)
                    BookmarkAnnotationObjects(nIndex1) = BookmarkAnnotationObjects(nIndex2)
                    BookmarkAnnotationObjects(nIndex2) = tmp
                Else
                    Exit Sub
                End If
        End Select
        Exit Sub
L0:
        Assert(False, "SwapObjectsInArray")
        Resume Next
    End Sub
    ''' <summary>
    ''' Returns True for an unknown type, an empty array or an index past the bound. Index 0 also
    ''' reads as empty, because element 0 is never filled. A negative index raises an error that is
    ''' asserted, then resumed with the result still True.
    ''' </summary>
    Public Function ObjectInArrayIsEmpty(ByVal nAnnType As Short, ByVal nIndex As Integer) As Boolean
        Dim nMax As Integer

        On Error GoTo L0
        ObjectInArrayIsEmpty = True
        nMax = 0
        Select Case nAnnType
            Case 5 ' Footnote Annotation
                nMax = GetNumNoteObjects()
                If nMax > 0 And nIndex <= nMax Then
                    'Return TRUE if element is 'empty'
                    ObjectInArrayIsEmpty = (NoteAnnotationObjects(nIndex) Is Nothing)
                End If
            Case 7 ' Sound Annotation
                nMax = UBObjects(SoundAnnotationObjects)
                If nMax > 0 And nIndex <= nMax Then
                    ObjectInArrayIsEmpty = (SoundAnnotationObjects(nIndex) Is Nothing)
                End If
            Case 8 ' Bookmark annotation.
                nMax = UBObjects(BookmarkAnnotationObjects)
                If nMax > 0 And nIndex <= nMax Then
                    ObjectInArrayIsEmpty = (BookmarkAnnotationObjects(nIndex) Is Nothing)
                Else
                    Exit Function
                End If
        End Select
        Exit Function
L0:
        Assert(False, "ObjectInArrayIsEmpty")
        Resume Next
    End Function

    Public Function AddNoteAnnotationForPrinting(ByVal rTop As Double, ByVal rleft As Double, ByRef DispStr As String,
                                                 ByVal ObjType As Integer, ByVal FontSize As Short) As annotation
        ' ---------------------------------------------------------------------------
        ' FUNCTION: AddNoteAnnotationForPrinting
        '
        ' Purpose: Adds a note annotation at the specified location on
        '    the printing image.
        ' ---------------------------------------------------------------------------

        On Error GoTo L0

        AddNoteAnnotationForPrinting = Nothing

        If Not ShowNoteAnns Then Exit Function

        Dim rTmpAnchor As annotation
        rTmpAnchor = ImgControlCreateAnchor(Me.Tag, ImageControlPrint, 5, CInt(rleft), CInt(rTop), DispStr)

        ' Set the anchor's string.
        rTmpAnchor.Text = DispStr

        AddNoteAnnotationForPrinting = rTmpAnchor
L0:

    End Function
    Private Sub ClearImageControlBackground(ByVal shortTop As Short, ByVal sLeft As Short, ByVal sBot As Short, ByVal sRight As Short)

    End Sub
    Public Sub ImageControlAddFootnoteAnchor(ByVal ImgControl As AxACCESSIBLEIMAGELib.AxAccessibleImageCtrl, ByVal rTop As Double, ByVal rleft As Double, ByVal Subscript As Integer, ByRef DispStr As String, ByRef isTeacherNote As Boolean)
        ' ---------------------------------------------------------------------------
        ' SUB: ImageControlAddFootnoteAnchor()
        '
        ' Purpose:  to add a footnote anchor on the page.  The footnote anchor
        '           is then added into the NoteAnnotationObjects array.  The saved
        '           footnote is not affected, this just adds the anchor to the page.
        '
        ' Inputs:
        '    rTop - top of the footnote anchor editbox
        '    rLeft - the left border of the footnote anchor edditbox.
        '    Subscript - the index into the NoteAnnotationObjects where this footnote
        '              is placed.
        ' ---------------------------------------------------------------------------

        On Error GoTo L0
        Dim nMax, i As Integer
        ' we need to allow footnote anchor creation to fail, if
        ' sticky note annotations are to be disabled.
        If Not ShowNoteAnns Then Exit Sub
        ' Subscript is the slot the screen anchor fills. Unlike sticky notes, this does not raise
        ' the note count.
        nMax = GetNumNoteObjects()
        i = Subscript
        If nMax < i Then
            RedimAnnObjectArray(5, i)
        End If

        If ImgControl Is ImageControl Then
            NoteAnnotationObjects(i) = AddNoteAnnotation(rTop, rleft, DispStr, 5, 30, isTeacherNote)
        Else
            ' The print anchor is not stored in any array, so ClearObjectFromArray and
            ' SwapObjectsInArray cannot reach it.
            AddNoteAnnotationForPrinting(rTop, rleft, DispStr, 5, 30)
        End If
        Exit Sub
L0:
        Assert(False, "ImageControlAddFootnoteAnchor")
    End Sub
    Public Sub RedimAnnObjectArray(ByVal nObjType As Short, ByVal nMax As Integer)
        ' ---------------------------------------------------------------------------
        ' SUB: RedimAnnObjectArray
        '
        ' Purpose - Redimis the annotation object arrays to handle footnotes etc
        '
        ' ---------------------------------------------------------------------------
        On Error GoTo L0
        Select Case nObjType
            Case 5
                ' Passing 1 always allocates a fresh array and drops every stored object, even
                ' when the array was already larger. Any other value keeps the entries up to nMax
                ' and drops those above it.
                If nMax = 1 Then
                    ReDim NoteAnnotationObjects(nMax)
                Else
                    ReDim Preserve NoteAnnotationObjects(nMax)
                End If
            Case 7
                If nMax = 1 Then
                    ReDim SoundAnnotationObjects(nMax)
                Else
                    ReDim Preserve SoundAnnotationObjects(nMax)
                End If
            Case 8
                If nMax = 1 Then
                    ReDim BookmarkAnnotationObjects(nMax)
                Else
                    ReDim Preserve BookmarkAnnotationObjects(nMax)
                End If
            Case 15
                If nMax = 1 Then
                    ReDim HyperlinkAnnotationObjects(nMax)
                Else
                    ReDim Preserve HyperlinkAnnotationObjects(nMax)
                End If
            Case 6
        End Select

        Exit Sub

L0:
        Assert(False, "RedimAnnObjectArray")
        Resume Next
    End Sub
    Public Sub ImageControlAddStickyOrTextNote(ByRef rTop As Integer, ByVal rleft As Integer, ByVal iWidth As Integer,
                                               ByVal Subscript As Integer, ByRef DispStr As String,
                                               ByRef ObjType As Short, ByVal bBottomY As Boolean)

        ' ---------------------------------------------------------------------------
        ' SUB: ImageControlAddStickyOrTextNote()
        '
        ' Purpose:  adds a sticky note annotation to the page,
        '  starting at the designated point (rTop, rLeft).
        '
        ' Efficiency:  uses Image Control's method instead of GDI calls
        '  to create the sticky note.  This is an order-of-magnitude faster
        '  than the GDI sticky note which uses multiple calls to the API.
        ' ---------------------------------------------------------------------------

        On Error GoTo L0
        Dim rTmpObj As annotation

        ' we need to allow sticky note creation to fail, if
        ' sticky note annotations are to be disabled.

        ' abort if annotations are disabled
        If Not ShowNoteAnns Then
            Assert(False, "ImageControlAddStickyOrTextNote: Annotations disabled")
            Exit Sub ' sticky note annotations disabled
        End If

        ' redim the NoteAnnotationObjects array if not already done
        If Subscript > GetNumNoteObjects() Then
            RedimAnnObjectArray(5, Subscript)
        End If

        If Subscript > nNotes Then
            Assert(False, "ImageControlAddStickyOrTextNote: not yet allocated")
            SetNumNotes(Subscript)
        End If

        ' An invisible note leaves its slot empty and creates no annotation.
        If IsInvisibleNote(Subscript) Then
            NoteAnnotationObjects(Subscript) = Nothing
            Exit Sub
        End If

        ' create a Sticky Note annotation
        rTmpObj = ImageControl.CreateTextAnnotation(True)
        rTmpObj.SetProperty("EnableCutCopyPaste", False)

        ' Save the annotation object in the note annotation array.
        NoteAnnotationObjects(Subscript) = rTmpObj

        ' Define the properties of the Sticky Note annotation.
        If ObjType = 9 Then 'Type = Text Annotation.
            ' A text note with only whitespace gets a border and an opaque background so it shows
            ' on the page. Text notes that hold text are drawn without a border.
            If AllWhiteSpace(DispStr) Then
                rTmpObj.SetProperty("Transparent", False)
                rTmpObj.SetProperty("Border", gBoxImage)
                SetEditAnnBackColor(rTmpObj, GetColor(22))
            Else
                rTmpObj.SetProperty("Border", False)
            End If
            SetEditAnnForeColor(rTmpObj, GetColor(oDocTextAnnForeColor))
            SetEditAnnFontName(rTmpObj, sDocTextAnnFontName)
            SetEditAnnFontSize(rTmpObj, nDocTextAnnFontSize)
            SetEditAnnFontBold(rTmpObj, bDocTextAnnFontBold)
            SetEditAnnFontItalic(rTmpObj, bDocTextAnnFontItalic)
        Else ' Type = Sticky Note
            rTmpObj.SetProperty("Border", True)
            rTmpObj.SetProperty("Transparent", False)
            SetEditAnnBackColor(rTmpObj, GetColor(oDocStickyAnnBackColor))
            SetEditAnnForeColor(rTmpObj, GetColor(oDocStickyAnnForeColor))
            SetEditAnnFontName(rTmpObj, sDocStickyAnnFontName)
            SetEditAnnFontSize(rTmpObj, nDocStickyAnnFontSize)
            SetEditAnnFontBold(rTmpObj, bDocStickyAnnFontBold)
            SetEditAnnFontItalic(rTmpObj, bDocStickyAnnFontItalic)
        End If

        ' The And mask keeps only the low 15 bits, so -1 becomes 32767 and 40000 becomes 7232. The
        ' unmasked iWidth still reaches ImageControlSetSizing, whose Short parameter fails above
        ' 32767; Resume Next then skips the sizing and the note keeps its creation defaults.
        SetNoteHeightWidth(Subscript, iWidth And 32767)

        ' Get the size bounds of the note.
        Dim Height As Integer
        Dim rHeight As Integer
        Dim rWidth As Integer

        ' The Preferred image size is different than the
        ' Minimum image size.  The minimum image size is
        ' the size of the image size by default at creation.
        ' If the user enters text into the annotation that requires
        ' a larger image, then the OCX is able to resize the annotation
        ' to the preferred size at that point.  If the user tries to
        ' reduce the size of the annotation feedback will be given
        ' if the annotation is smaller than its preferred size.
        PreferredImageSize(rTmpObj, rHeight, rWidth, Height)
        If iWidth > 0 Then
            rHeight = iWidth
        End If
        ' rTop is ByRef, so the caller's variable is changed to the note's top. With rTop 500 and
        ' Height 120, the top becomes 380.
        If bBottomY Then ' when loading note, Y pos is bottom of note.
            rTop = rTop - Height
        End If

        ImageControlSetSizing(rTmpObj, iWidth)
        ' Position the annotation next to the "file folder" tab.
        rTmpObj.Move(rleft, rTop, rleft + rHeight, rTop + rWidth)

        ' Set the user notation string.
        SetEditAnnText(rTmpObj, DispStr)

        ' display the annotation
        rTmpObj.Show(True)
        Exit Sub

L0:
        Assert(False, "ImageControlAddStickyOrTextNote")
        Resume Next

    End Sub
    Private Sub ImageControlSetSizing(ByRef obj As annotation, ByVal sWidth As Short)
        ' Set the sizing rectangle of the annotation.
        On Error GoTo L0
        ' A zero or negative width means the note sizes itself to its text and cannot be resized.
        ' A positive width fixes the width and makes the note bottomless and resizable.
        If sWidth <= 0 Then
            obj.AutoSize = True
            obj.SetProperty("Resizable", False)
        Else
            obj.AutoSize = False
            obj.SetProperty("Bottomless", True)
            obj.SetProperty("Resizable", True)
        End If

        Exit Sub
L0:
        Assert(False, "ImageControlSetSizing")
        Resume Next
    End Sub

    Public Sub ImageControlAddStickyOrTextNoteForPrinting(ByVal rTop As Integer, ByVal rleft As Integer,
                                                          ByVal iWidth As Integer,
                                                          ByRef DispStr As String, ByRef ObjType As Short)

        ' ---------------------------------------------------------------------------
        ' SUB: ImageControlAddStickyOrTextNoteForPrinting()
        '
        ' Purpose: adds a sticky note annotation to the printing buffer,
        '  starting at the designated point (rTop, rLeft).
        '
        ' Efficiency:  uses Image Control's method instead of GDI calls
        '  to create the sticky note.  This is an order-of-magnitude faster
        '  than the GDI sticky note which uses multiple calls to the API.
        ' ---------------------------------------------------------------------------

        On Error GoTo L0
        Dim rTmpObj As annotation
        Dim rHeight As Integer
        Dim rWidth As Integer
        ' The control needs to be in a non-initialized state before you set the
        ' properties or CreateObject methods.
        If ImageControlPrint.hWnd = 0 Then
            ImageControlPrint.Height = 0
            ImageControlPrint.Width = 0
            ImageControlPrint.Visible = True
            ImageControlPrint.Hide()
        End If

        rTmpObj = ImageControlPrint.CreateTextAnnotation(True)

        ' Define the properties of the Sticky Note annotation.
        If ObjType = 9 Then 'Type = Text Annotation.
            rTmpObj.SetProperty("Border", False)
            SetEditAnnForeColor(rTmpObj, GetColor(oDocTextAnnForeColor))
            SetEditAnnFontName(rTmpObj, sDocTextAnnFontName)
            SetEditAnnFontSize(rTmpObj, nDocTextAnnFontSize)
            SetEditAnnFontBold(rTmpObj, bDocTextAnnFontBold)
            SetEditAnnFontItalic(rTmpObj, bDocTextAnnFontItalic)
        Else ' Type = Sticky Note
            rTmpObj.SetProperty("Border", True)
            rTmpObj.SetProperty("Transparent", False)
            SetEditAnnBackColor(rTmpObj, GetColor(oDocStickyAnnBackColor))
            SetEditAnnForeColor(rTmpObj, GetColor(oDocStickyAnnForeColor))
            SetEditAnnFontName(rTmpObj, sDocStickyAnnFontName)
            SetEditAnnFontSize(rTmpObj, nDocStickyAnnFontSize)
            SetEditAnnFontBold(rTmpObj, bDocStickyAnnFontBold)
            SetEditAnnFontItalic(rTmpObj, bDocStickyAnnFontItalic)
        End If

        ' Get the size bounds of the note.
        ' The Preferred image size is different than the
        ' Minimum image size.  The minimum image size is
        ' the size of the image size by default at creation.
        ' If the user enters text into the annotation that requires
        ' a larger image, then the OCX is able to resize the annotation
        ' to the preferred size at that point.  If the user tries to
        ' reduce the size of the annotation feedback will be given
        ' if the annotation is smaller than its preferred size.
        rTmpObj.GetPreferredImageSize(rHeight, rWidth)

        ' rTop is taken as the note's top here, and whitespace-only text gets no border. The note
        ' is kept in the print-only array under type 6.
        If iWidth > 0 Then
            rHeight = iWidth
        End If

        ImageControlSetSizing(rTmpObj, iWidth)
        ' Position the annotation next to the "file folder" tab.
        rTmpObj.Move(rleft, rTop, rleft + rHeight, rTop + rWidth)

        ' Add a Text Annotation or Sticky Note.
        SetEditAnnText(rTmpObj, DispStr)
        ' display the annotation
        rTmpObj.Show(True)
        Call AddAnnObjectToList(6, rTmpObj)
        Exit Sub

L0:
        Assert(False, "ChildDoc::ImageControlAddStickyOrTextNoteForPrinting")
        Resume Next
    End Sub

End Class
