Imports Cydeto
Imports Assert = Xunit.Assert

Namespace Forms

    ''' <summary>The View and Tools menus' settings and the File menu's user change, through the bridge the menus call.</summary>
    <Collection("WinForms")>
    Public Class ViewAndToolsTests

        <Fact>
        Public Sub LeftToolbarHidesAndShowsAgainInReadMode()
            Dim mf = ProgramState.MainWindow()
            ProgramState.Bridge.OpenAnyFile(ProgramState.UserFile("toolbar.txt", "Some text."))
            mf.SetUiMode(ModernUI.MainForm.UiMode.Read)
            Dim shown = mf.LeftToolbarHolder.Visible
            ProgramState.Bridge.ToggleLeftToolbar()
            Assert.Equal(Not shown, mf.LeftToolbarHolder.Visible)
            ProgramState.Bridge.ToggleLeftToolbar()
            Assert.Equal(shown, mf.LeftToolbarHolder.Visible)
        End Sub

        ''' <summary>The zoom box at 150% shows an RTF's heading and body half as large again, each in its
        ''' font and styles; saved at 150% the file keeps the sizes of 100%, and at 100% they are back.</summary>
        <Fact>
        Public Sub ZoomScalesEachFontOfAnRtfAndASaveKeepsTheSizesOf100()
            ProgramState.MainWindow()
            Dim doc = DirectCast(ProgramState.Bridge.OpenAnyFile(ProgramState.UserFile("zoom.rtf",
                "{\rtf1{\fonttbl{\f0 Times New Roman;}{\f1 Arial;}}\f1\fs36\b Heading\b0\par\f0\fs24 Body \i text\i0\par}")), frmChildDoc)
            Dim t = doc.TextBox, saved = ProgramState.UserFile("zoomed.rtf")
            For Each z In {150, 100}
                viewerModule.SelectZoom(z & "%")                    ' the zoom box
                t.SelStart = 0 : t.SelLength = 7                    ' Heading
                Assert.Equal({"Arial", 18 * z / 100.0F, True}, New Object() {t.FontName, t.FontSize, t.FontBold})
                t.SelStart = 9 : t.SelLength = 5                    ' "Body "
                Assert.Equal({"Times New Roman", 12 * z / 100.0F, False}, New Object() {t.FontName, t.FontSize, t.FontItalic})
                t.SelStart = 14 : t.SelLength = 4                   ' text
                Assert.Equal({12 * z / 100.0F, True}, New Object() {t.FontSize, t.FontItalic})
                If z = 150 Then fileModule.SaveFileAs(doc.Tag, saved, True)
            Next
            Assert.Matches("fs36\\b Heading.*\s.*fs24 Body", IO.File.ReadAllText(saved))
        End Sub

        ''' <summary>Words typed at 150% after a switch (Ctrl+F6) back to a draft, and into a new empty draft,
        ''' are drawn at the zoomed size of the writing font and saved at its size.</summary>
        <Fact>
        Public Sub TextTypedAtAZoomAfterASwitchTakesTheZoomedSize()
            ProgramState.MainWindow()
            Dim saved = ProgramState.UserFile("typed.rtf"), draft = DirectCast(ProgramState.Bridge.CreateBlankDraft(), frmChildDoc)
            draft.TextBox.Text = "Written" : draft.TextBox.SelStart = 7
            ProgramState.Bridge.CreateBlankDraft()
            viewerModule.SwitchToNextDocument() : Application.DoEvents()    ' Ctrl+F6 back to the draft
            For Each empty In {False, True}
                Dim doc = If(empty, DirectCast(ProgramState.Bridge.CreateBlankDraft(), frmChildDoc), draft)
                viewerModule.SelectZoom("150%")
                doc.TextBox.SelText = " typed"                             ' left selected
                Assert.Equal(18.0F, doc.TextBox.FontSize)
                fileModule.SaveFileAs(doc.Tag, saved, True)
                Assert.Matches("fs24 (Written)? typed}", IO.File.ReadAllText(saved))
            Next
        End Sub

        ''' <summary>Ticks or clears one feature's box in Tools > Lock Features and presses OK.</summary>
        Private Shared Sub LockFeature(feature As FeatureLocks.Feature, enabled As Boolean)
            ProgramState.WhenShown(Of frmLockFeatures)(Sub(f)
                                                          f.tabFeatures.Controls.Find("chk" & feature.ToString(), True).OfType(Of CheckBox)().Single().Checked = enabled
                                                          f.cmdOK.PerformClick()
                                                      End Sub)
            ProgramState.Bridge.ShowLockFeatures()
        End Sub

        <Fact>
        Public Sub LockedDictionaryGivesNoDefinition()
            ProgramState.MainWindow()
            Dim doc = DirectCast(ProgramState.Bridge.OpenAnyFile(ProgramState.UserFile("locked.txt", "The dog barked.")), frmChildDoc)
            LockFeature(FeatureLocks.Feature.Dictionary, False)
            Try
                Assert.False(FeatureLocks.gTTDictEnabled)
                doc.TextBox.SelStart = 4
                doc.TextBox.SelLength = 3
                ProgramState.Bridge.GetDefinition()
                Assert.Same(doc, captureModule.Document(fileModule.ActiveDocumentTag()))
            Finally
                LockFeature(FeatureLocks.Feature.Dictionary, True)
            End Try
            Assert.True(FeatureLocks.gTTDictEnabled)
        End Sub

        <Fact>
        Public Sub LockedFileEncryptionLeavesTheUsageLogOpen()
            Dim mf = ProgramState.MainWindow()
            LockFeature(FeatureLocks.Feature.FileEncryption, False)
            Try
                Assert.True(mf.MenuBar.Tools.UsageLog.Enabled)
            Finally
                LockFeature(FeatureLocks.Feature.FileEncryption, True)
            End Try
        End Sub

        ''' <summary>File > Change User, naming the user in the sign-in dialog.</summary>
        Private Shared Sub ChangeUserTo(name As String)
            ProgramState.WhenShown(Of frmUserName)(Sub(f)
                                                      f.txtUserName.Text = name
                                                      f.cmdUserNameOK.PerformClick()
                                                  End Sub)
            ProgramState.Bridge.ChangeUser()
        End Sub

        <Fact>
        Public Sub ChangeUserSignsOnAnotherUserWithOwnDocuments()
            ProgramState.MainWindow()
            Dim first = varModule.gUserName, firstDocs = varModule.gDocPath
            ' Several users under one system login, as the common settings can set it.
            Const key = "SOFTWARE\DALNELIO\Welnemex 3000\User"
            PrefFileModule.SaveToNamedPrefFile(key, varModule.strRegUserKeyDALNELIOUserUnderneath, "True", SpecialFolder.gCommonSettingsFile)
            Try
                ChangeUserTo("bob")
                Assert.Equal("BOB", varModule.gUserName)
                Assert.NotEqual(firstDocs, varModule.gDocPath)
                Assert.Contains("BOB", varModule.gDocPath.ToUpper())
            Finally
                ChangeUserTo(first)
                PrefFileModule.SaveToNamedPrefFile(key, varModule.strRegUserKeyDALNELIOUserUnderneath, "False", SpecialFolder.gCommonSettingsFile)
            End Try
            Assert.Equal(first, varModule.gUserName, ignoreCase:=True)
        End Sub

        ''' <summary>A sign-on of a user whose folder is there (web sign-on) keeps the user's settings.</summary>
        <Fact>
        Public Sub SignOnOfAUserWithAFolderKeepsTheUsersSettings()
            ProgramState.MainWindow()
            Dim users = varModule.gNumUsers
            PrefFileModule.SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Test", "Kept", "yes")
            varModule.SetupUserFolder()
            Assert.Equal("yes", PrefFileModule.GetFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Test", "Kept", ""))
            Assert.Equal(users, varModule.gNumUsers)
        End Sub
    End Class

End Namespace
