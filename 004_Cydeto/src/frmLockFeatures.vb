Option Strict Off
Option Explicit On
''' <summary>
''' Tools > Lock Features: the test-taking settings of this machine. Each check box is one
''' feature (checked = the feature may be used); the choice is stored under the TestTaking
''' registry key, where LoadLockSettingsFromMachine reads it, and applied at once as the Machine
''' lock cause. When a password is in use, it must be entered before anything can be changed.
''' Ctrl+Tab and Ctrl+Shift+Tab (frmStartUpControls) move between the tabs while it is open.
''' </summary>
Friend Class frmLockFeatures
    Inherits System.Windows.Forms.Form

    ''' <summary>One feature of the dialog: its lock, its registry value, its tab and its text.</summary>
    Private Structure LockableFeature
        ''' <summary>
        ''' Feature keys both featureBoxes and the lock set; RegistryValue is the value name under
        ''' strRegTestTakingKeyName that cmdOK_Click writes as "1" or "0"; TabIndex picks the page
        ''' and row counter in BuildFeatureBoxes; MsgId is the GetMsg id of the box text.
        ''' </summary>
        Dim Feature As FeatureLocks.Feature
        Dim RegistryValue As String
        Dim TabIndex As Integer
        Dim MsgId As Short
        Sub New(ByVal lockedFeature As FeatureLocks.Feature, ByVal valueName As String, ByVal tab As Integer, ByVal textId As Short)
            Feature = lockedFeature
            RegistryValue = valueName
            TabIndex = tab
            MsgId = textId
        End Sub
    End Structure

    ''' <summary>
    ''' These are positions in the pages and rows arrays of BuildFeatureBoxes, so they must stay 0,
    ''' 1 and 2 in the order tabReading, tabWriting, tabFiles. The password tab has no feature
    ''' boxes.
    ''' </summary>
    Private Const TAB_READING As Integer = 0
    Private Const TAB_WRITING As Integer = 1
    Private Const TAB_FILES As Integer = 2

    ''' <summary>The same features, in the same registry values, as LoadLockSettingsFromMachine.</summary>
    Private Shared ReadOnly Features As LockableFeature() = {
        New LockableFeature(FeatureLocks.Feature.Reading, strRegTestTakingKeyValueReading, TAB_READING, 11600),
        New LockableFeature(FeatureLocks.Feature.Pronunciation, strRegTestTakingKeyValuePron, TAB_READING, 11601),
        New LockableFeature(FeatureLocks.Feature.Dictionary, strRegTestTakingKeyValueDictionary, TAB_READING, 11602),
        New LockableFeature(FeatureLocks.Feature.Synonyms, strRegTestTakingKeyValueSynonyms, TAB_READING, 11603),
        New LockableFeature(FeatureLocks.Feature.SyllablesLookup, strRegTestTakingKeyValueSyllablesLookup, TAB_READING, 11604),
        New LockableFeature(FeatureLocks.Feature.Translation, strRegTestTakingKeyValueTranslation, TAB_READING, 11605),
        New LockableFeature(FeatureLocks.Feature.Online, strRegTestTakingKeyValueOnline, TAB_READING, 11606),
        New LockableFeature(FeatureLocks.Feature.MathReader, strRegTestTakingKeyValueMathReader, TAB_READING, 11607),
        New LockableFeature(FeatureLocks.Feature.Spelling, strRegTestTakingKeyValueSpellCheck, TAB_WRITING, 11608),
        New LockableFeature(FeatureLocks.Feature.AutoSpelling, strRegTestTakingKeyValueAutoSpell, TAB_WRITING, 11609),
        New LockableFeature(FeatureLocks.Feature.WordPrediction, strRegTestTakingKeyValueWordPrediction, TAB_WRITING, 11610),
        New LockableFeature(FeatureLocks.Feature.WordLists, strRegTestTakingKeyValueVocabularyLists, TAB_WRITING, 11611),
        New LockableFeature(FeatureLocks.Feature.Brainstorm, strRegTestTakingKeyValueBrainstorm, TAB_WRITING, 11612),
        New LockableFeature(FeatureLocks.Feature.Outline, strRegTestTakingKeyValueOutline, TAB_WRITING, 11613),
        New LockableFeature(FeatureLocks.Feature.SpeechToText, strRegTestTakingKeyValueSpeechToText, TAB_WRITING, 11614),
        New LockableFeature(FeatureLocks.Feature.BubbleNotes, strRegTestTakingKeyValueBubbleEdit, TAB_WRITING, 11615),
        New LockableFeature(FeatureLocks.Feature.EditUnderlyingText, strRegTestTakingKeyValueUnderlyingText, TAB_WRITING, 11616),
        New LockableFeature(FeatureLocks.Feature.ZoneEditing, strRegTestTakingKeyValueZone, TAB_WRITING, 11617),
        New LockableFeature(FeatureLocks.Feature.HeaderFooter, strRegTestTakingKeyValueHF, TAB_WRITING, 11618),
        New LockableFeature(FeatureLocks.Feature.LocalDrive, strRegTestTakingKeyValueLocalDrive, TAB_FILES, 11619),
        New LockableFeature(FeatureLocks.Feature.GoogleDrive, strRegTestTakingKeyValueGoogleDrive, TAB_FILES, 11623),
        New LockableFeature(FeatureLocks.Feature.OpenFromLibrary, strRegTestTakingKeyValueOpenLib, TAB_FILES, 11624),
        New LockableFeature(FeatureLocks.Feature.SaveToLibrary, strRegTestTakingKeyValueSaveLib, TAB_FILES, 11625),
        New LockableFeature(FeatureLocks.Feature.ConfigureLibrary, strRegTestTakingKeyValueConfigLib, TAB_FILES, 11626),
        New LockableFeature(FeatureLocks.Feature.Customization, strRegTestTakingKeyValueCustTB, TAB_FILES, 11627),
        New LockableFeature(FeatureLocks.Feature.UsageLogAccess, strRegTestTakingKeyValueUsageLogAccess, TAB_FILES, 11628),
        New LockableFeature(FeatureLocks.Feature.FileEncryption, strRegTestTakingKeyValueEncryption, TAB_FILES, 11629),
        New LockableFeature(FeatureLocks.Feature.Registration, strRegTestTakingKeyValueReg, TAB_FILES, 11630)
    }

    ''' <summary>
    ''' Filled once by BuildFeatureBoxes with one box per Features entry. Load and OK look up every
    ''' Feature here, so each Feature may appear only once in Features, or a later box replaces the
    ''' earlier one in the dictionary.
    ''' </summary>
    Private ReadOnly featureBoxes As New Dictionary(Of FeatureLocks.Feature, System.Windows.Forms.CheckBox)
    ''' <summary>
    ''' Nothing means no new password was chosen while the dialog is open. Any string, even an empty
    ''' one from Set Password, is written to the registry on OK.
    ''' </summary>
    Private m_NewPassword As String = Nothing

    ''' <summary>Ctrl+Tab: the next tab, after the last the first.</summary>
    Public Sub GotoNextTab()
        ' With no tabs the Mod below would divide by zero.
        If tabFeatures.TabCount = 0 Then Exit Sub
        ' With the four tabs and the password tab selected (index 3), (3 + 1) Mod 4 gives 0, the
        ' Reading tab.
        tabFeatures.SelectedIndex = (tabFeatures.SelectedIndex + 1) Mod tabFeatures.TabCount
    End Sub

    ''' <summary>Ctrl+Shift+Tab: the previous tab, before the first the last.</summary>
    Public Sub GotoPreviousTab()
        If tabFeatures.TabCount = 0 Then Exit Sub
        ' TabCount is added before subtracting because VB's Mod keeps the sign of the dividend: at
        ' index 0 with four tabs, (0 + 4 - 1) Mod 4 gives 3 instead of -1.
        tabFeatures.SelectedIndex = (tabFeatures.SelectedIndex + tabFeatures.TabCount - 1) Mod tabFeatures.TabCount
    End Sub

    Private Sub LoadDesignerText()
        Text = GetMsg(11635)
        tabReading.Text = GetMsg(11620)
        tabWriting.Text = GetMsg(11621)
        tabFiles.Text = GetMsg(11622)
        tabPassword.Text = GetMsg(11631)
        chkPasswordInUse.Text = GetMsg(11632)
        cmdSetPassword.Text = GetMsg(11633)
        cmdOK.Text = GetMsg(1000)
        cmdCancel.Text = GetMsg(1001)
        cmdHelp.Text = GetMsg(1002)
        InjectBoundsIntoWinForm(Me)
    End Sub

    ''' <summary>
    ''' Puts one heading label on each feature page, then stacks each feature's check box below it
    ''' on its own page, in the order of Features.
    ''' </summary>
    Private Sub BuildFeatureBoxes()
        Dim pages() As System.Windows.Forms.TabPage = {tabReading, tabWriting, tabFiles}
        ' rows(n) counts the boxes already placed on page n, which sets the next box's height.
        Dim rows(pages.Length - 1) As Integer
        For Each page As System.Windows.Forms.TabPage In pages
            page.Controls.Add(New System.Windows.Forms.Label With {.Text = GetMsg(11634), .Location = New System.Drawing.Point(12, 10), .Size = New System.Drawing.Size(420, 18)})
        Next
        For Each f As LockableFeature In Features
            Dim box As New System.Windows.Forms.CheckBox With {
                .Text = GetMsg(f.MsgId),
                .Name = "chk" & f.Feature.ToString(),
                .Location = New System.Drawing.Point(20, 34 + rows(f.TabIndex) * 24),
                .Size = New System.Drawing.Size(410, 22)}
            ' These boxes have no Handles clause, so they reach CheckBox_Enter only through this
            ' handler.
            AddHandler box.Enter, AddressOf CheckBox_Enter
            pages(f.TabIndex).Controls.Add(box)
            rows(f.TabIndex) += 1
            featureBoxes(f.Feature) = box
        Next
    End Sub

    ''' <summary>
    ''' Order matters: texts first, then the password gate, and only then are the boxes built and
    ''' filled from the current machine locks.
    ''' </summary>
    Private Sub frmLockFeatures_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error GoTo ErrHandler
        LoadDesignerText()

        ' Nothing may be changed without the password, when one is in use.
        If gTTPasswordInUse And gTTPassword <> "" Then
            ' A failed or cancelled entry closes the form before gInMachineOptions is set;
            ' FormClosed still resets it.
            If Not PasswordEntered() Then
                Me.Close()
                Exit Sub
            End If
        End If

        gInMachineOptions = True
        ' The form is shown again after it closes, so its boxes are built on the first load only.
        If featureBoxes.Count = 0 Then BuildFeatureBoxes()
        ' A checked box means the feature is allowed on this machine, matching the "1" that OK
        ' saves.
        For Each f As LockableFeature In Features
            featureBoxes(f.Feature).Checked = FeatureLocks.machineEnabled(f.Feature)
        Next
        chkPasswordInUse.Checked = gTTPasswordInUse
        Exit Sub
' Assert reports the error, and Resume Next goes on with the following statement, so one failing
' step doesn't stop the rest of Load.
ErrHandler:
        Assert(False, "frmLockFeatures::Form_Load()")
        Resume Next
    End Sub

    Private Sub frmLockFeatures_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        gInMachineOptions = False
    End Sub

    ''' <summary>Asks for the test-taking password, as frmOptions does; True when it matches.</summary>
    Private Function PasswordEntered() As Boolean
        ' The globals are cleared before the shared dialog is shown, so values left by an earlier
        ' use can't pass as a match. The result is read from them once ShowDialog returns.
        gValidTTPasswordEntered = False
        gValidTTPasswordText = ""
        gSetPasswordDialog = False
        frmTestTakingPassword.ShowDialog()
        ' Both a confirmed entry and an exact match with the stored password are required; any
        ' other outcome shows the error box and returns False.
        If gValidTTPasswordEntered And (gValidTTPasswordText = gTTPassword) Then
            PasswordEntered = True
        Else
            DALNELIOBox(GetMsg(7105), "", MB_OK, MB_ICONERROR, False, Me.Handle.ToInt32) 'Bad Password
            PasswordEntered = False
        End If
    End Function

    ''' <summary>Asks for a new password (typed twice); Nothing when cancelled.</summary>
    Private Function AskNewPassword() As String
        gValidTTPasswordEntered = False
        gValidTTPasswordText = ""
        gSetPasswordDialog = True
        frmTestTakingPassword.ShowDialog()
        ' Reset right after the dialog, so the next caller of frmTestTakingPassword doesn't find
        ' set mode still on.
        gSetPasswordDialog = False
        ' An empty string can come back here, and the callers treat it apart from Nothing.
        If gValidTTPasswordEntered Then Return gValidTTPasswordText
        Return Nothing
    End Function

    Private Sub cmdSetPassword_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetPassword.Click
        Dim newPassword As String = AskNewPassword()
        ' Cancelling leaves the earlier choice and the check box as they were. An empty password
        ' unchecks "in use", and OK then stores it in place of the old one.
        If newPassword IsNot Nothing Then
            m_NewPassword = newPassword
            chkPasswordInUse.Checked = (newPassword <> "")
        End If
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        On Error GoTo ErrHandler

        ' A password that is to be required must exist first.
        If chkPasswordInUse.Checked And m_NewPassword Is Nothing And gTTPassword = "" Then
            m_NewPassword = AskNewPassword()
            If m_NewPassword Is Nothing OrElse m_NewPassword = "" Then
                m_NewPassword = Nothing
                Exit Sub
            End If
        End If

        ' The registry writes come before LoadLockSettingsFromMachine below, which reads these
        ' same value names, so the locks it loads are the choices just made.
        For Each f As LockableFeature In Features
            SaveRegistrySettingQuiet(strRegTestTakingKeyName, f.RegistryValue, If(featureBoxes(f.Feature).Checked, "1", "0"))
        Next
        ' Without a new password the stored one is left untouched.
        If m_NewPassword IsNot Nothing Then
            gTTPassword = m_NewPassword
            SaveRegistrySettingQuiet(strRegTestTakingKeyName, strRegTestTakingKeyValuePassword, gTTPassword)
        End If
        ' Written every time: unchecking keeps the stored password but stops requiring it.
        SaveRegistrySettingQuiet(strRegTestTakingKeyName, strRegTestTakingKeyValuePasswordInUse, If(chkPasswordInUse.Checked, "1", "0"))

        ' Read back as at start, then bring every command up to date with the new locks.
        LoadLockSettingsFromMachine()
        UnpackLockFeatures(PackLockFeatures(), FeatureLocks.LockCause.Machine)
        FeatureLocks.UpdateHelpToyLockSetting()

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
        Exit Sub
' After an error, Resume Next carries on through the later steps, so the form still closes with
' OK.
ErrHandler:
        Assert(False, "frmLockFeatures::cmdOK_Click()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Nothing is written, so box changes and any password chosen with Set Password are dropped.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
        HelpTopic("dboxes/tools_menu/db_lock_features")
    End Sub

    ''' <summary>
    ''' Also serves every generated feature box through AddHandler. The "&amp;" access-key marker is
    ''' removed so it isn't spoken, and a sender that is not a CheckBox fails quietly under On Error
    ''' Resume Next.
    ''' </summary>
    Private Sub CheckBox_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkPasswordInUse.Enter
        On Error Resume Next
        Dim box As System.Windows.Forms.CheckBox = CType(sender, System.Windows.Forms.CheckBox)
        SpeakButton(box.Text.Replace("&", ""))
    End Sub

    ''' <summary>
    ''' The four buttons speak their text the same way when they get focus.
    ''' </summary>
    Private Sub cmd_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Enter, cmdCancel.Enter, cmdHelp.Enter, cmdSetPassword.Enter
        On Error Resume Next
        SpeakButton(CType(sender, System.Windows.Forms.Button).Text.Replace("&", ""))
    End Sub
End Class
