''' <summary>
''' Lets the user pick one format name from a list box. SetFormats must be called before the form
''' loads, since Load fills the list from that array and preselects "EPUB 3", or the first entry if
''' it is absent. OK stores the selected index in fmtChosen.
''' </summary>
Public Class frmPickFmt

    Public fmtChosen As Integer

    Private arrFormats() As String

    Private Sub frmPickFmt_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        LoadDesignerText()

        Dim epub3Idx = 0

        If Not arrFormats Is Nothing AndAlso arrFormats.Length > 0 Then

            For Each s As String In arrFormats

                lbxFormats.Items.Add(s)

                If s = "EPUB 3" Then
                    epub3Idx = lbxFormats.Items.Count - 1
                End If

            Next

            ' With no "EPUB 3" entry, epub3Idx stays 0, so the first format is selected.
            lbxFormats.SelectedIndex = epub3Idx

        End If

    End Sub

    Public Sub SetFormats(strFormats As String())

        arrFormats = strFormats

    End Sub

    Private Sub LoadDesignerText()

        Me.Text = GetMsg(7591)

        btnCancel.Text = GetMsg(1001)
        btnOK.Text = GetMsg(1000)

        InjectBoundsIntoWinForm(Me)

    End Sub

    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click

        ' Items were added in array order, so this index also indexes the array given to
        ' SetFormats.
        fmtChosen = lbxFormats.SelectedIndex

    End Sub
End Class
