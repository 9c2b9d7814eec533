' Stand-in for the maker's SOAP services that 004's generated clients address (My.Settings):
'   /PersonalizationWS/PersWS.asmx  personalisation (user preferences, word lists, OCR corrections,
'                                   pronunciations, toolbar sets) kept per user in the data folder
'   /CLTLicense/Service1.asmx       licence check-out server        -> always refuses (SOAP fault)
'   /usbserver/Service1.asmx        USB licence server              -> always refuses (SOAP fault)
'   /mp3web/MP3Service.asmx         licensed MP3 encoder download   -> always refuses (SOAP fault)
'   /UnivLibService/UnivLibWS.asmx  old library settings service; 004 calls none of it -> fault
' SOAP 1.1, document/literal, wrapped, as the generated clients send it.
Imports System.Xml.Linq

Namespace WebServicesStandIn
    Public Class SoapServices
        Private ReadOnly _store As DataStore
        Private Shared ReadOnly SoapNs As XNamespace = "http://schemas.xmlsoap.org/soap/envelope/"
        Private Shared ReadOnly TempUri As XNamespace = "http://tempuri.org/"
        Public Const LicenceRefusedText As String = "Licence refused: the licence server is a local stand-in, which never grants a licence."

        Public Sub New(store As DataStore)
            _store = store
        End Sub

        Public Function Handle(path As String, soapAction As String, body As String, ByRef status As Integer) As String
            Dim p = path.ToLowerInvariant()
            Dim op As XElement
            Try
                op = XDocument.Parse(body).Root.Element(SoapNs + "Body").Elements().First()
            Catch ex As Exception
                status = 500
                Return Fault("soap:Client", "Not a SOAP 1.1 request: " & ex.Message)
            End Try
            If p.EndsWith("/personalizationws/persws.asmx") Then
                Try
                    Return PersWS(op)
                Catch ex As Exception
                    status = 500
                    Return Fault("soap:Server", ex.Message)
                End Try
            End If
            status = 500
            If p.EndsWith("/cltlicense/service1.asmx") OrElse p.EndsWith("/usbserver/service1.asmx") OrElse p.EndsWith("/mp3web/mp3service.asmx") Then
                Return Fault("soap:Server", LicenceRefusedText)
            End If
            Return Fault("soap:Server", "The web services stand-in does not offer " & op.Name.LocalName & " at " & path)
        End Function

        Private Shared Function Envelope(content As XElement) As String
            Dim env As New XElement(SoapNs + "Envelope", New XAttribute(XNamespace.Xmlns + "soap", SoapNs.NamespaceName), New XElement(SoapNs + "Body", content))
            Return "<?xml version=""1.0"" encoding=""utf-8""?>" & env.ToString(SaveOptions.DisableFormatting)
        End Function

        Public Shared Function Fault(code As String, text As String) As String
            Return Envelope(New XElement(SoapNs + "Fault", New XElement("faultcode", code), New XElement("faultstring", text)))
        End Function

        Private Shared Function Reply(op As String, Optional result As Object = Nothing) As String
            Dim resp As New XElement(TempUri + (op & "Response"))
            If result IsNot Nothing Then
                Dim r As New XElement(TempUri + (op & "Result"))
                If TypeOf result Is IEnumerable(Of String) Then
                    For Each s In CType(result, IEnumerable(Of String))
                        r.Add(New XElement(TempUri + "string", s))
                    Next
                ElseIf TypeOf result Is Byte() Then
                    r.Value = Convert.ToBase64String(CType(result, Byte()))
                Else
                    r.Value = result.ToString()
                End If
                resp.Add(r)
            End If
            Return Envelope(resp)
        End Function

        Private Function PersWS(op As XElement) As String
            Dim name = op.Name.LocalName
            Dim arg = Function(n As String) As String
                          Dim e = op.Element(TempUri + n)
                          If e Is Nothing Then e = op.Elements().FirstOrDefault(Function(x) x.Name.LocalName = n)
                          Return If(e Is Nothing, Nothing, e.Value)
                      End Function
            Dim bytes = Function(n As String) As Byte()
                            Dim v = arg(n)
                            Return If(String.IsNullOrEmpty(v), New Byte() {}, Convert.FromBase64String(v))
                        End Function
            If name = "WSGetUserID" Then Return Reply(name, _store.PersWSUserId(arg("i_ActiveToken")))
            Dim uid = CInt(arg("i_UserID"))
            Dim user = If(_store.PersWSUserGuid(uid), "persws-" & uid)
            Select Case name
                Case "WSReadPreferencesVersionNumber" : Return Reply(name, _store.FileVersion("preferences", user, "preferences"))
                Case "WSReadPreferences" : Return Reply(name, If(_store.ReadFile("preferences", user, "preferences"), New Byte() {}))
                Case "WSUpdatePreferences"
                    _store.WriteFile("preferences", user, "preferences", bytes("i_PreferencesContents"))
                    Return Reply(name)
                Case "WSReadWordLists" : Return Reply(name, _store.FileNames("wordlist", user))
                Case "WSReadWordListVersionNumber" : Return Reply(name, _store.FileVersion("wordlist", user, arg("i_WordListName")))
                Case "WSReadWordList" : Return Reply(name, If(_store.ReadFile("wordlist", user, arg("i_WordListName")), New Byte() {}))
                Case "WSUpdateWordList", "WSCreateWordList"
                    _store.WriteFile("wordlist", user, arg("i_WordListName"), bytes("i_WordListFileContents"))
                    Return Reply(name)
                Case "WSDeleteWordList"
                    _store.DeleteFile("wordlist", user, arg("i_WordListName"))
                    Return Reply(name)
                Case "WSRenameWordList"
                    Dim b = _store.ReadFile("wordlist", user, arg("i_OldListName"))
                    If b IsNot Nothing Then
                        _store.WriteFile("wordlist", user, arg("i_NewListName"), b)
                        _store.DeleteFile("wordlist", user, arg("i_OldListName"))
                    End If
                    Return Reply(name)
                Case "WSReadOCRCorrectionsVersionNumber" : Return Reply(name, _store.FileVersion("ocrcorrections", user, "ocrcorrections"))
                Case "WSReadOCRCorrections" : Return Reply(name, If(_store.ReadFile("ocrcorrections", user, "ocrcorrections"), New Byte() {}))
                Case "WSUpdateOCRCorrections"
                    _store.WriteFile("ocrcorrections", user, "ocrcorrections", bytes("i_OCRCorrectionsFileContents"))
                    Return Reply(name)
                Case "WSReadVoiceEngines" : Return Reply(name, _store.FileNames("pronunciations", user))
                Case "WSReadVoiceEngineVersionNumber" : Return Reply(name, _store.FileVersion("pronunciations", user, arg("i_VoiceEngine")))
                Case "WSReadPronunciations" : Return Reply(name, If(_store.ReadFile("pronunciations", user, arg("i_VoiceEngine")), New Byte() {}))
                Case "WSUpdatePronunciations"
                    _store.WriteFile("pronunciations", user, arg("i_VoiceEngine"), bytes("i_VoiceEngineFileContents"))
                    Return Reply(name)
                Case "WSReadToolbarSets" : Return Reply(name, _store.FileNames("toolbarset", user))
                Case "WSReadToolbarSet" : Return Reply(name, If(_store.ReadFile("toolbarset", user, arg("i_ToolbarSetName")), New Byte() {}))
                Case "WSCreateToolbarSet"
                    _store.WriteFile("toolbarset", user, arg("i_ToolbarSetName"), bytes("i_ToolbarSetContents"))
                    Return Reply(name)
                Case "WSDeleteToolbarSet"
                    _store.DeleteFile("toolbarset", user, arg("i_ToolbarSetName"))
                    Return Reply(name)
                Case Else
                    Throw New InvalidOperationException("PersWS has no operation " & name)
            End Select
        End Function
    End Class
End Namespace
