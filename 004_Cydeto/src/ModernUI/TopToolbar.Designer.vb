Imports ModernControls

Namespace ModernUI
Partial Public Class TopToolbar : Inherits Panel
    Public Property ToolTip As ToolTip
    Public Property Panel As TableLayoutPanel

    Public Property SaveButton As ImageButton
    Public Property SaveLabel As Label
    Public Property SaveMenu As SaveDropdownMenu
    Public Property Separator1 As Separator
    Public Property PreviousPageButton As ImageButton
    Public Property PreviousPageLabel As Label
    Public Property NextPageButton As ImageButton
    Public Property NextPageLabel As Label
    Public Property PagePanel As FlowLayoutPanel
    Public Property PageTextBox As TextBox
    Public Property PageTotalIndicator As Label
    Public Property PageLabel As Label
    Public Property BookmarkButton As ImageButton
    Public Property BookmarkLabel As Label
    Public Property Separator2 As Separator
    Public Property ZoomInButton As ImageButton
    Public Property ZoomOutButton As ImageButton
    Public Property ZoomLevelChooser As ComboBox
    Public Property ZoomLevelLabel As Label
    Public Property ThumbnailsButton As ImageButton

End Class
End Namespace
