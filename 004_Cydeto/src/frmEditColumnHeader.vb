''' <summary>
''' Lets the user rename the three column headers of the active document's column note. On load it
''' recolors the form, fills its captions from the message table and copies the current names into
''' the text boxes. OK writes the trimmed names back only when at least one differs, after taking an
''' undo snapshot. Validation only warns about blank or over-long text.
''' </summary>
Public Class frmEditColumnHeader

    Private Sub frmEditColumnHeader_Load(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) Handles Me.Load
        SetColorScheme()
        LoadDesignerText()

        Dim doctag As Short = ActiveDocumentTag()
        With Document(doctag)
            txbCol1.Text = .notedata.headerName0
            txbCol2.Text = .notedata.headerName1
            txbCol3.Text = .notedata.headerName2
        End With
    End Sub
    Private Sub LoadDesignerText()
        Me.labelCol1.Text = GetMsg(4432)
        Me.labelCol2.Text = GetMsg(4433)
        Me.labelCol3.Text = GetMsg(4434)
        Me.cmdOK.Text = GetMsg(1000)
        Me.cmdCancel.Text = GetMsg(1001)
        Me.Text = GetMsg(4431)
        InjectBoundsIntoWinForm(Me)
    End Sub

    Private Sub SetColorScheme()
        ' Me.Controls holds only direct children, so controls nested inside containers keep their
        ' own colors.
        For Each c As Control In Me.Controls
            c.BackColor = SystemColors.Window
            c.ForeColor = SystemColors.WindowText
        Next
        Me.BackColor = SystemColors.Window
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim doctag As Short = ActiveDocumentTag()
        Dim bMarkEstimate As Boolean = False

        With Document(doctag)
            ' Comparison is on trimmed text, so adding only spaces counts as no change: no undo
            ' entry and no dirty mark.
            If .notedata.headerName0 <> txbCol1.Text.Trim Then bMarkEstimate = True
            If .notedata.headerName1 <> txbCol2.Text.Trim Then bMarkEstimate = True
            If .notedata.headerName2 <> txbCol3.Text.Trim Then bMarkEstimate = True
            If bMarkEstimate Then
                .getColumnNote()
                ' The snapshot is saved before the names are overwritten, so undo brings back the
                ' previous headers.
                .ColumnNoteUndo.SaveStateForUndo(.notedata)
                .notedata.headerName0 = txbCol1.Text.Trim
                .notedata.headerName1 = txbCol2.Text.Trim
                .notedata.headerName2 = txbCol3.Text.Trim

                .updateColumnNoteHeader(.notedata.HNames)
                Document(doctag).MarkDirty()
            End If
        End With
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

    End Sub

    Private Sub txt_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txbCol1.Validating, txbCol2.Validating, txbCol3.Validating
        Dim tbox As TextBox = sender
        Dim bfound As Boolean = False
        Dim isnel As Boolean = False

        ' The length test uses untrimmed text, so padding alone can exceed 30. Since only a
        ' message is shown, focus still leaves the box.
        If tbox.Text.Trim = "" Or tbox.Text.Length > 30 Then
            DALNELIOBox(GetMsg(4436), "", MB_OK, MB_ICONEXCLAMATION, False, 0)
        End If


    End Sub
End Class
