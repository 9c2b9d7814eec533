Option Strict Off
Option Explicit On


''' <summary>
''' Shown at start on a demo install (ProductControlModule.DemoMessage): the days left in the trial
''' or that it has expired. While the trial runs, Continue goes on to the program; Activate opens
''' the product activation. An expired trial offers no Continue, only Activate or Close, and the
''' program stays locked down (DemoMessage has already called ProductLockDown).
''' </summary>
Friend Class frmDemo
    Inherits System.Windows.Forms.Form

    Private m_DemoMessage As String = ""
    Private m_TrialExpired As Boolean = False
    Private m_TrialStateSet As Boolean = False

    ''' <summary>Takes the days-left or expired text that DemoMessage built.</summary>
    Public Sub SetDemoMessage(ByVal msg As String)
        m_DemoMessage = If(msg, "")
        lblMessage.Text = m_DemoMessage
    End Sub

    Public ReadOnly Property DemoMessageText As String
        Get
            Return m_DemoMessage
        End Get
    End Property

    ''' <summary>
    ''' True once the trial has expired. Read from the trial timer when the dialog loads, unless
    ''' set before.
    ''' </summary>
    Public Property TrialExpired As Boolean
        Get
            Return m_TrialExpired
        End Get
        Set(ByVal value As Boolean)
            m_TrialExpired = value
            m_TrialStateSet = True
            ApplyTrialState()
        End Set
    End Property

    ''' <summary>The same test DemoMessage makes before it chooses the expired text.</summary>
    Public Shared Function TrialHasExpired() As Boolean
        On Error Resume Next
        TrialHasExpired = True
        TrialHasExpired = ProductExpired Or (frmTimeLock.TimeLock.TrialPeriodStarted And frmTimeLock.TimeLock.TrialPeriodExpired)
    End Function

    Private Sub ApplyTrialState()
        If m_TrialExpired Then
            ' Nothing to continue: the dialog only closes, and the program stays locked down.
            cmdContinue.Text = GetMsg(1007) 'Close
            cmdContinue.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Else
            cmdContinue.Text = GetMsg(11502) '&Continue
            cmdContinue.DialogResult = System.Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub LoadDesignerText()
        Text = GetMsg(11504) 'Welnemex 3000 Trial
        cmdActivate.Text = GetMsg(11503) '&Activate Now
        lblActivate.Text = GetMsg(11505)
        lblMessage.Text = m_DemoMessage
        ApplyTrialState()
        InjectBoundsIntoWinForm(Me)
    End Sub

    Private Sub frmDemo_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error GoTo ErrHandler
        If Not m_TrialStateSet Then m_TrialExpired = TrialHasExpired()
        LoadDesignerText()
        Me.TopMost = True
        Exit Sub
ErrHandler:
        Assert(False, "frmDemo::Form_Load()")
        Resume Next
    End Sub

    Private Sub frmDemo_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        On Error Resume Next
        SpeakButton(lblMessage.Text)
    End Sub

    Private Sub cmdContinue_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdContinue.Click
        ' OK while the trial runs (go on to the program), Cancel once it has expired.
        Me.DialogResult = cmdContinue.DialogResult
        Me.Close()
    End Sub

    Private Sub cmdContinue_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdContinue.Enter
        On Error Resume Next
        SpeakButton(cmdContinue.Text.Replace("&", ""))
    End Sub

    Private Sub cmdActivate_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdActivate.Click
        On Error GoTo ErrHandler
        ' The activation dialog decides; this dialog only hands over to it.
        Me.Hide()
        frmActivate.ShowDialog()
        Me.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.Close()
        Exit Sub
ErrHandler:
        Assert(False, "frmDemo::cmdActivate_Click()")
        Resume Next
    End Sub

    Private Sub cmdActivate_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdActivate.Enter
        On Error Resume Next
        SpeakButton(lblActivate.Text)
    End Sub
End Class
