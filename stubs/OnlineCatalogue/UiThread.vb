' Hands events of the stand-in controls to the thread that called them (the UI thread), as the
' ActiveX controls did, through a hidden window of that thread; without one they run at once.
Friend NotInheritable Class UiThread
    <ThreadStatic> Private Shared marshal As Control

    Private Sub New()
    End Sub

    ''' <summary>The calling thread's hidden window (made on first use), or Nothing.</summary>
    Public Shared Function Current() As Control
        If marshal Is Nothing OrElse marshal.IsDisposed Then
            Try
                marshal = New Control()
                Dim h = marshal.Handle
            Catch
                marshal = Nothing
            End Try
        End If
        Return marshal
    End Function

    ''' <summary>Runs the action on the window's thread after the current message, or at once when there is no window.</summary>
    Public Shared Sub Post(ByVal window As Control, ByVal action As Action)
        If window IsNot Nothing AndAlso window.IsHandleCreated AndAlso Not window.IsDisposed Then
            window.BeginInvoke(action)
        Else
            action()
        End If
    End Sub
End Class
