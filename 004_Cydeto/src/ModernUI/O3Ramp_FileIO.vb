' Handlers on the ramp for the help and tip documents, the find bar, the thumbnail panel, cloud
' open and copy, the calculator and speech-to-text. Handlers that show a document share one
' sequence: get a frmChildDoc, attach its handlers, set it to Read mode, sync the main form's UI
' mode from it, then Show it. The document's mode must be set before SetUiMode reads it back.
Imports Cydeto.ModernUI

Namespace ModernUI
Partial Public Class O3Ramp

    Private Sub showLastTipofTheDay()
        ' The bridge returns Nothing when there is no document to show, and then nothing happens.
        Dim newDoc As frmChildDoc = theBridge.TipOfTheDay(1, fileModule.GetLastTipChosen)
        If newDoc IsNot Nothing Then
            AddChildDocumentHandlers(newDoc, theMainForm)
            newDoc.CurrentMode = MainForm.UiMode.Read
            theMainForm.SetUiMode(newDoc.CurrentMode)
            newDoc.Show()
        End If
    End Sub

    Private Sub ShowHelpTutorial()
        Dim newDoc As frmChildDoc = theBridge.ShowHelpTutorial
        If newDoc IsNot Nothing Then
            AddChildDocumentHandlers(newDoc, theMainForm)
            newDoc.CurrentMode = MainForm.UiMode.Read
            theMainForm.SetUiMode(newDoc.CurrentMode)
            newDoc.Show()
        End If
    End Sub

    Private Sub findNextClick()
        Dim theFindText As String = theMainForm.FindBar.TextField.Text
        ' An empty field skips the search. A failed search only beeps, and focus goes back to the
        ' field so the user can keep typing.
        If theFindText.Length > 0 Then
            If modTopLevel.DoFindNext(theFindText) = False Then Beep()
            theMainForm.FindBar.TextField.Focus()
        End If
    End Sub
    Private Sub findAdvancedClick()
        Dim theFindText As String = theMainForm.FindBar.TextField.Text
        ' The find bar is hidden while the replace dialog is shown and made visible again once the
        ' call returns.
        theMainForm.FindBar.Visible = False
        modTopLevel.ShowReplaceDialog(theFindText, False)
        theMainForm.FindBar.Visible = True
    End Sub
    Private Sub findTextKeyPress(sender As Object, e As KeyPressEventArgs)
        ' Enter (character 13) goes through the Find Next button, so the same code runs as for a
        ' mouse click. Handled keeps the key out of the text box.
        If e.KeyChar = Chr(13) Then
            theMainForm.FindBar.FindNextButton.PerformClick()
            e.Handled = True
        End If
    End Sub
    Private Sub TogglePageThumbNailView()
        theBridge.ThumbNailPage()
        ' The panel's visibility is read from the global flag after ThumbNailPage runs, so this
        ' line must follow that call.
        theMainForm.pageTNail.Visible = varModule.gShowThumbnail
    End Sub
    Private Sub OpenFromGoogleDrive()
        If GoogleDriveClient.OpenGoogleDriveDocument() Then
            ' After a successful open, the new active document is looked up by its tag.
            Dim theDoc As frmChildDoc = captureModule.Document(fileModule.ActiveDocumentTag())
            AddChildDocumentHandlers(theDoc, theMainForm)
            theDoc.CurrentMode = MainForm.UiMode.Read
            theMainForm.SetUiMode(theDoc.CurrentMode)
            theDoc.Show()
        End If
    End Sub
    Private Sub CopyToGoogleDrive()
        GoogleDriveClient.CopyToGoogleDrive(fileModule.ActiveDocumentTag)
    End Sub
    Private Sub TextOrComboBox_Enter(sender As Object, e As EventArgs)
        ' Nothing here clears this flag again.
        ZoneEditor.bZoneEditDontEatKeystrokes = True
    End Sub
    Private Sub DisableToolbarSetCustomization(form As MainForm)
        ' Whenever the context menu opens, immediately close it.
        AddHandler form.Ribbon.TabMenu.Opening, Sub(sender, args) args.Cancel = True
        ' The same cancel is applied to both menus on every left toolbar.
        form.LeftToolbars.ForEach(Sub(toolbar)
                                      AddHandler toolbar.ToolMenu.Opening, Sub(sender, args) args.Cancel = True
                                      AddHandler toolbar.ToolbarMenu.Opening, Sub(sender, args) args.Cancel = True
                                  End Sub)
    End Sub

    Private Sub LastReadFileLoadedStartReading()
        Dim tag As Short = fileModule.ActiveDocumentTag
        fileModule.PickInitialDocView(tag)
        Dim theDoc As frmChildDoc = captureModule.Document(tag)
        AddChildDocumentHandlers(theDoc, theMainForm)
        theDoc.CurrentMode = MainForm.UiMode.Read
        theMainForm.SetUiMode(theDoc.CurrentMode)
        theDoc.Show()
        ' Reading starts only after the view is picked and the document is shown.
        Reading.StartReadingCommand()
    End Sub

    Private Sub LaunchTalkingCalculator()
        Dim calcProcess() As Process
        calcProcess = Process.GetProcessesByName("Calculator")
        If calcProcess.Count > 0 Then
            ' It's already open, just activate the window.
            Try
                AppActivate(calcProcess(0).Id)
            Catch ex As ArgumentException
            End Try
        Else
            Dim pBase As String = GetRegistrySettingQuiet("SOFTWARE\DALNELIO\Welnemex 3000\Installed", "ProgramPath", "", True, False, False)
            ' Without an install path, the calculator is not started. Otherwise it waits up to
            ' 2000 ms for the new process to become idle.
            If String.IsNullOrEmpty(pBase) Then Exit Sub
            pBase = pBase & "\Apps\Calculator.exe"
            Process.Start(pBase).WaitForInputIdle(2000)
        End If
    End Sub
    Private Sub ToggleSpeechToText(sender As Object, e As EventArgs)
        Dim button As ModernControls.ImageButton = sender
        If button IsNot Nothing Then
            ' The button's checked state turns speech-to-text on or off.
            viewerModule.SttCommand(button.Checked)
        End If
    End Sub

End Class
End Namespace
