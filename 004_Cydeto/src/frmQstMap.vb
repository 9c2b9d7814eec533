''' <summary>
''' Lets the user step through the questions in pubQM.Questions one at a time and edit each
''' question's text while the score view jumps to the note the question belongs to. The caller sets
''' qmIdx before showing the form. LoadQuestion moves to the indexed entry and refreshes the text
''' and navigation buttons. SaveQuestion writes the text back only when it was edited. Moving with
''' Previous or Next and pressing OK save the current edit. Cancel and GoTo close without saving it,
''' though entries saved earlier while navigating stay changed.
''' </summary>
Public Class frmQstMap

    ''' <summary>
    ''' Zero-based index into pubQM.Questions; it is public so the caller can pick the first
    ''' question shown and read back the last one viewed.
    ''' </summary>
    Public qmIdx As Int16
    Private bDirty As Boolean

    Private Sub frmQstMap_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The status line shows the total number of questions, inserted into the message's
        ' wildcard.
        tbStatus.Text = Online.InsertAtWildCard(GetMsg(9554), pubQM.Questions.Length.ToString)
        LoadQuestion()
    End Sub

    Private Sub LoadDesignerText()
        Me.Text = GetMsg(9550)
        btnPrevious.Text = GetMsg(9551)
        btnNext.Text = GetMsg(9552)
        btnGoTo.Text = GetMsg(9553)
        btnOK.Text = GetMsg(1000)
        btnCancel.Text = GetMsg(1001)
        btnHelp.Text = GetMsg(1002)

        RepositionControls(Me)
    End Sub

    Private Sub LoadQuestion()
        Dim PagePos As Int16
        Dim NotePos As Int16

        ' The stored sequence value is split into page and note positions through the two ByRef
        ' locals, which then drive the score view.
        UnpackSequenceToNote(pubQM.Questions(qmIdx).Sequence, PagePos, NotePos)
        GoToScoreableNote(NotePos, PagePos)

        tbQuestion.Text = pubQM.Questions(qmIdx).Question
        ' Assigning tbQuestion.Text fires TextChanged and sets bDirty, so it must be cleared after
        ' the assignment or every loaded question would count as edited.
        bDirty = False

        If qmIdx = 0 Then
            btnPrevious.Enabled = False
        Else
            btnPrevious.Enabled = True
        End If

        ' With a single question, both Previous and Next end up disabled.
        If qmIdx = pubQM.Questions.Length - 1 Then
            btnNext.Enabled = False
        Else
            btnNext.Enabled = True
        End If
    End Sub

    Private Sub SaveQuestion()
        If bDirty = True Then
            pubQM.Questions(qmIdx).Question = tbQuestion.Text
            bDirty = False
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        SaveQuestion()
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnGoTo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGoTo.Click
        ' Retry closes without SaveQuestion, so an unsaved edit to the current question is
        ' dropped.
        Me.DialogResult = System.Windows.Forms.DialogResult.Retry
    End Sub

    Private Sub btnPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrevious.Click
        SaveQuestion()
        ' Previous is disabled at index 0, so qmIdx cannot go below zero here.
        qmIdx -= 1
        LoadQuestion()
    End Sub

    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        SaveQuestion()
        qmIdx += 1
        LoadQuestion()
    End Sub

    Private Sub tbQuestion_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbQuestion.TextChanged
        bDirty = True
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        HelpTopic("dboxes/file_menu/db_review_questions")
    End Sub
End Class
