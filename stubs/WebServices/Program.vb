' Stand-in for the maker's web services, which can't be had: a console program that answers, on
' 127.0.0.1 only, the KWS calls of KWSAccess.K3000Access and the SOAP services 004's generated clients
' address (PersWS, CLTLicense, usbserver, mp3web, UnivLibService), from data kept in a folder.
Imports Microsoft.Win32

Namespace WebServicesStandIn
    Public Module Program
        ''' <summary>
        ''' WebServicesStandIn.exe [--data DIR] [--port N] [--register]
        ''' --register writes the KWS address into HKLM\SOFTWARE\DALNELIO\Welnemex 3000\WebLic "KWSServiceUrl"
        ''' (under Mono, HKLM lives in MONO_REGISTRY_PATH); without it K3000Access uses http://127.0.0.1:8740/KWS/.
        ''' </summary>
        Public Function Main(args As String()) As Integer
            Dim dataDir = "webservices-data"
            Dim port = 8740
            Dim register = False
            Dim i = 0
            While i < args.Length
                Select Case args(i)
                    Case "--data" : i += 1 : dataDir = args(i)
                    Case "--port" : i += 1 : port = CInt(args(i))
                    Case "--register" : register = True
                    Case Else
                        Console.Error.WriteLine("usage: WebServicesStandIn.exe [--data DIR] [--port N] [--register]")
                        Return 2
                End Select
                i += 1
            End While
            Dim server As New WebServiceServer(dataDir, port)
            server.Start()
            If register Then
                Using k = Registry.LocalMachine.CreateSubKey("SOFTWARE\DALNELIO\Welnemex 3000\WebLic")
                    k.SetValue("KWSServiceUrl", server.KwsUrl)
                End Using
            End If
            Console.WriteLine("Web services stand-in on {0} (data in {1}); KWS at {2}. Ctrl+C stops.", server.BaseUrl, Path.GetFullPath(dataDir), server.KwsUrl)
            Dim done As New Threading.ManualResetEvent(False)
            AddHandler Console.CancelKeyPress, Sub(s, e)
                                                    e.Cancel = True
                                                    done.Set()
                                                End Sub
            done.WaitOne()
            server.Stop()
            Return 0
        End Function
    End Module
End Namespace
