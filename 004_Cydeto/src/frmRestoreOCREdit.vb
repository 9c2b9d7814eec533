' A modal dialog that settles a clash between an earlier user edit of one OCR word and the newly
' recognized text for that word. ShowConflict fills the old and new text boxes, stores the
' document and word numbers, moves the dialog off the image selection through PositionDialog, and
' sets the shared bRestoringOCREdits flag while ShowDialog runs. Each button handler sets
' bExitMode and hides the form, which ends ShowDialog and becomes ShowConflict's result. The
' use-old and use-other handlers write their text back through OCR.VirSetWordNTextAndOCR, and
' HandleKey maps F1 to F5 onto the buttons.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Friend Class frmRestoreOCREdit
    Inherits System.Windows.Forms.Form

    Private nWorkingDoc As Short
    Private nWorkingWord As Short

    ''' <summary>
    ''' ShowConflict returns this value: 0 after any single-word choice, 1 after a confirmed
    ''' all-old, 2 after a confirmed all-new. It is reset to 0 at the start of each call.
    ''' </summary>
    Private bExitMode As Short

    Public Function ShowConflict(DocTag As Short, OCRWordNum As Short, oldText As String, newText As String) As Short
        On Error GoTo errExit
        ' ShowDialog throws on a form that is already visible, so the form is hidden first.
        Me.Hide()
        Dim x1, y1, x2, y2 As Integer
        bExitMode = 0
        txtOld.ReadOnly = True
        txtOld.Text = oldText
        txtNew.Text = newText
        nWorkingDoc = DocTag
        nWorkingWord = OCRWordNum
        ' The four corners come back by reference; if they are all zero, PositionDialog treats
        ' that as no selection and leaves the dialog where it is.
        Selection.getImageSelectionRect(DocTag, x1, y1, x2, y2)
        PositionDialog(x1, y1, x2, y2)
        txtOther.Text = ""

        ' Used to implement "restore OCR edit" requests from user when re-recognizing
        ' a portion of a page.
        bRestoringOCREdits = True

        ' Blocks until a button handler calls Hide; Hide ends the modal loop without disposing the
        ' form, so bExitMode can still be read below.
        ShowDialog()

        bRestoringOCREdits = False

        ShowConflict = bExitMode
        Me.Close()

        Exit Function
errExit:
        ' Resume Next continues with the statement after the one that failed, so the steps after a
        ' failure still run.
        OCR.Assert(False, "frmRestoreOCREdit::ShowConflict()")
        Resume Next
    End Function


    Private Sub cmdAllOld_Click(eventSender As Object, eventArgs As EventArgs) Handles cmdAllOld.Click

        On Error GoTo errExit
        Dim nResult As Short
        Dim sCaption As String = GetMsg(8078)
        Dim sMessage As String = GetMsg(8075)
        nResult = DALNELIOBox(sCaption, sMessage, MB_YESNO, MB_ICONQUESTION, False, Handle.ToInt32)
        ' Answering No keeps the dialog open and leaves bExitMode unchanged.
        If nResult = MsgBoxResult.No Then
            Exit Sub
        End If
        bExitMode = 1
        Me.Hide()
        Exit Sub
errExit:
        OCR.Assert(False, "frmRestoreOCREdit::cmdAllOld_Click()")
        Resume Next
    End Sub

    Private Sub cmdUseNew_Click(eventSender As Object, eventArgs As EventArgs) Handles cmdUseNew.Click

        On Error GoTo errExit
        bExitMode = 0
        Me.Hide()
        Exit Sub
errExit:
        OCR.Assert(False, "frmRestoreOCREdit::cmdUseNew_Click()")
        Resume Next
    End Sub

    Private Sub cmdAllNew_Click(eventSender As Object, eventArgs As EventArgs) Handles cmdAllNew.Click

        On Error GoTo errExit
        Dim nResult As Short
        ' Localize Message Box strings.
        Dim sCaption As String = GetMsg(8077)
        Dim sMessage As String = GetMsg(8074)
        nResult = DALNELIOBox(sCaption, sMessage, MB_YESNO, MB_ICONQUESTION, False, Handle.ToInt32)
        If nResult = MsgBoxResult.No Then
            Exit Sub
        End If
        bExitMode = 2
        Me.Hide()
        Exit Sub
errExit:
        OCR.Assert(False, "frmRestoreOCREdit::cmdAllNew_Click()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Writes the earlier text back over the new recognition. Use-new writes nothing and keeps the
    ''' new text.
    ''' </summary>
    Private Sub cmdUseOld_Click(eventSender As Object, eventArgs As EventArgs) Handles cmdUseOld.Click

        On Error GoTo errExit
        bExitMode = 0
        OCR.VirSetWordNTextAndOCR(nWorkingDoc, nWorkingWord, txtOld.Text)
        Me.Hide()
        Exit Sub
errExit:
        OCR.Assert(False, "frmRestoreOCREdit::cmdUseOld_Click()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Moves the dialog left, right, up or down by the smallest shift that clears the selection
    ''' rectangle and keeps it inside the working area. Example: Left=100, Width=300, selection x
    ''' 200-350 gives a right shift of 250; Top=50, Height=200, selection y 100-180 gives a downward
    ''' shift of 130. Since 130 &lt; 250, Top becomes 180.
    ''' </summary>
    Private Sub PositionDialog(ByRef x1 As Integer, ByRef y1 As Integer, ByRef x2 As Integer, ByRef y2 As Integer)

        On Error GoTo errExit
        Dim maxOverlap As Integer
        Dim iDirection As Short

        ' If there is no image selected, don't do anything.
        If x1 = 0 And y1 = 0 And x2 = 0 And y2 = 0 Then
            Exit Sub
        End If

        ' If the current location does not cover the selection, 'jumping' the
        ' dialog will not cover it either.
        If Me.Left >= x2 Then Exit Sub
        If Me.Top >= y2 Then Exit Sub
        If Me.Left + Me.Width <= x1 Then Exit Sub
        If Me.Top + Me.Height <= y1 Then Exit Sub

        ' Look to the left, right, up, and down
        ' Find which direction creates the smallest amount of overlap
        maxOverlap = Screen.PrimaryScreen.WorkingArea.Width

        iDirection = 0
        ' Test positioning dialog to the right of selection
        If (x2 + Me.Width < Screen.PrimaryScreen.WorkingArea.Width) Then
            If System.Math.Abs(x2 - Me.Left) < System.Math.Abs(maxOverlap) Then
                iDirection = 1
                maxOverlap = x2 - Me.Left
            End If
        End If

        ' Test positioning dialog to the left of selection
        If (x1 - Me.Width > Screen.PrimaryScreen.WorkingArea.Left) Then
            ' This shift is negative because it moves the form's right edge to x1. It shares
            ' direction 1 with the right shift, since both change Left.
            If System.Math.Abs(x1 - Me.Width - Me.Left) < System.Math.Abs(maxOverlap) Then
                iDirection = 1
                maxOverlap = x1 - Me.Width - Me.Left
            End If
        End If

        ' Test positioning dialog below selection
        If (y2 + Me.Height < Screen.PrimaryScreen.WorkingArea.Height) Then
            If System.Math.Abs(y2 - Me.Top) < System.Math.Abs(maxOverlap) Then
                iDirection = 2
                maxOverlap = y2 - Me.Top
            End If
        End If

        ' Test positioning dialog above selection
        If (y1 - Me.Height > Screen.PrimaryScreen.WorkingArea.Top) Then
            If System.Math.Abs(y1 - Me.Height - Me.Top) < System.Math.Abs(maxOverlap) Then
                iDirection = 2
                maxOverlap = y1 - Me.Height - Me.Top
            End If
        End If

        ' When no candidate fits on screen, iDirection stays 0 and the dialog does not move.
        If iDirection = 1 Then
            Me.Left = Me.Left + maxOverlap
        ElseIf iDirection = 2 Then
            Me.Top = Me.Top + maxOverlap
        End If
        Exit Sub
errExit:
        OCR.Assert(False, "frmRestoreOCREdit::PositionDialog()")
        Resume Next
    End Sub

    Private Sub cmdUseOther_Click(eventSender As Object, eventArgs As EventArgs) Handles cmdUseOther.Click

        On Error GoTo errExit
        bExitMode = 0
        OCR.VirSetWordNTextAndOCR(nWorkingDoc, nWorkingWord, txtOther.Text)
        Me.Hide()
        Exit Sub
errExit:
        OCR.Assert(False, "frmRestoreOCREdit::cmdUseOther_Click()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Returns 0 when the key was consumed by a button. Any other key is returned unchanged so the
    ''' caller can handle it.
    ''' </summary>
    Public Function HandleKey(ByRef KeyCode As Short) As Short

        On Error GoTo errExit

        HandleKey = KeyCode

        Select Case KeyCode

            Case Keys.F1
                cmdUseOld.PerformClick()
                HandleKey = 0

            Case Keys.F2
                cmdUseNew.PerformClick()
                HandleKey = 0

            Case Keys.F3
                cmdUseOther.PerformClick()
                HandleKey = 0

            Case Keys.F4
                cmdAllOld.PerformClick()
                HandleKey = 0

            Case Keys.F5
                cmdAllNew.PerformClick()
                HandleKey = 0

        End Select

        Exit Function
errExit:
        OCR.Assert(False, "frmRestoreOCREdit::HandleKey()")
        Resume Next
    End Function

    ''' <summary>
    ''' Sets the localized captions at load time; the message numbers pair each control with its
    ''' text.
    ''' </summary>
    Private Sub LoadDesignerText()
        cmdUseOther.Text = GetMsg(8082)
        cmdAllNew.Text = GetMsg(8070)
        cmdAllOld.Text = GetMsg(8071)
        cmdUseNew.Text = GetMsg(8080)
        cmdUseOld.Text = GetMsg(8081)
        lblOther.Text = GetMsg(8073)
        lblNew.Text = GetMsg(8076)
        lblOld.Text = GetMsg(8072)
        Text = GetMsg(8079)
        InjectBoundsIntoWinForm(Me)
    End Sub

    Private Sub frmRestoreOCREdit_Load(sender As Object, e As EventArgs) Handles Me.Load
        LoadDesignerText()
    End Sub

End Class
