' Stands in for the application integration ActiveX control (APPLICATIONINTERFACELib, interop
' wrapper AxAPPLICATIONINTERFACELib.AxAppIntegration), which hooked other Windows programs (word
' processors, browsers) into the reader. Those programs cannot be hooked here, so no application
' ever starts, and none of its events is raised; SetLanguage is kept.
Imports System.ComponentModel

Namespace AxAPPLICATIONINTERFACELib
    Public Class _DAppIntegrationEvents_ApplicationActivatedEventEvent
        Public nAppID As Integer
        Public Sub New(ByVal nAppID As Integer)
            Me.nAppID = nAppID
        End Sub
    End Class

    Public Class _DAppIntegrationEvents_ApplicationClosedEventEvent
        Public nAppID As Integer
        Public Sub New(ByVal nAppID As Integer)
            Me.nAppID = nAppID
        End Sub
    End Class

    Public Class _DAppIntegrationEvents_ApplicationStartedEventEvent
        ''' <summary>The integrated application's object (its AppID and document access).</summary>
        Public pAppObject As Object
        Public Sub New(ByVal pAppObject As Object)
            Me.pAppObject = pAppObject
        End Sub
    End Class

    Public Class _DAppIntegrationEvents_ChangedPageEventEvent
        Public nAppID As Integer
        Public Sub New(ByVal nAppID As Integer)
            Me.nAppID = nAppID
        End Sub
    End Class

    Public Class _DAppIntegrationEvents_NewPageEventEvent
        Public nAppID As Integer
        Public Sub New(ByVal nAppID As Integer)
            Me.nAppID = nAppID
        End Sub
    End Class

    Public Class _DAppIntegrationEvents_SelectionEventEvent
        Public nAppID As Integer
        Public nStart As Integer
        Public nLength As Integer
        Public Sub New(ByVal nAppID As Integer, ByVal nStart As Integer, ByVal nLength As Integer)
            Me.nAppID = nAppID : Me.nStart = nStart : Me.nLength = nLength
        End Sub
    End Class

    Public Delegate Sub _DAppIntegrationEvents_ApplicationActivatedEventEventHandler(ByVal sender As Object, ByVal e As _DAppIntegrationEvents_ApplicationActivatedEventEvent)
    Public Delegate Sub _DAppIntegrationEvents_ApplicationClosedEventEventHandler(ByVal sender As Object, ByVal e As _DAppIntegrationEvents_ApplicationClosedEventEvent)
    Public Delegate Sub _DAppIntegrationEvents_ApplicationStartedEventEventHandler(ByVal sender As Object, ByVal e As _DAppIntegrationEvents_ApplicationStartedEventEvent)
    Public Delegate Sub _DAppIntegrationEvents_ChangedPageEventEventHandler(ByVal sender As Object, ByVal e As _DAppIntegrationEvents_ChangedPageEventEvent)
    Public Delegate Sub _DAppIntegrationEvents_NewPageEventEventHandler(ByVal sender As Object, ByVal e As _DAppIntegrationEvents_NewPageEventEvent)
    Public Delegate Sub _DAppIntegrationEvents_SelectionEventEventHandler(ByVal sender As Object, ByVal e As _DAppIntegrationEvents_SelectionEventEvent)

    Public Class AxAppIntegration
        Inherits Control
        Implements ISupportInitialize

        Public Event ApplicationActivatedEvent As _DAppIntegrationEvents_ApplicationActivatedEventEventHandler
        Public Event ApplicationClosedEvent As _DAppIntegrationEvents_ApplicationClosedEventEventHandler
        Public Event ApplicationStartedEvent As _DAppIntegrationEvents_ApplicationStartedEventEventHandler
        Public Event ChangedPageEvent As _DAppIntegrationEvents_ChangedPageEventEventHandler
        Public Event NewPageEvent As _DAppIntegrationEvents_NewPageEventEventHandler
        Public Event SelectionEvent As _DAppIntegrationEvents_SelectionEventEventHandler
        Public Event PauseOrResumeReadingEvent As EventHandler
        Public Event StopReadingEvent As EventHandler

        Public Sub New()
            Visible = False
        End Sub

        ''' <summary>
        ''' The real interop wrapper derives from AxHost, whose OcxState carries the control's saved
        ''' settings into the ActiveX control when it is created. This class derives from Control,
        ''' so the value is only held and nothing reads it.
        ''' </summary>
        Public Property OcxState As AxHost.State
        Public ReadOnly Property Language As Integer

        Public Sub SetLanguage(ByVal language As Integer)
            _Language = language
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace
