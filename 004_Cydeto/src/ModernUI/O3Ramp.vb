' Connects the main form's menus, ribbon, start screen, status strip and find bar to the
' application's commands, and runs the startup and license checks. O3RampInit stores the form and
' creates the bridge, then builds the top-level combos and attaches every handler before it calls
' InitO3Bridge with the menu bar. Only after the bridge starts does it run
' MisssingFormLoadActions, set the GUI state and load the toolbar set. The handlers close over the
' form and the theBridge field, so both are assigned before any handler is attached. A False
' return means startup stopped, either because the bridge failed or because the product is
' expired.
Namespace ModernUI
Partial Public Class O3Ramp

    ''' <summary>
    ''' Assigned once in O3RampInit before any handler is attached. The startup file-open handler
    ''' opens documents through it.
    ''' </summary>
    Private theBridge As IO3Bridge
    ''' <summary>
    ''' Read by the ribbon's toolbar set handlers, which receive no form from their events.
    ''' </summary>
    Private theMainForm As MainForm
    Private arrVoiceIndices() As Short
    Private arrLangIDS() As Short

    ''' <summary>
    ''' Runs the product ID check and starts the time lock, then sets ProductExpired and runs the
    ''' demo check. It returns True when the product may keep running.
    ''' </summary>
    Public Function MisssingFormLoadActions() As Boolean

        CheckProductID()

        StartTimelock()

        ' Both flags must be True for ProductExpired to be set here. Otherwise it keeps whatever
        ' value it already held when CheckDemoVersion and the return read it.
        If frmTimeLock.TimeLock.TrialPeriodStarted = True _
                And frmTimeLock.TimeLock.TrialPeriodExpired = True Then

            ' An expired trial counts as expired only when the registry marks the install as a
            ' demo. Any other install with an expired trial has the flag cleared.
            If RegistrySaysDemoVersion() Then
                ProductExpired = True
            Else
                ProductExpired = False
            End If

        End If

        CheckDemoVersion()

        ' Example: the trial has started and expired and the registry says demo, so ProductExpired
        ' is True and the function returns False. O3RampInit then closes the splash screen and
        ' stops.
        Return Not (ProductExpired)

    End Function

    ''' <summary>
    ''' Returns True only when the bridge starts and the product is not expired. Handlers are
    ''' attached before the bridge starts, so they already exist on either failure path.
    ''' </summary>
    Public Function O3RampInit(mf As MainForm) As Boolean
        theMainForm = mf

        theBridge = New O3Bridge()

        BuildTopLevelCombos()
        AddStateChangeHandlers()

        AddMainFormHandlers(mf)
        AddStartScreenHandlers(mf.StartScreen)
        AddStatusStripHandlers(mf.StatusStrip)
        AddRibbonHandlers(mf.Ribbon)
        AddToolbarHandlers(mf)
        AddFileMenuHandlers(mf.MenuBar.File)
        AddEditMenuHandlers(mf.MenuBar.Edit)
        AddScanMenuHandlers(mf.MenuBar.Scan)
        AddReadMenuHandlers(mf.MenuBar.Read)
        AddViewMenuHandlers(mf.MenuBar.View)
        AddWriteMenuHandlers(mf.MenuBar.Write)
        AddToolsMenuHandlers(mf.MenuBar.Tools)
        AddReferenceMenuHandlers(mf.MenuBar.Reference)
        AddWindowMenuHandlers(mf.MenuBar.Window)
        AddOnlineMenuHandlers(mf.MenuBar.Online)
        AddHelpMenuHandlers(mf.MenuBar.Help)
        AddFindBarHandlers(mf.FindBar)

        ' If the bridge fails to start, the function returns here. The license checks, GUI state,
        ' tip of the day and toolbar set are all skipped.
        If theBridge.InitO3Bridge(mf.MenuBar) Then

            CheckServerForcedToolbar()
            CheckServerMessages()
            ' The check-in license feature is shown only while a network license is checked out.
            ShowFeature(ButtonFeature.CheckinLicense, IsNetLicenseCheckedOut())

            If WebLic.IsWebLicProduct() = False Then
                mf.MenuBar.File.MyAccount.Visible = False
                mf.MenuBar.File.MyAccount.Enabled = False
            End If

            ' Hands the Tools Highlight item and the Edit Find item to the bridge so it can work
            ' with them.
            theBridge.SetVocabTSItems(mf.MenuBar.Tools.Highlight, mf.MenuBar.Edit.Find)

            SplashScreen.ShowProgress(100)

            'If the vocab list dialog has not been created yet, this
            'load will cause it to be created which runs the constructor
            'for Managed Vocabs.

            frmVocabularyLists.VLLoadLists(True)
        Else
            Return False
        End If

        ' The license checks run only after the bridge and the vocabulary lists have loaded.
        If MisssingFormLoadActions() = False Then
            'A Product uninstall message has been displayed. The form
            'should shut down with no further action.

            SplashScreen.CloseSplashScreen()
            CheckForDemoRemoval()
            Return False

        End If

        ' The GUI state is set up only for a product that passed the license checks, and before
        ' the splash screen closes.
        InitGUIState()
        SplashScreen.CloseSplashScreen()


        Dim todIDFromIncrementer = GetTipIDFromIncr(1)
        Dim tipOfTheDayText = GetTextfromTipOfTheDay(todIDFromIncrementer)
        mf.StartScreen.RightPanel.TipOfTheDayText.Text = tipOfTheDayText

        ' Toolbar sets are refreshed from the server first, so the set loaded next can include the
        ' server's changes.
        ModernToolbarSet.UpdateToolButtonSetsFromServer()
        ModernToolbarSet.LoadCurrentToolbarSet(mf)

        Return True

    End Function

    Private Sub AddMainFormHandlers(mf As MainForm)

        AddHandler mf.UiModeEnabledChanged, Sub()
                                                ' The event passes no value, so the enabled modes
                                                ' are read back from the form.
                                                ChangeUIMode(mf)
                                            End Sub
        AddHandler mf.MenuBar.MenuActivate, Sub()
                                                MenuActivate()
                                            End Sub
        ' A document opened by a command outside these handlers (online reference, image reader)
        ' still has no mode once the command is done; it is shown in Read like an opened file.
        AddHandler mf.MdiChildActivate, Sub()
                                            ' BeginInvoke defers the check until activation has
                                            ' finished. Because the deferred code switches the
                                            ' document to Read, a later activation of the same
                                            ' document no longer matches the StartScreen test, and
                                            ' its handlers are not attached twice.
                                            Dim childDoc As frmChildDoc = TryCast(mf.ActiveMdiChild, frmChildDoc)
                                            If childDoc IsNot Nothing Then mf.BeginInvoke(Sub()
                                                                                              ' Skips documents that already have a mode, which
                                                                                              ' includes those opened by the handlers here, and
                                                                                              ' documents closed before the deferred call ran.
                                                                                              If childDoc.CurrentMode <> MainForm.UiMode.StartScreen OrElse childDoc.IsDisposed Then Return
                                                                                              AddChildDocumentHandlers(childDoc, mf)
                                                                                              childDoc.CurrentMode = MainForm.UiMode.Read
                                                                                              mf.SetUiMode(childDoc.CurrentMode)
                                                                                          End Sub)
                                        End Sub

        ' Handler called when user opens a file from command line
        ' or when the O3Ramp is launched via Print to O3.
        ' The handler opens the file through the bridge, as the Open command does.
        'ID 8163
        ' set the active form and load the file
        AddHandler modTopLevel.FileOpenedOnStartup, Sub(filename)
                                                        ' The form is brought to the front before the file
                                                        ' opens, so the new child document appears in it.
                                                        mf.Activate()

                                                        ' Only a document that opened is shown and updates
                                                        ' the recent files of the file menu; a failed open
                                                        ' leaves the menu as it was.
                                                        Dim childDoc As frmChildDoc = TryCast(theBridge.OpenAnyFile(filename), frmChildDoc)
                                                        If childDoc IsNot Nothing Then
                                                            ' Handlers are attached before the mode is set to
                                                            ' Read and the form follows that mode.
                                                            AddChildDocumentHandlers(childDoc, mf)
                                                            childDoc.CurrentMode = MainForm.UiMode.Read
                                                            mf.SetUiMode(childDoc.CurrentMode)
                                                            childDoc.Show()
                                                            ' The recent files list is refreshed after Show, so
                                                            ' it includes the file just opened.
                                                            UpdateMenuFileRecentFiles()
                                                        End If

                                                    End Sub
    End Sub

    ''' <summary>
    ''' Each start screen button maps to one command. Clicking the tip panel, its label or its text
    ''' all show the last tip, and key presses in the tip text go to tipOfTheDayKeyDown.
    ''' </summary>
    Private Sub AddStartScreenHandlers(startScreen As StartScreen)
        AddHandler startScreen.LeftPanel.OpenFromFileSystemButton.Click, Sub(sender, eventArgs) openExisting()
        AddHandler startScreen.LeftPanel.OpenFromLibraryButton.Click, Sub(sender, eventArgs) openFromLibrary()
        AddHandler startScreen.LeftPanel.OpenFromGoogleDriveButton.Click, Sub(sender, eventArgs) OpenFromGoogleDrive()
        AddHandler startScreen.LeftPanel.NewBlankDraftButton.Click, Sub(sender, eventArgs) createBlankDraft()
        AddHandler startScreen.LeftPanel.NewDraftFromTemplateButton.Click, Sub(sender, eventArgs) createDraftFromTemplate()
        AddHandler startScreen.LeftPanel.NewBlankBrainstormButton.Click, Sub(sender, eventArgs) createBlankBrainStorm()
        AddHandler startScreen.LeftPanel.NewBrainstormFromTemplateButton.Click, Sub(sender, eventArgs) createBrainStormFromTemplate()
        AddHandler startScreen.LeftPanel.NewBlankOutlineButton.Click, Sub(sender, eventArgs) createBlankOutline()
        AddHandler startScreen.LeftPanel.NewOutlineFromTemplateButton.Click, Sub(sender, eventArgs) createOutlineFromTemplate()
        AddHandler startScreen.LeftPanel.ScanDocumentsButton.Click, Sub(sender, eventArgs) doScan()
        ' The recent documents list raises its own selection event, and openQuickPick opens the
        ' chosen entry.
        AddHandler startScreen.RightPanel.RecentDocumentsList.RecentDocumentSelect, AddressOf openQuickPick
        AddHandler startScreen.RightPanel.TipOfTheDayPanel.MouseClick, Sub(sender, eventArgs) showLastTipofTheDay()
        AddHandler startScreen.RightPanel.TipOfTheDayLabel.MouseClick, Sub(sender, eventArgs) showLastTipofTheDay()
        AddHandler startScreen.RightPanel.TipOfTheDayText.MouseClick, Sub(sender, eventArgs) showLastTipofTheDay()
        AddHandler startScreen.RightPanel.TipOfTheDayText.KeyDown, New KeyEventHandler(AddressOf tipOfTheDayKeyDown)
    End Sub

    ''' <summary>
    ''' The status strip has one button, and its click goes to the single cancel-or-resume command.
    ''' </summary>
    Private Sub AddStatusStripHandlers(statusStrip As K3000StatusStrip)
        AddHandler statusStrip.CancelResumeButton.Click, Sub(sender, eventArgs) CancelResumeButtonClick()
    End Sub

    Private Sub AddRibbonHandlers(ribbon As CydetoRibbon)
        ' Saving and loading toolbar sets both prompt the user, with the stored main form as owner
        ' context.
        AddHandler ribbon.TabMenu.SaveToolbarSet.Click, Sub() ModernToolbarSet.PromptUserToSaveToolbarSet(theMainForm)

        AddHandler ribbon.TabMenu.LoadToolbarSet.Click, Sub() ModernToolbarSet.PromptUserToLoadToolbarSet(theMainForm)
        ' The custom tab's name is part of the toolbar set, so a new name is saved with it.
        AddHandler ribbon.CustomTabNameChanged, Sub(newName) ModernToolbarSet.SaveCurrentToolbarSet(theMainForm)


        ' Play and Pause share one toggle command, so either button pauses or resumes depending on
        ' the current reading state. Mute and Unmute below work the same way through
        ' ToggleSilentReading.
        AddHandler ribbon.PlayButton.Click, Sub() Reading.PauseOrResumeReadingCommand()
        AddHandler ribbon.PauseButton.Click, Sub() Reading.PauseOrResumeReadingCommand()
        AddHandler ribbon.RewindButton.Click, Sub(sender, eventArgs) doRewind()
        AddHandler ribbon.FastForwardButton.Click, Sub(sender, eventArgs) doFastForward()
        AddHandler ribbon.MuteButton.Click, Sub() ToggleSilentReading()
        AddHandler ribbon.UnmuteButton.Click, Sub() ToggleSilentReading()

        With ribbon.Menu.AudioOptions

            AddHandler .DropDownOpening, AddressOf AudioOptions_DropDownOpening
            ' The words per minute box is validated both when it loses focus and on key down. The
            ' key down path uses the ValidateWPMTextBox overload that takes the event arguments.
            AddHandler .WordsPerMinute.WpmTextBox.Enter, AddressOf TextOrComboBox_Enter
            AddHandler .WordsPerMinute.WpmTextBox.LostFocus, Sub(sender, eventArgs) ValidateWPMTextBox()
            AddHandler .WordsPerMinute.WpmTextBox.KeyDown, AddressOf ValidateWPMTextBox

            ' The decrease and increase buttons change the reading speed through modTopLevel, not
            ' through the text box.
            AddHandler .WordsPerMinute.DecreaseButton.Click, Sub() modTopLevel.DecreaseReadingSpeed()
            AddHandler .WordsPerMinute.IncreaseButton.Click, Sub() modTopLevel.IncreaseReadingSpeed()
            AddHandler .Voice.SelectedIndexChanged, AddressOf voice_SelectedIndexChanged

            ' Continuous, SelfPaced and WordByWord set the reading mode. The items after them set
            ' the reading unit, a separate setting.
            AddHandler .Continuous.Click, Sub() SetReadingMode(READMODE.ENUMREADContinuous)
            AddHandler .SelfPaced.Click, Sub() SetReadingMode(READMODE.ENUMREADSelfPaced)
            AddHandler .WordByWord.Click, Sub() SetReadingMode(READMODE.ENUMREADWordbyWord)
            AddHandler .Word.Click, Sub() SetReadingUnit(READUNIT.ENUMRUNIWord)

            AddHandler .Line.Click, Sub() SetReadingUnit(READUNIT.ENUMRUNILine)
            AddHandler .Paragraph.Click, Sub() SetReadingUnit(READUNIT.ENUMRUNIParagraph)
            AddHandler .Phrase.Click, Sub() SetReadingUnit(READUNIT.ENUMRUNIPhrase)
            AddHandler .Sentence.Click, Sub() SetReadingUnit(READUNIT.ENUMRUNISentence)
            AddHandler .Heading.Click, Sub() SetReadingUnit(READUNIT.ENUMRUNIHeading)
            AddHandler .Highlight.Click, Sub() SetReadingUnit(READUNIT.ENUMRUNIHighlight)
            ' Voice and language changes are handled by their own handlers, which receive the
            ' combo box events.
            AddHandler .Language.SelectedIndexChanged, AddressOf language_SelectedIndexChanged

        End With

        'AudioOptions

        With ribbon.Menu.References
            ' The reference items act on the selected word, each through its own click command.
            AddHandler .ReadTheWeb.Click, Sub() ReadTheWeb("")
            AddHandler .SelectedWordDefinition.Click, Sub() DoGetDefinitionClick()
            AddHandler .SelectedWordSynonyms.Click, Sub() DoGetSynonymsClick()
            AddHandler .SelectedWordSyllables.Click, Sub() DoGetSyllablesClick()
            AddHandler .SelectedWordPicture.Click, Sub() DoGetWordPictureClick()
            AddHandler .SelectedWordHumanPronunciation.Click, Sub() DoGetPronunciationClick()
        End With
        'Menu.References

        With ribbon.Menu.Online
            ' The online items open the book search, magazine search, online reference, reference
            ' history and translation commands.
            AddHandler .SearchForBooks.Click, Sub() DoBookSearch()
            AddHandler .SearchForMagazines.Click, Sub() DoMagazineSearch()
            AddHandler .OnlineReference.Click, Sub() OnlineReferenceLookup()
            AddHandler .OnlineHistory.Click, Sub() OnlineReferenceHistory()
            AddHandler .Translate.Click, Sub() DoOnlTranslateClick()
        End With
    End Sub
End Class
End Namespace
