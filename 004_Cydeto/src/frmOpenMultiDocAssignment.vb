''' <summary>
''' Shows an assignment task's description and a list of its documents so the user can pick one to
''' open, or, when the task has no documents and expects no response, lets them mark it complete.
''' Load fills the list from the task's document IDs and, for typed-response tasks, appends a
''' response-document entry at the end. The response document's ID is kept in ResponseDocID, and its
''' list position is recorded in ResponseDocIndex only as items are drawn. Go copies the chosen
''' index, item, task and response index into shared globals and closes with OK; Back closes with
''' Cancel. Text-to-speech reads labels and the description on focus, hover and click.
''' </summary>
Public Class frmOpenMultiDocAssignment

    Dim curSize As Size
    Dim TaskQM As String
    Dim ResponseDocID As String
    ''' <summary>
    ''' Starts at -1 so that no list index matches it until lbDocuments_DrawItem finds the item
    ''' whose DocumentID equals ResponseDocID. cmdGo_Click and lbDocuments_SelectedIndexChanged
    ''' compare against it, so they rely on the list having been drawn first.
    ''' </summary>
    Dim ResponseDocIndex As Integer = -1
    Dim AssignmentTask As KWSClasses.KWSTask

    ''' <summary>
    ''' Returns a new KWSDocInfo with nothing set here. Load uses it as the list entry for a
    ''' response document that does not exist yet and takes its DocumentID as ResponseDocID.
    ''' </summary>
    Private Function GetNewResponseDocumentLBI() As KWSClasses.KWSDocInfo
        GetNewResponseDocumentLBI = New KWSClasses.KWSDocInfo
        With GetNewResponseDocumentLBI
        End With
    End Function

    Private Sub frmOpenMultiDocAssignment_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate
        ' Stops any speech in progress when the form loses activation.
        TTSshutup()
    End Sub

    Private Sub frmOpenMultiDocAssignment_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '============================================================================================
        '   Display the assignment
        '============================================================================================
        '--------------------------------------------------------------------------------------------
        '   Set some prelim stuff
        lbDocuments.DrawMode = DrawMode.OwnerDrawFixed
        lbDocuments.Items.Clear()
        ' The task comes from the shared gKWSAssignment; everything below and cmdGo_Click read
        ' AssignmentTask.
        AssignmentTask = KWSFindTask(gKWSAssignment.TaskID)

        tbDescription.Text = AssignmentTask.Description
        tbDescription.HideSelection = True
        ' With HideSelection set and a zero-length selection at 0, the description shows no
        ' highlighted text.
        tbDescription.Select(0, 0)

        Me.Text = AssignmentTask.Title & GetMsg(9640)       'Please choose your assignment document. 

        '--------------------------------------------------------------------------------------------
        '   Now get the list of documents and add it to the listbox
        Dim KWSDIDocs() As KWSClasses.KWSDocInfo = Nothing
        Dim iDoc As Integer = 0
        Dim sDocs() As String = Nothing
        ' With no documents and no expected response there is nothing to choose, so Go becomes a
        ' create button and the list stays empty.
        If AssignmentTask.DocumentIDs Is Nothing AndAlso _
           AssignmentTask.ExpectedResponseType = KWSClasses.KWSTaskTypeExpectedResponseType.None Then
            '----------------------------------------------------------------------------------------
            '   Only response doc is text/file
            cmdGo.Text = GetMsg(5855)           '&Create Document
            cmdGo.Enabled = True
        Else
            If AssignmentTask.DocumentIDs IsNot Nothing Then
                '------------------------------------------------------------------------------------
                '   Got a document (multiple-choice, match, sequence tasks) or all currently
                '   uncompleted translations of a Welnemex 1000 XFR file
                iDoc = AssignmentTask.DocumentIDs.Length
                sDocs = AssignmentTask.DocumentIDs
                KWSDIDocs = KWSFindDocumentsInCorrectOrder(sDocs)
            End If

            If AssignmentTask.ExpectedResponseType = KWSClasses.KWSTaskTypeExpectedResponseType.TypedResponse Then
                '------------------------------------------------------------------------------------
                '   Response may be typed in doc, add it to the doc list
                iDoc += 1
            End If

            If iDoc > 0 Then
                ' Array.Resize keeps existing entries and creates the array when it is Nothing, so
                ' the extra last slot stays empty until it is filled below.
                Array.Resize(KWSDIDocs, iDoc)
            End If

            If AssignmentTask.ExpectedResponseType = KWSClasses.KWSTaskTypeExpectedResponseType.TypedResponse Then
                Dim iLastDoc As Integer = iDoc - 1

                ' A value other than the empty GUID string means a response document already
                ' exists, so it is looked up by ID instead of using a placeholder.
                If gKWSAssignment.ResponseDocumentID <> Guid.Empty.ToString Then
                    '--------------------------------------------------------------------------------
                    '   Already have a response doc
                    ResponseDocID = gKWSAssignment.ResponseDocumentID
                    KWSDIDocs(iLastDoc) = KWSFindDocumentByID(ResponseDocID)
                Else
                    '--------------------------------------------------------------------------------
                    '   Make up a doc info with an empty doc ID for response doc
                    KWSDIDocs(iLastDoc) = GetNewResponseDocumentLBI()
                    ResponseDocID = KWSDIDocs(iLastDoc).DocumentID
                End If
            End If

            ' The shared array includes the response slot, so it matches the list order exactly.
            gKWSADocs = KWSDIDocs

            '-------------------------------------------------------------------------------------
            '   Check for a QuestionMap for the task
            If KWSClasses.KWSUtilities.IsValidId(AssignmentTask.QuestionMapID) Then
                TaskQM = AssignmentTask.QuestionMapID
                Dim QMaps() As KWSClasses.KWSQuestionMap = KWSFindQuestionMapsByDocuments(sDocs.ToList)
                If QMaps IsNot Nothing Then
                    For Each qm As KWSClasses.KWSQuestionMap In QMaps
                        '------------------------------------------------------------------------
                        '   Get the first QuestionMap from the array of QMs related to the task
                        If qm.QuestionMapID = TaskQM Then
                            ResponseDocID = qm.DocumentID
                            Exit For
                        End If
                    Next
                End If
            End If

            '--------------------------------------------------------------------------------------------
            '   Update the document list
            If iDoc > 0 Then
                ' Items go in array order, so a response entry, when present, is always last.
                For idx As Integer = 0 To iDoc - 1
                    lbDocuments.Items.Add(KWSDIDocs(idx))
                Next
                ' Go stays disabled until lbDocuments_SelectedIndexChanged sees a selection.
                cmdGo.Enabled = False
            End If
        End If

        '--------------------------------------------------------------------------------------------
        '   Set the form size
        Dim FormSize As New Size(341, 504)
        ' A size that differs from the current one raises ClientSizeChanged, which lays the
        ' controls out.
        Me.Size = FormSize

        ' Read is enabled only when there is description text to speak.
        If tbDescription.Text = "" Then
            cmdRead.Enabled = False
        Else
            cmdRead.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Sets captions from the message table and repositions the controls; it reads
    ''' AssignmentTask.Title, so Load must have run first.
    ''' </summary>
    Private Sub LoadDesignerText()
        Me.Text = AssignmentTask.Title & GetMsg(9640)
        lbDescription.Text = GetMsg(9641)
        lblDocument.Text = GetMsg(9642) & ":"
        cmdGo.Text = GetMsg(8136)
        cmdBack.Text = GetMsg(9643)
        cmdRead.Text = GetMsg(9646)
        RepositionControls(Me)
    End Sub

    Private Sub cmdGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGo.Click
        '========================================================================================
        '   Button proc for Open assignment button on the "Assignment" subdialog
        '========================================================================================
        '----------------------------------------------------------------------------------------
        ttsModule.SpeakButton(cmdGo.Text)
        '----------------------------------------------------------------------------------------
        If cmdGo.Text = GetMsg(5855) Then           '&Create Document
            gKWSAssignment.Status = KWSClasses.KWSAssignmentStatusType.Completed
            KWSSaveAssignment(gKWSAssignment)
            KWSLogDataPoint(Datapoints.ActionIndex.ASSIGNMENTCOMPLETED, "")
            frmAssignmentPal.CloseOutAssignment()
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        ElseIf lbDocuments.SelectedIndex < 0 Then
            ' With no selection a message is shown and the form stays open.
            DALNELIOBox(GetMsg(9647), "NADANADA", MB_OK, -1, False, 0)        'You must select a document before pressing 'Go'.
            Exit Sub
        Else
            ' True only when the selected row is the one lbDocuments_DrawItem recorded as the
            ' response document.
            gKWSANewResponseDoc = (lbDocuments.SelectedIndex = ResponseDocIndex)
            gKWSAInitialDocIndex = lbDocuments.SelectedIndex
            gKWSAInitialDocInfo = lbDocuments.SelectedItem
            gKWSATask = AssignmentTask
            gKWSAResponseDocIndex = ResponseDocIndex
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub cmdBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBack.Click
        '========================================================================================
        '   Button proc for Back to List button on the "Assignment" subdialog
        '========================================================================================
        '----------------------------------------------------------------------------------------
        ttsModule.SpeakButton(GetMsg(9645))
        '----------------------------------------------------------------------------------------
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub frmOpenMultiDocAssignment_ClientSizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ClientSizeChanged
        Const HBorder As Integer = 12
        Const VBorder As Integer = 12
        Const VSpacing As Integer = 6

        ' Lays out the controls top to bottom inside the visible client area, using fixed borders
        ' and spacing.
        Dim g As Graphics = Me.CreateGraphics()
        Dim crect As RectangleF = g.VisibleClipBounds
        ' For example, a client width of 300 gives TextWidth = 300 - 24 = 276 for both the
        ' description and the list.
        Dim TextWidth As Integer = CInt(crect.Width - (2 * HBorder))
        ' TextHeight is whatever height is left after the labels, buttons, spacing and borders are
        ' subtracted.
        Dim TextHeight As Integer = CInt(crect.Height - (lbDescription.Height + VSpacing + _
                cmdRead.Height + (2 * VBorder) + lblDocument.Height + VSpacing + _
                cmdGo.Height + (2 * VBorder)))
        tbDescription.Width = TextWidth
        lbDocuments.Width = TextWidth

        ' The leftover height is split two thirds to the description and one third to the list.
        ' The Double result is rounded to an Integer, so TextHeight 301 gives 200.67, which
        ' becomes 201.
        tbDescription.Height = (TextHeight * 2) / 3
        cmdRead.Top = tbDescription.Bottom + VBorder
        cmdRead.Left = CInt((crect.Width - cmdRead.Width) / 2)

        lblDocument.Top = cmdRead.Bottom + VBorder
        lbDocuments.Top = lblDocument.Bottom + VSpacing
        lbDocuments.Height = TextHeight / 3

        cmdGo.Top = lbDocuments.Bottom + VBorder
        cmdBack.Top = cmdGo.Top

        curSize = Me.Size
    End Sub

    Private Sub tbDescription_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbDescription.Enter
        ttsModule.SpeakButton(tbDescription.Text)
    End Sub

    Private Sub cmdGo_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdGo.Enter
        ttsModule.SpeakButton(GetMsg(9644))
    End Sub

    Private Sub cmdBack_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdBack.Enter
        ttsModule.SpeakButton(GetMsg(9645))
    End Sub

    Private Sub lbDocuments_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles lbDocuments.DoubleClick
        ' Double-clicking an item acts exactly like pressing Go.
        Call cmdGo_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Draws the title through the list box's own Graphics so the text can be redrawn outside a
    ''' DrawItem event. The text starts ItemHeight + 2 pixels in, leaving a square for the icon;
    ''' with ItemHeight 16 it starts 18 pixels in and is 18 pixels narrower. A null or empty title
    ''' is replaced by a default message.
    ''' </summary>
    Private Sub DrawItemText(Title As String, IsResponseDoc As Boolean, TheBrush As Brush, Idx As Integer)
        Dim g As Graphics = lbDocuments.CreateGraphics
        Dim itmRect As Rectangle = lbDocuments.GetItemRectangle(Idx)
        Dim itmHeight As Integer = lbDocuments.ItemHeight
        Dim drawRect As New RectangleF(itmRect.Left + itmHeight + 2, itmRect.Top, itmRect.Width - (itmHeight + 2), itmRect.Height)
        Dim drawFont As Font = lbDocuments.Font
        If IsResponseDoc Then
            drawFont = New Font(drawFont, FontStyle.Bold)
        End If
        If String.IsNullOrEmpty(Title) Then Title = GetMsg(9979)
        g.DrawString(Title, drawFont, TheBrush, drawRect)
    End Sub

    Private Sub lbDocuments_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbDocuments.SelectedIndexChanged
        Dim kdi As KWSClasses.KWSDocInfo
        Dim TheBrush As Brush
        Dim IsResponseDoc As Boolean
        Dim Title As String

        '--------------------------------------------------------------------------------------------
        '   Make sure we have a valid list box selection
        If lbDocuments.SelectedIndex = -1 Then Exit Sub

        cmdGo.Enabled = True

        '--------------------------------------------------------------------------------------------
        '   Get the Title
        kdi = CType(lbDocuments.SelectedItem, KWSClasses.KWSDocInfo)
        IsResponseDoc = (lbDocuments.SelectedIndex = ResponseDocIndex)
        ' White text redraws the selected title so it shows against the selection highlight,
        ' bolded again if it is the response document.
        TheBrush = Brushes.White
        Title = kdi.Title

        DrawItemText(Title, IsResponseDoc, TheBrush, lbDocuments.SelectedIndex)

    End Sub

    Private Sub lbDocuments_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles lbDocuments.DrawItem
        Dim kdi As KWSClasses.KWSDocInfo
        Dim TheBrush As Brush
        Dim IsResponseDoc As Boolean = False
        Dim Title As String

        '--------------------------------------------------------------------------------------------
        '   Prepare the background and foreground
        e.DrawBackground()
        kdi = CType(lbDocuments.Items.Item(e.Index), KWSClasses.KWSDocInfo)
        ' Matching the response document by ID here is the only place ResponseDocIndex is set.
        If kdi.DocumentID = ResponseDocID Then
            IsResponseDoc = True
            ResponseDocIndex = e.Index
        End If
        TheBrush = Brushes.Black
        Title = kdi.Title

        DrawItemText(Title, IsResponseDoc, TheBrush, e.Index)

        Dim ItemHeight As Integer = lbDocuments.ItemHeight
        Dim theImage As Image
        ' Rows that are not the response document get a blank bitmap of the same size, so each row
        ' draws an image of identical dimensions in front of its text.
        Dim btmImage As New Bitmap(ItemHeight, ItemHeight)
        theImage = btmImage

        If IsResponseDoc Then
            ' The response document is marked with the first image in DocImages.
            theImage = DocImages.Images(0)
        End If

        e.Graphics.DrawImage(theImage, e.Bounds.X, e.Bounds.Y, ItemHeight, ItemHeight)
    End Sub

    Private Sub cmdGo_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdGo.MouseHover
        ttsModule.SpeakButton(cmdGo.Text)
    End Sub

    Private Sub cmdBack_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdBack.MouseHover
        ttsModule.SpeakButton(GetMsg(9645)) 'Back To List
    End Sub

    Private Sub cmdRead_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles cmdRead.Paint
        '----------------------------------------------------------------------
        '   Here we do this just to make sure we don't scoop up the wrong msg!
        '----------------------------------------------------------------------
        cmdRead.Text = GetMsg(9646) 'Read
    End Sub

    Private Sub cmdRead_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRead.Click
        ' Read toggles speech: it stops speech already playing, otherwise it speaks the
        ' description in the UI language.
        If TTSIsSpeaking() Then
            ttsModule.TTSshutup()
        Else
            ttsModule.SpeakInUILanguage(tbDescription.Text)
        End If
    End Sub

    Private Sub cmdRead_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRead.MouseHover
        ttsModule.SpeakButton(GetMsg(9646))
    End Sub

End Class
