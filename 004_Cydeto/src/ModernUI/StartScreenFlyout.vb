' A drop-down that shows a horizontal row of image buttons beside a source button, with a divider
' image between neighbors. AddButton appends children so that the inner flow panel alternates
' button, divider, button, with button n at child index 2n. A parallel list keeps one visibility
' flag per button, and the index arithmetic below relies on that layout. HandleStateChange applies
' feature transitions to a button, and when a button is hidden or shown it recomputes which
' dividers stay visible.
Imports System.Windows.Forms
Imports ModernControls

Namespace ModernUI
Public Class StartScreenFlyout
    Inherits ToolStripDropDown

    Private Pane As FlowLayoutPanel
    Private button As ImageButton
    Private dividerImage As Image
    ''' <summary>
    ''' Holds one entry per added button, in the order they were added; entry n matches the button
    ''' at pane child index 2n.
    ''' </summary>
    Private buttonVisibility As List(Of Boolean)

    Public ReadOnly Property SourceButton As ImageButton
        Get
            Return button
        End Get
    End Property

    Public Sub New(ByVal button As ImageButton, ByVal divider As Image, ByVal backgroundColor As Color)
        Me.button = button
        Me.dividerImage = divider
        Me.buttonVisibility = New List(Of Boolean)
        Padding = New Padding()

        DropShadowEnabled = False
        ToolTip = New ToolTip

        Pane = New FlowLayoutPanel With {
            .BackColor = backgroundColor,
            .FlowDirection = FlowDirection.LeftToRight,
            .WrapContents = False,
            .AutoSize = True,
            .AutoSizeMode = Windows.Forms.AutoSizeMode.GrowAndShrink,
            .Padding = New Padding(5, 0, 5, 0),
            .Size = New Size(10, dividerImage.Height)
        }

        Dim panelHost As New PaneHost(Pane) With {
            .Margin = New Padding()
        }
        Items.Add(panelHost)
    End Sub

    Public Sub SuspendFlyoutLayout()
        Me.SuspendLayout()
        Pane.SuspendLayout()
    End Sub

    ''' <summary>
    ''' The inner panel resumes first so that its auto-sized size is settled before the drop-down
    ''' lays itself out around it.
    ''' </summary>
    Public Sub ResumeFlyoutLayout()
        Pane.ResumeLayout()
        Me.ResumeLayout()
    End Sub

    Public Const Spacing As Integer = 5
    Public ToolTip As ToolTip

    Public Sub AddButton(button As ImageButton, description As String)
        button.Margin = New Padding()
        button.Anchor = AnchorStyles.None

        button.SetDescription(ToolTip, description)
        AddHandler button.MouseHover, AddressOf MouseHoverToSpeak

        ' A divider goes before every button except the first, which keeps the buttons at even
        ' child indices.
        If Pane.Controls.Count > 0 Then
            Pane.Controls.Add(New Label With {
                              .Image = dividerImage,
                              .Size = dividerImage.Size,
                              .Margin = New Padding(Spacing, 0, Spacing, 0)
                              })
        End If

        Pane.Controls.Add(button)
        AddHandler button.Click, Sub()
                                     Me.Close()
                                 End Sub
        Pane.Controls.Add(button)
        ' Moving the shim to the end keeps it from shifting the alternating button and divider
        ' indices that the visibility list is read by.
        If Pane.Controls.ContainsKey("SINGLESHIM") Then
            Pane.Controls.SetChildIndex(Pane.Controls("SINGLESHIM"), Pane.Controls.Count - 1)
        End If
        Me.buttonVisibility.Add(True)
    End Sub

    'Show this flyout next to the button in it's toolstrip.
    Public Sub ShowNextToButton()
        ' In the button's own coordinates, the point (button width, 0) is its top-right corner, so
        ' the flyout opens against the button's right edge.
        Dim showx As Integer = button.Width
        Dim showy As Integer = 0
        Me.Show(button.PointToScreen(New Point(showx, showy)))
    End Sub

    Private Sub MouseHoverToSpeak(ByVal sender As Object, ByVal e As EventArgs)
        MouseHoverToSpeakToolTip(sender, ToolTip)
    End Sub

    Public Sub HandleStateChange(button As ImageButton, state As FeatureTransition)
        ' The flags are tested one after another, so the later test wins: a state with both
        ' Disabled and Enabled ends enabled, and one with both Hidden and Shown ends shown.
        If (state And FeatureTransition.Disabled) <> 0 Then
            button.EnableClick = False
        End If
        If (state And FeatureTransition.Enabled) <> 0 Then
            button.EnableClick = True
        End If
        If (state And FeatureTransition.Checked) <> 0 Then
            button.Checked = True
        End If
        If (state And FeatureTransition.Unchecked) <> 0 Then
            button.Checked = False
        End If
        If (state And FeatureTransition.Hidden) <> 0 Then
            button.Visible = False
            SetButtonVisible(Pane.Controls.GetChildIndex(button), False)
            SetDividerVisibility()
        End If
        If (state And FeatureTransition.Shown) <> 0 Then
            button.Visible = True
            SetButtonVisible(Pane.Controls.GetChildIndex(button), True)
            SetDividerVisibility()
        End If
    End Sub

    'Thanks to the model for divider visibility, there are lots of ifs here
    'to hide singleton dividers.  Collapse controls by zero size if you must.
    Private Sub SetDividerVisibility()
        Dim CountOfVisibleButtons As Integer = 0
        Dim foundFakeDivider As Boolean = False
        For i As Integer = 0 To Pane.Controls.Count - 1
            If TypeOf Pane.Controls(i) Is ImageButton Then
                If IsButtonVisible(i) Then CountOfVisibleButtons += 1
            End If
            If Pane.Controls(i).Name = "SINGLESHIM" Then foundFakeDivider = True

            ' Odd indices hold dividers. For example, the divider at index 3 shows only when the
            ' buttons at indices 2 and 4 (list entries 1 and 2) are both visible.
            If (i Mod 2) = 1 AndAlso Pane.Controls(i).Name <> "SINGLESHIM" Then
                Pane.Controls(i).Visible = (IsButtonVisible(i - 1) AndAlso (IsButtonVisible(i + 1)))
            End If
        Next

        ' When exactly one button is visible and no shim exists yet, this appends a zero-width
        ' label as tall as the divider, named so that later passes and AddButton recognize it.
        If CountOfVisibleButtons = 1 AndAlso foundFakeDivider = False Then
            Pane.Controls.Add(New Label With {
                              .Name = "SINGLESHIM",
                              .Size = New Size(0, dividerImage.Height)
                              })
        End If
    End Sub

    Private Function IsButtonVisible(index As Integer) As Boolean
        ' Dividing an even child index by two gives the button's position in the list; for
        ' example, index 4 reads entry 2.
        Return buttonVisibility(index / 2)
    End Function

    Private Sub SetButtonVisible(index As Integer, visible As Boolean)
        buttonVisibility(index / 2) = visible
    End Sub
End Class
End Namespace
