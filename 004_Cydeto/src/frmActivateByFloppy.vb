' Activates a standalone license from a floppy disk. The install button's handler asks
' frmReg.Gatekeeper for the drive status and checks that the floppy's product is one of three
' accepted names. It also checks that none of those products is already installed and that the
' floppy holds a key. It then moves one key off the floppy, configures the application for that
' product, reports the chosen configuration and closes. Each refusal shows a message through
' GeneralInfoMessage and undoes SetWaiting before returning.
Option Compare Text
Option Strict Off
Option Explicit On
Friend Class frmActivateByFloppy
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Status codes from Gatekeeper.CheckFloppyDriveStatus. Any value not matched by the Select
	''' below, including ERR_SUCCESS, falls into the activation branch.
	''' </summary>
	Private Const ERR_SUCCESS As Short = 0
	Private Const ERR_WRITE_PROTECT As Short = 1
	Private Const ERR_BAD_FLOPPY As Short = 2
	Private Const ERR_EMPTY_DRIVE As Short = 3
	Private Const ERR_NO_DRIVE As Short = 4
	Private Const ERR_FAILURE As Short = 5
	
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		' Errors are asserted and then resumed at the next statement, so this handler never stops
		' on a failure.
		On Error GoTo PROC_ERR
		
		Me.Close()
		
PROC_EXIT: 
		Exit Sub
		
PROC_ERR: 
		Assert(False, "frmActivateByFloppy::cmdCancel_Click()")
		Resume Next
	End Sub
	
	Private Sub cmdCancel_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Enter
        ' Speaks the button's message when it gets focus. Errors are ignored so a speech failure
        ' never disturbs focus handling.
        On Error Resume Next
        SpeakButton(GetMsg(1706))
    End Sub
	
	Private Sub cmdInstall_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdInstall.Click
		On Error GoTo PROC_ERR
		
        ' The wait cursor is set first, so every exit path below must call SetWaiting(False) to
        ' restore it.
        SetWaiting(True)

		Select Case frmReg.Gatekeeper.CheckFloppyDriveStatus
			Case ERR_NO_DRIVE
                GeneralInfoMessage(GetMsg(1715))
                SetWaiting(False)

				Exit Sub
				
			Case ERR_WRITE_PROTECT
                GeneralInfoMessage(GetMsg(1714))
                SetWaiting(False)

				Exit Sub
				
			Case ERR_BAD_FLOPPY
                GeneralInfoMessage(GetMsg(1713))
                SetWaiting(False)

				Exit Sub
				
			Case ERR_EMPTY_DRIVE
                GeneralInfoMessage(GetMsg(1716))
                SetWaiting(False)

				Exit Sub
				
			Case ERR_FAILURE
                GeneralInfoMessage(GetMsg(1707))
                SetWaiting(False)

				Exit Sub
				
			Case Else 'ERR_SUCCESS
                Dim sLicenseID As String
                Dim iCount3000LS, iCount3000CP, iCount3000K As Integer

                sLicenseID = frmReg.Gatekeeper.GetProductName
                ' Rejects any floppy whose product name is not one of the three accepted names.
                ' Under Option Compare Text these comparisons ignore case.
                If Not (sLicenseID = "Welnemex 3000 LearnStation 11.0") And Not (sLicenseID = "Welnemex 3000 Pro 11.0") And Not (sLicenseID = "Welnemex 3000 Pro B/W 11.0") Then
                    GeneralInfoMessage(GetMsg(1712))
                    SetWaiting(False)

                    Exit Sub
                End If

                ' Installed key counts for each accepted product. A nonzero count for any of them
                ' refuses the floppy, even when it is a different product from the one on the
                ' disk.
                iCount3000LS = frmReg.Gatekeeper.GetInstalledKeyCount("Welnemex 3000 LearnStation 11.0")
                iCount3000CP = frmReg.Gatekeeper.GetInstalledKeyCount("Welnemex 3000 Pro 11.0")
                iCount3000K = frmReg.Gatekeeper.GetInstalledKeyCount("Welnemex 3000 Pro B/W 11.0")

                If (iCount3000LS > 0) Or (iCount3000CP > 0) Or (iCount3000K > 0) Then
                    GeneralInfoMessage(GetMsg(1717))
                    SetWaiting(False)
                    Exit Sub
                End If

                ' A key count below 1 means the floppy has no key to transfer.
                If frmReg.Gatekeeper.GetKeyCount < 1 Then
                    GeneralInfoMessage(GetMsg(1711))
                    SetWaiting(False)
                    Exit Sub
                End If

                'Remove the key from the floppy (if present)
                Dim iTakeKeyErr As Integer
                ' Err is cleared and errors are suppressed only around the transfer, so its error
                ' number can be captured in iTakeKeyErr before the normal handler is restored. A
                ' nonzero number stops activation before any configuration is changed.
                Err.Clear()
                On Error Resume Next
                frmReg.Gatekeeper.TakeStandaloneKeyFromFloppy(sLicenseID, 1)
                iTakeKeyErr = Err.Number
                On Error GoTo PROC_ERR
                If iTakeKeyErr <> 0 Then
                    GeneralInfoMessage(GetMsg(1708))
                    SetWaiting(False)
                    Exit Sub
                End If

                Dim sConfigMsg As String
                ' sConfiguration is filled by whichever branch matches. The name check above
                ' ensures one of them does.
                Dim sConfiguration As String : sConfiguration = ""
                'Setup the product as chosen in the installer (redundancy implied).  This will overwrite any settings already made.
                If (sLicenseID = "Welnemex 3000 LearnStation 11.0") Then
                    MakeStandaloneReadStation()
                    sConfiguration = GetMsg(9006)
                ElseIf (sLicenseID = "Welnemex 3000 Pro 11.0") Then
                    MakeStandaloneColorScanStation()
                    sConfiguration = GetMsg(9007)
                ElseIf (sLicenseID = "Welnemex 3000 Pro B/W 11.0") Then
                    MakeStandaloneBWScanStation()
                    sConfiguration = GetMsg(9008)
                End If

                'NeoSpeech products do not have a 2 user limit, so they need to be treated differently.
                'Since we will always be activating the installed product (i.e. there's only one) we can allow neospeech installation here.
                AllowNeoSpeechInstall()

                'finally, set the one-product-only authorization
                SetK3AppStatus(True)

                SetWaiting(False)

                CheckDemoVersion()
                CheckProductID()

                'now take care of getting started properly
                frmTimeLock.TimeLock.Stop()
                'setup the levels
                ProductExpired = False
                ' The GUI is re-initialized after the time lock is stopped and ProductExpired is
                ' cleared. Only the first accepted product name also gets the read-station setup.
                InitGUIState()

                SetFileGUIState(ActiveDocumentTag2, False)

                If (sLicenseID = "Welnemex 3000 LearnStation 11.0") Then
                    StateModule.SetUpReadStation()
                End If

                'Added BTS 3298 to clear deactivation keys when the product is activated from floppy
                SaveToNamedPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Installed", "CustomerServiceCode", "", SpecialFolder.gCommonSettingsFile)
                ' Both stored codes under the installed-product key are blanked in the common
                ' settings file whenever activation reaches this point.
                SaveToNamedPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Installed", "ActivationCode", "", SpecialFolder.gCommonSettingsFile)

                '----------------------------
                ' Hide form and inform user
                '----------------------------
                Hide()

                ' reset the nag flag
                SetNoNagValue(False)

                ' The success text is formatted with the configuration chosen above and shown
                ' after the form is hidden. The form is then closed.
                sConfigMsg = String.Format(GetMsg(10158), sConfiguration)
                DALNELIOBox(sConfigMsg, "", 0, 64, False, Me.Handle.ToInt32)

                Close()
        End Select
	
PROC_EXIT: 
		Exit Sub
		
PROC_ERR: 
		' Resume Next continues after any failing statement, so an unexpected error in the
		' activation steps lets the remaining steps run.
		Assert(False, "frmActivateByFloppy::cmdInstall_Click()")
		Resume Next
	End Sub
	
	Private Sub GeneralInfoMessage(ByVal sMessageText As String)
		On Error GoTo PROC_ERR
		
		TopMost = False
        ' TopMost is cleared while the modal box is shown and set again afterward, so the form
        ' does not stay above its own message.
        DALNELIOBox(sMessageText, "", 0, 64, False, Me.Handle.ToInt32)
        TopMost = True
		
PROC_EXIT: 
		Exit Sub
		
PROC_ERR: 
		Assert(False, "frmActivateByFloppy::GeneralInfoMessage()")
		Resume Next
	End Sub
	
	Private Sub cmdInstall_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdInstall.Enter
        On Error Resume Next
        SpeakButton(GetMsg(1704))
    End Sub
	
    Private Sub frmActivateByFloppy_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
        On Error Resume Next
        SpeakButton(lblInstall.Text)
	End Sub
	
	''' <summary>
	''' Fills every caption from the message table, then hands the form to
	''' VBLMPosition.RepositionControls once all text is in place.
	''' </summary>
	Private Sub LoadDesignerText()
		Text = GetMsg(1709)
		cmdCancel.Text = GetMsg(1001) '&Cancel
		cmdInstall.Text = GetMsg(1703) 'Activate Product"
		lblCancel.Text = GetMsg(1701) '     To exit without making any changes, ..."
		lblUninstall.Text = GetMsg(1700) '     If you would like to return your ...
		lblInstall.Text = GetMsg(1702) '     If you have purchased Cydeto, ...
		
        'VBLMPosition can fix labels too
        VBLMPosition.RepositionControls(Me)
    End Sub

    Private Sub frmActivateByFloppy_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Load
        On Error GoTo PROC_ERR

        TTSshutup()

        ' The install button is enabled here only for demo versions. Otherwise it keeps whatever
        ' state the designer gave it.
        If IsDemoVersion() Then cmdInstall.Enabled = True

        TopMost = True
PROC_EXIT:
        Exit Sub

PROC_ERR:
        Assert(False, "frmActivateByFloppy::Form_Load()")
        Resume Next
    End Sub
	
	''' <summary>
	''' Applies one cursor to the form and to each control in Me.Controls. Controls nested inside
	''' containers are not visited. Errors are ignored, so a failing control does not stop the loop.
	''' </summary>
	Private Sub SetWaiting(ByVal bWaiting As Boolean)
		On Error Resume Next
		Dim value As System.Windows.Forms.Cursor
		Dim iIndex As Short
		value = System.Windows.Forms.Cursors.Default
		If bWaiting Then
			value = System.Windows.Forms.Cursors.WaitCursor
		End If
		Me.Cursor = value
		For iIndex = 0 To Me.Controls.Count - 1
			Me.Controls.Item(iIndex).Cursor = value
		Next iIndex
	End Sub
	
    Private Sub frmActivateByFloppy_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        On Error GoTo PROC_ERR

        ' The form is hidden on close, with errors asserted and resumed like the other handlers.
        Hide()

PROC_EXIT:
        Exit Sub

PROC_ERR:
        Assert(False, "frmActivateByFloppy::Form_Unload()")
        Resume Next
    End Sub
End Class
