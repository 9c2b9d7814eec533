' Fills and reads the scanning, colour, font and word prediction controls of the options form,
' working through temp copies of the global settings. InitScanningTab and InitWordPredictionTab
' raise DefaultingValues while they load controls, so the shared ImageCombo_SelectedIndexChanged
' handler ignores the selections they make. Only later user changes set the per-setting Changed
' flags and the tab flags. Most lists are filled once, and later calls only reselect the item
' matching the temp value. Colours travel as positions in a 16-entry palette list, and a shorter
' text-colour list is translated to and from that palette by SetTextColorInCombo and
' GetTextColorFromCombo.
Option Explicit On

Partial Friend Class frmOptions
    Inherits System.Windows.Forms.Form

#Region "Scanning Tab"
    ''' <summary>
    ''' Loads the scanning tab: clears every Changed flag, copies each global into its temp field,
    ''' then sets each control from the temp value. On a read station it returns at once and nothing
    ''' is loaded. The wait cursor is shown for the whole load and restored at the end.
    ''' </summary>
    Private Sub InitScanningTab()
        ' On any error the handler asserts and resumes at the next statement, so one failing step
        ' does not stop the rest of the load, and DefaultingValues and the cursor are still reset.
        On Error GoTo ScanningError
        If IsReadStation() Then Exit Sub

        SetPointerState(Cursors.WaitCursor)
        ' Keeps ImageCombo_SelectedIndexChanged from treating the selections made below, such as
        ' the page orientation, as user changes; it must stay set until all controls are loaded.
        DefaultingValues = True

        ' Clearing the flags first means a tab reopened after earlier edits starts with nothing
        ' marked as changed.
        ScanningTabChanged = False
        ColumnsChanged = False
        BrightnessChanged = False
        SaveBrightnessChanged = False
        DisplayNewScanChanged = False
        WhiteOnBlackChanged = False
        DespeckleChanged = False
        DeskewChanged = False
        DisableImageScrollingChanged = False
        ScanTwiceChanged = False
        BatchIntervalChanged = False
        OCREngineChanged = False
        OCRSpeedChanged = False
        ScanLanguageChanged = False
        BlockThresholdChanged = False
        tempTWAINUIChanged = False
        tempScanLanguageFollowsReadingLanguageChanged = False
        PDFHandlingModeChanged = False

        tempColumns = varModule.gRecColumns
        tempBrightness = gBrightness
        tempSaveBrightness = gSaveBrightness
        tempScanOrientation = ScanOrientation
        tempDisplayNewScan = bDisplayNewScan
        tempWhiteOnBlack = gWhiteOnBlack
        tempDespeckle = gDespeckle
        tempDeskew = gDeskew
        tempBatchInterval = gBatchModeInterval
        tempOCREngine = gOCREngine
        tempOCRSpeed = gOCRSpeed

        chkWhiteOnBlack.Visible = ExperVisionIsAvailable()
        ' The checkbox is enabled only when the temp engine is EVOCR, and its visibility follows
        ' the availability check on the line above.
        chkWhiteOnBlack.Enabled = tempOCREngine = OCREngineType.EVOCR And Not IsReadStation()
        tempScanLanguages = varModule.gScanLanguages 'does not get init and saved until dialog is quit by "OK"
        tempBlockThreshold = LoadBlockThreshold()

        ' Taken from ScannerTWAINUIVisible rather than from a global variable.
        tempTWAINUI = ScannerTWAINUIVisible()
        tempScanLanguageFollowsReadingLanguage = gScanLanguageFollowsReadingLanguage
        tempPDFHandlingMode = gPDFHandlingMode
        ' Mode 1 selects the first option button; any other stored value, including 0, selects the
        ' second.
        If tempPDFHandlingMode = 1 Then
            optPDFMode1.Checked = True
        Else
            optPDFMode2.Checked = True
        End If
        If tempColumns Then
            chkColumns.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkColumns.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        If tempDisplayNewScan Then
            chkDisplayNewScans.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkDisplayNewScans.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        If tempWhiteOnBlack Then
            chkWhiteOnBlack.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkWhiteOnBlack.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        If tempDespeckle Then
            chkDespeckle.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkDespeckle.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        If tempDeskew Then
            chkDeskew.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkDeskew.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        ' The slider scale offsets the stored brightness by 1000 and divides by 20: -1000 gives 0,
        ' 0 gives 50 and 1000 gives 100. CInt rounds half to even, so 10 gives 50.5 and then 50.
        _brightnessKSliderControl.SetCurrentValue(CInt((tempBrightness + 1000) / 20))
        ' The text box shows the value read back from the slider after setting it, not the
        ' computed one.
        txtBrightness.Text = CStr(_brightnessKSliderControl.CurrentValue)

        If tempSaveBrightness Then
            chkSaveBrite.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkSaveBrite.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        _batchIntervalKSliderControl.SetCurrentValue(CInt(tempBatchInterval))
        ' The batch interval is shown as a whole number in both the slider and the text box.
        txtBatchInterval.Text = CStr(CInt(tempBatchInterval))

        If tempBlockThreshold Then
            chkBlockThreshold.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkBlockThreshold.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        'TWAIN Scanner User Interface
        If tempTWAINUI Then
            chkTWAINUI.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkTWAINUI.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        If tempScanLanguageFollowsReadingLanguage Then
            chkScanLangFollows.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkScanLangFollows.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        ' Orientation, OCR engine, speed and scan languages are filled by a separate routine,
        ' which runs while DefaultingValues is still set.
        InitScanningCombos()

        tempMyConfidence = gMyConfidence
        ' Confidence is shown rounded to a whole number by CInt.
        txtMyConfidence.Text = CStr(CInt(tempMyConfidence))

        bScanningTabInitDone = True
        DefaultingValues = False

        SetPointerState(Cursors.Default)
        Exit Sub
ScanningError:
        Assert(False, "InitScanningTab")
        Resume Next
    End Sub

    ''' <summary>
    ''' Fills the orientation and OCR engine lists on first use and selects the temp values; the
    ''' speed list is rebuilt on every call. Errors are skipped statement by statement, so an
    ''' out-of-range temp index leaves that control's earlier selection and the routine carries on.
    ''' </summary>
    Private Sub InitScanningCombos()
        On Error Resume Next
        If IsReadStation() Then Exit Sub
        Dim tstr As String

        With icPageOrientation
            ' Entries are added only once; the three angled ones get a degree sign from Chr(176).
            ' The second argument is the image key for each entry.
            If .Items.Count <= 0 Then
                tstr = GetMsg(7252)
                .Items.Add(New Controls.ImageCombo.ImageComboItem(tstr, "Rotate0"))
                tstr = GetMsg(7195) & Chr(176)
                .Items.Add(New Controls.ImageCombo.ImageComboItem(tstr, "Rotate90"))
                tstr = GetMsg(7193) & Chr(176)
                .Items.Add(New Controls.ImageCombo.ImageComboItem(tstr, "Rotate180"))
                tstr = GetMsg(7194) & Chr(176)
                .Items.Add(New Controls.ImageCombo.ImageComboItem(tstr, "Rotate270"))
                tstr = GetMsg(6987)
                .Items.Add(New Controls.ImageCombo.ImageComboItem(tstr, "RotateAuto"))
            End If

            ' Selects by position, so tempScanOrientation must lie in 0 to 4.
            .SelectedItem = .Items.Item(tempScanOrientation)
        End With

        With comboOCREngine
            If .Items.Count < 1 Then
                ' Only available engines are listed, so each index records where an engine landed,
                ' or -1 when it is absent. All three available gives 0, 1, 2; only the second and
                ' third gives -1, 0, 1; only the first and third gives 0, -1, 1; none gives -1,
                ' -1, -1. Each Then part, colon statements included, runs only when its check
                ' passes, and the Else on the same line binds to the inner If.
                EVIndex = -1 : FEIndex = -1 : SSIndex = -1
                .Visible = True
                If ExperVisionIsAvailable() Then .Items.Add("ExperVision") : EVIndex = 0
                If FineReaderIsAvailable() Then .Items.Add("FineReader") : If EVIndex = -1 Then FEIndex = 0 Else FEIndex = 1
                If ScanSoftIsAvailable() Then .Items.Add("ScanSoft") : If EVIndex = 0 And FEIndex = 1 Then SSIndex = 2 Else SSIndex = 2 + EVIndex + FEIndex
                ' A sum of -3 happens only when all three are missing, and the list is then
                ' hidden.
                If EVIndex + FEIndex + SSIndex = -3 Then .Visible = False
            End If
            ' Runs on every call, even when the list was already filled.
            SetOCRIndex()
        End With
        With comboOCRSpeed
            .Items.Clear()
            .Items.Add(GetMsg(6969)) 'fast
            .Items.Add(GetMsg(7067)) 'slow
            ' tempOCRSpeed is the list position: 0 for the first entry, 1 for the second.
            .SelectedIndex = CInt(tempOCRSpeed)
        End With
        ' Speed can be chosen only when the selected position is the one recorded in FEIndex or
        ' SSIndex; the engine at EVIndex gets no speed choice here.
        Dim tbool As Boolean = comboOCREngine.SelectedIndex = FEIndex Or comboOCREngine.SelectedIndex = SSIndex
        lblOCRSpeed.Enabled = tbool
        comboOCRSpeed.Enabled = tbool

        'scan languages
        If Not IsReadStation() Then
            lblScanLanguage.Visible = True
            lblScanLanguage.Enabled = True
            With clbScanlanguages
                .Visible = True
                .Enabled = True
                GetScanningLanguages(True)
            End With
        Else
            clbScanlanguages.Visible = False
            clbScanlanguages.Enabled = False
            lblScanLanguage.Visible = False
            lblScanLanguage.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Selects the list position recorded for the temp engine. An engine that was not available has
    ''' index -1, which leaves the combo with no selection; an engine value matching no case leaves
    ''' the selection as it was.
    ''' </summary>
    Private Sub SetOCRIndex()
        With comboOCREngine
            Select Case tempOCREngine
                Case OCREngineType.EVOCR : .SelectedIndex = EVIndex
                Case OCREngineType.FEOCR : .SelectedIndex = FEIndex
                Case OCREngineType.SSOCR : .SelectedIndex = SSIndex
            End Select
        End With
    End Sub

#End Region

#Region "Color, Font, and Highlight Tab"
    ''' <summary>
    ''' Fills the size list only when it is empty, so repeated calls keep the list built the first
    ''' time.
    ''' </summary>
    Private Sub BuildOptFontSizeList()
        If comboFontSize.Items.Count > 0 Then Exit Sub
        For Each fontSize In GetFontSizes()
            comboFontSize.Items.Add(fontSize)
        Next
    End Sub

    ''' <summary>
    ''' Fills the magnifier font list once with the font family names, selects the entry equal to
    ''' tempMagFont by exact string match, then refreshes the magnifier display. No match leaves the
    ''' current selection.
    ''' </summary>
    Private Sub BuildMagFontList()
        On Error GoTo MagError
        Dim i As Short
        ' Static, so it keeps its value between calls on this form: only the first error raises
        ' the assertion, and later errors are skipped silently.
        Static InitError As Boolean

        If comboMagFont.Items.Count > 0 Then
            'Already initialized
        Else
            Dim FontArray() As String = GetFontFamilyNames().ToArray()
            comboMagFont.Items.AddRange(FontArray)
        End If

        With comboMagFont
            For i = 0 To .Items.Count - 1
                If CStr(.Items.Item(i)) = tempMagFont Then
                    .SelectedIndex = i
                    Exit For
                End If
            Next i
        End With
        UpdateMagDisplay()
        Exit Sub

MagError:
        If Not InitError Then Assert(False, "BuildMagFontList")
        InitError = True
        Resume Next
    End Sub
    ''' <summary>
    ''' Resets the text colours to a preset. The numbers are palette positions as built by
    ''' AddComboColors, so 0 is Black, 15 White, 10 Green and 14 Yellow.
    ''' </summary>
    Private Sub DefaultColors()
        tempTextColor = 0
        tempBackColor = 15
        tempWordHighlight = 10
        tempSectHighlight = 14
        ColorsChanged()
    End Sub

    ''' <summary>
    ''' Preset for masking: Light Gray background (7) and White section highlight (15).
    ''' MaskTypeIndex 0 gives a Green word highlight (10), and any other value gives Light Blue
    ''' (11). The ByRef parameter is only read.
    ''' </summary>
    Private Sub MaskingColors(ByRef MaskTypeIndex As Short)
        tempTextColor = 0
        tempBackColor = 7
        tempSectHighlight = 15
        If MaskTypeIndex = 0 Then tempWordHighlight = 10 Else tempWordHighlight = 11
        ColorsChanged()
    End Sub

    ''' <summary>
    ''' Inverse preset: White text (15) on Black (0), with Yellow words (14) and Green sections
    ''' (10). Text colour 15 shows as position 10 of the text list, through SetTextColorInCombo.
    ''' </summary>
    Private Sub InvertingColors()
        tempTextColor = 15
        tempBackColor = 0
        tempWordHighlight = 14
        tempSectHighlight = 10
        ColorsChanged()
    End Sub
    ''' <summary>
    ''' Pushes the four temp colours into their combos and marks all four as changed, even those the
    ''' caller left as they were, then redraws the preview. The text colour goes through the
    ''' text-list mapping; the other three use palette positions directly.
    ''' </summary>
    Private Sub ColorsChanged()
        SetTextColorInCombo(icTextColor, tempTextColor)
        SetColorInCombo(icBackColor, tempBackColor)
        SetColorInCombo(icWordHighlight, tempWordHighlight)
        SetColorInCombo(icSectHighlight, tempSectHighlight)
        TextTabChanged = True
        TextColorChanged = True
        TextBackColorChanged = True
        TextWordColorChanged = True
        TextSectColorChanged = True
        UpdatePreviewColors()
    End Sub

    ''' <summary>
    ''' A colour, colour scheme or page orientation chosen is kept in its temp value and flagged
    ''' for saving with its tab; the text colours show in the preview at once.
    ''' </summary>
    Private Sub ImageCombo_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles icTextColor.SelectedIndexChanged, icBackColor.SelectedIndexChanged,
            icWordHighlight.SelectedIndexChanged, icSectHighlight.SelectedIndexChanged, icImageColors.SelectedIndexChanged, icSelection.SelectedIndexChanged,
            icCaretColor.SelectedIndexChanged, icBackground.SelectedIndexChanged, icMagTextColor.SelectedIndexChanged, icMagBackColor.SelectedIndexChanged,
            icPageOrientation.SelectedIndexChanged
        ' ColorsChanged and the Init routines fill the combos with DefaultingValues set.
        If DefaultingValues Then Exit Sub
        Dim combo As Controls.ImageCombo.ImageCombo = CType(eventSender, Controls.ImageCombo.ImageCombo)
        ' A cleared selection reports -1. Nothing is stored in that case, so a temp value never
        ' becomes -1 here.
        If combo.SelectedIndex < 0 Then Exit Sub

        If combo Is icTextColor Then
            tempTextColor = GetTextColorFromCombo(icTextColor)
            TextColorChanged = True
        ElseIf combo Is icBackColor Then
            tempBackColor = GetColorFromCombo(icBackColor)
            TextBackColorChanged = True
        ElseIf combo Is icWordHighlight Then
            tempWordHighlight = GetColorFromCombo(icWordHighlight)
            TextWordColorChanged = True
        ElseIf combo Is icSectHighlight Then
            tempSectHighlight = GetColorFromCombo(icSectHighlight)
            TextSectColorChanged = True
        ElseIf combo Is icImageColors Then
            ' The scheme is stored as its list position, in the order InitImageCombos adds them.
            tempImageColorScheme = CShort(combo.SelectedIndex)
            ImageColorsChanged = True
            ImageTabChanged = True
        ElseIf combo Is icSelection Then
            tempImageSelColor = GetColorFromCombo(icSelection)
            ImageSelColorChanged = True
            ImageTabChanged = True
        ElseIf combo Is icCaretColor Then
            tempCaretColor = GetColorFromCombo(icCaretColor)
            CaretColorChanged = True
            ImageTabChanged = True
        ElseIf combo Is icBackground Then
            ' The list starts at Yellow, as in AddImageBackgroundColors.
            tempImageBackgroundColor = CShort(combo.SelectedIndex + ImageBackgroundColorType.Yellow)
            ImageBackgroundColorChanged = True
            ImageTabChanged = True
        ElseIf combo Is icMagTextColor Then
            tempMagTextColor = GetColorFromCombo(icMagTextColor)
            MagTextChanged = True
            MagnifierTabChanged = True
        ElseIf combo Is icMagBackColor Then
            tempMagBackColor = GetColorFromCombo(icMagBackColor)
            MagBackChanged = True
            MagnifierTabChanged = True
        Else
            ' The items run Rotate0, 90, 180, 270, Auto, as tempScanOrientation counts them.
            tempScanOrientation = CShort(combo.SelectedIndex)
            ScanOrientationChanged = True
            ScanningTabChanged = True
        End If

        ' Only the text tab's four colours feed the preview, so only they refresh it.
        If combo Is icTextColor Or combo Is icBackColor Or combo Is icWordHighlight Or combo Is icSectHighlight Then
            TextTabChanged = True
            UpdatePreviewColors()
        End If
        ' Runs for every accepted change and passes the shown text of the new item.
        OptSpeakButton(combo.Text)
    End Sub

    ''' <summary>
    ''' Resets the text font to Arial 12 with no styles, marks each font setting as changed, selects
    ''' the matching list entries and refreshes the preview. A font or size that is not in its list
    ''' leaves that selection unchanged.
    ''' </summary>
    Private Sub DefaultFonts()
        Dim i As Short
        With comboFont

            tempFont = "Arial"
            tempFontSize = 12

            tempFontBold = False
            tempFontItalic = False
            tempFontUnderline = False
            TextTabChanged = True
            TextFontChanged = True
            TextFontSizeChanged = True
            TextBoldChanged = True
            TextItalicChanged = True
            TextUnderlineChanged = True

            For i = 0 To .Items.Count - 1
                If CStr(.Items.Item(i)) = tempFont Then
                    .SelectedIndex = i
                    Exit For
                End If
            Next i
        End With
        With comboFontSize
            For i = 1 To .Items.Count - 1
                ' Each item is converted with CShort before comparing and there is no error
                ' handler, so every item must convert to a number.
                If CShort(.Items.Item(CInt(i))) = tempFontSize Then
                    .SelectedIndex = i
                    Exit For
                End If
            Next i
        End With
        With chkBold
            If tempFontBold Then
                .CheckState = System.Windows.Forms.CheckState.Checked
            Else
                .CheckState = System.Windows.Forms.CheckState.Unchecked
            End If
        End With
        With chkItalic
            If tempFontItalic Then
                .CheckState = System.Windows.Forms.CheckState.Checked
            Else
                .CheckState = System.Windows.Forms.CheckState.Unchecked
            End If
        End With
        With chkUnderline
            If tempFontUnderline Then
                .CheckState = System.Windows.Forms.CheckState.Checked
            Else
                .CheckState = System.Windows.Forms.CheckState.Unchecked
            End If
        End With
        UpdatePreviewFonts()
    End Sub
    ''' <summary>
    ''' Fills the image-tab combos on first use and selects each one by position from its temp
    ''' value. The selection and caret lists get the 16 base colours without the extra ones. An
    ''' out-of-range temp index raises an error that is asserted and then skipped, so the remaining
    ''' combos are still set.
    ''' </summary>
    Private Sub InitImageCombos()
        On Error GoTo ComboBoxError
        AddComboColors(icSelection, tempImageSelColor, False)
        AddComboColors(icCaretColor, tempCaretColor, False)
        AddImageBackgroundColors()

        Dim TotalString As String
        With icImageColors
            If .Items.Count <= 0 Then
                TotalString = GetMsg(7080)
                .Items.Add(New Controls.ImageCombo.ImageComboItem(TotalString, "GreenOnYellow"))
                TotalString = GetMsg(7081)
                .Items.Add(New Controls.ImageCombo.ImageComboItem(TotalString, "GreenOnCyan"))
                TotalString = GetMsg(6999)
                .Items.Add(New Controls.ImageCombo.ImageComboItem(TotalString, "BlueOnPink"))
                TotalString = GetMsg(7184)
                .Items.Add(New Controls.ImageCombo.ImageComboItem(TotalString, "RedOnPink"))
            End If

            ' tempImageColorScheme indexes the four schemes in the order added, 0 to 3.
            .SelectedItem = .Items.Item(tempImageColorScheme)
        End With
        With comboDefaultFit
            If .Items.Count < 1 Then
                .Items.Add(GetMsg(7096)) 'Fit to width
                .Items.Add(GetMsg(7097)) 'Fit to Height
                .Items.Add(GetMsg(7244)) 'Fit One Page
                .Items.Add(GetMsg(7246)) 'Fit Two Pages
                .Items.Add(GetMsg(7129)) 'Fit to Column
            End If
            ' tempDefaultFit is the position in the five-entry fit list.
            .SelectedIndex = tempDefaultFit
        End With
        With comboAnchorSize
            If .Items.Count < 1 Then
                .Items.Add(GetMsg(8423))
                .Items.Add(GetMsg(7224))
            End If
            .SelectedIndex = CInt(tempAnchorSize)
        End With
        With comboFIBOption
            If .Items.Count < 1 Then
                .Items.Add(GetMsg(7245)) 'Faster (Recommended)
                .Items.Add(GetMsg(7257)) 'Slower (Highest Image Accuracy)
            End If
            .SelectedIndex = CInt(tempFIBOption)
        End With
        Exit Sub
ComboBoxError:
        Assert(False, "InitImageCombos")
        Resume Next
    End Sub

    ''' <summary>
    ''' Builds the colour list once: 16 base colours, plus six more only when ExtraColors is True,
    ''' each item keyed to its image in ColorImages. The item position is the colour number that
    ''' GetColorFromCombo returns, for example 12 for Red and 15 for White. Without the extras, a
    ''' Color of 16 to 21 has no entry and leaves the selection unchanged.
    ''' </summary>
    Private Sub AddComboColors(ByRef ImageCombo As Controls.ImageCombo.ImageCombo, ByVal Color As Short, ByVal ExtraColors As Boolean)
        On Error GoTo ColorsError
        Dim TotalString As String
        With ImageCombo
            If .Items.Count > 0 Then
                'Already initialized
            Else
                .ImageList = ColorImages
                TotalString = GetMsg(6997) : .Items.Add(New Controls.ImageCombo.ImageComboItem(TotalString, "Black"))
                TotalString = GetMsg(7025) : .Items.Add(New Controls.ImageCombo.ImageComboItem(TotalString, "Dark Blue"))
                TotalString = GetMsg(7027) : .Items.Add(New Controls.ImageCombo.ImageComboItem(TotalString, "Dark Green"))
                TotalString = GetMsg(7240) : .Items.Add(New Controls.ImageCombo.ImageComboItem(TotalString, "Teal"))
                TotalString = GetMsg(7029) : .Items.Add(New Controls.ImageCombo.ImageComboItem(TotalString, "Dark Red"))
                TotalString = GetMsg(7028) : .Items.Add(New Controls.ImageCombo.ImageComboItem(TotalString, "Dark Purple"))
                TotalString = GetMsg(7030) : .Items.Add(New Controls.ImageCombo.ImageComboItem(TotalString, "Dark Yellow"))
                TotalString = GetMsg(7117) : .Items.Add(New Controls.ImageCombo.ImageComboItem(TotalString, "Light Gray"))
                TotalString = GetMsg(7026) : .Items.Add(New Controls.ImageCombo.ImageComboItem(TotalString, "Dark Gray"))
                TotalString = GetMsg(6998) : .Items.Add(New Controls.ImageCombo.ImageComboItem(TotalString, "Blue"))
                TotalString = GetMsg(7079) : .Items.Add(New Controls.ImageCombo.ImageComboItem(TotalString, "Green"))
                TotalString = GetMsg(7116) : .Items.Add(New Controls.ImageCombo.ImageComboItem(TotalString, "Light Blue"))
                TotalString = GetMsg(7183) : .Items.Add(New Controls.ImageCombo.ImageComboItem(TotalString, "Red"))
                TotalString = GetMsg(7161) : .Items.Add(New Controls.ImageCombo.ImageComboItem(TotalString, "Pink"))
                TotalString = GetMsg(7265) : .Items.Add(New Controls.ImageCombo.ImageComboItem(TotalString, "Yellow"))
                TotalString = GetMsg(7261) : .Items.Add(New Controls.ImageCombo.ImageComboItem(TotalString, "White"))
                If ExtraColors Then
                    TotalString = GetMsg(7192) : .Items.Add(New Controls.ImageCombo.ImageComboItem(TotalString, "Rose"))
                    TotalString = GetMsg(7160) : .Items.Add(New Controls.ImageCombo.ImageComboItem(TotalString, "Peach"))
                    TotalString = GetMsg(7222) : .Items.Add(New Controls.ImageCombo.ImageComboItem(TotalString, "Sky"))
                    TotalString = GetMsg(7076) : .Items.Add(New Controls.ImageCombo.ImageComboItem(TotalString, "Gray208"))
                    TotalString = GetMsg(7223) : .Items.Add(New Controls.ImageCombo.ImageComboItem(TotalString, "Slate"))
                    TotalString = GetMsg(7075) : .Items.Add(New Controls.ImageCombo.ImageComboItem(TotalString, "Granite"))
                End If
            End If
        End With
        SetColorInCombo(ImageCombo, Color)
        Exit Sub
ColorsError:
        Assert(False, "AddComboColors")
        Resume Next
    End Sub
    ''' <summary>
    ''' Builds the eight background choices once and selects the one for tempImageBackgroundColor,
    ''' whose values count from ImageBackgroundColorType.Yellow.
    ''' </summary>
    Private Sub AddImageBackgroundColors()

        Dim TotalString As String
        Dim tshort As Short
        With icBackground
            If .Items.Count > 0 Then
                'Already initialized
            Else
                TotalString = GetMsg(7265) : .Items.Add(New Controls.ImageCombo.ImageComboItem(TotalString, "Yellow"))
                TotalString = GetMsg(7261) : .Items.Add(New Controls.ImageCombo.ImageComboItem(TotalString, "White"))
                TotalString = GetMsg(7192) : .Items.Add(New Controls.ImageCombo.ImageComboItem(TotalString, "Rose"))
                TotalString = GetMsg(7160) : .Items.Add(New Controls.ImageCombo.ImageComboItem(TotalString, "Peach"))
                TotalString = GetMsg(7222) : .Items.Add(New Controls.ImageCombo.ImageComboItem(TotalString, "Sky"))
                TotalString = GetMsg(7076) : .Items.Add(New Controls.ImageCombo.ImageComboItem(TotalString, "Gray208"))
                TotalString = GetMsg(7223) : .Items.Add(New Controls.ImageCombo.ImageComboItem(TotalString, "Slate"))
                TotalString = GetMsg(7075) : .Items.Add(New Controls.ImageCombo.ImageComboItem(TotalString, "Granite"))
            End If
            ' Converts the stored value to a list position, so Yellow plus 3 gives 3, the fourth
            ' entry. Any result outside 0 to 7 falls back to the first entry, so a bad stored
            ' value still shows a selection; the change handler adds Yellow back.
            tshort = tempImageBackgroundColor - ImageBackgroundColorType.Yellow
            If tshort < 0 Or tshort > 7 Then tshort = 0
            .SelectedItem = .Items.Item(tshort)
        End With
    End Sub

    ''' <summary>
    ''' The palette colour is the selected position itself, or -1 when nothing is selected; the
    ''' change handler returns on -1 before calling this.
    ''' </summary>
    Private Function GetColorFromCombo(ByRef ImageCombo As Controls.ImageCombo.ImageCombo) As Short
        GetColorFromCombo = ImageCombo.SelectedIndex
    End Function

    ''' <summary>
    ''' Selects by position. An out-of-range Color raises an error that On Error Resume Next skips,
    ''' which leaves the earlier selection.
    ''' </summary>
    Private Sub SetColorInCombo(ByRef ImageCombo As Controls.ImageCombo.ImageCombo, ByVal Color As Short)
        On Error Resume Next
        ImageCombo.SelectedItem = ImageCombo.Items.Item(Color)
    End Sub

    ''' <summary>
    ''' Builds the shorter 11-entry text colour list once: positions 0 to 8 match palette colours 0
    ''' to 8, then Red and White follow. Selection goes through SetTextColorInCombo, so Index is a
    ''' palette colour, not a list position.
    ''' </summary>
    Private Sub AddComboTextColors(ByRef ImageCombo As Controls.ImageCombo.ImageCombo, ByVal Index As Short)
        Dim TotalString As String
        With ImageCombo
            If .Items.Count > 0 Then
                'Already initialized
            Else
                TotalString = GetMsg(6997) : .Items.Add(New Controls.ImageCombo.ImageComboItem(TotalString, "Black"))
                TotalString = GetMsg(7025) : .Items.Add(New Controls.ImageCombo.ImageComboItem(TotalString, "Dark Blue"))
                TotalString = GetMsg(7027) : .Items.Add(New Controls.ImageCombo.ImageComboItem(TotalString, "Dark Green"))
                TotalString = GetMsg(7240) : .Items.Add(New Controls.ImageCombo.ImageComboItem(TotalString, "Teal"))
                TotalString = GetMsg(7029) : .Items.Add(New Controls.ImageCombo.ImageComboItem(TotalString, "Dark Red"))
                TotalString = GetMsg(7028) : .Items.Add(New Controls.ImageCombo.ImageComboItem(TotalString, "Dark Purple"))
                TotalString = GetMsg(7030) : .Items.Add(New Controls.ImageCombo.ImageComboItem(TotalString, "Dark Yellow"))
                TotalString = GetMsg(7117) : .Items.Add(New Controls.ImageCombo.ImageComboItem(TotalString, "Light Gray"))
                TotalString = GetMsg(7026) : .Items.Add(New Controls.ImageCombo.ImageComboItem(TotalString, "Dark Gray"))
                TotalString = GetMsg(7183) : .Items.Add(New Controls.ImageCombo.ImageComboItem(TotalString, "Red"))
                TotalString = GetMsg(7261) : .Items.Add(New Controls.ImageCombo.ImageComboItem(TotalString, "White"))
            End If
        End With
        SetTextColorInCombo(ImageCombo, Index)
    End Sub

    ''' <summary>
    ''' Turns a text-list position back into a palette colour: 9 (Red) becomes 12 and 10 (White)
    ''' becomes 15, while 0 to 8 pass through unchanged.
    ''' </summary>
    Private Function GetTextColorFromCombo(ByRef ImageCombo As Controls.ImageCombo.ImageCombo) As Short
        Dim tindex As Short
        tindex = ImageCombo.SelectedIndex
        If tindex = 9 Then tindex = 12 Else If tindex = 10 Then tindex = 15
        GetTextColorFromCombo = tindex
    End Function

    ''' <summary>
    ''' Maps a palette colour to a text-list position: 15 goes to 10, 12 to 14 go to 9, 9 to 11 go
    ''' to 8, and 0 to 8 stay as they are. So 14 selects position 9, which reads back through
    ''' GetTextColorFromCombo as 12, and 10 selects position 8, which reads back as 8.
    ''' </summary>
    Private Sub SetTextColorInCombo(ByRef ImageCombo As Controls.ImageCombo.ImageCombo, ByVal Color As Short)
        On Error Resume Next
        Dim tindex As Short
        If Color = 15 Then tindex = 10 Else If Color >= 12 Then tindex = 9 Else If Color > 8 Then tindex = 8 Else tindex = Color
        ImageCombo.SelectedItem = ImageCombo.Items.Item(tindex)
    End Sub
#End Region

#Region "Word Prediction Tab"
    ''' <summary>
    ''' Loads the word prediction tab straight from the globals, with DefaultingValues raised and
    ''' the tab's Changed flag cleared.
    ''' </summary>
    Private Sub InitWordPredictionTab()
        SetPointerState(Cursors.WaitCursor)
        DefaultingValues = True

        WordPredictionTabChanged = False
        If gWPTrainOnTyping Then
            chkWPTrainOnTyping.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkWPTrainOnTyping.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        If gWPAutoDict Then
            chkWPDictAuto.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkWPDictAuto.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        ' The add-to-dictionary box is enabled only while asking about spelling is on, but its
        ' check state is still loaded from its own global either way.
        If gWPAskSpell Then
            chkWPAskSpell.CheckState = System.Windows.Forms.CheckState.Checked
            chkWPAddToSpell.Enabled = True
        Else
            chkWPAskSpell.CheckState = System.Windows.Forms.CheckState.Unchecked
            chkWPAddToSpell.Enabled = False
        End If

        If gWPAddToSpellDict Then
            chkWPAddToSpell.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkWPAddToSpell.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        If gWPPhoneticSpelling Then
            chkWPPhoneticSpelling.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkWPPhoneticSpelling.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        bWordPredictionTabInitDone = True
        DefaultingValues = False
        SetPointerState(Cursors.Default)
    End Sub

#End Region

End Class
