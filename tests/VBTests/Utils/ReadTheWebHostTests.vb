Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports K3LocalReadTheWebHost
Imports Xunit

Namespace Utils

    Public Class ReadTheWebHostTests
        <Fact>
        Public Sub HostRequestIsAnsweredByTheHandler()
            Dim port As Integer
            ' Port 0 lets the system choose a free loopback port; the probe is stopped so the
            ' accessor can bind that port.
            Dim probe As New TcpListener(IPAddress.Loopback, 0)
            probe.Start() : port = DirectCast(probe.LocalEndpoint, IPEndPoint).Port : probe.Stop()

            Dim accessor As New LocalReadTheWebHostAccessor()
            ' The handler answers a known dictionary with data and any other with error 300;
            ' either way it sends the message back itself.
            AddHandler accessor.DefinitionRequestReceived,
                Sub(msg)
                    If msg.GetRequestDataField("dictionary").ToString() = "AHD" Then
                        msg.SetData(New With {.word = msg.GetRequestDataField("word").ToString(), .definition = "a domestic animal"})
                    Else
                        msg.SetError(300, "Unknown dictionary")
                    End If
                    accessor.SendRequestResponseToReadTheWebHost(msg)
                End Sub
            accessor.ConfigureCommunications(port, 1)
            accessor.Start("ann", "STANDALONE", New List(Of RtwVoiceData), "", New List(Of String), "", New List(Of String), 0, 0, False)
            Try
                Using client As New TcpClient("127.0.0.1", port)
                    Dim reader As New StreamReader(client.GetStream(), Encoding.UTF8)
                    ' UTF8Encoding(False) keeps a byte-order mark off the first line, and
                    ' AutoFlush sends each WriteLine at once so ReadLine does not wait.
                    Dim writer As New StreamWriter(client.GetStream(), New UTF8Encoding(False)) With {.AutoFlush = True}
                    ' Each request is one JSON object per line. The reply keeps messageId and
                    ' type, and "data" holds the anonymous object's properties in declared order.
                    writer.WriteLine("{""messageId"":""7"",""type"":""definition"",""data"":{""dictionary"":""AHD"",""word"":""cat""}}")
                    Assert.Equal("{""messageId"":""7"",""type"":""definition"",""data"":{""word"":""cat"",""definition"":""a domestic animal""}}", reader.ReadLine())
                    writer.WriteLine("{""messageId"":""8"",""type"":""definition"",""data"":{""dictionary"":""X"",""word"":""cat""}}")
                    ' SetError puts an "error" object with code and message where "data" would be.
                    Assert.Equal("{""messageId"":""8"",""type"":""definition"",""error"":{""code"":300,""message"":""Unknown dictionary""}}", reader.ReadLine())
                End Using
            Finally
                ' Shutdown runs in Finally, so the port is released even when an assert fails.
                accessor.Shutdown()
            End Try
        End Sub
    End Class

End Namespace
