''' <summary>
''' Dialog that asks for a user name and reports the outcome through the globals gUserCancel and
''' gNewUserName. Load sets gUserCancel to True, so any close other than a completed OK leaves the
''' dialog counted as cancelled. On OK, the name is validated and trimmed. If its user paths are
''' missing, the user is asked whether to create a folder for it. On success the cancel flag is
''' cleared and the name is stored. The form stays topmost while waiting for input, drops topmost
''' while OK work runs, and regains it whenever the user is returned to the form.
''' </summary>
Friend Class frmUserName
    Inherits System.Windows.Forms.Form

    Dim bFirstActivation As Boolean

    Private Sub frmUserName_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        On Error Resume Next

        ' Only the first activation moves focus to the name box, so the Me.Activate call after
        ' folder creation does not reset focus.
        If bFirstActivation Then
            bFirstActivation = False
            txtUserName.Focus()
        End If

    End Sub

    Private Sub cmdUserNameCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdUserNameCancel.Click
        Me.Close()
    End Sub

    Private Sub cmdUserNameOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdUserNameOK.Click
        ' Input stays disabled while OK runs; each early exit below either re-enables it or closes
        ' the form.
        cmdUserNameOK.Enabled = False
        cmdUserNameCancel.Enabled = False
        txtUserName.Enabled = False

        On Error GoTo ErrorHandler

        SetNotTopmost()

        Dim sNewUserName As String

        With txtUserName
            If Not UserNameIsValid(txtUserName) Then
                cmdUserNameOK.Enabled = True
                cmdUserNameCancel.Enabled = True
                txtUserName.Enabled = True
                Call SetTopmost()
                Exit Sub
            End If
            sNewUserName = UCase(Trim(.Text))
            ' For a name with no user paths, declining returns the user to the box with the text
            ' selected, and accepting tries to create the folder.
            If Not userPathsExist(sNewUserName) Then
                If AskIfAddNewUser(sNewUserName) Then
                    Dim formGraphics As System.Drawing.Graphics = Me.CreateGraphics()
                    ' The form's device context is handed over as an Int32 handle and is released
                    ' on both outcomes before the Graphics object is disposed.
                    If Not AddNewUserFolder(sNewUserName, True, formGraphics.GetHdc().ToInt32) Then
                        formGraphics.ReleaseHdc()
                        cmdUserNameCancel.Enabled = True
                        ' Cancel is enabled first because PerformClick raises no Click on a
                        ' disabled button; closing this way leaves gUserCancel True.
                        cmdUserNameCancel.PerformClick()
                        formGraphics.Dispose()
                        Exit Sub
                    End If
                    formGraphics.ReleaseHdc()
                    formGraphics.Dispose()
                Else
                    .Enabled = True
                    cmdUserNameOK.Enabled = True
                    cmdUserNameCancel.Enabled = True
                    Call SetTopmost()
                    .Focus()
                    .SelectionStart = 0
                    .SelectionLength = Len(sNewUserName)
                    Exit Sub
                End If
                Me.Activate()
            End If
            ' Only this path clears the cancel flag. The name is trimmed and uppercased above, so
            ' the user folder and the stored name agree ("  ann " is stored as "ANN").
            gUserCancel = False
            gNewUserName = UCase(sNewUserName)
            Me.Close()
        End With

        Exit Sub

' Any runtime error is asserted, then execution resumes at the statement after the one that
' failed.
ErrorHandler: 
        Assert(False, "cmdUserNameOK")
        Resume Next
    End Sub

    Private Sub LoadDesignerText()
        Me.Text = GetMsg(1485)
        Me.cmdUserNameCancel.Text = GetMsg(1001)
        Me.cmdUserNameOK.Text = GetMsg(1000)
        Me.lblUserName.Text = GetMsg(10388)

        Me.cmdUserNameCancel.Size = New System.Drawing.Size(100, 37)
        InjectBoundsIntoWinForm(Me)
    End Sub

    Private Sub frmUserName_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error Resume Next

        LoadDesignerText()

        bFirstActivation = True
        ' Cancelled is assumed until the OK path clears it.
        gUserCancel = True
        Me.txtUserName.Items.Clear()
        GetUserNameList(Me.txtUserName)

        ' With a current user, the title becomes message 8510 followed by that name and a closing
        ' parenthesis.
        If Len(gUserName) > 0 Then
            Me.Text = GetMsg(8510) & gUserName & ")"
        Else
            If IsNetProduct() Then
                Me.Text = GetMsg(1485)
            End If
        End If

        cmdUserNameOK.Enabled = True
        cmdUserNameCancel.Enabled = True
        txtUserName.Enabled = True

        SetTopmost()
    End Sub

    Sub SetTopmost()
        Me.TopMost = True
    End Sub

    Sub SetNotTopmost()
        Me.TopMost = False
    End Sub

End Class
