' Provides a toolbar image button for choosing a text color, plus a drop-down flyout of eleven
' color swatches. Clicking the toolbar button opens the flyout. Clicking a swatch first stores the
' color in the button's SelectedType and then raises ChangeTextColor, so handlers read the new
' color from SelectedType. SelectedType is the shared state between the two classes. Its setter
' swaps the toolbar button's pressed, checked and disabled-checked images to match the color, and
' the flyout reads it on opening to tint the owner and mark the active swatch. The button's
' constructor gives SelectedType its first value before it builds the flyout.
Imports Cydeto.ModernUI
Imports ModernControls

Namespace ModernUI
''' <summary>
''' Toolbar button whose images follow the chosen text color; the color itself is chosen through the
''' nested flyout, not by clicking this button.
''' </summary>
Public Class ChangeTextColorButton
    Inherits ImageButton


    ''' <summary>
    ''' Backing store for SelectedType, written only through the property setter so the images
    ''' always follow it.
    ''' </summary>
    Private m_SelectedType As TextColorFeature
    ''' <summary>
    ''' Created once in the constructor and reused on every click; OnClick dereferences it without a
    ''' null check.
    ''' </summary>
    Public Property Flyout As TextColorFlyout

    ''' <summary>
    ''' Carries no arguments, so listeners must read SelectedType for the chosen color; it is raised
    ''' only from the flyout, after SelectedType is already updated.
    ''' </summary>
    Public Event ChangeTextColor()

    ''' <summary>
    ''' Each set rebuilds the image set, even when the value is unchanged.
    ''' </summary>
    Public Property SelectedType() As TextColorFeature
        Get
            Return m_SelectedType
        End Get
        Set(ByVal value As TextColorFeature)
            m_SelectedType = value
            ' The focus, base, hover and disabled images are the same for every color; only the
            ' pressed, checked and disabled-checked images below depend on the selected color.
            FocusOverlay = My.Resources.ModernUI.square_focus
            BaseImage = My.Resources.ModernUI.tool_btn_toolbar_text_color_0
            HoverImage = My.Resources.ModernUI.tool_btn_toolbar_text_color_0
            DisabledImage = My.Resources.ModernUI.tool_btn_toolbar_text_color_disabled

            ' Each of the eleven named colors maps to its own "_2" image for both pressed and
            ' checked, and its own "_disabled" image for disabled-checked. For example, DarkTeal
            ' does not exist, but Teal selects the teal_2 and teal_disabled pair.
            Select Case m_SelectedType
                Case TextColorFeature.Black
                    MouseDownImage = My.Resources.ModernUI.tool_btn_toolbar_text_color_black_2
                    CheckedImage = My.Resources.ModernUI.tool_btn_toolbar_text_color_black_2
                    DisabledCheckedImage = My.Resources.ModernUI.tool_btn_toolbar_text_color_black_disabled

                Case TextColorFeature.DarkBlue
                    MouseDownImage = My.Resources.ModernUI.tool_btn_toolbar_text_color_dark_blue_2
                    CheckedImage = My.Resources.ModernUI.tool_btn_toolbar_text_color_dark_blue_2
                    DisabledCheckedImage = My.Resources.ModernUI.tool_btn_toolbar_text_color_dark_blue_disabled

                Case TextColorFeature.DarkGreen
                    MouseDownImage = My.Resources.ModernUI.tool_btn_toolbar_text_color_dark_green_2
                    CheckedImage = My.Resources.ModernUI.tool_btn_toolbar_text_color_dark_green_2
                    DisabledCheckedImage = My.Resources.ModernUI.tool_btn_toolbar_text_color_dark_green_disabled

                Case TextColorFeature.Teal
                    MouseDownImage = My.Resources.ModernUI.tool_btn_toolbar_text_color_teal_2
                    CheckedImage = My.Resources.ModernUI.tool_btn_toolbar_text_color_teal_2
                    DisabledCheckedImage = My.Resources.ModernUI.tool_btn_toolbar_text_color_teal_disabled

                Case TextColorFeature.DarkRed
                    MouseDownImage = My.Resources.ModernUI.tool_btn_toolbar_text_color_dark_red_2
                    CheckedImage = My.Resources.ModernUI.tool_btn_toolbar_text_color_dark_red_2
                    DisabledCheckedImage = My.Resources.ModernUI.tool_btn_toolbar_text_color_dark_red_disabled

                Case TextColorFeature.DarkPurple
                    MouseDownImage = My.Resources.ModernUI.tool_btn_toolbar_text_color_dark_purple_2
                    CheckedImage = My.Resources.ModernUI.tool_btn_toolbar_text_color_dark_purple_2
                    DisabledCheckedImage = My.Resources.ModernUI.tool_btn_toolbar_text_color_dark_purple_disabled

                Case TextColorFeature.DarkYellow
                    MouseDownImage = My.Resources.ModernUI.tool_btn_toolbar_text_color_dark_yellow_2
                    CheckedImage = My.Resources.ModernUI.tool_btn_toolbar_text_color_dark_yellow_2
                    DisabledCheckedImage = My.Resources.ModernUI.tool_btn_toolbar_text_color_dark_yellow_disabled

                Case TextColorFeature.LightGray
                    MouseDownImage = My.Resources.ModernUI.tool_btn_toolbar_text_color_light_gray_2
                    CheckedImage = My.Resources.ModernUI.tool_btn_toolbar_text_color_light_gray_2
                    DisabledCheckedImage = My.Resources.ModernUI.tool_btn_toolbar_text_color_light_gray_disabled

                Case TextColorFeature.DarkGray
                    MouseDownImage = My.Resources.ModernUI.tool_btn_toolbar_text_color_dark_gray_2
                    CheckedImage = My.Resources.ModernUI.tool_btn_toolbar_text_color_dark_gray_2
                    DisabledCheckedImage = My.Resources.ModernUI.tool_btn_toolbar_text_color_dark_gray_disabled

                Case TextColorFeature.Red
                    MouseDownImage = My.Resources.ModernUI.tool_btn_toolbar_text_color_red_2
                    CheckedImage = My.Resources.ModernUI.tool_btn_toolbar_text_color_red_2
                    DisabledCheckedImage = My.Resources.ModernUI.tool_btn_toolbar_text_color_red_disabled

                Case TextColorFeature.White
                    MouseDownImage = My.Resources.ModernUI.tool_btn_toolbar_text_color_white_2
                    CheckedImage = My.Resources.ModernUI.tool_btn_toolbar_text_color_white_2
                    DisabledCheckedImage = My.Resources.ModernUI.tool_btn_toolbar_text_color_white_disabled

                ' A value outside the eleven named members throws. By then the field already holds
                ' the new value and the shared images have been reset, while the three
                ' color-specific images keep their previous values.
                Case Else
                    Throw New ArgumentException
            End Select
        End Set
    End Property

    ''' <summary>
    ''' The order matters: SelectedType must run first so BaseImage exists before its size is read,
    ''' and the flyout is built last so OnClick always finds it.
    ''' </summary>
    Public Sub New()
        ' Black is the starting color, and with it come the black pressed and checked images.
        SelectedType = TextColorFeature.Black
        ' Sizes the control to the neutral base image that the setter just assigned.
        Size = BaseImage.Size
        ' Passes this button to the flyout, which casts its SourceControl back to
        ' ChangeTextColorButton. Any other owner type would make that cast fail.
        Flyout = New TextColorFlyout(Me)
    End Sub

    ''' <summary>
    ''' Opens the color flyout instead of changing the color directly; the color changes only when a
    ''' swatch is clicked.
    ''' </summary>
    Protected Overrides Sub OnClick(e As EventArgs)
        ' When EnableClick is False, neither the flyout nor the base OnClick runs, so the click is
        ' swallowed entirely.
        If Not EnableClick Then Exit Sub
        ' The flyout is shown before the base click processing runs.
        Flyout.ShowNextToToolbarControl()

        ' Base processing runs only for clicks that passed the EnableClick check.
        MyBase.OnClick(e)
    End Sub

    ''' <summary>
    ''' Private, yet callable from the nested flyout class, because a nested type may use its
    ''' containing class's private members. It exists so the flyout can raise this class's event,
    ''' which only the declaring class can do.
    ''' </summary>
    Private Sub ChangeTextColorRequest()
        RaiseEvent ChangeTextColor()
    End Sub

    ''' <summary>
    ''' Drop-down of color swatches. Each swatch writes its color into the owning button and asks
    ''' the owner to raise ChangeTextColor.
    ''' </summary>
    Public Class TextColorFlyout
        Inherits ToolbarButtonFlyout

        ''' <summary>
        ''' Typed view of the flyout's source control. Every method below goes through this property
        ''' to reach the owner's SelectedType, Checked and Image.
        ''' </summary>
        Private ReadOnly Property ChangeTextColorButton As ChangeTextColorButton
            Get
                Return CType(SourceControl, ChangeTextColorButton)
            End Get
        End Property

        ''' <summary>
        ''' The eleven swatch buttons, one per named color. They are kept as fields so that OnOpened
        ''' can reset each one's Image every time the flyout opens.
        ''' </summary>
        Public BlackTextColorButton As ImageButton
        Public DarkBlueTextColorButton As ImageButton
        Public DarkGreenTextColorButton As ImageButton
        Public TealTextColorButton As ImageButton
        Public DarkRedTextColorButton As ImageButton
        Public DarkPurpleTextColorButton As ImageButton
        Public DarkYellowTextColorButton As ImageButton
        Public LightGrayTextColorButton As ImageButton
        Public DarkGrayTextColorButton As ImageButton
        Public RedTextColorButton As ImageButton
        Public WhiteTextColorButton As ImageButton

        ''' <summary>
        ''' Builds every swatch in the same pattern: size and images from the color's "_0", "_1" and
        ''' "_2" resources, a shared focus overlay, a tooltip from GetMsg, a click handler, then
        ''' AddControl.
        ''' </summary>
        Public Sub New(TextColorButton As ChangeTextColorButton)
            ' Hands the owning button to the base flyout before any swatch is built.
            MyBase.New(TextColorButton)

            ' Layout is suspended while the eleven swatches are added and resumed once at the end,
            ' rather than being updated after each AddControl.
            SuspendFlyoutLayout()

            ' The swatch takes its size from its own "_0" image, so each button matches its
            ' artwork.
            BlackTextColorButton = New ImageButton() With {
                .Size = My.Resources.ModernUI.tool_btn_text_color_black_0.Size,
                .BaseImage = My.Resources.ModernUI.tool_btn_text_color_black_0,
                .HoverImage = My.Resources.ModernUI.tool_btn_text_color_black_1,
                .MouseDownImage = My.Resources.ModernUI.tool_btn_text_color_black_2,
                .FocusOverlay = My.Resources.ModernUI.square_focus
            }
            ' The tooltip text comes from GetMsg with a per-color message number. Each swatch uses
            ' a different number.
            BlackTextColorButton.SetDescription(ToolTip, GetMsg(6997))
            ' The lambda captures a constant color, so each swatch always reports the same
            ' TextColorFeature, whatever its position in the flyout.
            AddHandler BlackTextColorButton.Click, Sub(sender, args) SelectTextColorType(TextColorFeature.Black)
            ' Swatches are added in declaration order, from Black through White.
            AddControl(BlackTextColorButton)

            DarkBlueTextColorButton = New ImageButton() With {
                .Size = My.Resources.ModernUI.tool_btn_text_color_dark_blue_0.Size,
                .BaseImage = My.Resources.ModernUI.tool_btn_text_color_dark_blue_0,
                .HoverImage = My.Resources.ModernUI.tool_btn_text_color_dark_blue_1,
                .MouseDownImage = My.Resources.ModernUI.tool_btn_text_color_dark_blue_2,
                .FocusOverlay = My.Resources.ModernUI.square_focus
            }
            DarkBlueTextColorButton.SetDescription(ToolTip, GetMsg(7025))
            AddHandler DarkBlueTextColorButton.Click, Sub(sender, args) SelectTextColorType(TextColorFeature.DarkBlue)
            AddControl(DarkBlueTextColorButton)

            DarkGreenTextColorButton = New ImageButton() With {
                .Size = My.Resources.ModernUI.tool_btn_text_color_dark_green_0.Size,
                .BaseImage = My.Resources.ModernUI.tool_btn_text_color_dark_green_0,
                .HoverImage = My.Resources.ModernUI.tool_btn_text_color_dark_green_1,
                .MouseDownImage = My.Resources.ModernUI.tool_btn_text_color_dark_green_2,
                .FocusOverlay = My.Resources.ModernUI.square_focus
            }
            DarkGreenTextColorButton.SetDescription(ToolTip, GetMsg(7027))
            AddHandler DarkGreenTextColorButton.Click, Sub(sender, args) SelectTextColorType(TextColorFeature.DarkGreen)
            AddControl(DarkGreenTextColorButton)

            TealTextColorButton = New ImageButton() With {
                .Size = My.Resources.ModernUI.tool_btn_text_color_teal_0.Size,
                .BaseImage = My.Resources.ModernUI.tool_btn_text_color_teal_0,
                .HoverImage = My.Resources.ModernUI.tool_btn_text_color_teal_1,
                .MouseDownImage = My.Resources.ModernUI.tool_btn_text_color_teal_2,
                .FocusOverlay = My.Resources.ModernUI.square_focus
            }
            TealTextColorButton.SetDescription(ToolTip, GetMsg(7240))
            AddHandler TealTextColorButton.Click, Sub(sender, args) SelectTextColorType(TextColorFeature.Teal)
            AddControl(TealTextColorButton)

            DarkRedTextColorButton = New ImageButton() With {
                .Size = My.Resources.ModernUI.tool_btn_text_color_dark_red_0.Size,
                .BaseImage = My.Resources.ModernUI.tool_btn_text_color_dark_red_0,
                .HoverImage = My.Resources.ModernUI.tool_btn_text_color_dark_red_1,
                .MouseDownImage = My.Resources.ModernUI.tool_btn_text_color_dark_red_2,
                .FocusOverlay = My.Resources.ModernUI.square_focus
            }
            DarkRedTextColorButton.SetDescription(ToolTip, GetMsg(7029))
            AddHandler DarkRedTextColorButton.Click, Sub(sender, args) SelectTextColorType(TextColorFeature.DarkRed)
            AddControl(DarkRedTextColorButton)

            DarkPurpleTextColorButton = New ImageButton() With {
                .Size = My.Resources.ModernUI.tool_btn_text_color_dark_purple_0.Size,
                .BaseImage = My.Resources.ModernUI.tool_btn_text_color_dark_purple_0,
                .HoverImage = My.Resources.ModernUI.tool_btn_text_color_dark_purple_1,
                .MouseDownImage = My.Resources.ModernUI.tool_btn_text_color_dark_purple_2,
                .FocusOverlay = My.Resources.ModernUI.square_focus
            }
            DarkPurpleTextColorButton.SetDescription(ToolTip, GetMsg(7028))
            AddHandler DarkPurpleTextColorButton.Click, Sub(sender, args) SelectTextColorType(TextColorFeature.DarkPurple)
            AddControl(DarkPurpleTextColorButton)

            DarkYellowTextColorButton = New ImageButton() With {
                .Size = My.Resources.ModernUI.tool_btn_text_color_dark_yellow_0.Size,
                .BaseImage = My.Resources.ModernUI.tool_btn_text_color_dark_yellow_0,
                .HoverImage = My.Resources.ModernUI.tool_btn_text_color_dark_yellow_1,
                .MouseDownImage = My.Resources.ModernUI.tool_btn_text_color_dark_yellow_2,
                .FocusOverlay = My.Resources.ModernUI.square_focus
            }
            DarkYellowTextColorButton.SetDescription(ToolTip, GetMsg(7030))
            AddHandler DarkYellowTextColorButton.Click, Sub(sender, args) SelectTextColorType(TextColorFeature.DarkYellow)
            AddControl(DarkYellowTextColorButton)

            LightGrayTextColorButton = New ImageButton() With {
                .Size = My.Resources.ModernUI.tool_btn_text_color_light_gray_0.Size,
                .BaseImage = My.Resources.ModernUI.tool_btn_text_color_light_gray_0,
                .HoverImage = My.Resources.ModernUI.tool_btn_text_color_light_gray_1,
                .MouseDownImage = My.Resources.ModernUI.tool_btn_text_color_light_gray_2,
                .FocusOverlay = My.Resources.ModernUI.square_focus
            }
            LightGrayTextColorButton.SetDescription(ToolTip, GetMsg(7117))
            AddHandler LightGrayTextColorButton.Click, Sub(sender, args) SelectTextColorType(TextColorFeature.LightGray)
            AddControl(LightGrayTextColorButton)

            DarkGrayTextColorButton = New ImageButton() With {
                .Size = My.Resources.ModernUI.tool_btn_text_color_dark_gray_0.Size,
                .BaseImage = My.Resources.ModernUI.tool_btn_text_color_dark_gray_0,
                .HoverImage = My.Resources.ModernUI.tool_btn_text_color_dark_gray_1,
                .MouseDownImage = My.Resources.ModernUI.tool_btn_text_color_dark_gray_2,
                .FocusOverlay = My.Resources.ModernUI.square_focus
            }
            DarkGrayTextColorButton.SetDescription(ToolTip, GetMsg(7026))
            AddHandler DarkGrayTextColorButton.Click, Sub(sender, args) SelectTextColorType(TextColorFeature.DarkGray)
            AddControl(DarkGrayTextColorButton)

            RedTextColorButton = New ImageButton() With {
                .Size = My.Resources.ModernUI.tool_btn_text_color_red_0.Size,
                .BaseImage = My.Resources.ModernUI.tool_btn_text_color_red_0,
                .HoverImage = My.Resources.ModernUI.tool_btn_text_color_red_1,
                .MouseDownImage = My.Resources.ModernUI.tool_btn_text_color_red_2,
                .FocusOverlay = My.Resources.ModernUI.square_focus
            }
            RedTextColorButton.SetDescription(ToolTip, GetMsg(7183))
            AddHandler RedTextColorButton.Click, Sub(sender, args) SelectTextColorType(TextColorFeature.Red)
            AddControl(RedTextColorButton)

            ' White is the last swatch; ResumeFlyoutLayout follows it, so any swatch added later
            ' should go above that call.
            WhiteTextColorButton = New ImageButton() With {
                .Size = My.Resources.ModernUI.tool_btn_text_color_white_0.Size,
                .BaseImage = My.Resources.ModernUI.tool_btn_text_color_white_0,
                .HoverImage = My.Resources.ModernUI.tool_btn_text_color_white_1,
                .MouseDownImage = My.Resources.ModernUI.tool_btn_text_color_white_2,
                .FocusOverlay = My.Resources.ModernUI.square_focus
            }
            WhiteTextColorButton.SetDescription(ToolTip, GetMsg(7261))
            AddHandler WhiteTextColorButton.Click, Sub(sender, args) SelectTextColorType(TextColorFeature.White)
            AddControl(WhiteTextColorButton)

            ' Matches the SuspendFlyoutLayout call at the top; both must stay paired around the
            ' AddControl calls.
            ResumeFlyoutLayout()

        End Sub
        ''' <summary>
        ''' Shared click path for all eleven swatches. The flyout is not closed here.
        ''' </summary>
        Private Sub SelectTextColorType(type As TextColorFeature)
            ' Setting the color first refreshes the owner's pressed and checked images and makes
            ' the value visible to listeners.
            ChangeTextColorButton.SelectedType = type
            ' Raised after the assignment, so a ChangeTextColor handler that reads SelectedType
            ' sees the swatch just clicked.
            ChangeTextColorButton.ChangeTextColorRequest()
        End Sub

        ''' <summary>
        ''' Runs each time the flyout opens and refreshes both the owner's Image and every swatch's
        ''' Image from the current SelectedType and Checked state.
        ''' </summary>
        Protected Overrides Sub OnOpened(e As EventArgs)
            ' Tints the owner with the selected color's "_2" image while the flyout is open. This
            ' Select has no Else branch, so an unlisted value leaves Image unchanged.
            Select Case ChangeTextColorButton.SelectedType
                Case TextColorFeature.Black
                    ChangeTextColorButton.Image = My.Resources.ModernUI.tool_btn_toolbar_text_color_black_2
                Case TextColorFeature.DarkBlue
                    ChangeTextColorButton.Image = My.Resources.ModernUI.tool_btn_toolbar_text_color_dark_blue_2
                Case TextColorFeature.DarkGreen
                    ChangeTextColorButton.Image = My.Resources.ModernUI.tool_btn_toolbar_text_color_dark_green_2
                Case TextColorFeature.Teal
                    ChangeTextColorButton.Image = My.Resources.ModernUI.tool_btn_toolbar_text_color_teal_2
                Case TextColorFeature.DarkRed
                    ChangeTextColorButton.Image = My.Resources.ModernUI.tool_btn_toolbar_text_color_dark_red_2
                Case TextColorFeature.DarkPurple
                    ChangeTextColorButton.Image = My.Resources.ModernUI.tool_btn_toolbar_text_color_dark_purple_2
                Case TextColorFeature.DarkYellow
                    ChangeTextColorButton.Image = My.Resources.ModernUI.tool_btn_toolbar_text_color_dark_yellow_2
                Case TextColorFeature.LightGray
                    ChangeTextColorButton.Image = My.Resources.ModernUI.tool_btn_toolbar_text_color_light_gray_2
                Case TextColorFeature.DarkGray
                    ChangeTextColorButton.Image = My.Resources.ModernUI.tool_btn_toolbar_text_color_dark_gray_2
                Case TextColorFeature.Red
                    ChangeTextColorButton.Image = My.Resources.ModernUI.tool_btn_toolbar_text_color_red_2
                Case TextColorFeature.White
                    ChangeTextColorButton.Image = My.Resources.ModernUI.tool_btn_toolbar_text_color_white_2
            End Select

            ' A swatch gets its "_disabled" image only when the owner is Checked and that swatch's
            ' color is selected, and every other swatch is cleared to Nothing. For example, with
            ' Checked True and SelectedType DarkRed, only DarkRedTextColorButton shows an image;
            ' with Checked False, all eleven are cleared.
            BlackTextColorButton.Image = If(ChangeTextColorButton.Checked And ChangeTextColorButton.SelectedType = TextColorFeature.Black, My.Resources.ModernUI.tool_btn_text_color_black_disabled, Nothing)
            DarkBlueTextColorButton.Image = If(ChangeTextColorButton.Checked And ChangeTextColorButton.SelectedType = TextColorFeature.DarkBlue, My.Resources.ModernUI.tool_btn_text_color_dark_blue_disabled, Nothing)
            DarkGreenTextColorButton.Image = If(ChangeTextColorButton.Checked And ChangeTextColorButton.SelectedType = TextColorFeature.DarkGreen, My.Resources.ModernUI.tool_btn_text_color_dark_green_disabled, Nothing)
            TealTextColorButton.Image = If(ChangeTextColorButton.Checked And ChangeTextColorButton.SelectedType = TextColorFeature.Teal, My.Resources.ModernUI.tool_btn_text_color_teal_disabled, Nothing)
            DarkRedTextColorButton.Image = If(ChangeTextColorButton.Checked And ChangeTextColorButton.SelectedType = TextColorFeature.DarkRed, My.Resources.ModernUI.tool_btn_text_color_dark_red_disabled, Nothing)
            DarkPurpleTextColorButton.Image = If(ChangeTextColorButton.Checked And ChangeTextColorButton.SelectedType = TextColorFeature.DarkPurple, My.Resources.ModernUI.tool_btn_text_color_dark_purple_disabled, Nothing)
            DarkYellowTextColorButton.Image = If(ChangeTextColorButton.Checked And ChangeTextColorButton.SelectedType = TextColorFeature.DarkYellow, My.Resources.ModernUI.tool_btn_text_color_dark_yellow_disabled, Nothing)
            LightGrayTextColorButton.Image = If(ChangeTextColorButton.Checked And ChangeTextColorButton.SelectedType = TextColorFeature.LightGray, My.Resources.ModernUI.tool_btn_text_color_light_gray_disabled, Nothing)
            DarkGrayTextColorButton.Image = If(ChangeTextColorButton.Checked And ChangeTextColorButton.SelectedType = TextColorFeature.DarkGray, My.Resources.ModernUI.tool_btn_text_color_dark_gray_disabled, Nothing)
            RedTextColorButton.Image = If(ChangeTextColorButton.Checked And ChangeTextColorButton.SelectedType = TextColorFeature.Red, My.Resources.ModernUI.tool_btn_text_color_red_disabled, Nothing)
            WhiteTextColorButton.Image = If(ChangeTextColorButton.Checked And ChangeTextColorButton.SelectedType = TextColorFeature.White, My.Resources.ModernUI.tool_btn_text_color_white_disabled, Nothing)

            ' The base open handling runs after the images are set.
            MyBase.OnOpened(e)
        End Sub

        ''' <summary>
        ''' Reverses the owner-tinting done in OnOpened once the flyout closes.
        ''' </summary>
        Protected Overrides Sub OnClosed(e As ToolStripDropDownClosedEventArgs)
            ' Clearing Image lets the owner fall back to its state images (base, hover, checked
            ' and so on) set by SelectedType. The swatch images are left as they are until the
            ' next open resets them.
            ChangeTextColorButton.Image = Nothing
            MyBase.OnClosed(e)
        End Sub
    End Class
End Class
End Namespace
