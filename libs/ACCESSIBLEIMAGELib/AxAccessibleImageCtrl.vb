' The ActiveX-style wrapper of the page image control as the forms host it: designer support
' (ISupportInitialize, OcxState) and the _IAccessibleImageCtrlEvents_* events with their argument
' classes. Not AxHost-based: there is no COM.
Imports System.ComponentModel
Imports ACCESSIBLEIMAGELib

Namespace AxACCESSIBLEIMAGELib

    ''' <summary>
    ''' Filled by RaiseImageEvent from its argument array in the order button, shift state, x, y.
    ''' The fields are public, but nothing reads them back after the event.
    ''' </summary>
    Public Class _IAccessibleImageCtrlEvents_MouseDownImageEvent
        Public button As Short
        Public shiftState As Short
        Public x As Integer
        Public y As Integer
        Public Sub New(button As Short, shiftState As Short, x As Integer, y As Integer)
            Me.button = button : Me.shiftState = shiftState : Me.x = x : Me.y = y
        End Sub
    End Class

    ''' <summary>
    ''' Same layout as the mouse-down arguments, raised for MouseMoveImage.
    ''' </summary>
    Public Class _IAccessibleImageCtrlEvents_MouseMoveImageEvent
        Public button As Short
        Public shiftState As Short
        Public x As Integer
        Public y As Integer
        Public Sub New(button As Short, shiftState As Short, x As Integer, y As Integer)
            Me.button = button : Me.shiftState = shiftState : Me.x = x : Me.y = y
        End Sub
    End Class

    Public Class _IAccessibleImageCtrlEvents_MouseUpImageEvent
        Public button As Short
        Public shiftState As Short
        Public x As Integer
        Public y As Integer
        Public Sub New(button As Short, shiftState As Short, x As Integer, y As Integer)
            Me.button = button : Me.shiftState = shiftState : Me.x = x : Me.y = y
        End Sub
    End Class

    ''' <summary>
    ''' RaiseDragEvent reads effect back after the handlers run, so setting it is how a handler
    ''' answers the drag. state is always 2 as built there.
    ''' </summary>
    Public Class _IAccessibleImageCtrlEvents_OLEDragOverEvent
        Public data As IVBDataObject
        Public effect As Integer
        Public button As Short
        Public shift As Short
        Public x As Integer
        Public y As Integer
        Public state As Short
        Public Sub New(data As IVBDataObject, effect As Integer, button As Short, shift As Short, x As Integer, y As Integer, state As Short)
            Me.data = data : Me.effect = effect : Me.button = button : Me.shift = shift : Me.x = x : Me.y = y : Me.state = state
        End Sub
    End Class

    ''' <summary>
    ''' Like the drag-over arguments but without state; effect is likewise returned to the caller of
    ''' RaiseDragEvent.
    ''' </summary>
    Public Class _IAccessibleImageCtrlEvents_OLEDragDropEvent
        Public data As IVBDataObject
        Public effect As Integer
        Public button As Short
        Public shift As Short
        Public x As Integer
        Public y As Integer
        Public Sub New(data As IVBDataObject, effect As Integer, button As Short, shift As Short, x As Integer, y As Integer)
            Me.data = data : Me.effect = effect : Me.button = button : Me.shift = shift : Me.x = x : Me.y = y
        End Sub
    End Class

    ''' <summary>
    ''' annEvent is a name string and argument an untyped value, passed through from the second and
    ''' third raise arguments.
    ''' </summary>
    Public Class _IAccessibleImageCtrlEvents_AnnotationEventEvent
        Public ann As IAnnotation
        Public annEvent As String
        Public argument As Object
        Public Sub New(ann As IAnnotation, annEvent As String, argument As Object)
            Me.ann = ann : Me.annEvent = annEvent : Me.argument = argument
        End Sub
    End Class

    ''' <summary>
    ''' Carries only the annotation, taken from the first raise argument; the double-click and
    ''' dragging argument classes below do the same.
    ''' </summary>
    Public Class _IAccessibleImageCtrlEvents_AnnotationClickedEvent
        Public ann As IAnnotation
        Public Sub New(ann As IAnnotation)
            Me.ann = ann
        End Sub
    End Class

    Public Class _IAccessibleImageCtrlEvents_AnnotationDoubleClickedEvent
        Public ann As IAnnotation
        Public Sub New(ann As IAnnotation)
            Me.ann = ann
        End Sub
    End Class

    Public Class _IAccessibleImageCtrlEvents_DraggingStartedEvent
        Public ann As IAnnotation
        Public Sub New(ann As IAnnotation)
            Me.ann = ann
        End Sub
    End Class

    Public Class _IAccessibleImageCtrlEvents_DraggingStoppedEvent
        Public ann As IAnnotation
        Public Sub New(ann As IAnnotation)
            Me.ann = ann
        End Sub
    End Class

    ''' <summary>
    ''' Carries no data; a new empty instance is passed on each raise, as for OriginChanged.
    ''' </summary>
    Public Class _IAccessibleImageCtrlEvents_DoubleClickImageEvent
    End Class

    Public Class _IAccessibleImageCtrlEvents_OriginChangedEvent
    End Class

    ''' <summary>
    ''' sender is always the control itself, since every RaiseEvent below passes Me.
    ''' </summary>
    Public Delegate Sub _IAccessibleImageCtrlEvents_MouseDownImageEventHandler(sender As Object, e As _IAccessibleImageCtrlEvents_MouseDownImageEvent)
    Public Delegate Sub _IAccessibleImageCtrlEvents_MouseMoveImageEventHandler(sender As Object, e As _IAccessibleImageCtrlEvents_MouseMoveImageEvent)
    Public Delegate Sub _IAccessibleImageCtrlEvents_MouseUpImageEventHandler(sender As Object, e As _IAccessibleImageCtrlEvents_MouseUpImageEvent)
    Public Delegate Sub _IAccessibleImageCtrlEvents_OLEDragOverEventHandler(sender As Object, e As _IAccessibleImageCtrlEvents_OLEDragOverEvent)
    Public Delegate Sub _IAccessibleImageCtrlEvents_OLEDragDropEventHandler(sender As Object, e As _IAccessibleImageCtrlEvents_OLEDragDropEvent)
    Public Delegate Sub _IAccessibleImageCtrlEvents_AnnotationEventEventHandler(sender As Object, e As _IAccessibleImageCtrlEvents_AnnotationEventEvent)
    Public Delegate Sub _IAccessibleImageCtrlEvents_AnnotationClickedEventHandler(sender As Object, e As _IAccessibleImageCtrlEvents_AnnotationClickedEvent)
    Public Delegate Sub _IAccessibleImageCtrlEvents_AnnotationDoubleClickedEventHandler(sender As Object, e As _IAccessibleImageCtrlEvents_AnnotationDoubleClickedEvent)
    Public Delegate Sub _IAccessibleImageCtrlEvents_DraggingStartedEventHandler(sender As Object, e As _IAccessibleImageCtrlEvents_DraggingStartedEvent)
    Public Delegate Sub _IAccessibleImageCtrlEvents_DraggingStoppedEventHandler(sender As Object, e As _IAccessibleImageCtrlEvents_DraggingStoppedEvent)
    Public Delegate Sub _IAccessibleImageCtrlEvents_DoubleClickImageEventHandler(sender As Object, e As _IAccessibleImageCtrlEvents_DoubleClickImageEvent)
    Public Delegate Sub _IAccessibleImageCtrlEvents_OriginChangedEventHandler(sender As Object, e As _IAccessibleImageCtrlEvents_OriginChangedEvent)

    ''' <summary>
    ''' Turns the base control's string-named raise calls into typed .NET events. The two overrides
    ''' below are where every event of this class is raised.
    ''' </summary>
    Public Class AxAccessibleImageCtrl
        Inherits AccessibleImageCtrl
        Implements ISupportInitialize

        Public Event MouseDownImage As _IAccessibleImageCtrlEvents_MouseDownImageEventHandler
        Public Event MouseMoveImage As _IAccessibleImageCtrlEvents_MouseMoveImageEventHandler
        Public Event MouseUpImage As _IAccessibleImageCtrlEvents_MouseUpImageEventHandler
        Public Event OLEDragOver As _IAccessibleImageCtrlEvents_OLEDragOverEventHandler
        Public Event OLEDragDrop As _IAccessibleImageCtrlEvents_OLEDragDropEventHandler
        Public Event AnnotationEvent As _IAccessibleImageCtrlEvents_AnnotationEventEventHandler
        Public Event AnnotationClicked As _IAccessibleImageCtrlEvents_AnnotationClickedEventHandler
        Public Event AnnotationDoubleClicked As _IAccessibleImageCtrlEvents_AnnotationDoubleClickedEventHandler
        Public Event DraggingStarted As _IAccessibleImageCtrlEvents_DraggingStartedEventHandler
        Public Event DraggingStopped As _IAccessibleImageCtrlEvents_DraggingStoppedEventHandler
        Public Event DoubleClickImage As _IAccessibleImageCtrlEvents_DoubleClickImageEventHandler
        Public Event OriginChanged As _IAccessibleImageCtrlEvents_OriginChangedEventHandler

        ''' <summary>Designer state of the ActiveX original; accepted and ignored.</summary>
        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Property OcxState As AxHost.State

        ''' <summary>
        ''' Empty, so designer-generated BeginInit and EndInit calls are accepted and change
        ''' nothing.
        ''' </summary>
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        ''' <summary>
        ''' Names are matched exactly, and an unknown name raises nothing. Each a(i) is converted
        ''' implicitly to the parameter type of the argument class, so a value of the wrong type
        ''' throws here.
        ''' </summary>
        Protected Overrides Sub RaiseImageEvent(name As String, ParamArray a As Object())
            Select Case name
                ' RaiseEvent with no handler attached does nothing.
                Case "MouseDownImage" : RaiseEvent MouseDownImage(Me, New _IAccessibleImageCtrlEvents_MouseDownImageEvent(a(0), a(1), a(2), a(3)))
                Case "MouseMoveImage" : RaiseEvent MouseMoveImage(Me, New _IAccessibleImageCtrlEvents_MouseMoveImageEvent(a(0), a(1), a(2), a(3)))
                Case "MouseUpImage" : RaiseEvent MouseUpImage(Me, New _IAccessibleImageCtrlEvents_MouseUpImageEvent(a(0), a(1), a(2), a(3)))
                ' a(0) is the annotation, a(1) the event name and a(2) its argument.
                Case "AnnotationEvent" : RaiseEvent AnnotationEvent(Me, New _IAccessibleImageCtrlEvents_AnnotationEventEvent(a(0), a(1), a(2)))
                Case "AnnotationClicked" : RaiseEvent AnnotationClicked(Me, New _IAccessibleImageCtrlEvents_AnnotationClickedEvent(a(0)))
                Case "AnnotationDoubleClicked" : RaiseEvent AnnotationDoubleClicked(Me, New _IAccessibleImageCtrlEvents_AnnotationDoubleClickedEvent(a(0)))
                Case "DraggingStarted" : RaiseEvent DraggingStarted(Me, New _IAccessibleImageCtrlEvents_DraggingStartedEvent(a(0)))
                Case "DraggingStopped" : RaiseEvent DraggingStopped(Me, New _IAccessibleImageCtrlEvents_DraggingStoppedEvent(a(0)))
                ' These two events take nothing from a.
                Case "DoubleClickImage" : RaiseEvent DoubleClickImage(Me, New _IAccessibleImageCtrlEvents_DoubleClickImageEvent())
                Case "OriginChanged" : RaiseEvent OriginChanged(Me, New _IAccessibleImageCtrlEvents_OriginChangedEvent())
            End Select
        End Sub

        Protected Overrides Function RaiseDragEvent(name As String, data As IVBDataObject, effect As Integer, button As Short, shift As Short, x As Integer, y As Integer) As Integer
            ' Only "OLEDragDrop" is singled out; any other name is treated as a drag-over.
            If name = "OLEDragDrop" Then
                Dim e = New _IAccessibleImageCtrlEvents_OLEDragDropEvent(data, effect, button, shift, x, y)
                RaiseEvent OLEDragDrop(Me, e)
                ' Returns the effect as the handlers left it; with no handler, this is the effect
                ' passed in.
                Return e.effect
            End If
            ' The drag-over state is always 2, whatever the caller passed.
            Dim ev = New _IAccessibleImageCtrlEvents_OLEDragOverEvent(data, effect, button, shift, x, y, 2)
            RaiseEvent OLEDragOver(Me, ev)
            Return ev.effect
        End Function
    End Class

End Namespace
