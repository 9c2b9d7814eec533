' Registration dialog that lets the user pick online or phone activation, or cancel. On load it
' sets its captions from the message table, then decides whether to show itself at all. A network
' client gets a notice and the form closes; a non-demo install gets the already-activated dialog
' instead; otherwise ContinueNTActivation decides. Focusing a button speaks its caption through
' speakButton. The online and phone choices hide this form, run the chosen step, and then close
' it.
Option Strict Off
Option Explicit On
Friend Class frmActivate
	Inherits System.Windows.Forms.Form
	
	Const ERR_NO_DRIVE As Short = 4

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        On Error GoTo ErrHandler

        Me.Close()
        Exit Sub
ErrHandler:
        ' The assertion reports where the error happened. Resume Next then continues after the
        ' failed statement, so the handler still reaches Exit Sub.
        Assert(False, "frmActivate::cmdCancel_Click()")
        Resume Next

    End Sub

    Private Sub cmdCancel_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Enter
        On Error Resume Next

        speakButton(GetMsg(1022))

    End Sub

    Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click

        helpTopic("dboxes/help_menu/db_activate")

    End Sub

    Private Sub cmdHelp_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Enter
        On Error Resume Next

        speakButton(GetMsg(1012))

    End Sub

    Private Sub cmdOnline_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOnline.Click
        On Error GoTo ErrHandler
        ' The form is hidden before DoOnlineReg runs so it does not stay on screen behind that
        ' step. It is closed only after the call returns.
        Me.Hide()
        Call DoOnlineReg(False)
        Me.Close()
        Exit Sub
ErrHandler:
        Assert(False, "frmActivate::cmdOnline_Click()")
        Resume Next
    End Sub

    Private Sub cmdOnline_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOnline.Enter
        On Error Resume Next

        speakButton(GetMsg(1661))

    End Sub

    Private Sub cmdPhone_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPhone.Click
        On Error GoTo ErrHandler
        Me.Hide()
        ' ShowDialog blocks until the phone dialog is dismissed, so Close runs only after the
        ' phone step ends.
        frmActivateByPhone.ShowDialog()
        Me.Close()
        Exit Sub
ErrHandler:
        Assert(False, "frmActivate::cmdPhone_Click()")
        Resume Next
    End Sub

    Private Sub cmdPhone_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPhone.Enter
        On Error Resume Next

        speakButton(GetMsg(1663))

    End Sub

    Private Sub frmActivate_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        On Error Resume Next

        ' Activated fires each time the form regains focus, so the directions are spoken again on
        ' every return to it.
        speakButton(lblDirections.Text)

    End Sub

	Private Sub LoadDesignerText()
		Text = GetMsg(1660) 'Welnemex 3000 Product Registration
		cmdHelp.Text = GetMsg(1002)
		cmdCancel.Text = GetMsg(1001)
		cmdPhone.Text = GetMsg(1652)
		cmdOnline.Text = GetMsg(1651)
		lblCancel.Text = GetMsg(1657)
		lblPhone.Text = GetMsg(1655)
		lblOnline.Text = GetMsg(1656)
		lblDirections.Text = GetMsg(1662)
		InjectBoundsIntoWinForm(Me)
		
		Exit Sub
		
	End Sub
	
    Private Sub frmActivate_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error GoTo ErrHandler
        LoadDesignerText()
        ' The network-client check comes first, so such a client never reaches the demo or
        ' activation checks.
        If (RegistrySaysNetworkClient()) Then
            DALNELIOBox(GetMsg(1664), "", 0, vbOKOnly + vbInformation, False, Me.Handle.ToInt32)
            Me.Close()
        Else
            If (Not IsDemoVersion()) Then
                ' in this case, the user has already activated by the time s/he gets here
                ' and this means that we are frmActivate is being called on a networked
                ' client after the administrator has activated the server; we will display
                ' the appropriate dialog box and then just return
                Me.Hide()
                frmActivatedAlready.ShowDialog()
                Me.Close()
            Else
                ' When ContinueNTActivation returns False, the form closes during Load and the
                ' choices are never offered.
                If (Not ContinueNTActivation()) Then
                    Me.Close()
                Else
                    ' The form is kept above other windows only when it will actually be shown.
                    Me.TopMost = True
                End If
            End If
        End If
        Exit Sub
ErrHandler:
        Assert(False, "frmActivate::Form_Load()")
        Resume Next
    End Sub
End Class
