' A LeftToolbar subclass whose constructor builds one fixed, ordered list of button types and
' passes it to the inherited Init, so every instance gets the same set.
Namespace ModernUI
Public Class LeftScanToolbar
    Inherits LeftToolbar

    Public Sub New()

        ' Sixteen entries; three Separator entries split thirteen buttons into runs of one, four,
        ' four and four.
        Dim toolButtonList As New List(Of modToolButtons.ToolbarButtonType) From {
           modToolButtons.ToolbarButtonType.Scan,
           modToolButtons.ToolbarButtonType.Separator,
           modToolButtons.ToolbarButtonType.Rescan,
           modToolButtons.ToolbarButtonType.InsertPage,
           modToolButtons.ToolbarButtonType.Preview,
           modToolButtons.ToolbarButtonType.InsertImage,
           modToolButtons.ToolbarButtonType.Separator,
           modToolButtons.ToolbarButtonType.UseColor,
           modToolButtons.ToolbarButtonType.DoubleSided,
           modToolButtons.ToolbarButtonType.TwoPages,
           modToolButtons.ToolbarButtonType.RepeatedScan,
           modToolButtons.ToolbarButtonType.Separator,
           modToolButtons.ToolbarButtonType.EditUnderlyingText,
           modToolButtons.ToolbarButtonType.SpellCheck,
           modToolButtons.ToolbarButtonType.ReRecognizePage,
           modToolButtons.ToolbarButtonType.DeletePage}


        ' Both Init arguments get this same list, in the order written.
        Init(toolButtonList, toolButtonList)

    End Sub

End Class
End Namespace
