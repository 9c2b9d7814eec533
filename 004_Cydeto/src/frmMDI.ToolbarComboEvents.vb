' Routes the main window's toolbar combo boxes, the thumbnail frame drag, the keypad repeat timer
' and the window's activation into the application's shared reading, writing, zoom and view
' settings. Most settings have two combo boxes, a plain name and a "2" twin, whose handlers call
' the same setter, so either one drives the same state. Each SelectedIndexChanged handler first
' checks IsInitializing, so a combo that is filled or synced in code does not count as a user
' choice. Enter handlers speak only once bMainFormActivated is set at the end of frmMDI_Activated.
' The thumbnail drag needs MouseDown, MouseMove and MouseUp in that order, sharing
' gMovingThumbnail and the start and last-position globals.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Environment
Imports Microsoft.VisualBasic.Compatibility
Imports AxACCESSIBLEIMAGELib
Imports Cydeto.BookmarkActions
Imports System.Runtime.InteropServices
Imports Cydeto.TTS
Imports Cydeto.ViewerActions

Partial Friend Class frmMDI
    Inherits System.Windows.Forms.Form


#Region "Handles Writing Font Tool Bar Control COMBOBOX"

    Private Sub comboLineSpacing2_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles comboLineSpacing2.KeyDown
        ' KeyCode is a local Short copy of the Keys value, so setting it to 0 below changes only
        ' this variable; only eventArgs.Handled reaches the control.
        Dim KeyCode As Short = eventArgs.KeyCode
        ' KeyData holds modifier flags above the key code (Shift &H10000, Control &H20000, Alt
        ' &H40000), so integer division by &H10000 gives the old 1/2/4 shift mask.
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        ' Key code 115 is swallowed by setting Handled, so the combo's own handling of that key is
        ' skipped; every KeyDown handler in this file does the same.
        If KeyCode = 115 Then KeyCode = 0 : eventArgs.Handled = True

    End Sub

#End Region
#Region "Handles Read By Tool Bar Control COMBOBOX"

    ''' <summary>
    ''' The list position is mapped to a READUNIT through ReadByComboCode, so the order of items in
    ''' this combo must match that lookup.
    ''' </summary>
    Private Sub comboReadBy_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboReadBy.SelectedIndexChanged
        ' Skips changes made while the form sets up its controls, so filling the list does not
        ' change the reading unit.
        If IsInitializing Then
            Exit Sub
        End If
        Dim RU As READUNIT = ReadByComboCode(comboReadBy.SelectedIndex)
        SetReadingUnit(RU)
    End Sub

    Private Sub comboReadBy_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboReadBy.Enter
        If bMainFormActivated Then
            ' The announcement is message 5611 followed by the current item text; nothing is
            ' spoken before the main form has finished activating.
            Dim strText As String = GetMsg(5611) & comboReadBy.Text
            SpeakMessage(strText)
        End If
    End Sub

    Private Sub comboReadBy_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles comboReadBy.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        If KeyCode = 115 Then KeyCode = 0 : eventArgs.Handled = True

    End Sub

#End Region
#Region "Handles Read By Tool Bar Control COMBOBOX"

    ''' <summary>
    ''' Twin of comboReadBy; both feed SetReadingUnit through the same lookup, so the two lists must
    ''' hold their items in the same order.
    ''' </summary>
    Private Sub comboReadBy2_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboReadBy2.SelectedIndexChanged
        If IsInitializing Then
            Exit Sub
        End If
        Dim RU As READUNIT = ReadByComboCode(comboReadBy2.SelectedIndex)
        SetReadingUnit(RU)
    End Sub

    Private Sub comboReadBy2_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboReadBy2.Enter
        If bMainFormActivated Then
            Dim strText As String = GetMsg(5611) & comboReadBy2.Text
            SpeakMessage(strText)
        End If
    End Sub

    Private Sub comboReadBy2_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles comboReadBy2.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        If KeyCode = 115 Then KeyCode = 0 : eventArgs.Handled = True

    End Sub

#End Region
#Region "Handles READ MODE Tool Bar Control"

    Private Sub comboReadMode_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboReadMode.SelectedIndexChanged
        If IsInitializing Then
            Exit Sub
        End If

        ' GetReadingModeFromIndex turns the list position into a READMODE, so item order matters
        ' here as it does for the read-by lists.
        Dim RM As READMODE = GetReadingModeFromIndex(comboReadMode.SelectedIndex)
        SetReadingMode(RM)

    End Sub


    Private Sub comboReadMode_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboReadMode.Enter
        If bMainFormActivated Then
            ' Spoken text is message 5602 plus the text of the selected mode.
            Dim strText As String = GetMsg(5602) & comboReadMode.Text
            SpeakMessage(strText)
        End If
    End Sub

    Private Sub comboReadMode_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles comboReadMode.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        If KeyCode = 115 Then KeyCode = 0 : eventArgs.Handled = True

    End Sub

#End Region

#Region "Handles READ MODE 2 Tool Bar Control"

    Private Sub comboReadMode2_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboReadMode2.SelectedIndexChanged
        If IsInitializing Then
            Exit Sub
        End If

        ' Same index-to-mode lookup as comboReadMode, so both mode lists must keep matching
        ' orders.
        Dim RM As READMODE = GetReadingModeFromIndex(comboReadMode2.SelectedIndex)
        SetReadingMode(RM)

    End Sub

    Private Sub comboReadMode2_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboReadMode2.Enter
        If bMainFormActivated Then
            Dim strText As String = GetMsg(5602) & comboReadMode2.Text
            SpeakMessage(strText)
        End If
    End Sub

    Private Sub comboReadMode2_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles comboReadMode2.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        If KeyCode = 115 Then KeyCode = 0 : eventArgs.Handled = True

    End Sub

#End Region
#Region "Handles TEXT ALIGNMENT Tool Bar Control"

    Private Sub comboTextAlignment_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboTextAlignment.SelectedIndexChanged
        If IsInitializing Then
            Exit Sub
        End If
        ' Empty Text means no usable choice: with FalseClick at 0 the active document's tag goes
        ' to UpdateWritingControls instead of applying anything, and with FalseClick raised
        ' nothing happens at all.
        If Len(comboTextAlignment.Text) = 0 Then
            If FalseClick = 0 Then UpdateWritingControls(ActiveDocumentTag)
            Exit Sub
        Else
            ' ComboTextAlignmentClicked receives the list position, not the text, so the alignment
            ' items keep a fixed order.
            ComboTextAlignmentClicked(comboTextAlignment.SelectedIndex)
        End If
    End Sub

    Private Sub comboTextAlignment_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles comboTextAlignment.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        If KeyCode = 115 Then KeyCode = 0 : eventArgs.Handled = True

    End Sub

#End Region
#Region "Handles TEXT ALIGNMENT 2 Tool Bar Control"

    Private Sub comboTextAlignment2_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboTextAlignment2.SelectedIndexChanged
        If IsInitializing Then
            Exit Sub
        End If
        If Len(comboTextAlignment2.Text) = 0 Then
            If FalseClick = 0 Then UpdateWritingControls(ActiveDocumentTag)
            Exit Sub
        Else
            ' Twin of comboTextAlignment, passing its own index to the same
            ' ComboTextAlignmentClicked.
            ComboTextAlignmentClicked(comboTextAlignment2.SelectedIndex)
        End If
    End Sub

    Private Sub comboTextAlignment_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboTextAlignment.Enter
        If bMainFormActivated Then
            ' Unlike the read-by and mode combos, only the fixed message 5727 is spoken, without
            ' the current value.
            Dim strText As String = GetMsg(5727)
            SpeakMessage(strText)
        End If
    End Sub

    Private Sub comboTextAlignment2_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboTextAlignment2.Enter
        If bMainFormActivated Then
            Dim strText As String = GetMsg(5727)
            SpeakMessage(strText)
        End If
    End Sub

    Private Sub comboTextAlignment2_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles comboTextAlignment2.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        If KeyCode = 115 Then KeyCode = 0 : eventArgs.Handled = True

    End Sub

#End Region
#Region "Handles WRITING FONT Tool Bar Control"

    Private Sub comboWritingFont_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboWritingFont.SelectedIndexChanged
        If IsInitializing Then
            Exit Sub
        End If
        ' Here a raised FalseClick stops the handler before the empty-text check, whereas the
        ' alignment and size handlers let it suppress only the refresh.
        If FalseClick > 0 Then Exit Sub
        If Len(comboWritingFont.Text) = 0 Then
            UpdateWritingControls(ActiveDocumentTag)
            Exit Sub
        End If
        ' The family is passed by name, with SelectedItem cast to String, so the list items must
        ' be strings.
        SelectWritingFontFamily(CType(comboWritingFont.SelectedItem, String))
    End Sub

    Private Sub comboWritingFont_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboWritingFont.Enter
        If bMainFormActivated Then
            Dim strText As String = GetMsg(5795)
            SpeakMessage(strText)
        End If
    End Sub

    Private Sub comboWritingFont_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles comboWritingFont.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        If KeyCode = 115 Then KeyCode = 0 : eventArgs.Handled = True

    End Sub

#End Region
#Region "Handles WRITING FONT 2 Tool Bar Control"

    Private Sub comboWritingFont2_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboWritingFont2.SelectedIndexChanged
        If IsInitializing Then
            Exit Sub
        End If
        If FalseClick > 0 Then Exit Sub
        If Len(comboWritingFont2.Text) = 0 Then
            UpdateWritingControls(ActiveDocumentTag)
            Exit Sub
        End If
        ' Same path as comboWritingFont: both combos end in SelectWritingFontFamily.
        SelectWritingFontFamily(CType(comboWritingFont2.SelectedItem, String))
    End Sub

    Private Sub comboWritingFont2_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboWritingFont2.Enter
        If bMainFormActivated Then
            Dim strText As String = GetMsg(5795)
            SpeakMessage(strText)
        End If
    End Sub

    Private Sub comboWritingFont2_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles comboWritingFont2.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        If KeyCode = 115 Then KeyCode = 0 : eventArgs.Handled = True

    End Sub

#End Region
#Region "Handles LANGUAGE Tool Bar Control"

    Private Sub comboLanguage_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboLanguage.SelectedIndexChanged
        If IsInitializing Then
            Exit Sub
        End If
        ' Same order as the font handler: initializing, then FalseClick, then empty text, which
        ' refreshes the language control rather than the writing controls.
        If FalseClick > 0 Then Exit Sub
        If Len(comboLanguage.Text) = 0 Then
            UpdateLanguageControl(ActiveDocumentTag)
            Exit Sub
        End If
        ' ComboLanguageClicked gets the list position, not the language name.
        ComboLanguageClicked(comboLanguage.SelectedIndex)
    End Sub

    Private Sub comboLanguage_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboLanguage.Enter
        If bMainFormActivated Then
            Dim strText As String = GetMsg(5523)
            SpeakMessage(strText)
        End If
    End Sub

    Private Sub comboLanguage_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles comboLanguage.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        If KeyCode = 115 Then KeyCode = 0 : eventArgs.Handled = True

    End Sub

#End Region
#Region "Handles LANGUAGE 2 Tool Bar Control"

    Private Sub comboLanguage2_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles comboLanguage2.Layout

    End Sub


    Private Sub comboLanguage2_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboLanguage2.SelectedIndexChanged
        If IsInitializing Then
            Exit Sub
        End If
        If FalseClick > 0 Then Exit Sub
        If Len(comboLanguage2.Text) = 0 Then
            UpdateLanguageControl(ActiveDocumentTag)
            Exit Sub
        End If
        ' Twin of comboLanguage, sharing ComboLanguageClicked.
        ComboLanguageClicked(comboLanguage2.SelectedIndex)
    End Sub

    Private Sub comboLanguage2_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboLanguage2.Enter
        If bMainFormActivated Then
            Dim strText As String = GetMsg(5523)
            SpeakMessage(strText)
        End If
    End Sub

    Private Sub comboLanguage2_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles comboLanguage2.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        If KeyCode = 115 Then KeyCode = 0 : eventArgs.Handled = True

    End Sub

#End Region
#Region "Handles WRITING FONT SIZE Tool Bar Control"

    Private Sub comboWritingFontSize_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboWritingFontSize.SelectedIndexChanged
        If IsInitializing Then
            Exit Sub
        End If

        If Len(comboWritingFontSize.Text) = 0 Then
            If FalseClick = 0 Then UpdateWritingControls(ActiveDocumentTag)
            Exit Sub
        End If
        ' SelectedItem goes through as an Object; under Option Strict Off any conversion to a size
        ' happens inside SelectWritingFontSize.
        SelectWritingFontSize(comboWritingFontSize.SelectedItem)
    End Sub

    Private Sub comboWritingFontSize_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles comboWritingFontSize.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        If KeyCode = 115 Then KeyCode = 0 : eventArgs.Handled = True

    End Sub

#End Region
#Region "Handles WRITING FONT SIZE 2 Tool Bar Control"

    Private Sub comboWritingFontSize2_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboWritingFontSize2.SelectedIndexChanged
        If IsInitializing Then
            Exit Sub
        End If
        If Len(comboWritingFontSize2.Text) = 0 Then
            If FalseClick = 0 Then UpdateWritingControls(ActiveDocumentTag)
            Exit Sub
        End If
        ' Twin of comboWritingFontSize, with the same FalseClick rule on empty text.
        SelectWritingFontSize(comboWritingFontSize2.SelectedItem)
    End Sub

    Private Sub comboWritingFontSize_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboWritingFontSize.Enter
        If bMainFormActivated Then
            ' Message 5797 is spoken on its own, as with the font combos.
            Dim strText As String = GetMsg(5797)
            SpeakMessage(strText)
        End If
    End Sub

    Private Sub comboWritingFontSize2_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboWritingFontSize2.Enter
        If bMainFormActivated Then
            Dim strText As String = GetMsg(5797)
            SpeakMessage(strText)
        End If
    End Sub

    Private Sub comboWritingFontSize2_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles comboWritingFontSize2.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        If KeyCode = 115 Then KeyCode = 0 : eventArgs.Handled = True

    End Sub

#End Region
#Region "Handles ZOOM Tool Bar Control COMBO"
    ' ..................................
    ' These methods handle zoom combo boxes.
    ' ..................................
    Private Sub comboZoom_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboZoom.SelectedIndexChanged
        If IsInitializing Then
            Exit Sub
        End If
        ' Zoom is applied from Text, not SelectedIndex, so one SelectZoom call serves both picked
        ' items and typed values.
        SelectZoom(comboZoom.Text)
    End Sub

    Private Sub comboZoom_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboZoom.Enter
        ' Set before the activation test, so it becomes True whenever the zoom box gets focus,
        ' even before activation completes.
        bZoneEditDontEatKeystrokes = True
        If bMainFormActivated Then
            Dim iDocTag As Short = ActiveDocumentTag()
            ' Under Option Strict Off the Short is tested as a Boolean, so any nonzero tag passes.
            If iDocTag Then
                ' Spoken as message 5813, then the document's current zoom percent, then message
                ' 5184.
                Dim strText As String = GetMsg(5813) & Document(iDocTag).GetCurrentZoomPercent() & GetMsg(5184)
                SpeakMessage(strText)
            End If
        End If
    End Sub

    Private Sub comboZoom_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles comboZoom.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        If KeyCode = 115 Then KeyCode = 0 : eventArgs.Handled = True

    End Sub

    Private Sub comboZoom_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles comboZoom.KeyPress
        ' The Enter key arrives as a carriage return, code 13, the same value as Keys.Enter, so
        ' pressing Enter applies whatever zoom text has been typed.
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = System.Windows.Forms.Keys.Enter Then
            SelectZoom(comboZoom.Text)
        End If

        ' The code is written back to KeyChar, and a code of 0 marks the key handled so no
        ' character is added.
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub comboZoom_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboZoom.Leave
        ' Leaving the box also applies the text, so a typed zoom takes effect without Enter; after
        ' Enter the same text reaches SelectZoom a second time.
        SelectZoom(comboZoom.Text)
    End Sub

#End Region
#Region "Handles ZOOM Tool Bar Control COMBO2"

    Private Sub comboZoom2_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboZoom2.SelectedIndexChanged
        If IsInitializing Then
            Exit Sub
        End If
        SelectZoom(comboZoom2.Text)
    End Sub

    Private Sub comboZoom2_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboZoom2.Enter
        bZoneEditDontEatKeystrokes = True
        If bMainFormActivated Then
            Dim iDocTag As Short = ActiveDocumentTag()
            ' Here only a positive tag counts as an open document.
            If iDocTag > 0 Then
                Dim strText As String = GetMsg(5813) & Document(iDocTag).GetCurrentZoomPercent() & GetMsg(5184)
                SpeakMessage(strText)
            End If
        End If
    End Sub

    Private Sub comboZoom2_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles comboZoom2.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        If KeyCode = 115 Then KeyCode = 0 : eventArgs.Handled = True

    End Sub

    Private Sub comboZoom2_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles comboZoom2.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = System.Windows.Forms.Keys.Enter Then
            SelectZoom(comboZoom2.Text)
        End If

        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub comboZoom2_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboZoom2.Leave
        SelectZoom(comboZoom2.Text)
    End Sub

#End Region
#Region "Handles Thumbnail View"

    ''' <summary>
    ''' Draws the red frame of the part of the page now shown (placed by MoveLineStruct).
    ''' </summary>
    Private Sub imgShrink_Paint(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.PaintEventArgs) Handles imgShrink.Paint
        ' The frame is four separate line structures, each drawn on every repaint at the place
        ' MoveLineStruct last gave it.
        DrawLineStruct(eventArgs.Graphics, lsTNRectTop)
        DrawLineStruct(eventArgs.Graphics, lsTNRectBot)
        DrawLineStruct(eventArgs.Graphics, lsTNRectLeft)
        DrawLineStruct(eventArgs.Graphics, lsTNRectRight)
    End Sub

    Private Sub imgShrink_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles imgShrink.MouseDown
        ' MouseButtons values are bit flags (Left &H100000, Right &H200000, Middle &H400000), so
        ' the division gives 1, 2 or 4, matching the old button codes compared below.
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = eventArgs.X
        Dim Y As Single = eventArgs.Y

        If NoActiveDocument() Then Exit Sub
        ' gReadDocTag is set as a side effect before the visibility check.
        gReadDocTag = ActiveDocumentTag()
        If Not GetImageControlVisible(Document(gReadDocTag).ImageControl) Then Exit Sub

        ' Highlight mode is turned off on any press that passes the document checks, even a right
        ' click or one outside the frame.
        If gInHighlightMode Then
            HighlightModeDisable(gReadDocTag)
        End If
        ' The drag flag is cleared before the hit test, so a press that misses the frame leaves no
        ' drag running.
        gMovingThumbnail = False
        If Button = vbOldSchoolRightButton Then Exit Sub
        ' The hit test uses the left and right lines' X1 as the horizontal span and the left
        ' line's Y1 and Y2 as the vertical span; points on the edges count as inside.
        If X < lsTNRectLeft.X1 Then Exit Sub
        If X > lsTNRectRight.X1 Then Exit Sub
        If Y < lsTNRectLeft.Y1 Then Exit Sub
        If Y > lsTNRectLeft.Y2 Then Exit Sub
        gMovingThumbnail = True
        ' Both frame and pointer start positions are kept, so MouseMove can shift the frame by the
        ' pointer's travel instead of jumping it to the pointer.
        gRectXStart = lsTNRectLeft.X1
        gRectYStart = lsTNRectLeft.Y1
        gThumbXStart = X
        gThumbYStart = Y
        gLastThumbX = X
        gLastThumbY = Y

    End Sub

    Private Sub imgShrink_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles imgShrink.MouseMove
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = eventArgs.X
        Dim Y As Single = eventArgs.Y

        Dim newRectX, newRectY As Integer
        Dim startX, startY As Integer
        Dim bottom, right As Integer

        If Not gMovingThumbnail Then Exit Sub

        If NoActiveDocument() Then Exit Sub
        gReadDocTag = ActiveDocumentTag()
        If Not GetImageControlVisible(Document(gReadDocTag).ImageControl) Then Exit Sub

        ' -1 marks an axis that does not move on this event.
        newRectY = -1
        newRectX = -1
        ' New top-left is the frame start plus pointer travel: gRectXStart 30, gThumbXStart 35 and
        ' X 50 give startX = 30 - (35 - 50) = 45.
        startX = gRectXStart - (gThumbXStart - X)
        startY = gRectYStart - (gThumbYStart - Y)

        ' An axis moves only once the pointer is more than 2 pixels from where that axis last
        ' moved, filtering jitter; gLastThumbX is updated only then.
        If Math.Abs(gLastThumbX - X) > 2 Then
            ' Frame width comes from the top line. If the frame fits, a negative start clamps to
            ' 0; otherwise it is pinned to the right edge less its width and the right line's Wid.
            ' Example: thumbnail 100 wide, frame 40, startX 75 gives 115 > 100, so newRectX = 100
            ' - 40 - Wid.
            If startX + (lsTNRectTop.X2 - lsTNRectTop.X1) <= imgShrink.Width Then
                If startX >= 0 Then
                    newRectX = startX
                Else
                    newRectX = 0
                End If

            Else
                newRectX = imgShrink.Width - (lsTNRectTop.X2 - lsTNRectTop.X1) - lsTNRectRight.Wid
            End If
            gLastThumbX = X

        End If
        If Math.Abs(gLastThumbY - Y) > 2 Then
            ' Same clamp vertically, using the left line's height and the bottom line's Wid.
            If startY + (lsTNRectLeft.Y2 - lsTNRectLeft.Y1) <= imgShrink.Height Then
                If startY >= 0 Then
                    newRectY = startY
                Else
                    newRectY = 0
                End If
            Else
                newRectY = imgShrink.Height - (lsTNRectLeft.Y2 - lsTNRectLeft.Y1) - lsTNRectBot.Wid
            End If
            gLastThumbY = Y
        End If

        ' When only one axis moved, the other keeps the frame's current position from
        ' lsTNRectLeft, so the frame keeps its size and only changes place.
        If newRectY <> -1 Or newRectX <> -1 Then
            If newRectY = -1 Then newRectY = lsTNRectLeft.Y1
            If newRectX = -1 Then newRectX = lsTNRectLeft.X1
            bottom = newRectY + (lsTNRectLeft.Y2 - lsTNRectLeft.Y1)
            right = newRectX + (lsTNRectTop.X2 - lsTNRectTop.X1)

            ' All four lines are set from the same top-left, bottom and right values, keeping the
            ' rectangle closed.
            MoveLineStruct(imgShrink, lsTNRectLeft, newRectX, newRectY, newRectX, bottom)
            MoveLineStruct(imgShrink, lsTNRectRight, right, newRectY, right, bottom)
            MoveLineStruct(imgShrink, lsTNRectTop, newRectX, newRectY, right, newRectY)
            MoveLineStruct(imgShrink, lsTNRectBot, newRectX, bottom, right, bottom)

        End If

    End Sub

    Private Sub imgShrink_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles imgShrink.MouseUp
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = eventArgs.X
        Dim Y As Single = eventArgs.Y

        If Not gMovingThumbnail Then Exit Sub

        If NoActiveDocument() Then Exit Sub
        gReadDocTag = ActiveDocumentTag()
        If Not GetImageControlVisible(Document(gReadDocTag).ImageControl) Then Exit Sub

        gMovingThumbnail = False
        ' The frame's top-left becomes a fraction of the thumbnail size, and the image scrolls to
        ' the same fraction of its scaled size: left 25 on a 100-wide thumbnail is 0.25, and a
        ' scaled width of 2000 gives a horizontal scroll of 500.
        Dim ImageXPercent As Double = CDbl(lsTNRectLeft.X1) / CDbl(imgShrink.Width)
        Dim ImageYPercent As Double = CDbl(lsTNRectLeft.Y1) / CDbl(imgShrink.Height)
        With Document(gReadDocTag)
            SetImageControlXScroll(.ImageControl, CInt(ScaledImageWidth(.ImageControl) * ImageXPercent))
            SetImageControlYScroll(.ImageControl, CInt(ScaledImageHeight(.ImageControl) * ImageYPercent))
        End With

    End Sub


#End Region

#Region "Handles KeyPad Timer"

    Private Sub KeypadTimer_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles KeypadTimer.Tick
        ' Each tick repeats the direction action held in gKeyPadRepeat, so the action keeps going
        ' for as long as the timer runs.
        DirectionKeyAction(gKeyPadRepeat)
        ' Whatever interval the timer started with, ticks after the first come every 100 ms, so
        ' the first delay can differ from the steady repeat.
        KeypadTimer.Interval = 100 ' Rewrite the interval.

    End Sub

#End Region
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>
    Private Sub frmMDI_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated

        ' With Option Compare Text this match ignores case; while this form's name is already
        ' stored in AppActiveForm, activation does nothing.
        If AppActiveForm = Me.Name Then Exit Sub
        AppActiveForm = Me.Name

        Dim msgCode As Short
        Dim T As String

        ' This setup block runs only while bFilesRestored is False; On Error Resume Next lets each
        ' toolbar step fail without stopping the rest.
        If Not bFilesRestored Then
            ' ..................................
            ' Re-enable no matter what.
            ' ..................................
            On Error Resume Next

            ShowToolbars(True)
            EnableToolbarToggles(FeatureLocks.gTTCustTBEnabled)
            InitGUIState()

            ' Errors from the toolbar setup are discarded, so only an error raised while loading
            ' frmInvisibleControls reaches the test below.
            Err.Clear()

            ' gOKToLoadfrmInvis makes that load happen at most once.
            If gOKToLoadfrmInvis = False Then
                gOKToLoadfrmInvis = True
                'Doing a load/unload of a form for Masks...
                frmInvisibleControls.loadForm()
            End If

            ' A load error shows message 5714 with the error number and description, then End
            ' stops the whole program at once.
            If Err.Number Then
                T = "Welnemex 3000"
                msgCode = 5714
                MsgBox(GetMsg(msgCode) & Err.Number & " - " & Err.Description, MsgBoxStyle.Critical, T)
                End
            End If

            strLastSearch = ""

            ' ..................................
            ' Build Language Menus
            ' ..................................
            BuildLanguageMenus()
            CheckReadLanguageMenu()

            CheckServerForcedToolbar()

            CheckServerMessages()

            TweakBackColorButton()

            ' The check-in license feature's visibility follows IsNetLicenseCheckedOut.
            ShowFeature(ButtonFeature.CheckinLicense, IsNetLicenseCheckedOut())

        End If

        ' From here errors go to Err_Handler, which asserts and resumes at the next statement, so
        ' a failing step is skipped rather than ending activation.
        On Error GoTo Err_Handler


        ' ..................................
        ' MDI Form does not seem to be able to contain a MSCOMM control,
        ' therefore, I have opted to put the RS232 Serial Port init code
        ' in the MDIForm_Activate event procedure.
        ' ..................................
        If Not bFilesRestored Then
            MainForm_ActivationOnce()
            ' The tip of the day is handed to a 250 ms timer rather than shown here, so this
            ' handler returns first; the timer exists only when tips are on and no document is
            ' open.
            If gTipOfTheDay And NoActiveDocument() Then
                tmrFinishStartUp = New System.Windows.Forms.Timer
                tmrFinishStartUp.Interval = 250
                tmrFinishStartUp.Enabled = True
            End If
        End If

        ' Language status is refreshed for any reading language other than English.
        If Not LangIsEnglish(gReadingLanguage) Then
            UpdateLanguageStatus(False)
        End If

        ' gStartedFromFirefox is a one-shot flag, cleared before the Mozilla listener starts, so
        ' later activations do not start it again.
        If gStartedFromFirefox Then
            gUsingMozilla = True
            gStartedFromFirefox = False
            Call frmAppIntegration.StartMozillaListener()
            Call frmAppIntegration.AcknowledgeK3000Startup()
        End If

        ' Set last, this turns on the spoken announcements in the Enter handlers; a step that
        ' fails through Err_Handler still resumes down to here.
        bMainFormActivated = True
        Exit Sub

Err_Handler:
        Call OCR.Assert(False, "MDIForm_Activate")
        Resume Next

    End Sub

    ''' <summary>
    ''' Set going by the first activation when the tip of the day is on and no document is open; it
    ''' shows the next tip once, after start-up has finished.
    ''' </summary>
    Private Sub tmrFinishStartUp_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrFinishStartUp.Tick
        ' Disabled before the tip is shown, so the timer fires only once.
        tmrFinishStartUp.Enabled = False
        TipOfTheDay(+1, -1)
    End Sub

    ''' <summary>
    ''' Suspends or resumes background recognition, as the new UI's status-bar button does; the
    ''' button then offers the other action.
    ''' </summary>
    Private Sub tsbCancelResume_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tsbCancelResume.Click
        ' Image and tooltip follow the flag's new value: the Read image with message 2110 while
        ' suspended, the Pause image with message 5834 otherwise.
        OCR.bSuspendRecognition = Not OCR.bSuspendRecognition
        If OCR.bSuspendRecognition Then
            tsbCancelResume.Image = My.Resources.Read
            tsbCancelResume.ToolTipText = GetMsg(2110)
        Else
            tsbCancelResume.Image = My.Resources.Pause
            tsbCancelResume.ToolTipText = GetMsg(5834)
        End If
    End Sub

End Class
