' Builds a panel holding four image buttons: scan, color scan, and a cancel button for each. All
' four are sized from the scan artwork and share one tooltip. Each button gets its base, hover,
' pressed and focus images and a description, then joins the panel at its default location, so all
' four overlap in the same spot. The panel adds no behavior of its own; callers reach each button
' through the public properties to wire clicks and choose which one is visible or enabled.
Imports System.Windows.Forms
Imports System.Drawing
Imports ModernControls

Namespace ModernUI
Public Class ScanButton
    Inherits Panel
    Public Property ToolTip As ToolTip

    Public Property ScanButton As ImageButton
    Public Property ColorScanButton As ImageButton
    Public Property CancelScanButton As ImageButton
    Public Property CancelColorScanButton As ImageButton

    Public Sub New()
        'This control is based on a tool_btn_scan_0 image

        Me.Size = My.Resources.ModernUI.tool_btn_scan_0.Size
        ' The tooltip is created before any button so that every SetDescription call below
        ' attaches its text to this one instance, which callers can also reach through the ToolTip
        ' property.
        ToolTip = New ToolTip

        Dim Scan As New ImageButton
        Scan.BaseImage = My.Resources.ModernUI.tool_btn_scan_0
        Scan.HoverImage = My.Resources.ModernUI.tool_btn_scan_1
        Scan.MouseDownImage = My.Resources.ModernUI.tool_btn_scan_2
        Scan.DisabledImage = My.Resources.ModernUI.tool_btn_scan_disabled
        Scan.FocusOverlay = My.Resources.ModernUI.tool_double_focus
        Scan.Size = My.Resources.ModernUI.tool_btn_scan_0.Size
        ScanButton = Scan
        ScanButton.SetDescription(ToolTip, LocaleModule.GetMsg(9148))

        Me.Controls.Add(ScanButton)

        ' Uses the same images and message as the plain scan button, so the two look and read
        ' alike until a caller changes one of them.
        Dim ColorScan As New ImageButton
        ColorScan.BaseImage = My.Resources.ModernUI.tool_btn_scan_0
        ColorScan.HoverImage = My.Resources.ModernUI.tool_btn_scan_1
        ColorScan.MouseDownImage = My.Resources.ModernUI.tool_btn_scan_2
        ColorScan.DisabledImage = My.Resources.ModernUI.tool_btn_scan_disabled
        ColorScan.FocusOverlay = My.Resources.ModernUI.tool_double_focus
        ColorScan.Size = My.Resources.ModernUI.tool_btn_scan_0.Size
        ColorScanButton = ColorScan
        ColorScanButton.SetDescription(ToolTip, LocaleModule.GetMsg(9148))
        Me.Controls.Add(ColorScanButton)

        ' Unlike the two scan buttons, the cancel buttons get no disabled image, and their size
        ' comes from the cancel artwork.
        Dim CancelScan As New ImageButton
        CancelScan.BaseImage = My.Resources.ModernUI.tool_btn_scan_cancel_0
        CancelScan.HoverImage = My.Resources.ModernUI.tool_btn_scan_cancel_1
        CancelScan.MouseDownImage = My.Resources.ModernUI.tool_btn_scan_cancel_2
        CancelScan.FocusOverlay = My.Resources.ModernUI.tool_double_focus
        CancelScan.Size = My.Resources.ModernUI.tool_btn_scan_cancel_0.Size
        CancelScanButton = CancelScan
        CancelScanButton.SetDescription(ToolTip, LocaleModule.GetMsg(9109))
        Me.Controls.Add(CancelScanButton)

        Dim CancelColorScan As New ImageButton
        CancelColorScan.BaseImage = My.Resources.ModernUI.tool_btn_scan_cancel_0
        CancelColorScan.HoverImage = My.Resources.ModernUI.tool_btn_scan_cancel_1
        CancelColorScan.MouseDownImage = My.Resources.ModernUI.tool_btn_scan_cancel_2
        CancelColorScan.FocusOverlay = My.Resources.ModernUI.tool_double_focus
        CancelColorScan.Size = My.Resources.ModernUI.tool_btn_scan_cancel_0.Size
        CancelColorScanButton = CancelColorScan
        CancelColorScanButton.SetDescription(ToolTip, LocaleModule.GetMsg(9109))
        Me.Controls.Add(CancelColorScanButton)

    End Sub
End Class

End Namespace
