Imports System.IO
Imports System.Threading
Imports System.Windows.Forms
Imports Xunit

Namespace Outside

    Public Class WinsockTests
        Private Shared Sub PumpUntil(ByVal done As Func(Of Boolean))
            Dim limit = DateTime.Now.AddSeconds(10)
            While Not done() AndAlso DateTime.Now < limit
                Application.DoEvents()
                Thread.Sleep(10)
            End While
            Assert.True(done())
        End Sub

        <Fact>
        Public Sub SendAndReceiveOnLoopback()
            Using listener As New AxMSWinsockLib.AxWinsock, server As New AxMSWinsockLib.AxWinsock, client As New AxMSWinsockLib.AxWinsock
                Dim serverGot = "", clientGot = ""
                AddHandler listener.ConnectionRequest, Sub(s, e) server.Accept(e.requestID)
                AddHandler server.DataArrival, Sub(s, e)
                                                   Dim d As Object = Nothing
                                                   server.GetData(d)
                                                   serverGot &= CStr(d)
                                               End Sub
                AddHandler client.DataArrival, Sub(s, e)
                                                   Dim d As String = ""
                                                   client.GetData(d)
                                                   clientGot &= d
                                               End Sub
                listener.LocalPort = 0
                listener.Listen()
                Assert.Equal(CShort(MSWinsockLib.StateConstants.sckListening), listener.CtlState)
                client.RemoteHost = "127.0.0.1"
                client.RemotePort = listener.LocalPort
                client.Connect()
                PumpUntil(Function() server.CtlState = MSWinsockLib.StateConstants.sckConnected)
                client.SendData("k3000;")
                PumpUntil(Function() serverGot = "k3000;")
                server.SendData("dFile:///x;")
                PumpUntil(Function() clientGot = "dFile:///x;")
                Dim closed = False
                AddHandler server.CloseEvent, Sub(s, e) closed = True
                client.Close()
                PumpUntil(Function() closed)
                listener.Close()
                Assert.Equal(CShort(MSWinsockLib.StateConstants.sckClosed), listener.CtlState)
            End Using
        End Sub
    End Class

    Public Class CredentialTests
        <Fact>
        Public Sub CredentialsAreSavedLoadedAndDeleted()
            Dim store = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"), "credentials.xml")
            Environment.SetEnvironmentVariable("CREDENTIALMANAGEMENT_FILE", store)
            Try
                Dim c As New CredentialManagement.Credential With {.Target = "K3000-WL", .Username = "ann", .Password = "s3cret",
                    .Description = "a\b", .PersistanceType = CredentialManagement.PersistanceType.LocalComputer}
                Assert.True(c.Save())
                Assert.DoesNotContain("s3cret", File.ReadAllText(store))
                Dim back As New CredentialManagement.Credential With {.Target = "K3000-WL"}
                Assert.True(back.Load())
                Assert.Equal("ann", back.Username)
                Assert.Equal("s3cret", back.Password)
                Assert.Equal("a\b", back.Description)
                Assert.True(New CredentialManagement.Credential With {.Target = "K3000-WL", .Username = "ann"}.Delete())
                Assert.False(New CredentialManagement.Credential With {.Target = "K3000-WL"}.Load())
            Finally
                Environment.SetEnvironmentVariable("CREDENTIALMANAGEMENT_FILE", Nothing)
                Directory.Delete(Path.GetDirectoryName(store), True)
            End Try
        End Sub
    End Class

    Public Class RegistrationTests
        <Fact>
        Public Sub RegistrationAndLicenceChecksRefuse()
            Using reg As New AxRegClient.AxRegistrationClient, gate As New AxGATEKEEPERLib.AxGatekeeperControl
                Dim answer As RegClient.STATUS = RegClient.STATUS.NONE
                AddHandler reg.WebProgress, Sub(s, e) answer = e.sts
                reg.Login.Parameters(ParameterManager.ParmId.UserName).Value = "ann"
                reg.SubmitLogin()
                Assert.Equal(RegClient.STATUS.SERVER_UNAVAILABLE, answer)
                Assert.NotEqual(RegClient.VERIFYSERIALRETURN.TRUE_VALID, reg.VerifySerialNumberEx("1234-5678", RegClient.PRODUCTCODE.Cydeto, "22.0", RegClient.VERSIONOPERATOR.OP_GREATERTHANOREQUALTO))
                Assert.Equal("", gate.ValidateLTGCode("ANY-CODE"))
                Assert.NotEqual(CShort(1), gate.SaveCheckedOutNetLicenseEx("ann", 1, "", "", "", "", "pc"))
                Assert.Equal("", gate.GetCheckedOutNetLicense())
            End Using
        End Sub
    End Class

    Public Class GoogleDriveTests
        <Fact>
        Public Sub SavedFileLandsInTheDriveFolderAndComesBack()
            Dim folder = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
            Dim cred = Google.Apis.Auth.OAuth2.GoogleWebAuthorizationBroker.AuthorizeAsync(New Google.Apis.Auth.OAuth2.ClientSecrets, {Google.Apis.Drive.v3.DriveService.Scope.DriveFile}, "user", CancellationToken.None).Result
            Dim service As New Google.Apis.Drive.v3.DriveService(New Google.Apis.Services.BaseClientService.Initializer With {.HttpClientInitializer = cred, .ApplicationName = "Welnemex 3000"}) With {.Folder = folder}
            Using fs As New MemoryStream(Text.Encoding.UTF8.GetBytes("hello drive"))
                Dim upload = service.Files.Create(New Google.Apis.Drive.v3.Data.File With {.Name = "Notes.txt", .MimeType = "text/plain"}, fs, "text/plain")
                upload.Upload()
                Assert.NotNull(upload.ResponseBody)
            End Using
            Assert.Equal("hello drive", File.ReadAllText(Path.Combine(folder, "My Drive", "Notes.txt")))
            Dim list = service.Files.List()
            list.Q = "'root' in parents and trashed = false"
            Dim found = list.ExecuteAsync(CancellationToken.None).Result.Files.Single()
            Assert.Equal("Notes.txt", found.Name) : Assert.Equal("txt", found.FileExtension)
            Using back As New MemoryStream()
                Assert.Equal(Google.Apis.Download.DownloadStatus.Completed, service.Files.Get(found.Id).DownloadWithStatus(back).Status)
                Assert.Equal("hello drive", Text.Encoding.UTF8.GetString(back.ToArray()))
            End Using
            Directory.Delete(folder, True)
        End Sub
    End Class

End Namespace
