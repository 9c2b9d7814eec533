' Shows a colour swatch and asks the user to confirm it. ValidateSelection fills the swatch,
' blocks in ShowDialog, then returns the flag that the buttons set. The flag is reset to False
' before showing, so closing the window any way other than OK gives False.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Partial Friend Class frmConfirmColorPick
    Inherits System.Windows.Forms.Form

    Dim bPassedValidation As Boolean
    Public Function ValidateSelection(ByVal ColorRef As Integer) As Boolean


        On Error GoTo ErrHandler
        bPassedValidation = False

        ' ColorRef is an OLE colour integer, converted for the sample frame.
        fraSample.BackColor = System.Drawing.ColorTranslator.FromOle(ColorRef)

        Me.ShowDialog()

        ValidateSelection = bPassedValidation

        Exit Function

ErrHandler:
        Assert(False, "frmConfirmColorPick::ValidateSelection()")
        ' Resume Next continues after the failing statement, so the function still returns
        ' whatever the flag holds.
        Resume Next

    End Function
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click

        On Error GoTo ErrHandler
        ' Set before Close so that ValidateSelection reads True once ShowDialog returns.
        bPassedValidation = True

        Me.Close()

        Exit Sub

ErrHandler:
        Assert(False, "frmConfirmColorPick::cmdOK_Click()")
        Resume Next

    End Sub
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click

        On Error GoTo ErrHandler
        bPassedValidation = False

        Me.Close()

        Exit Sub

ErrHandler:
        Assert(False, "frmConfirmColorPick::cmdCancel_Click()")
        Resume Next

    End Sub

    Private Sub frmConfirmColorPick_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadDesignerText()
    End Sub
    Private Sub LoadDesignerText()
        Me.Text = GetMsg(MsgIDs.MSG_CONFIRM_COLOR_PICK_TITLE)
        cmdCancel.Text = GetMsg(MsgIDs.MSG_CONFIRM_COLOR_PICK_CANCEL)
        cmdOK.Text = GetMsg(MsgIDs.MSG_CONFIRM_COLOR_PICK_OK)
        Label1.Text = GetMsg(MsgIDs.MSG_CONFIRM_COLOR_PICK_MESSAGE)
        InjectBoundsIntoWinForm(Me)
    End Sub
End Class
