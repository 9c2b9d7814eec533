' Keeps the program's keyboard shortcut table in module-level dictionaries: a fixed list of
' configurable features with their default keys, a list of reserved shortcuts users cannot change,
' and the live per-feature settings. LoadSettingsFromUserPrefs needs KeyCaptureControl set first.
' It rebuilds the reserved list, then for each configurable feature starts from the default,
' overrides it with any integer stored in the pref file section, and routes the result through
' UpdateHotKeyConfiguration_Internal. That internal path registers keys that need it with the key
' capture control, records the returned id in a reverse map read by GetButtonFeatureForKeyCapId,
' refreshes the main form's caption and can write the pref file. HotKeyIsInUse and
' NonConfigurableFeaturesUsingKey let an editing screen check a proposed key against both tables
' before committing it.
Imports System.Reflection
Imports Cydeto.ModernUI


Module modHotKeyConfiguration
    ''' <summary>
    ''' Pref file section holding only non-default hotkeys, keyed by the feature's enum name, with
    ''' the combined Keys value stored as an integer.
    ''' </summary>
    Private Const HOTKEY_USR_PREF_SECTION_KEY As String = "HotKeySettings"

    ''' <summary>
    ''' One feature's shortcut, stored as a bare key code plus three modifier flags; HotKey
    ''' recombines them into one Keys value, and sorting compares the ToString label, so lists order
    ''' by their on-screen text.
    ''' </summary>
    Public Class HotKeySetting
        Implements IComparable

        Public Property FeatureId As ButtonFeature
        Public Property Key As Windows.Forms.Keys 'raw key without modifier, DOES NOT include the modifiers
        Public Property UseCtrl As Boolean
        Public Property UseAlt As Boolean
        Public Property UseShift As Boolean
        ''' <summary>
        ''' Holds the id returned by KeyCaptureControl.SetHotKey; it stays 0 for features that need
        ''' no capture registration or have no key, and UpdateExistingHotKeyConfiguration only
        ''' clears ids greater than zero.
        ''' </summary>
        Public Property KeyCapId As Integer 'does not apply to welnemex sdk hot key settings
        Public Property HasChanges As Boolean 'for UI purposes to identify possibly modified hotkeys
        ''' <summary>
        ''' Full combined value (key plus modifiers) compared against HotKey to decide whether the
        ''' pref entry is deleted and whether ToString appends an asterisk.
        ''' </summary>
        Public Property DefaultSetting As Windows.Forms.Keys
        ''' <summary>
        ''' False marks a reserved shortcut; ToString then takes the label from the non-configurable
        ''' table and appends a hash sign.
        ''' </summary>
        Public Property Modifiable As Boolean

        ''' <summary>
        ''' Leaves every key field at Keys.None and all modifier flags false; callers fill the rest
        ''' through object initializers.
        ''' </summary>
        Public Sub New()
            Modifiable = True
        End Sub

        ''' <summary>
        ''' Used by HotKeyIsInUse to build scratch copies that can be edited without touching the
        ''' live settings; HasChanges is reset rather than copied, so each copy starts unmodified.
        ''' </summary>
        Public Sub New(source As HotKeySetting)
            FeatureId = source.FeatureId
            Key = source.Key
            UseCtrl = source.UseCtrl
            UseAlt = source.UseAlt
            UseShift = source.UseShift
            KeyCapId = source.KeyCapId
            HasChanges = False
            DefaultSetting = source.DefaultSetting
            Modifiable = source.Modifiable
        End Sub

        Public ReadOnly Property HotKey As Windows.Forms.Keys
            Get
                ' Running this first means a blank key never reports stray modifiers, e.g. Key
                ' None with UseCtrl True yields Keys.None rather than Keys.Control; the getter
                ' writes the cleared flags back onto the object.
                ClearKeyModifiersIfNeeded()
                ' Example: Key F4 with UseShift True gives Keys.F4 Or Keys.Shift, the same value
                ' as the ReadFastForward default.
                Return Key Or
                    If(UseCtrl, Windows.Forms.Keys.Control, Windows.Forms.Keys.None) Or
                    If(UseAlt, Windows.Forms.Keys.Alt, Windows.Forms.Keys.None) Or
                    If(UseShift, Windows.Forms.Keys.Shift, Windows.Forms.Keys.None)
            End Get
        End Property

        Private Sub ClearKeyModifiersIfNeeded()
            If Key = Windows.Forms.Keys.None Then
                UseCtrl = False
                UseAlt = False
                UseShift = False
            End If
        End Sub

        ''' <summary>
        ''' Splits a combined Keys value back into the four stored fields; the KeyCode mask strips
        ''' the modifier bits, so Key never holds modifiers. Example: Control Or F3 sets UseCtrl
        ''' True, UseAlt and UseShift False and Key F3.
        ''' </summary>
        Public Sub SetKeyConfiguration(config As Windows.Forms.Keys)
            If config = HotKey Then Exit Sub 'no change in the key config; return without modifying source object
            UseCtrl = (config And Windows.Forms.Keys.Control) <> 0
            UseAlt = (config And Windows.Forms.Keys.Alt) <> 0
            UseShift = (config And Windows.Forms.Keys.Shift) <> 0
            Key = (config And Windows.Forms.Keys.KeyCode)
            ' Reached only when the combined value actually differs from the current one, so
            ' HasChanges marks real edits.
            HasChanges = True
        End Sub

        ''' <summary>
        ''' Returns early when already at the default, so HasChanges is not raised; otherwise
        ''' SetKeyConfiguration applies the default and marks the setting changed.
        ''' </summary>
        Public Sub ResetToDefault()
            If HotKey = DefaultSetting Then Return
            SetKeyConfiguration(DefaultSetting)
        End Sub

        ''' <summary>
        ''' Configurable features get their table label plus " *" when the current key differs from
        ''' DefaultSetting; reserved ones always get " #". A feature missing from the relevant table
        ''' gets the fallback text from the lookup helpers.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim _result As String = String.Empty
            If Modifiable Then
                _result = ConfigurableFeatureDisplayString(FeatureId)
                If HotKey <> DefaultSetting Then
                    _result = $"{_result} *"
                End If
            Else
                _result = NonConfigurableFeatureDisplayString(FeatureId)
                _result = $"{_result} #"
            End If
            Return _result
        End Function

        ''' <summary>
        ''' Uses String.Compare's culture-sensitive comparison of the labels, so the suffix markers
        ''' take part in ordering; obj is dereferenced, so a Nothing argument throws.
        ''' </summary>
        Public Function CompareTo(obj As Object) As Integer Implements IComparable.CompareTo
            Return String.Compare(Me.ToString(), obj.ToString())
        End Function

    End Class

    ''' <summary>
    ''' Must be assigned before any update or load; both UpdateHotKeyConfiguration_Internal and
    ''' LoadSettingsFromUserPrefs throw InvalidOperationException while it is Nothing.
    ''' </summary>
    Public Property KeyCaptureControl As AxKEYCAPTURELib.AxKeyCapture

    ''' <summary>
    ''' Live settings, one per configurable feature; the values are the very instances passed to the
    ''' update methods, so later edits to those objects change the live state directly.
    ''' </summary>
    Private ReadOnly _hotKeySettingData As Dictionary(Of ButtonFeature, HotKeySetting) = New Dictionary(Of ButtonFeature, HotKeySetting)

    'maps key cap ids to feature
    Private ReadOnly _keyCapToHotKeySettingMap As Dictionary(Of Integer, ButtonFeature) = New Dictionary(Of Integer, ButtonFeature)

    ''' <summary>
    ''' Keeps the pref file sparse: a setting equal to its default removes the entry, so the table
    ''' default applies on the next load; otherwise the combined HotKey is written as an integer. A
    ''' setting built without DefaultSetting has Keys.None there, so for it only a blank key counts
    ''' as default.
    ''' </summary>
    Private Sub SaveSettingToUserPrefs(setting As HotKeySetting)
        If setting.HotKey = setting.DefaultSetting Then
            DelFromPrefFile(HOTKEY_USR_PREF_SECTION_KEY, setting.FeatureId.ToString)
        Else
            SaveToPrefFile(HOTKEY_USR_PREF_SECTION_KEY, setting.FeatureId.ToString, CInt(setting.HotKey))
        End If
    End Sub

    ''' <summary>
    ''' Shared body of all four public update entry points: validate, register or replace the
    ''' setting, refresh the caption, then optionally persist.
    ''' </summary>
    Private Sub UpdateHotKeyConfiguration_Internal(config As HotKeySetting, saveToPrefs As Boolean)
        If KeyCaptureControl Is Nothing Then
            Throw New InvalidOperationException("The Key Capture control property must be initialized before adding or updating hot key configurations.")
        End If
        If config Is Nothing Then
            Throw New ArgumentException("The provided hot key configuration cannot be null.")
        End If

        ' Existing features take the update path, so their previous key capture registration is
        ' released before the new one is added.
        If Not _hotKeySettingData.ContainsKey(config.FeatureId) Then
            'new hot key configuration
            AddNewHotKeyConfiguration(config.FeatureId, config)
        Else
            'update existing hot key configuration
            UpdateExistingHotKeyConfiguration(config.FeatureId, config)
        End If

        'update menu calls
        UpdateMenuHotKeyCaptions(config)
        ' Persisting comes after registration, so an unsupported feature throws before anything is
        ' written to the pref file.
        If saveToPrefs Then SaveSettingToUserPrefs(config)

        'reset has changes to prevent dual saving and avoid partial updates later
        config.HasChanges = False
    End Sub

    ''' <summary>
    ''' Features listed here never get their main-form caption refreshed by
    ''' UpdateMenuHotKeyCaptions; the list mixes configurable features with ones from the reserved
    ''' table.
    ''' </summary>
    Private ReadOnly _suppressHotKeyCaptionUpdate As List(Of ButtonFeature) = New List(Of ButtonFeature) From {
        ButtonFeature.ChangeFocusGroup,
        ButtonFeature.ShowFindBar,
        ButtonFeature.IncreaseFontSizeOnePoint,
        ButtonFeature.DecreaseFontSizeOnePoint,
        ButtonFeature.SuperscriptSelectedText,
        ButtonFeature.SubscriptSelectedText,
        ButtonFeature.SwitchToNextDocument,
        ButtonFeature.ShowHelpPage,
        ButtonFeature.ReadFastForward,
        ButtonFeature.ReadRewind,
        ButtonFeature.StartReadingAlternative
    }

    ''' <summary>
    ''' Pushes the new combined key to the main form so its caption matches; returns without effect
    ''' for suppressed features or when gMDIParent is Nothing, since CType passes Nothing through.
    ''' </summary>
    Private Sub UpdateMenuHotKeyCaptions(config As HotKeySetting)
        If _suppressHotKeyCaptionUpdate.Contains(config.FeatureId) Then
            Exit Sub
        End If
        Dim _mainForm As MainForm = CType(gMDIParent, MainForm)
        If _mainForm Is Nothing Then Exit Sub

        _mainForm.UpdateHotKeyCaption(config.FeatureId, config.HotKey)
    End Sub

    ''' <summary>
    ''' Frees the old capture id from both the control and the reverse map, then reuses the add
    ''' path, which overwrites the dictionary entry with the new instance.
    ''' </summary>
    Private Sub UpdateExistingHotKeyConfiguration(featureId As ButtonFeature, config As HotKeySetting)
        'the feature id is the only part of the provided configuration instance that may vary
        'the variation in the id is a correction; however, the hotkey setting has already been setup
        'according to the feature id; ignore the the feature id
        Dim _currentSetting As HotKeySetting = _hotKeySettingData(featureId)

        'clear current hotkey setting from key capture before updating to new hotkey configuration
        If _currentSetting.KeyCapId > 0 Then
            KeyCaptureControl.ClearHotKey(_currentSetting.KeyCapId)
            _keyCapToHotKeySettingMap.Remove(_currentSetting.KeyCapId)
        End If

        'update to the new hotkey
        AddNewHotKeyConfiguration(featureId, config)
    End Sub

    Private Sub AddNewHotKeyConfiguration(featureId As ButtonFeature, config As HotKeySetting)
        ' Rejects features absent from _hotKeyConfigurableFeatureSettings before any registration,
        ' so reserved features never enter the live table.
        If Not HotKeyConfigurableFeatures.Contains(featureId) Then
            Throw New ArgumentException($"A request to add a hotkey for an unsupported feature {featureId.ToString} received.")
        End If

        ' Only features flagged RequiresKeyCapAction that have a real key are registered with the
        ' capture control; others keep their KeyCapId and stay out of the reverse map. Example:
        ' ToggleSpeechPaused on F5 is stored only in _hotKeySettingData.
        If config.Key <> Windows.Forms.Keys.None AndAlso _hotKeyConfigurableFeatureSettings(featureId).RequiresKeyCapAction Then
            config.KeyCapId = KeyCaptureControl.SetHotKey(config.UseCtrl, config.UseAlt, config.UseShift, CInt(config.Key))
            ' The reverse map is what GetButtonFeatureForKeyCapId uses to turn a capture id back
            ' into a feature.
            _keyCapToHotKeySettingMap.Add(config.KeyCapId, config.FeatureId)
        End If

        ' Indexer assignment for an existing key and Add for a new one let the same routine serve
        ' both first registration and replacement.
        If _hotKeySettingData.ContainsKey(featureId) Then
            _hotKeySettingData(featureId) = config
        Else
            _hotKeySettingData.Add(featureId, config)
        End If
    End Sub

    ''' <summary>
    ''' Points a capture id at a feature without touching the control. The feature must already have
    ''' a live setting and the id must be at least 1. The placeholder Add followed by indexer
    ''' assignment means an existing mapping for the id is overwritten rather than rejected.
    ''' </summary>
    Private Sub UpdateKeyCapIdForHotKeyConfiguration(featureId As ButtonFeature, keyCapId As Integer)
        If Not _hotKeySettingData.ContainsKey(featureId) Then
            Throw New ArgumentException($"The feature {featureId.ToString} does not have a defined hot key setting.  This is required before setting the KeyCap id.")
        End If
        If keyCapId < 1 Then
            Throw New ArgumentException("The KeyCap id must be greater than zero.")
        End If

        If Not _keyCapToHotKeySettingMap.ContainsKey(keyCapId) Then
            _keyCapToHotKeySettingMap.Add(keyCapId, ButtonFeature.ReadTheWeb) 'dummy entry; just need a place holder for key
        End If

        _keyCapToHotKeySettingMap(keyCapId) = featureId
    End Sub

    ''' <summary>
    ''' Returns the live instance, not a copy, or Nothing when the feature has no setting, e.g.
    ''' reserved features or anything before LoadSettingsFromUserPrefs.
    ''' </summary>
    Public Function GetHotKeySettingForFeature(featureId As ButtonFeature) As HotKeySetting
        Dim _config As HotKeySetting = Nothing
        If _hotKeySettingData.ContainsKey(featureId) Then
            _config = _hotKeySettingData(featureId)
        End If
        Return _config
    End Function

    ''' <summary>
    ''' Unknown capture ids yield ButtonFeatureNotFound; known ones go through the reverse map to
    ''' the live setting's FeatureId.
    ''' </summary>
    Public Function GetButtonFeatureForKeyCapId(keyCapId As Integer) As ButtonFeature
        Dim _feature As ButtonFeature = ButtonFeature.ButtonFeatureNotFound
        If _keyCapToHotKeySettingMap.ContainsKey(keyCapId) Then
            _feature = _hotKeySettingData(_keyCapToHotKeySettingMap(keyCapId)).FeatureId
        End If
        Return _feature
    End Function

    ''' <summary>
    ''' Static per-feature metadata: the localized label, whether the key must be registered with
    ''' the key capture control, and the combined default key.
    ''' </summary>
    Private Structure ConfigurableFeatureSetting
        Public Display As String 'for ux display
        Public RequiresKeyCapAction As Boolean
        Public DefaultHotKey As Windows.Forms.Keys 'the default hotkey setting
    End Structure

    ''' <summary>
    ''' Builds a new list from the dictionary keys on each read, so callers can modify it without
    ''' changing the table; AddNewHotKeyConfiguration uses it as its membership test.
    ''' </summary>
    Public ReadOnly Property HotKeyConfigurableFeatures As List(Of ButtonFeature)
        Get
            Return _hotKeyConfigurableFeatureSettings.Keys.ToList()
        End Get
    End Property
    ''' <summary>
    ''' Every feature whose shortcut a user may change. These defaults are what a missing pref entry
    ''' falls back to and what ResetToDefault restores through DefaultSetting. Labels are fetched
    ''' with GetMsg when the module initializes.
    ''' </summary>
    Private ReadOnly _hotKeyConfigurableFeatureSettings As Dictionary(Of ButtonFeature, ConfigurableFeatureSetting) = New Dictionary(Of ButtonFeature, ConfigurableFeatureSetting) From {
        {ButtonFeature.StartReadingAlternative, New ConfigurableFeatureSetting() With {.Display = GetMsg(10705), .RequiresKeyCapAction = True, .DefaultHotKey = Windows.Forms.Keys.F2}},
        {ButtonFeature.ChangeFocusGroup, New ConfigurableFeatureSetting() With {.Display = GetMsg(10706), .RequiresKeyCapAction = True, .DefaultHotKey = Windows.Forms.Keys.F2 Or Windows.Forms.Keys.Shift}},
        {ButtonFeature.ReadBackward, New ConfigurableFeatureSetting() With {.Display = GetMsg(10707), .RequiresKeyCapAction = True, .DefaultHotKey = Windows.Forms.Keys.F3}},
        {ButtonFeature.ShowFindBar, New ConfigurableFeatureSetting() With {.Display = GetMsg(10708), .RequiresKeyCapAction = True, .DefaultHotKey = Windows.Forms.Keys.F3 Or Windows.Forms.Keys.Control}},
        {ButtonFeature.ReadRewind, New ConfigurableFeatureSetting() With {.Display = GetMsg(10709), .RequiresKeyCapAction = True, .DefaultHotKey = Windows.Forms.Keys.F4}},
        {ButtonFeature.ReadFastForward, New ConfigurableFeatureSetting() With {.Display = GetMsg(10710), .RequiresKeyCapAction = True, .DefaultHotKey = Windows.Forms.Keys.F4 Or Windows.Forms.Keys.Shift}},
        {ButtonFeature.ToggleSpeechPaused, New ConfigurableFeatureSetting() With {.Display = GetMsg(10711), .RequiresKeyCapAction = False, .DefaultHotKey = Windows.Forms.Keys.F5}},
        {ButtonFeature.SetFullPage, New ConfigurableFeatureSetting() With {.Display = GetMsg(10712), .RequiresKeyCapAction = False, .DefaultHotKey = Windows.Forms.Keys.F5 Or Windows.Forms.Keys.Control}},
        {ButtonFeature.SetDocumentView, New ConfigurableFeatureSetting() With {.Display = GetMsg(10713), .RequiresKeyCapAction = False, .DefaultHotKey = Windows.Forms.Keys.F5 Or Windows.Forms.Keys.Shift}},
        {ButtonFeature.SetParagraph, New ConfigurableFeatureSetting() With {.Display = GetMsg(10714), .RequiresKeyCapAction = True, .DefaultHotKey = Windows.Forms.Keys.F6}},
        {ButtonFeature.DictateText, New ConfigurableFeatureSetting() With {.Display = GetMsg(10715), .RequiresKeyCapAction = False, .DefaultHotKey = Windows.Forms.Keys.F6 Or Windows.Forms.Keys.Shift}},
        {ButtonFeature.SetSentence, New ConfigurableFeatureSetting() With {.Display = GetMsg(10716), .RequiresKeyCapAction = False, .DefaultHotKey = Windows.Forms.Keys.F7}},
        {ButtonFeature.ToggleLineIndicatorColor, New ConfigurableFeatureSetting() With {.Display = GetMsg(10717), .RequiresKeyCapAction = False, .DefaultHotKey = Windows.Forms.Keys.F7 Or Windows.Forms.Keys.Control}},
        {ButtonFeature.TranslateAloud, New ConfigurableFeatureSetting() With {.Display = GetMsg(10718), .RequiresKeyCapAction = False, .DefaultHotKey = Windows.Forms.Keys.F7 Or Windows.Forms.Keys.Shift}},
        {ButtonFeature.SetWord, New ConfigurableFeatureSetting() With {.Display = GetMsg(10719), .RequiresKeyCapAction = False, .DefaultHotKey = Windows.Forms.Keys.F8}},
        {ButtonFeature.ColorizeTabWord, New ConfigurableFeatureSetting() With {.Display = GetMsg(10720), .RequiresKeyCapAction = False, .DefaultHotKey = Windows.Forms.Keys.F8 Or Windows.Forms.Keys.Control}},
        {ButtonFeature.ColorizeMouseWord, New ConfigurableFeatureSetting() With {.Display = GetMsg(10721), .RequiresKeyCapAction = False, .DefaultHotKey = Windows.Forms.Keys.F8 Or Windows.Forms.Keys.Shift}},
        {ButtonFeature.ReadTypingEcho, New ConfigurableFeatureSetting() With {.Display = GetMsg(10722), .RequiresKeyCapAction = True, .DefaultHotKey = Windows.Forms.Keys.F9}},
        {ButtonFeature.ToggleMouseEcho, New ConfigurableFeatureSetting() With {.Display = GetMsg(10723), .RequiresKeyCapAction = False, .DefaultHotKey = Windows.Forms.Keys.F9 Or Windows.Forms.Keys.Control}},
        {ButtonFeature.BackForwardEcho, New ConfigurableFeatureSetting() With {.Display = GetMsg(10724), .RequiresKeyCapAction = False, .DefaultHotKey = Windows.Forms.Keys.F9 Or Windows.Forms.Keys.Shift}},
        {ButtonFeature.ToggleTypingEcho, New ConfigurableFeatureSetting() With {.Display = GetMsg(10725), .RequiresKeyCapAction = False, .DefaultHotKey = Windows.Forms.Keys.F10 Or Windows.Forms.Keys.Control}},
        {ButtonFeature.ReadNote, New ConfigurableFeatureSetting() With {.Display = GetMsg(10726), .RequiresKeyCapAction = False, .DefaultHotKey = Windows.Forms.Keys.F11}},
        {ButtonFeature.EditNote, New ConfigurableFeatureSetting() With {.Display = GetMsg(10727), .RequiresKeyCapAction = False, .DefaultHotKey = Windows.Forms.Keys.F11 Or Windows.Forms.Keys.Control}},
        {ButtonFeature.InsertWriteRecord, New ConfigurableFeatureSetting() With {.Display = GetMsg(10728), .RequiresKeyCapAction = False, .DefaultHotKey = Windows.Forms.Keys.F11 Or Windows.Forms.Keys.Shift}},
        {ButtonFeature.ShowHelpPage, New ConfigurableFeatureSetting() With {.Display = GetMsg(10729), .RequiresKeyCapAction = True, .DefaultHotKey = Windows.Forms.Keys.F12}},
        {ButtonFeature.ShowInstantHelpWindow, New ConfigurableFeatureSetting() With {.Display = GetMsg(10730), .RequiresKeyCapAction = False, .DefaultHotKey = Windows.Forms.Keys.F12 Or Windows.Forms.Keys.Control}},
        {ButtonFeature.SearchReplace, New ConfigurableFeatureSetting() With {.Display = GetMsg(10776), .RequiresKeyCapAction = False, .DefaultHotKey = Windows.Forms.Keys.S Or Windows.Forms.Keys.Shift Or Windows.Forms.Keys.Control}}
    }

    ''' <summary>
    ''' Returns the configurable label, or the literal "Unsupported ButtonFeature" for anything
    ''' outside the table.
    ''' </summary>
    Public Function ConfigurableFeatureDisplayString(featureId As ButtonFeature) As String
        Dim _result As String = "Unsupported ButtonFeature"
        If _hotKeyConfigurableFeatureSettings.ContainsKey(featureId) Then
            _result = _hotKeyConfigurableFeatureSettings(featureId).Display
        End If
        Return _result
    End Function

    ''' <summary>
    ''' Same lookup for reserved shortcuts; that table stays empty until LoadSettingsFromUserPrefs
    ''' runs LoadNonConfigurableInUseHotKeys, so before then every feature gets the fallback text.
    ''' </summary>
    Public Function NonConfigurableFeatureDisplayString(featureId As ButtonFeature) As String
        Dim _result As String = "Unsupported ButtonFeature"
        If _inUseHotKeysNonConfigurable.ContainsKey(featureId) Then
            _result = _inUseHotKeysNonConfigurable(featureId).Display
        End If
        Return _result
    End Function

    ''' <summary>
    ''' Label and full combined key of a shortcut users cannot reassign.
    ''' </summary>
    Private Structure NonConfigurableInUseHotKey
        Public Display As String
        Public HotKey As Windows.Forms.Keys
    End Structure

    'list of unchangeable hotkey assignments
    Private ReadOnly _inUseHotKeysNonConfigurable As Dictionary(Of ButtonFeature, NonConfigurableInUseHotKey) = New Dictionary(Of ButtonFeature, NonConfigurableInUseHotKey)

    ''' <summary>
    ''' Clears first because Dictionary.Add throws on a duplicate feature, so a second load would
    ''' otherwise fail.
    ''' </summary>
    Private Sub LoadNonConfigurableInUseHotKeys()
        _inUseHotKeysNonConfigurable.Clear()
        _inUseHotKeysNonConfigurable.Add(ButtonFeature.CopyText, New NonConfigurableInUseHotKey() With {.Display = GetMsg(10731), .HotKey = Windows.Forms.Keys.Control Or Windows.Forms.Keys.C})
        _inUseHotKeysNonConfigurable.Add(ButtonFeature.CutText, New NonConfigurableInUseHotKey() With {.Display = GetMsg(10732), .HotKey = Windows.Forms.Keys.Control Or Windows.Forms.Keys.X})
        _inUseHotKeysNonConfigurable.Add(ButtonFeature.PasteText, New NonConfigurableInUseHotKey() With {.Display = GetMsg(10733), .HotKey = Windows.Forms.Keys.Control Or Windows.Forms.Keys.V})
        _inUseHotKeysNonConfigurable.Add(ButtonFeature.SelectAllText, New NonConfigurableInUseHotKey() With {.Display = GetMsg(10734), .HotKey = Windows.Forms.Keys.Control Or Windows.Forms.Keys.A})
        _inUseHotKeysNonConfigurable.Add(ButtonFeature.FindText, New NonConfigurableInUseHotKey() With {.Display = GetMsg(10735), .HotKey = Windows.Forms.Keys.Control Or Windows.Forms.Keys.F})
        _inUseHotKeysNonConfigurable.Add(ButtonFeature.ChangeDocumentView, New NonConfigurableInUseHotKey() With {.Display = GetMsg(10736), .HotKey = Windows.Forms.Keys.Control Or Windows.Forms.Keys.H})
        _inUseHotKeysNonConfigurable.Add(ButtonFeature.ToggleWordHighlight, New NonConfigurableInUseHotKey() With {.Display = GetMsg(10737), .HotKey = Windows.Forms.Keys.Control Or Windows.Forms.Keys.W})
        _inUseHotKeysNonConfigurable.Add(ButtonFeature.DecreaseFontSizeOnePoint, New NonConfigurableInUseHotKey() With {.Display = GetMsg(10738), .HotKey = Windows.Forms.Keys.Control Or Windows.Forms.Keys.OemOpenBrackets})
        _inUseHotKeysNonConfigurable.Add(ButtonFeature.IncreaseFontSizeOnePoint, New NonConfigurableInUseHotKey() With {.Display = GetMsg(10739), .HotKey = Windows.Forms.Keys.Control Or Windows.Forms.Keys.OemCloseBrackets})
        _inUseHotKeysNonConfigurable.Add(ButtonFeature.SuperscriptSelectedText, New NonConfigurableInUseHotKey() With {.Display = GetMsg(10740), .HotKey = Windows.Forms.Keys.Control Or Windows.Forms.Keys.Shift Or Windows.Forms.Keys.Oemplus})
        _inUseHotKeysNonConfigurable.Add(ButtonFeature.SubscriptSelectedText, New NonConfigurableInUseHotKey() With {.Display = GetMsg(10741), .HotKey = Windows.Forms.Keys.Control Or Windows.Forms.Keys.Oemplus})
        _inUseHotKeysNonConfigurable.Add(ButtonFeature.NewFile, New NonConfigurableInUseHotKey() With {.Display = GetMsg(10742), .HotKey = Windows.Forms.Keys.Control Or Windows.Forms.Keys.N})
        _inUseHotKeysNonConfigurable.Add(ButtonFeature.OpenFile, New NonConfigurableInUseHotKey() With {.Display = GetMsg(10743), .HotKey = Windows.Forms.Keys.Control Or Windows.Forms.Keys.O})
        _inUseHotKeysNonConfigurable.Add(ButtonFeature.SaveFile, New NonConfigurableInUseHotKey() With {.Display = GetMsg(10744), .HotKey = Windows.Forms.Keys.Control Or Windows.Forms.Keys.S})
        _inUseHotKeysNonConfigurable.Add(ButtonFeature.PrintFile, New NonConfigurableInUseHotKey() With {.Display = GetMsg(10745), .HotKey = Windows.Forms.Keys.Control Or Windows.Forms.Keys.P})
        _inUseHotKeysNonConfigurable.Add(ButtonFeature.CloseFile, New NonConfigurableInUseHotKey() With {.Display = GetMsg(10746), .HotKey = Windows.Forms.Keys.Control Or Windows.Forms.Keys.F4})
        _inUseHotKeysNonConfigurable.Add(ButtonFeature.InsertTab, New NonConfigurableInUseHotKey() With {.Display = GetMsg(10747), .HotKey = Windows.Forms.Keys.Control Or Windows.Forms.Keys.Tab})
        _inUseHotKeysNonConfigurable.Add(ButtonFeature.SwitchToNextDocument, New NonConfigurableInUseHotKey() With {.Display = GetMsg(10748), .HotKey = Windows.Forms.Keys.Control Or Windows.Forms.Keys.F6})
        ' The only reserved entry without a modifier; NonConfigurableFeaturesUsingKey(Keys.F1)
        ' returns both this and ShowCurrentBookmark (Control Or F1), because that search masks off
        ' modifiers.
        _inUseHotKeysNonConfigurable.Add(ButtonFeature.ShowHelpPage2, New NonConfigurableInUseHotKey() With {.Display = GetMsg(10749), .HotKey = Windows.Forms.Keys.F1})
        _inUseHotKeysNonConfigurable.Add(ButtonFeature.ShowUndoOptions, New NonConfigurableInUseHotKey() With {.Display = GetMsg(10750), .HotKey = Windows.Forms.Keys.Control Or Windows.Forms.Keys.Shift Or Windows.Forms.Keys.Z})
        _inUseHotKeysNonConfigurable.Add(ButtonFeature.ShowSpeechCenter, New NonConfigurableInUseHotKey() With {.Display = GetMsg(10751), .HotKey = Windows.Forms.Keys.Control Or Windows.Forms.Keys.D})
        _inUseHotKeysNonConfigurable.Add(ButtonFeature.ExitApp, New NonConfigurableInUseHotKey() With {.Display = GetMsg(10752), .HotKey = Windows.Forms.Keys.Control Or Windows.Forms.Keys.Q})
        _inUseHotKeysNonConfigurable.Add(ButtonFeature.RedoTextFormat, New NonConfigurableInUseHotKey() With {.Display = GetMsg(10753), .HotKey = Windows.Forms.Keys.Control Or Windows.Forms.Keys.Y})
        _inUseHotKeysNonConfigurable.Add(ButtonFeature.LoadSystemBookshelf, New NonConfigurableInUseHotKey() With {.Display = GetMsg(10754), .HotKey = Windows.Forms.Keys.Control Or Windows.Forms.Keys.L})
        _inUseHotKeysNonConfigurable.Add(ButtonFeature.ShowCurrentBookmark, New NonConfigurableInUseHotKey() With {.Display = GetMsg(10755), .HotKey = Windows.Forms.Keys.Control Or Windows.Forms.Keys.F1})
        _inUseHotKeysNonConfigurable.Add(ButtonFeature.ManageBookmarks, New NonConfigurableInUseHotKey() With {.Display = GetMsg(10756), .HotKey = Windows.Forms.Keys.Control Or Windows.Forms.Keys.M})
        _inUseHotKeysNonConfigurable.Add(ButtonFeature.ManageSpeechDictionary, New NonConfigurableInUseHotKey() With {.Display = GetMsg(10757), .HotKey = Windows.Forms.Keys.Control Or Windows.Forms.Keys.E})
        _inUseHotKeysNonConfigurable.Add(ButtonFeature.RestartReader, New NonConfigurableInUseHotKey() With {.Display = GetMsg(10758), .HotKey = Windows.Forms.Keys.Control Or Windows.Forms.Keys.R})
        _inUseHotKeysNonConfigurable.Add(ButtonFeature.GoToPage, New NonConfigurableInUseHotKey() With {.Display = GetMsg(10759), .HotKey = Windows.Forms.Keys.Control Or Windows.Forms.Keys.G})
        _inUseHotKeysNonConfigurable.Add(ButtonFeature.HyperLinkInsert, New NonConfigurableInUseHotKey() With {.Display = GetMsg(10760), .HotKey = Windows.Forms.Keys.Control Or Windows.Forms.Keys.K})
        _inUseHotKeysNonConfigurable.Add(ButtonFeature.ToggleLineColorBackColor, New NonConfigurableInUseHotKey() With {.Display = GetMsg(10761), .HotKey = Windows.Forms.Keys.Control Or Windows.Forms.Keys.Alt Or Windows.Forms.Keys.L})
        _inUseHotKeysNonConfigurable.Add(ButtonFeature.ToggleLineIndicator, New NonConfigurableInUseHotKey() With {.Display = GetMsg(10762), .HotKey = Windows.Forms.Keys.Control Or Windows.Forms.Keys.Alt Or Windows.Forms.Keys.T})
        _inUseHotKeysNonConfigurable.Add(ButtonFeature.ToggleLineColor, New NonConfigurableInUseHotKey() With {.Display = GetMsg(10763), .HotKey = Windows.Forms.Keys.Control Or Windows.Forms.Keys.Alt Or Windows.Forms.Keys.R})
    End Sub

    'For use when the actual hotkey assignments are managed directly, i.e. the hotkey management 
    'module manages the full lifecycle of the hotkey config data
    Public Sub UpdateHotKeyConfiguration(featureId As ButtonFeature, key As Windows.Forms.Keys, ctrl As Boolean, alt As Boolean, shift As Boolean)
        ' The fresh instance carries no DefaultSetting (Keys.None) and replaces the live one, that
        ' field included.
        Dim _config As HotKeySetting = New HotKeySetting() With {
            .FeatureId = featureId,
            .Key = key,
            .UseCtrl = ctrl,
            .UseAlt = alt,
            .UseShift = shift
        }
        UpdateHotKeyConfiguration_Internal(_config, False)
    End Sub

    'For use when the actual hotkey assignments are managed directly, i.e. the hotkey management 
    'module manages the full lifecycle of the hotkey config data
    Public Sub UpdateHotKeyConfigurationAndSaveToPrefFile(featureId As ButtonFeature, key As Windows.Forms.Keys, ctrl As Boolean, alt As Boolean, shift As Boolean)
        ' Same as the overload above but persists; with DefaultSetting left at Keys.None,
        ' SaveSettingToUserPrefs writes any non-blank key and deletes the entry only for a blank
        ' one.
        Dim _config As HotKeySetting = New HotKeySetting() With {
            .FeatureId = featureId,
            .Key = key,
            .UseCtrl = ctrl,
            .UseAlt = alt,
            .UseShift = shift
        }
        UpdateHotKeyConfiguration_Internal(_config, True)
    End Sub

    'For use when the hotkey settings context is managed at a higher level program context; the hotkey lifecycle
    'is fully managed by the caller program context.  For example the options palette.
    Public Sub UpdateHotKeyConfiguration(config As HotKeySetting)
        ' The caller's own instance becomes the live setting, and its HasChanges is reset to False
        ' on return.
        UpdateHotKeyConfiguration_Internal(config, False)
    End Sub

    'For use when the hotkey settings context is managed at a higher level program context; the hotkey lifecycle
    'is fully managed by the caller program context.  For example the options palette.
    Public Sub UpdateHotKeyConfigurationAndSaveToPrefFile(config As HotKeySetting)
        ' Whether the pref entry is written or deleted depends on the instance's own
        ' DefaultSetting, which settings obtained from GetHotKeySettingForFeature carry from
        ' loading.
        UpdateHotKeyConfiguration_Internal(config, True)
    End Sub

    'pull all hot key configurations from the user pref file based
    'on that data finalize all hotkey settings.
    'clears any existing hot key settings
    Public Sub LoadSettingsFromUserPrefs()
        If KeyCaptureControl Is Nothing Then
            Throw New InvalidOperationException("The Key Capture control property must be initialized before adding or updating hot key configurations.")
        End If
        ' The live table is emptied before re-registration, so during the loop below
        ' GetHotKeySettingForFeature returns Nothing for features not yet reloaded.
        _hotKeySettingData.Clear()
        LoadNonConfigurableInUseHotKeys()

        'clear all keys assigned to hot key settings from the key capture device
        For Each keyId As Integer In _keyCapToHotKeySettingMap.Keys
            ' Frees each capture registration recorded in the reverse map, so the control drops
            ' the keys from the previous configuration.
            KeyCaptureControl.ClearHotKey(keyId)
        Next

        For Each featureId As ButtonFeature In HotKeyConfigurableFeatures
            ' Starts from the table default; a saved pref value, when present, replaces it.
            Dim _key As Windows.Forms.Keys = _hotKeyConfigurableFeatureSettings(featureId).DefaultHotKey
            Dim _config As New HotKeySetting() With {
                .FeatureId = featureId,
                .DefaultSetting = _key
            }
            ' An empty result means no saved entry, which SaveSettingToUserPrefs produces by
            ' deleting the entry when a setting equals its default.
            Dim _value As String = GetFromPrefFile(HOTKEY_USR_PREF_SECTION_KEY, featureId.ToString, String.Empty)

            If Not String.IsNullOrEmpty(_value) Then
                ' The stored text is the integer form of the combined Keys value; Integer.Parse
                ' throws FormatException on non-numeric text. Example: "131186" is Control
                ' (131072) Or F3 (114).
                _key = CType([Enum].Parse(GetType(Windows.Forms.Keys), Integer.Parse(_value)), Windows.Forms.Keys)
            End If

            ' Splits the combined value into key and modifiers; it does nothing for Keys.None
            ' because that already equals the blank HotKey.
            _config.SetKeyConfiguration(_key)
            UpdateHotKeyConfiguration(_config) 'leave pref file unchanged
        Next
    End Sub


    ''' <summary>
    ''' Returns the live combined key, or Keys.None when the feature has no live setting.
    ''' </summary>
    Public Function GetHotKeyForFeature(featureId As ButtonFeature) As Windows.Forms.Keys
        Dim _key As Windows.Forms.Keys = Windows.Forms.Keys.None
        Dim _setting As HotKeySetting = GetHotKeySettingForFeature(featureId)
        If _setting IsNot Nothing Then
            _key = _setting.HotKey
        End If
        Return _key
    End Function

    'scans for hotkey in use; detects key in use as both configurable and reserved hot keys
    Public Function HotKeyIsInUse(feature As ButtonFeature, key As Windows.Forms.Keys, pending As List(Of HotKeySetting), ByRef description As String) As Boolean
        ' Stays false unless a conflict is found; description is written only on a conflict, so
        ' otherwise callers keep their original text.
        Dim _inUse As Boolean = False

        'deep copy the current key configurations
        Dim _allCopy As List(Of HotKeySetting) = New List(Of HotKeySetting)(_hotKeySettingData.Values.Count)
        ' The copies are edited below, so checking pending changes never alters the live settings.
        For Each _hks As HotKeySetting In _hotKeySettingData.Values
            _allCopy.Add(New HotKeySetting(_hks))
        Next

        'all pending updates to hotkey configurations
        If pending IsNot Nothing AndAlso pending.Count > 0 Then
            For Each pendingSetting As HotKeySetting In pending
                ' A pending edit replaces the copy's key for the same feature; pending entries for
                ' features without a live setting are ignored.
                Dim _current As HotKeySetting = _allCopy.FirstOrDefault(Function(x) x.FeatureId = pendingSetting.FeatureId)
                If _current IsNot Nothing Then
                    _current.SetKeyConfiguration(pendingSetting.HotKey)
                End If
            Next
        End If

        'check configurable features hot keys
        Dim _configurableFeatureConflicts As List(Of HotKeySetting) = _allCopy.Where(Function(hks) hks.HotKey = key AndAlso Not hks.FeatureId = feature).ToList()
        ' The feature being edited is excluded, so keeping its own current key is not a conflict;
        ' two other features on the same key mean the table itself is inconsistent, and that
        ' throws.
        If _configurableFeatureConflicts.Count > 1 Then
            Throw New InvalidOperationException("More than one button feature in the hotkey configuration list is assigned to the same key combination.")
        ElseIf _configurableFeatureConflicts.Count = 1 Then
            _inUse = True
            ' The description is the conflicting setting's display label, including its " *"
            ' marker when it differs from its default.
            description = _configurableFeatureConflicts(0).ToString
        End If

        'check reserved hot keys
        Dim _reservedHotKeyConflicts As List(Of NonConfigurableInUseHotKey) = _inUseHotKeysNonConfigurable.Values.Where(Function(nck) nck.HotKey = key).ToList()
        ' A reserved match overwrites any configurable description, so a key taken by both reports
        ' the reserved label; the match compares the full combined value, modifiers included.
        If _reservedHotKeyConflicts.Count = 1 Then
            _inUse = True
            description = _reservedHotKeyConflicts(0).Display
        End If

        Return _inUse
    End Function

    'returns the non-configurable hot key options that utilize the supplied key.
    Public Function NonConfigurableFeaturesUsingKey(key As Windows.Forms.Keys) As List(Of HotKeySetting)
        Dim _results As List(Of HotKeySetting) = New List(Of HotKeySetting)
        ' Matches on the key code alone, so Keys.S finds SaveFile (Control Or S); the argument
        ' itself is compared unmasked, so a value carrying modifier bits matches nothing.
        Dim _features As List(Of ButtonFeature) = _inUseHotKeysNonConfigurable.Keys.Where(Function(nck) (_inUseHotKeysNonConfigurable(nck).HotKey And Windows.Forms.Keys.KeyCode) = key).ToList()
        For Each _feature As ButtonFeature In _features
            Dim _nonConfigurableHotKey As NonConfigurableInUseHotKey = _inUseHotKeysNonConfigurable(_feature)
            ' Each result is a throwaway setting marked not modifiable, so its ToString uses the
            ' reserved label with " #".
            Dim _setting As HotKeySetting = New HotKeySetting() With {.FeatureId = _feature, .Modifiable = False}
            _setting.SetKeyConfiguration(_nonConfigurableHotKey.HotKey)
            ' SetKeyConfiguration raised HasChanges while filling the fields; clearing it keeps
            ' these read-only entries from looking edited.
            _setting.HasChanges = False
            _results.Add(_setting)
        Next
        Return _results
    End Function
End Module
