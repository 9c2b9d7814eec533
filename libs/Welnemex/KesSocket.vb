' Welnemex.KesSocket: the TCP client that talks to the network licence server (K3K). Text goes out as UTF-8;
' whatever arrives is handed on, as it comes, through ReadEvent (the caller joins the pieces of a message).
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Namespace Welnemex.KesSocket

    Public Class ReadEventArgs
        Inherits EventArgs
        Public ReadOnly Property Message As String
        Public Sub New(ByVal message As String)
            Me.Message = message
        End Sub
    End Class

    Public Class KesClientSocket

        Public Event ReadEvent(ByVal sender As Object, ByVal e As ReadEventArgs)

        Public Property ServerIpAddress As String = ""
        Public Property ServerPort As Integer
        Private _client As TcpClient

        Public ReadOnly Property IsConnected As Boolean
            Get
                Return _client IsNot Nothing AndAlso _client.Connected
            End Get
        End Property

        ''' <summary>This end's IP address: of the connection when connected, else the machine's first IPv4 address.</summary>
        Public ReadOnly Property LocalIpAddress As String
            Get
                If IsConnected Then Return DirectCast(_client.Client.LocalEndPoint, IPEndPoint).Address.ToString()
                Try
                    Dim a As IPAddress = Dns.GetHostAddresses(Dns.GetHostName()).FirstOrDefault(Function(x) x.AddressFamily = AddressFamily.InterNetwork)
                    Return If(a Is Nothing, "127.0.0.1", a.ToString())
                Catch ex As Exception
                    Return "127.0.0.1"
                End Try
            End Get
        End Property

        ''' <summary>Connects to ServerIpAddress:ServerPort (host name or address) and starts reading. False when it fails.</summary>
        Public Function Connect() As Boolean
            Close()
            Try
                _client = New TcpClient()
                _client.Connect(ServerIpAddress, ServerPort)
                Dim t As New Thread(AddressOf ReadLoop) With {.IsBackground = True, .Name = "KesClientSocket"}
                t.Start(_client)
                Return True
            Catch ex As Exception
                _client = Nothing
                Return False
            End Try
        End Function

        ''' <summary>Sends the text. False when not connected or the send fails.</summary>
        Public Function SendData(ByVal data As String) As Boolean
            If Not IsConnected Then Return False
            Try
                Dim bytes() As Byte = Encoding.UTF8.GetBytes(data)
                _client.GetStream().Write(bytes, 0, bytes.Length)
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        Public Sub Close()
            If _client IsNot Nothing Then
                _client.Close()
                _client = Nothing
            End If
        End Sub

        Private Sub ReadLoop(ByVal state As Object)
            Dim client As TcpClient = DirectCast(state, TcpClient)
            Dim decoder As Decoder = Encoding.UTF8.GetDecoder()
            Dim buffer(8191) As Byte
            Dim chars(8191) As Char
            Try
                Dim stream As NetworkStream = client.GetStream()
                Do
                    Dim n As Integer = stream.Read(buffer, 0, buffer.Length)
                    If n <= 0 Then Exit Do
                    Dim c As Integer = decoder.GetChars(buffer, 0, n, chars, 0)
                    If c > 0 Then RaiseEvent ReadEvent(Me, New ReadEventArgs(New String(chars, 0, c)))
                Loop
            Catch ex As Exception
                ' closed
            End Try
        End Sub

    End Class

End Namespace
