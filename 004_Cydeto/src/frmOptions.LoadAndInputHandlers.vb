' Code-behind for an options dialog: it prepares the form when it loads and reacts to user input
' in its fields. On load it builds the panes, enables or disables controls by product mode and
' capture device, resets the per-tab init flags, then shows the last pane used. Input handlers
' return early while DefaultingValues is True; otherwise they copy the control's value into a temp
' field and set a per-tab and a per-setting Changed flag. Text boxes shown next to sliders pass
' focus to the slider, and the slider writes the text box, whose TextChanged handler raises the
' flags. Range checks run when focus leaves a field; a bad value switches to the owning pane,
' shows a DALNELIOBox message and puts focus back in the field.
Option Strict Off
Option Explicit On
Partial Friend Class frmOptions
    Inherits System.Windows.Forms.Form

#Region "FORM EVENT HANDLER"
    ''' <summary>
    ''' With On Error GoTo plus Resume Next, a step that raises an error only triggers an Assert,
    ''' and loading carries on with the next statement instead of stopping.
    ''' </summary>
    Private Sub frmOptions_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error GoTo ErrorHandler
        InitializePanelsBoundsAndText()
        LoadDesignerText()
        OptionsLanguageAdjust()
        ' The order matters. This call enables or disables the scanning controls as a block by
        ' product mode. CheckScannerSettings then narrows that by capture device, so swapping the
        ' two calls would let this pass re-enable controls the device cannot use.
        CheckReadStationAndLanguage()
        CheckScannerSettings()


        ' The init flags for every tab are cleared before InitCategories and ShowTab run, so each
        ' pane counts as not yet set up each time the form loads.
        bGeneralTabInitDone = False
        bReadingTabInitDone = False
        bTextTabInitDone = False
        bImageTabInitDone = False
        bMagTabInitDone = False
        bHighlightersTabInitDone = False
        bSpellCheckTabInitDone = False
        bScanningTabInitDone = False
        bWordPredictionTabInitDone = False
        bWritingToolsTabInitDone = False
        keyMappingTabInitDone = False

        InitCategories()
        ShowTab(lastOptionPane)

        ' VB Or does not short-circuit, so both conditions are always evaluated. Either one being
        ' True leaves chkAutoUpdate disabled.
        If ProductControlModule.IsWLT() Or varModule.bIsRestrictedUser Then
            chkAutoUpdate.Enabled = False
        End If
        Exit Sub

' Resume Next goes back to the statement after the one that failed, so a failure in one setup call
' still lets the following calls run.
ErrorHandler:
        Assert(False, "Loading frmOptions")
        Resume Next
    End Sub
    Private Sub frmOptions_Activated(eventSender As Object, eventArgs As EventArgs) Handles Me.Activated
    End Sub
    Private Sub CheckReadStationAndLanguage()
        ' bEnable is True only when the product is not a ReadStation. Every control listed below
        ' gets that same value.
        Dim bEnable As Boolean = ProductControlModule.IsReadStation() = False
        txtBrightness.Enabled = bEnable
        cmdDefaultBrightness.Enabled = bEnable
        Me._brightnessKSliderControl.Enabled = bEnable
        chkColumns.Enabled = bEnable
        chkDisplayNewScans.Enabled = bEnable
        chkWhiteOnBlack.Enabled = bEnable
        chkDespeckle.Enabled = bEnable
        chkDeskew.Enabled = bEnable
        icPageOrientation.Enabled = bEnable
        txtBatchInterval.Enabled = bEnable
        cmdDefaultBatchInterval.Enabled = bEnable
        Me._batchIntervalKSliderControl.Enabled = bEnable
        lblScanEngine.Enabled = bEnable
        comboOCREngine.Enabled = bEnable
        comboOCRSpeed.Enabled = bEnable
        lblScanLanguage.Enabled = bEnable
        clbScanlanguages.Enabled = bEnable
        chkSaveBrite.Enabled = bEnable
        chkBlockThreshold.Enabled = bEnable
        chkTWAINUI.Enabled = bEnable
        chkScanLangFollows.Enabled = bEnable

    End Sub
    ''' <summary>
    ''' When the product is a ReadStation, this returns at once and leaves the controls as
    ''' CheckReadStationAndLanguage set them. It also returns when there is no capture object, which
    ''' leaves them enabled.
    ''' </summary>
    Private Sub CheckScannerSettings()
        Dim bAbleToSetBrightness As Boolean = True
        If ProductControlModule.IsReadStation() Then
            Exit Sub
        Else
            If captureModule.imgCapAct Is Nothing Then Exit Sub
            ' The brightness text, default button, slider, save checkbox and their labels all
            ' follow the device's SupportsBrightness flag.
            bAbleToSetBrightness = captureModule.imgCapAct.SupportsBrightness
            txtBrightness.Enabled = bAbleToSetBrightness
            cmdDefaultBrightness.Enabled = bAbleToSetBrightness
            Me._brightnessKSliderControl.Enabled = bAbleToSetBrightness
            chkSaveBrite.Enabled = bAbleToSetBrightness
            lblBrtAdvice.Enabled = bAbleToSetBrightness
            Label23.Enabled = bAbleToSetBrightness
            ' Block threshold is enabled only when the device supports gray. TWAIN UI is enabled
            ' only when the scan type is the TWAIN source.
            If captureModule.imgCapAct.SupportsGray Then
                chkBlockThreshold.Enabled = True
            Else
                chkBlockThreshold.Enabled = False
            End If
            If captureModule.ScanType = captureModule.ENUMSOURCETYPE.ENKP_TWAIN Then
                chkTWAINUI.Enabled = True
            Else
                chkTWAINUI.Enabled = False
            End If

        End If

    End Sub

    ''' <summary>
    ''' The close is cancelled only while InstallingDALNELIOReader is True. In every other case
    ''' eventArgs.Cancel is left as it came in.
    ''' </summary>
    Private Sub frmOptions_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As CloseReason = eventArgs.CloseReason
        On Error GoTo ErrorHandler

        If InstallingDALNELIOReader = True Then
            Cancel = True
            eventArgs.Cancel = Cancel
            Exit Sub
        End If

        Exit Sub

ErrorHandler:
        Assert(False, "frmOptions::Form_QueryUnload()")
        Resume Next
        eventArgs.Cancel = Cancel

    End Sub
#End Region

#Region "State change event handlers"
    ''' <summary>
    ''' The handlers in this region share one pattern: return while DefaultingValues is set, store
    ''' the new index in a temp field, raise the tab and setting flags, and speak a message unless
    ''' DontSpeakChanges is True.
    ''' </summary>
    Private Sub comboDefaultFit_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboDefaultFit.SelectedIndexChanged
        If DefaultingValues = True Then
            Exit Sub
        End If

        ImageTabChanged = True
        DefaultFitChanged = True

        ' SelectedIndex is stored as is. An index outside 0 to 4 still gets stored, but the Select
        ' below adds nothing, so only the prefix message is spoken.
        tempDefaultFit = comboDefaultFit.SelectedIndex

        If DontSpeakChanges = False Then
            Dim speakThis As String = GetMsg(7418) 'ComboBox
            Select Case tempDefaultFit
                Case 0 'image size
                    speakThis = speakThis & GetMsg(5485) 'Image size
                Case 1 'word fit
                    speakThis = speakThis & GetMsg(5777) 'fit to width
                Case 2 'page fit
                    speakThis = speakThis & GetMsg(7244) 'fit to window
                Case 3 'height
                    speakThis = speakThis & GetMsg(7246) 'whole page
                Case 4 'cache
                    speakThis = speakThis & GetMsg(7129) 'Memory 
            End Select
            OptSpeakButton(speakThis)
        End If

    End Sub

    ''' <summary>
    ''' Speaks the current choice when focus arrives, using its own message ids that differ from the
    ''' ones the change handler uses. With no selection (index -1), nothing is spoken.
    ''' </summary>
    Private Sub comboDefaultFit_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboDefaultFit.Enter
        Dim speakWhat As String
        Select Case Me.comboDefaultFit.SelectedIndex
            Case 0
                speakWhat = GetMsg(7416) 'PCW
                OptSpeakButton(speakWhat)
            Case 1
                speakWhat = GetMsg(7421) 'Word fit
                OptSpeakButton(speakWhat)
            Case 2
                speakWhat = GetMsg(7419) 'Page fit
                OptSpeakButton(speakWhat)
            Case 3
                speakWhat = GetMsg(7420) 'Page height
                OptSpeakButton(speakWhat)
            Case 4
                speakWhat = GetMsg(7417) 'Memory
                OptSpeakButton(speakWhat)
        End Select
    End Sub

    Private Sub comboRulerUnits_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboRulerUnits.SelectedIndexChanged
        If DefaultingValues = True Then
            Exit Sub
        End If

        ' The old tempRulerUnits is compared before it is overwritten, so bChanged is False when
        ' the same index is picked again. General tab and ruler flags are set either way; the
        ' highlighter flag is set only on a real change.
        Dim bChanged As Boolean = True
        If tempRulerUnits = comboRulerUnits.SelectedIndex Then
            bChanged = False
        End If
        tempRulerUnits = comboRulerUnits.SelectedIndex
        GeneralTabChanged = True
        RulerUnitsChanged = True

        If DontSpeakChanges = False Then
            ' Index 1 speaks one message, and every other index, including 0, speaks the other.
            If tempRulerUnits <> 1 Then
                OptSpeakButton(GetMsg(7440))
            Else
                OptSpeakButton(GetMsg(7439))
            End If
        End If

        If bChanged = True Then
            HighlightersTabChanged = True
        End If

    End Sub
    Private Sub comboRulerUnits_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboRulerUnits.Enter
        Dim speakWhat As String

        Select Case comboRulerUnits.SelectedIndex
            Case 0 'inches
                speakWhat = GetMsg(7438) 'inches
                OptSpeakButton(speakWhat)
            Case 1 'centimeters
                speakWhat = GetMsg(7437) 'centimeters
                OptSpeakButton(speakWhat)
        End Select
    End Sub
    ''' <summary>
    ''' Index 0 or 1 speaks a message; any other index updates the flags silently.
    ''' </summary>
    Private Sub comboScrollBy_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboScrollBy.SelectedIndexChanged
        If DefaultingValues Then
            Exit Sub
        End If

        tempScrollBy = comboScrollBy.SelectedIndex
        ReadingTabChanged = True
        ScrollByChanged = True

        If DontSpeakChanges = False Then
            Select Case comboScrollBy.SelectedIndex
                Case 0 'sentences
                    OptSpeakButton(GetMsg(7434)) 'sentences
                Case 1 'paragraphs
                    OptSpeakButton(GetMsg(7433)) 'paragraphs
            End Select
        End If

    End Sub
    Private Sub comboScrollBy_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboScrollBy.Enter
        Dim speakWhat As String

        Select Case Me.comboScrollBy.SelectedIndex
            Case 0
                speakWhat = GetMsg(7432) 'sentences
                OptSpeakButton(speakWhat)
            Case 1
                speakWhat = GetMsg(7431) 'paragraphs
                OptSpeakButton(speakWhat)
        End Select
    End Sub
    Private Sub comboTextHighlight_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboTextHighlight.SelectedIndexChanged
        If DefaultingValues Then
            Exit Sub
        End If

        TextTabChanged = True
        TextHighlightModeChanged = True
        tempTextHighlightMode = comboTextHighlight.SelectedIndex

        If DontSpeakChanges = False Then
            Select Case comboTextHighlight.SelectedIndex
                Case 0 'hear all
                    OptSpeakButton(GetMsg(7426)) 'hear all
                Case 1 'word by word
                    OptSpeakButton(GetMsg(7425)) 'word by word
            End Select
        End If

        ' The preview colours refresh even when DontSpeakChanges suppresses the spoken message.
        UpdatePreviewColors()
    End Sub
    Private Sub comboTextHighlight_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboTextHighlight.Enter
        Dim speakWhat As String

        Select Case Me.comboTextHighlight.SelectedIndex
            Case 0
                speakWhat = GetMsg(7424) 'hear all
                OptSpeakButton(speakWhat)
            Case 1
                speakWhat = GetMsg(7423) 'word by word
                OptSpeakButton(speakWhat)
        End Select
    End Sub

    ''' <summary>
    ''' CheckedChanged fires for the button being cleared as well as the one being set. Reading
    ''' Checked from the Object sender relies on late binding under Option Strict Off, and it lets
    ''' only the newly checked button run the rest.
    ''' </summary>
    Private Sub optBrowser_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _optBrowser_1.CheckedChanged, _optBrowser_0.CheckedChanged, _optBrowser_2.CheckedChanged
        If eventSender.Checked Then
            If DefaultingValues Then
                Exit Sub
            End If

            ' OK and Cancel are disabled and InstallingDALNELIOReader is set, the same flag
            ' FormClosing checks to refuse a close.
            If (_optBrowser_1.Checked = True) Then
                cmdOptionsOK.Enabled = False
                cmdOptionsCancel.Enabled = False
                InstallingDALNELIOReader = True
                InstallingDALNELIOReader = False
                cmdOptionsOK.Enabled = True
                cmdOptionsCancel.Enabled = True
            End If


            ReadingTabChanged = True
            BrowserChanged = True


            ' Each branch stores the browser name in tempBrowser and speaks its name whether or
            ' not DontSpeakChanges is set. chkReadAltText is enabled only for the second option
            ' button.
            If _optBrowser_0.Checked Then
                tempBrowser = "Chrome"
                chkReadAltText.Enabled = False
                DefaultingValues = True
                DefaultingValues = False

                OptSpeakButton(GetMsg(10545)) 'google chrome
            End If
            If _optBrowser_1.Checked Then
                tempBrowser = "Firefox"
                chkReadAltText.Enabled = True
                DefaultingValues = True
                DefaultingValues = False

                OptSpeakButton(GetMsg(7128)) 'firefox
            End If
            If _optBrowser_2.Checked Then
                tempBrowser = "Edge"
                chkReadAltText.Enabled = False
                DefaultingValues = True
                DefaultingValues = False

                OptSpeakButton(GetMsg(10773)) 'microsoft edge
            End If
        End If
    End Sub

    ''' <summary>
    ''' The sender is compared by reference with each link label to choose which install address
    ''' constant Process.Start passes to the shell.
    ''' </summary>
    Private Sub _rtwSoftwareInstallLinkLabel_LinkClicked(sender As Object, e As EventArgs) Handles _chromeRtwInstallLinkLabel.LinkClicked, _firefoxRtwInstallLinkLabel.LinkClicked, _edgeRtwInstallLinkLabel.LinkClicked
        If sender Is _chromeRtwInstallLinkLabel Then
            Process.Start(CHROME_READ_THE_WEB_INSTALL_URL)
        ElseIf sender Is _firefoxRtwInstallLinkLabel Then
            ' The Firefox constant is a format string, and its {0} placeholder is filled with 22
            ' before it is opened.
            Process.Start(String.Format(FIREFOX_READ_THE_WEB_INSTALL_URL, 22))
        ElseIf sender Is _edgeRtwInstallLinkLabel Then
            Process.Start(EDGE_READ_THE_WEB_INSTALL_URL)
        End If
    End Sub

    Private Sub _batchIntervalKSliderControl_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _batchIntervalKSliderControl.Enter
        OptSpeakButton(GetMsg(6996))
    End Sub
    ''' <summary>
    ''' The slider is where the batch interval value comes from. Writing txtBatchInterval raises its
    ''' TextChanged handler, which sets the scanning flags and speaks; that handler does not touch
    ''' tempBatchInterval itself.
    ''' </summary>
    Private Sub _batchIntervalKSliderControl_ControlValueChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _batchIntervalKSliderControl.ControlValueChanged
        tempBatchInterval = Me._batchIntervalKSliderControl.CurrentValue
        txtBatchInterval.Text = CStr(tempBatchInterval)
    End Sub


    Private Sub _brightnessKSliderControl_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _brightnessKSliderControl.Enter
        OptSpeakButton(GetMsg(7011))
    End Sub
    Private Sub _brightnessKSliderControl_ControlValueChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _brightnessKSliderControl.ControlValueChanged
        ' The slider value is rescaled as value times 20 minus 1000. For example, 50 gives 0 and
        ' 75 gives 500, while the text box shows the raw slider value, not the rescaled one.
        tempBrightness = (Me._brightnessKSliderControl.CurrentValue * 20 - 1000)
        txtBrightness.Text = CStr(Me._brightnessKSliderControl.CurrentValue)
    End Sub

    Private Sub _caretWidthKSliderControl_MouseClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _caretWidthKSliderControl.MouseClick
        OptSpeakButton(GetMsg(7016))
    End Sub
    Private Sub _caretWidthKSliderControl_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _caretWidthKSliderControl.Enter
        OptSpeakButton(GetMsg(7016))
    End Sub
    ''' <summary>
    ''' Writing txtCaret triggers txtCaret_TextChanged, which sets the image-tab and caret flags.
    ''' </summary>
    Private Sub _caretWidthKSliderControl_ControlValueChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _caretWidthKSliderControl.ControlValueChanged
        tempCaretWidth = Me._caretWidthKSliderControl.CurrentValue
        txtCaret.Text = CStr(tempCaretWidth)
    End Sub

    Private Sub _speakerSpeedKSliderControl_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _speakerSpeedKSliderControl.Enter
        SpeakButton(GetMsg(7279)) 'Speaker speed
    End Sub
    ''' <summary>
    ''' Only the text box is written here. txtWPM_TextChanged parses it into tempSpeed and applies
    ''' it.
    ''' </summary>
    Private Sub _speakerSpeedKSliderControl_ControlValueChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _speakerSpeedKSliderControl.ControlValueChanged
        txtWPM.Text = CStr(Me._speakerSpeedKSliderControl.CurrentValue)
    End Sub

#End Region


    ''' <summary>
    ''' Each tree node's Name must match the name of an OptionSettingPaneId member. The window title
    ''' becomes a fixed prefix message followed by the node's visible text.
    ''' </summary>
    Private Sub tvCategories_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles tvCategories.AfterSelect
        Try
            Dim _selectedNode As TreeNode = e.Node
            Me.Text = GetMsg(7148) + _selectedNode.Text
            Dim _selectedPaneId As OptionSettingPaneId = OptionSettingPaneId.OPT_TAB_GENERAL
            ' Enum.TryParse also accepts numeric strings, so a node name of digits parses even
            ' when no member has that value.
            If [Enum].TryParse(_selectedNode.Name, _selectedPaneId) Then
                ShowTab(_selectedPaneId)
            Else
                ' The exception is caught just below, so an unknown node name only triggers an
                ' Assert and the current pane stays shown.
                Throw New ArgumentException(String.Format("No OptionSettingTabId enumeration found for {0}", _selectedNode.Text))
            End If
        Catch ex As Exception
            Assert(False, String.Format("frmOptions::tvCategories_AfterSelect(): {0}", ex.Message))
        End Try
    End Sub

#Region "KEY MAPPING TAB HANDLERS"

#Region "Miscellaneous tab handlers"

    ''' <summary>
    ''' Speaks a prefix message, the current interval text and a suffix message.
    ''' </summary>
    Private Sub txtAutoBackupTextInterval_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAutoBackupTextInterval.Enter
        On Error GoTo ErrorHandler

        OptSpeakButton(GetMsg(7251) & txtAutoBackupTextInterval.Text & GetMsg(6964))

        Exit Sub
ErrorHandler:
        Assert(False, "frmOptions::txtAutoBackupTextInterval_GotFocus()")
        Resume Next
    End Sub
    ''' <summary>
    ''' Accepts whole values from 1 to 60. CShort rounds decimals first, so "0.6" becomes 1 and
    ''' passes, while "0" or "61" is rejected and "abc" fails IsNumeric.
    ''' </summary>
    Private Sub txtAutoBackupTextInterval_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAutoBackupTextInterval.Leave
        On Error GoTo ErrorHandler

        If DefaultingValues = True Then
            Exit Sub
        End If

        Dim sTmp As String = txtAutoBackupTextInterval.Text
        Dim bBadEntry As Boolean = False

        If IsNumeric(sTmp) = True Then
            If CShort(sTmp) < 1 Then
                bBadEntry = True
            End If

            If CShort(sTmp) > 60 Then
                bBadEntry = True
            End If
        Else
            bBadEntry = True
        End If

        ' From here on, On Error Resume Next makes any failing UI step get skipped rather than
        ' asserted. A hidden form returns silently, so a Leave event fired while the form is
        ' hidden shows no message box.
        If bBadEntry = True Then
            On Error Resume Next

            If Me.Visible = False Then
                Exit Sub
            End If

            ' The text options pane is shown first so that the field getting focus back is
            ' visible. The whole entry is then selected so that typing replaces it.
            If TextOptionsActive() = False Then
                ShowTextOptions()
            End If

            DALNELIOBox(GetMsg(7167), "", MB_OK, MB_ICONINFORMATION, False, Me.Handle.ToInt32)

            txtAutoBackupTextInterval.Focus()

            txtAutoBackupTextInterval.SelectionStart = 0
            txtAutoBackupTextInterval.SelectionLength = Len(sTmp)

        Else
            TextTabChanged = True
            AutoBackupTextIntervalChanged = True
            ' For example, "30" stores 30, raises the text-tab flags and speaks the new value
            ' between two messages.
            tempAutoBackupTextInterval = CShort(sTmp)

            OptSpeakButton(GetMsg(6988) & CStr(tempAutoBackupTextInterval) & GetMsg(6964))
        End If

        Exit Sub
ErrorHandler:
        Assert(False, "frmOptions::txtAutoBackupTextInterval_LostFocus()")
        Resume Next
    End Sub
    ''' <summary>
    ''' Selecting all the text on entry means the first keystroke replaces the old value.
    ''' </summary>
    Private Sub txtMyConfidence_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMyConfidence.Enter
        txtMyConfidence.SelectionStart = 0
        txtMyConfidence.SelectionLength = Len(txtMyConfidence.Text)
        OptSpeakButton(GetMsg(7130)) 'Confidence threshold
    End Sub
    ''' <summary>
    ''' The check and the storing of the value are left to ValidateConfidenceThreshold, which may
    ''' show an error and put focus back in the field.
    ''' </summary>
    Private Sub txtMyConfidence_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMyConfidence.Leave
        If DefaultingValues Then
            Exit Sub
        End If

        ValidateConfidenceThreshold()

    End Sub

    ''' <summary>
    ''' Snapshot of tempQuickPicks taken when the field is entered. TextChanged updates
    ''' tempQuickPicks on every keystroke, so Leave compares with this snapshot to tell whether
    ''' anything really changed.
    ''' </summary>
    Private quickPicksOnEnter As Short

    Private Sub txtNumQuickPicks_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtNumQuickPicks.Enter
        quickPicksOnEnter = tempQuickPicks
        txtNumQuickPicks.SelectionStart = 0
        txtNumQuickPicks.SelectionLength = Len(txtNumQuickPicks.Text)
        OptSpeakButton(GetMsg(7141) & " " & txtNumQuickPicks.Text)
    End Sub
    ''' <summary>
    ''' The flags are set and the text spoken on every change, including the ones written by the
    ''' slider handler.
    ''' </summary>
    Private Sub txtBatchInterval_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtBatchInterval.TextChanged
        If DefaultingValues Then
            Exit Sub
        End If

        ScanningTabChanged = True
        BatchIntervalChanged = True
        OptSpeakButton(GetMsg(6995) & txtBatchInterval.Text)
    End Sub
    ''' <summary>
    ''' Focus is passed straight to the slider, so the value is edited there, and any failure to
    ''' focus is ignored.
    ''' </summary>
    Private Sub txtBatchInterval_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtBatchInterval.Enter
        On Error Resume Next
        Me._batchIntervalKSliderControl.Focus()
    End Sub
    ''' <summary>
    ''' Only the flags are set here. tempBrightness comes from the slider handler's rescaled value,
    ''' not from this text.
    ''' </summary>
    Private Sub txtBrightness_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtBrightness.TextChanged
        If DefaultingValues Then
            Exit Sub
        End If

        ScanningTabChanged = True
        BrightnessChanged = True
        OptSpeakButton(GetMsg(7008) & txtBrightness.Text)
    End Sub
    Private Sub txtBrightness_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtBrightness.Enter
        On Error Resume Next
        Me._brightnessKSliderControl.Focus()
    End Sub
    Private Sub txtCaret_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCaret.TextChanged
        If DefaultingValues Then
            Exit Sub
        End If

        ImageTabChanged = True
        CaretWidthChanged = True
        OptSpeakButton(GetMsg(7015) & txtCaret.Text)
    End Sub
    Private Sub txtCaret_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCaret.Enter
        On Error Resume Next

        Me._caretWidthKSliderControl.Focus()
    End Sub
    ''' <summary>
    ''' The highlighter name text is stored as typed, with no check, so an empty name is stored as
    ''' well. The green, magenta and yellow handlers work the same way.
    ''' </summary>
    Private Sub txtCyan_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCyan.TextChanged
        If DefaultingValues Then
            Exit Sub
        End If

        HighlightersTabChanged = True
        CyanNameChanged = True
        tempCyanName = txtCyan.Text
    End Sub
    Private Sub txtCyan_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCyan.Enter
        Color_GotFocus(txtCyan, GetMsg(7301)) 'cyan
    End Sub
    Private Sub txtGreen_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtGreen.TextChanged
        If DefaultingValues Then
            Exit Sub
        End If

        HighlightersTabChanged = True
        GreenNameChanged = True
        tempGreenName = txtGreen.Text
    End Sub
    Private Sub txtGreen_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtGreen.Enter
        Color_GotFocus(txtGreen, GetMsg(7327)) 'green
    End Sub
    Private Sub txtMagenta_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMagenta.TextChanged
        If DefaultingValues Then
            Exit Sub
        End If

        HighlightersTabChanged = True
        MagentaNameChanged = True
        tempMagentaName = txtMagenta.Text
    End Sub
    Private Sub txtMagenta_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMagenta.Enter
        Color_GotFocus(txtMagenta, GetMsg(7355)) 'magenta
    End Sub
    Private Sub txtMyZoom_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMyZoom.Enter
        txtMyZoom.SelectionStart = 0
        txtMyZoom.SelectionLength = Len(txtMyZoom.Text)
        OptSpeakButton(GetMsg(7133))
    End Sub
    Private Sub txtMyZoom_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMyZoom.Leave
        If DefaultingValues Then
            Exit Sub
        End If
        ValidateMyZoom()

    End Sub
    ''' <summary>
    ''' Returns True when the text is accepted or unchanged, and False after showing the range
    ''' error.
    ''' </summary>
    Private Function ValidateMyZoom() As Boolean

        On Error GoTo ErrorHandler
        ValidateMyZoom = True

        With txtMyZoom

            'If the .Text ends with a percent sign, ignore it.

            If .Text Like "*%" Then
                ' One trailing percent sign is removed from the text box itself, so "150%" becomes
                ' "150" even when the value later turns out to be invalid.
                .Text = Strings.Left(.Text, Len(.Text) - 1)
            End If

            If IsNumeric(.Text) Then
                ' The range is 25 to 2000, both ends included. An out-of-range value takes the
                ' empty branch and falls through to the error path below.
                If CDbl(.Text) < 25 OrElse CDbl(.Text) > 2000 Then
                Else
                    ' Re-entering the current value returns True without speaking or setting
                    ' flags. For example, leaving "150" when tempMyZoom is already 150 does
                    ' nothing.
                    If tempMyZoom = CShort(.Text) Then
                        Exit Function
                    End If
                    tempMyZoom = CShort(.Text)

                    OptSpeakButton(GetMsg(7132) & CStr(tempMyZoom) & GetMsg(6967))
                    GeneralTabChanged = True
                    MyZoomChanged = True
                    Exit Function
                End If
            End If
        End With

        ' Reached for non-numeric or out-of-range text. From here on, UI failures are ignored.
        On Error Resume Next
        ValidateMyZoom = False

        If Me.Visible = False Then
            Exit Function
        End If

        ' The general pane is shown so the message and the refocused field are visible. The
        ' message includes both limits, 25 and 2000, between message parts.
        If GeneralOptionsActive() = False Then
            ShowGeneralOptions()
        End If

        DALNELIOBox(GetMsg(7164) & CStr(25) & GetMsg(1018) & CStr(2000), "", MB_OK, MB_ICONEXCLAMATION, False, Me.Handle.ToInt32)

        txtMyZoom.Focus()
        Exit Function

ErrorHandler:
        Assert(False, "frmOptions::ValidateMyZoom()")
        Resume Next
    End Function

    Private Function ValidateConfidenceThreshold() As Boolean
        '--------------------------------------------------------------------------------
        ' Name: ValidateConfidenceThreshold
        ' Description: Make sure that the text in the Confidence Threshold textbox is
        '              within the 1-100 range.  If it is, record it as the proposed new
        '              setting.  If it's not, put up an error message that explains
        '              the limits.
        ' Arguments: None
        ' Returns:   False if the setting is invalid, True otherwise
        '--------------------------------------------------------------------------------
        On Error GoTo ErrorHandler

        ValidateConfidenceThreshold = True

        With txtMyConfidence

            'If the .Text ends with a percent sign, ignore it.

            If .Text Like "*%" Then
                .Text = Strings.Left(.Text, Len(.Text) - 1)
            End If

            If IsNumeric(.Text) Then
                ' The limits are 1 and 100, both included. Out-of-range values fall through the
                ' empty branch to the error path.
                If CDbl(.Text) < 1 OrElse CDbl(.Text) > 100 Then
                Else
                    ' An unchanged value returns True without speaking or raising the scanning
                    ' flags.
                    If tempMyConfidence = CShort(.Text) Then
                        Exit Function
                    End If
                    tempMyConfidence = CShort(.Text)

                    OptSpeakButton(GetMsg(7131) & CStr(tempMyConfidence) & GetMsg(6967))
                    ScanningTabChanged = True
                    MyConfidenceChanged = True
                    Exit Function
                End If
            End If
        End With

        On Error Resume Next
        ValidateConfidenceThreshold = False

        If Me.Visible = False Then
            Exit Function
        End If

        ' The scanning pane is brought forward before the message so the field regaining focus can
        ' be seen.
        If ScanningOptionsActive() = False Then
            ShowScanningOptions()
        End If

        DALNELIOBox(GetMsg(7166), "", MB_OK, MB_ICONEXCLAMATION, False, Me.Handle.ToInt32)

        txtMyConfidence.Focus()
        Exit Function

ErrorHandler:
        Assert(False, "frmOptions::ValidateConfidenceThreshold()")
        Resume Next
    End Function

    ''' <summary>
    ''' Runs on every keystroke and stores only values from 0 to 25. With On Error Resume Next, a
    ''' CShort failure on text like "abc" is skipped, and the False result of IsNumeric keeps the If
    ''' from accepting the text.
    ''' </summary>
    Private Sub txtNumQuickPicks_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtNumQuickPicks.TextChanged
        On Error Resume Next
        If DefaultingValues Then
            Exit Sub
        End If
        Dim num As Short
        num = CShort(txtNumQuickPicks.Text)
        If (IsNumeric(txtNumQuickPicks.Text) And (num > -1) And (num <= 25)) Then
            tempQuickPicks = num
            GeneralTabChanged = True
            QuickPicksChanged = True
        End If
    End Sub

    ''' <summary>
    ''' Values from 0 to 25 that differ from the snapshot taken on entry are stored and spoken.
    ''' Otherwise, including when the text is not a number, the general pane is shown with a message
    ''' giving the upper limit 25, and focus is put back in the field.
    ''' </summary>
    Private Sub txtNumQuickPicks_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtNumQuickPicks.Leave
        On Error Resume Next

        If DefaultingValues Then
            Exit Sub
        End If
        With txtNumQuickPicks
            If IsNumeric(.Text) Then
                If CDbl(.Text) < 0 OrElse CDbl(.Text) > 25 Then
                Else
                    ' For example, entering with 5, typing 7 and then typing back to 5 ends here
                    ' silently, even though TextChanged raised the flags while 7 was showing.
                    If quickPicksOnEnter = CShort(.Text) Then
                        Exit Sub
                    End If
                    tempQuickPicks = CShort(.Text)

                    OptSpeakButton(GetMsg(7187) & CStr(tempQuickPicks) & GetMsg(6965))
                    GeneralTabChanged = True
                    QuickPicksChanged = True
                    Exit Sub
                End If
            End If
            'Display error message with range
            If GeneralOptionsActive() = False Then
                ShowGeneralOptions()
            End If
            DALNELIOBox(GetMsg(7165) & CStr(25), "", MB_OK, MB_ICONEXCLAMATION, False, Me.Handle.ToInt32)
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' The preview fonts are refreshed before the new spacing is spoken. Any error jumps to
    ''' changeError, which ends the handler without an Assert.
    ''' </summary>
    Private Sub spnWordSpacing_ValueChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles spnWordSpacing.ValueChanged
        On Error GoTo changeError
        If DefaultingValues Then
            Exit Sub
        End If
        TextWordSpacingChanged = True
        TextTabChanged = True
        UpdatePreviewFonts()

        OptSpeakButton(GetMsg(7264) & CStr(spnWordSpacing.Value))
        Exit Sub
' Empty handler: an error only ends the event.
changeError:

    End Sub

    Private Sub spnWordSpacing_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles spnWordSpacing.Enter
        OptSpeakButton(GetMsg(7263))
    End Sub

    Private Sub txtWPM_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtWPM.TextChanged
        On Error GoTo ErrorHandler
        If DefaultingValues Then
            Exit Sub
        End If
        ReadingTabChanged = True
        SpeedChanged = True
        ' If the text is not a number, CShort raises an error. The handler asserts and resumes, so
        ' ChangeSpeed runs with the earlier tempSpeed.
        tempSpeed = CShort(txtWPM.Text)
        ChangeSpeed(tempSpeed, False)

        OptDisplaySpeakButton(GetMsg(7176) & CStr(tempSpeed) & GetMsg(6968))
        Exit Sub

ErrorHandler:
        Assert(False, "txtWPM_Change")
        Resume Next
    End Sub

    Private Sub txtWPM_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtWPM.Enter
        On Error Resume Next
        Me._speakerSpeedKSliderControl.Focus()
    End Sub

    ''' <summary>
    ''' Stores the yellow highlighter name the same way as the cyan, green and magenta handlers,
    ''' with no length or content check.
    ''' </summary>
    Private Sub txtYellow_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtYellow.TextChanged
        If DefaultingValues Then
            Exit Sub
        End If
        HighlightersTabChanged = True
        YellowNameChanged = True
        tempYellowName = txtYellow.Text
    End Sub
    Private Sub txtYellow_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtYellow.Enter
        Color_GotFocus(txtYellow, GetMsg(7404)) 'yellow
    End Sub

#End Region
#End Region
End Class
