''' <summary>
''' Renews the web license on each timer tick; on failure, locks the product and shows the error.
''' </summary>
Public Class frmWebLic
    Private Sub tmrWebLic_Tick(sender As Object, e As EventArgs) Handles tmrWebLic.Tick
        Dim bWebLicRenew As Boolean = WebLic.WebLicRenew()

        If Not bWebLicRenew Then
            ' The timer is stopped first, so later ticks cannot repeat the lockdown and message.
            tmrWebLic.Enabled = False
            ProductControlModule.ProductLockDown()
            ttsModule.DALNELIOBox(WebLic.sWebLicError, "", 0, &H40, False, 0)
        End If
    End Sub
End Class
