' Decides which menu items, toolbar buttons and features are shown, enabled or checked, based on
' OCR progress, the gTT feature flags, scanner state, product expiry, the active document's
' selection and its copy permissions. EnableToolByName only narrows a requested enable value by
' tool name. The GetToolStripByName overloads find a menu item by name anywhere in a menu tree.
' The scanning, page, copy and reading helpers compute booleans and pass them to EnableFeature,
' ShowFeature and CheckFeature. gATBClick is shared state that is True only while a checked value
' is being changed from code here.
Option Strict Off
Option Explicit On
Partial Module StateModule

    ''' <summary>
    ''' Starts from the requested Enable and can only turn it from True to False, never the reverse.
    ''' Two filters run in order: the OCR-in-progress list, then the per-name feature-flag chain.
    ''' One name can fail either filter: "mnuGetDefinition" ends up False during OCR even when
    ''' gTTDictEnabled is True.
    ''' </summary>
    Public Sub EnableToolByName(ByRef ToolName As String, ByVal Enable As Boolean)

        On Error GoTo ErrHandler

        'the ToolName is the same as the forms control name

        If bPreventGUIUpdates Then Exit Sub

        ' Only enable requests are checked, because a False request needs no filtering.
        If Enable Then
            ' During OCR, page reading, editing, saving, rotating, highlighting, spelling, lookup
            ' and zone/header-footer editor commands are forced off. Names not listed here pass on
            ' unchanged to the flag checks below.
            If CheckGUIOCRInProgress() Then
                'if OCR is in progress disable a whole bunch of commands
                If ToolName = "mnuProductActivation" Then Enable = False
                If ToolName = "mnuEditDeletePage" Then Enable = False
                If ToolName = "mnuReadBack" Then Enable = False
                If ToolName = "mnuReadStartReading" Then Enable = False
                If ToolName = "mnuReadForward" Then Enable = False
                If ToolName = "mnuSelectAll" Then Enable = False
                If ToolName = "mnuSearch" Then Enable = False
                If ToolName = "mnuSearchObject" Then Enable = False
                If ToolName = "mnuEditReplaceWord" Then Enable = False
                If ToolName = "mnuRMBEditReplaceWord" Then Enable = False
                If ToolName = "mnuEditUnderlyingText" Then Enable = False
                If ToolName = "mnuCorrectOCR" Then Enable = False
                If ToolName = "mnuEditUnderlyingTextPopup" Then Enable = False
                If ToolName = "mnuRMBWPTrain" Then Enable = False

                If ToolName = "mnuReplace" Then Enable = False
                If ToolName = "mnuViewFitToTextWidth" Then Enable = False
                If ToolName = "mnuViewFitToTextHeight" Then Enable = False
                If ToolName = "mnuRotateRight" Then Enable = False
                If ToolName = "mnuRotateLeft" Then Enable = False
                If ToolName = "mnuRotate180" Then Enable = False
                If ToolName = "mnuGetDefinition" Then Enable = False
                If ToolName = "mnuGetWordPicture" Then Enable = False
                If ToolName = "mnuGetSynonyms" Then Enable = False
                If ToolName = "mnuGetSyllables" Then Enable = False
                If ToolName = "mnuGetPronunciation" Then Enable = False
                If ToolName = "mnuReadPausePopup" Then Enable = False
                If ToolName = "mnuGetDefinitionPopUp" Then Enable = False
                If ToolName = "mnuGetSynonymsPopup" Then Enable = False

                If ToolName = "mnuSave" Then Enable = False
                If ToolName = "mnuSaveAs" Then Enable = False
                If ToolName = "mnuSavePartial" Then Enable = False
                If ToolName = "mnuReRecognize" Then Enable = False

                If ToolName = "mnuHighlightRemove" Then Enable = False
                If ToolName = "mnuHighlightCyan" Then Enable = False
                If ToolName = "mnuHighlightGreen" Then Enable = False
                If ToolName = "mnuHighlightMagenta" Then Enable = False
                If ToolName = "mnuHighlightYellow" Then Enable = False
                If ToolName = "mnuHighlightColorX" Then Enable = False
                If ToolName = "mnuHighlightColorY" Then Enable = False
                If ToolName = "mnuHighlightCircleBlue" Then Enable = False
                If ToolName = "mnuHighlightCircleRed" Then Enable = False
                If ToolName = "mnuBookmarks" Then Enable = False

                If ToolName = "mnuSpellWords" Then Enable = False
                If ToolName = "mnuSpellWordsPopup" Then Enable = False
                If ToolName = "mnuSpellCheck" Then Enable = False
                If ToolName = "mnuSpellCheckPopup" Then Enable = False
                If ToolName = "mnuRankedSpelling" Then Enable = False

                If ToolName = "mnuZoneEditor" Then Enable = False
                If ToolName = "mnuZoneEditorPopup" Then Enable = False

                If ToolName = "mnuHFEditor" Then Enable = False
                If ToolName = "mnuHFEditorPopup" Then Enable = False

            End If

            ' At most one branch of this chain matches a name, and each branch ties the name to
            ' one gTT flag. For example, mnuSelectDict shares the dictionary flag with the
            ' definition items. A name that matches no branch keeps its Enable value.
            If ToolName = "mnuGetDefinition" Then
                If Not (gTTDictEnabled) Then Enable = False
            ElseIf ToolName = "mnuGetWordPicture" Then
                If Not (gTTDictEnabled) Then Enable = False
            ElseIf ToolName = "mnuGetDefinitionPopUp" Then
                If Not (gTTDictEnabled) Then Enable = False

            ElseIf ToolName = "mnuGetSyllables" Then
                If Not (gTTSyllablesLookupEnabled) Then Enable = False

            ElseIf ToolName = "mnuGetSynonyms" Then
                If Not (gTTSynonymsEnabled) Then Enable = False
            ElseIf ToolName = "mnuGetSynonymsPopup" Then
                If Not (gTTSynonymsEnabled) Then Enable = False

            ElseIf ToolName = "mnuOnlineReference" Then
                If Not (gTTOnlineEnabled) Then Enable = False
            ElseIf ToolName = "mnuOnlMagSearch" Then
                If Not (gTTOnlineEnabled) Then Enable = False
            ElseIf ToolName = "mnuReadTheWeb" Then
                If Not (gTTOnlineEnabled) Then Enable = False

            ElseIf ToolName = "mnuSpellCheck" Then
                If Not (gTTSpellEnabled) Then Enable = False
            ElseIf ToolName = "mnuRankedSpelling" Then
                If Not (gTTSpellEnabled) Then Enable = False
            ElseIf ToolName = "mnuWordPrediction" Then
                If Not (gTTPredictEnabled) Then Enable = False
            ElseIf ToolName = "mnuZoneEditor" Then
                If Not (gTTZoneEnabled) Then Enable = False
            ElseIf ToolName = "mnuZoneEditorPopup" Then
                If Not (gTTZoneEnabled) Then Enable = False
            ElseIf ToolName = "mnuHFEditor" Then
                If Not (gTTHFEnabled) Then Enable = False
            ElseIf ToolName = "mnuHFEditorPopup" Then
                If Not (gTTHFEnabled) Then Enable = False

            ElseIf ToolName = "mnuSelectDict" Then
                If Not (gTTDictEnabled) Then Enable = False

            ElseIf ToolName = "mnuEditUnderlyingText" Then
                If Not (gTTUnderlyingTextEditingEnabled) Then Enable = False
            ElseIf ToolName = "mnuCorrectOCR" Then
                If Not (gTTUnderlyingTextEditingEnabled) Then Enable = False
            ElseIf ToolName = "mnuEditUnderlyingTextPopup" Then
                If Not (gTTUnderlyingTextEditingEnabled) Then Enable = False
            ElseIf ToolName = "mnuEditReplaceWord" Then
                If Not (gTTUnderlyingTextEditingEnabled) Then Enable = False
            ElseIf ToolName = "mnuRMBEditReplaceWord" Then
                If Not (gTTUnderlyingTextEditingEnabled) Then Enable = False

            ElseIf ToolName = "mnuCustomizeToolbars" Or
               ToolName = "mnuButtonSet" Or
               ToolName = "mnuCustomizeRMB" Or
               ToolName Like "mnuToolbarPopup*" Then
                ' The Like pattern puts every item whose name starts with "mnuToolbarPopup" under
                ' gTTCustTBEnabled, whatever follows the prefix.
                If Not (gTTCustTBEnabled) Then Enable = False

            ElseIf ToolName = "mnuVocabularyLists" Then
                If Not (gTTVocabularyListsEnabled) Then Enable = False

            ElseIf ToolName = "mnuUsageLogOptions" Then
                If Not (gTTUsageLogAccess) Then Enable = False

            ElseIf ToolName = "mnuProductActivation" Then
                If Not (gTTRegEnabled) Then Enable = False

            ElseIf ToolName = "mnuOpenFromLibrary" Then
                If Not (gTTOpenLibEnabled) Then Enable = False
            ElseIf ToolName = "mnuSaveToLibrary" Then
                If Not (gTTSaveLibEnabled) Then Enable = False
            ElseIf ToolName = "mnuConfigureLibrary" Then
                If Not (gTTConfigLibEnabled) Then Enable = False

            ElseIf ScannerTWAINUIVisible() And ToolName = "mnuBatchMode" Then
                Enable = False
            End If
        End If

        Exit Sub
' A runtime error is reported through Assert with the tool name, and the routine then ends.
ErrHandler:
        Assert(False, "EnableTool: " & ToolName)

    End Sub
    ''' <summary>
    ''' First looks up the name as a key among the strip's top-level items, which gives Nothing when
    ''' absent. Then it searches depth-first into each ToolStripMenuItem's drop-down and returns the
    ''' first match. Top-level items that are not menu items are matched only by key and are never
    ''' searched beneath.
    ''' </summary>
    Public Function GetToolStripByName(ByRef strName As String, ByRef mnStrip As MenuStrip) As System.Windows.Forms.ToolStripItem
        Dim tlsItem As ToolStripItem
        Dim I As Integer

        tlsItem = mnStrip.Items(strName)

        If tlsItem Is Nothing Then
            For I = 0 To mnStrip.Items.Count - 1
                If TypeOf mnStrip.Items(I) Is ToolStripMenuItem Then
                    tlsItem = GetToolStripByName(strName, CType(mnStrip.Items(I), System.Windows.Forms.ToolStripMenuItem))
                    If Not tlsItem Is Nothing Then
                        Exit For
                    End If
                End If
            Next
        End If

        GetToolStripByName = tlsItem

    End Function
    ''' <summary>
    ''' Same search over a context menu, but the result is typed as ToolStripMenuItem.
    ''' </summary>
    Public Function GetToolStripByName(ByRef strname As String, ByRef cmnStrip As ContextMenuStrip) As System.Windows.Forms.ToolStripMenuItem
        Dim tlsItem As ToolStripMenuItem
        Dim I As Integer
        tlsItem = cmnStrip.Items(strname)

        If tlsItem Is Nothing Then
            For I = 0 To cmnStrip.Items.Count - 1
                If TypeOf cmnStrip.Items(I) Is ToolStripMenuItem Then
                    ' The TypeOf check above guarantees that the implicit conversion to
                    ' ToolStripMenuItem, allowed by Option Strict Off, holds here.
                    tlsItem = GetToolStripByName(strname, cmnStrip.Items(I))
                    If Not tlsItem Is Nothing Then
                        Exit For
                    End If
                End If
            Next
        End If

        GetToolStripByName = tlsItem
    End Function
    ''' <summary>
    ''' Recursive worker. It checks this item's direct drop-down children by key, then recurses into
    ''' each child that is itself a menu item. Recursion depth equals menu nesting depth, and
    ''' Nothing comes back when no level has the name.
    ''' </summary>
    Private Function GetToolStripByName(ByRef strname As String, ByRef tsItem As ToolStripMenuItem) As System.Windows.Forms.ToolStripMenuItem
        Dim toolItem As ToolStripMenuItem
        Dim I As Integer
        toolItem = tsItem.DropDownItems(strname)

        If toolItem Is Nothing Then
            For I = 0 To tsItem.DropDownItems.Count - 1
                If TypeOf tsItem.DropDownItems(I) Is ToolStripMenuItem Then
                    toolItem = GetToolStripByName(strname, tsItem.DropDownItems(I))
                    If Not toolItem Is Nothing Then
                        Exit For
                    End If
                End If
            Next
        End If

        GetToolStripByName = toolItem
    End Function
    ''' <summary>
    ''' Sets Available rather than Visible, so a hidden item also gives up its space in the strip
    ''' layout. A Nothing item is ignored.
    ''' </summary>
    Public Sub ShowTool(ByVal tsItem As ToolStripItem, ByVal Visible As Boolean)
        On Error GoTo ErrHandler

        If tsItem IsNot Nothing Then
            tsItem.Available = Visible
        End If

        Exit Sub
ErrHandler:
        Assert(False, "ShowTool: " & tsItem.Name)
    End Sub
    Public Sub CheckTool(ByVal tsItem As ToolStripMenuItem, ByVal [checked] As Boolean)
        On Error GoTo ErrHandler

        ' gATBClick is True only for the duration of the Checked assignment and is cleared on both
        ' the normal and the error path.
        gATBClick = True
        If tsItem IsNot Nothing Then
            tsItem.Checked = checked
        End If
        gATBClick = False
        Exit Sub
ErrHandler:
        Assert(False, "CheckTool: " & tsItem.Name)
        gATBClick = False
    End Sub
    ''' <summary>
    ''' Tool is late-bound, so any object with a checked member works. The ErrHandler label is also
    ''' reached by falling through, so gATBClick is cleared on every path.
    ''' </summary>
    Private Sub CheckToolbarTool(ByVal Tool As Object, ByVal [checked] As Boolean)

        On Error GoTo ErrHandler
        gATBClick = True
        If [checked] Then
            Tool.checked = True
        Else
            Tool.checked = False
        End If
ErrHandler:
        gATBClick = False
    End Sub
    Public Sub ShowScanningControls(ByVal ScanningInProgress As Boolean)
        Dim fTag As Short
        Dim bScanOK As Boolean
        Dim bEditingAllowed As Boolean

        ' With Resume Next, a failing step is skipped and the following steps still run.
        On Error Resume Next

        ' Visibility is set before enabling because the enable expressions below read
        ' IsFeatureVisible for the same features. Exactly one start button and one cancel button
        ' show, chosen by bScanningColor.
        ShowFeature(ButtonFeature.StartScan, (Not ScanningInProgress) And (Not bScanningColor))
        ShowFeature(ButtonFeature.StartColorScan, (Not ScanningInProgress) And (bScanningColor))
        ShowFeature(ButtonFeature.PreviewScan, Not ScanningInProgress)
        ShowFeature(ButtonFeature.CancelScan, (ScanningInProgress) And (Not bScanningColor))
        ShowFeature(ButtonFeature.CancelColorScan, (ScanningInProgress) And (bScanningColor))

        fTag = ActiveDocumentTag2()
        bScanOK = ScannerAvailable() And (Not ProductExpired)
        ' True when a scan would not create a new document and the active document is not editable
        ' or is in thumbnail view. In that case start and preview are disabled, while cancel is
        ' not affected.
        bEditingAllowed = (Not WillScanCreateNewDocument(fTag)) AndAlso ((Not Document(fTag).IsEditable()) OrElse (Document(fTag).bThumbView))

        EnableFeature(ButtonFeature.StartScan, (Not bEditingAllowed) And IsFeatureVisible(ButtonFeature.StartScan) And bScanOK)
        EnableFeature(ButtonFeature.StartColorScan, (Not bEditingAllowed) And IsFeatureVisible(ButtonFeature.StartColorScan) And bScanOK)

        EnableFeature(ButtonFeature.CancelScan, IsFeatureVisible(ButtonFeature.CancelScan) And bScanOK)
        EnableFeature(ButtonFeature.CancelColorScan, IsFeatureVisible(ButtonFeature.CancelColorScan) And bScanOK)

        ' Two-page mode requires monochrome scanning with neither ADF mode selected.
        EnableFeature(ButtonFeature.TwoPageMode, bScanOK And (Not bScanningColor) And (Not gUseADFSingle) And (Not gUseADFDouble))

        EnableFeature(ButtonFeature.PreviewScan, (Not bEditingAllowed) And IsFeatureVisible(ButtonFeature.PreviewScan) And bScanOK)

        EnableFeature(ButtonFeature.ScanDoubleSided, bScanOK)

    End Sub
    Public Sub ChangeGuiNote(ByVal DocTag As Short, ByRef FileType As Short, ByRef WithinNote As Boolean)

        ' The file type is changed only when it differs from the current one.
        If CheckGUIFileOpen() <> FileType Then
            ChangeGUIFileType(DocTag, FileType, False)
        End If

        ' Study skills are toggled only when Footnote's enabled state equals WithinNote. Entering
        ' a note while Footnote is enabled disables them; leaving a note while Footnote is
        ' disabled re-enables them.
        If IsFeatureEnabled(ButtonFeature.Footnote) = WithinNote Then EnableStudySkills(Not WithinNote)

    End Sub
    Public Sub SetBatchMode(ByVal Enable As Boolean)

        Dim bScanOK As Boolean

        bScanningBatchMode = Enable
        ' Product registration is unavailable for as long as batch mode is on.
        EnableFeature(ButtonFeature.ProductRegistration, Not Enable)
        If bScanningBatchMode Then
            CheckFeature(ButtonFeature.ScanRepeatedly, True)
            ' The scanner is initialised lazily here if no earlier scan has done so.
            If Not boolScannerInitialized Then FirstScannerInit()
            gBatchModeSecondsRemaining = 1
            boolScanCancelled = False
            ' The timer is started before ShowDialog because ShowDialog blocks until the batch
            ' form closes. The one-second countdown and the label start at matching values.
            frmInvisibleControls.tmrBatchMode.Enabled = True
            frmBatchMode.lblSeconds.Text = "1"
            frmBatchMode.ShowDialog()
        Else
            bScanOK = ScannerAvailable()
            ' Turning batch mode off closes the dialog, unchecks repeated scanning and stops the
            ' countdown timer.
            frmBatchMode.Close()
            CheckFeature(ButtonFeature.ScanRepeatedly, False)
            frmInvisibleControls.tmrBatchMode.Enabled = False
        End If

    End Sub
    Public Sub SetCutCopyEnabled(ByVal DocTag As Short)
        Dim bSelection As Boolean
        Dim bCopyAllowed As Boolean

        On Error GoTo ErrHandler

        ' Copy permission is evaluated before the early exit below.
        bCopyAllowed = IsCopyAllowed(DocTag)

        ' While reading, or with no document (tag below 1), the cut and copy states are left as
        ' they were.
        If (ReadingInProgress()) Or DocTag < 1 Then Exit Sub

        With Document(DocTag)
            ' For a picture, cut is always off. Copy needs a selection or gAnimImageState equal to
            ' 3, needs copy permission or CopyProtectedLight, and is off for eContentFile
            ' documents.
            If .IsDisplayingPicture() Then
                bSelection = (.gSelectLength > 0)
                EnableCut(False)
                EnableCopy((bSelection Or (gAnimImageState = 3)) And (bCopyAllowed Or Document(DocTag).CopyProtectedLight) And (Not Document(DocTag).eContentFile))
            Else
                bSelection = (.TextBox.SelLength > 0)
                ' CopyProtectedLight allows copy but not cut, and cut also needs an editable
                ' document.
                EnableCut(bSelection And .IsEditable() And bCopyAllowed And (Not Document(DocTag).eContentFile))
                EnableCopy(bSelection And (bCopyAllowed Or Document(DocTag).CopyProtectedLight) And (Not Document(DocTag).eContentFile))
            End If
        End With

        Exit Sub
ErrHandler:
        Assert(False, "SetCutCopyEnabled")
        ' Resume Next continues after the failing statement, so the remaining enable calls still
        ' run.
        Resume Next
    End Sub
    Private Sub EnablePageControls(ByVal Enable As Boolean)

        ' Enables the page text field and then, through EnablePageMenus, the navigation set. Four
        ' features are set twice to the same value, so the end state does not depend on the order.
        EnableFeature(TextFeature.TextPage, Enable)
        EnableFeature(TextFeature.LastPage, Enable)
        EnableFeature(TextFeature.FirstPage, Enable)
        EnableFeature(ButtonFeature.NextPage, Enable)
        EnableFeature(ButtonFeature.PreviousPage, Enable)
        EnablePageMenus(Enable)

    End Sub
    Public Sub EnablePageMenus(ByVal Enable As Boolean)

        EnableFeature(ButtonFeature.NextPage, Enable)
        EnableFeature(ButtonFeature.PreviousPage, Enable)
        EnableFeature(TextFeature.FirstPage, Enable)
        EnableFeature(TextFeature.LastPage, Enable)
        EnableFeature(ButtonFeature.GoToPage, Enable)
        EnableFeature(ButtonFeature.SetPageNumber, Enable)

    End Sub
    ''' <summary>
    ''' Sets the left-toolbar, top-toolbar and top-ribbon toggles to the same enabled state.
    ''' </summary>
    Private Sub EnableBarToggleItems(ByVal enable As Boolean)
        EnableFeature(ButtonFeature.ToggleLeftToolbar, enable)
        EnableFeature(ButtonFeature.ToggleTopToolbar, enable)
        EnableFeature(ButtonFeature.ToggleTopRibbon, enable)
    End Sub
    Public Function CheckGUIMultiPageTiff() As Boolean
        ' Tests the 512 bit of GUIState, whatever the other bits hold.
        Return ((GUIState And 512) <> 0)
    End Function
    Public Sub EnablePageThumbnail(ByVal Enable As Boolean)

        On Error Resume Next
        ' Resume Next makes a failed EnableFeature call end the routine silently.
        EnableFeature(ButtonFeature.PageThumbnail, Enable)

    End Sub
    Public Sub EnableThumbnailView(ByVal Enable As Boolean)

        On Error Resume Next
        EnableFeature(ButtonFeature.ThumbnailView, Enable)

    End Sub
    Public Function ImageSelected(ByVal DocTag As Short) As Boolean

        ImageSelected = False
        With Document(DocTag)
            ' True only when a picture is displayed and gAnimImageState is above 1.
            ' SetCutCopyEnabled, by contrast, tests for 3 exactly.
            If .IsDisplayingPicture And gAnimImageState > 1 Then ImageSelected = True
        End With
    End Function
    Public Sub EnableWPMUI(ByVal Enable As Boolean)
        ' The speed buttons and the words-per-minute field are always enabled or disabled
        ' together.
        EnableFeature(ButtonFeature.IncreaseReadingSpeed, Enable)
        EnableFeature(ButtonFeature.DecreaseReadingSpeed, Enable)
        EnableFeature(TextFeature.WordsPerMinute, Enable)
    End Sub
    Public Function ScannerAvailable() As Boolean

        On Error Resume Next
        ' Before initialisation, the scanner counts as available unless it is marked dead, and
        ' this branch ignores any two-page scan. After initialisation, it must not be dead and no
        ' two-page scan may be running. A dead scanner always gives False.
        If Not boolScannerInitialized And Not boolScannerDead Then
            ScannerAvailable = True
            Exit Function
        End If

        ScannerAvailable = boolScannerInitialized And Not boolScannerDead And Not bTwoPageScanInProgress

    End Function
    Public Function SomeScannerAvailable() As Boolean
        On Error Resume Next

        ' Ignores the initialisation and dead flags, and looks only at the product type and a
        ' running two-page scan.
        SomeScannerAvailable = Not ProductControlModule.IsReadStation() And Not bTwoPageScanInProgress

    End Function
    Public Sub EnableScanCancel(ByVal Enable As Boolean)

        On Error Resume Next
        ' Only the cancel button for the current colour mode can be enabled, and both are off when
        ' the product has expired.
        EnableFeature(ButtonFeature.CancelScan, Enable And (Not ProductExpired) And (Not bScanningColor))
        EnableFeature(ButtonFeature.CancelColorScan, Enable And (Not ProductExpired) And bScanningColor)

    End Sub
    Public Sub InitSendTo()

        ' SendTo is hidden only when MAPI initialisation fails; success leaves its visibility
        ' unchanged.
        If Not frmMAPI.MAPIInit() Then
            ShowFeature(ButtonFeature.SendTo, False)
        End If

    End Sub
    Public Sub EnableDisableCopyMenus(ByVal DocTag As Short)

        Dim bShouldEnable As Boolean
        Dim bSelection As Boolean

        'Uncheck any popup menu items
        CheckFeature(ButtonFeature.ImageSelector, False)
        ' The image selector items are unchecked even when there is no document.
        CheckFeature(ButtonFeature.ImageSelectorRMB, False)

        If DocTag > 0 Then

            Dim bCopyAllowed As Boolean
            bCopyAllowed = IsCopyAllowed(DocTag)

            With Document(DocTag)
                If .IsDisplayingPicture Then
                    ' When a note is selected in picture mode, the selection is the note's SelText
                    ' instead of the page selection.
                    If .objSelectedNote Is Nothing Then
                        bSelection = (.gSelectLength > 0)
                    Else
                        bSelection = (Len(.objSelectedNote.GetProperty("SelText")) > 0)
                    End If
                Else
                    bSelection = (.TextBox.SelLength > 0)
                End If
                ' Cut and copy get the same value here, while SetCutCopyEnabled treats cut more
                ' strictly. Thumbnail view disables both.
                bShouldEnable = (bCopyAllowed Or .CopyProtectedLight) And bSelection And (Not .bThumbView)
            End With

            EnableCopy(bShouldEnable)
            EnableCut(bShouldEnable)
        End If

    End Sub
    Public Function ReadingEnabled() As Boolean
        ' Reading requires both its feature flag and a product that has not expired.
        ReadingEnabled = gTTReadingEnabled And Not ProductExpired
    End Function
    Public Function MathReaderEnabled() As Boolean
        ' AndAlso skips the expiry check when the math reader flag is False.
        MathReaderEnabled = gTTMathReaderEnabled AndAlso Not ProductExpired
    End Function
End Module
