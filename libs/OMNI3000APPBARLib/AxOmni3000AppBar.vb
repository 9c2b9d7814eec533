Imports System.Runtime.CompilerServices

<Assembly: InternalsVisibleTo("VBTests")>

' The reading app bar: a strip of reading buttons with the reading mode, the reading unit and the
' speed (words per minute). It replaces an ActiveX control, so it is an ordinary control here.

Namespace OMNI3000AppBar
    ''' <summary>The two reading buttons whose state the program sets (ButtonState).</summary>
    Public Enum BUTTONS
        ''' <summary>
        ''' The BUTTONS values reach ButtonState as plain integers and become the keys of
        ''' ButtonStates.
        ''' </summary>
        btnAudibleReading = 1
        btnSilentReading = 2
    End Enum

    ''' <summary>
    ''' BUTTON_STATE values are the state argument of ButtonState. The control only records them in
    ''' ButtonStates and does not change how any button looks.
    ''' </summary>
    Public Enum BUTTON_STATE
        TTS_OFF = 1
        TTS_EXPECTS_PAUSE = 2
    End Enum
End Namespace

Namespace AxOMNI3000APPBARLib

    ''' <summary>
    ''' Each event-argument class carries the new value in a public Short field. The change handlers
    ''' fill it with CShort of the list index, the unit number or the spin box value.
    ''' </summary>
    Public Class _DOmni3000AppBarEvents_ReadByChangedEvent
        Public nReadBy As Short
        Public Sub New(nReadBy As Short)
            Me.nReadBy = nReadBy
        End Sub
    End Class

    Public Class _DOmni3000AppBarEvents_ReadModeChangedEvent
        Public nReadMode As Short
        Public Sub New(nReadMode As Short)
            Me.nReadMode = nReadMode
        End Sub
    End Class

    Public Class _DOmni3000AppBarEvents_WPMChangedEvent
        Public nWPM As Short
        Public Sub New(nWPM As Short)
            Me.nWPM = nWPM
        End Sub
    End Class

    Public Delegate Sub _DOmni3000AppBarEvents_ReadByChangedEventHandler(sender As Object, e As _DOmni3000AppBarEvents_ReadByChangedEvent)
    Public Delegate Sub _DOmni3000AppBarEvents_ReadModeChangedEventHandler(sender As Object, e As _DOmni3000AppBarEvents_ReadModeChangedEvent)
    Public Delegate Sub _DOmni3000AppBarEvents_WPMChangedEventHandler(sender As Object, e As _DOmni3000AppBarEvents_WPMChangedEvent)

    ''' <summary>
    ''' Holds ReadMode (0 continuous, 1 self-paced, 2 word by word), ReadBy (0 word, 1 phrase,
    ''' 2 line, 3 sentence, 4 paragraph, 5 heading) and WPM. The Set* methods change them from
    ''' code without events; the user's changes raise ReadModeChanged, ReadByChanged, WPMChanged.
    ''' ReadBy units whose caption is empty are left out of the list. CreateAppBar shows the strip
    ''' as a small always-on-top window at the top of the screen.
    ''' </summary>
    Public Class AxOmni3000AppBar
        Inherits UserControl
        Implements ISupportInitialize

        Public Event BackEvent As EventHandler
        Public Event ReadEvent As EventHandler
        Public Event PauseEvent As EventHandler
        Public Event ForwardEvent As EventHandler
        Public Event SyllableEvent As EventHandler
        Public Event DictionaryEvent As EventHandler
        Public Event MagnifyEvent As EventHandler
        Public Event ReloadEvent As EventHandler
        Public Event EndReadingEvent As EventHandler
        Public Event ShutdownAppEvent As EventHandler
        Public Event ReadByChanged As _DOmni3000AppBarEvents_ReadByChangedEventHandler
        Public Event ReadModeChanged As _DOmni3000AppBarEvents_ReadModeChangedEventHandler
        Public Event WPMChanged As _DOmni3000AppBarEvents_WPMChangedEventHandler

        ''' <summary>
        ''' Holds every button and list in the order they are added. It fills the control until
        ''' CreateAppBar moves it into _window.
        ''' </summary>
        Private ReadOnly _strip As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .AutoSize = True, .WrapContents = False}
        Private ReadOnly _readModeLabel As New Label With {.AutoSize = True, .Text = "Read Mode", .Anchor = AnchorStyles.Left}
        Private ReadOnly _readMode As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 110}
        Private ReadOnly _readByLabel As New Label With {.AutoSize = True, .Text = "Read By", .Anchor = AnchorStyles.Left}
        Private ReadOnly _readBy As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 100}
        Private ReadOnly _wpmLabel As New Label With {.AutoSize = True, .Text = "WPM", .Anchor = AnchorStyles.Left}
        ''' <summary>
        ''' Starts with the range 50 to 390 and the value 150. SetWPMRange replaces the range and
        ''' SetWPM clamps to it.
        ''' </summary>
        Private ReadOnly _wpm As New NumericUpDown With {.Minimum = 50, .Maximum = 390, .Value = 150, .Width = 60}
        Private ReadOnly _syllables As Button
        ''' <summary>
        ''' Kept in step with the mode list items by SetReadModeItem.
        ''' </summary>
        Private ReadOnly _readModeCaptions As String() = {"Continuous", "Self-Paced", "Word by Word"}
        ''' <summary>
        ''' Indexed by unit number, 0 to 5. An empty entry hides that unit, and FillReadBy rebuilds
        ''' the unit list from this array.
        ''' </summary>
        Private ReadOnly _readByCaptions As String() = {"Words", "Phrase", "Line", "Sentence", "Paragraph", "Heading"}
        ''' <summary>
        ''' Maps a unit-list index to a unit number. For example, with the Phrase caption empty it
        ''' holds 0, 2, 3, 4, 5, so list index 1 means unit 2 (Line).
        ''' </summary>
        Private ReadOnly _readByUnits As New List(Of Integer)
        ''' <summary>
        ''' The selected unit number, kept apart from the list index so it survives list rebuilds
        ''' and hidden units. It starts at 0.
        ''' </summary>
        Private _readByValue As Integer
        ''' <summary>
        ''' Set around every change made from code so that the list and spin box handlers return
        ''' without raising events. Each setter resets it to False right after its change.
        ''' </summary>
        Private _settingFromCode As Boolean
        ''' <summary>
        ''' Built by the first CreateAppBar call and reused by later ones.
        ''' </summary>
        Private _window As Form
        ''' <summary>
        ''' The last state given for each button number. A repeated number overwrites the earlier
        ''' state.
        ''' </summary>
        Friend ReadOnly ButtonStates As New Dictionary(Of Integer, Integer)
        Friend Property Language As Integer
        Friend Property RegistryKey As String
        Friend Property RegistryValue As String

        ''' <summary>
        ''' The order of the Add calls fixes the order on the strip: four navigation buttons, then
        ''' the three labelled lists, then the remaining buttons. The initial selections are made
        ''' before the handlers are attached, so they raise nothing.
        ''' </summary>
        Public Sub New()
            AddButton("<<", Sub() RaiseEvent BackEvent(Me, EventArgs.Empty))
            AddButton("Read", Sub() RaiseEvent ReadEvent(Me, EventArgs.Empty))
            AddButton("Pause", Sub() RaiseEvent PauseEvent(Me, EventArgs.Empty))
            AddButton(">>", Sub() RaiseEvent ForwardEvent(Me, EventArgs.Empty))
            _strip.Controls.AddRange(New Control() {_readModeLabel, _readMode, _readByLabel, _readBy, _wpmLabel, _wpm})
            _syllables = AddButton("Syllables", Sub() RaiseEvent SyllableEvent(Me, EventArgs.Empty))
            AddButton("Dictionary", Sub() RaiseEvent DictionaryEvent(Me, EventArgs.Empty))
            AddButton("Magnify", Sub() RaiseEvent MagnifyEvent(Me, EventArgs.Empty))
            AddButton("Reload", Sub() RaiseEvent ReloadEvent(Me, EventArgs.Empty))
            AddButton("End", Sub() RaiseEvent EndReadingEvent(Me, EventArgs.Empty))
            AddButton("Exit", Sub() RaiseEvent ShutdownAppEvent(Me, EventArgs.Empty))
            _readMode.Items.AddRange(_readModeCaptions)
            _readMode.SelectedIndex = 0
            FillReadBy()
            AddHandler _readMode.SelectedIndexChanged, AddressOf ReadMode_Changed
            AddHandler _readBy.SelectedIndexChanged, AddressOf ReadBy_Changed
            AddHandler _wpm.ValueChanged, AddressOf Wpm_Changed
            Controls.Add(_strip)
        End Sub

        ''' <summary>
        ''' The returned Button lets the constructor keep the Syllables button for
        ''' ShowSyllablesButton. Every click runs the given action, which raises the matching event.
        ''' </summary>
        Private Function AddButton(text As String, click As Action) As Button
            Dim b As New Button With {.Text = text, .AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink}
            AddHandler b.Click, Sub() click()
            _strip.Controls.Add(b)
            Return b
        End Function

        ''' <summary>Accepted for the designer code and not used: this control has no ActiveX state.</summary>
        Public Property OcxState As AxHost.State

        ''' <summary>
        ''' BeginInit and EndInit do nothing; they exist so designer code that calls them compiles.
        ''' </summary>
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Friend ReadOnly Property WPM As Integer
            Get
                Return CInt(_wpm.Value)
            End Get
        End Property

        ''' <summary>
        ''' The mode number equals the list index because the mode list always holds its three
        ''' entries in mode order.
        ''' </summary>
        Friend ReadOnly Property ReadMode As Integer
            Get
                Return _readMode.SelectedIndex
            End Get
        End Property

        ''' <summary>
        ''' Returns the stored unit, not the list index, so the value stays correct when units
        ''' before it are hidden.
        ''' </summary>
        Friend ReadOnly Property ReadBy As Integer
            Get
                Return _readByValue
            End Get
        End Property

        ''' <summary>Shows the strip as a tool window docked at the top of the screen. The key names where the caller keeps the bar's settings.</summary>
        Public Sub CreateAppBar(registryKey As String, registryValue As String)
            ' The key and value are stored on every call, even when the window already exists.
            Me.RegistryKey = registryKey
            Me.RegistryValue = registryValue
            ' The window is built once; later calls only show it again.
            If _window Is Nothing Then
                _window = New Form With {.FormBorderStyle = FormBorderStyle.FixedToolWindow, .TopMost = True, .ShowInTaskbar = False,
                                         .StartPosition = FormStartPosition.Manual, .AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink,
                                         .ControlBox = False, .Text = "Welnemex 3000"}
                ' A close by the user is cancelled, so the strip stays open. Closes for other
                ' reasons go ahead.
                AddHandler _window.FormClosing, Sub(s, e)
                                                    If e.CloseReason = CloseReason.UserClosing Then e.Cancel = True
                                                End Sub
                ' The strip is taken out of this control and undocked so the auto-sizing window
                ' takes the strip's natural size. From here on the control itself is empty.
                Controls.Remove(_strip)
                _strip.Dock = DockStyle.None
                _window.Controls.Add(_strip)
                ' Places the window at the top-left corner of the primary screen's working area.
                _window.Location = Screen.PrimaryScreen.WorkingArea.Location
            End If
            _window.Show()
        End Sub

        Public Sub ButtonState(button As Integer, state As Integer)
            ButtonStates(button) = state
        End Sub

        Public Sub ShowSyllablesButton(show As Boolean)
            _syllables.Visible = show
        End Sub

        Public Sub SetLanguage(language As Integer)
            Me.Language = language
        End Sub

        Public Sub SetWPMRange(minWPM As Integer, maxWPM As Integer)
            ' An inverted range is ignored. Any clamping of the current value that the new limits
            ' cause raises no WPMChanged, because the flag is set.
            If maxWPM < minWPM Then Return
            _settingFromCode = True
            _wpm.Minimum = minWPM
            _wpm.Maximum = maxWPM
            _settingFromCode = False
        End Sub

        Public Sub SetWPM(wpm As Integer)
            _settingFromCode = True
            ' Clamps into the current range: with 50 to 390, an input of 500 becomes 390 and an
            ' input of 20 becomes 50.
            _wpm.Value = Math.Max(_wpm.Minimum, Math.Min(_wpm.Maximum, CDec(wpm)))
            _settingFromCode = False
        End Sub

        Public Sub SetReadMode(readMode As Integer)
            ' An index outside the three modes is ignored with no change.
            If readMode < 0 OrElse readMode >= _readMode.Items.Count Then Return
            _settingFromCode = True
            _readMode.SelectedIndex = readMode
            _settingFromCode = False
        End Sub

        Public Sub SetReadBy(readBy As Integer)
            ' The check is against all six units, not the visible list. For a hidden unit, IndexOf
            ' gives -1, so the list shows no selection while ReadBy still returns the unit.
            If readBy < 0 OrElse readBy >= _readByCaptions.Length Then Return
            ' Stored before the list is touched so that a later FillReadBy selects this unit
            ' again.
            _readByValue = readBy
            _settingFromCode = True
            _readBy.SelectedIndex = _readByUnits.IndexOf(readBy)
            _settingFromCode = False
        End Sub

        Public Sub SetReadModeCaption(caption As String)
            _readModeLabel.Text = caption
        End Sub

        Public Sub SetReadModeContinuousCaption(caption As String)
            SetReadModeItem(0, caption)
        End Sub

        Public Sub SetReadModeSelfPacedCaption(caption As String)
            SetReadModeItem(1, caption)
        End Sub

        Public Sub SetReadModeWordbyWordCaption(caption As String)
            SetReadModeItem(2, caption)
        End Sub

        Public Sub SetReadByCaption(caption As String)
            _readByLabel.Text = caption
        End Sub

        Public Sub SetReadByWordCaption(caption As String)
            SetReadByItem(0, caption)
        End Sub

        Public Sub SetReadByPhraseCaption(caption As String)
            SetReadByItem(1, caption)
        End Sub

        Public Sub SetReadByLineCaption(caption As String)
            SetReadByItem(2, caption)
        End Sub

        Public Sub SetReadBySentenceCaption(caption As String)
            SetReadByItem(3, caption)
        End Sub

        Public Sub SetReadByParagraphCaption(caption As String)
            SetReadByItem(4, caption)
        End Sub

        Public Sub SetReadByHeadingCaption(caption As String)
            SetReadByItem(5, caption)
        End Sub

        Public Sub SetWPMCaption(caption As String)
            _wpmLabel.Text = caption
        End Sub

        ''' <summary>
        ''' The flag keeps any selection change caused by replacing the item from raising
        ''' ReadModeChanged.
        ''' </summary>
        Private Sub SetReadModeItem(index As Integer, caption As String)
            _readModeCaptions(index) = caption
            _settingFromCode = True
            _readMode.Items(index) = caption
            _settingFromCode = False
        End Sub

        Private Sub SetReadByItem(unit As Integer, caption As String)
            ' Nothing counts as empty, so it hides the unit. The list is then rebuilt to add or
            ' drop it.
            _readByCaptions(unit) = If(caption, "")
            FillReadBy()
        End Sub

        ''' <summary>Lists the units that have a caption, keeping the selected unit selected.</summary>
        Private Sub FillReadBy()
            ' Worked case: with the Phrase caption empty and unit 3 selected, the list becomes
            ' Words, Line, Sentence, Paragraph, Heading, and index 2 is selected. If the selected
            ' unit is hidden, the index is -1 and _readByValue keeps the unit.
            _settingFromCode = True
            _readBy.Items.Clear()
            _readByUnits.Clear()
            For unit = 0 To _readByCaptions.Length - 1
                If _readByCaptions(unit) <> "" Then
                    _readByUnits.Add(unit)
                    _readBy.Items.Add(_readByCaptions(unit))
                End If
            Next
            _readBy.SelectedIndex = _readByUnits.IndexOf(_readByValue)
            _settingFromCode = False
        End Sub

        Private Sub ReadMode_Changed(sender As Object, e As EventArgs)
            ' Returns when there is no selection, such as during a list rebuild or after a hidden
            ' unit is chosen. Otherwise the list index is sent as the mode number.
            If _settingFromCode OrElse _readMode.SelectedIndex < 0 Then Return
            RaiseEvent ReadModeChanged(Me, New _DOmni3000AppBarEvents_ReadModeChangedEvent(CShort(_readMode.SelectedIndex)))
        End Sub

        Private Sub ReadBy_Changed(sender As Object, e As EventArgs)
            If _settingFromCode OrElse _readBy.SelectedIndex < 0 Then Return
            ' The list index is turned into a unit number through _readByUnits before it is stored
            ' and raised.
            _readByValue = _readByUnits(_readBy.SelectedIndex)
            RaiseEvent ReadByChanged(Me, New _DOmni3000AppBarEvents_ReadByChangedEvent(CShort(_readByValue)))
        End Sub

        Private Sub Wpm_Changed(sender As Object, e As EventArgs)
            If _settingFromCode Then Return
            RaiseEvent WPMChanged(Me, New _DOmni3000AppBarEvents_WPMChangedEvent(CShort(_wpm.Value)))
        End Sub

        ''' <summary>Test hooks: what the user does with the mode list, the unit list and the speed box.</summary>
        Friend Sub UserSelectsReadMode(index As Integer)
            ' The flag is not set here, so the handler raises ReadModeChanged just as a user's
            ' choice would.
            _readMode.SelectedIndex = index
        End Sub

        Friend Sub UserSelectsReadBy(unit As Integer)
            ' A hidden unit gives index -1, which the handler ignores, so no event is raised.
            _readBy.SelectedIndex = _readByUnits.IndexOf(unit)
        End Sub

        Friend Sub UserSetsWPM(wpm As Integer)
            ' NumericUpDown throws ArgumentOutOfRangeException for a value outside Minimum to
            ' Maximum.
            _wpm.Value = wpm
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            ' After CreateAppBar the strip lives in _window, so disposing the window also disposes
            ' the strip and its controls.
            If disposing AndAlso _window IsNot Nothing Then _window.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

End Namespace
