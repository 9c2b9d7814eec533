' Stand-in for the maker's web-service host: an HttpListener on 127.0.0.1 that hands each request to
' the KWS JSON service (/KWS/<operation>) or to the SOAP stand-ins (the .asmx paths of My.Settings).
Imports System.Net
Imports System.Text
Imports System.Threading

Namespace WebServicesStandIn
    Public Class WebServiceServer
        Private ReadOnly _listener As New HttpListener()
        Private _thread As Thread
        Private _running As Boolean
        Public ReadOnly Property Port As Integer
        Public ReadOnly Property Store As DataStore
        Private ReadOnly _kws As KwsService
        Private ReadOnly _soap As SoapServices

        Public Sub New(dataDir As String, port As Integer)
            If port = 0 Then port = FreePort()
            Me.Port = port
            Store = New DataStore(dataDir)
            _kws = New KwsService(Store)
            _soap = New SoapServices(Store)
            _listener.Prefixes.Add(BaseUrl)
        End Sub

        Public ReadOnly Property BaseUrl As String
            Get
                Return "http://127.0.0.1:" & Port & "/"
            End Get
        End Property

        Public ReadOnly Property KwsUrl As String
            Get
                Return BaseUrl & "KWS/"
            End Get
        End Property

        ''' <summary>A loopback port nobody listens on now.</summary>
        Public Shared Function FreePort() As Integer
            Dim l As New Sockets.TcpListener(IPAddress.Loopback, 0)
            l.Start()
            Dim p = CType(l.LocalEndpoint, IPEndPoint).Port
            l.Stop()
            Return p
        End Function

        Public Sub Start()
            _listener.Start()
            _running = True
            _thread = New Thread(AddressOf AcceptLoop) With {.IsBackground = True, .Name = "WebServicesStandIn"}
            _thread.Start()
        End Sub

        Public Sub [Stop]()
            _running = False
            Try
                _listener.Stop()
                _listener.Close()
            Catch
            End Try
        End Sub

        Private Sub AcceptLoop()
            While _running
                Dim ctx As HttpListenerContext
                Try
                    ctx = _listener.GetContext()
                Catch
                    Exit While
                End Try
                ThreadPool.QueueUserWorkItem(Sub() Handle(ctx))
            End While
        End Sub

        Private Sub Handle(ctx As HttpListenerContext)
            Dim status = 200
            Dim contentType = "application/json; charset=utf-8"
            Dim answer As String
            Try
                Dim body As String
                Using r As New StreamReader(ctx.Request.InputStream, Encoding.UTF8)
                    body = r.ReadToEnd()
                End Using
                Dim path = ctx.Request.Url.AbsolutePath
                If path.StartsWith("/KWS/", StringComparison.OrdinalIgnoreCase) Then
                    answer = _kws.Handle(path.Substring(5).Trim("/"c), body)
                ElseIf path.EndsWith(".asmx", StringComparison.OrdinalIgnoreCase) Then
                    contentType = "text/xml; charset=utf-8"
                    answer = _soap.Handle(path, ctx.Request.Headers("SOAPAction"), body, status)
                Else
                    status = 404
                    contentType = "text/plain; charset=utf-8"
                    answer = "Not served by the web services stand-in: " & path
                End If
            Catch ex As Exception
                status = 500
                contentType = "text/plain; charset=utf-8"
                answer = ex.ToString()
            End Try
            Try
                Dim bytes = Encoding.UTF8.GetBytes(answer)
                ctx.Response.StatusCode = status
                ctx.Response.ContentType = contentType
                ctx.Response.ContentLength64 = bytes.Length
                ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
                ctx.Response.OutputStream.Close()
            Catch
            End Try
        End Sub
    End Class
End Namespace
