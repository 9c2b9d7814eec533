' Shows a small notice while batch mode is on, with localized texts applied on load. Its Cancel
' button turns batch mode off through SetBatchMode.
#Region "Live Batch Code"

Friend Class frmBatchMode
    Inherits System.Windows.Forms.Form

#Region "Declarations"
    Private Declare Function PostMessageA Lib "User32" (ByVal hWnd As Short, ByVal msg As Short, ByVal wParam As Short, ByVal lParam As Integer) As Integer

#End Region

#Region "Form Events"

    ''' <summary>
    ''' Only SetBatchMode(False) is called here, and this handler does not close the form itself.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        SetBatchMode(False)
    End Sub


    Private Sub frmBatchMode_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadDesignerText()
    End Sub

#End Region

#Region "Form Methods"
    Private Sub LoadDesignerText()
        Me.Text = getMsg(2001)
        Me.cmdCancel.Text = getMsg(2000)
        Me.lblbatchMode.Text = getMsg(2002)

        InjectBoundsIntoWinForm(Me)
    End Sub
#End Region

End Class

#End Region
