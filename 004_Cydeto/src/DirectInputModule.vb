''' <summary>
''' Turns gamepad buttons and axis moves into viewer actions. When the active document is in
''' thumbnail view, input goes to its ThumbnailManager, and the normal commands are skipped. A
''' button sound plays on both press and release, even in thumbnail view. An axis press runs
''' DirectionKeyAction once, stores the direction in gKeyPadRepeat and starts KeypadTimer; release
''' stops the timer.
''' </summary>
Module DirectInputModule
	Public gKeyPadRepeat As Integer

	Public Sub DirectInputButtonPressed(ByVal nButtonID As Integer, ByVal bPressed As Boolean)
		On Error GoTo ErrorHandler

		Dim nDocTag As Short = ActiveDocumentTag()
		Dim bThumbView As Boolean = False

		If nDocTag > 0 Then
			If Document(nDocTag).bThumbView Then
				' A button 5 press in thumbnail view is not forwarded, so bThumbView stays False
				' and Case 5 below toggles thumbnail view off.
				If nButtonID = 5 And bPressed Then
				Else
					Document(nDocTag).ThumbnailManager.ButtonAction(nButtonID, bPressed)
					bThumbView = True
				End If
			End If
		End If
		Select Case nButtonID
			Case 1
				PlayEventSound("K3KGamePadButton1")
			Case 2
				PlayEventSound("K3KGamePadButton2")
			Case 3
				PlayEventSound("K3KGamePadButton3")
			Case 4
				PlayEventSound("K3KGamePadButton4")
			Case 5
				PlayEventSound("K3KGamePadButton5")
			Case 6
				PlayEventSound("K3KGamePadButton6")
			Case 7
				PlayEventSound("K3KGamePadButton7")
			Case 8
				PlayEventSound("K3KGamePadButton8")
		End Select

		' Commands run only on a press, and only when the thumbnail manager did not take the
		' button.
		If bThumbView = False Then
			If bPressed Then
				With frmMDI

					Select Case nButtonID
						Case 1
							'toggle pause state
							If (.mnuReadStartReading.Enabled = True Or .mnuPauseReading.Enabled = True) Then
								If gTTReadingEnabled Then
									PauseOrResumeReadingCommand()
								End If
							End If
						Case 2
							If (nDocTag > 0) And IsFeatureEnabled(ButtonFeature.NextPage) Then
								PageAhead(nDocTag)
							End If
						Case 3
							If (nDocTag > 0) And IsFeatureEnabled(ButtonFeature.PreviousPage) Then
								PageBack(nDocTag)
							End If
						Case 4
							If IsFeatureEnabled(ButtonFeature.StartScan) Then
								NewScanCommand(-1, -1)
							ElseIf IsFeatureEnabled(ButtonFeature.CancelScan) Then
								CancelScanCommand()
							End If
						Case 5
							If IsFeatureEnabled(ButtonFeature.ThumbnailView) Then
								SetThumbView(Not Document(nDocTag).bThumbView)
								' On leaving thumbnail view, the page is redrawn at the document's
								' stored zoom.
								If Not Document(nDocTag).bThumbView Then
									Document(nDocTag).ZoomDocument(Document(nDocTag).DocZoomPercent, False)
								End If
							End If
						Case 6
							If IsFeatureEnabled(ButtonFeature.GetDefinition) And gTTDictEnabled Then
								LexicalCommand("Definition")
							End If
						Case 7
							SwitchToNextDocument()
						Case 8
					End Select
				End With
			End If
		End If

		Exit Sub
ErrorHandler:
		Assert(False, "DirectInputButtonPressed")
		Resume Next
	End Sub

	Public Sub DirectInputAxisMoved(ByVal nDirection As Integer, ByVal bPressed As Boolean)

		' Only odd directions (1, 3, 5, 7) pass this bit test; even values are ignored on both
		' press and release.
		If nDirection And 1 Then
			If bPressed Then
				DirectionKeyAction(nDirection)
				gKeyPadRepeat = nDirection
				' The first repeat comes 500 ms after the immediate action above.
				frmMDI.KeypadTimer.Interval = 500
				frmMDI.KeypadTimer.Enabled = True
			Else
				frmMDI.KeypadTimer.Enabled = False
			End If
		End If

	End Sub
	Public Sub DirectionKeyAction(ByVal nDirection As Integer)
		Dim nDocTag As Short = ActiveDocumentTag()
		Dim bThumbView As Boolean = False
		On Error GoTo ErrorHandler
		If nDocTag > 0 Then
			If Document(nDocTag).bThumbView Then
				Document(nDocTag).ThumbnailManager.DirectionAction(nDirection, True)
				bThumbView = True
			End If
		End If

		If bThumbView = False Then
			' 3 is north (up), 5 south (down), 7 east (right), 1 west (left).
			If nDirection = 3 Then
				PlayEventSound("K3KGamePadAxisN")
				LeadUpDownArrowKey(True, False, 0)
			ElseIf nDirection = 5 Then
				PlayEventSound("K3KGamePadAxisS")
				LeadUpDownArrowKey(False, False, 0)
			ElseIf nDirection = 7 Then
				PlayEventSound("K3KGamePadAxisE")
				LeadRightArrowKey(0)
			ElseIf nDirection = 1 Then
				PlayEventSound("K3KGamePadAxisW")
				LeadLeftArrowKey(0)
			End If

			' Speech stops after any direction handled outside thumbnail view, even one that
			' matches no branch.
			ttsModule.TTSshutup()
		End If
		Exit Sub
ErrorHandler:
		Assert(False, "DirectionKeyAction")
		Resume Next
	End Sub
End Module
