' Builds and runs the main MDI window: a menu strip, a ribbon, top and left holders that each
' stack four mode toolbars, a start screen, a find bar, a page-thumbnail column and a status
' strip, all docked around the MDI client that hosts document windows. A UiMode value set through
' the ribbon tabs, the orb button or EnableUiMode decides which pair of toolbars, or the start
' screen, is visible, and a tab click also copies it into the active child document. The nested
' UiState class is handed to RegisterUiState at the end of the constructor and is the receiver
' through which the rest of the program enables, hides, checks, fills and relabels these controls.
' It sends each request to the matching menu item, ribbon item and the same button on all four top
' or left toolbars, so hidden toolbars stay current for the next mode switch. Keyboard handling
' adds a focus-group cycle and a shortcut search over the menu tree, and the window procedure
' reacts to whole-application activation.
Imports Cydeto.Extensions
Imports Cydeto.Toolbar
Imports K3Utilities.LocaleModule
Imports KUtils
Imports K3Utilities
Imports ModernControls

Namespace ModernUI
    ''' <summary>
    ''' Initialize assigns each public control property once; UiState reaches every control through
    ''' these properties, which is why the constructor passes a UiState on only after Initialize has
    ''' finished building them.
    ''' </summary>
    Public Class MainForm
        Inherits Form

#Region " Main form components / properties "


        ''' <summary>
        ''' Not created by this class: setting IsMdiContainer makes WinForms add an MdiClient to
        ''' Controls, and Initialize finds that instance in the collection and stores it here.
        ''' </summary>
        Public Property MdiClient As MdiClient
        Public Property StatusStrip As K3000StatusStrip
        ''' <summary>
        ''' Menu strip whose items UiState and UpdateHotKeyCaption address by path, and which
        ''' ProcessCmdKey searches for shortcut keys.
        ''' </summary>
        Public Property MenuBar As MainMenuStrip
        ''' <summary>
        ''' Ribbon with the orb and four mode tabs; the tab Click handlers and SetUiMode keep its
        ''' selected tab and currentUiMode in step.
        ''' </summary>
        Public Property Ribbon As CydetoRibbon
        Public Property StartScreen As StartScreen
        ''' <summary>
        ''' Top-docked panel owning all four top toolbars; each toolbar fills it, so only the one
        ''' made visible for the mode shows, and the holder's own Visible implements the top-toolbar
        ''' toggle.
        ''' </summary>
        Public Property TopToolbarHolder As CompositedPanel
        Public Property TopReadToolbar As TopReadToolbar
        Public Property TopWriteToolbar As TopWriteToolbar
        Public Property TopScanToolbar As TopScanToolbar
        Public Property TopCustomToolbar As TopToolbar
        ''' <summary>
        ''' Left-docked counterpart of TopToolbarHolder, holding the four left toolbars in the same
        ''' way and implementing the left-toolbar toggle.
        ''' </summary>
        Public Property LeftToolbarHolder As CompositedPanel
        Public Property LeftReadToolbar As LeftReadToolbar
        Public Property LeftWriteToolbar As LeftWriteToolbar
        Public Property LeftScanToolbar As LeftScanToolbar
        Public Property LeftCustomToolbar As LeftToolbar
        Public Property FindBar As FindTextControl
        ''' <summary>
        ''' Right-docked thumbnail column; RefreshPageThumbnail draws into its imgShrink picture and
        ''' enables or disables its four scroll buttons.
        ''' </summary>
        Public Property pageTNail As PageThumbNail
        ''' <summary>
        ''' The property shares its name with its type, which is why UiState names the type through
        ''' a fully qualified path.
        ''' </summary>
        Public Property O3Ramp As O3Ramp
        Public Property ToolbarSetName As String
        ''' <summary>
        ''' The four top toolbars in Read, Write, Scan, Custom order, built at the end of
        ''' Initialize; UiState loops over this list so a feature change reaches every mode's copy
        ''' of a control, not only the visible one.
        ''' </summary>
        Public Property TopToolbars As List(Of TopToolbar)
        ''' <summary>
        ''' The four left toolbars in the same Read, Write, Scan, Custom order, used the same way by
        ''' UiState.
        ''' </summary>
        Public Property LeftToolbars As List(Of LeftToolbar)


        ''' <summary>
        ''' Handles both Activated and Shown, so the once-only start-up work runs on whichever of
        ''' the two events arrives first.
        ''' </summary>
        Private Sub MainForm_Activated(sender As Object, e As EventArgs) Handles Me.Activated, Me.Shown
            ' This is called several times, so use MainForm_ActivationOnce.
            MainForm_ActivationOnce()
        End Sub

        Private Sub MainForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
            ' Forwards to a module routine, passing sender and event arguments through unchanged.
            MainForm_Closed(sender, e)
        End Sub

        Private Sub MainForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
            ' Forwards to a module routine with the FormClosingEventArgs unchanged, so any change
            ' that routine makes to e.Cancel applies to this close.
            MainForm_Closing(sender, e)
        End Sub
#End Region

#Region " Main form initialization "

        ''' <summary>
        ''' Order matters: Initialize creates every control, the four enable flags are set before
        ''' SetUiMode so GetUiModeToSelect accepts the requested mode, and UiState is handed over
        ''' last because its methods dereference controls made in Initialize.
        ''' </summary>
        Public Sub New()
            Initialize()
            ' Runs after Initialize so it sees the complete control tree, menu strip, toolbars and
            ' holders included.
            Me.SetDescendentComponentNames()

            ' Enable all modes for now.
            isReadUiModeEnabled = True
            isWriteUiModeEnabled = True
            isScanUiModeEnabled = True
            isCustomUiModeEnabled = True

            ' A start screen is shown instead of the Ribbon tab content, so the Ribbon Tab remains Read.
            SetUiMode(UiMode.StartScreen)

            ' KeyPreview makes the form's key events run before those of the focused child
            ' control.
            Me.KeyPreview = True

            ' Moved from modTopLevel Sub Initialization which appears to be called too early in startup.
            RegisterUiState(New UiState(Me))
        End Sub

        ''' <summary>
        ''' Builds the whole control tree with layout suspended; controls are created top bars
        ''' first, then the start screen, left bars, find bar and thumbnail column, and every docked
        ''' control is then passed to EnsureDockingOrder before layout resumes. The context menus
        ''' are set up only after ResumeLayout.
        ''' </summary>
        Private Sub Initialize()
            ' Suspend layout so docking order is not upset by control additions.
            Me.SuspendLayout()

            Icon = My.Resources.ModernUI.k3000
            Text = GetK3000Caption()
            BackColor = CydetoRibbon.ActiveTabBackColor
            ' Starting size from MinimumWidth and MinimumHeight, 1024 by 780.
            Width = MinimumWidth
            Height = MinimumHeight
            ' Must come before the search below, because setting IsMdiContainer to True is what
            ' puts the MdiClient into Controls.
            IsMdiContainer = True
            ' Font scaling against a 6 by 13 base: if the runtime font measures 7 by 15, widths
            ' scale by 7/6 and heights by 15/13.
            AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
            AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)

            ' Access the MdiClient that was added as default to form, so we can create a status strip and add it to the Controls.
            For Each childView As Control In Me.Controls
                ' TryCast gives Nothing for every other control, so the loop stops on the first
                ' MdiClient and the property keeps it.
                MdiClient = TryCast(childView, MdiClient)

                If MdiClient IsNot Nothing Then
                    Exit For
                End If
            Next

            ' Gray shows behind document windows. The Layout handler below posts
            ' ActivateShownDocument with BeginInvoke so it runs after the current message
            ' finishes; the IsHandleCreated test is needed because BeginInvoke throws
            ' InvalidOperationException while the form has no window handle.
            MdiClient.BackColor = Color.Gray
            ' The MDI client lays out whenever a document comes to the front, opens or closes (ActivateShownDocument).
            AddHandler MdiClient.Layout, Sub() If IsHandleCreated Then BeginInvoke(New MethodInvoker(AddressOf ActivateShownDocument))

            ' Initialize and add main menu and status strip to form.
            StatusStrip = New K3000StatusStrip() With {.SizingGrip = False, .Dock = DockStyle.Bottom}
            ' Bottom-docked with no sizing grip; UiState writes status and page text to it and
            ' hands out its ProgressBar.
            Controls.Add(StatusStrip)

            ' Initialize main menu and add to form. 
            MenuBar = New MainMenuStrip() With {.Dock = System.Windows.Forms.DockStyle.Top}

            ' It appears that when we don't assign the MainMenuStrip but just add to form with Docking,
            ' most of the MainMenu events will fire only once. If we assign it, some of the events that
            ' need to fire, like MainForm subroutines, etc., will fire twice. Not sure why this happens 
            ' yet (it is probably worth looking into). Setting this property is needed for now.
            Me.MainMenuStrip = MenuBar
            ' Assigning MainMenuStrip also tells WinForms which strip receives a maximized MDI
            ' child's window buttons and merged menus, which is what the ItemAdded handler later
            ' recolours.
            Controls.Add(MenuBar)

            ' Initialize top Ribbon and add to form. 
            ' Changing the height will automatically adapt for DPI of screen (original designer value is set for 
            ' standard HD display 1920 x 1080). It is also set when the Orb button is initialized.
            Ribbon = New CydetoRibbon() With {.Dock = DockStyle.Top, .Height = 53, .BackColor = RibbonColor}
            ' RibbonColor, a dark gray of 72,72,72, is the strip background.
            Controls.Add(Ribbon)

            ' Set Orb button to toggle through Read and StartMenu modes.
            Dim orbHandler As EventHandler =
                Sub(sender, args)
                    ' From the start screen the orb goes to Read through the full SetUiMode, which
                    ' also moves the ribbon tab; from any other mode, None included, it shows the
                    ' start screen without touching the tab or the child document's mode. If Read
                    ' is disabled, GetUiModeToSelect substitutes the first enabled mode.
                    If currentUiMode = UiMode.StartScreen Then
                        SetUiMode(UiMode.Read)
                    Else
                        SetUiModeWithoutRibbonAndChildDocUiMode(UiMode.StartScreen)
                    End If
                End Sub

            Dim curSplitBtn = Ribbon.Orb
            AddHandler curSplitBtn.Click, orbHandler

            ' Tab clicks use the variant that leaves the ribbon tab alone and writes the resulting
            ' mode into an active IChildDocument, so the document's CurrentMode follows the
            ' clicked tab.
            AddHandler Ribbon.ReadTab.Click, Sub(sender, args) SetUiModeWithoutRibbonAndChildDocUiMode(UiMode.Read)

            AddHandler Ribbon.WriteTab.Click, Sub(sender, args) SetUiModeWithoutRibbonAndChildDocUiMode(UiMode.Write)

            AddHandler Ribbon.ScanTab.Click, Sub(sender, args) SetUiModeWithoutRibbonAndChildDocUiMode(UiMode.Scan)

            AddHandler Ribbon.CustomTab.Click, Sub(sender, args) SetUiModeWithoutRibbonAndChildDocUiMode(UiMode.Custom)


            ' Initialize various TOP toolbars. We do this BEFORE Left toolbars, since we need the condensed toolbar
            ' to be docked before adjusting the left toolbar height for it.

            ' Initialize top toolbar holder and add to Controls
            TopToolbarHolder = New CompositedPanel() With {.Visible = False, .Dock = DockStyle.Top, .Height = TopContextToolbarHeight}
            ' Hidden until a mode other than StartScreen is set; SetUiModeWithoutRibbon then shows
            ' it only while gTopToolbarVisible is True. Its height, 66, comes from
            ' TopContextToolbarHeight.
            Controls.Add(TopToolbarHolder)

            ' Top Read toolbar - add to TopToolbarHolder and add to Controls
            TopReadToolbar = New TopReadToolbar() With {.Visible = False, .Dock = DockStyle.Fill}
            ' All four top toolbars fill the same holder and start hidden; SetUiModeWithoutRibbon
            ' makes exactly one visible in a tab mode and none in StartScreen or None.
            TopToolbarHolder.Controls.Add(TopReadToolbar)

            ' Top Write toolbar - add to TopToolbarHolder and add to Controls
            TopWriteToolbar = New TopWriteToolbar() With {.Visible = False, .Dock = DockStyle.Fill}

            ' Initialize top toolbar left header panel to have cell width size SizeType.AutoSize.
            ' Only do this for the top write toolbar because that is the only toolbar with a header.
            TopWriteToolbar.Panel.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
            TopToolbarHolder.Controls.Add(TopWriteToolbar)

            ' Top Scan toolbar - add to TopToolbarHolder and add to Controls
            TopScanToolbar = New TopScanToolbar() With {.Visible = False, .Dock = DockStyle.Fill}
            TopToolbarHolder.Controls.Add(TopScanToolbar)

            ' Top Custom toolbar - add to TopToolbarHolder and add to Controls
            TopCustomToolbar = New TopToolbar() With {.Visible = False, .Dock = DockStyle.Fill}
            TopToolbarHolder.Controls.Add(TopCustomToolbar)


            ' Initialize Start screen and add to Controls
            StartScreen = New StartScreen() With {.Dock = DockStyle.Fill, .Visible = False}
            ' Fill-docked, so it takes whatever space the edge-docked bars leave; only StartScreen
            ' mode makes it visible.
            Controls.Add(StartScreen)


            ' Initialize various LEFT toolbars.

            ' Initialize Left toolbar holder and add to Controls
            LeftToolbarHolder = New CompositedPanel() With {
                .Visible = False,
                .Dock = DockStyle.Left,
                .BackgroundImage = My.Resources.ModernUI.toolbar_bg,
                .BackgroundImageLayout = ImageLayout.Tile,
                .Width = LeftContextToolbarWidth
            }
            ' The tiled image sits behind the left toolbars; the width, 122, comes from
            ' LeftContextToolbarWidth.
            Controls.Add(LeftToolbarHolder)

            ' Initialize Left Read toolbar and add to LeftToolbarHolder
            LeftReadToolbar = New LeftReadToolbar() With {.Dock = DockStyle.Fill, .Visible = False}
            LeftToolbarHolder.Controls.Add(LeftReadToolbar)

            ' Initialize Left Write toolbar and add to LeftToolbarHolder
            LeftWriteToolbar = New LeftWriteToolbar() With {.Dock = DockStyle.Fill, .Visible = False}
            LeftToolbarHolder.Controls.Add(LeftWriteToolbar)

            ' Initialize Left Scan toolbar and add to LeftToolbarHolder
            LeftScanToolbar = New LeftScanToolbar() With {.Dock = DockStyle.Fill, .Visible = False}
            LeftToolbarHolder.Controls.Add(LeftScanToolbar)

            ' Initialize Left Custom toolbar and add to LeftToolbarHolder
            LeftCustomToolbar = New LeftToolbar() With {.Dock = DockStyle.Fill, .Visible = False}
            LeftToolbarHolder.Controls.Add(LeftCustomToolbar)

            ' Initialize Footer Find bar and add to Controls
            FindBar = New FindTextControl() With {.Dock = DockStyle.Bottom, .Height = 30, .Visible = False}
            ' Bottom bar 30 pixels high; entering the start screen and UiState.HideFindBar both
            ' hide it.
            Controls.Add(FindBar)

            ' Initialize right page thumbnail column, increased for smooth interaction when thumbnails are bigger/many.
            pageTNail = New PageThumbNail With {.Dock = DockStyle.Right, .Width = 120 + 12, .Visible = False}
            ' 120 plus 12 gives a 132-pixel column around the 120 by 120 picture that
            ' RefreshPageThumbnail sets for its banner case.
            Controls.Add(pageTNail)

            ' Add all Top toolbars to a list so we can run them through certain operations without having to know
            ' which ones are available to loop through.
            TopToolbars = New List(Of TopToolbar)({TopReadToolbar, TopWriteToolbar, TopScanToolbar, TopCustomToolbar})

            ' Add all Left toolbars to a list so we can run them through certain operations without having to know
            ' which ones are available to loop through.
            LeftToolbars = New List(Of LeftToolbar)({LeftReadToolbar, LeftWriteToolbar, LeftScanToolbar, LeftCustomToolbar})

            ' We are using Color Table custom renderer and color set programmatically to color 100% 
            ' of the main menu strip. However, when switching from one sub form (like Brainstor sub form in Modern UI) 
            ' to Basic form, no matter what we do, the MDI windows movement buttons (Minimize, maximize, close...), 
            ' will have the original white shade. Based on some reading, we had to use MenuStrip ItemAdded event 
            ' and change the image used for alteration.
            AddHandler MenuBar.ItemAdded, Sub(sender, args) ChangeColorOfMdiChildWindowControlButtons(CType(args.Item, ToolStripMenuItem))

            ' Fix some DockStyle issues.
            Me.EnsureDockingOrder(StatusStrip, MenuBar, Ribbon, TopToolbarHolder,
                                  StartScreen, LeftToolbarHolder, FindBar, pageTNail)

            ' Resume layout since docking order has been fixed.
            Me.ResumeLayout()

            ' Runs after ResumeLayout, once the menu strip and every toolbar exist.
            InitializeContextMenus()
        End Sub
#End Region

#Region " Implement toggle toolbar methods in MainForm EXIM with K3000Form "
        Public Sub ToggleLeftToolbar()
            ' The preference flag flips even when the change cannot be applied now; on the start
            ' screen the holder stays hidden, and the next SetUiModeWithoutRibbon shows or hides
            ' it by the flipped flag.
            gLeftToolbarVisible = Not gLeftToolbarVisible

            If AllowToolbarOrRibbonToggle() Then
                LeftToolbarHolder.Visible = gLeftToolbarVisible
            End If
        End Sub

        Public Sub ToggleTopToolbar()
            ' Same pattern as ToggleLeftToolbar: the flag flips on every call and the holder
            ' follows it only outside StartScreen and None.
            gTopToolbarVisible = Not gTopToolbarVisible

            If AllowToolbarOrRibbonToggle() Then
                TopToolbarHolder.Visible = gTopToolbarVisible
            End If
        End Sub

        ''' <summary>
        ''' StartScreen keeps both holders hidden and None shows none of the eight toolbars, so
        ''' toggles made there only record the preference.
        ''' </summary>
        Private Function AllowToolbarOrRibbonToggle() As Boolean
            Return currentUiMode <> UiMode.None AndAlso currentUiMode <> UiMode.StartScreen
        End Function

        Public Sub ToggleTopRibbon()
            ' SetUiModeWithoutRibbon does not read gTopRibbonVisible, so a ribbon toggle made on
            ' the start screen changes only the flag until the next toggle in a tab mode.
            gTopRibbonVisible = Not gTopRibbonVisible

            If AllowToolbarOrRibbonToggle() Then
                Ribbon.Visible = gTopRibbonVisible
            End If
        End Sub

        Public Sub ForceTopRibbonVisible()
            ' Sets Visible directly and leaves gTopRibbonVisible as it was, so afterwards the flag
            ' and the ribbon can disagree.
            Ribbon.Visible = True
        End Sub

#End Region

#Region " Ribbon / Toolbar / Start Screen switching "
        ''' <summary>
        ''' StartScreen is the first member, value 0, so currentUiMode holds StartScreen until the
        ''' constructor's SetUiMode call. None is what GetUiModeToSelect returns when all four tab
        ''' modes are disabled; only Read, Write, Scan and Custom have tabs and enable flags.
        ''' </summary>
        Public Enum UiMode
            StartScreen
            None
            Read
            Write
            Scan
            Custom
        End Enum

        ''' <summary>
        ''' Raised by EnableUiMode after a change, and not when its isFromLoad argument is True.
        ''' </summary>
        Public Event UiModeEnabledChanged()

        ' Called to set the mode from the Ribbon and User Profile.
        Public Sub SetUiMode(ByVal mode As UiMode)
            ' Switch the toolbars.
            mode = SetUiModeWithoutRibbon(mode)

            ' Set the tab.
            Ribbon.SetUiMode(mode)
        End Sub

        ''' <summary>
        ''' Per-tab enable flags, all set True by the constructor; EnableUiMode changes them and
        ''' GetUiModeToSelect reads them to replace a disabled mode.
        ''' </summary>
        Private isReadUiModeEnabled As Boolean
        Private isWriteUiModeEnabled As Boolean
        Private isScanUiModeEnabled As Boolean
        Private isCustomUiModeEnabled As Boolean
        ''' <summary>
        ''' Shows or hides the tab and keeps the tab menu's matching Hide check as the inverse of
        ''' isEnabled. If the current mode has just been disabled, the first enabled of Read, Write,
        ''' Scan and Custom takes over: disabling Scan while in Scan with Read enabled moves to
        ''' Read, and with all four disabled the result is None. Enabling a mode while in None makes
        ''' that mode current, which brings the toolbars back.
        ''' </summary>
        Public Sub EnableUiMode(ByVal mode As UiMode, ByVal isEnabled As Boolean, ByVal isFromLoad As Boolean)
            ' Adjust the Ribbon Tab.
            Select Case mode
                Case UiMode.Read
                    isReadUiModeEnabled = isEnabled
                    Ribbon.ReadTab.Visible = isEnabled
                    Ribbon.TabMenu.HideReadTab.Checked = Not isEnabled
                Case UiMode.Write
                    isWriteUiModeEnabled = isEnabled
                    Ribbon.WriteTab.Visible = isEnabled
                    Ribbon.TabMenu.HideWriteTab.Checked = Not isEnabled
                Case UiMode.Scan
                    isScanUiModeEnabled = isEnabled
                    Ribbon.ScanTab.Visible = isEnabled
                    Ribbon.TabMenu.HideScanTab.Checked = Not isEnabled
                Case UiMode.Custom
                    isCustomUiModeEnabled = isEnabled
                    Ribbon.CustomTab.Visible = isEnabled
                    Ribbon.TabMenu.HideCustomTab.Checked = Not isEnabled
                Case Else
                    ' StartScreen and None have no tab, so they are rejected with an exception
                    ' rather than ignored.
                    Throw New InvalidOperationException("Can only enable/disable modes with tabs")
            End Select

            If Not isEnabled And currentUiMode = mode Then
                ' Need to switch to a different mode
                Dim uiModeToSelect As UiMode = GetUiModeToSelect(UiMode.Read)
                SetUiMode(uiModeToSelect)
            ElseIf isEnabled And currentUiMode = UiMode.None Then
                ' Need to undo Hide Ribbon on a file.
                SetUiMode(mode)
            End If


            ' With isFromLoad True the flags, tabs and mode are set without raising
            ' UiModeEnabledChanged.
            If Not isFromLoad Then
                RaiseEvent UiModeEnabledChanged()
            End If
        End Sub

        ''' <summary>
        ''' Throws for StartScreen and None; GetUiModeToSelect tests those two with OrElse before
        ''' calling, so it never reaches the throw.
        ''' </summary>
        Public Function IsUiModeEnabled(ByVal mode As UiMode) As Boolean
            Select Case mode
                Case UiMode.Read
                    Return isReadUiModeEnabled
                Case UiMode.Write
                    Return isWriteUiModeEnabled
                Case UiMode.Scan
                    Return isScanUiModeEnabled
                Case UiMode.Custom
                    Return isCustomUiModeEnabled
                Case Else
                    Throw New InvalidOperationException("Can only enable/disable modes with tabs")
            End Select
        End Function

        ''' <summary>
        ''' Mono raises a document's Activated only when its last event was not Activated, and Deactivate
        ''' only when the document left holds the focus, so one left while a toolbar box had the focus gets
        ''' no Activated when it comes back (Window menu, Ctrl+F6); and it brings up the document left by a
        ''' close before the closed one's FormClosed clears the toolbars. Once Mono is done, the active
        ''' document is activated if the toolbars do not show it.
        ''' </summary>
        Private Sub ActivateShownDocument()
            ' Only frmChildDoc windows are handled; another kind of MDI child, or no child, gives
            ' Nothing and nothing happens.
            Dim doc = TryCast(ActiveMdiChild, frmChildDoc)
            ' Comparing with LastActivated keeps repeated MDI layouts from raising Activated again
            ' for the document already last activated.
            If doc IsNot Nothing AndAlso doc IsNot frmChildDoc.LastActivated Then doc.RaiseActivated()
        End Sub
        ''' <summary>
        ''' Takes the form ByRef but never assigns to it, so the caller's variable is left
        ''' unchanged.
        ''' </summary>
        Public Sub ActivateChild(ByRef childForm As Form)
            ' Mono's ActivateMdiChild throws for Nothing, where Windows deactivates the child.
            If childForm Is Nothing Then Return
            ActivateMdiChild(childForm)
        End Sub
#End Region

#Region " Hotkey "

        ''' <summary>
        ''' Routes a changed shortcut to the menu that owns the feature: grouped features are
        ''' passed, with the feature id, to that submenu's UpdateHotKey, while single items get
        ''' ShortcutKeys set directly. ButtonFeatureNotFound and any feature not listed change
        ''' nothing, and the menu bar is refreshed last so new key captions paint.
        ''' </summary>
        Public Sub UpdateHotKeyCaption(ByVal feature As ButtonFeature, ByVal shortcut As Keys)
            Select Case feature
                Case ButtonFeature.EditUnderlyingText
                    MenuBar.Edit.CorrectRecognition.UpdateHotKey(feature, shortcut)
                Case ButtonFeature.StartScan, ButtonFeature.CancelScan, ButtonFeature.ScanRepeatedly,
                ButtonFeature.ZoneEdit, ButtonFeature.HeaderFooterEditor
                    MenuBar.Scan.UpdateHotKey(feature, shortcut)
                Case ButtonFeature.StartReading, ButtonFeature.ReadBack, ButtonFeature.ReadForward, ButtonFeature.ScreenshotReader
                    MenuBar.Read.UpdateHotKey(feature, shortcut)
                Case ButtonFeature.IncreaseReadingSpeed, ButtonFeature.DecreaseReadingSpeed
                    MenuBar.Read.ReadingSpeed.UpdateHotKey(feature, shortcut)
                Case ButtonFeature.ZoomIn, ButtonFeature.ZoomOut
                    MenuBar.View.Zoom.UpdateHotKey(feature, shortcut)
                Case ButtonFeature.SpellCheck, ButtonFeature.WordPrediction, ButtonFeature.Pronunciations,
                ButtonFeature.Bookmarks, ButtonFeature.SpeechToText
                    MenuBar.Tools.UpdateHotKey(feature, shortcut)
                Case ButtonFeature.VoiceNote, ButtonFeature.Footnote, ButtonFeature.CloseFootnote, ButtonFeature.NoteOptions
                    MenuBar.Tools.Note.UpdateHotKey(feature, shortcut)
                Case ButtonFeature.FitToTextWidth
                    MenuBar.View.FitTo.UpdateHotKey(feature, shortcut)
                ' ShortcutKeys also sets the key text shown beside the item, and ProcessCmdKey
                ' finds the item by exactly this value.
                Case ButtonFeature.ToggleSpeechPaused : MenuBar.Read.PauseReading.ShortcutKeys = shortcut
                Case ButtonFeature.SetSentence : MenuBar.Read.ReadUnit.Sentence.ShortcutKeys = shortcut
                Case ButtonFeature.SetWord : MenuBar.Read.ReadUnit.Word.ShortcutKeys = shortcut
                Case ButtonFeature.SetFullPage : MenuBar.View.FitTo.Page.ShortcutKeys = shortcut
                Case ButtonFeature.SetDocumentView : MenuBar.Write.Draft.ShortcutKeys = shortcut
                Case ButtonFeature.DictateText : MenuBar.Tools.SpeechToText.ShortcutKeys = shortcut
                Case ButtonFeature.EditNote : MenuBar.Tools.Note.EditBubbleNote.ShortcutKeys = shortcut
                Case ButtonFeature.InsertWriteRecord : MenuBar.Tools.Note.AddVoiceNote.ShortcutKeys = shortcut
                Case ButtonFeature.TranslateAloud : MenuBar.Online.Translate.ShortcutKeys = shortcut
                Case ButtonFeature.SearchReplace : MenuBar.Edit.Find.ReplaceText.ShortcutKeys = shortcut
                Case ButtonFeature.ButtonFeatureNotFound
                    ' Do nothing.
            End Select

            MenuBar.Refresh()
        End Sub

        ''' <summary>
        ''' Mono's menus answer only the keys that an item had when it was added to its menu, so a
        ''' key given later by UpdateHotKeyCaption is looked for here among the menu bar's items.
        ''' </summary>
        Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
            ' The base handling gets the key first; only when it returns False is the menu tree
            ' searched. keyData carries the modifiers, so Ctrl+R arrives as Keys.Control Or Keys.R
            ' and must equal an item's ShortcutKeys exactly. Returning True marks the key as
            ' handled so it goes no further.
            If MyBase.ProcessCmdKey(msg, keyData) Then Return True
            ' The search covers MenuBar's items and their drop-downs only, not the ribbon,
            ' toolbars or right-button menus.
            Dim item = FindShortcutItem(MenuBar.Items, keyData)
            If item IsNot Nothing Then item.PerformClick()
            Return item IsNot Nothing
        End Function

        ''' <summary>
        ''' Depth-first in menu order: each item is tested before its own drop-down, and that
        ''' drop-down before the next sibling, so when two items share a key the first in that order
        ''' wins. A disabled item is not returned, but its drop-down is still searched; separators
        ''' and other non-menu items are skipped by OfType.
        ''' </summary>
        Private Shared Function FindShortcutItem(items As ToolStripItemCollection, keyData As Keys) As ToolStripMenuItem
            For Each item In items.OfType(Of ToolStripMenuItem)()
                If item.Enabled AndAlso item.ShortcutKeys = keyData Then Return item
                Dim found = FindShortcutItem(item.DropDownItems, keyData)
                If found IsNot Nothing Then Return found
            Next
            Return Nothing
        End Function
#End Region

#Region " Toolbar and Ribbon toggle "

        ''' <summary>
        ''' Toggle focus to different groups
        ''' VB version use Alt-G
        ''' C++ version use Ctrl+G
        ''' </summary>
        Public Sub ChangeFocusGroup()
            ' Moves focus to the group after the current one in the order child document, left
            ' bar, top bar, ribbon, main menu, then back to child document; the chain of If blocks
            ' below passes over a group that cannot take focus. Example: focus in the top toolbar
            ' goes to the ribbon, and focus on the main menu goes to the child document, or to the
            ' left bar when no document is open.
            Dim groupToFocus As FOCUSGROUP = CurrentFocusGroup()

            If groupToFocus = FOCUSGROUP.fg_childdoc Then
                groupToFocus = FOCUSGROUP.fg_leftbar
            ElseIf groupToFocus = FOCUSGROUP.fg_leftbar Then
                groupToFocus = FOCUSGROUP.fg_topbar
            ElseIf groupToFocus = FOCUSGROUP.fg_topbar Then
                groupToFocus = FOCUSGROUP.fg_k3ribbon
            ElseIf groupToFocus = FOCUSGROUP.fg_k3ribbon Then
                groupToFocus = FOCUSGROUP.fg_mainmenu
            Else
                ' Any other value, the main menu included, wraps around to the child document.
                groupToFocus = FOCUSGROUP.fg_childdoc
            End If


            ' Check for non-existing groups./no visible controls
            If groupToFocus = FOCUSGROUP.fg_childdoc Then
                ' With no open document the target becomes the left bar, which the next block
                ' handles.
                If ActiveMdiChild Is Nothing Then
                    groupToFocus = FOCUSGROUP.fg_leftbar
                Else
                    ' Not sure why the order of commands is important here,
                    ' but the focus needs to be set first to something else before the active child.
                    Dim activeChild = ActiveMdiChild
                    Dim child As Form = Nothing
                    ' ActivateChild returns at once for Nothing, so this first call does nothing
                    ' and only the next call activates the saved child; groupToFocus stays child
                    ' document, so none of the later blocks run.
                    ActivateChild(child)
                    ActivateChild(activeChild)
                End If
            End If

            ' The Read, then Write, then Scan left toolbar is tried; Visible is False when the
            ' holder is hidden too, so a toggled-off left bar also falls through to the top bar.
            ' SelectNextControl with Nothing, forward True, tabStopOnly False, nested True and
            ' wrap False selects the first selectable descendant in tab order, whether or not it
            ' has TabStop.
            If groupToFocus = FOCUSGROUP.fg_leftbar Then
                ' If read toolbar, then write toolbar, and then scan toolbar are not visible
                If LeftReadToolbar.Visible Then
                    LeftReadToolbar.SelectNextControl(Nothing, True, False, True, False)
                ElseIf LeftWriteToolbar.Visible Then
                    LeftWriteToolbar.SelectNextControl(Nothing, True, False, True, False)
                ElseIf LeftScanToolbar.Visible Then
                    LeftScanToolbar.SelectNextControl(Nothing, True, False, True, False)
                Else
                    groupToFocus = FOCUSGROUP.fg_topbar
                End If
            End If


            If groupToFocus = FOCUSGROUP.fg_topbar Then
                ' The holder is tested, so a toggled-off top bar passes focus on to the ribbon.
                If TopToolbarHolder.Visible Then
                    TopToolbarHolder.SelectNextControl(Nothing, True, False, True, False)
                Else
                    groupToFocus = FOCUSGROUP.fg_k3ribbon
                End If
            End If

            ' The ribbon is taken without a visibility test and ends the fallback chain.
            If groupToFocus = FOCUSGROUP.fg_k3ribbon Then
                Ribbon.SelectNextControl(Nothing, True, False, True, False)
            End If


            ' Focus on the strip followed by Select on File highlights the File menu as the
            ' starting point for keyboard use.
            If groupToFocus = FOCUSGROUP.fg_mainmenu Then
                MenuBar.Focus()
                MenuBar.File.Select()
            End If
        End Sub

        ''' <summary>
        ''' ChangeFocusGroup spells the cycle out case by case, so the member order here does not
        ''' drive it.
        ''' </summary>
        Private Enum FOCUSGROUP
            fg_childdoc
            fg_leftbar
            fg_topbar
            fg_k3ribbon
            fg_mainmenu
        End Enum

        Private Function CurrentFocusGroup() As FOCUSGROUP
            ' Determine where the focus is currently. If we assume that the main form
            ' is currently active, there are 5 possible focus groups in which the
            ' focus may lie. These groups determine the order in which ALT+G will
            ' set the focus. The groups are, in order:
            ' - frmChildDoc
            ' - LeftToolbar
            ' - TopToolbar
            ' - Ribbon
            ' - MainMenu

            ' Any other situation will default to frmChildDoc, which is likely the
            ' only control that truly handles the focus on behalf of the MainForm.
            Dim currentGroup As FOCUSGROUP = FOCUSGROUP.fg_childdoc
            ' Starts at the form's ActiveControl and climbs Parent links; the first ancestor that
            ' matches a group decides. Example: a text box on TopReadToolbar climbs to
            ' TopToolbarHolder and gives top bar. Left toolbars are matched by the Read, Write and
            ' Scan types, the top bar by the holder instance, so a control outside every listed
            ' container climbs to Nothing and the child-document default stands.
            Dim current As Control = ActiveControl

            ' Try to determine the parent that has focus. With no active control there is none.
            While current IsNot Nothing
                ' Check for frmChildDoc.
                If TypeOf current Is frmChildDoc Then
                    currentGroup = FOCUSGROUP.fg_childdoc
                    Exit While
                End If

                ' Check for LeftToolbar or its kids.
                If TypeOf current Is LeftReadToolbar Then
                    currentGroup = FOCUSGROUP.fg_leftbar
                    Exit While
                End If

                If TypeOf current Is LeftWriteToolbar Then
                    currentGroup = FOCUSGROUP.fg_leftbar
                    Exit While
                End If

                If TypeOf current Is LeftScanToolbar Then
                    currentGroup = FOCUSGROUP.fg_leftbar
                    Exit While
                End If

                ' Check for TopToolbar.
                If current Is TopToolbarHolder Then
                    currentGroup = FOCUSGROUP.fg_topbar
                    Exit While
                End If

                ' Check for Ribbon.
                If TypeOf current Is CydetoRibbon Then
                    currentGroup = FOCUSGROUP.fg_k3ribbon
                    Exit While
                End If

                ' Check for main menu.
                If TypeOf current Is MainMenuStrip Then
                    currentGroup = FOCUSGROUP.fg_mainmenu
                    Exit While
                End If

                ' Check the next level up.
                current = current.Parent

                ' Loop only until the end.
                If current Is Nothing Then
                    Exit While
                End If
            End While

            Return currentGroup
        End Function


        ''' <summary>
        ''' Used by tab clicks and the orb. The resolved mode, not the requested one, is written to
        ''' the document, so a click on a disabled mode stores its substitute. StartScreen and None
        ''' are never written, leaving the document's last tab mode in place while the start screen
        ''' shows.
        ''' </summary>
        Private Function SetUiModeWithoutRibbonAndChildDocUiMode(ByVal mode As UiMode) As UiMode
            ' Switch the toolbars except when not focused on a document
            mode = SetUiModeWithoutRibbon(mode)

            ' And does not short-circuit, but TypeOf on Nothing is False, so the cast below runs
            ' only for a live IChildDocument.
            If mode <> UiMode.StartScreen And
               mode <> UiMode.None And
               ActiveMdiChild IsNot Nothing And
               TypeOf ActiveMdiChild Is IChildDocument Then
                CType(ActiveMdiChild, IChildDocument).CurrentMode = mode
            End If
            Return mode
        End Function

        ' A separate function is needed because the UiMode may be changed by the ChildDocument
        ' and we don't want to set the ChildDocument's UiMode from the ChildDocument.
        Private Function SetUiModeWithoutRibbon(ByVal mode As UiMode) As UiMode
            ' Resolves the request through GetUiModeToSelect, records it in currentUiMode and sets
            ' every panel's visibility in one pass with layout suspended, so the docked panels
            ' reflow once. It returns the resolved mode for callers to pass on to the ribbon or
            ' the document. Example: Write requested while only Read and Scan are enabled becomes
            ' Read, showing LeftReadToolbar and TopReadToolbar and hiding the other six.
            Me.SuspendLayout()

            mode = GetUiModeToSelect(mode)
            currentUiMode = mode

            If mode = UiMode.StartScreen Then
                FindBar.Visible = False
                pageTNail.Visible = False

                ' The guard keeps the pause-or-resume command from being issued when nothing is
                ' being read.
                If ReadingInProgress() Then
                    PauseOrResumeReadingCommand()
                End If
            Else
                ' Outside the start screen the thumbnail column follows the View menu's Page
                ' Thumbnail check, and the find bar keeps whatever visibility it had.
                pageTNail.Visible = MenuBar.View.Thumbnails.PageThumbnail.Checked
            End If

            ' Holders depend on the mode and the toggle flags, inner toolbars on the mode alone,
            ' so in None a holder can show with no toolbar inside.
            StartScreen.Visible = mode = UiMode.StartScreen
            TopToolbarHolder.Visible = mode <> UiMode.StartScreen AndAlso gTopToolbarVisible
            LeftToolbarHolder.Visible = mode <> UiMode.StartScreen AndAlso gLeftToolbarVisible
            LeftReadToolbar.Visible = mode = UiMode.Read
            TopReadToolbar.Visible = mode = UiMode.Read
            LeftWriteToolbar.Visible = mode = UiMode.Write
            TopWriteToolbar.Visible = mode = UiMode.Write
            LeftScanToolbar.Visible = mode = UiMode.Scan
            TopScanToolbar.Visible = mode = UiMode.Scan
            LeftCustomToolbar.Visible = mode = UiMode.Custom
            TopCustomToolbar.Visible = mode = UiMode.Custom

            Me.ResumeLayout()

            Return mode
        End Function

        ''' <summary>
        ''' Last mode resolved by SetUiModeWithoutRibbon; starts as StartScreen, the enum's zero
        ''' value.
        ''' </summary>
        Private currentUiMode As UiMode

#End Region


#Region " Local methods "
        ''' <summary>
        ''' Starting width and height applied in Initialize.
        ''' </summary>
        Public Const MinimumWidth As Integer = 1024
        Public Const MinimumHeight As Integer = 780

        ''' <summary>
        ''' Context toolbar width related to RGB color
        ''' </summary>
        Public Const LeftContextToolbarWidth As Integer = 122

        ''' <summary>
        ''' Context toolbar height related to RGB color
        ''' </summary>
        Public Const TopContextToolbarHeight As Integer = 66

#End Region

#Region " imports "
        ''' <summary>
        ''' Win32 index that makes GetWindowLong and SetWindowLong address the extended window
        ''' style; WS_EX_CLIENTEDGE is the sunken-border bit that RemoveMdiClientBorder clears.
        ''' </summary>
        Public Const GWL_EXSTYLE As Integer = -20
        Public Const WS_EX_CLIENTEDGE As Integer = &H200

        ''' <summary>
        ''' SetWindowPos flags; RemoveMdiClientBorder ORs five of them into 0x227, so the call
        ''' neither moves, sizes nor reorders the window and only makes Windows recompute the frame
        ''' after the style change.
        ''' </summary>
        Public Const SWP_FRAMECHANGED As Integer = &H20
        Public Const SWP_NOMOVE As Integer = &H2
        Public Const SWP_NOOWNERZORDER As Integer = &H200
        Public Const SWP_NOZORDER As Integer = &H4
        Public Const SWP_NOSIZE As Integer = &H1

        Private Declare Function SetActiveWindow Lib "User32" (ByVal hwnd As Integer) As Integer 'not have to active it
        Private Const WM_ACTIVATEAPP = &H1C 'activateApp Message Windows 2000
        Private Const WM_MOUSEACTIVATE = &H21
        Private Const WM_NCACTIVATE = &H86
        Private Const WM_ACTIVATE = &H6
        ''' <summary>
        ''' Watches WM_ACTIVATEAPP, sent when the whole application gains or loses activation rather
        ''' than one window. Losing it turns the key-cap feature off and hides the magnifier and the
        ''' word-prediction suggestions; regaining it turns key-cap on and shows the magnifier again
        ''' if it is ready and activated. An exception while reacting is caught and dropped, and
        ''' every message still goes on to the base WndProc.
        ''' </summary>
        Protected Overrides Sub WndProc(ByRef m As Message)

            ' Track window activation. 
            '   wParam is zero when application is being deactivated.
            '   wParam is non-zero when application is being activated.
            If m.Msg = WM_ACTIVATEAPP Then
                Try
                    ' A zero wParam means the application is losing activation to another one.
                    If m.WParam = IntPtr.Zero Then
                        ' Application is NOT active - allow it to interact with K3000.
                        Trace.TraceInformation("MAINFORM - APP-DEACTIVATE")
                        frmStartupControls1.EnableKeyCap(False)
                        ' Tested first so the magnifier is touched only once it has been loaded.
                        If bMagnifierLoaded Then
                            HighlightDisplayForm.HideMagnifier(True)
                        End If
                        If gWordPredictionMode Then
                            HideWordPredictionSuggestionControl()
                        End If
                    Else
                        ' K3000 app is active - don't allow it to interact with other applications
                        ' -- turn off press and hold keyCap.
                        Trace.TraceInformation("MAINFORM - APP-ACTIVATE")
                        frmStartupControls1.EnableKeyCap(True)
                        If MagnifierReadyForUse AndAlso HighlightDisplayForm.MagnifierActivated Then
                            HighlightDisplayForm.ShowMagnifier()
                        End If
                    End If
                Catch ec As Exception
                End Try
            End If

            ' Outside the If, so activation messages also get default processing.
            MyBase.WndProc(m)

        End Sub

        ''' <summary>
        ''' Reads a window's long value; RemoveMdiClientBorder uses it for the MDI client's extended
        ''' style.
        ''' </summary>
        <Runtime.InteropServices.DllImport("User32.dll")>
        Public Shared Function GetWindowLong(ByVal hWnd As IntPtr, ByVal nIndex As Integer) As Integer
        End Function

        <Runtime.InteropServices.DllImport("User32.dll")>
        Public Shared Function SetWindowLong(ByVal hWnd As IntPtr, ByVal nIndex As Integer, ByVal dwNewLong As Integer) As Integer
        End Function

        <Runtime.InteropServices.DllImport("User32.dll")>
        Public Shared Function SetWindowPos(
            ByVal hWnd As IntPtr,
            ByVal hWindInsertAfter As IntPtr,
            ByVal x As Integer, ByVal y As Integer,
            ByVal cx As Integer, ByVal cy As Integer,
            ByVal uFlags As UInteger) As IntPtr
        End Function

#End Region


        ' Use in ModernControls.ImageButton and ModernControls.TabControl
        ' ModernControls.ImageButton - right mouse button popup
        ' ModernControls.TabControl - file tag header background color index 1, 3, 5, 7.. (1 based)
        Public Shared ReadOnly RibbonColor As Color = Color.FromArgb(72, 72, 72)

        ''' <summary>
        ''' Clears the client-edge bit from the MDI client's extended style, so a style of 0x200
        ''' becomes 0 while every other bit stays, then applies it with a frame-changed
        ''' SetWindowPos. Reading MdiClient.Handle creates the handle if needed, and OnLoad calls
        ''' this before the base OnLoad. Any exception is caught and ignored, leaving the border as
        ''' it was.
        ''' </summary>
        Private Sub RemoveMdiClientBorder()
            Try
                Dim intFormStyle As Integer = GetWindowLong(MdiClient.Handle, GWL_EXSTYLE)
                intFormStyle = intFormStyle And Not WS_EX_CLIENTEDGE
                SetWindowLong(MdiClient.Handle, GWL_EXSTYLE, intFormStyle)
                SetWindowPos(MdiClient.Handle, IntPtr.Zero, 0, 0, 0, 0, SWP_NOMOVE Or SWP_NOZORDER Or SWP_NOOWNERZORDER Or SWP_NOSIZE Or SWP_FRAMECHANGED)
            Catch ex As Exception

            End Try

        End Sub

        ''' <summary>
        ''' Paints every non-transparent pixel of an added menu item's image opaque white while
        ''' keeping its shape: on a 16 by 16 glyph all 256 pixels are read, and each with alpha
        ''' above zero becomes Color.White, so half-transparent edges turn fully opaque. The work is
        ''' done on a new Bitmap copy that then replaces the image. Items whose type name is
        ''' SystemMenuItem, and items without an image, are left alone.
        ''' </summary>
        Private Shared Sub ChangeColorOfMdiChildWindowControlButtons(ByVal item As ToolStripMenuItem)
            'Based on recommendation one more check is added to make sure it is not SystemMenuItem
            If item.GetType().Name <> "SystemMenuItem" AndAlso item.Image IsNot Nothing Then
                Dim currentImage As Bitmap = New Bitmap(item.Image)
                For i As Integer = 0 To currentImage.Height - 1
                    For j As Integer = 0 To currentImage.Width - 1
                        ' GetPixel takes x then y, so j is the column and i the row.
                        If currentImage.GetPixel(j, i).A <> 0 Then
                            currentImage.SetPixel(j, i, Color.White)
                        End If
                    Next
                Next

                item.Image = currentImage
            End If
        End Sub

#Region " Enable/disable UI modes "
        ''' <summary>
        ''' Returns StartScreen, None or an enabled tab mode unchanged; a disabled tab mode is
        ''' replaced by the first enabled in the fixed order Read, Write, Scan, Custom, or by None
        ''' when all four are off. Example: Custom requested with Custom and Read off and Write on
        ''' gives Write.
        ''' </summary>
        Private Function GetUiModeToSelect(ByVal mode As UiMode) As UiMode
            If mode = UiMode.None OrElse mode = UiMode.StartScreen OrElse IsUiModeEnabled(mode) Then
                Return mode
            ElseIf isReadUiModeEnabled Then
                Return UiMode.Read
            ElseIf isWriteUiModeEnabled Then
                Return UiMode.Write
            ElseIf isScanUiModeEnabled Then
                Return UiMode.Scan
            ElseIf isCustomUiModeEnabled Then
                Return UiMode.Custom
            Else
                Return UiMode.None
            End If
        End Function
#End Region

#Region " Default handlers "
        ''' <summary>
        ''' The border change needs the MDI client's window handle; it runs before the base OnLoad
        ''' raises the Load event.
        ''' </summary>
        Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
            RemoveMdiClientBorder()
            MyBase.OnLoad(e)
        End Sub
#End Region

        ''' <summary>
        ''' Sets the milestone UI states.
        ''' </summary>
        Private Class UiState
            Implements IUiState

            ''' <summary>
            ''' The form this state drives; every UiState method reaches its controls through this
            ''' one reference, set once by the constructor.
            ''' </summary>
            Private hostForm As MainForm

            Public Sub New(ByVal hostForm As MainForm)
                Me.hostForm = hostForm
            End Sub

#Region " IUiState "
            ' Page Thumbnail Requests
            Public Sub RefreshPageThumbnail(docIdx As Short) Implements IUiState.RefreshPageThumbnail
                ' 0-based index
                If docIdx = -1 Then
                    ' docIdx -1 selects the banner case: the picture returns to 120 by 120, shows
                    ' the no-thumbnail banner and the four scroll buttons are disabled. Any other
                    ' value is a 0-based index into Document; the buttons are enabled and, when
                    ' that document has a current page, its picture is shrunk to the picture box's
                    ' present size, 120 by 120 unless ResizePageThumbnail changed it. Refresh on
                    ' the document runs even when there is no current page.
                    With hostForm.pageTNail
                        With .imgShrink
                            .Height = 120
                            .Width = 120
                            ' When the banner file is missing the previous image stays in place
                            ' and only the assertion reports it.
                            If FileExists(strNoThumbnailBanner) Then
                                ' Read through File: the path is built with "\", which GDI+ does not map.
                                .Image = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(strNoThumbnailBanner)))
                            Else
                                Assert(False, "NoThumbnail: missing picture.")
                            End If
                        End With


                        .cmdThumbUp.Enabled = False
                        .cmdThumbDown.Enabled = False
                        .cmdThumbLeft.Enabled = False
                        .cmdThumbRight.Enabled = False
                    End With
                Else
                    With hostForm.pageTNail
                        .cmdThumbUp.Enabled = True
                        .cmdThumbDown.Enabled = True
                        .cmdThumbLeft.Enabled = True
                        .cmdThumbRight.Enabled = True
                    End With

                    With Document(docIdx)
                        If .CurrentPage IsNot Nothing Then
                            ' A new thumbnail maker for each refresh; the target width and height
                            ' are read from the picture box so the bitmap matches its current
                            ' size.
                            Dim thumbNailer = New KUtils.KThumbnailMaker()
                            hostForm.pageTNail.imgShrink.Image =
                                thumbNailer.GetResizedBitmap(.ImageControl.Picture, hostForm.pageTNail.imgShrink.Width, hostForm.pageTNail.imgShrink.Height)
                        End If

                        ' Update click target.
                        .Refresh()
                    End With
                End If
            End Sub

            ''' <summary>
            ''' Short sizes widen into the Integer properties without loss; the next document
            ''' refresh renders at the new size.
            ''' </summary>
            Public Sub ResizePageThumbnail(newHeight As Short, newWidth As Short) Implements IUiState.ResizePageThumbnail
                With hostForm.pageTNail.imgShrink
                    .Height = newHeight
                    .Width = newWidth
                End With
            End Sub

            ''' <summary>
            ''' Returns through ByRef; CShort would throw OverflowException for a size above 32767.
            ''' </summary>
            Public Sub GetPageThumbnailSize(ByRef thumbHeight As Short, ByRef thumbWidth As Short) Implements IUiState.GetPageThumbnailSize
                With hostForm.pageTNail.imgShrink
                    thumbHeight = CShort(.Height)
                    thumbWidth = CShort(.Width)
                End With
            End Sub

            Public Sub RepositionPageThumbnailWindow(rectShown As Drawing.Rectangle) Implements IUiState.RepositionPageThumbnailWindow
                hostForm.pageTNail.AdjustShownImageRectangle(rectShown)
            End Sub

            Public Sub HideFindBar() Implements IUiState.HideFindBar
                hostForm.FindBar.Visible = False
            End Sub

            ' Page Control Requests
            Public Sub SetPageControlsVisibility(ByVal isVisible As Boolean) Implements IUiState.SetPageControlsVisibility
                ' Applied to all four top toolbars, visible or not, so the page panel state
                ' carries over a mode switch.
                For Each toolbar In hostForm.TopToolbars
                    toolbar.SetPagePanelVisibility(isVisible)
                Next
            End Sub

            ' Generated Lists

            ''' <summary>
            ''' Create the items in a generated list for this state.
            ''' </summary>
            Public Sub SetGeneratedList(ByVal listId As GeneratedList, ByVal items As IEnumerable(Of GeneratedListItem)) Implements IUiState.SetGeneratedList
                ' Dictionary: items are removed from the top until Separator1 is item 0, then each
                ' new item goes in just above the separator, so the new items keep input order and
                ' everything below the separator is untouched. Separator1 must be in the
                ' drop-down, or the removal loop empties the collection and indexing item 0
                ' throws.
                Select Case listId
                    Case GeneratedList.Dictionary
                        Do Until hostForm.MenuBar.Reference.SelectDictionary.DropDownItems(0) Is hostForm.MenuBar.Reference.SelectDictionary.Separator1
                            hostForm.MenuBar.Reference.SelectDictionary.DropDownItems.RemoveAt(0)
                        Loop

                        ' Numbering from 1 makes the digit after the ampersand the access key, so
                        ' the third item's text begins with &3 and a space before its description.
                        Dim index = 1
                        For Each item As GeneratedListItem In items

                            Dim dictionaryItem As New ToolStripMenuItem With {
                                .Name = item.Name,
                                .Text = "&" & index & " " & item.Description
                            }

                            ' Add the onclick handler.
                            AddHandler dictionaryItem.Click, AddressOf mnuDictChoice_Click

                            ' Insert the item
                            Dim separatorLoc As Integer = hostForm.MenuBar.Reference.SelectDictionary.DropDownItems.IndexOf(hostForm.MenuBar.Reference.SelectDictionary.Separator1)
                            ' The separator's index is looked up on each pass because every
                            ' insertion pushes it down one place: after two insertions it has
                            ' moved from 0 to 2.
                            hostForm.MenuBar.Reference.SelectDictionary.DropDownItems.Insert(separatorLoc, dictionaryItem)
                            index += 1
                        Next

                    Case GeneratedList.Language
                        ' The Language menu has no fixed items, so it is cleared outright and
                        ' refilled in input order; the ampersand makes each description's first
                        ' character its access key.
                        hostForm.MenuBar.Read.Language.DropDownItems.Clear()

                        For Each item As GeneratedListItem In items

                            Dim dictionaryItem As New ToolStripMenuItem With {
                                .Name = item.Name,
                                .Text = "&" & item.Description
                            }

                            ' Add the onclick handler.
                            AddHandler dictionaryItem.Click, AddressOf mnuLangChoice_Click

                            ' Insert the item
                            hostForm.MenuBar.Read.Language.DropDownItems.Add(dictionaryItem)
                        Next
                    Case GeneratedList.PictureDictionaries
                        'Check the ToolMenuItems for pictureDictionary
                        Do Until hostForm.MenuBar.Reference.SelectDictionary.PictureDictionary.DropDownItems(0) Is hostForm.MenuBar.Reference.SelectDictionary.PictureDictionary.Separator1
                            ' Same clearing as the dictionary list, applied to the
                            ' picture-dictionary submenu above its own Separator1.
                            hostForm.MenuBar.Reference.SelectDictionary.PictureDictionary.DropDownItems.RemoveAt(0)
                        Loop

                        Dim index = 1

                        ' Count walks the sequence once before the loop walks it again. With no
                        ' entries a single item showing localized message 8981 is inserted above
                        ' the separator, with no Click handler.
                        If items.Count = 0 Then
                            Dim toItem As New ToolStripMenuItem() With {
                            .Text = GetMsg(8981)  ' none available
                            }

                            Dim separatorLoc = hostForm.MenuBar.Reference.SelectDictionary.PictureDictionary.DropDownItems.IndexOf(hostForm.MenuBar.Reference.SelectDictionary.PictureDictionary.Separator1)
                            hostForm.MenuBar.Reference.SelectDictionary.PictureDictionary.DropDownItems.Insert(separatorLoc, toItem)

                        Else
                            ' Unlike the dictionary list, these items get no number prefix and no
                            ' access key.
                            For Each item In items

                                Dim dictionaryItem As New ToolStripMenuItem With {
                                    .Name = item.Name,
                                    .Text = item.Description
                                }

                                ' Add the onclick handler.
                                AddHandler dictionaryItem.Click, AddressOf mnuPictDictTool_Click

                                ' Insert the item
                                Dim separatorLoc As Integer = hostForm.MenuBar.Reference.SelectDictionary.PictureDictionary.DropDownItems.IndexOf(hostForm.MenuBar.Reference.SelectDictionary.PictureDictionary.Separator1)
                                hostForm.MenuBar.Reference.SelectDictionary.PictureDictionary.DropDownItems.Insert(separatorLoc, dictionaryItem)
                                index += 1
                            Next
                        End If

                    Case Else
                        ' Only the three lists above are built here; any other GeneratedList value
                        ' throws.
                        Throw New NotImplementedException("MainForm.UiState.SetGeneratedList not implemented for list " & listId.ToString)
                End Select
            End Sub

            ''' <summary>
            ''' Transitions the state of a single item in a generated list.
            ''' </summary>
            Public Sub TransitionGeneratedListItem(ByVal listId As GeneratedList, ByVal itemName As String, ByVal state As FeatureTransition) Implements IUiState.TransitionGeneratedListItem
                ' Transitions that IsConsistentFeatureTransition rejects are dropped before any
                ' lookup. Dictionary and Language look the item up by Name among direct children
                ' only, since Find is called with searchAllChildren False; picture dictionaries
                ' use the collection's string indexer, which gives Nothing for an unknown name, so
                ' that case does nothing.
                If IsConsistentFeatureTransition(state) = False Then Return

                Select Case listId
                    Case GeneratedList.Dictionary
                        Dim item As ToolStripMenuItem = CType(hostForm.MenuBar.Reference.SelectDictionary.DropDownItems.Find(itemName, False)(0), ToolStripMenuItem)
                        If item IsNot Nothing Then
                            TransitionItem(item, state)
                        End If

                    Case GeneratedList.Language
                        Dim item As ToolStripMenuItem = CType(hostForm.MenuBar.Read.Language.DropDownItems.Find(itemName, False)(0), ToolStripMenuItem)
                        If item IsNot Nothing Then
                            TransitionItem(item, state)
                        End If

                    Case GeneratedList.PictureDictionaries
                        Dim item As ToolStripMenuItem = CType(hostForm.MenuBar.Reference.SelectDictionary.PictureDictionary.DropDownItems(itemName), ToolStripMenuItem)
                        If item IsNot Nothing Then
                            TransitionItem(item, state)
                        End If
                    Case Else
                        Throw New NotImplementedException("MainForm.UiState.TransitionGeneratedListItem not implemented for list " & listId.ToString)
                End Select
            End Sub

            ' Combo Creation/Transition

            ''' <summary>
            ''' Create the items in a combo feature for this state.
            ''' </summary>
            Public Sub SetComboList(ByVal comboFeatureId As ComboFeature, ByVal items As IEnumerable(Of String)) Implements IUiState.SetComboList
                ' FalseClick is raised while the items change and lowered in Finally, so it
                ' returns to its earlier value even when the NotImplementedException below
                ' escapes, and nested calls stack the count. Alignment, line spacing, read mode
                ' and read unit are accepted and change nothing.
                FalseClick += 1S

                Try
                    Select Case comboFeatureId
                        Case ComboFeature.WritingFontFamily
                            hostForm.TopWriteToolbar.FontFamilyComboBox.Items.Clear()

                            For Each item As String In items
                                hostForm.TopWriteToolbar.FontFamilyComboBox.Items.Add(item)
                            Next

                        Case ComboFeature.WritingFontSize
                            hostForm.TopWriteToolbar.FontSizeComboBox.Items.Clear()

                            For Each item As String In items
                                hostForm.TopWriteToolbar.FontSizeComboBox.Items.Add(item)
                            Next

                        Case ComboFeature.WritingTextAlignment
                            Exit Select

                        Case ComboFeature.Zoom
                            ' All four zoom choosers are cleared first so each ends up with
                            ' exactly the given items, in the given order.
                            hostForm.TopToolbars.ForEach(Sub(toolbar) toolbar.ZoomLevelChooser.Items.Clear())

                            For Each item As String In items
                                ' ForEach runs the lambda at once on each toolbar, so the captured
                                ' value is the current item.
                                Dim thisItem As String = item
                                hostForm.TopToolbars.ForEach(Sub(toolbar) toolbar.ZoomLevelChooser.Items.Add(thisItem))
                            Next

                        Case ComboFeature.WritingLineSpacing
                            Exit Select

                        Case ComboFeature.ReadMode
                            Exit Select
                        Case ComboFeature.ReadUnit
                            Exit Select
                        Case Else
                            Throw New NotImplementedException("MainForm.UiState.CreateCombo not implemented for combo " & comboFeatureId.ToString)
                    End Select
                Finally
                    FalseClick -= 1S
                End Try
            End Sub

            ''' <summary>
            ''' Transitions the state of a single combo feature.
            ''' </summary>
            Public Sub TransitionFeature(ByVal comboFeatureId As ComboFeature, ByVal state As FeatureTransition) Implements IUiState.TransitionFeature
                ' This overload applies the state without first passing it through
                ' IsConsistentFeatureTransition. Font family and size go to the Write top toolbar
                ' only, zoom to the chooser on every top toolbar, and the remaining combo ids
                ' change nothing.
                Select Case comboFeatureId
                    Case ComboFeature.WritingFontFamily
                        TransitionItem(hostForm.TopWriteToolbar.FontFamilyComboBox, state)

                    Case ComboFeature.WritingFontSize
                        TransitionItem(hostForm.TopWriteToolbar.FontSizeComboBox, state)

                    Case ComboFeature.WritingTextAlignment
                        Exit Select

                    Case ComboFeature.Zoom
                        hostForm.TopToolbars.ForEach(Sub(toolbar) TransitionItem(toolbar.ZoomLevelChooser, state))

                    Case ComboFeature.WritingLineSpacing
                        Exit Select

                    Case ComboFeature.ReadMode
                        Exit Select
                    Case ComboFeature.ReadUnit
                        Exit Select
                    Case Else
                        Throw New NotImplementedException("MainForm.UiState.TransitionFeature not implemented for combo " & comboFeatureId.ToString)
                End Select
            End Sub

            ''' <summary>
            ''' Sets the index of a combo box.
            ''' </summary>
            ''' <remarks>
            ''' Hides the call to <c>K3000Form.FalseClick</c>
            ''' </remarks>
            Public Sub SetComboIndex(ByVal comboFeatureId As ComboFeature, ByVal index As Integer) Implements IUiState.SetComboIndex
                ' FalseClick brackets the change the same way as in SetComboList. Setting
                ' SelectedIndex raises the combo's selection-changed event; -1 clears the
                ' selection and an index past the items throws ArgumentOutOfRangeException, which
                ' the Finally still balances.
                FalseClick += 1S

                Try
                    Select Case comboFeatureId
                        Case ComboFeature.WritingFontFamily
                            hostForm.TopWriteToolbar.FontFamilyComboBox.SelectedIndex = index

                        Case ComboFeature.WritingFontSize
                            hostForm.TopWriteToolbar.FontSizeComboBox.SelectedIndex = index

                        Case ComboFeature.WritingTextAlignment
                            Exit Select

                        Case ComboFeature.Zoom
                            ' The same index goes to all four zoom choosers, which hold the same
                            ' list after SetComboList.
                            hostForm.TopToolbars.ForEach(Sub(toolbar) toolbar.ZoomLevelChooser.SelectedIndex = index)

                        Case ComboFeature.WritingLineSpacing
                            Exit Select

                        Case ComboFeature.ReadMode
                            Exit Select
                        Case ComboFeature.ReadUnit
                            Exit Select
                        Case Else
                            Throw New NotImplementedException("MainForm.UiState.SetComboIndex not implemented for combo " & comboFeatureId.ToString)
                    End Select
                Finally
                    FalseClick -= 1S
                End Try
            End Sub

            ''' <summary>
            ''' Sets the text of a combo box.
            ''' </summary>
            ''' <remarks>
            ''' Hides the call to <c>K3000Form.FalseClick</c>
            ''' </remarks>
            Public Sub SetComboText(ByVal comboFeatureId As ComboFeature, ByVal newText As String) Implements IUiState.SetComboText
                ' FalseClick brackets the change the same way as in SetComboList, so
                ' selection-changed events raised here happen while it is raised.
                FalseClick += 1S

                Try
                    Select Case comboFeatureId
                        Case ComboFeature.WritingFontFamily
                            ' An exact match is tried first; the loop below then covers text that
                            ' differs from an entry only in letter case.
                            hostForm.TopWriteToolbar.FontFamilyComboBox.SelectedItem = newText

                            ' Ensure the text is selected.
                            For Each entry As String In hostForm.TopWriteToolbar.FontFamilyComboBox.Items
                                If UCase(entry) = UCase(newText) Then
                                    hostForm.TopWriteToolbar.FontFamilyComboBox.SelectedItem = entry
                                End If
                            Next

                        Case ComboFeature.WritingFontSize
                            ' Font size takes an exact match only.
                            hostForm.TopWriteToolbar.FontSizeComboBox.SelectedItem = newText

                        Case ComboFeature.WritingTextAlignment
                            Exit Select

                        Case ComboFeature.Zoom
                            ' Text is set rather than an item chosen, so a zoom value missing from
                            ' the list still appears in each chooser.
                            hostForm.TopToolbars.ForEach(Sub(toolbar) toolbar.ZoomLevelChooser.Text = newText)

                        Case ComboFeature.WritingLineSpacing
                            Exit Select

                        Case ComboFeature.ReadMode
                            Exit Select
                        Case ComboFeature.ReadUnit
                            Exit Select
                        Case Else
                            Throw New NotImplementedException("MainForm.UiState.SetComboIndex not implemented for combo " & comboFeatureId.ToString)
                    End Select
                Finally
                    FalseClick -= 1S
                End Try
            End Sub

            ' Text Transitions

            ''' <summary>
            ''' Transition the state of a single text feature
            ''' </summary>
            Public Sub TransitionFeature(ByVal textFeatureId As TextFeature, ByVal state As FeatureTransition) Implements IUiState.TransitionFeature
                ' always hide ignored state changes
                If IsConsistentFeatureTransition(state) = False Then Return

                ' Enable/Disable the various contexts.
                Select Case textFeatureId
                    ' The page text box and page-total label are changed on all four top toolbars;
                    ' LastPage also changes the View menu's Last item and FirstPage only its First
                    ' item. Any text feature without a case here throws.
                    Case TextFeature.WordsPerMinute
                        TransitionItem(hostForm.Ribbon.Menu.AudioOptions.WordsPerMinute.WpmTextBox, state)

                    Case TextFeature.Status_Main
                        TransitionItem(hostForm.StatusStrip.StatusText, state)

                    Case TextFeature.Status_Page
                        TransitionItem(hostForm.StatusStrip.PageText, state)

                    Case TextFeature.TextPage
                        hostForm.TopToolbars.ForEach(Sub(toolbar) TransitionItem(toolbar.PageTextBox, state))

                    Case TextFeature.LastPage
                        hostForm.TopToolbars.ForEach(Sub(toolbar) TransitionItem(toolbar.PageTotalIndicator, state))

                        ' KBD524: The label is meant to be disabled, but the drop down is enabled.
                        TransitionItem(hostForm.MenuBar.View.Page.Last, state)

                    Case TextFeature.FirstPage
                        TransitionItem(hostForm.MenuBar.View.Page.First, state)

                    Case TextFeature.TipOfTheDay
                        TransitionItem(hostForm.StartScreen.RightPanel.TipOfTheDayText, state)

                    Case Else
                        Throw New NotImplementedException("MainForm.UiState.TransitionFeature not implemented for text feature " & textFeatureId.ToString)
                End Select
            End Sub

            ''' <summary>
            ''' Sets the text for a text feature.
            ''' </summary>
            Public Sub SetText(ByVal textFeatureId As TextFeature, ByVal newText As String) Implements IUiState.SetText
                ' Writes a text feature into its control; page number and page total go to all
                ' four top toolbars so each mode shows the same values.
                Select Case textFeatureId
                    Case TextFeature.WordsPerMinute
                        hostForm.Ribbon.Menu.AudioOptions.WordsPerMinute.WpmTextBox.Text = newText

                    Case TextFeature.Status_Main
                        hostForm.StatusStrip.StatusText.Text = newText
                        ' Refresh paints at once, so a status set during a long operation shows
                        ' before the message loop runs again.
                        hostForm.StatusStrip.Refresh()

                    Case TextFeature.Status_Page
                        hostForm.StatusStrip.PageText.Text = newText

                        ' KBD524: Update the page number indicator.
                    Case TextFeature.TextPage
                        hostForm.TopToolbars.ForEach(Sub(toolbar) toolbar.PageTextBox.Text = newText)

                        ' KBD524: Update the total number of pages indicator label
                    Case TextFeature.LastPage
                        ' "L" clears the label; any other value gets a slash prefix, so 12 shows
                        ' as "/ 12".
                        hostForm.TopToolbars.ForEach(Sub(toolbar) toolbar.PageTotalIndicator.Text = If(newText <> "L", "/ " & newText, ""))

                    Case TextFeature.ShowHideOutline
                        ' mnuShowHideOutline is not reached through hostForm; it is declared
                        ' outside this class.
                        mnuShowHideOutline.Text = newText

                    Case TextFeature.FirstPage
                        ' Accepted with no text to set.
                        Exit Select

                        ' Set TipOfTheDayLabel
                    Case TextFeature.TipOfTheDay
                        ' The tip text lives on the start screen's right panel and is set whether
                        ' or not the start screen is showing.
                        hostForm.StartScreen.RightPanel.TipOfTheDayText.Text = newText
                    Case Else
                        Throw New NotImplementedException("MainForm.UiState.SetText not implemented for text feature " & textFeatureId.ToString)
                End Select
            End Sub

            ' Highlighter Transitions

            Public Sub SetHighlighterNames() Implements IUiState.SetHighlighterNames
                ' Numbers the eight highlighter menu items 1 to 8 as access keys in the order
                ' yellow, green, blue, pink, orange, gray, red circle, blue circle, taking each
                ' name from getHighlightName with the same number; the eraser and cross-out items
                ' keep their text.
                hostForm.MenuBar.Tools.Highlight.YellowHighlight.Text = "&1 " & getHighlightName(1)
                hostForm.MenuBar.Tools.Highlight.GreenHighlight.Text = "&2 " & getHighlightName(2)
                hostForm.MenuBar.Tools.Highlight.BlueHighlight.Text = "&3 " & getHighlightName(3)
                hostForm.MenuBar.Tools.Highlight.PinkHighlight.Text = "&4 " & getHighlightName(4)
                hostForm.MenuBar.Tools.Highlight.OrangeHighlight.Text = "&5 " & getHighlightName(5)
                hostForm.MenuBar.Tools.Highlight.GrayHighlight.Text = "&6 " & getHighlightName(6)
                hostForm.MenuBar.Tools.Highlight.RedCircle.Text = "&7 " & getHighlightName(7)
                hostForm.MenuBar.Tools.Highlight.BlueCircle.Text = "&8 " & getHighlightName(8)

                ' Set popup toolTipText. Page 151 2.0 KW manual.
                hostForm.LeftToolbars.ForEach(Sub(toolbar)
                                                  ' CType on a toolbar without a highlighter button
                                                  ' gives Nothing, and that toolbar is skipped.
                                                  Dim highlightButton = CType(toolbar.GetImageButton(ToolbarButtonType.Highlights), HighlighterButton)

                                                  If highlightButton IsNot Nothing Then
                                                      ' Fully qualified because MainForm has a property
                                                      ' named O3Ramp, and the bare name inside this nested
                                                      ' class would resolve to that property rather than
                                                      ' the type.
                                                      Global.Cydeto.ModernUI.O3Ramp.SetHighlighterFlyoutToolTips(highlightButton)
                                                  End If
                                              End Sub)

            End Sub

            ''' <summary>
            ''' Each of the ten menu items is checked only when it is the selected tool, so at most
            ''' one check shows and None clears them all. On each left toolbar, None unchecks the
            ''' highlighter and eraser buttons, Erasor checks only the eraser, and any other tool,
            ''' circles and cross-out included, becomes the highlighter button's SelectedType and is
            ''' checked while the eraser is unchecked.
            ''' </summary>
            Public Sub SelectHighlighter(ByVal highlighterId As HighlighterFeature) Implements IUiState.SelectHighlighter
                hostForm.MenuBar.Tools.Highlight.Erase.Checked = highlighterId = HighlighterFeature.Erasor
                hostForm.MenuBar.Tools.Highlight.BlueHighlight.Checked = highlighterId = HighlighterFeature.Blue
                hostForm.MenuBar.Tools.Highlight.GrayHighlight.Checked = highlighterId = HighlighterFeature.Gray
                hostForm.MenuBar.Tools.Highlight.GreenHighlight.Checked = highlighterId = HighlighterFeature.Green
                hostForm.MenuBar.Tools.Highlight.OrangeHighlight.Checked = highlighterId = HighlighterFeature.Orange
                hostForm.MenuBar.Tools.Highlight.PinkHighlight.Checked = highlighterId = HighlighterFeature.Pink
                hostForm.MenuBar.Tools.Highlight.YellowHighlight.Checked = highlighterId = HighlighterFeature.Yellow
                hostForm.MenuBar.Tools.Highlight.RedCircle.Checked = highlighterId = HighlighterFeature.RedCircle
                hostForm.MenuBar.Tools.Highlight.BlueCircle.Checked = highlighterId = HighlighterFeature.BlueCircle
                hostForm.MenuBar.Tools.Highlight.CrossOut.Checked = highlighterId = HighlighterFeature.CrossOut

                hostForm.LeftToolbars.ForEach(Sub(toolbar)
                                                  ' A missing button gives Nothing, which each branch
                                                  ' below tests before use.
                                                  Dim highliteButton = CType(toolbar.GetImageButton(ToolbarButtonType.Highlights), HighlighterButton)
                                                  Dim eraser = toolbar.GetImageButton(ToolbarButtonType.EraseHighlight)

                                                  If highlighterId = HighlighterFeature.None Then
                                                      If highliteButton IsNot Nothing Then
                                                          highliteButton.Checked = False
                                                      End If
                                                      If eraser IsNot Nothing Then
                                                          eraser.Checked = False
                                                      End If
                                                  ElseIf highlighterId = HighlighterFeature.Erasor Then
                                                      If highliteButton IsNot Nothing Then
                                                          highliteButton.Checked = False
                                                      End If
                                                      If eraser IsNot Nothing Then
                                                          eraser.Checked = True
                                                      End If
                                                  Else
                                                      If highliteButton IsNot Nothing Then
                                                          highliteButton.SelectedType = highlighterId
                                                          highliteButton.Checked = True
                                                      End If
                                                      If eraser IsNot Nothing Then
                                                          eraser.Checked = False
                                                      End If
                                                  End If
                                              End Sub)
            End Sub

            ''' <summary>
            ''' Keeps the Tools menu check and every left toolbar's speech button in step with
            ''' recognition; toolbars without the button are skipped.
            ''' </summary>
            Public Sub SetSpeechToText(ByVal recognitionStarted As Boolean) Implements IUiState.SetSpeechToText
                ' Check the toolMemu item
                hostForm.MenuBar.Tools.SpeechToText.Checked = recognitionStarted

                ' Check the left toolbar
                hostForm.LeftToolbars.ForEach(Sub(toolbar)
                                                  Dim speechButton = toolbar.GetImageButton(ToolbarButtonType.SpeechToText)

                                                  If speechButton IsNot Nothing Then
                                                      speechButton.Checked = recognitionStarted
                                                  End If
                                              End Sub)

            End Sub

#Region " Text Color Transitions "

            ''' <summary>
            ''' Changes the text color.
            ''' </summary>
            Public Sub ChangeTextColor(ByVal textColorId As TextColorFeature) Implements IUiState.ChangeTextColor
                ' Stores the chosen colour on every left toolbar's text-colour button and checks
                ' it; nothing here unchecks it.
                hostForm.LeftToolbars.ForEach(Sub(toolbar)
                                                  Dim textColorButton = CType(toolbar.GetImageButton(ToolbarButtonType.ChangeTextColor), ChangeTextColorButton)

                                                  If textColorButton IsNot Nothing Then
                                                      textColorButton.SelectedType = textColorId
                                                      textColorButton.Checked = True
                                                  End If
                                              End Sub)
            End Sub

            ''' <summary>
            ''' Changes the background color.
            ''' </summary>
            Public Sub ChangeBackgroundColor(ByVal backgroundColorId As BackgroundColorFeature) Implements IUiState.ChangeBackgroundColor
                ' Same pattern for the background-colour button on every left toolbar.
                hostForm.LeftToolbars.ForEach(Sub(toolbar)
                                                  Dim backgroundColorButton = CType(toolbar.GetImageButton(ToolbarButtonType.ChangeBackgroundColor), ChangeBackgroundColorButton)

                                                  If backgroundColorButton IsNot Nothing Then
                                                      backgroundColorButton.SelectedType = backgroundColorId
                                                      backgroundColorButton.Checked = True
                                                  End If
                                              End Sub)
            End Sub
#End Region

            ''' <summary>
            ''' Menu items follow the four flags directly. On the toolbars the eraser and
            ''' highlighter buttons stay in place but take EnableClick, the flyout's circle and
            ''' cross-out buttons are hidden or shown, and the flyout is laid out again. If the
            ''' current tool was just removed the button falls back to yellow: with circles off and
            ''' the red circle current, SelectedType becomes Yellow.
            ''' </summary>
            Public Sub EnableHighlighterFeatures(ByVal enableErasor As Boolean, ByVal enableCrossOut As Boolean, ByVal enableHighlighting As Boolean, ByVal enableCircles As Boolean) Implements IUiState.EnableHighlighterFeatures
                hostForm.MenuBar.Tools.Highlight.Erase.Enabled = enableErasor
                hostForm.MenuBar.Tools.Highlight.YellowHighlight.Enabled = enableHighlighting
                hostForm.MenuBar.Tools.Highlight.GreenHighlight.Enabled = enableHighlighting
                hostForm.MenuBar.Tools.Highlight.BlueHighlight.Enabled = enableHighlighting
                hostForm.MenuBar.Tools.Highlight.YellowHighlight.Enabled = enableHighlighting
                hostForm.MenuBar.Tools.Highlight.PinkHighlight.Enabled = enableHighlighting
                hostForm.MenuBar.Tools.Highlight.OrangeHighlight.Enabled = enableHighlighting
                hostForm.MenuBar.Tools.Highlight.GrayHighlight.Enabled = enableHighlighting
                hostForm.MenuBar.Tools.Highlight.BlueCircle.Enabled = enableCircles
                hostForm.MenuBar.Tools.Highlight.RedCircle.Enabled = enableCircles
                hostForm.MenuBar.Tools.Highlight.CrossOut.Enabled = enableCrossOut
                hostForm.LeftToolbars.ForEach(Sub(toolbar)
                                                  Dim highliteButton = CType(toolbar.GetImageButton(ToolbarButtonType.Highlights), HighlighterButton)
                                                  Dim eraser = toolbar.GetImageButton(ToolbarButtonType.EraseHighlight)


                                                  If eraser IsNot Nothing Then
                                                      ' EnableClick is used rather than Enabled, so the
                                                      ' button stays visible and only stops acting on
                                                      ' clicks.
                                                      eraser.EnableClick = enableErasor
                                                  End If

                                                  If highliteButton IsNot Nothing Then
                                                      highliteButton.EnableClick = enableHighlighting
                                                  End If

                                                  If highliteButton IsNot Nothing Then
                                                      ' Only the flyout buttons are hidden; the circle and
                                                      ' cross-out menu items above are disabled instead.
                                                      highliteButton.Flyout.BlueCircleButton.Visible = enableCircles
                                                  End If

                                                  If highliteButton IsNot Nothing Then
                                                      highliteButton.Flyout.RedCircleButton.Visible = enableCircles
                                                  End If

                                                  If highliteButton IsNot Nothing Then
                                                      highliteButton.Flyout.CrossOutButton.Visible = enableCrossOut
                                                  End If

                                                  If highliteButton IsNot Nothing Then
                                                      highliteButton.Flyout.PerformLayout()
                                                  End If

                                                  ' Remove RMB Highlighter Erase options that are no longer in the flyout.
                                                  Dim hlId As HighlighterFeature = GetCurrentHighlighterFeature()
                                                  If (Not enableCircles AndAlso (hlId = HighlighterFeature.BlueCircle OrElse hlId = HighlighterFeature.RedCircle)) OrElse
                                                      (Not enableCrossOut AndAlso hlId = HighlighterFeature.CrossOut) Then
                                                      If highliteButton IsNot Nothing Then
                                                          highliteButton.SelectedType = HighlighterFeature.Yellow
                                                      End If

                                                  End If
                                              End Sub)
            End Sub

            ''' <summary>
            ''' Sends one feature's state to every control that offers it: menu bar items, ribbon
            ''' menu items, the copies on all four top or left toolbars, start screen buttons and
            ''' right-button menu items. The TransitionItem overload is chosen by each control's
            ''' declared type and returns at once for Nothing, so a toolbar without the button is
            ''' skipped. Every ButtonFeature needs a case, even an empty one like those near the
            ''' end, because unlisted values throw NotImplementedException.
            ''' </summary>
            Public Sub TransitionFeature(ByVal featureId As ButtonFeature, ByVal state As FeatureTransition) Implements IUiState.TransitionFeature
                ' Always hide ignored state changes.
                If IsConsistentFeatureTransition(state) = False Then Return

                ' Enable/Disable the various contexts.
                Select Case featureId
                    Case ButtonFeature.ReadTheWeb
                        TransitionItem(hostForm.MenuBar.Read.ReadTheWeb, state)
                        ' The ribbon menu's copy of the command changes together with the menu bar
                        ' item.
                        TransitionItem(hostForm.Ribbon.Menu.References.ReadTheWeb, state)

                    Case ButtonFeature.ScreenshotReader
                        TransitionItem(hostForm.MenuBar.Read.ImageReader, state)

                    Case ButtonFeature.MathReader
                        TransitionItem(hostForm.MenuBar.Read.MathReader, state)

                    Case ButtonFeature.LookupWordIType
                        TransitionItem(hostForm.MenuBar.Reference.LookUpWordIType, state)

                    Case ButtonFeature.OnlineNews
                        Exit Select

                    Case ButtonFeature.OnlineReferenceLookup
                        TransitionItem(hostForm.MenuBar.Online.OnlineReferenceLookup, state)
                        TransitionItem(hostForm.Ribbon.Menu.Online.OnlineReference, state)

                    Case ButtonFeature.OnlineMagazineSearch
                        TransitionItem(hostForm.MenuBar.Online.SearchForMagazines, state)
                        TransitionItem(hostForm.Ribbon.Menu.Online.SearchForMagazines, state)

                    Case ButtonFeature.OnlineBookSearch
                        TransitionItem(hostForm.MenuBar.Online.SearchForBooks, state)
                        TransitionItem(hostForm.Ribbon.Menu.Online.SearchForBooks, state)

                    Case ButtonFeature.OnlineUpdate
                        TransitionItem(hostForm.MenuBar.Online.Updates, state)

                    Case ButtonFeature.SelectDictionary
                        TransitionItem(hostForm.MenuBar.Reference.SelectDictionary, state)

                    Case ButtonFeature.CustomizeToolbarsAndRightMouseMenu
                        TransitionItem(hostForm.MenuBar.Tools.Customize.RightMouseButton, state)

                        ' Five items on each toolbar's ToolMenu and four on its ToolbarMenu, then
                        ' seven on the ribbon tab menu, all follow this one customize feature.
                        hostForm.LeftToolbars.ForEach(Sub(toolbar) TransitionItem(toolbar.ToolMenu.SaveToolbarSet, state))
                        hostForm.LeftToolbars.ForEach(Sub(toolbar) TransitionItem(toolbar.ToolMenu.LoadToolbarSet, state))
                        hostForm.LeftToolbars.ForEach(Sub(toolbar) TransitionItem(toolbar.ToolMenu.Delete, state))
                        hostForm.LeftToolbars.ForEach(Sub(toolbar) TransitionItem(toolbar.ToolMenu.InsertBefore, state))
                        hostForm.LeftToolbars.ForEach(Sub(toolbar) TransitionItem(toolbar.ToolMenu.InsertAfter, state))

                        hostForm.LeftToolbars.ForEach(Sub(toolbar) TransitionItem(toolbar.ToolbarMenu.SaveToolbarSet, state))
                        hostForm.LeftToolbars.ForEach(Sub(toolbar) TransitionItem(toolbar.ToolbarMenu.LoadToolbarSet, state))
                        hostForm.LeftToolbars.ForEach(Sub(toolbar) TransitionItem(toolbar.ToolbarMenu.InsertBefore, state))
                        hostForm.LeftToolbars.ForEach(Sub(toolbar) TransitionItem(toolbar.ToolbarMenu.InsertAfter, state))

                        TransitionItem(hostForm.Ribbon.TabMenu.SaveToolbarSet, state)
                        TransitionItem(hostForm.Ribbon.TabMenu.LoadToolbarSet, state)
                        TransitionItem(hostForm.Ribbon.TabMenu.HideReadTab, state)
                        TransitionItem(hostForm.Ribbon.TabMenu.HideWriteTab, state)
                        TransitionItem(hostForm.Ribbon.TabMenu.HideScanTab, state)
                        TransitionItem(hostForm.Ribbon.TabMenu.HideCustomTab, state)
                        TransitionItem(hostForm.Ribbon.TabMenu.RenameCustomTab, state)
                    Case ButtonFeature.SetupWordLists
                        TransitionItem(hostForm.MenuBar.Tools.SetupWordLists, state)
                    Case ButtonFeature.UsageLog
                        TransitionItem(hostForm.MenuBar.Tools.UsageLog, state)
                    Case ButtonFeature.OnlineReferenceHistory
                        TransitionItem(hostForm.MenuBar.Online.OnlineReferenceHistory, state)
                        TransitionItem(hostForm.Ribbon.Menu.Online.OnlineHistory, state)
                    Case ButtonFeature.Translate
                        TransitionItem(hostForm.MenuBar.Online.Translate, state)
                        TransitionItem(hostForm.Ribbon.Menu.Online.Translate, state)
                        ' GetImageButton gives Nothing where a toolbar lacks the button, and
                        ' TransitionItem ignores it.
                        hostForm.LeftToolbars.ForEach(Sub(toolbar) TransitionItem(toolbar.GetImageButton(ToolbarButtonType.Translate), state))
                    Case ButtonFeature.HumanPronunciation
                        TransitionItem(hostForm.MenuBar.Reference.SelectedWord.HumanPronunciation, state)
                        TransitionItem(hostForm.Ribbon.Menu.References.SelectedWordHumanPronunciation, state)
                    Case ButtonFeature.ChangeUser
                        TransitionItem(hostForm.MenuBar.File.ChangeUser, state)

                    Case ButtonFeature.CheckinLicense
                        TransitionItem(hostForm.MenuBar.File.CheckinLicense, state)

                    Case ButtonFeature.MyAccount
                        TransitionItem(hostForm.MenuBar.File.MyAccount, state)

                    Case ButtonFeature.SilentReading_MenuItem
                        TransitionItem(hostForm.MenuBar.Read.SilentReading, state)
                    Case ButtonFeature.AudibleReading
                        ' AudibleReading acts on the ribbon's MuteButton and SilentReading on its
                        ' UnmuteButton.
                        TransitionItem(hostForm.Ribbon.MuteButton, state)

                    Case ButtonFeature.SilentReading
                        TransitionItem(hostForm.Ribbon.UnmuteButton, state)

                    Case ButtonFeature.EnableEditing
                        TransitionItem(hostForm.MenuBar.Edit.EnableEditing, state)

                    Case ButtonFeature.StartReading
                        TransitionItem(hostForm.MenuBar.Read.StartReading, state)
                        TransitionItem(hostForm.Ribbon.PlayButton, state)

                    Case ButtonFeature.PauseReading
                        TransitionItem(hostForm.MenuBar.Read.PauseReading, state)
                        TransitionItem(hostForm.Ribbon.PauseButton, state)

                    Case ButtonFeature.StartScan
                        ' Scan Menu
                        TransitionItem(hostForm.MenuBar.Scan.StartNewScan, state)

                        hostForm.LeftToolbars.ForEach(Sub(toolbar)
                                                          ' The scan buttons live inside a button group; CType
                                                          ' gives Nothing where the toolbar has no scan group,
                                                          ' and the test skips it.
                                                          Dim scanGroup = CType(toolbar.GetButtonGroup(ToolbarButtonType.Scan), ScanButton)

                                                          If scanGroup IsNot Nothing Then
                                                              TransitionItem(scanGroup.ScanButton, state)
                                                          End If
                                                      End Sub)

                    Case ButtonFeature.CancelScan
                        ' Scan Menu
                        TransitionItem(hostForm.MenuBar.Scan.CancelScan, state)

                        hostForm.LeftToolbars.ForEach(Sub(toolbar)
                                                          Dim scanGroup = CType(toolbar.GetButtonGroup(ToolbarButtonType.Scan), ScanButton)

                                                          If scanGroup IsNot Nothing Then
                                                              TransitionItem(scanGroup.CancelScanButton, state)
                                                          End If
                                                      End Sub)

                        ' Color Scanning
                    Case ButtonFeature.UseColor
                        TransitionItem(hostForm.MenuBar.Scan.UseColor, state)
                        hostForm.LeftToolbars.ForEach(Sub(toolbar) TransitionItem(toolbar.GetImageButton(ToolbarButtonType.UseColor), state))

                    Case ButtonFeature.StartColorScan
                        TransitionItem(hostForm.MenuBar.Scan.StartNewColorScan, state)
                        hostForm.LeftToolbars.ForEach(Sub(toolbar)
                                                          Dim scanGroup = CType(toolbar.GetButtonGroup(ToolbarButtonType.Scan), ScanButton)

                                                          If scanGroup IsNot Nothing Then
                                                              TransitionItem(scanGroup.ColorScanButton, state)
                                                          End If
                                                      End Sub)

                    Case ButtonFeature.CancelColorScan
                        TransitionItem(hostForm.MenuBar.Scan.CancelColorScan, state)
                        hostForm.LeftToolbars.ForEach(Sub(toolbar)
                                                          Dim scanGroup = CType(toolbar.GetButtonGroup(ToolbarButtonType.Scan), ScanButton)

                                                          If scanGroup IsNot Nothing Then
                                                              TransitionItem(scanGroup.CancelColorScanButton, state)
                                                          End If
                                                      End Sub)

                        ' Two-Page View mode. 
                    Case ButtonFeature.TwoPageMode
                        TransitionItem(hostForm.MenuBar.Scan.TwoPageMode, state)
                        hostForm.LeftToolbars.ForEach(Sub(toolbar) TransitionItem(toolbar.GetImageButton(ToolbarButtonType.TwoPages), state))

                    Case ButtonFeature.IncreaseReadingSpeed
                        TransitionItem(hostForm.MenuBar.Read.ReadingSpeed.Increase, state)
                        TransitionItem(hostForm.Ribbon.Menu.AudioOptions.WordsPerMinute.IncreaseButton, state)

                    Case ButtonFeature.DecreaseReadingSpeed
                        TransitionItem(hostForm.MenuBar.Read.ReadingSpeed.Decrease, state)
                        TransitionItem(hostForm.Ribbon.Menu.AudioOptions.WordsPerMinute.DecreaseButton, state)

                    Case ButtonFeature.StatusBar
                        ' The status strip goes through the Control overload, so a Checked or
                        ' Unchecked flag here throws.
                        TransitionItem(hostForm.StatusStrip, state)

                    Case ButtonFeature.ThumbnailSize1
                        TransitionItem(hostForm.MenuBar.View.Thumbnails.ThumbnailSize.Smallest, state)
                    Case ButtonFeature.ThumbnailSize2
                        TransitionItem(hostForm.MenuBar.View.Thumbnails.ThumbnailSize.Small, state)
                    Case ButtonFeature.ThumbnailSize3
                        TransitionItem(hostForm.MenuBar.View.Thumbnails.ThumbnailSize.Medium, state)
                    Case ButtonFeature.ThumbnailSize4
                        TransitionItem(hostForm.MenuBar.View.Thumbnails.ThumbnailSize.Large, state)
                    Case ButtonFeature.ThumbnailSize5
                        TransitionItem(hostForm.MenuBar.View.Thumbnails.ThumbnailSize.Largest, state)
                    Case ButtonFeature.ThumbnailSize6
                        TransitionItem(hostForm.MenuBar.View.Thumbnails.ThumbnailSize.Jumbo, state)

                    Case ButtonFeature.TextAlign
                        TransitionItem(hostForm.MenuBar.Edit.TextAlignment, state)

                    Case ButtonFeature.TextAlignLeft
                        TransitionItem(hostForm.MenuBar.Edit.TextAlignment.Left, state)
                        TransitionItem(hostForm.TopWriteToolbar.LeftJustifyButton, state)
                    Case ButtonFeature.TextAlignCenter
                        TransitionItem(hostForm.MenuBar.Edit.TextAlignment.Centered, state)
                        TransitionItem(hostForm.TopWriteToolbar.CenterJustifyButton, state)
                    Case ButtonFeature.TextAlignRight
                        TransitionItem(hostForm.MenuBar.Edit.TextAlignment.Right, state)
                        TransitionItem(hostForm.TopWriteToolbar.RightJustifyButton, state)

                    Case ButtonFeature.TextNote
                        ' Notes
                        TransitionItem(hostForm.MenuBar.Tools.Note.AddTextNote, state)

                        hostForm.LeftToolbars.ForEach(Sub(toolbar) TransitionItem(toolbar.GetImageButton(ToolbarButtonType.AddTextNote), state))

                    Case ButtonFeature.StickyNote
                        TransitionItem(hostForm.MenuBar.Tools.Note.AddStickyNote, state)

                        hostForm.LeftToolbars.ForEach(Sub(toolbar) TransitionItem(toolbar.GetImageButton(ToolbarButtonType.AddStickyNote), state))

                    Case ButtonFeature.VoiceNote
                        TransitionItem(hostForm.MenuBar.Tools.Note.AddVoiceNote, state)

                        hostForm.LeftToolbars.ForEach(Sub(toolbar) TransitionItem(toolbar.GetImageButton(ToolbarButtonType.AddVoiceNote), state))

                    Case ButtonFeature.LineSpacing
                        TransitionItem(hostForm.MenuBar.Edit.LineSpacing, state)
                        TransitionItem(hostForm.TopWriteToolbar.LineSpacingButton, state)


                    Case ButtonFeature.SingleSpacing
                        TransitionItem(hostForm.MenuBar.Edit.LineSpacingDropDown.Single, state)
                        TransitionItem(hostForm.TopWriteToolbar.LineSpacingMenu.Single, state)
                    Case ButtonFeature.DoubleSpacing
                        TransitionItem(hostForm.MenuBar.Edit.LineSpacingDropDown.Double, state)
                        TransitionItem(hostForm.TopWriteToolbar.LineSpacingMenu.Double, state)
                    Case ButtonFeature.TripleSpacing
                        TransitionItem(hostForm.MenuBar.Edit.LineSpacingDropDown.Triple, state)
                        TransitionItem(hostForm.TopWriteToolbar.LineSpacingMenu.Triple, state)


                    Case ButtonFeature.Bold
                        TransitionItem(hostForm.TopWriteToolbar.BoldButton, state)
                    Case ButtonFeature.Italic
                        TransitionItem(hostForm.TopWriteToolbar.ItalicButton, state)
                    Case ButtonFeature.Underline
                        TransitionItem(hostForm.TopWriteToolbar.UnderlineButton, state)


                    Case ButtonFeature.ScanRepeatedly
                        ' Scanning
                        TransitionItem(hostForm.MenuBar.Scan.ScanRepeatedly, state)
                        hostForm.LeftToolbars.ForEach(Sub(toolbar) TransitionItem(toolbar.GetImageButton(ToolbarButtonType.RepeatedScan), state))

                    Case ButtonFeature.ImageSelector
                        ' Edit
                        TransitionItem(hostForm.MenuBar.Edit.ImageSelector, state)

                        ' View
                    Case ButtonFeature.RotateView
                        TransitionItem(hostForm.MenuBar.View.Rotate, state)

                    Case ButtonFeature.RotateViewLeft
                        TransitionItem(hostForm.MenuBar.View.Rotate.LeftItem, state)

                    Case ButtonFeature.RotateViewRight
                        TransitionItem(hostForm.MenuBar.View.Rotate.RightItem, state)

                    Case ButtonFeature.InvertView
                        TransitionItem(hostForm.MenuBar.View.Rotate.Invert, state)

                        ' File
                    Case ButtonFeature.Save
                        TransitionItem(hostForm.MenuBar.File.Save, state)

                    Case ButtonFeature.SaveToComputer
                        ' Shares the File menu's Save item with the plain Save feature and adds
                        ' the Save entry of each top toolbar's save menu.
                        TransitionItem(hostForm.MenuBar.File.Save, state)
                        hostForm.TopToolbars.ForEach(Sub(toolbar) TransitionItem(toolbar.SaveMenu.Save, state))

                    Case ButtonFeature.SaveAs
                        TransitionItem(hostForm.MenuBar.File.SaveAs, state)
                        hostForm.TopToolbars.ForEach(Sub(toolbar) TransitionItem(toolbar.SaveMenu.SaveAs, state))

                    Case ButtonFeature.SavePageRange
                        TransitionItem(hostForm.MenuBar.File.SavePageRange, state)

                    Case ButtonFeature.SendTo
                        TransitionItem(hostForm.MenuBar.File.SendTo, state)

                    Case ButtonFeature.SendToMailRecipientAsText
                        TransitionItem(hostForm.MenuBar.File.SendTo.MailRecipientAsText, state)

                    Case ButtonFeature.SendToMailRecipientAsAttachment
                        TransitionItem(hostForm.MenuBar.File.SendTo.MailRecipientAsAttachment, state)

                    Case ButtonFeature.WordSpacing, ButtonFeature.IncreaseWordSpacing, ButtonFeature.DecreaseWordSpacing
                        Exit Select

                    Case ButtonFeature.Undo
                        ' Editing
                        TransitionItem(hostForm.MenuBar.Edit.Undo, state)

                    Case ButtonFeature.InsertPageBreak
                        TransitionItem(hostForm.MenuBar.Edit.InsertPageBreak, state)

                    Case ButtonFeature.FieldText
                        TransitionItem(hostForm.MenuBar.Edit.FieldText, state)

                    Case ButtonFeature.ReplaceText
                        TransitionItem(hostForm.MenuBar.Edit.Find.ReplaceText, state)

                    Case ButtonFeature.CorrectRecognition
                        TransitionItem(hostForm.MenuBar.Edit.CorrectRecognition, state)

                    Case ButtonFeature.ChangeUnderlyingWord
                        TransitionItem(hostForm.MenuBar.Edit.CorrectRecognition.ChangeUnderlyingWord, state)

                    Case ButtonFeature.ImageSelectorRMB
                        ' The mnu-prefixed right-button items are not reached through hostForm;
                        ' they are declared outside this class.
                        TransitionItem(mnuImageSelectorPopup, state)

                    Case ButtonFeature.ChangeUnderlyingWordRMB
                        TransitionItem(mnuRMBEditReplaceWord, state)

                    Case ButtonFeature.EditUnderlyingTextRMB
                        TransitionItem(mnuEditUnderlyingTextPopup, state)

                    Case ButtonFeature.TrainWordPredictionRMB
                        TransitionItem(mnuRMBWPTrain, state)

                    Case ButtonFeature.ZoneEditRMB
                        TransitionItem(mnuZoneEditorPopup, state)

                    Case ButtonFeature.HeaderFooterEditorRMB
                        TransitionItem(mnuHFEditorPopup, state)

                    Case ButtonFeature.SpellCheckRMB
                        TransitionItem(mnuSpellCheckPopup, state)

                    Case ButtonFeature.GetDefinitionRMB
                        TransitionItem(mnuGetDefinitionPopUp, state)

                    Case ButtonFeature.GetPictureRMB
                        TransitionItem(mnuGetWordPicturePopup, state)

                    Case ButtonFeature.GetSynonymsRMB
                        TransitionItem(mnuGetSynonymsPopup, state)

                    Case ButtonFeature.GetSyllablesRMB
                        TransitionItem(mnuGetSyllablesPopup, state)

                    Case ButtonFeature.StartReadingRMB
                        TransitionItem(mnuReadPausePopup, state)

                    Case ButtonFeature.PauseReadingRMB
                        TransitionItem(mnuPauseReadingPopup, state)

                    Case ButtonFeature.ZoomRMB
                        TransitionItem(mnuRightButtonZoom, state)
                    Case ButtonFeature.ZoomIn10RMB
                        TransitionItem(mnuRightButtonZoomIn10, state)
                    Case ButtonFeature.ZoomOut10RMB
                        TransitionItem(mnuRightButtonZoomOut10, state)
                    Case ButtonFeature.ZoomToMyZoomRMB
                        TransitionItem(mnuRightButtonZoomMyZoom, state)
                    Case ButtonFeature.Zoom75RMB
                        TransitionItem(mnuRightButtonZoom75, state)
                    Case ButtonFeature.Zoom100RMB
                        TransitionItem(mnuRightButtonZoom100, state)
                    Case ButtonFeature.Zoom200RMB
                        TransitionItem(mnuRightButtonZoom200, state)
                    Case ButtonFeature.Zoom300RMB
                        TransitionItem(mnuRightButtonZoom300, state)
                    Case ButtonFeature.Zoom400RMB
                        TransitionItem(mnuRightButtonZoom400, state)
                    Case ButtonFeature.Zoom500RMB
                        TransitionItem(mnuRightButtonZoom500, state)
                    Case ButtonFeature.DeleteNoteRMB
                        TransitionItem(mnuAnnPopupDelete, state)

                    Case ButtonFeature.SpellWordRMB
                        TransitionItem(mnuSpellWordsPopup, state)
                    Case ButtonFeature.BubbleNoteRMB
                        TransitionItem(mnuRMBBubbleNote, state)
                    Case ButtonFeature.FootnoteRMB
                        TransitionItem(mnuRMBNote, state)
                    Case ButtonFeature.StickyNoteRMB
                        TransitionItem(mnuRMBStickyNote, state)
                    Case ButtonFeature.TextNoteRMB
                        TransitionItem(mnuRMBStickyText, state)
                    Case ButtonFeature.VoiceNoteRMB
                        TransitionItem(mnuRMBSound, state)
                    Case ButtonFeature.CloseFootnoteRMB
                        TransitionItem(mnuRMBNoteClose, state)
                    Case ButtonFeature.DeleteNoteRMB2
                        TransitionItem(mnuRMBNoteDelete, state)
                    Case ButtonFeature.BookmarksRMB
                        TransitionItem(mnuRMBBookMarks, state)

                    Case ButtonFeature.ImageFillRMB
                        TransitionItem(mnuImageFillPopup, state)
                    Case ButtonFeature.ImageFillBlackRMB
                        TransitionItem(mnuImageFillBlackPopup, state)
                    Case ButtonFeature.ImageFillWhiteRMB
                        TransitionItem(mnuImageFillWhitePopup, state)
                    Case ButtonFeature.ImageFillColorPickerRMB
                        TransitionItem(mnuImageFillPickPopup, state)
                    Case ButtonFeature.ImageFillDarkBlueRMB
                        TransitionItem(mnuImageFillDarkBluePopup, state)
                    Case ButtonFeature.ImageFillDarkGreenRMB
                        TransitionItem(mnuImageFillDarkGreenPopup, state)
                    Case ButtonFeature.ImageFillTealRMB
                        TransitionItem(mnuImageFillDarkCyanPopup, state)
                    Case ButtonFeature.ImageFillDarkRedRMB
                        TransitionItem(mnuImageFillDarkRedPopup, state)
                    Case ButtonFeature.ImageFillDarkPurpleRMB
                        TransitionItem(mnuImageFillDarkMagentaPopup, state)
                    Case ButtonFeature.ImageFillDarkYellowRMB
                        TransitionItem(mnuImageFillDarkYellowPopup, state)
                    Case ButtonFeature.ImageFillGrayRMB
                        TransitionItem(mnuImageFillGrayPopup, state)
                    Case ButtonFeature.ImageFillDarkGrayRMB
                        TransitionItem(mnuImageFillDarkGrayPopup, state)
                    Case ButtonFeature.ImageFillBlueRMB
                        TransitionItem(mnuImageFillBluePopup, state)
                    Case ButtonFeature.ImageFillGreenRMB
                        TransitionItem(mnuImageFillGreenPopup, state)
                    Case ButtonFeature.ImageFillLightBlueRMB
                        TransitionItem(mnuImageFillCyanPopup, state)
                    Case ButtonFeature.ImageFillRedRMB
                        TransitionItem(mnuImageFillRedPopup, state)
                    Case ButtonFeature.ImageFillPinkRMB
                        TransitionItem(mnuImageFillMagentaPopup, state)
                    Case ButtonFeature.ImageFillYellowRMB
                        TransitionItem(mnuImageFillYellowPopup, state)

                    Case ButtonFeature.EditUnderlyingText
                        TransitionItem(hostForm.MenuBar.Edit.CorrectRecognition.EditUnderlyingText, state)
                        hostForm.LeftToolbars.ForEach(Sub(toolbar) TransitionItem(toolbar.GetImageButton(ToolbarButtonType.EditUnderlyingText), state))
                        ' Besides the menu item and any left toolbar copy, the Scan top toolbar
                        ' has a fixed button for this feature.
                        TransitionItem(hostForm.TopScanToolbar.EditUnderlyingTextButton, state)

                        ' Menu Edit ribbon tab
                    Case ButtonFeature.InsertPicture
                        TransitionItem(hostForm.MenuBar.Edit.InsertPicture, state)

                    Case ButtonFeature.PictureProperties
                        TransitionItem(hostForm.MenuBar.Edit.PictureProperties, state)

                        ' Scan menu
                    Case ButtonFeature.RescanPage
                        TransitionItem(hostForm.MenuBar.Scan.RescanPage, state)
                        hostForm.LeftToolbars.ForEach(Sub(toolbar) TransitionItem(toolbar.GetImageButton(ToolbarButtonType.Rescan), state))

                    Case ButtonFeature.PreviewScan
                        TransitionItem(hostForm.MenuBar.Scan.Preview, state)
                        hostForm.LeftToolbars.ForEach(Sub(toolbar) TransitionItem(toolbar.GetImageButton(ToolbarButtonType.Preview), state))

                    Case ButtonFeature.RerecognizePage
                        TransitionItem(hostForm.MenuBar.Scan.ReRecognizePage, state)
                        hostForm.LeftToolbars.ForEach(Sub(toolbar) TransitionItem(toolbar.GetImageButton(ToolbarButtonType.ReRecognizePage), state))

                    Case ButtonFeature.ZoneEdit
                        TransitionItem(hostForm.MenuBar.Scan.ZoneEditor, state)
                        TransitionItem(hostForm.TopScanToolbar.ZoneEditorButton, state)
                        hostForm.LeftToolbars.ForEach(Sub(toolbar) TransitionItem(toolbar.GetImageButton(ToolbarButtonType.ZoneEditor), state))

                    Case ButtonFeature.InsertScannedPage
                        TransitionItem(hostForm.MenuBar.Scan.InsertPage, state)
                        hostForm.LeftToolbars.ForEach(Sub(toolbar) TransitionItem(toolbar.GetImageButton(ToolbarButtonType.InsertPage), state))

                    Case ButtonFeature.HeaderFooterEditor
                        TransitionItem(hostForm.MenuBar.Scan.HeaderFooterEditor, state)
                        TransitionItem(hostForm.TopScanToolbar.HeaderFooterButton, state)
                        hostForm.LeftToolbars.ForEach(Sub(toolbar) TransitionItem(toolbar.GetImageButton(ToolbarButtonType.HdrFtrEdit), state))

                    Case ButtonFeature.DeletePage
                        TransitionItem(hostForm.MenuBar.Scan.DeletePage, state)
                        hostForm.LeftToolbars.ForEach(Sub(toolbar) TransitionItem(toolbar.GetImageButton(ToolbarButtonType.DeletePage), state))

                    Case ButtonFeature.InsertImage
                        TransitionItem(hostForm.MenuBar.Scan.InsertImage, state)
                        hostForm.LeftToolbars.ForEach(Sub(toolbar) TransitionItem(toolbar.GetImageButton(ToolbarButtonType.InsertImage), state))

                    Case ButtonFeature.FindText
                        TransitionItem(hostForm.MenuBar.Edit.Find.TextItem, state)

                    Case ButtonFeature.FindObject
                        TransitionItem(hostForm.MenuBar.Edit.Find.Object, state)

                    ' View
                    Case ButtonFeature.RememberPageView
                        TransitionItem(hostForm.MenuBar.View.PageView.Remember, state)

                    Case ButtonFeature.ForgetPageView
                        TransitionItem(hostForm.MenuBar.View.PageView.Forget, state)

                    Case ButtonFeature.MoveExistingPage
                        TransitionItem(hostForm.MenuBar.Edit.MoveExistingPage, state)

                    Case ButtonFeature.SpellCheck
                        TransitionItem(hostForm.MenuBar.Tools.SpellCheck, state)
                        hostForm.LeftToolbars.ForEach(Sub(toolbar) TransitionItem(toolbar.GetImageButton(ToolbarButtonType.SpellCheck), state))

                    Case ButtonFeature.RankedSpelling
                        TransitionItem(hostForm.MenuBar.Tools.RankedSpelling, state)

                    Case ButtonFeature.WordPrediction
                        TransitionItem(hostForm.MenuBar.Tools.WordPrediction, state)
                        hostForm.LeftToolbars.ForEach(Sub(toolbar) TransitionItem(toolbar.GetImageButton(ToolbarButtonType.WordPrediction), state))

                    ' View
                    Case ButtonFeature.ThumbnailView
                        TransitionItem(hostForm.MenuBar.View.Thumbnails.ThumbnailView, state)
                        hostForm.TopToolbars.ForEach(Sub(toolbar) TransitionItem(toolbar.ThumbnailsButton, state))

                    Case ButtonFeature.NewDraft
                        TransitionItem(hostForm.MenuBar.File.New.Draft, state)
                        TransitionItem(hostForm.MenuBar.Write.New.Draft, state)

                        TransitionItem(hostForm.StartScreen.LeftPanel.NewDraftButton, state)
                        hostForm.LeftToolbars.ForEach(Sub(toolbar)
                                                          ' Tested before the cast because Flyout is used
                                                          ' next; Return inside the lambda only moves on to
                                                          ' the next toolbar.
                                                          If toolbar.GetImageButton(ToolbarButtonType.NewDraft) Is Nothing Then Return
                                                          Dim newButton = CType(toolbar.GetImageButton(ToolbarButtonType.NewDraft), ToolbarNewButton)
                                                          TransitionItem(newButton, state)
                                                          TransitionItem(newButton.Flyout.DraftButton, state)
                                                          newButton.Flyout.PerformLayout()
                                                      End Sub)

                    Case ButtonFeature.TipOfTheDay
                        ' Help
                        TransitionItem(hostForm.MenuBar.Help.NextTipOfTheDay, state)
                        TransitionItem(hostForm.MenuBar.Help.PreviousTipOfTheDay, state)

                    Case ButtonFeature.Open
                        TransitionItem(hostForm.StartScreen.LeftPanel.OpenExistingDocumentsButton, state)
                        hostForm.LeftToolbars.ForEach(Sub(toolbar)
                                                          If toolbar.GetImageButton(ToolbarButtonType.Open) Is Nothing Then Return
                                                          Dim openButton = CType(toolbar.GetImageButton(ToolbarButtonType.Open), ToolbarOpenButton)
                                                          TransitionItem(openButton, state)
                                                          TransitionItem(openButton.Flyout.FileSystemButton, state)
                                                          openButton.Flyout.PerformLayout()
                                                      End Sub)

                    Case ButtonFeature.OpenFromComputer
                        TransitionItem(hostForm.MenuBar.File.Open, state)
                        ' The start screen's open flyout changes its button through its own
                        ' HandleStateChange and is laid out again afterwards.
                        hostForm.StartScreen.LeftPanel.OpenExistingDocumentsFlyout.HandleStateChange(hostForm.StartScreen.LeftPanel.OpenFromFileSystemButton, state)
                        hostForm.StartScreen.LeftPanel.OpenExistingDocumentsFlyout.PerformLayout()
                        hostForm.LeftToolbars.ForEach(Sub(toolbar)
                                                          ' A toolbar can have the Open button with its
                                                          ' flyout, a separate OpenFromComputer button, both
                                                          ' or neither; each is tested on its own.
                                                          If toolbar.GetImageButton(ToolbarButtonType.Open) IsNot Nothing Then
                                                              Dim openButton = CType(toolbar.GetImageButton(ToolbarButtonType.Open), ToolbarOpenButton)
                                                              TransitionItem(openButton.Flyout.FileSystemButton, state)
                                                              openButton.Flyout.PerformLayout()
                                                          End If

                                                          If toolbar.GetImageButton(ToolbarButtonType.OpenFromComputer) IsNot Nothing Then
                                                              TransitionItem(toolbar.GetImageButton(ToolbarButtonType.OpenFromComputer), state)
                                                          End If
                                                      End Sub)

                    Case ButtonFeature.OpenFromLibrary
                        TransitionItem(hostForm.MenuBar.File.OpenFromLibrary, state)
                        hostForm.StartScreen.LeftPanel.OpenExistingDocumentsFlyout.HandleStateChange(hostForm.StartScreen.LeftPanel.OpenFromLibraryButton, state)
                        hostForm.StartScreen.LeftPanel.OpenExistingDocumentsFlyout.PerformLayout()
                        hostForm.LeftToolbars.ForEach(Sub(toolbar)
                                                          If toolbar.GetImageButton(ToolbarButtonType.Open) IsNot Nothing Then
                                                              Dim openButton = CType(toolbar.GetImageButton(ToolbarButtonType.Open), ToolbarOpenButton)
                                                              TransitionItem(openButton.Flyout.LibraryButton, state)
                                                              openButton.Flyout.PerformLayout()
                                                          End If

                                                          If toolbar.GetImageButton(ToolbarButtonType.OpenFromLibrary) IsNot Nothing Then
                                                              TransitionItem(toolbar.GetImageButton(ToolbarButtonType.OpenFromLibrary), state)
                                                          End If
                                                      End Sub)

                    Case ButtonFeature.OpenColumnNotes
                        TransitionItem(hostForm.MenuBar.Tools.ColumnNotes.OpenColumnNotes, state)
                        hostForm.LeftToolbars.ForEach(Sub(toolbar) TransitionItem(toolbar.GetImageButton(ToolbarButtonType.ColumnNotes), state))

                    Case ButtonFeature.SaveToLibrary
                        TransitionItem(hostForm.MenuBar.File.SaveToLibrary, state)
                        hostForm.TopToolbars.ForEach(Sub(toolbar) TransitionItem(toolbar.SaveMenu.SaveToLibrary, state))

                    Case ButtonFeature.FileMenuLibraryItemsSeparator
                        TransitionItem(hostForm.MenuBar.File.LibraryMenuItemsSeparator, state)

                    Case ButtonFeature.ExtractAnnotations
                        TransitionItem(hostForm.MenuBar.File.Extract.ExtractNotesAndHighlights, state)
                        hostForm.LeftToolbars.ForEach(Sub(toolbar) TransitionItem(toolbar.GetImageButton(ToolbarButtonType.ExtractNotes), state))

                    Case ButtonFeature.BrainstormView
                        ' Write button selector is active
                        TransitionItem(hostForm.MenuBar.Write.Brainstorm, state)
                        TransitionItem(hostForm.TopWriteToolbar.BrainstormButton, state)

                    Case ButtonFeature.OutlineView
                        ' Write button selector is active
                        TransitionItem(hostForm.MenuBar.Write.Outline, state)
                        TransitionItem(hostForm.TopWriteToolbar.OutlineButton, state)

                    Case ButtonFeature.DraftView
                        ' Write button selector is active
                        TransitionItem(hostForm.MenuBar.Write.Draft, state)
                        TransitionItem(hostForm.TopWriteToolbar.DraftButton, state)

                    Case ButtonFeature.SplitScreenView
                        ' Write button selector is active
                        TransitionItem(hostForm.MenuBar.Write.SplitScreen, state)
                        TransitionItem(hostForm.TopWriteToolbar.SplitscreenButton, state)

                    Case ButtonFeature.ReviewView
                        ' Read button selector is active 
                        TransitionItem(hostForm.MenuBar.Write.Review, state)
                        hostForm.LeftToolbars.ForEach(Sub(toolbar) TransitionItem(toolbar.GetImageButton(ToolbarButtonType.ReviewWriting), state))

                    Case ButtonFeature.ReadModeContinuous
                        ' Read mode
                        TransitionItem(hostForm.MenuBar.Read.ReadMode.Continuous, state)
                        TransitionItem(hostForm.Ribbon.Menu.AudioOptions.Continuous, state)

                    Case ButtonFeature.ReadModeSelfPaced
                        TransitionItem(hostForm.MenuBar.Read.ReadMode.SelfPaced, state)
                        TransitionItem(hostForm.Ribbon.Menu.AudioOptions.SelfPaced, state)

                    Case ButtonFeature.ReadModeWordByWord
                        TransitionItem(hostForm.MenuBar.Read.ReadMode.WordByWord, state)
                        TransitionItem(hostForm.Ribbon.Menu.AudioOptions.WordByWord, state)

                    Case ButtonFeature.ReadUnitWord
                        ' Default is Read Unit highlight
                        TransitionItem(hostForm.MenuBar.Read.ReadUnit.Word, state)
                        TransitionItem(hostForm.Ribbon.Menu.AudioOptions.Word, state)

                    Case ButtonFeature.ReadUnitPhrase
                        TransitionItem(hostForm.MenuBar.Read.ReadUnit.Phrase, state)
                        TransitionItem(hostForm.Ribbon.Menu.AudioOptions.Phrase, state)

                    Case ButtonFeature.ReadUnitLine
                        TransitionItem(hostForm.MenuBar.Read.ReadUnit.Line, state)
                        TransitionItem(hostForm.Ribbon.Menu.AudioOptions.Line, state)

                    Case ButtonFeature.ReadUnitSentence
                        TransitionItem(hostForm.MenuBar.Read.ReadUnit.Sentence, state)
                        TransitionItem(hostForm.Ribbon.Menu.AudioOptions.Sentence, state)

                    Case ButtonFeature.ReadUnitParagraph
                        TransitionItem(hostForm.MenuBar.Read.ReadUnit.Paragraph, state)
                        TransitionItem(hostForm.Ribbon.Menu.AudioOptions.Paragraph, state)

                    Case ButtonFeature.ReadUnitHeading
                        TransitionItem(hostForm.MenuBar.Read.ReadUnit.Heading, state)
                        TransitionItem(hostForm.Ribbon.Menu.AudioOptions.Heading, state)

                    Case ButtonFeature.ReadUnitHighlight
                        TransitionItem(hostForm.MenuBar.Read.ReadUnit.Highlight, state)
                        TransitionItem(hostForm.Ribbon.Menu.AudioOptions.Highlight, state)

                    Case ButtonFeature.MagnifySpokenWord
                        TransitionItem(hostForm.MenuBar.View.MagnifySpokenWord, state)

                    Case ButtonFeature.FloatingWordLists
                        ' Lists
                        TransitionItem(hostForm.MenuBar.Tools.FloatingWordLists, state)
                        hostForm.LeftToolbars.ForEach(Sub(toolbar) TransitionItem(toolbar.GetImageButton(ToolbarButtonType.WordLists), state))


                    Case ButtonFeature.NoteSnippets
                        TransitionItem(hostForm.MenuBar.Tools.NoteSnippets, state)
                        hostForm.LeftToolbars.ForEach(Sub(toolbar) TransitionItem(toolbar.GetImageButton(ToolbarButtonType.NoteSnippets), state))

                    Case ButtonFeature.ReadBack
                        ' Rewind
                        TransitionItem(hostForm.MenuBar.Read.Back, state)
                        TransitionItem(hostForm.Ribbon.RewindButton, state)

                    Case ButtonFeature.ReadForward
                        ' Fast Forward
                        TransitionItem(hostForm.MenuBar.Read.Forward, state)
                        TransitionItem(hostForm.Ribbon.FastForwardButton, state)

                        ' Column Notes Menu
                    Case ButtonFeature.ColumnNotes
                        TransitionItem(hostForm.MenuBar.Tools.ColumnNotes, state)

                    Case ButtonFeature.NewColumnNotesFile
                        TransitionItem(hostForm.MenuBar.File.New.ColumnNotesFile, state)

                    Case ButtonFeature.NewColumnNotes
                        TransitionItem(hostForm.MenuBar.Tools.ColumnNotes.NewColumnNotes, state)

                    Case ButtonFeature.SaveColumnNotes
                        TransitionItem(hostForm.MenuBar.Tools.ColumnNotes.SaveColumnNotes, state)

                    Case ButtonFeature.SaveColumnNotesAs
                        TransitionItem(hostForm.MenuBar.Tools.ColumnNotes.SaveColumnNotesAs, state)

                    Case ButtonFeature.SaveColumnNoteToUL
                        TransitionItem(hostForm.MenuBar.Tools.ColumnNotes.SaveColumnNoteToUL, state)

                    Case ButtonFeature.SaveColumnNoteToGoogleDrive
                        TransitionItem(hostForm.MenuBar.Tools.ColumnNotes.SaveColumnNoteToGoogleDrive, state)

                    Case ButtonFeature.CloseColumnNotes
                        TransitionItem(hostForm.MenuBar.Tools.ColumnNotes.CloseColumnNotes, state)

                    Case ButtonFeature.JoinColumnNotes
                        TransitionItem(hostForm.MenuBar.Tools.ColumnNotes.JoinColumnNotes, state)

                    Case ButtonFeature.ExtractHighlightsToColumnNotes
                        TransitionItem(hostForm.MenuBar.File.Extract.ExtractHighlightsToColumnNotes, state)
                        hostForm.LeftToolbars.ForEach(Sub(toolbar) TransitionItem(toolbar.GetImageButton(ToolbarButtonType.ExtractHL2ColNotes), state))

                    Case ButtonFeature.ExtractColumnNotesToOutline
                        TransitionItem(hostForm.MenuBar.File.Extract.ExtractColumnNotesToOutline, state)

                    Case ButtonFeature.ExtractHighlightsToVocabularyStudyGuide
                        TransitionItem(hostForm.MenuBar.File.Extract.ExtractHighlightsToVocabularyStudyGuide, state)

                    Case ButtonFeature.ExtractText
                        TransitionItem(hostForm.MenuBar.File.Extract.ExtractText, state)

                    Case ButtonFeature.JoinFiles
                        TransitionItem(hostForm.MenuBar.File.Join, state)

                    Case ButtonFeature.HowToVideos
                        TransitionItem(hostForm.MenuBar.Help.HowToVideos, state)

                    Case ButtonFeature.Find
                        TransitionItem(hostForm.MenuBar.Edit.Find, state)

                    Case ButtonFeature.Options
                        TransitionItem(hostForm.MenuBar.Tools.Options, state)

                    Case ButtonFeature.ConfigureLibrary
                        TransitionItem(hostForm.MenuBar.File.ConfigureLibrary, state)

                    Case ButtonFeature.ScannedPageSize
                        TransitionItem(hostForm.MenuBar.Scan.ScannerSetupDropDown.ScannedPageSize, state)
                        TransitionItem(hostForm.TopScanToolbar.ScannerSetupMenu.ScannedPageSize, state)

                    Case ButtonFeature.ScanOptimization
                        TransitionItem(hostForm.MenuBar.Scan.ScannerSetupDropDown.ScannerOptimization, state)
                        TransitionItem(hostForm.TopScanToolbar.ScannerSetupMenu.ScannerOptimization, state)

                    Case ButtonFeature.SelectScanner
                        TransitionItem(hostForm.MenuBar.Scan.ScannerSetupDropDown.SelectScanner, state)
                        TransitionItem(hostForm.TopScanToolbar.ScannerSetupMenu.SelectScanner, state)

                    ' Accepted with no control to change.
                    Case ButtonFeature.ProductRegistration

                    Case ButtonFeature.NewImageFile
                        TransitionItem(hostForm.MenuBar.File.New.ImageFile, state)

                    Case ButtonFeature.Close
                        TransitionItem(hostForm.MenuBar.File.Close, state)

                    Case ButtonFeature.Print
                        TransitionItem(hostForm.MenuBar.File.Print, state)
                        TransitionItem(hostForm.TopReadToolbar.PrintButton, state)
                        TransitionItem(hostForm.TopWriteToolbar.PrintButton, state)

                    Case ButtonFeature.CreateAudioFile
                        TransitionItem(hostForm.MenuBar.File.AudioFiles.CreateAudioFile, state)


                    Case ButtonFeature.SelectAll
                        TransitionItem(hostForm.MenuBar.Edit.SelectAll, state)

                    Case ButtonFeature.FitToTextWidth
                        ' View > Fit To
                        TransitionItem(hostForm.MenuBar.View.FitTo.TextWidth, state)

                    Case ButtonFeature.FitToTextHeight
                        TransitionItem(hostForm.MenuBar.View.FitTo.TextHeight, state)

                    Case ButtonFeature.FitToWidth
                        TransitionItem(hostForm.MenuBar.View.FitTo.WidthItem, state)

                    Case ButtonFeature.FitToHeight
                        TransitionItem(hostForm.MenuBar.View.FitTo.HeightItem, state)

                    Case ButtonFeature.FitToPage
                        TransitionItem(hostForm.MenuBar.View.FitTo.Page, state)

                    Case ButtonFeature.ZoomIn
                        ' View > Zoom
                        TransitionItem(hostForm.MenuBar.View.Zoom.In10, state)
                        hostForm.TopToolbars.ForEach(Sub(toolbar) TransitionItem(toolbar.ZoomInButton, state))

                    Case ButtonFeature.ZoomOut
                        TransitionItem(hostForm.MenuBar.View.Zoom.Out10, state)
                        hostForm.TopToolbars.ForEach(Sub(toolbar) TransitionItem(toolbar.ZoomOutButton, state))

                    Case ButtonFeature.Zoom100
                        TransitionItem(hostForm.MenuBar.View.Zoom.To100, state)

                    Case ButtonFeature.ZoomMyZoom
                        TransitionItem(hostForm.MenuBar.View.Zoom.ToMyZoom, state)

                    Case ButtonFeature.FileProperties
                        TransitionItem(hostForm.MenuBar.File.Properties, state)

                    Case ButtonFeature.ShowNotes
                        ' View > Annotations
                        TransitionItem(hostForm.MenuBar.View.Annotations.ShowNotes, state)

                    Case ButtonFeature.ShowVoiceNotes
                        TransitionItem(hostForm.MenuBar.View.Annotations.ShowVoiceNotes, state)

                    Case ButtonFeature.ShowHighlights
                        TransitionItem(hostForm.MenuBar.View.Annotations.ShowHighlighting, state)

                    Case ButtonFeature.ShowCircles
                        TransitionItem(hostForm.MenuBar.View.Annotations.ShowCircles, state)

                    Case ButtonFeature.ShowCrossOut
                        TransitionItem(hostForm.MenuBar.View.Annotations.ShowCrossOut, state)

                    Case ButtonFeature.ShowBookmarks
                        TransitionItem(hostForm.MenuBar.View.Annotations.ShowBookmarks, state)

                    Case ButtonFeature.GetDefinition
                        TransitionItem(hostForm.MenuBar.Reference.SelectedWord.Definition, state)
                        hostForm.LeftToolbars.ForEach(Sub(toolbar) TransitionItem(toolbar.GetImageButton(ToolbarButtonType.DefineWord), state))

                    Case ButtonFeature.GetPicture
                        TransitionItem(hostForm.MenuBar.Reference.SelectedWord.Picture, state)
                        hostForm.LeftToolbars.ForEach(Sub(toolbar) TransitionItem(toolbar.GetImageButton(ToolbarButtonType.GetPicture), state))

                    Case ButtonFeature.GetSynonyms
                        TransitionItem(hostForm.MenuBar.Reference.SelectedWord.Synonyms, state)
                        hostForm.LeftToolbars.ForEach(Sub(toolbar) TransitionItem(toolbar.GetImageButton(ToolbarButtonType.GetSynonyms), state))

                    Case ButtonFeature.GetSyllables
                        TransitionItem(hostForm.MenuBar.Reference.SelectedWord.Syllables, state)
                        hostForm.LeftToolbars.ForEach(Sub(toolbar) TransitionItem(toolbar.GetImageButton(ToolbarButtonType.GetSyllables), state))

                    Case ButtonFeature.NextPage
                        ' Page buttons change on all four top toolbars together with the View
                        ' menu's page item.
                        hostForm.TopToolbars.ForEach(Sub(toolbar) TransitionItem(toolbar.NextPageButton, state))
                        TransitionItem(hostForm.MenuBar.View.Page.Next, state)

                    Case ButtonFeature.PreviousPage
                        hostForm.TopToolbars.ForEach(Sub(toolbar) TransitionItem(toolbar.PreviousPageButton, state))
                        TransitionItem(hostForm.MenuBar.View.Page.Previous, state)

                    Case ButtonFeature.SpellWord
                        TransitionItem(hostForm.MenuBar.Reference.SpellWord, state)
                        hostForm.LeftToolbars.ForEach(Sub(toolbar) TransitionItem(toolbar.GetImageButton(ToolbarButtonType.SpellWord), state))

                        ' Notes
                    Case ButtonFeature.Footnote
                        TransitionItem(hostForm.MenuBar.Tools.Note.AddFootnote, state)
                        hostForm.LeftToolbars.ForEach(Sub(toolbar) TransitionItem(toolbar.GetImageButton(ToolbarButtonType.AddFootNote), state))

                    Case ButtonFeature.BubbleNote
                        TransitionItem(hostForm.MenuBar.Tools.Note.AddBubbleNote, state)
                        hostForm.LeftToolbars.ForEach(Sub(toolbar) TransitionItem(toolbar.GetImageButton(ToolbarButtonType.BubbleNote), state))

                    Case ButtonFeature.EditBubbleNote
                        TransitionItem(hostForm.MenuBar.Tools.Note.EditBubbleNote, state)

                    Case ButtonFeature.FillInTheBlanks
                        TransitionItem(hostForm.MenuBar.Tools.FillInTheBlanks, state)
                        hostForm.LeftToolbars.ForEach(Sub(toolbar) TransitionItem(toolbar.GetImageButton(ToolbarButtonType.FillInBlanks), state))

                    Case ButtonFeature.CloseFootnote
                        TransitionItem(hostForm.MenuBar.Tools.Note.CloseFootnote, state)
                        hostForm.LeftToolbars.ForEach(Sub(toolbar) TransitionItem(toolbar.GetImageButton(ToolbarButtonType.CloseFootNote), state))

                    Case ButtonFeature.DeleteNote
                        TransitionItem(hostForm.MenuBar.Tools.Note.DeleteNote, state)
                        hostForm.LeftToolbars.ForEach(Sub(toolbar) TransitionItem(toolbar.GetImageButton(ToolbarButtonType.DeleteNote), state))

                    Case ButtonFeature.OpenWithEditor
                        TransitionItem(hostForm.MenuBar.File.OpenWithEditor, state)

                    Case ButtonFeature.Pronunciations
                        TransitionItem(hostForm.MenuBar.Tools.Pronunciations, state)

                    Case ButtonFeature.Bookmarks
                        TransitionItem(hostForm.MenuBar.Tools.Bookmarks, state)
                        ' Bookmarks are a fixed button on every top toolbar, not a left toolbar
                        ' image button.
                        hostForm.TopToolbars.ForEach(Sub(toolbar) TransitionItem(toolbar.BookmarkButton, state))

                    Case ButtonFeature.AddEditHyperlink
                        TransitionItem(hostForm.MenuBar.Tools.AddEditHyperlink, state)
                        hostForm.LeftToolbars.ForEach(Sub(toolbar) TransitionItem(toolbar.GetImageButton(ToolbarButtonType.HyperLink), state))

                    Case ButtonFeature.SpeechToText
                        TransitionItem(hostForm.MenuBar.Tools.SpeechToText, state)
                        hostForm.LeftToolbars.ForEach(Sub(toolbar)
                                                          If toolbar.GetImageButton(ToolbarButtonType.SpeechToText) IsNot Nothing Then
                                                              TransitionItem(toolbar.GetImageButton(ToolbarButtonType.SpeechToText), state)
                                                          End If
                                                      End Sub)

                    Case ButtonFeature.NewBrainstorm
                        TransitionItem(hostForm.MenuBar.File.New.Brainstorm, state)
                        TransitionItem(hostForm.MenuBar.Write.New.Brainstorm, state)
                        TransitionItem(hostForm.StartScreen.LeftPanel.NewBrainstormButton, state)
                        hostForm.LeftToolbars.ForEach(Sub(toolbar)
                                                          If toolbar.GetImageButton(ToolbarButtonType.NewDraft) Is Nothing Then Return
                                                          Dim newButton = CType(toolbar.GetImageButton(ToolbarButtonType.NewDraft), ToolbarNewButton)
                                                          TransitionItem(newButton.Flyout.BrainstormButton, state)
                                                          newButton.Flyout.PerformLayout()
                                                      End Sub)

                    Case ButtonFeature.NewOutline
                        TransitionItem(hostForm.MenuBar.File.New.Outline, state)
                        TransitionItem(hostForm.MenuBar.Write.New.Outline, state)
                        TransitionItem(hostForm.StartScreen.LeftPanel.NewOutlineButton, state)
                        hostForm.LeftToolbars.ForEach(Sub(toolbar)
                                                          If toolbar.GetImageButton(ToolbarButtonType.NewDraft) Is Nothing Then Return
                                                          Dim newButton = CType(toolbar.GetImageButton(ToolbarButtonType.NewDraft), ToolbarNewButton)
                                                          TransitionItem(newButton.Flyout.OutlineButton, state)
                                                          newButton.Flyout.PerformLayout()
                                                      End Sub)


                    ' Accepted with no control to change.
                    Case ButtonFeature.StartWriting

                    Case ButtonFeature.EditCopy
                        TransitionItem(hostForm.MenuBar.Edit.Copy, state)
                        ' Copy, cut and paste each pair the Edit menu item with its right-button
                        ' popup item.
                        TransitionItem(mnuCopyPopup, state)

                    Case ButtonFeature.EditCut
                        TransitionItem(hostForm.MenuBar.Edit.Cut, state)
                        TransitionItem(mnuCutPopup, state)

                    Case ButtonFeature.EditPaste
                        TransitionItem(hostForm.MenuBar.Edit.Paste, state)
                        TransitionItem(mnuPastePopup, state)
                    Case ButtonFeature.ScanDoubleSided
                        TransitionItem(hostForm.MenuBar.Scan.DoubleSided, state)
                        hostForm.LeftToolbars.ForEach(Sub(toolbar) TransitionItem(toolbar.GetImageButton(ToolbarButtonType.DoubleSided), state))
                    Case ButtonFeature.GoToPage
                        TransitionItem(hostForm.MenuBar.View.Page.GoTo, state)
                    Case ButtonFeature.SetPageNumber
                        TransitionItem(hostForm.MenuBar.View.Page.SetNumber, state)
                    Case ButtonFeature.PageThumbnail
                        TransitionItem(hostForm.MenuBar.View.Thumbnails.PageThumbnail, state)
                    Case ButtonFeature.ImageFill
                        TransitionItem(hostForm.MenuBar.Scan.ImageFill, state)
                    Case ButtonFeature.ImageFillBlackAndWhite
                        ' Black, white and the colour picker move together under one feature.
                        TransitionItem(hostForm.MenuBar.Scan.ImageFill.Black, state)
                        TransitionItem(hostForm.MenuBar.Scan.ImageFill.White, state)
                        TransitionItem(hostForm.MenuBar.Scan.ImageFill.ColorPicker, state)
                    Case ButtonFeature.ImageFillColor
                        ' The fourteen colour fills move together under one feature.
                        TransitionItem(hostForm.MenuBar.Scan.ImageFill.DarkBlue, state)
                        TransitionItem(hostForm.MenuBar.Scan.ImageFill.DarkGreen, state)
                        TransitionItem(hostForm.MenuBar.Scan.ImageFill.Teal, state)
                        TransitionItem(hostForm.MenuBar.Scan.ImageFill.DarkRed, state)
                        TransitionItem(hostForm.MenuBar.Scan.ImageFill.DarkPurple, state)
                        TransitionItem(hostForm.MenuBar.Scan.ImageFill.DarkYellow, state)
                        TransitionItem(hostForm.MenuBar.Scan.ImageFill.Gray, state)
                        TransitionItem(hostForm.MenuBar.Scan.ImageFill.DarkGray, state)
                        TransitionItem(hostForm.MenuBar.Scan.ImageFill.Blue, state)
                        TransitionItem(hostForm.MenuBar.Scan.ImageFill.Green, state)
                        TransitionItem(hostForm.MenuBar.Scan.ImageFill.LightBlue, state)
                        TransitionItem(hostForm.MenuBar.Scan.ImageFill.Red, state)
                        TransitionItem(hostForm.MenuBar.Scan.ImageFill.Pink, state)
                        TransitionItem(hostForm.MenuBar.Scan.ImageFill.Yellow, state)
                    Case ButtonFeature.Scan
                        TransitionItem(hostForm.MenuBar.Scan, state)
                    Case ButtonFeature.SuspendRecognition
                        ' The recognition suspend state shows on the status strip's cancel/resume
                        ' button.
                        TransitionItem(hostForm.StatusStrip.CancelResumeButton, state)

                        ' Google Drive

                    Case ButtonFeature.OpenFromGoogleDrive
                        TransitionItem(hostForm.MenuBar.File.OpenFromGoogleDrive, state)
                        hostForm.StartScreen.LeftPanel.OpenExistingDocumentsFlyout.HandleStateChange(hostForm.StartScreen.LeftPanel.OpenFromGoogleDriveButton, state)
                        hostForm.StartScreen.LeftPanel.OpenExistingDocumentsFlyout.PerformLayout()
                        hostForm.LeftToolbars.ForEach(Sub(toolbar)
                                                          If toolbar.GetImageButton(ToolbarButtonType.Open) IsNot Nothing Then
                                                              Dim openButton = CType(toolbar.GetImageButton(ToolbarButtonType.Open), ToolbarOpenButton)
                                                              TransitionItem(openButton.Flyout.GoogleDriveButton, state)
                                                              openButton.Flyout.PerformLayout()
                                                          End If

                                                          If toolbar.GetImageButton(ToolbarButtonType.OpenFromGoogleDrive) IsNot Nothing Then
                                                              TransitionItem(toolbar.GetImageButton(ToolbarButtonType.OpenFromGoogleDrive), state)
                                                          End If
                                                      End Sub)

                    Case ButtonFeature.CopyToGoogleDrive
                        TransitionItem(hostForm.MenuBar.File.CopyToGoogleDrive, state)
                        ' The copy entry lives in each top toolbar's save menu, beside the File
                        ' menu item.
                        hostForm.TopToolbars.ForEach(Sub(toolbar) TransitionItem(toolbar.SaveMenu.SaveCopyToGoogleDrive, state))

                    Case ButtonFeature.LogoutOfGoogleDrive
                        TransitionItem(hostForm.MenuBar.File.LogOutOfGoogleDrive, state)

                    Case ButtonFeature.FileMenuGoogleDriveItemsSeparator
                        TransitionItem(hostForm.MenuBar.File.GoogleDriveMenuItemsSeparator, state)

                        ' Bibliography Notes

                    Case ButtonFeature.BibliographyNotes
                        TransitionItem(hostForm.MenuBar.Tools.BibliographyNotes, state)

                    Case ButtonFeature.NewBibliographyNotes
                        TransitionItem(hostForm.MenuBar.File.New.BibliographyNotesFile, state)
                        TransitionItem(hostForm.MenuBar.Tools.BibliographyNotes.NewBibliographyNotes, state)
                        TransitionItem(hostForm.TopWriteToolbar.NewBibliographyButton, state)
                    Case ButtonFeature.OpenBibliographyNotes
                        TransitionItem(hostForm.MenuBar.Tools.BibliographyNotes.OpenBibliographyNotes, state)

                    Case ButtonFeature.CloseBibliographyNotes
                        TransitionItem(hostForm.MenuBar.Tools.BibliographyNotes.CloseBibliographyNotes, state)

                    Case ButtonFeature.SaveBibliographyNotes
                        TransitionItem(hostForm.MenuBar.Tools.BibliographyNotes.SaveBibliographyNotes, state)

                    Case ButtonFeature.SaveBibliographyNotesAs
                        TransitionItem(hostForm.MenuBar.Tools.BibliographyNotes.SaveBibliographyNotesAs, state)

                    Case ButtonFeature.GenerateBibliography
                        TransitionItem(hostForm.MenuBar.Tools.BibliographyNotes.GenerateBibliography, state)

                        ' Toolbar toggling

                    Case ButtonFeature.ToggleLeftToolbar
                        TransitionItem(hostForm.MenuBar.View.ToggleLeftToolbar, state)

                    Case ButtonFeature.ToggleTopToolbar
                        TransitionItem(hostForm.MenuBar.View.ToggleTopToolbar, state)

                    Case ButtonFeature.ToggleTopRibbon
                        TransitionItem(hostForm.MenuBar.View.ToggleTopRibbon, state)

                    Case ButtonFeature.TagLanguage
                        ' Features that exist only as left toolbar buttons change nothing else.
                        hostForm.LeftToolbars.ForEach(Sub(toolbar) TransitionItem(toolbar.GetImageButton(ToolbarButtonType.TagLanguage), state))

                    Case ButtonFeature.NoteOptions
                        hostForm.LeftToolbars.ForEach(Sub(toolbar) TransitionItem(toolbar.GetImageButton(ToolbarButtonType.NoteOptions), state))

                    Case ButtonFeature.LaunchTalkingCalculator
                        hostForm.LeftToolbars.ForEach(Sub(toolbar) TransitionItem(toolbar.GetImageButton(ToolbarButtonType.TalkingCalculator), state))

                    Case ButtonFeature.ChangeFocusGroup
                        ' Do nothing
                    Case ButtonFeature.ShowFindBar
                        ' Do nothing
                    Case ButtonFeature.IncreaseFontSizeOnePoint
                        ' Do nothing
                    Case ButtonFeature.DecreaseFontSizeOnePoint
                        ' Do nothing
                    Case ButtonFeature.SuperscriptSelectedText
                        ' Do nothing
                    Case ButtonFeature.SubscriptSelectedText
                        ' Do nothing
                    Case ButtonFeature.SwitchToNextDocument
                        ' Do nothing
                    Case ButtonFeature.SwitchToNextDocumentAlternative
                        ' Do nothing
                    Case ButtonFeature.ShowHelpPage
                        ' Do nothing
                    Case ButtonFeature.ReadFastForward
                        ' Do nothing
                    Case ButtonFeature.ReadRewind
                        ' Do nothing
                    Case ButtonFeature.StartReadingAlternative
                        ' Do nothing
                    Case ButtonFeature.ButtonFeatureNotFound
                        ' Do nothing
                    ' The older window's menus, hot keys and right-button items; this form has no
                    ' control for them.
                    Case ButtonFeature.ImportFile, ButtonFeature.ExportFile, ButtonFeature.OpenWith,
                         ButtonFeature.OpenWithPDF2KES, ButtonFeature.OpenWithTagKES,
                         ButtonFeature.SwitchUILanguage, ButtonFeature.ExternalSupport,
                         ButtonFeature.SupportBrivodor, ButtonFeature.SupportSelvovex,
                         ButtonFeature.SupportSensotec, ButtonFeature.SupportLexima,
                         ButtonFeature.ReadBackward, ButtonFeature.ToggleSpeechPaused,
                         ButtonFeature.SetFullPage, ButtonFeature.SetDocumentView,
                         ButtonFeature.SetParagraph, ButtonFeature.DictateText,
                         ButtonFeature.SetSentence, ButtonFeature.ToggleLineIndicatorColor,
                         ButtonFeature.TranslateAloud, ButtonFeature.SetWord,
                         ButtonFeature.ColorizeTabWord, ButtonFeature.ColorizeMouseWord,
                         ButtonFeature.ReadTypingEcho, ButtonFeature.ToggleMouseEcho,
                         ButtonFeature.BackForwardEcho, ButtonFeature.ToggleTypingEcho,
                         ButtonFeature.ReadNote, ButtonFeature.EditNote,
                         ButtonFeature.InsertWriteRecord, ButtonFeature.ShowInstantHelpWindow,
                         ButtonFeature.SearchReplace, ButtonFeature.CopyText, ButtonFeature.CutText,
                         ButtonFeature.PasteText, ButtonFeature.SelectAllText,
                         ButtonFeature.ChangeDocumentView, ButtonFeature.ToggleWordHighlight,
                         ButtonFeature.NewFile, ButtonFeature.OpenFile, ButtonFeature.SaveFile,
                         ButtonFeature.PrintFile, ButtonFeature.CloseFile, ButtonFeature.InsertTab,
                         ButtonFeature.ShowHelpPage2, ButtonFeature.ShowUndoOptions,
                         ButtonFeature.ShowSpeechCenter, ButtonFeature.ExitApp,
                         ButtonFeature.RedoTextFormat, ButtonFeature.LoadSystemBookshelf,
                         ButtonFeature.ShowCurrentBookmark, ButtonFeature.ManageBookmarks,
                         ButtonFeature.ManageSpeechDictionary, ButtonFeature.RestartReader,
                         ButtonFeature.HyperLinkInsert, ButtonFeature.ToggleLineColorBackColor,
                         ButtonFeature.ToggleLineIndicator, ButtonFeature.ToggleLineColor,
                         ButtonFeature.TTSReadAloudPause, ButtonFeature.TTSFastRewind,
                         ButtonFeature.TTSFastForward, ButtonFeature.TTSReadaHead,
                         ButtonFeature.TTSReadBack, ButtonFeature.TTSRepeatLast,
                         ButtonFeature.ProofRead, ButtonFeature.ShowHideDiagram,
                         ButtonFeature.ShowHideOutline, ButtonFeature.FirstPage,
                         ButtonFeature.LastPage, ButtonFeature.ProduceStudyGuide,
                         ButtonFeature.FileSend, ButtonFeature.ViewBibliography,
                         ButtonFeature.AddZoneNote, ButtonFeature.ViewImageNotes,
                         ButtonFeature.AddImgNote, ButtonFeature.AnnotationPointer,
                         ButtonFeature.AnnotationStickyNote, ButtonFeature.AnnotationLine,
                         ButtonFeature.AnnotationHighlightOn, ButtonFeature.AnnotationCircle,
                         ButtonFeature.AnnotationTextBox, ButtonFeature.AnnotationEraseSelected,
                         ButtonFeature.Pencil, ButtonFeature.MarkerPen, ButtonFeature.FeltTipMarker,
                         ButtonFeature.LineThinner, ButtonFeature.LineThicker, ButtonFeature.Eraser,
                         ButtonFeature.Highlighter, ButtonFeature.ScreenCapture,
                         ButtonFeature.ReadingHighlighter, ButtonFeature.Hyperlink,
                         ButtonFeature.EnableAutoSpell
                        ' Do nothing
                    Case Else
                        ' Reached only by a ButtonFeature with no case above.
                        Throw New NotImplementedException("MainForm.UiState.EnableFunctionality not implemented for functionality " & featureId.ToString)
                End Select
            End Sub


            ''' <summary>
            ''' Hands out the status strip's own progress bar object, so callers update the bar in
            ''' the window directly.
            ''' </summary>
            Public Function GetProgressBar() As ToolStripProgressBar Implements IUiState.GetProgressBar
                Return hostForm.StatusStrip.ProgressBar
            End Function

#End Region

#Region " TransitionFeature implements "

            ''' <summary>
            ''' Flags are tested in pairs and applied in order, so when both of a pair are set the
            ''' later wins: Enabled over Disabled, Shown over Hidden, Unchecked over Checked. For an
            ''' ImageButton enabling sets EnableClick, not Enabled. Example: Disabled Or Shown sets
            ''' EnableClick False and Visible True and leaves Checked alone.
            ''' </summary>
            Private Sub TransitionItem(ByVal item As ModernControls.ImageButton, ByVal state As FeatureTransition)
                If item Is Nothing Then Return

                If (state And FeatureTransition.Disabled) <> 0 Then item.EnableClick = False
                If (state And FeatureTransition.Enabled) <> 0 Then item.EnableClick = True
                If (state And FeatureTransition.Hidden) <> 0 Then item.Visible = False
                If (state And FeatureTransition.Shown) <> 0 Then item.Visible = True
                If (state And FeatureTransition.Checked) <> 0 Then item.Checked = True
                If (state And FeatureTransition.Unchecked) <> 0 Then item.Checked = False
            End Sub

            ''' <summary>
            ''' Same order of flags for menu items, using Enabled.
            ''' </summary>
            Private Sub TransitionItem(ByVal item As ToolStripMenuItem, ByVal state As FeatureTransition)
                If item Is Nothing Then Return

                If (state And FeatureTransition.Disabled) <> 0 Then item.Enabled = False
                If (state And FeatureTransition.Enabled) <> 0 Then item.Enabled = True
                If (state And FeatureTransition.Hidden) <> 0 Then item.Visible = False
                If (state And FeatureTransition.Shown) <> 0 Then item.Visible = True
                If (state And FeatureTransition.Checked) <> 0 Then item.Checked = True
                If (state And FeatureTransition.Unchecked) <> 0 Then item.Checked = False
            End Sub

            ''' <summary>
            ''' Split buttons have no check state; a Checked or Unchecked flag throws, but only
            ''' after the enable and visibility flags have been applied.
            ''' </summary>
            Private Sub TransitionItem(ByVal item As ToolStripSplitButton, ByVal state As FeatureTransition)
                If item Is Nothing Then Return

                If (state And FeatureTransition.Disabled) <> 0 Then item.Enabled = False
                If (state And FeatureTransition.Enabled) <> 0 Then item.Enabled = True
                If (state And FeatureTransition.Hidden) <> 0 Then item.Visible = False
                If (state And FeatureTransition.Shown) <> 0 Then item.Visible = True
                If (state And FeatureTransition.Checked) <> 0 Or
                   (state And FeatureTransition.Unchecked) <> 0 Then
                    Throw New NotImplementedException("Can't check or uncheck a ToolStripSplitButton")
                End If
            End Sub

            ''' <summary>
            ''' Labels follow the split-button rules: enable and visibility apply, check flags
            ''' throw.
            ''' </summary>
            Private Sub TransitionItem(ByVal item As ToolStripLabel, ByVal state As FeatureTransition)
                If item Is Nothing Then Return

                If (state And FeatureTransition.Disabled) <> 0 Then item.Enabled = False
                If (state And FeatureTransition.Enabled) <> 0 Then item.Enabled = True
                If (state And FeatureTransition.Hidden) <> 0 Then item.Visible = False
                If (state And FeatureTransition.Shown) <> 0 Then item.Visible = True
                If (state And FeatureTransition.Checked) <> 0 Or
                   (state And FeatureTransition.Unchecked) <> 0 Then
                    Throw New NotImplementedException("Can't check or uncheck a ToolStripLabel")
                End If
            End Sub


            ''' <summary>
            ''' Used for any Control with no more specific overload; a check flag throws after the
            ''' other flags are applied.
            ''' </summary>
            Private Sub TransitionItem(ByVal item As Control, ByVal state As FeatureTransition)
                If item Is Nothing Then Return

                If (state And FeatureTransition.Disabled) <> 0 Then item.Enabled = False
                If (state And FeatureTransition.Enabled) <> 0 Then item.Enabled = True
                If (state And FeatureTransition.Hidden) <> 0 Then item.Visible = False
                If (state And FeatureTransition.Shown) <> 0 Then item.Visible = True
                If (state And FeatureTransition.Checked) <> 0 Or
                   (state And FeatureTransition.Unchecked) <> 0 Then
                    Throw New NotImplementedException("Can't check or uncheck a basic control")
                End If
            End Sub

            ''' <summary>
            ''' Separators accept only Hidden and Shown. Visibility is applied first; then an enable
            ''' or check flag builds a message and throws, with the check message replacing the
            ''' enable one when both are present.
            ''' </summary>
            Private Sub TransitionItem(ByVal item As ToolStripSeparator, ByVal state As FeatureTransition)
                Dim errorMessage As String = String.Empty

                If item Is Nothing Then Return

                If (state And FeatureTransition.Hidden) <> 0 Then item.Visible = False
                If (state And FeatureTransition.Shown) <> 0 Then item.Visible = True

                If (state And FeatureTransition.Disabled) <> 0 OrElse
                    (state And FeatureTransition.Enabled) <> 0 Then
                    errorMessage = "A separator cannot be enabled or disabled."
                End If

                If (state And FeatureTransition.Checked) <> 0 OrElse
                   (state And FeatureTransition.Unchecked) <> 0 Then
                    errorMessage = "A separator cannot be checked or unchecked."
                End If

                If Not String.IsNullOrEmpty(errorMessage) Then
                    Throw New NotImplementedException(errorMessage)
                End If
            End Sub

#End Region

#Region " Control changes "

            Private Sub AutomaticLangHandler(ByVal sender As Object, ByVal e As EventArgs)
            End Sub
#End Region
        End Class
    End Class
End Namespace
