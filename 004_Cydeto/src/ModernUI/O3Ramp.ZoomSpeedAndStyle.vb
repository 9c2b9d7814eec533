Option Strict Off
Option Explicit On

Namespace ModernUI
Partial Public Class O3Ramp

    ''' <summary>The menu bar opened: cut, copy and paste follow the active document.</summary>
    Private Sub MenuActivate()
        CheckEditState(ActiveDocumentTag2())
    End Sub

    ''' <summary>Reading stops before the toolbar set is saved, so the prompt is heard and the set is stable.</summary>
    Private Sub SavingToolbarSet()
        StopIfReading()
    End Sub

    ''' <summary>A toolbar text or combo box lost the focus: keystrokes go back to the zone editor.</summary>
    Private Sub TextOrComboBox_Leave(ByVal sender As Object, ByVal e As EventArgs)
        ZoneEditor.bZoneEditDontEatKeystrokes = False
    End Sub

    ''' <summary>A zoom picked in the list of a top toolbar.</summary>
    Private Sub ZoomLevelComboBox_SelectedValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        If FalseClick > 0 Then Exit Sub
        Dim combo As ComboBox = TryCast(sender, ComboBox)
        If combo Is Nothing OrElse combo.SelectedItem Is Nothing Then Exit Sub
        SelectZoom(CStr(combo.SelectedItem))
    End Sub

    ''' <summary>Applies the zoom typed in the zoom box of the shown top toolbar.</summary>
    Private Sub SetZoomLevel()
        ' Mono moves the focus from this box into a document it brings up before that one is activated, so
        ' the box still holds the zoom of the document the toolbars show; the new one is not given it.
        If theMainForm.ActiveMdiChild IsNot frmChildDoc.LastActivated Then Exit Sub
        For Each toolbar As TopToolbar In theMainForm.TopToolbars
            If Not toolbar.Visible Then Continue For
            SelectZoom(toolbar.ZoomLevelChooser.Text)
            Exit For
        Next
    End Sub

    ''' <summary>Reading speed typed in the words-per-minute box (on leaving it).</summary>
    Private Sub ValidateWPMTextBox()
        SetReadingSpeedFromString(theMainForm.Ribbon.Menu.AudioOptions.WordsPerMinute.WpmTextBox.Text, True)
    End Sub

    ''' <summary>Reading speed typed in the words-per-minute box, taken when Enter is pressed.</summary>
    Private Sub ValidateWPMTextBox(ByVal sender As Object, ByVal e As KeyEventArgs)
        If e.KeyCode <> Keys.Enter Then Exit Sub
        e.SuppressKeyPress = True
        ValidateWPMTextBox()
    End Sub

    ' Bold, italic and underline buttons of the writing toolbar toggle the style of the selection.
    Private Sub SetCharWritingFontBold()
        Dim b, i, u As Boolean
        CurrentWritingFontStyle(b, i, u)
        ChangeFontStyle(Not b, i, u)
    End Sub

    Private Sub SetCharWritingFontItalic()
        Dim b, i, u As Boolean
        CurrentWritingFontStyle(b, i, u)
        ChangeFontStyle(b, Not i, u)
    End Sub

    Private Sub SetCharWritingFontUnderline()
        Dim b, i, u As Boolean
        CurrentWritingFontStyle(b, i, u)
        ChangeFontStyle(b, i, Not u)
    End Sub

    ''' <summary>Style at the selection of the active text document, else the stored writing style.</summary>
    Private Sub CurrentWritingFontStyle(ByRef bBold As Boolean, ByRef bItalic As Boolean, ByRef bUnderline As Boolean)
        bBold = gFontBold : bItalic = gFontItalic : bUnderline = gFontUnderline
        Dim tag As Short = ActiveDocumentTag()
        If tag <= 0 Then Exit Sub
        Try
            With Document(tag)
                If .IsDisplayingText AndAlso .TextBox IsNot Nothing Then
                    bBold = .TextBox.FontBold
                    bItalic = .TextBox.FontItalic
                    bUnderline = .TextBox.FontUnder
                End If
            End With
        Catch ex As Exception
        End Try
    End Sub

End Class
End Namespace
