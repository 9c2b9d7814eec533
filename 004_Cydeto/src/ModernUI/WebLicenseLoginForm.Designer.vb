#Region " Imports "
Imports K3LocalReadTheWebHost
Imports Kreader
Imports ModernControls

#End Region

Namespace ModernUI

Partial Public Class WebLicenseLoginForm
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Property ToolTip As ToolTip
    Public Property RootContainer As TableLayoutPanel
    Public Property InputContainer As TableLayoutPanel
    Public Property LogoPicture As PictureBox
    Public Property UsernameLabel As Label
    Public Property UsernameTextBox As TextBox
    Public Property PasswordLabel As Label
    Public Property PasswordTextBox As TextBox
    Public Property ButtonContainer As TableLayoutPanel
    Public Property SsoButtonContainer As TableLayoutPanel
    Public Property LoginButton As ImageButton
    Public Property CancelLoginButton As ImageButton
    Public Property ClassLinkSSOLoginButton As ImageButton
    Public Property GoogleSSOLoginButton As ImageButton
    Public Property MicrosoftSSOLoginButton As ImageButton

#End Region

End Class
End Namespace
