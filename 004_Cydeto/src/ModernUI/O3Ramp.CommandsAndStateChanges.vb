Imports System.Runtime.InteropServices
Imports AxATX45Lib
Imports Cydeto.ModernUI
Imports Newtonsoft.Json
Imports System.Security
Imports System.Threading
Imports VersionedFile
Imports System.ComponentModel
Imports Cydeto.CydetoRibbon
Imports Cydeto.QuasazoLibrary
Imports KWSClasses

Namespace ModernUI
Partial Public Class O3Ramp

    Private bRefreshingLanguageList As Boolean = False

    ''' <summary>
    ''' This adds navigational handlers to a frmChildDoc.
    ''' Setting these handlers during document creation, or when the document is
    ''' brought back into the foreground, is sufficient to guarantee that the UI
    ''' reflects the state of the active document.
    ''' </summary>
    Private Sub AddChildDocumentHandlers(childDoc As frmChildDoc, mf As MainForm)
        ' Each call adds another Activated/Deactivate pair, and both lambdas capture this
        ' childDoc. Call this once per document, or SetUiMode will run once for every pair added.
        AddHandler childDoc.Activated, Sub(sender, e)
                                           ' The document was reactivated after the UI was focused on something else or another program
                                           mf.SetUiMode(childDoc.CurrentMode)
                                       End Sub
        AddHandler childDoc.Deactivate, Sub(sender, e)
                                            ' The UI was directed to focus on something other than this document's UI.
                                            'Since we added handlers above, we should pass nothing into SetUiMode so that we
                                            'don't trigger it to retake focus as well.
                                            mf.SetUiMode(Nothing)
                                        End Sub
    End Sub

    Private Sub openExisting()
        Dim fileList As New List(Of Short)
        Dim childDoc As frmChildDoc
        Dim bLastStarted As Boolean = False
        Dim n As Short
        Dim msg As String

        msg = LocaleModule.GetMsg(5560)
        ttsModule.SpeakButton(msg)

        If (nOnlineFilesFetched > 0) Then
            Dim title As String = GetMsg(5793)
            Dim msgText As String = ""
            ' Cancel returns and keeps the fetched count, so the prompt appears again next time.
            ' Yes opens them all and ends here. No clears the count and carries on to the download
            ' check and then the normal open.
            Select Case DALNELIOBox(title, msgText, MsgBoxStyle.YesNo, -1, False, 0)
                Case MsgBoxResult.Cancel
                    Return
                Case MsgBoxResult.Yes
                    OpenOnlineFileList(fileList)

                    For Each n In fileList
                        childDoc = Document(n)
                        AddChildDocumentHandlers(childDoc, theMainForm)

                        childDoc.CurrentMode = MainForm.UiMode.Read

                        ' Every fetched document gets handlers and Read mode, but only the first
                        ' one sets the UI mode and is shown.
                        If Not bLastStarted Then
                            bLastStarted = True
                            theMainForm.SetUiMode(childDoc.CurrentMode)
                            childDoc.Show
                        End If
                    Next n

                    nOnlineFilesFetched = 0

                    Return
                Case Else
                    nOnlineFilesFetched = 0
            End Select
        End If

        Dim accessTextToOpen As String = Online.AvailableAccessTextDownload()
        If accessTextToOpen IsNot String.Empty Then
            Dim title As String = GetMsg(5793)
            Dim msgText As String = ""

            ' Returns the id of the button pressed.
            Dim userChoice As MsgBoxResult = DALNELIOBox(title, msgText, MsgBoxStyle.YesNo, -1, False, 0)

            ' No discards the pending downloads for good. Any other result leaves them pending and
            ' falls through to the normal open.
            If userChoice = MsgBoxResult.No Then
                Online.ClearAvailableAccessTextDownloads()
            ElseIf userChoice = MsgBoxResult.Yes Then
                ' The download is named relative to gDownloadPath.
                childDoc = theBridge.OpenAnyFileFromDirectory(IO.Path.Combine(gDownloadPath, accessTextToOpen))
                If childDoc IsNot Nothing Then
                    AddChildDocumentHandlers(childDoc, theMainForm)

                    childDoc.CurrentMode = MainForm.UiMode.Read

                    theMainForm.SetUiMode(childDoc.CurrentMode)
                    childDoc.Show()
                End If
                Return
            End If
        End If

        childDoc = theBridge.OpenAnyFile("")
        If childDoc IsNot Nothing Then
            AddChildDocumentHandlers(childDoc, theMainForm)

            childDoc.CurrentMode = MainForm.UiMode.Read

            theMainForm.SetUiMode(childDoc.CurrentMode)
            childDoc.Show()
        End If
    End Sub

    Private Sub openQuickPick(quickPick As QuickPick)
        Dim success = quickPick.Open()

        ' A zero result means the file could not be opened, so its entry is dropped from the
        ' recent list. On success the opened document is the active one, found by its tag.
        If success <> 0 Then
            Dim tag As Short = ActiveDocumentTag()
            PickInitialDocView(tag)
            Dim childDoc As frmChildDoc = Document(tag)
            AddChildDocumentHandlers(childDoc, theMainForm)

            childDoc.CurrentMode = MainForm.UiMode.Read

            theMainForm.SetUiMode(childDoc.CurrentMode)
            childDoc.Show
        Else
            DeleteFromQuickPickList(quickPick)
        End If
    End Sub

    Private Sub CancelResumeButtonClick()
        Dim btn As ToolStripSplitButton = theMainForm.StatusStrip.CancelResumeButton
        ' The button's text is the only record of the state. Text 5834 means recognition is
        ' running and the button offers to pause, so the text must always come from GetMsg(5834)
        ' and GetMsg(2110) for this comparison to match.
        If btn.Text = GetMsg(5834) Then
            OCR.bSuspendRecognition = True

            With btn
                .Image = My.Resources.Read
                .Text = GetMsg(2110)
                .ToolTipText = .Text
            End With
        Else
            OCR.bSuspendRecognition = False

            With btn
                .Image = My.Resources.Pause
                .Text = GetMsg(5834)
                .ToolTipText = .Text
            End With

            ' On resume, the next queued page starts only when no recognition pass is running. A
            ' pass already in progress continues on its own.
            If Not OCR.bDoingOCR Then
                BeginNextQueuedPage()
            End If
        End If
    End Sub

    Private Sub openFromLibrary()
        Dim childDoc As frmChildDoc = theBridge.OpenFromLibrary()
        If childDoc IsNot Nothing Then
            AddChildDocumentHandlers(childDoc, theMainForm)

            childDoc.CurrentMode = MainForm.UiMode.Read

            theMainForm.SetUiMode(childDoc.CurrentMode)
            childDoc.Show()
        End If
    End Sub

    Private Sub createBlankBrainStorm()
        Dim childDoc As frmChildDoc = theBridge.CreateBlankBrainStorm()
        If childDoc IsNot Nothing Then
            AddChildDocumentHandlers(childDoc, theMainForm)

            childDoc.CurrentMode = MainForm.UiMode.Write

            theMainForm.SetUiMode(childDoc.CurrentMode)
            childDoc.Show()
        End If
    End Sub

    Private Sub createBrainStormFromTemplate()
        Dim childDoc As frmChildDoc = theBridge.CreateBrainStormFromTemplate()
        If childDoc IsNot Nothing Then
            AddChildDocumentHandlers(childDoc, theMainForm)

            childDoc.CurrentMode = MainForm.UiMode.Write

            theMainForm.SetUiMode(childDoc.CurrentMode)
            childDoc.Show()
        End If
    End Sub

    Friend Sub createBlankDraft()
        Dim childDoc As frmChildDoc = theBridge.CreateBlankDraft()
        If childDoc IsNot Nothing Then
            AddChildDocumentHandlers(childDoc, theMainForm)

            childDoc.CurrentMode = MainForm.UiMode.Write

            theMainForm.SetUiMode(childDoc.CurrentMode)
            childDoc.Show()
        End If
    End Sub

    Private Sub createDraftFromTemplate()
        Dim childDoc As frmChildDoc = theBridge.CreateDraftFromTemplate()
        If childDoc IsNot Nothing Then
            AddChildDocumentHandlers(childDoc, theMainForm)

            childDoc.CurrentMode = MainForm.UiMode.Write

            theMainForm.SetUiMode(childDoc.CurrentMode)
            childDoc.Show()
        End If
    End Sub

    Private Sub createBlankOutline()
        Dim childDoc As frmChildDoc = theBridge.CreateBlankOutline()
        If childDoc IsNot Nothing Then
            AddChildDocumentHandlers(childDoc, theMainForm)

            childDoc.CurrentMode = MainForm.UiMode.Write

            theMainForm.SetUiMode(childDoc.CurrentMode)
            childDoc.Show()
        End If
    End Sub

    Private Sub createOutlineFromTemplate()
        Dim childDoc As frmChildDoc = theBridge.CreateOutlineFromTemplate()
        If childDoc IsNot Nothing Then
            AddChildDocumentHandlers(childDoc, theMainForm)

            childDoc.CurrentMode = MainForm.UiMode.Write

            theMainForm.SetUiMode(childDoc.CurrentMode)
            childDoc.Show
        End If
    End Sub

    Private Sub createNewImage()
        Dim childDoc As frmChildDoc = theBridge.CreateNewImage()
        If childDoc IsNot Nothing Then
            AddChildDocumentHandlers(childDoc, theMainForm)

            childDoc.CurrentMode = MainForm.UiMode.Scan

            theMainForm.SetUiMode(childDoc.CurrentMode)
            childDoc.Show
        End If
    End Sub

    Private Sub CreateNewBibliographyNotesAndShowAddEntryDialog()
        Dim childDoc As frmChildDoc = theBridge.CreateNewBibliographyNotes()
        If childDoc IsNot Nothing Then
            AddChildDocumentHandlers(childDoc, theMainForm)

            childDoc.CurrentMode = MainForm.UiMode.Write

            theMainForm.SetUiMode(childDoc.CurrentMode)
            childDoc.Show()
        End If

        ' This runs whether or not a new document was created. It acts on whatever document is
        ' active at that moment, and only when its bibliography notes are open.
        Dim tag As Short = ActiveDocumentTag()
        If tag > 0 AndAlso Document(tag).gBibliographyNoteOpened Then
            Document(tag).AddOrOpenBibliograpyNote(True)
        End If
    End Sub

    Private Sub CreateNewColumnNotes()
        Dim childDoc As frmChildDoc = theBridge.CreateNewColumnNotes()
        If childDoc IsNot Nothing Then
            AddChildDocumentHandlers(childDoc, theMainForm)

            childDoc.CurrentMode = MainForm.UiMode.Write

            theMainForm.SetUiMode(childDoc.CurrentMode)
            childDoc.Show()
        End If
    End Sub

    Private Sub OpenExistingColumnNotes()
        Dim childDoc As frmChildDoc = theBridge.OpenColumnNotes()
        If childDoc IsNot Nothing Then
            AddChildDocumentHandlers(childDoc, theMainForm)

            childDoc.CurrentMode = MainForm.UiMode.Write

            theMainForm.SetUiMode(childDoc.CurrentMode)
            childDoc.Show()
        End If
    End Sub

    Private Sub OpenExistingBibliographyNotes()
        Dim childDoc As frmChildDoc = theBridge.OpenExistingBibliographyNotes()
        If childDoc IsNot Nothing Then
            AddChildDocumentHandlers(childDoc, theMainForm)

            childDoc.CurrentMode = MainForm.UiMode.Write

            theMainForm.SetUiMode(childDoc.CurrentMode)
            childDoc.Show()
        End If
    End Sub

    Private Sub GenerateBibliography()
        theBridge.GenerateBibliography()
    End Sub

    Private Sub doScan()
        Dim currentDoc As frmChildDoc = theMainForm.ActiveMdiChild
        theBridge.StartScanning()
        ' StartScanning may open a new document or scan into the current one. Only a newly
        ' activated child is configured, so an existing document does not get a second pair of
        ' activation handlers.
        If theMainForm.ActiveMdiChild IsNot currentDoc Then
            ' if after startscanning mdiChild is new, configure it!
            currentDoc = theMainForm.ActiveMdiChild
            AddChildDocumentHandlers(currentDoc, theMainForm)

            currentDoc.CurrentMode = MainForm.UiMode.Scan

            theMainForm.SetUiMode(currentDoc.CurrentMode)
            currentDoc.Show
        End If
    End Sub

    Private Sub doLookUpTypedWord()
        Dim childDoc As frmChildDoc = theBridge.LookUpTypedWord()
        If childDoc IsNot Nothing Then
            AddChildDocumentHandlers(childDoc, theMainForm)

            childDoc.CurrentMode = MainForm.UiMode.Read

            theMainForm.SetUiMode(childDoc.CurrentMode)
            childDoc.Show()
        End If
    End Sub

    Private Sub doRewind()
        ' The bridge acts on the active document, so these commands do nothing when no child
        ' window is open.
        If theMainForm.ActiveMdiChild IsNot Nothing Then
            theBridge.ReadingRewind()
        End If
    End Sub

    Private Sub doFastForward()
        If theMainForm.ActiveMdiChild IsNot Nothing Then
            theBridge.ReadFastForward()
        End If
    End Sub

    Private Sub doClose()
        If theMainForm.ActiveMdiChild IsNot Nothing Then
            theBridge.CloseDoc()
        End If
    End Sub

    Private Sub doSave()
        If theMainForm.ActiveMdiChild IsNot Nothing Then
            theBridge.SaveDoc()
        End If
    End Sub

    Private Sub doSaveAs()
        If theMainForm.ActiveMdiChild IsNot Nothing Then
            theBridge.SaveDocAs()
        End If
    End Sub
    Private Sub doSavePartial()
        If theMainForm.ActiveMdiChild IsNot Nothing Then
            theBridge.SaveDocPartial()
        End If
    End Sub


    Private Sub doSaveToLibrary()
        If theMainForm.ActiveMdiChild IsNot Nothing Then
            theBridge.SaveToLibrary()
        End If
    End Sub

    Private Sub ExNotesAndHighlights()
        If theMainForm.ActiveMdiChild IsNot Nothing Then
            Dim childDoc As frmChildDoc = theBridge.ExtractNotesAndHighlights()
            If childDoc IsNot Nothing Then
                AddChildDocumentHandlers(childDoc, theMainForm)

                childDoc.CurrentMode = MainForm.UiMode.Write

                theMainForm.SetUiMode(childDoc.CurrentMode)
                childDoc.Show()
            End If
        End If
    End Sub

    Private Sub ExHighlightsToColNotes()
        If theMainForm.ActiveMdiChild IsNot Nothing Then
            theBridge.ExtractHighlightsToColNotes()
        End If
    End Sub
    Private Sub ExHighlightsToVocab()
        If theMainForm.ActiveMdiChild IsNot Nothing Then
            theBridge.ExtractHighlightsToVocab()
        End If
    End Sub
    Private Sub ExColNotesToOutline()
        If theMainForm.ActiveMdiChild IsNot Nothing Then
            theBridge.ExtractColNotesToOutline()
        End If
    End Sub

    Private Sub ExText()
        If theMainForm.ActiveMdiChild IsNot Nothing Then
            Dim childDoc As frmChildDoc = theBridge.ExtractText()
            If childDoc IsNot Nothing Then
                AddChildDocumentHandlers(childDoc, theMainForm)

                childDoc.CurrentMode = MainForm.UiMode.Write

                theMainForm.SetUiMode(childDoc.CurrentMode)
                childDoc.Show()
            End If
        End If
    End Sub

    Private Sub ExtractHighlightsToVocab()
        If theMainForm.ActiveMdiChild IsNot Nothing Then
            theBridge.ExtractHighlightsToVocab()
        End If
    End Sub


    Private Sub FileJoin()
        theBridge.FileJoin()
    End Sub

    Private Sub FileExit()
        theBridge.FileExit()
    End Sub

    Private Sub ChangeLSpaceSingle()
        ' Line spacing 1, 2 and 3 are single, double and triple.
        theBridge.ChangeLineSpacing(1)
    End Sub

    Private Sub ChangeLSpaceDouble()
        theBridge.ChangeLineSpacing(2)
    End Sub

    Private Sub ChangeLSpaceTriple()
        theBridge.ChangeLineSpacing(3)
    End Sub

    Private Sub ChangeFontStyle(bBold As Boolean, bItalic As Boolean, bUnderline As Boolean)
        SetWritingFontStyle(bBold, bItalic, bUnderline)

        UpdateWritingFontStyleUI(bBold, bItalic, bUnderline)
    End Sub

    Private Sub ChangeAlignmentLeft()
        ' Alignment codes are 0 left, 1 right, 2 centered.
        theBridge.ChangeAlignment(0)
    End Sub

    Private Sub ChangeAlignmentRight()
        theBridge.ChangeAlignment(1)
    End Sub

    Private Sub ChangeAlignmentCentered()
        theBridge.ChangeAlignment(2)
    End Sub

#Region "StateChangeHandlers"
    Private Sub UpdateStartScreenRecentDocumentsList()
        ' The UI should update any list of recent documents whenever QuickPicks.QuickPicksChanged() triggered
        Dim listOfDesiredDocuments As New List(Of RecentDocumentsList.RecentDocumentDescriptor)

        Dim fileNameFont As New Drawing.Font(FontFamily.GenericSansSerif, 10)
        Dim dateFont As New Drawing.Font(FontFamily.GenericSansSerif, 8)

        Dim qpCount = UsedQuickPickCount()
        ' Quick picks are numbered from 1 to UsedQuickPickCount.
        For i = 1 To qpCount

            Dim quickPick As QuickPick = GetQuickPick(i)

            Dim fsQuickPick As FileSystemQuickPick = TryCast(quickPick, FileSystemQuickPick)
            If TypeOf quickPick Is FileSystemQuickPick AndAlso FeatureLocks.gTTLocalDriveEnabled Then
                ' Files that no longer exist are left out of the list. Universal library entries
                ' below are added without any existence check.
                If IO.File.Exists(fsQuickPick.FilePath) Then
                    Dim fi As System.IO.FileInfo = My.Computer.FileSystem.GetFileInfo(fsQuickPick.FilePath)

                    Dim fileIcon As Drawing.Icon = New Drawing.Icon(SystemIcons.WinLogo, 40, 40)
                    If fi.FullName.StartsWith("\\") Then
                        If fi.Extension.EndsWith("KES", StringComparison.OrdinalIgnoreCase) Then
                            fileIcon.Dispose()
                            fileIcon = My.Resources.ModernUI.k3000
                        End If
                        ' otherwise, leave generic icon
                    Else
                        ' Icon.ExtractAssociatedIcon does not accept UNC paths in .NET Framework,
                        ' so only local paths reach it. Network files get the generic icon, or the
                        ' k3000 icon when the extension ends in KES.
                        fileIcon.Dispose()
                        fileIcon = Drawing.Icon.ExtractAssociatedIcon(fsQuickPick.FilePath)
                    End If

                    ' The folder path is shortened with a middle ellipsis to fit the panel width.
                    ' The file name line is not shortened.
                    Dim fileDirectory = CompactString(fi.DirectoryName, theMainForm.StartScreen.RightPanel.RecentDocumentsPanel.Width, fileNameFont, TextFormatFlags.PathEllipsis)

                    listOfDesiredDocuments.Add(New RecentDocumentsList.RecentDocumentDescriptor With {.QuickPick = fsQuickPick,
                                                                                                             .Image = fileIcon.ToBitmap(),
                                                                                                             .Lines = {
                                                                                                                      New RecentDocumentsList.LineDescriptor(fi.Name, fileNameFont, Color.Black),
                                                                                                                      New RecentDocumentsList.LineDescriptor(fileDirectory, dateFont, Color.Gray),
                                                                                                                      New RecentDocumentsList.LineDescriptor(String.Format("Last Modified {0:g}", fi.LastWriteTime), dateFont, Color.Gray)
                                                                                                                      }})
                    fileIcon.Dispose()
                End If
            ElseIf TypeOf quickPick Is UniversalLibraryQuickPick AndAlso FeatureLocks.gTTOpenLibEnabled Then
                Dim universalQuickPick = DirectCast(quickPick, UniversalLibraryQuickPick)
                Dim libraryIcon As Drawing.Icon = My.Resources.ModernUI.k3000
                listOfDesiredDocuments.Add(New RecentDocumentsList.RecentDocumentDescriptor With {.QuickPick = universalQuickPick,
                                                                                                         .Image = libraryIcon.ToBitmap(),
                                                                                                         .Lines = {
                                                                                                                  New RecentDocumentsList.LineDescriptor(IO.Path.GetFileName(universalQuickPick.Path), fileNameFont, Color.Black),
                                                                                                                  New RecentDocumentsList.LineDescriptor(IO.Path.GetDirectoryName(universalQuickPick.Path), dateFont, Color.Gray),
                                                                                                                  New RecentDocumentsList.LineDescriptor("Universal Library Document", dateFont, Color.Gray)
                                                                                                                  }})
                libraryIcon.Dispose()
            End If
        Next

        theMainForm.StartScreen.RightPanel.RecentDocumentsList.SetRecentDocuments(listOfDesiredDocuments)
    End Sub

    Private Sub UpdateMenuFileRecentFiles()
        ' The UI should update any list of recent documents whenever QuickPicks.QuickPicksChanged() triggered
        Dim mnu As ToolStripMenuItem = theMainForm.MenuBar.File.RecentFiles

        ' Will be replacing all the existing items, so clear them out
        mnu.DropDownItems.Clear()

        Dim qpCount = UsedQuickPickCount()
        For i = 1 To qpCount
            Dim quickPick As QuickPick = GetQuickPick(i)

            ' Entries whose source is turned off by a feature lock are skipped but keep their
            ' numbers.
            If (Not FeatureLocks.gTTOpenLibEnabled AndAlso TypeOf quickPick Is UniversalLibraryQuickPick) _
                            OrElse (Not FeatureLocks.gTTLocalDriveEnabled AndAlso TypeOf quickPick Is FileSystemQuickPick) Then
                ' Quick Pick is not enabled
                Continue For
            End If
            If quickPick.Exists Then
                Dim mnuItem As ToolStripMenuItem = New ToolStripMenuItem() With {
                    .Text = "&" & i & " " & quickPick.GetDisplayName(),
                    .Name = i.ToString(),
                    .Enabled = Not ProductExpired
                }
                ' quickPick is declared inside the loop body, so each lambda captures its own pick
                ' and each menu item opens its own file.
                AddHandler mnuItem.Click, Sub(sender, e) openQuickPick(quickPick)
                mnu.DropDownItems.Add(mnuItem)
            End If
        Next i

        ' A disabled placeholder keeps the Recent Files submenu from opening empty.
        If mnu.DropDownItems.Count = 0 Then
            Dim mnuItem As ToolStripMenuItem = New ToolStripMenuItem() With {.Text = "<empty>", .Enabled = False}
            mnu.DropDownItems.Add(mnuItem)
        End If
    End Sub
    Private Sub EnableQuickPicks(enabled As Boolean)
        ' Every dropdown item is cast to ToolStripMenuItem. A separator or any other item type
        ' added to this menu would throw InvalidCastException.
        For Each mi As ToolStripMenuItem In theMainForm.MenuBar.File.RecentFiles.DropDownItems
            mi.Enabled = enabled
        Next
    End Sub
    Private Function CompactString(MyString As String, Width As Integer, Font As Font, FormatFlags As TextFormatFlags) As String

        ' TextFormatFlags.ModifyString makes MeasureText write the shortened text back into the
        ' string it is given, so it works on a copy. Without the copy the caller's string, or a
        ' shared interned string, would be changed in place.
        CompactString = String.Copy(MyString)

        ' Returns just the part of the string that will
        ' completely fit into Width.  If it doesn't fit, then it
        ' puts an ellipse.
        ' Calculates How Much of the String Characters will fit
        ' in the Width provided.  It also returns the compacted
        ' String which adds an elipse if some of the string will
        ' not fit in the Width.
        TextRenderer.MeasureText(CompactString,
                                 Font,
                                 New Size(Width, 0),
                                 FormatFlags Or TextFormatFlags.ModifyString)
        CompactString = CompactString.Split(ChrW(0))(0)

    End Function
#End Region

    Private Sub hlCommon(sender As Object, color As Short, type As Highlight.HighlightType, Optional ByRef strSpeak As String = "")
        Dim mItem As ToolStripMenuItem = sender
        ' strSpeak is passed ByRef, so the bridge may change the caller's variable. sender must be
        ' a ToolStripMenuItem.
        theBridge.HighlightCommonCode(mItem.Checked, mItem.Text, color, type, strSpeak)
    End Sub

    Private Sub activateHighlight(feature As HighlighterFeature)
        Dim tag As Short = ActiveDocumentTag()
        ' A tag of 0 or less means no document is active, and nothing is done.
        If tag > 0 Then
            Select Case feature
                Case HighlighterFeature.Blue
                    Highlight.ActivateHighlight(tag, 11, Highlight.HighlightType.Highlight)
                    Exit Select
                Case HighlighterFeature.Green
                    Highlight.ActivateHighlight(tag, 10, Highlight.HighlightType.Highlight)
                    Exit Select
                Case HighlighterFeature.RedCircle
                    Highlight.ActivateHighlight(tag, 12, Highlight.HighlightType.Ellipse)
                    Exit Select
                Case HighlighterFeature.BlueCircle
                    Highlight.ActivateHighlight(tag, 9, Highlight.HighlightType.Ellipse)
                    Exit Select
                Case HighlighterFeature.Pink
                    Highlight.ActivateHighlight(tag, 13, Highlight.HighlightType.Highlight)
                    Exit Select
                Case HighlighterFeature.Orange
                    Highlight.ActivateHighlight(tag, 17, Highlight.HighlightType.Highlight)
                    Exit Select
                Case HighlighterFeature.Gray
                    Highlight.ActivateHighlight(tag, 19, Highlight.HighlightType.Highlight)
                    Exit Select
                Case HighlighterFeature.Yellow
                    Highlight.ActivateHighlight(tag, 14, Highlight.HighlightType.Highlight)
                    Exit Select
                Case HighlighterFeature.CrossOut
                    Highlight.ActivateHighlight(tag, 0, Highlight.HighlightType.CrossOut)
                    Exit Select
            End Select
        End If
    End Sub

    Private Sub deactivateHighlight()
        Dim tag As Short = ActiveDocumentTag()
        If tag > 0 Then
            HighlightModeDisable(tag)
        End If
    End Sub

    Private Sub changeTextColor(textColorId As TextColorFeature)
        Dim tag As Short = ActiveDocumentTag()
        If tag > 0 Then
            gTextColor = textColorId
            ' The preference is saved before the colour is applied. It is saved even if the
            ' document is not editable.
            SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Colors", "TextColorNumber", CStr(gTextColor))

            With captureModule.Document(tag)
                ' TextBoxCheckFonts and SetTextBoxBackColor act on whichever box .TextBox points
                ' at. The code points it at each box in turn and restores the saved box at the
                ' end, so it must not exit before that restore.
                Dim tb As AxATX45 = .TextBox
                If .IsEditable Then
                    .TextBox = .TextBox1
                    If .IsDisplayingText Then
                        ' In an editable document showing text, the colour is reapplied over the
                        ' whole text of TextBox1. In TextBox2 it covers only the current
                        ' selection.
                        TextBoxCheckFonts(tag, 0, .TextBox.TextLength, gFontName, gFontSize,
                                      gFontBold, gFontItalic, gFontUnderline, gTextColor)
                    End If
                End If
                .TextBox = .TextBox2
                TextBoxCheckFonts(tag, .TextBox.SelStart, .TextBox.SelLength, gFontName, gFontSize,
                                  gFontBold, gFontItalic, gFontUnderline, gTextColor)

                ' TextBox3 gets the background colour reapplied here, not the new text colour.
                .TextBox = .TextBox3
                SetTextBoxBackColor(Document(tag).TextBox, gBackColor)
                .TextBox = tb
            End With

            TextColorChanged(textColorId)
        End If
    End Sub

    Private Sub changeBackgroundColor(backgroundColorId As BackgroundColorFeature)
        Dim tag As Short = ActiveDocumentTag()
        If tag > 0 Then
            With captureModule.Document(tag)
                Dim tb As AxATX45 = .TextBox
                If .IsEditable Then
                    .TextBox = .TextBox1
                    ' A text view applies the colour to all three boxes and saves it as a
                    ' preference. A picture view only updates the image background colour, which
                    ' is not saved here. A non-editable document gets no change, but
                    ' BackgroundColorChanged still runs.
                    If .IsDisplayingText Then
                        gBackColor = backgroundColorId
                        SetTextBoxBackColor(.TextBox, gBackColor)
                        .TextBox = .TextBox2
                        SetTextBoxBackColor(.TextBox, gBackColor)
                        .TextBox = .TextBox3
                        SetTextBoxBackColor(.TextBox, gBackColor)
                        .TextBox = tb
                        SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Colors", "BackgroundColorNumber", CStr(gBackColor))
                    Else
                        .TextBox = tb
                        If .IsDisplayingPicture Then
                            gImageBackgroundColor = backgroundColorId
                            UpdateImageBackgroundColor(gImageBackgroundColor)
                        End If
                    End If
                End If
            End With

            BackgroundColorChanged(backgroundColorId)
        End If
    End Sub

    Private Sub eraser_click()
        ' The eraser button toggles: the first click turns on highlighting with colour 15, and a
        ' second click while it is active turns highlighting off.
        If GetCurrentHighlighterFeature() <> HighlighterFeature.Erasor Then 'this for the eraser
            Dim tag As Short = ActiveDocumentTag()
            If tag > 0 Then
                Highlight.ActivateHighlight(tag, 15, Highlight.HighlightType.Highlight)
            End If
        Else
            deactivateHighlight()
        End If
    End Sub

    Private Sub crossOut_click()
        ' Cross-out toggles the same way, using colour 0.
        If GetCurrentHighlighterFeature() <> HighlighterFeature.CrossOut Then
            Dim tag As Short = ActiveDocumentTag()
            If tag > 0 Then
                Highlight.ActivateHighlight(tag, 0, Highlight.HighlightType.CrossOut)
            End If
        Else
            deactivateHighlight()
        End If
    End Sub

    Private Sub voice_SelectedIndexChanged(sender As Object, e As EventArgs)
        Dim curLangSpeaker As Short = GetSpeakerForLanguage(gReadingLanguage)
        ' arrVoiceIndices is parallel to the Voice items: position v in the combo holds the
        ' speaker index arrVoiceIndices(v). Any change to the items must rebuild both together, as
        ' RefreshVoiceList does.
        Dim candidate As Short = arrVoiceIndices(theMainForm.Ribbon.Menu.AudioOptions.Voice.SelectedIndex)
        ' Setting SelectedIndex in RefreshVoiceList raises this event too. Acting only when the
        ' candidate differs from the current speaker keeps a list rebuild from counting as a user
        ' change.
        If candidate <> curLangSpeaker Then
            UserChangingSpeaker(candidate, theMainForm.Ribbon.Menu.AudioOptions.Voice.Text)
        End If
    End Sub

    Private Sub language_SelectedIndexChanged(sender As Object, e As EventArgs)
        Dim candidate As Short = arrLangIDS(theMainForm.Ribbon.Menu.AudioOptions.Language.SelectedIndex)
        If candidate <> gReadingLanguage AndAlso Not bRefreshingLanguageList Then
            DoChangeReadingLanguage(candidate)

            ' This is not quite right.  The active sections should not simply be the recently read, but the ones about
            ' to be read (in the zone editor, etc).  However, until I implement this, putting this in here at least has
            ' it work the widest set of times.
            RefreshVoiceList()
        End If
    End Sub

    Private Sub WindowMenu_DropDownOpening(sender As Object, e As EventArgs)
        ' When the user clicks on a child window but the WindowMenu has already been dropped, no ttk events are thrown to inform us
        ' a new child window is taking focus.  Thus, if a child window is active yet its not selected at the top of the window list,
        ' we need to bump that child window to the top of the window list by manually invoking MForm.ActivateChild
        Static lastKnownActiveChildWindowName As String = String.Empty
        ' The static value survives between calls, and windows are compared by caption. A switch
        ' between two children with the same Text is not detected as a change.
        If theMainForm.ActiveMdiChild IsNot Nothing AndAlso _
           lastKnownActiveChildWindowName <> theMainForm.ActiveMdiChild.Text Then
            ' Make ActiveChild second in the list.  Could make anything have Active = true, to flick on the checkmark
            ' Not exactly sure what this is used for.

            ' So, active mdi child is cached variable to track order of windows.
            Dim lastActiveChild = theMainForm.ActiveMdiChild
            theMainForm.ActivateChild(Nothing)
            ' ActivateChild(Nothing) and then the same child forces a fresh activation. This moves
            ' the active child to the top of the window list even though no activation event
            ' arrived.
            theMainForm.ActivateChild(lastActiveChild)

            lastKnownActiveChildWindowName = lastActiveChild.Text
        End If
    End Sub

    Private Sub AudioOptions_DropDownOpening(sender As Object, e As EventArgs)
        ' Both lists are rebuilt each time the menu opens, so they reflect the current reading
        ' language and speaker.
        RefreshVoiceList()
        RefreshLanguageList()
    End Sub

    Private Sub RefreshVoiceList()
        Dim names() As String = Nothing
        If gReadingLanguage = 0 Then
            ' no voices for no-language
            GetVoiceNamesForLang(gReadingLanguage, names, arrVoiceIndices)

            With theMainForm.Ribbon.Menu.AudioOptions
                .Voice.Items.Clear()
                .Voice.Enabled = False
            End With
        Else
            GetVoiceNamesForLang(gReadingLanguage, names, arrVoiceIndices)

            With theMainForm.Ribbon.Menu.AudioOptions
                .Voice.Items.Clear()
                .Voice.Enabled = True

                ' GetUpperBound(0) of an empty array is -1, so no voices means no items. If no
                ' voice matches the current speaker, SelectedIndex stays -1 after Clear.
                Dim maxVoice As Short = names.GetUpperBound(0)
                Dim curLangSpeaker As Short = GetSpeakerForLanguage(gReadingLanguage)
                For v As Short = 0 To maxVoice
                    .Voice.Items.Add(names(v))
                    If arrVoiceIndices(v) = curLangSpeaker Then
                        .Voice.SelectedIndex = .Voice.Items.Count - 1

                    End If
                Next v

                ' Make sure list width is such that you can see the selected voice.
                .Voice.SizeDropDownForItems()
            End With
        End If
    End Sub

    Private Sub RefreshLanguageList()
        With theMainForm.Ribbon.Menu.AudioOptions
            .Language.Items.Clear()
            Dim count As Short = SpeakerLanguageListCount()
            ' With no languages the list stays empty and arrLangIDS keeps its previous contents.
            If count = 0 Then Return


            ' The source lists are 1-based and arrLangIDS is 0-based. With count 3, items 1 to 3
            ' go to arrLangIDS(0) to arrLangIDS(2), matching combo positions 0 to 2.
            ReDim arrLangIDS(count - 1)
            bRefreshingLanguageList = True
            Try
                For i As Short = 1 To count
                    Dim sName = sSpeakerLanguageListItem(i)
                    .Language.Items.Add(TranslateLanguageName(sName))
                    Dim val As Short = nSpeakerLanguageListItem(i)
                    arrLangIDS(i - 1) = val
                    ' Matching is on the primary language only, so a regional variant still selects
                    ' its family. If several entries match, the last one stays selected.
                    If SamePrimaryLanguage(val, gReadingLanguage) Then
                        .Language.SelectedIndex = .Language.Items.Count - 1
                    End If
                Next
            Finally
                bRefreshingLanguageList = False
            End Try
        End With
    End Sub

    Private Sub AddStateChangeHandlers()
        ' Each call subscribes again, so this must run only once. Both list updaters run on every
        ' QuickPicksChanged.
        AddHandler QuickPicks.QuickPicksEnabledChanged, AddressOf Me.EnableQuickPicks
        AddHandler QuickPicks.QuickPicksChanged, AddressOf Me.UpdateStartScreenRecentDocumentsList
        AddHandler QuickPicks.QuickPicksChanged, AddressOf Me.UpdateMenuFileRecentFiles
        AddHandler LastFileReadModule.LastReadFileLoadedStartReading, AddressOf Me.LastReadFileLoadedStartReading

    End Sub

    Private Sub ChangeZoneeditorState()
        ' allow bridge code to turn it on.
        Dim refreshedValue As Boolean = theBridge.ToggleZoneEditor(Not theMainForm.MenuBar.Scan.ZoneEditor.Checked)

        'Sigh.  While this sure is a complicated algorithm to avoid calling back into ToggleToolPanel so we don't have
        'an infinite recursion, I'm also not crazy about an algorithm that puts the pointer in an inconsistent state
        'only to correct it a little later.  But since this is a NEVER foreseen case, I'll leave it alone.
        theMainForm.MenuBar.Scan.ZoneEditor.Checked = refreshedValue
    End Sub

    Private Sub ChangeHeaderFooterEditorState()
        ' allow bridge code to turn it on.
        Dim refreshedValue As Boolean = theBridge.ToggleHeaderFooterEditor(Not theMainForm.MenuBar.Scan.HeaderFooterEditor.Checked)

        'Sigh.  While this sure is a complicated algorithm to avoid calling back into ToggleToolPanel so we don't have
        'an infinite recursion, I'm also not crazy about an algorithm that puts the pointer in an inconsistent state
        'only to correct it a little later.  But since this is a NEVER foreseen case, I'll leave it alone.
        theMainForm.MenuBar.Scan.HeaderFooterEditor.Checked = refreshedValue
    End Sub

    Private Sub TipOfTheDay(tipIncrement As Short)
        Dim tempCurTip As Short = GetTipIDFromIncr(tipIncrement)
        ' The start screen text is always updated. The bridge is called only when the start screen
        ' is hidden.
        theMainForm.StartScreen.RightPanel.TipOfTheDayText.Text = GetTextfromTipOfTheDay(tempCurTip)

        'If more than one window is open, the Tip of the Day string will be set in the Start Screen object, but the frmChildDoc object will
        'already be global and open.  In this case do not call the bridge to set the text in the ChildDoc as this will trigger another event to
        'happen that will try to set the Start Screen's text.  This will raise a "Call cross-thread operation not valid" exception which disrupts
        'the flow of the program and I have no idea what happens afterwards.

        'Also, if we don't have the start screen visible, just set our current tip to the next tip.  When the start screen is shown again, it
        'will reload gCurrentTip and display the correct tip.
        If theMainForm.StartScreen.Visible = False Then
            Dim childDoc As frmChildDoc = theBridge.TipOfTheDay(tipIncrement, tempCurTip)
            If childDoc IsNot Nothing Then
                AddChildDocumentHandlers(childDoc, theMainForm)

                childDoc.CurrentMode = MainForm.UiMode.Read

                theMainForm.SetUiMode(childDoc.CurrentMode)
                childDoc.Show()
            End If
        End If
    End Sub

    Private Sub tipOfTheDayKeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs)
        ' Only Enter shows the last tip. Other keys are ignored.
        If (e.KeyCode = Keys.Enter) Then
            showLastTipofTheDay()
        End If

    End Sub

End Class
End Namespace
