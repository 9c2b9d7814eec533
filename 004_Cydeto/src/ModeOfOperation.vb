''' <summary>
''' Names UI host windows; also declares an interface exposing a document's MainForm mode.
''' </summary>
Public Enum UiContainer
    MainWindow
    FootNoteWindow
    EditUnderlyingTextWindow
    BubbleNoteDialog
End Enum

Namespace ModernUI
Public Interface IChildDocument
    Property CurrentMode As MainForm.UiMode
End Interface
End Namespace
