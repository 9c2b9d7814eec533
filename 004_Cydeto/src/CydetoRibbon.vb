Option Strict Off
Option Explicit On

Imports System.Drawing
Imports System.Windows.Forms
Imports Cydeto.ModernUI
Imports ModernControls

''' <summary>
''' The bar at the top of the main window: the orb, the Read/Write/Scan/Custom tabs on the left,
''' the reading buttons in the centre and the Audio Options, Reference and Online menus on the
''' right. A right click on a tab opens the tab menu (toolbar sets, hide a tab, rename the custom
''' tab). The main window attaches the commands; the ribbon only shows which tab is current.
''' </summary>
Public Class CydetoRibbon
    Inherits Ribbon

    ''' <summary>The colour of the current tab and of the toolbars below it.</summary>
    Public Shared ReadOnly ActiveTabBackColor As Color = Color.FromArgb(240, 240, 240)
    ''' <summary>The colour of the other tabs and of open menus on the dark bar.</summary>
    Public Shared ReadOnly InactiveTabBackColor As Color = Color.FromArgb(100, 100, 100)

    ''' <summary>
    ''' The orb is the only one of these controls made through MakeButton that goes into the left
    ''' group; it is added there ahead of the four tabs.
    ''' </summary>
    Public Property Orb As ImageButton
    Public Property ReadTab As RibbonTab
    Public Property WriteTab As RibbonTab
    Public Property ScanTab As RibbonTab
    Public Property CustomTab As RibbonTab

    Public Property PlayButton As ImageButton
    Public Property PauseButton As ImageButton
    Public Property RewindButton As ImageButton
    Public Property FastForwardButton As ImageButton
    Public Property MuteButton As ImageButton
    Public Property UnmuteButton As ImageButton

    Public Property Menu As RibbonMenu
    Public Property TabMenu As RibbonTabMenu

    Public Property ToolTip As ToolTip

    ''' <summary>Raised when the user gives the custom tab a new name.</summary>
    Public Event CustomTabNameChanged(ByVal newName As String)

    ''' <summary>
    ''' The tab most recently passed to SelectTab, or Nothing after SetUiMode gets a mode without a
    ''' tab. SelectTab sets it together with the IsSelected flags, so it always matches the one
    ''' highlighted tab. CurrentTabName reads it.
    ''' </summary>
    Private m_SelectedTab As RibbonTab

    ''' <summary>
    ''' Layout is suspended so the many Add calls below are laid out once, at ResumeLayout. ToolTip
    ''' must exist before the first MakeButton call, because MakeButton hands it to SetDescription;
    ''' created later, the buttons would get Nothing.
    ''' </summary>
    Public Sub New()
        SuspendLayout()
        SpaceBetweenTabs = 2
        SpaceBetweenSections = 20
        SpaceBetweenButtons = 4
        ToolTip = New ToolTip()

        ' The orb goes to the left group before the tabs are added.
        Orb = MakeButton("nav_btn_logo", 11544)
        AddLeftTab(Orb)

        ReadTab = New RibbonTab(GetMsg(10216))
        WriteTab = New RibbonTab(GetMsg(10217))
        ScanTab = New RibbonTab(GetMsg(10218))
        CustomTab = New RibbonTab(GetMsg(10353))
        ' One RibbonTabMenu instance is shared by all four tabs, so a right click on any tab shows
        ' the same items and the same check marks. It must exist before the loop that assigns it.
        TabMenu = New RibbonTabMenu()
        ' The tabs are added in this order: Read, Write, Scan, Custom.
        For Each tab As RibbonTab In {ReadTab, WriteTab, ScanTab, CustomTab}
            tab.ContextMenuStrip = TabMenu
            AddHandler tab.Click, AddressOf Tab_Click
            AddLeftTab(tab)
        Next
        ' This runs after all four tabs exist. Each new tab starts in the inactive colours, so
        ' this call gives Read the active colours and records it as current.
        SelectTab(ReadTab)

        ' The six buttons go to the centre group in this order, so each hidden partner sits beside
        ' the button it replaces. The reading state only has to switch Visible between the two.
        RewindButton = MakeButton("nav_btn_rewind", 11540)
        PlayButton = MakeButton("nav_btn_play", 8658)
        PauseButton = MakeButton("nav_btn_stop", 8662)
        FastForwardButton = MakeButton("nav_btn_fwd", 11541)
        MuteButton = MakeButton("nav_btn_sound", 11542)
        UnmuteButton = MakeButton("nav_btn_no_sound", 11543)
        ' Play/Pause and Mute/Unmute are pairs of which the reading state shows one at a time.
        PauseButton.Visible = False
        UnmuteButton.Visible = False
        For Each button As ImageButton In {RewindButton, PlayButton, PauseButton, FastForwardButton, MuteButton, UnmuteButton}
            AddCenterControl(button)
        Next

        ' The menu strip is handed to the base Ribbon through SetMenu; this class only builds its
        ' items.
        Menu = New RibbonMenu()
        SetMenu(Menu)

        ' Each lambda binds a mode to its own menu item, so HideTab knows both which tab is meant
        ' and which check mark to read.
        AddHandler TabMenu.HideReadTab.Click, Sub() HideTab(MainForm.UiMode.Read, TabMenu.HideReadTab)
        AddHandler TabMenu.HideWriteTab.Click, Sub() HideTab(MainForm.UiMode.Write, TabMenu.HideWriteTab)
        AddHandler TabMenu.HideScanTab.Click, Sub() HideTab(MainForm.UiMode.Scan, TabMenu.HideScanTab)
        AddHandler TabMenu.HideCustomTab.Click, Sub() HideTab(MainForm.UiMode.Custom, TabMenu.HideCustomTab)
        AddHandler TabMenu.RenameCustomTab.Click, AddressOf RenameCustomTab_Click
        ' ResumeLayout lays out everything added since SuspendLayout in one pass.
        ResumeLayout()
    End Sub

    ''' <summary>
    ''' Loads four images by name with the suffixes "0", "1", "2" and "disabled", for the base,
    ''' hover, pressed and disabled states. The tooltip text comes from GetMsg(msgId).
    ''' </summary>
    Private Function MakeButton(ByVal imageName As String, ByVal msgId As Short) As ImageButton
        Dim button As New ImageButton()
        button.BaseImage = GetToolImage(imageName, "0")
        button.HoverImage = GetToolImage(imageName, "1")
        button.MouseDownImage = GetToolImage(imageName, "2")
        ' A checked button reuses the pressed image, so checked and held down look the same.
        button.CheckedImage = button.MouseDownImage
        button.DisabledImage = GetToolImage(imageName, "disabled")
        button.FocusOverlay = My.Resources.ModernUI.circle_focus
        ' Without a base image the button falls back to 40 by 40 instead of taking an image size.
        button.Size = If(button.BaseImage IsNot Nothing, button.BaseImage.Size, New Size(40, 40))
        button.SetDescription(ToolTip, GetMsg(msgId))
        Return button
    End Function

    ''' <summary>The text of the current tab ("" when no tab is current).</summary>
    Public ReadOnly Property CurrentTabName As String
        Get
            ' Returns an empty string rather than Nothing, so callers can compare the result
            ' without a null test.
            Return If(m_SelectedTab Is Nothing, "", m_SelectedTab.Text)
        End Get
    End Property

    ''' <summary>
    ''' Marks the tab of the mode as current. The start screen keeps the Read tab; None marks
    ''' no tab.
    ''' </summary>
    Public Sub SetUiMode(ByVal mode As MainForm.UiMode)
        ' The start screen shares the Read tab. Any mode not listed here, such as None, clears the
        ' selection.
        Select Case mode
            Case MainForm.UiMode.Read, MainForm.UiMode.StartScreen
                SelectTab(ReadTab)
            Case MainForm.UiMode.Write
                SelectTab(WriteTab)
            Case MainForm.UiMode.Scan
                SelectTab(ScanTab)
            Case MainForm.UiMode.Custom
                SelectTab(CustomTab)
            Case Else
                ' With Nothing, no tab matches in SelectTab. All four show as inactive and
                ' CurrentTabName becomes "".
                SelectTab(Nothing)
        End Select
    End Sub

    ''' <summary>
    ''' Gives the custom tab its name. Unless the name comes from a loaded toolbar set
    ''' (isFromLoad), CustomTabNameChanged tells the program of the new name.
    ''' </summary>
    Public Sub RenameCustomTab(ByVal newName As String, ByVal isFromLoad As Boolean)
        ' A null or empty name changes nothing and raises no event; the tab keeps its old text.
        If String.IsNullOrEmpty(newName) Then Return
        CustomTab.Text = newName
        ' The tab sizes itself to its text, so a new name can change its width; PerformLayout lays
        ' the ribbon out again for the new width.
        PerformLayout()
        ' A name applied from a loaded toolbar set is not reported back through the event.
        If Not isFromLoad Then RaiseEvent CustomTabNameChanged(newName)
    End Sub

    ''' <summary>
    ''' IsSelected is set on every tab, True only for the one that is the same object as tab. This
    ''' keeps exactly one tab highlighted, or none when tab is Nothing. The null test skips any tab
    ''' field that is still unassigned.
    ''' </summary>
    Private Sub SelectTab(ByVal tab As RibbonTab)
        m_SelectedTab = tab
        For Each t As RibbonTab In {ReadTab, WriteTab, ScanTab, CustomTab}
            If t IsNot Nothing Then t.IsSelected = (t Is tab)
        Next
    End Sub

    ''' <summary>
    ''' Only the four tabs are wired to this handler in the constructor, so sender is always a
    ''' RibbonTab.
    ''' </summary>
    Private Sub Tab_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' The main window switches the toolbars; the ribbon shows the clicked tab as current.
        SelectTab(CType(sender, RibbonTab))
    End Sub

    ''' <summary>
    ''' The ribbon reaches its host through FindForm. When it is not placed on a MainForm, the call
    ''' does nothing.
    ''' </summary>
    Private Sub HideTab(ByVal mode As MainForm.UiMode, ByVal item As ToolStripMenuItem)
        Dim host As MainForm = TryCast(FindForm(), MainForm)
        If host Is Nothing Then Return
        ' The item shows the state after the click: checked hides the tab, unchecked shows it.
        host.EnableUiMode(mode, Not item.Checked, False)
    End Sub

    Private Sub RenameCustomTab_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' InputBox starts with the current name and returns an empty string on Cancel. After
        ' trimming, an empty or unchanged name is ignored. For example, with the tab named
        ' "Tools", the input "  Tools  " trims to "Tools" and raises no event.
        Dim newName As String = InputBox(GetMsg(11535), GetMsg(11534), CustomTab.Text)
        newName = newName.Trim()
        If newName <> "" AndAlso newName <> CustomTab.Text Then RenameCustomTab(newName, False)
    End Sub

    ''' <summary>A tab of the ribbon: a flat button that shows whether it is the current tab.</summary>
    Public Class RibbonTab
        Inherits Button

        ''' <summary>
        ''' Only the IsSelected property writes this flag, and its setter reapplies the colours each
        ''' time.
        ''' </summary>
        Private m_IsSelected As Boolean

        ''' <summary>
        ''' UseVisualStyleBackColor is False so the BackColor set by ApplyColors is actually drawn.
        ''' ApplyColors runs last, so a new tab shows the unselected colours.
        ''' </summary>
        Public Sub New(ByVal caption As String)
            Text = caption
            FlatStyle = FlatStyle.Flat
            FlatAppearance.BorderSize = 0
            AutoSize = True
            AutoSizeMode = AutoSizeMode.GrowAndShrink
            Padding = New Padding(12, 4, 12, 4)
            Font = New Font("Arial", 10.0!, FontStyle.Bold, GraphicsUnit.Point)
            UseVisualStyleBackColor = False
            TabStop = True
            ApplyColors()
        End Sub

        ''' <summary>
        ''' Setting the property always repaints the colours, even when the value is unchanged.
        ''' </summary>
        Public Property IsSelected As Boolean
            Get
                Return m_IsSelected
            End Get
            Set(ByVal value As Boolean)
                m_IsSelected = value
                ApplyColors()
            End Set
        End Property

        ''' <summary>
        ''' A selected tab is light grey (240) with black text, and its hover colour equals its back
        ''' colour, so hovering shows no change. An unselected tab is dark grey (100) with white
        ''' text and lightens to 130 on hover.
        ''' </summary>
        Private Sub ApplyColors()
            BackColor = If(m_IsSelected, ActiveTabBackColor, InactiveTabBackColor)
            ForeColor = If(m_IsSelected, Color.Black, Color.White)
            FlatAppearance.MouseOverBackColor = If(m_IsSelected, ActiveTabBackColor, Color.FromArgb(130, 130, 130))
        End Sub
    End Class

    ''' <summary>The menu of a right click on a tab.</summary>
    Public Class RibbonTabMenu
        Inherits ContextMenuStrip

        ''' <summary>
        ''' Save and Load get no handler in this class. The Hide items and Rename are wired in the
        ''' ribbon's constructor.
        ''' </summary>
        Public Property SaveToolbarSet As ToolStripMenuItem
        Public Property LoadToolbarSet As ToolStripMenuItem
        Public Property HideReadTab As ToolStripMenuItem
        Public Property HideWriteTab As ToolStripMenuItem
        Public Property HideScanTab As ToolStripMenuItem
        Public Property HideCustomTab As ToolStripMenuItem
        Public Property RenameCustomTab As ToolStripMenuItem

        Public Sub New()
            SaveToolbarSet = New ToolStripMenuItem(GetMsg(2082))
            LoadToolbarSet = New ToolStripMenuItem(GetMsg(2081))
            ' CheckOnClick toggles the check mark on each click, before Click is raised. The
            ' ribbon reads that mark as the tab's new hidden state.
            HideReadTab = New ToolStripMenuItem(GetMsg(11530)) With {.CheckOnClick = True}
            HideWriteTab = New ToolStripMenuItem(GetMsg(11531)) With {.CheckOnClick = True}
            HideScanTab = New ToolStripMenuItem(GetMsg(11532)) With {.CheckOnClick = True}
            HideCustomTab = New ToolStripMenuItem(GetMsg(11533)) With {.CheckOnClick = True}
            RenameCustomTab = New ToolStripMenuItem(GetMsg(11534))
            ' Items appear as three groups split by separators: toolbar sets, the four Hide items,
            ' then Rename.
            Items.Add(SaveToolbarSet)
            Items.Add(LoadToolbarSet)
            Items.Add(New ToolStripSeparator())
            Items.Add(HideReadTab)
            Items.Add(HideWriteTab)
            Items.Add(HideScanTab)
            Items.Add(HideCustomTab)
            Items.Add(New ToolStripSeparator())
            Items.Add(RenameCustomTab)
        End Sub
    End Class

    ''' <summary>The menus at the right end of the ribbon.</summary>
    Public Class RibbonMenu
        Inherits MenuStrip

        Public Property AudioOptions As AudioOptionsMenu
        Public Property References As ReferencesMenu
        Public Property Online As OnlineMenu

        Public Sub New()
            ' With a transparent back colour and white text, the menus sit on the dark bar of the
            ' ribbon.
            BackColor = Color.Transparent
            ForeColor = Color.White
            GripStyle = ToolStripGripStyle.Hidden
            Dock = DockStyle.None
            AutoSize = True
            ' Each top item gets white text itself, so its own colour does not depend on the
            ' strip's.
            AudioOptions = New AudioOptionsMenu() With {.Text = GetMsg(11520), .ForeColor = Color.White}
            References = New ReferencesMenu() With {.Text = GetMsg(5615), .ForeColor = Color.White}
            Online = New OnlineMenu() With {.Text = GetMsg(1651), .ForeColor = Color.White}
            Items.Add(AudioOptions)
            Items.Add(References)
            Items.Add(Online)
        End Sub
    End Class

    ''' <summary>Reading speed, voice, language, reading mode and reading unit.</summary>
    Public Class AudioOptionsMenu
        Inherits ToolStripMenuItem

        Public Property WordsPerMinute As WordsPerMinuteItem
        Public Property Voice As RibbonComboBox
        Public Property Language As RibbonComboBox
        Public Property Continuous As ToolStripMenuItem
        Public Property SelfPaced As ToolStripMenuItem
        Public Property WordByWord As ToolStripMenuItem
        Public Property Word As ToolStripMenuItem
        Public Property Phrase As ToolStripMenuItem
        Public Property Line As ToolStripMenuItem
        Public Property Sentence As ToolStripMenuItem
        Public Property Paragraph As ToolStripMenuItem
        Public Property Heading As ToolStripMenuItem
        Public Property Highlight As ToolStripMenuItem

        Public Sub New()
            WordsPerMinute = New WordsPerMinuteItem()
            Voice = New RibbonComboBox()
            Language = New RibbonComboBox()
            Continuous = New ToolStripMenuItem(GetMsg(5214))
            SelfPaced = New ToolStripMenuItem(GetMsg(5307))
            WordByWord = New ToolStripMenuItem(GetMsg(5334))
            Word = New ToolStripMenuItem(GetMsg(5332))
            Phrase = New ToolStripMenuItem(GetMsg(5280))
            Line = New ToolStripMenuItem(GetMsg(5260))
            Sentence = New ToolStripMenuItem(GetMsg(5308))
            Paragraph = New ToolStripMenuItem(GetMsg(5568))
            Heading = New ToolStripMenuItem(GetMsg(5243))
            Highlight = New ToolStripMenuItem(GetMsg(5487))

            ' Each control is preceded by a label: speed, voice and language. The speed label uses
            ' the same message as the accessible name of the words-per-minute box.
            DropDownItems.Add(New ToolStripLabel(GetMsg(9075)))
            DropDownItems.Add(WordsPerMinute)
            DropDownItems.Add(New ToolStripSeparator())
            DropDownItems.Add(New ToolStripLabel(GetMsg(9145)))
            DropDownItems.Add(Voice)
            DropDownItems.Add(New ToolStripLabel(GetMsg(7336)))
            DropDownItems.Add(Language)
            DropDownItems.Add(New ToolStripSeparator())
            ' The three reading modes and, after the separator, the seven reading units form
            ' separate groups. No handlers or check behaviour are set here.
            DropDownItems.Add(Continuous)
            DropDownItems.Add(SelfPaced)
            DropDownItems.Add(WordByWord)
            DropDownItems.Add(New ToolStripSeparator())
            DropDownItems.Add(Word)
            DropDownItems.Add(Phrase)
            DropDownItems.Add(Line)
            DropDownItems.Add(Sentence)
            DropDownItems.Add(Paragraph)
            DropDownItems.Add(Heading)
            DropDownItems.Add(Highlight)
        End Sub

        ' Mono disposes neither a menu item's drop-down nor its items; left undisposed, its host of
        ' the speed box disposes the box on the finalizer thread at exit, as the flyouts' hosts do.
        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then DropDown.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

    ''' <summary>The reading speed: a slower button, the words-per-minute box and a faster button.</summary>
    Public Class WordsPerMinuteItem
        Inherits ToolStripControlHost

        Public Property WpmTextBox As TextBox
        Public Property DecreaseButton As ImageButton
        Public Property IncreaseButton As ImageButton

        Public Sub New()
            ' MyBase.New has to come first, so the panel is built inline and handed to the host.
            ' It is then read back through Control and cast to its own type.
            MyBase.New(New FlowLayoutPanel() With {.AutoSize = True, .WrapContents = False, .BackColor = Color.Transparent})
            Dim panel = CType(Control, FlowLayoutPanel)
            ' This item uses a ToolTip of its own, because a nested class has no reference to the
            ' ribbon's ToolTip.
            Dim tip As New ToolTip()

            DecreaseButton = New ImageButton() With {
                .BaseImage = My.Resources.ModernUI.audio_options_btn_speed_down0,
                .HoverImage = My.Resources.ModernUI.audio_options_btn_speed_down1,
                .MouseDownImage = My.Resources.ModernUI.audio_options_btn_speed_down2,
                .DisabledImage = My.Resources.ModernUI.audio_options_btn_speed_down_disabled,
                .FocusOverlay = My.Resources.ModernUI.wpm_focus}
            ' Without a base image the speed buttons fall back to 24 by 24.
            DecreaseButton.Size = If(DecreaseButton.BaseImage IsNot Nothing, DecreaseButton.BaseImage.Size, New Size(24, 24))
            DecreaseButton.SetDescription(tip, GetMsg(11545))

            ' MaxLength 3 only limits the box to three characters, for example 250; this code does
            ' not check that they are digits.
            WpmTextBox = New TextBox() With {.Width = 50, .TextAlign = HorizontalAlignment.Center, .MaxLength = 3}
            WpmTextBox.AccessibleName = GetMsg(9075)

            IncreaseButton = New ImageButton() With {
                .BaseImage = My.Resources.ModernUI.audio_options_btn_speed_up0,
                .HoverImage = My.Resources.ModernUI.audio_options_btn_speed_up1,
                .MouseDownImage = My.Resources.ModernUI.audio_options_btn_speed_up2,
                .DisabledImage = My.Resources.ModernUI.audio_options_btn_speed_up_disabled,
                .FocusOverlay = My.Resources.ModernUI.wpm_focus}
            IncreaseButton.Size = If(IncreaseButton.BaseImage IsNot Nothing, IncreaseButton.BaseImage.Size, New Size(24, 24))
            IncreaseButton.SetDescription(tip, GetMsg(11546))

            ' The panel does not wrap, so the three controls stay on one row in this order: slower
            ' button, box, faster button.
            panel.Controls.Add(DecreaseButton)
            panel.Controls.Add(WpmTextBox)
            panel.Controls.Add(IncreaseButton)
        End Sub
    End Class

    ''' <summary>A drop-down list in a menu that can widen its list to its longest entry.</summary>
    Public Class RibbonComboBox
        Inherits ToolStripComboBox

        Public Sub New()
            ' DropDownList allows choosing from the list only, not typing.
            DropDownStyle = ComboBoxStyle.DropDownList
            Size = New Size(180, 23)
        End Sub

        ''' <summary>Makes the open list wide enough to show every entry in full.</summary>
        Public Sub SizeDropDownForItems()
            ' Starts from the box's own width, so the list is never narrower than the box; an
            ' empty list gets exactly that width. Each entry's width is its text measured in the
            ' box font, plus the scroll bar width, plus 8. For example, with a width of 180, a
            ' longest entry of 200 pixels and a 17-pixel scroll bar, the list becomes 225 wide.
            Dim widest As Integer = Width
            For Each item As Object In Items
                Dim itemWidth = TextRenderer.MeasureText(CStr(item), Font).Width + SystemInformation.VerticalScrollBarWidth + 8
                If itemWidth > widest Then widest = itemWidth
            Next
            DropDownWidth = widest
        End Sub
    End Class

    ''' <summary>
    ''' One web-reading item, a separator, then five items that act on the selected word.
    ''' </summary>
    Public Class ReferencesMenu
        Inherits ToolStripMenuItem

        Public Property ReadTheWeb As ToolStripMenuItem
        Public Property SelectedWordDefinition As ToolStripMenuItem
        Public Property SelectedWordSynonyms As ToolStripMenuItem
        Public Property SelectedWordSyllables As ToolStripMenuItem
        Public Property SelectedWordPicture As ToolStripMenuItem
        Public Property SelectedWordHumanPronunciation As ToolStripMenuItem

        Public Sub New()
            ReadTheWeb = New ToolStripMenuItem(GetMsg(5290))
            SelectedWordDefinition = New ToolStripMenuItem(GetMsg(5221))
            SelectedWordSynonyms = New ToolStripMenuItem(GetMsg(5314))
            SelectedWordSyllables = New ToolStripMenuItem(GetMsg(5624))
            SelectedWordPicture = New ToolStripMenuItem(GetMsg(5281))
            SelectedWordHumanPronunciation = New ToolStripMenuItem(GetMsg(5846))
            DropDownItems.Add(ReadTheWeb)
            DropDownItems.Add(New ToolStripSeparator())
            DropDownItems.Add(SelectedWordDefinition)
            DropDownItems.Add(SelectedWordSynonyms)
            DropDownItems.Add(SelectedWordSyllables)
            DropDownItems.Add(SelectedWordPicture)
            DropDownItems.Add(SelectedWordHumanPronunciation)
        End Sub
    End Class

    ''' <summary>
    ''' Five items with no separators between them.
    ''' </summary>
    Public Class OnlineMenu
        Inherits ToolStripMenuItem

        Public Property SearchForBooks As ToolStripMenuItem
        Public Property SearchForMagazines As ToolStripMenuItem
        Public Property OnlineReference As ToolStripMenuItem
        Public Property OnlineHistory As ToolStripMenuItem
        Public Property Translate As ToolStripMenuItem

        Public Sub New()
            SearchForBooks = New ToolStripMenuItem(GetMsg(5305))
            SearchForMagazines = New ToolStripMenuItem(GetMsg(5641))
            OnlineReference = New ToolStripMenuItem(GetMsg(5272))
            OnlineHistory = New ToolStripMenuItem(GetMsg(5551))
            Translate = New ToolStripMenuItem(GetMsg(5844))
            DropDownItems.Add(SearchForBooks)
            DropDownItems.Add(SearchForMagazines)
            DropDownItems.Add(OnlineReference)
            DropDownItems.Add(OnlineHistory)
            DropDownItems.Add(Translate)
        End Sub
    End Class

End Class
