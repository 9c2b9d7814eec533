Option Strict Off
Option Explicit On

Partial Friend Class frmInvisibleControls

    ''' <summary>
    ''' Timers of the application integration (frmAppIntegration): Tag holds the document tag of
    ''' the integrated application's document.
    ''' </summary>
    Public WithEvents AppActivateTimer As New System.Windows.Forms.Timer With {.Interval = 100}
    Public WithEvents TimerCloseIntegrationApp As New System.Windows.Forms.Timer With {.Interval = 100}

    ' Brings the program and the document of the integrated application back to the front.
    Private Sub AppActivateTimer_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles AppActivateTimer.Tick
        AppActivateTimer.Enabled = False
        Dim docTag As Short = CShort(Val(AppActivateTimer.Tag))
        If docTag <= 0 OrElse docTag > UBound(Document) OrElse Document(docTag) Is Nothing Then Exit Sub
        gMDIParent.Activate()
        Document(docTag).Activate()
    End Sub

    ' Closes the document of an integrated application that has closed; Tag 0 (all browser
    ' sockets closed) leaves the documents open.
    Private Sub TimerCloseIntegrationApp_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TimerCloseIntegrationApp.Tick
        TimerCloseIntegrationApp.Enabled = False
        Dim docTag As Short = CShort(Val(TimerCloseIntegrationApp.Tag))
        If docTag <= 0 OrElse docTag > UBound(Document) OrElse Document(docTag) Is Nothing Then Exit Sub
        Document(docTag).Close()
    End Sub

End Class
