Imports System.IO
Imports System.Windows.Forms
Imports Cydeto

''' <summary>
''' What the program's start leaves in place: before any window opens (Started: the message table
''' and UI bounds loaded, as InitializeCydeto does, and a form to hang forms on), or with the main
''' window up behind the sign-in and the trial dialog (MainWindow); and what a user does in the
''' dialogs the program then shows.
''' </summary>
Public Module ProgramState
    Private done As Boolean
    Private window As ModernUI.MainForm
    Private ReadOnly user As String = Path.Combine(Path.GetTempPath(), "welnemex-tests-" & Guid.NewGuid().ToString("N"))

    ''' <summary>The bridge the menus and toolbars call, started by MainWindow.</summary>
    Public Bridge As ModernUI.O3Bridge

    Public Sub Started()
        ' The main window is put back whenever a test before has cleared it.
        If varModule.gMDIParent Is Nothing Then varModule.gMDIParent = New Form()
        If done Then Return
        done = True
        ' Google Drive is a folder of this test run, named before a form can sign in to it (the stand-in reads it once).
        Environment.SetEnvironmentVariable("WELNEMEX_GOOGLE_DRIVE", Path.Combine(user, "Google Drive"))
        ' So is the scanner's sheet feeder, which is also the camera: there before the program first looks for them (it looks once).
        Environment.SetEnvironmentVariable("WELNEMEX_SCAN_FOLDER", Directory.CreateDirectory(Path.Combine(user, "Scanner")).FullName)
        Dim folder = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "English")
        LocaleModule.InitBabelizer(Path.Combine(folder, "K3000Msg.txt"), Path.Combine(folder, "K3000UIBounds.xml"))
    End Sub

    ''' <summary>Closes the documents a test opened and puts the main window back.</summary>
    Public Sub CloseDocuments(mainWindow As Form)
        For Each f In If(captureModule.Document, {})
            If f IsNot Nothing Then f.Dispose()
        Next
        captureModule.Document = Nothing
        captureModule.DocState = Nothing
        If varModule.gMDIParent IsNot mainWindow Then varModule.gMDIParent.Dispose()
        varModule.gMDIParent = mainWindow
    End Sub

    ''' <summary>
    ''' The program as Main leaves it once the user is past the sign-in and the trial dialog:
    ''' InitializeCydeto's paths (the user's documents and settings in a folder of this test run),
    ''' the main window shown, and the bridge started as RunNewUi starts it (O3Initialize: the
    ''' hidden controls, speech, settings). Each call closes the documents a test before left open.
    ''' </summary>
    Public Function MainWindow() As ModernUI.MainForm
        Started()
        If window Is Nothing Then
            varModule.gStartPath = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c, "\"c)
            varModule.SetTempPath()
            varModule.AppName = varModule.strThisApp
            OCR.OcrDonePageNumber = -1
            With Cydeto.My.MyProject.Forms.frmTimeLock.TimeLock
                .Product = String.Format("Welnemex 3000 V{0}.0", 22)
                .DaysInTrialPeriod = 30
                ProductControlModule.encodedProductKey = "SOFTWARE\DALNELIO\" & .EncodedProduct
            End With
            varModule.gSystemLocale = CShort(varModule.GetThreadLocale())
            SpecialFolder.gCommonDocPath = Path.Combine(user, "Common Documents")
            SpecialFolder.gCommonSettingsFile = Path.Combine(SpecialFolder.gCommonDocPath, "DALNELIO\K3000CommonSettings.k3s")
            varModule.gTransLanguage = "English"
            varModule.GetProductLanguage()
            ' The installer's part, as the start script does it: the common files beside the program and the
            ' all-users data folder (of this test run) in the registry, and the bibliography formats in that folder.
            Using installed = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(varModule.strRegInstallKeyName)
                installed.SetValue(varModule.strRegInstallKeyValueCommonFilesPath, varModule.gStartPath & "\Common Files\")
                installed.SetValue(varModule.strRegInstallKeyValueCommonAppDataFolder, Path.Combine(user, "ProgramData"))
            End Using
            FileIO.FileSystem.CopyDirectory(Path.Combine(varModule.gStartPath, "BibliographyFormats"), Path.Combine(user, "ProgramData", "DALNELIO", "Welnemex 3000", "BibliographyFormats"))
            varModule.SetFixedPaths()
            varModule.gDocumentDirectory = Path.Combine(user, "Documents")
            varModule.gSettingsDirectory = Path.Combine(user, "Settings")
            varModule.gLogFileName = ""
            AddHandler AppDomain.CurrentDomain.DomainUnload, Sub()
                                                                Try
                                                                    Directory.Delete(user, True)
                                                                Catch
                                                                End Try
                                                            End Sub
            varModule.SetupNonTraditionalPaths()
            varModule.gWindowsUserName = varModule.GetWindowsUserName()
            ' The sign-in: the user of this machine, as a first start without other users signs in.
            If Not varModule.LogonSplashAndStart() Then Throw New InvalidOperationException("sign-in failed")
            window = New ModernUI.MainForm()
            varModule.gMDIParent = window
            captureModule.Document = Nothing
            Bridge = New ModernUI.O3Bridge()
            Bridge.InitO3Bridge(window.MenuBar)
            ' The rest of O3RampInit: the product's kind as its load actions find it (with nothing in the
            ' registry, the demo: a colour scan station), the word lists, and past the licence check the interface state.
            ProductControlModule.CheckProductID()
            Cydeto.My.MyProject.Forms.frmVocabularyLists.VLLoadLists(True)
            StateModule.InitGUIState()
            ModernUI.SplashScreen.CloseSplashScreen()
            window.Show()
        End If
        varModule.gMDIParent = window
        varModule.bPreventGUIUpdates = False
        fileModule.nDisabledChildTag = 0
        ' The documents a test before left open are closed unsaved; the slots start as O3Initialize leaves them.
        If captureModule.Document IsNot Nothing AndAlso captureModule.DocState IsNot Nothing Then
            For i = 1 To Math.Min(captureModule.Document.Length, captureModule.DocState.Length) - 1
                Dim d = captureModule.Document(i)
                If d Is Nothing OrElse d.IsDisposed OrElse captureModule.DocState(i).Deleted Then Continue For
                d.MarkClean()
                d.Close()
            Next
        End If
        captureModule.Document = New frmChildDoc(1) {}
        captureModule.DocState = New captureModule.FormState(1) {}
        captureModule.DocState(1).Deleted = True
        Application.DoEvents()
        Return window
    End Function

    ''' <summary>
    ''' Does what the user does in the next dialog of type T (that isIt accepts) the program shows:
    ''' a dialog shown modally runs its own message loop, in which this timer ticks.
    ''' </summary>
    Public Sub WhenShown(Of T As Form)(answer As Action(Of T), Optional isIt As Func(Of T, Boolean) = Nothing)
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   Dim f = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(x) x.Visible AndAlso (isIt Is Nothing OrElse isIt(x)))
                                   If f Is Nothing Then Return
                                   timer.Dispose()
                                   answer(f)
                               End Sub
        timer.Start()
    End Sub

    ''' <summary>Chooses the file in the next Open or Save dialog: its name typed in, then Open or Save.</summary>
    Public Sub WhenFileDialogShown(file As String)
        WhenShown(Of Form)(Sub(f)
                               f.Controls.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = file
                               f.AcceptButton.PerformClick()
                           End Sub, Function(f) f.GetType().Name = "DialogForm")
    End Sub

    ''' <summary>Pumps the message loop until done, for at most ms; returns done.</summary>
    Public Function Pump(done As Func(Of Boolean), Optional ms As Integer = 15000) As Boolean
        Dim sw = Diagnostics.Stopwatch.StartNew()
        While Not done() AndAlso sw.ElapsedMilliseconds < ms
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        End While
        Return done()
    End Function

    ''' <summary>A file of the test run's own with the given text (a document of the user's).</summary>
    Public Function UserFile(name As String, Optional text As String = Nothing) As String
        Dim f = Path.Combine(varModule.gDocPath.Replace("\"c, "/"c), name)
        If text IsNot Nothing Then File.WriteAllText(f, text)
        Return f
    End Function
End Module
