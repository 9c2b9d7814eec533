Public Class frmTimeLock


    '***************************************************************************
    '  SUB:    TimeLock_TerminateApp
    '  PURPOSE: subroutine called when KTimeLockControl generates the DemoExpired
    '           event. Calls ProductLockDown so that the user can not change features.
    '***************************************************************************

    Private Sub TimeLock_TerminateApp(ByVal sender As Object, ByVal e As EventArgs) Handles TimeLock.OnDemoExpired

        '   Give the user an appropriate pop-up message
        On Error Resume Next
        ' Once ProductExpired is True, further expiry events show no message and run no lockdown.
        If (ProductExpired = True) Then Exit Sub
        Dim sMsgTxt As String = ""
        sMsgTxt = GetMsg(8372) & AppName & GetMsg(8371) & AppName & "!" & GetMsg(8370)
        dalnelioBox(sMsgTxt, "", 0, 64, False, 0)

        '   Prevent users from changing modes
        ProductLockDown()
        ' Runs after ProductLockDown, so registration is enabled last.
        EnableFeature(ButtonFeature.ProductRegistration, True)

    End Sub


End Class
