' Shows a logon dialog that takes a web-license username and password and logs in through
' KWSLogin. The credentials are either typed into the text boxes or taken from a KWSUser picked in
' comboNames. On success the form logs off the current user, stores the name in the global
' user-name variables, clears gUserCancel and closes, while Cancel sets gUserCancel instead. The
' "Don't have?" label toggles a help area that grows the form by nExtraHeight and shows
' comboOptions, and the selected index there changes what OK does. bNeedHelp records whether that
' area is open, so growing and shrinking stay paired.
Option Compare Text
Option Strict Off
Option Explicit On

Imports KWSClasses

Friend Class frmWebLicLogon
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Set on Load and cleared on the first Activated, so focus moves to the username box only
	''' once.
	''' </summary>
	Dim bFirstActivation As Boolean
	Dim bNeedHelp As Boolean = False
	''' <summary>
	''' When True, OK reads credentials from comboNames instead of the text boxes; nothing in this
	''' form sets it True.
	''' </summary>
	Dim bUsingClassList As Boolean = False
	''' <summary>
	''' Pixels added to the form height when the help area opens and removed again by
	''' CloseExtraHeight.
	''' </summary>
	Dim nExtraHeight As Integer = 70

	Private Sub frmWebLicLogon_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
		On Error Resume Next


		If bFirstActivation = True Then
			bFirstActivation = False
			txtUserName.Focus()
		End If
	End Sub

	Private Sub cmdUserNameCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdUserNameCancel.Click
		' Lets the caller tell a cancelled logon from a successful one, which sets this False
		' before closing.
		gUserCancel = True

		Me.Close()
	End Sub

	Private Sub cmdUserNameOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdUserNameOK.Click
		On Error GoTo Error_Renamed

		SetNotTopmost()

		Dim sName As String = ""
		Dim sPassword As String = ""

		If bUsingClassList Then
			If comboNames.SelectedIndex >= 0 Then
				Dim kwsuTemp As KWSUser = comboNames.SelectedItem
				sName = kwsuTemp.Login
				sPassword = kwsuTemp.Password
			Else
				DALNELIOBox("Error: Invalid username or password", "", 0, 64, False, 0)
			End If
		Else
			sName = Trim(txtUserName.Text)
			sPassword = Trim(txtPwd.Text)
		End If
		' With help open and option 2 chosen, the first OK on empty fields lets
		' HaveGuestCredentials fill both boxes and closes the area, so a second OK logs in
		' normally.
		If (sName = "" Or sPassword = "") Then
			If (bNeedHelp = False) Then
				Call DALNELIOBox("Error: Invalid username or password", "", 0, 64, False, 0)
			Else
				Select Case comboOptions.SelectedIndex
					Case 0
						DALNELIOBox(GetMsg(7544), "", 0, 64, False, 0)
					Case 1
						DALNELIOBox(GetMsg(7545), "", 0, 64, False, 0)
						' Closing the area resets bNeedHelp, so the next OK takes the ordinary
						' login path.
						CloseExtraHeight()
					Case 2
						If HaveGuestCredentials() = False Then
							DALNELIOBox(GetMsg(7546), "", 0, 64, False, 0)
						End If
						CloseExtraHeight()
					Case Else
						Call DALNELIOBox("Error: Invalid username or password", "", 0, 64, False, 0)
				End Select
			End If

			txtUserName.Focus()
			Exit Sub
		End If

		Cursor.Current = Cursors.WaitCursor

		' Options 0 and 1 exit before the scan login below. Option 2, no selection, or a failed
		' option 0 login falls through to it.
		If bNeedHelp = True Then
			Select Case comboOptions.SelectedIndex
				Case 0 'Need to register
					SetWebLicType("read")

					' A successful login here always exits, either clearing the fields for a
					' student or switching to user selection, so the global user name is never set
					' on this path.
					If KWSLogin(sName, sPassword, -1) Then
						If KWSIsStudent Then
							DALNELIOBox(GetMsg(7548), "", 0, 64, False, 0)
							txtUserName.Clear()
							txtPwd.Clear()
						Else
							CloseExtraHeight()
							SetUpSelectUser()
						End If

						Exit Sub
					End If
				Case 1 'School computer
					DALNELIOBox(GetMsg(7545), "", 0, 64, False, 0)
					txtUserName.Clear()
					txtPwd.Clear()
					CloseExtraHeight()
					Exit Sub
				Case 2

			End Select

		End If

		' Client type and license type are set before the second KWSLogin, so that login is made
		' as "scan".
		SetNetClientType(NetClientType.ncScanImage)

		SetWebLicType("scan")

		If KWSLogin(sName, sPassword, -1) Then
			' The current user is logged off before the globals are overwritten with the new name.
			LogoffCurrentUser()
			sWebLicUsername = sName
			gUserName = sWebLicUsername
            gDisplayUserName = gUserName
            gUserCancel = False
			Me.Close()
		End If

		Exit Sub
' Any runtime error is reported through Assert, and execution resumes at the statement after the
' one that failed.
Error_Renamed: 
		Assert(False, "cmdUserNameOK_Click")

		Resume Next
	End Sub

	''' <summary>
	''' Reverses the growth done in lblDontHave_Click. Call it only while the area is open, or the
	''' form shrinks by nExtraHeight twice.
	''' </summary>
	Private Sub CloseExtraHeight()
		Me.Height = Me.Height - nExtraHeight
		lblOptions.Visible = False
		comboOptions.SelectedIndex = -1
		comboOptions.Visible = False
		bNeedHelp = False
	End Sub

	''' <summary>
	''' Replaces the logon labels with selection text, hides the text boxes and the label, empties
	''' comboClasses and calls WebLicCheckIn under a wait cursor.
	''' </summary>
	Private Function SetUpSelectUser() As Boolean

		Application.UseWaitCursor = True

		lblUserName.Text = GetMsg(7547)

		lblPwd.Text = GetMsg(8429)

		txtUserName.Visible = False
		txtPwd.Visible = False
		lblDontHave.Visible = False

		comboClasses.Items.Clear()

		WebLicCheckIn()


		Application.UseWaitCursor = False
	End Function

	Private Sub LoadDesignerText()

        cmdUserNameCancel.Text = GetMsg(1001) 'CANCEL
        cmdUserNameOK.Text = GetMsg(1000) 'OK
        lblUserName.Text = GetMsg(7531) 'Username:
        lblPwd.Text = GetMsg(7530) 'Password:
        lblDontHave.Text = GetMsg(7540) 'Don't have?

        lblOptions.Text = GetMsg(7148) 'Options
        lblOptions.Visible = False

        cmdUserNameCancel.Size = New System.Drawing.Size(100, 37)

        InjectBoundsIntoWinForm(Me)
    End Sub

	Private Sub frmWebLicLogon_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
		Cursor.Current = Cursors.Arrow
	End Sub

	Private Sub frmWebLicLogon_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

		On Error Resume Next
		LoadDesignerText()

		bFirstActivation = True
		txtUserName.Text = ""
		txtPwd.Text = ""

		Me.Text = GetMsg(1485) 'Welcome to Welnemex 3000

		' Reparenting onto Image1 with a transparent back colour lets the labels show the
		' CadetBlue fill painted by Image1_Paint.
		lblUserName.Parent = Image1
		lblUserName.BackColor = System.Drawing.Color.Transparent
		lblPwd.Parent = Image1
		lblPwd.BackColor = System.Drawing.Color.Transparent
		lblDontHave.Parent = Image1
		lblDontHave.BackColor = System.Drawing.Color.Transparent

		lblOptions.Parent = Image1
		lblOptions.BackColor = System.Drawing.Color.Transparent

		lblDontHave.Visible = False

		' Base layout puts the buttons at 180 with a form height of 270; the help area adds
		' nExtraHeight on top of this.
		cmdUserNameOK.Top = 180
		cmdUserNameCancel.Top = 180
		Me.Height = 270
		With comboOptions
			.Visible = False
            ' Order matters, because the OK handler treats these items by index 0, 1 and 2.
            .Items.Add(GetMsg(7541))
            .Items.Add(GetMsg(7542))
            .Items.Add(GetMsg(7543))
		End With

		SetTopmost()
	End Sub

	Sub SetTopmost()
		TopMost = True
	End Sub

	Sub SetNotTopmost()
		TopMost = False
	End Sub

	Private Sub Image1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Image1.Paint
		e.Graphics.Clip = New Region(Image1.ClientRectangle)
		Dim brBlueish As New SolidBrush(System.Drawing.Color.CadetBlue)
		e.Graphics.FillRectangle(brBlueish, Image1.ClientRectangle)
		brBlueish.Dispose()
	End Sub

	Private Sub lblDontHave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblDontHave.Click

		SpeakButton(GetMsg(7540))

		If bNeedHelp = False Then
			Me.Height = Me.Height + nExtraHeight
			lblOptions.Visible = True
			comboOptions.Visible = True
			comboOptions.SelectedIndex = -1

			bNeedHelp = True
		Else
			CloseExtraHeight()
		End If
	End Sub

	''' <summary>
	''' Reads GuestLogin from the registry, passes it through Crypt and splits at the first colon,
	''' so "a:b:c" gives username "a" and password "b:c". It returns False when the setting is empty
	''' or has no colon.
	''' </summary>
	Private Function HaveGuestCredentials() As Boolean
		Dim bRet As Boolean = False
        Dim strGuestCredentials As String = varModule.GetRegistrySettingQuiet("SOFTWARE\DALNELIO\Welnemex 3000\WebLic", "GuestLogin", Nothing, False, False, False)

        If String.IsNullOrEmpty(strGuestCredentials) Then
			Exit Function
		End If

		Dim strTemp As String = Crypt(strGuestCredentials)
		Dim strDelim As Char = ":"
		Dim nIndex As Integer = strTemp.IndexOf(strDelim)

		If nIndex < 0 OrElse nIndex > strTemp.Length Then
			Exit Function
		End If

		txtUserName.Text = strTemp.Substring(0, nIndex)
		txtPwd.Text = strTemp.Substring(nIndex + 1)
		bRet = True

		Return bRet
	End Function

	''' <summary>
	''' Owner-drawn so that the closed box shows a prompt when the index is -1, the value both
	''' CloseExtraHeight and lblDontHave_Click set.
	''' </summary>
	Private Sub comboOptions_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles comboOptions.DrawItem
		e.DrawBackground()

		Dim strTemp As String = ""

		If e.Index >= 0 Then
			strTemp = comboOptions.Items(e.Index)
		Else
			strTemp = GetMsg(7549) 'Select an option...
		End If

		e.Graphics.DrawString(strTemp, e.Font, Brushes.Black, New RectangleF(e.Bounds.X, e.Bounds.Y, e.Bounds.Width, CType(e.Bounds.Height, Single)))
	End Sub

	''' <summary>
	''' The text and an underlined font are reapplied on every paint.
	''' </summary>
	Private Sub lblDontHave_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles lblDontHave.Paint
		lblDontHave.Text = GetMsg(7540) '"Don't have?"
		Dim fntTemp As New Font(lblDontHave.Font, FontStyle.Underline)
		lblDontHave.Font = fntTemp
	End Sub

	Private Sub txtPwd_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPwd.Enter
		txtPwd.SelectAll()
	End Sub

	Private Sub txtUserName_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUserName.Enter
		txtUserName.SelectAll()
	End Sub

	''' <summary>
	''' Space or Enter on the label acts like a click, so the help area can be toggled from the
	''' keyboard.
	''' </summary>
	Private Sub lblDontHave_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles lblDontHave.PreviewKeyDown
        If e.KeyCode = Keys.Space OrElse e.KeyCode = Keys.Enter Then
            lblDontHave_Click(sender, New System.EventArgs())
        End If
    End Sub
End Class
