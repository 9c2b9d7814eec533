' On load, sets global auto-update state, starts an online search for patches whose upgradable
' versions include the running version, advances the progress bar one step and shows a wait
' cursor; closing the form restores the default cursor.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Public Class frmAutoUpdate
    Private Sub frmAutoUpdate_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub frmAutoUpdate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        LoadDesignerText()
        gAutoUpdate = True
        gOnlSearchType = 2
        Dim strOpsysName As String
        strOpsysName = GetMsg(5519)
        ' Doubled quotes embed quoted values, so the query reads productname contains "name" &
        ' type contains "patch" & upgradableversions contains "version".
        gOnlSearchQuery = "productname contains """ & strOpsysName & """ & type contains ""patch"" & upgradableversions contains """ & strVersionNumber & """"
        PBUpdate.Value = 0
        PBUpdate.Step = 20

        frmOnline.onlBooks.DALNELIOSite.Search(gOnlSearchQuery)

        PBUpdate.PerformStep()
        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()

    End Sub

    Private Sub LoadDesignerText()
        lblStatus.Text = GetMsg(2501) & vbCrLf & vbCrLf & GetMsg(2503)
        Text = GetMsg(2500)
        InjectBoundsIntoWinForm(Me)
    End Sub

End Class
