Option Compare Text
Option Strict Off
Option Explicit On

Imports AxACCESSIBLEIMAGELib
Imports AxATX45Lib
Imports AxFILECONVERSIONLib
Imports AxFILESYSTEMLib
Imports System.IO
Imports System.Runtime.InteropServices
Imports AxLEXICALINTERFACELib
Imports AxOMNI3000APPBARLib
Imports AxSRCHREPLLib
Imports AxTEXTREPLACERLib
Imports AxTWAININTERFACELib
Imports KPatcher

Partial Module fileModule
    Public Function NewImageFile(bDisplay As Boolean) As Short
        'This is the code for New Image document
        On Error GoTo HandleErr
        Dim nNew As Short
        'create new document
        NewImageFile = 0
        If Not AllowAnotherDoc() Then Exit Function
        nNew = CreateNewDocument()

        'This should make sure that the child window is displayed maximized and filling the full display
        Document(nNew).WindowState = FormWindowState.Maximized

        'Don't let show method turn on normal control groups
        Document(nNew).bStillSettingUp = True
        ' gNewDocBeingShown is true only while Show runs.
        gNewDocBeingShown = True
        Document(nNew).Show
        gNewDocBeingShown = False

        'initialize the PageManager
        EnablePageSelection(nNew, True, 1, 1)

        Dim StrFileName As String
        With Document(nNew)
            'The new file is empty when initialized.  No scan task has occurred.

            .WindowState = FormWindowState.Maximized
            .DALNELIOFile = frmInvisibleControls.PageManager1.CreateNewFile
            'make sure that the DALNELIOFile refers to the temp filename rather than NULL
            'so that the other components of the filesystem (notably scrib and the audio files)
            'will be opened in the correct place
            With .DALNELIOFile
                ' The blank file is saved under a backup name first so that related files are
                ' created next to a real path.
                StrFileName = GetBackupFileName()
                .TempFileName = StrFileName
                .SaveFile
            End With
            ' The COM reference is released before the same file is reopened below.
            ForcedComRelease(.DALNELIOFile)

            'TempFilename must point to the newly saved file, otherwise the file created gets removed
            'by GC later
            .DALNELIOFile = frmInvisibleControls.PageManager1.OpenFile(StrFileName, False, "")  'This opens the blank file

            'Rather than let the window display remember NULL as the original file so that the
            'SaveFileDialog pops up, mark the window properties with the filename
            With .DALNELIOFile
                ' TempFileName takes the opened path and filename is emptied, so a later save asks
                ' the user for a name.
                .TempFileName = .filename
                .filename = ""
                .SystemIsUsingCPC = bIsUsingCPC
            End With


            .CurrentSection = .DALNELIOFile.RootSection
            .CurrentPage = Nothing
            .SetCaptionClean("")
            .FormFileIsDALNELIOFile = True
            .FormFileIsDaisyFile = False

            'rework this to a single routine that includes that lines
            'that no longer get called
            If bDisplay Then
                DisplayEmptyImage(True, nNew)
                'DisplayEmptyImage sets up the enabling for GUI buttons
                'It could also do it with bDisplay = true or false
                'but not for this case.

                Call ReadingSetup()

                'must do sizedoccontrols because otherwise the OCR textbox
                'displays an empty image and controlbar graphics on top of
                'the image file that os being displayed
                .SizeDocControls
                ChangeGUIEditing(nNew)
            Else
                .SetIsPicture
            End If
            .MarkClean
            .DocEditingEnabled = True
        End With

        ' Setup is cleared only after the page manager and file are in place, then activation is
        ' run once.
        Document(nNew).bStillSettingUp = False
        Document(nNew).HandleActivation()
        CheckNoteStatus(nNew)
        NewImageFile = nNew
        Exit Function
HandleErr:
        ' On any error the result stays 0, the same value returned when AllowAnotherDoc refuses,
        ' so callers treat 0 as no document.
        Assert(False, "NewImageFile")
        Exit Function
    End Function

    'Determine the installed Internet Explorer version and return
    'true if the major version is higher than IE 3, otherwise whether Firefox is installed
    Public Function CheckReadTheWeb() As Boolean
        On Error GoTo HandleErr
        Dim MajorVersion As Short
        Dim VersionString As String
        CheckReadTheWeb = False
        VersionString = GetRegistrySettingQuiet("SOFTWARE\Microsoft\Internet Explorer", "Version", "", True, False, False)

        If VersionString <> "" Then
            ' Only the text before the first dot or space is converted, e.g. "11.0.9600" gives 11.
            ' A non-numeric start raises an error and the handler resumes with MajorVersion still
            ' 0, so the result is False.
            MajorVersion = Convert.ToInt16(VersionString.Split(New [Char]() {"."c, " "c})(0))
            If MajorVersion > 3 Then
                CheckReadTheWeb = True
            End If
        End If


        ' The Firefox check is only a fallback when the Internet Explorer version did not qualify.
        If Not CheckReadTheWeb Then CheckReadTheWeb = Len(FirefoxEXEPath()) > 0
        Exit Function
HandleErr:
        Assert(False, "CheckReadTheWeb")
        Resume Next
    End Function

    Public Function AttachToWebBrowser(ByRef URL As String) As Boolean
        On Error GoTo HandleErr
        AttachToWebBrowser = False

        Dim Browse1 As Boolean = String.IsNullOrEmpty(gBrowser)
        Dim mFirefoxEXEPath As String = FirefoxEXEPath()
        Dim bFirefox As Boolean = Not String.IsNullOrEmpty(mFirefoxEXEPath)

        Dim ChromeEXEPath = GetChromePath()
        Dim bChrome As Boolean = Not String.IsNullOrEmpty(ChromeEXEPath)

        Dim MSEdgeEXEPath = GetMSEdgePath()
        Dim bEdge As Boolean = Not String.IsNullOrEmpty(MSEdgeEXEPath)

        ' An empty gBrowser or "IE" shows a message and returns False without launching anything.
        If gBrowser.Equals("IE", StringComparison.OrdinalIgnoreCase) OrElse Browse1 Then
            DALNELIOBox(GetMsg(10547), "", MB_OK, MB_ICONINFORMATION, False, 0)
            Return AttachToWebBrowser
        End If

        Dim browserEXEPath As String = String.Empty
        ' Only one of these three names can match gBrowser. The path is empty when the named
        ' browser is not installed, and the function then returns False.
        If bChrome AndAlso gBrowser.Equals("Chrome", StringComparison.OrdinalIgnoreCase) Then browserEXEPath = ChromeEXEPath
        If bFirefox AndAlso (gBrowser.Equals("Firefox", StringComparison.OrdinalIgnoreCase) Or Browse1) Then browserEXEPath = mFirefoxEXEPath
        If bEdge AndAlso gBrowser.Equals("Edge", StringComparison.OrdinalIgnoreCase) Then browserEXEPath = MSEdgeEXEPath
        If String.IsNullOrEmpty(browserEXEPath) Then Return AttachToWebBrowser

        Dim startedSuccessfully = False
        ' the Shell() function seems to block if Firefox/Chrome is not the default browser, so passing the URL to it will not work and
        ' the shell() will throw an exception when it fails to start the meta-app browser and we too will throw an exception.
        ' see shell() doc for solution -  https://code.msdn.microsoft.com/office/How-to-launch-an-associated-bcc537f8/sourcecode?fileId=48123&pathId=424030296
        If Len(URL) > 0 Then
            ' A double quote would end the quoted argument early, so it is percent-encoded, e.g.
            ' a"b becomes a%22b.
            Dim safeURL As String = URL.Replace("""", "%22")
            ' Shell returns the new process ID, or 0 when nothing was started.
            startedSuccessfully = Shell($"""{browserEXEPath}"" ""{safeURL}""", AppWinStyle.NormalFocus) <> 0 'captures shell()s return value which is a -
            'int that represents the process ID of Windows Process Identifier, or 0 if the browser couldn't be launched, need to compare to 0
            ' (boolean) to use it as a return value for this method, hence  the comparison to 0 above.
        Else
            startedSuccessfully = Shell($"""{browserEXEPath}""", AppWinStyle.NormalFocus) <> 0
        End If
        Return startedSuccessfully
HandleErr:
        Assert(False, "AttachToWebBrowser")
        Resume Next
    End Function

    Public Function FirefoxExtensionPath() As String
        'This is where we are going to copy the XPI before launching Firefox
        FirefoxExtensionPath = CommonDALNELIOFilesLoc & "kesireader.xpi"
    End Function

    Public Function FirefoxEXEPath() As String
        FirefoxEXEPath = GetRegistrySettingQuiet("SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\firefox.exe", "", "", True, True, False)

        ' A registry entry that points to a missing file counts as not installed.
        If Not FileExists(FirefoxEXEPath) Then
            FirefoxEXEPath = ""
        End If
    End Function

    Public Function FirefoxVersion() As String
        FirefoxVersion = GetRegistrySettingQuiet("SOFTWARE\Mozilla\Mozilla Firefox", "CurrentVersion", "", True, True, False)
    End Function

    Private Function FirefoxGlobalExtPermission() As Boolean
        'Return true if user has global install permission
        Dim EXEPath As String = ""
        Dim EXEFilename As String = ""
        Dim bOK As Boolean
        EXEPath = FirefoxEXEPath()
        ' SplitPath overwrites EXEPath with its directory part. An empty path gives an empty
        ' directory to test.
        SplitPath(EXEPath, EXEPath, EXEFilename)
        bOK = DirIsWritable(EXEPath)
        FirefoxGlobalExtPermission = bOK
    End Function


    Public Function IEPath() As String
        IEPath = GetRegistrySettingQuiet("SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\IExplore.exe", "", "", True, True, False)

        If Not FileExists(IEPath) Then
            IEPath = ""
        End If
    End Function

    Public Function GetChromePath() As String
        Dim chrome_path As String
        chrome_path = GetRegistrySettingQuiet("SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\chrome.exe", "", "", True, True, False)

        Return CStr(IIf(FileExists(chrome_path), chrome_path, String.Empty))
    End Function

    Public Function GetMSEdgePath() As String
        Dim msedge_path As String
        msedge_path = GetRegistrySettingQuiet("SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\msedge.exe", "", "", True, True, False)

        Return CStr(IIf(FileExists(msedge_path), msedge_path, String.Empty))
    End Function

    Public Sub SwitchToAppBar()
        Dim appBar As AxOmni3000AppBar
        On Error GoTo HandleErr
        appBar = frmStartupControls1.Omni3000AppBar1
        Assert(gUserName <> "", "SwitchToAppBar: no user name")
        ' The toolbar state is kept under a per-user key, so gUserName must be set first.
        appBar.CreateAppBar("SOFTWARE\DALNELIO\Welnemex 3000\User", "AppBar|" & gUserName)
        ' The syllables button is shown only for English.
        appBar.ShowSyllablesButton(Language.LangIsEnglish(gProductLanguage)) 'ShowSyllablesButton is flaky to stay "pressed" on all moudes , syllables do not work on other than English
        appBar.SetReadModeCaption(GetMsg(1431)) ' Read Mode 
        appBar.SetReadModeContinuousCaption(GetMsg(1382)) ' "Continuous 
        appBar.SetReadModeSelfPacedCaption(GetMsg(1437)) ' Self-Paced
        appBar.SetReadModeWordbyWordCaption(GetMsg(1487)) '"Word by Word
        appBar.SetReadByCaption(GetMsg(1430)) ' "Read By"
        appBar.SetReadByWordCaption(GetMsg(1025)) '"Words",
        ' Phrase reading gets a caption only in English. Other languages and the line unit get an
        ' empty caption.
        If Language.LangIsEnglish(gProductLanguage) Then
            appBar.SetReadByPhraseCaption(GetMsg(1412)) ' "Phrase",
        Else
            appBar.SetReadByPhraseCaption("")
        End If
        appBar.SetReadByLineCaption("")
        appBar.SetReadBySentenceCaption(GetMsg(1438)) ' "Sentence",
        appBar.SetReadByParagraphCaption(GetMsg(1411)) ' "Paragraph",
        appBar.SetReadByHeadingCaption(GetMsg(1388)) ' "Heading"
        appBar.SetWPMCaption(GetMsg(1484)) ' "WPM
        appBar.SetLanguage(CInt(gProductLanguage))
        ' The stored reading mode is mapped to a combo index before it is passed on.
        appBar.SetReadMode(ReadByComboIndex(gReadingMode))
        appBar.SetReadBy(gReadingUnit)
        ' The speed range is set before the speed for the reading language is applied.
        SetAppBarWPMRange()
        appBar.SetWPM(GetSpeedForLanguage(gReadingLanguage))

        appBar = Nothing
        Exit Sub
HandleErr:
        Assert(False, "SwitchToAppBar")
        Resume Next
    End Sub

    Public Sub CreateTextExtractionDocument()
        On Error GoTo HandleErr
        Dim nNew As Short
        Dim formDoc As frmChildDoc

        ' Reading is stopped before a new document takes focus.
        StopReadingCommand()

        ' A read-only flag left from an earlier open must not carry into the new document.
        OpenAsReadOnly = False
        nNew = NewTextFile()
        If nNew = 0 Then Exit Sub
        formDoc = Document(nNew)
        With formDoc
            .SetCaption(GetMsg(1386)) 'New Text
            ' This is set again after NewTextFile because the extracted text is kept as plain RTF
            ' text, not a page file.
            .FormFileIsDALNELIOFile = False
            .TextBox.Visible = True
            DisplayRTFText("", False, nNew)
            SetLeftMargin(nNew, 0, False)
            SetRightMargin(nNew, 0, False)
            'TextFill Op stuff
            .TextBox.PageMarginTop = 1440
            .TextBox.PageMarginBottom = 1440
            FileMenus()
            ChangeGUIEditing(nNew)

            .ContainsComplexText = False
            .IsExtractedTextDocument = True
            .SizeDocControls()
        End With
        Exit Sub

HandleErr:
        Assert(False, "CreateTextExtractionDocument")
        Resume Next
    End Sub

    Public Sub StartTimelock()


        If RegistrySaysDemoVersion() Then
            With frmTimeLock.TimeLock
                .Product = String.Format("Welnemex 3000 V{0}.0", 22)
                ' Started guards against restarting the lock each time a new document is made.
                If .Started = False Then
                    .Start()
                End If
                ' The app status is set on every call in demo mode, even when the lock was already
                ' running.
                SetK3AppStatus(True)
            End With
        End If
    End Sub

    Public Function NewTextFile() As Short
        'This is the old code that loads a blank TextFile
        'This code is kept here so that the prefs loading approach can be implemented
        NewTextFile = 0
        If Not AllowAnotherDoc() Then Exit Function

        ' The handler is installed after the AllowAnotherDoc check. L1 reports the error and jumps
        ' to L0, so the font, margin and activation steps still run.
        On Error GoTo L1
        Err.Clear()

        WaitPointers()
        OpenAsReadOnly = False
        Dim nNew As Short = CreateNewDocument()
        'set window properties
        Document(nNew).WindowState = FormWindowState.Maximized
        Document(nNew).bStillSettingUp = False
        gNewDocBeingShown = True
        'This must be before the function call to set activation,
        'and after the window stuff,
        ' for New text file it is after the call to set activation

        Document(nNew).Show
        gNewDocBeingShown = False

        ' On this exit the result is still 0.
        If Not documentLoaded(nNew) Then
            Exit Function 'bail if doc failed to load
        End If

        With Document(nNew)
            'Setting this to >=1 prevents Activate from setting the
            'GUI buttons and menus.
            .CloseInterlock = .CloseInterlock + 1

            'this lets the form unload routine know that possible changes have been
            'made.  If the user doesn't make any changes, the form will just close
            'without bothering to ask if the user wants to save changes
            .MarkClean()
            .ContainsComplexText = False

            'make this KESIFILE with a fake temp filename
            'associated directories and potential cd needs should be set up
            .DALNELIOFile = frmInvisibleControls.PageManager1.CreateNewFile
            .DALNELIOFile.SystemIsUsingCPC = bIsUsingCPC
            .CurrentSection = .DALNELIOFile.RootSection
            ' A new text document starts with one page in the root section.
            .CurrentPage = .CurrentSection.Pages.Add()

            'Make rtf file and display it
            .SetCaptionClean("")
            .FormFileIsDALNELIOFile = False

            DisplayRTFText("", False, nNew)
            .DocEditingEnabled = True

            Application.DoEvents

            .SizeDocControls()

            'Set margin for text as file opens so that it does not intercept
            'mouse clicks that are intended for scrollbars.
            SetLeftMargin(nNew, 0, False)
            SetRightMargin(nNew, 0, False)

            'enable GUI menu bars and buttons
            ChangeGUIEditing(nNew)

            If gShowRuler Then ShowEnabledRuler(nNew)

            ' Every new text file calls this. The time lock itself is started only once.
            StartTimelock()

            .MarkClean
            .ContainsComplexText = False
            ' Clearing undo here keeps the setup edits above from being undone by the user.
            .TextBox.UnDoAction = 0 'clear undo list

            NewTextFile = nNew
        End With

L0:     On Error GoTo L2
        With Document(nNew)
            CheckNoteStatus(nNew)
            Call ReadingSetup()
            .CloseInterlock = .CloseInterlock - 1
            CheckEditState(nNew)
            Application.DoEvents

            With .TextBox
                ' The user's font preferences are applied only after activation handling, on the
                ' fully shown control.
                .FontName = gFontName
                .FontSize = gFontSize
                .FontBold = gFontBold
                .FontItalic = gFontItalic
                .SpaceWidthAdjustment = gTextWordSpacing
                .WriteProtect = 0
                .PageMarginTop = 1440
                .PageMarginBottom = 1440
            End With

            ActivePointers()

            .bStillSettingUp = False
            .HandleActivation()
            .SetFocusSomewhere()
        End With
        Exit Function

L1:     DALNELIOBox(Err.Description, "NADANADA", MB_OK, -1, False, 0)
        Assert(False, "NewTextFile")
        GoTo L0
L2:     Assert(False, "NewTextFile 2")
        ' Errors in the second block are asserted and skipped line by line.
        Resume Next
    End Function

    Public Function documentLoaded(Index As Short) As Boolean
        documentLoaded = False
        ' Messages are pumped until the form reports loaded. The function returns True only after
        ' that.
        Do While Document(Index).bLoaded = False
            Application.DoEvents
        Loop
        documentLoaded = True
    End Function

    Public Sub OpenOnlineFileList(Optional ByRef lstIndices As List(Of Short) = Nothing)
        'the opf files list all of the related files.  It is essential that
        'the opf file gets opened last because it is the indicator that lets
        'the chain of opening the documents run its course.
        'This code defers the opening of the opf file until the end of the
        'multiple selected files queue.

        Dim I, J As Short
        Dim FilePath, FileName, TargetFilePath As String
        On Error GoTo HandleErr
        Dim NFiles As Short
        NFiles = nOnlineFilesFetched
        FilePath = ""
        FileName = ""
        TargetFilePath = ""

        'change all .opf's to zapped names
        For I = 1 To NFiles
            ' Each .opf entry blanks every other entry in its own directory, so only the .opf is
            ' opened from that folder. If one directory holds two .opf files, the first blanks the
            ' second and only the first survives.
            If ZipFile.ExtensionIs(strOnlineFileFetched(I), "opf") Then  'means strOnlineFileFetched(I) Like "*.opf"
                'change file string to zapped name
                SplitPath(strOnlineFileFetched(I), FilePath, FileName)
                For J = 1 To NFiles
                    If I <> J Then
                        'compare target directory of opf to all other filenames to find files that are the same
                        SplitPath(strOnlineFileFetched(J), TargetFilePath, FileName)
                        ' The comparison ignores case. Entries blanked here are skipped by the
                        ' open loop below.
                        If StrComp(FilePath, TargetFilePath, CompareMethod.Text) = 0 Then strOnlineFileFetched(J) = ""
                    End If
                Next
            End If
        Next

        ' This stays set for the whole loop. The handler resumes at the next line, so the reset
        ' below still runs after an error.
        gMaxDocsSuppressed = True 'Don't let OpenFile complain about the maximum number of docs loaded

        'just run through the list of files, OpenFile already takes care of the rest of it
        'as far as WinZipStuff is concerned

        For I = 1 To NFiles
            ' Blanked entries are skipped, including directory siblings of an .opf.
            If Not Len(strOnlineFileFetched(I)) > 0 Then Continue For
            'get the current document, then open the file, then get the next document
            'If the indexes are different the file just opened has loaded and replaced the controls
            'from the previous document.  Also, the ActivateMsgProc may be checking these
            'controls, so the value is swapped into the form tmp variable
            'before the activate event gets jolted by the coming DoEvents

            Dim OpenDefaultIndex = ActiveDocumentTag()


            'must add the file to the MRU
            'OpenFile adds it.

            OpenFile(strOnlineFileFetched(I), False, "", False, False, False, False, False, False, "")

            Dim CurIndex = ActiveDocumentTag()

            PickInitialDocView(CurIndex) 'pick once always pick view - msg and startup only

            ' An index is recorded only when the active document changed, meaning OpenFile brought
            ' up a different document. A failed open or an already active file adds nothing.
            If (lstIndices IsNot Nothing) AndAlso CurIndex <> OpenDefaultIndex Then
                lstIndices.Add(CurIndex)
            End If
        Next
        gMaxDocsSuppressed = False
        Exit Sub
HandleErr:
        Assert(False, "OpenOnlineFileList")
        'do not reset filenames--give them a chance to try and fetch again
        Resume Next
    End Sub
End Module
