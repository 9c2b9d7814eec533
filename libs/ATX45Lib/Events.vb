' Event arguments and delegates of the document text control, in the Ax wrapper's naming.
' Handlers may change keyCode/keyAscii (0 swallows the key).
Namespace AxATX45Lib

    ''' <summary>
    ''' Codes travel in public fields, not read-only properties. The raiser keeps the same instance
    ''' it passed to the handlers, so it can read back any value a handler wrote.
    ''' </summary>
    Public Class _DATX45Events_KeyDownEvent
        Public keyCode As Short
        Public shift As Short
        Public Sub New(keyCode As Short, shift As Short)
            Me.keyCode = keyCode : Me.shift = shift
        End Sub
    End Class

    ''' <summary>
    ''' Same shape as the key-down arguments but a class of its own. Its separate delegate type
    ''' below keeps key-up handlers from being attached where key-down ones are expected.
    ''' </summary>
    Public Class _DATX45Events_KeyUpEvent
        Public keyCode As Short
        Public shift As Short
        Public Sub New(keyCode As Short, shift As Short)
            Me.keyCode = keyCode : Me.shift = shift
        End Sub
    End Class

    ''' <summary>
    ''' Carries only a character code, with no shift state, unlike the key-down and key-up
    ''' arguments.
    ''' </summary>
    Public Class _DATX45Events_KeyPressEvent
        Public keyAscii As Short
        Public Sub New(keyAscii As Short)
            Me.keyAscii = keyAscii
        End Sub
    End Class

    Public Class _DATX45Events_MouseDownEvent
        Public button As Short
        Public shift As Short
        Public x As Single
        Public y As Single
        Public Sub New(button As Short, shift As Short, x As Single, y As Single)
            Me.button = button : Me.shift = shift : Me.x = x : Me.y = y
        End Sub
    End Class

    ''' <summary>
    ''' Adds no members. Button, shift and the Single x and y all come from the mouse-down class, so
    ''' code written against that base type also reads mouse-up arguments.
    ''' </summary>
    Public Class _DATX45Events_MouseUpEvent
        Inherits _DATX45Events_MouseDownEvent
        Public Sub New(button As Short, shift As Short, x As Single, y As Single)
            MyBase.New(button, shift, x, y)
        End Sub
    End Class

    ''' <summary>
    ''' Shares the mouse-down fields the same way, so every mouse-move instance is also a mouse-down
    ''' argument object by type.
    ''' </summary>
    Public Class _DATX45Events_MouseMoveEvent
        Inherits _DATX45Events_MouseDownEvent
        Public Sub New(button As Short, shift As Short, x As Single, y As Single)
            MyBase.New(button, shift, x, y)
        End Sub
    End Class

    ''' <summary>changedMask: 5 caret moved, 6 selection changed, 18 text inserted (param1..param2),
    ''' 19 Delete (param1..param2 removed), 20 Backspace (param1 = position).</summary>
    Public Class _DATX45Events_ATXChangeEvent
        ''' <summary>
        ''' param1 and param2 have no fixed meaning of their own. changedMask chooses how they are
        ''' read, one of the codes listed above.
        ''' </summary>
        Public changedMask As Integer
        Public param1 As Integer
        Public param2 As Integer
        Public Sub New(changedMask As Integer, param1 As Integer, param2 As Integer)
            Me.changedMask = changedMask : Me.param1 = param1 : Me.param2 = param2
        End Sub
    End Class

    Public Class _DATX45Events_ATXHtmlTagEvent
        Public htmlTag As String
        Public iPrg As Integer
        Public iChr As Integer
        Public Sub New(htmlTag As String, iPrg As Integer, iChr As Integer)
            Me.htmlTag = htmlTag : Me.iPrg = iPrg : Me.iChr = iChr
        End Sub
    End Class

    ''' <summary>
    ''' Each event has its own delegate taking sender and its argument class. The mouse-up and
    ''' mouse-move delegates take the derived classes, so their handlers must be declared for
    ''' exactly those types.
    ''' </summary>
    Public Delegate Sub _DATX45Events_KeyDownEventHandler(sender As Object, e As _DATX45Events_KeyDownEvent)
    Public Delegate Sub _DATX45Events_KeyUpEventHandler(sender As Object, e As _DATX45Events_KeyUpEvent)
    Public Delegate Sub _DATX45Events_KeyPressEventHandler(sender As Object, e As _DATX45Events_KeyPressEvent)
    Public Delegate Sub _DATX45Events_MouseDownEventHandler(sender As Object, e As _DATX45Events_MouseDownEvent)
    Public Delegate Sub _DATX45Events_MouseUpEventHandler(sender As Object, e As _DATX45Events_MouseUpEvent)
    Public Delegate Sub _DATX45Events_MouseMoveEventHandler(sender As Object, e As _DATX45Events_MouseMoveEvent)
    Public Delegate Sub _DATX45Events_ATXChangeEventHandler(sender As Object, e As _DATX45Events_ATXChangeEvent)
    Public Delegate Sub _DATX45Events_ATXHtmlTagEventHandler(sender As Object, e As _DATX45Events_ATXHtmlTagEvent)

End Namespace
