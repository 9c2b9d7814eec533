' Forwards calls for reading, updating, creating, deleting and renaming per-user items on a SOAP
' web service: preferences, named word lists, OCR corrections, pronunciations per voice engine,
' and named toolbar sets. Each remote operation is offered three ways: a blocking method, an
' asynchronous method, and a completion event. Blocking methods pass their arguments to the
' inherited Invoke and cast the first element of the returned array. Asynchronous methods hand the
' same argument array to InvokeAsync with a cached callback, which later unpacks
' InvokeCompletedEventArgs and raises the matching public event. Every operation except
' WSGetUserID takes an integer user ID, and WSGetUserID returns an integer for a Guid token. The
' endpoint comes from application settings, and the Url and UseDefaultCredentials overrides share
' a flag that decides whether moving away from a local address turns default credentials back off.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace PersonalizationWS
    
    ''' <summary>
    ''' Binds the class to the SOAP binding named PersWSSoap. DebuggerStepThrough makes the debugger
    ''' step over these members instead of into them. The designer category makes the IDE open the
    ''' file as code rather than as a design surface. Inheriting SoapHttpClientProtocol supplies
    ''' Invoke, InvokeAsync, CancelAsync, Url and credential handling, and every member below builds
    ''' on these.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4016"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="PersWSSoap", [Namespace]:="http://tempuri.org/"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class PersWS
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Holds the callback passed to InvokeAsync for WSGetUserID. It stays Nothing until the
        ''' first asynchronous call and is reused after that, so each proxy instance creates at most
        ''' one delegate per operation. Each of the fields that follow plays the same role for its
        ''' own operation and points at exactly one private On...OperationCompleted method.
        ''' </summary>
        Private WSGetUserIDOperationCompleted As System.Threading.SendOrPostCallback
        
        Private WSReadPreferencesVersionNumberOperationCompleted As System.Threading.SendOrPostCallback
        
        Private WSReadPreferencesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private WSUpdatePreferencesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private WSReadWordListsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private WSReadWordListVersionNumberOperationCompleted As System.Threading.SendOrPostCallback
        
        Private WSReadWordListOperationCompleted As System.Threading.SendOrPostCallback
        
        Private WSUpdateWordListOperationCompleted As System.Threading.SendOrPostCallback
        
        Private WSCreateWordListOperationCompleted As System.Threading.SendOrPostCallback
        
        Private WSDeleteWordListOperationCompleted As System.Threading.SendOrPostCallback
        
        Private WSRenameWordListOperationCompleted As System.Threading.SendOrPostCallback
        
        Private WSReadOCRCorrectionsVersionNumberOperationCompleted As System.Threading.SendOrPostCallback
        
        Private WSReadOCRCorrectionsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private WSUpdateOCRCorrectionsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private WSReadVoiceEnginesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private WSReadVoiceEngineVersionNumberOperationCompleted As System.Threading.SendOrPostCallback
        
        Private WSReadPronunciationsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private WSUpdatePronunciationsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private WSReadToolbarSetsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private WSReadToolbarSetOperationCompleted As System.Threading.SendOrPostCallback
        
        Private WSCreateToolbarSetOperationCompleted As System.Threading.SendOrPostCallback
        
        Private WSDeleteToolbarSetOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Records whether the credential setting came from a caller rather than from the
        ''' constructor. The Url setter reads this flag, so it clears UseDefaultCredentials only
        ''' when the constructor turned them on automatically.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' Reads the endpoint address from application settings and assigns it through the Url
        ''' override. At that moment the base Url is still unset, so IsLocalFileSystemWebService in
        ''' the setter receives Nothing, returns False, and the setter leaves the credentials alone.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.Url = My.MySettings.Default.Welnemex_3000_PersonalizationWS_PersWS
            ' A settings URL whose host is localhost and whose port is 1024 or above turns on the
            ' running user's default credentials. Example: host localhost on port 8080 takes this
            ' branch, while the same host on port 80 goes to Else.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                ' Must come after the previous line. Assigning through the UseDefaultCredentials
                ' override sets the flag to True, and resetting it here is what marks the
                ' credentials as chosen automatically rather than by a caller.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' A non-local settings URL leaves UseDefaultCredentials at the base default but
                ' still sets the flag. As a result, later Url assignments on this instance never
                ' switch credentials.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Hides the base Url so that changing endpoints can undo the automatic credential choice
        ''' made in the constructor.
        ''' </summary>
        Public Overloads Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' The first two conditions look at the old address in MyBase.Url, so the
                ' assignment below must stay last. Example: constructed with localhost on port
                ' 8080 (credentials on, flag False), then set to a remote host on port 80. The old
                ' address is local, the flag is False and the new address is not local, so
                ' credentials are switched off. Setting localhost on port 9000 instead keeps them
                ' on. A caller who assigned UseDefaultCredentials earlier keeps that choice in
                ' every case.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly so the flag stays False. Going through
                    ' Me.UseDefaultCredentials would record this automatic change as a caller's
                    ' choice.
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Any assignment through this property counts as explicit, even one that repeats the
        ''' current value. After it, the Url setter stops changing credentials for this instance.
        ''' </summary>
        Public Overloads Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Raised after an asynchronous WSGetUserID call finishes. The event-based pattern of the
        ''' base class posts completion through the synchronization context captured when
        ''' InvokeAsync started, such as a UI thread. Handlers receive the results array, the error,
        ''' the cancelled flag and the caller's state, all wrapped in WSGetUserIDCompletedEventArgs.
        ''' </summary>
        Public Event WSGetUserIDCompleted As WSGetUserIDCompletedEventHandler
        
        Public Event WSReadPreferencesVersionNumberCompleted As WSReadPreferencesVersionNumberCompletedEventHandler
        
        Public Event WSReadPreferencesCompleted As WSReadPreferencesCompletedEventHandler
        
        ''' <summary>
        ''' Operations with no return value raise their events with plain AsyncCompletedEventArgs,
        ''' so handlers see only Error, Cancelled and UserState. This holds for every update,
        ''' create, delete and rename event in this class.
        ''' </summary>
        Public Event WSUpdatePreferencesCompleted As WSUpdatePreferencesCompletedEventHandler
        
        Public Event WSReadWordListsCompleted As WSReadWordListsCompletedEventHandler
        
        Public Event WSReadWordListVersionNumberCompleted As WSReadWordListVersionNumberCompletedEventHandler
        
        Public Event WSReadWordListCompleted As WSReadWordListCompletedEventHandler
        
        Public Event WSUpdateWordListCompleted As WSUpdateWordListCompletedEventHandler
        
        Public Event WSCreateWordListCompleted As WSCreateWordListCompletedEventHandler
        
        Public Event WSDeleteWordListCompleted As WSDeleteWordListCompletedEventHandler
        
        Public Event WSRenameWordListCompleted As WSRenameWordListCompletedEventHandler
        
        Public Event WSReadOCRCorrectionsVersionNumberCompleted As WSReadOCRCorrectionsVersionNumberCompletedEventHandler
        
        Public Event WSReadOCRCorrectionsCompleted As WSReadOCRCorrectionsCompletedEventHandler
        
        Public Event WSUpdateOCRCorrectionsCompleted As WSUpdateOCRCorrectionsCompletedEventHandler
        
        Public Event WSReadVoiceEnginesCompleted As WSReadVoiceEnginesCompletedEventHandler
        
        Public Event WSReadVoiceEngineVersionNumberCompleted As WSReadVoiceEngineVersionNumberCompletedEventHandler
        
        Public Event WSReadPronunciationsCompleted As WSReadPronunciationsCompletedEventHandler
        
        Public Event WSUpdatePronunciationsCompleted As WSUpdatePronunciationsCompletedEventHandler
        
        Public Event WSReadToolbarSetsCompleted As WSReadToolbarSetsCompletedEventHandler
        
        Public Event WSReadToolbarSetCompleted As WSReadToolbarSetCompletedEventHandler
        
        Public Event WSCreateToolbarSetCompleted As WSCreateToolbarSetCompletedEventHandler
        
        Public Event WSDeleteToolbarSetCompleted As WSDeleteToolbarSetCompletedEventHandler
        
        ''' <summary>
        ''' The SOAPAction and namespaces come from this attribute. With literal use and wrapped
        ''' style, the arguments travel inside one element named after the operation, each under its
        ''' parameter name, so renaming i_ActiveToken changes the request the service receives.
        ''' Invoke looks up this attribute through the method-name string, so that string must match
        ''' the method name exactly.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/WSGetUserID", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function WSGetUserID(ByVal i_ActiveToken As System.Guid) As Integer
            ' Invoke serializes the Guid and blocks until the response arrives. On failure it
            ' throws, for example SoapException for a SOAP fault or WebException for a transport
            ' error, instead of returning. Element 0 of the returned array is the deserialized
            ' return value.
            Dim results() As Object = Me.Invoke("WSGetUserID", New Object() {i_ActiveToken})
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as the user state. The base class tracks pending asynchronous calls on
        ''' this instance by their state object, so two overlapping calls with the same state,
        ''' Nothing included, are refused with InvalidOperationException. To run several calls at
        ''' once, pass distinct userState values.
        ''' </summary>
        Public Overloads Sub WSGetUserIDAsync(ByVal i_ActiveToken As System.Guid)
            Me.WSGetUserIDAsync(i_ActiveToken, Nothing)
        End Sub
        
        ''' <summary>
        ''' Creates the completion delegate on first use and reuses it afterward. The order of the
        ''' argument array must match the parameter order of the blocking method with the same
        ''' operation name, because the values are serialized against that method's signature.
        ''' </summary>
        Public Overloads Sub WSGetUserIDAsync(ByVal i_ActiveToken As System.Guid, ByVal userState As Object)
            If (Me.WSGetUserIDOperationCompleted Is Nothing) Then
                Me.WSGetUserIDOperationCompleted = AddressOf Me.OnWSGetUserIDOperationCompleted
            End If
            Me.InvokeAsync("WSGetUserID", New Object() {i_ActiveToken}, Me.WSGetUserIDOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Called by the base class with the InvokeCompletedEventArgs it built for this call.
        ''' Testing the event's hidden backing field WSGetUserIDCompletedEvent avoids building event
        ''' arguments when nothing is subscribed.
        ''' </summary>
        Private Sub OnWSGetUserIDOperationCompleted(ByVal arg As Object)
            If (Not (Me.WSGetUserIDCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results is the same array that the blocking method indexes, passed whole to the
                ' derived arguments. Error is set instead when the call failed, and Cancelled is
                ' set after a matching CancelAsync.
                RaiseEvent WSGetUserIDCompleted(Me, New WSGetUserIDCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Keyed by the integer user ID rather than the token. Like WSGetUserID, it unboxes the
        ''' Integer return value from element 0 of the results.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/WSReadPreferencesVersionNumber", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function WSReadPreferencesVersionNumber(ByVal i_UserID As Integer) As Integer
            Dim results() As Object = Me.Invoke("WSReadPreferencesVersionNumber", New Object() {i_UserID})
            Return CType(results(0),Integer)
        End Function
        
        Public Overloads Sub WSReadPreferencesVersionNumberAsync(ByVal i_UserID As Integer)
            Me.WSReadPreferencesVersionNumberAsync(i_UserID, Nothing)
        End Sub
        
        Public Overloads Sub WSReadPreferencesVersionNumberAsync(ByVal i_UserID As Integer, ByVal userState As Object)
            If (Me.WSReadPreferencesVersionNumberOperationCompleted Is Nothing) Then
                Me.WSReadPreferencesVersionNumberOperationCompleted = AddressOf Me.OnWSReadPreferencesVersionNumberOperationCompleted
            End If
            Me.InvokeAsync("WSReadPreferencesVersionNumber", New Object() {i_UserID}, Me.WSReadPreferencesVersionNumberOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs once for each asynchronous call that InvokeAsync accepted. If no handler is
        ''' attached, the outcome is dropped without any trace, including an error or a
        ''' cancellation.
        ''' </summary>
        Private Sub OnWSReadPreferencesVersionNumberOperationCompleted(ByVal arg As Object)
            If (Not (Me.WSReadPreferencesVersionNumberCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent WSReadPreferencesVersionNumberCompleted(Me, New WSReadPreferencesVersionNumberCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The attribute on the return type marks the bytes as base64Binary. The preference content
        ''' therefore arrives as base64 text inside the XML, and the serializer decodes it back into
        ''' a Byte array before the cast, which only changes its static type.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/WSReadPreferences", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function WSReadPreferences(ByVal i_UserID As Integer) As <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> Byte()
            Dim results() As Object = Me.Invoke("WSReadPreferences", New Object() {i_UserID})
            Return CType(results(0),Byte())
        End Function
        
        Public Overloads Sub WSReadPreferencesAsync(ByVal i_UserID As Integer)
            Me.WSReadPreferencesAsync(i_UserID, Nothing)
        End Sub
        
        Public Overloads Sub WSReadPreferencesAsync(ByVal i_UserID As Integer, ByVal userState As Object)
            If (Me.WSReadPreferencesOperationCompleted Is Nothing) Then
                Me.WSReadPreferencesOperationCompleted = AddressOf Me.OnWSReadPreferencesOperationCompleted
            End If
            ' A new argument array is built on every call, so overlapping requests for different
            ' user IDs never share one.
            Me.InvokeAsync("WSReadPreferences", New Object() {i_UserID}, Me.WSReadPreferencesOperationCompleted, userState)
        End Sub
        
        Private Sub OnWSReadPreferencesOperationCompleted(ByVal arg As Object)
            If (Not (Me.WSReadPreferencesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent WSReadPreferencesCompleted(Me, New WSReadPreferencesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends the whole preference content in one request, base64-encoded by the attribute on
        ''' the parameter. The array that Invoke returns is ignored because the operation declares
        ''' no return value, so success shows only as the absence of an exception.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/WSUpdatePreferences", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub WSUpdatePreferences(ByVal i_UserID As Integer, <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByVal i_PreferencesContents() As Byte)
            Me.Invoke("WSUpdatePreferences", New Object() {i_UserID, i_PreferencesContents})
        End Sub
        
        Public Overloads Sub WSUpdatePreferencesAsync(ByVal i_UserID As Integer, ByVal i_PreferencesContents() As Byte)
            Me.WSUpdatePreferencesAsync(i_UserID, i_PreferencesContents, Nothing)
        End Sub
        
        Public Overloads Sub WSUpdatePreferencesAsync(ByVal i_UserID As Integer, ByVal i_PreferencesContents() As Byte, ByVal userState As Object)
            If (Me.WSUpdatePreferencesOperationCompleted Is Nothing) Then
                Me.WSUpdatePreferencesOperationCompleted = AddressOf Me.OnWSUpdatePreferencesOperationCompleted
            End If
            Me.InvokeAsync("WSUpdatePreferences", New Object() {i_UserID, i_PreferencesContents}, Me.WSUpdatePreferencesOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' WSUpdatePreferences has no result, so its event carries no results array. Handlers must
        ''' check Error to learn whether the update failed.
        ''' </summary>
        Private Sub OnWSUpdatePreferencesOperationCompleted(ByVal arg As Object)
            If (Not (Me.WSUpdatePreferencesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent WSUpdatePreferencesCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' String arrays are written as a sequence of string elements in the response. They are
        ''' cast back directly from element 0, with no filtering or sorting on this side.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/WSReadWordLists", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function WSReadWordLists(ByVal i_UserID As Integer) As String()
            Dim results() As Object = Me.Invoke("WSReadWordLists", New Object() {i_UserID})
            Return CType(results(0),String())
        End Function
        
        Public Overloads Sub WSReadWordListsAsync(ByVal i_UserID As Integer)
            Me.WSReadWordListsAsync(i_UserID, Nothing)
        End Sub
        
        Public Overloads Sub WSReadWordListsAsync(ByVal i_UserID As Integer, ByVal userState As Object)
            If (Me.WSReadWordListsOperationCompleted Is Nothing) Then
                Me.WSReadWordListsOperationCompleted = AddressOf Me.OnWSReadWordListsOperationCompleted
            End If
            Me.InvokeAsync("WSReadWordLists", New Object() {i_UserID}, Me.WSReadWordListsOperationCompleted, userState)
        End Sub
        
        Private Sub OnWSReadWordListsOperationCompleted(ByVal arg As Object)
            If (Not (Me.WSReadWordListsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent WSReadWordListsCompleted(Me, New WSReadWordListsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The request carries two values in declared order: user ID, then list name. The name
        ''' string goes to the service unchanged, with no checks on this side.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/WSReadWordListVersionNumber", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function WSReadWordListVersionNumber(ByVal i_UserID As Integer, ByVal i_WordListName As String) As Integer
            Dim results() As Object = Me.Invoke("WSReadWordListVersionNumber", New Object() {i_UserID, i_WordListName})
            Return CType(results(0),Integer)
        End Function
        
        Public Overloads Sub WSReadWordListVersionNumberAsync(ByVal i_UserID As Integer, ByVal i_WordListName As String)
            Me.WSReadWordListVersionNumberAsync(i_UserID, i_WordListName, Nothing)
        End Sub
        
        Public Overloads Sub WSReadWordListVersionNumberAsync(ByVal i_UserID As Integer, ByVal i_WordListName As String, ByVal userState As Object)
            If (Me.WSReadWordListVersionNumberOperationCompleted Is Nothing) Then
                Me.WSReadWordListVersionNumberOperationCompleted = AddressOf Me.OnWSReadWordListVersionNumberOperationCompleted
            End If
            Me.InvokeAsync("WSReadWordListVersionNumber", New Object() {i_UserID, i_WordListName}, Me.WSReadWordListVersionNumberOperationCompleted, userState)
        End Sub
        
        Private Sub OnWSReadWordListVersionNumberOperationCompleted(ByVal arg As Object)
            If (Not (Me.WSReadWordListVersionNumberCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent WSReadWordListVersionNumberCompleted(Me, New WSReadWordListVersionNumberCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Returns one named list's content as raw bytes decoded from base64. The inner format of
        ''' those bytes is not interpreted here.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/WSReadWordList", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function WSReadWordList(ByVal i_UserID As Integer, ByVal i_WordListName As String) As <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> Byte()
            Dim results() As Object = Me.Invoke("WSReadWordList", New Object() {i_UserID, i_WordListName})
            Return CType(results(0),Byte())
        End Function
        
        Public Overloads Sub WSReadWordListAsync(ByVal i_UserID As Integer, ByVal i_WordListName As String)
            Me.WSReadWordListAsync(i_UserID, i_WordListName, Nothing)
        End Sub
        
        Public Overloads Sub WSReadWordListAsync(ByVal i_UserID As Integer, ByVal i_WordListName As String, ByVal userState As Object)
            If (Me.WSReadWordListOperationCompleted Is Nothing) Then
                Me.WSReadWordListOperationCompleted = AddressOf Me.OnWSReadWordListOperationCompleted
            End If
            Me.InvokeAsync("WSReadWordList", New Object() {i_UserID, i_WordListName}, Me.WSReadWordListOperationCompleted, userState)
        End Sub
        
        Private Sub OnWSReadWordListOperationCompleted(ByVal arg As Object)
            If (Not (Me.WSReadWordListCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent WSReadWordListCompleted(Me, New WSReadWordListCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' WSUpdateWordList and WSCreateWordList send the same three arguments in the same order.
        ''' They differ only in operation name and SOAPAction, so the service alone decides what
        ''' happens for a name that already exists or does not exist.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/WSUpdateWordList", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub WSUpdateWordList(ByVal i_UserID As Integer, ByVal i_WordListName As String, <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByVal i_WordListFileContents() As Byte)
            Me.Invoke("WSUpdateWordList", New Object() {i_UserID, i_WordListName, i_WordListFileContents})
        End Sub
        
        Public Overloads Sub WSUpdateWordListAsync(ByVal i_UserID As Integer, ByVal i_WordListName As String, ByVal i_WordListFileContents() As Byte)
            Me.WSUpdateWordListAsync(i_UserID, i_WordListName, i_WordListFileContents, Nothing)
        End Sub
        
        Public Overloads Sub WSUpdateWordListAsync(ByVal i_UserID As Integer, ByVal i_WordListName As String, ByVal i_WordListFileContents() As Byte, ByVal userState As Object)
            If (Me.WSUpdateWordListOperationCompleted Is Nothing) Then
                Me.WSUpdateWordListOperationCompleted = AddressOf Me.OnWSUpdateWordListOperationCompleted
            End If
            Me.InvokeAsync("WSUpdateWordList", New Object() {i_UserID, i_WordListName, i_WordListFileContents}, Me.WSUpdateWordListOperationCompleted, userState)
        End Sub
        
        Private Sub OnWSUpdateWordListOperationCompleted(ByVal arg As Object)
            If (Not (Me.WSUpdateWordListCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent WSUpdateWordListCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/WSCreateWordList", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub WSCreateWordList(ByVal i_UserID As Integer, ByVal i_WordListName As String, <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByVal i_WordListFileContents() As Byte)
            Me.Invoke("WSCreateWordList", New Object() {i_UserID, i_WordListName, i_WordListFileContents})
        End Sub
        
        Public Overloads Sub WSCreateWordListAsync(ByVal i_UserID As Integer, ByVal i_WordListName As String, ByVal i_WordListFileContents() As Byte)
            Me.WSCreateWordListAsync(i_UserID, i_WordListName, i_WordListFileContents, Nothing)
        End Sub
        
        Public Overloads Sub WSCreateWordListAsync(ByVal i_UserID As Integer, ByVal i_WordListName As String, ByVal i_WordListFileContents() As Byte, ByVal userState As Object)
            If (Me.WSCreateWordListOperationCompleted Is Nothing) Then
                Me.WSCreateWordListOperationCompleted = AddressOf Me.OnWSCreateWordListOperationCompleted
            End If
            Me.InvokeAsync("WSCreateWordList", New Object() {i_UserID, i_WordListName, i_WordListFileContents}, Me.WSCreateWordListOperationCompleted, userState)
        End Sub
        
        Private Sub OnWSCreateWordListOperationCompleted(ByVal arg As Object)
            If (Not (Me.WSCreateWordListCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent WSCreateWordListCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes only the user ID and list name. Like the other operations with no return value, it
        ''' reports failure only by throwing.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/WSDeleteWordList", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub WSDeleteWordList(ByVal i_UserID As Integer, ByVal i_WordListName As String)
            Me.Invoke("WSDeleteWordList", New Object() {i_UserID, i_WordListName})
        End Sub
        
        Public Overloads Sub WSDeleteWordListAsync(ByVal i_UserID As Integer, ByVal i_WordListName As String)
            Me.WSDeleteWordListAsync(i_UserID, i_WordListName, Nothing)
        End Sub
        
        Public Overloads Sub WSDeleteWordListAsync(ByVal i_UserID As Integer, ByVal i_WordListName As String, ByVal userState As Object)
            If (Me.WSDeleteWordListOperationCompleted Is Nothing) Then
                Me.WSDeleteWordListOperationCompleted = AddressOf Me.OnWSDeleteWordListOperationCompleted
            End If
            Me.InvokeAsync("WSDeleteWordList", New Object() {i_UserID, i_WordListName}, Me.WSDeleteWordListOperationCompleted, userState)
        End Sub
        
        Private Sub OnWSDeleteWordListOperationCompleted(ByVal arg As Object)
            If (Not (Me.WSDeleteWordListCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent WSDeleteWordListCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Wrapped style writes values under the declared parameter names by position. Swapping old
        ''' and new names in the argument array, not just in the parameter list, would therefore
        ''' reverse the rename the service performs.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/WSRenameWordList", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub WSRenameWordList(ByVal i_UserID As Integer, ByVal i_OldListName As String, ByVal i_NewListName As String)
            Me.Invoke("WSRenameWordList", New Object() {i_UserID, i_OldListName, i_NewListName})
        End Sub
        
        Public Overloads Sub WSRenameWordListAsync(ByVal i_UserID As Integer, ByVal i_OldListName As String, ByVal i_NewListName As String)
            Me.WSRenameWordListAsync(i_UserID, i_OldListName, i_NewListName, Nothing)
        End Sub
        
        Public Overloads Sub WSRenameWordListAsync(ByVal i_UserID As Integer, ByVal i_OldListName As String, ByVal i_NewListName As String, ByVal userState As Object)
            If (Me.WSRenameWordListOperationCompleted Is Nothing) Then
                Me.WSRenameWordListOperationCompleted = AddressOf Me.OnWSRenameWordListOperationCompleted
            End If
            Me.InvokeAsync("WSRenameWordList", New Object() {i_UserID, i_OldListName, i_NewListName}, Me.WSRenameWordListOperationCompleted, userState)
        End Sub
        
        Private Sub OnWSRenameWordListOperationCompleted(ByVal arg As Object)
            If (Not (Me.WSRenameWordListCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent WSRenameWordListCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same integer version-number pattern as for preferences, here for the OCR corrections
        ''' operation. This class does nothing with the value beyond the cast.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/WSReadOCRCorrectionsVersionNumber", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function WSReadOCRCorrectionsVersionNumber(ByVal i_UserID As Integer) As Integer
            Dim results() As Object = Me.Invoke("WSReadOCRCorrectionsVersionNumber", New Object() {i_UserID})
            Return CType(results(0),Integer)
        End Function
        
        Public Overloads Sub WSReadOCRCorrectionsVersionNumberAsync(ByVal i_UserID As Integer)
            Me.WSReadOCRCorrectionsVersionNumberAsync(i_UserID, Nothing)
        End Sub
        
        Public Overloads Sub WSReadOCRCorrectionsVersionNumberAsync(ByVal i_UserID As Integer, ByVal userState As Object)
            If (Me.WSReadOCRCorrectionsVersionNumberOperationCompleted Is Nothing) Then
                Me.WSReadOCRCorrectionsVersionNumberOperationCompleted = AddressOf Me.OnWSReadOCRCorrectionsVersionNumberOperationCompleted
            End If
            Me.InvokeAsync("WSReadOCRCorrectionsVersionNumber", New Object() {i_UserID}, Me.WSReadOCRCorrectionsVersionNumberOperationCompleted, userState)
        End Sub
        
        Private Sub OnWSReadOCRCorrectionsVersionNumberOperationCompleted(ByVal arg As Object)
            If (Not (Me.WSReadOCRCorrectionsVersionNumberCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent WSReadOCRCorrectionsVersionNumberCompleted(Me, New WSReadOCRCorrectionsVersionNumberCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same shape as WSReadPreferences: one user ID in, one base64-decoded byte array out. Only
        ''' the operation name and SOAPAction differ.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/WSReadOCRCorrections", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function WSReadOCRCorrections(ByVal i_UserID As Integer) As <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> Byte()
            Dim results() As Object = Me.Invoke("WSReadOCRCorrections", New Object() {i_UserID})
            Return CType(results(0),Byte())
        End Function
        
        Public Overloads Sub WSReadOCRCorrectionsAsync(ByVal i_UserID As Integer)
            Me.WSReadOCRCorrectionsAsync(i_UserID, Nothing)
        End Sub
        
        Public Overloads Sub WSReadOCRCorrectionsAsync(ByVal i_UserID As Integer, ByVal userState As Object)
            If (Me.WSReadOCRCorrectionsOperationCompleted Is Nothing) Then
                Me.WSReadOCRCorrectionsOperationCompleted = AddressOf Me.OnWSReadOCRCorrectionsOperationCompleted
            End If
            Me.InvokeAsync("WSReadOCRCorrections", New Object() {i_UserID}, Me.WSReadOCRCorrectionsOperationCompleted, userState)
        End Sub
        
        Private Sub OnWSReadOCRCorrectionsOperationCompleted(ByVal arg As Object)
            If (Not (Me.WSReadOCRCorrectionsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent WSReadOCRCorrectionsCompleted(Me, New WSReadOCRCorrectionsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Argument order is user ID, then content bytes, matching the declared parameters. The
        ''' base64Binary attribute on the parameter controls how the bytes are written into the
        ''' request.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/WSUpdateOCRCorrections", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub WSUpdateOCRCorrections(ByVal i_UserID As Integer, <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByVal i_OCRCorrectionsFileContents() As Byte)
            Me.Invoke("WSUpdateOCRCorrections", New Object() {i_UserID, i_OCRCorrectionsFileContents})
        End Sub
        
        Public Overloads Sub WSUpdateOCRCorrectionsAsync(ByVal i_UserID As Integer, ByVal i_OCRCorrectionsFileContents() As Byte)
            Me.WSUpdateOCRCorrectionsAsync(i_UserID, i_OCRCorrectionsFileContents, Nothing)
        End Sub
        
        Public Overloads Sub WSUpdateOCRCorrectionsAsync(ByVal i_UserID As Integer, ByVal i_OCRCorrectionsFileContents() As Byte, ByVal userState As Object)
            If (Me.WSUpdateOCRCorrectionsOperationCompleted Is Nothing) Then
                Me.WSUpdateOCRCorrectionsOperationCompleted = AddressOf Me.OnWSUpdateOCRCorrectionsOperationCompleted
            End If
            Me.InvokeAsync("WSUpdateOCRCorrections", New Object() {i_UserID, i_OCRCorrectionsFileContents}, Me.WSUpdateOCRCorrectionsOperationCompleted, userState)
        End Sub
        
        Private Sub OnWSUpdateOCRCorrectionsOperationCompleted(ByVal arg As Object)
            If (Not (Me.WSUpdateOCRCorrectionsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent WSUpdateOCRCorrectionsCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Returns a String array cast from element 0. The three following voice-engine operations
        ''' each take an engine string in the position right after the user ID.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/WSReadVoiceEngines", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function WSReadVoiceEngines(ByVal i_UserID As Integer) As String()
            Dim results() As Object = Me.Invoke("WSReadVoiceEngines", New Object() {i_UserID})
            Return CType(results(0),String())
        End Function
        
        Public Overloads Sub WSReadVoiceEnginesAsync(ByVal i_UserID As Integer)
            Me.WSReadVoiceEnginesAsync(i_UserID, Nothing)
        End Sub
        
        Public Overloads Sub WSReadVoiceEnginesAsync(ByVal i_UserID As Integer, ByVal userState As Object)
            If (Me.WSReadVoiceEnginesOperationCompleted Is Nothing) Then
                Me.WSReadVoiceEnginesOperationCompleted = AddressOf Me.OnWSReadVoiceEnginesOperationCompleted
            End If
            Me.InvokeAsync("WSReadVoiceEngines", New Object() {i_UserID}, Me.WSReadVoiceEnginesOperationCompleted, userState)
        End Sub
        
        Private Sub OnWSReadVoiceEnginesOperationCompleted(ByVal arg As Object)
            If (Not (Me.WSReadVoiceEnginesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent WSReadVoiceEnginesCompleted(Me, New WSReadVoiceEnginesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Both the user ID and the engine string go into the request. The service's integer answer
        ''' is unboxed exactly as in the other version-number calls.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/WSReadVoiceEngineVersionNumber", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function WSReadVoiceEngineVersionNumber(ByVal i_UserID As Integer, ByVal i_VoiceEngine As String) As Integer
            Dim results() As Object = Me.Invoke("WSReadVoiceEngineVersionNumber", New Object() {i_UserID, i_VoiceEngine})
            Return CType(results(0),Integer)
        End Function
        
        Public Overloads Sub WSReadVoiceEngineVersionNumberAsync(ByVal i_UserID As Integer, ByVal i_VoiceEngine As String)
            Me.WSReadVoiceEngineVersionNumberAsync(i_UserID, i_VoiceEngine, Nothing)
        End Sub
        
        Public Overloads Sub WSReadVoiceEngineVersionNumberAsync(ByVal i_UserID As Integer, ByVal i_VoiceEngine As String, ByVal userState As Object)
            If (Me.WSReadVoiceEngineVersionNumberOperationCompleted Is Nothing) Then
                Me.WSReadVoiceEngineVersionNumberOperationCompleted = AddressOf Me.OnWSReadVoiceEngineVersionNumberOperationCompleted
            End If
            Me.InvokeAsync("WSReadVoiceEngineVersionNumber", New Object() {i_UserID, i_VoiceEngine}, Me.WSReadVoiceEngineVersionNumberOperationCompleted, userState)
        End Sub
        
        Private Sub OnWSReadVoiceEngineVersionNumberOperationCompleted(ByVal arg As Object)
            If (Not (Me.WSReadVoiceEngineVersionNumberCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent WSReadVoiceEngineVersionNumberCompleted(Me, New WSReadVoiceEngineVersionNumberCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' One byte array comes back for each pair of user ID and engine string. It is
        ''' base64-decoded by the serializer and returned without interpretation.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/WSReadPronunciations", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function WSReadPronunciations(ByVal i_UserID As Integer, ByVal i_VoiceEngine As String) As <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> Byte()
            Dim results() As Object = Me.Invoke("WSReadPronunciations", New Object() {i_UserID, i_VoiceEngine})
            Return CType(results(0),Byte())
        End Function
        
        Public Overloads Sub WSReadPronunciationsAsync(ByVal i_UserID As Integer, ByVal i_VoiceEngine As String)
            Me.WSReadPronunciationsAsync(i_UserID, i_VoiceEngine, Nothing)
        End Sub
        
        Public Overloads Sub WSReadPronunciationsAsync(ByVal i_UserID As Integer, ByVal i_VoiceEngine As String, ByVal userState As Object)
            If (Me.WSReadPronunciationsOperationCompleted Is Nothing) Then
                Me.WSReadPronunciationsOperationCompleted = AddressOf Me.OnWSReadPronunciationsOperationCompleted
            End If
            Me.InvokeAsync("WSReadPronunciations", New Object() {i_UserID, i_VoiceEngine}, Me.WSReadPronunciationsOperationCompleted, userState)
        End Sub
        
        Private Sub OnWSReadPronunciationsOperationCompleted(ByVal arg As Object)
            If (Not (Me.WSReadPronunciationsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent WSReadPronunciationsCompleted(Me, New WSReadPronunciationsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends user ID, engine string and content bytes in that order. Reordering the argument
        ''' array without reordering the parameters would send values under the wrong element names.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/WSUpdatePronunciations", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub WSUpdatePronunciations(ByVal i_UserID As Integer, ByVal i_VoiceEngine As String, <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByVal i_VoiceEngineFileContents() As Byte)
            Me.Invoke("WSUpdatePronunciations", New Object() {i_UserID, i_VoiceEngine, i_VoiceEngineFileContents})
        End Sub
        
        Public Overloads Sub WSUpdatePronunciationsAsync(ByVal i_UserID As Integer, ByVal i_VoiceEngine As String, ByVal i_VoiceEngineFileContents() As Byte)
            Me.WSUpdatePronunciationsAsync(i_UserID, i_VoiceEngine, i_VoiceEngineFileContents, Nothing)
        End Sub
        
        Public Overloads Sub WSUpdatePronunciationsAsync(ByVal i_UserID As Integer, ByVal i_VoiceEngine As String, ByVal i_VoiceEngineFileContents() As Byte, ByVal userState As Object)
            If (Me.WSUpdatePronunciationsOperationCompleted Is Nothing) Then
                Me.WSUpdatePronunciationsOperationCompleted = AddressOf Me.OnWSUpdatePronunciationsOperationCompleted
            End If
            Me.InvokeAsync("WSUpdatePronunciations", New Object() {i_UserID, i_VoiceEngine, i_VoiceEngineFileContents}, Me.WSUpdatePronunciationsOperationCompleted, userState)
        End Sub
        
        Private Sub OnWSUpdatePronunciationsOperationCompleted(ByVal arg As Object)
            If (Not (Me.WSUpdatePronunciationsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent WSUpdatePronunciationsCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Returns toolbar set names as a String array. The three toolbar operations that follow
        ''' take a set name string right after the user ID.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/WSReadToolbarSets", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function WSReadToolbarSets(ByVal i_UserID As Integer) As String()
            Dim results() As Object = Me.Invoke("WSReadToolbarSets", New Object() {i_UserID})
            Return CType(results(0),String())
        End Function
        
        Public Overloads Sub WSReadToolbarSetsAsync(ByVal i_UserID As Integer)
            Me.WSReadToolbarSetsAsync(i_UserID, Nothing)
        End Sub
        
        Public Overloads Sub WSReadToolbarSetsAsync(ByVal i_UserID As Integer, ByVal userState As Object)
            If (Me.WSReadToolbarSetsOperationCompleted Is Nothing) Then
                Me.WSReadToolbarSetsOperationCompleted = AddressOf Me.OnWSReadToolbarSetsOperationCompleted
            End If
            Me.InvokeAsync("WSReadToolbarSets", New Object() {i_UserID}, Me.WSReadToolbarSetsOperationCompleted, userState)
        End Sub
        
        Private Sub OnWSReadToolbarSetsOperationCompleted(ByVal arg As Object)
            If (Not (Me.WSReadToolbarSetsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent WSReadToolbarSetsCompleted(Me, New WSReadToolbarSetsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Reads one toolbar set's content as base64-decoded bytes. If the service faults, for
        ''' example on an unknown name, Invoke throws and no array is returned.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/WSReadToolbarSet", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function WSReadToolbarSet(ByVal i_UserID As Integer, ByVal i_ToolbarSetName As String) As <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> Byte()
            Dim results() As Object = Me.Invoke("WSReadToolbarSet", New Object() {i_UserID, i_ToolbarSetName})
            Return CType(results(0),Byte())
        End Function
        
        Public Overloads Sub WSReadToolbarSetAsync(ByVal i_UserID As Integer, ByVal i_ToolbarSetName As String)
            Me.WSReadToolbarSetAsync(i_UserID, i_ToolbarSetName, Nothing)
        End Sub
        
        Public Overloads Sub WSReadToolbarSetAsync(ByVal i_UserID As Integer, ByVal i_ToolbarSetName As String, ByVal userState As Object)
            If (Me.WSReadToolbarSetOperationCompleted Is Nothing) Then
                Me.WSReadToolbarSetOperationCompleted = AddressOf Me.OnWSReadToolbarSetOperationCompleted
            End If
            Me.InvokeAsync("WSReadToolbarSet", New Object() {i_UserID, i_ToolbarSetName}, Me.WSReadToolbarSetOperationCompleted, userState)
        End Sub
        
        Private Sub OnWSReadToolbarSetOperationCompleted(ByVal arg As Object)
            If (Not (Me.WSReadToolbarSetCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent WSReadToolbarSetCompleted(Me, New WSReadToolbarSetCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same argument layout as WSCreateWordList: user ID, name, then base64-encoded content.
        ''' Its completion event carries no results.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/WSCreateToolbarSet", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub WSCreateToolbarSet(ByVal i_UserID As Integer, ByVal i_ToolbarSetName As String, <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByVal i_ToolbarSetContents() As Byte)
            Me.Invoke("WSCreateToolbarSet", New Object() {i_UserID, i_ToolbarSetName, i_ToolbarSetContents})
        End Sub
        
        Public Overloads Sub WSCreateToolbarSetAsync(ByVal i_UserID As Integer, ByVal i_ToolbarSetName As String, ByVal i_ToolbarSetContents() As Byte)
            Me.WSCreateToolbarSetAsync(i_UserID, i_ToolbarSetName, i_ToolbarSetContents, Nothing)
        End Sub
        
        Public Overloads Sub WSCreateToolbarSetAsync(ByVal i_UserID As Integer, ByVal i_ToolbarSetName As String, ByVal i_ToolbarSetContents() As Byte, ByVal userState As Object)
            If (Me.WSCreateToolbarSetOperationCompleted Is Nothing) Then
                Me.WSCreateToolbarSetOperationCompleted = AddressOf Me.OnWSCreateToolbarSetOperationCompleted
            End If
            Me.InvokeAsync("WSCreateToolbarSet", New Object() {i_UserID, i_ToolbarSetName, i_ToolbarSetContents}, Me.WSCreateToolbarSetOperationCompleted, userState)
        End Sub
        
        Private Sub OnWSCreateToolbarSetOperationCompleted(ByVal arg As Object)
            If (Not (Me.WSCreateToolbarSetCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent WSCreateToolbarSetCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends only the user ID and set name. The caller learns of failure through an exception
        ''' here, or through Error in the asynchronous completion event.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/WSDeleteToolbarSet", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub WSDeleteToolbarSet(ByVal i_UserID As Integer, ByVal i_ToolbarSetName As String)
            Me.Invoke("WSDeleteToolbarSet", New Object() {i_UserID, i_ToolbarSetName})
        End Sub
        
        Public Overloads Sub WSDeleteToolbarSetAsync(ByVal i_UserID As Integer, ByVal i_ToolbarSetName As String)
            Me.WSDeleteToolbarSetAsync(i_UserID, i_ToolbarSetName, Nothing)
        End Sub
        
        Public Overloads Sub WSDeleteToolbarSetAsync(ByVal i_UserID As Integer, ByVal i_ToolbarSetName As String, ByVal userState As Object)
            If (Me.WSDeleteToolbarSetOperationCompleted Is Nothing) Then
                Me.WSDeleteToolbarSetOperationCompleted = AddressOf Me.OnWSDeleteToolbarSetOperationCompleted
            End If
            Me.InvokeAsync("WSDeleteToolbarSet", New Object() {i_UserID, i_ToolbarSetName}, Me.WSDeleteToolbarSetOperationCompleted, userState)
        End Sub
        
        Private Sub OnWSDeleteToolbarSetOperationCompleted(ByVal arg As Object)
            If (Not (Me.WSDeleteToolbarSetCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent WSDeleteToolbarSetCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Hides the base CancelAsync and only forwards to it. It cancels the pending call that was
        ''' started with the same userState, after which that call's completion event reports
        ''' Cancelled as True.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal serviceUrl As String) As Boolean
            ' Nothing returns False before any Uri is built, which is what the constructor relies
            ' on when the base URL is still unset.
            If ((serviceUrl Is Nothing)  _
                        OrElse (serviceUrl Is String.Empty)) Then
                Return false
            End If
            ' The Uri constructor accepts only an absolute address and throws UriFormatException
            ' otherwise. A relative or malformed value that reaches this check from the Url setter
            ' therefore fails before the base URL is changed.
            Dim wsUri As System.Uri = New System.Uri(serviceUrl)
            ' Port is the explicit port, or the scheme's default when none is written, so an
            ' address with no port never counts as local. Both conditions must hold; a high port
            ' on another host also gives False.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
End Namespace
