Option Strict Off
Option Explicit On
''' <summary>
''' The keys of the zone editor (ZoneEditor.ZoneKeyCapHandler), shown by its H key
''' (ZoneEditorHelp).
''' </summary>
Friend Class frmZoneHelp
    Inherits System.Windows.Forms.Form

    Private Sub LoadDesignerText()
        Text = GetMsg(11548)
        ' Bare CRs are dropped and each LF becomes CRLF, so "a" CR LF "b" and "a" LF "b" both end
        ' up as "a" CRLF "b", because a Windows Forms TextBox breaks lines only on CRLF.
        txtHelp.Text = GetMsg(11549).Replace(vbCr, "").Replace(vbLf, vbCrLf)
        cmdClose.Text = GetMsg(1007)
        InjectBoundsIntoWinForm(Me)
    End Sub

    Private Sub frmZoneHelp_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        LoadDesignerText()
        ' Clears any selection and puts the caret at the start of the help text.
        txtHelp.SelectionStart = 0
        txtHelp.SelectionLength = 0
    End Sub

    Private Sub frmZoneHelp_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        On Error Resume Next
        ' The whole help text is spoken again each time the window is activated.
        SpeakButton(txtHelp.Text)
    End Sub

    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub
End Class
