Imports System.Net
Imports System.Text
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports KWSClasses

Namespace KWSAccess
    ''' <summary>
    ''' The transport of K3000Access: each operation is an HTTP POST of a JSON object of named
    ''' arguments to &lt;ServiceUrl&gt;&lt;Operation&gt;; the answer is a JSON object
    ''' {"Success":bool,"Errors":[{"Code":n,"Description":"…"}],"Result":…}.
    ''' The session id, user agent and product version go along as headers.
    ''' </summary>
    Public Class KWSProxy
        ''' <summary>
        ''' Used only when neither the registry nor the application settings give an address.
        ''' </summary>
        Public Const DefaultServiceUrl As String = "http://127.0.0.1:8740/KWS/"
        Public Const WebLicKey As String = "SOFTWARE\DALNELIO\Welnemex 3000\WebLic"
        Public Const ServiceUrlValue As String = "KWSServiceUrl"

        ''' <summary>
        ''' Expected to be a base address: Invoke appends a slash when one is missing, then the
        ''' operation name.
        ''' </summary>
        Public Property ServiceUrl As String
        Public Property UserAgent As String = "K3000"
        Public Property ProductVersion As String = ""
        Public Property SessionId As String = ""
        ''' <summary>
        ''' Applied as the request's Timeout, which bounds getting the request stream and the
        ''' response.
        ''' </summary>
        Public Property TimeoutMilliseconds As Integer = 30000

        Public Sub New()
            ' The address is read once, here; a later change in the registry or settings takes
            ' effect only for a new proxy.
            ServiceUrl = ReadServiceUrl()
        End Sub

        Public Sub New(serviceUrl As String)
            Me.ServiceUrl = serviceUrl
        End Sub

        ''' <summary>The service address: the WebLic key's "KWSServiceUrl" (machine, then user), else the program's
        ''' app.config appSettings "KWSServiceUrl", else the stand-in on this machine (DefaultServiceUrl).</summary>
        Public Shared Function ReadServiceUrl() As String
            ' Each hive is tried in turn. An unreadable key, e.g. access denied, is swallowed and
            ' the next source is tried. Blank values count as absent.
            For Each hive In {Microsoft.Win32.Registry.LocalMachine, Microsoft.Win32.Registry.CurrentUser}
                Try
                    Using k = hive.OpenSubKey(WebLicKey)
                        Dim v = If(k Is Nothing, Nothing, TryCast(k.GetValue(ServiceUrlValue), String))
                        If Not String.IsNullOrWhiteSpace(v) Then Return v
                    End Using
                Catch
                End Try
            Next
            Try
                Dim v = System.Configuration.ConfigurationManager.AppSettings(ServiceUrlValue)
                If Not String.IsNullOrWhiteSpace(v) Then Return v
            Catch
            End Try
            Return DefaultServiceUrl
        End Function

        ''' <summary>
        ''' Nulls are written out, so every argument name reaches the service even when it is empty.
        ''' RoundtripKind keeps a DateTime's Kind both when sending and when Result reads dates
        ''' back.
        ''' </summary>
        Friend Shared ReadOnly Settings As New JsonSerializerSettings With {
            .NullValueHandling = NullValueHandling.Include,
            .DateTimeZoneHandling = DateTimeZoneHandling.RoundtripKind}

        ''' <summary>Posts one operation and returns the parsed answer. Transport failures come back as an answer with error 215.</summary>
        Public Function Invoke(operation As String, args As Object) As JObject
            Dim url = ServiceUrl
            If Not url.EndsWith("/") Then url &= "/"
            Try
                ' A Nothing args is sent as an empty JSON object "{}".
                Dim body = Encoding.UTF8.GetBytes(JsonConvert.SerializeObject(If(args, New Object()), Settings))
                Dim req = CType(WebRequest.Create(url & operation), HttpWebRequest)
                req.Method = "POST"
                req.ContentType = "application/json; charset=utf-8"
                req.UserAgent = UserAgent
                req.Timeout = TimeoutMilliseconds
                ' Nothing here bypasses the system proxy, so the request goes straight to the
                ' service address.
                req.Proxy = Nothing
                ' A null session or version is sent as an empty header value.
                req.Headers("X-KWS-Session") = If(SessionId, "")
                req.Headers("X-KWS-ProductVersion") = If(ProductVersion, "")
                req.ContentLength = body.Length
                Using s = req.GetRequestStream()
                    s.Write(body, 0, body.Length)
                End Using
                Dim text As String
                Try
                    Using resp = req.GetResponse(), r As New StreamReader(resp.GetResponseStream(), Encoding.UTF8)
                        text = r.ReadToEnd()
                    End Using
                Catch wex As WebException When wex.Response IsNot Nothing
                    Using r As New StreamReader(wex.Response.GetResponseStream(), Encoding.UTF8)
                        text = r.ReadToEnd()
                    End Using
                End Try
                ' A body that is not a JSON object makes Parse throw, which also ends in error
                ' 215.
                Return JObject.Parse(text)
            Catch ex As Exception
                KWSClasses.Logging.Logger.LogWarning("KWS {0} failed: {1}", operation, ex.Message)
                Return Failure(215, "The web service could not be reached: " & ex.Message)
            End Try
        End Function

        ''' <summary>
        ''' Builds the same shape as a service answer, so IsSuccess, Errors and Result treat local
        ''' failures and service failures alike.
        ''' </summary>
        Friend Shared Function Failure(code As Integer, description As String) As JObject
            Dim o As New JObject()
            o("Success") = False
            o("Errors") = New JArray(New JObject(New JProperty("Code", code), New JProperty("Description", description)))
            Return o
        End Function

        Friend Shared Function IsSuccess(answer As JObject) As Boolean
            ' A missing or null "Success" counts as False, as does a null answer.
            Return answer IsNot Nothing AndAlso answer.Value(Of Boolean?)("Success").GetValueOrDefault()
        End Function

        Friend Shared Function Errors(answer As JObject) As List(Of KWSMessageType)
            Dim list As New List(Of KWSMessageType)
            ' The ?. makes a null answer give an empty list; a missing Code becomes 0.
            Dim arr = TryCast(answer?("Errors"), JArray)
            If arr IsNot Nothing Then
                For Each e In arr
                    list.Add(New KWSMessageType(e.Value(Of Integer?)("Code").GetValueOrDefault(), e.Value(Of String)("Description")))
                Next
            End If
            Return list
        End Function

        Friend Shared Function Result(Of T)(answer As JObject) As T
            ' Unsuccessful answers yield Nothing even when they carry a Result.
            If Not IsSuccess(answer) Then Return Nothing
            Dim r = answer("Result")
            If r Is Nothing OrElse r.Type = JTokenType.Null Then Return Nothing
            ' Deserialized with the same settings used for sending, so dates come back with their
            ' kind preserved.
            Return r.ToObject(Of T)(JsonSerializer.Create(Settings))
        End Function
    End Class
End Namespace
