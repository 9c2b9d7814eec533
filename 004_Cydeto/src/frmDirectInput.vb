' Relays the button and direction events raised by the hosted DirectInputManager control to
' DirectInputModule, passing the button ID or direction and the pressed flag unchanged; the form
' keeps no state of its own.
Partial Friend Class frmDirectInput
    Inherits System.Windows.Forms.Form

    Private Sub DirectInputManager_ButtonChange(ByVal eventSender As System.Object, ByVal eventArgs As AxDIRECTINPUTMANAGERLib._DDirectInputManagerEvents_ButtonChangeEvent) Handles DirectInputManager.ButtonChange
        DirectInputModule.DirectInputButtonPressed(eventArgs.nButtonID, eventArgs.bPressed)
    End Sub

    Private Sub DirectInputManager_DirectionChange(ByVal eventSender As System.Object, ByVal eventArgs As AxDIRECTINPUTMANAGERLib._DDirectInputManagerEvents_DirectionChangeEvent) Handles DirectInputManager.DirectionChange
        DirectInputModule.DirectInputAxisMoved(eventArgs.nDirection, eventArgs.bPressed)
    End Sub
End Class
