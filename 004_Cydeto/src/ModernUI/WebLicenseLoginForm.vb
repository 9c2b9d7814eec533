' Builds a fixed-size login dialog entirely in code and signs the user in, either by username and
' password or through ClassLink, Google or Microsoft single sign-on. The constructor stacks an
' input panel, a button panel and, when WebLic allows it, an SSO panel in one root table. It
' gathers the enabled SSO services into a bit-flag set, and each Show*LoginButton method reads
' that set to pick its column, margins and anchor. Every successful path stores the new username
' in the shared globals, clears gUserCancel and closes the form; Cancel sets gUserCancel to True
' so the caller can tell the outcomes apart.
Imports K3LocalReadTheWebHost
Imports Kreader
Imports ModernControls

Namespace ModernUI
Partial Public Class WebLicenseLoginForm

    'to display information
    Private textOut As OAuth2.OAuth2.textDisplayer = AddressOf TextDisplayer

    Sub New()

        ' One font and one padding instance are shared by both labels and both text boxes, so they
        ' all size and space alike.
        Dim labelFont As New Font("Verdana", 12)
        Dim paddingValue As New Padding(10)

#Region " Color GUI Setup "
        Me.Name = "WebLicenseLoginForm"

        '-------------------------------------
        ' Core layout stuff
        Me.SuspendLayout()
        ' Layout is suspended until the ResumeLayout call at the end of the constructor, so the
        ' many nested table additions are laid out once rather than after each Add.
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        ' With no control box, the form's own handlers close it: Cancel, or a successful login.
        Me.ControlBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Text = GetMsg(1485)
        Me.TopMost = True
        ' KeyPreview lets DoKeyDown see Alt shortcuts before the focused text box or button
        ' handles the key.
        Me.KeyPreview = True
        Me.AutoSize = True
        ' GrowAndShrink with AutoSize lets the dialog take its size from the panels, so it follows
        ' however many SSO buttons are added.
        Me.AutoSizeMode = AutoSizeMode.GrowAndShrink

        ' Each ImageButton registers its description with this one shared ToolTip through
        ' SetDescription.
        ToolTip = New ToolTip()

        '-------------------------------------
        ' Root container which should house all parts of the form
        RootContainer = New TableLayoutPanel() With {.Dock = DockStyle.Fill, .Padding = New Padding(0), .Margin = New Padding(0), .AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink}
        ' Two auto-sized rows hold the input panel and the button panel; the SSO panel, when
        ' added, goes into a further row below them.
        RootContainer.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        RootContainer.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        RootContainer.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(SizeType.AutoSize))
        Me.Controls.Add(RootContainer)

#Region " Licesing Controls "
        '--------------------------------------------
        '1st Row of root container is the input container, which is another different container containing logo and input fields
        InputContainer = New TableLayoutPanel() With {
            .BackColor = Color.FromArgb(255, 2, 107, 158), '#026B9E background color
            .Dock = DockStyle.Fill,
            .Margin = New Padding(0),
            .Padding = New Padding(10),
            .AutoSize = True,
            .AutoSizeMode = AutoSizeMode.GrowAndShrink}
        InputContainer.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        InputContainer.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        InputContainer.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        InputContainer.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(SizeType.AutoSize))
        InputContainer.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(SizeType.AutoSize))
        RootContainer.Controls.Add(InputContainer)
        '--------------------------------------------
        'Add the logo
        LogoPicture = New PictureBox() With {.Image = My.Resources.ModernUI.k3000_logo_launcher, .Anchor = AnchorStyles.None, .Size = My.Resources.ModernUI.k3000_logo_launcher.Size}
        ' The logo sits at row 0 and spans both columns, so it stays centred above the label and
        ' text-box pairs.
        InputContainer.Controls.Add(LogoPicture, 0, 0)
        InputContainer.SetColumnSpan(LogoPicture, 2)
        '--------------------------------------------
        '2nd Row of input container is Labels + Textbox for username
        UsernameLabel = New Label() With {.AutoSize = True, .Anchor = AnchorStyles.Right, .Margin = paddingValue, .Font = labelFont, .Text = "Username:", .ForeColor = Color.White, .BackColor = Color.Transparent, .Name = "UserNameLabel"}
        InputContainer.Controls.Add(UsernameLabel, 0, 1)

        UsernameTextBox = New TextBox() With {.Anchor = AnchorStyles.Left, .Margin = paddingValue, .Font = labelFont, .Width = 200, .Height = 22, .Name = "UsernameTextBox"}
        InputContainer.Controls.Add(UsernameTextBox, 1, 1)
        ' The lambdas drop the sender and event arguments, so the handlers they call take no
        ' parameters.
        AddHandler UsernameTextBox.Enter, Sub() UsernameTextBox_Enter()
        '--------------------------------------------
        '3rd Row of input container is Labels + Textbox for password
        PasswordLabel = New Label() With {.AutoSize = True, .Anchor = AnchorStyles.Right, .Margin = paddingValue, .Font = labelFont, .Text = "Password:", .ForeColor = Color.White, .BackColor = Color.Transparent, .Name = "PasswordLabel"}
        InputContainer.Controls.Add(PasswordLabel, 0, 2)

        PasswordTextBox = New TextBox() With {.Anchor = AnchorStyles.Left, .Margin = paddingValue, .Font = labelFont, .PasswordChar = "*"c, .Width = 200, .Height = 22, .Name = "PasswordTextBox"}
        InputContainer.Controls.Add(PasswordTextBox, 1, 2)
        AddHandler PasswordTextBox.Enter, Sub() PasswordTextBox_Enter()
        '--------------------------------------------
        ' 2nd container is the buttons
        Dim theColor As Color = Color.FromArgb(255, 2, 107, 158)    'titlebar blue
        ButtonContainer = New TableLayoutPanel() With {.Dock = DockStyle.Fill, .Margin = New Padding(0), .AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink, .BackColor = theColor}
        ButtonContainer.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        ' Two equal 50% columns; the login button anchors right and the cancel button anchors
        ' left, which draws the pair toward the centre line.
        ButtonContainer.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(SizeType.Percent, 50.0))
        ButtonContainer.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(SizeType.Percent, 50.0))
        RootContainer.Controls.Add(ButtonContainer)
        '--------------------------------------------
        '1st Row of button container is action buttons
        LoginButton = New ImageButton() With {.BaseImage = My.Resources.ModernUI.login_btn_0, .HoverImage = My.Resources.ModernUI.login_btn_1, .MouseDownImage = My.Resources.ModernUI.login_btn_2, .FocusOverlay = My.Resources.ModernUI.login_focus, .Size = My.Resources.ModernUI.login_btn_0.Size, .BackColor = Color.Transparent, .Anchor = AnchorStyles.Right, .Margin = New Padding(10, 10, 20, 10), .Name = "LoginButton"}
        LoginButton.SetDescription(Me.ToolTip, GetMsg(10452))
        ButtonContainer.Controls.Add(LoginButton, 0, 0)
        ' AcceptButton makes Enter trigger LoginButton from anywhere in the form.
        AcceptButton = LoginButton
        AddHandler LoginButton.Click, Sub() LoginButton_Click()

        CancelLoginButton = New ImageButton() With {.BaseImage = My.Resources.ModernUI.cancel_btn_0, .HoverImage = My.Resources.ModernUI.cancel_btn_1, .MouseDownImage = My.Resources.ModernUI.cancel_btn_2, .FocusOverlay = My.Resources.ModernUI.login_focus, .Size = My.Resources.ModernUI.cancel_btn_0.Size, .BackColor = Color.Transparent, .Anchor = AnchorStyles.Left, .Margin = New Padding(20, 10, 10, 10), .Name = "CancelLoginButton"}
        CancelLoginButton.SetDescription(Me.ToolTip, GetMsg(1011))
        ButtonContainer.Controls.Add(CancelLoginButton, 1, 0)
        ' CancelButton makes Escape trigger CancelLoginButton, which sets gUserCancel.
        CancelButton = CancelLoginButton
        AddHandler CancelLoginButton.Click, Sub() CancelLoginButton_Click()

        '--------------------------------------------
        AddHandler Me.KeyDown, AddressOf DoKeyDown
        '--------------------------------------------

#Region " SSO Buttons "

        ' The SSO panel is built only when both WebLic checks pass; otherwise the dialog offers
        ' only username and password.
        If WebLic.IsWebLicProduct AndAlso WebLic.ShowSsoOptions Then

            ' Flags are ORed into one value, so later code can ask which other buttons exist. For
            ' example, ClassLink plus Microsoft gives 1 Or 4 = 5.
            Dim singleSignInOption As SsoLoginType = SsoLoginType.None
            Dim LoginButtonCount As Integer = 0

            If WebLic.ShowClassLinkSso Then
                SetSsoLoginOption(singleSignInOption, SsoLoginType.ClassLink)
                LoginButtonCount += 1
            End If

            If WebLic.ShowGoogleSso Then
                SetSsoLoginOption(singleSignInOption, SsoLoginType.Google)
                LoginButtonCount += 1
            End If

            If WebLic.ShowMicrosoftSso Then
                SetSsoLoginOption(singleSignInOption, SsoLoginType.Microsoft)
                LoginButtonCount += 1
            End If

            SsoButtonContainer = New TableLayoutPanel() With {.Dock = DockStyle.Fill, .Margin = New Padding(0), .AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink, .BackColor = Color.FromArgb(255, 72, 72, 72)}
            SsoButtonContainer.RowStyles.Add(New RowStyle(SizeType.AutoSize))
            ' The column count matches the number of enabled services. The three-column split
            ' 34/33/33 adds up to 100%. A count of zero adds no column styles, and the panel is
            ' still added.
            Select Case LoginButtonCount
                Case 1
                    SsoButtonContainer.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(SizeType.Percent, 100.0))
                Case 2
                    SsoButtonContainer.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(SizeType.Percent, 50.0))
                    SsoButtonContainer.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(SizeType.Percent, 50.0))
                Case 3
                    SsoButtonContainer.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(SizeType.Percent, 34.0))
                    SsoButtonContainer.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(SizeType.Percent, 33.0))
                    SsoButtonContainer.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(SizeType.Percent, 33.0))
            End Select

            ' The panel must be in place before the Show* calls, because each of them adds its
            ' button straight into SsoButtonContainer.
            RootContainer.Controls.Add(SsoButtonContainer)

            ' Every Show* method gets the full flag set and checks its own WebLic flag again, so
            ' calling all three is harmless when only some services are enabled.
            ShowClassLinkLoginButton(singleSignInOption)
            ShowGoogleSsoLoginButton(singleSignInOption)
            ShowMicrosoftSsoLoginButton(singleSignInOption)

        End If
#End Region

#End Region

#End Region

        LoadDesignerText()

        Me.ResumeLayout()

    End Sub

    ''' <summary>
    ''' Values are distinct powers of two, so ORing any mix keeps each service recoverable by a
    ''' bitwise And.
    ''' </summary>
    Private Enum SsoLoginType
        None = 0
        ClassLink = 1
        Google = 2
        Microsoft = 4
    End Enum

#Region " SSO "

    ''' <summary>
    ''' ByRef writes the OR back into the caller's variable. Setting the same flag twice leaves the
    ''' value unchanged.
    ''' </summary>
    Private Sub SetSsoLoginOption(ByRef ssoLoginOptions As SsoLoginType, targetSsoLoginType As SsoLoginType)
        ssoLoginOptions = ssoLoginOptions Or targetSsoLoginType
    End Sub

    ''' <summary>
    ''' Tests a flag set against one or more flags. With requireAll, it returns False at the first
    ''' flag that is absent and True if none is absent. Without it, it returns True at the first
    ''' flag present and False otherwise. An empty flag list returns False in both modes. Example:
    ''' ssoLogin = 5 with requireAll False and flags Google(2) and Microsoft(4): 5 And 2 = 0 is no
    ''' match, then 5 And 4 = 4 matches, so it returns True.
    ''' </summary>
    Private Function SsoLoginOptionContains(ssoLogin As SsoLoginType, requireAll As Boolean, ParamArray flags() As SsoLoginType) As Boolean

        If flags.Length = 0 Then
            Return False
        End If

        For Each flag In flags
            ' If requireAll is true, check if the session contains all flags
            If requireAll Then
                If (ssoLogin And flag) <> flag Then
                    Return False
                End If
            Else
                ' If requireAll is false, return true as soon as we find any flag match
                If (ssoLogin And flag) = flag Then
                    Return True
                End If
            End If
        Next
        ' If requireAll is true, all flags are present; otherwise, return false as no matches found
        Return requireAll
    End Function

    ''' <summary>
    ''' ClassLink always takes column 0. When Google or Microsoft is also present, it anchors right
    ''' with a wider right margin to pull toward its neighbour. When alone, it centres with even
    ''' margins.
    ''' </summary>
    Private Sub ShowClassLinkLoginButton(ssoLogins As SsoLoginType)

        If WebLic.ShowClassLinkSso Then

            Dim loginMargin As Padding
            Dim anchorStyle As AnchorStyles
            If SsoLoginOptionContains(ssoLogins, False, SsoLoginType.Google, SsoLoginType.Microsoft) Then
                loginMargin = New Padding(10, 10, 20, 10)
                anchorStyle = AnchorStyles.Right
            Else
                loginMargin = New Padding(10, 10, 10, 10)
                anchorStyle = AnchorStyles.None
            End If


            ClassLinkSSOLoginButton = New ImageButton() With {.BaseImage = My.Resources.ModernUI.classlink_login_0,
                                                          .HoverImage = My.Resources.ModernUI.classlink_login_1,
                                                          .MouseDownImage = My.Resources.ModernUI.classlink_login_2,
                                                          .FocusOverlay = My.Resources.ModernUI.login_focus,
                                                           .Size = My.Resources.ModernUI.classlink_login_0.Size,
                                                          .BackColor = Color.Transparent,
                                                          .Anchor = anchorStyle,
                                                          .Margin = loginMargin,
                                                          .TabStop = True,
                                                          .Name = "ClassLinkSSOLoginButton"}
            ClassLinkSSOLoginButton.SetDescription(Me.ToolTip, GetMsg(10660))


            SsoButtonContainer.Controls.Add(ClassLinkSSOLoginButton, 0, 0)
            AddHandler ClassLinkSSOLoginButton.Click, Sub() ClassLinkSSOLoginButton_Click()
        End If
    End Sub

    ''' <summary>
    ''' Google is the middle button when both others are present. It anchors toward ClassLink on the
    ''' left or Microsoft on the right when paired with one of them, and centres when alone.
    ''' </summary>
    Private Sub ShowGoogleSsoLoginButton(ssoLogins As SsoLoginType)
        If WebLic.ShowGoogleSso Then
            Dim loginMargin As Padding
            Dim anchorStyle As AnchorStyles
            If SsoLoginOptionContains(ssoLogins, True, SsoLoginType.ClassLink, SsoLoginType.Microsoft) Then
                loginMargin = New Padding(20, 10, 20, 10)
                anchorStyle = AnchorStyles.None
            ElseIf SsoLoginOptionContains(ssoLogins, True, SsoLoginType.ClassLink) Then
                loginMargin = New Padding(20, 10, 10, 10)
                anchorStyle = AnchorStyles.Left
            ElseIf SsoLoginOptionContains(ssoLogins, True, SsoLoginType.Microsoft) Then
                loginMargin = New Padding(10, 10, 20, 10)
                anchorStyle = AnchorStyles.Right
            Else
                loginMargin = New Padding(10, 10, 10, 10)
                anchorStyle = AnchorStyles.None
            End If


            GoogleSSOLoginButton = New ImageButton() With {.BaseImage = My.Resources.ModernUI.google_login_0,
                                                          .HoverImage = My.Resources.ModernUI.google_login_1,
                                                          .MouseDownImage = My.Resources.ModernUI.google_login_2,
                                                          .FocusOverlay = My.Resources.ModernUI.login_focus,
                                                           .Size = My.Resources.ModernUI.google_login_0.Size,
                                                          .BackColor = Color.Transparent,
                                                          .Anchor = anchorStyle,
                                                          .Margin = loginMargin,
                                                          .TabStop = True,
                                                          .Name = "GoogleSSOLoginButton"}
            GoogleSSOLoginButton.SetDescription(Me.ToolTip, GetMsg(10661))

            ' Column 1 when ClassLink holds column 0, otherwise column 0. With Microsoft also
            ' present, this leaves column 1 or 2 free for the Microsoft button.
            If SsoLoginOptionContains(ssoLogins, True, SsoLoginType.ClassLink) Then
                SsoButtonContainer.Controls.Add(GoogleSSOLoginButton, 1, 0)
            Else
                SsoButtonContainer.Controls.Add(GoogleSSOLoginButton, 0, 0)
            End If
            AddHandler GoogleSSOLoginButton.Click, Sub() GoogleSSOLoginButton_Click()
        End If
    End Sub

    ''' <summary>
    ''' Microsoft is always last. Example: ClassLink plus Microsoft = 5. The all-test for ClassLink
    ''' and Google fails because 5 And 2 = 0, while the any-test passes because 5 And 1 = 1, so the
    ''' button goes to column 1, anchored left.
    ''' </summary>
    Private Sub ShowMicrosoftSsoLoginButton(ssoLogins As SsoLoginType)
        If WebLic.ShowMicrosoftSso Then

            Dim loginMargin As Padding
            Dim anchorStyle As AnchorStyles
            Dim column As Integer
            If SsoLoginOptionContains(ssoLogins, True, SsoLoginType.ClassLink, SsoLoginType.Google) Then
                loginMargin = New Padding(20, 10, 10, 10)
                anchorStyle = AnchorStyles.Left
                column = 2
            ElseIf SsoLoginOptionContains(ssoLogins, False, SsoLoginType.ClassLink, SsoLoginType.Google) Then
                loginMargin = New Padding(20, 10, 10, 10)
                anchorStyle = AnchorStyles.Left
                column = 1
            Else
                loginMargin = New Padding(10, 10, 10, 10)
                anchorStyle = AnchorStyles.None
                column = 0
            End If

            MicrosoftSSOLoginButton = New ImageButton() With {.BaseImage = My.Resources.ModernUI.microsoft_login_0,
                                                          .HoverImage = My.Resources.ModernUI.microsoft_login_1,
                                                          .MouseDownImage = My.Resources.ModernUI.microsoft_login_2,
                                                          .FocusOverlay = My.Resources.ModernUI.login_focus,
                                                           .Size = My.Resources.ModernUI.microsoft_login_0.Size,
                                                          .BackColor = Color.Transparent,
                                                          .Anchor = anchorStyle,
                                                          .Margin = loginMargin,
                                                          .TabStop = True,
                                                          .Name = "MicrosoftSSOLoginButton"}
            MicrosoftSSOLoginButton.SetDescription(Me.ToolTip, GetMsg(10771))

            SsoButtonContainer.Controls.Add(MicrosoftSSOLoginButton, column, 0)
            ' Bound with AddressOf because this handler keeps the standard sender and EventArgs
            ' signature, unlike the lambda-wrapped handlers above.
            AddHandler MicrosoftSSOLoginButton.Click, AddressOf MicrosoftSSOLoginButton_Click
        End If
    End Sub


#End Region

    Private Sub LoadDesignerText()
    End Sub

    ''' <summary>
    ''' Alt+C clicks Cancel, and Alt+O or Alt+L clicks Login. Handled marks the key as consumed so
    ''' the focused control does not also act on it.
    ''' </summary>
    Private Sub DoKeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs)
        If e.Alt Then
            If e.KeyCode = Keys.C Then
                e.Handled = True
                CancelLoginButton.PerformClick()
            ElseIf e.KeyCode = Keys.O OrElse e.KeyCode = Keys.L Then
                e.Handled = True
                LoginButton.PerformClick()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Overload for services that return no ID token; it forwards Nothing as idToken.
    ''' </summary>
    Private Function DesktopSSOLogin(ssoTypeId As Integer, tenantId As String, ssoToken As String) As Boolean
        Return DesktopSSOLogin(ssoTypeId, tenantId, ssoToken, Nothing)
    End Function

    ''' <summary>
    ''' When KWSLoginDesktopSSO succeeds, gUserName is read as the new name. The name is captured
    ''' before LogoffCurrentUser runs and then written back with the web-license and display names,
    ''' so whatever the logoff does to gUserName, the signed-in name is the one kept. It returns
    ''' False without touching any globals when that call fails.
    ''' </summary>
    Private Function DesktopSSOLogin(ssoTypeId As Integer, tenantId As String, ssoToken As String, idToken As String) As Boolean
        Dim oldUsername As String
        Dim newUsername As String

        oldUsername = gUserName
        If KWSLoginDesktopSSO(ssoTypeId, tenantId, ssoToken, idToken) Then
            newUsername = gUserName
            LogoffCurrentUser()
            sWebLicUsername = newUsername
            gUserName = newUsername
            gDisplayUserName = gUserName
            gUserCancel = False
            Return True
        Else
            Return False
        End If
    End Function



    ''' <summary>
    ''' The pattern is shared by all three SSO handlers: run the OAuth flow with WebLic's timeout,
    ''' report failure and return to the username box, otherwise pass the tokens to DesktopSSOLogin.
    ''' </summary>
    Private Sub ClassLinkSSOLoginButton_Click()
        Dim classLinkOAuth As New OAuth2.ClassLinkOAuth2()
        Cursor.Current = Cursors.WaitCursor

        ' TopMost is dropped while DoOAuth runs so windows opened during sign-in are not held
        ' beneath this dialog, and it is restored right after.
        TopMost = False
        Dim result As Boolean = classLinkOAuth.DoOAuth(Nothing, WebLic.GetSsoTimeout())
        TopMost = True
        Cursor.Current = Cursors.Arrow

        If result = False Then
            DALNELIOBox("Error: took too long to complete the login.  Please try again, or log in differently.", "", 0, 64, False, 0)
            UsernameTextBox.Focus()
            Return
        End If

        Cursor.Current = Cursors.WaitCursor
        ' ClassLink passes its TenantId and SourcedId. The ssoTypeId values 2, 4 and 8 used by the
        ' handlers are passed as given and differ from the SsoLoginType flag values. The form
        ' closes only on success; on failure it stays open and the cursor is reset.
        If DesktopSSOLogin(ssoTypeId:=2, tenantId:=classLinkOAuth.TenantId, ssoToken:=classLinkOAuth.SourcedId) Then
            Me.Close()
        End If
        Cursor.Current = Cursors.Arrow
    End Sub

    Private Sub GoogleSSOLoginButton_Click()
        Dim googleOAuth As New OAuth2.GoogleOAuth2()
        Cursor.Current = Cursors.WaitCursor

        TopMost = False
        Dim result As Boolean = googleOAuth.DoOAuth(Nothing, WebLic.GetSsoTimeout())
        TopMost = True
        Cursor.Current = Cursors.Arrow

        If result = False Then
            DALNELIOBox("Error: took too long to complete the login.  Please try again, or log in differently.", "", 0, 64, False, 0)
            UsernameTextBox.Focus()
            Return
        End If

        Cursor.Current = Cursors.WaitCursor
        ' Google sends only its access token, with an empty tenant.
        If DesktopSSOLogin(ssoTypeId:=4, tenantId:="", ssoToken:=googleOAuth.AccessToken) Then
            Me.Close()
        End If
        Cursor.Current = Cursors.Arrow
    End Sub

    Private Sub TextDisplayer(ByVal message As String)
        Trace.TraceInformation(message)
    End Sub

    Private Sub MicrosoftSSOLoginButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim microsoftOAuth As New OAuth2.MicrosoftOAuth2()
        Cursor.Current = Cursors.WaitCursor

        TopMost = False
        Dim result As Boolean = microsoftOAuth.DoOAuth(Nothing, WebLic.GetSsoTimeout())
        TopMost = True
        Cursor.Current = Cursors.Arrow

        If result = False Then
            DALNELIOBox("Error: took too long to complete the login.  Please try again, or log in differently.", "", 0, 64, False, 0)
            UsernameTextBox.Focus()
            Return
        End If

        Cursor.Current = Cursors.WaitCursor
        ' Microsoft is the only service that also sends an ID token, so it uses the four-argument
        ' overload directly.
        If DesktopSSOLogin(ssoTypeId:=8, tenantId:=String.Empty, ssoToken:=microsoftOAuth.AccessToken, idToken:=microsoftOAuth.IdToken) Then
            Me.Close()
        End If
        Cursor.Current = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Both fields are trimmed before the check, so input made only of spaces counts as empty and
    ''' triggers the error message. On success, the current user is logged off before the globals
    ''' take the new name, in the same order DesktopSSOLogin uses. On failure the form stays open
    ''' with the entered text intact.
    ''' </summary>
    Private Sub LoginButton_Click()
        Dim userName As String = UsernameTextBox.Text.Trim
        Dim password As String = PasswordTextBox.Text.Trim

        If userName = "" Or password = "" Then
            DALNELIOBox("Error: Invalid username or password", "", 0, 64, False, 0)
            UsernameTextBox.Focus()
            Return
        End If

        Cursor.Current = Cursors.WaitCursor

        If KWSLogin(userName, password, -1) Then
            LogoffCurrentUser()
            sWebLicUsername = userName
            gUserName = userName
            gDisplayUserName = gUserName
            gUserCancel = False
            Me.Close()
        End If

        Cursor.Current = Cursors.Arrow

    End Sub

    ''' <summary>
    ''' gUserCancel = True is the one outcome distinct from the successful paths, which all set it
    ''' to False.
    ''' </summary>
    Private Sub CancelLoginButton_Click()
        gUserCancel = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Selecting all on entry means typing replaces any earlier input, for example after an error
    ''' returns focus here.
    ''' </summary>
    Private Sub UsernameTextBox_Enter()
        UsernameTextBox.SelectAll()
    End Sub

    Private Sub PasswordTextBox_Enter()
        PasswordTextBox.SelectAll()
    End Sub


End Class
End Namespace
