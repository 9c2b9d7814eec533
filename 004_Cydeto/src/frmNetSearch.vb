' Shows a wait form during a network server search, naming the server from
' NetworkModule.K3KServerMachineName until ShowLoadingMessage swaps in a loading message.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Friend Class frmNetSearch
    Inherits System.Windows.Forms.Form

    Private Sub LoadDesignerText()

        'set the captions and help text for the form
        Me.Text = GetMsg(6620)
        lblWait.Text = GetMsg(1024)
        lblSearching.Text = GetMsg(6621)

        InjectBoundsIntoWinForm(Me)
    End Sub

    Private Sub frmNetSearch_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Errors from text loading or the server name lookup are skipped so the form still opens.
        On Error Resume Next
        LoadDesignerText()
        lblServerName.Text = NetworkModule.K3KServerMachineName
        Me.TopMost = True
    End Sub

    Public Sub ShowLoadingMessage()
        On Error Resume Next
        lblServerName.Text = GetMsg(6622)
    End Sub

End Class
