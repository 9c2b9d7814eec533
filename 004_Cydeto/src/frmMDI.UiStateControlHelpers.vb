' Applies requested feature transitions to the main window's UI elements. A nested UiState class
' implements IUiState and reaches the owning form through a stored reference. It takes a
' FeatureTransition bit set and turns each set flag into an enabled, visible or checked change on
' one element. There is one helper per element kind: menu items, labels, toolstrip buttons, split
' buttons, plain controls, and toolbar buttons addressed by number. Flags that are not set leave
' the matching property untouched, so a caller passes only the changes it wants.
Option Strict Off
Option Explicit On

Imports Microsoft.Win32

Imports K3LocalReadTheWebHost


Partial Friend Class frmMDI
    Inherits System.Windows.Forms.Form

#Region "Nested:  UiState"
    Partial Private Class UiState
        Implements IUiState

        ''' <summary>
        ''' Owning form; GetProgressBar dereferences it, so it must be assigned before that method
        ''' is called.
        ''' </summary>
        Private form As frmMDI
        Public Function GetProgressBar() As System.Windows.Forms.ToolStripProgressBar Implements IUiState.GetProgressBar
            Return form.progressBar
        End Function

        ' Toggle menu items
        Private Sub TransitionMenuItem(ByVal item As System.Windows.Forms.ToolStripMenuItem, ByVal state As FeatureTransition)
            ' Each flag is tested on its own, so several can be combined, for example Disabled Or
            ' Hidden turns the item off and hides it without touching its check. When
            ' contradictory flags are both set, the later test wins: Disabled Or Enabled ends
            ' enabled, Hidden Or Shown ends visible, and Checked Or Unchecked ends unchecked.
            If (state And state.Disabled) <> 0 Then EnableTool(item, False)
            If (state And state.Enabled) <> 0 Then EnableTool(item, True)
            If (state And state.Hidden) <> 0 Then ShowTool(item, False)
            If (state And state.Shown) <> 0 Then ShowTool(item, True)
            If (state And state.Checked) <> 0 Then CheckTool(item, True)
            If (state And state.Unchecked) <> 0 Then CheckTool(item, False)
        End Sub

        ' Toggle tool strip label items
        Private Sub TransitionToolStripLabel(ByVal item As System.Windows.Forms.ToolStripLabel, ByVal state As FeatureTransition)
            If (state And state.Disabled) <> 0 Then item.Enabled = False
            If (state And state.Enabled) <> 0 Then item.Enabled = True
            If (state And state.Hidden) <> 0 Then item.Visible = False
            If (state And state.Shown) <> 0 Then item.Visible = True
            ' Labels have no checked state, so a check flag raises an exception, but only after
            ' any enable or visibility flags in the same value have already been applied.
            If (state And state.Checked) <> 0 Or (state And state.Unchecked) <> 0 Then Throw New System.NotImplementedException("Can't check or uncheck a ToolStripLabel")
        End Sub

        ' Toggle toolstrip buttons
        Private Sub TransitionToolStripButton(ByVal item As System.Windows.Forms.ToolStripButton, ByVal state As FeatureTransition)
            If (state And state.Disabled) <> 0 Then item.Enabled = False
            If (state And state.Enabled) <> 0 Then item.Enabled = True
            If (state And state.Hidden) <> 0 Then item.Visible = False
            If (state And state.Shown) <> 0 Then item.Visible = True
            If (state And state.Checked) <> 0 Then item.Checked = True
            If (state And state.Unchecked) <> 0 Then item.Checked = False
        End Sub

        ' Toggle toolstrip split buttons
        Private Sub TransitionToolSplitButton(ByVal item As System.Windows.Forms.ToolStripSplitButton, ByVal state As FeatureTransition)
            If (state And state.Disabled) <> 0 Then item.Enabled = False
            If (state And state.Enabled) <> 0 Then item.Enabled = True
            If (state And state.Hidden) <> 0 Then item.Visible = False
            If (state And state.Shown) <> 0 Then item.Visible = True
            ' As with labels, split buttons reject check flags only after the enable and
            ' visibility changes have taken effect.
            If (state And state.Checked) <> 0 Or (state And state.Unchecked) <> 0 Then Throw New System.NotImplementedException("Can't check or uncheck a ToolStripSplitButton")
        End Sub

        ' Toggle basic controls
        Private Sub TransitionControl(ByVal control As System.Windows.Forms.Control, ByVal state As FeatureTransition)
            If (state And state.Disabled) <> 0 Then control.Enabled = False
            If (state And state.Enabled) <> 0 Then control.Enabled = True
            If (state And state.Hidden) <> 0 Then control.Visible = False
            If (state And state.Shown) <> 0 Then control.Visible = True
            ' Plain controls reject check flags in the same way, after applying the other flags.
            If (state And state.Checked) <> 0 Or (state And state.Unchecked) <> 0 Then Throw New System.NotImplementedException("Can't check or uncheck a basic control")
        End Sub

        ' Toggle toolbar buttons
        Private Sub TransitionToolbarButton(ByVal buttonId As Short, ByVal state As FeatureTransition)
            ' Toolbar buttons are addressed by a Short id rather than an object, and the same flag
            ' order and precedence as for menu items applies.
            If (state And state.Disabled) <> 0 Then EnableToolbarButton(buttonId, False)
            If (state And state.Enabled) <> 0 Then EnableToolbarButton(buttonId, True)
            If (state And state.Hidden) <> 0 Then ShowToolbarButton(buttonId, False)
            If (state And state.Shown) <> 0 Then ShowToolbarButton(buttonId, True)
            If (state And state.Checked) <> 0 Then CheckToolbarButton(buttonId, True)
            If (state And state.Unchecked) <> 0 Then CheckToolbarButton(buttonId, False)
        End Sub
    End Class
#End Region
End Class
