' A LeftToolbar subclass whose constructor builds one fixed, ordered list of button types and
' hands it to the inherited Init, so every instance gets the same set.
Namespace ModernUI
Public Class LeftReadToolbar
    Inherits LeftToolbar

    Public Sub New()

        ' Sixteen entries; the two Separator entries split fourteen buttons into runs of three,
        ' eight and three.
        Dim toolButtonList As New List(Of modToolButtons.ToolbarButtonType) From {
           modToolButtons.ToolbarButtonType.Open,
           modToolButtons.ToolbarButtonType.Highlights,
           modToolButtons.ToolbarButtonType.EraseHighlight,
           modToolButtons.ToolbarButtonType.Separator,
           modToolButtons.ToolbarButtonType.AddTextNote,
           modToolButtons.ToolbarButtonType.HyperLink,
           modToolButtons.ToolbarButtonType.AddStickyNote,
           modToolButtons.ToolbarButtonType.AddVoiceNote,
           modToolButtons.ToolbarButtonType.AddFootNote,
           modToolButtons.ToolbarButtonType.CloseFootNote,
           modToolButtons.ToolbarButtonType.DeleteNote,
           modToolButtons.ToolbarButtonType.ColumnNotes,
           modToolButtons.ToolbarButtonType.Separator,
           modToolButtons.ToolbarButtonType.SpellCheck,
           modToolButtons.ToolbarButtonType.DefineWord,
           modToolButtons.ToolbarButtonType.GetPicture}


        ' One list fills both Init arguments, giving them identical entries and order.
        Init(toolButtonList, toolButtonList)

    End Sub

End Class
End Namespace
