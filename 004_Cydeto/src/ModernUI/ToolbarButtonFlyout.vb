' Provides the base for toolbar drop-downs that show a wrapping grid of buttons next to the
' control that opened them. The constructor builds a flow panel, hosts it as the drop-down's item
' and creates a ToolTip for the subclasses' buttons. Subclasses add buttons through AddControl
' between SuspendFlyoutLayout and ResumeFlyoutLayout, and the owner calls ShowNextToToolbarControl
' to open it.
Namespace ModernUI
    Public MustInherit Class ToolbarButtonFlyout
        Inherits ToolStripDropDown

        Public Const Gap As Integer = 3
        Public Const Spacing As Integer = 5
        Public Const TopSpacing As Integer = 5
        Public Const MaxButtonsPerRow As Integer = 11



        Private toolbarControl As Control
        Protected Sub New(ByVal toolbarControl As Control)
            MyBase.New()
            Me.toolbarControl = toolbarControl

            Padding = New Padding()
            ToolTip = New ToolTip()

            Pane = New FlowLayoutPanel() With {
                .BackColor = Color.FromArgb(&H3F, &H4C, &H56),
                .FlowDirection = FlowDirection.LeftToRight,
                .WrapContents = True,
                .AutoSize = True,
                .AutoSizeMode = AutoSizeMode.GrowAndShrink,
                .Padding = New Padding(Spacing)
            }

            Dim panelHost = New ModernControls.PaneHost(Pane) With {
                .Margin = New Padding()
            }
            Me.Items.Add(panelHost)
        End Sub


#Region "Properties"
        Public ReadOnly Property SourceControl As Control
            Get
                Return toolbarControl
            End Get
        End Property


#End Region

#Region "Methods"
        Public Sub SuspendFlyoutLayout()
            SuspendLayout()
            Pane.SuspendLayout()
        End Sub

        Public Sub ResumeFlyoutLayout()
            Pane.ResumeLayout()
            ResumeLayout()
        End Sub

        Public Sub AddControl(control As Control)
            ' Margins use the count before adding, n: n = 11 gives Padding(-3, 5, 0, 5) for the
            ' first button of row two, n = 3 gives Padding(5, 0, 0, 0), and n = 0 gets no margin.
            Dim marginTop As Integer = If(Pane.Controls.Count >= MaxButtonsPerRow, Spacing, 0)
            Dim marginLeft As Integer = If(Pane.Controls.Count Mod MaxButtonsPerRow = 0, -Gap, Spacing)
            control.Margin = If(Pane.Controls.Count = 0, New Padding(), New Padding(marginLeft, marginTop, 0, marginTop))

            AddHandler control.MouseHover, AddressOf MouseHoverToSpeak
            ' Every added control closes the flyout on click, whatever else its Click handlers do.
            AddHandler control.Click, Sub() Me.Close()

            Pane.Controls.Add(control)
            ' After the 11th, 22nd and so on, a flow break ends the row so the next control starts
            ' a new one.
            If Pane.Controls.Count Mod MaxButtonsPerRow = 0 Then
                Pane.SetFlowBreak(control, True)
            End If
        End Sub

        Public Sub ShowNextToToolbarControl()
            ' Places the top-left corner Gap pixels right of the control's right edge and Spacing
            ' pixels above its top, in screen coordinates.
            Show(toolbarControl.PointToScreen(New Point(toolbarControl.Width + Gap, -Spacing)))
        End Sub


        Private Sub MouseHoverToSpeak(sender As Object, e As EventArgs)
            MouseHoverToSpeakToolTip(sender, ToolTip)
        End Sub
#End Region

#Region "Controls"
        Public Property ToolTip As ToolTip

        'the control panel for the toolbar drop down  
        Private Pane As FlowLayoutPanel

#End Region


    End Class
End Namespace
