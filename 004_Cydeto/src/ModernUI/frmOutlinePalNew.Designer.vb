Option Strict On
Option Explicit On

Imports Microsoft.Win32
Imports ModernControls

Namespace ModernUI

Partial Class frmOutlinePalNew
    Inherits System.Windows.Forms.Form

    Public Property ToolTip As System.Windows.Forms.ToolTip
    Public Property Panel As System.Windows.Forms.FlowLayoutPanel
    Public Property BtnTopic As ModernControls.ImageButton
    Public Property BtnSubTopic As ModernControls.ImageButton
    Public Property BtnLeft As ModernControls.ImageButton
    Public Property BtnRight As ModernControls.ImageButton
    Public Property BtnUp As ModernControls.ImageButton
    Public Property BtnDown As ModernControls.ImageButton
    Public Property BtnNote As ModernControls.ImageButton
    Public Property BtnDelete As ModernControls.ImageButton
    Public Property BtnPrefixLabel As ModernControls.ImageButton
    Public Property PfxMenu As PrefixMenu
    Public Property BtnDraftFromOutline As ImageButton
    Public Property mnuNoPrefix As ToolStripMenuItem
End Class

End Namespace
