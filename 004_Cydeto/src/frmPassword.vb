Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports K2MultilingualString
Imports K2Contracts
Partial Friend Class frmPassword
    Inherits System.Windows.Forms.Form

    Private boolIgnoreChange As Boolean
    Private boolFirstTime As Boolean

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        ' A value of "2" means cancel. The user name and password are left as they were.
        gPassReturn = CStr(2)
        Me.Close()
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        ' The entered values are copied out only on OK.
        gPassReturn = CStr(1)
        gPassPassword = txtPassword.Text
        gPassUserID = txtUserName.Text
        Me.Close()
    End Sub
    
    Private Sub LoadDesignerText()
        cmdCancel.Text = GetMsg(1001)        '*&Cancel&* "
        cmdOK.Text = GetMsg(1000)         '*&OK&* "
        lblPassword.Text = GetMsg(LOGIN_PASSWORD_AND) '7530: *&Password:&*
        lblUserName.Text = GetMsg(LOGIN_USERNAME_AND) '7531:  *&Username:&*
        InjectBoundsIntoWinForm(Me)
    End Sub

    Private Sub frmPassword_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Load
        LoadDesignerText()
        Me.Text = InsertAtWildCard(GetMsg(7532), gPassSite)           '*Download Login for *
        If gPassOptional Then
            ' Only the first nine characters of the site name are compared. The Bookshare message
            ' has no site filled in.
            If VB.Left(gPassSite, 9) = "Bookshare" Then
                lblAccount.Text = GetMsg(LOGIN_INFO_DONT_SAVE_BOOKSHARE) '7534: * You must have previously created an account with [KEY1] in order to download this material. *
            Else
                lblAccount.Text = InsertAtWildCard(GetMsg(7533), gPassSite)      '*You must have provided information on a previous download in order to get download material.  Download without account acknowledgement.*
            End If
        Else
            ' Applied twice because the message names the site in two places.
            lblAccount.Text = InsertAtWildCard(InsertAtWildCard(GetMsg(7535), gPassSite), gPassSite)      '*You must have previously created an account with * in order to download this material.  If you do not already have an account with * you will be unable to download the requested material.*
        End If
        boolIgnoreChange = True
        boolFirstTime = True
        txtUserName.Text = gPassUserID
        txtPassword.Text = gPassPassword
        ' In password-only mode the user name field is hidden but still holds gPassUserID, and OK
        ' returns it.
        lblUserName.Visible = Not gPassPWOnly
        lblUserName.Enabled = Not gPassPWOnly
        txtUserName.Visible = Not gPassPWOnly
        txtUserName.Enabled = Not gPassPWOnly
        ' Preset to cancel so that closing the window any other way than OK counts as cancel.
        gPassReturn = CStr(2)
        boolIgnoreChange = False

    End Sub
End Class
