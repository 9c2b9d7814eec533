' K3LocalReadTheWebHost: the link between the program and the local read-the-web host (the browser helper that
' asks the program for speech, definitions and the signed-on user).
'
' Protocol: the accessor listens on 127.0.0.1:<service port>. The host connects and sends requests, one JSON
' object per line (UTF-8):
'   {"messageId":"17","type":"voice","data":{"voice":"Kate","text":"Hello","format":"wav","speed":"0"}}
'   type is "authentication", "definition" (data: dictionary, word) or "voice" (data: voice, text, format, speed).
' Each request is answered on the same connection with one JSON line:
'   {"messageId":"17","type":"voice","data":{...},"audio":{"data":"<base64>","format":"wav",
'    "cuepoints":[{"timeMs":0,"position":0,"count":5}]},"error":{"code":400,"message":"Unknown voice"}}
'   (data, audio and error appear only when set). On Start the accessor also sends the signed-on user's data,
'   as an "authentication" message with messageId "0", to the host at 127.0.0.1:<host port>, when it listens.
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports System.Web.Script.Serialization

Namespace K3LocalReadTheWebHost

    ''' <summary>A voice the program can speak with, as offered to the host.</summary>
    Public Class RtwVoiceData
        Public Property Name As String
        Public Property Id As Integer
        Public Property MinRate As Integer
        Public Property MaxRate As Integer
        Public Property Language As String
    End Class

    ''' <summary>One request from the host and the answer the program fills in.</summary>
    Public Class ReadTheWebMessage

        ''' <summary>
        ''' Echoed back unchanged in the reply so the host can pair it with its request. FromJson
        ''' turns a missing id or type into "" because Convert.ToString of Nothing gives an empty
        ''' string.
        ''' </summary>
        Public Property messageId As String = ""
        Public Property type As String = ""
        ''' <summary>
        ''' Never Nothing, because the constructor substitutes an empty dictionary.
        ''' GetRequestDataField therefore needs no null check.
        ''' </summary>
        Private ReadOnly _request As Dictionary(Of String, Object)
        ''' <summary>
        ''' Holds only the optional keys "data", "audio" and "error". ToJson adds them after
        ''' messageId and type, so keys that were never set are left out of the JSON.
        ''' </summary>
        Private ReadOnly _response As New Dictionary(Of String, Object)
        ''' <summary>
        ''' Created on the first cuepoint. The same list object is stored in the audio dictionary,
        ''' so later additions show up in the output without storing it again.
        ''' </summary>
        Private _cuepoints As List(Of Object)
        ''' <summary>
        ''' The writer of the connection the request arrived on, set by Serve and shared by every
        ''' message from that connection. It stays Nothing for locally built messages such as the
        ''' start-up one, which SendRequestResponseToReadTheWebHost then ignores.
        ''' </summary>
        Friend Reply As StreamWriter

        Public Sub New(ByVal messageId As String, ByVal type As String, Optional ByVal requestData As Dictionary(Of String, Object) = Nothing)
            Me.messageId = messageId
            Me.type = type
            ' Request data that is missing, or is not a JSON object (FromJson's TryCast yields
            ' Nothing), becomes an empty dictionary.
            _request = If(requestData, New Dictionary(Of String, Object))
        End Sub

        ''' <summary>A field of the request's data ("" when the request has none).</summary>
        Public Function GetRequestDataField(ByVal name As String) As Object
            Dim v As Object = Nothing
            ' A missing key and a JSON null both give "". Other values keep their deserialized
            ' type; a JSON number, for example, stays numeric rather than becoming a string, so
            ' callers should convert.
            If _request.TryGetValue(name, v) AndAlso v IsNot Nothing Then Return v
            Return ""
        End Function

        Public Sub SetError(ByVal code As Integer, ByVal message As String)
            ' Replaces any earlier error. Serve itself uses code 100 for unreadable JSON and 101
            ' for an unknown type.
            _response("error") = New Dictionary(Of String, Object) From {{"code", code}, {"message", message}}
        End Sub

        Public Sub SetData(ByVal data As Object)
            _response("data") = data
        End Sub

        Public Sub SetAudioData(ByVal base64Data As String, ByVal format As String)
            ' Audio() creates the audio object on first use, so audio data and cuepoints can be
            ' set in either order and still land in one object.
            Audio()("data") = base64Data
            Audio()("format") = format
        End Sub

        Public Sub AddAudioCuepoint(ByVal timeMs As Integer, ByVal position As Integer, ByVal count As Integer)
            If _cuepoints Is Nothing Then
                _cuepoints = New List(Of Object)
                Audio()("cuepoints") = _cuepoints
            End If
            _cuepoints.Add(New Dictionary(Of String, Object) From {{"timeMs", timeMs}, {"position", position}, {"count", count}})
        End Sub

        Private Function Audio() As Dictionary(Of String, Object)
            ' The DirectCast holds because "audio" is only ever set here, always to a dictionary.
            If Not _response.ContainsKey("audio") Then _response("audio") = New Dictionary(Of String, Object)
            Return DirectCast(_response("audio"), Dictionary(Of String, Object))
        End Function

        Public Sub SetAuthenticationData(ByVal licenseType As String, ByVal userName As String, ByVal voices As List(Of RtwVoiceData),
                                         ByVal defaultVoice As String, ByVal dictionaries As List(Of String), ByVal defaultDictionary As String,
                                         ByVal featureLocks As List(Of String), ByVal wordColor As Integer, ByVal sectionColor As Integer,
                                         ByVal processId As Integer)
            ' Stored through SetData, so a later SetData call replaces it. The lists serialize as
            ' JSON arrays, and each RtwVoiceData becomes an object keyed by its property names.
            SetData(New Dictionary(Of String, Object) From {
                {"licenseType", licenseType}, {"userName", userName}, {"voices", voices}, {"defaultVoice", defaultVoice},
                {"dictionaries", dictionaries}, {"defaultDictionary", defaultDictionary}, {"featureLocks", featureLocks},
                {"wordColor", wordColor}, {"sectionColor", sectionColor}, {"processId", processId}})
        End Sub

        ''' <summary>The answer as one JSON line.</summary>
        Public Function ToJson() As String
            ' Only data, audio and error are copied from _response, so they cannot overwrite
            ' messageId or type.
            Dim all As New Dictionary(Of String, Object) From {{"messageId", messageId}, {"type", type}}
            For Each kv In _response
                all(kv.Key) = kv.Value
            Next
            Return New JavaScriptSerializer().Serialize(all)
        End Function

        ''' <summary>Reads a request line.</summary>
        Public Shared Function FromJson(ByVal json As String) As ReadTheWebMessage
            ' Throws on malformed JSON or on JSON that is not an object. Serve catches this and
            ' answers with error 100.
            Dim d As Dictionary(Of String, Object) = New JavaScriptSerializer().Deserialize(Of Dictionary(Of String, Object))(json)
            Dim id As Object = Nothing, t As Object = Nothing, data As Object = Nothing
            d.TryGetValue("messageId", id)
            d.TryGetValue("type", t)
            d.TryGetValue("data", data)
            Return New ReadTheWebMessage(Convert.ToString(id), Convert.ToString(t), TryCast(data, Dictionary(Of String, Object)))
        End Function

    End Class

    ''' <summary>Listens for the host's requests and raises one event per request type; the handler fills in the
    ''' message and hands it back with SendRequestResponseToReadTheWebHost.</summary>
    Public Class LocalReadTheWebHostAccessor

        Public Event AuthenticationRequestReceived(ByVal msg As ReadTheWebMessage)
        Public Event DefinitionRequestReceived(ByVal msg As ReadTheWebMessage)
        Public Event VoiceRequestReceived(ByVal msg As ReadTheWebMessage)

        ''' <summary>
        ''' Start reads both ports, so ConfigureCommunications has to be called before Start to take
        ''' effect.
        ''' </summary>
        Public Property ServicePort As Integer = 11000
        Public Property HostPort As Integer = 11100
        ''' <summary>
        ''' AcceptLoop receives its own reference to the listener. Replacing this field therefore
        ''' does not redirect an old loop; stopping the old listener is what ends that loop.
        ''' </summary>
        Private _listener As TcpListener
        Private _verbose As Boolean

        Public Sub ConfigureCommunications(ByVal servicePort As Integer, ByVal hostPort As Integer)
            Me.ServicePort = servicePort
            Me.HostPort = hostPort
        End Sub

        ''' <summary>Starts listening and tells a listening host who is signed on. verbose traces the traffic.</summary>
        Public Sub Start(ByVal userName As String, ByVal licenseType As String, ByVal voices As List(Of RtwVoiceData), ByVal defaultVoice As String,
                         ByVal dictionaries As List(Of String), ByVal defaultDictionary As String, ByVal featureLocks As List(Of String),
                         ByVal wordColor As Integer, ByVal sectionColor As Integer, ByVal verbose As Boolean)
            _verbose = verbose
            ' Stops any listener from an earlier Start so the port is released before binding
            ' again.
            Shutdown()
            Try
                ' Bound to loopback only, so only connections from this machine are accepted.
                _listener = New TcpListener(IPAddress.Loopback, ServicePort)
                _listener.Start()
                Dim t As New Thread(AddressOf AcceptLoop) With {.IsBackground = True, .Name = "ReadTheWebAccessor"}
                t.Start(_listener)
            Catch ex As SocketException
                ' Not fatal: the start-up message is still sent, but no requests will be received.
                Trace.TraceWarning("Read the web: cannot listen on port {0}: {1}", ServicePort, ex.Message)
                _listener = Nothing
            End Try
            Dim hello As New ReadTheWebMessage("0", "authentication")
            hello.SetAuthenticationData(licenseType, userName, voices, defaultVoice, dictionaries, defaultDictionary, featureLocks,
                                        wordColor, sectionColor, Process.GetCurrentProcess().Id)
            Try
                Using c As New TcpClient()
                    ' Waits at most 500 ms. On a timeout nothing is sent; a refused connection
                    ' makes Wait throw, which the Catch below absorbs.
                    If c.ConnectAsync(IPAddress.Loopback, HostPort).Wait(500) Then
                        Dim w As New StreamWriter(c.GetStream(), New UTF8Encoding(False))
                        w.WriteLine(hello.ToJson())
                        w.Flush()
                    End If
                End Using
            Catch ex As Exception
                ' no host listening
            End Try
        End Sub

        Public Sub Shutdown()
            If _listener IsNot Nothing Then
                _listener.Stop()
                _listener = Nothing
            End If
        End Sub

        Public Sub SendRequestResponseToReadTheWebHost(ByVal msg As ReadTheWebMessage)
            ' Messages without a connection, such as the start-up message, are dropped silently.
            If msg Is Nothing OrElse msg.Reply Is Nothing Then Exit Sub
            Dim json As String = msg.ToJson()
            If _verbose Then Trace.TraceInformation("Read the web reply: {0}", json)
            ' Locks on the shared writer so replies sent from different threads for the same
            ' connection cannot interleave within a line. Replies may therefore arrive out of
            ' request order, and the host matches them by messageId.
            SyncLock msg.Reply
                msg.Reply.WriteLine(json)
                msg.Reply.Flush()
            End SyncLock
        End Sub

        Private Sub AcceptLoop(ByVal state As Object)
            Dim listener As TcpListener = DirectCast(state, TcpListener)
            Try
                Do
                    ' Blocks until a host connects, then serves each connection on its own
                    ' background thread. Stopping the listener makes this call throw, which ends
                    ' the loop; connections already open keep running.
                    Dim client As TcpClient = listener.AcceptTcpClient()
                    Dim t As New Thread(AddressOf Serve) With {.IsBackground = True}
                    t.Start(client)
                Loop
            Catch ex As Exception
                ' listener stopped
            End Try
        End Sub

        Private Sub Serve(ByVal state As Object)
            ' Disposing the client closes the connection when the read loop ends. The reader and
            ' writer over its stream are not disposed separately.
            Using client As TcpClient = DirectCast(state, TcpClient)
                Try
                    Dim stream As NetworkStream = client.GetStream()
                    Dim reader As New StreamReader(stream, Encoding.UTF8)
                    Dim writer As New StreamWriter(stream, New UTF8Encoding(False))
                    Do
                        Dim line As String = reader.ReadLine()
                        ' Nothing means the host closed the connection.
                        If line Is Nothing Then Exit Do
                        If line.Trim() = "" Then Continue Do
                        If _verbose Then Trace.TraceInformation("Read the web request: {0}", line)
                        Dim msg As ReadTheWebMessage
                        Try
                            msg = ReadTheWebMessage.FromJson(line)
                        Catch ex As Exception
                            ' An unreadable line still gets an answer, with empty messageId and
                            ' type and error 100, and the loop goes on with the next line.
                            msg = New ReadTheWebMessage("", "")
                            msg.Reply = writer
                            msg.SetError(100, "Bad request: " & ex.Message)
                            SendRequestResponseToReadTheWebHost(msg)
                            Continue Do
                        End Try
                        ' Set before the event is raised so the handler can reply. Events run on
                        ' this connection's thread; if no handler is attached, or it never
                        ' replies, the host gets no answer.
                        msg.Reply = writer
                        ' Type names match without regard to case. Any other type is answered at
                        ' once with error 101.
                        Select Case msg.type.ToLowerInvariant()
                            Case "authentication" : RaiseEvent AuthenticationRequestReceived(msg)
                            Case "definition" : RaiseEvent DefinitionRequestReceived(msg)
                            Case "voice" : RaiseEvent VoiceRequestReceived(msg)
                            Case Else
                                msg.SetError(101, "Unknown request type: " & msg.type)
                                SendRequestResponseToReadTheWebHost(msg)
                        End Select
                    Loop
                Catch ex As Exception
                    ' connection closed
                End Try
            End Using
        End Sub

    End Class

End Namespace
