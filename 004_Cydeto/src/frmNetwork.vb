' Hosts the timers that keep the network session alive. Acknowledgement and inbound-queue ticks
' pass straight to NetworkModule. The ping timer stays off until MonitorConnection enables it. The
' force-exit and license-check timers each count five ticks before acting, and either can end in
' ProductLockDown.
Option Compare Text
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Friend Class frmNetwork
    Inherits System.Windows.Forms.Form

    Private nPingTimerCount As Short
    Private nLicCheckTimerCount As Short
    Private nForceExitCount As Short
    Const LIC_CHECK_MINUTES As Short = 5

    Private Sub frmNetwork_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        nPingTimerCount = 0
        nForceExitCount = 0
        ' At 60000 ms each tick is one minute, so the ping and force-exit counters count minutes.
        Me.tmrPing.Interval = 60000
        Me.tmrForceExit.Interval = 60000
        Me.tmrPing.Enabled = False
        Me.tmrForceExit.Enabled = False
    End Sub

    Private Sub tmrAck_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrAck.Tick
        On Error Resume Next
        NetworkModule.AckTimer()
    End Sub

    Private Sub tmrMessageCheck_Tick(ByVal sender As Object, ByVal args As EventArgs) Handles tmrInboundMessageQueueCheck.Tick
        NetworkModule.ProcessInboundMessageQueue()
    End Sub

    Public Sub MonitorConnection()
        On Error Resume Next
        Me.tmrPing.Enabled = True
    End Sub

    Private Sub tmrForceExit_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrForceExit.Tick
        On Error Resume Next
        nForceExitCount = nForceExitCount + 1
        ' On the fifth tick (five minutes), the count resets and the timer stops, so this acts at
        ' most once per enabling; standalone net users then exit without message or lockdown.
        If nForceExitCount >= 5 Then
            nForceExitCount = 0
            Me.tmrForceExit.Enabled = False
            If IsStandaloneNetUser() Then
                Exit Sub
            End If
            DALNELIOBox(GetMsg(6640), "", 0, 64, False, Me.Handle.ToInt32())
            ProductLockDown()
        End If
    End Sub

    Private Sub tmrLicCheck_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrLicCheck.Tick
        On Error Resume Next
        ' Once the checked-out license is flagged expired, checks stop and this form never
        ' restarts them.
        If NetworkModule.GetCheckedOutNetLicenseExpiredFlag() Then
            tmrLicCheck.Enabled = False
            Exit Sub
        End If
        nLicCheckTimerCount = nLicCheckTimerCount + 1
        If nLicCheckTimerCount >= 5 Then
            tmrLicCheck.Enabled = False
            nLicCheckTimerCount = 0
            ' If the license has expired, the timer stays off and lockdown applies only to a named
            ' network user; otherwise the timer restarts for another five-tick cycle.
            If CheckNetLicenseExpired(True) Then
                If sMyNetworkUserName <> "" Then ProductLockDown()
            Else
                tmrLicCheck.Enabled = True
            End If
        End If
    End Sub

    Private Sub tmrPing_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrPing.Tick
        On Error Resume Next
        'This timer is used to send a ping to the server through the local NET_LIS
        'so the license server doesn't think the K6 has been turned off.
        nPingTimerCount = nPingTimerCount + 1
        ' With nPingIntervalMinutes = 3, pings go out on ticks 3, 6, 9 and so on.
        If nPingTimerCount >= nPingIntervalMinutes Then
            nPingTimerCount = 0
            Send(CStr(2), True)
        End If
    End Sub
End Class
