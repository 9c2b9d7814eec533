''' <summary>
''' Forwards each web progress event from the registration client control to
''' RegClientServerResponse, passing along its status, text and reason values.
''' </summary>
Friend Class frmReg
   Private Sub RegClient_WebProgress(ByVal sender As Object, ByVal e As AxRegClient._IRegistrationClientEvents_WebProgressEvent) Handles RegClient.WebProgress
      On Error GoTo ErrorHandler
      RegClientServerResponse(e.sts, e.text, e.lReason)
ExitSub:
      Exit Sub
ErrorHandler:
      OCR.Assert(False, "frmReg::RegClient_WebProgress()")
      ' After an error, execution resumes after the failed forwarding call, so the handler exits
      ' without raising further.
      Resume Next
   End Sub
End Class
