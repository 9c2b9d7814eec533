' Extends the base top toolbar by appending scan-related controls to its inherited layout panel: a
' vertical separator spanning both rows, then columns for scanner setup, zone editor, edit
' underlying text and header/footer. Each column holds an image button in row 0 and its caption
' label in row 1. The constructor records how many controls the panel already held, adds the new
' ones while layout is suspended, and then hooks hover and focus events on only the added controls
' so that the shared tooltip can speak them. The scanner setup button opens a drop-down menu
' beneath itself.
Imports Cydeto.ModernUI
Imports Cydeto.ModernUI.MainMenuStrip.ScanMenu
Imports ModernControls
Imports DictionaryDefinitions
Imports System.Windows.Forms.Design.AxImporter

Namespace ModernUI
Public Class TopScanToolbar : Inherits TopToolbar

	''' <summary>
	''' Paddings are left, top, right, bottom: this one gives 10 pixels on the left and 5 above and
	''' below, while the bottom-row version drops the top gap to 0.
	''' </summary>
	Public Shared ReadOnly TopFormattingRowMargin As Padding = New Padding(10, 5, 0, 5)
	Public Shared ReadOnly BottomFormattingRowMargin As Padding = New Padding(10, 0, 0, 5)

	Sub New()
		' Captured before anything is added, so wiring later starts at the first new control. If
		' the base toolbar already placed 6 controls, wiring begins at index 6 and leaves those 6
		' alone.
		Dim intCtlsStartIdx As Int16 = Panel.Controls.Count()

		' Layout stays suspended until ResumeLayout at the end, so the table does not recompute
		' after every column and control is added.
		Panel.SuspendLayout()

		'Row 2 - Separator
		'==============================================================================
		Panel.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))

		' Every section first adds an AutoSize column and then places its controls at
		' ColumnStyles.Count - 1, which is the column just added. The order of these blocks
		' therefore sets the left-to-right order on screen.
		Separator3 = New Separator With {
			.SeparatorDirection = Separator.Direction.Vertical,
			.ForeColor = Color.Gray,
			.Dock = DockStyle.Fill,
			.Margin = TopToolbar.TopRowMargin
		}

		Panel.Controls.Add(Separator3, Panel.ColumnStyles.Count - 1, 0)
		' Spanning both rows lets the separator run beside the buttons and their labels.
		Panel.SetRowSpan(Separator3, 2)

		'Row 2 - Scanner Setup Button
		'==============================================================================
		Panel.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))

		ScannerSetupButton = New ImageButton With {
			.BaseImage = My.Resources.ModernUI.tool_btn_setup_0,
			.HoverImage = My.Resources.ModernUI.tool_btn_setup_1,
			.MouseDownImage = My.Resources.ModernUI.tool_btn_setup_2,
			.DisabledImage = My.Resources.ModernUI.tool_btn_setup_disabled,
			.DisabledCheckedImage = My.Resources.ModernUI.tool_btn_setup_2_disabled,
			.FocusOverlay = My.Resources.ModernUI.square_focus,
			.Size = My.Resources.ModernUI.tool_btn_setup_0.Size,
			.Anchor = AnchorStyles.None,
			.Margin = TopToolbar.TopRowMargin
		}
		' The description text comes from a message ID and is attached to the toolbar's shared
		' ToolTip.
		ScannerSetupButton.SetDescription(ToolTip, GetMsg(10270))
		Panel.Controls.Add(ScannerSetupButton, Panel.ColumnStyles.Count - 1, 0)

		ScannerSetupMenu = New ScannerSetupMenu()
		AddHandler ScannerSetupButton.Click,
		Sub()
			' The point is relative to the button, so (0, Height) opens the menu flush under its
			' lower-left corner.
			ScannerSetupMenu.Show(ScannerSetupButton, New Point(0, ScannerSetupButton.Height))
		End Sub

		'Row 2 - Scanner Setup Label
		'==============================================================================
		ScannerSetupLabel = New Label With {
			.Text = GetMsg(10267),
			.Anchor = AnchorStyles.None,
			.AutoSize = True,
			.Margin = TopToolbar.BottomRowMargin
		}
		' Row 1 of the same column puts the caption directly beneath its button.
		Panel.Controls.Add(ScannerSetupLabel, Panel.ColumnStyles.Count - 1, 1)


		'Row 2 - Zone Editor
		'==============================================================================
		Panel.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))

		ZoneEditorButton = New ImageButton With {
			.BaseImage = My.Resources.ModernUI.tool_btn_zone_0,
			.HoverImage = My.Resources.ModernUI.tool_btn_zone_1,
			.MouseDownImage = My.Resources.ModernUI.tool_btn_zone_2,
			.CheckedImage = My.Resources.ModernUI.tool_btn_zone_ON,
			.DisabledImage = My.Resources.ModernUI.tool_btn_zone_disabled,
			.DisabledCheckedImage = My.Resources.ModernUI.tool_btn_zone_ON_disabled,
			.FocusOverlay = My.Resources.ModernUI.square_focus,
			.Size = My.Resources.ModernUI.tool_btn_zone_0.Size,
			.Anchor = AnchorStyles.None,
			.Margin = TopToolbar.TopRowMargin
		}
		ZoneEditorButton.SetDescription(ToolTip, GetMsg(8469))
		Panel.Controls.Add(ZoneEditorButton, Panel.ColumnStyles.Count - 1, 0)

		ZoneEditorLabel = New Label With {
			.Text = GetMsg(10268),
			.Anchor = AnchorStyles.None,
			.AutoSize = True,
			.Margin = TopToolbar.BottomRowMargin
		}
		Panel.Controls.Add(ZoneEditorLabel, Panel.ColumnStyles.Count - 1, 1)

		'Row 2 - Edit Underlying Text Button
		'==============================================================================
		Panel.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))

		EditUnderlyingTextButton = New ImageButton With {
			.BaseImage = My.Resources.ModernUI.nav_btn_corrections_0,
			.HoverImage = My.Resources.ModernUI.nav_btn_corrections_1,
			.MouseDownImage = My.Resources.ModernUI.nav_btn_corrections_2,
			.CheckedImage = My.Resources.ModernUI.nav_btn_corrections_On,
			.DisabledImage = My.Resources.ModernUI.nav_btn_corrections_disabled,
			.FocusOverlay = My.Resources.ModernUI.square_focus,
			.Size = My.Resources.ModernUI.nav_btn_corrections_0.Size,
			.Anchor = AnchorStyles.None,
			.Margin = TopToolbar.TopRowMargin
		}
		EditUnderlyingTextButton.SetDescription(ToolTip, GetMsg(8409))
		Panel.Controls.Add(EditUnderlyingTextButton, Panel.ColumnStyles.Count - 1, 0)

		EditUnderlyingTextLabel = New Label With {
			.Text = GetMsg(10437),
			.Anchor = AnchorStyles.None,
			.AutoSize = True,
			.Margin = TopToolbar.BottomRowMargin
		}
		Panel.Controls.Add(EditUnderlyingTextLabel, Panel.ColumnStyles.Count - 1, 1)

		'Row 2 - Header and Footer Button
		'==============================================================================
		Panel.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))

		HeaderFooterButton = New ImageButton With {
			.BaseImage = My.Resources.ModernUI.tool_btn_head_foot_0,
			.HoverImage = My.Resources.ModernUI.tool_btn_head_foot_1,
			.MouseDownImage = My.Resources.ModernUI.tool_btn_head_foot_2,
			.CheckedImage = My.Resources.ModernUI.tool_btn_head_foot_ON,
			.DisabledImage = My.Resources.ModernUI.tool_btn_head_foot_disabled,
			.DisabledCheckedImage = My.Resources.ModernUI.tool_btn_head_foot_ON_disabled,
			.FocusOverlay = My.Resources.ModernUI.square_focus,
			.Size = My.Resources.ModernUI.tool_btn_head_foot_0.Size,
			.Anchor = AnchorStyles.None,
			.Margin = TopToolbar.TopRowMargin
		}
		HeaderFooterButton.SetDescription(ToolTip, GetMsg(8420))
		Panel.Controls.Add(HeaderFooterButton, Panel.ColumnStyles.Count - 1, 0)

		HeaderFooterLabel = New Label With {
			.Text = GetMsg(10269),
			.Anchor = AnchorStyles.None,
			.AutoSize = True,
			.Margin = TopToolbar.BottomRowMargin
		}
		Panel.Controls.Add(HeaderFooterLabel, Panel.ColumnStyles.Count - 1, 1)

		' Runs after every control is in place, so all of them fall within the range that gets
		' wired.
		WireUpControlCollection(Panel.Controls, intCtlsStartIdx)

		Panel.ResumeLayout()
	End Sub
	''' <summary>
	''' Walks the collection from nxtIdx onward. Nested panels, including table layouts, are walked
	''' from index 0, and the panel itself still gets the handlers.
	''' </summary>
	Private Sub WireUpControlCollection(objCtlColl As Control.ControlCollection, Optional nxtIdx As Int16 = 0)

		' If nxtIdx is not less than Count, the loop does not run and nothing is wired.
		For idx As Int16 = nxtIdx To objCtlColl.Count - 1
			Dim obCBX As Control = objCtlColl.Item(idx)

			If TypeOf obCBX Is Panel Then
				WireUpControlCollection(obCBX.Controls)
			End If

			' Hover and keyboard focus go to the same handler, so tabbing onto a control speaks it
			' just as pointing at it does.
			AddHandler obCBX.MouseHover, AddressOf MouseHoverToSpeak
			AddHandler obCBX.GotFocus, AddressOf MouseHoverToSpeak
		Next
	End Sub
	Private Sub MouseHoverToSpeak(sender As Object, e As EventArgs)
		' Passes the hovered or focused control along with this toolbar's ToolTip to the shared
		' module routine.
		modTopLevel.MouseHoverToSpeakToolTip(sender, ToolTip)
	End Sub

	''' <summary>
	''' These are assigned in the constructor and exposed publicly so code outside the toolbar can
	''' reach each control.
	''' </summary>
	Public Property Separator3 As Separator
	Public Property ScannerSetupButton As ImageButton
	Public Property ScannerSetupMenu As ScannerSetupMenu
	Public Property ScannerSetupLabel As Label
	Public Property ZoneEditorButton As ImageButton
	Public Property ZoneEditorLabel As Label
	Public Property HeaderFooterButton As ImageButton
	Public Property HeaderFooterLabel As Label
	Public Property EditUnderlyingTextButton As ImageButton
	Public Property EditUnderlyingTextLabel As Label
End Class
End Namespace
