''' <summary>
''' Asks the user for a page range. The caller sets fromPage, toPage, maxPages and bHasBookmarks
''' before showing the form, then reads bRetVal and the range after it closes. OK accepts only whole
''' numbers from 1 to maxPages with the start no greater than the end. Otherwise it shows a message
''' and refocuses the From box. The browse buttons work only when bookmarks exist, open a picker
''' over the PDF bookmarks and copy the chosen page into their box.
''' </summary>
Public Class frmImageRange

    Public fromPage As Short
    Public toPage As Short
    Public maxPages As Short
    Public bRetVal As Boolean
    Public bHasBookmarks As Boolean

    Private Sub frmImageRange_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        LoadDesignerText()
        ' The public fields are read here, so they must be set before the form loads.
        tbFromPage.Text = fromPage.ToString()
        tbToPage.Text = toPage.ToString()
        cmdFromBrowse.Enabled = bHasBookmarks
        cmdToBrowse.Enabled = bHasBookmarks

    End Sub

    Private Sub LoadDesignerText()

        Me.Text = GetMsg(9330)
        btnHelp.Text = GetMsg(1002)
        btnCancel.Text = GetMsg(1001)
        btnOK.Text = GetMsg(1000)
        lblFromPage.Text = GetMsg(9331)
        lblToPage.Text = GetMsg(9332)
        cmdFromBrowse.Text = GetMsg(7553)
        cmdToBrowse.Text = GetMsg(10423)
        InjectBoundsIntoWinForm(Me)

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        ' Only the OK path sets bRetVal to True.
        bRetVal = False
        Me.Close()

    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click

        HelpTopic("dboxes/file_menu/db_recognition")

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        Dim errnum As Short = 0
        Dim tf, tt As Integer

        If Not Integer.TryParse(tbFromPage.Text, tf) Then
            errnum = 9333   'enter valid page number
        ElseIf Not Integer.TryParse(tbToPage.Text, tt) Then
            errnum = 9333
        ElseIf tf > maxPages Or tt > maxPages Or tf < 1 Or tt < 1 Then
            errnum = 9333
        ElseIf tf > tt Then
            errnum = 9334   'starting page must less or equal
        End If

        If errnum = 0 Then
            ' The range check against the Short maxPages means these conversions cannot overflow.
            fromPage = CShort(tf)
            toPage = CShort(tt)
            bRetVal = True
            Me.Close()
            Return
        ElseIf errnum = 9333 Then
            ' The range message appends the bounds 1 and maxPages, joined by message 1018.
            DALNELIOBox(GetMsg(errnum) & "1" & GetMsg(1018) & maxPages.ToString, "NADANADA", MB_OK, -1, False, 0)
        Else
            DALNELIOBox(GetMsg(errnum), "NADANADA", MB_OK, -1, False, 0)
        End If
        tbFromPage.SelectAll()
        tbFromPage.Focus()

    End Sub

    Private Sub cmdFromBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFromBrowse.Click
        Using frm = New frmBMPick
            frm.frmPage = 1
            frm.toPage = maxPages
            frm.arrCachedMarks = GetPDFBookmarks()
            If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                tbFromPage.Text = frm.selPage.ToString
            End If
        End Using

    End Sub

    Private Sub cmdToBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdToBrowse.Click
        Using frm = New frmBMPick
            ' The To picker starts at the current From value if it parses, otherwise at page 1.
            If Not Short.TryParse(tbFromPage.Text, frm.frmPage) Then
                frm.frmPage = 1
            End If
            frm.toPage = maxPages
            frm.arrCachedMarks = GetPDFBookmarks()
            If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                tbToPage.Text = frm.selPage.ToString
            End If
        End Using

    End Sub

End Class
