' Collects the purchaser's contact details for online registration. On load it fills the boxes
' from the shared strOnlineRegData_ values, and it writes trimmed values back to them only when
' Next passes VerifyInfo. VerifyInfo runs its checks in a fixed order: e-mail format, phone
' format, required and maximum lengths, then forbidden characters. It stops at the first failure
' with a message and focus on that box. When speech is on, each box announces its label and
' contents on entry and echoes every typed key through SpeakRegData. The corporate check box
' decides whether company name and work phone are required, both for the red labels and in
' VerifyInfo.
Option Compare Text
Option Strict Off
Option Explicit On
Partial Friend Class frmRegistrationInfo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set True at the end of the first Activated pass, so the defaults and initial focus are
    ''' applied once; until then a change to chkSpeak does not announce "Speech Enabled".
    ''' </summary>
    Private bActivated As Boolean
    ''' <summary>
    ''' Mirrors chkSpeak; every Enter and KeyPress handler tests it before calling SpeakRegData, so
    ''' clearing the box silences the whole form.
    ''' </summary>
    Private bSpeechEnabled As Boolean
    ''' <summary>
    ''' While True, both check-box change handlers return at once, so state changes neither relabel
    ''' nor speak.
    ''' </summary>
    Private IsInitializing As Boolean

    ''' <summary>
    ''' Switches the company name and work phone labels between required form (asterisk, QBColor 12
    ''' red, matching the directions text) and optional form (QBColor 0 black). VerifyInfo reads the
    ''' same check state to decide whether those two boxes may be empty, so labels and validation
    ''' stay in step.
    ''' </summary>
    Private Sub chkCorporate_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkCorporate.CheckStateChanged
        On Error GoTo PROC_ERR

        If IsInitializing Then Exit Sub

        ' CheckStateChanged fires only on an actual change, so setting Checked in Activated when
        ' it is already checked does not run this again.
        If chkCorporate.CheckState = System.Windows.Forms.CheckState.Checked Then
            lblCompanyName.Text = GetMsg(10389) '*Company Name:
            lblCompanyName.ForeColor = System.Drawing.ColorTranslator.FromOle(QBColor(12))
            lblWorkPhone.Text = GetMsg(10390) '* Work Phone Number:
            lblWorkPhone.ForeColor = System.Drawing.ColorTranslator.FromOle(QBColor(12))

            If bSpeechEnabled Then SpeakRegData(GetMsg(7940)) 'Indicating that this is a Corporate/Business purchase.

        Else
            lblCompanyName.Text = GetMsg(10391) 'Company Name:
            lblCompanyName.ForeColor = System.Drawing.ColorTranslator.FromOle(QBColor(0))
            lblWorkPhone.Text = GetMsg(10392) 'Work Phone Number:
            lblWorkPhone.ForeColor = System.Drawing.ColorTranslator.FromOle(QBColor(0))

            If bSpeechEnabled Then SpeakRegData(GetMsg(7941)) 'Indicating that this is NOT a Corporate/Business purchase.
        End If

        Exit Sub
' On a runtime error the handler only asserts and leaves; labels already changed are not restored.
PROC_ERR:
        Assert(False, "frmRegistrationInfo::chkCorporate_Click()")
        'Resume Next
    End Sub


    ''' <summary>
    ''' Speaks the box's purpose on focus whatever its state; the state itself is announced by
    ''' chkCorporate_CheckStateChanged.
    ''' </summary>
    Private Sub chkCorporate_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkCorporate.Enter

        On Error Resume Next

        If bSpeechEnabled Then SpeakRegData(GetMsg(7930)) ' "Institutional/Business Purchase id Selected/Deselected."

    End Sub


    Private Sub chkSpeak_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkSpeak.CheckStateChanged
        On Error GoTo PROC_ERR

        If IsInitializing Then Exit Sub

        ' CBool on the CheckState value gives False for Unchecked (0) and True for Checked (1) and
        ' for Indeterminate (2).
        bSpeechEnabled = CBool(chkSpeak.CheckState)

        ' During the first activation the box is set by code, so the confirmation is held back; a
        ' user click afterwards speaks it.
        If bActivated = True Then
            If bSpeechEnabled Then SpeakRegData(GetMsg(1762)) ' "Speech Enabled"
        End If

        Exit Sub
PROC_ERR:
        Assert(False, "frmRegistrationInfo::chkSpeak_Click()")
        'Resume Next
    End Sub


    Private Sub chkSpeak_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkSpeak.Enter

        On Error Resume Next

        If bSpeechEnabled Then SpeakRegData(GetMsg(1762)) ' "Speech Enabled"

    End Sub


    ''' <summary>
    ''' Leaves the strOnlineRegData_ values untouched and raises the shared cancel flag, so after
    ''' Close a cancel can be told apart from Next.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        On Error GoTo PROC_ERR

        bOnlineRegData_CancelFlag = True
        Me.Close()

        Exit Sub
PROC_ERR:
        Assert(False, "frmRegistrationInfo::cmdCancel_Click()")
        'Resume Next
    End Sub


    Private Sub cmdCancel_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Enter

        On Error Resume Next

        If bSpeechEnabled Then SpeakRegData(GetMsg(1022)) ' Cancel

    End Sub


    ''' <summary>
    ''' Saves nothing unless VerifyInfo passes; it has already shown a message and focused the
    ''' failing box, so this just returns and the form stays open.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        On Error GoTo PROC_ERR

        If Not VerifyInfo() Then Exit Sub

        ' Stored values are trimmed, while ValidateCharacters looked at the untrimmed text and
        ' ValidateLength at the trimmed length, e.g. "  Ann " is stored as "Ann" and counted as 3
        ' characters.
        strOnlineRegData_FirstName = Trim(txtFirstName.Text)
        strOnlineRegData_LastName = Trim(txtLastName.Text)
        strOnlineRegData_CompanyName = Trim(txtCompanyName.Text)
        strOnlineRegData_Address1 = Trim(txtAddress1.Text)
        strOnlineRegData_Address2 = Trim(txtAddress2.Text)
        strOnlineRegData_City = Trim(txtCity.Text)
        strOnlineRegData_State = Trim(txtState.Text)
        strOnlineRegData_Zip = Trim(txtZip.Text)
        strOnlineRegData_Country = Trim(txtCountry.Text)
        strOnlineRegData_HomePhone = Trim(txtHomePhone.Text)
        strOnlineRegData_WorkPhone = Trim(txtWorkPhone.Text)
        strOnlineRegData_EMail = Trim(txtEMail.Text)

        ' Close comes after every shared field is written, so the form never closes with a partial
        ' set of new values.
        Me.Close()

        Exit Sub
PROC_ERR:
        Assert(False, "frmRegistrationInfo::cmdOK_Click()")
        'Resume Next
    End Sub


    Private Sub cmdOK_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Enter

        On Error Resume Next

        If bSpeechEnabled Then SpeakRegData(GetMsg(7868)) 'Next

    End Sub


    ''' <summary>
    ''' Runs its setup only on the first activation; later activations, such as the return from a
    ''' GeneralInfoMessage box, skip it. Order matters: chkCorporate is checked while bSpeechEnabled
    ''' may still be False, so its announcement is normally silent, then chkSpeak turns speech on
    ''' without speaking because bActivated is still False.
    ''' </summary>
    Private Sub frmRegistrationInfo_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        On Error GoTo PROC_ERR

        If Not bActivated Then
            chkCorporate.CheckState = System.Windows.Forms.CheckState.Checked
            chkSpeak.CheckState = System.Windows.Forms.CheckState.Checked

            ' If the first-name box already has focus, focusing it again raises no Enter event, so
            ' the announcement is made directly; otherwise Focus triggers txtFirstName_Enter,
            ' which does the same.
            If txtFirstName.Focused Then
                SpeakFirstName()
            Else
                txtFirstName.Focus()
            End If

            ' Set only after the defaults are applied, so the chkSpeak handler above stayed quiet
            ' during them.
            bActivated = True
        End If

        Exit Sub
PROC_ERR:
        Assert(False, "frmRegistrationInfo2::Form_Activate()")
        'Resume Next
    End Sub

    ''' <summary>
    ''' Replaces the designer captions with texts from the message table. The company name and work
    ''' phone labels start in their optional form, and chkCorporate_CheckStateChanged swaps them
    ''' later.
    ''' </summary>
    Private Sub LoadDesignerText()
        Me.Text = GetMsg(7937) '"Registration Information (1 of 2)"
        chkCorporate.Text = GetMsg(7931) '"Institutional/Business Purchase"
        chkSpeak.Text = GetMsg(1762) '"Speech Enabled"
        cmdCancel.Text = GetMsg(1001) '"&Cancel"
        cmdOK.Text = GetMsg(7915) '"&Next"
        lblDirections.Text = GetMsg(7916) '"* Items appearing with an asterisk and in red are required to proceed."
        lblHomePhone.Text = GetMsg(10393) '"* Phone Number:"
        lblWorkPhone.Text = GetMsg(10392) '"Work Phone Number:"
        lblEMail.Text = GetMsg(10394) '"* E-Mail Address:"
        lblCountry.Text = GetMsg(10395) '"* Country:"
        lblZip.Text = GetMsg(10396) '"* ZIP Code:"
        lblState.Text = GetMsg(10397) '"* State/Province:"
        lblCity.Text = GetMsg(10398) '"* City:"
        lblAddress1.Text = GetMsg(10399) '"* Address 1:"
        lblAddress2.Text = GetMsg(10400) '"Address 2:"
        lblCompanyName.Text = GetMsg(10391) '"Company Name:"
        lblLastName.Text = GetMsg(10401) '"* Last Name:"
        lblFirstName.Text = GetMsg(10402) '"* First Name:"


        InjectBoundsIntoWinForm(Me) ' handle any mismatch between message size and actual button or text box size
    End Sub

    ''' <summary>
    ''' Refills the boxes from the shared strOnlineRegData_ values, so reopening the form shows what
    ''' the last Next saved; an empty shared value leaves its box as the designer set it.
    ''' </summary>
    Private Sub frmRegistrationInfo_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error GoTo PROC_ERR
        bActivated = False
        ' Country defaults to USA and is replaced only by a non-empty saved country, so a first
        ' run shows USA.
        txtCountry.Text = "USA"
        If strOnlineRegData_FirstName <> "" Then txtFirstName.Text = strOnlineRegData_FirstName
        If strOnlineRegData_LastName <> "" Then txtLastName.Text = strOnlineRegData_LastName
        If strOnlineRegData_CompanyName <> "" Then txtCompanyName.Text = strOnlineRegData_CompanyName
        If strOnlineRegData_Address1 <> "" Then txtAddress1.Text = strOnlineRegData_Address1
        If strOnlineRegData_Address2 <> "" Then txtAddress2.Text = strOnlineRegData_Address2
        If strOnlineRegData_City <> "" Then txtCity.Text = strOnlineRegData_City
        If strOnlineRegData_State <> "" Then txtState.Text = strOnlineRegData_State
        If strOnlineRegData_Zip <> "" Then txtZip.Text = strOnlineRegData_Zip
        If strOnlineRegData_Country <> "" Then txtCountry.Text = strOnlineRegData_Country
        If strOnlineRegData_HomePhone <> "" Then txtHomePhone.Text = strOnlineRegData_HomePhone
        If strOnlineRegData_WorkPhone <> "" Then txtWorkPhone.Text = strOnlineRegData_WorkPhone
        If strOnlineRegData_EMail <> "" Then txtEMail.Text = strOnlineRegData_EMail

        ' Keeps the form above other windows; GeneralInfoMessage lowers this while its message is
        ' shown.
        Me.TopMost = True

        Exit Sub
PROC_ERR:
        Assert(False, "frmRegistrationInfo::Form_Load()")
        'Resume Next
    End Sub


    ''' <summary>
    ''' The first failing check wins, so a user with two bad fields sees only the first message, and
    ''' focus lands on that box. On a runtime error the assertion fires and the result stays False,
    ''' so cmdOK_Click keeps the form open.
    ''' </summary>
    Private Function VerifyInfo() As Boolean
        ' returns True if the data passes verification
        ' returns False and sets focus to the failing field if the data fails verification
        On Error GoTo PROC_ERR

        ' Every early exit below therefore returns False. Maximum lengths come from the matching
        ' contact parameter of frmReg.RegClient, and company name and work phone count as required
        ' only while chkCorporate is checked.
        VerifyInfo = False ' assume failure

        ' required fields are in red; additional fields selected because they are necessary depending on the location

        ' E-Mail X@X.X format
        If Len(txtEMail.Text) > 0 Then ' validate only; let online registration WebForm handle if this is a required field
            If Not txtEMail.Text Like "*@*.*" Then
                GeneralInfoMessage(GetMsg(7910)) 'Invalid E-Mail address format.
                txtEMail.Focus()
                Exit Function
            End If
        End If

        ' Home Phone Number  (just verify formatting at this point)
        If Not ValidatePhoneNumber(txtHomePhone.Text) Then
            GeneralInfoMessage(GetMsg(7935)) ' Invalid Phone Number
            txtHomePhone.Focus()
            Exit Function
        End If
        ' Work Phone Number  (just verify formatting at this point)
        If Not ValidatePhoneNumber(txtWorkPhone.Text) Then
            GeneralInfoMessage(GetMsg(7936)) ' Invalid Work Phone Number
            txtWorkPhone.Focus()
            Exit Function
        End If

        ' text length constraints
        With frmReg.RegClient
            ' First Name
            If Not ValidateLength(txtFirstName, .Contact.Parameters(ParameterManager.ParmId.FirstName).maximum, GetMsg(7928), True) Then Exit Function
            ' Last Name
            If Not ValidateLength(txtLastName, .Contact.Parameters(ParameterManager.ParmId.LastName).Maximum, GetMsg(7932), True) Then Exit Function
            ' Company Name
            If Not ValidateLength(txtCompanyName, .Contact.Parameters(ParameterManager.ParmId.CompanyName).Maximum, GetMsg(7924), chkCorporate.CheckState = System.Windows.Forms.CheckState.Checked) Then Exit Function
            ' Address 1
            If Not ValidateLength(txtAddress1, .Contact.Parameters(ParameterManager.ParmId.CustomerAddress1).Maximum, GetMsg(7917), True) Then Exit Function
            ' Address 2
            If Not ValidateLength(txtAddress2, .Contact.Parameters(ParameterManager.ParmId.CustomerAddress2).Maximum, GetMsg(7918), False) Then Exit Function
            ' City
            If Not ValidateLength(txtCity, .Contact.Parameters(ParameterManager.ParmId.CustomerCity).Maximum, GetMsg(7923), True) Then Exit Function
            ' State
            If txtState.Visible Then
                ' State is checked only while its box is visible, so a hidden state box never
                ' blocks Next; the character checks below follow the same rule.
                If Not ValidateLength(txtState, .Contact.Parameters(ParameterManager.ParmId.CustomerState).Maximum, GetMsg(7939), True) Then Exit Function
            End If
            ' Zip
            If Not ValidateLength(txtZip, .Contact.Parameters(ParameterManager.ParmId.ZipCode).Maximum, GetMsg(7945), True) Then Exit Function
            ' Country
            If Not ValidateLength(txtCountry, .Contact.Parameters(ParameterManager.ParmId.Country).Maximum, GetMsg(7925), True) Then Exit Function
            ' Home Phone
            If Not ValidateLength(txtHomePhone, .Contact.Parameters(ParameterManager.ParmId.Phone1).Maximum, GetMsg(7933), True) Then Exit Function
            ' Work Phone
            If Not ValidateLength(txtWorkPhone, .Contact.Parameters(ParameterManager.ParmId.Phone2).Maximum, GetMsg(7942), chkCorporate.CheckState = System.Windows.Forms.CheckState.Checked) Then Exit Function
            ' E-Mail
            If Not ValidateLength(txtEMail, .Contact.Parameters(ParameterManager.ParmId.EMailAddress).Maximum, GetMsg(7927), True) Then Exit Function
        End With

        ' character constraints
        ' see Web Form

        If Not ValidateCharacters(txtFirstName, GetMsg(7928)) Then Exit Function
        If Not ValidateCharacters(txtLastName, GetMsg(7932)) Then Exit Function
        If Not ValidateCharacters(txtCompanyName, GetMsg(7924)) Then Exit Function
        If Not ValidateCharacters(txtAddress1, GetMsg(7917)) Then Exit Function
        If Not ValidateCharacters(txtAddress2, GetMsg(7918)) Then Exit Function
        If Not ValidateCharacters(txtCity, GetMsg(7923)) Then Exit Function
        ' The hidden state box is skipped here too, matching the length checks.
        If txtState.Visible Then
            If Not ValidateCharacters(txtState, GetMsg(7939)) Then Exit Function
        End If
        If Not ValidateCharacters(txtZip, GetMsg(7945)) Then Exit Function
        If Not ValidateCharacters(txtCountry, GetMsg(7925)) Then Exit Function
        If Not ValidateCharacters(txtHomePhone, GetMsg(7933)) Then Exit Function
        If Not ValidateCharacters(txtWorkPhone, GetMsg(7942)) Then Exit Function
        If Not ValidateCharacters(txtEMail, GetMsg(7927)) Then Exit Function

        ' Reached only when every check above has passed.
        VerifyInfo = True
        Exit Function

PROC_ERR:
        Assert(False, "frmRegistrationInfo::VerifyInfo()")
        'Resume Next
    End Function

    ''' <summary>
    ''' Trims before measuring, so surrounding spaces count toward neither the required test nor the
    ''' maximum. The empty test comes first, so an empty required box gets the required message
    ''' rather than a length message. Example: with maximum 5, "  Smith  " trims to 5 characters and
    ''' passes, while "Smithe" is 6 and fails with a message naming 5. An empty box that is not
    ''' required passes when the maximum is 0 or more.
    ''' </summary>
    Private Function ValidateLength(ByVal txtControl As System.Windows.Forms.TextBox, ByRef nMaxLength As Short, ByRef sDescription As String, ByVal bRequiredField As Boolean) As Boolean
        ' validates that the Length of control's Text value is within the allowed length nMaxLength
        ' sDescription should end with the phrase " field" singular
        Dim s As String
        On Error GoTo PROC_ERR

        ' Set first so each early exit reports failure.
        ValidateLength = False
        s = Trim(txtControl.Text)

        If bRequiredField And Len(s) < 1 Then
            GeneralInfoMessage(GetMsg(7944) & sDescription & GetMsg(7913)) 'A value is required for the 
            txtControl.Focus()
            Exit Function
        End If

        If Len(s) > nMaxLength Then
            GeneralInfoMessage(GetMsg(7934) & CStr(nMaxLength) & GetMsg(7911) & sDescription & GetMsg(7913)) 'The maximum allowed number of characters in the  + sDescription is .
            txtControl.Focus()
            Exit Function
        End If

        ValidateLength = True
        Exit Function

' The result stays False, so the caller treats an error as a failed check and stops.
PROC_ERR:
        Assert(False, "frmRegistrationInfo::ValidateLength()")
        'Resume Next
    End Function

    ''' <summary>
    ''' Rejects &lt;, &gt; and the double quote anywhere in the raw text, then scans each character
    ''' and rejects the first with a code above 255. For example, "Zoë" passes because ë is 235, but
    ''' "Ω" (937) fails. An empty box passes because the loop runs zero times.
    ''' </summary>
    Private Function ValidateCharacters(ByVal txtControl As System.Windows.Forms.TextBox, ByRef sDescription As String) As Boolean
        ' validates that the text in the control is within acceptable character range
        Dim sText As String
        Dim sChar As String
        Dim sInvalid As String
        Dim i As Short
        Dim n As Short
        On Error GoTo PROC_ERR

        ValidateCharacters = False
        sText = txtControl.Text

        ' The three fixed checks run before the scan, so text holding both a < and a character
        ' above 255 reports the <.
        sInvalid = "<" : If InStr(sText, sInvalid) > 0 Then GoTo BAD_CHARACTER
        sInvalid = ">" : If InStr(sText, sInvalid) > 0 Then GoTo BAD_CHARACTER
        sInvalid = """" : If InStr(sText, sInvalid) > 0 Then GoTo BAD_CHARACTER ' a double quote mark
        n = Len(sText)
        For i = 1 To n
            sChar = Mid(sText, i, 1)
            ' AscW gives the UTF-16 code unit, so each half of a surrogate pair is above 255 and
            ' is caught at its first half.
            If AscW(sChar) > 255 Then
                sInvalid = sChar
                GoTo BAD_CHARACTER
            End If
        Next i

        ValidateCharacters = True
        Exit Function

' Both the fixed checks and the scan arrive here with sInvalid holding the character to show, so
' the message names exactly what to remove; the result stays False.
BAD_CHARACTER:
        GeneralInfoMessage(GetMsg(7921) & sDescription & GetMsg(7914) & sInvalid) ' "'" + sInvalid + "' is a character that is not valid in the  " + sDescription + " field."

        txtControl.Focus()
        Exit Function

PROC_ERR:
        Assert(False, "frmRegistrationInfo::ValidateCharacters()")
        'Resume Next
    End Function


    ''' <summary>
    ''' Returns True for every input, so the two phone checks in VerifyInfo pass, and phone boxes
    ''' are limited only by length, required state and characters.
    ''' </summary>
    Private Function ValidatePhoneNumber(ByVal sPhoneNumber As String) As Boolean

        On Error GoTo PROC_ERR

        ValidatePhoneNumber = True

        Exit Function

PROC_ERR:

        Assert(False, "frmRegistrationInfo::ValidatePhoneNumber()")
        ' Resume NExt
    End Function

    ''' <summary>
    ''' Lowers TopMost while the message is up so its window can appear over the form, then restores
    ''' it. The form's window handle is passed to DALNELIOBox with the text.
    ''' </summary>
    Private Sub GeneralInfoMessage(ByVal sMessageText As String)

        On Error GoTo PROC_ERR

        ' standard information for most messages
        Me.TopMost = False
        DALNELIOBox(sMessageText, "", 0, 64, False, Me.Handle.ToInt32)
        Me.TopMost = True

        Exit Sub
PROC_ERR:
        Assert(False, "frmRegistrationInfo::GeneralInfoMessage()")
        'Resume Next
    End Sub

    ''' <summary>
    ''' Speaks the field name, then GetMsg(7912) and the current contents when the box is not empty,
    ''' so a user tabbing back hears what was typed. The other Enter handlers follow the same
    ''' pattern.
    ''' </summary>
    Private Sub txtAddress1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAddress1.Enter

        On Error Resume Next

        If bSpeechEnabled Then

            Dim s As String

            s = GetMsg(7919) 'Address 1 Field

            If txtAddress1.Text <> "" Then s = s & GetMsg(7912) & txtAddress1.Text

            SpeakRegData(s)

        End If


    End Sub


    ''' <summary>
    ''' Echoes each typed key aloud, control keys such as Backspace included, before the box
    ''' processes it.
    ''' </summary>
    Private Sub txtAddress1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtAddress1.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        On Error Resume Next

        If bSpeechEnabled Then SpeakRegData(Chr(KeyAscii))  'Speak what they typed

        ' The key is written back through Chr of the value read above, since nothing in between
        ' alters KeyAscii.
        eventArgs.KeyChar = Chr(KeyAscii)


        ' A zero code is marked handled, so the box ignores a null character.
        If KeyAscii = 0 Then eventArgs.Handled = True

    End Sub


    ''' <summary>
    ''' Same announce pattern as txtAddress1_Enter, using the second address label.
    ''' </summary>
    Private Sub txtAddress2_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAddress2.Enter

        On Error Resume Next

        If bSpeechEnabled Then

            Dim s As String

            s = GetMsg(7920) 'Address 2 Field

            If txtAddress2.Text <> "" Then s = s & GetMsg(7912) & txtAddress2.Text

            SpeakRegData(s)

        End If


    End Sub


    ''' <summary>
    ''' Same echo and pass-through as txtAddress1_KeyPress.
    ''' </summary>
    Private Sub txtAddress2_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtAddress2.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        On Error Resume Next

        If bSpeechEnabled Then SpeakRegData(Chr(KeyAscii))  'Speak what they typed

        eventArgs.KeyChar = Chr(KeyAscii)

        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub


    ''' <summary>
    ''' Announces the city label and any current text, as the other Enter handlers do.
    ''' </summary>
    Private Sub txtCity_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCity.Enter

        On Error Resume Next

        If bSpeechEnabled Then

            Dim s As String

            s = GetMsg(7923) ' City

            If txtCity.Text <> "" Then s = s & GetMsg(7912) & txtCity.Text

            SpeakRegData(s)

        End If


    End Sub


    ''' <summary>
    ''' Same echo and pass-through as txtAddress1_KeyPress.
    ''' </summary>
    Private Sub txtCity_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtCity.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        On Error Resume Next

        If bSpeechEnabled Then SpeakRegData(Chr(KeyAscii))  'Speak what they typed

        eventArgs.KeyChar = Chr(KeyAscii)

        If KeyAscii = 0 Then eventArgs.Handled = True

    End Sub


    ''' <summary>
    ''' Announces the company label whether or not the corporate box makes the field required.
    ''' </summary>
    Private Sub txtCompanyName_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCompanyName.Enter

        On Error Resume Next

        If bSpeechEnabled Then

            Dim s As String

            s = GetMsg(7924) 'Company

            If txtCompanyName.Text <> "" Then s = s & GetMsg(7912) & txtCompanyName.Text

            SpeakRegData(s)

        End If


    End Sub


    ''' <summary>
    ''' Same echo and pass-through as txtAddress1_KeyPress.
    ''' </summary>
    Private Sub txtCompanyName_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtCompanyName.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        On Error Resume Next

        If bSpeechEnabled Then SpeakRegData(Chr(KeyAscii))  'Speak what they typed

        eventArgs.KeyChar = Chr(KeyAscii)

        If KeyAscii = 0 Then eventArgs.Handled = True

    End Sub


    ''' <summary>
    ''' On first show this usually speaks USA, the default set in Load.
    ''' </summary>
    Private Sub txtCountry_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCountry.Enter

        On Error Resume Next

        If bSpeechEnabled Then

            Dim s As String

            s = GetMsg(7925) ' Country

            If txtCountry.Text <> "" Then s = s & GetMsg(7912) & txtCountry.Text

            SpeakRegData(s)

        End If


    End Sub


    ''' <summary>
    ''' Same echo and pass-through as txtAddress1_KeyPress.
    ''' </summary>
    Private Sub txtCountry_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtCountry.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        On Error Resume Next

        If bSpeechEnabled Then SpeakRegData(Chr(KeyAscii))  'Speak what they typed

        eventArgs.KeyChar = Chr(KeyAscii)

        If KeyAscii = 0 Then eventArgs.Handled = True

    End Sub


    ''' <summary>
    ''' Reads the address as typed, with no conversion for speech.
    ''' </summary>
    Private Sub txtEMail_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtEMail.Enter

        On Error Resume Next

        If bSpeechEnabled Then

            Dim s As String

            s = GetMsg(7926) 'Email

            If txtEMail.Text <> "" Then s = s & GetMsg(7912) & txtEMail.Text

            SpeakRegData(s)

        End If

    End Sub


    ''' <summary>
    ''' Same echo and pass-through as txtAddress1_KeyPress.
    ''' </summary>
    Private Sub txtEMail_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtEMail.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        On Error Resume Next

        If bSpeechEnabled Then SpeakRegData(Chr(KeyAscii))  'Speak what they typed

        eventArgs.KeyChar = Chr(KeyAscii)

        If KeyAscii = 0 Then eventArgs.Handled = True

    End Sub


    ''' <summary>
    ''' Delegates to SpeakFirstName so the Activated handler can make the same announcement when the
    ''' box already has focus.
    ''' </summary>
    Private Sub txtFirstName_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFirstName.Enter

        On Error Resume Next

        SpeakFirstName()

    End Sub
    ''' <summary>
    ''' Shared by txtFirstName_Enter and the first activation; it speaks only when bSpeechEnabled is
    ''' set.
    ''' </summary>
    Private Sub SpeakFirstName()
        If bSpeechEnabled Then

            Dim s As String

            s = GetMsg(7928) 'First Name

            If txtFirstName.Text <> "" Then s = s & GetMsg(7912) & txtFirstName.Text

            SpeakRegData(s)

        End If
    End Sub

    ''' <summary>
    ''' Same echo and pass-through as txtAddress1_KeyPress.
    ''' </summary>
    Private Sub txtFirstName_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtFirstName.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        On Error Resume Next

        If bSpeechEnabled Then SpeakRegData(Chr(KeyAscii))  'Speak what they typed

        eventArgs.KeyChar = Chr(KeyAscii)

        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub


    ''' <summary>
    ''' Uses its own spoken label rather than the one in the validation messages.
    ''' </summary>
    Private Sub txtHomePhone_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtHomePhone.Enter

        On Error Resume Next

        If bSpeechEnabled Then

            Dim s As String

            s = GetMsg(7929) 'Home Phone

            ' Phone text goes through MakeRegNumberSpeakable before speaking, unlike the name and
            ' address boxes; the work phone and ZIP boxes do the same.
            If txtHomePhone.Text <> "" Then s = s & GetMsg(7912) & MakeRegNumberSpeakable(txtHomePhone.Text)

            SpeakRegData(s)

        End If


    End Sub


    ''' <summary>
    ''' Keys are echoed one at a time as typed, while the whole number is converted only on entry.
    ''' </summary>
    Private Sub txtHomePhone_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtHomePhone.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        On Error Resume Next

        If bSpeechEnabled Then SpeakRegData(Chr(KeyAscii))  'Speak what they typed 

        eventArgs.KeyChar = Chr(KeyAscii)

        If KeyAscii = 0 Then eventArgs.Handled = True

    End Sub


    ''' <summary>
    ''' Announces the last-name label and any current text.
    ''' </summary>
    Private Sub txtLastName_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtLastName.Enter

        On Error Resume Next

        If bSpeechEnabled Then

            Dim s As String

            s = GetMsg(7932) ' Last Name 

            If txtLastName.Text <> "" Then s = s & GetMsg(7912) & txtLastName.Text

            SpeakRegData(s)

        End If

    End Sub


    ''' <summary>
    ''' Same echo and pass-through as txtAddress1_KeyPress.
    ''' </summary>
    Private Sub txtLastName_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtLastName.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        On Error Resume Next

        If bSpeechEnabled Then SpeakRegData(Chr(KeyAscii))  'Speak what they typed

        eventArgs.KeyChar = Chr(KeyAscii)

        If KeyAscii = 0 Then eventArgs.Handled = True

    End Sub


    ''' <summary>
    ''' The spoken label here differs from the description used in this box's validation messages.
    ''' </summary>
    Private Sub txtState_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtState.Enter

        On Error Resume Next

        If bSpeechEnabled Then

            Dim s As String

            s = GetMsg(7938) 'State

            If txtState.Text <> "" Then s = s & GetMsg(7912) & txtState.Text

            SpeakRegData(s)

        End If

    End Sub


    ''' <summary>
    ''' Same echo and pass-through as txtAddress1_KeyPress.
    ''' </summary>
    Private Sub txtState_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtState.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        On Error Resume Next

        If bSpeechEnabled Then SpeakRegData(Chr(KeyAscii))  'Speak what they typed

        eventArgs.KeyChar = Chr(KeyAscii)

        If KeyAscii = 0 Then eventArgs.Handled = True

    End Sub


    ''' <summary>
    ''' Speaks the work phone whether or not the corporate box makes it required.
    ''' </summary>
    Private Sub txtWorkPhone_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtWorkPhone.Enter

        On Error Resume Next

        If bSpeechEnabled Then

            Dim s As String

            s = GetMsg(7943) 'Work Phone 

            ' Passed through MakeRegNumberSpeakable, as the home phone is.
            If txtWorkPhone.Text <> "" Then s = s & GetMsg(7912) & MakeRegNumberSpeakable(txtWorkPhone.Text)

            SpeakRegData(s)

        End If


    End Sub


    ''' <summary>
    ''' Same echo and pass-through as txtAddress1_KeyPress.
    ''' </summary>
    Private Sub txtWorkPhone_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtWorkPhone.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        On Error Resume Next

        If bSpeechEnabled Then SpeakRegData(Chr(KeyAscii))  'Speak what they typed

        eventArgs.KeyChar = Chr(KeyAscii)

        If KeyAscii = 0 Then eventArgs.Handled = True

    End Sub


    ''' <summary>
    ''' ZIP text is treated as a number for speech, like the phone boxes.
    ''' </summary>
    Private Sub txtZip_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtZip.Enter

        On Error Resume Next

        If bSpeechEnabled Then

            Dim s As String

            s = GetMsg(7946) 'ZIP

            If txtZip.Text <> "" Then s = s & GetMsg(7912) & MakeRegNumberSpeakable(txtZip.Text)

            SpeakRegData(s)

        End If

    End Sub


    ''' <summary>
    ''' Same echo and pass-through as txtAddress1_KeyPress.
    ''' </summary>
    Private Sub txtZip_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtZip.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        On Error Resume Next

        If bSpeechEnabled Then SpeakRegData(Chr(KeyAscii))  'Speak what they typed

        eventArgs.KeyChar = Chr(KeyAscii)

        If KeyAscii = 0 Then eventArgs.Handled = True

    End Sub

End Class
