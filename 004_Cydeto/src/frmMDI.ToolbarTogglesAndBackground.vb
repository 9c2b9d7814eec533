Option Strict Off
Option Explicit On

' Toolbar toggles, wiring of the classic bars and the MDI client background.
Partial Friend Class frmMDI

    ''' <summary>A bar's toggle was clicked: the bar is shown or hidden, said, kept and laid out again.</summary>
    Private Sub ToolbarToggleClicked(ByVal nTBID As Short)
        Dim bVisible As Boolean
        Dim name As String = ""
        Select Case nTBID
            Case 0 : gTBVisible_0 = Not gTBVisible_0 : bVisible = gTBVisible_0 : name = ToolbarName_0
            Case 1 : gTBVisible_1 = Not gTBVisible_1 : bVisible = gTBVisible_1 : name = ToolbarName_1
            Case 2 : gTBVisible_2 = Not gTBVisible_2 : bVisible = gTBVisible_2 : name = ToolbarName_2
            Case 3 : gTBVisible_3 = Not gTBVisible_3 : bVisible = gTBVisible_3 : name = ToolbarName_3
            Case Else : Exit Sub
        End Select
        SpeakButton(GetMsg(If(bVisible, 5669, 5492)) & name)
        If nTBID <= 1 Then SetTBDirty(nTBID)
        ShowToolbars(True)
    End Sub

    ''' <summary>The classic bars speak their buttons and play the menu sound, as the menus do.</summary>
    Private Sub WireUpFakeToolbarItems()
        For Each bar As ToolStrip In New ToolStrip() {tlbTB0Large, tlbTB0Small, tlbTB1Large, tlbTB1Small, tlbReading, tlbWriting}
            If bar IsNot Nothing Then WireUpToolBar(bar)
        Next
    End Sub

    ''' <summary>The MDI client area is painted in the main window's colour instead of the system's grey.</summary>
    Private Sub PaintClientBackGround(ByVal sender As Object, ByVal e As PaintEventArgs)
        Dim client As Control = TryCast(sender, Control)
        If client Is Nothing Then Exit Sub
        Using b As New SolidBrush(Me.BackColor)
            e.Graphics.FillRectangle(b, client.ClientRectangle)
        End Using
    End Sub

    Private Sub SizeClientBackGround(ByVal sender As Object, ByVal e As EventArgs)
        Dim client As Control = TryCast(sender, Control)
        If client IsNot Nothing Then client.Invalidate()
    End Sub

End Class
