' Shows a modal dialog that collects a name, a code and a date, and returns them as one string.
' CollectRegInfo resets the shared flags and shows the form over gMDIParent. The OK handler
' validates the fields and stores the joined text, and CollectRegInfo returns it only after OK was
' pressed. The first Activated event fills the date field once.
Option Compare Text

Friend Class frmeContentRegistration
    Private bFirstActivation, bSaveInfo As Boolean, strReturnValue As String

    Public Function CollectRegInfo(ByVal strFileName As String) As String
        On Error GoTo ErrorHandler

        CollectRegInfo = ""
        bSaveInfo = False
        strReturnValue = ""

        ' Must be set before ShowDialog. The form is activated again when a message box closes,
        ' and without this flag the date typed by the user would be overwritten.
        bFirstActivation = True
        Me.ShowDialog(gMDIParent)

        ' Cancel, or closing the window any other way, leaves bSaveInfo False, so the caller gets
        ' an empty string.
        If bSaveInfo Then CollectRegInfo = strReturnValue

        Exit Function
ErrorHandler:
        Assert(False, "frmeContentRegistration::CollectRegInfo()")
        Resume Next
    End Function

    Private Sub cmdOK_Click1(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
        On Error GoTo ErrorHandler

        With txtName
            ' Trim makes whitespace-only input count as empty. The text is selected and focused,
            ' and the dialog stays open for correction.
            If Trim(.Text) = "" Then
                MsgBox(GetMsg(4406))
                .SelectionStart = 0
                .SelectionLength = .Text.Length
                .Focus()
                Exit Sub
            End If
        End With

        With txtCode
            If Trim(.Text) = "" Then
                MsgBox(GetMsg(4407))
                .SelectionStart = 0
                .SelectionLength = .Text.Length
                .Focus()
                Exit Sub
            End If
        End With

        bSaveInfo = True
        ' Name "A", code "B" and the date give "A" & vbCr & "B" & vbCr & date. The date text is
        ' not validated.
        strReturnValue = txtName.Text & vbCr & txtCode.Text & vbCr & txtDate.Text
        Me.Close()

        Exit Sub
ErrorHandler:
        Assert(False, "frmeContentRegistration::cmdOK_Click()")
        Resume Next
    End Sub

    Private Sub cmdCancel_Click1(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
        On Error GoTo ErrorHandler

        bSaveInfo = False
        Me.Close()

        Exit Sub
ErrorHandler:
        Assert(False, "frmeContentRegistration::cmdCancel_Click()")
        Resume Next
    End Sub

    Private Sub frmeContentRegistration_Activated(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Activated
        On Error GoTo ErrorHandler

        If bFirstActivation Then
            ' Now() is implicitly converted to text.
            txtDate.Text = Now()
            bFirstActivation = False
        End If

        Exit Sub
ErrorHandler:
        Assert(False, "frmeContentRegistration::Form_Activate()")
        Resume Next
    End Sub

    Private Sub frmeContentRegistration_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        LoadDesignerText()
    End Sub

    Private Sub LoadDesignerText()
        lblDirections.Text = GetMsg(4405) + vbCrLf + GetMsg(4409)
        lblName.Text = GetMsg(4400)
        lblCode.Text = GetMsg(4401)
        lblDate.Text = GetMsg(4403)
        cmdOK.Text = GetMsg(1000)
        cmdCancel.Text = GetMsg(1001)
        Me.Text = GetMsg(4408)

        InjectBoundsIntoWinForm(Me)
    End Sub
End Class
