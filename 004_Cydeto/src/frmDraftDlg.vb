''' <summary>
''' Lets the user choose how a new draft starts: from the outline, from a template, or blank. On
''' load it sets the localized captions and enables the outline choice only when the active document
''' has a concept map and is not in the normal view. OK stores the choice in bNewDraftOption as 1, 2
''' or 3 and speaks a matching message. Cancel speaks its own message and leaves bNewDraftOption
''' untouched. Both buttons close the form.
''' </summary>
Public Class frmDraftDlg


    Private Sub LoadDesignerText()
        radioFromOutline.Text = GetMsg(6674)
        radioFromTemplate.Text = GetMsg(6675)
        radioBlank.Text = GetMsg(6670)

        cmdOK.Text = GetMsg(1000)
        cmdCancel.Text = GetMsg(1001)

        Me.Text = GetMsg(6673)

        InjectBoundsIntoWinForm(Me)
    End Sub

    Private Sub frmDraftDlg_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        LoadDesignerText()

        'does doc have a conceptmap
        Dim tempTag As Short
        tempTag = ActiveDocumentTag()

        Dim bConceptMap As Boolean
        bConceptMap = Document(tempTag).ConceptMapPresent()

        'is the outline view available?
        If bConceptMap And (Document(tempTag).GetDocView <> frmChildDoc.DOCVIEW.normal) Then
            radioFromOutline.Enabled = True
        Else
            radioFromOutline.Enabled = False
        End If

    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim tempMsg As String

        If radioFromOutline.Checked Then
            bNewDraftOption = 1
            tempMsg = GetMsg(6676)
            SpeakButton(tempMsg)
        ElseIf radioFromTemplate.Checked Then
            bNewDraftOption = 2
            tempMsg = GetMsg(6677)
            SpeakButton(tempMsg)

        ElseIf radioBlank.Checked Then
            bNewDraftOption = 3
            tempMsg = GetMsg(6670)
            SpeakButton(tempMsg)
        End If

        ' If no option is checked, bNewDraftOption keeps its earlier value and the dialog still
        ' closes.
        Me.Close()

    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Dim tempMsg As String

        tempMsg = GetMsg(1011)
        SpeakButton(tempMsg)

        Me.Close()

    End Sub

End Class
