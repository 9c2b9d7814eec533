' Keeps the application's shared UI state and passes every change on to each registered IUiState,
' so all views show the same feature states. Button, text and combo features are cached in arrays
' indexed by enum value, so the getters can answer without asking any view. EnableFeature first
' filters a requested enable against OCR progress and licence or configuration flags, then caches
' and sends out the result. A second layer keeps document and activity modes as bit flags in
' GUIState: the ChangeGUI routines set or clear a bit and then call the matching SetState routine,
' and ChangeGUIState rebuilds the whole view from the bits. Most mutators return at once while
' bPreventGUIUpdates is set, and InitGUIState resets everything to the no-file state at startup.
Partial Module StateModule

#Region "Feature Commonalities"

    ''' <summary>
    ''' One slot per ButtonFeature member, indexed by the enum value itself. This needs the members
    ''' numbered 0 to count-1 with no gaps, and a value past the end throws
    ''' IndexOutOfRangeException. It holds the value after EnableFeature's filtering, not the value
    ''' the caller asked for.
    ''' </summary>
    Private buttonFeatureEnabled() As Boolean = New Boolean([Enum].GetValues(GetType( _
        ButtonFeature)).Length) {}

    Private buttonFeatureVisible() As Boolean = New Boolean( _
        [Enum].GetValues(GetType(ButtonFeature)).Length) {}

    Private buttonFeatureChecked() As Boolean = New Boolean( _
        [Enum].GetValues(GetType(ButtonFeature)).Length) {}

    ''' <summary>
    ''' Entries stay Nothing until SetText is called for that id, so GetFeatureText can return
    ''' Nothing.
    ''' </summary>
    Private textFeatureText() As String = New String([Enum].GetValues( _
        GetType(TextFeature)).Length) {}

    Private comboFeatureText() As String = New String( _
        [Enum].GetValues(GetType(ComboFeature)).Length) {}

    ''' <summary>
    ''' Jagged array with one string array per combo. An entry is Nothing until SetComboList fills
    ''' it, so GetComboList can return Nothing.
    ''' </summary>
    Private comboFeatureLists As String()() = _
        New String([Enum].GetValues(GetType(ComboFeature)).Length)() {}

    ''' <summary>
    ''' Cached after the OCR override in EnableHighlighterFeatures, so the Is getters report the
    ''' effective state and not the requested one.
    ''' </summary>
    Private highlightErasorEnabled As Boolean = True
    Private highlightCrossOutEnabled As Boolean = True
    Private highlighterEnabled As Boolean = True
    Private highlightCirclesEnabled As Boolean = True

    Private highlighterSelected As HighlighterFeature = HighlighterFeature.None

    ''' <summary>
    ''' Registration order matters: GetProgressBar uses only the first state, and
    ''' GetPageThumbnailSize lets the last state that writes win. Nothing stops duplicates, so a
    ''' state registered twice receives every notification twice.
    ''' </summary>
    Private ReadOnly uiStates As New List(Of IUiState)

    ''' <summary>
    ''' Module constructor, run once before the module is first used. Every button feature starts
    ''' visible and enabled, while the array sizes follow the enum lengths at run time.
    ''' </summary>
    Sub New()
        For i As Integer = 0 To buttonFeatureEnabled.Count - 1
            buttonFeatureEnabled(i) = True
            buttonFeatureVisible(i) = True
            buttonFeatureChecked(i) = False
        Next
    End Sub

    Public Sub RegisterUiState(uiState As IUiState)
        uiStates.Add(uiState)
    End Sub

    Public Sub ShowFindBar(ByVal show As Boolean)
        For Each uiState In uiStates
            uiState.HideFindBar()
        Next
    End Sub

    Public Sub SetPageControlVisibility(visible As Boolean)
        For Each uiState As IUiState In uiStates
            uiState.SetPageControlsVisibility(visible)
        Next
    End Sub

    ''' <summary>
    ''' Returns the progress bar provided by the first registered UI state
    ''' </summary>
    Public Function GetProgressBar() As ToolStripProgressBar
        ' With no states registered this returns Nothing, so callers must handle a missing
        ' progress bar.
        If Not uiStates.Count = 0 Then
            Return uiStates(0).GetProgressBar()
        Else
            Return Nothing
        End If
    End Function

    Public Sub RefreshPageThumbnail(ByVal docIdx As Short)
        For Each uiState As IUiState In uiStates
            uiState.RefreshPageThumbnail(docIdx)
        Next
    End Sub

    Public Sub ResizePageThumbnail(ByVal height As Short, ByVal width As Short)
        For Each uiState As IUiState In uiStates
            uiState.ResizePageThumbnail(height, width)
        Next
    End Sub

    ''' <summary>
    ''' Each state receives the same ByRef variables. If several states write them, the last one in
    ''' registration order decides the result. With none registered the caller's values come back
    ''' unchanged.
    ''' </summary>
    Public Sub GetPageThumbnailSize(ByRef height As Short, ByRef width As Short)
        For Each uiState As IUiState In uiStates
            uiState.GetPageThumbnailSize(height, width)
        Next
    End Sub

    Public Sub RepositionPageThumbnailWindow(ByVal rectShown As Rectangle)
        For Each uiState As IUiState In uiStates
            uiState.RepositionPageThumbnailWindow(rectShown)
        Next
    End Sub

    ''' <summary>
    ''' Unlike EnableFeature, this does not check bPreventGUIUpdates, so visibility changes are
    ''' cached and sent out even while GUI updates are suppressed.
    ''' </summary>
    Public Sub ShowFeature(featureId As ButtonFeature, shown As Boolean)
        buttonFeatureVisible(featureId) = shown
        For Each uiState As IUiState In uiStates
            uiState.TransitionFeature(featureId, If(shown, FeatureTransition.Shown, FeatureTransition.Hidden))
        Next
    End Sub

    ''' <summary>
    ''' Enables feature represented by a button on the toolbar or a 
    ''' menu item
    ''' </summary>
    ''' <param name="featureId">Id of the feature</param>
    ''' <param name="enabled">where button is enabled</param>
    Public Sub EnableFeature(featureId As ButtonFeature, enabled As Boolean)
        ' While updates are suppressed nothing is cached or sent out, so IsFeatureEnabled keeps
        ' its previous value.
        If bPreventGUIUpdates = True Then Exit Sub
        ' Requests to disable skip every gate and are stored as given. Only requests to enable are
        ' filtered, and each gate can only turn the value to False.
        If (enabled = True) Then
            ' While an OCR pass runs, reading, saving, editing and lookup features are kept off,
            ' even if the caller asks to enable them.
            If CheckGUIOCRInProgress() = True Then
                Select Case featureId
                    Case ButtonFeature.HumanPronunciation, _
                         ButtonFeature.StartReading, _
                         ButtonFeature.PauseReading, _
                         ButtonFeature.RotateViewRight, _
                         ButtonFeature.RotateViewLeft, _
                         ButtonFeature.InvertView, _
                         ButtonFeature.Save, _
                         ButtonFeature.SaveToComputer, _
                         ButtonFeature.SaveAs, _
                         ButtonFeature.SavePageRange, _
                         ButtonFeature.ReplaceText, _
                         ButtonFeature.CorrectRecognition, _
                         ButtonFeature.ChangeUnderlyingWord, _
                         ButtonFeature.ChangeUnderlyingWordRMB, _
                         ButtonFeature.EditUnderlyingText, _
                         ButtonFeature.EditUnderlyingTextRMB, _
                         ButtonFeature.TrainWordPredictionRMB, _
                         ButtonFeature.RerecognizePage, _
                         ButtonFeature.ZoneEdit, _
                         ButtonFeature.ZoneEditRMB, _
                         ButtonFeature.HeaderFooterEditor, _
                         ButtonFeature.HeaderFooterEditorRMB, _
                         ButtonFeature.DeletePage, _
                         ButtonFeature.FindText, _
                         ButtonFeature.FindObject, _
                         ButtonFeature.SpellCheck, _
                         ButtonFeature.SpellCheckRMB, _
                         ButtonFeature.RankedSpelling, _
                         ButtonFeature.ReadBack, _
                         ButtonFeature.ReadForward, _
                         ButtonFeature.ProductRegistration, _
                         ButtonFeature.SelectAll, _
                         ButtonFeature.FitToTextWidth, _
                         ButtonFeature.FitToTextHeight, _
                         ButtonFeature.GetDefinition, _
                         ButtonFeature.GetDefinitionRMB, _
                         ButtonFeature.GetPicture, _
                         ButtonFeature.GetPictureRMB, _
                         ButtonFeature.GetSynonyms, _
                         ButtonFeature.GetSynonymsRMB, _
                         ButtonFeature.GetSyllables, _
                         ButtonFeature.GetSyllablesRMB, _
                         ButtonFeature.StartReadingRMB, _
                         ButtonFeature.SpellWord, _
                         ButtonFeature.SpellWordRMB, _
                         ButtonFeature.Bookmarks, _
                         ButtonFeature.BookmarksRMB
                        enabled = False
                End Select
            End If

            ' Licence and configuration gates run after the OCR check. For example,
            ' EnableFeature(GetDefinition, True) with no OCR running but gTTDictEnabled False
            ' stores False, and every view receives Disabled.
            Select Case featureId
                Case ButtonFeature.ReadTheWeb
                    If varModule.ProductExpired Or gTTOnlineEnabled = False Then enabled = False
                Case ButtonFeature.MathReader
                    If varModule.ProductExpired Or gTTOnlineEnabled = False Or gTTMathReaderEnabled = False Then enabled = False
                Case ButtonFeature.OnlineReferenceLookup, _
                     ButtonFeature.OnlineMagazineSearch, _
                     ButtonFeature.OnlineBookSearch
                    If gTTOnlineEnabled = False Then enabled = False
                Case ButtonFeature.SelectDictionary, _
                     ButtonFeature.GetDefinition, _
                     ButtonFeature.GetDefinitionRMB, _
                     ButtonFeature.GetPicture, _
                     ButtonFeature.GetPictureRMB
                    If gTTDictEnabled = False Then enabled = False
                Case ButtonFeature.CustomizeToolbarsAndRightMouseMenu
                    If gTTCustTBEnabled = False Then enabled = False
                Case ButtonFeature.SetupWordLists
                    If gTTVocabularyListsEnabled = False Then enabled = False
                Case ButtonFeature.UsageLog
                    If gTTUsageLogAccess = False Then enabled = False
                Case ButtonFeature.Translate
                    If gTTTranslationEnabled = False Then enabled = False
                Case ButtonFeature.ScanRepeatedly
                    ' Scanning repeatedly is blocked while the scanner's own TWAIN interface is
                    ' showing.
                    If ScannerTWAINUIVisible() Then enabled = False
                Case ButtonFeature.CorrectRecognition, _
                     ButtonFeature.ChangeUnderlyingWord, _
                     ButtonFeature.ChangeUnderlyingWordRMB, _
                     ButtonFeature.EditUnderlyingText, _
                     ButtonFeature.EditUnderlyingTextRMB
                    If gTTUnderlyingTextEditingEnabled = False Then enabled = False
                Case ButtonFeature.ZoneEdit, _
                     ButtonFeature.ZoneEditRMB
                    If gTTZoneEnabled = False Then enabled = False
                Case ButtonFeature.HeaderFooterEditor, _
                     ButtonFeature.HeaderFooterEditorRMB
                    If gTTHFEnabled = False Then enabled = False
                Case ButtonFeature.SpellCheck, _
                     ButtonFeature.SpellCheckRMB, _
                     ButtonFeature.RankedSpelling
                    If gTTSpellEnabled = False Then enabled = False
                Case ButtonFeature.WordPrediction
                    If gTTPredictEnabled = False Then enabled = False
                Case ButtonFeature.SaveToComputer, _
                     ButtonFeature.SaveAs, _
                     ButtonFeature.SavePageRange, _
                     ButtonFeature.OpenFromComputer
                    If gTTLocalDriveEnabled = False Then enabled = False
                Case ButtonFeature.OpenFromLibrary
                    If gTTOpenLibEnabled = False Then enabled = False
                Case ButtonFeature.SaveToLibrary
                    If gTTSaveLibEnabled = False Then enabled = False
                Case ButtonFeature.ConfigureLibrary
                    If gTTConfigLibEnabled = False Then enabled = False
                Case ButtonFeature.ProductRegistration
                    If gTTRegEnabled = False Then enabled = False
                Case ButtonFeature.GetSynonyms, ButtonFeature.GetSynonymsRMB
                    If gTTSynonymsEnabled = False Then enabled = False
                Case ButtonFeature.GetSyllables, ButtonFeature.GetSyllablesRMB
                    If gTTSyllablesLookupEnabled = False Then enabled = False
                Case ButtonFeature.OpenFromGoogleDrive, _
                     ButtonFeature.CopyToGoogleDrive, _
                     ButtonFeature.LogoutOfGoogleDrive
                    If gTTGoogleDriveEnabled = False Then enabled = False
                Case ButtonFeature.BrainstormView, _
                     ButtonFeature.NewBrainstorm
                    If gTTBrainstormEnabled = False Then
                        enabled = False
                    End If
                Case ButtonFeature.OutlineView, _
                     ButtonFeature.NewOutline
                    If gTTOutlineEnabled = False Then
                        enabled = False
                    End If
                Case ButtonFeature.SpeechToText
                    If gTTSpeechToTextEnabled = False Then
                        enabled = False
                    End If
            End Select
        End If
        ' The cached value is the filtered one, so IsFeatureEnabled reflects what the views were
        ' told.
        buttonFeatureEnabled(featureId) = enabled

        For Each uiState As IUiState In uiStates
            uiState.TransitionFeature(featureId, If(enabled, FeatureTransition.Enabled, FeatureTransition.Disabled))
        Next
    End Sub

    Public Sub CheckFeature(featureId As ButtonFeature, checked As Boolean)
        buttonFeatureChecked(featureId) = checked
        For Each uiState As IUiState In uiStates
            uiState.TransitionFeature(featureId, If(checked, FeatureTransition.Checked, FeatureTransition.Unchecked))
        Next
    End Sub

    Public Function IsFeatureEnabled(featureId As ButtonFeature) As Boolean
        Return buttonFeatureEnabled(featureId)
    End Function

    Public Function IsFeatureVisible(featureId As ButtonFeature) As Boolean
        Return buttonFeatureVisible(featureId)
    End Function

    Public Function IsFeatureChecked(featureId As ButtonFeature) As Boolean
        Return buttonFeatureChecked(featureId)
    End Function

    ''' <summary>
    ''' No enabled state is cached for text features, so there is no matching getter. Only the views
    ''' hold this state.
    ''' </summary>
    Public Sub EnableFeature(textFeatureId As TextFeature, enabled As Boolean)
        For Each uiState As IUiState In uiStates
            uiState.TransitionFeature(textFeatureId, If(enabled, FeatureTransition.Enabled, FeatureTransition.Disabled))
        Next
    End Sub

    Public Sub SetText(textFeatureId As TextFeature, text As String)
        textFeatureText(textFeatureId) = text
        For Each uiState As IUiState In uiStates
            uiState.SetText(textFeatureId, text)
        Next
    End Sub

    Public Function GetFeatureText(textFeatureId As TextFeature) As String
        Return textFeatureText(textFeatureId)
    End Function

    ''' <summary>
    ''' A null items throws in ToArray before any view is notified. The cache keeps an array
    ''' snapshot, while each view receives the original sequence, so a lazy sequence is enumerated
    ''' again for each view.
    ''' </summary>
    Public Sub SetComboList(comboFeatureId As ComboFeature, items As IEnumerable(Of String))
        comboFeatureLists(comboFeatureId) = items.ToArray()
        For Each uiState As IUiState In uiStates
            uiState.SetComboList(comboFeatureId, items)
        Next
    End Sub

    Public Function GetComboList(comboFeatureId As ComboFeature) As String()
        Return comboFeatureLists(comboFeatureId)
    End Function

    Public Sub EnableFeature(comboFeatureId As ComboFeature, enabled As Boolean)
        For Each uiState As IUiState In uiStates
            uiState.TransitionFeature(comboFeatureId, If(enabled, FeatureTransition.Enabled, FeatureTransition.Disabled))
        Next
    End Sub

    ''' <summary>
    ''' The index is not cached. Only the combo text set through SetComboText can be read back.
    ''' </summary>
    Public Sub SetComboIndex(comboFeatureId As ComboFeature, index As Integer)
        For Each uiState As IUiState In uiStates
            uiState.SetComboIndex(comboFeatureId, index)
        Next
    End Sub

    Public Sub SetComboText(comboFeatureId As ComboFeature, text As String)
        comboFeatureText(comboFeatureId) = text
        For Each uiState As IUiState In uiStates
            uiState.SetComboText(comboFeatureId, text)
        Next
    End Sub

    Public Function GetFeatureText(comboFeatureId As ComboFeature) As String
        Return comboFeatureText(comboFeatureId)
    End Function

    ''' <summary>
    ''' Generated lists and their items are not cached here. Their state lives only in the
    ''' registered views.
    ''' </summary>
    Public Sub SetGeneratedList(listId As GeneratedList, items As IEnumerable(Of GeneratedListItem))
        For Each uiState As IUiState In uiStates
            uiState.SetGeneratedList(listId, items)
        Next
    End Sub

    Public Sub EnableGeneratedListItem(listId As GeneratedList, name As String, enabled As Boolean)
        For Each uiState As IUiState In uiStates
            uiState.TransitionGeneratedListItem(listId, name, If(enabled, FeatureTransition.Enabled, FeatureTransition.Disabled))
        Next
    End Sub

    Public Sub ShowGeneratedListItem(listId As GeneratedList, name As String, visible As Boolean)
        For Each uiState As IUiState In uiStates
            uiState.TransitionGeneratedListItem(listId, name, If(visible, FeatureTransition.Shown, FeatureTransition.Hidden))
        Next
    End Sub

    Public Sub CheckGeneratedListItem(listId As GeneratedList, name As String, checked As Boolean)
        For Each uiState As IUiState In uiStates
            uiState.TransitionGeneratedListItem(listId, name, If(checked, FeatureTransition.Checked, FeatureTransition.Unchecked))
        Next
    End Sub

    Public Sub SelectHighlighter(highlighterId As HighlighterFeature)
        highlighterSelected = highlighterId
        For Each uiState As IUiState In uiStates
            uiState.SelectHighlighter(highlighterId)
        Next
    End Sub

    Public Sub SetSpeechToText(recognitionStarted As Boolean)
        For Each uiState As IUiState In uiStates
            uiState.SetSpeechToText(recognitionStarted)
        Next
    End Sub

    Public Sub TextColorChanged(textColorId As TextColorFeature)
        For Each uiState As IUiState In uiStates
            uiState.ChangeTextColor(textColorId)
        Next
    End Sub

    ''' <summary>
    ''' The Short is converted to the enum without a range check, so a number matching no member
    ''' still reaches the views unchanged.
    ''' </summary>
    Public Sub TextColorChanged(color As Short)
        Dim featureId As TextColorFeature = CType(color, TextColorFeature)

        For Each uiState As IUiState In uiStates
            uiState.ChangeTextColor(featureId)
        Next
    End Sub

    Public Sub BackgroundColorChanged(backgroundColorId As BackgroundColorFeature)
        For Each uiState As IUiState In uiStates
            uiState.ChangeBackgroundColor(backgroundColorId)
        Next
    End Sub

    ''' <summary>
    ''' The same unchecked conversion as TextColorChanged(Short), applied to background colours.
    ''' </summary>
    Public Sub BackgroundColorChanged(color As Short)
        Dim featureId As BackgroundColorFeature = CType(color, BackgroundColorFeature)

        For Each uiState As IUiState In uiStates
            uiState.ChangeBackgroundColor(featureId)
        Next
    End Sub

    Public Sub EnableHighlighterFeatures(enableErasor As Boolean, _
                                         enableCrossOut As Boolean, _
                                         enableHighlighters As Boolean, _
                                         enableCircles As Boolean)
        'Ideally, we want to disable highlights and erasor if we are OCRing
        'It is also possible to OCR after ebook file is already opened for editing
        'so we must disable according as well
        If CheckGUIOCRInProgress() = True Then
            ' Only the erasor and the highlighters are forced off during OCR. Cross-out and
            ' circles keep whatever the caller passed.
            enableErasor = False
            enableHighlighters = False
        End If

        highlightErasorEnabled = enableErasor
        highlightCrossOutEnabled = enableCrossOut
        highlighterEnabled = enableHighlighters
        highlightCirclesEnabled = enableCircles
        For Each uiState As IUiState In uiStates
            uiState.EnableHighlighterFeatures(enableErasor, enableCrossOut, enableHighlighters, enableCircles)
        Next
    End Sub

    Public Function IsHighlightErasorEnabled() As Boolean
        Return highlightErasorEnabled
    End Function

    Public Function IsHighlightCrossOutEnabled() As Boolean
        Return highlightCrossOutEnabled
    End Function

    Public Function IsHighlighterEnabled() As Boolean
        Return highlighterEnabled
    End Function

    Public Function AreHighlightCirclesEnabled() As Boolean
        Return highlightCirclesEnabled
    End Function

    Public Function GetSelectedHighlighter() As HighlighterFeature
        Return highlighterSelected
    End Function

    Public Sub SetHighlighterNames()
        For Each uiState As IUiState In uiStates
            uiState.SetHighlighterNames()
        Next
    End Sub

#End Region

    ''' <summary>
    ''' Not binds tighter than Or here, so this exits when no OCR is in progress, when the product
    ''' has expired, or when updates are suppressed.
    ''' </summary>
    Public Sub ChangeGUIOcrDone()
        If Not CheckGUIOCRInProgress() Or ProductExpired Or bPreventGUIUpdates Then Exit Sub

        ' The bit is cleared before SetOCRState runs, so any EnableFeature or
        ' EnableHighlighterFeatures call made from it no longer sees OCR in progress.
        SetGUIBit(GUIOCRMask, False)
        SetOCRState(False)
    End Sub

    Public Sub ChangeGUIOCRInProgress()
        ' Guards against re-entry, so SetOCRState(True) runs only on the transition into OCR.
        If CheckGUIOCRInProgress() Or bPreventGUIUpdates Then Exit Sub
        ' The bit is set first, so any feature enabling during SetOCRState already sees OCR in
        ' progress and applies its OCR restrictions.
        SetGUIBit(GUIOCRMask, True)
        SetOCRState(True)
    End Sub

    ''' <summary>
    ''' File-type codes taken by ChangeGUIFileType. CheckGUIFileOpen returns the same numbers.
    ''' </summary>
    Public Const NoFileType As Short = 0
    Public Const ImageFileType As Short = 1
    Public Const TextFileType As Short = 2
    Public Const KePubReaderType As Short = 3

    ''' <summary>
    ''' Bit set built from the masks below. The file-type bits are meant to be exclusive, while the
    ''' activity bits for scanning, reading, editing, OCR and zone editing stack on top of them.
    ''' </summary>
    Private GUIState As Short

    ''' <summary>
    ''' Zero, so assigning it clears every flag at once, including the activity bits.
    ''' </summary>
    Const GUINoFileMask As Short = &H0
    Const GUIImageFileMask As Short = &H1
    Const GUITextFileMask As Short = &H2
    Const GUIKePubReaderMask As Short = &H4
    Const GUIScanningMask As Short = &H10
    Const GUIReadingMask As Short = &H20
    Const GUIEditingMask As Short = &H40
    Const GUIOCRMask As Short = &H80
    Const GUIZoneEditMask As Short = &H100
    Const GUIMultiPageTiffMask As Short = &H200
    Const GUIEditUnderlyingTextMask As Short = &H400
    Const GUIHFEditMask As Short = &H800

    Public Sub ChangeGUIFileType(ByVal DocTag As Short, ByVal FileType As Short, _
                                 Optional ByVal bForce As Boolean = False)
        ' bForce bypasses only this suppression check. The Set helpers called below are not
        ' affected by it.
        If bForce = False Then
            If bPreventGUIUpdates = True Then Exit Sub
        End If
        Select Case FileType
            Case ImageFileType
                SetImageFileBit()
                SetStateImageFile(DocTag)
            Case TextFileType
                SetTextFileBit()
                SetStateTextFile(DocTag)
            Case KePubReaderType
                SetKePubReaderBit()
                SetStateKePubReader(DocTag)
            Case NoFileType
                SetNoFileBit()
                SetStateNoFile()
            ' Unknown codes change neither GUIState nor the views.
            Case Else
                'Should never get here
        End Select

    End Sub

    Public Sub ChangeGUIReading(ByVal Reading As Boolean)
        If bPreventGUIUpdates = True Then Exit Sub

        ' Both branches return when the bit already matches the request, so SetStateReading and
        ' SetStateNotReading run only on a real change.
        If Reading = True Then
            If CheckGUIIsReading() Then
                Exit Sub
            End If
            SetGUIBit(GUIReadingMask, True)
            SetStateReading()
        Else
            If Not CheckGUIIsReading() Then
                Exit Sub
            End If
            SetGUIBit(GUIReadingMask, False)
            SetStateNotReading()
        End If
    End Sub

    Public Sub ChangeGUIScanning(ByVal Scanning As Boolean)
        If bPreventGUIUpdates = True Then Exit Sub
        ' A two-page scan in progress turns a request to stop into a request to keep scanning, so
        ' the scanning state survives between the two pages.
        If Ocr.bTwoPageScanInProgress = True Then Scanning = True
        ' Turns off the timer that ChangeGUIScanningDelayed starts, so a delayed change still
        ' pending does not follow this immediate one.
        My.Forms.frmInvisibleControls.tmrEnabScan.Enabled = False

        Dim wasScanning As Boolean = CheckGUIIsScanning()

        If Scanning Then
            If wasScanning Then
                Exit Sub
            End If
            SetGUIBit(GUIScanningMask, True)
            SetStateScanning()
        Else
            If Not wasScanning Then
                Exit Sub
            End If
            ' The bit is cleared before ChangeGUIState runs, so the rebuild does not apply the
            ' scanning state again.
            SetGUIBit(GUIScanningMask, False)
            Call ChangeGUIState()
        End If

        ' Reached only when the scanning state actually flipped. These three tools are disabled
        ' for the whole scan and re-enabled afterwards, still subject to EnableFeature's gates.
        EnableFeature(ButtonFeature.ReadTheWeb, Not Scanning)
        EnableFeature(ButtonFeature.ScreenshotReader, Not Scanning)
        EnableFeature(ButtonFeature.MathReader, Not Scanning)
    End Sub

    ''' <summary>
    ''' Only starts the timer. The change itself happens in that timer's handler, and
    ''' ChangeGUIScanning cancels it.
    ''' </summary>
    Public Sub ChangeGUIScanningDelayed()
        My.Forms.frmInvisibleControls.tmrEnabScan.Enabled = True
    End Sub

    Public Sub ChangeGUIZoneEdit(ByVal Editing As Boolean)
        If bPreventGUIUpdates = True Then Exit Sub
        ' Zone editing sets its bit on top of the current mode instead of replacing it, so
        ' CheckGUIZoneEditing stays true until the matching call with False.
        If Editing = True Then
            SetGUIBit(GUIZoneEditMask, True)
            SetStateZoneEditing()
            Exit Sub
        Else
            SetGUIBit(GUIZoneEditMask, False)
            SetStateZoneEditingOff()
        End If
    End Sub

    Public Sub ChangeGUIHFEdit(ByVal Editing As Boolean)
        If bPreventGUIUpdates = True Then Exit Sub
        If Editing = True Then
            SetGUIBit(GUIHFEditMask, True)
            SetStateHFEditing()
            Exit Sub
        Else
            SetGUIBit(GUIHFEditMask, False)
            SetStateZoneEditingOff()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the view from the bits in a fixed order: one base file-type state chosen by
    ''' priority image, text, then KePub, then the scanning and reading states, then editing, then
    ''' OCR. Steps that run later leave their setting on any feature they share with earlier steps.
    ''' </summary>
    Public Sub ChangeGUIState()
        If bPreventGUIUpdates = True Then Exit Sub
        Dim DocTag As Short = ActiveDocumentTag()

        EnableFeature(ButtonFeature.MathReader, MathReaderEnabled())

        ' Priority matters if more than one file bit is ever set. For example, &H3 is treated as
        ' an image file.
        If (GUIState And GUIImageFileMask) <> 0 Then
            SetStateImageFile(DocTag)
        ElseIf (GUIState And GUITextFileMask) <> 0 Then
            SetStateTextFile(DocTag)
        ElseIf (GUIState And GUIKePubReaderMask) <> 0 Then
            SetStateKePubReader(DocTag)
        Else
            SetStateNoFile()
        End If

        If (GUIState And GUIScanningMask) <> 0 Then
            SetStateScanning()
        End If
        If (GUIState And GUIReadingMask) <> 0 Then
            SetStateReading()
        End If

        ' Exactly one of the two editing routines runs on every rebuild, so the editing features
        ' are always refreshed.
        If (GUIState And GUIEditingMask) <> 0 Then
            ChangeGUIEditing(DocTag)
        Else
            ChangeGUINotEditing(DocTag)
        End If

        If (GUIState And GUIOCRMask) <> 0 Then
            SetOCRState(True)
        End If
    End Sub

    ''' <summary>
    ''' Uses the same priority as ChangeGUIState and returns 1, 2 or 3 to match the file-type
    ''' constants, or 0 when no file bit is set. For example, GUIState &amp;H42 (text plus editing)
    ''' returns 2.
    ''' </summary>
    Public Function CheckGUIFileOpen() As Short
        Dim state As Short
        state = 0
        If (GUIState And GUIImageFileMask) <> 0 Then
            state = 1
        ElseIf (GUIState And GUITextFileMask) <> 0 Then
            state = 2
        ElseIf (GUIState And GUIKePubReaderMask) <> 0 Then
            state = 3
        End If
        CheckGUIFileOpen = state
    End Function

    Public Function CheckGUIIsEditable() As Boolean
        CheckGUIIsEditable = (GUIState And GUIEditingMask) <> 0
    End Function

    Public Function CheckGUIZoneEditing() As Boolean
        CheckGUIZoneEditing = (GUIState And GUIZoneEditMask) <> 0
    End Function

    Public Function CheckGUIHFEditing() As Boolean
        CheckGUIHFEditing = (GUIState And GUIHFEditMask) <> 0
    End Function

    Public Function CheckGUIIsReading() As Boolean
        CheckGUIIsReading = (GUIState And GUIReadingMask) <> 0
    End Function

    Public Function CheckGUIOCRInProgress() As Boolean
        CheckGUIOCRInProgress = (GUIState And GUIOCRMask) <> 0
    End Function
    Public Function CheckGUIIsScanning() As Boolean
        CheckGUIIsScanning = (GUIState And GUIScanningMask) <> 0
    End Function

    ''' <summary>
    ''' ChangeGUIState runs first to set up the no-file base. The explicit enables that follow then
    ''' override it.
    ''' </summary>
    Public Sub InitGUIState()
        ' Set initial state as if no file is loaded.
        'This is called during startup

        GUIState = GUINoFileMask
        Call ChangeGUIState()

        If IsWLT() Then
            ShowFeature(ButtonFeature.OnlineUpdate, False)
        End If

        EnableFeature(ButtonFeature.LookupWordIType, True)

        EnableFeature(ButtonFeature.OnlineReferenceLookup, True)
        EnableFeature(ButtonFeature.OnlineMagazineSearch, True)
        EnableFeature(ButtonFeature.OnlineBookSearch, True)

        EnableFeature(ButtonFeature.SelectDictionary, True)
        EnableFeature(ButtonFeature.CustomizeToolbarsAndRightMouseMenu, True)
        EnableFeature(ButtonFeature.SetupWordLists, True)
        EnableFeature(ButtonFeature.UsageLog, True)
        EnableFeature(ButtonFeature.OnlineReferenceHistory, False)
        EnableFeature(ButtonFeature.Translate, True)
        EnableFeature(ButtonFeature.NewBrainstorm, True)
        EnableFeature(ButtonFeature.NewOutline, True)
        EnableFeature(ButtonFeature.Open, True)
        EnableFeature(ButtonFeature.OpenFromComputer, True)

        EnableFeature(ButtonFeature.HumanPronunciation, AHDPronWavAvailable())

        If IsNetProduct() Then
            ' A network product allows switching users only when the logon option is 0, no network
            ' licence is checked out and the product has not expired.
            EnableFeature(ButtonFeature.ChangeUser, nNetworkLogonOption = 0 And Not IsNetLicenseCheckedOut() And Not ProductExpired)
        ElseIf IsWebLicProduct() Then
            EnableFeature(ButtonFeature.ChangeUser, True)
        Else
            EnableFeature(ButtonFeature.ChangeUser, IsMultiUser() And Not ProductExpired)
        End If

        EnableFeature(ButtonFeature.ReadTheWeb, True)
        EnableFeature(ButtonFeature.ScreenshotReader, True)
        ShowFeature(ButtonFeature.MathReader, IsWebLicProduct())

        ' If offline mode then most of settings are disabled
        If bOfflineMode Then
            EnableFeature(ButtonFeature.ChangeUser, False)
            EnableFeature(ButtonFeature.ReadTheWeb, False)
            GoogleDriveClient.EnableGoogleDriveFeatures(False, New ButtonFeature() {})
            EnableFeature(ButtonFeature.MyAccount, False)
            EnableFeature(ButtonFeature.MathReader, False)
            EnableFeature(ButtonFeature.ScreenshotReader, False)
            OnlineEnableUI(False)
        End If
    End Sub

    ''' <summary>
    ''' Exactly one of the two reading icons is shown, and the menu check mark follows
    ''' gSilentReading.
    ''' </summary>
    Public Sub ChangeGUIAudibleReading()
        'Show correct Audible Reading Icon based on dropdown selection

        On Error Resume Next
        If bPreventGUIUpdates = True Then Exit Sub

        If gSilentReading = True Then
            ShowFeature(ButtonFeature.SilentReading, True)
            ShowFeature(ButtonFeature.AudibleReading, False)
        Else
            ShowFeature(ButtonFeature.AudibleReading, True)
            ShowFeature(ButtonFeature.SilentReading, False)
        End If
        CheckFeature(ButtonFeature.SilentReading_MenuItem, gSilentReading)
    End Sub

    ''' <summary>
    ''' With On Error Resume Next, an error in one step, such as indexing Document, moves on to the
    ''' next statement. The ByRef DocTag is not changed here.
    ''' </summary>
    Public Sub SetFileGUIState(ByRef DocTag As Short, Optional ByVal bForce As Boolean = False)
        On Error Resume Next
        If bPreventGUIUpdates = True Then Exit Sub
        ' Zero or negative tags, missing documents and thumbnail view all fall back to the no-file
        ' state. Thumbnail view also switches off editing, repeated scanning and colour.
        If DocTag <= 0 Then ' Support negative Tag numbers for temporary files f/a/p
            ChangeGUIFileType(DocTag, NoFileType, bForce)
        ElseIf Document(DocTag) Is Nothing Then
            ChangeGUIFileType(DocTag, NoFileType, bForce)
        ElseIf Document(DocTag).bThumbView = True Then
            ChangeGUIFileType(DocTag, NoFileType, bForce)
            EnableFeature(ButtonFeature.EnableEditing, False)
            EnableFeature(ButtonFeature.ScanRepeatedly, False)
            EnableFeature(ButtonFeature.UseColor, False)
            CheckNoteStatus(DocTag)
        Else
            ' Checked in the order KePub reader, then text, then image, so a document showing the
            ' KePub reader control is never treated as text.
            If Document(DocTag).IsDisplayingKePubReaderControl() Then
                ChangeGUIFileType(DocTag, KePubReaderType, bForce)
            ElseIf Document(DocTag).IsDisplayingText() Then
                ChangeGUIFileType(DocTag, TextFileType, bForce)
                Call CheckEEState(DocTag)
            Else
                ChangeGUIFileType(DocTag, ImageFileType, bForce)
                Call CheckEEState(DocTag)
            End If
        End If

    End Sub

    ''' <summary>
    ''' EnableEditing is in neither EnableFeature's OCR list nor its licence gates, so this enables
    ''' it whenever GUI updates are not suppressed.
    ''' </summary>
    Public Sub CheckEEState(Doc As Short)
        If bPreventGUIUpdates = True Then Exit Sub
        EnableFeature(ButtonFeature.EnableEditing, True)
    End Sub

    ''' <summary>
    ''' The other file-type bits are cleared with Xor only when they are set, because Xor would turn
    ''' on a bit that is clear. For example, &amp;H41 (image plus editing) becomes &amp;H45 after
    ''' the Or, then &amp;H44 once the image bit is removed.
    ''' </summary>
    Private Sub SetKePubReaderBit()
        GUIState = GUIState Or GUIKePubReaderMask
        If (GUIState And GUITextFileMask) <> 0 Then GUIState = GUIState Xor GUITextFileMask
        If (GUIState And GUIImageFileMask) <> 0 Then GUIState = GUIState Xor GUIImageFileMask
        gReadingEnabled = True
    End Sub


    Private LockFeatureCache As String

    ''' <summary>
    ''' Each flag is a distinct power of two, so flags can be combined with Or and tested with And.
    ''' </summary>
    Const BTN_HIDE As Short = 1
    Const BTN_DISABLE As Short = 2
    Const BTN_SHOW As Short = 4
    Const BTN_ENABLE As Short = 8

    Const START_READING As Short = 1
    Const STOP_READING As Short = 2
End Module
