Option Strict Off
Option Explicit On

Namespace ModernUI
Partial Public Class O3Ramp

    ' The button of a type on the shown left toolbar (else on the first toolbar that has one). The
    ' colour and highlighter events carry no sender, so the choice is read from this button.
    Private Function ShownLeftToolbarButton(ByVal type As modToolButtons.ToolbarButtonType) As ModernControls.ImageButton
        Dim found As ModernControls.ImageButton = Nothing
        For Each toolbar As LeftToolbar In theMainForm.LeftToolbars
            Dim button As ModernControls.ImageButton = toolbar.GetImageButton(type)
            If button Is Nothing Then Continue For
            If toolbar.Visible Then Return button
            If found Is Nothing Then found = button
        Next
        Return found
    End Function

    Private Sub KNotesSelection_Activated()
        Dim button As HighlighterButton = TryCast(ShownLeftToolbarButton(modToolButtons.ToolbarButtonType.Highlights), HighlighterButton)
        If button IsNot Nothing Then activateHighlight(button.SelectedType)
    End Sub

    Private Sub foreColor_ChangeTextColor()
        Dim button As ChangeTextColorButton = TryCast(ShownLeftToolbarButton(modToolButtons.ToolbarButtonType.ChangeTextColor), ChangeTextColorButton)
        If button IsNot Nothing Then changeTextColor(button.SelectedType)
    End Sub

    Private Sub backColor_ChangeBackgroundColor()
        Dim button As ChangeBackgroundColorButton = TryCast(ShownLeftToolbarButton(modToolButtons.ToolbarButtonType.ChangeBackgroundColor), ChangeBackgroundColorButton)
        If button IsNot Nothing Then changeBackgroundColor(button.SelectedType)
    End Sub

    Private Sub FontFamilyComboBox_SelectedValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        If FalseClick > 0 Then Exit Sub
        Dim combo As ComboBox = TryCast(sender, ComboBox)
        If combo Is Nothing OrElse combo.SelectedItem Is Nothing Then Exit Sub
        SelectWritingFontFamily(CStr(combo.SelectedItem))
    End Sub

    Private Sub FontSizeComboBox_SelectedValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        If FalseClick > 0 Then Exit Sub
        Dim combo As ComboBox = TryCast(sender, ComboBox)
        If combo Is Nothing OrElse combo.SelectedItem Is Nothing Then Exit Sub
        SelectWritingFontSize(combo.SelectedItem)
    End Sub

    Private Sub EditOrCreateZones()
        ShowZoneEditor()
    End Sub

    Private Sub EditOrCreateHeaderFooter()
        ShowHeaderFooterEditor()
    End Sub

    ''' <summary>Goes to the page typed in the page box of the shown top toolbar; other text is ignored.</summary>
    Private Sub GoToThisPage()
        Dim tag As Short = ActiveDocumentTag()
        ' As with the zoom box (SetZoomLevel), the box may still hold the page of the document shown before.
        If tag <= 0 OrElse Document(tag) IsNot frmChildDoc.LastActivated Then Exit Sub
        For Each toolbar As TopToolbar In theMainForm.TopToolbars
            If Not toolbar.Visible Then Continue For
            Dim nPage As Integer
            If Integer.TryParse(Trim(toolbar.PageTextBox.Text), nPage) AndAlso nPage > 0 AndAlso nPage <= Short.MaxValue Then
                GoToPage(tag, CShort(nPage))
            End If
            Exit For
        Next
    End Sub

    ''' <summary>After a left toolbar is saved, the whole set is stored under its current name.</summary>
    Private Sub FinishSavingToolbarSet()
        ModernToolbarSet.SaveCurrentToolbarSet(theMainForm)
    End Sub

    Private Sub LoadToolbarSet(ByVal toolbar As LeftToolbar)
        ModernToolbarSet.PromptUserToLoadToolbarSet(theMainForm)
    End Sub

    ''' <summary>The enabled ribbon tabs are part of the toolbar set, so a change is saved with it.</summary>
    Private Sub ChangeUIMode(ByVal modes As Object)
        ModernToolbarSet.SaveCurrentToolbarSet(theMainForm)
    End Sub

    ''' <summary>Shows the find bar with the cursor in its text field (needs an open document).</summary>
    Private Sub EditFindText()
        If ActiveDocumentTag() <= 0 Then Exit Sub
        theMainForm.FindBar.Visible = True
        theMainForm.FindBar.TextField.Focus()
        theMainForm.FindBar.TextField.SelectAll()
    End Sub

    ' Image fill colours are QBColor numbers 0-15, as in the image context menu.
    Private Sub ImageFillBlack()
        theBridge.SetImageFillColor(0)
    End Sub
    Private Sub ImageFillDarkBlue()
        theBridge.SetImageFillColor(1)
    End Sub
    Private Sub ImageFillTeal()
        theBridge.SetImageFillColor(3)
    End Sub
    Private Sub ImageFillDarkRed()
        theBridge.SetImageFillColor(4)
    End Sub
    Private Sub ImageFillDarkPurple()
        theBridge.SetImageFillColor(5)
    End Sub
    Private Sub ImageFillDarkYellow()
        theBridge.SetImageFillColor(6)
    End Sub
    Private Sub ImageFillGray()
        theBridge.SetImageFillColor(7)
    End Sub
    Private Sub ImageFillDarkGray()
        theBridge.SetImageFillColor(8)
    End Sub
    Private Sub ImageFillBlue()
        theBridge.SetImageFillColor(9)
    End Sub
    Private Sub ImageFillGreen()
        theBridge.SetImageFillColor(10)
    End Sub
    Private Sub ImageFillLightBlue()
        theBridge.SetImageFillColor(11)
    End Sub
    Private Sub ImageFillRed()
        theBridge.SetImageFillColor(12)
    End Sub
    Private Sub ImageFillPink()
        theBridge.SetImageFillColor(13)
    End Sub
    Private Sub ImageFillYellow()
        theBridge.SetImageFillColor(14)
    End Sub
    Private Sub ImageFillWhite()
        theBridge.SetImageFillColor(15)
    End Sub

End Class
End Namespace
