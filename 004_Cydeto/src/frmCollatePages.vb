' Reorders the pages of the scan document's current section so that fronts and backs interleave.
' Loading fills the captions and starts tmrUnload, and the timer's tick does the collation and
' closes the form. The work relies on the globals gNumADFScannedPages, gADFStartedAtPage and
' gBacksidesStartAt being set before the form loads.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Partial Friend Class frmCollatePages
    Inherits System.Windows.Forms.Form

    Private Sub LoadDesignerText()
        Me.Text = GetMsg(MsgIDs.MSG_COLLATEPAGES_TITLE)
        lblError.Text = GetMsg(MsgIDs.MSG_COLLATEPAGES_ERROR)
        lblMessage.Text = GetMsg(MsgIDs.MSG_COLLATEPAGES_MESSAGE)
        InjectBoundsIntoWinForm(Me)
    End Sub

    Private Sub frmCollatePages_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        
        LoadDesignerText()

        tmrUnload.Enabled = True

    End Sub

    Private Sub tmrUnload_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrUnload.Tick

        Dim iX As Integer
        Dim iPaginatedPage As Short
        Dim iPageCount As Short
        ' The timer is switched off first so this collation runs only once.
        tmrUnload.Enabled = False

        ' With two or fewer pages there is nothing to interleave.
        If gNumADFScannedPages <= 2 Then
            Me.Close()
            Exit Sub
        End If

        ' Fronts are gBacksidesStartAt - 1 pages and backs are the rest. For example, 5 pages with
        ' backs at 4 gives 3 <> 2, so the error shows, but collation still goes ahead.
        If (gBacksidesStartAt - 1 <> gNumADFScannedPages - gBacksidesStartAt + 1) Then
            lblError.Visible = True
        End If

        ' after paginating the scan pages, it's a lot easier to collate!
        With Document(CInt(ScanDocumentTag)).CurrentSection.Pages
            ' when the pages were paginated, they were put in physical order (1,2,3,4,5...)
            ' NOW we need to re-collate them into the proper front,back,front,back order
            iPaginatedPage = gADFStartedAtPage + 2

            For iX = gADFStartedAtPage + gNumADFScannedPages To gBacksidesStartAt - 1 Step -1
                iPageCount = .count
                If iPageCount = iPaginatedPage Then Exit For
                ' Each pass moves the current last page into every second slot. The loop range
                ' only limits how many passes run.
                .MovePage(iPageCount, iPaginatedPage)
                iPaginatedPage += 2
                If iPaginatedPage > .Count Then
                    iPaginatedPage = iPaginatedPage - 1
                End If
            Next iX
        End With

        Me.Close()

    End Sub
End Class
