Partial Class frmOptions
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOptions))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdInverseColors = New System.Windows.Forms.Button()
        Me.cmdMask1Colors = New System.Windows.Forms.Button()
        Me.cmdMask2Colors = New System.Windows.Forms.Button()
        Me.cmdDefaultColors = New System.Windows.Forms.Button()
        Me.txtNumQuickPicks = New System.Windows.Forms.TextBox()
        Me.cmdFontsDefault = New System.Windows.Forms.Button()
        Me.cmdOptionsHelp = New System.Windows.Forms.Button()
        Me.cmdOptionsApply = New System.Windows.Forms.Button()
        Me.cmdOptionsCancel = New System.Windows.Forms.Button()
        Me.cmdOptionsOK = New System.Windows.Forms.Button()
        Me.testMeButton = New System.Windows.Forms.Button()
        Me.fraWordPrediction = New System.Windows.Forms.Panel()
        Me._trainOnCurrentDocumentButton = New System.Windows.Forms.Button()
        Me.chkWPAddToSpell = New System.Windows.Forms.CheckBox()
        Me.chkWPTrainOnTyping = New System.Windows.Forms.CheckBox()
        Me.cmdWPEditList = New System.Windows.Forms.Button()
        Me.chkWPPhoneticSpelling = New System.Windows.Forms.CheckBox()
        Me.chkWPAskSpell = New System.Windows.Forms.CheckBox()
        Me.chkWPDictAuto = New System.Windows.Forms.CheckBox()
        Me.fraWritingTools = New System.Windows.Forms.Panel()
        Me.discriptionTextbox = New System.Windows.Forms.TextBox()
        Me.cmdDownChkbtn = New System.Windows.Forms.Button()
        Me.cmdUpChkbtn = New System.Windows.Forms.Button()
        Me.listChkbox = New System.Windows.Forms.ListBox()
        Me.cmdDefaultChkbox = New System.Windows.Forms.Button()
        Me.cmdRenameChkbox = New System.Windows.Forms.Button()
        Me.cmdDeleteChkbox = New System.Windows.Forms.Button()
        Me.cmdAddChkbox = New System.Windows.Forms.Button()
        Me.fraScanning = New System.Windows.Forms.Panel()
        Me._brightnessKSliderControl = New WelnemexCustomControls.KSliderControl()
        Me._batchIntervalKSliderControl = New WelnemexCustomControls.KSliderControl()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.optPDFMode2 = New System.Windows.Forms.RadioButton()
        Me.optPDFMode1 = New System.Windows.Forms.RadioButton()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.clbScanlanguages = New System.Windows.Forms.CheckedListBox()
        Me.icPageOrientation = New Controls.ImageCombo.ImageCombo()
        Me.OrientationImages = New System.Windows.Forms.ImageList(Me.components)
        Me.comboOCRSpeed = New System.Windows.Forms.ComboBox()
        Me.chkTWAINUI = New System.Windows.Forms.CheckBox()
        Me.chkBlockThreshold = New System.Windows.Forms.CheckBox()
        Me.chkDespeckle = New System.Windows.Forms.CheckBox()
        Me.chkDeskew = New System.Windows.Forms.CheckBox()
        Me.chkColumns = New System.Windows.Forms.CheckBox()
        Me.chkDisplayNewScans = New System.Windows.Forms.CheckBox()
        Me.chkWhiteOnBlack = New System.Windows.Forms.CheckBox()
        Me.chkScanLangFollows = New System.Windows.Forms.CheckBox()
        Me.comboOCREngine = New System.Windows.Forms.ComboBox()
        Me.cmdDefaultBatchInterval = New System.Windows.Forms.Button()
        Me.txtBatchInterval = New System.Windows.Forms.TextBox()
        Me.chkSaveBrite = New System.Windows.Forms.CheckBox()
        Me.txtBrightness = New System.Windows.Forms.TextBox()
        Me.cmdDefaultBrightness = New System.Windows.Forms.Button()
        Me.txtMyConfidence = New System.Windows.Forms.TextBox()
        Me.lblOCRSpeed = New System.Windows.Forms.Label()
        Me.Line33 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.lblScanEngine = New System.Windows.Forms.Label()
        Me.lblScanLanguage = New System.Windows.Forms.Label()
        Me.Line32 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Line31 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.lblBrtAdvice = New System.Windows.Forms.Label()
        Me.Line29 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.lblConfidence = New System.Windows.Forms.Label()
        Me.fraSpellCheck = New System.Windows.Forms.Panel()
        Me.chkAutoSpell = New System.Windows.Forms.CheckBox()
        Me.cmdEditPrivateSpellCheckDictionary = New System.Windows.Forms.Button()
        Me.comboEnglishSpellCheckDialect = New System.Windows.Forms.ComboBox()
        Me.comboSpellSuggestions = New System.Windows.Forms.ComboBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.lblLimitSpell = New System.Windows.Forms.Label()
        Me.fraImage = New System.Windows.Forms.Panel()
        Me._caretWidthKSliderControl = New WelnemexCustomControls.KSliderControl()
        Me.chkSavedPageZoomOverride = New System.Windows.Forms.CheckBox()
        Me.icCaretColor = New Controls.ImageCombo.ImageCombo()
        Me.ColorImages = New System.Windows.Forms.ImageList(Me.components)
        Me.icBackground = New Controls.ImageCombo.ImageCombo()
        Me.BackgroundImages = New System.Windows.Forms.ImageList(Me.components)
        Me.icSelection = New Controls.ImageCombo.ImageCombo()
        Me.icImageColors = New Controls.ImageCombo.ImageCombo()
        Me.ImageColors = New System.Windows.Forms.ImageList(Me.components)
        Me.comboFIBOption = New System.Windows.Forms.ComboBox()
        Me.chkLineBreaks = New System.Windows.Forms.CheckBox()
        Me.comboAnchorSize = New System.Windows.Forms.ComboBox()
        Me.comboDefaultFit = New System.Windows.Forms.ComboBox()
        Me.cmdCaretDefault = New System.Windows.Forms.Button()
        Me.txtCaret = New System.Windows.Forms.TextBox()
        Me.chkBoxImage = New System.Windows.Forms.CheckBox()
        Me.optImageReaderKeepImage1 = New System.Windows.Forms.RadioButton()
        Me.optImageReaderKeepImage2 = New System.Windows.Forms.RadioButton()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.lblAnchorSize = New System.Windows.Forms.Label()
        Me.lblDefaultFit = New System.Windows.Forms.Label()
        Me.Line22 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Line21 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Line20 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.lblBackground = New System.Windows.Forms.Label()
        Me.lblImageColors = New System.Windows.Forms.Label()
        Me.lblCaretColor = New System.Windows.Forms.Label()
        Me.lblSelection = New System.Windows.Forms.Label()
        Me.fraHighlighters = New System.Windows.Forms.Panel()
        Me.txtPeach = New System.Windows.Forms.TextBox()
        Me.txtGray = New System.Windows.Forms.TextBox()
        Me.txtRedCircle = New System.Windows.Forms.TextBox()
        Me.txtBlueCircle = New System.Windows.Forms.TextBox()
        Me.CmdHighlightOptions = New System.Windows.Forms.Button()
        Me.txtMagenta = New System.Windows.Forms.TextBox()
        Me.txtCyan = New System.Windows.Forms.TextBox()
        Me.txtGreen = New System.Windows.Forms.TextBox()
        Me.txtYellow = New System.Windows.Forms.TextBox()
        Me.lblPeach = New System.Windows.Forms.Label()
        Me.lblGray = New System.Windows.Forms.Label()
        Me.lblRedCircle = New System.Windows.Forms.Label()
        Me.lblBlueCircle = New System.Windows.Forms.Label()
        Me.lblmagenta = New System.Windows.Forms.Label()
        Me.lblCyan = New System.Windows.Forms.Label()
        Me.lblGreen = New System.Windows.Forms.Label()
        Me.lblYellow = New System.Windows.Forms.Label()
        Me.Line27 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.fraMagnifier = New System.Windows.Forms.Panel()
        Me.icMagBackColor = New Controls.ImageCombo.ImageCombo()
        Me.icMagTextColor = New Controls.ImageCombo.ImageCombo()
        Me.chkMagImage = New System.Windows.Forms.CheckBox()
        Me.comboMagFont = New System.Windows.Forms.ComboBox()
        Me.TestPic1 = New System.Windows.Forms.PictureBox()
        Me.txtMagPreview = New System.Windows.Forms.RichTextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Line26 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Line25 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Line24 = New System.Windows.Forms.Label()
        Me.lblMagBackColor = New System.Windows.Forms.Label()
        Me.lblMagTextColor = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Line23 = New System.Windows.Forms.Label()
        Me.tvCategories = New System.Windows.Forms.TreeView()
        Me.CategoryImages = New System.Windows.Forms.ImageList(Me.components)
        Me.fraText = New System.Windows.Forms.Panel()
        Me.icTextColor = New Controls.ImageCombo.ImageCombo()
        Me.icSectHighlight = New Controls.ImageCombo.ImageCombo()
        Me.icWordHighlight = New Controls.ImageCombo.ImageCombo()
        Me.icBackColor = New Controls.ImageCombo.ImageCombo()
        Me.txtAutoBackupTextInterval = New System.Windows.Forms.TextBox()
        Me.chkAutoBackupText = New System.Windows.Forms.CheckBox()
        Me.chkUnderline = New System.Windows.Forms.CheckBox()
        Me.comboFont = New System.Windows.Forms.ComboBox()
        Me.chkItalic = New System.Windows.Forms.CheckBox()
        Me.chkBold = New System.Windows.Forms.CheckBox()
        Me.comboFontSize = New System.Windows.Forms.ComboBox()
        Me.comboTextHighlight = New System.Windows.Forms.ComboBox()
        Me.spnWordSpacing = New System.Windows.Forms.NumericUpDown()
        Me.ATXPreviewColors = New AxATX45Lib.AxATX45()
        Me.lblAutoBackupTextInterval2 = New System.Windows.Forms.Label()
        Me.lblAutoBackupTextInterval1 = New System.Windows.Forms.Label()
        Me.Line19 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Line18 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Line17 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.lblPoint = New System.Windows.Forms.Label()
        Me.Line16 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Line15 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.lblUnit = New System.Windows.Forms.Label()
        Me.lblTextHighlightMode = New System.Windows.Forms.Label()
        Me.lblText = New System.Windows.Forms.Label()
        Me.lblBkgrnd = New System.Windows.Forms.Label()
        Me.lblWord = New System.Windows.Forms.Label()
        Me.lblWordSpacing = New System.Windows.Forms.Label()
        Me.fraKeyMapping = New System.Windows.Forms.Panel()
        Me._keyMappingFunctionNameNonConfigurableHelpLabel = New System.Windows.Forms.Label()
        Me._keyMappingFunctionsMappedToSelectedKeyListBox = New System.Windows.Forms.ListBox()
        Me._keyMappingSelectKeyLabel = New System.Windows.Forms.Label()
        Me.Separator3 = New ModernControls.Separator()
        Me._keyMappingSelectKeyComboBox = New System.Windows.Forms.ComboBox()
        Me._keyMappingFunctionNameHelpTextLabel = New System.Windows.Forms.Label()
        Me._resetAllKeyMappingButton = New System.Windows.Forms.Button()
        Me._mappedKeyDataPanel = New System.Windows.Forms.Panel()
        Me._useDefaultKeyMappingButton = New System.Windows.Forms.Button()
        Me._keyMappingMappedKeyLabel = New System.Windows.Forms.Label()
        Me._updateKeyMappingButton = New System.Windows.Forms.Button()
        Me._useShiftCheckBox = New System.Windows.Forms.CheckBox()
        Me._clearKeyMappingButton = New System.Windows.Forms.Button()
        Me._useAltCheckBox = New System.Windows.Forms.CheckBox()
        Me._keyMappingMappedKeySelectionComboBox = New System.Windows.Forms.ComboBox()
        Me._useCtrlCheckBox = New System.Windows.Forms.CheckBox()
        Me.Separator2 = New ModernControls.Separator()
        Me._keyMappingFunctionSelectionComboBox = New System.Windows.Forms.ComboBox()
        Me._selectFunctionLabel = New System.Windows.Forms.Label()
        Me.Separator1 = New ModernControls.Separator()
        Me.fraReading = New System.Windows.Forms.Panel()
        Me._optBrowser_2 = New System.Windows.Forms.RadioButton()
        Me._edgeRtwInstallLinkLabel = New System.Windows.Forms.LinkLabel()
        Me._speakerSpeedKSliderControl = New WelnemexCustomControls.KSliderControl()
        Me.chkSkipHF = New System.Windows.Forms.CheckBox()
        Me._optBrowser_1 = New System.Windows.Forms.RadioButton()
        Me._optBrowser_0 = New System.Windows.Forms.RadioButton()
        Me.chkReadAltText = New System.Windows.Forms.CheckBox()
        Me._chromeRtwInstallLinkLabel = New System.Windows.Forms.LinkLabel()
        Me._firefoxRtwInstallLinkLabel = New System.Windows.Forms.LinkLabel()
        Me.chkReadDoubleClick = New System.Windows.Forms.CheckBox()
        Me.chkReadVoiceNotes = New System.Windows.Forms.CheckBox()
        Me.chkPauseAtEmptyNotes = New System.Windows.Forms.CheckBox()
        Me.chkReadNoteWhenOpened = New System.Windows.Forms.CheckBox()
        Me.chkPauseAtBookmarks = New System.Windows.Forms.CheckBox()
        Me.chkHighlightSpokenWord = New System.Windows.Forms.CheckBox()
        Me.comboScrollBy = New System.Windows.Forms.ComboBox()
        Me.chkImageScrolling = New System.Windows.Forms.CheckBox()
        Me.chkSilentWhenMinimized = New System.Windows.Forms.CheckBox()
        Me.txtWPM = New System.Windows.Forms.TextBox()
        Me.cmdDefaultSpeakerSpeed = New System.Windows.Forms.Button()
        Me.ComboReadingLanguage = New System.Windows.Forms.ComboBox()
        Me.comboSpeaker = New System.Windows.Forms.ComboBox()
        Me.txtTestSpeech = New System.Windows.Forms.TextBox()
        Me.cmdTestSpeech = New System.Windows.Forms.Button()
        Me.Line34 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.lblAutoScrollBy = New System.Windows.Forms.Label()
        Me.Line14 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Line13 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Line12 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Line11 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblSpeaker = New System.Windows.Forms.Label()
        Me.lblLanguage = New System.Windows.Forms.Label()
        Me.autoReadingRestartEnabledCheckBox = New System.Windows.Forms.CheckBox()
        Me.fraGeneral = New System.Windows.Forms.Panel()
        Me.chkAutoUpdate = New System.Windows.Forms.CheckBox()
        Me.chkColNoteOpen = New System.Windows.Forms.CheckBox()
        Me.chkSpeakWholeSentences = New System.Windows.Forms.CheckBox()
        Me.chkSpeakWholeWords = New System.Windows.Forms.CheckBox()
        Me.chkSpeakAllCharacters = New System.Windows.Forms.CheckBox()
        Me.chkDragDrop = New System.Windows.Forms.CheckBox()
        Me.chkMSWord = New System.Windows.Forms.CheckBox()
        Me.chkTipOfTheDay = New System.Windows.Forms.CheckBox()
        Me.chkAskForUser = New System.Windows.Forms.CheckBox()
        Me.txtMyZoom = New System.Windows.Forms.TextBox()
        Me.chkLargeMessageBoxes = New System.Windows.Forms.CheckBox()
        Me.chkSpeakButtons = New System.Windows.Forms.CheckBox()
        Me.chkSpeakMessages = New System.Windows.Forms.CheckBox()
        Me.chkStatusBar = New System.Windows.Forms.CheckBox()
        Me.comboRulerUnits = New System.Windows.Forms.ComboBox()
        Me.chkRuler = New System.Windows.Forms.CheckBox()
        Me.Line10 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Line9 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblMyZoom = New System.Windows.Forms.Label()
        Me.Line8 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblRecentFiles2 = New System.Windows.Forms.Label()
        Me.lblRecentFiles1 = New System.Windows.Forms.Label()
        Me.lblRulerUnits = New System.Windows.Forms.Label()
        Me.Line7 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.fraWordPrediction.SuspendLayout()
        Me.fraWritingTools.SuspendLayout()
        Me.fraScanning.SuspendLayout()
        Me.fraSpellCheck.SuspendLayout()
        Me.fraImage.SuspendLayout()
        Me.fraHighlighters.SuspendLayout()
        Me.fraMagnifier.SuspendLayout()
        CType(Me.TestPic1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraText.SuspendLayout()
        CType(Me.spnWordSpacing, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ATXPreviewColors, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraKeyMapping.SuspendLayout()
        Me._mappedKeyDataPanel.SuspendLayout()
        Me.fraReading.SuspendLayout()
        Me.fraGeneral.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdInverseColors
        '
        Me.cmdInverseColors.BackColor = System.Drawing.SystemColors.Control
        Me.cmdInverseColors.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdInverseColors.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdInverseColors.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdInverseColors.Location = New System.Drawing.Point(144, 168)
        Me.cmdInverseColors.Name = "cmdInverseColors"
        Me.cmdInverseColors.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdInverseColors.Size = New System.Drawing.Size(89, 25)
        Me.cmdInverseColors.TabIndex = 76
        Me.cmdInverseColors.Text = "Inverse"
        Me.ToolTip1.SetToolTip(Me.cmdInverseColors, "Apply inverse colors")
        Me.cmdInverseColors.UseVisualStyleBackColor = True
        '
        'cmdMask1Colors
        '
        Me.cmdMask1Colors.BackColor = System.Drawing.SystemColors.Control
        Me.cmdMask1Colors.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdMask1Colors.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdMask1Colors.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdMask1Colors.Location = New System.Drawing.Point(296, 72)
        Me.cmdMask1Colors.Name = "cmdMask1Colors"
        Me.cmdMask1Colors.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdMask1Colors.Size = New System.Drawing.Size(89, 25)
        Me.cmdMask1Colors.TabIndex = 88
        Me.cmdMask1Colors.Text = "Block Mask"
        Me.ToolTip1.SetToolTip(Me.cmdMask1Colors, "Apply block masking colors")
        Me.cmdMask1Colors.UseVisualStyleBackColor = True
        '
        'cmdMask2Colors
        '
        Me.cmdMask2Colors.BackColor = System.Drawing.SystemColors.Control
        Me.cmdMask2Colors.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdMask2Colors.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdMask2Colors.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdMask2Colors.Location = New System.Drawing.Point(400, 72)
        Me.cmdMask2Colors.Name = "cmdMask2Colors"
        Me.cmdMask2Colors.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdMask2Colors.Size = New System.Drawing.Size(89, 25)
        Me.cmdMask2Colors.TabIndex = 89
        Me.cmdMask2Colors.Text = "Word Mask"
        Me.ToolTip1.SetToolTip(Me.cmdMask2Colors, "Apply word masking colors")
        Me.cmdMask2Colors.UseVisualStyleBackColor = True
        '
        'cmdDefaultColors
        '
        Me.cmdDefaultColors.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDefaultColors.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDefaultColors.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDefaultColors.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDefaultColors.Location = New System.Drawing.Point(40, 168)
        Me.cmdDefaultColors.Name = "cmdDefaultColors"
        Me.cmdDefaultColors.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDefaultColors.Size = New System.Drawing.Size(89, 25)
        Me.cmdDefaultColors.TabIndex = 75
        Me.cmdDefaultColors.Text = "Defaults"
        Me.ToolTip1.SetToolTip(Me.cmdDefaultColors, "Restore default colors")
        Me.cmdDefaultColors.UseVisualStyleBackColor = True
        '
        'txtNumQuickPicks
        '
        Me.txtNumQuickPicks.AcceptsReturn = True
        Me.txtNumQuickPicks.BackColor = System.Drawing.SystemColors.Window
        Me.txtNumQuickPicks.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtNumQuickPicks.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNumQuickPicks.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtNumQuickPicks.Location = New System.Drawing.Point(136, 297)
        Me.txtNumQuickPicks.MaxLength = 2
        Me.txtNumQuickPicks.Name = "txtNumQuickPicks"
        Me.txtNumQuickPicks.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtNumQuickPicks.Size = New System.Drawing.Size(25, 20)
        Me.txtNumQuickPicks.TabIndex = 15
        Me.ToolTip1.SetToolTip(Me.txtNumQuickPicks, "Number of recent file names to remember")
        '
        'cmdFontsDefault
        '
        Me.cmdFontsDefault.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFontsDefault.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdFontsDefault.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFontsDefault.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdFontsDefault.Location = New System.Drawing.Point(96, 320)
        Me.cmdFontsDefault.Name = "cmdFontsDefault"
        Me.cmdFontsDefault.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdFontsDefault.Size = New System.Drawing.Size(89, 25)
        Me.cmdFontsDefault.TabIndex = 84
        Me.cmdFontsDefault.Text = "Default Font"
        Me.ToolTip1.SetToolTip(Me.cmdFontsDefault, "Restore default text font")
        Me.cmdFontsDefault.UseVisualStyleBackColor = True
        '
        'cmdOptionsHelp
        '
        Me.cmdOptionsHelp.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOptionsHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOptionsHelp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOptionsHelp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOptionsHelp.Location = New System.Drawing.Point(520, 455)
        Me.cmdOptionsHelp.Name = "cmdOptionsHelp"
        Me.cmdOptionsHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOptionsHelp.Size = New System.Drawing.Size(97, 33)
        Me.cmdOptionsHelp.TabIndex = 211
        Me.cmdOptionsHelp.Text = "&Help"
        Me.ToolTip1.SetToolTip(Me.cmdOptionsHelp, "Help")
        Me.cmdOptionsHelp.UseVisualStyleBackColor = True
        '
        'cmdOptionsApply
        '
        Me.cmdOptionsApply.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOptionsApply.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOptionsApply.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOptionsApply.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOptionsApply.Location = New System.Drawing.Point(403, 455)
        Me.cmdOptionsApply.Name = "cmdOptionsApply"
        Me.cmdOptionsApply.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOptionsApply.Size = New System.Drawing.Size(97, 33)
        Me.cmdOptionsApply.TabIndex = 220
        Me.cmdOptionsApply.Text = "&Apply"
        Me.ToolTip1.SetToolTip(Me.cmdOptionsApply, "Save changes")
        Me.cmdOptionsApply.UseVisualStyleBackColor = True
        '
        'cmdOptionsCancel
        '
        Me.cmdOptionsCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOptionsCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOptionsCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdOptionsCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOptionsCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOptionsCancel.Location = New System.Drawing.Point(280, 455)
        Me.cmdOptionsCancel.Name = "cmdOptionsCancel"
        Me.cmdOptionsCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOptionsCancel.Size = New System.Drawing.Size(97, 33)
        Me.cmdOptionsCancel.TabIndex = 209
        Me.cmdOptionsCancel.Text = "&Cancel"
        Me.ToolTip1.SetToolTip(Me.cmdOptionsCancel, "Discard changes and exit")
        Me.cmdOptionsCancel.UseVisualStyleBackColor = True
        '
        'cmdOptionsOK
        '
        Me.cmdOptionsOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOptionsOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOptionsOK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOptionsOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOptionsOK.Location = New System.Drawing.Point(160, 455)
        Me.cmdOptionsOK.Name = "cmdOptionsOK"
        Me.cmdOptionsOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOptionsOK.Size = New System.Drawing.Size(97, 33)
        Me.cmdOptionsOK.TabIndex = 208
        Me.cmdOptionsOK.Text = "&OK"
        Me.ToolTip1.SetToolTip(Me.cmdOptionsOK, "Save changes and exit")
        Me.cmdOptionsOK.UseVisualStyleBackColor = True
        '
        'testMeButton
        '
        Me.testMeButton.BackColor = System.Drawing.SystemColors.Control
        Me.testMeButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.testMeButton.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.testMeButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.testMeButton.Location = New System.Drawing.Point(12, 456)
        Me.testMeButton.Name = "testMeButton"
        Me.testMeButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.testMeButton.Size = New System.Drawing.Size(97, 33)
        Me.testMeButton.TabIndex = 221
        Me.testMeButton.Text = "TEST ME"
        Me.ToolTip1.SetToolTip(Me.testMeButton, "A button to activate small forms for testined - not for release!")
        Me.testMeButton.UseVisualStyleBackColor = True
        '
        'fraWordPrediction
        '
        Me.fraWordPrediction.BackColor = System.Drawing.SystemColors.Control
        Me.fraWordPrediction.Controls.Add(Me._trainOnCurrentDocumentButton)
        Me.fraWordPrediction.Controls.Add(Me.chkWPAddToSpell)
        Me.fraWordPrediction.Controls.Add(Me.chkWPTrainOnTyping)
        Me.fraWordPrediction.Controls.Add(Me.cmdWPEditList)
        Me.fraWordPrediction.Controls.Add(Me.chkWPPhoneticSpelling)
        Me.fraWordPrediction.Controls.Add(Me.chkWPAskSpell)
        Me.fraWordPrediction.Controls.Add(Me.chkWPDictAuto)
        Me.fraWordPrediction.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraWordPrediction.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraWordPrediction.Location = New System.Drawing.Point(121, 38)
        Me.fraWordPrediction.Name = "fraWordPrediction"
        Me.fraWordPrediction.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraWordPrediction.Size = New System.Drawing.Size(537, 361)
        Me.fraWordPrediction.TabIndex = 201
        Me.fraWordPrediction.Text = "Word Prediction Options"
        '
        '_trainOnCurrentDocumentButton
        '
        Me._trainOnCurrentDocumentButton.BackColor = System.Drawing.SystemColors.Control
        Me._trainOnCurrentDocumentButton.Cursor = System.Windows.Forms.Cursors.Default
        Me._trainOnCurrentDocumentButton.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._trainOnCurrentDocumentButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me._trainOnCurrentDocumentButton.Location = New System.Drawing.Point(32, 257)
        Me._trainOnCurrentDocumentButton.Name = "_trainOnCurrentDocumentButton"
        Me._trainOnCurrentDocumentButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._trainOnCurrentDocumentButton.Size = New System.Drawing.Size(209, 33)
        Me._trainOnCurrentDocumentButton.TabIndex = 208
        Me._trainOnCurrentDocumentButton.Text = "&Train On Current Document"
        Me._trainOnCurrentDocumentButton.UseVisualStyleBackColor = True
        '
        'chkWPAddToSpell
        '
        Me.chkWPAddToSpell.BackColor = System.Drawing.SystemColors.Control
        Me.chkWPAddToSpell.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkWPAddToSpell.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkWPAddToSpell.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkWPAddToSpell.Location = New System.Drawing.Point(56, 136)
        Me.chkWPAddToSpell.Name = "chkWPAddToSpell"
        Me.chkWPAddToSpell.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkWPAddToSpell.Size = New System.Drawing.Size(297, 25)
        Me.chkWPAddToSpell.TabIndex = 1
        Me.chkWPAddToSpell.Text = "Add &words to spelling dictionary also"
        Me.chkWPAddToSpell.UseVisualStyleBackColor = True
        '
        'chkWPTrainOnTyping
        '
        Me.chkWPTrainOnTyping.BackColor = System.Drawing.SystemColors.Control
        Me.chkWPTrainOnTyping.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkWPTrainOnTyping.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkWPTrainOnTyping.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkWPTrainOnTyping.Location = New System.Drawing.Point(32, 40)
        Me.chkWPTrainOnTyping.Name = "chkWPTrainOnTyping"
        Me.chkWPTrainOnTyping.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkWPTrainOnTyping.Size = New System.Drawing.Size(401, 25)
        Me.chkWPTrainOnTyping.TabIndex = 202
        Me.chkWPTrainOnTyping.Text = "Add new words as they are &typed"
        Me.chkWPTrainOnTyping.UseVisualStyleBackColor = True
        '
        'cmdWPEditList
        '
        Me.cmdWPEditList.BackColor = System.Drawing.SystemColors.Control
        Me.cmdWPEditList.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdWPEditList.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdWPEditList.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdWPEditList.Location = New System.Drawing.Point(32, 216)
        Me.cmdWPEditList.Name = "cmdWPEditList"
        Me.cmdWPEditList.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdWPEditList.Size = New System.Drawing.Size(209, 33)
        Me.cmdWPEditList.TabIndex = 207
        Me.cmdWPEditList.Text = "&Edit Word Prediction Dictionary..."
        Me.cmdWPEditList.UseVisualStyleBackColor = True
        '
        'chkWPPhoneticSpelling
        '
        Me.chkWPPhoneticSpelling.BackColor = System.Drawing.SystemColors.Control
        Me.chkWPPhoneticSpelling.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkWPPhoneticSpelling.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkWPPhoneticSpelling.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkWPPhoneticSpelling.Location = New System.Drawing.Point(32, 168)
        Me.chkWPPhoneticSpelling.Name = "chkWPPhoneticSpelling"
        Me.chkWPPhoneticSpelling.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkWPPhoneticSpelling.Size = New System.Drawing.Size(401, 25)
        Me.chkWPPhoneticSpelling.TabIndex = 206
        Me.chkWPPhoneticSpelling.Text = "Use &phonetic spelling for word prediction lookup"
        Me.chkWPPhoneticSpelling.UseVisualStyleBackColor = True
        '
        'chkWPAskSpell
        '
        Me.chkWPAskSpell.BackColor = System.Drawing.SystemColors.Control
        Me.chkWPAskSpell.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkWPAskSpell.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkWPAskSpell.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkWPAskSpell.Location = New System.Drawing.Point(32, 104)
        Me.chkWPAskSpell.Name = "chkWPAskSpell"
        Me.chkWPAskSpell.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkWPAskSpell.Size = New System.Drawing.Size(438, 30)
        Me.chkWPAskSpell.TabIndex = 204
        Me.chkWPAskSpell.Text = "Train on words &not in spell-check dictionary (after a warning)"
        Me.chkWPAskSpell.UseVisualStyleBackColor = True
        '
        'chkWPDictAuto
        '
        Me.chkWPDictAuto.BackColor = System.Drawing.SystemColors.Control
        Me.chkWPDictAuto.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkWPDictAuto.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkWPDictAuto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkWPDictAuto.Location = New System.Drawing.Point(32, 72)
        Me.chkWPDictAuto.Name = "chkWPDictAuto"
        Me.chkWPDictAuto.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkWPDictAuto.Size = New System.Drawing.Size(401, 25)
        Me.chkWPDictAuto.TabIndex = 203
        Me.chkWPDictAuto.Text = "Add new words automatically when checking &spelling"
        Me.chkWPDictAuto.UseVisualStyleBackColor = True
        '
        'fraWritingTools
        '
        Me.fraWritingTools.BackColor = System.Drawing.SystemColors.Control
        Me.fraWritingTools.Controls.Add(Me.discriptionTextbox)
        Me.fraWritingTools.Controls.Add(Me.cmdDownChkbtn)
        Me.fraWritingTools.Controls.Add(Me.cmdUpChkbtn)
        Me.fraWritingTools.Controls.Add(Me.listChkbox)
        Me.fraWritingTools.Controls.Add(Me.cmdDefaultChkbox)
        Me.fraWritingTools.Controls.Add(Me.cmdRenameChkbox)
        Me.fraWritingTools.Controls.Add(Me.cmdDeleteChkbox)
        Me.fraWritingTools.Controls.Add(Me.cmdAddChkbox)
        Me.fraWritingTools.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraWritingTools.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraWritingTools.Location = New System.Drawing.Point(560, 304)
        Me.fraWritingTools.Name = "fraWritingTools"
        Me.fraWritingTools.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraWritingTools.Size = New System.Drawing.Size(537, 361)
        Me.fraWritingTools.TabIndex = 212
        Me.fraWritingTools.Text = "Word Prediction Options"
        '
        'discriptionTextbox
        '
        Me.discriptionTextbox.Location = New System.Drawing.Point(175, 187)
        Me.discriptionTextbox.Multiline = True
        Me.discriptionTextbox.Name = "discriptionTextbox"
        Me.discriptionTextbox.ReadOnly = True
        Me.discriptionTextbox.Size = New System.Drawing.Size(232, 136)
        Me.discriptionTextbox.TabIndex = 7
        '
        'cmdDownChkbtn
        '
        Me.cmdDownChkbtn.Location = New System.Drawing.Point(51, 232)
        Me.cmdDownChkbtn.Name = "cmdDownChkbtn"
        Me.cmdDownChkbtn.Size = New System.Drawing.Size(89, 25)
        Me.cmdDownChkbtn.TabIndex = 6
        Me.cmdDownChkbtn.Text = "Move Down"
        Me.cmdDownChkbtn.UseVisualStyleBackColor = True
        '
        'cmdUpChkbtn
        '
        Me.cmdUpChkbtn.Location = New System.Drawing.Point(51, 197)
        Me.cmdUpChkbtn.Name = "cmdUpChkbtn"
        Me.cmdUpChkbtn.Size = New System.Drawing.Size(89, 25)
        Me.cmdUpChkbtn.TabIndex = 5
        Me.cmdUpChkbtn.Text = "Move Up"
        Me.cmdUpChkbtn.UseVisualStyleBackColor = True
        '
        'listChkbox
        '
        Me.listChkbox.FormattingEnabled = True
        Me.listChkbox.ItemHeight = 14
        Me.listChkbox.Location = New System.Drawing.Point(175, 44)
        Me.listChkbox.Name = "listChkbox"
        Me.listChkbox.Size = New System.Drawing.Size(232, 116)
        Me.listChkbox.TabIndex = 4
        '
        'cmdDefaultChkbox
        '
        Me.cmdDefaultChkbox.Location = New System.Drawing.Point(51, 162)
        Me.cmdDefaultChkbox.Name = "cmdDefaultChkbox"
        Me.cmdDefaultChkbox.Size = New System.Drawing.Size(89, 25)
        Me.cmdDefaultChkbox.TabIndex = 3
        Me.cmdDefaultChkbox.Text = "Default"
        Me.cmdDefaultChkbox.UseVisualStyleBackColor = True
        '
        'cmdRenameChkbox
        '
        Me.cmdRenameChkbox.Location = New System.Drawing.Point(51, 127)
        Me.cmdRenameChkbox.Name = "cmdRenameChkbox"
        Me.cmdRenameChkbox.Size = New System.Drawing.Size(89, 25)
        Me.cmdRenameChkbox.TabIndex = 2
        Me.cmdRenameChkbox.Text = "Rename ..."
        Me.cmdRenameChkbox.UseVisualStyleBackColor = True
        '
        'cmdDeleteChkbox
        '
        Me.cmdDeleteChkbox.Location = New System.Drawing.Point(51, 92)
        Me.cmdDeleteChkbox.Name = "cmdDeleteChkbox"
        Me.cmdDeleteChkbox.Size = New System.Drawing.Size(89, 25)
        Me.cmdDeleteChkbox.TabIndex = 1
        Me.cmdDeleteChkbox.Text = "Delete"
        Me.cmdDeleteChkbox.UseVisualStyleBackColor = True
        '
        'cmdAddChkbox
        '
        Me.cmdAddChkbox.Location = New System.Drawing.Point(51, 57)
        Me.cmdAddChkbox.Name = "cmdAddChkbox"
        Me.cmdAddChkbox.Size = New System.Drawing.Size(89, 25)
        Me.cmdAddChkbox.TabIndex = 0
        Me.cmdAddChkbox.Text = "Add ..."
        Me.cmdAddChkbox.UseVisualStyleBackColor = True
        '
        'fraScanning
        '
        Me.fraScanning.BackColor = System.Drawing.SystemColors.Control
        Me.fraScanning.Controls.Add(Me._brightnessKSliderControl)
        Me.fraScanning.Controls.Add(Me._batchIntervalKSliderControl)
        Me.fraScanning.Controls.Add(Me.Label33)
        Me.fraScanning.Controls.Add(Me.optPDFMode2)
        Me.fraScanning.Controls.Add(Me.optPDFMode1)
        Me.fraScanning.Controls.Add(Me.Label32)
        Me.fraScanning.Controls.Add(Me.Label22)
        Me.fraScanning.Controls.Add(Me.clbScanlanguages)
        Me.fraScanning.Controls.Add(Me.icPageOrientation)
        Me.fraScanning.Controls.Add(Me.comboOCRSpeed)
        Me.fraScanning.Controls.Add(Me.chkTWAINUI)
        Me.fraScanning.Controls.Add(Me.chkBlockThreshold)
        Me.fraScanning.Controls.Add(Me.chkDespeckle)
        Me.fraScanning.Controls.Add(Me.chkDeskew)
        Me.fraScanning.Controls.Add(Me.chkColumns)
        Me.fraScanning.Controls.Add(Me.chkDisplayNewScans)
        Me.fraScanning.Controls.Add(Me.chkWhiteOnBlack)
        Me.fraScanning.Controls.Add(Me.chkScanLangFollows)
        Me.fraScanning.Controls.Add(Me.comboOCREngine)
        Me.fraScanning.Controls.Add(Me.cmdDefaultBatchInterval)
        Me.fraScanning.Controls.Add(Me.txtBatchInterval)
        Me.fraScanning.Controls.Add(Me.chkSaveBrite)
        Me.fraScanning.Controls.Add(Me.txtBrightness)
        Me.fraScanning.Controls.Add(Me.cmdDefaultBrightness)
        Me.fraScanning.Controls.Add(Me.txtMyConfidence)
        Me.fraScanning.Controls.Add(Me.lblOCRSpeed)
        Me.fraScanning.Controls.Add(Me.Line33)
        Me.fraScanning.Controls.Add(Me.Label27)
        Me.fraScanning.Controls.Add(Me.lblScanEngine)
        Me.fraScanning.Controls.Add(Me.lblScanLanguage)
        Me.fraScanning.Controls.Add(Me.Line32)
        Me.fraScanning.Controls.Add(Me.Label26)
        Me.fraScanning.Controls.Add(Me.Line31)
        Me.fraScanning.Controls.Add(Me.Label25)
        Me.fraScanning.Controls.Add(Me.Label24)
        Me.fraScanning.Controls.Add(Me.lblBrtAdvice)
        Me.fraScanning.Controls.Add(Me.Line29)
        Me.fraScanning.Controls.Add(Me.Label23)
        Me.fraScanning.Controls.Add(Me.lblConfidence)
        Me.fraScanning.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraScanning.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraScanning.Location = New System.Drawing.Point(432, 285)
        Me.fraScanning.Name = "fraScanning"
        Me.fraScanning.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraScanning.Size = New System.Drawing.Size(537, 393)
        Me.fraScanning.TabIndex = 166
        Me.fraScanning.Text = "Scanning Options"
        '
        '_brightnessKSliderControl
        '
        Me._brightnessKSliderControl.LargeChange = 5
        Me._brightnessKSliderControl.Location = New System.Drawing.Point(71, 40)
        Me._brightnessKSliderControl.MaximumValue = 100
        Me._brightnessKSliderControl.MinimimumValue = 0
        Me._brightnessKSliderControl.Name = "_brightnessKSliderControl"
        Me._brightnessKSliderControl.Size = New System.Drawing.Size(115, 42)
        Me._brightnessKSliderControl.SmallChange = 1
        Me._brightnessKSliderControl.TabIndex = 171
        Me._brightnessKSliderControl.TickFrequency = 10
        '
        '_batchIntervalKSliderControl
        '
        Me._batchIntervalKSliderControl.LargeChange = 5
        Me._batchIntervalKSliderControl.Location = New System.Drawing.Point(72, 171)
        Me._batchIntervalKSliderControl.MaximumValue = 120
        Me._batchIntervalKSliderControl.MinimimumValue = 1
        Me._batchIntervalKSliderControl.Name = "_batchIntervalKSliderControl"
        Me._batchIntervalKSliderControl.Size = New System.Drawing.Size(114, 53)
        Me._batchIntervalKSliderControl.SmallChange = 1
        Me._batchIntervalKSliderControl.TabIndex = 179
        Me._batchIntervalKSliderControl.TickFrequency = 10
        '
        'Label33
        '
        Me.Label33.BackColor = System.Drawing.SystemColors.WindowText
        Me.Label33.Location = New System.Drawing.Point(24, 154)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(225, 1)
        Me.Label33.TabIndex = 210
        '
        'optPDFMode2
        '
        Me.optPDFMode2.BackColor = System.Drawing.SystemColors.Control
        Me.optPDFMode2.Cursor = System.Windows.Forms.Cursors.Default
        Me.optPDFMode2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optPDFMode2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPDFMode2.Location = New System.Drawing.Point(24, 359)
        Me.optPDFMode2.Name = "optPDFMode2"
        Me.optPDFMode2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optPDFMode2.Size = New System.Drawing.Size(201, 17)
        Me.optPDFMode2.TabIndex = 185
        Me.optPDFMode2.TabStop = True
        Me.optPDFMode2.Text = "Emphasize OCR Result"
        Me.optPDFMode2.UseVisualStyleBackColor = True
        '
        'optPDFMode1
        '
        Me.optPDFMode1.BackColor = System.Drawing.SystemColors.Control
        Me.optPDFMode1.Cursor = System.Windows.Forms.Cursors.Default
        Me.optPDFMode1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optPDFMode1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPDFMode1.Location = New System.Drawing.Point(24, 338)
        Me.optPDFMode1.Name = "optPDFMode1"
        Me.optPDFMode1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optPDFMode1.Size = New System.Drawing.Size(201, 17)
        Me.optPDFMode1.TabIndex = 184
        Me.optPDFMode1.TabStop = True
        Me.optPDFMode1.Text = "Emphasize Embedded Text"
        Me.optPDFMode1.UseVisualStyleBackColor = True
        '
        'Label32
        '
        Me.Label32.BackColor = System.Drawing.SystemColors.WindowText
        Me.Label32.Location = New System.Drawing.Point(21, 327)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(225, 1)
        Me.Label32.TabIndex = 207
        '
        'Label22
        '
        Me.Label22.BackColor = System.Drawing.SystemColors.Control
        Me.Label22.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label22.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label22.Location = New System.Drawing.Point(21, 311)
        Me.Label22.Name = "Label22"
        Me.Label22.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label22.Size = New System.Drawing.Size(225, 17)
        Me.Label22.TabIndex = 183
        Me.Label22.Text = "PDF Handling"
        '
        'clbScanlanguages
        '
        Me.clbScanlanguages.FormattingEnabled = True
        Me.clbScanlanguages.Location = New System.Drawing.Point(369, 107)
        Me.clbScanlanguages.Name = "clbScanlanguages"
        Me.clbScanlanguages.Size = New System.Drawing.Size(135, 34)
        Me.clbScanlanguages.TabIndex = 192
        '
        'icPageOrientation
        '
        Me.icPageOrientation.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.icPageOrientation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.icPageOrientation.FormattingEnabled = True
        Me.icPageOrientation.ImageList = Me.OrientationImages
        Me.icPageOrientation.ItemHeight = 37
        Me.icPageOrientation.Location = New System.Drawing.Point(24, 259)
        Me.icPageOrientation.Name = "icPageOrientation"
        Me.icPageOrientation.Size = New System.Drawing.Size(161, 43)
        Me.icPageOrientation.TabIndex = 182
        '
        'OrientationImages
        '
        Me.OrientationImages.ImageStream = CType(resources.GetObject("OrientationImages.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.OrientationImages.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.OrientationImages.Images.SetKeyName(0, "Rotate0")
        Me.OrientationImages.Images.SetKeyName(1, "Rotate90")
        Me.OrientationImages.Images.SetKeyName(2, "Rotate180")
        Me.OrientationImages.Images.SetKeyName(3, "Rotate270")
        Me.OrientationImages.Images.SetKeyName(4, "RotateAuto")
        '
        'comboOCRSpeed
        '
        Me.comboOCRSpeed.BackColor = System.Drawing.SystemColors.Window
        Me.comboOCRSpeed.Cursor = System.Windows.Forms.Cursors.Default
        Me.comboOCRSpeed.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboOCRSpeed.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboOCRSpeed.ForeColor = System.Drawing.SystemColors.WindowText
        Me.comboOCRSpeed.Location = New System.Drawing.Point(368, 72)
        Me.comboOCRSpeed.Name = "comboOCRSpeed"
        Me.comboOCRSpeed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.comboOCRSpeed.Size = New System.Drawing.Size(137, 22)
        Me.comboOCRSpeed.TabIndex = 190
        '
        'chkTWAINUI
        '
        Me.chkTWAINUI.BackColor = System.Drawing.SystemColors.Control
        Me.chkTWAINUI.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkTWAINUI.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTWAINUI.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTWAINUI.Location = New System.Drawing.Point(288, 322)
        Me.chkTWAINUI.Name = "chkTWAINUI"
        Me.chkTWAINUI.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkTWAINUI.Size = New System.Drawing.Size(161, 17)
        Me.chkTWAINUI.TabIndex = 200
        Me.chkTWAINUI.Text = "Show TWAIN UI"
        Me.chkTWAINUI.UseVisualStyleBackColor = True
        '
        'chkBlockThreshold
        '
        Me.chkBlockThreshold.BackColor = System.Drawing.SystemColors.Control
        Me.chkBlockThreshold.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkBlockThreshold.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkBlockThreshold.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkBlockThreshold.Location = New System.Drawing.Point(288, 301)
        Me.chkBlockThreshold.Name = "chkBlockThreshold"
        Me.chkBlockThreshold.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkBlockThreshold.Size = New System.Drawing.Size(161, 19)
        Me.chkBlockThreshold.TabIndex = 199
        Me.chkBlockThreshold.Text = "Dynamic Thresholding"
        Me.chkBlockThreshold.UseVisualStyleBackColor = True
        '
        'chkDespeckle
        '
        Me.chkDespeckle.BackColor = System.Drawing.SystemColors.Control
        Me.chkDespeckle.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDespeckle.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDespeckle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDespeckle.Location = New System.Drawing.Point(288, 280)
        Me.chkDespeckle.Name = "chkDespeckle"
        Me.chkDespeckle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDespeckle.Size = New System.Drawing.Size(161, 19)
        Me.chkDespeckle.TabIndex = 198
        Me.chkDespeckle.Text = "Despeckle"
        Me.chkDespeckle.UseVisualStyleBackColor = True
        '
        'chkDeskew
        '
        Me.chkDeskew.BackColor = System.Drawing.SystemColors.Control
        Me.chkDeskew.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDeskew.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDeskew.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDeskew.Location = New System.Drawing.Point(288, 259)
        Me.chkDeskew.Name = "chkDeskew"
        Me.chkDeskew.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDeskew.Size = New System.Drawing.Size(145, 19)
        Me.chkDeskew.TabIndex = 197
        Me.chkDeskew.Text = "Deskew"
        Me.chkDeskew.UseVisualStyleBackColor = True
        '
        'chkColumns
        '
        Me.chkColumns.BackColor = System.Drawing.SystemColors.Control
        Me.chkColumns.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkColumns.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkColumns.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkColumns.Location = New System.Drawing.Point(288, 217)
        Me.chkColumns.Name = "chkColumns"
        Me.chkColumns.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkColumns.Size = New System.Drawing.Size(145, 19)
        Me.chkColumns.TabIndex = 195
        Me.chkColumns.Text = "Find Columns"
        Me.chkColumns.UseVisualStyleBackColor = True
        '
        'chkDisplayNewScans
        '
        Me.chkDisplayNewScans.BackColor = System.Drawing.SystemColors.Control
        Me.chkDisplayNewScans.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDisplayNewScans.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDisplayNewScans.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDisplayNewScans.Location = New System.Drawing.Point(288, 238)
        Me.chkDisplayNewScans.Name = "chkDisplayNewScans"
        Me.chkDisplayNewScans.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDisplayNewScans.Size = New System.Drawing.Size(145, 19)
        Me.chkDisplayNewScans.TabIndex = 196
        Me.chkDisplayNewScans.Text = "Show New Scans"
        Me.chkDisplayNewScans.UseVisualStyleBackColor = True
        '
        'chkWhiteOnBlack
        '
        Me.chkWhiteOnBlack.BackColor = System.Drawing.SystemColors.Control
        Me.chkWhiteOnBlack.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkWhiteOnBlack.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkWhiteOnBlack.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkWhiteOnBlack.Location = New System.Drawing.Point(288, 341)
        Me.chkWhiteOnBlack.Name = "chkWhiteOnBlack"
        Me.chkWhiteOnBlack.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkWhiteOnBlack.Size = New System.Drawing.Size(137, 19)
        Me.chkWhiteOnBlack.TabIndex = 201
        Me.chkWhiteOnBlack.Text = "White on Black"
        Me.chkWhiteOnBlack.UseVisualStyleBackColor = True
        '
        'chkScanLangFollows
        '
        Me.chkScanLangFollows.BackColor = System.Drawing.SystemColors.Control
        Me.chkScanLangFollows.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkScanLangFollows.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkScanLangFollows.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkScanLangFollows.Location = New System.Drawing.Point(288, 160)
        Me.chkScanLangFollows.Name = "chkScanLangFollows"
        Me.chkScanLangFollows.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkScanLangFollows.Size = New System.Drawing.Size(233, 21)
        Me.chkScanLangFollows.TabIndex = 193
        Me.chkScanLangFollows.Text = "Change with reading language"
        Me.chkScanLangFollows.UseVisualStyleBackColor = True
        '
        'comboOCREngine
        '
        Me.comboOCREngine.BackColor = System.Drawing.SystemColors.Window
        Me.comboOCREngine.Cursor = System.Windows.Forms.Cursors.Default
        Me.comboOCREngine.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboOCREngine.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboOCREngine.ForeColor = System.Drawing.SystemColors.WindowText
        Me.comboOCREngine.Location = New System.Drawing.Point(368, 40)
        Me.comboOCREngine.Name = "comboOCREngine"
        Me.comboOCREngine.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.comboOCREngine.Size = New System.Drawing.Size(137, 22)
        Me.comboOCREngine.TabIndex = 188
        '
        'cmdDefaultBatchInterval
        '
        Me.cmdDefaultBatchInterval.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDefaultBatchInterval.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDefaultBatchInterval.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDefaultBatchInterval.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDefaultBatchInterval.Location = New System.Drawing.Point(192, 171)
        Me.cmdDefaultBatchInterval.Name = "cmdDefaultBatchInterval"
        Me.cmdDefaultBatchInterval.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDefaultBatchInterval.Size = New System.Drawing.Size(68, 23)
        Me.cmdDefaultBatchInterval.TabIndex = 180
        Me.cmdDefaultBatchInterval.Text = "Default"
        Me.cmdDefaultBatchInterval.UseVisualStyleBackColor = True
        '
        'txtBatchInterval
        '
        Me.txtBatchInterval.AcceptsReturn = True
        Me.txtBatchInterval.BackColor = System.Drawing.SystemColors.Control
        Me.txtBatchInterval.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBatchInterval.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBatchInterval.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBatchInterval.Location = New System.Drawing.Point(32, 171)
        Me.txtBatchInterval.MaxLength = 0
        Me.txtBatchInterval.Name = "txtBatchInterval"
        Me.txtBatchInterval.ReadOnly = True
        Me.txtBatchInterval.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBatchInterval.Size = New System.Drawing.Size(33, 20)
        Me.txtBatchInterval.TabIndex = 176
        Me.txtBatchInterval.TabStop = False
        Me.txtBatchInterval.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'chkSaveBrite
        '
        Me.chkSaveBrite.BackColor = System.Drawing.SystemColors.Control
        Me.chkSaveBrite.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSaveBrite.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSaveBrite.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSaveBrite.Location = New System.Drawing.Point(72, 88)
        Me.chkSaveBrite.Name = "chkSaveBrite"
        Me.chkSaveBrite.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSaveBrite.Size = New System.Drawing.Size(124, 25)
        Me.chkSaveBrite.TabIndex = 173
        Me.chkSaveBrite.Text = "Save Setting"
        Me.chkSaveBrite.UseVisualStyleBackColor = True
        '
        'txtBrightness
        '
        Me.txtBrightness.AcceptsReturn = True
        Me.txtBrightness.BackColor = System.Drawing.SystemColors.Control
        Me.txtBrightness.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBrightness.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBrightness.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBrightness.Location = New System.Drawing.Point(32, 40)
        Me.txtBrightness.MaxLength = 0
        Me.txtBrightness.Name = "txtBrightness"
        Me.txtBrightness.ReadOnly = True
        Me.txtBrightness.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBrightness.Size = New System.Drawing.Size(33, 20)
        Me.txtBrightness.TabIndex = 168
        Me.txtBrightness.TabStop = False
        Me.txtBrightness.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cmdDefaultBrightness
        '
        Me.cmdDefaultBrightness.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDefaultBrightness.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDefaultBrightness.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDefaultBrightness.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDefaultBrightness.Location = New System.Drawing.Point(192, 40)
        Me.cmdDefaultBrightness.Name = "cmdDefaultBrightness"
        Me.cmdDefaultBrightness.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDefaultBrightness.Size = New System.Drawing.Size(65, 25)
        Me.cmdDefaultBrightness.TabIndex = 172
        Me.cmdDefaultBrightness.Text = "Default"
        Me.cmdDefaultBrightness.UseVisualStyleBackColor = True
        '
        'txtMyConfidence
        '
        Me.txtMyConfidence.AcceptsReturn = True
        Me.txtMyConfidence.BackColor = System.Drawing.SystemColors.Window
        Me.txtMyConfidence.Cursor = System.Windows.Forms.Cursors.IBeam
        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()
    End Sub

End Class
