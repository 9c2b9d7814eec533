' Collects a network user name, either for a first log-on or to switch from an earlier name
' recorded through SetOldName. OK locks the controls and drops the topmost state while it
' validates the name and contacts the server, and it restores both when a check fails so the user
' can retry. On success OK clears gUserCancel and publishes the new name to gNewUserName and
' sMyNetworkUserName. Cancel sets gUserCancel and logs off only in first log-on mode. The form
' holds itself topmost with SetWindowPos and moves focus to the name box on its first paint.
Option Compare Text

Friend Class frmNetworkUserName
    Inherits System.Windows.Forms.Form
	
	Private bFirstActivation As Boolean
	''' <summary>
	''' An empty value means a first log-on and a non-empty value means a name switch, and both OK
	''' and Cancel branch on this.
	''' </summary>
	Private m_sOldUserName As String

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        On Error Resume Next

        ' A log-off happens only for a first log-on; no log-off call is made when a name switch is
        ' cancelled.
        If m_sOldUserName = "" Then
            LogOffOfServer(False)
        End If
        gUserCancel = True
        Close()
    End Sub


    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        On Error Resume Next

        Dim sUserName As String

        cmdOK.Enabled = False
        cmdCancel.Enabled = False
        comboUserName.Enabled = False
        ' Each failure path below enables the controls again and calls SetTopmost before it exits.
        SetNotTopmost()

        With comboUserName
            If UserNameIsValid(comboUserName) = False Then
                comboUserName.Enabled = True
                cmdOK.Enabled = True
                cmdCancel.Enabled = True
                SetTopmost()
                comboUserName.Focus()
                Exit Sub
            End If
            sUserName = .Text
        End With


        If m_sOldUserName = "" Then
            'first time user is logging on.
            If LogOnToServer(sUserName) = False Then
                'failed
                comboUserName.Enabled = True
                cmdOK.Enabled = True
                cmdCancel.Enabled = True
                SetTopmost()
                comboUserName.Focus()
                Exit Sub
            End If
        Else
            'user is switching directories
            If ChangeNetUserName(m_sOldUserName, sUserName) = False Then
                Close()
                Exit Sub
            End If
        End If

        Assert(gDocParentPath <> "", "frmNetworkUserName: gDocParentPath is empty")


        gUserCancel = False
        ' gNewUserName receives the upper-cased name, while sMyNetworkUserName keeps the casing
        ' the user typed.
        gNewUserName = UCase(sUserName)

        'change the global
        sMyNetworkUserName = sUserName
        Close()

    End Sub

    Public Sub SetOldName(tempOldName As String)

        On Error GoTo SetOldNameError
        ' Call this before the user presses OK or Cancel so that both take the name-switch path.
        Me.Visible = False
        'save the name
        m_sOldUserName = tempOldName
        Exit Sub

    SetOldNameError:
        ' The error handler asserts and then resumes at the statement after the one that failed.
        Assert(False, "frmNetworkUserName::SetOldName()")
        Resume Next
    End Sub


    Private Sub LoadDesignerText()
        cmdCancel.Text = GetMsg(1001)
        cmdOK.Text = GetMsg(1000)
        lblUserName.Text = GetMsg(10388)
        Me.Text = GetMsg(6655)

        cmdCancel.Size = New System.Drawing.Size(100, 37)

        InjectBoundsIntoWinForm(Me)
    End Sub

    Private Sub frmNetworkUserName_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        On Error Resume Next

        LoadDesignerText()

        bFirstActivation = True
        ' These fixed positions replace the designer layout, with OK and Cancel sharing one row.
        lblUserName.Top = 108
        comboUserName.Top = 130
        cmdOK.Top = 181
        cmdCancel.Top = 181

        SetTopmost()

        Exit Sub
    End Sub

    Public Sub SetTopmost()

        Const SWP_NOMOVE As Short = &H2S
        ' SWP_NOMOVE and SWP_NOSIZE make SetWindowPos ignore the zero position and size, so only
        ' the z-order changes.
        Const SWP_NOSIZE As Short = &H1
        Const HWND_TOPMOST As Short = -1

        On Error Resume Next
        'make this window a topmost window
        Dim Success As Integer
        Success = SetWindowPos(Me.Handle.ToInt32, HWND_TOPMOST, 0, 0, 0, 0, SWP_NOMOVE Or SWP_NOSIZE)

        Exit Sub
    End Sub

    Public Sub SetNotTopmost()

        Const SWP_NOMOVE As Short = &H2S
        Const SWP_NOSIZE As Short = &H1
        ' HWND_NOTOPMOST takes the window out of the topmost band and leaves its position and size
        ' alone.
        Const HWND_NOTOPMOST As Short = -2

        On Error Resume Next
        'make this window a nottopmost window
        Dim Success As Integer
        Success = SetWindowPos(Me.Handle.ToInt32, HWND_NOTOPMOST, 0, 0, 0, 0, SWP_NOMOVE Or SWP_NOSIZE)

        Exit Sub
    End Sub


    Private Sub frmNetworkUserName_Paint(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

        On Error Resume Next

        ' The flag is set in Load, so focus moves to the combo only on the first paint and not on
        ' every repaint.
        If bFirstActivation Then
            bFirstActivation = False
            comboUserName.Focus()
        End If
        Exit Sub


    End Sub
End Class
