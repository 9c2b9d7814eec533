' Dialog for choosing a network client license type. On load it localizes its captions, fills a
' combo box with three options and preselects one from registry flags. OK passes the chosen option
' to SetNetClientType, Cancel reports the cancellation, and each activation keeps the window
' topmost. Errors in the handlers are reported through Assert, and execution then resumes at the
' following statement.
Option Strict Off
Option Explicit On


Partial Friend Class frmNetLicenseType
    Inherits System.Windows.Forms.Form

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        On Error GoTo ErrorHandler

        With comboLicense
            ' The index order must match the order items are added in the load handler. Any other
            ' index, such as -1 when nothing is selected, sets no type but still closes the form.
            Select Case .SelectedIndex
                Case 0
                    Call SetNetClientType(LIC_NET_USER)
                Case 1
                    Call SetNetClientType(LIC_NET_BWPRO)
                Case 2
                    Call SetNetClientType(LIC_NET_COLORPRO)
            End Select
        End With
        Me.Close()  'Form unloaded by closing event
        Exit Sub

ErrorHandler:
        ' Resume Next continues after the failing statement, so a failure inside the Select still
        ' reaches Close.
        Call Assert(False, "frmNetLicenseType::cmdOK_Click()")
        Resume Next
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        On Error GoTo ErrorHandler
        Call LicenseSelectionCancelled()

        Me.Close() 'Form unloaded by closing event
        Exit Sub

ErrorHandler:
        Call Assert(False, "frmNetLicenseType::cmdCancel_Click()")
        Resume Next
    End Sub

    Private Sub frmNetLicenseType_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
        On Error Resume Next
        Call SetTopmost()
    End Sub

    Private Sub LoadDesignerText()
        Me.Text = GetMsg(6603)
        cmdCancel.Text = GetMsg(1001)
        cmdOK.Text = GetMsg(1000)

        'overwrite size and location
        InjectBoundsIntoWinForm(Me)
    End Sub

    Private Sub frmNetLicenseType_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Load
        On Error GoTo ErrorHandler

        LoadDesignerText()

        With comboLicense
            .Items.Add(LEARNSTATION_NAME & "16.0")
            .Items.Add(BWPRO_NAME & "16.0")
            .Items.Add(COLORPRO_NAME & "16.0")

            ' ReadStation is tested first, so when both registry flags are true the first item is
            ' chosen; with neither set, the middle item is the default.
            If RegistrySaysReadStation Then
                .SelectedIndex = 0
            ElseIf RegistrySaysColorAvailable Then
                .SelectedIndex = 2
            Else
                .SelectedIndex = 1
            End If
        End With

        Exit Sub

ErrorHandler:
        Call Assert(False, "frmNetLicenseType::Form_Load()")
        Resume Next
    End Sub

    Sub SetTopmost()
        On Error Resume Next
        ' SWP_NOMOVE and SWP_NOSIZE make the call ignore the zero position and size, so only the
        ' z-order changes.
        Call SetWindowPos(Me.Handle.ToInt32, HWND_TOPMOST, 0, 0, 0, 0, SWP_NOMOVE + SWP_NOSIZE)
    End Sub
End Class
