' Connects menu items and find-bar controls to the code that carries out each command, with one
' Add...Handlers method per menu. Each method takes the menu object and subscribes to its items'
' events, mostly Click, plus KeyPress and DropDownOpening. Most commands go to methods on
' theBridge; the rest go to this class's own routines or to theMainForm. Apart from those two
' fields, the only state touched is the Enabled and Visible flags of the help menu's video item.
' Running an Add method twice on the same menu would attach every handler again, so each click
' would then run its command twice.
Imports Cydeto.ModernUI.MainMenuStrip
Imports Cydeto.O3Tools
Imports Cydeto.Translator

Namespace ModernUI
    Partial Public Class O3Ramp

#Region " Edit Toolbar Handlers "

        ''' <summary>
        ''' Wires the find bar. Hide goes to StateModule.ShowFindBar, while find-next, advanced and
        ''' key presses in the text field run this class's own methods.
        ''' </summary>
        Private Sub AddFindBarHandlers(ByVal fBar As FindTextControl)
            ' These lambdas take no parameters. Visual Basic's relaxed delegate conversion lets a
            ' Sub() stand in for the Click handler signature, so the sender and event arguments
            ' are dropped. No delegate reference is kept, so these handlers cannot later be
            ' detached with RemoveHandler.
            AddHandler fBar.HideButton.Click, Sub() StateModule.ShowFindBar(False)
            AddHandler fBar.FindNextButton.Click, Sub() findNextClick()
            AddHandler fBar.AdvancedButton.Click, Sub() findAdvancedClick()

            ' Unlike the buttons, the key-press handler is attached by AddressOf and receives the
            ' key-press event arguments, so findTextKeyPress can inspect the pressed key itself.
            AddHandler fBar.TextField.KeyPress, AddressOf findTextKeyPress
        End Sub
#End Region

#Region " View Menu Handlers "

        ''' <summary>
        ''' Each AddressOf theBridge.X delegate is bound to the object theBridge refers to when this
        ''' method runs, so the field must already be set. If theBridge is later pointed at another
        ''' object, these items keep calling the old one.
        ''' </summary>
        Private Sub AddViewMenuHandlers(ByVal view As MainMenuStrip.ViewMenu)

            AddHandler view.FitTo.TextWidth.Click, AddressOf theBridge.fitToTextWidth
            AddHandler view.FitTo.TextHeight.Click, AddressOf theBridge.fitToTextHeight

            AddHandler view.FitTo.WidthItem.Click, AddressOf theBridge.fitToWidth
            AddHandler view.FitTo.HeightItem.Click, AddressOf theBridge.fitToHeight

            AddHandler view.FitTo.Page.Click, AddressOf theBridge.fitToPage

            AddHandler view.Zoom.In10.Click, AddressOf theBridge.zoomIn
            AddHandler view.Zoom.Out10.Click, AddressOf theBridge.zoomOut
            AddHandler view.Zoom.To100.Click, AddressOf theBridge.ZoomTo100
            AddHandler view.Zoom.ToMyZoom.Click, AddressOf theBridge.ZoomToMyZoom

            ' Invert is routed to Rotate180, while the left and right items each have their own
            ' rotate method.
            AddHandler view.Rotate.LeftItem.Click, AddressOf theBridge.RotateLeft
            AddHandler view.Rotate.RightItem.Click, AddressOf theBridge.RotateRight
            AddHandler view.Rotate.Invert.Click, AddressOf theBridge.Rotate180

            AddHandler view.Page.First.Click, AddressOf theBridge.GoToFirstPage
            AddHandler view.Page.Last.Click, AddressOf theBridge.GoToLastPage
            ' Next and GoTo are bracketed only because they are Visual Basic keywords; the
            ' brackets escape the member names and change nothing else.
            AddHandler view.Page.[Next].Click, AddressOf theBridge.PageAhead
            AddHandler view.Page.Previous.Click, AddressOf theBridge.PageBack
            AddHandler view.Page.[GoTo].Click, AddressOf theBridge.GoToPage
            AddHandler view.Page.SetNumber.Click, AddressOf theBridge.setPageNumber

            ' PageThumbnail is the only item in this group routed to this class's own method
            ' rather than to theBridge.
            AddHandler view.Thumbnails.PageThumbnail.Click, AddressOf TogglePageThumbNailView
            AddHandler view.Thumbnails.ThumbnailView.Click, AddressOf theBridge.ThumbNailView
            ' A lambda is needed here because the six size items share one method that takes a
            ' ThumbNailSizeType, and each lambda fixes its own value. Unlike the AddressOf lines,
            ' these lambdas read theBridge when clicked, not when attached.
            AddHandler view.Thumbnails.ThumbnailSize.Jumbo.Click, Sub(sender As Object, args As EventArgs) theBridge.ThumbNailSize(ThumbNailSizeType.Jumbo)
            AddHandler view.Thumbnails.ThumbnailSize.Largest.Click, Sub(sender As Object, args As EventArgs) theBridge.ThumbNailSize(ThumbNailSizeType.Largest)
            AddHandler view.Thumbnails.ThumbnailSize.Large.Click, Sub(sender As Object, args As EventArgs) theBridge.ThumbNailSize(ThumbNailSizeType.Large)
            AddHandler view.Thumbnails.ThumbnailSize.Medium.Click, Sub(sender As Object, args As EventArgs) theBridge.ThumbNailSize(ThumbNailSizeType.Medium)
            AddHandler view.Thumbnails.ThumbnailSize.Small.Click, Sub(sender As Object, args As EventArgs) theBridge.ThumbNailSize(ThumbNailSizeType.Small)
            AddHandler view.Thumbnails.ThumbnailSize.Smallest.Click, Sub(sender As Object, args As EventArgs) theBridge.ThumbNailSize(ThumbNailSizeType.Smallest)

            ' Remember and Forget are separate handlers rather than one toggle, so each item
            ' always performs its own action.
            AddHandler view.PageView.Remember.Click, AddressOf theBridge.PageViewRemember
            AddHandler view.PageView.Forget.Click, AddressOf theBridge.PageViewForget

            ' Each annotation kind has its own show method, unlike the thumbnail sizes, which
            ' share one parameterised method.
            AddHandler view.Annotations.ShowNotes.Click, AddressOf theBridge.AnnotationShowNotes
            AddHandler view.Annotations.ShowVoiceNotes.Click, AddressOf theBridge.AnnotationShowVoiceNotes
            AddHandler view.Annotations.ShowHighlighting.Click, AddressOf theBridge.AnnotationShowHighlights
            AddHandler view.Annotations.ShowCircles.Click, AddressOf theBridge.AnnotationShowCircles
            AddHandler view.Annotations.ShowCrossOut.Click, AddressOf theBridge.AnnotationShowCrossOut
            AddHandler view.Annotations.ShowBookmarks.Click, AddressOf theBridge.AnnotationShowBookmarks

            AddHandler view.MagnifySpokenWord.Click, AddressOf theBridge.MagnifySpokenWord

            AddHandler view.ToggleLeftToolbar.Click, AddressOf theBridge.ToggleLeftToolbar
            AddHandler view.ToggleTopToolbar.Click, AddressOf theBridge.ToggleTopToolbar
            AddHandler view.ToggleTopRibbon.Click, AddressOf theBridge.ToggleTopRibbon

        End Sub


#End Region

#Region " Write Menu Handlers "

        ''' <summary>
        ''' None of the Write menu's items go to theBridge; every one runs a method of this class.
        ''' The six New items call parameterless creation routines through lambdas, and the view,
        ''' split-screen and review items use AddressOf.
        ''' </summary>
        Private Sub AddWriteMenuHandlers(ByVal write As WriteMenu)

            ' New is bracketed because it is a Visual Basic keyword.
            AddHandler write.[New].Draft.Blank.Click,
                       Sub() createBlankDraft()

            AddHandler write.[New].Draft.FromTemplate.Click,
                       Sub() createDraftFromTemplate()

            AddHandler write.[New].Brainstorm.Blank.Click,
                       Sub() createBlankBrainStorm()

            AddHandler write.[New].Brainstorm.FromTemplate.Click,
                       Sub() createBrainStormFromTemplate()

            AddHandler write.[New].Outline.Blank.Click,
                       Sub() createBlankOutline()

            AddHandler write.[New].Outline.FromTemplate.Click,
                       Sub() createOutlineFromTemplate()

            AddHandler write.Brainstorm.Click, AddressOf DoBrainstormViewClick
            AddHandler write.Outline.Click, AddressOf DoOutlineViewClick
            AddHandler write.Draft.Click, AddressOf DoDraftViewClick

            AddHandler write.SplitScreen.Click, AddressOf DoSplitScreenClick

            AddHandler write.Review.Click, AddressOf DoReviewChecklistClick

        End Sub


#End Region

#Region " Tools Menu Handlers "
        ''' <summary>
        ''' All ten highlight items call the shared hlCommon with the sender, a numeric code, a
        ''' HighlightType and a message string. Adding another highlight style therefore means one
        ''' more call with its own code and type.
        ''' </summary>
        Private Sub AddToolsMenuHandlers(tools As ToolsMenu)

            ' Erase is an escaped keyword. This is the only highlight item that passes a non-empty
            ' message. That message comes from theBridge.GetMessage at click time, so the text
            ' follows whatever GetMessage returns at that moment.
            AddHandler tools.Highlight.[Erase].Click, Sub(sender As Object, args As EventArgs)
                                                          hlCommon(sender, 15, Highlight.HighlightType.highlight, theBridge.GetMessage(5182))
                                                      End Sub

            ' The colour items differ only in their numeric code; all of them use
            ' HighlightType.highlight and an empty message.
            AddHandler tools.Highlight.YellowHighlight.Click, Sub(sender As Object, args As EventArgs)
                                                                  hlCommon(sender, 14, Highlight.HighlightType.highlight, String.Empty)
                                                              End Sub

            AddHandler tools.Highlight.GreenHighlight.Click, Sub(sender As Object, args As EventArgs)
                                                                 hlCommon(sender, 10, Highlight.HighlightType.highlight, String.Empty)
                                                             End Sub

            AddHandler tools.Highlight.BlueHighlight.Click, Sub(sender As Object, args As EventArgs)
                                                                hlCommon(sender, 11, Highlight.HighlightType.highlight, String.Empty)
                                                            End Sub

            AddHandler tools.Highlight.PinkHighlight.Click, Sub(sender As Object, args As EventArgs)
                                                                hlCommon(sender, 13, Highlight.HighlightType.highlight, String.Empty)
                                                            End Sub

            AddHandler tools.Highlight.OrangeHighlight.Click, Sub(sender As Object, args As EventArgs)
                                                                  hlCommon(sender, 17, Highlight.HighlightType.highlight, String.Empty)
                                                              End Sub

            AddHandler tools.Highlight.GrayHighlight.Click, Sub(sender As Object, args As EventArgs)
                                                                hlCommon(sender, 19, Highlight.HighlightType.highlight, String.Empty)
                                                            End Sub

            ' The two circle items keep the same call shape but switch the type to Ellipse.
            AddHandler tools.Highlight.RedCircle.Click, Sub(sender As Object, args As EventArgs)
                                                            hlCommon(sender, 12, Highlight.HighlightType.Ellipse, String.Empty)
                                                        End Sub

            AddHandler tools.Highlight.BlueCircle.Click, Sub(sender As Object, args As EventArgs)
                                                             hlCommon(sender, 9, Highlight.HighlightType.Ellipse, String.Empty)
                                                         End Sub

            ' CrossOut passes 0 as its code together with the crossout type.
            AddHandler tools.Highlight.CrossOut.Click, Sub(sender As Object, args As EventArgs)
                                                           hlCommon(sender, 0, Highlight.HighlightType.crossout, String.Empty)
                                                       End Sub

            AddHandler tools.Note.AddFootnote.Click, AddressOf theBridge.AddFootNote
            AddHandler tools.Note.AddStickyNote.Click, AddressOf theBridge.AddStickyNote
            AddHandler tools.Note.AddBubbleNote.Click, AddressOf theBridge.AddBubbleNote
            ' EditBubbleNote shares AddBubbleNote's handler, so both items run the same method.
            AddHandler tools.Note.EditBubbleNote.Click, AddressOf theBridge.AddBubbleNote

            AddHandler tools.Note.AddTextNote.Click, AddressOf theBridge.AddTextNote

            AddHandler tools.Note.CloseFootnote.Click, AddressOf theBridge.CloseFootNote

            AddHandler tools.Note.AddVoiceNote.Click, AddressOf theBridge.AddVoiceNote
            AddHandler tools.Note.DeleteNote.Click, AddressOf theBridge.DeleteNote
            AddHandler tools.Note.DefaultNoteOptions.Click, AddressOf theBridge.NoteOptions


            AddHandler tools.Bookmarks.Click, AddressOf theBridge.HandleBookmarks

            AddHandler tools.SpellCheck.Click, AddressOf theBridge.CheckSpelling

            AddHandler tools.RankedSpelling.Click, AddressOf theBridge.RankedSpelling

            AddHandler tools.WordPrediction.Click, AddressOf theBridge.WordPrediction
            ' SetupWordLists is handled by this class, while the neighbouring word-list items go
            ' to theBridge.
            AddHandler tools.SetupWordLists.Click, AddressOf SetupWordLists

            AddHandler tools.FloatingWordLists.Click, AddressOf theBridge.FloatingWordLists

            AddHandler tools.FillInTheBlanks.Click, AddressOf theBridge.FillInBlanks

            AddHandler tools.Pronunciations.Click, AddressOf theBridge.EditPronunciation

            AddHandler tools.UsageLog.Click, AddressOf theBridge.ShowUsageLog

            ' Column notes mix both targets. Opening goes to theBridge, while new, close, the save
            ' variants and join run this class's methods.
            AddHandler tools.ColumnNotes.NewColumnNotes.Click, AddressOf CreateNewColumnNotes
            AddHandler tools.ColumnNotes.OpenColumnNotes.Click, AddressOf theBridge.OpenColumnNotes
            AddHandler tools.ColumnNotes.CloseColumnNotes.Click, AddressOf DoCloseColumnNotes
            AddHandler tools.ColumnNotes.SaveColumnNotes.Click, AddressOf DoColumnNotesSave
            AddHandler tools.ColumnNotes.SaveColumnNoteToUL.Click, AddressOf DoColumnNoteSaveToUL
            AddHandler tools.ColumnNotes.SaveColumnNoteToGoogleDrive.Click, AddressOf DoColumnNoteSaveToGoogleDrive
            AddHandler tools.ColumnNotes.SaveColumnNotesAs.Click, AddressOf DoColumnNotesSaveAs
            AddHandler tools.ColumnNotes.JoinColumnNotes.Click, AddressOf DoColumnNotesJoin

            AddHandler tools.NoteSnippets.Click, AddressOf theBridge.OpenNoteSnippets

            AddHandler tools.AddEditHyperlink.Click, AddressOf theBridge.AddEditHyperLink

            AddHandler tools.Options.Click, AddressOf theBridge.ShowOptions

            AddHandler tools.LockFeatures.Click, AddressOf theBridge.ShowLockFeatures

            AddHandler tools.Customize.RightMouseButton.Click, AddressOf theBridge.ShowCustomizeRMB

            AddHandler tools.SpeechToText.Click, AddressOf theBridge.ToggleSpeechToText

            ' All bibliography items run this class's own methods; none are routed to theBridge.
            AddHandler tools.BibliographyNotes.NewBibliographyNotes.Click, AddressOf CreateNewBibliographyNotesAndShowAddEntryDialog
            AddHandler tools.BibliographyNotes.OpenBibliographyNotes.Click, AddressOf OpenExistingBibliographyNotes
            AddHandler tools.BibliographyNotes.CloseBibliographyNotes.Click, AddressOf DoCloseBibliographyNotes
            AddHandler tools.BibliographyNotes.SaveBibliographyNotes.Click, AddressOf DoSaveBibliographyNotes
            AddHandler tools.BibliographyNotes.SaveBibliographyNotesAs.Click, AddressOf DoSaveBibliographyNotesAs
            AddHandler tools.BibliographyNotes.GenerateBibliography.Click, AddressOf GenerateBibliography

        End Sub

#End Region

#Region " Window Menu Handlers "

        ''' <summary>
        ''' The layout items call theMainForm.LayoutMdi with the matching MdiLayout value. That call
        ''' arranges the form's MDI child windows, and ArrangeIcons only affects minimised children.
        ''' </summary>
        Private Sub AddWindowMenuHandlers(window As WindowMenu)

            ' DropDownOpening fires each time the menu is about to open, before its items are
            ' shown, so WindowMenu_DropDownOpening runs on every open.
            AddHandler window.DropDownOpening, AddressOf WindowMenu_DropDownOpening

            AddHandler window.Cascade.Click, Sub(sender As Object, args As EventArgs)
                                                 Me.theMainForm.LayoutMdi(MdiLayout.Cascade)
                                             End Sub

            AddHandler window.TileHorizontally.Click, Sub(sender As Object, args As EventArgs)
                                                          Me.theMainForm.LayoutMdi(MdiLayout.TileHorizontal)
                                                      End Sub

            AddHandler window.TileVertically.Click, Sub(sender As Object, args As EventArgs)
                                                        Me.theMainForm.LayoutMdi(MdiLayout.TileVertical)
                                                    End Sub

            AddHandler window.ArrangeIcons.Click, Sub(sender As Object, args As EventArgs)
                                                      Me.theMainForm.LayoutMdi(MdiLayout.ArrangeIcons)
                                                  End Sub
            ' Both Close items share CloseAll and differ only in the Boolean: False for the
            ' all-windows item and True for the reference-windows item.
            AddHandler window.Close.AllWindows.Click, Sub(sender As Object, args As EventArgs)
                                                          Me.theBridge.CloseAll(False)
                                                      End Sub

            AddHandler window.Close.ReferenceWindows.Click, Sub(sender As Object, args As EventArgs)
                                                                Me.theBridge.CloseAll(True)
                                                            End Sub
        End Sub

#End Region

#Region " Reference Menu Handlers "
        ''' <summary>
        ''' The five SelectedWord items and SpellWord go to theBridge, while typed-word lookup and
        ''' picture dictionary setup are this class's methods.
        ''' </summary>
        Private Sub AddReferenceMenuHandlers(ByVal RefMen As ReferenceMenu)
            AddHandler RefMen.SelectedWord.Definition.Click, AddressOf theBridge.GetDefinition
            AddHandler RefMen.SelectedWord.Synonyms.Click, AddressOf theBridge.GetSynonyms
            AddHandler RefMen.SelectedWord.Syllables.Click, AddressOf theBridge.GetSyllables
            AddHandler RefMen.SelectedWord.Picture.Click, AddressOf theBridge.GetWordPicture
            AddHandler RefMen.SelectedWord.HumanPronunciation.Click, AddressOf theBridge.GetHumanPronunciation

            AddHandler RefMen.LookUpWordIType.Click, AddressOf doLookUpTypedWord

            AddHandler RefMen.SpellWord.Click, AddressOf theBridge.SpellWord

            ' Setup is reached through the SelectDictionary.PictureDictionary chain, so every link
            ' must exist when this runs. A Nothing link throws at this line, leaving the earlier
            ' reference handlers already attached.
            AddHandler RefMen.SelectDictionary.PictureDictionary.Setup.Click, AddressOf mnuPictDictSetup_Click
        End Sub
#End Region

#Region " Online Menu Handlers "
        ''' <summary>
        ''' Every online item routes straight to a theBridge method, with no local logic in between.
        ''' </summary>
        Private Sub AddOnlineMenuHandlers(ByVal onlMen As OnlineMenu)
            AddHandler onlMen.SearchForBooks.Click, AddressOf theBridge.BookSearch
            AddHandler onlMen.SearchForMagazines.Click, AddressOf theBridge.MagazineSearch

            AddHandler onlMen.OnlineReferenceLookup.Click, AddressOf theBridge.OnlineReferenceLookUp

            AddHandler onlMen.OnlineReferenceHistory.Click, AddressOf theBridge.OnlineReferenceHistory

            AddHandler onlMen.Translate.Click, AddressOf theBridge.TranslateText

            AddHandler onlMen.Updates.Click, AddressOf theBridge.OnlineUpdate
        End Sub
#End Region
#Region " Help Menu Handlers "
        Private Sub AddHelpMenuHandlers(ByVal help As HelpMenu)

            AddHandler help.HelpTopics.Click, AddressOf theBridge.showHelpTopics

            ' Both tip items call TipOfTheDay with a step, 1 for next and -1 for previous, so one
            ' method moves through the tips in either direction.
            AddHandler help.NextTipOfTheDay.Click, Sub() TipOfTheDay(1)
            AddHandler help.PreviousTipOfTheDay.Click, Sub() TipOfTheDay(-1)

            ' The handler is attached even though the item is disabled and hidden below, so
            ' setting both flags back to True is enough to restore the command.
            AddHandler help.HowToVideos.Click, AddressOf ShowHelpTutorial

            AddHandler help.AboutCydeto.Click, AddressOf theBridge.ShowK3000About

            ' Hide Help-How To Videos
            help.HowToVideos.Enabled = False
            help.HowToVideos.Visible = False
        End Sub

#End Region

    End Class

End Namespace
