Option Strict Off
Option Explicit On

' Pane switching, pointer, speaker cache and key mapping helpers of the options dialog.
Partial Friend Class frmOptions

    Private _showingTab As Boolean
    ' Speaker and speed picked per reading language while the dialog is open.
    Private _speakerCache As New Dictionary(Of Short, Short())

    ''' <summary>Sets the pointer of the form's direct children (errors on single controls are ignored).</summary>
    Private Sub SetPointerState(ByVal nPointerType As System.Windows.Forms.Cursor)
        On Error Resume Next
        For Each ctl As Control In Me.Controls
            ctl.Cursor = nPointerType
        Next
        Me.Cursor = nPointerType
    End Sub

    ''' <summary>Shows the pane of nTabID: selects its category node, fills it on first use and hides the others.</summary>
    Private Sub ShowTab(ByVal nTabID As OptionSettingPaneId)
        If nTabID < _minTabEnumValue Or nTabID > _maxTabEnumValue Then Exit Sub
        If _showingTab Then Exit Sub
        _showingTab = True
        Try
            SetPointerState(Cursors.WaitCursor)
            Dim nodes() As TreeNode = tvCategories.Nodes.Find(nTabID.ToString(), False)
            If nodes.Length > 0 AndAlso tvCategories.SelectedNode IsNot nodes(0) Then
                tvCategories.SelectedNode = nodes(0)
                Me.Text = GetMsg(7148) + nodes(0).Text
            End If
            InitPane(nTabID)
            ShowPane(nTabID)
        Catch ex As Exception
            Assert(False, "frmOptions::ShowTab(): " & ex.Message)
        Finally
            SetPointerState(Cursors.Default)
            _showingTab = False
        End Try
    End Sub

    ''' <summary>Fills the pane's controls the first time it is shown.</summary>
    Private Sub InitPane(ByVal nTabID As OptionSettingPaneId)
        Select Case nTabID
            Case OptionSettingPaneId.OPT_TAB_GENERAL : If Not bGeneralTabInitDone Then InitGeneralTab()
            Case OptionSettingPaneId.OPT_TAB_READING : If Not bReadingTabInitDone Then InitReadingTab()
            Case OptionSettingPaneId.OPT_TAB_TEXT : If Not bTextTabInitDone Then InitTextTab()
            Case OptionSettingPaneId.OPT_TAB_IMAGE : If Not bImageTabInitDone Then InitImageTab()
            Case OptionSettingPaneId.OPT_TAB_MAGNIFIER : If Not bMagTabInitDone Then InitMagTab()
            Case OptionSettingPaneId.OPT_TAB_HIGHLIGHTER : If Not bHighlightersTabInitDone Then InitHighlightersTab()
            Case OptionSettingPaneId.OPT_TAB_SPELLCHECK : If Not bSpellCheckTabInitDone Then InitSpellCheckTab()
            Case OptionSettingPaneId.OPT_TAB_WORDPREDICTION : If Not bWordPredictionTabInitDone Then InitWordPredictionTab()
            Case OptionSettingPaneId.OPT_TAB_WRITINGTOOLS : If Not bWritingToolsTabInitDone Then InitWritingToolsTab()
            Case OptionSettingPaneId.OPT_TAB_SCANNING : If Not bScanningTabInitDone Then InitScanningTab()
            Case OptionSettingPaneId.OPT_TAB_KEYMAPPING : InitializeKeyMappingTab()
        End Select
    End Sub

    ''' <summary>Makes the pane of nTabID the only visible one and remembers it for the next opening.</summary>
    Private Sub ShowPane(ByVal nTabID As OptionSettingPaneId)
        Dim panes() As Control = OptionPanes()
        For i As Integer = 0 To panes.Length - 1
            If panes(i) IsNot Nothing AndAlso i <> CInt(nTabID) Then panes(i).Visible = False
        Next
        If CInt(nTabID) < panes.Length AndAlso panes(nTabID) IsNot Nothing Then
            panes(nTabID).Visible = True
            panes(nTabID).BringToFront()
        End If
        lastOptionPane = nTabID
    End Sub

    Private Sub ShowGeneralOptions()
        ShowTab(OptionSettingPaneId.OPT_TAB_GENERAL)
    End Sub

    Private Sub ShowTextOptions()
        ShowTab(OptionSettingPaneId.OPT_TAB_TEXT)
    End Sub

    Private Sub ShowScanningOptions()
        ShowTab(OptionSettingPaneId.OPT_TAB_SCANNING)
    End Sub

    Private Function TextOptionsActive() As Boolean
        Return fraText.Visible
    End Function

    Private Function MagnifierOptionsActive() As Boolean
        Return fraMagnifier.Visible
    End Function

    Private Function SpellCheckOptionsActive() As Boolean
        Return fraSpellCheck.Visible
    End Function

    Private Function ScanningOptionsActive() As Boolean
        Return fraScanning.Visible
    End Function

    Private Function WordPredictionOptionsActive() As Boolean
        Return fraWordPrediction.Visible
    End Function

    Private Function WritingToolsOptionsActive() As Boolean
        Return fraWritingTools.Visible
    End Function

#Region "Speaker per language"
    ''' <summary>Keeps the speaker and speed picked for the reading language now shown.</summary>
    Private Sub OptCacheSaveSpeakerChanges()
        If Not bReadingTabInitDone Then Exit Sub
        _speakerCache(tempReadingLanguage) = New Short() {tempSpeaker, tempSpeed}
    End Sub

    ''' <summary>The speaker and speed picked earlier in this dialog for nLangID, if any.</summary>
    Private Function OptCacheGetSpeakerChanges(ByVal nLangID As Short, ByRef nSpeaker As Short, ByRef nSpeed As Short) As Boolean
        Dim v As Short() = Nothing
        If Not _speakerCache.TryGetValue(nLangID, v) Then Return False
        nSpeaker = v(0)
        nSpeed = v(1)
        Return True
    End Function

    ''' <summary>
    ''' Stores every cached speaker and speed as the language's setting (in the preference file
    ''' too, where the next start reads them), then empties the cache; the toolbar shows the
    ''' reading language's speed.
    ''' </summary>
    Private Sub OptCacheApplySpeakerChanges()
        For Each kv As KeyValuePair(Of Short, Short()) In _speakerCache
            SetVoiceInfo(kv.Value(0), kv.Value(1))
        Next
        _speakerCache.Clear()
        UpdateSpeedinToolbar()
    End Sub
#End Region

#Region "Key mapping"
    ''' <summary>Refills the function list from the settings (their text shows changes), keeping the selection.</summary>
    Private Sub RefreshKeyMappingFunctionSelectionCombo()
        If _keyMappingSettings Is Nothing Then Exit Sub
        Dim wasDefaulting As Boolean = DefaultingValues
        DefaultingValues = True
        With _keyMappingFunctionSelectionComboBox
            Dim nSel As Integer = .SelectedIndex
            .BeginUpdate()
            .Items.Clear()
            For Each setting As modHotKeyConfiguration.HotKeySetting In _keyMappingSettings
                .Items.Add(setting)
            Next
            .EndUpdate()
            If nSel < .Items.Count Then .SelectedIndex = nSel
        End With
        DefaultingValues = wasDefaulting
    End Sub

    ''' <summary>Shows a setting's key and modifiers in the edit controls, without raising their change speech.</summary>
    Private Sub PopulateHotKeyMappingEditControls(ByVal setting As modHotKeyConfiguration.HotKeySetting)
        If setting Is Nothing Then Exit Sub
        Dim wasLoading As Boolean = _loadingKeyMappingData
        _loadingKeyMappingData = True
        If setting.Key = Keys.None OrElse Not _keyMappingMappedKeySelectionComboBox.Items.Contains(setting.Key) Then
            _keyMappingMappedKeySelectionComboBox.SelectedIndex = -1
        Else
            _keyMappingMappedKeySelectionComboBox.SelectedItem = setting.Key
        End If
        _useCtrlCheckBox.Checked = setting.UseCtrl
        _useAltCheckBox.Checked = setting.UseAlt
        _useShiftCheckBox.Checked = setting.UseShift
        _keyMappingMappedKeySelectionComboBox.Enabled = setting.Modifiable
        _useCtrlCheckBox.Enabled = setting.Modifiable
        _useAltCheckBox.Enabled = setting.Modifiable
        _useShiftCheckBox.Enabled = setting.Modifiable
        _clearKeyMappingButton.Enabled = setting.Modifiable
        _useDefaultKeyMappingButton.Enabled = setting.Modifiable
        _loadingKeyMappingData = wasLoading
    End Sub

    ''' <summary>A key with modifiers is valid when it is empty or no other function uses it.</summary>
    Private Function ValidateHotKeyConfiguration(ByVal setting As modHotKeyConfiguration.HotKeySetting) As Boolean
        If setting Is Nothing Then Return False
        If setting.HotKey = Keys.None Then Return True
        If CheckHotKeyInUse(setting.FeatureId, setting.HotKey) Then
            Beep()
            Return False
        End If
        Return True
    End Function

    ''' <summary>Speaks the key picked in a key list.</summary>
    Private Sub SpeakKeyNameFromSelection(ByVal sender As Object)
        Dim cb As ComboBox = TryCast(sender, ComboBox)
        If cb Is Nothing OrElse cb.SelectedItem Is Nothing Then Exit Sub
        Dim s As String = cb.Text
        If TypeOf cb.SelectedItem Is Keys Then s = KeyNameForSpeech(CType(cb.SelectedItem, Keys))
        OptSpeakButton(s)
    End Sub

    ''' <summary>Name of a mappable key as spoken: digits without the D of the Keys name.</summary>
    Friend Shared Function KeyNameForSpeech(ByVal key As Keys) As String
        If key >= Keys.D0 AndAlso key <= Keys.D9 Then Return CStr(key - Keys.D0)
        Return key.ToString()
    End Function
#End Region

End Class
