Imports System.ComponentModel
Imports Cydeto.K3ExtensionMethods

Namespace ModernUI
    ''' <summary>
    ''' Toolbar button that opens a BackgroundColorFlyout of colour swatches. It does not change the
    ''' background itself. It records the pick in SelectedType and raises ChangeBackgroundColor for
    ''' listeners to apply.
    ''' </summary>
    Public Class ChangeBackgroundColorButton
        Inherits ModernControls.ImageButton

        ''' <summary>
        ''' Backing store for SelectedType. In this code it is written only by the property setter,
        ''' so every change also reassigns the toolbar images. The constructor sets it to White
        ''' before the button is sized.
        ''' </summary>
        Private m_SelectedType As BackgroundColorFeature
        ''' <summary>
        ''' Assigned at the end of the constructor. OnClick calls ShowNextToToolbarControl on it
        ''' with no Nothing check, so it must hold a flyout whenever clicks are enabled. Assigning a
        ''' new BackgroundColorFlyout(Me) would build a fresh set of swatches from supportedColors
        ''' as the list stands at that moment.
        ''' </summary>
        Public Property Flyout As BackgroundColorFlyout
        ''' <summary>
        ''' Holds boxed BackgroundColorFeature values, and Contains compares them by value, so a
        ''' duplicate entry still yields a single swatch. The order of entries has no effect:
        ''' swatches appear in the order of the blocks in the flyout constructor. ReadOnly fixes
        ''' only the reference. Editing the list after the flyout is built neither adds nor removes
        ''' swatches.
        ''' </summary>
        Public ReadOnly supportedColors As New ArrayList

        ''' <summary>
        ''' In this code it is raised from ChangeBackgroundColorRequest, after a swatch click has
        ''' stored the colour. It fires on every swatch click, even when the picked colour equals
        ''' the current SelectedType, because nothing compares the old and new values.
        ''' </summary>
        Public Event ChangeBackgroundColor()

        ''' <summary>
        ''' Assigning this property directly does not raise ChangeBackgroundColor. The constructor's
        ''' White, or any outside assignment, updates the stored value and the images, but listeners
        ''' hear nothing until a swatch is clicked.
        ''' </summary>
        Public Property SelectedType() As BackgroundColorFeature
            Get
                ' Returns the last stored value, whether it came from a swatch click or from a
                ' direct assignment. Before any click this is White, set by the constructor.
                Return m_SelectedType
            End Get
            Set(ByVal value As BackgroundColorFeature)
                ' Every value sets the same four images, so the toolbar icon looks the same
                ' whichever colour is chosen. Only the stored value differs.
                m_SelectedType = value

                Me.FocusOverlay = My.Resources.ModernUI.square_focus
                ' BaseImage and HoverImage both take the _0 resource, so hovering over the toolbar
                ' button shows no visual change.
                Me.BaseImage = My.Resources.ModernUI.tool_btn_toolbar_bg_color_0
                Me.HoverImage = My.Resources.ModernUI.tool_btn_toolbar_bg_color_0
                ' No MouseDownImage is assigned here, whereas each swatch in the flyout gets one
                ' from its _2 resource.
                Me.DisabledImage = My.Resources.ModernUI.tool_btn_toolbar_bg_color_disabled
            End Set
        End Property

        ''' <summary>
        ''' Only the colours added here get swatches. To offer another colour that the flyout has a
        ''' field and block for, add it here. It must be added before the flyout is created at the
        ''' end of this constructor.
        ''' </summary>
        Public Sub New()
            ' These seven values decide the swatches. The flyout tests all 22 colour blocks in its
            ' own fixed order, so these seven pass and appear as White, Rose, Peach, Sky, Gray,
            ' Slate, Granite. Adding Black after Granite here would still place Black first,
            ' because its block is tested first.
            supportedColors.Add(BackgroundColorFeature.White)
            supportedColors.Add(BackgroundColorFeature.Rose)
            supportedColors.Add(BackgroundColorFeature.Peach)
            supportedColors.Add(BackgroundColorFeature.Sky)
            supportedColors.Add(BackgroundColorFeature.Gray)
            supportedColors.Add(BackgroundColorFeature.Slate)
            ' Granite is the last entry here and also the last block in the flyout constructor, so
            ' with this list it is the final swatch added before layout resumes.
            supportedColors.Add(BackgroundColorFeature.Granite)

            ' Must run before the Size line. The SelectedType setter is what assigns BaseImage, so
            ' reading BaseImage.Size any earlier would use a base image this constructor has not
            ' yet set.
            SelectedType = BackgroundColorFeature.White
            ' Size is taken from the base image once. The SelectedType setter never touches Size,
            ' so later picks leave the button at the dimensions of tool_btn_toolbar_bg_color_0.
            Me.Size = Me.BaseImage.Size
            ' Created last because the flyout constructor reads supportedColors through this
            ' button to decide which swatches to build. The flyout builds its buttons only once,
            ' so colours added to the list after this line never get a swatch.
            Me.Flyout = New BackgroundColorFlyout(Me)
        End Sub

        ''' <summary>
        ''' Nothing here checks whether the flyout is already open before ShowNextToToolbarControl
        ''' is called. Every enabled click goes through the same path.
        ''' </summary>
        Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
            ' Returning here skips MyBase.OnClick too. The Click event is not raised either, not
            ' just the flyout kept closed.
            If EnableClick = False Then Return
            ' The panel opens before MyBase.OnClick, so Click handlers run with the flyout already
            ' showing.
            Flyout.ShowNextToToolbarControl()
            MyBase.OnClick(e)
        End Sub

        ''' <summary>
        ''' The event is raised synchronously. When a swatch is clicked, every ChangeBackgroundColor
        ''' handler runs inside that swatch's Click handling, before control returns to it.
        ''' </summary>
        Private Sub ChangeBackgroundColorRequest()
            ' Private, yet reachable from the nested BackgroundColorFlyout, which is its only
            ' caller here. Handlers get no arguments and must read SelectedType for the chosen
            ' colour.
            RaiseEvent ChangeBackgroundColor()
        End Sub

        ''' <summary>
        ''' Panel of swatch buttons, one per colour in the owner's supportedColors, all built once
        ''' in the constructor. The public fields for colours not in that list stay Nothing.
        ''' </summary>
        Public Class BackgroundColorFlyout
            Inherits ToolbarButtonFlyout

            ''' <summary>
            ''' This group of nine fields, and the Red field below, have blocks in the constructor
            ''' but no entry in supportedColors. With the list as the owner builds it, all ten of
            ''' these fields remain Nothing.
            ''' </summary>
            Public BlackBackgroundColorButton As ModernControls.ImageButton
            Public DarkBlueBackgroundColorButton As ModernControls.ImageButton
            Public DarkGreenBackgroundColorButton As ModernControls.ImageButton
            Public TealBackgroundColorButton As ModernControls.ImageButton
            Public DarkRedBackgroundColorButton As ModernControls.ImageButton
            Public DarkPurpleBackgroundColorButton As ModernControls.ImageButton
            Public DarkYellowBackgroundColorButton As ModernControls.ImageButton
            Public LightGrayBackgroundColorButton As ModernControls.ImageButton
            Public DarkGrayBackgroundColorButton As ModernControls.ImageButton

            Public RedBackgroundColorButton As ModernControls.ImageButton

            ''' <summary>
            ''' Of this group of six, only White is in supportedColors by default. Blue, Green,
            ''' LightBlue, Pink and Yellow stay Nothing unless they are added to the list before the
            ''' flyout is built.
            ''' </summary>
            Public WhiteBackgroundColorButton As ModernControls.ImageButton
            Public BlueBackgroundColorButton As ModernControls.ImageButton
            Public GreenBackgroundColorButton As ModernControls.ImageButton
            Public LightBlueBackgroundColorButton As ModernControls.ImageButton
            Public PinkBackgroundColorButton As ModernControls.ImageButton
            Public YellowBackgroundColorButton As ModernControls.ImageButton

            ''' <summary>
            ''' All six colours in this group are in supportedColors. Together with White they make
            ''' the seven swatches built by default, and the other 15 of the 22 fields stay Nothing.
            ''' </summary>
            Public RoseBackgroundColorButton As ModernControls.ImageButton
            Public PeachBackgroundColorButton As ModernControls.ImageButton
            Public SkyBackgroundColorButton As ModernControls.ImageButton
            Public GrayBackgroundColorButton As ModernControls.ImageButton
            Public SlateBackgroundColorButton As ModernControls.ImageButton
            Public GraniteBackgroundColorButton As ModernControls.ImageButton

            ''' <summary>
            ''' Builds every swatch up front. Nothing is created or removed when the panel is later
            ''' opened or closed.
            ''' </summary>
            Public Sub New(ByVal BackgroundColorButton As ChangeBackgroundColorButton)
                ' The swatch tests below reach supportedColors through the
                ' ChangeBackgroundColorButton property, which casts SourceControl. SourceControl
                ' must therefore already refer to the owning button when the first Contains runs.
                ' This base call is what receives that button.
                MyBase.New(BackgroundColorButton)

                ' Paired with ResumeFlyoutLayout at the end of the constructor. Every AddControl
                ' call belongs between the two.
                SuspendFlyoutLayout()

                ' Every swatch block below follows this pattern. A button is created only for
                ' colours in supportedColors, so the field for any other colour stays Nothing and
                ' must be checked before use. The blocks run in a fixed order, which is the order
                ' the swatches are added to the panel.
                If ChangeBackgroundColorButton.supportedColors.Contains(BackgroundColorFeature.Black) Then
                    ' Each flyout creates its own ImageButton for every supported colour. Because
                    ' the owner builds one flyout in its constructor, each toolbar button gets its
                    ' own set of swatch controls.
                    BlackBackgroundColorButton = New ModernControls.ImageButton()
                    ' The button takes the size of its base image so the clickable area matches
                    ' the drawn swatch. The _0, _1 and _2 resources serve as the base, hover and
                    ' pressed images.
                    BlackBackgroundColorButton.Size = My.Resources.ModernUI.tool_btn_bg_color_black_0.Size
                    ' Size was just taken from this same _0 resource, so the button size and the
                    ' base image agree. Changing one of these two lines without the other would
                    ' break that match.
                    BlackBackgroundColorButton.BaseImage = My.Resources.ModernUI.tool_btn_bg_color_black_0
                    ' The swatch gets a separate hover image from the _1 resource. The toolbar
                    ' button instead uses one image for both base and hover.
                    BlackBackgroundColorButton.HoverImage = My.Resources.ModernUI.tool_btn_bg_color_black_1
                    BlackBackgroundColorButton.MouseDownImage = My.Resources.ModernUI.tool_btn_bg_color_black_2
                    BlackBackgroundColorButton.FocusOverlay = My.Resources.ModernUI.square_focus
                    ' Every swatch registers its text with the flyout's ToolTip through
                    ' SetDescription. The number passed to GetMsg differs for each colour and
                    ' selects that swatch's text.
                    BlackBackgroundColorButton.SetDescription(ToolTip, GetMsg(6997))
                    ' The lambda passes a fixed enum value, so each swatch reports its own colour
                    ' regardless of which field holds the button.
                    AddHandler BlackBackgroundColorButton.Click, Sub() SelectBackgroundColorType(BackgroundColorFeature.Black)
                    ' AddControl is called only after size, images, tooltip and handler are all
                    ' set. Each control therefore enters the panel complete, while layout is still
                    ' suspended.
                    AddControl(BlackBackgroundColorButton)
                End If

                ' Inside this nested class, the name ChangeBackgroundColorButton binds to the
                ' private property declared below rather than to the outer type of the same name.
                ' That is how the instance field supportedColors can be read here. DarkBlue is not
                ' in the default list, so by default this test fails.
                If ChangeBackgroundColorButton.supportedColors.Contains(BackgroundColorFeature.DarkBlue) Then
                    DarkBlueBackgroundColorButton = New ModernControls.ImageButton()
                    ' Each swatch is sized from its own _0 image rather than from a shared size.
                    ' Swatch images of different sizes would therefore produce buttons of
                    ' different sizes in the panel.
                    DarkBlueBackgroundColorButton.Size = My.Resources.ModernUI.tool_btn_bg_color_dark_blue_0.Size
                    DarkBlueBackgroundColorButton.BaseImage = My.Resources.ModernUI.tool_btn_bg_color_dark_blue_0
                    DarkBlueBackgroundColorButton.HoverImage = My.Resources.ModernUI.tool_btn_bg_color_dark_blue_1
                    DarkBlueBackgroundColorButton.MouseDownImage = My.Resources.ModernUI.tool_btn_bg_color_dark_blue_2
                    DarkBlueBackgroundColorButton.FocusOverlay = My.Resources.ModernUI.square_focus
                    DarkBlueBackgroundColorButton.SetDescription(ToolTip, GetMsg(7025)) 'Dark blue
                    ' Sub() with no parameters is accepted for Click through Visual Basic's
                    ' relaxed delegate conversion. The sender and event arguments are dropped,
                    ' which is why the colour has to be fixed inside the lambda.
                    AddHandler DarkBlueBackgroundColorButton.Click, Sub() SelectBackgroundColorType(BackgroundColorFeature.DarkBlue)
                    AddControl(DarkBlueBackgroundColorButton)
                End If

                If ChangeBackgroundColorButton.supportedColors.Contains(BackgroundColorFeature.DarkGreen) Then
                    DarkGreenBackgroundColorButton = New ModernControls.ImageButton()
                    DarkGreenBackgroundColorButton.Size = My.Resources.ModernUI.tool_btn_bg_color_dark_green_0.Size
                    DarkGreenBackgroundColorButton.BaseImage = My.Resources.ModernUI.tool_btn_bg_color_dark_green_0
                    DarkGreenBackgroundColorButton.HoverImage = My.Resources.ModernUI.tool_btn_bg_color_dark_green_1
                    DarkGreenBackgroundColorButton.MouseDownImage = My.Resources.ModernUI.tool_btn_bg_color_dark_green_2
                    DarkGreenBackgroundColorButton.FocusOverlay = My.Resources.ModernUI.square_focus
                    DarkGreenBackgroundColorButton.SetDescription(ToolTip, GetMsg(7027)) 'Dark green 
                    AddHandler DarkGreenBackgroundColorButton.Click, Sub() SelectBackgroundColorType(BackgroundColorFeature.DarkGreen)
                    AddControl(DarkGreenBackgroundColorButton)
                End If

                If ChangeBackgroundColorButton.supportedColors.Contains(BackgroundColorFeature.Teal) Then
                    TealBackgroundColorButton = New ModernControls.ImageButton()
                    TealBackgroundColorButton.Size = My.Resources.ModernUI.tool_btn_bg_color_teal_0.Size
                    TealBackgroundColorButton.BaseImage = My.Resources.ModernUI.tool_btn_bg_color_teal_0
                    TealBackgroundColorButton.HoverImage = My.Resources.ModernUI.tool_btn_bg_color_teal_1
                    TealBackgroundColorButton.MouseDownImage = My.Resources.ModernUI.tool_btn_bg_color_teal_2
                    TealBackgroundColorButton.FocusOverlay = My.Resources.ModernUI.square_focus
                    TealBackgroundColorButton.SetDescription(ToolTip, GetMsg(7240))
                    ' Each handler is an inline lambda that no field keeps. RemoveHandler with a
                    ' new lambda written the same way would not match it, so these handlers cannot
                    ' be detached by restating them.
                    AddHandler TealBackgroundColorButton.Click, Sub() SelectBackgroundColorType(BackgroundColorFeature.Teal)
                    AddControl(TealBackgroundColorButton)
                End If

                If ChangeBackgroundColorButton.supportedColors.Contains(BackgroundColorFeature.DarkRed) Then
                    DarkRedBackgroundColorButton = New ModernControls.ImageButton()
                    DarkRedBackgroundColorButton.Size = My.Resources.ModernUI.tool_btn_bg_color_dark_red_0.Size
                    DarkRedBackgroundColorButton.BaseImage = My.Resources.ModernUI.tool_btn_bg_color_dark_red_0
                    DarkRedBackgroundColorButton.HoverImage = My.Resources.ModernUI.tool_btn_bg_color_dark_red_1
                    DarkRedBackgroundColorButton.MouseDownImage = My.Resources.ModernUI.tool_btn_bg_color_dark_red_2
                    DarkRedBackgroundColorButton.FocusOverlay = My.Resources.ModernUI.square_focus
                    DarkRedBackgroundColorButton.SetDescription(ToolTip, GetMsg(7029)) 'Dark Red
                    AddHandler DarkRedBackgroundColorButton.Click, Sub() SelectBackgroundColorType(BackgroundColorFeature.DarkRed)
                    AddControl(DarkRedBackgroundColorButton)
                End If

                If ChangeBackgroundColorButton.supportedColors.Contains(BackgroundColorFeature.DarkPurple) Then
                    DarkPurpleBackgroundColorButton = New ModernControls.ImageButton()
                    DarkPurpleBackgroundColorButton.Size = My.Resources.ModernUI.tool_btn_bg_color_dark_purple_0.Size
                    DarkPurpleBackgroundColorButton.BaseImage = My.Resources.ModernUI.tool_btn_bg_color_dark_purple_0
                    DarkPurpleBackgroundColorButton.HoverImage = My.Resources.ModernUI.tool_btn_bg_color_dark_purple_1
                    DarkPurpleBackgroundColorButton.MouseDownImage = My.Resources.ModernUI.tool_btn_bg_color_dark_purple_2
                    DarkPurpleBackgroundColorButton.FocusOverlay = My.Resources.ModernUI.square_focus
                    DarkPurpleBackgroundColorButton.SetDescription(ToolTip, GetMsg(7028)) 'Dark Purple
                    AddHandler DarkPurpleBackgroundColorButton.Click, Sub() SelectBackgroundColorType(BackgroundColorFeature.DarkPurple)
                    AddControl(DarkPurpleBackgroundColorButton)
                End If

                If ChangeBackgroundColorButton.supportedColors.Contains(BackgroundColorFeature.DarkYellow) Then
                    DarkYellowBackgroundColorButton = New ModernControls.ImageButton()
                    DarkYellowBackgroundColorButton.Size = My.Resources.ModernUI.tool_btn_bg_color_dark_yellow_0.Size
                    DarkYellowBackgroundColorButton.BaseImage = My.Resources.ModernUI.tool_btn_bg_color_dark_yellow_0
                    DarkYellowBackgroundColorButton.HoverImage = My.Resources.ModernUI.tool_btn_bg_color_dark_yellow_1
                    DarkYellowBackgroundColorButton.MouseDownImage = My.Resources.ModernUI.tool_btn_bg_color_dark_yellow_2
                    DarkYellowBackgroundColorButton.FocusOverlay = My.Resources.ModernUI.square_focus
                    DarkYellowBackgroundColorButton.SetDescription(ToolTip, GetMsg(7030)) 'Dark Yellow
                    AddHandler DarkYellowBackgroundColorButton.Click, Sub() SelectBackgroundColorType(BackgroundColorFeature.DarkYellow)
                    AddControl(DarkYellowBackgroundColorButton)
                End If

                If ChangeBackgroundColorButton.supportedColors.Contains(BackgroundColorFeature.LightGray) Then
                    LightGrayBackgroundColorButton = New ModernControls.ImageButton()
                    LightGrayBackgroundColorButton.Size = My.Resources.ModernUI.tool_btn_bg_color_light_gray_0.Size
                    LightGrayBackgroundColorButton.BaseImage = My.Resources.ModernUI.tool_btn_bg_color_light_gray_0
                    LightGrayBackgroundColorButton.HoverImage = My.Resources.ModernUI.tool_btn_bg_color_light_gray_1
                    LightGrayBackgroundColorButton.MouseDownImage = My.Resources.ModernUI.tool_btn_bg_color_light_gray_2
                    LightGrayBackgroundColorButton.FocusOverlay = My.Resources.ModernUI.square_focus
                    LightGrayBackgroundColorButton.SetDescription(ToolTip, GetMsg(7117)) 'Light Gray
                    AddHandler LightGrayBackgroundColorButton.Click, Sub() SelectBackgroundColorType(BackgroundColorFeature.LightGray)
                    AddControl(LightGrayBackgroundColorButton)
                End If

                ' DarkGray, LightGray, Gray and Granite are four distinct enum values, each with
                ' its own field, images and message. Of the four, only Gray and Granite are in the
                ' default list.
                If ChangeBackgroundColorButton.supportedColors.Contains(BackgroundColorFeature.DarkGray) Then
                    DarkGrayBackgroundColorButton = New ModernControls.ImageButton()
                    DarkGrayBackgroundColorButton.Size = My.Resources.ModernUI.tool_btn_bg_color_dark_gray_0.Size
                    DarkGrayBackgroundColorButton.BaseImage = My.Resources.ModernUI.tool_btn_bg_color_dark_gray_0
                    DarkGrayBackgroundColorButton.HoverImage = My.Resources.ModernUI.tool_btn_bg_color_dark_gray_1
                    DarkGrayBackgroundColorButton.MouseDownImage = My.Resources.ModernUI.tool_btn_bg_color_dark_gray_2
                    DarkGrayBackgroundColorButton.FocusOverlay = My.Resources.ModernUI.square_focus
                    DarkGrayBackgroundColorButton.SetDescription(ToolTip, GetMsg(7026)) 'Dark grey
                    AddHandler DarkGrayBackgroundColorButton.Click, Sub() SelectBackgroundColorType(BackgroundColorFeature.DarkGray)
                    AddControl(DarkGrayBackgroundColorButton)
                End If

                ' Blue is absent from the default list, like the nine blocks before it. Under the
                ' owner's list, none of the first ten blocks adds a control.
                If ChangeBackgroundColorButton.supportedColors.Contains(BackgroundColorFeature.Blue) Then
                    BlueBackgroundColorButton = New ModernControls.ImageButton()
                    BlueBackgroundColorButton.Size = My.Resources.ModernUI.tool_btn_bg_color_blue_0.Size
                    BlueBackgroundColorButton.BaseImage = My.Resources.ModernUI.tool_btn_bg_color_blue_0
                    BlueBackgroundColorButton.HoverImage = My.Resources.ModernUI.tool_btn_bg_color_blue_1
                    BlueBackgroundColorButton.MouseDownImage = My.Resources.ModernUI.tool_btn_bg_color_blue_2
                    BlueBackgroundColorButton.FocusOverlay = My.Resources.ModernUI.square_focus
                    BlueBackgroundColorButton.SetDescription(ToolTip, GetMsg(6998))
                    AddHandler BlueBackgroundColorButton.Click, Sub() SelectBackgroundColorType(BackgroundColorFeature.Blue)
                    AddControl(BlueBackgroundColorButton)
                End If

                If ChangeBackgroundColorButton.supportedColors.Contains(BackgroundColorFeature.Green) Then
                    GreenBackgroundColorButton = New ModernControls.ImageButton()
                    GreenBackgroundColorButton.Size = My.Resources.ModernUI.tool_btn_bg_color_green_0.Size
                    GreenBackgroundColorButton.BaseImage = My.Resources.ModernUI.tool_btn_bg_color_green_0
                    GreenBackgroundColorButton.HoverImage = My.Resources.ModernUI.tool_btn_bg_color_green_1
                    GreenBackgroundColorButton.MouseDownImage = My.Resources.ModernUI.tool_btn_bg_color_green_2
                    GreenBackgroundColorButton.FocusOverlay = My.Resources.ModernUI.square_focus
                    GreenBackgroundColorButton.SetDescription(ToolTip, GetMsg(7079))
                    AddHandler GreenBackgroundColorButton.Click, Sub() SelectBackgroundColorType(BackgroundColorFeature.Green)
                    AddControl(GreenBackgroundColorButton)
                End If

                If ChangeBackgroundColorButton.supportedColors.Contains(BackgroundColorFeature.LightBlue) Then
                    LightBlueBackgroundColorButton = New ModernControls.ImageButton()
                    LightBlueBackgroundColorButton.Size = My.Resources.ModernUI.tool_btn_bg_color_light_blue_0.Size
                    LightBlueBackgroundColorButton.BaseImage = My.Resources.ModernUI.tool_btn_bg_color_light_blue_0
                    LightBlueBackgroundColorButton.HoverImage = My.Resources.ModernUI.tool_btn_bg_color_light_blue_1
                    LightBlueBackgroundColorButton.MouseDownImage = My.Resources.ModernUI.tool_btn_bg_color_light_blue_2
                    LightBlueBackgroundColorButton.FocusOverlay = My.Resources.ModernUI.square_focus
                    LightBlueBackgroundColorButton.SetDescription(ToolTip, GetMsg(7116)) 'Light Blue
                    AddHandler LightBlueBackgroundColorButton.Click, Sub() SelectBackgroundColorType(BackgroundColorFeature.LightBlue)
                    AddControl(LightBlueBackgroundColorButton)
                End If

                ' The Red field is declared apart from the other groups, but its block sits
                ' between LightBlue and Pink. A Red swatch, once enabled, would land between those
                ' two in the panel.
                If ChangeBackgroundColorButton.supportedColors.Contains(BackgroundColorFeature.Red) Then
                    RedBackgroundColorButton = New ModernControls.ImageButton()
                    RedBackgroundColorButton.Size = My.Resources.ModernUI.tool_btn_bg_color_red_0.Size
                    RedBackgroundColorButton.BaseImage = My.Resources.ModernUI.tool_btn_bg_color_red_0
                    RedBackgroundColorButton.HoverImage = My.Resources.ModernUI.tool_btn_bg_color_red_1
                    RedBackgroundColorButton.MouseDownImage = My.Resources.ModernUI.tool_btn_bg_color_red_2
                    RedBackgroundColorButton.FocusOverlay = My.Resources.ModernUI.square_focus
                    RedBackgroundColorButton.SetDescription(ToolTip, GetMsg(7183)) 'Red
                    AddHandler RedBackgroundColorButton.Click, Sub() SelectBackgroundColorType(BackgroundColorFeature.Red)
                    AddControl(RedBackgroundColorButton)
                End If

                If ChangeBackgroundColorButton.supportedColors.Contains(BackgroundColorFeature.Pink) Then
                    PinkBackgroundColorButton = New ModernControls.ImageButton()
                    PinkBackgroundColorButton.Size = My.Resources.ModernUI.tool_btn_bg_color_pink_0.Size
                    PinkBackgroundColorButton.BaseImage = My.Resources.ModernUI.tool_btn_bg_color_pink_0
                    PinkBackgroundColorButton.HoverImage = My.Resources.ModernUI.tool_btn_bg_color_pink_1
                    PinkBackgroundColorButton.MouseDownImage = My.Resources.ModernUI.tool_btn_bg_color_pink_2
                    PinkBackgroundColorButton.FocusOverlay = My.Resources.ModernUI.square_focus
                    PinkBackgroundColorButton.SetDescription(ToolTip, GetMsg(7161)) 'Pink
                    AddHandler PinkBackgroundColorButton.Click, Sub() SelectBackgroundColorType(BackgroundColorFeature.Pink)
                    AddControl(PinkBackgroundColorButton)
                End If

                If ChangeBackgroundColorButton.supportedColors.Contains(BackgroundColorFeature.Yellow) Then
                    YellowBackgroundColorButton = New ModernControls.ImageButton()
                    YellowBackgroundColorButton.Size = My.Resources.ModernUI.tool_btn_bg_color_yellow_0.Size
                    YellowBackgroundColorButton.BaseImage = My.Resources.ModernUI.tool_btn_bg_color_yellow_0
                    YellowBackgroundColorButton.HoverImage = My.Resources.ModernUI.tool_btn_bg_color_yellow_1
                    YellowBackgroundColorButton.MouseDownImage = My.Resources.ModernUI.tool_btn_bg_color_yellow_2
                    YellowBackgroundColorButton.FocusOverlay = My.Resources.ModernUI.square_focus
                    YellowBackgroundColorButton.SetDescription(ToolTip, GetMsg(7265)) 'Yellow
                    AddHandler YellowBackgroundColorButton.Click, Sub() SelectBackgroundColorType(BackgroundColorFeature.Yellow)
                    AddControl(YellowBackgroundColorButton)
                End If

                ' With the default list this is the first test that passes. The fifteen blocks
                ' before it add nothing, so White becomes the panel's first control.
                If ChangeBackgroundColorButton.supportedColors.Contains(BackgroundColorFeature.White) Then
                    WhiteBackgroundColorButton = New ModernControls.ImageButton()
                    WhiteBackgroundColorButton.Size = My.Resources.ModernUI.tool_btn_bg_color_white_0.Size
                    WhiteBackgroundColorButton.BaseImage = My.Resources.ModernUI.tool_btn_bg_color_white_0
                    WhiteBackgroundColorButton.HoverImage = My.Resources.ModernUI.tool_btn_bg_color_white_1
                    WhiteBackgroundColorButton.MouseDownImage = My.Resources.ModernUI.tool_btn_bg_color_white_2
                    WhiteBackgroundColorButton.FocusOverlay = My.Resources.ModernUI.square_focus
                    WhiteBackgroundColorButton.SetDescription(ToolTip, GetMsg(7261))
                    ' White is also the initial SelectedType. A first click on this swatch
                    ' therefore stores the value already held, and ChangeBackgroundColor is still
                    ' raised.
                    AddHandler WhiteBackgroundColorButton.Click, Sub() SelectBackgroundColorType(BackgroundColorFeature.White)
                    AddControl(WhiteBackgroundColorButton)
                End If

                ' By default Rose is the second swatch, directly after White.
                If ChangeBackgroundColorButton.supportedColors.Contains(BackgroundColorFeature.Rose) Then
                    RoseBackgroundColorButton = New ModernControls.ImageButton()
                    RoseBackgroundColorButton.Size = My.Resources.ModernUI.tool_btn_bg_color_rose_0.Size
                    RoseBackgroundColorButton.BaseImage = My.Resources.ModernUI.tool_btn_bg_color_rose_0
                    RoseBackgroundColorButton.HoverImage = My.Resources.ModernUI.tool_btn_bg_color_rose_1
                    RoseBackgroundColorButton.MouseDownImage = My.Resources.ModernUI.tool_btn_bg_color_rose_2
                    RoseBackgroundColorButton.FocusOverlay = My.Resources.ModernUI.square_focus
                    RoseBackgroundColorButton.SetDescription(ToolTip, GetMsg(7192))
                    AddHandler RoseBackgroundColorButton.Click, Sub() SelectBackgroundColorType(BackgroundColorFeature.Rose)
                    AddControl(RoseBackgroundColorButton)
                End If

                If ChangeBackgroundColorButton.supportedColors.Contains(BackgroundColorFeature.Peach) Then
                    PeachBackgroundColorButton = New ModernControls.ImageButton()
                    PeachBackgroundColorButton.Size = My.Resources.ModernUI.tool_btn_bg_color_peach_0.Size
                    PeachBackgroundColorButton.BaseImage = My.Resources.ModernUI.tool_btn_bg_color_peach_0
                    PeachBackgroundColorButton.HoverImage = My.Resources.ModernUI.tool_btn_bg_color_peach_1
                    PeachBackgroundColorButton.MouseDownImage = My.Resources.ModernUI.tool_btn_bg_color_peach_2
                    PeachBackgroundColorButton.FocusOverlay = My.Resources.ModernUI.square_focus
                    PeachBackgroundColorButton.SetDescription(ToolTip, GetMsg(7160))
                    AddHandler PeachBackgroundColorButton.Click, Sub() SelectBackgroundColorType(BackgroundColorFeature.Peach)
                    AddControl(PeachBackgroundColorButton)
                End If

                If ChangeBackgroundColorButton.supportedColors.Contains(BackgroundColorFeature.Sky) Then
                    SkyBackgroundColorButton = New ModernControls.ImageButton()
                    SkyBackgroundColorButton.Size = My.Resources.ModernUI.tool_btn_bg_color_sky_0.Size
                    SkyBackgroundColorButton.BaseImage = My.Resources.ModernUI.tool_btn_bg_color_sky_0
                    SkyBackgroundColorButton.HoverImage = My.Resources.ModernUI.tool_btn_bg_color_sky_1
                    SkyBackgroundColorButton.MouseDownImage = My.Resources.ModernUI.tool_btn_bg_color_sky_2
                    SkyBackgroundColorButton.FocusOverlay = My.Resources.ModernUI.square_focus
                    SkyBackgroundColorButton.SetDescription(ToolTip, GetMsg(7222)) 'Sky
                    AddHandler SkyBackgroundColorButton.Click, Sub() SelectBackgroundColorType(BackgroundColorFeature.Sky)
                    AddControl(SkyBackgroundColorButton)
                End If

                ' Contains matches exact enum values, so listing Gray does not bring in DarkGray,
                ' LightGray or Granite. Each needs its own entry in supportedColors.
                If ChangeBackgroundColorButton.supportedColors.Contains(BackgroundColorFeature.Gray) Then
                    GrayBackgroundColorButton = New ModernControls.ImageButton()
                    GrayBackgroundColorButton.Size = My.Resources.ModernUI.tool_btn_bg_color_gray_0.Size
                    GrayBackgroundColorButton.BaseImage = My.Resources.ModernUI.tool_btn_bg_color_gray_0
                    GrayBackgroundColorButton.HoverImage = My.Resources.ModernUI.tool_btn_bg_color_gray_1
                    GrayBackgroundColorButton.MouseDownImage = My.Resources.ModernUI.tool_btn_bg_color_gray_2
                    GrayBackgroundColorButton.FocusOverlay = My.Resources.ModernUI.square_focus
                    GrayBackgroundColorButton.SetDescription(ToolTip, GetMsg(7076)) 'Grey
                    AddHandler GrayBackgroundColorButton.Click, Sub() SelectBackgroundColorType(BackgroundColorFeature.Gray)
                    AddControl(GrayBackgroundColorButton)
                End If

                If ChangeBackgroundColorButton.supportedColors.Contains(BackgroundColorFeature.Slate) Then
                    SlateBackgroundColorButton = New ModernControls.ImageButton()
                    SlateBackgroundColorButton.Size = My.Resources.ModernUI.tool_btn_bg_color_slate_0.Size
                    SlateBackgroundColorButton.BaseImage = My.Resources.ModernUI.tool_btn_bg_color_slate_0
                    SlateBackgroundColorButton.HoverImage = My.Resources.ModernUI.tool_btn_bg_color_slate_1
                    SlateBackgroundColorButton.MouseDownImage = My.Resources.ModernUI.tool_btn_bg_color_slate_2
                    SlateBackgroundColorButton.FocusOverlay = My.Resources.ModernUI.square_focus
                    SlateBackgroundColorButton.SetDescription(ToolTip, GetMsg(7223))
                    AddHandler SlateBackgroundColorButton.Click, Sub() SelectBackgroundColorType(BackgroundColorFeature.Slate)
                    AddControl(SlateBackgroundColorButton)
                End If

                ' Last block in the sequence. With the default list, the panel ends up holding
                ' seven swatches, Granite being the last of them.
                If ChangeBackgroundColorButton.supportedColors.Contains(BackgroundColorFeature.Granite) Then
                    GraniteBackgroundColorButton = New ModernControls.ImageButton()
                    GraniteBackgroundColorButton.Size = My.Resources.ModernUI.tool_btn_bg_color_granite_0.Size
                    GraniteBackgroundColorButton.BaseImage = My.Resources.ModernUI.tool_btn_bg_color_granite_0
                    GraniteBackgroundColorButton.HoverImage = My.Resources.ModernUI.tool_btn_bg_color_granite_1
                    GraniteBackgroundColorButton.MouseDownImage = My.Resources.ModernUI.tool_btn_bg_color_granite_2
                    GraniteBackgroundColorButton.FocusOverlay = My.Resources.ModernUI.square_focus
                    GraniteBackgroundColorButton.SetDescription(ToolTip, GetMsg(7075)) 'Granite Gray
                    AddHandler GraniteBackgroundColorButton.Click, Sub() SelectBackgroundColorType(BackgroundColorFeature.Granite)
                    AddControl(GraniteBackgroundColorButton)
                End If

                ' This runs unconditionally, so the suspend/resume pairing holds even when every
                ' test fails. With an empty supportedColors, for example, every Contains returns
                ' False and no control is added.
                ResumeFlyoutLayout()
            End Sub

            ''' <summary>
            ''' CType throws InvalidCastException if SourceControl is anything other than a
            ''' ChangeBackgroundColorButton.
            ''' </summary>
            Private ReadOnly Property ChangeBackgroundColorButton As ChangeBackgroundColorButton
                Get
                    ' Nothing is cached. Every access re-reads SourceControl and casts it again,
                    ' so the constructor's 22 Contains tests each go through this cast.
                    Return CType(SourceControl, ChangeBackgroundColorButton)
                End Get
            End Property

            ''' <summary>
            ''' The choice is stored before the event is raised. ChangeBackgroundColor carries no
            ''' arguments, so handlers learn the colour only by reading SelectedType.
            ''' </summary>
            Private Sub SelectBackgroundColorType(ByVal type As BackgroundColorFeature)
                ' Assigning SelectedType also reassigns the toolbar button's images through its
                ' setter.
                ChangeBackgroundColorButton.SelectedType = type
                ' This call runs after the assignment on the previous line. Handlers therefore
                ' read the new SelectedType, and the toolbar images have already been reassigned
                ' by the setter when they run.
                ChangeBackgroundColorButton.ChangeBackgroundColorRequest()
            End Sub

            ''' <summary>
            ''' This writes Image, not any of the four images the SelectedType setter assigns. Those
            ''' four stay untouched while the panel is open, so OnClosed can clear Image without
            ''' restoring anything else.
            ''' </summary>
            Protected Overrides Sub OnOpened(ByVal e As EventArgs)
                ' Set before MyBase.OnOpened so the open-state image is already in place when
                ' Opened handlers run.
                ChangeBackgroundColorButton.Image = My.Resources.ModernUI.tool_btn_toolbar_bg_color_slate_2
                MyBase.OnOpened(e)
            End Sub

            ''' <summary>
            ''' Image is cleared before MyBase.OnClosed, so Closed handlers run with the open-state
            ''' image already removed. This mirrors the order used in OnOpened.
            ''' </summary>
            Protected Overrides Sub OnClosed(ByVal e As ToolStripDropDownClosedEventArgs)
                ' Clears the image set in OnOpened. The two must stay paired, or the toolbar
                ' button keeps the open-state image after the panel closes.
                ChangeBackgroundColorButton.Image = Nothing
                MyBase.OnClosed(e)
            End Sub
        End Class
    End Class
End Namespace
