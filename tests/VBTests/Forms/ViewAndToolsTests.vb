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
    End Class

End Namespace
