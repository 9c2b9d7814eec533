' Stands in for the Microsoft Winsock ActiveX control (MSWINSCK.OCX: MSWinsockLib and its
' interop wrapper AxMSWinsockLib.AxWinsock). TCP over System.Net.Sockets: Listen, Accept,
' Connect, SendData, GetData, Close, with the control's events raised on the thread that made it.
Imports System.ComponentModel
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Namespace MSWinsockLib
    Public Enum StateConstants As Short
        sckClosed = 0
        sckOpen = 1
        sckListening = 2
        sckConnectionPending = 3
        sckResolvingHost = 4
        sckHostResolved = 5
        sckConnecting = 6
        sckConnected = 7
        sckClosing = 8
        sckError = 9
    End Enum

    Public Enum ProtocolConstants
        sckTCPProtocol = 0
        sckUDPProtocol = 1
    End Enum

    Public Enum ErrorConstants
        sckConnectAborted = 10053
        sckConnectionReset = 10054
        sckConnectionRefused = 10061
        sckAddressInUse = 10048
        sckTimedout = 10060
        sckHostNotFound = 11001
        sckBadState = 40006
    End Enum
End Namespace

Namespace AxMSWinsockLib
    Public Class DMSWinsockControlEvents_ConnectionRequestEvent
        Public requestID As Integer
        Public Sub New(ByVal requestID As Integer)
            Me.requestID = requestID
        End Sub
    End Class

    Public Class DMSWinsockControlEvents_DataArrivalEvent
        Public bytesTotal As Integer
        Public Sub New(ByVal bytesTotal As Integer)
            Me.bytesTotal = bytesTotal
        End Sub
    End Class

    Public Class DMSWinsockControlEvents_ErrorEvent
        Public number As Short
        Public description As String
        Public scode As Integer
        Public source As String
        Public helpFile As String = ""
        Public helpContext As Integer
        Public cancelDisplay As Boolean
        Public Sub New(ByVal number As Short, ByVal description As String, ByVal scode As Integer, ByVal source As String, ByVal helpFile As String, ByVal helpContext As Integer, ByVal cancelDisplay As Boolean)
            Me.number = number : Me.description = description : Me.scode = scode
            Me.source = source : Me.helpFile = helpFile : Me.helpContext = helpContext : Me.cancelDisplay = cancelDisplay
        End Sub
    End Class

    Public Delegate Sub DMSWinsockControlEvents_ConnectionRequestEventHandler(ByVal sender As Object, ByVal e As DMSWinsockControlEvents_ConnectionRequestEvent)
    Public Delegate Sub DMSWinsockControlEvents_DataArrivalEventHandler(ByVal sender As Object, ByVal e As DMSWinsockControlEvents_DataArrivalEvent)
    Public Delegate Sub DMSWinsockControlEvents_ErrorEventHandler(ByVal sender As Object, ByVal e As DMSWinsockControlEvents_ErrorEvent)

    ''' <summary>The Winsock control: one TCP socket, either listening or connected.</summary>
    Public Class AxWinsock
        Inherits Control
        Implements ISupportInitialize

        ' Connections accepted by a listener and waiting for Accept(requestID) on any control.
        Private Shared ReadOnly pending As New Dictionary(Of Integer, TcpClient)
        Private Shared nextRequestId As Integer = 1000

        Private owner As Control
        Private ReadOnly gate As New Object
        Private listener As TcpListener
        Private client As TcpClient
        Private stream As NetworkStream
        Private ReadOnly received As New List(Of Byte)
        Private state As MSWinsockLib.StateConstants = MSWinsockLib.StateConstants.sckClosed
        Private generation As Integer

        Public Event ConnectionRequest As DMSWinsockControlEvents_ConnectionRequestEventHandler
        Public Event DataArrival As DMSWinsockControlEvents_DataArrivalEventHandler
        Public Event [Error] As DMSWinsockControlEvents_ErrorEventHandler
        Public Event CloseEvent As EventHandler
        Public Event ConnectEvent As EventHandler

        Public Sub New()
            Visible = False
        End Sub

        Public Property OcxState As AxHost.State
        Public Property LocalPort As Integer
        Public Property RemoteHost As String = ""
        Public Property RemotePort As Integer
        ''' <summary>
        ''' Protocol is stored but never read, so every socket here is TCP. The real control also
        ''' does UDP when this is set to sckUDPProtocol.
        ''' </summary>
        Public Property Protocol As MSWinsockLib.ProtocolConstants = MSWinsockLib.ProtocolConstants.sckTCPProtocol

        Public ReadOnly Property CtlState As Short
            Get
                Return state
            End Get
        End Property

        Public ReadOnly Property BytesReceived As Integer
            Get
                SyncLock gate
                    Return received.Count
                End SyncLock
            End Get
        End Property

        Public ReadOnly Property RemoteHostIP As String
            Get
                If client Is Nothing OrElse Not client.Connected Then Return ""
                Return CType(client.Client.RemoteEndPoint, IPEndPoint).Address.ToString()
            End Get
        End Property

        ''' <summary>Listens on LocalPort of this machine (loopback); each caller raises ConnectionRequest.</summary>
        Public Sub Listen()
            If state <> MSWinsockLib.StateConstants.sckClosed Then Throw New InvalidOperationException("Wrong protocol or connection state for the requested transaction or request")
            TakeOwnerContext()
            ' The listener is bound to the loopback address only, so only callers on this machine
            ' can connect. The real control listens on every local address unless a local IP is
            ' bound.
            listener = New TcpListener(IPAddress.Loopback, LocalPort)
            listener.Start()
            If LocalPort = 0 Then LocalPort = CType(listener.LocalEndpoint, IPEndPoint).Port
            state = MSWinsockLib.StateConstants.sckListening
            AcceptNext(listener, generation)
        End Sub

        Private Sub AcceptNext(ByVal l As TcpListener, ByVal gen As Integer)
            Try
                l.BeginAcceptTcpClient(Sub(ar)
                                           Dim c As TcpClient
                                           Try
                                               c = l.EndAcceptTcpClient(ar)
                                           Catch
                                               Return ' listener closed
                                           End Try
                                           Dim id As Integer
                                           SyncLock pending
                                               nextRequestId += 1 : id = nextRequestId
                                               pending(id) = c
                                           End SyncLock
                                           Post(gen, Sub() RaiseEvent ConnectionRequest(Me, New DMSWinsockControlEvents_ConnectionRequestEvent(id)))
                                           AcceptNext(l, gen)
                                       End Sub, Nothing)
            Catch
            End Try
        End Sub

        ''' <summary>Takes over the connection that a listener announced with this requestID.</summary>
        Public Sub Accept(ByVal requestID As Integer)
            Dim c As TcpClient = Nothing
            SyncLock pending
                If pending.TryGetValue(requestID, c) Then pending.Remove(requestID)
            End SyncLock
            If c Is Nothing Then Throw New ArgumentException("Invalid request ID", "requestID")
            TakeOwnerContext()
            Attach(c)
        End Sub

        ''' <summary>Connects to RemoteHost:RemotePort; ConnectEvent or Error follows.</summary>
        Public Sub Connect(Optional ByVal remoteHost As Object = Nothing, Optional ByVal remotePort As Object = Nothing)
            If remoteHost IsNot Nothing Then Me.RemoteHost = CStr(remoteHost)
            If remotePort IsNot Nothing Then Me.RemotePort = CInt(remotePort)
            If state <> MSWinsockLib.StateConstants.sckClosed Then Throw New InvalidOperationException("Wrong protocol or connection state for the requested transaction or request")
            TakeOwnerContext()
            state = MSWinsockLib.StateConstants.sckConnecting
            Dim c As New TcpClient()
            Try
                ' Connect blocks the calling thread for up to 3000 ms and reports a timeout as
                ' 10060 (sckTimedout). The real control returns at once and resolves and connects
                ' in the background, so sckResolvingHost and sckHostResolved are never set here.
                Dim ar = c.BeginConnect(Me.RemoteHost, Me.RemotePort, Nothing, Nothing)
                If Not ar.AsyncWaitHandle.WaitOne(3000) Then Throw New SocketException(10060)
                c.EndConnect(ar)
            Catch ex As SocketException
                c.Close()
                state = MSWinsockLib.StateConstants.sckError
                Dim gen = generation
                Post(gen, Sub() RaiseEvent [Error](Me, New DMSWinsockControlEvents_ErrorEvent(CShort(Math.Min(ex.ErrorCode, Short.MaxValue)), ex.Message, ex.ErrorCode, "Winsock", "", 0, False)))
                Return
            End Try
            Attach(c)
            Dim g = generation
            Post(g, Sub() RaiseEvent ConnectEvent(Me, EventArgs.Empty))
        End Sub

        Private Sub Attach(ByVal c As TcpClient)
            client = c
            stream = c.GetStream()
            state = MSWinsockLib.StateConstants.sckConnected
            If c.Client.LocalEndPoint IsNot Nothing Then LocalPort = CType(c.Client.LocalEndPoint, IPEndPoint).Port
            ReadNext(stream, generation)
        End Sub

        Private Sub ReadNext(ByVal s As NetworkStream, ByVal gen As Integer)
            Dim buffer(8191) As Byte
            Try
                s.BeginRead(buffer, 0, buffer.Length, Sub(ar)
                                                           Dim n As Integer
                                                           Try
                                                               n = s.EndRead(ar)
                                                           Catch
                                                               n = 0
                                                           End Try
                                                           If n <= 0 Then
                                                               Post(gen, Sub()
                                                                             state = MSWinsockLib.StateConstants.sckClosing
                                                                             RaiseEvent CloseEvent(Me, EventArgs.Empty)
                                                                         End Sub)
                                                               Return
                                                           End If
                                                           Dim total As Integer
                                                           SyncLock gate
                                                               received.AddRange(buffer.Take(n))
                                                               total = received.Count
                                                           End SyncLock
                                                           Post(gen, Sub() RaiseEvent DataArrival(Me, New DMSWinsockControlEvents_DataArrivalEvent(total)))
                                                           ReadNext(s, gen)
                                                       End Sub, Nothing)
            Catch
            End Try
        End Sub

        ''' <summary>Sends a string (one byte a character, as the control does) or a byte array.</summary>
        Public Sub SendData(ByVal data As Object)
            If state <> MSWinsockLib.StateConstants.sckConnected OrElse stream Is Nothing Then Throw New InvalidOperationException("Wrong protocol or connection state for the requested transaction or request")
            Dim bytes As Byte() = If(TypeOf data Is Byte(), DirectCast(data, Byte()), Encoding.GetEncoding(28591).GetBytes(CStr(data)))
            ' The write is synchronous and raises no SendProgress or SendComplete event. The real
            ' control has both, and this stub does not declare them.
            stream.Write(bytes, 0, bytes.Length)
            stream.Flush()
        End Sub

        ''' <summary>Hands over the received data (and removes it): a String, or a Byte array when type is vbByte + vbArray.</summary>
        Public Sub GetData(ByRef data As Object, Optional ByVal type As Object = Nothing, Optional ByVal maxLen As Object = Nothing)
            Dim bytes As Byte()
            SyncLock gate
                Dim n = received.Count
                If maxLen IsNot Nothing AndAlso CInt(maxLen) >= 0 Then n = Math.Min(n, CInt(maxLen))
                bytes = received.GetRange(0, n).ToArray()
                received.RemoveRange(0, n)
            End SyncLock
            If type IsNot Nothing AndAlso CInt(type) = (VariantType.Byte Or VariantType.Array) Then
                data = bytes
            Else
                data = Encoding.GetEncoding(28591).GetString(bytes)
            End If
        End Sub

        ''' <summary>Shows the received data without removing it.</summary>
        Public Sub PeekData(ByRef data As Object, Optional ByVal type As Object = Nothing, Optional ByVal maxLen As Object = Nothing)
            ' type and maxLen are ignored here, so PeekData always gives the whole buffer as a
            ' String. The real control honours both arguments as GetData does.
            SyncLock gate
                data = Encoding.GetEncoding(28591).GetString(received.ToArray())
            End SyncLock
        End Sub

        Public Sub Close()
            generation += 1
            If listener IsNot Nothing Then listener.Stop() : listener = Nothing
            If client IsNot Nothing Then client.Close() : client = Nothing
            stream = Nothing
            SyncLock gate
                received.Clear()
            End SyncLock
            state = MSWinsockLib.StateConstants.sckClosed
        End Sub

        ' Events go to the thread that last worked the control (the UI thread of the form).
        Private Sub TakeOwnerContext()
            owner = UiThread.Current()
        End Sub

        ' Events of a socket that was closed since (older generation) are dropped.
        Private Sub Post(ByVal gen As Integer, ByVal action As Action)
            UiThread.Post(owner, Sub() If gen = generation Then action())
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then Close()
            MyBase.Dispose(disposing)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace
