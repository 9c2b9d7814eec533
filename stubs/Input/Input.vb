' Stands in for the switch-input and hot-key ActiveX controls: AxDIRECTINPUTMANAGERLib.AxDirectInputManager
' (joystick/switch buttons and directions: no such device is read, so its ButtonChange and
' DirectionChange events are never raised) and AxKEYCAPTURELib.AxKeyCapture (hot keys and the
' program's key strokes). AxKeyCapture watches the key messages of its own program through a WinForms
' message filter: a key that matches a hot key set with SetHotKey raises HotKeyPressed(id); other keys
' raise KeyDownEvent and KeyUpEvent with keyCode and shift (1 Shift, 2 Ctrl, 4 Alt). A handler that
' calls SuppressKey keeps that key from the window it was meant for. A key an open menu takes is
' not reported.
Imports System.ComponentModel

Namespace AxDIRECTINPUTMANAGERLib

    Public Class _DDirectInputManagerEvents_ButtonChangeEvent
        Public nButtonID As Integer
        Public bPressed As Boolean
        Public Sub New(nButtonID As Integer, bPressed As Boolean)
            Me.nButtonID = nButtonID : Me.bPressed = bPressed
        End Sub
    End Class

    Public Class _DDirectInputManagerEvents_DirectionChangeEvent
        Public nDirection As Integer
        Public bPressed As Boolean
        Public Sub New(nDirection As Integer, bPressed As Boolean)
            Me.nDirection = nDirection : Me.bPressed = bPressed
        End Sub
    End Class

    Public Delegate Sub _DDirectInputManagerEvents_ButtonChangeEventHandler(sender As Object, e As _DDirectInputManagerEvents_ButtonChangeEvent)
    Public Delegate Sub _DDirectInputManagerEvents_DirectionChangeEventHandler(sender As Object, e As _DDirectInputManagerEvents_DirectionChangeEvent)

    <DesignerCategory("Code")>
    Public Class AxDirectInputManager
        Inherits Control
        Implements ISupportInitialize

        Public Event ButtonChange As _DDirectInputManagerEvents_ButtonChangeEventHandler
        Public Event DirectionChange As _DDirectInputManagerEvents_DirectionChangeEventHandler

        Public Property OcxState As AxHost.State
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace

Namespace AxKEYCAPTURELib

    Public Class _DKeyCaptureEvents_KeyDownEvent
        Public keyCode As Integer
        Public shift As Integer
        Public Sub New(keyCode As Integer, shift As Integer)
            Me.keyCode = keyCode : Me.shift = shift
        End Sub
    End Class

    Public Class _DKeyCaptureEvents_KeyUpEvent
        Public keyCode As Integer
        Public shift As Integer
        Public Sub New(keyCode As Integer, shift As Integer)
            Me.keyCode = keyCode : Me.shift = shift
        End Sub
    End Class

    Public Class _DKeyCaptureEvents_HotKeyPressedEvent
        Public id As Integer
        Public Sub New(id As Integer)
            Me.id = id
        End Sub
    End Class

    Public Delegate Sub _DKeyCaptureEvents_KeyDownEventHandler(sender As Object, e As _DKeyCaptureEvents_KeyDownEvent)
    Public Delegate Sub _DKeyCaptureEvents_KeyUpEventHandler(sender As Object, e As _DKeyCaptureEvents_KeyUpEvent)
    Public Delegate Sub _DKeyCaptureEvents_HotKeyPressedEventHandler(sender As Object, e As _DKeyCaptureEvents_HotKeyPressedEvent)

    <DesignerCategory("Code")>
    Public Class AxKeyCapture
        Inherits Control
        Implements ISupportInitialize, IMessageFilter

        Private Const WM_KEYDOWN = &H100, WM_KEYUP = &H101, WM_SYSKEYDOWN = &H104, WM_SYSKEYUP = &H105
        Private ReadOnly m_hotKeys As New Dictionary(Of Integer, Integer) ' id -> shift mask * &H10000 + key
        Private m_nextId As Integer = 1
        Private m_suppress As Boolean

        Public Event HotKeyPressed As _DKeyCaptureEvents_HotKeyPressedEventHandler
        Public Event KeyDownEvent As _DKeyCaptureEvents_KeyDownEventHandler
        Public Event KeyUpEvent As _DKeyCaptureEvents_KeyUpEventHandler

        Public Sub New()
            Application.AddMessageFilter(Me)
        End Sub

        Public Property OcxState As AxHost.State
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        ''' <summary>Registers a hot key and returns its id (from 1).</summary>
        Public Function SetHotKey(ctrl As Boolean, alt As Boolean, shift As Boolean, keyCode As Integer) As Integer
            Dim id = m_nextId
            m_nextId += 1
            m_hotKeys(id) = (If(shift, 1, 0) Or If(ctrl, 2, 0) Or If(alt, 4, 0)) * &H10000 + (keyCode And &HFFFF)
            Return id
        End Function

        Public Sub ClearHotKey(id As Integer)
            m_hotKeys.Remove(id)
        End Sub

        ''' <summary>Called from a handler: the key being reported does not reach its window.</summary>
        Public Sub SuppressKey()
            m_suppress = True
        End Sub

        Private Shared Function ShiftState() As Integer
            Dim m = Control.ModifierKeys
            Return If((m And Keys.Shift) <> 0, 1, 0) Or If((m And Keys.Control) <> 0, 2, 0) Or If((m And Keys.Alt) <> 0, 4, 0)
        End Function

        ''' <summary>Reports a key going down; True when a handler suppressed it.</summary>
        Friend Function ReportKeyDown(keyCode As Integer, shift As Integer) As Boolean
            m_suppress = False
            Dim combo = shift * &H10000 + keyCode
            For Each kv In m_hotKeys.ToList()
                If kv.Value = combo Then
                    RaiseEvent HotKeyPressed(Me, New _DKeyCaptureEvents_HotKeyPressedEvent(kv.Key))
                    Return m_suppress
                End If
            Next
            RaiseEvent KeyDownEvent(Me, New _DKeyCaptureEvents_KeyDownEvent(keyCode, shift))
            Return m_suppress
        End Function

        ''' <summary>Reports a key going up; True when a handler suppressed it.</summary>
        Friend Function ReportKeyUp(keyCode As Integer, shift As Integer) As Boolean
            m_suppress = False
            RaiseEvent KeyUpEvent(Me, New _DKeyCaptureEvents_KeyUpEvent(keyCode, shift))
            Return m_suppress
        End Function

        ' Mono hands the keys to an open menu (the one holding Application's keyboard capture) after
        ' the filters: such a key is the menu's, and the program does not see it.
        Private Shared ReadOnly s_menuKeys As Reflection.FieldInfo = GetType(Application).GetField("keyboard_capture", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)

        Private Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
            Try
                If s_menuKeys IsNot Nothing AndAlso s_menuKeys.GetValue(Nothing) IsNot Nothing Then Return False
                Dim key = CInt(m.WParam.ToInt64() And &HFFFF)
                ' Mono's X11 keyboard gives the Menu key (X keycode 135, passed as its scan code) no virtual key.
                If key = 0 AndAlso ((m.LParam.ToInt64() >> 16) And &HFF) = 135 Then key = Keys.Apps
                Select Case m.Msg
                    Case WM_KEYDOWN, WM_SYSKEYDOWN
                        Return ReportKeyDown(key, ShiftState())
                    Case WM_KEYUP, WM_SYSKEYUP
                        Return ReportKeyUp(key, ShiftState())
                End Select
            Catch ex As Exception
            End Try
            Return False
        End Function

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then Application.RemoveMessageFilter(Me)
            MyBase.Dispose(disposing)
        End Sub
    End Class

End Namespace
