Option Strict Off
Option Explicit On

Friend Class frmAbout
	Inherits System.Windows.Forms.Form
	
	
	Private Sub cmdAboutOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAboutOK.Click
		On Error GoTo PROC_ERR
		
		Me.Close()
		
PROC_EXIT: 
		Exit Sub
		
PROC_ERR: 
		Call Assert(False, "frmAbout::cmdAboutOK_Click()")
		Resume PROC_EXIT
	End Sub
	
	''' <summary>
	''' Replaces the designer captions with localized messages. InjectBoundsIntoWinForm is called
	''' only after all of them are set.
	''' </summary>
	Private Sub LoadDesignerText()
		cmdAboutOK.Text = GetMsg(1000) 'OK
		lblSupport.Text = GetMsg(1591) 'Technical Support
		lblAbout6.Text = GetMsg(1598) 'All other countries
		lblAbout14.Text = GetMsg(1601) 'web site
		lblAbout3b.Text = GetMsg(1580) 'USA or Canada
		Me.Text = GetMsg(1575) 'About Welnemex 3000
		
		Call InjectBoundsIntoWinForm(Me)
	End Sub
	
	
	Private Sub frmAbout_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		On Error GoTo PROC_ERR
		
		'localize
		Call LoadDesignerText()
		
		' strNet first holds the last network-license return code, and is later reused to build up
		' the third-party notice text.
		Dim strLicKey, strExp, strNet As String
		Dim iLifeTimeDays As Short
		Dim strHeight As String
		Dim strTextHeight As String
		
        ' gsDELIM is two line breaks, so each use through strHeight leaves a blank line between
        ' notice entries.
        Const gsDELIM As String = vbCrLf & vbCrLf
		
		If IsDemoVersion() = True Then
            lblAbout1.Text = GetMsg(1584) & GetMsg(5177) 'Welnemex 3000®
            'Show Demo or Days Remaining
			
			iLifeTimeDays = GetDemoDaysRemaining()
            ' One day or fewer left shows only the plain demo suffix. With 5 days left, the title
            ' gets " (5" followed by the days-remaining message.
            If iLifeTimeDays <= 1 Then
                Me.Text = GetMsg(1575) & GetMsg(1551) 'About (Demo)
            Else
                Me.Text = GetMsg(1575) & " (" & CStr(iLifeTimeDays) & GetMsg(1560) 'About (Demo - n Days Remaining)
            End If
		Else
            lblAbout1.Text = GetMsg(5519) & GetMsg(5177) 'Welnemex 3000®
			Const PRODUCT_NAME As String = "Welnemex 3000 "

			' Non-English builds replace the title with a fixed name prefix plus gTransLanguage;
			' the network and web-license branches below then extend that title.
			If gProductLanguage <> Language.LANG_ENGLISH Then
				lblAbout1.Text = PRODUCT_NAME & gTransLanguage & GetMsg(5177) 'Welnemex 3000 lang
			End If

			If IsNetProduct() = True Then
				lblAbout1.Text = lblAbout1.Text & GetMsg(1552) 'Network
			ElseIf IsWebLicProduct() Then
				If ProductControlModule.IsWLT Then
					lblAbout1.Text = lblAbout1.Text & GetMsg(1607) 'WebLic Trial
				Else
					lblAbout1.Text = lblAbout1.Text & GetMsg(1553) 'WebLic
				End If
			Else
                ' For standalone licenses, English builds reset the title; other languages keep
                ' the translated title built above.
                If gProductLanguage = Language.LANG_ENGLISH Then lblAbout1.Text = GetMsg(5519) & GetMsg(5177) 'Welnemex 3000®
			End If
		End If
		
		' The license line stays hidden unless a checked-out license is still valid, or the last
		' attempt left a non-empty return code.
		lblNetLicense.Visible = False
		If NetworkModule.IsNetLicenseCheckedOut() And Not NetworkModule.CheckNetLicenseExpired(False) Then
			lblNetLicense.Text = String.Format(GetMsg(10150), GetNetLicenseExpirationForDisplay()) 'Network License Expiration:  {0}
			lblNetLicense.Visible = True
		Else
			strNet = GetLastNetLicenseReturnCode
			If strNet <> "" Then
				lblNetLicense.Text = String.Format(GetMsg(10151), strNet) 'Network License Unavailable ({0})
				lblNetLicense.Visible = True
			End If
		End If
		
		' Appends the build part of the assembly version to the version string.
		lblAboutVersion.Text = gVersionString & " " & GetMsg(1605) & " " & My.Application.Info.Version.Build 'V12.31
		lblAbout2.Text = String.Format(GetMsg(10152), gCopyright, Date.Now.Year.ToString) 'Copyright {0} 1997-{1}. All rights reserved.
		lblUserName.Text = String.Format(GetMsg(10153), gUserName) 'You are logged on as  {0}

		' The second name is shown only for web-licensed products whose user name is non-empty and
		' whose display name exists and differs from it.
		If WebLic.IsWebLicProduct() AndAlso gUserName.Length > 0 Then
			If gDisplayUserName IsNot Nothing AndAlso gDisplayUserName.Length > 0 AndAlso Not gDisplayUserName.Equals(gUserName) Then
				lblUserName.Text = String.Format(GetMsg(10446), gUserName, gDisplayUserName) 'You are logged on as  {0} ({1}) 
			End If
		End If

		' When a network is available, the user name shows only if the account list option is on;
		' otherwise bSuppressUserNameList decides whether it is hidden.
		If NetworkIsAvailable() Then
			If Not GetNetworkAccountListOption() Then lblUserName.Visible = False
		Else
			If bSuppressUserNameList Then lblUserName.Visible = False
		End If
		
		' An empty serial number falls back to message 1574 before it is formatted into the label.
		strLicKey = GetObfuscatedSerialNumber
		If strLicKey = "" Then
			strLicKey = GetMsg(1574)
		End If
		' Made visible first so standalone licenses show it; network and web-licensed products
		' hide it again below.
		lblSN.Visible = True
		lblSN.Text = (String.Format(GetMsg(10155), strLicKey))
        If IsNetProduct() Or IsWebLicProduct() Then
            'Depending on how we are licensed, hide the service code
            lblSN.Visible = False
        End If
		
		' Despite its name, strTextHeight holds the rights-reserved text, and several entries end
		' with it.
		strHeight = gsDELIM
		strTextHeight = GetMsg(1558) 'All rights reserved.
		strExp = String.Format(GetMsg(10157), gTrademark)
		strExp = strExp & GetMsg(1571) & gTrademark & GetMsg(1569) & gTrademark & GetMsg(1566) & gTrademark
		strExp = strExp & GetMsg(1567)
		' Each notice is appended and then followed by strHeight, so entries are separated by
		' blank lines.
		strNet = strExp & strHeight 'blank line
		
		strExp = GetMsg(1593) & gRegistered & GetMsg(1562) & gCopyright & GetMsg(1557) & strTextHeight
        strNet = strNet & strExp & strHeight
        'Welnemex Keyboard Control trademarks
		strExp = GetMsg(1593) & gRegistered & GetMsg(1559) & gRegistered & GetMsg(1561) & gCopyright & GetMsg(1556) & strTextHeight
        strNet = strNet & strExp & strHeight
        'Welnemex Voice Recorder™ Copyright
		strExp = GetMsg(1589) & gRegistered & GetMsg(1561) & gCopyright & GetMsg(1554) & strTextHeight
        strNet = strNet & strExp & strHeight
        'Oxford University Press 2004
        strExp = GetMsg(1576) & vbCrLf & gCopyright & " Oxford University Press 2004"
        strNet = strNet & strExp & strHeight
		
		'Oxford University Press 2002
        strExp = GetMsg(1577) & vbCrLf & gCopyright & " Oxford University Press 2002"
        strNet = strNet & strExp & strHeight
		
		'Pronunciation Dictionary and ProofReader
		strExp = GetMsg(1597) & gTrademark & GetMsg(1563)
        strNet = strNet & strExp & strHeight
		
		'International ProofReader
        strExp = "International ProofReader" & gTrademark & " " & gCopyright & " 1998 Vantage Research, Inc. " & strTextHeight
        strNet = strNet & strExp & strHeight
		
        'ABBYY FineReader 12.0 Engine
        strExp = "ABBYY" & gTrademark & " FineReader" & gTrademark & " 12.0 Engine " & gCopyright & " ABBYY Software House."
        strNet = strNet & strExp & strHeight

		'Acapela
        strExp = "Acapela Group, Acapela Group Babel Technologies SA"
        strNet = strNet & strExp & strHeight
		
        strExp = GetMsg(1594) & gCopyright & GetMsg(1572)
        strNet = strNet & strExp & strHeight

        'Vcom3D ASL Animations ©2004 Vcom3D Inc.
        strExp = "Vcom3D ASL Animations " & gCopyright & "2004 Vcom3D Inc. " & strTextHeight
		strNet = strNet & strExp & strHeight
			
		'Diagram Technology
        strExp = GetMsg(1600) & gTrademark & GetMsg(1568) & gCopyright & GetMsg(1573)
		strNet = strNet & strExp & strHeight
        strNet = strNet & "MathCAT " & gCopyright & " 2022 MathCAT Contributors "
        strNet = strNet & "epub.js " & gCopyright & " 2013 FuturePress "
        strNet = strNet & "Pix2Text " & gCopyright & " 2022 Pix2Text Contributors "
        txtThirdParty.Text = strNet
		' Clearing the selection puts the caret at the start of the text with nothing highlighted.
		txtThirdParty.SelectionStart = 0
		txtThirdParty.SelectionLength = 0
		
PROC_EXIT: 
		Exit Sub
		
PROC_ERR: 
		Call Assert(False, "frmAbout::Form_Load()")
		Resume PROC_EXIT
	End Sub
End Class
