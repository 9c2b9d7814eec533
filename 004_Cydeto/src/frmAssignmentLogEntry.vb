''' <summary>
''' A dialog that adds comments to assignment logs and, for a single assignment, shows that
''' assignment's log history as a conversation. Before showing it, a caller uses one SetInputs
''' overload and sets isBroadcasting as needed; these fields decide both the Load layout and what
''' Send does. Send either saves one new log entry per assignment ID, or only returns the typed text
''' through outputComments for the caller to save. Cancel returns inputComments unchanged. The
''' buttons and the new-text box speak their captions or contents when focused or hovered.
''' </summary>
Public Class frmAssignmentLogEntry

    Public inputAID As Guid
    ''' <summary>
    ''' Read only when isBroadcasting is True, in place of inputAID.
    ''' </summary>
    Public inputAIDs As List(Of Guid)
    Public inputSName As String
    ''' <summary>
    ''' Compared as a string against each log's AuthorID to decide whether an entry was written by
    ''' the student.
    ''' </summary>
    Public inputSID As Guid
    Public inputComments As String = "" 'Not used in sending Assignment Log
    ''' <summary>
    ''' True makes Send save entries itself; False only hands the text back through outputComments.
    ''' </summary>
    Public sendRequestNow As Boolean = True
    Public isBroadcasting As Boolean = False

    ''' <summary>
    ''' The dialog's result, which the caller reads after the form closes; Load resets it to an
    ''' empty string.
    ''' </summary>
    Public outputComments As String = ""

    Private Sub cmdSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSend.Click

        Dim newAID As Guid
        Dim newEntry As KWSClasses.KWSAssignmentLog
        Dim newAManageID As Guid
        Dim newManageEntry As KWSClasses.KWSAssignmentLog

        SpeakButton(GetMsg(9661)) 'Send

        If sendRequestNow Then 'Sending handled by this form

            ' Empty text saves nothing, but the dialog still closes with OK and outputComments
            ' keeps the empty value set on Load.
            If tbNewText.Text = "" Then
                'do nothing
            Else 'Text is not Nothing
                If isBroadcasting Then 'Send: this is from entry request comments
                    ' Each assignment gets its own entry with a fresh Guid, the same text, and the
                    ' current web-license user as author; an empty list saves nothing.
                    For n = 0 To inputAIDs.Count - 1
                        newAID = Guid.NewGuid
                        newEntry = New KWSClasses.KWSAssignmentLog(newAID.ToString, inputAIDs.Item(n).ToString, GetWebLicUserID.ToString, tbNewText.Text)
                        KWSSaveAssignmentLog(newEntry)
                    Next
                Else 'Not broadcasting : this is from the 9653
                    newAManageID = Guid.NewGuid
                    newManageEntry = New KWSClasses.KWSAssignmentLog(newAManageID.ToString, inputAID.ToString, GetWebLicUserID.ToString, tbNewText.Text)
                    KWSSaveAssignmentLog(newManageEntry)
                End If

                outputComments = tbNewText.Text

            End If
        Else 'Sending is not handled by this form
            ' In deferred mode the text is returned even when empty, so the caller's pending
            ' comments become whatever the box holds.
            outputComments = tbNewText.Text
        End If

        ' Setting DialogResult closes a form shown modally and reports the outcome to the caller.
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        SpeakButton(GetMsg(1011)) 'Cancel
        ' Restores the caller's original pending comments, so cancelling discards any edits.
        outputComments = inputComments
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub frmAssignmentLogEntry_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        TTSshutup()
    End Sub

    Private Sub frmAssignmentLogEntry_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        outputComments = ""
        tbConversation.Text = ""
        ' The log box height, which is also how far the form shrinks and the lower controls move
        ' up when the log is hidden.
        Dim heightOfLine As Integer = 292
        Dim widthOfLine As Integer = 340

        lbNewMessage.Visible = True



        If isBroadcasting Then 'Send: this if from entry request comments

            'Change labels 
            lbLog.Visible = False
            tbConversation.Height = 0
            tbConversation.Visible = False

            ' For example, a form 500 pixels high becomes 208, and each control below the log
            ' moves up by the same 292 so the layout stays tight.
            Me.Height = Me.Height - heightOfLine
            lbNewMessage.Top = lbNewMessage.Top - heightOfLine
            tbNewText.Top = tbNewText.Top - heightOfLine
            cmdSend.Top = cmdSend.Top - heightOfLine
            cmdCancel.Top = cmdCancel.Top - heightOfLine

            tbNewText.Text = ""

            Me.Text = GetMsg(9665) '"Add New Comments to Selected Entry Requests" 

        Else 'Not broadcasting: this is from the 9653

            Me.Text = GetMsg(9663) 'Log
            lbLog.Visible = True
            tbConversation.Width = widthOfLine
            tbConversation.Height = heightOfLine
            tbConversation.Visible = True

            Dim creatAuthorName As String
            Dim creatAuthor As KWSClasses.KWSUser
            Dim atAssignment As KWSClasses.KWSAssignment

            ' A non-student user's own name labels teacher entries; for a student, the assignment
            ' creator's name is used instead.
            If KWSIsStudent = False Then
                creatAuthor = KWSFindUser(GetWebLicUserID.ToString)
            Else
                atAssignment = KWSFindAssignmentByAssignmentID(inputAID.ToString)
                creatAuthor = KWSFindUser(atAssignment.AssignmentHistory.CreatedAuthorID)
            End If
            creatAuthorName = creatAuthor.FirstName & " " & creatAuthor.LastName

            Dim mySamplesLogs() As KWSClasses.KWSAssignmentLog

            ' A Guid compared with Nothing is compared with Guid.Empty, so an unset ID skips the
            ' lookup and shows no history.
            If inputAID <> Nothing Then
                mySamplesLogs = KWSFindAssignmentLogByAssignmentID(inputAID)
            Else
                mySamplesLogs = Nothing
            End If

            Dim sortByDateList As New List(Of Date)

            tbConversation.Enabled = True

            ' In deferred mode the box is pre-filled with text typed in an earlier session, so the
            ' user can continue editing it.
            If sendRequestNow Then 'Sending handled by this form
                tbNewText.Text = ""
            Else 'Sending is handled by underlying form
                tbNewText.Text = inputComments
            End If

            If mySamplesLogs IsNot Nothing Then
                For k = 0 To mySamplesLogs.Length - 1
                    sortByDateList.Add(mySamplesLogs(k).CreatedTime)
                Next

                sortByDateList.Sort()

                Dim j As Integer
                Dim shownLogs As New List(Of Integer)

                ' Each sorted time is matched back to the first log carrying it that is not yet
                ' shown, and after the inner loop j holds that log's index.
                For k = 0 To sortByDateList.Count - 1
                    For j = 0 To sortByDateList.Count - 1
                        If sortByDateList(k) = mySamplesLogs(j).CreatedTime AndAlso Not shownLogs.Contains(j) Then Exit For
                    Next
                    ' For example, log times 10:05, 10:00, 10:05 sort to 10:00, 10:05, 10:05;
                    ' these match indexes 1 and then 0, and the third match skips index 0 because
                    ' it is already shown and takes index 2.
                    shownLogs.Add(j)

                    ' Student entries appear in regular type under inputSName; every other author
                    ' appears in bold under creatAuthorName.
                    If mySamplesLogs(j).AuthorID = inputSID.ToString Then
                        'if from student

                        Dim textEntry As String = inputSName & ": " & mySamplesLogs(j).Comments & System.Environment.NewLine

                        ' The start position is recorded before appending, so that the selection
                        ' covers only the new line and the font is applied to it without restyling
                        ' earlier lines.
                        Dim start As Integer = tbConversation.TextLength()
                        tbConversation.AppendText(textEntry)
                        tbConversation.Select(start, textEntry.Length)

                        Dim mFont As New Drawing.Font(tbConversation.Font, Drawing.FontStyle.Regular)
                        tbConversation.SelectionFont = mFont
                    Else
                        'if from teacher

                        Dim textEntry As String = creatAuthorName & ": " & mySamplesLogs(j).Comments & System.Environment.NewLine

                        Dim start As Integer = tbConversation.TextLength()
                        tbConversation.AppendText(textEntry)
                        tbConversation.Select(start, textEntry.Length)

                        Dim mFont As New Drawing.Font(tbConversation.Font, Drawing.FontStyle.Bold)
                        tbConversation.SelectionFont = mFont

                    End If


                Next

            End If

        End If

        ' Puts the cursor in the entry box, which also triggers its Enter handler and reads any
        ' pre-filled text aloud.
        tbNewText.Focus()

    End Sub

    ''' <summary>
    ''' Applies localized captions and then lets RepositionControls adjust the layout to the new
    ''' text.
    ''' </summary>
    Private Sub LoadDesignerText()
        Me.Text = GetMsg(9660) 'Log
        Me.cmdSend.Text = GetMsg(9311) 'send
        Me.cmdCancel.Text = GetMsg(1001) 'Cancel
        Me.lbNewMessage.Text = GetMsg(9662) & ":" 'New message
        Me.lbLog.Text = GetMsg(9663) & ":" 'Log

        RepositionControls(Me)
    End Sub

    Private Sub cmdRead_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRead.Enter
        SpeakButton(GetMsg(9664)) 'Speak Student Log to Me 
    End Sub

    Private Sub cmdSend_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSend.Enter
        SpeakButton(GetMsg(9661)) 'Send 
    End Sub

    Private Sub cmdCancel_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Enter
        SpeakButton(GetMsg(1011)) 'Cancel 
    End Sub

    Private Sub tbConversation_Enter(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Speaks the whole conversation and then writes the same text back into the box.
        Dim theTbConversation As RichTextBox = tbConversation
        Dim thetext As String = theTbConversation.Text
        SpeakButton(thetext)
        theTbConversation.Text = thetext
    End Sub

    Private Sub tbNewText_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbNewText.Enter
        Dim theTbComment As TextBox = tbNewText
        Dim thetext As String = theTbComment.Text
        SpeakButton(thetext)
        theTbComment.Text = thetext
    End Sub

    ''' <summary>
    ''' The deferred-mode overload: tempComments pre-fill the box and are returned on Cancel.
    ''' isBroadcasting is left untouched.
    ''' </summary>
    Public Sub SetInputs(ByVal assignmentID As Guid, ByVal studentName As String, ByVal studentID As Guid, ByVal tempComments As String, ByVal sendNow As Boolean)
        inputAID = assignmentID
        inputSName = studentName
        inputSID = studentID
        inputComments = tempComments
        sendRequestNow = sendNow
    End Sub

    ''' <summary>
    ''' isBroadcasting is not set here, so a caller that wants the multi-assignment layout and save
    ''' loop sets that public field to True itself.
    ''' </summary>
    Public Sub SetInputs(ByVal assignmentIDs As List(Of Guid), ByVal sendNow As Boolean) 'Used for 9665 Add New Comments to Selected Entry Requests 
        inputAIDs = assignmentIDs
        sendRequestNow = sendNow
    End Sub

    ''' <summary>
    ''' Resets the form to immediate single-assignment mode and clears any pending comments.
    ''' </summary>
    Public Sub SetInputs(ByVal assignmentID As Guid, ByVal studentName As String, ByVal studentID As Guid)
        inputAID = assignmentID
        inputSName = studentName
        inputSID = studentID
        inputComments = ""
        sendRequestNow = True
        isBroadcasting = False
    End Sub

    Private Sub cmdCancel_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.MouseHover
        SpeakButton(GetMsg(1011)) 'Cancel
    End Sub

    Private Sub cmdSend_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSend.MouseHover
        SpeakButton(GetMsg(9661)) 'Send 
    End Sub

    Private Sub cmdRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRead.Click
        ' Reads the whole conversation log aloud, with no per-entry formatting.
        SpeakInUILanguage(tbConversation.Text)
    End Sub

    Private Sub cmdRead_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRead.MouseHover
        SpeakButton(GetMsg(9664)) 'Speak Student Log to Me 
    End Sub

    ''' <summary>
    ''' Runs on every repaint: the button is hidden for non-students, and students see its localized
    ''' caption.
    ''' </summary>
    Private Sub cmdRead_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles cmdRead.Paint
        If KWSIsStudent = False Then
            cmdRead.Visible = False
        Else
            cmdRead.Text = GetMsg(9664) 'Speak Student Log to Me 
        End If
    End Sub

End Class
