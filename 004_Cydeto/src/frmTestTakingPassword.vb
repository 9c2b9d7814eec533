Option Strict Off
Option Explicit On
Friend Class frmTestTakingPassword
	Inherits System.Windows.Forms.Form

	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		
		
		'   Set the CANCEL return flag (gValidTTPasswordEntered = false)
		gValidTTPasswordEntered = False
		
		Close()
		
	End Sub
	
	
	Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
		
		On Error GoTo DbErr
		
		If gSetPasswordDialog = True Then
		    HelpTopic("dboxes/tools_menu/db_lock_create_psswd")
			
		Else
		    HelpTopic("dboxes/tools_menu/db_lock_enter_passwd")
		End If
		Exit Sub
		
DbErr: 
		Assert(False, "frmTestTakingPassword::cmdHelp_Click()")
		' Continues after the failing HelpTopic call and reaches Exit Sub.
		Resume Next
		
	End Sub
	
	
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click


        ' In check mode no comparison is done here. Whatever was typed, even an empty string, is
        ' handed back through the globals below.
        If gSetPasswordDialog <> True Then
            'In dialog is for entering password*********************************
        Else
            'In dialog is for setting password**********************************
            If txtConfirm.Text <> txtPassword.Text Then

                ' On a mismatch the globals are left untouched and the form stays open, so the
                ' user can retype the confirmation.
                dalnelioBox(GetMsg(8364), "", 0, 16, False, Me.Handle.ToInt32())
                ' If setting focus fails, no error is raised.
                On Error Resume Next
                txtConfirm.Focus()
                Exit Sub
            End If
        End If


        '   Set the pertinent globals and close the form
        gValidTTPasswordEntered = True
        ' Both boxes have MaxLength 10, so typed text is at most 10 characters.
        gValidTTPasswordText = txtPassword.Text

        Close()

    End Sub


    '****************************************************************************************************
    '   SUB:    LoadDesignerText
    '   PURPOSE: Loads the localized texts of the controls
    '****************************************************************************************************
    Private Sub LoadDesignerText()

        cmdHelp.Text = GetMsg(1002)
        cmdCancel.Text = GetMsg(1001)
        cmdOK.Text = GetMsg(1000)
        lblConfirm.Text = GetMsg(8360)
        lblPassword.Text = GetMsg(7530)

        InjectBoundsIntoWinForm(Me)

    End Sub


    '*********************************************************************************************************************
    '   SUB:    frmTestTakingPassword_Load
    '   PURPOSE: Prepares the form for setting or for checking the password
    '*********************************************************************************************************************

    Private Sub frmTestTakingPassword_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        LoadDesignerText()


        '   Inititally set the inputs to blank strings
        txtPassword.Text = ""
        ' Cleared on every load so a reused instance never shows an earlier entry.
        txtConfirm.Text = ""

        ' gSetPasswordDialog must be set before the form is shown, because Load reads it to choose
        ' the layout.
        If gSetPasswordDialog = False Then

            '       If we are are not in SET mode (we are in check mode) *****************************************

            '       Set the form caption appropriately
            Me.Text = GetMsg(8363)


            lblConfirm.Visible = False
            txtConfirm.Visible = False

            ' Check mode hides the confirm row, moves the buttons up from 104 to 64 and shrinks
            ' the form from 187 to 136.
            cmdOK.Top = 64
            cmdCancel.Top = 64
            cmdHelp.Top = 64
            Me.Height = 136
        Else


            Me.Text = GetMsg(8362)


            lblConfirm.Visible = True
            txtConfirm.Visible = True

            cmdOK.Top = 104
            cmdCancel.Top = 104
            cmdHelp.Top = 104
            Me.Height = 187
        End If


    End Sub
End Class
