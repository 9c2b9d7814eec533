' Extends the shared top toolbar with a writing-mode strip. After the base constructor has filled
' its Panel grid, the constructor appends AutoSize columns left to right, one per group, with
' vertical separators spanning both rows between groups. The groups are four document view toggle
' buttons with a caption beneath them, a nested two-row FormattingPanel of font pickers above
' paragraph and character style buttons, a print button with caption, and a new bibliography
' button with caption. Apart from the hover and focus hooks added at the end, the only handler
' attached here opens the line spacing menu; everything else is left to outside code through the
' public properties.
Imports ModernControls

Namespace ModernUI
Public Class TopWriteToolbar : Inherits TopToolbar

  ''' <summary>
  ''' Backing stores for the public properties below; the class itself reaches its controls only
  ''' through those properties, including inside the constructor and the line spacing click handler.
  ''' </summary>
  Private _Separator3 As Separator
  Private _DraftButton As ImageButton
  Private _BrainstormButton As ImageButton
  Private _OutlineButton As ImageButton
  Private _SplitscreenButton As ImageButton
  Private _DocumentViewLabel As Label
  Private _Separator4 As Separator
  Private _FormattingPanel As TableLayoutPanel
  Private _FontFamilyComboBox As ComboBox
  Private _LeftJustifyButton As ImageButton
  Private _CenterJustifyButton As ImageButton
  Private _RightJustifyButton As ImageButton
  Private _LineSpacingButton As ImageButton
  Private _LineSpacingMenu As MainMenuStrip.EditMenu.LineSpacingMenu
  Private _FontSizeComboBox As ComboBox
  Private _BoldButton As ImageButton
  Private _ItalicButton As ImageButton
  Private _UnderlineButton As ImageButton
  Private _Separator5 As Separator
  Private _PrintButton As ImageButton
  Private _PrintLabel As Label
  Private _Separator6 As Separator
  Private _NewBibliographyButton As ImageButton
  Private _NewBibliographyLabel As Label

  ''' <summary>
  ''' Margins for the nested formatting grid: the combo boxes in its top row get 5 px above and
  ''' below, the buttons in its bottom row get none above, so the two rows sit 5 + 0 = 5 px apart;
  ''' both indent each cell 10 px from the left.
  ''' </summary>
  Public Shared ReadOnly TopFormattingRowMargin As New Padding(10, 5, 0, 5)
  Public Shared ReadOnly BottomFormattingRowMargin As New Padding(10, 0, 0, 5)

  ''' <summary>
  ''' Each property exposes a control built in the constructor. A setter only replaces the stored
  ''' reference: the old control stays in its grid cell, and the new one is not placed, laid out or
  ''' hooked for hover speech, so anything assigned later has to be placed and wired by the caller.
  ''' </summary>
  Public Property Separator3 As Separator
    Get
      Return _Separator3
    End Get
    Set(value As Separator)
      _Separator3 = value
    End Set
  End Property

  Public Property DraftButton As ImageButton
    Get
      Return _DraftButton
    End Get
    Set(value As ImageButton)
      _DraftButton = value
    End Set
  End Property

  Public Property BrainstormButton As ImageButton
    Get
      Return _BrainstormButton
    End Get
    Set(value As ImageButton)
      _BrainstormButton = value
    End Set
  End Property

  Public Property OutlineButton As ImageButton
    Get
      Return _OutlineButton
    End Get
    Set(value As ImageButton)
      _OutlineButton = value
    End Set
  End Property

  Public Property SplitscreenButton As ImageButton
    Get
      Return _SplitscreenButton
    End Get
    Set(value As ImageButton)
      _SplitscreenButton = value
    End Set
  End Property

  Public Property DocumentViewLabel As Label
    Get
      Return _DocumentViewLabel
    End Get
    Set(value As Label)
      _DocumentViewLabel = value
    End Set
  End Property

  Public Property Separator4 As Separator
    Get
      Return _Separator4
    End Get
    Set(value As Separator)
      _Separator4 = value
    End Set
  End Property

  Public Property FormattingPanel As TableLayoutPanel
    Get
      Return _FormattingPanel
    End Get
    Set(value As TableLayoutPanel)
      _FormattingPanel = value
    End Set
  End Property

  Public Property FontFamilyComboBox As ComboBox
    Get
      Return _FontFamilyComboBox
    End Get
    Set(value As ComboBox)
      _FontFamilyComboBox = value
    End Set
  End Property

  Public Property LeftJustifyButton As ImageButton
    Get
      Return _LeftJustifyButton
    End Get
    Set(value As ImageButton)
      _LeftJustifyButton = value
    End Set
  End Property

  Public Property CenterJustifyButton As ImageButton
    Get
      Return _CenterJustifyButton
    End Get
    Set(value As ImageButton)
      _CenterJustifyButton = value
    End Set
  End Property

  Public Property RightJustifyButton As ImageButton
    Get
      Return _RightJustifyButton
    End Get
    Set(value As ImageButton)
      _RightJustifyButton = value
    End Set
  End Property

  Public Property LineSpacingButton As ImageButton
    Get
      Return _LineSpacingButton
    End Get
    Set(value As ImageButton)
      _LineSpacingButton = value
    End Set
  End Property

  Public Property LineSpacingMenu As MainMenuStrip.EditMenu.LineSpacingMenu
    Get
      Return _LineSpacingMenu
    End Get
    Set(value As MainMenuStrip.EditMenu.LineSpacingMenu)
      _LineSpacingMenu = value
    End Set
  End Property

  Public Property FontSizeComboBox As ComboBox
    Get
      Return _FontSizeComboBox
    End Get
    Set(value As ComboBox)
      _FontSizeComboBox = value
    End Set
  End Property

  Public Property BoldButton As ImageButton
    Get
      Return _BoldButton
    End Get
    Set(value As ImageButton)
      _BoldButton = value
    End Set
  End Property

  Public Property ItalicButton As ImageButton
    Get
      Return _ItalicButton
    End Get
    Set(value As ImageButton)
      _ItalicButton = value
    End Set
  End Property

  Public Property UnderlineButton As ImageButton
    Get
      Return _UnderlineButton
    End Get
    Set(value As ImageButton)
      _UnderlineButton = value
    End Set
  End Property

  Public Property Separator5 As Separator
    Get
      Return _Separator5
    End Get
    Set(value As Separator)
      _Separator5 = value
    End Set
  End Property

  Public Property PrintButton As ImageButton
    Get
      Return _PrintButton
    End Get
    Set(value As ImageButton)
      _PrintButton = value
    End Set
  End Property

  Public Property PrintLabel As Label
    Get
      Return _PrintLabel
    End Get
    Set(value As Label)
      _PrintLabel = value
    End Set
  End Property

  Public Property Separator6 As Separator
    Get
      Return _Separator6
    End Get
    Set(value As Separator)
      _Separator6 = value
    End Set
  End Property

  Public Property NewBibliographyButton As ImageButton
    Get
      Return _NewBibliographyButton
    End Get
    Set(value As ImageButton)
      _NewBibliographyButton = value
    End Set
  End Property

  Public Property NewBibliographyLabel As Label
    Get
      Return _NewBibliographyLabel
    End Get
    Set(value As Label)
      _NewBibliographyLabel = value
    End Set
  End Property


  ''' <summary>
  ''' Builds the whole layout in one pass with layout suspended on both grids. Each group appends an
  ''' AutoSize column style to Panel and puts its control at ColumnStyles.Count - 1, the column just
  ''' added, in row 0 for controls or row 1 for captions.
  ''' </summary>
  Public Sub New()

    ' Count of controls the base constructor already put in Panel, since it runs before this body.
    ' It is passed to WireUpControlCollection at the end so only the controls added here get hover
    ' and focus handlers. It counts controls, not column styles.
    Dim ColCount As Int16 = CShort(Panel.Controls.Count)

    ' Suspended so adding dozens of cells doesn't trigger a relayout after each one; it is resumed
    ' at the very end, after FormattingPanel.
    Panel.SuspendLayout()

#Region "Document View Setings"

    ' Worked example: if the base left n column styles, this is style n and Separator3 goes into
    ' column n. The four view buttons then take columns n+1 to n+4, and Separator4 takes n+5.
    Panel.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))

    Separator3 = New Separator With {
      .SeparatorDirection = Separator.Direction.Vertical,
      .ForeColor = Color.Gray,
      .Dock = DockStyle.Fill,
      .Margin = TopRowMargin
    }
    Panel.Controls.Add(Separator3, Panel.ColumnStyles.Count - 1, 0)
    ' A row span of 2 with Dock Fill lets the vertical line run the full height of both the button
    ' row and the caption row.
    Panel.SetRowSpan(Separator3, 2)

    ' Created now but added to the grid only after the four view buttons, for the reason given
    ' further down.
    DocumentViewLabel = New Label With {
      .Text = GetMsg(10266),
      .Anchor = AnchorStyles.None,
      .AutoSize = True,
      .Margin = BottomRowMargin
    }


    Panel.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))

    ' The view buttons carry checked and disabled-checked images, unlike the print and
    ' bibliography buttons. Left to right they are brainstorm, outline, split screen, draft, and
    ' each is sized to its base image so the AutoSize column fits the artwork.
    BrainstormButton = New ImageButton() With {
      .BaseImage = My.Resources.ModernUI.tool_btn_write_brainstorm0,
      .HoverImage = My.Resources.ModernUI.tool_btn_write_brainstorm1,
      .MouseDownImage = My.Resources.ModernUI.tool_btn_write_brainstorm2,
      .CheckedImage = My.Resources.ModernUI.tool_btn_write_brainstorm_ON,
      .DisabledImage = My.Resources.ModernUI.tool_btn_write_brainstorm_dsiabled,
      .DisabledCheckedImage = My.Resources.ModernUI.tool_btn_write_brainstorm_ON_disabled,
      .FocusOverlay = My.Resources.ModernUI.square_focus,
        .Size = My.Resources.ModernUI.tool_btn_write_brainstorm0.Size,
        .Anchor = AnchorStyles.None,
        .Margin = TopRowMargin
      }
    BrainstormButton.SetDescription(ToolTip, GetMsg(5370))
    Panel.Controls.Add(BrainstormButton, Panel.ColumnStyles.Count - 1, 0)


    Panel.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))

    OutlineButton = New ImageButton() With {
      .BaseImage = My.Resources.ModernUI.tool_btn_write_outline0,
      .HoverImage = My.Resources.ModernUI.tool_btn_write_outline1,
      .MouseDownImage = My.Resources.ModernUI.tool_btn_write_outline2,
      .CheckedImage = My.Resources.ModernUI.tool_btn_write_outline_ON,
      .DisabledImage = My.Resources.ModernUI.tool_btn_write_outline_disabled,
      .DisabledCheckedImage = My.Resources.ModernUI.tool_btn_write_outline_ON_disabled,
      .FocusOverlay = My.Resources.ModernUI.square_focus,
        .Size = My.Resources.ModernUI.tool_btn_write_outline0.Size,
        .Anchor = AnchorStyles.None,
        .Margin = TopRowMargin
      }
    OutlineButton.SetDescription(ToolTip, GetMsg(5565))
    Panel.Controls.Add(OutlineButton, Panel.ColumnStyles.Count - 1, 0)


    Panel.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))

    SplitscreenButton = New ImageButton() With {
      .BaseImage = My.Resources.ModernUI.tool_btn_write_split0,
      .HoverImage = My.Resources.ModernUI.tool_btn_write_split1,
      .MouseDownImage = My.Resources.ModernUI.tool_btn_write_split2,
      .CheckedImage = My.Resources.ModernUI.tool_btn_write_split_ON,
      .DisabledImage = My.Resources.ModernUI.tool_btn_write_split_disabled,
      .DisabledCheckedImage = My.Resources.ModernUI.tool_btn_write_split_ON_Disabled,
      .FocusOverlay = My.Resources.ModernUI.square_focus,
        .Size = My.Resources.ModernUI.tool_btn_write_split0.Size,
        .Anchor = AnchorStyles.None,
        .Margin = TopRowMargin
      }
    SplitscreenButton.SetDescription(ToolTip, GetMsg(5874))
    Panel.Controls.Add(SplitscreenButton, Panel.ColumnStyles.Count - 1, 0)

    Panel.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))

    DraftButton = New ImageButton() With {
      .BaseImage = My.Resources.ModernUI.tool_btn_write_draft0,
      .HoverImage = My.Resources.ModernUI.tool_btn_write_draft1,
      .MouseDownImage = My.Resources.ModernUI.tool_btn_write_draft2,
      .CheckedImage = My.Resources.ModernUI.tool_btn_write_draft_ON,
      .DisabledImage = My.Resources.ModernUI.tool_btn_write_draft_disabled,
      .DisabledCheckedImage = My.Resources.ModernUI.tool_btn_write_draft_ON_disabled,
      .FocusOverlay = My.Resources.ModernUI.square_focus,
        .Size = My.Resources.ModernUI.tool_btn_write_draft0.Size,
        .Anchor = AnchorStyles.None,
        .Margin = TopRowMargin
      }
    DraftButton.SetDescription(ToolTip, GetMsg(5440))
    Panel.Controls.Add(DraftButton, Panel.ColumnStyles.Count - 1, 0)

    ' The label spans the four view buttons' columns in the row under them. The separator's column
    ' is taken in both rows, and Mono places controls in the order added and refuses a span past the
    ' columns placed so far, so the label goes in after the buttons.
    Panel.Controls.Add(DocumentViewLabel, Panel.GetColumn(BrainstormButton), 1)
    ' With the buttons at columns n+1 to n+4, starting at BrainstormButton's column and spanning 4
    ' covers exactly the view group. Adding or removing a view button means changing this count.
    Panel.SetColumnSpan(DocumentViewLabel, 4)


    Panel.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))

    Separator4 = New Separator With {
      .SeparatorDirection = Separator.Direction.Vertical,
      .ForeColor = Color.Gray,
      .Dock = DockStyle.Fill,
      .Margin = TopRowMargin
}
    Panel.Controls.Add(Separator4, Panel.ColumnStyles.Count - 1, 0)
    Panel.SetRowSpan(Separator4, 2)

#End Region

    Panel.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))

    ' A nested grid gives the formatting controls their own two rows and column widths,
    ' independent of the caption row of Panel. GrowAndShrink sizes it to its content, so the outer
    ' AutoSize column follows it. Spanning both outer rows lets it use the full toolbar height.
    FormattingPanel = New TableLayoutPanel With {
      .AutoSize = True,
      .AutoSizeMode = AutoSizeMode.GrowAndShrink
    }
    Panel.Controls.Add(FormattingPanel, Panel.ColumnStyles.Count - 1, 0)
    Panel.SetRowSpan(FormattingPanel, 2)

    ' Its own layout is suspended too. It is resumed before Panel so its final size is settled
    ' when the outer grid lays out.
    FormattingPanel.SuspendLayout()

    ' Row 0 holds the two combo boxes; row 1 holds the seven buttons.
    For rowCntr As Int32 = 1 To 2
      FormattingPanel.RowStyles.Add(New RowStyle(SizeType.AutoSize))
    Next

    ' Column 0 of the nested grid. Columns 1 to 3 are each added just before the next paragraph
    ' button.
    FormattingPanel.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))


    ' Dock Fill stretches the list over the four columns it spans. These are columns 0 to 3, above
    ' the left, center, right and line spacing buttons.
    FontFamilyComboBox = New ComboBox With {
      .DropDownStyle = ComboBoxStyle.DropDownList,
      .FlatStyle = FlatStyle.Standard,
      .Dock = DockStyle.Fill,
      .Margin = TopFormattingRowMargin
    }
    ToolTip.SetToolTip(FontFamilyComboBox, GetMsg(5795))
    ' Only these two fixed names are offered, and DropDownList stops anything else being typed;
    ' index 0 makes Arial the initial choice. No handler here reacts to a change of selection.
    FontFamilyComboBox.Items.AddRange(New Object() {"Arial", "Times New Roman"})
    FontFamilyComboBox.SelectedIndex = 0
    FormattingPanel.Controls.Add(FontFamilyComboBox, FormattingPanel.ColumnStyles.Count - 1, 0)
    FormattingPanel.SetColumnSpan(FontFamilyComboBox, 4)


    ' Goes in column 0 of row 1, under the start of the font family box. No column style is added
    ' first because column 0 already exists.
    LeftJustifyButton = New ImageButton() With {
    .BaseImage = My.Resources.ModernUI.tool_btn_paragraph_left0,
    .HoverImage = My.Resources.ModernUI.tool_btn_paragraph_left1,
    .MouseDownImage = My.Resources.ModernUI.tool_btn_paragraph_left2,
    .CheckedImage = My.Resources.ModernUI.tool_btn_paragraph_left_ON,
    .DisabledImage = My.Resources.ModernUI.tool_btn_paragraph_left_disabled,
    .DisabledCheckedImage = My.Resources.ModernUI.tool_btn_paragraph_left_ON_disabled,
    .FocusOverlay = My.Resources.ModernUI.square_focus,
    .Size = My.Resources.ModernUI.tool_btn_paragraph_left0.Size,
    .Anchor = AnchorStyles.None,
    .Margin = BottomFormattingRowMargin
    }
    LeftJustifyButton.SetDescription(ToolTip, GetMsg(5527))
    FormattingPanel.Controls.Add(LeftJustifyButton, FormattingPanel.ColumnStyles.Count - 1, 1)


    ' Each later paragraph button adds a column first, so Count - 1 steps through 1, 2 and 3.
    FormattingPanel.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))

    CenterJustifyButton = New ImageButton() With {
    .BaseImage = My.Resources.ModernUI.tool_btn_paragraph_center0,
    .HoverImage = My.Resources.ModernUI.tool_btn_paragraph_center1,
    .MouseDownImage = My.Resources.ModernUI.tool_btn_paragraph_center2,
    .CheckedImage = My.Resources.ModernUI.tool_btn_paragraph_center_ON,
    .DisabledImage = My.Resources.ModernUI.tool_btn_paragraph_center_disabled,
    .DisabledCheckedImage = My.Resources.ModernUI.tool_btn_paragraph_center_ON_disabled,
    .FocusOverlay = My.Resources.ModernUI.square_focus,
    .Size = My.Resources.ModernUI.tool_btn_paragraph_center0.Size,
    .Anchor = AnchorStyles.None,
    .Margin = BottomFormattingRowMargin
    }
    CenterJustifyButton.SetDescription(ToolTip, GetMsg(5380))
    FormattingPanel.Controls.Add(CenterJustifyButton, FormattingPanel.ColumnStyles.Count - 1, 1)


    FormattingPanel.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))

    RightJustifyButton = New ImageButton() With {
    .BaseImage = My.Resources.ModernUI.tool_btn_paragraph_right0,
    .HoverImage = My.Resources.ModernUI.tool_btn_paragraph_right1,
    .MouseDownImage = My.Resources.ModernUI.tool_btn_paragraph_right2,
    .CheckedImage = My.Resources.ModernUI.tool_btn_paragraph_right_ON,
    .DisabledImage = My.Resources.ModernUI.tool_btn_paragraph_right_disabled,
    .DisabledCheckedImage = My.Resources.ModernUI.tool_btn_paragraph_right_ON_disabled,
    .FocusOverlay = My.Resources.ModernUI.square_focus,
    .Size = My.Resources.ModernUI.tool_btn_paragraph_right0.Size,
    .Anchor = AnchorStyles.None,
    .Margin = BottomFormattingRowMargin
    }
    RightJustifyButton.SetDescription(ToolTip, GetMsg(5620))
    FormattingPanel.Controls.Add(RightJustifyButton, FormattingPanel.ColumnStyles.Count - 1, 1)


    FormattingPanel.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))

    ' Uses lineheight_focus as its focus overlay instead of the square_focus used by every other
    ' button here.
    LineSpacingButton = New ImageButton() With {
    .BaseImage = My.Resources.ModernUI.tool_btn_spacing0,
    .HoverImage = My.Resources.ModernUI.tool_btn_spacing1,
    .MouseDownImage = My.Resources.ModernUI.tool_btn_spacing2,
    .CheckedImage = My.Resources.ModernUI.tool_btn_spacing_ON,
    .DisabledImage = My.Resources.ModernUI.tool_btn_spacing_disabled,
    .DisabledCheckedImage = My.Resources.ModernUI.tool_btn_spacing_ON_disabled,
    .FocusOverlay = My.Resources.ModernUI.lineheight_focus,
    .Size = My.Resources.ModernUI.tool_btn_spacing0.Size,
    .Anchor = AnchorStyles.None,
    .Margin = BottomFormattingRowMargin
    }
    LineSpacingButton.SetDescription(ToolTip, GetMsg(5530))
    FormattingPanel.Controls.Add(LineSpacingButton, FormattingPanel.ColumnStyles.Count - 1, 1)

    ' One menu instance is created and reused on every click. The lambda reads
    ' LineSpacingButton.Height at click time, so (0, Height) is the button's current lower-left
    ' corner measured from the button, and the menu opens beneath it.
    LineSpacingMenu = New MainMenuStrip.EditMenu.LineSpacingMenu
    AddHandler LineSpacingButton.Click, Sub() LineSpacingMenu.Show(LineSpacingButton, New Point(0,
                                                                                                LineSpacingButton.Height))

    ' Column 4 starts the character style group: the font size box spans columns 4 to 6 in row 0,
    ' above bold, italic and underline.
    FormattingPanel.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))

    FontSizeComboBox = New ComboBox With {
      .DropDownStyle = ComboBoxStyle.DropDownList,
      .FlatStyle = FlatStyle.Standard,
      .Dock = DockStyle.Fill,
      .Width = 0,
      .Margin = TopFormattingRowMargin
    }
    ToolTip.SetToolTip(FontSizeComboBox, GetMsg(5797))
    FontSizeComboBox.Items.AddRange(New Object() {"8", "10", "12"})
    ' The sizes are plain strings; index 2 makes "12" the initial choice. As with the font list,
    ' nothing here acts on a change.
    FontSizeComboBox.SelectedIndex = 2
    FormattingPanel.Controls.Add(FontSizeComboBox, FormattingPanel.ColumnStyles.Count - 1, 0)
    FormattingPanel.SetColumnSpan(FontSizeComboBox, 3)

    ' Bold shares column 4 with the font size box, one row lower, so no column style precedes it,
    ' unlike italic and underline.
    BoldButton = New ImageButton() With {
     .BaseImage = My.Resources.ModernUI.tool_btn_bold0,
     .HoverImage = My.Resources.ModernUI.tool_btn_bold1,
     .MouseDownImage = My.Resources.ModernUI.tool_btn_bold2,
     .CheckedImage = My.Resources.ModernUI.tool_btn_bold_ON,
     .DisabledImage = My.Resources.ModernUI.tool_btn_bold_disabled,
     .DisabledCheckedImage = My.Resources.ModernUI.tool_btn_bold_ON_disabled,
     .FocusOverlay = My.Resources.ModernUI.square_focus,
     .Size = My.Resources.ModernUI.tool_btn_bold0.Size,
     .Anchor = AnchorStyles.None,
     .Margin = BottomFormattingRowMargin
     }
    BoldButton.SetDescription(ToolTip, GetMsg(7303))
    FormattingPanel.Controls.Add(BoldButton, FormattingPanel.ColumnStyles.Count - 1, 1)


    FormattingPanel.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))

    ItalicButton = New ImageButton() With {
     .BaseImage = My.Resources.ModernUI.tool_btn_italic0,
     .HoverImage = My.Resources.ModernUI.tool_btn_italic1,
     .MouseDownImage = My.Resources.ModernUI.tool_btn_italic2,
     .CheckedImage = My.Resources.ModernUI.tool_btn_italic_ON,
     .DisabledImage = My.Resources.ModernUI.tool_btn_italic_disabled,
     .DisabledCheckedImage = My.Resources.ModernUI.tool_btn_italic_ON_disabled,
     .FocusOverlay = My.Resources.ModernUI.square_focus,
     .Size = My.Resources.ModernUI.tool_btn_italic0.Size,
     .Anchor = AnchorStyles.None,
     .Margin = BottomFormattingRowMargin
     }
    ItalicButton.SetDescription(ToolTip, GetMsg(7335))
    FormattingPanel.Controls.Add(ItalicButton, FormattingPanel.ColumnStyles.Count - 1, 1)


    FormattingPanel.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))

    UnderlineButton = New ImageButton() With {
      .BaseImage = My.Resources.ModernUI.tool_btn_underline0,
      .HoverImage = My.Resources.ModernUI.tool_btn_underline1,
      .MouseDownImage = My.Resources.ModernUI.tool_btn_underline2,
      .CheckedImage = My.Resources.ModernUI.tool_btn_underline_ON,
      .DisabledImage = My.Resources.ModernUI.tool_btn_underline_dsiabled,
      .DisabledCheckedImage = My.Resources.ModernUI.tool_btn_underline_ON_disabled,
      .FocusOverlay = My.Resources.ModernUI.square_focus,
      .Size = My.Resources.ModernUI.tool_btn_underline0.Size,
      .Anchor = AnchorStyles.None,
      .Margin = BottomFormattingRowMargin
    }
    UnderlineButton.SetDescription(ToolTip, GetMsg(7392))
    FormattingPanel.Controls.Add(UnderlineButton, FormattingPanel.ColumnStyles.Count - 1, 1)


    ' Back on the outer Panel: Separator5 takes the column after FormattingPanel and closes the
    ' formatting group.
    Panel.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))

    Separator5 = New Separator With {
      .SeparatorDirection = Separator.Direction.Vertical,
      .ForeColor = Color.Gray,
      .Dock = DockStyle.Fill,
      .Margin = TopRowMargin
    }
    Panel.Controls.Add(Separator5, Panel.ColumnStyles.Count - 1, 0)
    Panel.SetRowSpan(Separator5, 2)

    Panel.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))


    ' Only base, hover, pressed and disabled images are given, with no checked ones. Its caption
    ' goes below it, in row 1 of the same column.
    PrintButton = New ImageButton() With {
     .BaseImage = My.Resources.ModernUI.tool_btn_print0,
     .HoverImage = My.Resources.ModernUI.tool_btn_print1,
     .MouseDownImage = My.Resources.ModernUI.tool_btn_print2,
     .DisabledImage = My.Resources.ModernUI.tool_btn_print0_disabled,
     .FocusOverlay = My.Resources.ModernUI.square_focus,
     .Size = My.Resources.ModernUI.tool_btn_print0.Size,
     .Anchor = AnchorStyles.None,
     .Margin = TopRowMargin
     }
    PrintButton.SetDescription(ToolTip, GetMsg(8441))
    Panel.Controls.Add(PrintButton, Panel.ColumnStyles.Count - 1, 0)

    PrintLabel = New Label With {
      .Text = GetMsg(9136),
      .Anchor = AnchorStyles.None,
      .AutoSize = True,
      .Margin = BottomRowMargin
    }
    Panel.Controls.Add(PrintLabel, Panel.ColumnStyles.Count - 1, 1)


    Panel.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))

    Separator6 = New Separator With {
      .SeparatorDirection = Separator.Direction.Vertical,
      .ForeColor = Color.Gray,
      .Dock = DockStyle.Fill,
      .Margin = TopRowMargin
    }
    Panel.Controls.Add(Separator6, Panel.ColumnStyles.Count - 1, 0)
    Panel.SetRowSpan(Separator6, 2)

    Panel.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))


    ' Laid out like the print group: the button in row 0 and its caption in row 1 of the same
    ' column, both placed at Count - 1 after the last column style is added.
    NewBibliographyButton = New ImageButton() With {
     .BaseImage = My.Resources.ModernUI.tool_btn_bibliography_0,
     .HoverImage = My.Resources.ModernUI.tool_btn_bibliography_1,
     .MouseDownImage = My.Resources.ModernUI.tool_btn_bibliography_2,
     .DisabledImage = My.Resources.ModernUI.tool_btn_bibliography_disabled,
     .FocusOverlay = My.Resources.ModernUI.square_focus,
     .Size = My.Resources.ModernUI.tool_btn_bibliography_0.Size,
     .Anchor = AnchorStyles.None,
     .Margin = TopRowMargin
     }
    NewBibliographyButton.SetDescription(ToolTip, GetMsg(10561))
    Panel.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
    Panel.Controls.Add(NewBibliographyButton, Panel.ColumnStyles.Count - 1, 0)

    NewBibliographyLabel = New Label With {
      .Text = GetMsg(10562),
      .Anchor = AnchorStyles.None,
      .AutoSize = True,
      .Margin = BottomRowMargin
    }
    Panel.Controls.Add(NewBibliographyLabel, Panel.ColumnStyles.Count - 1, 1)

    ' Hooks only the controls at index ColCount and later in Panel, which are the ones added by
    ' this constructor. The children of FormattingPanel are reached by recursion, because
    ' TableLayoutPanel is a Panel subtype.
    WireUpControlCollection(Panel.Controls, ColCount)

    ' Inner grid first, then the outer one, so the single layout pass over Panel sees the final
    ' size of FormattingPanel.
    FormattingPanel.ResumeLayout()
    Panel.ResumeLayout()

  End Sub

  ''' <summary>
  ''' Adds hover and focus speech to each control from nxtIdx to the end of the collection. It
  ''' descends into any Panel child and then hooks that panel itself too. An empty collection, or an
  ''' nxtIdx at or past Count, runs no iterations. AddHandler doesn't check for an existing
  ''' subscription, so running this twice over the same controls makes each event speak twice.
  ''' </summary>
  Private Sub WireUpControlCollection(objCtlColl As Control.ControlCollection, Optional nxtIdx As Int16 = 0)
    For nChild As Int16 = nxtIdx To CShort(objCtlColl.Count - 1)
      Dim objChild As Control = objCtlColl(nChild)
      ' The nested call uses the default start of 0, so every child of a nested panel is hooked,
      ' not only those past nxtIdx.
      If TypeOf objChild Is Panel Then WireUpControlCollection(objChild.Controls)
      ' Hover and keyboard focus go to the same handler, so tabbing onto a control brings the same
      ' speech as pointing at it.
      AddHandler objChild.MouseHover, AddressOf MouseHoverToSpeak
      AddHandler objChild.GotFocus, AddressOf MouseHoverToSpeak
    Next
  End Sub

  ''' <summary>
  ''' Adapts the EventArgs handler signature to MouseHoverToSpeakToolTip. It passes the sender and
  ''' the same shared ToolTip object that the constructor gave to SetDescription and SetToolTip.
  ''' </summary>
  Private Sub MouseHoverToSpeak(sender As Object, e As EventArgs)
    MouseHoverToSpeakToolTip(sender, ToolTip)
  End Sub

End Class


End Namespace
