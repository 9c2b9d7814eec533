Namespace ModernUI
Partial Public Class LeftToolbar

    ''' <summary>
    ''' The context menu of the toolbar itself (a right click on its free space, not on a tool).
    ''' With no tool under the mouse, a tool can only be inserted at the beginning or at the end;
    ''' there is nothing to delete.
    ''' </summary>
    Public Class ToolbarContextMenu : Inherits AbstractToolbarContextMenu
        Sub New()
            MyBase.New(GetMsg(11500), InsertPosition.Beginning, GetMsg(11501), InsertPosition.End)
        End Sub
    End Class

End Class
End Namespace
