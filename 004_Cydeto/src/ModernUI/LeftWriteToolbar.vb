' A LeftToolbar subclass that does all its setup in the constructor, building one fixed, ordered
' list of button types and passing it to the inherited Init, so every instance shows the same set.
Namespace ModernUI
Public Class LeftWriteToolbar
    Inherits LeftToolbar

    Public Sub New()

        ' Eighteen entries, the longest of these lists; two Separator entries split sixteen
        ' buttons into runs of three, eight and five.
        Dim toolButtonList As New List(Of modToolButtons.ToolbarButtonType) From {
           modToolButtons.ToolbarButtonType.NewDraft,
           modToolButtons.ToolbarButtonType.Highlights,
           modToolButtons.ToolbarButtonType.EraseHighlight,
           modToolButtons.ToolbarButtonType.Separator,
           modToolButtons.ToolbarButtonType.AddVoiceNote,
           modToolButtons.ToolbarButtonType.HyperLink,
           modToolButtons.ToolbarButtonType.AddFootNote,
           modToolButtons.ToolbarButtonType.CloseFootNote,
           modToolButtons.ToolbarButtonType.NoteSnippets,
           modToolButtons.ToolbarButtonType.ColumnNotes,
           modToolButtons.ToolbarButtonType.WordLists,
           modToolButtons.ToolbarButtonType.ReviewWriting,
           modToolButtons.ToolbarButtonType.Separator,
           modToolButtons.ToolbarButtonType.SpellCheck,
           modToolButtons.ToolbarButtonType.WordPrediction,
           modToolButtons.ToolbarButtonType.DefineWord,
           modToolButtons.ToolbarButtonType.GetPicture,
           modToolButtons.ToolbarButtonType.SpeechToText}

        ' One list fills both Init arguments, so they see identical entries in identical order.
        Init(toolButtonList, toolButtonList)

    End Sub

End Class
End Namespace
