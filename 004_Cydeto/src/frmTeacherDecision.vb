''' <summary>
''' Dialog where a teacher accepts or rejects the review assignment of the active document, showing
''' its response title and the student's name and collecting free-text comments. The caller reads
''' the outcome from DialogResult (Yes for accept, No for reject, Cancel) and, for Yes or No, reads
''' the typed text from the public comments field. Every button speaks the same message on click, on
''' keyboard focus and on mouse hover, while each text box speaks its own current text when entered.
''' </summary>
Public Class frmTeacherDecision
    ''' <summary>
    ''' Holds Nothing after a cancel; filled from tbComments only by the accept and reject handlers.
    ''' </summary>
    Public comments As String

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        SpeakButton(GetMsg(1011))
        ' Setting DialogResult closes the modal form and returns Cancel to the caller, leaving
        ' comments untouched.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
    Private Sub frmTeacherDecision_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadDesignerText()
        Dim nTag As Short = ActiveDocumentTag()
        Dim student As KWSClasses.KWSUser
        ' The document is chosen by ActiveDocumentTag, and the student is found through the
        ' assignment's StudentID; the name shows as first and last name joined by one space.
        With Document(nTag)
            tbTitle.Text = .responseTitle
            student = KWSFindUser(.reviewAssignment.StudentID)
            tbStudentName.Text = student.FirstName & " " & student.LastName
            ' Comments start empty on each load, so text from an earlier decision never carries
            ' over.
            tbComments.Text = ""
        End With
    End Sub
    Private Sub LoadDesignerText()
        lbTitle.Text = GetMsg(9787) & ":"
        lbStudentName.Text = GetMsg(10038) & ":"
        lbComments.Text = GetMsg(10039) & ":"
        cmdAccept.Text = GetMsg(9804)
        cmdCancel.Text = GetMsg(1001)
        cmdReject.Text = GetMsg(10040)
        ' Runs after every caption is assigned, so it works with the final localized text.
        RepositionControls(Me)
    End Sub

    Private Sub tbTitle_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbTitle.Enter
        With tbTitle
            SpeakButton(.Text)
        End With
    End Sub

    Private Sub tbStudentName_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbStudentName.Enter
        With tbStudentName
            SpeakButton(.Text)
        End With
    End Sub

    Private Sub tbComments_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbComments.Enter
        With tbComments
            SpeakButton(.Text)
        End With
    End Sub

    Private Sub cmdAccept_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAccept.Click
        SpeakButton(GetMsg(9810))
        ' The text is copied before DialogResult is set, because setting it closes the form.
        comments = tbComments.Text
        Me.DialogResult = Windows.Forms.DialogResult.Yes
    End Sub

    Private Sub cmdAccept_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAccept.Enter
        SpeakButton(GetMsg(9810))
    End Sub

    Private Sub cmdReject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReject.Click
        SpeakButton(GetMsg(10041))
        ' Reject copies the comments the same way, so the caller gets them for either decision.
        comments = tbComments.Text
        Me.DialogResult = Windows.Forms.DialogResult.No
    End Sub

    Private Sub cmdReject_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdReject.Enter
        SpeakButton(GetMsg(10041))
    End Sub

    Private Sub cmdCancel_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Enter
        SpeakButton(GetMsg(1011))
    End Sub

    ''' <summary>
    ''' Hover repeats the focus announcement, so mouse and keyboard users hear the same message.
    ''' </summary>
    Private Sub cmdAccept_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAccept.MouseHover
        SpeakButton(GetMsg(9810))
    End Sub

    Private Sub cmdReject_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdReject.MouseHover
        SpeakButton(GetMsg(10041))
    End Sub

    Private Sub cmdCancel_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.MouseHover
        SpeakButton(GetMsg(1011))
    End Sub
End Class
