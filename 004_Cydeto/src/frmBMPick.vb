' A dialog that lists the PDF's cached bookmarks, limited by level and page range, and returns the
' page of the one the user picks in selPage.
Imports DALNELIO

Public Class frmBMPick
    ''' <summary>
    ''' frmPage and toPage are the inclusive page bounds for listing, where -1 means that side is
    ''' unbounded; selPage stays -1 unless OK succeeds.
    ''' </summary>
    Public frmPage As Short = -1
    Public toPage As Short = -1
    Public selPage As Short = -1

    ' cached bookmarks from PDF
    Public arrCachedMarks() As PDFBookMarks.BookMarkInfo
    ''' <summary>
    ''' Cached index of the first listed bookmark, or -1 when nothing passed the filter.
    ''' </summary>
    Private lowIdx As Short
    ' cached index of each listed bookmark, in list order
    Private listIdx As New System.Collections.Generic.List(Of Short)

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        If lbBookMark.SelectedIndex < 0 Then
            ' With nothing selected the dialog stays open and focus returns to the list.
            ttsModule.DALNELIOBox(LocaleModule.GetMsg(10363), "NADANADA", MB_OK, -1, False, 0)
            lbBookMark.Focus()
        Else
            ' listIdx maps list rows back to cache positions, since filtered entries are skipped:
            ' if only cache entries 0 and 2 are listed, row 1 reads entry 2.
            selPage = arrCachedMarks(listIdx(lbBookMark.SelectedIndex)).pageNumber
            DialogResult = Windows.Forms.DialogResult.OK
        End If

    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel

    End Sub

    Private Sub frmBMPick_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadDesignerText()

        'Fill listbox with the bookmark titles.

        Dim lowPage As Short = 0
        ' With no bounds set, 0 to 32767 admits every Short page number.
        Dim highPage As Short = 32767

        If frmPage <> -1 Then lowPage = frmPage
        If toPage <> -1 Then highPage = toPage

        lowIdx = -1

        For X As Short = 0 To arrCachedMarks.Count - 1
            ' Only bookmarks at level 5 or shallower and inside the inclusive page range are
            ' listed, in cache order.
            If arrCachedMarks(X).level <= 5 Then
                If arrCachedMarks(X).pageNumber >= lowPage Then
                    If arrCachedMarks(X).pageNumber <= highPage Then
                        lbBookMark.Items.Add(arrCachedMarks(X).description)
                        listIdx.Add(X)
                        If lowIdx = -1 Then lowIdx = X
                    End If
                End If
            End If
        Next

    End Sub
#Region " MULTILINGUAL CODE "

    Private Sub LoadDesignerText()
        Me.Text = LocaleModule.GetMsg(10421)  ' Pick a Bookmark
        cmdCancel.Text = LocaleModule.GetMsg(1001)
        cmdOK.Text = LocaleModule.GetMsg(1000)
        ' Runs after the localized texts are assigned.
        LocaleModule.InjectBoundsIntoWinForm(Me)
    End Sub

#End Region

End Class
