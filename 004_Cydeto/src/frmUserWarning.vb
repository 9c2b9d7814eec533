''' <summary>
''' Shows a one-button message dialog unless a stored preference for the given key disables it, and
''' saves that preference when the user ticks the checkbox before OK. bDuringInit mutes spoken
''' feedback for the checkbox and OK button until the Activated handler has spoken the message.
''' bDontShow carries the stored setting into DisplayWarning and carries the checkbox state out of
''' cmdOK_Click.
''' </summary>
Friend Class frmUserWarning
    Inherits System.Windows.Forms.Form

    Dim bDontShow As Boolean
    Dim bDuringInit As Boolean = True

    Sub DisplayWarning(strMessage As String, strPrefFileDisableKey As String, Optional strCaption As String = "")
        On Error GoTo ErrorHandler

        ' Re-armed on every call so that focus and check events raised while the dialog opens are
        ' not spoken.
        bDuringInit = True

        Me.Hide()

        ' The stored value defaults to False when missing; True skips the dialog entirely.
        bDontShow = GetBoolFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\User", strPrefFileDisableKey, False)
        If bDontShow Then
            Me.Close()
            Exit Sub
        End If

        lblMessage.Text = strMessage
        Me.Text = strCaption

        ' ShowDialog blocks until the form closes. bDontShow was False to get here and becomes
        ' True only if OK is clicked with the box checked.
        Me.ShowDialog()

        If bDontShow Then
            ' Only True is written, so this method never turns a dialog back on.
            SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\User", strPrefFileDisableKey, CStr(bDontShow))
        End If

        Exit Sub
ErrorHandler:
        Assert(False, "frmUserWarning::DisplayWarning()")
        Resume Next
    End Sub

    Private Sub chkDontShow_CheckStateChanged(sender As Object, e As EventArgs) Handles chkDontShow.CheckStateChanged
        On Error GoTo ErrorHandler
        SpeakDontShowState()
        Exit Sub
ErrorHandler:
        Assert(False, "frmUserWarning::chkDontShow_Click()")
        Resume Next
    End Sub

    Private Sub chkDontShow_Enter(sender As Object, e As EventArgs) Handles chkDontShow.Enter
        On Error GoTo ErrorHandler
        SpeakDontShowState()
        Exit Sub
ErrorHandler:
        Assert(False, "frmUserWarning::chkDontShow_GotFocus()")
        Resume Next
    End Sub

    Private Sub SpeakDontShowState()
        On Error GoTo ErrorHandler

        ' Muted until the first activation has finished speaking the message.
        If bDuringInit Then Exit Sub

        If chkDontShow.CheckState = CheckState.Checked Then
            SpeakButton(GetMsg(8516))
        Else
            SpeakButton(GetMsg(8518))
        End If

        Exit Sub
ErrorHandler:
        Assert(False, "frmUserWarning::SpeakDontShowState()")
        Resume Next
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        On Error GoTo ErrorHandler

        If Not bDuringInit Then SpeakButton(GetMsg(8515))
        bDontShow = False
        If chkDontShow.CheckState = CheckState.Checked Then bDontShow = True

        Me.Close()

        Exit Sub
ErrorHandler:
        Assert(False, "frmUserWarning::cmdOK_Click()")
        Resume Next
    End Sub

    Private Sub cmdOK_Enter(sender As Object, e As EventArgs) Handles cmdOK.Enter
        On Error GoTo ErrorHandler
        If Not bDuringInit Then SpeakButton(GetMsg(8517))
        Exit Sub
ErrorHandler:
        Assert(False, "frmUserWarning::cmdOK_GotFocus()")
        Resume Next
    End Sub

    Private Sub frmUserWarning_Activated(sender As Object, e As EventArgs) Handles MyBase.Activated
        On Error GoTo ErrorHandler
        ' The message is spoken on every activation, but speech for the controls is unmuted only
        ' once, after the first one.
        SpeakMessage((lblMessage.Text))
        bDuringInit = False
        Exit Sub
ErrorHandler:
        Assert(False, "frmUserWarning::Form_Activate()")
        Resume Next
    End Sub

    Private Sub LoadDesignerText()
        Me.cmdOK.Text = GetMsg(1000)
        ' The checkbox caption is the same message that is spoken when the box is checked.
        Me.chkDontShow.Text = GetMsg(8516)
        InjectBoundsIntoWinForm(Me)
    End Sub

    Private Sub frmUserWarning_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadDesignerText()
    End Sub
End Class
