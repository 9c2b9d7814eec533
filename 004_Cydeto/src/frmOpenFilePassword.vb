Option Strict Off
Option Explicit On

Friend Class frmOpenFilePassword
	Inherits System.Windows.Forms.Form

	Private _filePassword As String
	Public ReadOnly Property FilePassword() As String
		Get
			FilePassword = _filePassword
		End Get
	End Property

	Private initialDialogHeight As Integer
	Private initialButtonTop As Integer

	Private Sub LoadDesignerText()

		_cancelButton.Text = GetMsg(1001) '"&Cancel"

		okButton.Text = GetMsg(1000) '"&OK"

		lblWarn.Text = GetMsg(6941) 'Caution: If you lose your password,' it cannot be recovered. " & _
		'"(Remember that passwords are case sensitive.)")

		InjectBoundsIntoWinForm(Me)
	End Sub
	Public Property UseFilePasswordProperty() As Boolean
		Get
			Return _UseFilePasswordProperty
		End Get
		Set
            _UseFilePasswordProperty = Value
        End Set
	End Property


	Private Sub frmOpenFilePassword_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		On Error Resume Next
		
        txtPassword.Text = String.Empty
		
        If bReEnterPassword Then 
            lblEnterPW.Text = GetMsg(6940) ' "Reenter password to open file:"
            Me.Text = GetMsg(6942) '"Reenter Password" 
            ' TFS 3377 Restore to original 
            Me._cancelButton.Top = initialButtonTop
            Me.okButton.Top = initialButtonTop
            Me.Height = initialDialogHeight
            lblWarn.Visible = True

Else
            lblWarn.Visible = False
            Me.Text = GetMsg(1021) '"Enter Password"
            
            If nPasswordRequest <= 1 Then
                lblEnterPW.Text = GetMsg(6943) '"Enter password to open file:"
            Else
                lblEnterPW.Text = GetMsg(6945) '"Please enter a Password"
            End If
            'TFS 3377 Move the buttons up to be a bit closer
            Dim extraSpace As Integer = lblWarn.Height
            ' Reclaims the hidden warning's space. At designer sizes (warning height 49), buttons
            ' at 120 move to 71.
            Me._cancelButton.Top = initialButtonTop - extraSpace
            Me.okButton.Top = initialButtonTop - extraSpace
            Me.Height = initialDialogHeight - extraSpace
        End If
        ' Any close other than a successful OK, such as the title bar X, leaves this True.
        gUserCancel = True 
	End Sub

	Private Sub frmOpenFilePassword_Activated(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
		On Error Resume Next
		
        txtPassword.Focus()
    End Sub

    Private _UseFilePasswordProperty As Boolean
	Private Sub CancelButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _cancelButton.Click
		' Clears the active document's password so a cancel does not leave an earlier value
		' applied.
		If Not UseFilePasswordProperty Then
			Dim doc As frmChildDoc = Document(fileModule.ActiveDocumentTag())
			If doc IsNot Nothing Then doc.FileOpenPassword = ""
		End If

		DialogResult = Windows.Forms.DialogResult.Cancel
		Close()
	End Sub

	Private Sub OKButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles okButton.Click

		' An empty entry keeps the dialog open, since okButton sets no DialogResult itself.
		If String.IsNullOrEmpty(txtPassword.Text) Then 'jira KUR-3224
			'UPGRADE_WARNING: Couldn't resolve default property of object frmOpenFilePassword.lblEnterPW.Text. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6DA8A3A8-920D-4745-9DC0-6DE7769E79BD"'
			lblEnterPW.Text = GetMsg(6945) '"Please enter a Password"
		Else


			' When True, the password is only held for the caller; otherwise it goes straight to
			' the active document.
			If UseFilePasswordProperty Then
				_filePassword = txtPassword.Text
			Else
				Dim doc As frmChildDoc = Document(fileModule.ActiveDocumentTag())
				If doc IsNot Nothing Then doc.FileOpenPassword = txtPassword.Text
            End If

			gUserCancel = False
			DialogResult = Windows.Forms.DialogResult.OK
			Close()
		End If

    End Sub

    ''' <summary>
    ''' Load resets only the text box, so FilePassword keeps its last value until this is called.
    ''' </summary>
    Public Sub ClearFilePassword()
        _filePassword = String.Empty
    End Sub

    ' Jira K4W-1373
    Public Sub New()
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Reword as needed.
        LoadDesignerText()

        ' Captured once so every Load restores or shrinks from the same base; reading Height in
        ' Load would compound the shrink when the form is reused.
        initialDialogHeight = Me.Height
        initialButtonTop = okButton.Top
    End Sub
End Class
