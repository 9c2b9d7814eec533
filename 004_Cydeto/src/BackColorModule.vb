Option Strict On
Option Explicit On
Option Infer Off

Module BackColorModule

	'Most things to do with changing the BackColor are located here.

	'BackColor changes take place when the user presses the Background Color toolbar button and cycles through eight possible colors.

	'When TroubleShooter says that the Background Color is appropriate for the context (text is onscreen or eye condition is complex), then:
	' A) "Decrease Text" and "Increase Text" Toolbar items from PreferencesMenu are disabled, and
	' B) Background Color Toolbar button gets disabled.

	Private nCurrentBackColor As Short 'Current background color of picture or text

	'Values need to correspond to FontColorSelectionDialog enumerated nBGSelection values, plus an extra value for the image background color
	'So, IF FontColorSelectionDialog changes from 0 to 20 - THEN make IMG_BC_MIN = 21.
	Private Const IMG_BC_MIN As Short = 0
	''' <summary>
	''' Each image index plus 15 gives the matching text value, e.g. IMG_BC_SLATE 5 + 15 = BC_SLATE
	''' 20, so both lists must keep the same order.
	''' </summary>
	Private Const IMG_BC_WHITE As Short = 0
	Private Const IMG_BC_ROSE As Short = 1
	Private Const IMG_BC_PEACH As Short = 2
	Private Const IMG_BC_SKY As Short = 3
	Private Const IMG_BC_GRAY_208 As Short = 4
	Private Const IMG_BC_SLATE As Short = 5
	Private Const IMG_BC_GRANITE As Short = 6
	''' <summary>
	''' Images cycle only through these seven lighter colours and never through the dark ones.
	''' </summary>
	Private Const IMG_BC_MAX As Short = IMG_BC_GRANITE

	'Values need to correspond to FontColorSelectionDialog enumerated nBGSelection values, plus an extra value for the image background color
	'So, IF FontColorSelectionDialog changes from 0 to 20 - THEN make IMG_BC_MIN = 21.
	Private Const BC_MIN As Short = 0
	Private Const BC_BLACK As Short = 0
	Private Const BC_DK_BLUE As Short = 1
	Private Const BC_DK_GREEN As Short = 2
	Private Const BC_DK_CYAN As Short = 3
	Private Const BC_DK_RED As Short = 4
	Private Const BC_DK_MAGENTA As Short = 5
	Private Const BC_DK_YELLOW As Short = 6
	Private Const BC_GRAY As Short = 7
	Private Const BC_DK_GRAY As Short = 8
	Private Const BC_BLUE As Short = 9
	Private Const BC_GREEN As Short = 10
	Private Const BC_CYAN As Short = 11
	Private Const BC_RED As Short = 12
	Private Const BC_MAGENTA As Short = 13
	Private Const BC_YELLOW As Short = 14
	Private Const BC_WHITE As Short = 15
	Private Const BC_ROSE As Short = 16
	Private Const BC_PEACH As Short = 17
	Private Const BC_SKY As Short = 18
	Private Const BC_GRAY_208 As Short = 19
	Private Const BC_SLATE As Short = 20
	Private Const BC_GRANITE As Short = 21
	Private Const BC_MAX As Short = BC_GRANITE

	Public Sub EnableBackColorButton(ByVal bEnabled As Boolean)

		' Every handler in this module asserts and then resumes at the line after the one that
		' failed.
		On Error GoTo ErrorHandler

		' The toolbar is touched only when the MDI parent is the frmMDI type.
		If TypeOf gMDIParent Is frmMDI Then
			EnableToolbarButton(FEATURE.BackgroundColor, bEnabled)
		End If

		Exit Sub

ErrorHandler:
		Assert(False, "BackColorModule::EnableBackColorButton()")
		Resume Next
	End Sub

	Public Sub TweakBackColorButton()
		'Purpose: Sets the Background Color Toolbar Button up for/down from image/text display.

		On Error GoTo ErrorHandler

		Dim nDocTag As Short = ActiveDocumentTag() 'Flag indicating presence of one or more documents that are currently open
		If nDocTag <= 0 Then 'No documents are currently open
			EnableBackColorButton(False)
		Else
			'Get current background color for either image or text
			If Document(nDocTag).IsDisplayingPicture() Then
				' Image colours are kept offset from the text numbering, and ToggleBackColorButton
				' adds 15 before choosing the button face.
				nCurrentBackColor = CType(gImageBackgroundColor - 15, Short) 'BackColor value for images is offset
			Else
				nCurrentBackColor = gBackColor
			End If

			EnableBackColorButton(True)
		End If


		'Update BackColorButton toolbar display
		ToggleBackColorButton(nDocTag, nCurrentBackColor)


		Exit Sub

ErrorHandler:
		Assert(False, "BackColorModule::TweakBackColorButton()")
		Resume Next
	End Sub

	Public Sub BackColorExternalChange(ByVal bText As Boolean, ByVal tempColor As Short)
		On Error GoTo ErrorHandler

		If (bText) Then
			nCurrentBackColor = gBackColor
		Else
			' The image colour is stored without its offset and passed to the button with it.
			nCurrentBackColor = CType(gImageBackgroundColor - 15, Short)
		End If
		SetBackColorButton(If(bText, nCurrentBackColor, CType(nCurrentBackColor + 15, Short)), bText)


		Exit Sub

ErrorHandler:
		Assert(False, "BackColorModule::TweakBackColorButton()")
		Resume Next
	End Sub

	Private Sub ToggleBackColorButton(ByVal nDocTag As Short, ByVal nCurrentColorID As Short)
		'Purpose: Updates the face of the Background Color Toolbar Button based upon the displayed document's color

		On Error GoTo ErrorHandler

		' Document tags start at 1, so any value below 1 means no document is open.
		If nDocTag < 1 Then 'No documents are currently open
			EnableBackColorButton(False)
			Exit Sub
		End If
		EnableBackColorButton(True)

		'BackColor value for images is offset
		'nCurrentColorID will be zero'd
		'make it the 5th position sub-menu.
		Dim nColorID As Short = nCurrentColorID
		If Document(nDocTag).IsDisplayingPicture Then
			' This maps image index 0 to 6 onto BC_WHITE to BC_GRANITE, e.g. IMG_BC_SKY 3 becomes
			' 18.
			nColorID += CType(15, Short)
		End If

		SetBackColorButton(nColorID, Document(nDocTag).IsDisplayingText)


		Exit Sub

ErrorHandler:
		Assert(False, "BackColorModule::ToggleBackColorButton()")
		Resume Next
	End Sub

	Private Sub SetBackColorButton(ByVal nCurrentColor As Short, ByVal bText As Boolean)
		' This is checked before On Error Resume Next so that a missing form exits at once.
		If frmMDI Is Nothing Then
			Exit Sub
		End If

		On Error Resume Next

		Dim sBackColorIND As String = "BackColorWhite"

		With frmMDI

			' The face shows the colour the next press will apply, one step ahead of
			' nCurrentColor. Any value outside 0 to 21 keeps the White default.
			Select Case nCurrentColor
				Case BC_BLACK
					sBackColorIND = "BackColorDkBlue"
				Case BC_DK_BLUE
					sBackColorIND = "BackColorDkGreen"
				Case BC_DK_GREEN
					sBackColorIND = "BackColorDkCyan"
				Case BC_DK_CYAN
					sBackColorIND = "BackColorDkRed"
				Case BC_DK_RED
					sBackColorIND = "BackColorDkMagenta"
				Case BC_DK_MAGENTA
					sBackColorIND = "BackColorDkYellow"
				Case BC_DK_YELLOW
					sBackColorIND = "BackColorGray"
				Case BC_GRAY
					sBackColorIND = "BackColorDkGray"
				Case BC_DK_GRAY
					sBackColorIND = "BackColorBlue"
				Case BC_BLUE
					sBackColorIND = "BackColorGreen"
				Case BC_GREEN
					sBackColorIND = "BackColorCyan"
				Case BC_CYAN
					sBackColorIND = "BackColorRed"
				Case BC_RED
					sBackColorIND = "BackColorMagenta"
				Case BC_MAGENTA
					sBackColorIND = "BackColorYellow"
				Case BC_YELLOW
					sBackColorIND = "BackColorWhite"


				Case BC_WHITE
					sBackColorIND = "BackColorRose"
				Case BC_ROSE
					sBackColorIND = "BackColorPeach"
				Case BC_PEACH
					sBackColorIND = "BackColorSky"
				Case BC_SKY
					sBackColorIND = "BackColorGray208"
				Case BC_GRAY_208
					sBackColorIND = "BackColorSlate"
				Case BC_SLATE
					sBackColorIND = "BackColorGranite"

				Case BC_GRANITE
					' Text wraps from Granite to Black (0). Images wrap to White (15), which
					' matches IMG_BC_MIN plus 15.
					If bText Then
						sBackColorIND = "BackColorBlack"
					Else
						sBackColorIND = "BackColorWhite"
					End If

				Case Else
					'Only offsets should be handled here.

			End Select

			' The same face goes on the large and small versions of both toolbars. A toolbar
			' without the item is skipped.
			Dim tsiCurrentTLBTB0Large As System.Windows.Forms.ToolStripItem = .tlbTB0Large.Items("tlbBackColor")

			If Not tsiCurrentTLBTB0Large Is Nothing Then
				tsiCurrentTLBTB0Large.ImageKey = sBackColorIND
			End If

			Dim tsiCurrentTLBTB0Small As System.Windows.Forms.ToolStripItem = .tlbTB0Small.Items("tlbBackColor")
			If Not tsiCurrentTLBTB0Small Is Nothing Then
				tsiCurrentTLBTB0Small.ImageKey = sBackColorIND
			End If

			Dim tsiCurrentTLBTB1Large As System.Windows.Forms.ToolStripItem = .tlbTB1Large.Items("tlbBackColor")
			If Not tsiCurrentTLBTB1Large Is Nothing Then
				tsiCurrentTLBTB1Large.ImageKey = sBackColorIND
			End If

			Dim tsiCurrentTLBTB1Small As System.Windows.Forms.ToolStripItem = .tlbTB1Small.Items("tlbBackColor")
			If Not tsiCurrentTLBTB1Small Is Nothing Then
				tsiCurrentTLBTB1Small.ImageKey = sBackColorIND
			End If

		End With


	End Sub

	Public Sub CycleBackColor()

		'Purpose: Cycle background color of text or display and set the -menu check appropriately.

		On Error GoTo ErrorHandler

		Dim nDocTag As Short = ActiveDocumentTag() 'Flag indicating presence of one or more documents that are currently open
		If nDocTag < 1 Then 'No documents are currently open
			Exit Sub
		End If

		' nCurrentBackColor is shared by image and text, so it must already hold the value for the
		' active document before it is incremented.
		Dim bImage As Boolean = Document(nDocTag).IsDisplayingPicture()


		'Increment color opply rools.
		' Do not treat images like text.
		' Ommit false colors on image
		' Some geniouss thought reloading the image each time was cool.
		' big fail.

		'Get the new color.
		nCurrentBackColor = CType(nCurrentBackColor + 1, Short)
		If bImage Then
			' Images wrap after index 6 back to 0 and text wraps after 21 back to 0, giving 7 and
			' 22 steps.
			If nCurrentBackColor > IMG_BC_MAX Then
				nCurrentBackColor = BC_MIN
			End If
		Else
			If nCurrentBackColor > BC_MAX Then
				nCurrentBackColor = BC_MIN
			End If
		End If


		'End image stuff.

		'Update BackColorButton toolbar display
		ToggleBackColorButton(nDocTag, nCurrentBackColor)

		'Apply new color
		Dim nDocTagMax As Short = CType(UBound(Document), Short)
		Dim nDocTagTemp As Short
		If bImage Then
			' Only the active picture receives the new colour, adjusted back by 15 into the
			' BC_WHITE to BC_GRANITE range.
			UpdateImageBackgroundColor(CType(nCurrentBackColor + 15, Short))
		Else
			gBackColor = nCurrentBackColor
			SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Colors", "BackgroundColorNumber", CStr(gBackColor))

			' Every open text document shares one background colour. Deleted slots and picture
			' documents are skipped.
			For nDocTagTemp = 1 To nDocTagMax
				If Not (DocState(nDocTagTemp).Deleted) AndAlso Not Document(nDocTagTemp).IsDisplayingPicture() Then
					Document(nDocTagTemp).TextBox.BackColor = ColorTranslator.FromOle(viewerModule.GetColor(nCurrentBackColor))
				End If
			Next nDocTagTemp
		End If


		Exit Sub

ErrorHandler:
		Assert(False, "BackColorModule::CycleBackColor()")
		Resume Next
	End Sub

End Module
