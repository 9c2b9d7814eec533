' Builds a two-row toolbar strip: a top row of image buttons, a page-number box and a zoom
' chooser, with a row of caption labels beneath them, all inside one autosizing TableLayoutPanel.
' The constructor adds one autosize column per control group and places each control in the column
' it just added, so the order of the blocks is the left-to-right order on screen. After building,
' every child is wired so that hovering over it or focusing it speaks its tooltip. Key previews
' turn the Left and Right arrows into focus movement between toolbar controls. The save button
' opens a nested dropdown menu class that has its own colour table.
Imports ModernControls
Imports Cydeto.Ribbon

Namespace ModernUI
Partial Public Class TopToolbar : Inherits Panel
    ''' <summary>
    ''' Top-row controls get 12 pixels on the left as column spacing, plus 10 above and 5 below.
    ''' Bottom-row captions keep only the 12-pixel left gap, so each caption sits directly under its
    ''' control with the same horizontal offset.
    ''' </summary>
    Public Shared ReadOnly TopRowMargin As Padding = New Padding(12, 10, 0, 5)
    Public Shared ReadOnly BottomRowMargin As Padding = New Padding(12, 0, 0, 0)

    Public Sub New()
        ' The table autosizes to its content, so when it grows wider than the toolbar, the toolbar
        ' scrolls instead of clipping buttons.
        AutoScroll = True
        BackColor = CydetoRibbon.ActiveTabBackColor

        ' One ToolTip instance holds every control's description and is also the one
        ' MouseHoverToSpeak passes on, so it must exist before any SetDescription call below.
        ToolTip = New ToolTip()

        'Create the layout panel, set it to autosize
        Panel = New TableLayoutPanel() With {
            .AutoSize = True,
            .AutoSizeMode = AutoSizeMode.GrowAndShrink
        }
        Controls.Add(Panel)

        'Two rows, both autosize
        For nRow = 0 To 1
            ' Row 0 holds the buttons and inputs, and row 1 holds the captions; each row sizes to
            ' its tallest control.
            Panel.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        Next

        'Save
        Panel.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        SaveButton = New ImageButton With {
            .BaseImage = My.Resources.ModernUI.btn_save0,
            .HoverImage = My.Resources.ModernUI.btn_save1,
            .MouseDownImage = My.Resources.ModernUI.btn_save2,
            .DisabledImage = My.Resources.ModernUI.btn_save_disabled,
            .FocusOverlay = My.Resources.ModernUI.square_focus,
            .Size = My.Resources.ModernUI.btn_save0.Size,
            .Anchor = AnchorStyles.None,
            .Margin = TopRowMargin
        }
        SaveButton.SetDescription(ToolTip, GetMsg(9140))
        Panel.Controls.Add(SaveButton, Panel.ColumnStyles.Count - 1, 0)
        SaveLabel = New Label With {
            .Text = GetMsg(9140),
            .Anchor = AnchorStyles.None,
            .AutoSize = True,
            .Margin = BottomRowMargin
        }
        Panel.Controls.Add(SaveLabel, Panel.ColumnStyles.Count - 1, 1)
        SaveMenu = New SaveDropdownMenu
        ' Point(0, SaveButton.Height) is relative to the button, which places the menu's top-left
        ' corner at the button's bottom-left edge.
        AddHandler SaveButton.Click, Sub() SaveMenu.Show(SaveButton, New Point(0, SaveButton.Height))

        'Separator 1
        Panel.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        Separator1 = New Separator() With {
            .SeparatorDirection = Separator.Direction.Vertical,
            .ForeColor = Color.Gray,
            .Dock = DockStyle.Fill,
            .Margin = TopRowMargin
        }
        Panel.Controls.Add(Separator1, Panel.ColumnStyles.Count - 1, 0)
        ' Spanning both rows lets the fill-docked separator run from the top of the buttons down
        ' past the captions.
        Panel.SetRowSpan(Separator1, 2)

        'Page Nav
        'Prev page
        Panel.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        PreviousPageButton = New ImageButton With {
            .BaseImage = My.Resources.ModernUI.nav_btn_prev0,
            .HoverImage = My.Resources.ModernUI.nav_btn_prev1,
            .MouseDownImage = My.Resources.ModernUI.nav_btn_prev2,
            .DisabledImage = My.Resources.ModernUI.nav_btn_prev_disabled,
            .FocusOverlay = My.Resources.ModernUI.square_focus,
            .Size = My.Resources.ModernUI.nav_btn_prev0.Size,
            .Anchor = AnchorStyles.None,
            .Margin = TopRowMargin
        }
        PreviousPageButton.SetDescription(ToolTip, GetMsg(5864))
        Panel.Controls.Add(PreviousPageButton, Panel.ColumnStyles.Count - 1, 0)

        PreviousPageLabel = New Label With {
            .Text = GetMsg(10223),
            .Anchor = AnchorStyles.None,
            .AutoSize = True,
            .Margin = BottomRowMargin
        }
        Panel.Controls.Add(PreviousPageLabel, Panel.ColumnStyles.Count - 1, 1)

        'Next page
        Panel.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        NextPageButton = New ImageButton With {
            .BaseImage = My.Resources.ModernUI.nav_btn_next0,
            .HoverImage = My.Resources.ModernUI.nav_btn_next1,
            .MouseDownImage = My.Resources.ModernUI.nav_btn_next2,
            .DisabledImage = My.Resources.ModernUI.nav_btn_next_disabled,
            .FocusOverlay = My.Resources.ModernUI.square_focus,
            .Size = My.Resources.ModernUI.nav_btn_next0.Size,
            .Anchor = AnchorStyles.None,
            .Margin = TopRowMargin
        }
        NextPageButton.SetDescription(ToolTip, GetMsg(7868))
        Panel.Controls.Add(NextPageButton, Panel.ColumnStyles.Count - 1, 0)

        NextPageLabel = New Label() With {
            .Text = GetMsg(10224),
            .Anchor = AnchorStyles.None,
            .AutoSize = True,
            .Margin = BottomRowMargin
        }
        Panel.Controls.Add(NextPageLabel, Panel.ColumnStyles.Count - 1, 1)
        ' The page-number group gets its own column here, right after the next-page caption;
        ' PagePanel and PageLabel below both use this index.
        Panel.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))

        PagePanel = New FlowLayoutPanel() With {
            .WrapContents = False,
            .FlowDirection = FlowDirection.LeftToRight,
            .AutoSize = True,
            .AutoSizeMode = AutoSizeMode.GrowAndShrink,
            .Anchor = AnchorStyles.None,
            .Margin = TopRowMargin
    }
        Panel.Controls.Add(PagePanel, Panel.ColumnStyles.Count - 1, 0)
        ' The width comes from measuring four zero digits in the toolbar's font, so the box is
        ' just wide enough for a four-digit page number.
        PageTextBox = New TextBox() With {
            .Size = TextRenderer.MeasureText("0000", Font),
            .Anchor = AnchorStyles.None,
            .Margin = Padding.Empty,
            .AcceptsReturn = True,
            .Multiline = False
        }
        ToolTip.SetToolTip(PageTextBox, GetMsg(5865))
        PagePanel.Controls.Add(PageTextBox)
        ' Measured the same way as the text box, with room for a slash and four digits.
        PageTotalIndicator = New Label() With {
            .Size = TextRenderer.MeasureText("/0000", Font),
            .Anchor = AnchorStyles.None
        }
        ToolTip.SetToolTip(PageTotalIndicator, GetMsg(5866))
        PagePanel.Controls.Add(PageTotalIndicator)

        ' PagePanel starts hidden while PageLabel is created visible; SetPagePanelVisibility is
        ' what brings the two into step.
        PagePanel.Visible = False
        PageLabel = New Label() With {
            .Text = GetMsg(10225),
            .AutoSize = True,
            .Anchor = AnchorStyles.None,
            .Margin = BottomRowMargin
    }
        Panel.Controls.Add(PageLabel, Panel.ColumnStyles.Count - 1, 1)

        'Bookmark
        Panel.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        ' This button uses the black square focus overlay, while the other square buttons use
        ' square_focus.
        BookmarkButton = New ImageButton With {
            .BaseImage = My.Resources.ModernUI.nav_btn_bookmark0,
            .HoverImage = My.Resources.ModernUI.nav_btn_bookmark1,
            .MouseDownImage = My.Resources.ModernUI.nav_btn_bookmark2,
            .DisabledImage = My.Resources.ModernUI.nav_btn_bookmark_disabled,
            .FocusOverlay = My.Resources.ModernUI.black_square_focus,
            .Size = My.Resources.ModernUI.nav_btn_bookmark0.Size,
            .Anchor = AnchorStyles.None,
            .Margin = TopRowMargin
    }
        BookmarkButton.SetDescription(ToolTip, GetMsg(8393))
        Panel.Controls.Add(BookmarkButton, Panel.ColumnStyles.Count - 1, 0)
        BookmarkLabel = New Label() With {
            .Text = GetMsg(10226),
            .AutoSize = True,
            .Anchor = AnchorStyles.None,
            .Margin = BottomRowMargin
    }
        Panel.Controls.Add(BookmarkLabel, Panel.ColumnStyles.Count - 1, 1)

        'Separator 2
        Panel.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        Separator2 = New Separator() With {
            .SeparatorDirection = Separator.Direction.Vertical,
            .ForeColor = Color.Gray,
            .Dock = DockStyle.Fill,
            .Margin = TopRowMargin
        }
        Panel.Controls.Add(Separator2, Panel.ColumnStyles.Count - 1, 0)
        Panel.SetRowSpan(Separator2, 2)

        'Zoom in
        Panel.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        ' The zoom buttons use a circular focus overlay and add nothing to row 1. ZoomLevelLabel
        ' under the chooser is the only caption in the zoom group.
        ZoomInButton = New ImageButton With {
            .BaseImage = My.Resources.ModernUI.nav_btn_zoom_in0,
            .HoverImage = My.Resources.ModernUI.nav_btn_zoom_in1,
            .MouseDownImage = My.Resources.ModernUI.nav_btn_zoom_in2,
            .DisabledImage = My.Resources.ModernUI.nav_btn_zoom_in_diabled,
            .FocusOverlay = My.Resources.ModernUI.circle_focus,
            .Size = My.Resources.ModernUI.nav_btn_zoom_in0.Size,
            .Anchor = AnchorStyles.None,
            .Margin = TopRowMargin
    }
        ZoomInButton.SetDescription(ToolTip, GetMsg(5862))
        Panel.Controls.Add(ZoomInButton, Panel.ColumnStyles.Count - 1, 0)

        'Zoom out
        Panel.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        ZoomOutButton = New ImageButton With {
            .BaseImage = My.Resources.ModernUI.nav_btn_zoom_out0,
            .HoverImage = My.Resources.ModernUI.nav_btn_zoom_out1,
            .MouseDownImage = My.Resources.ModernUI.nav_btn_zoom_out2,
            .DisabledImage = My.Resources.ModernUI.nav_btn_zoom_out_diabled,
            .FocusOverlay = My.Resources.ModernUI.circle_focus,
            .Size = My.Resources.ModernUI.nav_btn_zoom_out0.Size,
            .Anchor = AnchorStyles.None,
            .Margin = TopRowMargin
    }
        ZoomOutButton.SetDescription(ToolTip, GetMsg(5861))
        Panel.Controls.Add(ZoomOutButton, Panel.ColumnStyles.Count - 1, 0)

        'Zoom level chooser
        Panel.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        ' DropDown style lets the user type a zoom level as well as pick one from the list. The
        ' width is fixed at 62 pixels rather than autosized, and no items are added here.
        ZoomLevelChooser = New ComboBox() With {
            .DropDownStyle = ComboBoxStyle.DropDown,
            .FlatStyle = FlatStyle.Standard,
            .Width = 62,
            .Anchor = AnchorStyles.None,
            .Margin = TopRowMargin
        }
        ToolTip.SetToolTip(ZoomLevelChooser, GetMsg(9164))
        Panel.Controls.Add(ZoomLevelChooser, Panel.ColumnStyles.Count - 1, 0)
        ZoomLevelLabel = New Label() With {
            .Text = GetMsg(10227),
            .AutoSize = True,
            .Anchor = AnchorStyles.None,
            .Margin = BottomRowMargin
    }
        Panel.Controls.Add(ZoomLevelLabel, Panel.ColumnStyles.Count - 1, 1)

        Panel.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        ' Only this button supplies a DisabledCheckedImage, and it has no caption in row 1.
        ThumbnailsButton = New ImageButton With {
            .BaseImage = My.Resources.ModernUI.nav_btn_thumbnail0,
            .HoverImage = My.Resources.ModernUI.nav_btn_thumbnail1,
            .MouseDownImage = My.Resources.ModernUI.nav_btn_thumbnail2,
            .DisabledImage = My.Resources.ModernUI.nav_btn_thumbnail_disabled,
            .DisabledCheckedImage = My.Resources.ModernUI.nav_btn_thumbnail2_disabled,
            .FocusOverlay = My.Resources.ModernUI.square_focus,
            .Size = My.Resources.ModernUI.nav_btn_thumbnail0.Size,
            .Anchor = AnchorStyles.None,
            .Margin = TopRowMargin
        }
        ThumbnailsButton.SetDescription(ToolTip, GetMsg(8459))
        Panel.Controls.Add(ThumbnailsButton, Panel.ColumnStyles.Count - 1, 0)

        ' This runs last so that every control added above, including those nested in PagePanel,
        ' gets the speak handlers. Controls added to the table after construction are not wired.
        WireUpControlCollection(Panel.Controls)
    End Sub

    'Sort of duplicated from RibbonPanel.vb wiring up the MouseHover MSAA
    Private Sub WireUpControlCollection(objCtlColl As Control.ControlCollection)
        ' Any child derived from Panel is searched first, which covers the FlowLayoutPanel
        ' PagePanel. The child itself is wired afterwards too, so both the container and its
        ' contents speak.
        For Each objCtl As Control In objCtlColl
            If TypeOf objCtl Is System.Windows.Forms.Panel Then
                WireUpControlCollection(objCtl.Controls)
            End If
            AddHandler objCtl.MouseHover, AddressOf MouseHoverToSpeak
            ' Focus as well as hover triggers speech, so a user moving with the arrow-key handling
            ' below hears each control's tooltip.
            AddHandler objCtl.GotFocus, AddressOf MouseHoverToSpeak
        Next
    End Sub

    Private Sub MouseHoverToSpeak(sender As Object, e As EventArgs)
        ' Both events go to the shared helper with this toolbar's ToolTip, the one every
        ' description above was registered with.
        MouseHoverToSpeakToolTip(sender, ToolTip)
    End Sub

    'Override PDK to always treat left/right arrow keys as non-command keys
    Protected Overrides Function ProcessDialogKey(keyData As Keys) As Boolean
        ' Returning False without the base call means this panel does not treat Left and Right as
        ' dialog navigation keys. Arrow movement is done in ProcessKeyPreview instead.
        If keyData = Keys.Left OrElse keyData = Keys.Right Then Return False
        Return MyBase.ProcessDialogKey(keyData)
    End Function

    Protected Overrides Function ProcessKeyPreview(ByRef m As Message) As Boolean
        ' Keeps the low 16 bits of WParam, which hold the virtual-key code of a key-down message.
        Dim iKey As Keys = m.WParam.ToInt32 And &HFFFF
        Const WM_KEYDOWN = &H100

        ' Only key-down is consumed, and key-up messages go on to the base. Returning True marks
        ' the message handled, so the focused child, including the page text box and the zoom
        ' combo, never receives the arrow.
        If m.Msg = WM_KEYDOWN Then
            If iKey = Keys.Right Then
                ChangeFocus(True)
                Return True
            ElseIf iKey = Keys.Left Then
                ChangeFocus(False)
                Return True
            End If
        End If
        Return MyBase.ProcessKeyPreview(m)
    End Function

    Private Sub ChangeFocus(bForward As Boolean)
        Dim objForm = CType(gMDIParent, MainForm)
        ' The search starts from the main form's active control. With tabStopOnly False it
        ' includes controls without tab stops, with nested True it descends into PagePanel, and
        ' with wrap True it cycles from the last toolbar control back to the first.
        SelectNextControl(objForm.ActiveControl, bForward, False, True, True)
    End Sub

    Public Sub SetPagePanelVisibility(visible As Boolean)
        ' The page box and its caption are shown or hidden together, so the column never keeps a
        ' caption with no control above it.
        PagePanel.Visible = visible
        PageLabel.Visible = visible
    End Sub

    ''' <summary>
    ''' A popup shown under the save button; its public properties expose each item so that code
    ''' outside the menu can reach them.
    ''' </summary>
    Public Class SaveDropdownMenu : Inherits ContextMenuStrip

        Public Property Save As ToolStripMenuItem
        Public Property SaveAs As ToolStripMenuItem
        Public Property SaveToLibrary As ToolStripMenuItem
        Public Property SaveCopyToGoogleDrive As ToolStripMenuItem

        Public Sub New()
            ' The renderer is set before items are added; its colour table supplies the background
            ' and highlight behind the white item text.
            Renderer = New CustomRenderer()

            Save = New ToolStripMenuItem With {.Text = GetMsg(5302), .Image = My.Resources.ModernUI.btn_flyout_save, .ForeColor = Color.White}
            Items.Add(Save)

            SaveAs = New ToolStripMenuItem With {.Text = GetMsg(5626), .Image = My.Resources.ModernUI.btn_flyout_save_as, .ForeColor = Color.White}
            Items.Add(SaveAs)

            SaveToLibrary = New ToolStripMenuItem With {.Text = GetMsg(5630), .Image = My.Resources.ModernUI.btn_flyout_save_library, .ForeColor = Color.White}
            Items.Add(SaveToLibrary)

            SaveCopyToGoogleDrive = New ToolStripMenuItem With {.Text = GetMsg(10483), .Image = My.Resources.ModernUI.btn_flyout_copy_to_google_drive, .ForeColor = Color.White}
            Items.Add(SaveCopyToGoogleDrive)
            ' This is called after all four items exist, so each of them is included in the
            ' wiring.
            WireUpMenuItems(Me)
        End Sub

        Private Class CustomRenderer : Inherits ToolStripProfessionalRenderer
            Public Sub New()
                ' The professional renderer paints with whatever colour table it is given, so
                ' overriding a few table colours restyles the menu without custom painting.
                MyBase.New(New CustomColorTable)
            End Sub

            Private Class CustomColorTable : Inherits ProfessionalColorTable
                ''' <summary>
                ''' Only two colours are used. The image-margin gradient stops, the dropdown
                ''' background and the border all return BackColor, so the menu draws as one flat
                ''' fill, while the selected item and its border both use HighlightColor.
                ''' </summary>
                Private Shared ReadOnly BackColor As Color = Color.FromArgb(-16090460)
                Private Shared ReadOnly HighlightColor As Color = Color.FromArgb(-16215869)

                Public Overrides ReadOnly Property ImageMarginGradientBegin As Color
                    Get
                        Return BackColor
                    End Get
                End Property

                Public Overrides ReadOnly Property ImageMarginGradientMiddle As Color
                    Get
                        Return BackColor
                    End Get
                End Property

                Public Overrides ReadOnly Property ImageMarginGradientEnd As Color
                    Get
                        Return BackColor
                    End Get
                End Property

                Public Overrides ReadOnly Property ToolStripDropDownBackground As Color
                    Get
                        Return BackColor
                    End Get
                End Property

                ''' <summary>
                ''' Matching the border to the background leaves no visible outline around the menu.
                ''' </summary>
                Public Overrides ReadOnly Property MenuBorder As Color
                    Get
                        Return BackColor
                    End Get
                End Property

                Public Overrides ReadOnly Property MenuItemSelected As Color
                    Get
                        Return HighlightColor
                    End Get
                End Property

                Public Overrides ReadOnly Property MenuItemBorder As Color
                    Get
                        Return HighlightColor
                    End Get
                End Property
            End Class
        End Class
    End Class

End Class
End Namespace
