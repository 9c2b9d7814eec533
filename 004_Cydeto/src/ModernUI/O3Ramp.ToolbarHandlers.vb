' Connects the controls on the main form's read, write, scan and custom toolbars to the handlers
' of this partial class. Each mode gets the same base top-toolbar wiring (save menu, paging,
' bookmarks, zoom, thumbnails) and the same left-toolbar wiring, and the write and scan top
' toolbars then add their own buttons. Left-toolbar buttons are wired when the toolbar is hooked
' up and again as each new one is added. AddHandler adds a handler every time it runs, so this
' wiring should run once per form or clicks will fire more than once.
Imports AxonSoft.Data
Imports Cydeto.TextEditorControl
Imports O3RampAppServices
Imports Newtonsoft.Json

Namespace ModernUI

    Partial Public Class O3Ramp

        ''' <summary>
        ''' Wires all four modes in turn. Each top toolbar goes through HookupBaseTopToolbar before
        ''' its mode-specific handlers are added, so the shared buttons behave the same in every
        ''' mode.
        ''' </summary>
        Private Sub AddToolbarHandlers(mf As MainForm)

            HookupBaseTopToolbar(mf.TopReadToolbar)
            AddHandler mf.TopReadToolbar.PrintButton.Click, Sub(s, ea) DoPrintClick()
            HookupLeftToolbar(mf.LeftReadToolbar, mf)

            ' write toolbar stuff
            HookupBaseTopToolbar(mf.TopWriteToolbar)
            ' The view buttons, font choosers, alignment, line spacing and character style
            ' handlers exist only on the write toolbar.
            AddHandler mf.TopWriteToolbar.SplitscreenButton.Click, Sub(s, ea) DoSplitScreenClick()
            AddHandler mf.TopWriteToolbar.DraftButton.Click, Sub(s, ea) DoDraftViewClick()
            AddHandler mf.TopWriteToolbar.BrainstormButton.Click, Sub(s, ea) DoBrainstormViewClick()
            AddHandler mf.TopWriteToolbar.OutlineButton.Click, Sub(s, ea) DoOutlineViewClick()
            AddHandler mf.TopWriteToolbar.FontFamilyComboBox.SelectedValueChanged, AddressOf FontFamilyComboBox_SelectedValueChanged
            AddHandler mf.TopWriteToolbar.FontSizeComboBox.SelectedValueChanged, AddressOf FontSizeComboBox_SelectedValueChanged
            AddHandler mf.TopWriteToolbar.LeftJustifyButton.Click, Sub() SelectWritingTextAlignment(HorizontalAlignment.Left, LocaleModule.GetMsg(5527))
            AddHandler mf.TopWriteToolbar.CenterJustifyButton.Click, Sub() SelectWritingTextAlignment(HorizontalAlignment.Center, LocaleModule.GetMsg(5380))
            AddHandler mf.TopWriteToolbar.RightJustifyButton.Click, Sub() SelectWritingTextAlignment(HorizontalAlignment.Right, LocaleModule.GetMsg(5620))
            AddHandler mf.TopWriteToolbar.LineSpacingMenu.Single.Click, AddressOf ChangeLSpaceSingle
            AddHandler mf.TopWriteToolbar.LineSpacingMenu.Double.Click, AddressOf ChangeLSpaceDouble
            AddHandler mf.TopWriteToolbar.LineSpacingMenu.Triple.Click, AddressOf ChangeLSpaceTriple
            AddHandler mf.TopWriteToolbar.BoldButton.Click, Sub() SetCharWritingFontBold()
            AddHandler mf.TopWriteToolbar.ItalicButton.Click, Sub() SetCharWritingFontItalic()
            AddHandler mf.TopWriteToolbar.UnderlineButton.Click, Sub() SetCharWritingFontUnderline()
            AddHandler mf.TopWriteToolbar.PrintButton.Click, Sub() DoPrintClick()
            AddHandler mf.TopWriteToolbar.NewBibliographyButton.Click, Sub() CreateNewBibliographyNotesAndShowAddEntryDialog()

            HookupLeftToolbar(mf.LeftWriteToolbar, mf)

            HookupBaseTopToolbar(mf.TopScanToolbar)
            ' The scanner setup items are routed straight to methods on theBridge rather than to
            ' methods of this class.
            AddHandler mf.TopScanToolbar.ScannerSetupMenu.SelectScanner.Click, AddressOf theBridge.SelectScanner
            AddHandler mf.TopScanToolbar.ScannerSetupMenu.ScannedPageSize.Click, AddressOf theBridge.SetScannedImageSize
            AddHandler mf.TopScanToolbar.ScannerSetupMenu.ScannerOptimization.Click, AddressOf theBridge.OptimizeScan
            AddHandler mf.TopScanToolbar.ZoneEditorButton.Click, Sub() EditOrCreateZones()
            AddHandler mf.TopScanToolbar.HeaderFooterButton.Click, Sub() EditOrCreateHeaderFooter()
            AddHandler mf.TopScanToolbar.EditUnderlyingTextButton.Click, Sub() DoEditUnderlyingTextClick()
            HookupLeftToolbar(mf.LeftScanToolbar, mf)
            HookupBaseTopToolbar(mf.TopCustomToolbar)
            HookupLeftToolbar(mf.LeftCustomToolbar, mf)

        End Sub

        ''' <summary>
        ''' Handles the controls that every top toolbar has. It is called once per top toolbar, so
        ''' the same handlers attach to several toolbar instances.
        ''' </summary>
        Private Sub HookupBaseTopToolbar(toolbar As TopToolbar)
            AddHandler toolbar.SaveMenu.Save.Click, Sub() doSave()
            AddHandler toolbar.SaveMenu.SaveAs.Click, Sub() doSaveAs()
            AddHandler toolbar.SaveMenu.SaveToLibrary.Click, Sub() doSaveToLibrary()
            AddHandler toolbar.SaveMenu.SaveCopyToGoogleDrive.Click, Sub() CopyToGoogleDrive()

            AddHandler toolbar.PreviousPageButton.Click, Sub() DoPageDown()
            AddHandler toolbar.NextPageButton.Click, Sub() DoPageUp()
            ' The page box commits its value in two ways: when it loses focus and when Enter is
            ' pressed. Pressing Enter and then leaving the box runs GoToThisPage on both events.
            AddHandler toolbar.PageTextBox.Enter, AddressOf TextOrComboBox_Enter
            ' TextOrComboBox_Leave must run before GoToThisPage so that it pairs with
            ' TextOrComboBox_Enter from the Enter event.
            AddHandler toolbar.PageTextBox.LostFocus, Sub(sender As Object, e As EventArgs)
                                                          TextOrComboBox_Leave(sender, e)
                                                          GoToThisPage()
                                                      End Sub
            AddHandler toolbar.PageTextBox.KeyDown, Sub(sender As Object, e As KeyEventArgs)
                                                        If e.KeyCode = Keys.Enter Then GoToThisPage()
                                                    End Sub
            AddHandler toolbar.BookmarkButton.Click, Sub() DoBookmarksClick()

            AddHandler toolbar.ZoomInButton.Click, Sub() DoZoomIn()
            AddHandler toolbar.ZoomOutButton.Click, Sub() DoZoomOut()
            ' SelectedValueChanged covers picking a zoom level from the list. The LostFocus and
            ' KeyDown handlers below cover a typed value, which is applied through SetZoomLevel.
            AddHandler toolbar.ZoomLevelChooser.SelectedValueChanged, AddressOf ZoomLevelComboBox_SelectedValueChanged
            AddHandler toolbar.ZoomLevelChooser.Enter, AddressOf TextOrComboBox_Enter
            AddHandler toolbar.ZoomLevelChooser.LostFocus, Sub(sender As Object, e As EventArgs)
                                                               TextOrComboBox_Leave(sender, e)
                                                               SetZoomLevel()
                                                           End Sub
            AddHandler toolbar.ZoomLevelChooser.KeyDown, Sub(sender As Object, e As KeyEventArgs)
                                                             If e.KeyCode = Keys.Enter Then SetZoomLevel()
                                                         End Sub
            AddHandler toolbar.ThumbnailsButton.Click, Sub() DoThumbnailViewClick()
        End Sub

        ''' <summary>
        ''' Wires one left toolbar. The buttons it already holds are hooked up at once, and
        ''' ButtonAdded covers buttons added later. Both paths end in HookupLeftToolbarButton, so
        ''' every button gets the same wiring.
        ''' </summary>
        Private Sub HookupLeftToolbar(toolbar As LeftToolbar, form As MainForm)
            HookupLeftToolbarButtons(toolbar)
            AddHandler toolbar.ButtonAdded, AddressOf HookupLeftToolbarButton
            ' A change to the toolbar can affect the host form, so the form is asked to lay out
            ' its controls again.
            AddHandler toolbar.ToolbarChanged, Sub() form.PerformLayout()
            ' SavingToolbarSet and FinishSavingToolbarSet bracket the prompted save. Keep that order,
            ' and keep it the same in the ToolbarMenu handler below.
            AddHandler toolbar.ToolMenu.SaveToolbarSet.Click, Sub() ' save the set
                                                                  SavingToolbarSet()
                                                                  ModernToolbarSet.PromptUserToSaveToolbarSet(form)
                                                                  FinishSavingToolbarSet()
                                                              End Sub
            ' ToolMenu and ToolbarMenu both offer save and load items. They are wired the same
            ' way, so either menu gives the same result.
            AddHandler toolbar.ToolMenu.LoadToolbarSet.Click, Sub() LoadToolbarSet(toolbar)
            AddHandler toolbar.ToolbarMenu.SaveToolbarSet.Click, Sub() ' save the set
                                                                     SavingToolbarSet()
                                                                     ModernToolbarSet.PromptUserToSaveToolbarSet(form)
                                                                     FinishSavingToolbarSet()
                                                                 End Sub
            AddHandler toolbar.ToolbarMenu.LoadToolbarSet.Click, Sub() LoadToolbarSet(toolbar)
        End Sub

        ''' <summary>
        ''' Walks the toolbar's current tool list and passes each entry to HookupLeftToolbarButton,
        ''' the same method used as the ButtonAdded handler. Because the method is public, calling
        ''' it again on a toolbar that is already hooked up attaches each button's handlers a second
        ''' time.
        ''' </summary>
        Public Sub HookupLeftToolbarButtons(toolbar As LeftToolbar)
            For Each but In toolbar.GetToolTypeList()
                HookupLeftToolbarButton(toolbar, but)
            Next
        End Sub

    End Class

End Namespace
