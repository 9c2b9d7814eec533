' Dialog that lets the user choose between a new draft and a new template, reporting the choice
' through a public field and the dialog result; the caller reads newDraftFromTemplate after the
' dialog closes.
Option Strict Off
Option Explicit On
Public Class frmTemplateStartingPoints
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Written only when OK is clicked, so after Cancel it keeps its earlier value and callers must
    ''' check DialogResult first.
    ''' </summary>
    Public newDraftFromTemplate As Boolean


    '****************************************************************************************************
    '   SUB:    LoadDesignerText
    '   PURPOSE: Loads the localized texts of the form and its controls
    '****************************************************************************************************
    Private Sub LoadDesignerText()

        cmdHelp.Text = GetMsg(1002)
        cmdOK.Text = GetMsg(1000)
        cmdCancel.Text = GetMsg(1001)

        rbnNewDraft.Text = GetMsg(9480)
        rbnNewTemplate.Text = GetMsg(9481)
        Text = GetMsg(9482)

        InjectBoundsIntoWinForm(Me)

    End Sub


    '*************************************************************************
    '   SUB:    frmFileJoin_Load
    '   PURPOSE: Loads the texts of the form and selects the new document option
    '***************************************************************************

    Private Sub frmFileJoin_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        LoadDesignerText()

        ' Makes new draft the default, so pressing OK at once yields newDraftFromTemplate = True.
        rbnNewDraft.Checked = True

    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' Captured before Close so the caller can still read the choice from the closed form.
        newDraftFromTemplate = rbnNewDraft.Checked
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub


    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub cmdHelp_Click(sender As Object, e As EventArgs) Handles cmdHelp.Click
        HelpTopic("dboxes/file_menu/db_template_fr_file_open")
    End Sub
End Class
