' Provides a toolbar image button for picking and toggling a highlighter style, with a nested
' drop-down flyout that offers nine styles. SelectedType drives the button's state images. Each
' flyout entry calls SelectHighlighterType, which sets SelectedType on the owning button and then
' raises HighlighterActivated. Clicking the toolbar button shows the flyout and, if the button is
' checked, raises HighlighterInactivated. While the flyout is open, the button's Image is
' overridden with the selected style's pressed image and the matching entry is marked; closing the
' flyout clears that override.
Imports Cydeto.ModernUI
Imports ModernControls

Namespace ModernUI
Public Class HighlighterButton
	Inherits ModernControls.ImageButton
	''' <summary>
	''' SelectedType must be set before Size, because its setter assigns BaseImage and the Size line
	''' reads BaseImage.Size. Yellow is the default style.
	''' </summary>
	Public Sub New()
		SelectedType = HighlighterFeature.Yellow
		Size = BaseImage.Size
		AddHandler Click, AddressOf HandleClick
		' The flyout is created last and receives this instance; its entries reach back to it
		' through SourceControl to change SelectedType and raise events.
		Flyout = New HighlighterFlyout(Me)
	End Sub

	''' <summary>
	''' Both events carry no arguments, so handlers read SelectedType and Checked from the button
	''' itself.
	''' </summary>
	Public Delegate Sub HighlighterActivatedEventHandler()
	''' <summary>
	''' Raised only through ActivateHighlighter, which only the flyout's SelectHighlighterType
	''' calls, after SelectedType has already been updated.
	''' </summary>
	Public Event HighlighterActivated As HighlighterActivatedEventHandler

	Public Delegate Sub HighlighterInactivatedEventHandler()
	''' <summary>
	''' Raised by HandleClick when the button is clicked while Checked is True.
	''' </summary>
	Public Event HighlighterInactivated As HighlighterInactivatedEventHandler

	Public Property Flyout As HighlighterFlyout
	''' <summary>
	''' Backing field for SelectedType; it is only written through the property setter.
	''' </summary>
	Private m_SelectedType As HighlighterFeature
	Public Property SelectedType As HighlighterFeature
		Get
			Return m_SelectedType
		End Get
		Set(value As HighlighterFeature)
			' The field is stored before the Select Case. An unlisted value therefore leaves the
			' new value and the common images in place before the exception is thrown.
			m_SelectedType = value
			' These four images are the same for every style; only the pressed, checked and
			' disabled-checked images depend on the style.
			FocusOverlay = My.Resources.ModernUI.square_focus
			BaseImage = My.Resources.ModernUI.tool_btn_highlighter_0
			HoverImage = My.Resources.ModernUI.tool_btn_highlighter_1
			DisabledImage = My.Resources.ModernUI.tool_btn_highlighter_disabled
			' Each case uses one image for both MouseDownImage and CheckedImage. For example,
			' Green puts tool_btn_toolbar_green_highlighter_2 in both, so the pressed look and the
			' checked look match.
			Select Case m_SelectedType
				Case HighlighterFeature.Blue
					MouseDownImage = My.Resources.ModernUI.tool_btn_toolbar_blue_highlighter_2
					CheckedImage = My.Resources.ModernUI.tool_btn_toolbar_blue_highlighter_2
					DisabledCheckedImage = My.Resources.ModernUI.tool_btntoolbar_blue_highlighter_2_disabled
				Case HighlighterFeature.Green
					MouseDownImage = My.Resources.ModernUI.tool_btn_toolbar_green_highlighter_2
					CheckedImage = My.Resources.ModernUI.tool_btn_toolbar_green_highlighter_2
					DisabledCheckedImage = My.Resources.ModernUI.tool_btn_green_highlighter_2_disabled
				Case HighlighterFeature.RedCircle
					MouseDownImage = My.Resources.ModernUI.tool_btn_toolbar_outline_2
					CheckedImage = My.Resources.ModernUI.tool_btn_toolbar_outline_2
					DisabledCheckedImage = My.Resources.ModernUI.tool_btn_toolbar_outline_2_disabled
				Case HighlighterFeature.Pink
					MouseDownImage = My.Resources.ModernUI.tool_btn_toolbar_purple_highlighter_2
					CheckedImage = My.Resources.ModernUI.tool_btn_toolbar_purple_highlighter_2
					DisabledCheckedImage = My.Resources.ModernUI.tool_btn_pink_highlighter_2_disabled
				Case HighlighterFeature.Orange
					MouseDownImage = My.Resources.ModernUI.tool_btn_toolbar_orange_highlighter_2
					CheckedImage = My.Resources.ModernUI.tool_btn_toolbar_orange_highlighter_2
					DisabledCheckedImage = My.Resources.ModernUI.tool_btn_orange_highlighter_2_disabled
				Case HighlighterFeature.Gray
					MouseDownImage = My.Resources.ModernUI.tool_btn_toolbar_gray_highlighter_2
					CheckedImage = My.Resources.ModernUI.tool_btn_toolbar_gray_highlighter_2
					DisabledCheckedImage = My.Resources.ModernUI.tool_btn_toolbar_gray_highlighter_2_disabled
				Case HighlighterFeature.Yellow
					MouseDownImage = My.Resources.ModernUI.tool_btn_toolbar_yellow_highlighter_2
					CheckedImage = My.Resources.ModernUI.tool_btn_toolbar_yellow_highlighter_2
					DisabledCheckedImage = My.Resources.ModernUI.tool_btn_toolbar_yellow_highlighter_2_disabled
				Case HighlighterFeature.BlueCircle
					MouseDownImage = My.Resources.ModernUI.tool_btn_toolbar_blue_outline_2
					CheckedImage = My.Resources.ModernUI.tool_btn_toolbar_blue_outline_2
					DisabledCheckedImage = My.Resources.ModernUI.tool_btn_toolbar_blue_outline_2_disabled
				Case HighlighterFeature.CrossOut
					MouseDownImage = My.Resources.ModernUI.tool_btn_strike_2
					CheckedImage = My.Resources.ModernUI.tool_btn_strike_2
					DisabledCheckedImage = My.Resources.ModernUI.tool_btn_strike_disabled
				' Any value outside the nine listed styles, such as an integer cast to
				' HighlighterFeature, throws ArgumentException.
				Case Else
					Throw New ArgumentException()
			End Select
		End Set
	End Property

	''' <summary>
	''' The flyout is shown before MyBase.OnClick raises Click, so HandleClick runs only after the
	''' flyout has been shown.
	''' </summary>
	Protected Overrides Sub OnClick(e As EventArgs)
		' Returning before MyBase.OnClick also suppresses the Click event, so when EnableClick is
		' False neither the flyout nor HandleClick runs.
		If Not EnableClick Then
			Return
		End If
		Flyout.ShowNextToToolbarControl()
		MyBase.OnClick(e)
	End Sub

	''' <summary>
	''' Private, but the nested HighlighterFlyout may still call it because nested types can access
	''' the container's private members.
	''' </summary>
	Private Sub ActivateHighlighter()
		RaiseEvent HighlighterActivated()
	End Sub

	''' <summary>
	''' Attached to Click in the constructor. It has no parameters, which Visual Basic's relaxed
	''' delegate conversion allows. It reads Checked as it stands when Click is raised.
	''' </summary>
	Private Sub HandleClick()
		If Checked Then
			RaiseEvent HighlighterInactivated()
		End If
	End Sub

	''' <summary>
	''' The drop-down shown from the highlighter button. It holds one ImageButton per style, and
	''' each one selects that style on the owner.
	''' </summary>
	Public Class HighlighterFlyout
		Inherits ToolbarButtonFlyout
		Public Sub New(highlighterButton As HighlighterButton)
			MyBase.New(highlighterButton)
			' Layout is suspended while the nine entries are added and resumed only after the last
			' one, so the flyout is laid out once.
			SuspendFlyoutLayout()

			' Each entry is sized to its own base image, set up with base, hover, pressed and
			' focus images, and then added. The other eight entries repeat this pattern in the
			' same order.
			YellowHighlightButton = New ImageButton() With {.Size = My.Resources.ModernUI.tool_btn_yellow_highlighter_0.Size}
			YellowHighlightButton.BaseImage = My.Resources.ModernUI.tool_btn_yellow_highlighter_0
			YellowHighlightButton.HoverImage = My.Resources.ModernUI.tool_btn_yellow_highlighter_1
			YellowHighlightButton.MouseDownImage = My.Resources.ModernUI.tool_btn_yellow_highlighter_2
			YellowHighlightButton.FocusOverlay = My.Resources.ModernUI.square_focus
			' The Yellow and Green tooltips come from Highlight.getHighlightName with 1 and 2; the
			' remaining entries take theirs from GetMsg message numbers.
			YellowHighlightButton.SetDescription(ToolTip, Highlight.getHighlightName(1))
			' The lambda passes a fixed style, so this entry always selects Yellow no matter what
			' is currently selected.
			AddHandler YellowHighlightButton.Click, Sub(sender As Object, args As EventArgs) SelectHighlighterType(HighlighterFeature.Yellow)
			MyBase.AddControl(YellowHighlightButton)

			GreenHighlightButton = New ImageButton() With {.Size = My.Resources.ModernUI.tool_btn_green_highlighter_0.Size}
			GreenHighlightButton.BaseImage = My.Resources.ModernUI.tool_btn_green_highlighter_0
			GreenHighlightButton.HoverImage = My.Resources.ModernUI.tool_btn_green_highlighter_1
			GreenHighlightButton.MouseDownImage = My.Resources.ModernUI.tool_btn_green_highlighter_2
			GreenHighlightButton.FocusOverlay = My.Resources.ModernUI.square_focus
			GreenHighlightButton.SetDescription(ToolTip, Highlight.getHighlightName(2))
			AddHandler GreenHighlightButton.Click, Sub(sender As Object, args As EventArgs) SelectHighlighterType(HighlighterFeature.Green)
			MyBase.AddControl(GreenHighlightButton)

			BlueHighlightButton = New ImageButton() With {.Size = My.Resources.ModernUI.tool_btn_blue_highlighter_0.Size}
			BlueHighlightButton.BaseImage = My.Resources.ModernUI.tool_btn_blue_highlighter_0
			BlueHighlightButton.HoverImage = My.Resources.ModernUI.tool_btn_blue_highlighter_1
			BlueHighlightButton.MouseDownImage = My.Resources.ModernUI.tool_btn_blue_highlighter_2
			BlueHighlightButton.FocusOverlay = My.Resources.ModernUI.square_focus
			BlueHighlightButton.SetDescription(ToolTip, GetMsg(8813))
			AddHandler BlueHighlightButton.Click, Sub(sender As Object, args As EventArgs) SelectHighlighterType(HighlighterFeature.Blue)
			MyBase.AddControl(BlueHighlightButton)

			PinkHighlightButton = New ImageButton() With {.Size = My.Resources.ModernUI.tool_btn_purple_highlighter_0.Size}
			PinkHighlightButton.BaseImage = My.Resources.ModernUI.tool_btn_purple_highlighter_0
			PinkHighlightButton.HoverImage = My.Resources.ModernUI.tool_btn_purple_highlighter_1
			PinkHighlightButton.MouseDownImage = My.Resources.ModernUI.tool_btn_purple_highlighter_2
			PinkHighlightButton.FocusOverlay = My.Resources.ModernUI.square_focus
			PinkHighlightButton.SetDescription(ToolTip, GetMsg(8818))
			AddHandler PinkHighlightButton.Click, Sub(sender As Object, args As EventArgs) SelectHighlighterType(HighlighterFeature.Pink)
			MyBase.AddControl(PinkHighlightButton)

			OrangeHighlightButton = New ImageButton() With {.Size = My.Resources.ModernUI.tool_btn_orange_highlighter_0.Size}
			OrangeHighlightButton.BaseImage = My.Resources.ModernUI.tool_btn_orange_highlighter_0
			OrangeHighlightButton.HoverImage = My.Resources.ModernUI.tool_btn_orange_highlighter_1
			OrangeHighlightButton.MouseDownImage = My.Resources.ModernUI.tool_btn_orange_highlighter_2
			OrangeHighlightButton.FocusOverlay = My.Resources.ModernUI.square_focus
			OrangeHighlightButton.SetDescription(ToolTip, GetMsg(8817))
			AddHandler OrangeHighlightButton.Click, Sub(sender As Object, args As EventArgs) SelectHighlighterType(HighlighterFeature.Orange)
			MyBase.AddControl(OrangeHighlightButton)

			GrayHighlightButton = New ImageButton() With {.Size = My.Resources.ModernUI.tool_btn_gray_highlighter_0.Size}
			GrayHighlightButton.BaseImage = My.Resources.ModernUI.tool_btn_gray_highlighter_0
			GrayHighlightButton.HoverImage = My.Resources.ModernUI.tool_btn_gray_highlighter_1
			GrayHighlightButton.MouseDownImage = My.Resources.ModernUI.tool_btn_gray_highlighter_2
			GrayHighlightButton.FocusOverlay = My.Resources.ModernUI.square_focus
			GrayHighlightButton.SetDescription(ToolTip, GetMsg(8815))
			AddHandler GrayHighlightButton.Click, Sub(sender As Object, args As EventArgs) SelectHighlighterType(HighlighterFeature.Gray)
			MyBase.AddControl(GrayHighlightButton)

			' The red circle style uses the outline image set; its style name differs from its
			' resource names.
			RedCircleButton = New ImageButton() With {.Size = My.Resources.ModernUI.tool_btn_outline_0.Size}
			RedCircleButton.BaseImage = My.Resources.ModernUI.tool_btn_outline_0
			RedCircleButton.HoverImage = My.Resources.ModernUI.tool_btn_outline_1
			RedCircleButton.MouseDownImage = My.Resources.ModernUI.tool_btn_outline_2
			RedCircleButton.FocusOverlay = My.Resources.ModernUI.square_focus
			RedCircleButton.SetDescription(ToolTip, GetMsg(8819))
			AddHandler RedCircleButton.Click, Sub(sender As Object, args As EventArgs) SelectHighlighterType(HighlighterFeature.RedCircle)
			MyBase.AddControl(RedCircleButton)

			BlueCircleButton = New ImageButton() With {.Size = My.Resources.ModernUI.tool_btn_blue_outline_0.Size}
			BlueCircleButton.BaseImage = My.Resources.ModernUI.tool_btn_blue_outline_0
			BlueCircleButton.HoverImage = My.Resources.ModernUI.tool_btn_blue_outline_1
			BlueCircleButton.MouseDownImage = My.Resources.ModernUI.tool_btn_blue_outline_2
			BlueCircleButton.FocusOverlay = My.Resources.ModernUI.square_focus
			BlueCircleButton.SetDescription(ToolTip, GetMsg(8812))
			AddHandler BlueCircleButton.Click, Sub(sender As Object, args As EventArgs) SelectHighlighterType(HighlighterFeature.BlueCircle)
			MyBase.AddControl(BlueCircleButton)

			' Cross-out uses the strike images, and OnOpened shows its pressed image
			' tool_btn_strike_2 on the toolbar button.
			CrossOutButton = New ImageButton() With {.Size = My.Resources.ModernUI.tool_btn_strike_0.Size}
			CrossOutButton.BaseImage = My.Resources.ModernUI.tool_btn_strike_0
			CrossOutButton.HoverImage = My.Resources.ModernUI.tool_btn_strike_1
			CrossOutButton.MouseDownImage = My.Resources.ModernUI.tool_btn_strike_2
			CrossOutButton.FocusOverlay = My.Resources.ModernUI.square_focus
			CrossOutButton.SetDescription(ToolTip, GetMsg(10358))
			AddHandler CrossOutButton.Click, Sub(sender As Object, args As EventArgs) SelectHighlighterType(HighlighterFeature.CrossOut)
			MyBase.AddControl(CrossOutButton)
			ResumeFlyoutLayout()
		End Sub

		''' <summary>
		''' Gives typed access to the owning button. DirectCast throws InvalidCastException if
		''' SourceControl is not a HighlighterButton.
		''' </summary>
		Private ReadOnly Property HighlighterButton As HighlighterButton
			Get
				Return DirectCast(SourceControl, HighlighterButton)
			End Get
		End Property

		''' <summary>
		''' SelectedType is set before the event is raised, so HighlighterActivated handlers already
		''' see the new style and the updated state images.
		''' </summary>
		Private Sub SelectHighlighterType(type As HighlighterFeature)
			HighlighterButton.SelectedType = type
			HighlighterButton.ActivateHighlighter()
		End Sub

		Protected Overrides Sub OnOpened(e As EventArgs)
			' There is no Case Else here, so an unlisted style leaves the button's Image unchanged
			' instead of throwing.
			Select Case HighlighterButton.SelectedType
				Case HighlighterFeature.Blue
					HighlighterButton.Image = My.Resources.ModernUI.tool_btn_toolbar_blue_highlighter_2
				Case HighlighterFeature.Green
					HighlighterButton.Image = My.Resources.ModernUI.tool_btn_toolbar_green_highlighter_2
				Case HighlighterFeature.RedCircle
					HighlighterButton.Image = My.Resources.ModernUI.tool_btn_toolbar_outline_2
				Case HighlighterFeature.Pink
					HighlighterButton.Image = My.Resources.ModernUI.tool_btn_toolbar_purple_highlighter_2
				Case HighlighterFeature.Yellow
					HighlighterButton.Image = My.Resources.ModernUI.tool_btn_toolbar_yellow_highlighter_2
				Case HighlighterFeature.Orange
					HighlighterButton.Image = My.Resources.ModernUI.tool_btn_toolbar_orange_highlighter_2
				Case HighlighterFeature.Gray
					HighlighterButton.Image = My.Resources.ModernUI.tool_btn_toolbar_gray_highlighter_2
				Case HighlighterFeature.BlueCircle
					HighlighterButton.Image = My.Resources.ModernUI.tool_btn_toolbar_blue_outline_2
				Case HighlighterFeature.CrossOut
					HighlighterButton.Image = My.Resources.ModernUI.tool_btn_strike_2
			End Select

			' An entry gets its disabled image only when the owner is Checked and this style is
			' selected; otherwise its Image is Nothing. Since SelectedType holds one value, at
			' most one entry is marked. For example, Checked with Green marks only
			' GreenHighlightButton, while unchecked clears all nine.
			YellowHighlightButton.Image = If((HighlighterButton.Checked And (HighlighterButton.SelectedType = HighlighterFeature.Yellow)), My.Resources.ModernUI.tool_btn_yellow_highlighter_disabled, Nothing)
			GreenHighlightButton.Image = If((HighlighterButton.Checked And (HighlighterButton.SelectedType = HighlighterFeature.Green)), My.Resources.ModernUI.tool_btn_green_highlighter_disabled, Nothing)
			BlueHighlightButton.Image = If((HighlighterButton.Checked And (HighlighterButton.SelectedType = HighlighterFeature.Blue)), My.Resources.ModernUI.tool_btn_blue_highlighter_disabled, Nothing)
			PinkHighlightButton.Image = If((HighlighterButton.Checked And (HighlighterButton.SelectedType = HighlighterFeature.Pink)), My.Resources.ModernUI.tool_btn_purple_highlighter_disabled, Nothing)
			OrangeHighlightButton.Image = If((HighlighterButton.Checked And (HighlighterButton.SelectedType = HighlighterFeature.Orange)), My.Resources.ModernUI.tool_btn_orange_highlighter_disabled, Nothing)
			GrayHighlightButton.Image = If((HighlighterButton.Checked And (HighlighterButton.SelectedType = HighlighterFeature.Gray)), My.Resources.ModernUI.tool_btn_gray_highlighter_disabled, Nothing)
			RedCircleButton.Image = If((HighlighterButton.Checked And (HighlighterButton.SelectedType = HighlighterFeature.RedCircle)), My.Resources.ModernUI.tool_btn_outline_disabled, Nothing)
			BlueCircleButton.Image = If((HighlighterButton.Checked And (HighlighterButton.SelectedType = HighlighterFeature.BlueCircle)), My.Resources.ModernUI.tool_btn_blue_outline_disabled, Nothing)
			CrossOutButton.Image = If((HighlighterButton.Checked And (HighlighterButton.SelectedType = HighlighterFeature.CrossOut)), My.Resources.ModernUI.tool_btn_strike_disabled, Nothing)

			' The base handler runs after all images are assigned, so the flyout opens with the
			' button and entry images already updated.
			MyBase.OnOpened(e)
		End Sub

		Protected Overrides Sub OnClosed(e As ToolStripDropDownClosedEventArgs)
			' Clears the Image override set in OnOpened, so the button goes back to the state
			' images chosen by SelectedType.
			HighlighterButton.Image = Nothing
			MyBase.OnClosed(e)
		End Sub

		''' <summary>
		''' Public fields for the nine entries. All are assigned in the constructor, and OnOpened
		''' dereferences each one, so none may be set to Nothing afterwards.
		''' </summary>
		Public YellowHighlightButton As ImageButton
		Public GreenHighlightButton As ImageButton
		Public BlueHighlightButton As ImageButton
		Public PinkHighlightButton As ImageButton
		Public OrangeHighlightButton As ImageButton
		Public GrayHighlightButton As ImageButton
		Public RedCircleButton As ImageButton
		Public BlueCircleButton As ImageButton
		Public CrossOutButton As ImageButton

	End Class
End Class
End Namespace
