' Configures the left toolbar's buttons from the application's feature state and connects each
' button to the routine it runs. The public HookupLeftToolbarButton takes a button type, fetches
' that button from the LeftToolbar, and for most types passes it to the private overload. That
' overload attaches a click handler and copies the enabled, checked and visible flags for one
' ButtonFeature from StateModule. The Open, NewDraft, highlighter, eraser, colour, scan-group and
' image reader types are handled inline because they have flyouts, their own events, several
' sub-buttons or fixed state. With Option Strict Off, the results of GetImageButton and
' GetButtonGroup can be assigned to specific button types without an explicit cast, so a
' mismatched object fails only at run time.
Option Strict Off
Option Explicit On
Imports Cydeto.ModernUI.modToolButtons

Namespace ModernUI

    Partial Public Class O3Ramp

        ''' <summary>
        ''' Handles one button type per call, and a type with no matching Case is ignored because
        ''' there is no Case Else. Each call adds handlers with AddHandler and nothing here removes
        ''' them, so hooking up the same type twice makes one click run its routine twice.
        ''' </summary>
        Public Sub HookupLeftToolbarButton(toolbar As LeftToolbar, buttonType As modToolButtons.ToolbarButtonType)
            Select Case buttonType
                ' The Open button carries a flyout of three sources. The main button and each
                ' flyout entry are gated by their own features, so Open can be visible while one
                ' of its entries is hidden or disabled.
                Case ToolbarButtonType.Open
                    Dim button As ToolbarOpenButton = toolbar.GetImageButton(ToolbarButtonType.Open)
                    button.EnableClick = StateModule.IsFeatureEnabled(ButtonFeature.Open)
                    button.Visible = StateModule.IsFeatureVisible(ButtonFeature.Open)

                    'hook up fliyot
                    button.Flyout.FileSystemButton.EnableClick = StateModule.IsFeatureEnabled(ButtonFeature.OpenFromComputer)
                    button.Flyout.FileSystemButton.Visible = StateModule.IsFeatureVisible(ButtonFeature.OpenFromComputer)
                    button.Flyout.LibraryButton.EnableClick = StateModule.IsFeatureEnabled(ButtonFeature.OpenFromLibrary)
                    button.Flyout.LibraryButton.Visible = StateModule.IsFeatureVisible(ButtonFeature.OpenFromLibrary)
                    button.Flyout.GoogleDriveButton.EnableClick = StateModule.IsFeatureEnabled(ButtonFeature.OpenFromGoogleDrive)
                    button.Flyout.GoogleDriveButton.Visible = StateModule.IsFeatureVisible(ButtonFeature.OpenFromGoogleDrive)
                    ' The flyout's layout is redone after the visibility flags above change, so
                    ' its arrangement reflects which entries are shown.
                    button.Flyout.PerformLayout()

                    ' Each lambda discards the click's sender and event arguments and calls the
                    ' open routine with no arguments.
                    AddHandler button.Flyout.FileSystemButton.Click, Sub() openExisting()
                    AddHandler button.Flyout.LibraryButton.Click, Sub() openFromLibrary()
                    AddHandler button.Flyout.GoogleDriveButton.Click, Sub() OpenFromGoogleDrive()


                ' The eraser's enabled state comes from IsHighlightErasorEnabled rather than from
                ' a ButtonFeature lookup, and its visibility is left unchanged. It shows as
                ' checked only when the selected highlighter is Erasor.
                Case ToolbarButtonType.EraseHighlight
                    Dim button As ModernControls.ImageButton = toolbar.GetImageButton(buttonType)
                    button.EnableClick = StateModule.IsHighlightErasorEnabled()
                    button.Checked = StateModule.GetSelectedHighlighter = HighlighterFeature.Erasor

                    ' The lambda drops the click arguments before calling eraser_click.
                    AddHandler button.Click, Sub() eraser_click()

                Case ToolbarButtonType.Highlights
                    Dim button As HighlighterButton = toolbar.GetImageButton(ToolbarButtonType.Highlights)
                    button.EnableClick = StateModule.IsHighlighterEnabled()
                    ' CBool yields True for any nonzero highlighter value, and And evaluates both
                    ' sides. The button is checked and given that type only when the value is
                    ' nonzero and not Erasor. For the zero value or for Erasor it is unchecked,
                    ' and SelectedType keeps whatever it held before.
                    If CBool(StateModule.GetSelectedHighlighter) And (StateModule.GetSelectedHighlighter <> HighlighterFeature.Erasor) Then
                        button.Checked = True
                        button.SelectedType = StateModule.GetSelectedHighlighter
                    Else
                        button.Checked = False
                    End If
                    SetHighlighterFlyoutToolTips(button)

                    ' Both circle entries follow the same AreHighlightCirclesEnabled result, and
                    ' their enabled state is not touched here.
                    button.Flyout.RedCircleButton.Visible = StateModule.AreHighlightCirclesEnabled()
                    button.Flyout.BlueCircleButton.Visible = StateModule.AreHighlightCirclesEnabled()
                    button.Flyout.PerformLayout()

                    ' The highlighter raises its own activate and deactivate events instead of a
                    ' plain click, so those events are wired directly rather than through the
                    ' private overload.
                    AddHandler button.HighlighterActivated, AddressOf KNotesSelection_Activated
                    AddHandler button.HighlighterInactivated, AddressOf deactivateHighlight

                ' The two colour buttons only get their colour-change event wired. Their enabled,
                ' checked and visible flags are not set here.
                Case ToolbarButtonType.ChangeTextColor
                    Dim button As ChangeTextColorButton = toolbar.GetImageButton(ToolbarButtonType.ChangeTextColor)
                    AddHandler button.ChangeTextColor, AddressOf foreColor_ChangeTextColor

                Case ToolbarButtonType.ChangeBackgroundColor
                    Dim button As ChangeBackgroundColorButton = toolbar.GetImageButton(ToolbarButtonType.ChangeBackgroundColor)
                    AddHandler button.ChangeBackgroundColor, AddressOf backColor_ChangeBackgroundColor

                ' From here on, most types map one button to one routine and one ButtonFeature
                ' through the private overload, which also sets Checked from IsFeatureChecked.
                Case ToolbarButtonType.AddTextNote
                    HookupLeftToolbarButton(toolbar.GetImageButton(buttonType), AddressOf DoTextNoteClick, ButtonFeature.TextNote)

                Case ToolbarButtonType.HyperLink
                    HookupLeftToolbarButton(toolbar.GetImageButton(buttonType), AddressOf DoAddEditHyperlinkClick, ButtonFeature.AddEditHyperlink)

                Case ToolbarButtonType.DeleteNote
                    HookupLeftToolbarButton(toolbar.GetImageButton(buttonType), AddressOf modTopLevel.DoDeleteNoteClick, ButtonFeature.DeleteNote)

                Case ToolbarButtonType.AddVoiceNote
                    HookupLeftToolbarButton(toolbar.GetImageButton(buttonType), AddressOf DoAddSoundClick, ButtonFeature.VoiceNote)

                Case ToolbarButtonType.AddStickyNote
                    HookupLeftToolbarButton(toolbar.GetImageButton(buttonType), AddressOf DoStickyNoteClick, ButtonFeature.StickyNote)

                Case ToolbarButtonType.ColumnNotes
                    HookupLeftToolbarButton(toolbar.GetImageButton(buttonType), AddressOf DoNoteTakerClick, ButtonFeature.ColumnNotes)

                Case ToolbarButtonType.AddFootNote
                    HookupLeftToolbarButton(toolbar.GetImageButton(buttonType), AddressOf DoFootnoteClick, ButtonFeature.Footnote)

                Case ToolbarButtonType.CloseFootNote
                    HookupLeftToolbarButton(toolbar.GetImageButton(buttonType), AddressOf DoCloseNoteClick, ButtonFeature.CloseFootnote)

                Case ToolbarButtonType.SpellCheck
                    HookupLeftToolbarButton(toolbar.GetImageButton(buttonType), AddressOf DoSpellCheckClick, ButtonFeature.SpellCheck)

                Case ToolbarButtonType.DefineWord
                    HookupLeftToolbarButton(toolbar.GetImageButton(buttonType), AddressOf DoGetDefinitionClick, ButtonFeature.GetDefinition)

                Case ToolbarButtonType.GetPicture
                    HookupLeftToolbarButton(toolbar.GetImageButton(buttonType), AddressOf DoGetWordPictureClick, ButtonFeature.GetPicture)

                ' Like Open, the New button has a flyout. Its Draft entry reuses the main button's
                ' NewDraft feature, so the two are always enabled and shown together, while
                ' Brainstorm and Outline each have a feature of their own.
                Case ToolbarButtonType.NewDraft
                    Dim button As ToolbarNewButton = toolbar.GetImageButton(ToolbarButtonType.NewDraft)
                    button.EnableClick = StateModule.IsFeatureEnabled(ButtonFeature.NewDraft)
                    button.Visible = StateModule.IsFeatureVisible(ButtonFeature.NewDraft)

                    'hook up fliyot
                    button.Flyout.DraftButton.EnableClick = StateModule.IsFeatureEnabled(ButtonFeature.NewDraft)
                    button.Flyout.DraftButton.Visible = StateModule.IsFeatureVisible(ButtonFeature.NewDraft)
                    button.Flyout.BrainstormButton.EnableClick = StateModule.IsFeatureEnabled(ButtonFeature.NewBrainstorm)
                    button.Flyout.BrainstormButton.Visible = StateModule.IsFeatureVisible(ButtonFeature.NewBrainstorm)
                    button.Flyout.OutlineButton.EnableClick = StateModule.IsFeatureEnabled(ButtonFeature.NewOutline)
                    button.Flyout.OutlineButton.Visible = StateModule.IsFeatureVisible(ButtonFeature.NewOutline)
                    button.Flyout.PerformLayout()

                    ' The flyout entries are wired after layout, and each lambda ignores the click
                    ' arguments.
                    AddHandler button.Flyout.DraftButton.Click, Sub() createBlankDraft()
                    AddHandler button.Flyout.BrainstormButton.Click, Sub() createBlankBrainStorm()
                    AddHandler button.Flyout.OutlineButton.Click, Sub() createBlankOutline()

                Case ToolbarButtonType.NoteSnippets
                    HookupLeftToolbarButton(toolbar.GetImageButton(buttonType), AddressOf DoNoteSnippetClick, ButtonFeature.NoteSnippets)

                Case ToolbarButtonType.WordLists
                    HookupLeftToolbarButton(toolbar.GetImageButton(buttonType), AddressOf DoFloatingWordlistClick, ButtonFeature.FloatingWordLists)

                Case ToolbarButtonType.ReviewWriting
                    HookupLeftToolbarButton(toolbar.GetImageButton(buttonType), AddressOf DoReviewChecklistClick, ButtonFeature.ReviewView)

                Case ToolbarButtonType.WordPrediction
                    HookupLeftToolbarButton(toolbar.GetImageButton(buttonType), AddressOf DoWordPredictionClick, ButtonFeature.WordPrediction)

                ' Scan is a button group obtained with GetButtonGroup rather than a single image
                ' button. Both start buttons run DoScanNew and both cancel buttons run
                ' DoScanCancel. Within each pair, only its own feature decides which button is
                ' usable and shown: StartScan versus StartColorScan, and CancelScan versus
                ' CancelColorScan.
                Case ToolbarButtonType.Scan
                    Dim buttongroup As ScanButton = toolbar.GetButtonGroup(ToolbarButtonType.Scan)
                    HookupLeftToolbarButton(buttongroup.ScanButton, AddressOf DoScanNew, ButtonFeature.StartScan)
                    HookupLeftToolbarButton(buttongroup.ColorScanButton, AddressOf DoScanNew, ButtonFeature.StartColorScan)
                    HookupLeftToolbarButton(buttongroup.CancelScanButton, AddressOf DoScanCancel, ButtonFeature.CancelScan)
                    HookupLeftToolbarButton(buttongroup.CancelColorScanButton, AddressOf DoScanCancel, ButtonFeature.CancelColorScan)

                Case ToolbarButtonType.Rescan
                    HookupLeftToolbarButton(toolbar.GetImageButton(buttonType), AddressOf DoScanReplacePage, ButtonFeature.RescanPage)

                Case ToolbarButtonType.InsertPage
                    HookupLeftToolbarButton(toolbar.GetImageButton(buttonType), AddressOf DoScanInsertPage, ButtonFeature.InsertScannedPage)

                Case ToolbarButtonType.Preview
                    HookupLeftToolbarButton(toolbar.GetImageButton(buttonType), AddressOf DoPreviewCam, ButtonFeature.PreviewScan)

                Case ToolbarButtonType.InsertImage
                    HookupLeftToolbarButton(toolbar.GetImageButton(buttonType), AddressOf InsertTiff, ButtonFeature.InsertImage)

                Case ToolbarButtonType.DeletePage
                    ' DeleteCurrentPage takes an argument, so a lambda passes False and discards
                    ' the click arguments.
                    HookupLeftToolbarButton(toolbar.GetImageButton(buttonType), Sub() fileModule.DeleteCurrentPage(False), ButtonFeature.DeletePage)

                Case ToolbarButtonType.EditUnderlyingText
                    HookupLeftToolbarButton(toolbar.GetImageButton(buttonType), AddressOf DoEditUnderlyingTextClick, ButtonFeature.EditUnderlyingText)

                Case ToolbarButtonType.ReRecognizePage
                    HookupLeftToolbarButton(toolbar.GetImageButton(buttonType), AddressOf DoRerecognizePage, ButtonFeature.RerecognizePage)

                ' In this case the handler is a member of theBridge rather than of this class.
                ' Otherwise the wiring matches the other single buttons, and the same pattern
                ' repeats for SpellWord, NoteOptions, Translate and TagLanguage.
                Case ToolbarButtonType.UseColor
                    Dim button As ModernControls.ImageButton = toolbar.GetImageButton(buttonType)
                    HookupLeftToolbarButton(button, AddressOf theBridge.ToggleColorScan, ButtonFeature.UseColor)

                Case ToolbarButtonType.DoubleSided
                    HookupLeftToolbarButton(toolbar.GetImageButton(buttonType), AddressOf ToggleDuplexScan, ButtonFeature.ScanDoubleSided)

                Case ToolbarButtonType.TwoPages
                    HookupLeftToolbarButton(toolbar.GetImageButton(buttonType), AddressOf ToggleTwoPageMode, ButtonFeature.TwoPageMode)

                Case ToolbarButtonType.RepeatedScan
                    HookupLeftToolbarButton(toolbar.GetImageButton(buttonType), AddressOf StartScanRepeatedly, ButtonFeature.ScanRepeatedly)

                Case ToolbarButtonType.GetSynonyms
                    HookupLeftToolbarButton(toolbar.GetImageButton(buttonType), AddressOf DoGetSynonymsClick, ButtonFeature.GetSynonyms)

                Case ToolbarButtonType.GetSyllables
                    HookupLeftToolbarButton(toolbar.GetImageButton(buttonType), AddressOf DoGetSyllablesClick, ButtonFeature.GetSyllables)

                Case ToolbarButtonType.ExtractHL2ColNotes
                    HookupLeftToolbarButton(toolbar.GetImageButton(buttonType), AddressOf ExHighlightsToColNotes, ButtonFeature.ExtractHighlightsToColumnNotes)

                Case ToolbarButtonType.SpellWord
                    Dim button As ModernControls.ImageButton = toolbar.GetImageButton(buttonType)
                    HookupLeftToolbarButton(button, AddressOf theBridge.SpellWord, ButtonFeature.SpellWord)

                Case ToolbarButtonType.ExtractNotes
                    HookupLeftToolbarButton(toolbar.GetImageButton(buttonType), AddressOf ExNotesAndHighlights, ButtonFeature.ExtractAnnotations)

                Case ToolbarButtonType.HdrFtrEdit
                    HookupLeftToolbarButton(toolbar.GetImageButton(buttonType), AddressOf ShowHeaderFooterEditor, ButtonFeature.HeaderFooterEditor)

                Case ToolbarButtonType.NoteOptions
                    Dim button As ModernControls.ImageButton = toolbar.GetImageButton(buttonType)
                    HookupLeftToolbarButton(button, AddressOf theBridge.NoteOptions, ButtonFeature.NoteOptions)

                Case ToolbarButtonType.BubbleNote
                    HookupLeftToolbarButton(toolbar.GetImageButton(buttonType), AddressOf DoTeacherNoteClick, ButtonFeature.BubbleNote)

                Case ToolbarButtonType.FillInBlanks
                    HookupLeftToolbarButton(toolbar.GetImageButton(buttonType), AddressOf DoMarkupTestClick, ButtonFeature.FillInTheBlanks)

                Case ToolbarButtonType.Translate
                    Dim button As ModernControls.ImageButton = toolbar.GetImageButton(buttonType)
                    HookupLeftToolbarButton(button, AddressOf theBridge.TranslateText, ButtonFeature.Translate)

                ' The image reader button is always enabled and visible, with no ButtonFeature
                ' lookup, and its Checked flag is left unchanged.
                Case ToolbarButtonType.ImageReader
                    Dim button As ModernControls.ImageButton = toolbar.GetImageButton(buttonType)
                    button.EnableClick = True
                    button.Visible = True
                    AddHandler button.Click, AddressOf LaunchImageReader

                Case ToolbarButtonType.TagLanguage
                    Dim button As ModernControls.ImageButton = toolbar.GetImageButton(buttonType)
                    HookupLeftToolbarButton(button, AddressOf theBridge.DoTagLanguageClick, ButtonFeature.TagLanguage)

                ' These standalone open buttons run the same routines as the Open flyout's entries
                ' and are gated by the same features.
                Case ToolbarButtonType.OpenFromComputer
                    HookupLeftToolbarButton(toolbar.GetImageButton(buttonType), AddressOf openExisting, ButtonFeature.OpenFromComputer)

                Case ToolbarButtonType.OpenFromLibrary
                    HookupLeftToolbarButton(toolbar.GetImageButton(buttonType), AddressOf openFromLibrary, ButtonFeature.OpenFromLibrary)

                Case ToolbarButtonType.OpenFromGoogleDrive
                    HookupLeftToolbarButton(toolbar.GetImageButton(buttonType), AddressOf OpenFromGoogleDrive, ButtonFeature.OpenFromGoogleDrive)

                Case ToolbarButtonType.ZoneEditor
                    HookupLeftToolbarButton(toolbar.GetImageButton(buttonType), AddressOf ChangeZoneeditorState, ButtonFeature.ZoneEdit)

                Case ToolbarButtonType.TalkingCalculator
                    HookupLeftToolbarButton(toolbar.GetImageButton(buttonType), AddressOf LaunchTalkingCalculator, ButtonFeature.LaunchTalkingCalculator)

                Case ToolbarButtonType.SpeechToText
                    HookupLeftToolbarButton(toolbar.GetImageButton(buttonType), AddressOf ToggleSpeechToText, ButtonFeature.SpeechToText)

            End Select
        End Sub

        ''' <summary>
        ''' Shared wiring for single buttons. clickHandler is an EventHandler, so callers pass
        ''' either AddressOf or a lambda converted to it. Checked is overwritten on every call, so a
        ''' feature that is not checked clears a button left checked by an earlier hookup.
        ''' </summary>
        Private Sub HookupLeftToolbarButton(button As ModernControls.ImageButton, clickHandler As EventHandler, feature As ButtonFeature)
            ' The handler is attached before the flags are set, and setting EnableClick to False
            ' here does not detach it.
            AddHandler button.Click, clickHandler
            button.EnableClick = StateModule.IsFeatureEnabled(feature)
            button.Checked = StateModule.IsFeatureChecked(feature)
            button.Visible = StateModule.IsFeatureVisible(feature)
        End Sub

    End Class
End Namespace
