' Builds the toolbar's New and Open buttons, each with its own flyout of image buttons, and a
' reading toolbar that adds a Print column. Each toolbar button creates its flyout once, in its
' constructor. A click first shows that flyout beside the button and then runs the normal click
' handling. Each flyout adds its three buttons through AddControl between SuspendFlyoutLayout and
' ResumeFlyoutLayout. The reading toolbar appends two auto-sized columns to its grid panel, then
' hooks mouse-hover speech onto every control already in that panel.
Imports System.Windows.Forms
Imports ModernControls
Imports System.Drawing


Namespace ModernUI

#Region "Toolbar Buttons"
    ''' <summary>
    ''' 'TOOLBAR BUTTON NEW - Button Object 
    ''' </summary>
    Public Class ToolbarNewButton
        Inherits ImageButton

        ''' <summary>
        ''' Created once in the constructor and reused for every click, so handlers attached to its
        ''' public button fields stay in place across showings.
        ''' </summary>
        Public Flyout As NewFlyout

        Public Sub New(ByVal toolTip As ToolTip)
            MyBase.New()

            ' Size is taken from the base image so the control matches its artwork.
            Size = My.Resources.ModernUI.tool_btn_draft0.Size
            BaseImage = My.Resources.ModernUI.tool_btn_draft0
            HoverImage = My.Resources.ModernUI.tool_btn_draft1
            MouseDownImage = My.Resources.ModernUI.tool_btn_draft2
            DisabledImage = My.Resources.ModernUI.tool_btn_draft0_disabled
            FocusOverlay = My.Resources.ModernUI.tool_double_focus

            ' The tooltip comes from the caller, so this button shares the toolbar's ToolTip while
            ' the flyout's buttons use the flyout's own ToolTip.
            Me.SetDescription(toolTip, GetMsg(9822)) '"New"

            ' Passing Me gives the flyout the control it positions itself against when shown.
            Flyout = New NewFlyout(Me)
        End Sub


        ''' <summary>
        ''' The flyout opens before the base OnClick raises Click, so any Click handler runs with
        ''' the flyout already showing.
        ''' </summary>
        Protected Overrides Sub OnClick(e As EventArgs)
            Flyout.ShowNextToToolbarControl()
            MyBase.OnClick(e)
        End Sub


        Public Class NewFlyout
            Inherits ToolbarButtonFlyout

            Public DraftButton As ImageButton
            Public BrainstormButton As ImageButton
            Public OutlineButton As ImageButton

            ''' <summary>
            ''' Buttons appear left to right as Draft, Brainstorm, Outline, matching the order of
            ''' the AddControl calls, because the pane flows left to right.
            ''' </summary>
            Public Sub New(ByVal toolbarNewButton As ToolbarNewButton)
                MyBase.New(toolbarNewButton)

                ' Suspends layout so the three additions do not each relayout the pane; it must
                ' stay paired with the ResumeFlyoutLayout call at the end.
                SuspendFlyoutLayout()

                'New > Draft 
                DraftButton = New ImageButton() With {
                    .Size = My.Resources.ModernUI.tool_write_draft_0.Size,
                    .BaseImage = My.Resources.ModernUI.tool_write_draft_0,
                    .HoverImage = My.Resources.ModernUI.tool_write_draft_1,
                    .MouseDownImage = My.Resources.ModernUI.tool_write_draft_2,
                    .DisabledImage = My.Resources.ModernUI.tool_write_draft_disabled,
                    .FocusOverlay = My.Resources.ModernUI.square_focus
                }
                ' ToolTip here is the flyout's own instance created in the base constructor, not
                ' the one passed to the toolbar button.
                SetDescription(DraftButton, ToolTip, GetMsg(6673))

                ' AddControl sets the margin from the current button count and wires hover speech
                ' and close-on-click, so buttons must be added through it rather than straight
                ' into the pane.
                AddControl(DraftButton)

                'New > Brainstorm 
                BrainstormButton = New ImageButton() With {
                    .Size = My.Resources.ModernUI.tool_write_brnstorm_0.Size,
                    .BaseImage = My.Resources.ModernUI.tool_write_brnstorm_0,
                    .HoverImage = My.Resources.ModernUI.tool_write_brnstorm_1,
                    .MouseDownImage = My.Resources.ModernUI.tool_write_brnstorm_2,
                    .DisabledImage = My.Resources.ModernUI.tool_write_brnstorm_disabled,
                    .FocusOverlay = My.Resources.ModernUI.square_focus
                }
                SetDescription(BrainstormButton, ToolTip, GetMsg(9491))
                AddControl(BrainstormButton)

                'New > Outline 
                OutlineButton = New ImageButton() With {
                    .Size = My.Resources.ModernUI.tool_write_outline_0.Size,
                    .BaseImage = My.Resources.ModernUI.tool_write_outline_0,
                    .HoverImage = My.Resources.ModernUI.tool_write_outline_1,
                    .MouseDownImage = My.Resources.ModernUI.tool_write_outline_2,
                    .DisabledImage = My.Resources.ModernUI.tool_write_outline_disabled,
                    .FocusOverlay = My.Resources.ModernUI.square_focus
                }
                SetDescription(OutlineButton, ToolTip, GetMsg(9492))
                AddControl(OutlineButton)

                ResumeFlyoutLayout()
            End Sub
        End Class
    End Class


    'TOOLBAR BUTTON OPEN
    'BUTTON OBJECT
    Public Class ToolbarOpenButton
        Inherits ImageButton

        Public Property Flyout As OpenFlyout

        Public Sub New(ByVal toolTip As ToolTip)
            MyBase.New()

            BaseImage = My.Resources.ModernUI.tool_btn_open_0
            HoverImage = My.Resources.ModernUI.tool_btn_open_1
            MouseDownImage = My.Resources.ModernUI.tool_btn_open_2
            DisabledImage = My.Resources.ModernUI.tool_btn_open_disabled
            FocusOverlay = My.Resources.ModernUI.tool_double_focus
            Size = My.Resources.ModernUI.tool_btn_open_0.Size

            Me.SetDescription(toolTip, GetMsg(8431)) 'Open

            ' As with the New button, the flyout is built once here and shown again on every
            ' click.
            Flyout = New OpenFlyout(Me)
        End Sub

        ''' <summary>
        ''' Same order as the New button: show the flyout first, then raise Click.
        ''' </summary>
        Protected Overrides Sub OnClick(e As EventArgs)
            Flyout.ShowNextToToolbarControl()
            MyBase.OnClick(e)
        End Sub


        'FLYOUT OBJECT
        Public Class OpenFlyout
            Inherits ToolbarButtonFlyout

            Public FileSystemButton As ImageButton
            Public LibraryButton As ImageButton
            Public GoogleDriveButton As ImageButton

            Public Sub New(ByVal toolbarOpenButton As ToolbarOpenButton)
                MyBase.New(toolbarOpenButton)

                ' Three buttons fit well inside the first row, which holds up to MaxButtonsPerRow
                ' (11) before AddControl forces a wrap.
                SuspendFlyoutLayout()

                'OPEN > LOCAL FILE SYSTEM
                FileSystemButton = New ImageButton() With {
                    .Size = My.Resources.ModernUI.tool_open_local_0.Size,
                    .BaseImage = My.Resources.ModernUI.tool_open_local_0,
                    .HoverImage = My.Resources.ModernUI.tool_open_local_1,
                    .MouseDownImage = My.Resources.ModernUI.tool_open_local_2,
                    .DisabledImage = My.Resources.ModernUI.tool_open_local_disabled,
                    .FocusOverlay = My.Resources.ModernUI.square_focus
                }
                SetDescription(FileSystemButton, ToolTip, GetMsg(10428)) 'Local file system 
                AddControl(FileSystemButton)

                'OPEN > LIBRARY 
                LibraryButton = New ImageButton() With {
                    .Size = My.Resources.ModernUI.tool_open_library_0.Size,
                    .BaseImage = My.Resources.ModernUI.tool_open_library_0,
                    .HoverImage = My.Resources.ModernUI.tool_open_library_1,
                    .MouseDownImage = My.Resources.ModernUI.tool_open_library_2,
                    .DisabledImage = My.Resources.ModernUI.tool_open_library_disabled,
                    .FocusOverlay = My.Resources.ModernUI.square_focus
                }
                SetDescription(LibraryButton, ToolTip, GetMsg(9351)) 'Library
                AddControl(LibraryButton)

                'OPEN > GOOGLE DRIVE
                GoogleDriveButton = New ImageButton() With {
                    .Size = My.Resources.ModernUI.tool_open_google_0.Size,
                    .BaseImage = My.Resources.ModernUI.tool_open_google_0,
                    .HoverImage = My.Resources.ModernUI.tool_open_google_1,
                    .MouseDownImage = My.Resources.ModernUI.tool_open_google_2,
                    .DisabledImage = My.Resources.ModernUI.tool_open_google_disabled,
                    .FocusOverlay = My.Resources.ModernUI.square_focus
                }
                SetDescription(GoogleDriveButton, ToolTip, GetMsg(10429)) 'Google Drive
                AddControl(GoogleDriveButton)

                ResumeFlyoutLayout()
            End Sub
        End Class
    End Class
#End Region


#Region "New TopReadToolbar for Properties, View, Insert"
    Public Class TopReadToolbar
        Inherits TopToolbar


#Region "Three Columns"

        ''' <summary>
        ''' Ten pixels on the left with five above and below for the top row, and ten on the left
        ''' with five only below for the bottom row.
        ''' </summary>
        Public Shared ReadOnly TopFormattingRowMargin As New Padding(10, 5, 0, 5)
        Public Shared ReadOnly BottomFormattingRowMargin As New Padding(10, 0, 0, 5)

        Public Property Separator3 As Separator
#End Region

        Public Property PrintButton As ImageButton
        Public Property PrintLabel As Label
        Public Sub New()
            ' Columns are appended at the right end of the base panel; right after a style is
            ' added, its column index is ColumnStyles.Count - 1, so each style must be added
            ' before the controls placed in that column.
            Panel.SuspendLayout()

            'SEPARATOR
            Panel.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
            Separator3 = New Separator() With {.SeparatorDirection = Separator.Direction.Vertical, .ForeColor = Color.Gray, .Dock = DockStyle.Fill,
                                    .Margin = TopRowMargin}
            ' Example: if the base panel had three column styles, adding one makes the count four,
            ' so the separator lands in column 3.
            Panel.Controls.Add(Separator3, Panel.ColumnStyles.Count - 1, 0)
            ' Spanning both rows gives one vertical line beside the whole Print column.
            Panel.SetRowSpan(Separator3, 2)


            '1. PRINT 
            Panel.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
            PrintButton = New ImageButton() With {
                .BaseImage = My.Resources.ModernUI.tool_btn_print0,
                .HoverImage = My.Resources.ModernUI.tool_btn_print1,
                .MouseDownImage = My.Resources.ModernUI.tool_btn_print2,
                .DisabledImage = My.Resources.ModernUI.tool_btn_print0_disabled,
                .FocusOverlay = My.Resources.ModernUI.square_focus,
                .Size = My.Resources.ModernUI.tool_btn_print0.Size,
                .Anchor = AnchorStyles.None,
                .Margin = TopRowMargin}
            SetDescription(PrintButton, ToolTip, GetMsg(8441)) 'Print
            ' Button in row 0 and caption in row 1 of the same new column put the label under the
            ' icon; AnchorStyles.None keeps each centred in its cell.
            Panel.Controls.Add(PrintButton, Panel.ColumnStyles.Count - 1, 0)
            PrintLabel = New Label() With {.Text = GetMsg(9136),  'Print
                                           .Anchor = AnchorStyles.None,
                                           .AutoSize = True,
                                           .Margin = BottomRowMargin}
            Panel.Controls.Add(PrintLabel, Panel.ColumnStyles.Count - 1, 1)


            ' Runs after every control is in the panel, since only controls present now get the
            ' hover handler; calling it again would attach a second handler to each control.
            WireUpControlCollection(Panel.Controls)
            Panel.ResumeLayout()
        End Sub


        'Make all a11y tooltips work on mouse hover 
        Private Sub WireUpControlCollection(ByVal objCtlColl As Control.ControlCollection)
            ' Recurses into nested Panel-derived containers so their children are hooked too; the
            ' container itself is also hooked by the AddHandler after the If.
            For Each objControl As Control In objCtlColl
                If TypeOf objControl Is System.Windows.Forms.Panel Then
                    WireUpControlCollection(objControl.Controls)
                End If
                AddHandler objControl.MouseHover, AddressOf MouseHoverToSpeak
            Next
        End Sub

        ''' <summary>
        ''' Forwards hover events to the shared speech helper together with this toolbar's ToolTip.
        ''' </summary>
        Private Sub MouseHoverToSpeak(ByVal sender As Object, ByVal e As EventArgs)
            MouseHoverToSpeakToolTip(sender, ToolTip)
        End Sub

    End Class
#End Region


End Namespace
