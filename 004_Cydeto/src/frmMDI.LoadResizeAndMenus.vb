Option Compare Text
Option Strict Off
Option Explicit On

Partial Friend Class frmMDI
    Inherits System.Windows.Forms.Form


    Private Sub frmMDI_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load


        ModernUI.SplashScreen.ShowProgress(14)

        ' The MDI client area is the embedded window which it contains child windows.
        ' The Windows system default for the client area's background color is "AppWorkSpace",
        ' which shows up as a nasty grey. This code changes the MDI client area's background color
        ' to match the main form's background color.

        Dim ctrl As Control
        For Each ctrl In Me.Controls
            ' Loop through all of the form's controls looking
            ' for the control of type MdiClient.
            If TypeOf ctrl Is MdiClient Then
                ' Attach a Paint event handler to the client area.
                AddHandler ctrl.Paint, AddressOf PaintClientBackGround
                ' The MDI client is repainted in the form's own colour both on Paint and on
                ' SizeChanged.
                AddHandler ctrl.SizeChanged, AddressOf SizeClientBackGround
            End If
        Next ctrl

        '  This makes it so that as the buttons graphics are changed, the background won't change colors.
        '  Also, this makes it so that the menu button is flat until the cursor passes over it.
        mnuStrip.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        ' This sets the render mode for every ToolStrip managed by ToolStripManager, not only for
        ' this form.
        System.Windows.Forms.ToolStripManager.RenderMode = System.Windows.Forms.ToolStripManagerRenderMode.System

        ' frmStartupControls1 must exist before its volume control is read into gStartUpVolume
        ' further down.
        frmStartupControls1 = New frmStartUpControls
        frmStartupControls1.InitFSC()


        Dim nPhase As Short ' HACK 1861
        Dim strTitle As String


        nPhase = 1
        On Error Resume Next ' HACK NEXT LINE: 2037 1861 1913
        Err.Clear()
        If Err.Number Then
            strTitle = "Welnemex 3000"
            MsgBox(GetMsg(5714) & Err.Number & " - " & Err.Description, MsgBoxStyle.Critical, strTitle)
            End
        End If

        SetVocabTSItems(mnuHighlight, mnuFind)

        Me.Text = GetK3000Caption() ' HACK 2037 

        'Hide Find Bar.
        HideFindBar()

        nPhase = 2

        ' From here on, a failing step is asserted with its nPhase value and loading resumes at
        ' the next statement. Keep nPhase values distinct so the report still points at a single
        ' step.
        On Error GoTo LoadErrTrap


        nPhase = 10

        ' The document arrays start with a single slot, marked Deleted and not Dirty. They are
        ' reset the same way again before the toolbar speed update.
        ReDim Document(1)
        ReDim DocState(1)
        DocState(1).Deleted = True
        DocState(1).Dirty = False
        NoScannerWarned = False

        nPhase = 20
        InitializeContextMenus()

        CheckProductID()
        ' Check to see if this is a demo version of K3000. 
        ' If it is a demo version then gProductLanguage will be locked to English

        If Not Cydeto.ModernUI.Startup.ShouldUseNewUi() And gProductLanguage.Equals(CShort(10)) Then
            LoadDesignerTextfmMDI()
        End If

        nPhase = 21
        ' The time lock is started here, before the trial checks that follow InitParams.
        StartTimelock()

        ' tmrASA stays off unless an ASA job is started at the end of loading.
        tmrASA.Enabled = False ' Control will be set to enabled when the first ASA job is read and the file is opened

        nPhase = 22
        ' set current directory to where the application starts
        ChDir(Application.StartupPath)
        nPhase = 225

        ' Finds out if we have both Word & WordPad, or just Wordpad and if so,
        ' what exactly we should call it.
        nPhase = 24
        CheckConvertersAvailable()
        nPhase = 25

        'INITIALIZE RELEVANT MENU ITEMS
        '----------------------------------------------------------------------------------

        nPhase = 40
        InitSpinRepeat()

        nPhase = 41
        ' A failure to write the installed-version setting is ignored, and the error trap is
        ' restored straight after.
        On Error Resume Next
        SaveSetting("Welnemex 3000", "Installed", "Version", strVersionToStamp)
        On Error GoTo LoadErrTrap




        'LOADS PROPELLER AND SPEECH
        '------------------------------------------------------------------------------------
        ' add bIs4012Mach to initialized globals.
        InitDialogEnlargement()


        ' clear out the T-Rex menu command ghost, if it exists.
        nPhase = 50
        ' The current menu-command sound is kept in gMenuCommandSound before it is blanked, so
        ' menu clicks play no system sound while the registry value is empty.
        gMenuCommandSound = GetRegCUString("AppEvents\Schemes\Apps\.Default\MenuCommand\.Current", "", "")
        If Len(gMenuCommandSound) Then
            SetRegCuString("AppEvents\Schemes\Apps\.Default\MenuCommand\.Current", "", "")
        End If

        ' Initialise text to speech
        nPhase = 60
        ModernUI.SplashScreen.ShowProgress(19)
        ttsModule.TTSInitialize()


        ModernUI.SplashScreen.ShowProgress(30)
        nPhase = 70
        InitParams()

        ModernUI.SplashScreen.ShowProgress(37)
        nPhase = 80
        InitStrings()
        nPhase = 90
        gStartUpVolume = frmStartupControls1.volVolume.Volume


        nPhase = 100

        ' Initialize characters which signal word endings, etc.
        InitLexArrays()

        nPhase = 110
        ' Check time after InitParams sets gTemporaryLicense
        On Error Resume Next ' HACK NEXT LINE 1861
        On Error GoTo LoadErrTrap
        ' ProductExpired is only assigned when the trial has both started and expired. Otherwise
        ' it keeps whatever value it already had.
        If (frmTimeLock.TimeLock.TrialPeriodStarted() And frmTimeLock.TimeLock.TrialPeriodExpired()) Then
            If RegistrySaysDemoVersion() Then
                ProductExpired = True
            Else
                ProductExpired = False
            End If
        End If

        nPhase = 120

        ' French, Dutch and German get their own banner bitmap. All other languages use
        ' nothumb.bmp.
        If LangIsFrench(gProductLanguage) Then
            strNoThumbnailBanner = gStartPath & "\nothumbfrench.bmp"
        Else
            If LangIsDutch(gProductLanguage) Then
                strNoThumbnailBanner = gStartPath & "\nothumbdutch.bmp"
            Else
                If LangIsGerman(gProductLanguage) Then
                    strNoThumbnailBanner = gStartPath & "\nothumbgerman.bmp"
                Else
                    strNoThumbnailBanner = gStartPath & "\nothumb.bmp"
                End If
            End If
        End If
        gOpenFilePath = gDocPath

        'MOVED FROM SHOWSPLASHFORM
        'INITIALIZE VARIABLES AND GLOBALS
        '-------------------------------------------------------------------------------------------
        nPhase = 140
        ' Settings must be loaded before the language, voice, speaker and speed setup below, which
        ' all read gReadingLanguage.
        LoadSettings()

        'Load the settings stored in the Registry that are associated with the Button Launched Apps feature
        LoadButtonLaunchAppSettings()

        nPhase = 150
        CheckEditorOptions()

        nPhase = 160
        ModernUI.SplashScreen.ShowProgress(46)

        bSensotecClassicNoPronounce = False

        'Load all of the custom toolbars
        LoadCustomToolbars()

        'Load toolbar buttons

        nPhase = 170

        ModernUI.SplashScreen.ShowProgress(53)

        'Set the thumbnail bitmap of the toolbar button
        SetPageThumbnail(gShowThumbnail)

        'Force the the underlying pop up thumbnally so that it doesn't pop up later, out of order
        GetThumbnail(-1)

        nPhase = 178

        ' Get list of available TTS languages.
        BuildAvailableTTSLangList()


        nPhase = 180
        BuildTopLevelCombos()
        BuildMDILanguageCombos()
        ' The voice list, speaker and speed are all chosen for gReadingLanguage. This depends on
        ' the TTS language list built just above.
        BuildMDIVoiceCombos(gReadingLanguage, True, Nothing)

        nPhase = 190
        ModernUI.SplashScreen.ShowProgress(62)

        nPhase = 200
        ChangeSpeaker(GetSpeakerForLanguage(gReadingLanguage), gReadingLanguage)

        nPhase = 210
        ChangeSpeed(GetSpeedForLanguage(gReadingLanguage), True)

        'Default to TRP highlighting
        nPhase = 240
        InitReadUnitMode()

        nPhase = 250
        InitZoom()

        '20040618 Set TurboNews' highlight rectangle defaults
        lsTNRectTop.Wid = 2.0!
        lsTNRectBot.Wid = 2.0!
        lsTNRectLeft.Wid = 2.0!
        lsTNRectRight.Wid = 2.0!
        lsTNRectTop.Clr = System.Drawing.Color.Red
        lsTNRectBot.Clr = System.Drawing.Color.Red
        lsTNRectLeft.Clr = System.Drawing.Color.Red
        lsTNRectRight.Clr = System.Drawing.Color.Red
        lsTNRectTop.Visible = True
        lsTNRectBot.Visible = True
        lsTNRectLeft.Visible = True
        lsTNRectRight.Visible = True

        'REMOVED FROM SHOWSPLASHSCREEN
        'SETS WORKSPACE INITIALLY TO FREE-CLICK-DRAG
        '------------------------------------------------------------------------------------
        nPhase = 260
        ReDim Document(1)
        ReDim DocState(1)
        DocState(1).Deleted = True

        nPhase = 340

        'Update the speed indicators on toolbars
        UpdateSpeedinToolbar()


        '-----------------------------------------------------------------------------------

        nPhase = 350
        ' Code that checks gDuringInit treats everything after this point as normal running.
        gDuringInit = False
        bFilesRestored = False


        nPhase = 360

        If CheckReadTheWeb() = False Then
            ShowTool(Me.mnuReadTheWeb, False)
            ShowTool(Me.mnuReadTheWebSeparator, False)
            ShowToolbarButton(33, False)
        End If

        nPhase = 375
        Call OnlineEnableUI(True)

        nPhase = 380
        ' Product registration is hidden for network clients, web or USB licences, and demo
        ' versions.
        If RegistrySaysNetworkClient() Or WebLic.IsWebLicProduct() Or modUsbLic.IsUsbLicProduct() Or frmTimeLock.TimeLock.IsDemoVersion _
Then
            ShowFeature(ButtonFeature.ProductRegistration, False)
            ShowTool(Me.mnuHelpAboutSeparator, False)
        End If


        nPhase = 385

        ModernUI.SplashScreen.ShowProgress(55)

        CheckForUniversalLibrary()

        lclUniversalLibraryCheck()

        ModernUI.SplashScreen.ShowProgress(57)

        ShowTool(mnuMyAccount, WebLic.IsWebLicProduct())
        ShowToolbarButton(56, WebLic.IsWebLicProduct())

        ShowTool(mnuImageReader, Not RegistrySaysReadStation())
        ShowToolbarButton(57, Not RegistrySaysReadStation())


        nPhase = 390

        SetASRStatus(False)

        nPhase = 405

        ShowFeature(ButtonFeature.WordSpacing, gTextOldWordSpacingUI)

        nPhase = 410
        LanguageAdjust()


        nPhase = 430
        InitOCRLanguage()


        nPhase = 440
        InitSendTo()


        nPhase = 460
        VirInit()

        nPhase = 470

        ModernUI.SplashScreen.ShowProgress(67)

        frmVocabularyLists.VLLoadLists(True)

        ModernUI.SplashScreen.ShowProgress(99)

        nPhase = 500

        ModernUI.SplashScreen.CloseSplashScreen()

        WireUpMenuItems(mnuStrip)
        WireUpMenuItems(cmsToolbar)  'Fake menu objects 
        WireUpFakeToolbarItems() 'Fake Toolbar Items

        '-------------------------------------------------------------------------------------
        ' test for pixels per inch and set ruler conversion accordingly
        ' set up the ruler before loading the splash screen
        ' store the resolutions

        Dim graphic As System.Drawing.Graphics = Me.CreateGraphics()
        ' Only the horizontal DPI is used for the conversion. A mismatch with the vertical DPI is
        ' only asserted.
        Dim XDPI As Single = graphic.DpiX : Dim YDPI As Single = graphic.DpiY
        graphic.Dispose()
        If XDPI <> YDPI Then
            Assert(False, "frmMDI_Load - horizontal and vertical screen resolutions do not match!")
        End If
        ' This is integer division, so the result is truncated. If GetScreenTwipsPerInch returns
        ' 1440, then 96 DPI gives 15 and 110 DPI gives 13.
        gTwipsPerPixel = CInt(GetScreenTwipsPerInch() \ CDbl(XDPI))
        ' convert the note file to XML if necessary

        If Not bUserPrefColumnNotesConverted Then
            ConvertColumnNotesFile()
        End If

        CheckDemoVersion()
        If (IsUsbLicProduct()) Then
        End If
        ' An expired product clears every command-line job, so neither of the branches below can
        ' run.
        If ProductExpired Then
            ' prevent command line processing
            CommandLineInFile = ""
            CommandLineOutFile = ""
            CommandLineSTI = False
            CommandLineASAJob = ""
        End If

        'This is to work around a MS Windows bug that occurs when command-line options are used
        'to load files into a application when that application is invoked with the same command-line
        'arguments. The bug forces a new instance of the program to be launched and when this occurs the
        'K3000 codes have no idea that this is a scenario where the command-line args need to be ignored.
        If (CommandLineInFile <> "" And CommandLineOutFile <> "") And
   ProductExpired = False Then

            Select Case fileModule.OpenFile(CommandLineInFile, True, "", False, CommandLineDeleteFile,
            False, False, False, False, "")
                Case Is > 0 'Successful open with no cancels (OpenFile returns the file's format code)
                    ' The out file is cleared before the next operation so that it is processed
                    ' only once.
                    CommandLineOutFile = "" 'Ensure that we only do the correct amount of processing. 
                    DoNextCommandLineOperation()

                Case 0 'Cancelled, refused or not found: fall through to do nothing for these results.
                ' -1, the file already open, still moves on to the next command-line operation.
                Case Else : DoNextCommandLineOperation()
            End Select
        End If

        If CommandLineASAJob <> "" And ProductExpired = False Then
            'Start processing the ASA jobs
            ProcessAudioSpoolerAutomaterJob(CommandLineASAJob)
            'A job has started so init the timer so that the ASA job can continue to work without user interaction
            'as specified in the design document, there will be a five second, 5000msec, delay in between ASA jobs.
            tmrASA.Interval = 5000
            ' Jobs after the first one are driven by tmrASA every 5000 ms. The early exit means
            ' GoogleDriveClient.Startup is not called in ASA mode.
            tmrASA.Enabled = True
            Exit Sub
        End If
        GoogleDriveClient.Startup()
        Exit Sub

' A class-not-registered failure ends the process after the message. Any other error only asserts
' and continues loading.
LoadErrTrap:

        ' The text match ignores case, both from CompareMethod.Text and from Option Compare Text.
        If InStr(Err.Description, "REGDB_E_CLASSNOTREG", CompareMethod.Text) > 0 Then
            MsgBox(GetMsg(2200))
            End
        Else
            Assert(False, "MDIForm.Load step: " & nPhase)

            Resume Next
        End If

    End Sub

    Private Sub BuildMDILanguageCombos()
        ' Fill in the two language combos with the language list,
        ' and highlight the current language.
        ' This should be in sync with BuildLanguageCombos() !

        Dim nCurrent, n As Short
        Dim nIndex As Short
        Dim strLang As String

        On Error GoTo ErrHandl

        'frmMDI.FalseClick set to true to avoid cascading Click event of combo boxes when index set in combos HACK 1472
        FalseClick = FalseClick + 1

        With comboLanguage
            nCurrent = GetPrimaryLangFromID(gReadingLanguage)
            ' If the current language is not in the speaker list, the first entry is selected.
            nIndex = 0
            For n = 1 To SpeakerLanguageListCount()
                strLang = sSpeakerLanguageListItem(n)

                .Items.Add((TranslateLanguageName(strLang)))
                If (nSpeakerLanguageListItem(n) = nCurrent) Then
                    ' The speaker language list is 1-based and the combo is 0-based, hence n - 1.
                    nIndex = CShort(n - 1)
                End If
            Next n
            .SelectedIndex = nIndex
        End With

        ' comboLanguage2 mirrors the items and the selection of comboLanguage.
        For n = 0 To comboLanguage.Items.Count - 1 Step 1
            comboLanguage2.Items.Add(CStr(comboLanguage.Items(n)))
        Next
        comboLanguage2.SelectedIndex = comboLanguage.SelectedIndex


        FalseClick = FalseClick - 1
        Exit Sub ' HACK-bypass the ErrHandler entry code, erncode, below.

ErrHandl:
        Assert(False, "BuildMDILanguageCombos")
        ' Resume Next continues inside the routine, so the FalseClick decrement is still reached
        ' after an error.
        Resume Next ' HACK 1619
    End Sub

    Private Sub CheckEditorOptions()
        EnableTool(Me.mnuOpenWithWord, MSWordAvailable() And Not ProductExpired)
        EnableTool(Me.mnuOpenWithWordPad, MSWordPadAvailable() And Not ProductExpired)
    End Sub

    Private Sub mnuTipOfTheDay_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuTipOfTheDay.Click
        SpeakButton(GetMsg(5690))
        TipOfTheDay(+1, -1)
    End Sub

    Private Sub mnuTipOfTheDayPrev_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuTipOfTheDayPrev.Click
        SpeakButton(GetMsg(5696))
        TipOfTheDay(-1, -1)
    End Sub
    Private Sub frmMDI_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        MainForm_Closing(eventSender, eventArgs)
    End Sub

    Private Sub frmMDI_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Resize


        'check for resize before init

        On Error GoTo ErrHandler
        ' Resize events raised while the form is still initializing are ignored.
        If IsInitializing Then Exit Sub

        Dim iVsbWid As Integer
        Dim scrSwp As Integer

        ' Each toolbar and splitter is made as wide as the form minus twice this system metric.
        iVsbWid = GetSystemMetrics(SM_CXFRAME) * 2


        SetUpRuler()
        'cr10129 Moved so not always called from graphic line's Form_Load()
        'bleeding ruler code


        Dim nGap, nt As Integer


        ' When minimized, the open Replace, Find Object, Import and Export dialogs are minimized
        ' too. The other branch restores them to Normal.
        If WindowState = FormWindowState.Minimized Then

            '8/21/00   'Does something bad with the dialog in NT.

            If gSilentWhenMinimized Then ExitReading()


            If bMagnifierLoaded Then
                frmHighlightDisplay.HideMagnifier(False)
                frmHighlightDisplay.Visible = False
            End If


            '8/21/00   'Minimize child windows when form is minimized.
            If gReplaceDialogLoaded = True Then
                frmReplace.WindowState = System.Windows.Forms.FormWindowState.Minimized
            End If

            If gFindObjectDialogLoaded = True Then
                frmFindObject.WindowState = System.Windows.Forms.FormWindowState.Minimized
            End If

            If GetImportDialogLoaded() = True Then
                frmImport.WindowState = FormWindowState.Minimized
            End If

            If GetExportDialogLoaded() = True Then
                frmExport.WindowState = FormWindowState.Minimized
            End If

        Else


            'REDEFINE MDI GLOBALS
            '----------------------------------------------------------------
            nGap = Me.Width - iVsbWid


            'ORIZONTAL SSPLITTER TOOLBAR BEHAVIOR WITH MAIN WINDOW
            '----------------------------------------------------------------
            'force width of splitters to be constent with MDI form width
            'resize form and all of it's controls
            Me.fraTBSep1.Width = nGap
            Me.fraTBSep2.Width = nGap
            Me.fraTBSep3.Width = nGap
            Me.fraTBSep4.Width = nGap
            Me.pctTB0Large.Width = nGap
            Me.pctTB0Small.Width = nGap
            Me.pctTB1Large.Width = nGap
            Me.pctTB1Small.Width = nGap
            Me.pctTB2.Width = nGap
            Me.pctTB3.Width = nGap
            Me.fraHideTB2.Width = nGap
            Me.fraHideTB3.Width = nGap

            Me.tlbTB0Large.Width = nGap
            Me.tlbTB0Small.Width = nGap
            Me.tlbTB1Large.Width = nGap
            Me.tlbTB1Small.Width = nGap

            Me.pctTB0Large.Height = Me.tlbTB0Large.Height
            Me.pctTB0Small.Height = Me.tlbTB0Small.Height
            Me.pctTB1Large.Height = Me.tlbTB1Large.Height
            Me.pctTB1Small.Height = Me.tlbTB1Small.Height

            scrSwp = 0
            ' The width limit is the sum of all screen widths, so the form may span monitors side
            ' by side. For example, two 1920-wide screens give 3840, and a form at Left 3000 is
            ' cut to Width 840.
            For Each scr As Screen In Screen.AllScreens
                scrSwp = scrSwp + scr.Bounds.Width
            Next

            ' The height limit comes only from the screen that contains the form.
            nt = System.Windows.Forms.Screen.GetBounds(New Rectangle(Me.Left, Me.Top, Me.Right - Me.Left, Me.Bottom - Me.Top)).Height

            ' Clamping applies only in the Normal state. Maximized windows are left as they are.
            If WindowState = System.Windows.Forms.FormWindowState.Normal Then 'We don't want the form growing to force moving - it should be minimized. 

                If Me.Left < 0 Then Me.Left = 0
                If Me.Top < 0 Then Me.Top = 0

                If Me.Left + Me.Width > scrSwp Then ' If we would grow off the screen, force the width.
                    Me.Width = scrSwp - Me.Left
                End If

                If Me.Top + Me.Height > nt Then
                    Me.Height = nt - Me.Top
                End If

                sbrStatusBar.Refresh()

            End If
            'work area width and height may be bigger (less than the total screen size!) then windows screen width and height
            'not applicable for multiple monitors.

            'REPOSITION MAGNIFIER
            '----------------------------------------------------------------
            frmHighlightDisplay.ShowMagnifier()

            'REPOSITION FIND REPLACE DIALOG
            '----------------------------------------------------------------

            If gReplaceDialogLoaded = True Then
                With frmReplace
                    If .WindowState = System.Windows.Forms.FormWindowState.Minimized Then
                        .WindowState = System.Windows.Forms.FormWindowState.Normal
                    End If
                End With
            End If

            'REPOSITION FIND REPLACE DIALOG
            '----------------------------------------------------------------
            If gFindObjectDialogLoaded = True Then
                With frmFindObject
                    If .WindowState = System.Windows.Forms.FormWindowState.Minimized Then
                        .WindowState = System.Windows.Forms.FormWindowState.Normal
                    End If
                End With
            End If

            If GetImportDialogLoaded() = True Then

                With frmImport
                    If .WindowState = System.Windows.Forms.FormWindowState.Minimized Then
                        .WindowState = System.Windows.Forms.FormWindowState.Normal
                    End If
                End With

            End If

            If GetExportDialogLoaded() = True Then

                With frmExport
                    If .WindowState = System.Windows.Forms.FormWindowState.Minimized Then
                        .WindowState = System.Windows.Forms.FormWindowState.Normal
                    End If
                End With

            End If

        End If
        ' Pending messages are processed before the status bar's first item is set to stretch.
        System.Windows.Forms.Application.DoEvents()
        sbrStatusBar.Items(0).AutoSize = True
        ' This fails if item 0 is not a ToolStripStatusLabel. The error handler then asserts and
        ' carries on with the find bar resize.
        DirectCast(sbrStatusBar.Items(0), ToolStripStatusLabel).Spring = True
        sbrStatusBar.Items(0).AutoSize = True
        ResizeFindBar()

        Exit Sub
ErrHandler:
        Assert(False, "frmMDI::MDIForm_Resize()")
        Resume Next
    End Sub

    Private Sub frmMDI_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        On Error GoTo ErrHandler

        MainForm_Closed(eventSender, eventArgs)
        Exit Sub
ErrHandler:
        ' There is no Resume here, so an error in MainForm_Closed is asserted and the handler
        ' ends.
        Assert(False, "frmMDI_FormClosed")

    End Sub

    Private Sub mnuAbout_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAbout.Click
        RemoveMenuGhost()

        ShowK3000About()

    End Sub

    Private Sub mnuAlignmentCenter_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAlignmentCenter.Click
        RemoveMenuGhost()
        SpeakButton(GetMsg(5387)) 'centered
        ChangeTextAlignment(HorizontalAlignment.Center)
    End Sub

    Private Sub mnuAlignmentLeft_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAlignmentLeft.Click
        RemoveMenuGhost()
        SpeakButton(GetMsg(5388)) 'left
        ChangeTextAlignment(HorizontalAlignment.Left)
    End Sub

    Private Sub mnuAlignmentRight_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAlignmentRight.Click
        RemoveMenuGhost()
        SpeakButton(GetMsg(5389)) 'right
        ChangeTextAlignment(HorizontalAlignment.Right)
    End Sub


    Private Sub mnuArrangeIcons_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuArrangeIcons.Click
        RemoveMenuGhost()

        SpeakButton(GetMsg(5362)) '"Arrange &Icons")
        LayoutMdi(MdiLayout.ArrangeIcons)

    End Sub

    Private Sub mnuCascade_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCascade.Click
        RemoveMenuGhost()


        SpeakButton(GetMsg(5379)) '"&Cascade Windows")
        LayoutMdi(MdiLayout.Cascade)

    End Sub

    Private Sub mnuClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuClose.Click

        Dim nIndex As Short
        nIndex = ActiveDocumentTag()

        RemoveMenuGhost()


        ' cr10333 Beta2 Quick Fix: 
        'If column note form in focus, then call Highlight.CloseColumnNoteWindow
        ' where needs to close all notes for all columns 
        If CType(Document(nIndex).noteTextBox, Control).Focused() Then
            SpeakButton(GetMsg(5830))
            KWSLogDataPoint(DataPoint._476_CloseColumnNotes_Toolbar_Button, "")
            CloseColumnNoteWindow(nIndex, 3)
        Else
            SpeakButton(GetMsg(5395))

            CloseFile()

        End If

    End Sub

    Private Sub mnuCopy_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCopy.Click
        SpeakButton(GetMsg(5403)) 'HACK-"&Copy")
        EditCopyCommand()
    End Sub

    Private Sub mnuCreateHyperlink_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHyperlink.Click
        Dim sHF As String ' HACK 1913
        Dim nHF As Integer
        Dim nfile, ntag As Integer ' HACK 1913

        On Error GoTo ErrHandler ' HACK 1913
        If NoActiveDocument() Then Exit Sub


        sHF = InputBox("Enter Help File ID:" & vbCr & "(0 for 'previous')" & vbCr & "(-1 for tags.)")
        If sHF = "" Then Exit Sub
        ' CInt raises an error on non-numeric input. Control then jumps to ErrHandler, and the
        ' routine ends without changing the hyperlink tag.
        nHF = CInt(sHF)
        ' The limit of 1048575 is 1024 * 1024 - 1, so the tag part worked out below is never above
        ' 1023. Negative entries are not rejected here; they take the separate tag-prompt branch.
        If nHF > 1048575 Then Exit Sub


        If nHF >= 0 Then
            ' The tag and the file ID each take 10 bits. For example, an entry of 5125 gives ntag
            ' = 5 and nfile = 5125 - 5120 = 5.
            ntag = CInt(Int(nHF / 1024))
            nfile = nHF - (ntag * 1024)
        Else
            sHF = InputBox("Enter Tag ID:")
            If sHF = "" Then Exit Sub
            nHF = CInt(sHF)
            ' Tag IDs are limited to 1 through 1023 so they fit the same 10-bit field used above.
            If nHF < 1 Or nHF > 1023 Then Exit Sub
            ntag = nHF

            sHF = InputBox("Enter Help File ID:" & vbCr & "(0 for 'same file')" & vbCr & "(1023 for destination tag)")
            If sHF = "" Then Exit Sub
            nHF = CInt(sHF)

            If nHF < 0 Or nHF > 1023 Then Exit Sub
            nfile = nHF

        End If


        With (Document(ActiveDocumentTag()))

            ' The tag is packed above the file ID with a high flag bit added. With ntag 5 and
            ' nfile 5 this is &H10000000 + 5120 + 5 = &H10001405.
            .TextBox.HTag = &H10000000 + ntag * 1024 + nfile

            ' A file ID of 1023 is the "destination tag" choice. It receives no link colour or
            ' underline.
            If nfile < 1023 Then
                .TextBox.FontColor = System.Drawing.ColorTranslator.FromOle(GetColor(9))
                .TextBox.FontUnder = ATX45API.MAKE_UNDERLINE(1, 0, 9)
            End If

        End With

' The normal path also runs through this label. On an error it simply ends, with nothing reported
' to the user.
ErrHandler: ' HACK- 1913

    End Sub

    Private Sub mnuCut_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCut.Click

        RemoveMenuGhost()

        SpeakButton(GetMsg(5419)) '"Cu&t")
        EditCutCommand()
    End Sub
    Private Sub mnuEditDeletePage_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuEditDeletePage.Click
        RemoveMenuGhost()
        DeleteCurrentPage(False)
    End Sub

    Private Sub mnuReRecognize_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuReRecognize.Click
        RemoveMenuGhost()
        DoRerecognizePage()
    End Sub

    Private Sub mnuEditReplaceWord_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuEditReplaceWord.Click
        RemoveMenuGhost()
        SpeakButton(GetMsg(5383)) '"&Replace Word")
        ReplaceWord()
    End Sub
    Private Sub mnuEditUnderlyingText_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuEditUnderlyingText.Click
        DoEditUnderlyingTextClick()
    End Sub
    Private Sub mnuEnableEditing_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuEnableEditing.Click
        RemoveMenuGhost()
        DoEnableEditing()
    End Sub
    Private Sub mnuExportFile_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuExportFile.Click
        RemoveMenuGhost()

        If NoActiveDocument() Then Exit Sub


        ' Copy-protected documents and e-content files cannot be exported.
        If Document(ActiveDocumentTag()).CopyProtected Then Exit Sub

        If Document(ActiveDocumentTag()).eContentFile Then Exit Sub ' no export on e-file

        SpeakButton(GetMsg(5682)) 'HACK-1551

        ' The magnifier is hidden before the export dialog opens.
        frmHighlightDisplay.HideMagnifier(False)
        DoExportFile()
    End Sub
    Private Sub mnuFirstPage_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFirstPage.Click
        RemoveMenuGhost()
        GoToFirstPage(ActiveDocumentTag())
    End Sub
    Private Sub mnuViewFitToHeight_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuViewFitToHeight.Click
        RemoveMenuGhost()
        SpeakButton(GetMsg(5464)) 'HACK-1551
        DoFitToHeight()
    End Sub
    Private Sub mnuViewFitToWidth_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuViewFitToWidth.Click
        RemoveMenuGhost()
        SpeakButton(GetMsg(5468)) 'HACK-1551
        DoFitToWidth()
    End Sub

    Private Sub mnuFormatFitToPage_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFormatFitToPage.Click

        RemoveMenuGhost()

        ' A tag below 1 means no active document.
        If ActiveDocumentTag() < 1 Then Exit Sub

        DoFitToPage()
        SpeakButton(GetMsg(5465))
    End Sub
    Private Sub mnuGetDefinition_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuGetDefinition.Click
        DoGetDefinitionClick()
    End Sub
    Private Sub mnuGetWordPicture_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuGetWordPicture.Click
        DoGetWordPictureClick()
    End Sub
    Private Sub mnuGetSyllables_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuGetSyllables.Click
        DoGetSyllablesClick()
    End Sub
    Private Sub mnuGetSynonyms_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuGetSynonyms.Click
        DoGetSynonymsClick()

    End Sub
    Private Sub mnuOnlineReference_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuOnlineReference.Click
        RemoveMenuGhost()
        OnlineReferenceLookup()
    End Sub
    Private Sub mnuOnlineReferenceHistory_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuOnlineReferenceHistory.Click
        RemoveMenuGhost()
        OnlineReferenceHistory()
    End Sub
    Private Sub mnuSwitchToNewUi_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSwitchToNewUi.Click
        KWSLogDataPoint(DataPoint._524_Welnemex_3000_Switch_to_Legacy_Buttons, "")
        ' The new-UI choice is saved before windows close. It stays saved even if the restart
        ' below is skipped.
        Cydeto.ModernUI.Startup.SetShouldUseNewUi(True)
        SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\User", strModUIOverride, True)
        CloseAllWindows(False)

        ' Check if any of closing windows still have unsaved changes. If they do, do not apply the restart.
        If Not NoActiveDocument() Then
            Exit Sub
        End If
        tellHelpToyUIChanged()
        Application.Restart()
    End Sub
    Private Sub mnuHelpTopics_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHelpTopics.Click
        DoHelpTopicsClick()
    End Sub
    Private Sub mnuHelpTutorial_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHelpTutorial.Click
        RemoveMenuGhost()
        DoHelpTutorial()
    End Sub
    Private Sub mnuImportFile_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuImportFile.Click
        RemoveMenuGhost()
        DoImportFile()
    End Sub
    Private Sub mnuLastPage_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuLastPage.Click
        RemoveMenuGhost()
        GoToLastPage(ActiveDocumentTag())
    End Sub


End Class
