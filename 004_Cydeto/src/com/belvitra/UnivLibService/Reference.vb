' Client proxy for a SOAP web service that reads, sets and removes values keyed by a site ID
' string: a short value, a bucket name with access and secret keys, and a location. Each remote
' operation comes as a blocking function that calls Invoke and casts the first element of the
' returned array, plus two async overloads that call InvokeAsync and later raise a matching
' Completed event. The shadowed Url and UseDefaultCredentials properties share one flag, so
' default credentials switched on for a localhost endpoint are switched off when the endpoint
' moves elsewhere, unless the caller set them. The completed-event argument classes keep the raw
' result array and cast it only when Result is read, after rethrowing any failure.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace com.belvitra.UnivLibService
    
    ''' <summary>
    ''' Binding attribute ties every SoapDocumentMethod below to the UnivLibWSSoap binding; the base
    ''' SoapHttpClientProtocol does all serialization, HTTP transport and async bookkeeping, so this
    ''' class only names operations and orders their arguments.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4016"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="UnivLibWSSoap", [Namespace]:="http://tempuri.org/")>  _
    Public Class UnivLibWS
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Callback delegates, one per operation, built lazily on the first async call and reused
        ''' after that, so repeated calls do not allocate a new delegate each time.
        ''' </summary>
        Private ReadUniversalLibOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetNetPropertiesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private RemoveNetPropertiesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ReadBucketNameOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ReadAccessKeyOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ReadSecretKeyOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetLocationOperationCompleted As System.Threading.SendOrPostCallback
        
        Private RemoveLocationOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ReadLocationOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True once the caller has assigned UseDefaultCredentials, or when the starting endpoint
        ''' is not local; while false, the Url setter may turn default credentials back off.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' Starts from the endpoint held in application settings and turns on default credentials
        ''' only when that endpoint counts as local.
        ''' </summary>
        Public Sub New()
            MyBase.New
            ' Goes through the shadowed Url setter; at this point MyBase.Url has not been assigned
            ' yet, so the local check on the old value normally comes out false and credentials
            ' are left alone.
            Me.Url = My.MySettings.Default.Welnemex_3000_com_belvitra_UnivLibService_UnivLibWS
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                ' Must come after the line above, because the shadowed UseDefaultCredentials
                ' setter sets the flag to true; resetting it marks the credentials as chosen
                ' automatically rather than by the caller.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' A non-local start is treated as an explicit choice, so later Url changes never
                ' touch the credentials.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows the base Url so that changing endpoints can undo credentials that were turned on
        ''' automatically.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                    AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                    AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly so the explicit flag stays false; going
                    ' through the shadowed setter would mark it as a caller choice.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The endpoint is stored after the check, because the check reads the old value
                ' from MyBase.Url.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadows the base property only to record that the caller made a choice, which stops the
        ''' Url setter from overriding it.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Each Completed event is raised from its private On...OperationCompleted handler when the
        ''' matching async call finishes, fails or is cancelled.
        ''' </summary>
        Public Event ReadUniversalLibCompleted As ReadUniversalLibCompletedEventHandler
        
        Public Event SetNetPropertiesCompleted As SetNetPropertiesCompletedEventHandler
        
        Public Event RemoveNetPropertiesCompleted As RemoveNetPropertiesCompletedEventHandler
        
        Public Event ReadBucketNameCompleted As ReadBucketNameCompletedEventHandler
        
        Public Event ReadAccessKeyCompleted As ReadAccessKeyCompletedEventHandler
        
        Public Event ReadSecretKeyCompleted As ReadSecretKeyCompletedEventHandler
        
        Public Event SetLocationCompleted As SetLocationCompletedEventHandler
        
        Public Event RemoveLocationCompleted As RemoveLocationCompletedEventHandler
        
        Public Event ReadLocationCompleted As ReadLocationCompletedEventHandler
        
        ''' <summary>
        ''' Document/literal wrapped call: the operation name and the order of the argument array
        ''' must match the service description, since parameters are serialized by position.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ReadUniversalLib", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ReadUniversalLib(ByVal i_SiteID As String) As Short
            ' Invoke blocks until the response arrives and throws on a SOAP fault or transport
            ' failure; the returned array holds the return value first.
            Dim results() As Object = Me.Invoke("ReadUniversalLib", New Object() {i_SiteID})
            ' Under Visual Basic conversion rules a Nothing result becomes 0 here instead of
            ' throwing.
            Return CType(results(0),Short)
        End Function
        
        ''' <summary>
        ''' Convenience overload that passes Nothing as userState, so such a call cannot later be
        ''' singled out by CancelAsync.
        ''' </summary>
        Public Overloads Sub ReadUniversalLibAsync(ByVal i_SiteID As String)
            Me.ReadUniversalLibAsync(i_SiteID, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts the call without blocking; completion arrives through
        ''' OnReadUniversalLibOperationCompleted on the context captured by the base class.
        ''' </summary>
        Public Overloads Sub ReadUniversalLibAsync(ByVal i_SiteID As String, ByVal userState As Object)
            ' Lazy creation of the delegate is not locked, but two racing threads would only build
            ' equal delegates to the same method.
            If (Me.ReadUniversalLibOperationCompleted Is Nothing) Then
                Me.ReadUniversalLibOperationCompleted = AddressOf Me.OnReadUniversalLibOperationCompleted
            End If
            ' userState is handed through untouched and comes back on the event args, letting
            ' callers tell apart several outstanding calls.
            Me.InvokeAsync("ReadUniversalLib", New Object() {i_SiteID}, Me.ReadUniversalLibOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Receives the base class completion payload and turns it into the typed event for this
        ''' operation.
        ''' </summary>
        Private Sub OnReadUniversalLibOperationCompleted(ByVal arg As Object)
            ' ReadUniversalLibCompletedEvent is the hidden field behind the event; checking it
            ' skips building event args when nobody is subscribed.
            If (Not (Me.ReadUniversalLibCompletedEvent) Is Nothing) Then
                ' The cast relies on the base class always passing an InvokeCompletedEventArgs to
                ' callbacks given to InvokeAsync.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results may be Nothing when the call failed; the event args defer reading them
                ' until Result is requested.
                RaiseEvent ReadUniversalLibCompleted(Me, New ReadUniversalLibCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends four strings in this order: site ID, bucket name, access key, secret key; swapping
        ''' arguments would send values to the wrong element.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SetNetProperties", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SetNetProperties(ByVal i_SiteID As String, ByVal i_BucketName As String, ByVal i_AccessKey As String, ByVal i_SecretKey As String) As Boolean
            ' Same blocking Invoke pattern as above, with the four values packed into the argument
            ' array in declared order.
            Dim results() As Object = Me.Invoke("SetNetProperties", New Object() {i_SiteID, i_BucketName, i_AccessKey, i_SecretKey})
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as userState through to the five-argument overload.
        ''' </summary>
        Public Overloads Sub SetNetPropertiesAsync(ByVal i_SiteID As String, ByVal i_BucketName As String, ByVal i_AccessKey As String, ByVal i_SecretKey As String)
            Me.SetNetPropertiesAsync(i_SiteID, i_BucketName, i_AccessKey, i_SecretKey, Nothing)
        End Sub
        
        ''' <summary>
        ''' Same lazy-callback pattern as ReadUniversalLibAsync, with the four strings kept in the
        ''' same order as the blocking call.
        ''' </summary>
        Public Overloads Sub SetNetPropertiesAsync(ByVal i_SiteID As String, ByVal i_BucketName As String, ByVal i_AccessKey As String, ByVal i_SecretKey As String, ByVal userState As Object)
            If (Me.SetNetPropertiesOperationCompleted Is Nothing) Then
                Me.SetNetPropertiesOperationCompleted = AddressOf Me.OnSetNetPropertiesOperationCompleted
            End If
            Me.InvokeAsync("SetNetProperties", New Object() {i_SiteID, i_BucketName, i_AccessKey, i_SecretKey}, Me.SetNetPropertiesOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises SetNetPropertiesCompleted only when a handler is attached; the Boolean result
        ''' stays unread until the handler asks for it.
        ''' </summary>
        Private Sub OnSetNetPropertiesOperationCompleted(ByVal arg As Object)
            If (Not (Me.SetNetPropertiesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SetNetPropertiesCompleted(Me, New SetNetPropertiesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes only the site ID and returns the service's Boolean reply.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RemoveNetProperties", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RemoveNetProperties(ByVal i_SiteID As String) As Boolean
            Dim results() As Object = Me.Invoke("RemoveNetProperties", New Object() {i_SiteID})
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub RemoveNetPropertiesAsync(ByVal i_SiteID As String)
            Me.RemoveNetPropertiesAsync(i_SiteID, Nothing)
        End Sub
        
        Public Overloads Sub RemoveNetPropertiesAsync(ByVal i_SiteID As String, ByVal userState As Object)
            If (Me.RemoveNetPropertiesOperationCompleted Is Nothing) Then
                Me.RemoveNetPropertiesOperationCompleted = AddressOf Me.OnRemoveNetPropertiesOperationCompleted
            End If
            Me.InvokeAsync("RemoveNetProperties", New Object() {i_SiteID}, Me.RemoveNetPropertiesOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Same subscriber check and conversion as the other completion handlers.
        ''' </summary>
        Private Sub OnRemoveNetPropertiesOperationCompleted(ByVal arg As Object)
            If (Not (Me.RemoveNetPropertiesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent RemoveNetPropertiesCompleted(Me, New RemoveNetPropertiesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Returns a String, so a missing result arrives as Nothing rather than as an empty string.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ReadBucketName", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ReadBucketName(ByVal i_SiteID As String) As String
            Dim results() As Object = Me.Invoke("ReadBucketName", New Object() {i_SiteID})
            ' CType to String on an object holding a string just returns it; a non-string value
            ' would be converted under Option Strict Off.
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub ReadBucketNameAsync(ByVal i_SiteID As String)
            Me.ReadBucketNameAsync(i_SiteID, Nothing)
        End Sub
        
        Public Overloads Sub ReadBucketNameAsync(ByVal i_SiteID As String, ByVal userState As Object)
            If (Me.ReadBucketNameOperationCompleted Is Nothing) Then
                Me.ReadBucketNameOperationCompleted = AddressOf Me.OnReadBucketNameOperationCompleted
            End If
            Me.InvokeAsync("ReadBucketName", New Object() {i_SiteID}, Me.ReadBucketNameOperationCompleted, userState)
        End Sub
        
        Private Sub OnReadBucketNameOperationCompleted(ByVal arg As Object)
            If (Not (Me.ReadBucketNameCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ReadBucketNameCompleted(Me, New ReadBucketNameCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same single-argument string read pattern as ReadBucketName, against the ReadAccessKey
        ''' operation.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ReadAccessKey", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ReadAccessKey(ByVal i_SiteID As String) As String
            Dim results() As Object = Me.Invoke("ReadAccessKey", New Object() {i_SiteID})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub ReadAccessKeyAsync(ByVal i_SiteID As String)
            Me.ReadAccessKeyAsync(i_SiteID, Nothing)
        End Sub
        
        Public Overloads Sub ReadAccessKeyAsync(ByVal i_SiteID As String, ByVal userState As Object)
            If (Me.ReadAccessKeyOperationCompleted Is Nothing) Then
                Me.ReadAccessKeyOperationCompleted = AddressOf Me.OnReadAccessKeyOperationCompleted
            End If
            Me.InvokeAsync("ReadAccessKey", New Object() {i_SiteID}, Me.ReadAccessKeyOperationCompleted, userState)
        End Sub
        
        Private Sub OnReadAccessKeyOperationCompleted(ByVal arg As Object)
            If (Not (Me.ReadAccessKeyCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ReadAccessKeyCompleted(Me, New ReadAccessKeyCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same single-argument string read pattern, against the ReadSecretKey operation; the value
        ''' travels in the SOAP body like any other result.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ReadSecretKey", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ReadSecretKey(ByVal i_SiteID As String) As String
            Dim results() As Object = Me.Invoke("ReadSecretKey", New Object() {i_SiteID})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub ReadSecretKeyAsync(ByVal i_SiteID As String)
            Me.ReadSecretKeyAsync(i_SiteID, Nothing)
        End Sub
        
        Public Overloads Sub ReadSecretKeyAsync(ByVal i_SiteID As String, ByVal userState As Object)
            If (Me.ReadSecretKeyOperationCompleted Is Nothing) Then
                Me.ReadSecretKeyOperationCompleted = AddressOf Me.OnReadSecretKeyOperationCompleted
            End If
            Me.InvokeAsync("ReadSecretKey", New Object() {i_SiteID}, Me.ReadSecretKeyOperationCompleted, userState)
        End Sub
        
        Private Sub OnReadSecretKeyOperationCompleted(ByVal arg As Object)
            If (Not (Me.ReadSecretKeyCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ReadSecretKeyCompleted(Me, New ReadSecretKeyCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Two arguments in order, site ID then location; the Boolean reply is returned as
        ''' received.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SetLocation", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SetLocation(ByVal i_SiteID As String, ByVal i_Location As String) As Boolean
            ' Argument array order must stay site ID, location to match the wrapped request
            ' element.
            Dim results() As Object = Me.Invoke("SetLocation", New Object() {i_SiteID, i_Location})
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub SetLocationAsync(ByVal i_SiteID As String, ByVal i_Location As String)
            Me.SetLocationAsync(i_SiteID, i_Location, Nothing)
        End Sub
        
        Public Overloads Sub SetLocationAsync(ByVal i_SiteID As String, ByVal i_Location As String, ByVal userState As Object)
            If (Me.SetLocationOperationCompleted Is Nothing) Then
                Me.SetLocationOperationCompleted = AddressOf Me.OnSetLocationOperationCompleted
            End If
            Me.InvokeAsync("SetLocation", New Object() {i_SiteID, i_Location}, Me.SetLocationOperationCompleted, userState)
        End Sub
        
        Private Sub OnSetLocationOperationCompleted(ByVal arg As Object)
            If (Not (Me.SetLocationCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SetLocationCompleted(Me, New SetLocationCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Single site ID argument; Boolean reply.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RemoveLocation", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RemoveLocation(ByVal i_SiteID As String) As Boolean
            Dim results() As Object = Me.Invoke("RemoveLocation", New Object() {i_SiteID})
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub RemoveLocationAsync(ByVal i_SiteID As String)
            Me.RemoveLocationAsync(i_SiteID, Nothing)
        End Sub
        
        Public Overloads Sub RemoveLocationAsync(ByVal i_SiteID As String, ByVal userState As Object)
            If (Me.RemoveLocationOperationCompleted Is Nothing) Then
                Me.RemoveLocationOperationCompleted = AddressOf Me.OnRemoveLocationOperationCompleted
            End If
            Me.InvokeAsync("RemoveLocation", New Object() {i_SiteID}, Me.RemoveLocationOperationCompleted, userState)
        End Sub
        
        Private Sub OnRemoveLocationOperationCompleted(ByVal arg As Object)
            If (Not (Me.RemoveLocationCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent RemoveLocationCompleted(Me, New RemoveLocationCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Reads the location for a site ID as a String.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ReadLocation", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ReadLocation(ByVal i_SiteID As String) As String
            Dim results() As Object = Me.Invoke("ReadLocation", New Object() {i_SiteID})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub ReadLocationAsync(ByVal i_SiteID As String)
            Me.ReadLocationAsync(i_SiteID, Nothing)
        End Sub
        
        ''' <summary>
        ''' Same lazy-callback pattern; the completion handler raises ReadLocationCompleted with the
        ''' typed args.
        ''' </summary>
        Public Overloads Sub ReadLocationAsync(ByVal i_SiteID As String, ByVal userState As Object)
            If (Me.ReadLocationOperationCompleted Is Nothing) Then
                Me.ReadLocationOperationCompleted = AddressOf Me.OnReadLocationOperationCompleted
            End If
            Me.InvokeAsync("ReadLocation", New Object() {i_SiteID}, Me.ReadLocationOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Builds ReadLocationCompletedEventArgs from the base class payload only when a subscriber
        ''' exists.
        ''' </summary>
        Private Sub OnReadLocationOperationCompleted(ByVal arg As Object)
            If (Not (Me.ReadLocationCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ReadLocationCompleted(Me, New ReadLocationCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Forwards to the base class, which cancels the pending async call started with the same
        ''' userState object; calls started through the overloads without userState all share
        ''' Nothing.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Decides whether an endpoint counts as local: host name localhost, compared without
        ''' regard to case, and a port of 1024 or higher.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Null, or the String.Empty instance itself, counts as not local before any parsing
            ' happens.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' New Uri throws UriFormatException for a relative or malformed address, so a bad Url
            ' assignment fails here before the base URL is changed.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    ''' <summary>
    ''' Event args for ReadUniversalLibCompleted; the base AsyncCompletedEventArgs carries Error,
    ''' Cancelled and UserState.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4016"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ReadUniversalLibCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Raw result array from the async call; may be Nothing when the call failed or was
        ''' cancelled.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend so that only code in this assembly, such as the proxy's completion handlers,
        ''' builds these args.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Reading Result on a failed or cancelled call throws instead of returning a value, so
        ''' handlers should check Error and Cancelled first.
        ''' </summary>
        Public ReadOnly Property Result() As Short
            Get
                ' Throws InvalidOperationException when cancelled, or a TargetInvocationException
                ' wrapping Error when the call failed; otherwise does nothing.
                Me.RaiseExceptionIfNecessary
                ' Only reached after the check above, so the array is expected to hold the return
                ' value at index 0.
                Return CType(Me.results(0),Short)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Event args for SetNetPropertiesCompleted, with the same deferred-result behaviour as
    ''' ReadUniversalLibCompletedEventArgs.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4016"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SetNetPropertiesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Rethrows any failure or cancellation, then casts the first result to Boolean.
        ''' </summary>
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Event args for RemoveNetPropertiesCompleted; Result works like the one in
    ''' SetNetPropertiesCompletedEventArgs.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4016"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class RemoveNetPropertiesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Event args for ReadBucketNameCompleted, exposing the reply as a String.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4016"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ReadBucketNameCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' A successful call whose reply is Nothing yields Nothing here, not an empty string.
        ''' </summary>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Event args for ReadAccessKeyCompleted, with the same String Result behaviour as
    ''' ReadBucketNameCompletedEventArgs.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4016"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ReadAccessKeyCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Event args for ReadSecretKeyCompleted; Result rethrows failures before returning the String
    ''' reply.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4016"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ReadSecretKeyCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Same order as the other Result properties: check for failure or cancellation first, then
        ''' cast index 0.
        ''' </summary>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
End Namespace
