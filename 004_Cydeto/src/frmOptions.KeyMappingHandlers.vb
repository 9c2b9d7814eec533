' Drives the key-mapping pane of the options form. Picking a function in the function combo loads
' its HotKeySetting from _keyMappingSettings into the mapped-key combo and the Ctrl/Alt/Shift
' check boxes. Update, Clear, Use Default and Reset All then write back to those settings and set
' KeyMappingTabChanged. A second path starts from a key: the key combo fills a list of the
' functions bound to that key, and choosing from that list drives the function combo. The flags
' DefaultingValues, _loadingKeyMappingData and _changingFunctionMappedToKeyFromSelectedKeyList
' stop handlers from reacting while controls are filled in code. Most focus and check events speak
' a localized prompt.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports K2Contracts
Imports K2MultilingualString
Partial Friend Class frmOptions
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Numbers the option panes 0 through 10. Each value is assigned explicitly, so reordering the
    ''' members does not change the numbers.
    ''' </summary>
    Public Enum OptionSettingPaneId
        OPT_TAB_GENERAL = 0
        OPT_TAB_READING = 1
        OPT_TAB_TEXT = 2
        OPT_TAB_IMAGE = 3
        OPT_TAB_MAGNIFIER = 4
        OPT_TAB_HIGHLIGHTER = 5
        OPT_TAB_SPELLCHECK = 6
        OPT_TAB_WORDPREDICTION = 7
        OPT_TAB_WRITINGTOOLS = 8
        OPT_TAB_SCANNING = 9
        OPT_TAB_KEYMAPPING = 10
    End Enum

    ''' <summary>
    ''' Copies the edit controls into the selected setting and then validates the result. If
    ''' validation fails, the setting is put back to its earlier key and the controls are reloaded
    ''' to match.
    ''' </summary>
    Private Sub _updateKeyMappingButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _updateKeyMappingButton.Click
        ' Declared as Object, so under Option Strict Off the comparison and the indexing below are
        ' late-bound.
        Dim selectedIndex As Object = _keyMappingFunctionSelectionComboBox.SelectedIndex
        If selectedIndex >= 0 Then
            ' HotKey must be read before Key and the modifiers are overwritten; otherwise the
            ' failure branch would have nothing to restore.
            Dim previousKey As Keys = _keyMappingSettings(selectedIndex).HotKey
            _keyMappingSettings(selectedIndex).Key = CType(_keyMappingMappedKeySelectionComboBox.SelectedItem, Keys)
            _keyMappingSettings(selectedIndex).UseCtrl = _useCtrlCheckBox.Checked
            _keyMappingSettings(selectedIndex).UseAlt = _useAltCheckBox.Checked
            _keyMappingSettings(selectedIndex).UseShift = _useShiftCheckBox.Checked
            ' Only a valid binding marks both the setting and the pane as changed.
            If ValidateHotKeyConfiguration(_keyMappingSettings(selectedIndex)) Then
                _keyMappingSettings(selectedIndex).HasChanges = True
                KeyMappingTabChanged = True
            Else
                _keyMappingSettings(selectedIndex).SetKeyConfiguration(previousKey)
                _keyMappingSettings(selectedIndex).HasChanges = False
                PopulateHotKeyMappingEditControls(_keyMappingSettings(selectedIndex))
            End If
            ' Runs on both branches, and Update stays disabled until the user edits the controls
            ' again.
            RefreshKeyMappingFunctionSelectionCombo()
            EnableUpdateKeyMapping(False)
        End If
    End Sub

    ''' <summary>
    ''' Clearing sets the binding to Keys.None and marks the pane changed without calling
    ''' ValidateHotKeyConfiguration and without setting HasChanges.
    ''' </summary>
    Private Sub _clearKeyMappingButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _clearKeyMappingButton.Click
        Dim selectedIndex As Integer = _keyMappingFunctionSelectionComboBox.SelectedIndex
        If Not (selectedIndex < 0) Then
            _keyMappingSettings(selectedIndex).SetKeyConfiguration(Keys.None)
            PopulateHotKeyMappingEditControls(_keyMappingSettings(selectedIndex))
            RefreshKeyMappingFunctionSelectionCombo()
            KeyMappingTabChanged = True
            EnableUpdateKeyMapping(False)
        End If
    End Sub

    ''' <summary>
    ''' The setting is reset only when CheckHotKeyInUse returns False for its feature and default.
    ''' Either way, the controls and combo are refreshed and Update is disabled.
    ''' </summary>
    Private Sub _keyMapUseDefaultButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _useDefaultKeyMappingButton.Click
        Dim setting As modHotKeyConfiguration.HotKeySetting = CType(_keyMappingFunctionSelectionComboBox.SelectedItem, modHotKeyConfiguration.HotKeySetting)
        If setting IsNot Nothing Then
            If Not CheckHotKeyInUse(setting.FeatureId, setting.DefaultSetting) Then
                setting.ResetToDefault()
                KeyMappingTabChanged = True
            End If
            PopulateHotKeyMappingEditControls(setting)
            RefreshKeyMappingFunctionSelectionCombo()
            EnableUpdateKeyMapping(False)
        End If
    End Sub

    Private Sub _resetAllKeyMappingsButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _resetAllKeyMappingButton.Click
        ' Only Yes resets everything; any other answer leaves every setting as it was.
        If DALNELIOBox(GetMsg(10696), String.Empty, MB_YESNO, MB_ICONEXCLAMATION, False, 0) = IDYES Then
            ' Resets every setting with no per-setting CheckHotKeyInUse check, unlike Use Default.
            For Each setting As modHotKeyConfiguration.HotKeySetting In _keyMappingSettings
                setting.ResetToDefault()
            Next
            RefreshKeyMappingFunctionSelectionCombo()
            KeyMappingTabChanged = True
        End If
    End Sub

    Private Sub _keyMappingFunctionSelectionComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _keyMappingFunctionSelectionComboBox.SelectedIndexChanged
        ' During form-wide defaulting the handler returns before anything else, so even Update is
        ' left as it was.
        If DefaultingValues Then Return
        EnableUpdateKeyMapping(False)
        Dim selectedItem As Object = _keyMappingFunctionSelectionComboBox.SelectedItem
        ' Returns when nothing or a DBNull placeholder is selected; Update has already been
        ' disabled by then.
        If selectedItem Is Nothing OrElse selectedItem.GetType() Is GetType(DBNull) Then Return
        Dim setting As modHotKeyConfiguration.HotKeySetting = DirectCast(selectedItem, modHotKeyConfiguration.HotKeySetting)
        ' While this flag is True, the check-box and mapped-key handlers fired by
        ' PopulateHotKeyMappingEditControls return early. They therefore neither speak nor enable
        ' Update.
        _loadingKeyMappingData = True
        OptSpeakButton(PrepareKeyMappingFunctionCaptionForReading(setting.ToString()))
        PopulateHotKeyMappingEditControls(setting)
        ' When the selection came from the functions-for-key list, the key combo keeps its key.
        ' Any other selection clears it.
        If Not _changingFunctionMappedToKeyFromSelectedKeyList Then _keyMappingSelectKeyComboBox.SelectedIndex = -1
        _changingFunctionMappedToKeyFromSelectedKeyList = False
        _loadingKeyMappingData = False
        _mappedKeyDataPanel.Visible = True
    End Sub

    ''' <summary>
    ''' Speaks the chosen key and enables Update. It then mirrors the key into the key-select combo,
    ''' whose own handler reloads the list of functions bound to that key.
    ''' </summary>
    Private Sub _keyMappingMappedKeyComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _keyMappingMappedKeySelectionComboBox.SelectedIndexChanged
        If DefaultingValues OrElse _loadingKeyMappingData Then Return
        SpeakKeyNameFromSelection(sender)
        _handleUpdateKeyMappingEnable(sender, e)
        _keyMappingSelectKeyComboBox.SelectedItem = _keyMappingMappedKeySelectionComboBox.SelectedItem
    End Sub

    Private Sub _keyMappingFunctionsMappedToSelectedKeyListBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _keyMappingFunctionsMappedToSelectedKeyListBox.SelectedIndexChanged
        ' _resettingFunctionMappedToKeyList suppresses this handler while that list is being
        ' reloaded.
        If DefaultingValues OrElse _loadingKeyMappingData OrElse _resettingFunctionMappedToKeyList Then Return
        Dim selectedItem As Object = _keyMappingFunctionsMappedToSelectedKeyListBox.SelectedItem
        If selectedItem Is Nothing OrElse selectedItem.GetType() Is GetType(DBNull) Then Return
        Dim setting As modHotKeyConfiguration.HotKeySetting = DirectCast(selectedItem, modHotKeyConfiguration.HotKeySetting)
        OptSpeakButton(PrepareKeyMappingFunctionCaptionForReading(setting.ToString()))
        ' Tells the function combo's handler not to clear the key combo while this handler changes
        ' its selection.
        _changingFunctionMappedToKeyFromSelectedKeyList = True
        ' A modifiable setting is found in the function combo by the first item with a matching
        ' FeatureId. A non-modifiable one is shown read-only: the combo is cleared and Update
        ' stays disabled.
        If setting.Modifiable Then
            For Each item As modHotKeyConfiguration.HotKeySetting In _keyMappingFunctionSelectionComboBox.Items
                If item.FeatureId = setting.FeatureId Then
                    _keyMappingFunctionSelectionComboBox.SelectedItem = item
                    Exit For
                End If
            Next
        Else
            _keyMappingFunctionSelectionComboBox.SelectedIndex = -1
            RefreshKeyMappingFunctionSelectionCombo()
            PopulateHotKeyMappingEditControls(setting)
            _updateKeyMappingButton.Enabled = False
            _mappedKeyDataPanel.Visible = True
        End If
        _changingFunctionMappedToKeyFromSelectedKeyList = False
    End Sub

    ''' <summary>
    ''' Speaks the chosen key, then rebuilds the list of functions mapped to it.
    ''' </summary>
    Private Sub _keyMappingSelectKeyComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _keyMappingSelectKeyComboBox.SelectedIndexChanged
        If DefaultingValues Then Return
        SpeakKeyNameFromSelection(sender)
        LoadFunctionsMappedToKeyList()
    End Sub

    ''' <summary>
    ''' Shared by all three modifier check boxes and also called from the mapped-key handler; any
    ''' user edit enables Update. Each check box has a second CheckedChanged handler below that
    ''' speaks its state, so both run.
    ''' </summary>
    Private Sub _handleUpdateKeyMappingEnable(ByVal sender As Object, ByVal e As System.EventArgs) Handles _useShiftCheckBox.CheckedChanged, _useAltCheckBox.CheckedChanged, _useCtrlCheckBox.CheckedChanged
        If _loadingKeyMappingData Then Return
        EnableUpdateKeyMapping(True)
    End Sub

    ''' <summary>
    ''' Each Enter handler in this group speaks a localized prompt for the control that just took
    ''' focus.
    ''' </summary>
    Private Sub _keyMappingFunctionSelectionComboBox_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles _keyMappingFunctionSelectionComboBox.Enter
        SpeakButton(GetMsg(10675))
    End Sub

    Private Sub _keyMappingSelectKeyComboBox_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles _keyMappingSelectKeyComboBox.Enter
        SpeakButton(GetMsg(10701))
    End Sub

    Private Sub _keyMappingMappedKeySelectionComboBox_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles _keyMappingMappedKeySelectionComboBox.Enter
        SpeakButton(GetMsg(10686))
    End Sub

    Private Sub _keyMappingFunctionsMappedToSelectedKeyListBox_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles _keyMappingFunctionsMappedToSelectedKeyListBox.Enter
        SpeakButton(GetMsg(10702))
    End Sub

    Private Sub _resetAllKeyMappingsButton_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles _resetAllKeyMappingButton.Enter
        SpeakButton(GetMsg(10683))
    End Sub

    Private Sub _updateKeyMappingButton_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles _updateKeyMappingButton.Enter
        ' The Update, Clear and Use Default prompts insert the function combo's current text,
        ' prepared for reading, into the message.
        SpeakButton(String.Format(GetMsg(10678), PrepareKeyMappingFunctionCaptionForReading(_keyMappingFunctionSelectionComboBox.Text)))
    End Sub

    Private Sub _clearKeyMappingButton_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles _clearKeyMappingButton.Enter
        SpeakButton(String.Format(GetMsg(10680), PrepareKeyMappingFunctionCaptionForReading(_keyMappingFunctionSelectionComboBox.Text)))
    End Sub

    Private Sub _keyMapUseDefaultButton_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles _useDefaultKeyMappingButton.Enter
        SpeakButton(String.Format(GetMsg(10682), PrepareKeyMappingFunctionCaptionForReading(_keyMappingFunctionSelectionComboBox.Text)))
    End Sub

    Private Sub _useCtrlCheckBox_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles _useCtrlCheckBox.Enter
        SpeakButton(GetMsg(10687))
    End Sub

    ''' <summary>
    ''' Speaks one of two messages for checked or unchecked; it stays silent while controls are
    ''' being loaded in code.
    ''' </summary>
    Private Sub _useCtrlCheckbox_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _useCtrlCheckBox.CheckedChanged
        If _loadingKeyMappingData Then Return
        SpeakButton(CStr(IIf(_useCtrlCheckBox.Checked, GetMsg(10688), GetMsg(10689))))
    End Sub

    Private Sub _useAltCheckBox_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles _useAltCheckBox.Enter
        SpeakButton(GetMsg(10690))
    End Sub

    Private Sub _useAltCheckBox_CheckedChanges(ByVal sender As Object, ByVal e As System.EventArgs) Handles _useAltCheckBox.CheckedChanged
        If _loadingKeyMappingData Then Return
        SpeakButton(CStr(IIf(_useAltCheckBox.Checked, GetMsg(10691), GetMsg(10692))))
    End Sub

    Private Sub _useShiftCheckBox_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles _useShiftCheckBox.Enter
        SpeakButton(GetMsg(10693))
    End Sub

    ''' <summary>
    ''' Hands the whole training run to TrainWordPredictionOnCurrentDocument.
    ''' </summary>
    Private Sub _trainOnCurrentDocumentButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _trainOnCurrentDocumentButton.Click
        TrainWordPredictionOnCurrentDocument()
    End Sub

    Private Sub _trainOnCurrentDocumentButton_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles _trainOnCurrentDocumentButton.Enter
        ' Speaks the button caption with its ampersand removed through StripAmper.
        OptSpeakButton(StripAmper(_trainOnCurrentDocumentButton.Text))
    End Sub

    Private Sub _useShiftCheckbox_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _useShiftCheckBox.CheckedChanged
        If _loadingKeyMappingData Then Return
        SpeakButton(CStr(IIf(_useShiftCheckBox.Checked, GetMsg(10694), GetMsg(10695))))
    End Sub

    Private Sub testMeButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles testMeButton.Click
    End Sub

    Private Sub fraWordPrediction_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles fraWordPrediction.VisibleChanged
    End Sub

End Class
