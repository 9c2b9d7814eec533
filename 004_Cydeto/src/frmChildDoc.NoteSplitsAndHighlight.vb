' Lays out the child document form when a note pane is split off below the main area, and keeps
' track of whether the integrated application's selection is currently highlighted. Each split
' routine hides the areas it does not use. It sizes the upper area and the lower note area from a
' ratio of the client height less half the separator width each, then draws the separator line and
' puts the close image above it. The highlight routines share bContainsAppSelection,
' nAppSelectionStart and nAppSelectionLength, and the flag keeps highlight and unhighlight from
' being applied twice. The rest handle the blinking cursor, a mouse-up relay, double-click closing
' and localized captions.
Imports AxATX45Lib

Partial Friend Class frmChildDoc
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Splits the window into the main text box above and the column note panel below when
    ''' gColumnNoteHidden is False; otherwise the main text box takes the whole client area and the
    ''' panel is hidden.
    ''' </summary>
    Private Sub SplitWindowTextColumnNote()
        Dim theImageRect As Rectangle
        Dim theTextRect As Rectangle
        Dim theNoteRect As Rectangle

        On Error GoTo ErrorHandler

        Dim nScale As Short
        Dim theSeparatorWidth As Short

        '*************** Configure Normal Window
        theSeparatorWidth = lsColumnNoteSep.Wid

        'Special case.  Tag of -1 will be the backpage
        Imaging.SetImageControlVisible(Tag, False)

        ThumbnailManager.Visible = False

        If Not gColumnNoteHidden Then
            theImageRect.X = 0
            theImageRect.Y = 0
            theImageRect.Width = ClientRectangle.Width
            ' The Double result is rounded into a Short. With a client height of 500, cRatio 0.3
            ' and a separator of 6, this gives 500 * 0.7 - 3 = 347. A result beyond the Short
            ' range raises an error and lands in ErrorHandler.
            nScale = ClientRectangle.Height * (1 - notedata.cRatio) - theSeparatorWidth / 2
            If nScale < 1 Then nScale = 1
            theImageRect.Height = nScale

            ' The text area starts one full separator width below the image area's bottom. In the
            ' example that is 353, and its height is 150 - 3 = 147.
            nScale = ClientRectangle.Height * (1 - notedata.cRatio) + theSeparatorWidth / 2
            If nScale < 1 Then nScale = 1
            theTextRect.Y = nScale
            theTextRect.X = 0
            nScale = ClientRectangle.Height * notedata.cRatio - theSeparatorWidth / 2
            ' Each value is clamped to at least 1, so a ratio of 0 or 1 still leaves a one-pixel
            ' area instead of a negative size.
            If nScale < 1 Then nScale = 1
            theTextRect.Height = nScale
            theTextRect.Width = ClientRectangle.Width

            theNoteRect.Width = theTextRect.Width
            ' The note box sits 20 pixels down inside the panel, so its height is the panel height
            ' less 20. In the example that is 127.
            theNoteRect.Height = theTextRect.Height - 20
            theNoteRect.X = noteTextBox.Left
            theNoteRect.Y = 20
        Else
            theImageRect.X = 0
            theImageRect.Y = 0
            theImageRect.Width = ClientRectangle.Width
            theImageRect.Height = ClientRectangle.Height
        End If

        Dim tempTextBox As AxATX45Lib.AxATX45
        '***************

        If Not gColumnNoteHidden Then
            With TextBox1
                ' TextBox1 is only hidden and moved when its bounds differ from the computed ones.
                ' A repeated call with unchanged geometry does no redraw.
                If theImageRect.X <> .Left Or theImageRect.Y <> .Top Or theImageRect.Width <> .Width Or theImageRect.Height <> .Height Then
                    .Visible = False
                    .Left = theImageRect.X
                    .Top = theImageRect.Y
                    .Width = theImageRect.Width
                    .Height = theImageRect.Height
                    ' Width in pixels times gTwipsPerPixel gives twips, less a fixed 300 twips.
                    ' For an 800-pixel box at 15 twips per pixel this is 11700.
                    .DocWidth = .Width * gTwipsPerPixel - 300 'kluge is added to stop the text from wrapping around the right margin in the
                    ' main textbox because the right margin needed to bee set poorly to prevent it from bleeding
                    ' over into the footnote.
                    tempTextBox = TextBox
                    ' The form's current TextBox reference is pointed at TextBox1 only for the
                    ' SetRightMargin call and then put back. Whichever editor was current before
                    ' stays current afterwards.
                    TextBox = TextBox1
                    Ruler.SetRightMargin(Tag, 0, False)
                    TextBox = tempTextBox
                    .Visible = True
                End If
            End With

            With colNoteWTPanel
                ' The panel stays hidden while its bounds and the note box size change, and is
                ' shown again only after the note box is ready.
                .Visible = False

                .Top = theTextRect.Y
                .Left = theTextRect.X
                .Height = theTextRect.Height
                .Width = theTextRect.Width
                noteTextBox.Width = theNoteRect.Width
                noteTextBox.Height = theNoteRect.Height
            End With

            ' After sizing, a True result from SetCurTable(0, 0, 0) leads to InitColumnNoteTable,
            ' while False only resizes the table through SizeColumnNoteTable.
            With noteTextBox
                .Top = theNoteRect.Y ' 20
                .BorderStyle = 0
                ' The note box takes 385 twips off its document width rather than the 300 used for
                ' TextBox1.
                .DocWidth = .Width * gTwipsPerPixel - 385  'kluge is added to stop the text from wrapping around the right margin in the
                ' main textbox because the right margin needed to bee set poorly to prevent it from bleeding
                ' over into the footnote.
                If .SetCurTable(0, 0, 0) Then InitColumnNoteTable() Else SizeColumnNoteTable()
                .Visible = True
            End With

            colNoteWTPanel.Visible = True
            ' The separator is a horizontal line centred on the panel's top edge, spanning the
            ' panel's full width. It is drawn only after the panel has its final Top.
            Ruler.MoveLineStruct(Me, lsColumnNoteSep, 0, colNoteWTPanel.Top - lsColumnNoteSep.Wid / 2, colNoteWTPanel.Width, colNoteWTPanel.Top - lsColumnNoteSep.Wid / 2)
            Ruler.ChangeLineStructVisibility(Me, lsColumnNoteSep, True)

            With imgClose
                ' The close image sits one separator width above the panel's top, at the right
                ' edge, and is brought to the front so the separator line does not cover it.
                .Top = colNoteWTPanel.Top - lsColumnNoteSep.Wid
                .Left = ClientRectangle.Width - .Width
                .Visible = True
                .BringToFront()
            End With
        Else
            ' With the note hidden, the same change check applies with the image area set to the
            ' whole client rectangle.
            With TextBox1
                If theImageRect.X <> .Left Or theImageRect.Y <> .Top Or theImageRect.Width <> .Width Or theImageRect.Height <> .Height Then
                    .Visible = False
                    .Left = theImageRect.X
                    .Top = theImageRect.Y
                    .Width = theImageRect.Width
                    .Height = theImageRect.Height
                    .DocWidth = .Width * gTwipsPerPixel - 300 'kluge is added to stop the text from wrapping around the right margin in the
                    ' main textbox because the right margin needed to bee set poorly to prevent it from bleeding
                    ' over into the footnote.
                    tempTextBox = TextBox
                    TextBox = TextBox1
                    Ruler.SetRightMargin(Tag, 0, False)
                    TextBox = tempTextBox
                    .Visible = True
                End If
            End With
            colNoteWTPanel.Visible = False

        End If
        Exit Sub
' Any run-time error in the layout asserts and leaves the sub. Steps already applied before the
' error stay in effect.
ErrorHandler:
        Assert(False, "SplitWindowTextColumnNote")
    End Sub

    ''' <summary>
    ''' Same layout as the column note split, but driven by gBibliographyNoteHidden,
    ''' bibliographyData.Ratio, lsBibliographyNoteSep and the bibliography panel and text box.
    ''' </summary>
    Private Sub SplitWindowTextBibliographyNote()
        Dim theImageRect As Rectangle
        Dim theTextRect As Rectangle
        Dim theNoteRect As Rectangle

        On Error GoTo ErrorHandler

        Dim nScale As Short
        Dim theSeparatorWidth As Short

        '*************** Configure Normal Window
        theSeparatorWidth = lsBibliographyNoteSep.Wid

        'Special case.  Tag of -1 will be the backpage
        Imaging.SetImageControlVisible(Tag, False)

        ThumbnailManager.Visible = False

        If Not gBibliographyNoteHidden Then
            theImageRect.X = 0
            theImageRect.Y = 0
            theImageRect.Width = ClientRectangle.Width
            ' For example, a height of 600, a Ratio of 0.25 and a separator of 4 give an upper
            ' height of 448, a panel top of 452 and a panel height of 148.
            nScale = ClientRectangle.Height * (1 - bibliographyData.Ratio) - theSeparatorWidth / 2
            If nScale < 1 Then nScale = 1
            theImageRect.Height = nScale

            nScale = ClientRectangle.Height * (1 - bibliographyData.Ratio) + theSeparatorWidth / 2
            If nScale < 1 Then nScale = 1
            theTextRect.Y = nScale
            theTextRect.X = 0
            nScale = ClientRectangle.Height * bibliographyData.Ratio - theSeparatorWidth / 2
            If nScale < 1 Then nScale = 1
            theTextRect.Height = nScale
            theTextRect.Width = ClientRectangle.Width

            theNoteRect.Width = theTextRect.Width
            theNoteRect.Height = theTextRect.Height - 20
            theNoteRect.X = bibliographyNoteTextBox.Left
            theNoteRect.Y = 20
        Else
            theImageRect.X = 0
            theImageRect.Y = 0
            theImageRect.Width = ClientRectangle.Width
            theImageRect.Height = ClientRectangle.Height
        End If
        Dim tempTextBox As AxATX45Lib.AxATX45
        '***************

        If Not gBibliographyNoteHidden Then
            With TextBox1
                ' Only moves TextBox1 when its bounds changed, swapping the current TextBox
                ' reference around SetRightMargin and restoring it as in the column note split.
                If theImageRect.X <> .Left Or theImageRect.Y <> .Top Or theImageRect.Width <> .Width Or theImageRect.Height <> .Height Then
                    .Visible = False
                    .Left = theImageRect.X
                    .Top = theImageRect.Y
                    .Width = theImageRect.Width
                    .Height = theImageRect.Height
                    .DocWidth = .Width * gTwipsPerPixel - 300 'kluge is added to stop the text from wrapping around the right margin in the
                    ' main textbox because the right margin needed to bee set poorly to prevent it from bleeding
                    ' over into the footnote.
                    tempTextBox = TextBox
                    TextBox = TextBox1
                    Ruler.SetRightMargin(Tag, 0, False)
                    TextBox = tempTextBox
                    .Visible = True
                End If
            End With

            With bibliographyNotePanel
                .Visible = False
                .Top = theTextRect.Y
                .Left = theTextRect.X
                .Height = theTextRect.Height
                .Width = theTextRect.Width
                bibliographyNoteTextBox.Width = theNoteRect.Width
                bibliographyNoteTextBox.Height = theNoteRect.Height
            End With

            ' As with the column note, a True result from SetCurTable(0, 0, 0) selects
            ' InitBibliographyNoteTable and False selects SizeBibliographyNoteTable.
            With bibliographyNoteTextBox
                .Top = theNoteRect.Y ' 20
                .BorderStyle = 0
                .DocWidth = .Width * gTwipsPerPixel - 385  'kluge is added to stop the text from wrapping around the right margin in the
                ' main textbox because the right margin needed to bee set poorly to prevent it from bleeding
                ' over into the footnote.
                If .SetCurTable(0, 0, 0) Then InitBibliographyNoteTable() Else SizeBibliographyNoteTable()
                .Visible = True
            End With

            bibliographyNotePanel.Visible = True
            ' The separator line is centred on the panel top and spans the whole panel width.
            Ruler.MoveLineStruct(Me, lsBibliographyNoteSep,
                                 0, bibliographyNotePanel.Top - lsBibliographyNoteSep.Wid / 2,
                                 bibliographyNotePanel.Width, bibliographyNotePanel.Top - lsBibliographyNoteSep.Wid / 2)
            Ruler.ChangeLineStructVisibility(Me, lsBibliographyNoteSep, True)

            With imgClose
                .Top = bibliographyNotePanel.Top - lsBibliographyNoteSep.Wid
                .Left = ClientRectangle.Width - .Width
                .Visible = True
                .BringToFront()
            End With
        Else
            With TextBox1
                If theImageRect.X <> .Left Or theImageRect.Y <> .Top Or theImageRect.Width <> .Width Or theImageRect.Height <> .Height Then
                    .Visible = False
                    .Left = theImageRect.X
                    .Top = theImageRect.Y
                    .Width = theImageRect.Width
                    .Height = theImageRect.Height
                    .DocWidth = .Width * gTwipsPerPixel - 300 'kluge is added to stop the text from wrapping around the right margin in the
                    ' main textbox because the right margin needed to bee set poorly to prevent it from bleeding
                    ' over into the footnote.
                    tempTextBox = TextBox
                    TextBox = TextBox1
                    Ruler.SetRightMargin(Tag, 0, False)
                    TextBox = tempTextBox
                    .Visible = True
                End If
            End With
            bibliographyNotePanel.Visible = False

        End If
        Exit Sub
ErrorHandler:
        Assert(False, "SplitWindowTextBibliographyNote")
    End Sub

    ''' <summary>
    ''' Image-mode counterpart of the bibliography split: the image control takes the upper area
    ''' instead of TextBox1. The ruler, the text boxes and the check group are hidden first.
    ''' </summary>
    Private Sub SplitWindowImageBibliographyNote()
        Dim nNewPosition As Short

        On Error GoTo ErrorHandler

        Dim nSeparatorWidth As Short

        nSeparatorWidth = lsBibliographyNoteSep.Wid

        'hide sections
        pctRuler.Visible = False
        TextBox1.Visible = False
        TextBox2.Visible = False
        TextBox3.Visible = False
        prChkGroupBox.Visible = False

        ThumbnailManager.Visible = False

        If Not gBibliographyNoteHidden Then
            ' The image control stays hidden while it is moved and resized, and is made visible
            ' once at the end for both branches.
            Imaging.SetImageControlVisible(Tag, False)
            nNewPosition = ClientRectangle.Height * (1 - bibliographyData.Ratio) - nSeparatorWidth / 2
            If nNewPosition < 1 Then nNewPosition = 1
            Imaging.SetImageControlTop(ImageControl, 0)
            Imaging.SetImageControlHeight(ImageControl, nNewPosition)
            Imaging.SetImageControlLeft(ImageControl, 0)
            Imaging.SetImageControlWidth(ImageControl, ClientRectangle.Width)

            With bibliographyNotePanel
                .Visible = False
                nNewPosition = ClientRectangle.Height * (1 - bibliographyData.Ratio) + nSeparatorWidth / 2
                If nNewPosition < 1 Then nNewPosition = 1
                .Top = nNewPosition
                .Left = 0
                nNewPosition = ClientRectangle.Height * bibliographyData.Ratio - nSeparatorWidth / 2
                If nNewPosition < 1 Then nNewPosition = 1
                .Height = nNewPosition
                .Width = ClientRectangle.Width
                bibliographyNoteTextBox.Width = .Width
                ' The bibliography note box fills the panel width and leaves a 20-pixel strip at
                ' the top of the panel.
                bibliographyNoteTextBox.Height = .Height - 20
            End With

            ' Sizing, border, document width and the table init-or-resize choice follow the
            ' text-mode bibliography split.
            With bibliographyNoteTextBox
                .Top = 20 ' 20
                .BorderStyle = 0
                .DocWidth = .Width * gTwipsPerPixel - 385  'kluge is added to stop the text from wrapping around the right margin in the
                ' main textbox because the right margin needed to bee set poorly to prevent it from bleeding
                ' over into the footnote.
                If .SetCurTable(0, 0, 0) Then InitBibliographyNoteTable() Else SizeBibliographyNoteTable()
                'which control has focus when document is in image window
                TextBox = bibliographyNoteTextBox
                .Visible = True
            End With

            bibliographyNotePanel.Visible = True
            ' Here the separator stops one close-image width short of the right edge, so it ends
            ' where the close image begins.
            Ruler.MoveLineStruct(Me, lsBibliographyNoteSep, 0, bibliographyNotePanel.Top - lsBibliographyNoteSep.Wid / 2, bibliographyNotePanel.Width - imgClose.Width, bibliographyNotePanel.Top - lsBibliographyNoteSep.Wid / 2)
            Ruler.ChangeLineStructVisibility(Me, lsBibliographyNoteSep, True)

            With imgClose
                .Top = bibliographyNotePanel.Top - lsBibliographyNoteSep.Wid
                .Left = ClientRectangle.Width - .Width
                .Visible = True
                .BringToFront()
            End With
        Else
            ' With the bibliography note hidden, the image control fills the whole client
            ' rectangle and the panel is left as it was.
            Imaging.SetImageControlVisible(Tag, False)
            If nNewPosition < 1 Then nNewPosition = 1
            Imaging.SetImageControlTop(ImageControl, 0)
            Imaging.SetImageControlHeight(ImageControl, ClientRectangle.Height)
            Imaging.SetImageControlLeft(ImageControl, 0)
            Imaging.SetImageControlWidth(ImageControl, ClientRectangle.Width)

        End If
        Imaging.SetImageControlVisible(Tag, True)
        Exit Sub
ErrorHandler:
        Assert(False, "SplitWindowImageBibliographyNote")
    End Sub

    ''' <summary>
    ''' Splits the window into the image control above and TextBox2 as the note below, using
    ''' NoteRatio and lsNoteSep. Unlike the other splits it has no hidden case.
    ''' </summary>
    Private Sub SplitWindowImage()
        On Error GoTo ErrorHandler

        Dim nNewPosition As Short
        Dim nSeparatorWidth As Short
        Dim bImageWindowFocus As Boolean

        nSeparatorWidth = lsNoteSep.Wid

        'hide sections
        pctRuler.Visible = False
        TextBox1.Visible = False
        TextBox3.Visible = False
        prChkGroupBox.Visible = False

        ThumbnailManager.Visible = False

        bImageWindowFocus = False
        Imaging.SetImageControlVisible(Tag, False)
        ' Dividing by 1 / (1 - NoteRatio) equals multiplying by 1 - NoteRatio. With a height of
        ' 600, a NoteRatio of 0.25 and a separator of 4, the image gets 450 - 2 = 448.
        nNewPosition = ClientRectangle.Height / (1 / (1 - NoteRatio)) - nSeparatorWidth / 2
        If nNewPosition < 1 Then nNewPosition = 1
        Imaging.SetImageControlTop(ImageControl, 0)
        Imaging.SetImageControlHeight(ImageControl, nNewPosition)
        Imaging.SetImageControlLeft(ImageControl, 0)
        Imaging.SetImageControlWidth(ImageControl, ClientRectangle.Width)

        With TextBox2 'Note
            ' In the same example the note starts at 600 - 150 + 2 = 452 and is 148 high. A
            ' NoteRatio of 0 makes 1 / NoteRatio divide by zero.
            nNewPosition = ClientRectangle.Height - ClientRectangle.Height / (1 / NoteRatio) + nSeparatorWidth / 2
            If nNewPosition < 1 Then nNewPosition = 1
            .Top = nNewPosition
            .Left = 0
            nNewPosition = ClientRectangle.Height / (1 / NoteRatio) - nSeparatorWidth / 2
            If nNewPosition < 1 Then nNewPosition = 1
            .Height = nNewPosition
            .Width = ClientRectangle.Width
            .DocWidth = .Width * gTwipsPerPixel - 300 'kluge is added to stop the text from wrapping around the right margin in the
            ' main textbox because the right margin needed to bee set poorly to prevent it from bleeding
            ' over into the footnote.

            TextBox = TextBox2

            ' TextBox was pointed at TextBox2 just before this call and is not restored, so
            ' TextBox2 remains the form's current text box after the split.
            Ruler.SetRightMargin(Tag, 0, False)
            .OleCode = 32
            .ObjectRefreshMethod = 0
            .ChangeEventMask = 304
            .Modifications = 2

            .Visible = True
        End With

        Ruler.MoveLineStruct(Me, lsNoteSep, 0, TextBox2.Top - nSeparatorWidth / 2, ClientRectangle.Width - imgClose.Width, TextBox2.Top - nSeparatorWidth / 2)
        Ruler.ChangeLineStructVisibility(Me, lsNoteSep, True)

        With imgClose
            ' Reads lsNoteSep.Y1 after MoveLineStruct has set it. Moving this block above that
            ' call would position the close image from the old separator.
            .Top = lsNoteSep.Y1 - nSeparatorWidth / 2
            .Left = ClientRectangle.Width - .Width
            .Visible = True
            .BringToFront()
        End With

        Imaging.SetImageControlVisible(Tag, True)
        Exit Sub
ErrorHandler:
        Assert(False, "SplitWindowImage")
    End Sub

    ''' <summary>
    ''' Clears the highlight of the stored selection, if one is shown, and keeps the stored range.
    ''' </summary>
    Public Sub ResetAppSelection()
        UnhighlightAppSelection()
    End Sub

    ''' <summary>
    ''' Switches between shown and hidden using bContainsAppSelection as the only record of the
    ''' current state.
    ''' </summary>
    Public Sub ToggleAppSelection()
        If (bContainsAppSelection) Then
            UnhighlightAppSelection()
        Else
            HighlightAppSelection()
        End If
    End Sub

    ''' <summary>
    ''' Takes the integrated application's selection in place of the one shown; bHighlight shows
    ''' the new one at once.
    ''' </summary>
    Public Sub SetAppSelection(ByVal nStart As Integer, ByVal nLength As Integer, ByVal bHighlight As Boolean)
        ' The old range is unhighlighted before the start and length are overwritten. Otherwise
        ' the old highlight could not be removed later.
        UnhighlightAppSelection()
        nAppSelectionStart = nStart
        nAppSelectionLength = nLength
        If bHighlight Then HighlightAppSelection()
    End Sub

    Public Sub HighlightAppSelection()


        ' The flag makes repeated calls harmless: a second highlight does nothing until an
        ' unhighlight clears it.
        If (Not bContainsAppSelection) Then
            BrowserHighlight(nAppSelectionStart, nAppSelectionLength, gSelColor, False)
            bContainsAppSelection = True
        End If
    End Sub

    Public Sub UnhighlightAppSelection()


        ' Uses the same start and length that were highlighted, then clears the flag so the next
        ' highlight call goes through.
        If (bContainsAppSelection) Then
            BrowserUnHighlight(nAppSelectionStart, nAppSelectionLength, False)
            bContainsAppSelection = False
        End If
    End Sub

    ''' <summary>
    ''' Asserts that Length is not negative and returns. HighlightAppSelection passes the stored
    ''' range, gSelColor and False here.
    ''' </summary>
    Public Sub BrowserHighlight(ByVal Start As Integer, ByVal Length As Integer, ByVal color As Short, ByVal bUnit As Boolean)
        On Error GoTo ErrorHandler

        Assert(Length >= 0, "BrowserHighlight: length < 0")
        Exit Sub

ErrorHandler:
        Assert(False, "BrowserHighlight")
        ' After the assert, execution resumes at the statement following the one that failed.
        Resume Next
    End Sub

    ''' <summary>
    ''' Turns a colour integer into six hex digits with the low and high bytes swapped.
    ''' </summary>
    Private Function Hex6(ByVal n As Integer) As String
        ' Swaps the bytes of the low 24 bits and drops the top byte. For example, &H123456 becomes
        ' &H563412 and 255 becomes &HFF0000.
        n = ((n And &HFF0000) \ &H10000) + (n And &HFF00&) + ((n And &HFF&) * &H10000)
        ' Hex gives no leading zeros, so zeros are prefixed and the rightmost six characters kept.
        ' For example, &HFF becomes "0000FF".
        Hex6 = Strings.Right("00000000" & Hex(n), 6)
    End Function

    ''' <summary>
    ''' UnhighlightAppSelection calls this with the stored range and False for bUnit.
    ''' </summary>
    Public Sub BrowserUnHighlight(ByVal Start As Integer, ByVal Length As Integer, ByVal bUnit As Boolean)
    End Sub

    Public Sub TurnOffBlinkingCursor()
        ' Acts only when this form's Tag matches the tag that owns the cursor, so another
        ' document's blinking cursor is left running. CShort raises an error if Tag does not
        ' convert to a Short.
        If gCursorActiveTag = CShort(Tag) Then
            gCursorIsBlinking = False
            frmInvisibleControls.tmrCursor.Enabled = False
        End If
    End Sub

    Private Sub EditOCRTextBox_MouseUpEvent(ByVal eventSender As Object, ByVal eventArgs As AxATX45Lib._DATX45Events_MouseUpEvent) Handles EditOCRTextBox.MouseUpEvent
        On Error GoTo CodeError

        ' Only the left button is passed on.
        If eventArgs.button = vbOldSchoolLeftButton Then
            ' Passes False to the shared mouse-up handler.
            Handle_EditOCRTextBox_MouseUp(False)
        End If

        Exit Sub

CodeError:
        Assert(False, "frmChildDoc::EditOCRTextBox_MouseUp()")
        ' After the assert, execution resumes at the statement following the one that failed, so
        ' the event still returns normally.
        Resume Next
    End Sub


    Private Sub frmChildDoc_DoubleClick(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles Me.DoubleClick
        ' lsNoteSep is made visible by the image-with-note split, so a double-click closes the
        ' footnote only while that split is showing.
        If lsNoteSep.Visible = True Then
            Highlight.CloseFootnote(Tag)
        End If
    End Sub

    Private Sub LoadDesignerText()
        ' Captions are looked up by message number, so the displayed texts follow whatever GetMsg
        ' returns for these ids.
        lblEditOCR.Text = GetMsg(1239)
        prChkGroupBox.Text = GetMsg(1238)
        CoverPanel.Text = GetMsg(1221)
        cmdShowSecondCol.Text = GetMsg(1241)
        cmdEditColHeaders.Text = GetMsg(1224)

        ' Called after all captions are assigned, passing the form itself.
        InjectBoundsIntoWinForm(Me)
    End Sub

End Class
