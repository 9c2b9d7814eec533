' Dialog that lets the user pick the kind of new document (brainstorm, outline or draft) and
' whether to start it blank or from a template. It then calls the matching creation routine and
' closes.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms
Public Class frmNewFileOptions

    Private Sub LoadDesignerText()
        cmdCancel.Text = GetMsg(1001)
        cmdOK.Text = GetMsg(1000)
        Me.Text = GetMsg(9490)
        ' Replaces existing list entries by index, so the list must already hold at least three
        ' items.
        lbFileOptions.Items(0) = GetMsg(9491)
        lbFileOptions.Items(1) = GetMsg(9492)
        lbFileOptions.Items(2) = GetMsg(6673)
        radioNewFileFromBlank.Text = GetMsg(5840)
        radioNewFileFromTemplate.Text = GetMsg(5841)
        InjectBoundsIntoWinForm(Me)

    End Sub

    Private Sub frmNewFileOptions_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        LoadDesignerText()
        ' Defaults to the first kind of document, started blank.
        lbFileOptions.SelectedIndex = 0
        radioNewFileFromBlank.Checked = True
        radioNewFileFromTemplate.Checked = False

    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click

        ' List index 0 is brainstorm, 1 is outline, and any other index, including none selected
        ' (-1), is treated as draft. The blank radio button picks the blank variant, otherwise the
        ' template one.
        If lbFileOptions.SelectedIndex = 0 Then
            If radioNewFileFromBlank.Checked Then
                DoBlankBrainstormClick()
            Else
                DoBrainStormFromTemplateClick()
            End If
        ElseIf lbFileOptions.SelectedIndex = 1 Then  'outline

            If radioNewFileFromBlank.Checked Then
                DoBlankOutlineClick()
            Else
                DoOutlineFromTemplateClick()
            End If
        Else  'draft
            If radioNewFileFromBlank.Checked Then
                DoBlankDraftClick()
            Else
                DoDraftFromTemplateClick()
            End If
        End If

        ' The dialog closes after whichever creation routine ran, and it returns no result to the
        ' caller.
        Me.Close()

    End Sub

End Class
