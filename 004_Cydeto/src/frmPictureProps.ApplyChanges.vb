Option Strict Off
Option Explicit On

Partial Friend Class frmPictureProps

    ''' <summary>Twips of a size typed in the ruler units (inches, or centimetres when gRulerUnits is 1).</summary>
    Friend Shared Function DisplayTextToTwips(ByVal text As String, ByVal rulerUnits As Short) As Integer
        ' Val reads the leading number and stops at the first character it cannot parse. The "0"
        ' prefix makes an empty box give 0. Example: "1.5" gives 1.5 inches, which is 2160 twips.
        Dim inches As Double = Val("0" & Trim(text))
        ' A nonzero rulerUnits means centimetres. Example: "2.54" becomes 1 inch, which is 1440
        ' twips.
        If rulerUnits <> 0 Then inches = inches / 2.54
        Return CInt(Math.Round(inches * 1440))
    End Function

    ''' <summary>
    ''' Baseline descent in pixels for the baseline choice: 0 top, 1 middle (half the height),
    ''' 2 bottom (the whole height); the reverse of the reading in Load.
    ''' </summary>
    Friend Shared Function BaselineDescentPixels(ByVal choice As Integer, ByVal heightTwips As Integer, ByVal twipsPerPixel As Integer) As Integer
        ' A zero or negative ratio falls back to 15 twips per pixel, which also keeps the
        ' divisions below from dividing by zero.
        If twipsPerPixel <= 0 Then twipsPerPixel = 15
        Select Case choice
            ' Adding half a pixel before the integer division rounds to the nearest pixel.
            ' Example: 1000 twips at 15 gives (500 + 7) \ 15 = 33.
            Case 1 : Return (heightTwips \ 2 + twipsPerPixel \ 2) \ twipsPerPixel
            Case 2 : Return (heightTwips + twipsPerPixel \ 2) \ twipsPerPixel
            Case Else : Return 0
        End Select
    End Function

    ''' <summary>Writes the changed size, baseline, frame and caption to the selected picture.</summary>
    Private Sub applyChanges()
        On Error GoTo ErrHandler
        If Not gotPicture Then Exit Sub
        Dim bChanged As Boolean = False
        ' The height is computed once and used for both Height and the baseline descent, so the
        ' descent follows the typed height even when Height itself is unchanged.
        Dim heightTwips As Integer = DisplayTextToTwips(TextBoxHeight.Text, gRulerUnits)
        With SourceTextBox
            ' Each value is compared with the one last applied and then stored, so a second Apply
            ' writes only newer edits. ExtObjParam is set before ExtObjValue in every block.
            If originalHeight <> TextBoxHeight.Text Then
                .ExtObjParam = "Height"
                .ExtObjValue = CStr(heightTwips)
                originalHeight = TextBoxHeight.Text
                bChanged = True
            End If
            If originalWidth <> TextBoxWidth.Text Then
                .ExtObjParam = "Width"
                .ExtObjValue = CStr(DisplayTextToTwips(TextBoxWidth.Text, gRulerUnits))
                originalWidth = TextBoxWidth.Text
                bChanged = True
            End If
            If originalBaseline <> ComboBoxBaseline.SelectedIndex Then
                .ExtObjParam = "Base Line Descent"
                .ExtObjValue = CStr(BaselineDescentPixels(ComboBoxBaseline.SelectedIndex, heightTwips, gTwipsPerPixel))
                originalBaseline = CShort(ComboBoxBaseline.SelectedIndex)
                bChanged = True
            End If
            If originalFrame <> ComboBoxFrame.SelectedIndex Then
                .ExtObjParam = "Frame Type"
                .ExtObjValue = CStr(ComboBoxFrame.SelectedIndex)
                originalFrame = CShort(ComboBoxFrame.SelectedIndex)
                bChanged = True
            End If
        End With
        ' A Nothing caption counts as empty, so an empty box with no caption is not a change.
        If ImageCaptionTextBox.Text <> If(ImageCaption, "") Then
            ImageCaption = ImageCaptionTextBox.Text
            bChanged = True
        End If
        If bChanged Then
            _HasChanges = True
            ' Only a document text box with a positive active tag marks a document dirty.
            If Not _workingWithNonDocumentTextBox AndAlso ActiveDocumentTag() > 0 Then Document(ActiveDocumentTag()).MarkDirty()
        End If
        ApplyButton.Enabled = False
        Exit Sub
ErrHandler:
        Assert(False, "frmPictureProps::applyChanges()")
        ' Execution resumes after the failing line, so one failed write does not stop the
        ' remaining checks.
        Resume Next
    End Sub

End Class
