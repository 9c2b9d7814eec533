' Runs a modal dialog that either extracts notes, bookmarks and highlights from the active
' document or, in a reduced layout, only edits the highlight extraction options. showExtractDialog
' and showHighlightOptions choose the mode, shift the controls between layouts and show the form;
' frmExtract_Load then fills every control from stored preferences and clears the change flags
' that its own assignments raise. Handlers set those flags, and colour and indent edits rerun
' GenerateNewInserts to rebuild the per-colour prefixes from the outline style. OK runs
' AuditRequest, then SaveSettings, which writes only flagged groups, and in extract mode passes
' the choices to ExtractAnything.
Option Strict Off
Option Explicit On
''' <summary>
''' Layout state and change flags live in instance fields, so one instance can be shown in either
''' mode in turn; controlsMovedFromInitial records which layout is currently applied.
''' </summary>
Friend Class frmExtract
	Inherits System.Windows.Forms.Form
	
	' Master Extract form, has two different modes, one it does the extraction,
	'the other only asks the highlight options. The code was designed with a load/unload
	'by the extract and read and write the preferences every time. If that is changed the
	'extract code will need to change.
	
	Dim lastNotes As String = LocaleModule.GetMsg(4544)
	'Template:4544 Notes
	
	Dim lastBookmarks As String = LocaleModule.GetMsg(4530)
	'Template:4530 Bookmarks
	
	Dim lastHighlights As String = LocaleModule.GetMsg(4539)
	'Template:4539 Highlights
	
	Private arrangeAnnotationsByPageChanged As Boolean = False
	
	''' <summary>
	''' Change flags. Each is set by a control handler once IsInitializing is False and is cleared
	''' by frmExtract_Load after it fills that group; SaveSettings writes a group's preferences only
	''' when its flag is set, so untouched groups keep their stored values.
	''' </summary>
	Private extractWhatChanged As Boolean
	Private annoExtractChanged As Boolean
	Private indentChanged As Boolean
	Private insertChanged As Boolean
	Private highlightOptionsChanged As Boolean
	''' <summary>
	''' True in highlight-options-only mode; frmExtract_Load then skips loading the extract choices,
	''' OKButton_Click skips ExtractAnything, and HelpButton_Renamed_Click picks a highlight help
	''' topic.
	''' </summary>
	Private highlightOptionsOnly As Boolean
	
	''' <summary>
	''' Title for highlight-only mode, set by showHighlightOptions before MoveControlsAndSizeForm
	''' copies it into Me.Text.
	''' </summary>
	Dim highlightOptionsCaption As String
	
	''' <summary>
	''' Index of the outline style in effect before the latest change. GenerateNewInserts compares
	''' it with the current index to notice a move onto or away from the Custom Text entry, so the
	''' custom prefixes can be kept or restored.
	''' </summary>
	Private lastOutlineStyle As Integer
	
	''' <summary>
	''' True while GenerateNewInserts reads indents, so ValidIndent neither shows a message nor
	''' moves focus.
	''' </summary>
	Private quietIndentCheck As Boolean
	
	''' <summary>
	''' A value of 1 (FLAVORPRINTHIGHLIGHTS) selects the print caption and print help topic; any
	''' other value selects the extract ones.
	''' </summary>
	Private helpFlavor As Short
	Private Const FLAVORPRINTHIGHLIGHTS As Short = 1
	''' <summary>
	''' FLAVORMAX bounds the arrays and the loops over the eight colour slots 0 to 7 used by the
	''' GetHL and SetHL helpers, not the number of help flavours.
	''' </summary>
	Private Const FLAVORMAX As Short = 7
	''' <summary>
	''' Index of the Custom Text entry, the seventh and last item LoadDesignerText adds to
	''' dudOutlineStyles.
	''' </summary>
	Private Const CUSTOMSTYLEIDX As Short = 6
	''' <summary>
	''' Holds the custom prefix text of each slot while a generated style overwrites the insert
	''' boxes, so selecting Custom Text again can restore them.
	''' </summary>
	Dim arrStrInserts(FLAVORMAX) As String
	
	''' <summary>
	''' Designer positions captured in the constructor; MoveControlsAndSizeForm uses them as fixed
	''' offsets, so the shift is the same size in both directions.
	''' </summary>
	Private initialHightlightOptionsPanelTop As Short = 0
	Private initialExtractGroupBoxTop As Short

	''' <summary>
	''' True while the highlight-only layout is applied. MoveControlsAndSizeForm shifts controls
	''' relative to where they currently are, so each show method calls it only when this flag shows
	''' the other layout; otherwise shifts would stack.
	''' </summary>
	Private controlsMovedFromInitial As Boolean
	''' <summary>
	''' Starts True so handlers ignore events raised while InitializeComponent and LoadDesignerText
	''' set up the controls; it is cleared at the end of the constructor, so events raised in
	''' frmExtract_Load do reach the handlers.
	''' </summary>
	Private IsInitializing As Boolean = True
	
	Sub New()
		
		MyBase.New()
		
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		
		'Add any initialization after the InitializeComponent() call.
		
		LoadDesignerText()
		
		' Read before any layout shift, so these hold the designer positions that every later
		' shift is measured from.
		initialHightlightOptionsPanelTop = Me.FrameHighlightOptions.Top
		initialExtractGroupBoxTop = fraExtract.Top
		
		IsInitializing = False
	End Sub

    ''' <summary>
    ''' Restores the full extract layout when the previous showing used the highlight-only one, then
    ''' shows the form modally. highlightOptionsOnly must be set before ShowDialog because
    ''' frmExtract_Load and the OK and Help handlers read it.
    ''' </summary>
    Public Sub showExtractDialog()
        highlightOptionsOnly = False
        If (controlsMovedFromInitial) Then
            MoveControlsAndSizeForm(highlightOptionsOnly)
            controlsMovedFromInitial = False
        End If
        Me.ShowDialog()
    End Sub
	
	''' <summary>
	''' helpFlavor and the caption are set before the layout shift because MoveControlsAndSizeForm
	''' writes highlightOptionsCaption into the title; when the reduced layout is already applied no
	''' shift is made.
	''' </summary>
	Public Sub showHighlightOptions(ByVal flavor As Short)
		highlightOptionsOnly = True
        helpFlavor = flavor
        If (helpFlavor = FLAVORPRINTHIGHLIGHTS) Then
            highlightOptionsCaption = LocaleModule.GetMsg(4551) 'Template:4551 Customize Print Highlights
        Else
            highlightOptionsCaption = LocaleModule.GetMsg(4535) 'Template:4535 Customize Extract Highlights
        End If
        If (Not controlsMovedFromInitial) Then
            MoveControlsAndSizeForm(highlightOptionsOnly)
            controlsMovedFromInitial = True
        End If
        Me.ShowDialog()
    End Sub
	
	''' <summary>
	''' Closes without saving anything; preferences are written only from OKButton_Click through
	''' SaveSettings.
	''' </summary>
	Private Sub CancelButton_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelButton_Renamed.Click
		Me.Close()
	End Sub
	
	''' <summary>
	''' Switches layouts by signed offsets: added for extract mode, subtracted for highlight-only
	''' mode. For example, with a designer FrameHighlightOptions top of 120 and fraExtract top of 8,
	''' highlight-only mode shrinks fraExtract by 120, raises the options panel by 120, and raises
	''' the buttons and shortens the form by 128; the extract call adds the same amounts back.
	''' </summary>
	Private Sub MoveControlsAndSizeForm(ByVal highlightOnly As Boolean)
		Dim i As Short
        Dim additionalTop As Integer
		
        arrangeByPageCheckBox.Visible = Not highlightOnly
        checkDoAnnotations.Visible = Not highlightOnly
		checkDoBookmarks.Visible = Not highlightOnly
		checkDoHighlights.Visible = Not highlightOnly
        CheckAnnoBubble.Visible = Not highlightOnly
        CheckAnnoFoot.Visible = Not highlightOnly
        CheckAnnoSticky.Visible = Not highlightOnly
        CheckAnnoText.Visible = Not highlightOnly
		
		' Highlight-only mode forces highlights on so AuditRequest and SaveSettings treat the
		' highlight group as chosen; extract mode clears it here and frmExtract_Load restores the
		' stored choice. A change raises checkDoHighlights_CheckStateChanged, whose
		' extractWhatChanged flag Load clears again.
		checkDoHighlights.Checked = highlightOnly
		
		i = initialHightlightOptionsPanelTop
		additionalTop = initialHightlightOptionsPanelTop + initialExtractGroupBoxTop
		
		If highlightOnly Then
			i = i * -1
			additionalTop = additionalTop * -1
		End If
		
		fraExtract.Height = fraExtract.Height + i
		FrameHighlightOptions.Top = FrameHighlightOptions.Top + i
        OKButton.Top = OKButton.Top + additionalTop
        CancelButton_Renamed.Top = OKButton.Top
        HelpButton_Renamed.Top = OKButton.Top
        Me.Height = Me.Height + additionalTop
		
		' In highlight-only mode the group box loses its caption and moves to the top of the form;
		' extract mode restores both.
		If highlightOnly Then
            Me.Text = highlightOptionsCaption
            fraExtract.Text = String.Empty
			fraExtract.Top = 0
        Else
            Me.Text = LocaleModule.GetMsg(4534) 'Template:4534 Extract Notes and Highlights
            fraExtract.Text = LocaleModule.GetMsg(4562) 'Template:4562 Extract the Following Items
            fraExtract.Top = initialExtractGroupBoxTop
        End If
	End Sub
	
	''' <summary>
	''' Enables the four note-type boxes together; called from frmExtract_Load and
	''' checkDoAnnotations_CheckStateChanged with the current notes choice.
	''' </summary>
	Private Sub enableAnnotationsOptions(ByRef Enable As Boolean)
		
		CheckAnnoBubble.Enabled = Enable
		CheckAnnoFoot.Enabled = Enable
		CheckAnnoSticky.Enabled = Enable
		CheckAnnoText.Enabled = Enable
		
	End Sub
	
	''' <summary>
	''' Enables or disables every highlight-option control together, following checkDoHighlights.
	''' </summary>
	Private Sub enableHighlightOptions(ByRef Enable As Boolean)
		
		FrameHighlightOptions.Enabled = Enable
		lblOutlineStyles.Enabled = Enable
		dudOutlineStyles.Enabled = Enable
		LabelIndent.Enabled = Enable
		LabelInsert.Enabled = Enable
		LabelYindent.Enabled = Enable
		LabelGindent.Enabled = Enable
		LabelCindent.Enabled = Enable
		LabelMindent.Enabled = Enable
		LabelPindent.Enabled = Enable
		LabelGrayindent.Enabled = Enable
		LabelRindent.Enabled = Enable
		LabelBindent.Enabled = Enable
		CheckYellow.Enabled = Enable
		CheckGreen.Enabled = Enable
		CheckCyan.Enabled = Enable
		CheckMagenta.Enabled = Enable
		CheckPeach.Enabled = Enable
		CheckGray.Enabled = Enable
		CheckRedCircle.Enabled = Enable
		CheckBlueCircle.Enabled = Enable
		TextYellowIndent.Enabled = Enable
		TextGreenIndent.Enabled = Enable
		TextCyanIndent.Enabled = Enable
		TextMagentaIndent.Enabled = Enable
		TextPeachIndent.Enabled = Enable
		TextGrayIndent.Enabled = Enable
		TextRedIndent.Enabled = Enable
		TextBlueIndent.Enabled = Enable
		TextYellowInsert.Enabled = Enable
		TextGreenInsert.Enabled = Enable
		TextCyanInsert.Enabled = Enable
		TextMagentaInsert.Enabled = Enable
		TextPeachInsert.Enabled = Enable
		TextGrayInsert.Enabled = Enable
		TextRedInsert.Enabled = Enable
        TextBlueInsert.Enabled = Enable
        CheckBlanks.Enabled = Enable

    End Sub

    ''' <summary>
    ''' Marks the by-page choice for SaveSettings, which writes it whether or not notes are chosen.
    ''' </summary>
    Private Sub _arrangeByPageCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles arrangeByPageCheckBox.CheckedChanged
        If (IsInitializing) Then
            Return
        End If

        arrangeAnnotationsByPageChanged = True
    End Sub
	
	''' <summary>
	''' The four note-type handlers share this pattern: ignore events during construction, otherwise
	''' mark the note-type group for saving.
	''' </summary>
	Private Sub CheckAnnoBubble_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CheckAnnoBubble.CheckStateChanged
		
        If (IsInitializing) Then
            Return
        End If

		annoExtractChanged = True
		
	End Sub
	
	Private Sub CheckAnnoFoot_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CheckAnnoFoot.CheckStateChanged
		
        If (IsInitializing) Then
            Return
        End If

		annoExtractChanged = True
		
	End Sub
	
	Private Sub CheckAnnoSticky_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CheckAnnoSticky.CheckStateChanged
		
        If (IsInitializing) Then
            Return
        End If

		annoExtractChanged = True
		
	End Sub
	
	Private Sub CheckAnnoText_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CheckAnnoText.CheckStateChanged
		
        If (IsInitializing) Then
            Return
        End If

		annoExtractChanged = True
		
	End Sub
	
	''' <summary>
	''' Only marks highlight options changed; GenerateNewInserts does not read this box, so it is
	''' not rerun.
	''' </summary>
	Private Sub CheckBlanks_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CheckBlanks.CheckStateChanged
		
		If (IsInitializing) Then
            Return
        End If

        highlightOptionsChanged = True
		
	End Sub
	
	''' <summary>
	''' Each colour handler marks highlight options changed and reruns GenerateNewInserts, because
	''' the checked colours decide which slots get a prefix and how the ranked outline styles number
	''' them.
	''' </summary>
	Private Sub CheckBlueCircle_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CheckBlueCircle.CheckStateChanged
		
        If (IsInitializing) Then
            Return
        End If

        highlightOptionsChanged = True
        GenerateNewInserts()
		
	End Sub
	
	Private Sub CheckCyan_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CheckCyan.CheckStateChanged
		
		If (IsInitializing) Then
            Return
        End If

        highlightOptionsChanged = True
        GenerateNewInserts()
		
	End Sub
	
	Private Sub CheckGray_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CheckGray.CheckStateChanged
		
		If (IsInitializing) Then
            Return
        End If

		highlightOptionsChanged = True
		GenerateNewInserts()
		
	End Sub
	
	Private Sub CheckGreen_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CheckGreen.CheckStateChanged
        
        If (IsInitializing) Then
            Return
        End If

		highlightOptionsChanged = True
		GenerateNewInserts()
		
	End Sub
	
	Private Sub CheckMagenta_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CheckMagenta.CheckStateChanged
		
		If (IsInitializing) Then
            Return
        End If

        highlightOptionsChanged = True
        GenerateNewInserts()
		
	End Sub
	
	Private Sub CheckPeach_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CheckPeach.CheckStateChanged
		
		If (IsInitializing) Then
            Return
        End If

        highlightOptionsChanged = True
		GenerateNewInserts()
		
	End Sub
	
	Private Sub CheckRedCircle_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CheckRedCircle.CheckStateChanged
		
        If (IsInitializing) Then
            Return
        End If

        highlightOptionsChanged = True
        GenerateNewInserts()
		
	End Sub
	
	Private Sub CheckYellow_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CheckYellow.CheckStateChanged
		
		If (IsInitializing) Then
            Return
        End If

		highlightOptionsChanged = True
		GenerateNewInserts()
		
	End Sub

    ''' <summary>
    ''' Sets localized control texts and fills the outline-style list. The order of the seven
    ''' Items.Add calls fixes the indexes GenerateNewInserts switches on: 0 to 4 are generated
    ''' styles, 5 is the Simple Text entry and 6 (CUSTOMSTYLEIDX) the Custom Text entry.
    ''' </summary>
    Private Sub LoadDesignerText()
        checkDoHighlights.Text = LocaleModule.GetMsg(4538)
        checkDoBookmarks.Text = LocaleModule.GetMsg(4523)
        checkDoAnnotations.Text = LocaleModule.GetMsg(7631)
        CheckAnnoText.Text = LocaleModule.GetMsg(4555)
        CheckAnnoSticky.Text = LocaleModule.GetMsg(4554)
        CheckAnnoFoot.Text = LocaleModule.GetMsg(4524)
        CheckAnnoBubble.Text = LocaleModule.GetMsg(4527)
        CheckBlanks.Text = LocaleModule.GetMsg(4541)
        lblOutlineStyles.Text = LocaleModule.GetMsg(4525)
        CheckBlueCircle.Text = LocaleModule.GetMsg(4528)
        CheckRedCircle.Text = LocaleModule.GetMsg(4552)
        CheckGray.Text = LocaleModule.GetMsg(4536)
        CheckPeach.Text = LocaleModule.GetMsg(4546)
        CheckYellow.Text = LocaleModule.GetMsg(4559)
        CheckGreen.Text = LocaleModule.GetMsg(4537)
        CheckCyan.Text = LocaleModule.GetMsg(4529)
        CheckMagenta.Text = LocaleModule.GetMsg(4547)
        LabelIndent.Text = LocaleModule.GetMsg(4540)
        LabelInsert.Text = LocaleModule.GetMsg(4550)
        arrangeByPageCheckBox.Text = LocaleModule.GetMsg(10764)
        OKButton.Text = LocaleModule.GetMsg(1000)
        CancelButton_Renamed.Text = LocaleModule.GetMsg(1001)
        HelpButton_Renamed.Text = LocaleModule.GetMsg(1002)
        fraExtract.Text = LocaleModule.GetMsg(4562)
        Me.Text = LocaleModule.GetMsg(4534)

        dudOutlineStyles.Items.Clear()
        dudOutlineStyles.Items.Add(LocaleModule.GetMsg(4545))
        dudOutlineStyles.Items.Add(LocaleModule.GetMsg(4542))
        dudOutlineStyles.Items.Add(LocaleModule.GetMsg(4531))
        dudOutlineStyles.Items.Add(LocaleModule.GetMsg(4553))
        dudOutlineStyles.Items.Add(LocaleModule.GetMsg(4526))
        dudOutlineStyles.Items.Add(LocaleModule.GetMsg(4543))
        dudOutlineStyles.Items.Add(LocaleModule.GetMsg(4532))

        LocaleModule.InjectBoundsIntoWinForm(Me)
    End Sub
    
	''' <summary>
	''' Fills the form from stored preferences. Because IsInitializing is already False, every
	''' assignment here raises the control handlers, so each group's change flag is cleared right
	''' after that group is filled; the order of the blocks matters for this.
	''' </summary>
	Private Sub frmExtract_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Dim Outstyle As String
        Dim Idx As Integer
        Dim Item As Object
        Dim strTestNotes, strCurExtract As String

        ' These values are replaced by the stored indents further down.
        TextGreenIndent.Text = CStr(0.5)
        TextCyanIndent.Text = CStr(1.0)
        TextMagentaIndent.Text = CStr(1.5)
        TextPeachIndent.Text = CStr(2.0)
        TextGrayIndent.Text = CStr(2.5)

        Call initHighlightExtract()

        ' True is passed as the fallback value for the by-page choice.
        arrangeByPageCheckBox.Checked = GetBoolFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", "ArrangeAnnotationsByPage", True)

        ' Extract choices are loaded only in extract mode; in highlight-only mode
        ' MoveControlsAndSizeForm has already forced highlights on.
        If (Not highlightOptionsOnly) Then
            checkDoAnnotations.Checked = False
            checkDoBookmarks.Checked = False
            checkDoHighlights.Checked = False

            ' The stored value joins the localized names of the chosen items with "+", as
            ' SaveSettings writes it, and each name is found with a case-insensitive InStr. A
            ' value built from the notes and highlights names checks those two and leaves
            ' bookmarks off; lastHighlights is the fallback.
            strCurExtract = GetFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", "LastExtract", lastHighlights)
            strTestNotes = lastNotes
            If InStr(strCurExtract, strTestNotes, CompareMethod.Text) Then
                checkDoAnnotations.Checked = True
            End If

            strTestNotes = lastBookmarks
            If InStr(strCurExtract, strTestNotes, CompareMethod.Text) Then
                checkDoBookmarks.Checked = True
            End If

            strTestNotes = lastHighlights
            If InStr(strCurExtract, strTestNotes, CompareMethod.Text) Then
                checkDoHighlights.Checked = True
            End If

            ' If no name matched, highlights are checked so extract mode does not open with no
            ' item chosen.
            If (Not checkDoBookmarks.Checked And Not checkDoAnnotations.Checked And Not checkDoHighlights.Checked) Then
                checkDoHighlights.Checked = True
            End If
        End If

        ' Each note type has its own stored flag, with True passed as the fallback.
        If GetBoolFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", "ExtractBubblenotes", True) Then
            CheckAnnoBubble.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            CheckAnnoBubble.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        If GetBoolFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", "ExtractFootnotes", True) Then
            CheckAnnoFoot.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            CheckAnnoFoot.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        If GetBoolFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", "ExtractStickynotes", True) Then
            CheckAnnoSticky.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            CheckAnnoSticky.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        If GetBoolFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", "ExtractTextnotes", True) Then
            CheckAnnoText.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            CheckAnnoText.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        ' Cleared after the extract choices and note types are filled, because those assignments
        ' raised the handlers that set these flags.
        extractWhatChanged = False
        annoExtractChanged = False
		
		' getHighlightName, getHighlightEnableInt, getHighlightIndent and getHighlightInsert take
		' 1 to 8, while the GetHL and SetHL helpers take 0 to 7 for the same colours in the same
		' order: yellow, green, cyan, magenta, peach, gray, red circle, blue circle.
		CheckYellow.Text = getHighlightName(1)
		CheckGreen.Text = getHighlightName(2)
		CheckCyan.Text = getHighlightName(3)
		CheckMagenta.Text = getHighlightName(4)
		CheckPeach.Text = getHighlightName(5)
		CheckGray.Text = getHighlightName(6)
		CheckRedCircle.Text = getHighlightName(7)
		CheckBlueCircle.Text = getHighlightName(8)
		
		' Setting these states raises the colour handlers, which run GenerateNewInserts and can
		' overwrite the insert boxes; the stored inserts are loaded again further down, after the
		' indents.
		CheckYellow.CheckState = getHighlightEnableInt(1)
		CheckGreen.CheckState = getHighlightEnableInt(2)
		CheckCyan.CheckState = getHighlightEnableInt(3)
		CheckMagenta.CheckState = getHighlightEnableInt(4)
		CheckPeach.CheckState = getHighlightEnableInt(5)
		CheckGray.CheckState = getHighlightEnableInt(6)
		CheckRedCircle.CheckState = getHighlightEnableInt(7)
		CheckBlueCircle.CheckState = getHighlightEnableInt(8)
		
		CheckBlanks.CheckState = gHilightBlankLinesEnable
		
		' Cleared after the colour and blank-line states, which set it through their handlers.
		highlightOptionsChanged = False
		
        ' The unit label beside every indent box depends on gRulerUnits, one message for 0 and
        ' another for any other value, matching the 0 versus non-zero test in ValidIndent and
        ' ColorIndentChange.
        If (gRulerUnits = 0) Then
            LabelYindent.Text = LocaleModule.GetMsg(4561)
            LabelGindent.Text = LocaleModule.GetMsg(4561)
            LabelCindent.Text = LocaleModule.GetMsg(4561)
            LabelMindent.Text = LocaleModule.GetMsg(4561)
            LabelPindent.Text = LocaleModule.GetMsg(4561)
            LabelGrayindent.Text = LocaleModule.GetMsg(4561)
            LabelRindent.Text = LocaleModule.GetMsg(4561)
            LabelBindent.Text = LocaleModule.GetMsg(4561)
        Else
            LabelYindent.Text = LocaleModule.GetMsg(4560)
            LabelGindent.Text = LocaleModule.GetMsg(4560)
            LabelCindent.Text = LocaleModule.GetMsg(4560)
            LabelMindent.Text = LocaleModule.GetMsg(4560)
            LabelPindent.Text = LocaleModule.GetMsg(4560)
            LabelGrayindent.Text = LocaleModule.GetMsg(4560)
            LabelRindent.Text = LocaleModule.GetMsg(4560)
            LabelBindent.Text = LocaleModule.GetMsg(4560)
        End If

        ' Stored indents are passed through viewerModule.DisplayGivenUnits for display;
        ' SaveSettings reads them back through ColorIndentChange. Each assignment raises an indent
        ' handler that reruns GenerateNewInserts.
        TextYellowIndent.Text = viewerModule.DisplayGivenUnits(getHighlightIndent(1), gRulerUnits)
        TextGreenIndent.Text = viewerModule.DisplayGivenUnits(getHighlightIndent(2), gRulerUnits)
        TextCyanIndent.Text = viewerModule.DisplayGivenUnits(getHighlightIndent(3), gRulerUnits)
        TextMagentaIndent.Text = viewerModule.DisplayGivenUnits(getHighlightIndent(4), gRulerUnits)
        TextPeachIndent.Text = viewerModule.DisplayGivenUnits(getHighlightIndent(5), gRulerUnits)
        TextGrayIndent.Text = viewerModule.DisplayGivenUnits(getHighlightIndent(6), gRulerUnits)
        TextRedIndent.Text = viewerModule.DisplayGivenUnits(getHighlightIndent(7), gRulerUnits)
        TextBlueIndent.Text = viewerModule.DisplayGivenUnits(getHighlightIndent(8), gRulerUnits)
		
		indentChanged = False
		
        ' These stored prefixes overwrite anything GenerateNewInserts wrote while the checks and
        ' indents above were filled.
        TextYellowInsert.Text = getHighlightInsert(1)
        TextGreenInsert.Text = getHighlightInsert(2)
        TextCyanInsert.Text = getHighlightInsert(3)
        TextMagentaInsert.Text = getHighlightInsert(4)
        TextPeachInsert.Text = getHighlightInsert(5)
        TextGrayInsert.Text = getHighlightInsert(6)
        TextRedInsert.Text = getHighlightInsert(7)
        TextBlueInsert.Text = getHighlightInsert(8)
		
		insertChanged = False
		
		' Default style when none is stored: Simple Text when all eight stored prefixes are empty,
		' otherwise Custom Text.
		If Len(TextYellowInsert.Text) = 0 AndAlso Len(TextGreenInsert.Text) = 0 AndAlso Len(TextCyanInsert.Text) = 0 AndAlso Len(TextMagentaInsert.Text) = 0 AndAlso Len(TextPeachInsert.Text) = 0 AndAlso Len(TextGrayInsert.Text) = 0 AndAlso Len(TextRedInsert.Text) = 0 AndAlso Len(TextBlueInsert.Text) = 0 Then
            'Template:4543 Simple Text
            Outstyle = LocaleModule.GetMsg(4543)
		Else
            'Template:4532 Custom Text
            Outstyle = LocaleModule.GetMsg(4532)
		End If
		
		Idx = 0
        ' A stored LastOutStyle, which SaveSettings writes as the selected item's text, takes
        ' precedence over the default above.
        Outstyle = GetFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", "LastOutStyle", Outstyle)

        ' Matches the style by text against the list items. lastOutlineStyle is set before the
        ' selection so any dudOutlineStyles_TextChanged call it raises sees no style switch; for
        ' Custom Text the loaded prefixes are first copied into arrStrInserts so they survive a
        ' later switch away and back. If no item matches, selection and lastOutlineStyle stay as
        ' they were.
        For Each Item In dudOutlineStyles.Items
            If Item = Outstyle Then
                lastOutlineStyle = Idx
                If (lastOutlineStyle = CUSTOMSTYLEIDX) Then SaveInserts()

                dudOutlineStyles.SelectedItem = Item
                dudOutlineStyles.SelectedIndex = Idx
                Exit For
            End If

            Idx = Idx + 1
        Next Item

        ' Enabling follows the final check states, including highlights forced on in
        ' highlight-only mode.
        enableHighlightOptions(checkDoHighlights.Checked)
        enableAnnotationsOptions(checkDoAnnotations.Checked)
    End Sub
	
	''' <summary>
	''' Highlight-only mode picks the print or extract highlight topic by helpFlavor; extract mode
	''' has one topic.
	''' </summary>
	Private Sub HelpButton_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles HelpButton_Renamed.Click
        If Me.highlightOptionsOnly Then
            If (helpFlavor = FLAVORPRINTHIGHLIGHTS) Then
                HelpTopic("dboxes/file_menu/db_print_highlighted_text")
            Else
                HelpTopic("dboxes/tools_menu/db_extract_highlighted_text")
            End If
        Else
            HelpTopic("dboxes/file_menu/db_extract")
        End If
	End Sub
	
	''' <summary>
	''' Without an active document (tag 0 or below) it returns silently; after a failed audit, which
	''' has shown its own message, it also returns. Either way the dialog stays open. Settings are
	''' saved before extracting, so they persist even if ExtractAnything fails.
	''' </summary>
	Private Sub OKButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OKButton.Click
        Dim Idx As Short

        Idx = ActiveDocumentTag()

        If Idx <= 0 Then
            Exit Sub
        End If

        If Not AuditRequest() Then
            Exit Sub
        End If

        Call SaveSettings()

        If Not highlightOptionsOnly Then
            ' destinationBox is left Nothing and page numbers are always requested; the other
            ' fields copy the dialog's checks.
            Dim args As New ExtractAnythingArgs()
            args.arrangeAnnotationsByPage = arrangeByPageCheckBox.Checked
            args.destinationBox = Nothing
            args.sourceTag = Idx
            args.extractNotes = checkDoAnnotations.Checked
            args.extractBookmarks = checkDoBookmarks.Checked
            args.extractHighlights = checkDoHighlights.Checked
            args.usePageNumbers = True
            args.extractBubbleNotes = CheckAnnoBubble.Checked
            args.extractFootNotes = CheckAnnoFoot.Checked
            args.extractStickyNotes = CheckAnnoSticky.Checked
            args.extractTextNotes = CheckAnnoText.Checked

            ' On failure an error box is shown, the source document is activated again and the
            ' dialog stays open; success falls through to Close.
            If (ExtractAnything(args)) Then
                Dim Doc As String
                Doc = Document(ActiveDocumentTag()).GetMyCaptionName()
                Doc = Doc & " "
            Else
                DALNELIOBox(LocaleModule.GetMsg(4556), "", MB_OK, MB_ICONERROR, False, Me.Handle.ToInt32()) 'Template:4556 Extract function has failed.
                Document(Idx).Activate()
                Exit Sub
            End If
        End If

        Me.Close()

    End Sub

    ''' <summary>
    ''' Checks the choices before anything is saved, auditing notes, then highlights, then
    ''' bookmarks; each failure shows its own error box and returns False. OptionsChosen counts
    ''' chosen groups, and bookmarks come last so the count already includes notes and highlights
    ''' when the empty-bookmark rule is applied.
    ''' </summary>
    Private Function AuditRequest() As Boolean
        Dim ValidRequest As Boolean
        Dim Doc As Short

        Dim TempIndent As Double
        Dim OptionsChosen As Short

        'Find active document
        Doc = ActiveDocumentTag()

        OptionsChosen = 0

        If checkDoAnnotations.Checked Then
            OptionsChosen = OptionsChosen + 1
            ' Notes need at least one of the four note types checked.
            ValidRequest = (CheckAnnoBubble.Checked OrElse CheckAnnoFoot.Checked OrElse CheckAnnoSticky.Checked) OrElse CheckAnnoText.Checked
            If (Not ValidRequest) Then
                DALNELIOBox(LocaleModule.GetMsg(4557), "", MB_OK, MB_ICONERROR, False, Me.Handle.ToInt32()) 'Template:4557 You must choose at least one type of notes to extract.
                AuditRequest = False
                Exit Function
            End If
        End If

        If checkDoHighlights.Checked Then
            OptionsChosen = OptionsChosen + 1
            ' Each box is compared with Unchecked, so an indeterminate box counts as chosen.
            If (CheckYellow.CheckState = System.Windows.Forms.CheckState.Unchecked And CheckGreen.CheckState = System.Windows.Forms.CheckState.Unchecked And CheckCyan.CheckState = System.Windows.Forms.CheckState.Unchecked And CheckMagenta.CheckState = System.Windows.Forms.CheckState.Unchecked And CheckPeach.CheckState = System.Windows.Forms.CheckState.Unchecked And CheckGray.CheckState = System.Windows.Forms.CheckState.Unchecked And CheckRedCircle.CheckState = System.Windows.Forms.CheckState.Unchecked And CheckBlueCircle.CheckState = System.Windows.Forms.CheckState.Unchecked) Then
                DALNELIOBox(LocaleModule.GetMsg(4558), "", MB_OK, MB_ICONERROR, False, Me.Handle.ToInt32()) 'Template:4558 Highlight output failure. You must choose at least one type of highlights to extract.
                AuditRequest = False
                Exit Function
            Else
                ' Indents are validated in order and the chain stops at the first bad box, after
                ' ValidIndent has shown the range message and selected that box's text. TempIndent
                ' is discarded here; SaveSettings converts the boxes again.
                If Not ColorIndentChange(TextYellowIndent, TempIndent) Then
                    AuditRequest = False
                    Exit Function
                ElseIf Not ColorIndentChange(TextGreenIndent, TempIndent) Then
                    AuditRequest = False
                    Exit Function
                ElseIf Not ColorIndentChange(TextCyanIndent, TempIndent) Then
                    AuditRequest = False
                    Exit Function
                ElseIf Not ColorIndentChange(TextMagentaIndent, TempIndent) Then
                    AuditRequest = False
                    Exit Function
                ElseIf Not ColorIndentChange(TextPeachIndent, TempIndent) Then
                    AuditRequest = False
                    Exit Function
                ElseIf Not ColorIndentChange(TextGrayIndent, TempIndent) Then
                    AuditRequest = False
                    Exit Function
                ElseIf Not ColorIndentChange(TextRedIndent, TempIndent) Then
                    AuditRequest = False
                    Exit Function
                ElseIf Not ColorIndentChange(TextBlueIndent, TempIndent) Then
                    AuditRequest = False
                    Exit Function
                End If
            End If
        End If

        If checkDoBookmarks.Checked Then
            OptionsChosen = OptionsChosen + 1

            ValidRequest = False
            If (Not Document(Doc).DALNELIOFile Is Nothing) Then
                ' Bookmarks alone need at least one bookmark in the document. With notes or
                ' highlights also chosen, OptionsChosen is above 1 and an empty bookmark list is
                ' accepted. A document with no DALNELIOFile is always rejected here.
                If (OptionsChosen > 1 OrElse Document(Doc).DALNELIOFile.Bookmarks.count > 0) Then ValidRequest = True
            End If

            If (Not ValidRequest) Then
                'Template:4521 There are no bookmarks for {0}.
                DALNELIOBox(InsertAtWildCard(LocaleModule.GetMsg(4521), Document(Doc).Text), "", MB_OK, MB_ICONERROR, False, Me.Handle.ToInt32())
                AuditRequest = False
                Exit Function
            End If
        End If

        ' Reached with all three extract boxes cleared; highlight-only mode always has highlights
        ' forced on, so this applies only to extract mode.
        If OptionsChosen = 0 Then
            DALNELIOBox(LocaleModule.GetMsg(4548), "", MB_OK, MB_ICONERROR, False, Me.Handle.ToInt32()) 'Template:4548 Extract function has failed. You must choose at least one option from Notes and Highlights.
            AuditRequest = False
        Else
            AuditRequest = True
        End If
    End Function
	
	''' <summary>
	''' Writes only the groups whose change flag is set. It runs after AuditRequest, so when
	''' highlights are chosen the indent boxes it reads have already passed ValidIndent.
	''' </summary>
	Private Sub SaveSettings()
        Dim lastExtract As String


        If (Me.arrangeAnnotationsByPageChanged) Then
            SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", "ArrangeAnnotationsByPage", arrangeByPageCheckBox.Checked)
        End If

        ' Rebuilds the stored choice from the localized names in the order notes, bookmarks,
        ' highlights, joined by "+"; bookmarks and highlights give lastBookmarks & "+" &
        ' lastHighlights. An empty result is not written, which frmExtract_Load would otherwise
        ' read back as no match.
        If (extractWhatChanged) Then
            lastExtract = ""

            If checkDoAnnotations.Checked Then
                lastExtract = lastExtract & lastNotes
            End If

            If checkDoBookmarks.Checked Then
                If lastExtract.Length > 0 Then lastExtract = lastExtract + "+"
                lastExtract = lastExtract & lastBookmarks
            End If

            If checkDoHighlights.Checked Then
                If lastExtract.Length > 0 Then lastExtract = lastExtract + "+"
                lastExtract = lastExtract & lastHighlights
            End If

            If (lastExtract.Length > 0) Then
                SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", "LastExtract", lastExtract)
            End If
        End If

        ' Note types are written only while notes are chosen, so edits made with notes off are not
        ' stored.
        If checkDoAnnotations.Checked Then
            If (annoExtractChanged) Then
                SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", "ExtractBubblenotes", CheckAnnoBubble.Checked)
                SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", "ExtractFootnotes", CheckAnnoFoot.Checked)
                SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", "ExtractStickynotes", CheckAnnoSticky.Checked)
                SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", "ExtractTextnotes", CheckAnnoText.Checked)
            End If
        End If

        ' Highlight preferences are written only while highlights are chosen, which is always the
        ' case in highlight-only mode.
        If checkDoHighlights.Checked Then
            Call initHighlightExtract()

            Dim tempIndent As Double

            ' ColorIndentChange converts each box to the stored value; its result is not checked
            ' because AuditRequest has already validated all eight boxes.
            If indentChanged Then
                ColorIndentChange(TextYellowIndent, tempIndent)
                setHighlightIndent(1, tempIndent)

                ColorIndentChange(TextGreenIndent, tempIndent)
                setHighlightIndent(2, tempIndent)

                ColorIndentChange(TextCyanIndent, tempIndent)
                setHighlightIndent(3, tempIndent)

                ColorIndentChange(TextMagentaIndent, tempIndent)
                setHighlightIndent(4, tempIndent)

                ColorIndentChange(TextPeachIndent, tempIndent)
                setHighlightIndent(5, tempIndent)

                ColorIndentChange(TextGrayIndent, tempIndent)
                setHighlightIndent(6, tempIndent)

                ColorIndentChange(TextRedIndent, tempIndent)
                setHighlightIndent(7, tempIndent)

                ColorIndentChange(TextBlueIndent, tempIndent)
                setHighlightIndent(8, tempIndent)
            End If

            ' The boxes hold typed custom prefixes or the ones GenerateNewInserts wrote; those
            ' writes also set insertChanged through the TextChanged handlers, so generated
            ' prefixes are saved too.
            If insertChanged Then
                setHighlightInsert(1, (TextYellowInsert.Text))
                setHighlightInsert(2, (TextGreenInsert.Text))
                setHighlightInsert(3, (TextCyanInsert.Text))
                setHighlightInsert(4, (TextMagentaInsert.Text))
                setHighlightInsert(5, (TextPeachInsert.Text))
                setHighlightInsert(6, (TextGrayInsert.Text))
                setHighlightInsert(7, (TextRedInsert.Text))
                setHighlightInsert(8, (TextBlueInsert.Text))
            End If

            ' LastOutStyle is saved under highlightOptionsChanged, which
            ' dudOutlineStyles_TextChanged also sets; frmExtract_Load matches the saved text back
            ' to a list item.
            If highlightOptionsChanged Then
                setHighlightEnableInt(1, CShort(CheckYellow.CheckState))
                setHighlightEnableInt(2, CShort(CheckGreen.CheckState))
                setHighlightEnableInt(3, CShort(CheckCyan.CheckState))
                setHighlightEnableInt(4, CShort(CheckMagenta.CheckState))
                setHighlightEnableInt(5, CShort(CheckPeach.CheckState))
                setHighlightEnableInt(6, CShort(CheckGray.CheckState))
                setHighlightEnableInt(7, CShort(CheckRedCircle.CheckState))
                setHighlightEnableInt(8, CShort(CheckBlueCircle.CheckState))

                gHilightBlankLinesEnable = CheckBlanks.CheckState

                SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", "HighlightLineBreaksEnable", gHilightBlankLinesEnable)
                SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", "LastOutStyle", dudOutlineStyles.SelectedItem)

            End If
        End If
    End Sub
	
	''' <summary>
	''' Also enables or disables the note-type boxes to match the notes choice.
	''' </summary>
	Private Sub checkDoAnnotations_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles checkDoAnnotations.CheckStateChanged
        If (IsInitializing) Then
            Return
        End If

        enableAnnotationsOptions(checkDoAnnotations.Checked)
        extractWhatChanged = True
    End Sub

    Private Sub checkDoBookmarks_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles checkDoBookmarks.CheckStateChanged
        If (IsInitializing) Then
            Return
        End If

        extractWhatChanged = True
    End Sub

    ''' <summary>
    ''' Also enables or disables every highlight-option control to match the highlights choice.
    ''' </summary>
    Private Sub checkDoHighlights_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles checkDoHighlights.CheckStateChanged
        If (IsInitializing) Then
            Return
        End If

        enableHighlightOptions(checkDoHighlights.Checked)
        extractWhatChanged = True
    End Sub

    ''' <summary>
    ''' Converts a box's text to the stored indent. With gRulerUnits 0 the number is used as typed;
    ''' otherwise it is divided by 2.54, so 5 becomes about 1.97. Under Option Strict Off, "0" +
    ''' CDbl(...) is a numeric addition of zero, not a concatenation.
    ''' </summary>
    Private Function ColorIndentChange(ByVal Control As System.Windows.Forms.TextBox, ByRef tempIndent As Double) As Boolean
        Dim ValidIndent As Boolean

        ValidIndent = False

        ' On text out of range ValidIndent shows a message and focuses the box, except while
        ' GenerateNewInserts reads the indents; the caller gets False and tempIndent is left as it
        ' was.
        If Me.ValidIndent(Control) Then
            If (0 = gRulerUnits) Then
                tempIndent = "0" + CDbl(Control.Text)
            Else
                tempIndent = ("0" + CDbl(Control.Text)) / 2.54
            End If
            ValidIndent = True
        End If

        ColorIndentChange = ValidIndent
    End Function
	
	''' <summary>
	''' Accepts text that, with "0" put in front, is numeric and lies from 0 to MaxIndent (20 when
	''' gRulerUnits is 0, else 50). The prefix lets a leading point parse: ".5" becomes "0.5" and
	''' passes, while "-1" becomes "0-1", which is not numeric. An empty box is rejected outright,
	''' and "25" fails with units 0 but passes otherwise.
	''' </summary>
	Private Function ValidIndent(ByVal TextControl As System.Windows.Forms.TextBox) As Boolean
        On Error GoTo L1

        Dim rVal As Double
        Dim MaxIndent As Double

        If gRulerUnits = 0 Then
            MaxIndent = 20
        Else
            MaxIndent = 50
        End If

        With TextControl
            If .Text = "" Then GoTo L10

            If Not IsNumeric("0" + .Text) Then GoTo L10

            rVal = CDbl("0" + .Text)
            If rVal < 0 Then GoTo L10
            If rVal > MaxIndent Then GoTo L10

            ValidIndent = True
            Exit Function


L10:
            If Not quietIndentCheck Then
                ' The message gives the range 0 to MaxIndent; the whole text is then selected so
                ' it can be retyped.
                DALNELIOBox(String.Format(LocaleModule.GetMsg(10190), CShort(0), MaxIndent), "", MB_OK, MB_ICONERROR, False, Me.Handle.ToInt32()) 'Template:10190 Value must be from {0} to {1}.
                With TextControl
                    .Focus()
                    .SelectionStart = 0
                    .SelectionLength = Len(.Text)
                End With
            End If
            ValidIndent = False
            Exit Function

        End With

' Reached only through On Error; after Assert, Resume Next continues with the statement after the
' one that failed.
L1:
        Call Assert(False, "ValidIndent")
        Resume Next


    End Function

	''' <summary>
	''' Each indent handler marks indents changed and reruns GenerateNewInserts, because the ranked
	''' outline styles order the colours by indent.
	''' </summary>
	Private Sub TextBlueIndent_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextBlueIndent.TextChanged
		
		If (IsInitializing) Then
            Return
        End If

		indentChanged = True
		GenerateNewInserts()
		
	End Sub
	
	''' <summary>
	''' Insert handlers only mark inserts changed. GenerateNewInserts also writes these boxes, so
	''' its generated prefixes set insertChanged as well.
	''' </summary>
	Private Sub TextBlueInsert_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextBlueInsert.TextChanged
		
		If (IsInitializing) Then
            Return
        End If

		insertChanged = True
		
	End Sub
	
	Private Sub TextCyanIndent_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextCyanIndent.TextChanged
		
		If (IsInitializing) Then
            Return
        End If

		indentChanged = True
		GenerateNewInserts()
		
	End Sub
	
	Private Sub TextGrayIndent_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextGrayIndent.TextChanged
		
		If (IsInitializing) Then
            Return
        End If

		indentChanged = True
		GenerateNewInserts()
		
	End Sub
	
	Private Sub TextGrayInsert_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextGrayInsert.TextChanged
		
		If (IsInitializing) Then
            Return
        End If

		insertChanged = True
		
	End Sub
	
	Private Sub TextGreenIndent_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextGreenIndent.TextChanged
		
		If (IsInitializing) Then
            Return
        End If

		indentChanged = True
		GenerateNewInserts()
		
	End Sub
	
	Private Sub TextMagentaIndent_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextMagentaIndent.TextChanged
		
		If (IsInitializing) Then
            Return
        End If

		indentChanged = True
		GenerateNewInserts()
		
	End Sub
	
	Private Sub TextPeachIndent_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextPeachIndent.TextChanged
		
		If (IsInitializing) Then
            Return
        End If

		indentChanged = True
		GenerateNewInserts()
		
	End Sub
	
	Private Sub TextPeachInsert_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextPeachInsert.TextChanged
		
		If (IsInitializing) Then
            Return
        End If

		insertChanged = True
		
	End Sub
	
	Private Sub TextRedIndent_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextRedIndent.TextChanged
		
		If (IsInitializing) Then
            Return
        End If

		indentChanged = True
		GenerateNewInserts()
		
	End Sub
	
	Private Sub TextRedInsert_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextRedInsert.TextChanged
		
		If (IsInitializing) Then
            Return
        End If

		insertChanged = True
		
	End Sub

    Private Sub TextYellowIndent_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextYellowIndent.TextChanged

        If (IsInitializing) Then
            Return
        End If

        indentChanged = True
        GenerateNewInserts()

    End Sub
	
	Private Sub TextCyanInsert_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextCyanInsert.TextChanged
		If (IsInitializing) Then	
            Return
        End If

		insertChanged = True
		
	End Sub
	
	Private Sub TextGreenInsert_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextGreenInsert.TextChanged
		If (IsInitializing) Then
            Return
        End If

		insertChanged = True
		
	End Sub
	
	Private Sub TextMagentaInsert_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextMagentaInsert.TextChanged
		If (IsInitializing) Then
            Return
        End If

		insertChanged = True
		
	End Sub
	
	Private Sub TextYellowInsert_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextYellowInsert.TextChanged
		If (IsInitializing) Then
            Return
        End If
		insertChanged = True		
	End Sub
	
	''' <summary>
	''' Copies the eight insert boxes into arrStrInserts; called when the selection leaves Custom
	''' Text and when frmExtract_Load selects it, so the custom prefixes outlive a generated style.
	''' </summary>
	Private Sub SaveInserts()
		
		Dim idx As Short
        For idx = 0 To FLAVORMAX
            arrStrInserts(idx) = GetHLInsert(idx)
        Next idx
		
	End Sub
	
	''' <summary>
	''' Writes arrStrInserts back into the insert boxes when Custom Text is selected again; each
	''' write raises an insert handler and so sets insertChanged.
	''' </summary>
	Private Sub ReloadSavedInserts()
		
		Dim idx As Short
        For idx = 0 To FLAVORMAX
            SetHLInsert(idx, arrStrInserts(idx))
        Next idx
		
	End Sub
	
	''' <summary>
	''' Rebuilds the prefixes for the selected outline style. It keeps or restores the custom
	''' prefixes when the selection moves off or onto Custom Text and makes the insert boxes
	''' editable only for Custom Text. Then styles 0, 1, 2 and 5 give every slot the same text,
	''' Custom Text is left alone, and styles 3 and 4 rank the enabled colours by indent and give
	''' each level its own prefix.
	''' </summary>
	Private Sub GenerateNewInserts()
		
		Dim TempIndent(FLAVORMAX) As Double
		Dim i As Short
		Dim ruleCount As Short
        Dim bestRule As Short
		Dim minIndex As Double
		Dim lastIndex As Double
		Dim strInsert(FLAVORMAX) As String
		
        ' lastOutlineStyle still holds the previous index here, because
        ' dudOutlineStyles_TextChanged updates it only after this call.
        If (dudOutlineStyles.SelectedIndex <> lastOutlineStyle) Then
            If (dudOutlineStyles.SelectedIndex = CUSTOMSTYLEIDX) Then
                Call ReloadSavedInserts()
            ElseIf (lastOutlineStyle = CUSTOMSTYLEIDX) Then
                Call SaveInserts()
            End If
        End If

        If (dudOutlineStyles.SelectedIndex = CUSTOMSTYLEIDX) Then
            Call WriteEnableAllInserts(True)
        Else
            Call WriteEnableAllInserts(False)
        End If
		
		' Index 2 writes the Chr(183) character and a space into every slot; index 5, the Simple
		' Text entry, clears every slot.
		If dudOutlineStyles.SelectedIndex = 2 Then
            For i = 0 To FLAVORMAX
				Call SetHLInsert(i, Chr(183) + " ")
			Next i
		ElseIf dudOutlineStyles.SelectedIndex = 5 Then
            For i = 0 To FLAVORMAX
                Call SetHLInsert(i, "")
			Next i
		ElseIf dudOutlineStyles.SelectedIndex = CUSTOMSTYLEIDX Then
			' Custom Text keeps whatever the boxes hold, restored above when it has just been
			' selected.
			Exit Sub
		ElseIf dudOutlineStyles.SelectedIndex = 0 Then 
			' extract with numbers
            For i = 0 To FLAVORMAX
                Call SetHLInsert(i, "%1. ")
			Next i

		ElseIf dudOutlineStyles.SelectedIndex = 1 Then 
			' extract with numbers
            For i = 0 To FLAVORMAX
                Call SetHLInsert(i, "%U%1. ")
			Next i
		Else
			' test enable and store enabled indents in TempIndent
            For i = 0 To FLAVORMAX
                If GetHLEnabled(i) Then
                    ' An enabled colour whose indent fails validation gets -1 from GetHLIndent, so
                    ' it is left out of the ranking and keeps its current prefix; the range message
                    ' is left to AuditRequest when OK is pressed.
                    quietIndentCheck = True
                    TempIndent(i) = GetHLIndent(i)
                    quietIndentCheck = False
                Else
                    ' Disabled colours drop out of the ranking and get an empty prefix.
                    TempIndent(i) = -1
                    Call SetHLInsert(i, "")
                End If
			Next i
			' now sort
			' Loop through all of the indents, selection the minimum
			' Set minIndex = largest possible (using -1 as invalid)
			' Loop through all of the indents, setting which is the next largest indent
			' if indents are the same.
			lastIndex = -1
			' ruleCount is the outline level and starts below 0 so the first indent found becomes
			' level 0. Each pass picks the smallest remaining indent, with ties going to the lower
			' slot, removes it, and raises the level only when the indent differs from the
			' previous one, so equal indents share a level. With style 3, yellow at 0 and green
			' and cyan at 0.5, yellow gets "%I. " and green and cyan both get "%A. ".
			ruleCount = - 1
			Do 
				' Reset minimum indent
				bestRule = - 1
				' 10000 is above any indent ValidIndent allows, so every remaining enabled slot
				' can win the pass.
				minIndex = 10000
				For i = 0 To FLAVORMAX
                    ' Save the smallest indent (that is enabled)
					If (TempIndent(i) <> -1) AndAlso TempIndent(i) < minIndex Then
						minIndex = TempIndent(i)
						bestRule = i
					End If
				Next i
                ' The loop ends once every enabled slot has been ranked; with no enabled colour it
                ' ends on the first pass.
                If bestRule = - 1 Then Exit Sub
                ' If we've reached here, we have the next smallest indent,
                ' save off rule number and increment the lower indent
                TempIndent(bestRule) = -1
                If minIndex <> lastIndex Then
                    lastIndex = minIndex
                    ruleCount = ruleCount + 1
                End If
                ' Levels run at most from 0 to 7, since each pass removes one slot and raises the
                ' level at most once, so the eight cases below cover every level.
                Select Case dudOutlineStyles.SelectedIndex
                    Case 1
                        'Just leave as the default
                    Case 3 'Roman, Caps, Digit, Lowercase, (digit), (lowercase), lowercase roman, (digit)
                        Select Case ruleCount
                            Case 0
                                SetHLInsert(bestRule, "%I. ")
                            Case 1
                                SetHLInsert(bestRule, "%A. ")
                            Case 2
                                SetHLInsert(bestRule, "%1. ")
                            Case 3
                                SetHLInsert(bestRule, "%a. ")
                            Case 4
                                SetHLInsert(bestRule, "(%1). ")
                            Case 5
                                SetHLInsert(bestRule, "(%a). ")
                            Case 6
                                SetHLInsert(bestRule, "%i). ")
                            Case 7
                                SetHLInsert(bestRule, "(%1). ")
                        End Select
                    Case 4 'Caps, Digit, lowercase, (digit), (lowercase), lowercase roman, (digit) , (lowercase)
                        Select Case ruleCount
                            Case 0
                                SetHLInsert(bestRule, "%A. ")
                            Case 1
                                SetHLInsert(bestRule, "%1. ")
                            Case 2
                                SetHLInsert(bestRule, "%a. ")
                            Case 3
                                SetHLInsert(bestRule, "(%1). ")
                            Case 4
                                SetHLInsert(bestRule, "(%a). ")
                            Case 5
                                SetHLInsert(bestRule, "%i). ")
                            Case 6
                                SetHLInsert(bestRule, "(%1). ")
                            Case 7
                                SetHLInsert(bestRule, "(%a). ")
                        End Select
                End Select
			Loop 
		End If
		
	End Sub
	
	''' <summary>
	''' Maps slot 0 to 7 to its colour box; any other index returns False.
	''' </summary>
	Private Function GetHLEnabled(ByVal idx As Short) As Boolean
		Select Case idx
			Case 0
				GetHLEnabled = CheckYellow.Checked
			Case 1
				GetHLEnabled = CheckGreen.Checked
			Case 2
				GetHLEnabled = CheckCyan.Checked
			Case 3
				GetHLEnabled = CheckMagenta.Checked
			Case 4
				GetHLEnabled = CheckPeach.Checked
			Case 5
				GetHLEnabled = CheckGray.Checked
			Case 6
				GetHLEnabled = CheckRedCircle.Checked
			Case 7
				GetHLEnabled = CheckBlueCircle.Checked
			Case Else
		End Select
	End Function
	
	''' <summary>
	''' Returns a slot's converted indent, or -1 when its box fails validation or the index is out
	''' of range; -1 is the marker the ranking loop in GenerateNewInserts skips.
	''' </summary>
	Private Function GetHLIndent(ByVal idx As Short) As Double
		Dim textIndent As Double
		Dim success As Boolean
		Select Case idx
			Case 0
				success = ColorIndentChange(TextYellowIndent, textIndent)
			Case 1
				success = ColorIndentChange(TextGreenIndent, textIndent)
			Case 2
				success = ColorIndentChange(TextCyanIndent, textIndent)
			Case 3
				success = ColorIndentChange(TextMagentaIndent, textIndent)
			Case 4
				success = ColorIndentChange(TextPeachIndent, textIndent)
			Case 5
				success = ColorIndentChange(TextGrayIndent, textIndent)
			Case 6
				success = ColorIndentChange(TextRedIndent, textIndent)
			Case 7
				success = ColorIndentChange(TextBlueIndent, textIndent)
			Case Else
		End Select
		If Not success Then
			textIndent = -1
		End If
		GetHLIndent = textIndent
	End Function
	
	''' <summary>
	''' Writes a prefix into a slot's insert box, raising that box's TextChanged handler;
	''' out-of-range indexes are ignored.
	''' </summary>
	Private Sub SetHLInsert(ByVal idx As Short, ByVal strIns As String)
		Select Case idx
			Case 0
				TextYellowInsert.Text = strIns
			Case 1
				TextGreenInsert.Text = strIns
			Case 2
				TextCyanInsert.Text = strIns
			Case 3
				TextMagentaInsert.Text = strIns
			Case 4
				TextPeachInsert.Text = strIns
			Case 5
				TextGrayInsert.Text = strIns
			Case 6
				TextRedInsert.Text = strIns
			Case 7
				TextBlueInsert.Text = strIns
			Case Else
		End Select
	End Sub
	
	''' <summary>
	''' Reads a slot's insert box; out-of-range indexes give an empty string.
	''' </summary>
	Private Function GetHLInsert(ByVal idx As Short) As String
		Select Case idx
			Case 0
				GetHLInsert = TextYellowInsert.Text
			Case 1
				GetHLInsert = TextGreenInsert.Text
			Case 2
				GetHLInsert = TextCyanInsert.Text
			Case 3
				GetHLInsert = TextMagentaInsert.Text
			Case 4
				GetHLInsert = TextPeachInsert.Text
			Case 5
				GetHLInsert = TextGrayInsert.Text
			Case 6
				GetHLInsert = TextRedInsert.Text
			Case 7
				GetHLInsert = TextBlueInsert.Text
			Case Else
				GetHLInsert = ""
		End Select
	End Function
	
	''' <summary>
	''' Takes whether the boxes should be editable and inverts it into ReadOnly, so True leaves all
	''' eight editable.
	''' </summary>
	Private Sub WriteEnableAllInserts(ByVal boolWritable As Boolean)
		boolWritable = Not boolWritable
        TextYellowInsert.ReadOnly = boolWritable
        TextGreenInsert.ReadOnly = boolWritable
        TextCyanInsert.ReadOnly = boolWritable
        TextMagentaInsert.ReadOnly = boolWritable
        TextPeachInsert.ReadOnly = boolWritable
        TextGrayInsert.ReadOnly = boolWritable
        TextRedInsert.ReadOnly = boolWritable
        TextBlueInsert.ReadOnly = boolWritable
    End Sub

    ''' <summary>
    ''' Runs GenerateNewInserts before updating lastOutlineStyle, because GenerateNewInserts
    ''' compares the two to notice a switch onto or off Custom Text. It then marks highlight options
    ''' changed so SaveSettings stores the new style.
    ''' </summary>
    Private Sub dudOutlineStyles_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dudOutlineStyles.TextChanged
        GenerateNewInserts()

        highlightOptionsChanged = True
        lastOutlineStyle = dudOutlineStyles.SelectedIndex
    End Sub
End Class
