Option Strict Off
Option Explicit On

Partial Friend Class frmOptions

    ''' <summary>Ctrl+Tab: the next category of the list, after the last the first.</summary>
    Public Sub GoToNextTab()
        StepCategory(True)
    End Sub

    ''' <summary>Ctrl+Shift+Tab: the previous category, before the first the last.</summary>
    Public Sub GoToPreviousTab()
        StepCategory(False)
    End Sub

    ' Selecting the node shows its pane through tvCategories_AfterSelect.
    Private Sub StepCategory(ByVal forward As Boolean)
        If tvCategories.Nodes.Count = 0 Then Exit Sub
        Dim node As TreeNode = tvCategories.SelectedNode
        If node IsNot Nothing Then node = If(forward, node.NextVisibleNode, node.PrevVisibleNode)
        If node Is Nothing Then
            node = tvCategories.Nodes(0)
            If Not forward Then
                Do While node.NextVisibleNode IsNot Nothing
                    node = node.NextVisibleNode
                Loop
            End If
        End If
        tvCategories.SelectedNode = node
    End Sub

End Class
