' Dialog that adds one entry to the correction list kept in frmInvisibleControls.srCorrect. Load
' sets the localized captions and clears the case box. OK checks that the replace text is not
' empty and not already in the list. If the spell checker accepts it as a word, the user must
' confirm. It then adds the entry between InitSrCorrect and ExitSrCorrect, shows a message for the
' result code and closes.
Option Strict Off
Option Explicit On
Friend Class frmCorrectionAdd
	Inherits System.Windows.Forms.Form
	
	Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
        Call HelpTopic("dboxes/tools_menu/db_add_correction")

    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        On Error GoTo cmdOK_Click_error
        Dim ret As Integer
        Dim newReplace As String
        Dim newWith As String
        Dim newCaseSensitive As Boolean
        Dim result As Short

        newReplace = txtReplace.Text
        newWith = txtWith.Text
        newCaseSensitive = CBool(chkCase.CheckState)

        ' An empty text box has length 0, so blank input stops here with the focus back on the
        ' field.
        If Len(newReplace) <= 0 Then
            DALNELIOBox(GetMsg(3052), "", MB_OK, MB_ICONINFORMATION, False, Me.Handle.ToInt32) 'No title
            txtReplace.Focus()
            Exit Sub
        End If
        If frmInvisibleControls.srCorrect.MultiFind(newReplace) IsNot Nothing Then
            ' TopMost is turned off while each message box is up and set back afterwards, so the
            ' box is not kept beneath this form.
            TopMost = False
            DALNELIOBox(GetMsg(3051), "", MB_OK, MB_ICONINFORMATION, False, Me.Handle.ToInt32) 'No title
            TopMost = True
            txtReplace.Focus()
            Exit Sub
        End If

        ' result starts at -1 before SpellCheckInit and is later reused for the Yes/No answer.
        result = -1
        Call SpellCheckInit(result) 'ensure spell check is ready

        ' A replace string the spell checker already accepts needs a Yes; any other answer keeps
        ' the dialog open.
        If IsWordCorrect((newReplace)) Then
            TopMost = False
            result = DALNELIOBox(GetMsg(3049), GetMsg(3046), MB_YESNO, MB_ICONINFORMATION, False, Me.Handle.ToInt32)
            TopMost = True
            If result <> MsgBoxResult.Yes Then
                txtReplace.Focus()
                Exit Sub
            End If
        End If

        ' Only the replacement text goes through FixOCRSpaces; the replace text is stored as
        ' typed.
        newWith = FixOCRSpaces(newWith)

        ' Recomputed from CheckState: true only for Checked. An indeterminate box counts as false
        ' here, although CBool above gave true for it.
        newCaseSensitive = (chkCase.CheckState = System.Windows.Forms.CheckState.Checked)

        InitSrCorrect()
        ret = frmInvisibleControls.srCorrect.Add((newReplace), (newWith), newCaseSensitive)
        ExitSrCorrect() ' saves the list where InitSrCorrect reads it, as frmReplace does when it closes

        ' Return 0 and the codes -1, -2 and -3 each show their own message; any other value closes
        ' the dialog without one.
        If ret = 0 Then
            TopMost = False
            DALNELIOBox(GetMsg(3043), "", MB_OK, MB_ICONINFORMATION, False, Me.Handle.ToInt32) 'No title
            TopMost = True
        ElseIf ret = -1 Then
            TopMost = False
            DALNELIOBox(GetMsg(3048), "", MB_OK, MB_ICONINFORMATION, False, Me.Handle.ToInt32)
            TopMost = True
        ElseIf ret = -2 Then
            TopMost = False
            DALNELIOBox(GetMsg(3047), "", MB_OK, MB_ICONINFORMATION, False, Me.Handle.ToInt32)
            TopMost = True
        ElseIf ret = -3 Then
            TopMost = False
            DALNELIOBox(GetMsg(3050), "", MB_OK, MB_ICONINFORMATION, False, Me.Handle.ToInt32)
            TopMost = True
        End If

        Close()
        Exit Sub
' Any runtime error raises an assert, and Resume Next continues at the following statement, so
' Close can still be reached.
cmdOK_Click_error:
        Assert(False, "frmCorrectionAdd::cmdOK_Click()")
        Resume Next
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        On Error GoTo cmdCancel_Click_error
        Me.Close()
        Exit Sub
cmdCancel_Click_error:
        Assert(False, "frmCorrectionAdd::cmdCancel_Click()")
        Resume Next
    End Sub

    Private Sub LoadDesignerText()
        Me.Text = GetMsg(3044)
        cmdHelp.Text = GetMsg(1002)
        chkCase.Text = GetMsg(1019)
        cmdCancel.Text = GetMsg(1001)
        cmdOK.Text = GetMsg(1000)
        lblWith.Text = GetMsg(3042)
        lblReplace.Text = GetMsg(3041)

        InjectBoundsIntoWinForm(Me)
    End Sub

    Private Sub frmCorrectionAdd_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error GoTo frmCorrectionAdd_Load_error
        LoadDesignerText()
        ' Each opening starts with case-insensitive matching unless the user checks the box.
        chkCase.CheckState = System.Windows.Forms.CheckState.Unchecked
        Exit Sub
frmCorrectionAdd_Load_error:
        Assert(False, "frmCorrectionAdd::Form_Load()")
        Resume Next
    End Sub

End Class
