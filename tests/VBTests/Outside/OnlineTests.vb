Imports Cydeto
Imports Assert = Xunit.Assert

Namespace Outside

    ''' <summary>The jobs that reach outside the program (Google Drive, the library, online books, licences), with their stand-ins behind.</summary>
    <Collection("WinForms")>
    Public Class OnlineTests

        <Fact>
        Public Sub CopyToGoogleDriveUploadsTheDocument()
            ProgramState.MainWindow()
            ' The environment variable gives the folder playing the drive's root; the upload is
            ' expected under its "My Drive" subfolder.
            Dim drive = Environment.GetEnvironmentVariable("WELNEMEX_GOOGLE_DRIVE")
            ProgramState.Bridge.OpenAnyFile(ProgramState.UserFile("essay.txt", "My essay."))
            ' The answer is set up before the command that shows the dialog, and is held back
            ' until the Copy button is enabled.
            ProgramState.WhenShown(Of frmCopyToGoogleDrive)(Sub(f)
                                                               f.FolderViewer.SelectedNode = f.FolderViewer.Nodes(0)
                                                               f.CopyButton.PerformClick()
                                                           End Sub, Function(f) f.CopyButton.Enabled)
            ' File > Copy to Google Drive (O3Ramp_FileIO).
            GoogleDriveClient.CopyToGoogleDrive(fileModule.ActiveDocumentTag())
            ' The upload may finish after the call returns, so Pump waits for the file, failing if
            ' it never appears.
            Assert.True(ProgramState.Pump(Function() File.Exists(Path.Combine(drive, "My Drive", "essay.txt"))))
            Assert.Equal("My essay.", File.ReadAllText(Path.Combine(drive, "My Drive", "essay.txt")))
        End Sub

        ''' <summary>Open from Google Drive, Shared drives node: 101 drives come in two pages, each listed once.</summary>
        <Fact>
        Public Sub SharedDrivesOverTwoPagesAreEachListedOnce()
            ProgramState.MainWindow()
            ' 101 folders spread over two pages; counting them catches both a lost page and a page
            ' listed twice.
            Dim drives = Path.Combine(Environment.GetEnvironmentVariable("WELNEMEX_GOOGLE_DRIVE"), "Shared drives")
            For i = 1 To 101
                Directory.CreateDirectory(Path.Combine(drives, "Team " & i))
            Next
            ' Both values are set inside the dialog handler and checked only after the dialog has
            ' closed.
            Dim loaded = False, listed = 0
            Try
                ProgramState.WhenShown(Of frmGoogleDrive)(Sub(f)
                                                             ' The third root node is the Shared drives node;
                                                             ' selecting it starts its listing.
                                                             f.FolderViewer.SelectedNode = f.FolderViewer.Nodes(2)
                                                             loaded = ProgramState.Pump(Function() Not f.ProgressBar.Visible)
                                                             listed = f.FolderViewer.Nodes(2).Nodes.Count
                                                             f.CancellationButton.PerformClick()
                                                         End Sub, Function(f) f.OpenButton.Enabled)
                GoogleDriveClient.OpenGoogleDriveDocument()
            Finally
                ' The folders are removed even on failure, so later tests do not find 101 extra
                ' shared drives.
                Directory.Delete(drives, True)
            End Try
            Assert.True(loaded)
            Assert.Equal(101, listed)
        End Sub

        <Fact>
        Public Sub LibraryTakesADocumentAndGivesItBack()
            ProgramState.MainWindow()
            ' The library folder must exist before the configure dialog is given its path.
            Dim library = ProgramState.UserFile("Library")
            Directory.CreateDirectory(library)
            ' File > Configure Library.
            ProgramState.WhenShown(Of frmUniversalLibrary)(Sub(f)
                                                              f.txtPath.Text = library
                                                              f.cmdOK.PerformClick()
                                                          End Sub)
            ' The dialog is shown directly; the handler registered just above fills in the path
            ' and presses OK.
            Cydeto.My.MyProject.Forms.frmUniversalLibrary.ShowDialog()
            ProgramState.Bridge.OpenAnyFile(ProgramState.UserFile("shared.txt", "For the whole class."))
            ' The save dialog's answer is queued before the command that opens it.
            ProgramState.WhenFileDialogShown(Path.Combine(library, "shared.kes"))
            ProgramState.Bridge.SaveToLibrary()
            Assert.True(File.Exists(Path.Combine(library, "shared.kes")))
            ' Closing first ensures the text checked below comes from the library file, not from
            ' the still-open document.
            ProgramState.Bridge.CloseDoc()
            ProgramState.WhenFileDialogShown(Path.Combine(library, "shared.kes"))
            Dim doc = DirectCast(ProgramState.Bridge.OpenFromLibrary(), frmChildDoc)
            Assert.Contains("For the whole class.", doc.TextBox.Text)
        End Sub

        ''' <summary>Online Search: the title asked for, every site ticked, OK.</summary>
        Private Sub SearchForTitle(f As frmOnlSearch, title As String)
            f._titleRatioButton.Checked = True
            f._searchTermTextBox.Text = title
            f._conjectureIgnoreRadioButton.Checked = True
            ' Every listed site is ticked, so no source is left out of the search.
            For Each site As ListViewItem In f._sitesListView.Items
                site.Checked = True
            Next
            f._okButton.PerformClick()
        End Sub

        <Fact>
        Public Sub BookSearchFindsABookAndOpensIt()
            ProgramState.MainWindow()
            ' Handlers are queued in the order the dialogs appear: the search form first, then the
            ' results.
            ProgramState.WhenShown(Of frmOnlSearch)(Sub(f) SearchForTitle(f, "Tortoise"))
            Dim found = 0
            ProgramState.WhenShown(Of frmOnlStatus)(Sub(results)
                                                       ' The number of results is taken before anything is
                                                       ' chosen; exactly one is expected.
                                                       found = results.lvwItems.Items.Count
                                                       ProgramState.Pump(Function() False, 300) ' the user reads the list before choosing
                                                       ' Ticking the first result and pressing OK starts
                                                       ' its fetch.
                                                       results.lvwItems.Items(0).Checked = True
                                                       results.cmdOK.PerformClick()
                                                   End Sub, Function(results) results.lvwItems.Items.Count > 0)
            ' The results window is a dialog: the search ends with it.
            ProgramState.Bridge.BookSearch()
            Assert.Equal(1, found)
            ' The fetch finishes after BookSearch returns, so Pump waits for the counter to reach
            ' 1.
            Assert.True(ProgramState.Pump(Function() varModule.nOnlineFilesFetched = 1))
            ' File > Open then asks whether to open the fetched books; Yes opens them.
            Dim opened As New List(Of Short)
            ' Fills the list with the tags of the documents it opens; Single requires exactly one.
            fileModule.OpenOnlineFileList(opened)
            Assert.Contains("The tortoise kept walking", captureModule.Document(opened.Single()).TextBox.Text)
        End Sub

        ''' <summary>While a 40 MB book is fetched, 30 MB received shows as 75 percent.</summary>
        <Fact>
        Public Sub FetchStatusOfALargeBookShowsItsPercentage()
            ' Only module state is needed here, not the main window.
            ProgramState.Started()
            Online.strTitleBeingFetched = "Big Book"
            ' 30,000,000 of 40,000,000 bytes is 0.75, which shows as "75 percent".
            Online.lngDownloadSize = 40000000
            Online.lngTransferred = 30000000
            Online.boolFetchInProgress = True
            Try
                Assert.StartsWith("75 percent of Big Book", Online.GetFetchStatus())
            Finally
                ' The shared fetch state is reset so later tests do not see a fetch still in
                ' progress.
                Online.boolFetchInProgress = False
                Online.lngDownloadSize = 0
                Online.lngTransferred = 0
            End Try
        End Sub

        <Fact>
        Public Sub SearchAgainInTheResultsWindowShowsTheSearchDialogAgain()
            ProgramState.MainWindow()
            ProgramState.WhenShown(Of frmOnlSearch)(Sub(f) SearchForTitle(f, "Tortoise"))
            Dim askedAgain = False
            ProgramState.WhenShown(Of frmOnlStatus)(Sub(results)
                                                       ' Registered only once the results are showing, so
                                                       ' it answers the search dialog reopened by Search
                                                       ' Again rather than the first one.
                                                       ProgramState.WhenShown(Of frmOnlSearch)(Sub(f)
                                                                                                  askedAgain = True
                                                                                                  f._cancelButton.PerformClick()
                                                                                              End Sub)
                                                       results.cmdResearch.PerformClick()
                                                   End Sub, Function(results) results.lvwItems.Items.Count > 0)
            ProgramState.Bridge.BookSearch()
            ' The search dialog can reappear after the click returns, so Pump waits for it for up
            ' to 5000 ms.
            Assert.True(ProgramState.Pump(Function() askedAgain, 5000))
        End Sub

        <Fact>
        Public Sub OnlineReferenceOpensTheArticleLookedUp()
            ProgramState.MainWindow()
            ' The lookup form remains usable after the call returns, so its fields are filled in
            ' and searched here.
            ProgramState.Bridge.OnlineReferenceLookUp()
            Dim lookup = Cydeto.My.MyProject.Forms.frmOnlineReference
            lookup.txtTopic.Text = "Killer whale"
            lookup.cmdSearch.PerformClick()
            Assert.True(ProgramState.Pump(Function() fileModule.ActiveDocumentTag() > 0))
            ' The match ignores case, so "Orca" is accepted as well as "orca".
            Assert.Contains("orca", captureModule.Document(fileModule.ActiveDocumentTag()).TextBox.Text, StringComparison.OrdinalIgnoreCase)
        End Sub

        <Fact>
        Public Sub UpdateCheckFindsAPatchForThisVersionAndAsksBeforeInstallingIt()
            ProgramState.MainWindow()
            ' The update site holds a patch for this version.
            Dim updates = ProgramState.UserFile("Updates")
            Directory.CreateDirectory(updates)
            ' The patch file itself is empty.
            Dim patch = Path.Combine(updates, "K3Patch22.exe")
            File.WriteAllText(patch, "")
            ' The .info file describes the patch: the product name comes from message 5519, and
            ' the upgradable version is the running one, so the check finds the patch applies.
            File.WriteAllLines(patch & ".info", {"productname=" & LocaleModule.GetMsg(5519), "type=patch", "PatchID=K3Patch22.exe", "PatchVersion=1",
                                                 "upgradableversions=" & varModule.strVersionNumber})
            ' Points the update site at the local folder holding the patch.
            Cydeto.My.MyProject.Forms.frmOnline.onlBooks.DALNELIOSite.Location = updates
            Dim asked = False
            ProgramState.WhenShown(Of frmAutoUpdateQuestion)(Sub(q)
                                                                asked = True
                                                                q.cmdNo.PerformClick() ' not now
                                                            End Sub)
            ProgramState.Bridge.OnlineUpdate()
            Assert.True(asked)
            Assert.False(varModule.gAutoUpdate)
        End Sub

        <Fact>
        Public Sub OnlineRegistrationIsRefusedAndTheTrialStays()
            ProgramState.MainWindow()
            ProgramState.WhenShown(Of frmRegistrationAccountType)(
                Sub(kind)
                    kind._optAccountType_0.Checked = True
                    ' This handler is queued inside the first one because the account dialog
                    ' appears only after Next is pressed there.
                    ProgramState.WhenShown(Of frmRegistrationAccount)(
                        Sub(account)
                            account.txtUserName.Text = "ann"
                            account.txtPassword.Text = "s3cret"
                            account.txtVerify.Text = "s3cret"
                            account.cmdNext.PerformClick()
                            ' The server refuses; the dialog stays for another try, and the user gives up.
                            account.cmdCancel.PerformClick()
                        End Sub)
                    ' Next is pressed after the account dialog's handler is queued, so that
                    ' handler is ready when the dialog appears.
                    kind.cmdNext.PerformClick()
                End Sub)
            ' Runs the whole registration sequence; afterwards no account is recorded and the
            ' registry still reports the demo version.
            OnlineRegModule.DoOnlineReg()
            Assert.False(OnlineRegModule.bOnlineRegData_GotAccount)
            Assert.True(ProductControlModule.RegistrySaysDemoVersion())
        End Sub
    End Class

End Namespace
