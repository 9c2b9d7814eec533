' Keeps one "changed" flag per options tab and combines them into ApplyChangesEnable, which drives
' the Apply button through a data binding set up in Initialize. Each flag setter raises
' ApplyChangesEnableChanged, so the binding re-reads the combined value whenever a tab's state
' flips. SaveScanningTabChanges commits the pending scanning values held in temp variables. For
' each one whose own changed flag is set, it copies the value into a global, writes it to the
' preference store under the Scan key and clears the flag. BuildOptFontList fills the font combo
' box from the system font family names.
#Region "Imports"

Imports System.Runtime.InteropServices
Imports K3ReadTheWebHost
Imports System.ComponentModel
Imports WelnemexServiceClients
Imports KUtils
Imports VersionedFiles
Imports K3ReadTheWebHost.modCaptureScreen
Imports OS_Version_Information
Imports K3RegistrationModule
Imports System.ServiceModel
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports Google.Apis.Drive.v3.Data
Imports Cydeto.TranslatorModule
Imports ProductControlModule
Imports System.Drawing.Drawing2D
Imports KWSClasses
Imports Microsoft.VisualBasic.ApplicationServices

#End Region

Partial Friend Class frmOptions
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so that handlers using Handles clauses elsewhere in the partial class
    ''' can attach to these controls.
    ''' </summary>
    Public WithEvents _trainOnCurrentDocumentButton As System.Windows.Forms.Button
    Public WithEvents testMeButton As System.Windows.Forms.Button
    Public WithEvents _edgeRtwInstallLinkLabel As System.Windows.Forms.LinkLabel
    Public WithEvents _optBrowser_2 As System.Windows.Forms.RadioButton

#Region "Unique Options Changed Booleans For Each Main Category'"

    ''' <summary>
    ''' Each tab flag works the same way: assigning the value it already holds returns at once, so
    ''' the change event fires only on a real false-to-true or true-to-false transition.
    ''' </summary>
    Private Property GeneralTabChanged As Boolean
        Get
            Return _generalTabChanged
        End Get
        Set
            If _generalTabChanged = Value Then Return
            _generalTabChanged = Value
            ' Windows Forms binding watches a PropertyNameChanged event, so raising this makes the
            ' Apply button binding re-read ApplyChangesEnable; the sender is Nothing because the
            ' binding only needs the notification.
            RaiseEvent ApplyChangesEnableChanged(Nothing, EventArgs.Empty)
        End Set

    End Property


    Private Property ReadingTabChanged As Boolean
        Get
            Return _readingTabChanged
        End Get
        Set
            If _readingTabChanged = Value Then Return
            _readingTabChanged = Value
            RaiseEvent ApplyChangesEnableChanged(Nothing, EventArgs.Empty)
        End Set

    End Property

    Private Property TextTabChanged As Boolean
        Get
            Return _textTabChanged
        End Get
        Set
            If _textTabChanged = Value Then Return
            _textTabChanged = Value
            RaiseEvent ApplyChangesEnableChanged(Nothing, EventArgs.Empty)
        End Set
    End Property

    Private Property ImageTabChanged As Boolean
        Get
            Return _imageTabChanged
        End Get
        Set
            If _imageTabChanged = Value Then Return
            _imageTabChanged = Value
            RaiseEvent ApplyChangesEnableChanged(Nothing, EventArgs.Empty)
        End Set

    End Property

    Private Property ScanningTabChanged As Boolean
        Get
            Return _scanningTabChanged
        End Get
        Set
            If _scanningTabChanged = Value Then Return
            _scanningTabChanged = Value
            RaiseEvent ApplyChangesEnableChanged(Nothing, EventArgs.Empty)
        End Set
    End Property

    Private Property MagnifierTabChanged As Boolean
        Get
            Return _magnifierTabChanged
        End Get
        Set
            If _magnifierTabChanged = Value Then Return
            _magnifierTabChanged = Value
            RaiseEvent ApplyChangesEnableChanged(Nothing, EventArgs.Empty)
        End Set
    End Property

    Private Property HighlightersTabChanged As Boolean
        Get
            Return _highlightersTabChanged
        End Get
        Set
            If _highlightersTabChanged = Value Then Return
            _highlightersTabChanged = Value
            RaiseEvent ApplyChangesEnableChanged(Nothing, EventArgs.Empty)
        End Set
    End Property

    Private Property SpellCheckTabChanged As Boolean
        Get
            Return _spellCheckTabChanged
        End Get
        Set
            If _spellCheckTabChanged = Value Then Return
            _spellCheckTabChanged = Value
            RaiseEvent ApplyChangesEnableChanged(Nothing, EventArgs.Empty)
        End Set
    End Property


    Private Property WordPredictionTabChanged As Boolean
        Get
            Return _wordPredictionTabChanged
        End Get
        Set
            If _wordPredictionTabChanged = Value Then Return
            _wordPredictionTabChanged = Value
            RaiseEvent ApplyChangesEnableChanged(Nothing, EventArgs.Empty)
        End Set
    End Property


    Private Property WritingToolsTabChanged As Boolean
        Get
            Return _writingToolsTabChanged
        End Get
        Set
            If _writingToolsTabChanged = Value Then Return
            _writingToolsTabChanged = Value
            RaiseEvent ApplyChangesEnableChanged(Nothing, EventArgs.Empty)
        End Set
    End Property

    Private Property LanguageTaggingTabChanged As Boolean
        Get
            Return _languageTaggingTabChanged
        End Get
        Set
            If _languageTaggingTabChanged = Value Then Return
            _languageTaggingTabChanged = Value
            RaiseEvent ApplyChangesEnableChanged(Nothing, EventArgs.Empty)
        End Set
    End Property


    Private Property KeyMappingTabChanged As Boolean
        Get
            Return _keyMappingTabChanged
        End Get
        Set
            If _keyMappingTabChanged = Value Then Return
            _keyMappingTabChanged = Value
            RaiseEvent ApplyChangesEnableChanged(Nothing, EventArgs.Empty)
        End Set
    End Property

    ''' <summary>
    ''' The OK button's state overrides everything: when it is disabled, Apply stays off even if
    ''' tabs have changes. Otherwise Apply is on if any of the twelve tab flags is set, for example
    ''' only ReadingTabChanged = True gives True.
    ''' </summary>
    Public ReadOnly Property ApplyChangesEnable As Boolean
        Get
            If cmdOptionsOK.Enabled = False Then
                Return False
            Else
                Return GeneralTabChanged _
                    Or ReadingTabChanged _
                    Or TextTabChanged _
                    Or ImageTabChanged _
                    Or ScanningTabChanged _
                    Or MagnifierTabChanged _
                    Or HighlightersTabChanged _
                    Or SpellCheckTabChanged _
                    Or WordPredictionTabChanged _
                    Or WritingToolsTabChanged _
                    Or KeyMappingTabChanged _
                    Or LanguageTaggingTabChanged
            End If

        End Get
    End Property
#End Region

    Private Sub Initialize()
        chkReadAltText.Visible = False
        chkReadAltText.Enabled = False
        ' The same hide and disable is applied a second time here.
        chkReadAltText.Visible = False 'in K3 you can't turn this off
        chkReadAltText.Enabled = False

        ' Binds the Apply button's Enabled to ApplyChangesEnable; it refreshes through the
        ' ApplyChangesEnableChanged event raised by the tab flag setters.
        cmdOptionsApply.DataBindings.Add("Enabled", Me, "ApplyChangesEnable")

        ' Starts pane tracking on the General tab.
        lastOptionPane = OptionSettingPaneId.OPT_TAB_GENERAL

        testMeButton.Visible = False

    End Sub

#Region "Scanning"

    'This procedure handles all the settable options on the "Scanning" tab when the form is being Unloaded
    Private Sub SaveScanningTabChanges()

        'In RS, Black & Whites All_K3_OCR_Data\Image Files need to be accessible for training.
        'However items on the Scanning Options in the Preferences need disabled.
        'Therefore, if RS, do not try to Save off Scan Options. Just return.
        If ProductControlModule.IsReadStation() Then
            ' Returning here leaves every scanning changed flag and temp value untouched.
            Return
        End If


        ' If the Scanning tab was never set up, its temp values were never loaded, so copying them
        ' would overwrite the real settings.
        If Not bScanningTabInitDone Then Return

        If ColumnsChanged Then
            gRecColumns = tempColumns
            SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Scan", "RecognizeColumnsOn", CStr(gRecColumns))
            ColumnsChanged = False
        End If

        ' Only the in-memory value is updated here; no preference entry is written for it.
        If DisplayNewScanChanged Then
            bDisplayNewScan = tempDisplayNewScan
            DisplayNewScanChanged = False
        End If

        If WhiteOnBlackChanged Then
            gWhiteOnBlack = tempWhiteOnBlack
            SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Scan", "WhiteOnBlack", CStr(gWhiteOnBlack))
            WhiteOnBlackChanged = False
        End If

        If DespeckleChanged Then
            gDespeckle = tempDespeckle
            SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Scan", "Despeckle", CStr(gDespeckle))
            DespeckleChanged = False
        End If

        If DeskewChanged Then
            gDeskew = tempDeskew
            SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Scan", "Deskew", CStr(gDeskew))
            DeskewChanged = False
        End If

        ' This is handled before brightness so that the save-brightness setting chosen in this
        ' same pass decides whether the new brightness is persisted.
        If SaveBrightnessChanged Then
            gSaveBrightness = tempSaveBrightness
            SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Scan", "SaveScanBrightness", CStr(gSaveBrightness))
            SaveBrightnessChanged = False
        End If

        If BrightnessChanged Then
            gBrightness = tempBrightness
            ' The new brightness goes straight to the capture object as well as the global, so it
            ' takes effect without a restart.
            imgCapAct.Brightness = gBrightness
            ' The brightness is written as integer text, and only when saving brightness is on;
            ' otherwise it lasts only for this session.
            If gSaveBrightness Then SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Scan", "ScanBrightness", CStr(CType(gBrightness, Integer)))
            BrightnessChanged = False
        End If

        If BatchIntervalChanged Then
            gBatchModeInterval = tempBatchInterval
            SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Scan", "BatchModeInterval", CStr(CType(gBatchModeInterval, Integer)))
            BatchIntervalChanged = False
        End If

        ' An empty language list is never applied, and in that case ScanLanguageChanged stays set,
        ' so the pending change survives to a later save.
        If ScanLanguageChanged And tempScanLanguages.Length <> 0 Then
            ChangeScanLanguage(tempScanLanguages)
            ScanLanguageChanged = False
        End If

        If BlockThresholdChanged Then
            SetBlockThreshold(tempBlockThreshold)
            BlockThresholdChanged = False
        End If

        ' Setting OCREngineChanged makes the engine block below run again after a speed change,
        ' even if the engine itself was not changed; that block has to stay after this one for
        ' this to work.
        If OCRSpeedChanged Then
            SwitchOCRSpeed(tempOCRSpeed)
            OCRSpeedChanged = False
            OCREngineChanged = True
        End If

        If OCREngineChanged Then
            ' The engine choice is logged as a data point before the switch is made.
            KWSLogDataPoint(DataPointList.OCREngineSelection, tempOCREngine.ToString)
            SwitchOCREngine(tempOCREngine, True)
            OCREngineChanged = False
        End If

        If ScanOrientationChanged Then
            ScanOrientation = tempScanOrientation
            ' Fixed orientations map to a rotation in degrees with auto-rotate off, for example
            ' TopToRight gives 90 and TopToLeft gives 270. Any value not listed leaves
            ' nRotationAmount and bRotatePage as they were, but it is still saved below.
            Select Case ScanOrientation
                Case OrientationType.TopToTop
                    nRotationAmount = 0
                    bRotatePage = False
                Case OrientationType.TopToRight
                    nRotationAmount = 90
                    bRotatePage = False
                Case OrientationType.TopToBottom
                    nRotationAmount = 180
                    bRotatePage = False
                Case OrientationType.TopToLeft
                    nRotationAmount = 270
                    bRotatePage = False
                ' Auto-rotate resets the fixed rotation to 0 and sets the rotate-page flag
                ' instead.
                Case OrientationType.AutoRotate  'auto is turns the rotate on, so the default is the first 90 degree orientation.
                    nRotationAmount = 0
                    bRotatePage = True
                    ' gAutoRotateWarned limits the information box to the first time auto-rotate
                    ' is saved while that flag is still False.
                    If gAutoRotateWarned = False Then
                        Dim strMsg As String
                        Dim sTitle As String
                        Dim iHelp As Integer
                        Dim bSpeak As Boolean
                        Dim iType As Integer
                        strMsg = String.Format(GetMsg(10103), AppName)
                        sTitle = ""
                        iHelp = MB_OK
                        iType = MB_ICONINFORMATION
                        bSpeak = False
                        ' Show a warning message if autorotate is enabled.
                        DALNELIOBox(strMsg, sTitle, iHelp, iType, bSpeak, Me.Handle.ToInt32)
                        ' Set only after the message box call returns, so the notice is not
                        ' repeated on later saves.
                        gAutoRotateWarned = True
                    End If

            End Select
            ' The orientation is saved as its numeric code, so the stored value depends on the
            ' OrientationType member values.
            SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Scan", "PageOrientationCode", CStr(ScanOrientation))
            ScanOrientationChanged = False
        End If

        ' Unlike the other settings, the TWAIN UI choice is not copied into a global or written
        ' here; it is passed on through SetScannerTWAINUI.
        If tempTWAINUIChanged Then
            SetScannerTWAINUI(tempTWAINUI, False)
            tempTWAINUIChanged = False
        End If

        If tempScanLanguageFollowsReadingLanguageChanged Then
            gScanLanguageFollowsReadingLanguage = tempScanLanguageFollowsReadingLanguage
            SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Scan", "ScanLanguageFollowsReadingLanguage", CStr(gScanLanguageFollowsReadingLanguage))
            tempScanLanguageFollowsReadingLanguageChanged = False
        End If

        If MyConfidenceChanged Then
            gMyConfidence = tempMyConfidence
            ' The confidence value is stored as integer text, the same way as brightness and the
            ' batch interval.
            SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Scan", "MyConfidenceValue", CStr(CType(gMyConfidence, Integer)))
            MyConfidenceChanged = False
        End If

        If PDFHandlingModeChanged Then
            gPDFHandlingMode = tempPDFHandlingMode
            SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Scan", "PDFHandlingMode", CStr(gPDFHandlingMode))
            PDFHandlingModeChanged = False
        End If

    End Sub

    'Builds the font list once and keeps it cached in the combo box.
    Private Sub BuildOptFontList()

        ' A filled list is reused, so fonts installed after the first call do not appear until the
        ' combo box is cleared.
        If comboFont.Items.Count > 0 Then Return
        ' The names are turned into an array because Items.AddRange takes an array, which adds
        ' them all in one call.
        Dim fontlist As String() = modTopLevel.GetFontFamilyNames.ToArray()

        comboFont.Items.AddRange(fontlist)

    End Sub

#End Region

End Class
