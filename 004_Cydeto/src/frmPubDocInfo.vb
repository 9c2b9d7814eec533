Imports Cydeto.modKWS

''' <summary>
''' The tag text box is added before the combo at the same spot and is narrower, so it sits in front
''' and only the combo's drop-down arrow shows beside it.
''' </summary>
Public Class frmPubDocInfo

    Private Sub frmPubDocInfo_Load( _
    ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles MyBase.Load

        Dim tagList As String()
        Dim item As String

        'populate the dropdown list with existing Tags
        tagList = KWSFindTags(True, False)
        ' A Nothing result leaves the drop-down empty.
        If Not tagList Is Nothing Then
            For Each item In tagList
                cbxTags.Items.Add(item)
            Next
        End If

        'Populate with existing values
        tbxTags.Text = KWSGetAllTagsAsString(pubDocInfo.Tags)
        tbxTitle.Text = pubDocInfo.Title
        tbxDescription.Text = pubDocInfo.Description

    End Sub

    ''' <summary>
    ''' Captions are set before RepositionControls so it sizes to the localized text.
    ''' </summary>
    Private Sub LoadDesignerText()
        'displayed text:
        lblTitle.Text = GetMsg(9575)
        lblDescription.Text = GetMsg(9576)
        lblTags.Text = GetMsg(9577)

        'Localize all button text
        btnOK.Text = GetMsg(1000)
        btnCancel.Text = GetMsg(1001)
        btnHelp.Text = GetMsg(1002)

        'Positioning and Sizing for Multilingualization
        RepositionControls(Me)
    End Sub

    Private Sub btnCancel_Click( _
    ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles btnCancel.Click

        Me.DialogResult = Windows.Forms.DialogResult.Cancel

    End Sub

    ''' <summary>
    ''' pubDocInfo is written only here; Cancel leaves it as it was loaded.
    ''' </summary>
    Private Sub btnOK_Click( _
    ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles btnOK.Click

        pubDocInfo.Tags = Nothing        'reset the array
        KWSPackageTagsFromString(tbxTags.Text, pubDocInfo.Tags) 'take the typed text
        KWSAddTags(pubDocInfo.Tags, True, False)                'Add them to the INI
        pubDocInfo.Title = tbxTitle.Text                        'Get the title
        pubDocInfo.Description = tbxDescription.Text            'Get the Desc

        Me.DialogResult = Windows.Forms.DialogResult.OK         'Close the dialog

    End Sub

    Private Sub cbxTags_SelectedIndexChanged( _
    ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles cbxTags.SelectedIndexChanged

        ' Tags are re-read from the text box each time so typed tags are kept alongside the picked
        ' one.
        Dim tagList() As String = Nothing

        'get current text in TextBox
        KWSPackageTagsFromString(tbxTags.Text, tagList)

        'add our selected tag, if unique
        KWSAddTag(cbxTags.Text, tagList)

        'Update TextBox with current Tags
        tbxTags.Text = KWSGetAllTagsAsString(tagList)

    End Sub

    Private Sub btnHelp_Click( _
    ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles btnHelp.Click

        'if help button pressed then display dialog box help topic
        HelpTopic("dboxes/file_menu/db_Publish")

    End Sub

End Class
