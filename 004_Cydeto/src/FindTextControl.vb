''' <summary>
''' A bordered panel that builds a find bar in its constructor. A right-docked flow panel holds a
''' localized label, a 300-pixel text box and three auto-sized buttons, laid out left to right in
''' the order they are added. Each child is exposed as a public property, and no event handlers are
''' attached here, so the owner wires up the buttons and reads TextField.
''' </summary>
Public Class FindTextControl : Inherits System.Windows.Forms.Panel
    Public Property Panel As FlowLayoutPanel
    Public Property FindLabel As Label
    Public Property TextField As TextBox
    Public Property FindNextButton As Button
    Public Property HideButton As Button
    Public Property AdvancedButton As Button

    Public Sub New()
        BorderStyle = BorderStyle.FixedSingle
        ' Docking right with GrowAndShrink and WrapContents off keeps every control on one row
        ' against the right edge, sized to the controls' total width.
        Panel = New FlowLayoutPanel() With {.Dock = DockStyle.Right, .AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink, .WrapContents = False}
        Me.Controls.Add(Panel)
        FindLabel = New Label() With {.Text = GetMsg(5236), .AutoSize = True, .TextAlign = ContentAlignment.MiddleCenter, .Anchor = AnchorStyles.Left}
        Panel.Controls.Add(FindLabel)
        TextField = New TextBox() With {.Anchor = AnchorStyles.Left, .Width = 300}
        Panel.Controls.Add(TextField)
        FindNextButton = New Button() With {.Text = GetMsg(5461), .AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink, .Anchor = AnchorStyles.Left}
        Panel.Controls.Add(FindNextButton)
        HideButton = New Button() With {.Text = GetMsg(5245), .AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink, .Anchor = AnchorStyles.Left}
        Panel.Controls.Add(HideButton)
        AdvancedButton = New Button() With {.Text = GetMsg(5198), .AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink, .Anchor = AnchorStyles.Left}
        Panel.Controls.Add(AdvancedButton)
    End Sub
End Class
