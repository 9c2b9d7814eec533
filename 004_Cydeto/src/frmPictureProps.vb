''' <summary>
''' Dialog for viewing and editing the height, width, frame and baseline of a picture embedded in an
''' AxATX45 text box, plus an optional caption field. On Load it reads each property by setting
''' ExtObjParam and then reading ExtObjValue, converts twips into the user's ruler units, and
''' records the starting values. Any edit enables Apply. OK and Apply both run sanityCheck, which
''' range-checks only the dimensions that changed, and then call applyChanges. OK then closes the
''' dialog with DialogResult.OK. The flag _isInitializing keeps the change handlers quiet while the
''' designer builds the controls.
''' </summary>
Friend Class frmPictureProps
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' True only when the source text box reported a non-empty "Height". Load uses it to choose
	''' between filling the controls and disabling them.
	''' </summary>
	Private gotPicture As Boolean
	''' <summary>
	''' Starting height and width exactly as displayed. sanityCheck compares the text boxes against
	''' these, so a field left untouched is never re-validated.
	''' </summary>
	Private originalHeight As String
	Private originalWidth As String
	Private originalFrame As Short
	Private originalBaseline As Short
	''' <summary>
	''' 15 twips to 28800 twips is 1/96 inch to 20 inches, since there are 1440 twips per inch.
	''' </summary>
	Private Const minDimension As Short = 15 'value in twips
	Private Const maxDimension As Short = 28800 'value in twips
	
	Dim _isInitializing As Boolean

    Private _workingWithNonDocumentTextBox As Boolean = False
    Private _sourceTextBox As AxATX45Lib.AxATX45 = Nothing
    ''' <summary>
    ''' Setting this marks the dialog as working on a caller-supplied box. If nothing was set, the
    ''' getter falls back to the active document's text box and caches it.
    ''' </summary>
    Public Property SourceTextBox As AxATX45Lib.AxATX45
        Set(ByVal value As AxATX45Lib.AxATX45)
            _sourceTextBox = value
            _workingWithNonDocumentTextBox = True
        End Set
        Get
            If _sourceTextBox Is Nothing Then
                _sourceTextBox = Document(ActiveDocumentTag).TextBox
                _workingWithNonDocumentTextBox = False
            End If
            Return _sourceTextBox
        End Get
    End Property

    Public ReadOnly Property HasChanges As Boolean = False

    Public Property ShowImageCaptionControls As Boolean
    Public Property ImageCaption As String

    Public Sub New()
        _isInitializing = True
        InitializeComponent()
        _isInitializing = False
    End Sub

	''' <summary>
	''' Parses a typed dimension into twips. Inches are multiplied by 1440 (0 ruler units);
	''' otherwise centimetres are multiplied by 1440 / 2.54. Example: "2" cm gives 1133.86, which
	''' CShort rounds to 1134, and that is in range. The "0" prefix turns an empty field into 0,
	''' which fails the minimum. Text that won't parse, or a value too large for Short, raises an
	''' error that jumps to L0 and returns False.
	''' </summary>
	Private Function goodDimension(ByRef intStr As String) As Boolean
		On Error GoTo L0
		
		Dim val As Short
		If gRulerUnits = 0 Then
			val = CShort(CDbl("0" & intStr) * 1440)
		Else
			val = CShort(CDbl("0" & intStr) * 1440 / 2.54)
		End If
		If (val >= minDimension And val <= maxDimension) Then
			goodDimension = True
			Exit Function
		End If
L0: 
		goodDimension = False
	End Function
	
	''' <summary>
	''' Shows the field label followed by the allowed range, converted from twips to inches for
	''' DisplayUnits, with the unit text picked the same way as in goodDimension.
	''' </summary>
	Private Sub ErrorMessage(ByRef lblStr As String)
		Dim minStr As String = DisplayUnits(minDimension / 1440)
		Dim maxStr As String = DisplayUnits(maxDimension / 1440)
		
		Dim unitStr As String
		If gRulerUnits = 0 Then
			unitStr = GetMsg(7602)
		Else
			unitStr = GetMsg(7601)
		End If
		
		DALNELIOBox(lblStr & GetMsg(7603) & minStr & GetMsg(1018) & maxStr & unitStr, "", MB_OK, MB_ICONERROR, False, Handle.ToInt32)
	End Sub
	
	''' <summary>
	''' Stops at the first bad field (height is checked before width) and reports it under that
	''' field's label.
	''' </summary>
	Private Function sanityCheck() As Boolean
		Dim checkStr As String
		'See if that height was in range, if not, alert user
		If originalHeight <> TextBoxHeight.Text Then
			checkStr = TextBoxHeight.Text
			If Not goodDimension(checkStr) Then
				checkStr = LabelHeight.Text
				ErrorMessage(checkStr)
				Return False
			End If
		End If
		
		If originalWidth <> TextBoxWidth.Text Then
			checkStr = TextBoxWidth.Text
			If Not goodDimension(checkStr) Then
				checkStr = LabelWidth.Text
				ErrorMessage(checkStr)
				Return False
			End If
		End If
		Return True
	End Function
	
	Private Sub applyButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ApplyButton.Click
		If Not sanityCheck() Then Exit Sub
		applyChanges()
	End Sub
	
	Private Sub CancelButton_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelButton_Renamed.Click
		Me.Close()
	End Sub
	
	''' <summary>
	''' Returns the default d when the extension value is empty or not a valid Short, so a missing
	''' property never raises an error.
	''' </summary>
	Private Function safeCInt(ByRef intStr As String, ByRef d As Short) As Short
		On Error GoTo L0
		safeCInt = CShort(intStr)
		Exit Function
L0: 
		safeCInt = d
	End Function
	
	''' <summary>
	''' Rounds to the nearest pixel by adding half a pixel before integer division. For example, at
	''' 15 twips per pixel, 100 twips gives (100 + 7) \ 15 = 7.
	''' </summary>
	Private Function twips2pixelX(ByRef t As Short) As Short
		twips2pixelX = (t + gTwipsPerPixel \ 2) \ gTwipsPerPixel
	End Function
	
	Private Function twips2pixelY(ByRef t As Short) As Short
		twips2pixelY = (t + gTwipsPerPixel \ 2) \ gTwipsPerPixel
	End Function
	
	Private Sub ComboBoxBaseline_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxBaseline.Enter
		SpeakButton(StripAmper(ComboBoxBaseline.Text))
	End Sub
	
	Private Sub ComboBoxBaseline_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboBoxBaseline.SelectedIndexChanged
		If _isInitializing Then Exit Sub
		Dim speakThis As String
		
		speakThis = GetMsg(7607) & " " & ComboBoxBaseline.Text
		SpeakButton(speakThis)
		' Apply lights up only when the choice differs from the loaded one. Choosing the original
		' value again does not disable it.
		If originalBaseline <> ComboBoxBaseline.SelectedIndex Then
			ApplyButton.Enabled = True
		End If
	End Sub
	
	Private Sub ComboBoxFrame_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxFrame.Enter
		SpeakButton(StripAmper(ComboBoxFrame.Text))
	End Sub
	
	Private Sub ComboBoxFrame_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboBoxFrame.SelectedIndexChanged
		If _isInitializing Then Exit Sub
		Dim speakThis As String
		
		speakThis = GetMsg(7604) & " " & ComboBoxFrame.Text
		SpeakButton(speakThis)
		If originalFrame <> ComboBoxFrame.SelectedIndex Then
			ApplyButton.Enabled = True
		End If
	End Sub
	
	''' <summary>
	''' Replaces the designer captions with localized messages. Combo entries are overwritten by
	''' index, so the designer must already hold three baseline entries (top, middle, bottom) and
	''' five frame entries.
	''' </summary>
	Private Sub LoadDesignerText()
		Me.Text = GetMsg(7606)
		OKButton.Text = GetMsg(1000)
		CancelButton_Renamed.Text = GetMsg(1001)
		HelpButton_Renamed.Text = GetMsg(1002)
		ApplyButton.Text = GetMsg(1003)
		LabelFrame.Text = GetMsg(7604)
		LabelBaseline.Text = GetMsg(7607)
		LabelWidth.Text = GetMsg(5777)
		LabelHeight.Text = GetMsg(5485)
        ImageCaptionLabel.Text = GetMsg(10663)
		
		ComboBoxBaseline.Items(0) = GetMsg(8464)
		ComboBoxBaseline.Items(1) = GetMsg(7608)
		ComboBoxBaseline.Items(2) = GetMsg(8399)
		
		ComboBoxFrame.Items(0) = GetMsg(7609)
		ComboBoxFrame.Items(1) = GetMsg(7610)
		ComboBoxFrame.Items(2) = GetMsg(7611)
		ComboBoxFrame.Items(3) = GetMsg(7612)
		ComboBoxFrame.Items(4) = GetMsg(7613)
		
		ToolTip1.SetToolTip(OKButton, GetMsg(8249))
		ToolTip1.SetToolTip(CancelButton_Renamed, GetMsg(8408))
		ToolTip1.SetToolTip(HelpButton_Renamed, GetMsg(1012))
		ToolTip1.SetToolTip(ApplyButton, GetMsg(8248))
		
		Call InjectBoundsIntoWinForm(Me)
	End Sub
	
	''' <summary>
	''' Only ever grows the form: it adds 30 pixels of height, moves the four buttons down and
	''' reveals the caption controls. Calling it a second time would shift everything again.
	''' </summary>
	Private Sub SetImageCaptionControlVisibility(show As Boolean)
		If Not show Then
			Return
		End If
		Dim verticalOffset As Integer = 30
		Dim size As New System.Drawing.Size(Me.ClientSize.Width, Me.ClientSize.Height + verticalOffset)
		Me.ClientSize = size
		Dim location As New System.Drawing.Point(Me.OKButton.Location.X, Me.OKButton.Location.Y + verticalOffset)
		Me.OKButton.Location = location
		location = New System.Drawing.Point(Me.CancelButton_Renamed.Location.X, Me.CancelButton_Renamed.Location.Y + verticalOffset)
		Me.CancelButton_Renamed.Location = location
		location = New System.Drawing.Point(Me.HelpButton_Renamed.Location.X, Me.HelpButton_Renamed.Location.Y + verticalOffset)
		Me.HelpButton_Renamed.Location = location
		location = New System.Drawing.Point(Me.ApplyButton.Location.X, Me.ApplyButton.Location.Y + verticalOffset)
		Me.ApplyButton.Location = location
		Me.ImageCaptionLabel.Visible = True
		Me.ImageCaptionLabel.BringToFront()
		Me.ImageCaptionTextBox.Visible = True
		Me.ImageCaptionTextBox.BringToFront()
	End Sub

	Private Sub frmPictureProps_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim val As Short
		Dim bVal As Short
		
		LoadDesignerText()
		
		If gRulerUnits = 0 Then
			LabelHeightUnits.Text = GetMsg(4561)
			LabelWidthUnits.Text = GetMsg(4561)
		Else
			LabelHeightUnits.Text = GetMsg(4560)
			LabelWidthUnits.Text = GetMsg(4560)
		End If

		SetImageCaptionControlVisibility(ShowImageCaptionControls)
		
		' A picture counts as present only when there is an active document, the document itself
		' is not displaying a picture (unless a caller supplied the box), and the box reports a
		' non-empty "Height".
		If NoActiveDocument Then
			'no active image
			gotPicture = False
		Else
			If Not _workingWithNonDocumentTextBox AndAlso Document(ActiveDocumentTag).IsDisplayingPicture Then
				gotPicture = False
			Else
				' Setting ExtObjParam selects which value the next ExtObjValue read returns, so
				' each read must directly follow its parameter name.
				With SourceTextBox
					.ExtObjParam = "Height"
					If Len(.ExtObjValue) <> 0 Then
						gotPicture = True
					Else
						gotPicture = False
					End If
				End With
			End If
		End If
		
		If gotPicture Then
			With SourceTextBox
				' Height falls back to 1000 twips when unreadable, and is shown in ruler units by
				' passing inches (twips / 1440).
				val = safeCInt(.ExtObjValue, 1000)
				originalHeight = DisplayUnits(val / 1440)
				TextBoxHeight.Text = originalHeight
				TextBoxHeight.Enabled = True
				LabelHeight.Enabled = True
				
				.ExtObjParam = "Base Line Descent"
				bVal = safeCInt(.ExtObjValue, 4)
				
				' A descent of 5 or less means top. Otherwise the height is reduced by a fifth and
				' compared with the descent converted from pixels to twips. Example: height 1000
				' becomes 800, and a descent of 60 px at 15 twips per pixel is 900, which is at
				' least 800, so bottom is selected.
				Select Case bVal
					Case Is <= 5
						ComboBoxBaseline.SelectedIndex = 0 'top
					Case Else
						val = val - (val \ 5) 'adjust pixels for blank line
						bVal = bVal * gTwipsPerPixel
						If bVal >= val Then
							ComboBoxBaseline.SelectedIndex = 2 'bottom
						Else
							ComboBoxBaseline.SelectedIndex = 1 'middle
						End If
				End Select
				LabelBaseline.Enabled = True
				originalBaseline = CShort(ComboBoxBaseline.SelectedIndex)
				
				.ExtObjParam = "Width"
				originalWidth = DisplayUnits(safeCInt(.ExtObjValue, 1000) / 1440)
				TextBoxWidth.Text = originalWidth
				TextBoxWidth.Enabled = True
				LabelWidth.Enabled = True
				
				.ExtObjParam = "Frame Type"
				originalFrame = safeCInt(.ExtObjValue, 0)
				' The stored frame type is used directly as the list index, so it must fall within
				' the five frame entries.
				ComboBoxFrame.SelectedIndex = originalFrame
				ComboBoxFrame.Enabled = True
				LabelFrame.Enabled = True
			End With
			Me.ImageCaptionTextBox.Text = Me.ImageCaption
		Else
			' With no picture, the user is told so and every editing control is disabled, though
			' the dialog stays open.
			DALNELIOBox(GetMsg(5463), "", MB_OK, MB_ICONINFORMATION, False, gMDIParent.Handle.ToInt32)
			ComboBoxBaseline.SelectedIndex = 0 'top
			ComboBoxBaseline.Enabled = False
			LabelBaseline.Enabled = False
			TextBoxHeight.Text = ""
			TextBoxHeight.Enabled = False
			LabelHeight.Enabled = False
			TextBoxWidth.Text = ""
			TextBoxWidth.Enabled = False
			LabelWidth.Enabled = False
			ComboBoxFrame.SelectedIndex = 0 'none
			ComboBoxFrame.Enabled = False
			LabelFrame.Enabled = False
			ImageCaptionTextBox.Enabled = False
		End If
		' Filling the controls above fires the TextChanged and SelectedIndexChanged handlers after
		' initialization has ended, which enables Apply. This resets it so the dialog opens with
		' no pending changes.
		ApplyButton.Enabled = False
	End Sub
	
	Private Sub HelpButton_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles HelpButton_Renamed.Click
		HelpTopic("dboxes/edit_menu/db_pict_prefs")
	End Sub
	
	''' <summary>
	''' Identical to Apply except that it also closes the form with an OK result. Failed validation
	''' keeps the dialog open.
	''' </summary>
	Private Sub OKButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OKButton.Click
		If Not sanityCheck() Then Exit Sub
		applyChanges()
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
	End Sub
	
	''' <summary>
	''' Allows only backspace, digits and a single decimal point. InStr is 1-based and
	''' SelectionStart is 0-based, so a period at position p lies inside the selection when
	''' SelectionStart &lt; p &lt;= SelectionStart + SelectionLength. Example: in "1.5" with "1."
	''' selected (start 0, length 2), p = 2 is inside, so typing "." replaces it and is allowed.
	''' </summary>
	Private Function textBoxKeyPressOk(ByVal TextBoxControl As System.Windows.Forms.TextBox, ByRef KeyAscii As Short) As Boolean
		Dim periodPos As Short
		
		If KeyAscii = vbKeyBack Then 'Allow BackSpace
			textBoxKeyPressOk = True
		ElseIf KeyAscii = 46 Then 'Decimal keyed
			'Disallow if "." already is in text box
			'and is not part of the current selection
			
			periodPos = InStr(1, TextBoxControl.Text, ".")
			
			If (periodPos > 0) Then
				If TextBoxControl.SelectionLength = 0 Then
					'Period in text, but text item not selected at all
					textBoxKeyPressOk = False
				Else 'Allow only if the period is in the current selection, which gets replaced
					If (periodPos <= TextBoxControl.SelectionStart) Or (periodPos > TextBoxControl.SelectionStart + TextBoxControl.SelectionLength) Then
						textBoxKeyPressOk = False
					Else
						textBoxKeyPressOk = True
					End If
					
				End If
			Else
				textBoxKeyPressOk = True
			End If
			
		ElseIf KeyAscii < 48 Or KeyAscii > 57 Then 'Allow if in range 0..9
			textBoxKeyPressOk = False
		Else
			textBoxKeyPressOk = True
		End If
	End Function
	
	Private Sub TextBoxHeight_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxHeight.Enter
		SpeakButton(LabelHeight.Text & " " & TextBoxHeight.Text & " " & LabelHeightUnits.Text)
	End Sub
	
	''' <summary>
	''' The guard skips changes made while the designer sets initial text.
	''' </summary>
	Private Sub TextBoxHeight_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextBoxHeight.TextChanged
		If _isInitializing Then Exit Sub
		ApplyButton.Enabled = True
	End Sub
	
	Private Sub TextBoxHeight_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles TextBoxHeight.KeyPress
		' A rejected key is turned into character 0 and marked Handled, so the text box never
		' receives it.
		Dim keyAscii As Short = Asc(eventArgs.KeyChar)
		If Not textBoxKeyPressOk(TextBoxHeight, keyAscii) Then
			keyAscii = 0
			Beep()
		End If
		eventArgs.KeyChar = Chr(keyAscii)
		If (keyAscii = 0) Then eventArgs.Handled = True
	End Sub
	
	Private Sub TextBoxWidth_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxWidth.Enter
		SpeakButton(LabelWidth.Text & " " & TextBoxWidth.Text & " " & LabelWidthUnits.Text)
	End Sub
	
	Private Sub TextBoxWidth_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextBoxWidth.TextChanged
		If _isInitializing Then Exit Sub
		ApplyButton.Enabled = True
	End Sub
	
	Private Sub TextBoxWidth_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles TextBoxWidth.KeyPress
		Dim keyAscii As Short = Asc(eventArgs.KeyChar)
		If Not textBoxKeyPressOk(TextBoxWidth, keyAscii) Then
			keyAscii = 0
			Beep()
		End If
		eventArgs.KeyChar = Chr(keyAscii)
		If (keyAscii = 0) Then eventArgs.Handled = True
	End Sub
	
	Private Sub ApplyButton_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ApplyButton.Enter
		SpeakButton(StripAmper(ApplyButton.Text))
	End Sub
	
	Private Sub CancelButton_Renamed_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CancelButton_Renamed.Enter
		SpeakButton(StripAmper(CancelButton_Renamed.Text))
	End Sub
	
	Private Sub HelpButton_Renamed_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles HelpButton_Renamed.Enter
		SpeakButton(StripAmper(HelpButton_Renamed.Text))
	End Sub
	
	Private Sub OKButton_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles OKButton.Enter
		SpeakButton(StripAmper(OKButton.Text))
	End Sub
End Class
