' Builds the start screen: a full-size panel in MatColor holding a white rounded focus panel. An
' action panel of open, write and scan buttons fills the focus panel's left side, and a
' fixed-width utility panel for the tip of the day and recent documents is docked to its right.
' Each main action button opens a flyout of sub-buttons beside itself, and the button's Image
' follows whether that flyout is open. Once both panels are built, their labels, action buttons
' and text box are wired to speak their text on hover or focus. Resizing clamps the focus panel
' between fixed bounds, and showing or hiding the screen saves and restores the reading buttons
' and the active document's palettes through three flags shared by the two passes of the
' visibility handler.
Imports ModernControls

Namespace ModernUI
Public Class StartScreen : Inherits CompositedPanel

#Region "Class Declarations"
    ''' <summary>
    ''' Stacks the read, write and scan sections top to bottom. Each section has a category label
    ''' and one or more DescribedControl rows that pair a large ImageButton with a caption and a
    ''' description, with a separator between sections. Every button is exposed as a public
    ''' property, and the only Click handlers added here open or close flyouts, so further handlers
    ''' can be attached from outside.
    ''' </summary>
    Public Class ActionPanel : Inherits Panel
        ''' <summary>
        ''' Shared, read-only styling used by every row's caption and description text and by both
        ''' separators, so all ActionPanel instances look the same.
        ''' </summary>
        Public Shared ReadOnly ActionColor As Color = Color.FromArgb(&HFF, &H34, &H34, &H34)
        Public Shared ReadOnly ActionCaptionFont As New Font("Arial", 14)
        Public Shared ReadOnly ActionDescriptionFont As New Font("Arial", 9)
        Public Shared ReadOnly SeparatorColor As Color = Color.FromArgb(&HFF, &HD6, &HD6, &HD6)
        ''' <summary>
        ''' One ToolTip is created per panel in Initialize and passed to each main button's
        ''' SetDescription, so all hover descriptions in the panel share it.
        ''' </summary>
        Public Property ToolTip As ToolTip
        Public Property ReadLabel As UnpaddedLabel
        Public Property OpenExistingDocuments As DescribedControl
        Public Property OpenExistingDocumentsButton As ImageButton
        Public Property OpenExistingDocumentsFlyout As StartScreenFlyout
        Public Property OpenFromFileSystemButton As ImageButton
        Public Property OpenFromLibraryButton As ImageButton
        Public Property OpenFromGoogleDriveButton As ImageButton

        Public Property Separator1 As Separator

        Public Property WriteLabel As UnpaddedLabel
        Public Property NewDraft As DescribedControl
        Public Property NewDraftButton As ImageButton
        Public Property NewDraftFlyout As StartScreenFlyout
        Public Property NewBlankDraftButton As ImageButton
        Public Property NewDraftFromTemplateButton As ImageButton
        Public Property NewBrainstorm As DescribedControl
        Public Property NewBrainstormButton As ImageButton
        Public Property NewBrainstormFlyout As StartScreenFlyout
        Public Property NewBlankBrainstormButton As ImageButton
        Public Property NewBrainstormFromTemplateButton As ImageButton
        Public Property NewOutline As DescribedControl
        Public Property NewOutlineButton As ImageButton
        Public Property NewOutlineFlyout As StartScreenFlyout
        Public Property NewBlankOutlineButton As ImageButton
        Public Property NewOutlineFromTemplateButton As ImageButton

        Public Property Separator2 As Separator

        Public Property ScanLabel As UnpaddedLabel
        Public Property ScanDocuments As DescribedControl
        Public Property ScanDocumentsButton As ImageButton

        ''' <summary>
        ''' All child controls, flyouts and handlers are built in Initialize, so every property
        ''' above is already set when construction returns.
        ''' </summary>
        Public Sub New()
            Initialize()
        End Sub

        Private Sub Initialize()
            ' Height of each separator; the two separators are its only users.
            Dim nSpacer As Short = 20
            Dim nMsgID As Short
            ' Layout stays suspended until every control is added and the docking order is fixed,
            ' so the panel lays out once at the end instead of after each Add.
            SuspendLayout()
            ' Every section is docked to the top, so content taller than the panel scrolls instead
            ' of being clipped.
            AutoScroll = True
            Padding = New Padding(10, 0, 10, 0)
            ToolTip = New ToolTip

            ' Set up the READ CATEGORY
            Dim read As New UnpaddedLabel
            nMsgID = 10216
            read.Text = GetMsg(nMsgID)
            read.Font = StartScreen.CategoryFont
            read.ForeColor = StartScreen.CategoryColor
            read.Dock = DockStyle.Top
            ' With AutoSize on, the label keeps the height of its text, and BottomLeft alignment
            ' puts that text against the row below it.
            read.TextAlign = ContentAlignment.BottomLeft
            read.AutoSize = True
            ReadLabel = read
            Controls.Add(ReadLabel)

            ' Set up the OPEN-EXISTING action
            ' Add the actions and download information to the OpenExistingDocuments FLYOUT
            OpenExistingDocuments = New DescribedControl
            ' Each action row grows and shrinks to fit its button and text, so a top-docked row
            ' takes only the height it needs plus 10 pixels above and below.
            With OpenExistingDocuments
                .Dock = DockStyle.Top
                .Spacing = 5
                .Padding = New Padding(0, 10, 0, 10)
                .AutoSize = True
                .AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
            End With

            Dim button As New ImageButton
            With button
                .BaseImage = My.Resources.ModernUI.start_btn_open0
                .HoverImage = My.Resources.ModernUI.start_btn_open1
                .MouseDownImage = My.Resources.ModernUI.start_btn_open2
                .DisabledImage = My.Resources.ModernUI.start_btn_open_disabled
                .FocusOverlay = My.Resources.ModernUI.startpage_focus
                ' Size comes from the base image, so the button's bounds match that bitmap's pixel
                ' dimensions.
                .Size = My.Resources.ModernUI.start_btn_open0.Size
            End With
            OpenExistingDocumentsButton = button

            ' Here the tooltip and the caption use different message numbers, while the write and
            ' scan rows reuse one message for both.
            OpenExistingDocumentsButton.SetDescription(ToolTip, GetMsg(8431))
            OpenExistingDocuments.LeftControl = OpenExistingDocumentsButton
            OpenExistingDocuments.AddText(GetMsg(10261), ActionCaptionFont, ActionColor)
            OpenExistingDocuments.AddText(GetMsg(10280), ActionDescriptionFont, ActionColor)
            Controls.Add(OpenExistingDocuments)

            ' The flyout is tied to the button it opens beside and gets a divider image and a
            ' color. Its layout is suspended while its three buttons are added and resumed once
            ' they are all in.
            OpenExistingDocumentsFlyout = New StartScreenFlyout(OpenExistingDocumentsButton, My.Resources.ModernUI.start_open_divider, Color.FromArgb(&HFF0A7EB7))
            OpenExistingDocumentsFlyout.SuspendFlyoutLayout()

            button = New ImageButton
            With button
                .BaseImage = My.Resources.ModernUI.start_btn_local_0
                .HoverImage = My.Resources.ModernUI.start_btn_local_1
                .MouseDownImage = My.Resources.ModernUI.start_btn_local_2
                .DisabledImage = My.Resources.ModernUI.start_btn_local_disabled
                .Size = My.Resources.ModernUI.start_btn_local_0.Size
            End With
            OpenFromFileSystemButton = button
            ' The only handler added here closes the flyout. The button is public, so further
            ' Click handlers can be attached to it from outside.
            AddHandler OpenFromFileSystemButton.Click, Sub()
                                                           OpenExistingDocumentsFlyout.Close()
                                                       End Sub
            OpenExistingDocumentsFlyout.AddButton(OpenFromFileSystemButton, GetMsg(10428))

            button = New ImageButton
            With button
                .BaseImage = My.Resources.ModernUI.start_btn_library_0
                .HoverImage = My.Resources.ModernUI.start_btn_library_1
                .MouseDownImage = My.Resources.ModernUI.start_btn_library_2
                .DisabledImage = My.Resources.ModernUI.start_btn_library_disable
                .Size = My.Resources.ModernUI.start_btn_library_0.Size
            End With
            OpenFromLibraryButton = button
            AddHandler OpenFromLibraryButton.Click, Sub()
                                                        OpenExistingDocumentsFlyout.Close()
                                                    End Sub
            OpenExistingDocumentsFlyout.AddButton(OpenFromLibraryButton, GetMsg(9351))

            button = New ImageButton
            With button
                .BaseImage = My.Resources.ModernUI.start_btn_google_0
                .HoverImage = My.Resources.ModernUI.start_btn_google_1
                .MouseDownImage = My.Resources.ModernUI.start_btn_google_2
                .DisabledImage = My.Resources.ModernUI.start_btn_google_disabled
                .Size = My.Resources.ModernUI.start_btn_google_0.Size
            End With
            OpenFromGoogleDriveButton = button
            AddHandler OpenFromGoogleDriveButton.Click, Sub()
                                                            OpenExistingDocumentsFlyout.Close()
                                                        End Sub
            OpenExistingDocumentsFlyout.AddButton(OpenFromGoogleDriveButton, GetMsg(10429))

            ' Clicking the main button opens the flyout beside it. Opened and Closed then switch
            ' the button's Image between the flyout artwork and Nothing, so the button shows while
            ' its flyout is open.
            AddHandler OpenExistingDocumentsButton.Click, Sub()
                                                              OpenExistingDocumentsFlyout.ShowNextToButton()
                                                          End Sub
            AddHandler OpenExistingDocumentsFlyout.Opened, Sub()
                                                               OpenExistingDocumentsButton.Image = My.Resources.ModernUI.start_btn_open_flyout
                                                           End Sub
            AddHandler OpenExistingDocumentsFlyout.Closed, Sub()
                                                               OpenExistingDocumentsButton.Image = Nothing
                                                           End Sub

            OpenExistingDocumentsFlyout.ResumeFlyoutLayout()

            ' CREATE a separator
            Separator1 = New Separator
            ' Both separators are top-docked strips nSpacer pixels high, drawn in SeparatorColor.
            With Separator1
                .ForeColor = StartScreen.ActionPanel.SeparatorColor
                .Height = nSpacer
                .Dock = DockStyle.Top
            End With
            Controls.Add(Separator1)

            ' Set up the WRITE action category
            Dim write As New UnpaddedLabel
            nMsgID = 10217
            write.Text = GetMsg(nMsgID)
            write.Font = StartScreen.CategoryFont
            write.ForeColor = StartScreen.CategoryColor
            write.Dock = DockStyle.Top
            write.TextAlign = ContentAlignment.BottomLeft
            ' Unlike the read label, the write and scan labels get 10 pixels of top padding, which
            ' leaves a gap below the separator above them.
            write.Padding = New Padding(0, 10, 0, 0)
            write.AutoSize = True
            WriteLabel = write
            Controls.Add(WriteLabel)

            ' Set up the NEW-DRAFT action
            ' Add the actions and description to the NewDraft FLYOUT
            NewDraft = New DescribedControl
            With NewDraft
                .Dock = DockStyle.Top
                .Spacing = 5
                .Padding = New Padding(0, 10, 0, 10)
                .AutoSize = True
                .AutoSizeMode = AutoSizeMode.GrowAndShrink
            End With

            button = New ImageButton
            With button
                .BaseImage = My.Resources.ModernUI.start_btn_draft0
                .HoverImage = My.Resources.ModernUI.start_btn_draft1
                .MouseDownImage = My.Resources.ModernUI.start_btn_draft2
                .DisabledImage = My.Resources.ModernUI.start_btn_draft_disabled
                .FocusOverlay = My.Resources.ModernUI.startpage_focus
                .Size = My.Resources.ModernUI.start_btn_draft0.Size
            End With
            NewDraftButton = button
            NewDraftButton.SetDescription(ToolTip, GetMsg(10262))
            NewDraft.LeftControl = NewDraftButton
            NewDraft.AddText(GetMsg(10262), ActionCaptionFont, ActionColor)
            NewDraft.AddText(GetMsg(10281), ActionDescriptionFont, ActionColor)
            Controls.Add(NewDraft)

            ' The three write rows share the same divider image and color and the same blank and
            ' template artwork in their flyouts; only their message numbers differ.
            NewDraftFlyout = New StartScreenFlyout(NewDraftButton, My.Resources.ModernUI.start_write_divider, Color.FromArgb(&HFFF3B932))
            NewDraftFlyout.SuspendFlyoutLayout()

            button = New ImageButton
            With button
                .BaseImage = My.Resources.ModernUI.start_write_blank_0
                .HoverImage = My.Resources.ModernUI.start_write_blank_1
                .MouseDownImage = My.Resources.ModernUI.start_write_blank_2
                ' The flyout sub-buttons get no DisabledImage or FocusOverlay, unlike the main
                ' action buttons.
                .Size = My.Resources.ModernUI.start_write_blank_0.Size
            End With
            NewBlankDraftButton = button
            AddHandler NewBlankDraftButton.Click, Sub()
                                                      NewDraftFlyout.Close()
                                                  End Sub
            NewDraftFlyout.AddButton(NewBlankDraftButton, GetMsg(10430))

            button = New ImageButton
            With button
                .BaseImage = My.Resources.ModernUI.start_write_template_0
                .HoverImage = My.Resources.ModernUI.start_write_template_1
                .MouseDownImage = My.Resources.ModernUI.start_write_template_2
                .Size = My.Resources.ModernUI.start_write_template_0.Size
            End With
            NewDraftFromTemplateButton = button
            AddHandler NewDraftFromTemplateButton.Click, Sub()
                                                             NewDraftFlyout.Close()
                                                         End Sub
            NewDraftFlyout.AddButton(NewDraftFromTemplateButton, GetMsg(10431))

            ' This flyout's layout resumes before the main button's handlers are added, whereas
            ' the open row added them first. Adding handlers does not touch layout, so either
            ' order gives the same result.
            NewDraftFlyout.ResumeFlyoutLayout()

            AddHandler NewDraftButton.Click, Sub()
                                                 NewDraftFlyout.ShowNextToButton()
                                             End Sub
            AddHandler NewDraftFlyout.Opened, Sub()
                                                  NewDraftButton.Image = My.Resources.ModernUI.start_btn_draft_flyout
                                              End Sub
            AddHandler NewDraftFlyout.Closed, Sub()
                                                  NewDraftButton.Image = Nothing
                                              End Sub

            ' Set up the NEW-BRAINSTORM action
            ' Add the actions and description to the NewBrainstorm FLYOUT
            NewBrainstorm = New DescribedControl
            With NewBrainstorm
                .Dock = DockStyle.Top
                .Spacing = 5
                .Padding = New Padding(0, 10, 0, 10)
                .AutoSize = True
                .AutoSizeMode = AutoSizeMode.GrowAndShrink
            End With

            button = New ImageButton
            With button
                .BaseImage = My.Resources.ModernUI.start_btn_brainstorm0
                .HoverImage = My.Resources.ModernUI.start_btn_brainstorm1
                .MouseDownImage = My.Resources.ModernUI.start_btn_brainstorm2
                .DisabledImage = My.Resources.ModernUI.start_btn_brainstorm_disabled
                .FocusOverlay = My.Resources.ModernUI.startpage_focus
                .Size = My.Resources.ModernUI.start_btn_brainstorm0.Size
            End With
            NewBrainstormButton = button
            NewBrainstormButton.SetDescription(ToolTip, GetMsg(10263))
            NewBrainstorm.LeftControl = NewBrainstormButton
            NewBrainstorm.AddText(GetMsg(10263), ActionCaptionFont, ActionColor)
            NewBrainstorm.AddText(GetMsg(10282), ActionDescriptionFont, ActionColor)
            Controls.Add(NewBrainstorm)

            NewBrainstormFlyout = New StartScreenFlyout(NewBrainstormButton, My.Resources.ModernUI.start_write_divider, Color.FromArgb(&HFFF3B932))
            NewBrainstormFlyout.SuspendFlyoutLayout()

            button = New ImageButton
            With button
                .BaseImage = My.Resources.ModernUI.start_write_blank_0
                .HoverImage = My.Resources.ModernUI.start_write_blank_1
                .MouseDownImage = My.Resources.ModernUI.start_write_blank_2
                .Size = My.Resources.ModernUI.start_write_blank_0.Size
            End With
            NewBlankBrainstormButton = button
            AddHandler NewBlankBrainstormButton.Click, Sub()
                                                           NewBrainstormFlyout.Close()
                                                       End Sub
            NewBrainstormFlyout.AddButton(NewBlankBrainstormButton, GetMsg(10432))

            button = New ImageButton
            With button
                .BaseImage = My.Resources.ModernUI.start_write_template_0
                .HoverImage = My.Resources.ModernUI.start_write_template_1
                .MouseDownImage = My.Resources.ModernUI.start_write_template_2
                .Size = My.Resources.ModernUI.start_write_template_0.Size
            End With
            NewBrainstormFromTemplateButton = button
            AddHandler NewBrainstormFromTemplateButton.Click, Sub()
                                                                  NewBrainstormFlyout.Close()
                                                              End Sub
            NewBrainstormFlyout.AddButton(NewBrainstormFromTemplateButton, GetMsg(10433))

            NewBrainstormFlyout.ResumeFlyoutLayout()

            AddHandler NewBrainstormButton.Click, Sub()
                                                      NewBrainstormFlyout.ShowNextToButton()
                                                  End Sub
            AddHandler NewBrainstormFlyout.Opened, Sub()
                                                       NewBrainstormButton.Image = My.Resources.ModernUI.start_btn_brainstorm_flyout
                                                   End Sub
            AddHandler NewBrainstormFlyout.Closed, Sub()
                                                       NewBrainstormButton.Image = Nothing
                                                   End Sub
            ' Set up the NEW-OUTLINE action
            ' Add the actions and description to the NewOutline FLYOUT

            NewOutline = New DescribedControl
            With NewOutline
                .Dock = DockStyle.Top
                .Spacing = 5
                .Padding = New Padding(0, 10, 0, 10)
                .AutoSize = True
                .AutoSizeMode = AutoSizeMode.GrowAndShrink
            End With

            button = New ImageButton
            With button
                .BaseImage = My.Resources.ModernUI.start_btn_outline0
                .HoverImage = My.Resources.ModernUI.start_btn_outline1
                .MouseDownImage = My.Resources.ModernUI.start_btn_outline2
                .DisabledImage = My.Resources.ModernUI.start_btn_outline_disabled
                .FocusOverlay = My.Resources.ModernUI.startpage_focus
                .Size = My.Resources.ModernUI.start_btn_outline0.Size
            End With
            NewOutlineButton = button
            NewOutlineButton.SetDescription(ToolTip, GetMsg(10264))
            NewOutline.LeftControl = NewOutlineButton
            NewOutline.AddText(GetMsg(10264), ActionCaptionFont, ActionColor)
            NewOutline.AddText(GetMsg(10283), ActionDescriptionFont, ActionColor)
            Controls.Add(NewOutline)

            ' Same divider and color as the draft and brainstorm flyouts, so the three write
            ' actions look alike when opened.
            NewOutlineFlyout = New StartScreenFlyout(NewOutlineButton, My.Resources.ModernUI.start_write_divider, Color.FromArgb(&HFFF3B932))
            NewOutlineFlyout.SuspendFlyoutLayout()

            button = New ImageButton
            With button
                .BaseImage = My.Resources.ModernUI.start_write_blank_0
                .HoverImage = My.Resources.ModernUI.start_write_blank_1
                .MouseDownImage = My.Resources.ModernUI.start_write_blank_2
                .Size = My.Resources.ModernUI.start_write_blank_0.Size
            End With
            NewBlankOutlineButton = button
            AddHandler NewBlankOutlineButton.Click, Sub()
                                                        NewOutlineFlyout.Close()
                                                    End Sub
            NewOutlineFlyout.AddButton(NewBlankOutlineButton, GetMsg(10434))

            button = New ImageButton
            With button
                .BaseImage = My.Resources.ModernUI.start_write_template_0
                .HoverImage = My.Resources.ModernUI.start_write_template_1
                .MouseDownImage = My.Resources.ModernUI.start_write_template_2
                .Size = My.Resources.ModernUI.start_write_template_0.Size
            End With
            NewOutlineFromTemplateButton = button
            AddHandler NewOutlineFromTemplateButton.Click, Sub()
                                                               NewOutlineFlyout.Close()
                                                           End Sub
            NewOutlineFlyout.AddButton(NewOutlineFromTemplateButton, GetMsg(10435))

            NewOutlineFlyout.ResumeFlyoutLayout()

            AddHandler NewOutlineButton.Click, Sub()
                                                   NewOutlineFlyout.ShowNextToButton()
                                               End Sub
            AddHandler NewOutlineFlyout.Opened, Sub()
                                                    NewOutlineButton.Image = My.Resources.ModernUI.start_btn_outline_flyout
                                                End Sub
            AddHandler NewOutlineFlyout.Closed, Sub()
                                                    NewOutlineButton.Image = Nothing
                                                End Sub

            ' Create a separator between the sections

            Separator2 = New Separator
            With Separator2
                .Dock = DockStyle.Top
                .Height = nSpacer
                .ForeColor = StartScreen.ActionPanel.SeparatorColor
            End With
            ' The second separator closes the write section before the scan heading.
            Controls.Add(Separator2)

            ' Set up the SCAN-DOCUMENTS section

            Dim scan As New UnpaddedLabel
            nMsgID = 10218
            scan.Text = GetMsg(nMsgID)
            scan.Font = StartScreen.CategoryFont
            scan.ForeColor = StartScreen.CategoryColor
            scan.Dock = DockStyle.Top
            scan.TextAlign = ContentAlignment.BottomLeft
            scan.Padding = New Padding(0, 10, 0, 0)
            scan.AutoSize = True
            ScanLabel = scan
            Controls.Add(ScanLabel)

            ' Create the Scan / OCR action
            ScanDocuments = New DescribedControl
            With ScanDocuments
                .Dock = DockStyle.Top
                .Spacing = 5
                .Padding = New Padding(0, 10, 0, 10)
                .AutoSize = True
                .AutoSizeMode = AutoSizeMode.GrowAndShrink
            End With

            ' The scan button has no DisabledImage and no flyout, and it gets no Click handler
            ' here.
            button = New ImageButton
            With button
                .BaseImage = My.Resources.ModernUI.start_btn_scan0
                .HoverImage = My.Resources.ModernUI.start_btn_scan1
                .MouseDownImage = My.Resources.ModernUI.start_btn_scan2
                .FocusOverlay = My.Resources.ModernUI.startpage_focus
                .Size = My.Resources.ModernUI.start_btn_scan0.Size
            End With
            ScanDocumentsButton = button
            ScanDocumentsButton.SetDescription(ToolTip, GetMsg(10265))
            ScanDocuments.LeftControl = ScanDocumentsButton
            ScanDocuments.AddText(GetMsg(10265), ActionCaptionFont, ActionColor)
            ScanDocuments.AddText(GetMsg(10284), ActionDescriptionFont, ActionColor)
            Controls.Add(ScanDocuments)

            ' Initialize the ORDER that CONTROLS are DOCKED in their parent
            Me.EnsureDockingOrder(ReadLabel, OpenExistingDocuments, Separator1, WriteLabel, NewDraft, NewBrainstorm, NewOutline, Separator2, ScanLabel, ScanDocuments)

            ResumeLayout()
        End Sub

        ' The flyouts stand outside the window's controls, so they go with the panel: left undisposed,
        ' Mono's host of a flyout's pane disposes the pane on the finalizer thread at exit, which
        ' destroys its painted children's double buffers a second time and ends the program.
        Protected Overrides Sub Dispose(disposing As Boolean)
            ' Only an explicit Dispose (disposing True) disposes the four flyouts. The constructor
            ' creates all four, so each reference is set by this point.
            If disposing Then
                For Each flyout In {OpenExistingDocumentsFlyout, NewDraftFlyout, NewBrainstormFlyout, NewOutlineFlyout}
                    flyout.Dispose()
                Next
            End If
            ' Base disposal runs in both cases and disposes the panel's own child controls, which
            ' do not include the flyouts.
            MyBase.Dispose(disposing)
        End Sub
    End Class

    ''' <summary>
    ''' Fixed at 450 pixels wide, it stacks a framed tip-of-the-day box above a recent-documents
    ''' heading and a framed list that fills the remaining height.
    ''' </summary>
    Public Class UtilityPanel : Inherits Panel
        Public Shared ReadOnly FrameColor As Color = Color.FromArgb(&HFFC8C8C8)
        Public Property TipOfTheDayBorder As Panel
        Public Property TipOfTheDayPanel As Panel
        Public Property TipOfTheDayLabel As Label
        Public Property TipOfTheDayText As TextBox

        Public Property RecentDocumentsLabel As UnpaddedLabel
        Public Property RecentDocumentsPanel As Panel
        Public Property RecentDocumentsList As RecentDocumentsList

        Sub New()
            SuspendLayout()
            Width = 450
            Padding = New Padding(20, 0, 20, 0)

            ' TIP-OF-THE-DAY Panel 
            TipOfTheDayBorder = New Panel
            ' The frame is an outer panel whose 5-pixel padding lets FrameColor show around the
            ' white inner panel that fills it. Its fixed height of 220 keeps the box the same size
            ' whatever the tip's length, and the inner panel scrolls instead.
            With TipOfTheDayBorder
                .Dock = DockStyle.Top
                .Height = 220
                .Padding = New Padding(5)
                .BackColor = FrameColor
            End With
            Controls.Add(TipOfTheDayBorder)

            TipOfTheDayPanel = New Panel
            With TipOfTheDayPanel
                .AutoScroll = True
                .BackColor = Color.White
                .Dock = DockStyle.Fill
                .Padding = New Padding(10, 0, 10, 0)
            End With
            TipOfTheDayBorder.Controls.Add(TipOfTheDayPanel)

            ' Set up the TIP-OF-THE-DAY Label
            TipOfTheDayLabel = New Label
            ' A fixed height of 75 with centered text keeps the heading the same size however the
            ' tip below it grows.
            With TipOfTheDayLabel
                .Dock = DockStyle.Top
                .ForeColor = Color.FromArgb(&HFF0E88C1)
                .Text = GetMsg(5753)
                .Height = 75
                .Font = New Font("Verdana", 20)
                .TextAlign = ContentAlignment.MiddleCenter
            End With
            TipOfTheDayPanel.Controls.Add(TipOfTheDayLabel)

            ' Setup the initial Tip-Of-The-Day
            TipOfTheDayText = New TextBox
            ' A borderless, read-only, multiline TextBox shows the tip like plain text on the
            ' white background while staying selectable and reachable with Tab. Its text is not
            ' set here.
            With TipOfTheDayText
                .Dock = DockStyle.Top
                .BorderStyle = BorderStyle.None
                .ForeColor = Color.Black
                .BackColor = Color.White
                .TextAlign = HorizontalAlignment.Left
                .TabStop = True
                .ReadOnly = True
                .Multiline = True
                .Font = New Font(FontFamily.GenericSansSerif, 12)
            End With
            TipOfTheDayPanel.Controls.Add(TipOfTheDayText)

            ' The TextBox does not grow with its text by itself, so on every text change it asks
            ' for its preferred size at the current width, with 0 as the proposed height, and
            ' takes that height. A long tip then makes the inner panel scroll.
            AddHandler TipOfTheDayText.TextChanged, Sub()
                                                        Dim size As System.Drawing.Size
                                                        size = TipOfTheDayText.GetPreferredSize(New Drawing.Size(TipOfTheDayText.Width, 0))
                                                        TipOfTheDayText.Height = size.Height
                                                    End Sub

            ' Hook up the Mouse-Over events
            Dim MouseEnter As EventHandler
            Dim MouseLeave As EventHandler
            MouseEnter = Sub()
                             TipOfTheDayBorder.BackColor = StartScreen.MatColor
                         End Sub
            MouseLeave = Sub()
                             TipOfTheDayBorder.BackColor = FrameColor
                         End Sub
            AddHandler TipOfTheDayBorder.MouseEnter, MouseEnter
            AddHandler TipOfTheDayPanel.MouseEnter, MouseEnter
            AddHandler TipOfTheDayLabel.MouseEnter, MouseEnter
            AddHandler TipOfTheDayText.MouseEnter, MouseEnter

            AddHandler TipOfTheDayBorder.MouseLeave, MouseLeave
            AddHandler TipOfTheDayPanel.MouseLeave, MouseLeave
            AddHandler TipOfTheDayLabel.MouseLeave, MouseLeave
            AddHandler TipOfTheDayText.MouseLeave, MouseLeave

            ' RECENT-DOCUMENTS Label
            RecentDocumentsLabel = New UnpaddedLabel
            ' The height is fixed at 50 instead of auto-sized, and 10 pixels of it is top padding
            ' below the tip box.
            With RecentDocumentsLabel
                .Dock = DockStyle.Top
                .Text = GetMsg(10228)
                .ForeColor = CategoryColor
                .TextAlign = ContentAlignment.MiddleLeft
                .Font = CategoryFont
                .Padding = New Padding(0, 10, 0, 0)
                .Height = 50
            End With
            Controls.Add(RecentDocumentsLabel)

            ' RECENT-DOCUMENTS Panel
            RecentDocumentsPanel = New Panel
            ' Fill takes whatever height the tip box and heading leave. The 5-pixel padding frames
            ' the white list the same way the tip box is framed.
            With RecentDocumentsPanel
                .Dock = DockStyle.Fill
                .BackColor = FrameColor
                .Padding = New Padding(5)
            End With
            Controls.Add(RecentDocumentsPanel)

            RecentDocumentsList = New RecentDocumentsList
            With RecentDocumentsList
                .Dock = DockStyle.Fill
                .AutoScroll = True
                .BackColor = Color.White
                .Padding = New Padding(10)
                .HoveredItemColor = Color.LightBlue
            End With
            RecentDocumentsPanel.Controls.Add(RecentDocumentsList)

            ' Continue setting ORDER that the CONTROLS should be docked in their parent
            TipOfTheDayPanel.EnsureDockingOrder(TipOfTheDayLabel, TipOfTheDayText)
            Me.EnsureDockingOrder(TipOfTheDayBorder, RecentDocumentsLabel, RecentDocumentsPanel)
            ResumeLayout()
        End Sub
    End Class

#End Region

    ''' <summary>
    ''' CategoryColor and CategoryFont are shared by the section headings in both nested panels.
    ''' MatColor is both the screen background and the tip box's hover frame color.
    ''' </summary>
    Public Shared ReadOnly CategoryColor As Color = Color.FromArgb(&HFFB1B1B1)
    Public Shared ReadOnly CategoryFont As New Font("Verdana", 20)
    Public Shared ReadOnly MatColor As Color = Color.FromArgb(&HFF026B9E)

    ''' <summary>
    ''' Gap kept above, below and to the right of the focus panel; SetFocusPanelSize subtracts it,
    ''' and the literal 24 there equals twice this value.
    ''' </summary>
    Public Const FocusPanelPadding As Integer = 12

    ''' <summary>
    ''' SetFocusPanelSize clamps the focus panel between these bounds. The minimums are also its
    ''' starting size before the first resize.
    ''' </summary>
    Public Const MinimumWidth As Integer = 850
    Public Const MinimumHeight As Integer = 600
    Public Const MaximumWidth As Integer = 1000
    Public Const MaximumHeight As Integer = 800

    ''' <summary>
    ''' These flags carry state from the show pass of StartScreen_VisibleChanged to its hide pass.
    ''' They record what was enabled or visible before the screen appeared, so that hiding it can
    ''' put back exactly that.
    ''' </summary>
    Private bRibbonButtonsWereEnabled As Boolean = False
    Private bOutlinePaletteWasShowing As Boolean = False
    Private bBSPaletteWasShowing As Boolean = False

    Public Property FocusPanel As RoundedPanel
    Public Property LeftPanel As ActionPanel
    Public Property RightPanel As UtilityPanel

    Sub New()
        Inititialize()
    End Sub

#Region "Initialization"

    ''' <summary>
    ''' Places the focus panel at a fixed left offset of 122 and a top of FocusPanelPadding, at its
    ''' minimum size. Later, SetFocusPanelSize changes only its size, never its position.
    ''' </summary>
    Private Sub Inititialize()
        SuspendLayout()
        BackColor = MatColor
        AutoScroll = True

        FocusPanel = New RoundedPanel
        With FocusPanel
            .BackColor = Color.White
            .Left = 122
            .Top = FocusPanelPadding
            .Width = MinimumWidth
            .Height = MinimumHeight
            .EdgeRadius = 30
            .RoundedCorners = RoundedRectangle.Corner.All
            .Padding = New Padding(20)
        End With
        Controls.Add(FocusPanel)

        ' Handle the ACTION PANEL (Left side)
        LeftPanel = New ActionPanel
        ' LeftPanel is added before RightPanel. WinForms docks in reverse z-order, so the
        ' right-docked panel claims its 450 pixels first and the Fill panel gets what remains.
        With LeftPanel
            .Dock = DockStyle.Fill
        End With
        FocusPanel.Controls.Add(LeftPanel)

        ' Handle the UTILITY PANEL (Right side)
        RightPanel = New UtilityPanel
        With RightPanel
            .Dock = DockStyle.Right
        End With
        FocusPanel.Controls.Add(RightPanel)

        ' Speech wiring runs after both panels are fully built because it walks their current
        ' control trees. Controls added to them later get no speech handlers.
        WireUpPanelForSpeech(LeftPanel)
        WireUpPanelForSpeech(RightPanel)
        ResumeLayout()
    End Sub

    ''' <summary>
    ''' Walks a panel's controls recursively and hooks up speech. Labels speak their text on hover,
    ''' a DescribedControl speaks its first right-hand label when its left control gets focus, and a
    ''' TextBox speaks its text on focus. Only the first matching branch applies, so a
    ''' DescribedControl is not also walked as a Panel, and controls of other types get nothing.
    ''' </summary>
    Private Sub WireUpPanelForSpeech(pnl As Panel)

        For Each control As Control In pnl.Controls
            If TypeOf control Is UnpaddedLabel Then
                Dim label = CType(control, UnpaddedLabel)
                AddHandler label.MouseHover, AddressOf Label_MouseHover
            ElseIf TypeOf control Is DescribedControl Then
                Dim dc = CType(control, DescribedControl)
                For Each label As Label In dc.RightLabels
                    AddHandler label.MouseHover, AddressOf Label_MouseHover
                Next
                ' The label is read when focus arrives, not when the handler is wired, so the text
                ' spoken is whatever that label holds at that moment. Tabbing onto a main action
                ' button therefore speaks its row.
                AddHandler dc.LeftControl.GotFocus, Sub(sender, args)
                                                        Dim firstLabel = dc.RightLabels(0)
                                                        SpeakButton(firstLabel.Text)
                                                    End Sub
            ElseIf TypeOf (control) Is Panel Then
                WireUpPanelForSpeech(CType(control, Panel))
            ElseIf TypeOf (control) Is Label Then
                AddHandler control.MouseHover, AddressOf Label_MouseHover
            ElseIf TypeOf (control) Is TextBox Then
                Dim tb = CType(control, TextBox)
                ' The tip TextBox is the one reached here. Its text is read at focus time, so the
                ' spoken tip matches the one currently shown.
                AddHandler tb.GotFocus, Sub(sender, args)
                                            SpeakButton(tb.Text)
                                        End Sub
            End If
        Next
    End Sub

#End Region

    ''' <summary>
    ''' Shared MouseHover target for every label hooked up above. UnpaddedLabel is checked first,
    ''' any other Label speaks the same way, and a sender of any other type is ignored.
    ''' </summary>
    Private Sub Label_MouseHover(sender As Object, e As EventArgs)
        Dim label As UnpaddedLabel
        If TypeOf (sender) Is UnpaddedLabel Then
            label = CType(sender, UnpaddedLabel)
            SpeakButton(label.Text)
        ElseIf TypeOf (sender) Is Label Then
            Dim smallLabel = CType(sender, Label)
            SpeakButton(smallLabel.Text)
        End If
    End Sub

#Region "Event Handlers"

    Protected Overrides Sub OnVisibleChanged(e As EventArgs)
        ' This runs before the base raises VisibleChanged, so the recent-documents list returns to
        ' the top on both show and hide, before StartScreen_VisibleChanged runs.
        RightPanel.RecentDocumentsList.VerticalScroll.Value = 0
        MyBase.OnVisibleChanged(e)
    End Sub

    Protected Overrides Sub OnSizeChanged(e As EventArgs)
        ' The focus panel is resized before the base raises SizeChanged, so subscribers to that
        ' event already see its new size.
        SetFocusPanelSize()
        MyBase.OnSizeChanged(e)
    End Sub

    Private Sub SetFocusPanelSize()
        ' Sets the size of the Focus Panel, the white main content section
        ' in the center of the Visible Area
        ' This is set bound by min and max values to keep the content clear of other controls, 
        ' limit the size of the content to the level of the control set, and keep the content 
        ' + control set inside the main window.
        FocusPanel.SuspendLayout()
        ' Example: a screen 1200 wide gives 1200 - 122 - 12 = 1066, which is clamped down to 1000.
        ' A screen 900 wide gives 766, which is raised to 850, and the screen's AutoScroll then
        ' scrolls the overflow. Min is applied before Max, so the minimum would win if the two
        ' bounds ever crossed.
        FocusPanel.Width = Me.Width - 122 - FocusPanelPadding
        FocusPanel.Width = Math.Min(FocusPanel.Width, MaximumWidth)
        FocusPanel.Width = Math.Max(FocusPanel.Width, MinimumWidth)

        ' The 24 covers FocusPanelPadding above and the same below. A screen 700 high gives 676,
        ' which is inside the range; one 500 high gives 476, which is raised to 600.
        FocusPanel.Height = Me.Height - 24
        FocusPanel.Height = Math.Min(FocusPanel.Height, MaximumHeight)
        FocusPanel.Height = Math.Max(FocusPanel.Height, MinimumHeight)
        FocusPanel.ResumeLayout()
    End Sub


    ''' <summary>
    ''' The four reading features are switched together. The saved flag only records whether start
    ''' or pause was enabled, so all four are restored as a group.
    ''' </summary>
    Private Sub EnableRibbonButtons(bEnable As Boolean)
        EnableFeature(ButtonFeature.StartReading, bEnable)
        EnableFeature(ButtonFeature.PauseReading, bEnable)
        EnableFeature(ButtonFeature.ReadBack, bEnable)
        EnableFeature(ButtonFeature.ReadForward, bEnable)
    End Sub

    ''' <summary>
    ''' Handles both directions of a visibility change and reads nTag on each pass. A value above
    ''' zero means there is an active document whose palettes can be hidden or restored.
    ''' </summary>
    Private Sub StartScreen_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        Dim nTag As Short
        nTag = ActiveDocumentTag()
        If Me.Visible Then
            Me.Focus()

            ' Or evaluates both calls, and the reading buttons count as enabled if either start or
            ' pause is. The palette flags are cleared on every show, so a later hide never
            ' restores palettes from an earlier visit.
            bRibbonButtonsWereEnabled = (IsFeatureEnabled(ButtonFeature.StartReading)) Or IsFeatureEnabled(ButtonFeature.PauseReading)
            bOutlinePaletteWasShowing = False
            bBSPaletteWasShowing = False
            If nTag > 0 Then
                Dim doc As frmChildDoc
                doc = Document(nTag)
                ' A palette is hidden only if it was showing, and the flag records that so the
                ' hide pass reopens just those palettes.
                If doc.OutPalVisible() Then bOutlinePaletteWasShowing = True : doc.OutPalHide()
                If doc.DgmPalVisible() Then bBSPaletteWasShowing = True : doc.DgmPalHide()
                doc = Nothing
            End If
            If bRibbonButtonsWereEnabled Then
                EnableRibbonButtons(False)
            End If
            ' Audible and silent reading are turned off on every show, whatever their state was
            ' before.
            EnableFeature(ButtonFeature.AudibleReading, False)
            EnableFeature(ButtonFeature.SilentReading, False)
        Else
            ' On hide, the ribbon buttons come back only if the show pass found them enabled.
            If bRibbonButtonsWereEnabled Then
                EnableRibbonButtons(True)
            End If

            ' nTag is read again on this pass, so the palettes reopen on whichever document is
            ' active when the screen hides. That may not be the document whose palettes were
            ' hidden.
            If bOutlinePaletteWasShowing Then
                If nTag > 0 Then Document(nTag).OutPalShow()
            End If
            If bBSPaletteWasShowing Then
                If nTag > 0 Then Document(nTag).DgmPalShow()
            End If
            ' Audible and silent reading are turned back on at every hide, with no saved state
            ' checked.
            EnableFeature(ButtonFeature.AudibleReading, True)
            EnableFeature(ButtonFeature.SilentReading, True)
        End If
    End Sub

#End Region
End Class
End Namespace
