Namespace ModernUI
Partial Class frmDgmPalNew
    Inherits System.Windows.Forms.Form

    Public Property ToolTip As System.Windows.Forms.ToolTip
    Public Property Panel As FlowLayoutPanel
    Public Property BtnRapidFire As ModernControls.ImageButton
    Public Property BtnLink As ModernControls.ImageButton
    Public Property BtnArrange As ModernControls.ImageButton
    Public Property BtnNote As ModernControls.ImageButton
    Public Property BtnOval As ModernControls.ImageButton
    Public Property BtnRectangle As ModernControls.ImageButton
    Public Property BtnRoundedRect As ModernControls.ImageButton
    Public Property BtnDiamond As ModernControls.ImageButton
    Public Property BtnFillColor As ModernControls.ImageButton
    Public Property BtnBackColor As ModernControls.ImageButton
    Public Property BtnTextColor As ModernControls.ImageButton
    Public Property BtnDefault As ModernControls.ImageButton
    Public Property BtnDelete As ModernControls.ImageButton
    Public Property DfltsMenu As DefaultsMenu
    Public Property ColorDialog As System.Windows.Forms.ColorDialog

    Private Sub Initialize()

        Me.ColorDialog = New System.Windows.Forms.ColorDialog
        Me.ToolTip = New System.Windows.Forms.ToolTip
        Me.SuspendLayout()

        Me.Text = GetMsg(4214)  'frmDgmPalNew Title
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(161, 93)
        Me.ControlBox = False
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.MaximizeBox = False
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual


        Me.Panel = New FlowLayoutPanel With
                        {
                            .FlowDirection = FlowDirection.LeftToRight,
                            .WrapContents = True,
                            .Dock = DockStyle.Fill,
                            .BackColor = Color.Transparent
                        }
        Me.Controls.Add(Panel)

        Me.Panel.SuspendLayout()

        Me.BtnRapidFire = New ModernControls.ImageButton
        Me.BtnRapidFire.Size = My.Resources.ModernUI.bsPal_quick_takes0.Size
        With Me.BtnRapidFire
            .BaseImage = My.Resources.ModernUI.bsPal_quick_takes0
            .HoverImage = My.Resources.ModernUI.bsPal_quick_takes1
            .MouseDownImage = My.Resources.ModernUI.bsPal_quick_takes2
            .DisabledImage = My.Resources.ModernUI.bsPal_quick_takes_disabled
            .FocusOverlay = My.Resources.ModernUI.small_square_focus
        End With
        Me.BtnRapidFire.SetDescription(Me.ToolTip, GetMsg(4222)) 'Quick Take
        Me.Panel.Controls.Add(Me.BtnRapidFire)

        Me.BtnLink = New ModernControls.ImageButton
        Me.BtnLink.Size = My.Resources.ModernUI.bsPal_link0.Size
        With Me.BtnLink
            .BaseImage = My.Resources.ModernUI.bsPal_link0
            .HoverImage = My.Resources.ModernUI.bsPal_link1
            .MouseDownImage = My.Resources.ModernUI.bsPal_link2
            .DisabledImage = My.Resources.ModernUI.bsPal_link_disabled
            .FocusOverlay = My.Resources.ModernUI.small_square_focus
        End With
        Me.BtnLink.SetDescription(Me.ToolTip, GetMsg(4219)) 'Linking (link cancel) tool
        Me.Panel.Controls.Add(Me.BtnLink)

        Me.BtnArrange = New ModernControls.ImageButton
        Me.BtnArrange.Size = My.Resources.ModernUI.bsPal_arrange0.Size
        With Me.BtnArrange
            .BaseImage = My.Resources.ModernUI.bsPal_arrange0
            .HoverImage = My.Resources.ModernUI.bsPal_arrange1
            .MouseDownImage = My.Resources.ModernUI.bsPal_arrange2
            .DisabledImage = My.Resources.ModernUI.bsPal_arrange_disabled
            .FocusOverlay = My.Resources.ModernUI.small_square_focus
        End With
        Me.BtnArrange.SetDescription(Me.ToolTip, GetMsg(4212)) 'Arrange diagram
        Me.Panel.Controls.Add(Me.BtnArrange)

        Me.BtnNote = New ModernControls.ImageButton
        Me.BtnNote.Size = My.Resources.ModernUI.bsPal_note0.Size
        With Me.BtnNote
            .BaseImage = My.Resources.ModernUI.bsPal_note0
            .HoverImage = My.Resources.ModernUI.bsPal_note1
            .MouseDownImage = My.Resources.ModernUI.bsPal_note2
            .DisabledImage = My.Resources.ModernUI.bsPal_note_disabled
            .FocusOverlay = My.Resources.ModernUI.small_square_focus
        End With

        Me.BtnNote.SetDescription(Me.ToolTip, GetMsg(4220)) 'Toggle Note
        Me.Panel.Controls.Add(Me.BtnNote)

        Me.BtnOval = New ModernControls.ImageButton
        Me.BtnOval.Size = My.Resources.ModernUI.bsPal_oval0.Size
        With Me.BtnOval
            .BaseImage = My.Resources.ModernUI.bsPal_oval0
            .HoverImage = My.Resources.ModernUI.bsPal_oval1
            .MouseDownImage = My.Resources.ModernUI.bsPal_oval2
            .DisabledImage = My.Resources.ModernUI.bsPal_oval_disabled
            .FocusOverlay = My.Resources.ModernUI.small_square_focus
        End With
        Me.BtnOval.SetDescription(Me.ToolTip, GetMsg(4221))
        Me.Panel.Controls.Add(Me.BtnOval)

        Me.BtnRectangle = New ModernControls.ImageButton
        Me.BtnRectangle.Size = My.Resources.ModernUI.bsPal_rectangle0.Size
        With Me.BtnRectangle
            .BaseImage = My.Resources.ModernUI.bsPal_rectangle0
            .HoverImage = My.Resources.ModernUI.bsPal_rectangle1
            .MouseDownImage = My.Resources.ModernUI.bsPal_rectangle2
            .DisabledImage = My.Resources.ModernUI.bsPal_rectangle_disabled
            .FocusOverlay = My.Resources.ModernUI.small_square_focus
        End With
        Me.BtnRectangle.SetDescription(Me.ToolTip, GetMsg(4223))
        Me.Panel.Controls.Add(Me.BtnRectangle)

        Me.BtnRoundedRect = New ModernControls.ImageButton
        Me.BtnRoundedRect.Size = My.Resources.ModernUI.bsPal_rounded_rect0.Size
        With Me.BtnRoundedRect
            .BaseImage = My.Resources.ModernUI.bsPal_rounded_rect0
            .HoverImage = My.Resources.ModernUI.bsPal_rounded_rect1
            .MouseDownImage = My.Resources.ModernUI.bsPal_rounded_rect2
            .DisabledImage = My.Resources.ModernUI.bsPal_rounded_rect_disabled
            .FocusOverlay = My.Resources.ModernUI.small_square_focus
        End With
        Me.BtnRoundedRect.SetDescription(Me.ToolTip, GetMsg(4224)) 'Rounded Rectangle
        Me.Panel.Controls.Add(Me.BtnRoundedRect)

        Me.BtnDiamond = New ModernControls.ImageButton
        Me.BtnDiamond.Size = My.Resources.ModernUI.bsPal_diamond0.Size
        With Me.BtnDiamond
            .BaseImage = My.Resources.ModernUI.bsPal_diamond0
            .HoverImage = My.Resources.ModernUI.bsPal_diamond1
            .MouseDownImage = My.Resources.ModernUI.bsPal_diamond2
            .DisabledImage = My.Resources.ModernUI.bsPal_diamond_disabled
            .FocusOverlay = My.Resources.ModernUI.small_square_focus
        End With
        Me.BtnDiamond.SetDescription(Me.ToolTip, GetMsg(4217)) 'Diamond
        Me.Panel.Controls.Add(Me.BtnDiamond)

        Me.BtnFillColor = New ModernControls.ImageButton
        Me.BtnFillColor.Size = My.Resources.ModernUI.bsPal_fill_color0.Size
        With Me.BtnFillColor
            .BaseImage = My.Resources.ModernUI.bsPal_fill_color0
            .HoverImage = My.Resources.ModernUI.bsPal_fill_color1
            .MouseDownImage = My.Resources.ModernUI.bsPal_fill_color2
            .DisabledImage = My.Resources.ModernUI.bsPal_fill_color_disabled
            .FocusOverlay = My.Resources.ModernUI.small_square_focus
        End With
        Me.BtnFillColor.SetDescription(Me.ToolTip, GetMsg(4218)) 'BtnFillColor Palette tool
        Me.Panel.Controls.Add(Me.BtnFillColor)

        Me.BtnBackColor = New ModernControls.ImageButton
        Me.BtnBackColor.Size = My.Resources.ModernUI.bsPal_background_fill0.Size
        With Me.BtnBackColor
            .BaseImage = My.Resources.ModernUI.bsPal_background_fill0
            .HoverImage = My.Resources.ModernUI.bsPal_background_fill1
            .MouseDownImage = My.Resources.ModernUI.bsPal_background_fill2
            .DisabledImage = My.Resources.ModernUI.bsPal_background_fill_disabled
            .FocusOverlay = My.Resources.ModernUI.small_square_focus
        End With

        Me.BtnBackColor.SetDescription(Me.ToolTip, GetMsg(4213)) 'Background
        Me.Panel.Controls.Add(Me.BtnBackColor)

        Me.BtnTextColor = New ModernControls.ImageButton
        Me.BtnTextColor.Size = My.Resources.ModernUI.bsPal_text_color0.Size
        With Me.BtnTextColor
            .BaseImage = My.Resources.ModernUI.bsPal_text_color0
            .HoverImage = My.Resources.ModernUI.bsPal_text_color1
            .MouseDownImage = My.Resources.ModernUI.bsPal_text_color2
            .DisabledImage = My.Resources.ModernUI.bsPal_text_color_disabled
            .FocusOverlay = My.Resources.ModernUI.small_square_focus
        End With
        Me.BtnTextColor.SetDescription(Me.ToolTip, GetMsg(4225)) 'BtnTextColor Palette tool
        Me.Panel.Controls.Add(Me.BtnTextColor)

        Me.BtnDefault = New ModernControls.ImageButton
        Me.BtnDefault.Size = My.Resources.ModernUI.bsPal_default0.Size
        With Me.BtnDefault
            .BaseImage = My.Resources.ModernUI.bsPal_default0
            .HoverImage = My.Resources.ModernUI.bsPal_default1
            .MouseDownImage = My.Resources.ModernUI.bsPal_default2
            .DisabledImage = My.Resources.ModernUI.bsPal_default_disabled
            .FocusOverlay = My.Resources.ModernUI.small_square_focus
        End With
        Me.BtnDefault.SetDescription(Me.ToolTip, GetMsg(4215)) 'BtnDefault Palette tool
        Me.Panel.Controls.Add(Me.BtnDefault)

        Me.DfltsMenu = New DefaultsMenu()

        AddHandler Me.BtnDefault.Click, Sub() Me.DfltsMenu.Show(Me.BtnDefault, New Point(0, Me.BtnDefault.Height))

        Me.BtnDelete = New ModernControls.ImageButton
        Me.BtnDelete.Size = My.Resources.ModernUI.bsPal_delete0.Size
        With Me.BtnDelete
            .BaseImage = My.Resources.ModernUI.bsPal_delete0
            .HoverImage = My.Resources.ModernUI.bsPal_delete1
            .MouseDownImage = My.Resources.ModernUI.bsPal_delete2
            .DisabledImage = My.Resources.ModernUI.bsPal_delete_disabled
            .FocusOverlay = My.Resources.ModernUI.small_square_focus
        End With

        Me.BtnDelete.SetDescription(Me.ToolTip, GetMsg(1014)) '"Delete" Palette tool
        Me.Panel.Controls.Add(Me.BtnDelete)

        Me.WireUpControlCollection(Me.Panel.Controls)

        Me.Panel.ResumeLayout()
        Me.ResumeLayout()

        AddHandler Me.Panel.MouseEnter, AddressOf Me.Panel_MouseEnter
        AddHandler Me.Panel.MouseLeave, AddressOf Me.Panel_MouseLeave


        AddHandler Me.BtnRapidFire.Click, AddressOf Me.BtnRapidFire_Click
        AddHandler Me.BtnLink.Click, AddressOf Me.BtnLink_Click
        AddHandler Me.BtnArrange.Click, AddressOf Me.BtnArrange_Click
        AddHandler Me.BtnNote.Click, AddressOf Me.BtnNote_Click
        AddHandler Me.BtnOval.Click, AddressOf Me.BtnOval_Click
        AddHandler Me.BtnRectangle.Click, AddressOf Me.BtnRectangle_Click
        AddHandler Me.BtnRoundedRect.Click, AddressOf Me.BtnRoundRect_Click
        AddHandler Me.BtnDiamond.Click, AddressOf Me.BtnDiamond_Click
        AddHandler Me.BtnFillColor.Click, AddressOf Me.BtnFillColor_Click
        AddHandler Me.BtnBackColor.Click, AddressOf Me.BtnBackColor_Click
        AddHandler Me.BtnTextColor.Click, AddressOf Me.BtnTextColor_Click
        AddHandler Me.BtnDelete.Click, AddressOf Me.BtnDelete_Click

        AddHandler Me.DfltsMenu.ApplyDefault.Click, AddressOf Me.ApplyDefault_Click
        AddHandler Me.DfltsMenu.SetDefault.Click, AddressOf Me.SetDefault_Click
    End Sub

End Class

End Namespace
