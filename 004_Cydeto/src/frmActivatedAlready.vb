' Tells the user that activation is already done and offers either closing or updating the
' existing online registration. On load it sets localized captions and builds the main label from
' the station kind (read, color scan or other), and that label is spoken each time the form is
' activated. Focusing a button speaks its caption. Update first checks gTTRegEnabled and
' ContinueNTActivation, then hides the form, runs UpdateExistingOnlineReg and closes. Errors in
' the click and load handlers go to Assert and then resume at the next line.
Option Strict Off
Option Explicit On

Friend Class frmActivatedAlready
    Inherits System.Windows.Forms.Form
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click

        On Error GoTo ErrHandler
        Me.Close()
        Exit Sub
ErrHandler:
        Assert(False, "frmActivatedAlready::cmdOK_Click()")
        Resume Next
    End Sub
    Private Sub cmdOK_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Enter

        On Error Resume Next

        SpeakButton(GetMsg(1000))
    End Sub
    Private Sub cmdUpdate_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdUpdate.Click
        On Error GoTo ErrHandler

        ' When registration is disabled, a stop-icon message is shown and the dialog stays open.
        If gTTRegEnabled = False Then
            DALNELIOBox(GetMsg(1805), "", 0, MB_ICONSTOP)
            Exit Sub
        End If

        If Not ContinueNTActivation() Then
            Me.Close()
            Exit Sub
        End If

        ' Hide keeps the form loaded but out of view while the update runs, and it is closed
        ' afterwards.
        Me.Hide()


        'do the update
        UpdateExistingOnlineReg()
        Me.Close()
        Exit Sub
ErrHandler:
        Assert(False, "frmActivatedAlready::cmdUpdate_Click()")
        ' Resume Next continues after the failing line, so an error inside UpdateExistingOnlineReg
        ' still reaches Me.Close.
        Resume Next
    End Sub
    Private Sub cmdUpdate_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdUpdate.Enter
        On Error Resume Next

        SpeakButton(GetMsg(1806))
    End Sub
    Private Sub frmActivatedAlready_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated

        On Error Resume Next

        SpeakButton(lblActivatedAlready.Text)
    End Sub
    Private Sub LoadDesignerText()
        Me.Text = GetMsg(1804)
        cmdUpdate.Text = GetMsg(1803)
        cmdOK.Text = GetMsg(1000)
        lblOnline.Text = GetMsg(1801)
        InjectBoundsIntoWinForm(Me)
    End Sub
    Private Sub frmActivatedAlready_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error GoTo ErrHandler
        LoadDesignerText()

        Dim strName As String

        ' The read-station test comes first, so a station that passes both tests gets message
        ' 9006.
        If IsReadStation() Then
            strName = GetMsg(9006)
        Else
            If IsColorScanStation() Then
                strName = GetMsg(9007)
            Else
                strName = GetMsg(9008)
            End If
        End If

        ' Message 10163 is a format string, and its {0} placeholder receives the station name
        ' chosen above.
        lblActivatedAlready.Text = String.Format(GetMsg(10163), strName)


        Me.TopMost = True 'needed for survival
        Exit Sub
ErrHandler:
        Assert(False, "frmActivatedAlready::Form_Load()")
        Resume Next
    End Sub
End Class
