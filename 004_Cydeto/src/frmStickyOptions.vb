' Edits the default appearance of sticky notes and text notes: colors, font, size, bold, italic,
' reading order and initial width. It applies those choices to the open editable documents and to
' the Imaging settings. Load fills every list, selects the stored values and draws two sample
' boxes, all while bInitializing is True, so the change handlers neither mark the form as changed
' nor speak. After that, value changes go through SomethingChanged, which enables Apply and
' redraws the samples, and focus handlers speak a message through SpeakButton. OK and Apply both
' call SaveChanges, and OK closes only when it returns True. Most routines report an error with
' Assert and then Resume Next, so a failing statement is skipped and the routine carries on.
Option Compare Text
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Imports System.Drawing.Text


Partial Friend Class frmStickyOptions
	Inherits System.Windows.Forms.Form


	''' <summary>
	''' True from the start of Load until its end. Each change and focus handler tests it, directly
	''' or through SomethingChanged, so that filling and preselecting controls from code is not
	''' taken as a user edit or spoken aloud.
	''' </summary>
	Private bInitializing As Boolean

	Private nDocTag As Short
	Private bDocEditable As Boolean

	''' <summary>
	''' Set True by SomethingChanged, and cleared at the end of Load and after a successful Apply.
	''' </summary>
	Private bNonDefaultPropsChanged As Boolean

	''' <summary>
	''' Radio pairs for the initial width, filled in Load from the designer controls so
	''' GetObjectIndex can turn an event sender into 0 or 1. Index 1 enables the width text box, and
	''' a positive stored width selects it.
	''' </summary>
	Private arrOptInitStickyWid(1) As System.Windows.Forms.RadioButton
	Private arrOptInitTextWid(1) As System.Windows.Forms.RadioButton

	''' <summary>
	''' The sample fonts last built by UpdateSampleDisplays, disposed when replaced.
	''' </summary>
	Private fntStickySample As System.Drawing.Font
	Private fntTextSample As System.Drawing.Font


	''' <summary>
	''' Change handlers call SomethingChanged before speaking, so the sample is already redrawn when
	''' the message is heard.
	''' </summary>
	Private Sub chkStickyFontBold_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkStickyFontBold.CheckStateChanged
		On Error GoTo ErrHandler
		If bInitializing Then Exit Sub
		SomethingChanged()
		Dim strToSpeak As String
		' With Option Strict Off the CheckState converts to Boolean: Unchecked (0) is False, while
		' Checked (1) and Indeterminate (2) are both True.
		If (chkStickyFontBold.CheckState) Then
			strToSpeak = GetMsg(8258) 'BEGINMSG.TXT
		Else
			strToSpeak = GetMsg(8260) 'BEGINMSG.TXT
		End If
		Call SpeakButton(strToSpeak)
		Exit Sub
ErrHandler:
		Assert(False, "frmStickyOptions::chkStickyFontBold_Click()")
		Resume Next
	End Sub

	''' <summary>
	''' The focus handler speaks a message that depends on the current state and is separate from
	''' the one spoken on change. It stays silent during Load.
	''' </summary>
	Private Sub chkStickyFontBold_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkStickyFontBold.Enter
		On Error GoTo ErrHandler
		If bInitializing Then Exit Sub
		Dim strToSpeak As String
		If (chkStickyFontBold.CheckState) Then
			strToSpeak = GetMsg(8263) 'BEGINMSG.TXT
		Else
			strToSpeak = GetMsg(8265) 'BEGINMSG.TXT
		End If
		Call SpeakButton(strToSpeak)
		Exit Sub
ErrHandler:
		Assert(False, "frmStickyOptions::chkStickyFontBold_GotFocus()")
		Resume Next
	End Sub

	Private Sub chkStickyFontItalic_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkStickyFontItalic.CheckStateChanged
		On Error GoTo ErrHandler
		If bInitializing Then Exit Sub
		SomethingChanged()
		Dim strToSpeak As String
		If (chkStickyFontItalic.CheckState) Then
			strToSpeak = GetMsg(8259) 'BEGINMSG.TXT
		Else
			strToSpeak = GetMsg(8261) 'BEGINMSG.TXT
		End If
		Call SpeakButton(strToSpeak)
		Exit Sub
ErrHandler:
		Assert(False, "frmStickyOptions::chkStickyFontItalic_Click()")
		Resume Next
	End Sub

	Private Sub chkStickyFontItalic_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkStickyFontItalic.Enter
		On Error GoTo ErrHandler
		If bInitializing Then Exit Sub
		Dim strToSpeak As String
		If (chkStickyFontItalic.CheckState) Then
			strToSpeak = GetMsg(8264) 'BEGINMSG.TXT
		Else
			strToSpeak = GetMsg(8266) 'BEGINMSG.TXT
		End If
		Call SpeakButton(strToSpeak)
		Exit Sub
ErrHandler:
		Assert(False, "frmStickyOptions::chkStickyFontItalic_GotFocus()")
		Resume Next
	End Sub

	''' <summary>
	''' The text-note check boxes follow the same pattern as the sticky ones, using their own
	''' message numbers.
	''' </summary>
	Private Sub chkTextFontBold_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkTextFontBold.CheckStateChanged
		On Error GoTo ErrHandler
		If bInitializing Then Exit Sub
		SomethingChanged()
		Dim strToSpeak As String
		If (chkTextFontBold.CheckState) Then
			strToSpeak = GetMsg(8280) 'BEGINMSG.TXT
		Else
			strToSpeak = GetMsg(8282) 'BEGINMSG.TXT
		End If
		Call SpeakButton(strToSpeak)
		Exit Sub
ErrHandler:
		Assert(False, "frmStickyOptions::chkTextFontBold_Click()")
		Resume Next
	End Sub

	Private Sub chkTextFontBold_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkTextFontBold.Enter
		On Error GoTo ErrHandler
		If bInitializing Then Exit Sub
		Dim strToSpeak As String
		If (chkTextFontBold.CheckState) Then
			strToSpeak = GetMsg(8285) 'BEGINMSG.TXT
		Else
			strToSpeak = GetMsg(8287) 'BEGINMSG.TXT
		End If
		Call SpeakButton(strToSpeak)
		Exit Sub
ErrHandler:
		Assert(False, "frmStickyOptions::chkTextFontBold_GotFocus()")
		Resume Next
	End Sub

	Private Sub chkTextFontItalic_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkTextFontItalic.CheckStateChanged
		On Error GoTo ErrHandler
		If bInitializing Then Exit Sub
		SomethingChanged()
		Dim strToSpeak As String
		If (chkTextFontItalic.CheckState) Then
			strToSpeak = GetMsg(8281) 'BEGINMSG.TXT
		Else
			strToSpeak = GetMsg(8283) 'BEGINMSG.TXT
		End If
		Call SpeakButton(strToSpeak)
		Exit Sub
ErrHandler:
		Assert(False, "frmStickyOptions::chkTextFontItalic_Click()")
		Resume Next
	End Sub

	Private Sub chkTextFontItalic_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkTextFontItalic.Enter
		On Error GoTo ErrHandler
		If bInitializing Then Exit Sub
		Dim strToSpeak As String
		If (chkTextFontItalic.CheckState) Then
			strToSpeak = GetMsg(8286) 'BEGINMSG.TXT
		Else
			strToSpeak = GetMsg(8288) 'BEGINMSG.TXT
		End If
		Call SpeakButton(strToSpeak)
		Exit Sub
ErrHandler:
		Assert(False, "frmStickyOptions::chkTextFontItalic_GotFocus()")
		Resume Next
	End Sub

	''' <summary>
	''' Apply speaks before saving, so the message is heard even when SaveChanges stops at the
	''' same-color prompt. The flag is cleared only after a successful save, and the form stays
	''' open.
	''' </summary>
	Private Sub cmdApply_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdApply.Click
		On Error GoTo ErrHandler
		SpeakButton(GetMsg(8251)) 'BEGINMSG.TXT
		If Not SaveChanges Then Exit Sub
		bNonDefaultPropsChanged = False
		Exit Sub
ErrHandler:
		Assert(False, "frmStickyOptions::cmdApply_Click()")
		Resume Next
	End Sub

	Private Sub cmdApply_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdApply.Enter
		On Error GoTo ErrHandler
		If bInitializing Then Exit Sub
		SpeakButton(GetMsg(8248)) 'BEGINMSG.TXT
		Exit Sub
ErrHandler:
		Assert(False, "frmStickyOptions::cmdApply_GotFocus()")
		Resume Next
	End Sub

	''' <summary>
	''' Closes without calling SaveChanges. Anything already saved through Apply stays in effect.
	''' </summary>
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		On Error GoTo ErrHandler
		Me.Close()
		Exit Sub
ErrHandler:
		Assert(False, "frmStickyOptions::cmdCancel_Click()")
		Resume Next
	End Sub

	Private Sub cmdCancel_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Enter
		On Error GoTo ErrHandler
		If bInitializing Then Exit Sub
		SpeakButton(GetMsg(8239)) 'BEGINMSG.TXT
		Exit Sub
ErrHandler:
		Assert(False, "frmStickyOptions::cmdCancel_GotFocus()")
		Resume Next
	End Sub

	Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
		On Error GoTo ErrHandler
		HelpTopic("dboxes/tools_menu/db_note_options")
		Exit Sub
ErrHandler:
		Assert(False, "frmStickyOptions::cmdHelp_Click()")
		Resume Next
	End Sub

	''' <summary>
	''' Closes only when SaveChanges returns True, so answering No to the same-color prompt keeps
	''' the dialog open for correction.
	''' </summary>
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		On Error GoTo ErrHandler
		If Not SaveChanges Then Exit Sub
		Me.Close()
		Exit Sub
ErrHandler:
		Assert(False, "frmStickyOptions::cmdOK_Click()")
		Resume Next
	End Sub

	Private Sub cmdOK_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Enter
		On Error GoTo ErrHandler
		If bInitializing Then Exit Sub
		SpeakButton(GetMsg(8249)) 'BEGINMSG.TXT
		Exit Sub
ErrHandler:
		Assert(False, "frmStickyOptions::cmdOK_GotFocus()")
		Resume Next
	End Sub

	''' <summary>
	''' Each combo change handler marks the form changed, redraws the samples, and speaks a message
	''' with the newly selected item's text appended.
	''' </summary>
	Private Sub comboStickyBackColor_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboStickyBackColor.SelectedIndexChanged
		On Error GoTo ErrHandler
		If bInitializing Then Exit Sub
		SomethingChanged()
		SpeakButton(GetMsg(8255) & comboStickyBackColor.Text) 'BEGINMSG.TXT
		Exit Sub
ErrHandler:
		Assert(False, "frmStickyOptions::comboStickyBackColor_Click()")
		Resume Next
	End Sub

	Private Sub comboStickyBackColor_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboStickyBackColor.Enter
		On Error GoTo ErrHandler
		If bInitializing Then Exit Sub
		SpeakButton(GetMsg(8256) & comboStickyBackColor.Text) 'BEGINMSG.TXT
		Exit Sub
ErrHandler:
		Assert(False, "frmStickyOptions::comboStickyBackColor_GotFocus()")
		Resume Next
	End Sub

	Private Sub comboStickyFont_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboStickyFont.SelectedIndexChanged
		On Error GoTo ErrHandler
		If bInitializing Then Exit Sub
		SomethingChanged()
		SpeakButton(GetMsg(8257) & comboStickyFont.Text) 'BEGINMSG.TXT
		Exit Sub
ErrHandler:
		Assert(False, "frmStickyOptions::comboStickyFont_Click()")
		Resume Next
	End Sub

	Private Sub comboStickyFont_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboStickyFont.Enter
		On Error GoTo ErrHandler
		If bInitializing Then Exit Sub
		SpeakButton(GetMsg(8262) & comboStickyFont.Text) 'BEGINMSG.TXT
		Exit Sub
ErrHandler:
		Assert(False, "frmStickyOptions::comboStickyFont_GotFocus()")
		Resume Next
	End Sub

	Private Sub comboStickyFontSize_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboStickyFontSize.SelectedIndexChanged
		On Error GoTo ErrHandler
		If bInitializing Then Exit Sub
		SomethingChanged()
		SpeakButton(GetMsg(8267) & comboStickyFontSize.Text) 'BEGINMSG.TXT
		Exit Sub
ErrHandler:
		Assert(False, "frmStickyOptions::comboStickyFontSize_Click()")
		Resume Next
	End Sub

	Private Sub comboStickyFontSize_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboStickyFontSize.Enter
		On Error GoTo ErrHandler
		If bInitializing Then Exit Sub
		SpeakButton(GetMsg(8268) & comboStickyFontSize.Text) 'BEGINMSG.TXT
		Exit Sub
ErrHandler:
		Assert(False, "frmStickyOptions::comboStickyFontSize_GotFocus()")
		Resume Next
	End Sub

	Private Sub comboStickyForeColor_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboStickyForeColor.SelectedIndexChanged
		On Error GoTo ErrHandler
		If bInitializing Then Exit Sub
		SomethingChanged()
		SpeakButton(GetMsg(8274) & comboStickyForeColor.Text) 'BEGINMSG.TXT
		Exit Sub
ErrHandler:
		Assert(False, "frmStickyOptions::comboStickyForeColor_Click()")
		Resume Next
	End Sub

	Private Sub comboStickyForeColor_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboStickyForeColor.Enter
		On Error GoTo ErrHandler
		If bInitializing Then Exit Sub
		SpeakButton(GetMsg(8275) & comboStickyForeColor.Text) 'BEGINMSG.TXT
		Exit Sub
ErrHandler:
		Assert(False, "frmStickyOptions::comboStickyForeColor_GotFocus()")
		Resume Next
	End Sub

	Private Sub comboStickyReadingOrder_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboStickyReadingOrder.SelectedIndexChanged
		On Error GoTo ErrHandler
		If bInitializing Then Exit Sub
		SomethingChanged()
		SpeakButton(GetMsg(8271) & comboStickyReadingOrder.Text) 'BEGINMSG.TXT
		Exit Sub
ErrHandler:
		Assert(False, "frmStickyOptions::comboStickyReadingOrder_Click()")
		Resume Next
	End Sub

	Private Sub comboStickyReadingOrder_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboStickyReadingOrder.Enter
		On Error GoTo ErrHandler
		If bInitializing Then Exit Sub
		SpeakButton(GetMsg(8272) & comboStickyReadingOrder.Text) 'BEGINMSG.TXT
		Exit Sub
ErrHandler:
		Assert(False, "frmStickyOptions::comboStickyReadingOrder_GotFocus()")
		Resume Next
	End Sub

	Private Sub comboTextReadingOrder_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboTextReadingOrder.SelectedIndexChanged
		On Error GoTo ErrHandler
		If bInitializing Then Exit Sub
		SomethingChanged()
		SpeakButton(GetMsg(8293) & comboTextReadingOrder.Text) 'BEGINMSG.TXT
		Exit Sub
ErrHandler:
		Assert(False, "frmStickyOptions::comboTextReadingOrder_Click()")
		Resume Next
	End Sub

	Private Sub comboTextReadingOrder_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboTextReadingOrder.Enter
		On Error GoTo ErrHandler
		If bInitializing Then Exit Sub
		SpeakButton(GetMsg(8294) & comboTextReadingOrder.Text) 'BEGINMSG.TXT
		Exit Sub
ErrHandler:
		Assert(False, "frmStickyOptions::comboTextReadingOrder_GotFocus()")
		Resume Next
	End Sub

	Private Sub comboTextFont_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboTextFont.SelectedIndexChanged
		On Error GoTo ErrHandler
		If bInitializing Then Exit Sub
		SomethingChanged()
		SpeakButton(GetMsg(8279) & comboTextFont.Text) 'BEGINMSG.TXT
		Exit Sub
ErrHandler:
		Assert(False, "frmStickyOptions::comboTextFont_Click()")
		Resume Next
	End Sub

	Private Sub comboTextFont_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboTextFont.Enter
		On Error GoTo ErrHandler
		If bInitializing Then Exit Sub
		SpeakButton(GetMsg(8284) & comboTextFont.Text) 'BEGINMSG.TXT
		Exit Sub
ErrHandler:
		Assert(False, "frmStickyOptions::comboTextFont_GotFocus()")
		Resume Next
	End Sub

	Private Sub comboTextFontSize_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboTextFontSize.SelectedIndexChanged
		On Error GoTo ErrHandler
		If bInitializing Then Exit Sub
		SomethingChanged()
		SpeakButton(GetMsg(8289) & comboTextFontSize.Text) 'BEGINMSG.TXT
		Exit Sub
ErrHandler:
		Assert(False, "frmStickyOptions::comboTextFontSize_Click()")
		Resume Next
	End Sub

	Private Sub comboTextFontSize_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboTextFontSize.Enter
		On Error GoTo ErrHandler
		If bInitializing Then Exit Sub
		SpeakButton(GetMsg(8290) & comboTextFontSize.Text) 'BEGINMSG.TXT
		Exit Sub
ErrHandler:
		Assert(False, "frmStickyOptions::comboTextFontSize_GotFocus()")
		Resume Next
	End Sub

	Private Sub comboTextForeColor_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboTextForeColor.SelectedIndexChanged
		On Error GoTo ErrHandler
		If bInitializing Then Exit Sub
		SomethingChanged()
		SpeakButton(GetMsg(8296) & comboTextForeColor.Text) 'BEGINMSG.TXT
		Exit Sub
ErrHandler:
		Assert(False, "frmStickyOptions::comboTextForeColor_Click()")
		Resume Next
	End Sub

	Private Sub comboTextForeColor_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboTextForeColor.Enter
		On Error GoTo ErrHandler
		If bInitializing Then Exit Sub
		SpeakButton(GetMsg(8297) & comboTextForeColor.Text) 'BEGINMSG.TXT
		Exit Sub
ErrHandler:
		Assert(False, "frmStickyOptions::comboTextForeColor_GotFocus()")
		Resume Next
	End Sub

	''' <summary>
	''' Sets every caption from the message table. The unit labels get a value here that
	''' SetupInitialWidths later replaces according to gRulerUnits.
	''' </summary>
	Private Sub LoadDesignerText()
		Me.Text = GetMsg(8238)
		lblDirections.Text = GetMsg(8220)
		cmdHelp.Text = GetMsg(1002)
		chkSaveAsDefault.Text = GetMsg(8250)
		fraTextNotes.Text = GetMsg(8278)
		fraTextInitWid.Text = GetMsg(8242)
		_optInitTxtWid_1.Text = GetMsg(8224)
		_optInitTxtWid_0.Text = GetMsg(8228)
		lblTxtWidUnits.Text = GetMsg(8301)

		fraTextSample.Text = GetMsg(8247)
		chkTextFontBold.Text = GetMsg(8221)
		chkTextFontItalic.Text = GetMsg(8223)
		lblTextReadingOrder.Text = GetMsg(8225)
		lblTextForeColor.Text = GetMsg(8227)
		lblTextFont.Text = GetMsg(8222)
		lblTextFontSize.Text = GetMsg(8226)
		fraStickyNotes.Text = GetMsg(8254)
		fraStickyInitWid.Text = GetMsg(8242)
		_optInitStickyWid_1.Text = GetMsg(8224)
		_optInitStickyWid_0.Text = GetMsg(8228)
		lblStickyWidUnits.Text = GetMsg(8301)
		fraStickySample.Text = GetMsg(8247)
		chkStickyFontBold.Text = GetMsg(8221)
		chkStickyFontItalic.Text = GetMsg(8223)
		lblStickyOrder.Text = GetMsg(8225)
		lblStickyForeColor.Text = GetMsg(8227)
		lbStickylBackColor.Text = GetMsg(8229)
		lblStickyFont.Text = GetMsg(8222)
		lblStickyFontSize.Text = GetMsg(8226)
		cmdOK.Text = GetMsg(1000)
		cmdCancel.Text = GetMsg(1001)
		cmdApply.Text = GetMsg(1003)
		InjectBoundsIntoWinForm(Me)

	End Sub

	Private Sub frmStickyOptions_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		' This runs before On Error GoTo, so an error in it is not caught by this routine's
		' handler.
		LoadDesignerText()

		On Error GoTo ErrHandler

		' Must be set before any list is filled, because setting Items and SelectedIndex raises
		' the SelectedIndexChanged and CheckStateChanged handlers.
		bInitializing = True

		' The arrays must be filled before StickyDefaultValues, because EnabInitWidth,
		' EnabStickyWid and EnabTextWid index them.
		arrOptInitStickyWid(0) = _optInitStickyWid_0
		arrOptInitStickyWid(1) = _optInitStickyWid_1

		arrOptInitTextWid(0) = _optInitTxtWid_0
		arrOptInitTextWid(1) = _optInitTxtWid_1

		frmUserWarning.DisplayWarning(GetMsg(8220), "DefaultNoteOptionsWarningDisabled", GetMsg(8238))

		' The lists are built first, then StickyDefaultValues selects stored values within them,
		' and only then can UpdateSampleDisplays read a valid selection from every combo.
		BuildStickyFontLists()
		BuildStickyFontSizeLists()
		BuildForeColorLists()
		BuildBackColorLists()
		BuildReadingOrderLists()

		StickyDefaultValues()

		UpdateSampleDisplays()

		' Apply starts disabled, and only SomethingChanged enables it.
		cmdApply.Enabled = False

		bInitializing = False
		bNonDefaultPropsChanged = False
		Exit Sub
ErrHandler:
		Assert(False, "frmStickyOptions::Form_Load()")
		Resume Next
	End Sub

	''' <summary>
	''' Both font combos get the same array. Index 0 is selected as a placeholder until
	''' StickyDefaultValues picks the stored font. An empty font list makes SelectedIndex = 0 raise
	''' an error, which Assert reports before the next line runs.
	''' </summary>
	Private Sub BuildStickyFontLists()
		On Error GoTo ErrHandler
		comboStickyFont.Items.Clear()
		comboTextFont.Items.Clear()

		Dim sFonts() As String

		sFonts = GetFontFamilyNames().ToArray()


		comboStickyFont.Items.AddRange(sFonts)
		comboTextFont.Items.AddRange(sFonts)

		comboStickyFont.SelectedIndex = 0
		comboTextFont.SelectedIndex = 0


		Exit Sub
ErrHandler:
		Assert(False, "frmStickyOptions::BuildStickyFontLists()")
		Resume Next
	End Sub

	Private Sub BuildStickyFontSizeLists()
		On Error GoTo ErrHandler
		Dim i As Short
		comboStickyFontSize.Items.Clear()

		comboTextFontSize.Items.Clear()

		' Sizes 5 to 10 in steps of 1, then 12 to 72 in steps of 2, giving 6 + 31 = 37 entries.
		' Size 11 and the odd sizes above 12 are absent. The entries are strings, and
		' DefaultFontSize and SaveChanges convert them back with CShort.
		For i = 5 To 10
			comboStickyFontSize.Items.Add(CStr(i))
			comboTextFontSize.Items.Add(CStr(i))
		Next i
		For i = 12 To 72 Step 2
			comboStickyFontSize.Items.Add(CStr(i))
			comboTextFontSize.Items.Add(CStr(i))
		Next i
		comboStickyFontSize.SelectedIndex = 0
		comboTextFontSize.SelectedIndex = 0
		Exit Sub
ErrHandler:
		Assert(False, "frmStickyOptions::BuildStickyFontSizeLists()")
		Resume Next
	End Sub

	Private Sub BuildForeColorLists()
		On Error GoTo ErrHandler
		FillColorCombo((comboStickyForeColor))
		FillColorCombo((comboTextForeColor))
		Exit Sub
ErrHandler:
		Assert(False, "frmStickyOptions::BuildForeColorLists()")
		Resume Next
	End Sub

	''' <summary>
	''' Only sticky notes have a background color combo. The text sample uses a fixed palette index
	''' instead.
	''' </summary>
	Private Sub BuildBackColorLists()
		On Error GoTo ErrHandler
		FillColorCombo((comboStickyBackColor))
		Exit Sub
ErrHandler:
		Assert(False, "frmStickyOptions::BuildBackColorLists()")
		Resume Next
	End Sub

	Private Sub FillColorCombo(ByVal comboColor As System.Windows.Forms.ComboBox)

		On Error GoTo ErrHandler
		With comboColor

			' The position of each entry is the color index stored by the Imaging setters, passed
			' to the documents and given to GetColor, so reordering these lines changes what saved
			' indices mean.
			.Items.Clear()
			.Items.Add(GetMsg(8230)) ' Black
			.Items.Add(GetMsg(8232)) ' Navy
			.Items.Add(GetMsg(8234)) ' Green
			.Items.Add(GetMsg(8276)) ' Teal
			.Items.Add(GetMsg(8236)) ' Maroon
			.Items.Add(GetMsg(8235)) ' Purple
			.Items.Add(GetMsg(8237)) ' Olive
			.Items.Add(GetMsg(8240)) ' Silver
			.Items.Add(GetMsg(8233)) ' Gray
			.Items.Add(GetMsg(8231)) ' Blue
			.Items.Add(GetMsg(8241)) ' Green
			.Items.Add(GetMsg(8243)) ' Cyan
			.Items.Add(GetMsg(8246)) ' Red
			.Items.Add(GetMsg(8244)) ' Magenta
			.Items.Add(GetMsg(8299)) ' Yellow
			.Items.Add(GetMsg(8298)) ' White

			' Placeholder selection, replaced by StickyDefaultValues.
			.SelectedIndex = 0

			Exit Sub
		End With
ErrHandler:
		Assert(False, "frmStickyOptions::FillColorCombo")
		Resume Next
	End Sub


	Private Sub BuildReadingOrderLists()
		On Error GoTo ErrHandler
		FillReadingOrderCombo((comboStickyReadingOrder))
		FillReadingOrderCombo((comboTextReadingOrder))
		Exit Sub
ErrHandler:
		Assert(False, "frmStickyOptions::BuildReadingOrderLists()")
		Resume Next
	End Sub

	''' <summary>
	''' The items hold translated text. SaveChanges turns the selected text back with
	''' UnTranslateReadingOrder, so each translation must be distinct for the value to round-trip.
	''' "Manual" is not offered here.
	''' </summary>
	Private Sub FillReadingOrderCombo(ByVal combo As System.Windows.Forms.ComboBox)
		On Error GoTo ErrHandler
		With combo

			.Items.Clear()
			.Items.Add(TranslateReadingOrder("In Place"))
			.Items.Add(TranslateReadingOrder("Before Primary Text"))
			.Items.Add(TranslateReadingOrder("After Primary Text"))
			.Items.Add(TranslateReadingOrder("Before Secondary Text"))
			.Items.Add(TranslateReadingOrder("After Secondary Text"))
			.Items.Add(TranslateReadingOrder("Never Read"))
			.SelectedIndex = 0
		End With
		Exit Sub
ErrHandler:
		Assert(False, "frmStickyOptions::FillReadingOrderCombo")
		Resume Next
	End Sub

	''' <summary>
	''' Loads the stored settings into the controls. Stored color values are used directly as
	''' SelectedIndex, so a value outside 0 to 15 raises an error that is reported, and the
	''' placeholder selection stays.
	''' </summary>
	Private Sub StickyDefaultValues()

		On Error GoTo ErrHandler
		'Fill default values for Sticky Notes
		comboStickyForeColor.SelectedIndex = GetStickyAnnForeColor()
		comboStickyBackColor.SelectedIndex = GetStickyAnnBackColor()
		DefaultFontName(comboStickyFont, Imaging.GetStickyAnnFontName())
		DefaultFontSize(comboStickyFontSize, Imaging.GetStickyAnnFontSize())

		' Each box is reset to Unchecked first, so it reflects the stored value whatever state it
		' was in before.
		chkStickyFontBold.CheckState = System.Windows.Forms.CheckState.Unchecked
		If GetStickyAnnFontBold() Then
			chkStickyFontBold.CheckState = System.Windows.Forms.CheckState.Checked
		End If

		chkStickyFontItalic.CheckState = System.Windows.Forms.CheckState.Unchecked
		If Imaging.GetStickyAnnFontItalic() Then
			chkStickyFontItalic.CheckState = System.Windows.Forms.CheckState.Checked
		End If

		DefaultReadingOrder(comboStickyReadingOrder, GetStickyAnnReadingOrder())

		'Fill default values for Text Notes
		comboTextForeColor.SelectedIndex = GetTextAnnForeColor()
		DefaultFontName(comboTextFont, GetTextAnnFontName())
		DefaultFontSize(comboTextFontSize, GetTextAnnFontSize())

		chkTextFontBold.CheckState = System.Windows.Forms.CheckState.Unchecked
		If GetTextAnnFontBold() Then
			chkTextFontBold.CheckState = System.Windows.Forms.CheckState.Checked
		End If

		chkTextFontItalic.CheckState = System.Windows.Forms.CheckState.Unchecked
		If Imaging.GetTextAnnFontItalic() Then
			chkTextFontItalic.CheckState = System.Windows.Forms.CheckState.Checked
		End If

		DefaultReadingOrder(comboTextReadingOrder, GetTextAnnReadingOrder())


		' SetupInitialWidths fills the text boxes, and EnabInitWidth enables them from the radios.
		' Then EnabStickyWid and EnabTextWid set the radios from the sign of the stored width: a
		' positive width selects index 1, and zero or negative selects index 0.
		SetupInitialWidths()

		EnabInitWidth()

		EnabStickyWid(Imaging.nStickyAnnInitialWidth > 0)

		EnabTextWid(Imaging.nTextAnnInitialWidth > 0)


		Exit Sub
ErrHandler:
		Assert(False, "frmStickyOptions::StickyDefaultValues()")
		Resume Next
	End Sub

	Private Sub SetupInitialWidths()

		On Error GoTo ErrHandler

		Dim sWhatUnits As String
		Dim Conversion As Double
		Dim sFormat As String
		Dim fToDisplay As Double

		' Ruler unit 1 uses a factor of 2.54 (centimetres). Any other value uses a factor of 1.
		If gRulerUnits = 1 Then
			sWhatUnits = GetMsg(8300) ' (cm)
			Conversion = 2.54
		Else
			sWhatUnits = GetMsg(8301) 'BEGINMSG.TXT
			Conversion = 1
		End If

		lblStickyWidUnits.Text = sWhatUnits
		lblTxtWidUnits.Text = sWhatUnits

		' Widths are stored in 1/300 of the base unit, and Abs drops the sign that encodes the
		' radio choice. Example: a stored -450 shows as 1.50, or as 3.81 with the 2.54 factor.
		fToDisplay = Conversion * Math.Abs(Imaging.nStickyAnnInitialWidth) / 300
		txtStickyWid.Text = fToDisplay.ToString("###0.00")

		fToDisplay = Conversion * Math.Abs(Imaging.nTextAnnInitialWidth) / 300
		txtTextWid.Text = fToDisplay.ToString("###0.00")
		Exit Sub

ErrHandler:
		Assert(False, "frmStickyOptions::SetupInitialWidths()")
		Resume Next
	End Sub

	''' <summary>
	''' The units label and the text box follow radio index 1. On Error Resume Next makes any
	''' failing line silently skipped.
	''' </summary>
	Private Sub EnabInitWidth()
		On Error Resume Next
		lblStickyWidUnits.Enabled = arrOptInitStickyWid(1).Checked
		lblTxtWidUnits.Enabled = arrOptInitTextWid(1).Checked
		txtStickyWid.Enabled = arrOptInitStickyWid(1).Checked
		txtTextWid.Enabled = arrOptInitTextWid(1).Checked
	End Sub

	''' <summary>
	''' Setting both radios raises CheckedChanged. The handler for the newly checked radio calls
	''' back here with the same value, and that call changes nothing, so no further events fire.
	''' </summary>
	Private Sub EnabStickyWid(ByVal manual As Boolean)
		On Error Resume Next
		lblStickyWidUnits.Enabled = manual
		txtStickyWid.Enabled = manual
		arrOptInitStickyWid(0).Checked = Not manual
		arrOptInitStickyWid(1).Checked = manual
	End Sub

	Private Sub EnabTextWid(ByVal manual As Boolean)
		On Error Resume Next
		lblTxtWidUnits.Enabled = manual
		txtTextWid.Enabled = manual
		arrOptInitTextWid(0).Checked = Not manual
		arrOptInitTextWid(1).Checked = manual
	End Sub

	''' <summary>
	''' Index 0 is selected first, so a name with no match leaves the first font. Comparing the
	''' upper-cased texts makes "arial" match "Arial", as Option Compare Text already would.
	''' </summary>
	Private Sub DefaultFontName(ByVal objCombo As System.Windows.Forms.ComboBox, ByVal sValue As String)
		On Error GoTo ErrHandler
		Dim i As Short
		Dim sTargetValue As String
		sTargetValue = UCase(sValue)
		With objCombo
			.SelectedIndex = 0
			For i = 0 To .Items.Count - 1


				If UCase(CStr(.Items(i))) = sTargetValue Then
					.SelectedIndex = i
					Exit Sub
				End If
			Next i

		End With

		Exit Sub
ErrHandler:
		Assert(False, "frmStickyOptions::DefaultFontName()")
		Resume Next
	End Sub

	''' <summary>
	''' Example: a stored size of 11 matches no entry, so the first entry, "5", stays selected.
	''' </summary>
	Private Sub DefaultFontSize(ByVal objCombo As System.Windows.Forms.ComboBox, ByVal nValue As Short)
		On Error GoTo ErrHandler
		Dim i As Short
		With objCombo
			.SelectedIndex = 0
			For i = 0 To .Items.Count - 1
				If CShort(objCombo.Items(i)) = nValue Then
					.SelectedIndex = i
					Exit Sub
				End If
			Next i


		End With

		Exit Sub
ErrHandler:
		Assert(False, "frmStickyOptions::DefaultFontSize()")
		Resume Next
	End Sub

	''' <summary>
	''' The parameter is a string despite its name. It is translated first, so it is compared
	''' against the combo's localized items, and Option Compare Text makes the comparison
	''' case-insensitive. An order that translates to no item, such as "Manual" unless its
	''' translation equals another item's text, leaves index 0.
	''' </summary>
	Private Sub DefaultReadingOrder(ByVal objCombo As System.Windows.Forms.ComboBox, ByVal nValue As String)
		On Error GoTo ErrHandler
		Dim i As Short
		Dim sTargetValue As String
		sTargetValue = TranslateReadingOrder(nValue)
		With objCombo
			.SelectedIndex = 0
			For i = 0 To .Items.Count - 1
				If CStr(.Items(i)) = sTargetValue Then
					.SelectedIndex = i
					Exit Sub
				End If
			Next i
		End With
		Exit Sub
ErrHandler:
		Assert(False, "frmStickyOptions::DefaultReadingOrder()")
		Resume Next
	End Sub

	''' <summary>
	''' Rebuilds both sample boxes from the current selections. Style flags are combined with Or, so
	''' bold plus italic gives Bold Or Italic.
	''' </summary>
	Private Sub UpdateSampleDisplays()
		On Error GoTo ErrHandler
		Dim fs As System.Drawing.FontStyle
		fs = FontStyle.Regular

		With txtStickySample
			.Text = GetMsg(8253)


			.ForeColor = System.Drawing.ColorTranslator.FromOle(GetColor(comboStickyForeColor.SelectedIndex))
			.BackColor = System.Drawing.ColorTranslator.FromOle(GetColor(comboStickyBackColor.SelectedIndex))

			If (chkStickyFontBold.CheckState = System.Windows.Forms.CheckState.Checked) Then fs = (fs Or FontStyle.Bold)
			If (chkStickyFontItalic.CheckState = System.Windows.Forms.CheckState.Checked) Then fs = (fs Or FontStyle.Italic)
			' The font family comes from the combo's text and the size from the size combo's text
			' converted to Single.
			Dim fntNewSticky As System.Drawing.Font = New System.Drawing.Font(comboStickyFont.Text, CType(comboStickyFontSize.Text, Single), fs)
			If fntNewSticky IsNot Nothing Then
				' The new font is assigned to the control before the old one is disposed, so the
				' box never holds a disposed font. The field keeps the latest font so it can be
				' disposed next time.
				.Font = fntNewSticky
				If fntStickySample IsNot Nothing Then fntStickySample.Dispose()
				fntStickySample = fntNewSticky
			End If
		End With

		fs = FontStyle.Regular

		With txtTextSample
			.Text = GetMsg(8277)


			.ForeColor = System.Drawing.ColorTranslator.FromOle(GetColor(comboTextForeColor.SelectedIndex))
			' Text notes have no background choice, so the sample uses palette index 15, the last
			' position in FillColorCombo's list.
			.BackColor = System.Drawing.ColorTranslator.FromOle(GetColor(15))

			If (chkTextFontBold.CheckState = System.Windows.Forms.CheckState.Checked) Then fs = (fs Or FontStyle.Bold)
			If (chkTextFontItalic.CheckState = System.Windows.Forms.CheckState.Checked) Then fs = (fs Or FontStyle.Italic)
			Dim fntNewText As System.Drawing.Font = New System.Drawing.Font(comboTextFont.Text, CType(comboTextFontSize.Text, Single), fs)
			If fntNewText IsNot Nothing Then
				.Font = fntNewText
				If fntTextSample IsNot Nothing Then fntTextSample.Dispose()
				fntTextSample = fntNewText
			End If
		End With

		Exit Sub
ErrHandler:
		Assert(False, "frmStickyOptions::UpdateSampleDisplays()")
		Resume Next
	End Sub

	''' <summary>
	''' Returns False when the user declines the same-color prompt. Otherwise it applies the
	''' settings to the documents, stores them through the Imaging setters, and returns True.
	''' </summary>
	Private Function SaveChanges() As Boolean

		On Error GoTo ErrHandler

		SaveChanges = False

		Dim i As Short
		Dim errMsg As String
		Dim bWantSave As Boolean

		Dim strToSave As String

		Dim nWidth As Short

		' Equal indices mean the sticky note's text and background share one color. The prompt's
		' result is compared only with MsgBoxResult.No, and any other answer continues the save.
		If comboStickyForeColor.SelectedIndex = comboStickyBackColor.SelectedIndex Then
			errMsg = GetMsg(8252) 'RenameLimitHead.TXT'WarningMsg_0.TXT
			Dim errMsgTitle As String = GetMsg(8245)

			Dim errID As Integer = MB_YESNO
			Dim help As Integer = MB_ICONQUESTION
			Dim DoHelp As Boolean = False
			Select Case DALNELIOBox(errMsg, errMsgTitle, errID, help, DoHelp, Me.Handle.ToInt32())

				Case MsgBoxResult.No

					Exit Function

			End Select

		End If

		cmdOK.Focus() 'Change focus so lose-focus codes can fire

		' Documents are scanned from index 1. Deleted or non-editable entries are skipped, and
		' each remaining document receives every sticky and text setting before
		' UpdateStickyOrTextNoteFontAndColor is called on it.
		For i = 1 To UBound(Document)
			If Not DocState(i).Deleted And Document((i)).IsEditable() Then
				With Document((i))
					.StickyForeColorChanged(comboStickyForeColor.SelectedIndex, True)

					.StickyBackColorChanged(comboStickyBackColor.SelectedIndex, True)

					.StickyFontChanged(comboStickyFont.Text, True)

					.StickyFontSizeChanged(CShort(comboStickyFontSize.Text), True)

					' CBool on CheckState treats Indeterminate like Checked, as in the change
					' handlers.
					.StickyFontBoldChanged(CBool(chkStickyFontBold.CheckState), True)

					.StickyFontItalicChanged(CBool(chkStickyFontItalic.CheckState), True)

					Dim sOrder As String
					sOrder = UnTranslateReadingOrder((comboStickyReadingOrder.Text))
					.StickyReadingOrderChanged(sOrder, True)

					'Save Text note properties
					.TextForeColorChanged(comboTextForeColor.SelectedIndex, True)

					.TextFontChanged(comboTextFont.Text, True)

					.TextFontSizeChanged(CShort(comboTextFontSize.Text), True)

					.TextFontBoldChanged(CBool(chkTextFontBold.CheckState), True)

					.TextFontItalicChanged(CBool(chkTextFontItalic.CheckState), True)


					sOrder = UnTranslateReadingOrder((comboTextReadingOrder.Text))
					.TextReadingOrderChanged(sOrder, True)


					Call .UpdateStickyOrTextNoteFontAndColor()
				End With
			End If
		Next i

		' The width text is converted by CvtWid, and SetupInitialWidths below rewrites the box
		' with the clamped, reformatted value. Example: "100" with factor 1 gives 30000, which is
		' clamped to 16382 and shown as 54.61.
		strToSave = txtStickyWid.Text
		nWidth = CvtWid((strToSave))
		' The text written back is the same text, because CvtWid received a parenthesized copy.
		txtStickyWid.Text = strToSave
		Imaging.nStickyAnnInitialWidth = nWidth

		strToSave = txtTextWid.Text
		nWidth = CvtWid((strToSave))
		txtTextWid.Text = strToSave
		Imaging.nTextAnnInitialWidth = nWidth

		SetupInitialWidths()

		' The negation comes after SetupInitialWidths and encodes radio 0 in the sign, which
		' StickyDefaultValues reads back through its "> 0" tests.
		If arrOptInitTextWid(0).Checked Then Imaging.nTextAnnInitialWidth = -Imaging.nTextAnnInitialWidth

		If arrOptInitStickyWid(0).Checked Then Imaging.nStickyAnnInitialWidth = -Imaging.nStickyAnnInitialWidth

		' The Imaging setters receive the same values that were given to the documents.
		' SaveNoteOptionsToUserPrefs is called after every setter has run.
		Imaging.SetStickyAnnForeColor((comboStickyForeColor.SelectedIndex))

		Imaging.SetStickyAnnBackColor((comboStickyBackColor.SelectedIndex))

		Imaging.SetStickyAnnFontName(comboStickyFont.Text)

		Imaging.SetStickyAnnFontSize(CShort(comboStickyFontSize.Text))

		Imaging.SetStickyAnnFontBold(CBool(chkStickyFontBold.CheckState))

		Imaging.SetStickyAnnFontItalic(CBool(chkStickyFontItalic.CheckState))

		Imaging.SetStickyAnnReadingOrder(UnTranslateReadingOrder((comboStickyReadingOrder.Text)))

		Imaging.SetTextAnnForeColor((comboTextForeColor.SelectedIndex))

		Imaging.SetTextAnnFontName(comboTextFont.Text)

		Imaging.SetTextAnnFontSize(CShort(comboTextFontSize.Text))

		Imaging.SetTextAnnFontBold(CBool(chkTextFontBold.CheckState))

		Imaging.SetTextAnnFontItalic(CBool(chkTextFontItalic.CheckState))

		Imaging.SetTextAnnReadingOrder(UnTranslateReadingOrder((comboTextReadingOrder.Text)))

		SaveNoteOptionsToUserPrefs()

		SaveChanges = True
		Exit Function

ErrHandler:
		Assert(False, "frmStickyOptions::SaveChanges()")
		Resume Next
	End Function

	''' <summary>
	''' Converts displayed width text to 1/300 units and clamps the result to 1 through 16382.
	''' Examples: "1.50" with factor 1 gives 450, "2.54" with factor 2.54 gives 300, and "-1" gives
	''' 1. CShort rounds to the nearest integer, with halves going to even.
	''' </summary>
	Private Function CvtWid(ByRef widStr As String) As Short
		On Error GoTo ErrHandler
		Dim w As Short
		Dim Conversion As Double
		If gRulerUnits = 1 Then
			Conversion = 2.54
		Else
			Conversion = 1
		End If
		w = CShort(CDbl(widStr) * 300 / Conversion)
		If w < 1 Then w = 1
		If w > 16382 Then w = 16382
		CvtWid = w
		Exit Function

ErrHandler:
		' Reached when the text is not numeric or the product exceeds the Short range (for example
		' "200" gives 60000). It returns 600, or 236 with the 2.54 factor, and both show as 2.00.
		CvtWid = 600 / Conversion
		Exit Function
	End Function

	''' <summary>
	''' Has its own bInitializing test, so callers without one, such as the width text and radio
	''' handlers, are covered during Load.
	''' </summary>
	Private Sub SomethingChanged()

		On Error GoTo ErrHandler

		If bInitializing Then Exit Sub

		cmdApply.Enabled = True
		bNonDefaultPropsChanged = True
		UpdateSampleDisplays()

		Exit Sub
ErrHandler:
		Assert(False, "frmStickyOptions::SomethingChanged()")
		Resume Next

	End Sub

	Private Sub optInitStickyWid_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _optInitStickyWid_0.CheckedChanged, _optInitStickyWid_1.CheckedChanged
		' Only the radio that becomes checked acts, so unchecking the other one does not run this
		' a second time. The late-bound .Checked relies on Option Strict Off.
		If eventSender.Checked Then
			Dim index As Short = GetObjectIndex(arrOptInitStickyWid, eventSender)
			On Error GoTo ErrHandler
			SomethingChanged()
			' Index 1 means the width is entered by hand, so the text box is enabled.
			EnabStickyWid(index = 1)
			Exit Sub
ErrHandler:
			Assert(False, "frmStickyOptions::optInitStickyWid_Click()")
			Resume Next
		End If
	End Sub


	''' <summary>
	''' The index picks one of two spoken messages.
	''' </summary>
	Private Sub optInitStickyWid_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _optInitStickyWid_0.Enter, _optInitStickyWid_1.Enter
		Dim index As Short = GetObjectIndex(arrOptInitStickyWid, eventSender)
		On Error GoTo ErrHandler
		If bInitializing Then Exit Sub
		If index = 0 Then
			SpeakButton(GetMsg(8269)) 'BEGINMSG.TXT
		Else
			SpeakButton(GetMsg(8270)) 'BEGINMSG.TXT
		End If
		Exit Sub
ErrHandler:
		Assert(False, "frmStickyOptions::optInitStickyWid_GotFocus()")
		Resume Next
	End Sub

	Private Sub optInitTxtWid_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _optInitTxtWid_0.CheckedChanged, _optInitTxtWid_1.CheckedChanged
		If eventSender.Checked Then
			Dim index As Short = GetObjectIndex(arrOptInitTextWid, eventSender)
			On Error GoTo ErrHandler
			SomethingChanged()
			EnabTextWid(index = 1)
			Exit Sub
ErrHandler:
			Assert(False, "frmStickyOptions::optInitTxtWid_Click()")
			Resume Next
		End If
	End Sub

	Private Sub optInitTxtWid_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _optInitTxtWid_0.Enter, _optInitTxtWid_1.Enter
		Dim index As Short = GetObjectIndex(arrOptInitTextWid, eventSender)
		On Error GoTo ErrHandler
		If bInitializing Then Exit Sub
		If index = 0 Then
			SpeakButton(GetMsg(8291)) 'BEGINMSG.TXT
		Else
			SpeakButton(GetMsg(8292)) 'BEGINMSG.TXT
		End If
		Exit Sub
ErrHandler:
		Assert(False, "frmStickyOptions::optInitTxtWid_GotFocus()")
		Resume Next
	End Sub

	''' <summary>
	''' The sample box only speaks when focused, since its content is rebuilt by
	''' UpdateSampleDisplays.
	''' </summary>
	Private Sub txtStickySample_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtStickySample.Enter
		On Error GoTo ErrHandler
		If bInitializing Then Exit Sub
		SpeakButton(GetMsg(8273)) 'BEGINMSG.TXT
		Exit Sub
ErrHandler:
		Assert(False, "frmStickyOptions::txtStickySample_GotFocus()")
		Resume Next
	End Sub

	Private Sub txtStickyWid_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtStickyWid.TextChanged
		On Error GoTo ErrHandler
		' Fires on every keystroke. The width is not checked here and is only converted and
		' clamped in SaveChanges.
		SomethingChanged()
		Exit Sub
ErrHandler:
		Assert(False, "frmStickyOptions::txtStickyWid_Change()")
		Resume Next
	End Sub

	Private Sub txtTextSample_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtTextSample.Enter
		On Error GoTo ErrHandler
		If bInitializing Then Exit Sub
		SpeakButton(GetMsg(8295)) 'BEGINMSG.TXT
		Exit Sub
ErrHandler:
		Assert(False, "frmStickyOptions::txtTextSample_GotFocus()")
		Resume Next
	End Sub

	''' <summary>
	''' Maps fixed English keys to their localized strings. Any other key returns "". Option Compare
	''' Text makes the Select Case match ignore case.
	''' </summary>
	Private Function TranslateReadingOrder(ByRef strOrder As String) As String

		On Error GoTo ErrHandler

		TranslateReadingOrder = ""
		Select Case strOrder
			Case "In Place"
				TranslateReadingOrder = strTransReadingOrderInPlace
			Case "Before Primary Text"
				TranslateReadingOrder = strTransReadingOrderBeforePrimary
			Case "After Primary Text"
				TranslateReadingOrder = strTransReadingOrderAfterPrimary
			Case "Before Secondary Text"
				TranslateReadingOrder = strTransReadingOrderBeforeSecondary
			Case "After Secondary Text"
				TranslateReadingOrder = strTransReadingOrderAfterSecondary
			Case "Manual"
				TranslateReadingOrder = strTransReadingOrderManual
			Case "Never Read"
				TranslateReadingOrder = strTransReadingOrderNeverRead
		End Select
		Exit Function

ErrHandler:
		Assert(False, "frmStickyOptions::TranslateReadingOrder()")
		Resume Next
	End Function

	''' <summary>
	''' The reverse of TranslateReadingOrder. Cases are tried in order, so if two translations were
	''' equal the earlier key would win. An unmatched text returns "".
	''' </summary>
	Private Function UnTranslateReadingOrder(ByRef strOrder As String) As String

		On Error GoTo ErrHandler

		UnTranslateReadingOrder = ""
		Select Case strOrder
			Case strTransReadingOrderInPlace
				UnTranslateReadingOrder = "In Place"
			Case strTransReadingOrderBeforePrimary
				UnTranslateReadingOrder = "Before Primary Text"
			Case strTransReadingOrderAfterPrimary
				UnTranslateReadingOrder = "After Primary Text"
			Case strTransReadingOrderBeforeSecondary
				UnTranslateReadingOrder = "Before Secondary Text"
			Case strTransReadingOrderAfterSecondary
				UnTranslateReadingOrder = "After Secondary Text"
			Case strTransReadingOrderManual
				UnTranslateReadingOrder = "Manual"
			Case strTransReadingOrderNeverRead
				UnTranslateReadingOrder = "Never Read"
		End Select
		Exit Function

ErrHandler:
		Assert(False, "frmStickyOptions::UnTranslateReadingOrder()")
		Resume Next
	End Function

	''' <summary>
	''' Same as the sticky width box: marks the form changed and redraws the samples.
	''' </summary>
	Private Sub txtTextWid_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtTextWid.TextChanged
		On Error GoTo ErrHandler
		SomethingChanged()
		Exit Sub
ErrHandler:
		Assert(False, "frmStickyOptions::txtTextWid_Change()")
		Resume Next
	End Sub

End Class
