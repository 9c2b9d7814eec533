' Shows a small always-on-top working form whose caption and label come from GetMsg, with bounds
' applied by InjectBoundsIntoWinForm after the text is set.
Option Strict Off
Option Explicit On
Friend Class frmMP3Working
    Inherits System.Windows.Forms.Form

    Private Sub LoadDesignerText()

        'set the captions and help text for the form
        Me.Text = GetMsg(6580)
        lblWorking.Text = GetMsg(6581)

        InjectBoundsIntoWinForm(Me)
    End Sub

    Private Sub frmMP3Working_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        LoadDesignerText()
        Me.TopMost = True
    End Sub

    ''' <summary>
    ''' Reasserting TopMost whenever focus leaves keeps the form above other windows.
    ''' </summary>
    Private Sub frmMP3Working_LostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.LostFocus
        Me.TopMost = True
    End Sub
End Class
