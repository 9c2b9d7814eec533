Option Strict Off
Option Explicit On
''' <summary>
''' Asked by the online reference control when a reference site wants a login: user name and
''' password for the site, or Cancel.
''' </summary>
Friend Class frmOnlineReferenceLogin
    Inherits System.Windows.Forms.Form

    Private m_SiteName As String = ""

    ''' <summary>
    ''' Shows the login for the site. userName comes in as the name last used and goes back with
    ''' what was typed, as does password; Cancel is True when the user cancelled.
    ''' </summary>
    Public Sub RequestLogin(ByVal siteName As String, ByRef userName As String, ByRef password As String, ByRef Cancel As Boolean)
        m_SiteName = If(siteName, "")
        txtUserName.Text = If(userName, "")
        txtPassword.Text = ""
        If Me.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            userName = txtUserName.Text
            password = txtPassword.Text
            Cancel = False
        Else
            Cancel = True
        End If
    End Sub

    Private Sub LoadDesignerText()
        Text = InsertAtWildCard(GetMsg(11536), m_SiteName)
        lblUserName.Text = GetMsg(7531)
        lblPassword.Text = GetMsg(7530)
        cmdOK.Text = GetMsg(1000)
        cmdCancel.Text = GetMsg(1001)
        InjectBoundsIntoWinForm(Me)
    End Sub

    Private Sub frmOnlineReferenceLogin_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        LoadDesignerText()
        If txtUserName.Text = "" Then txtUserName.Select() Else txtPassword.Select()
    End Sub

    Private Sub frmOnlineReferenceLogin_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        On Error Resume Next
        SpeakButton(Text)
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
