' Wraps a remote SOAP web service so the rest of the program can call its seven operations, each
' in a blocking form and an event-based asynchronous form. Blocking calls pass the operation name
' and an argument array to the inherited Invoke and cast the first element of the returned array
' to the declared result type. Asynchronous calls hand the same arguments to InvokeAsync along
' with a per-operation callback field that is created on first use. When the call finishes, that
' callback turns the base completion arguments into operation-specific event arguments and raises
' the matching Completed event. The endpoint URL and the default-credentials flag are linked
' through a localhost test, so credentials turned on automatically for a local endpoint are turned
' off again when the URL moves elsewhere.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace com.belvitra.usbserver
    
    ''' <summary>
    ''' The binding name must match the binding in the service description. DebuggerStepThrough
    ''' makes the debugger step over this class's members rather than into them.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.33440"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="Service1Soap", [Namespace]:="http://www.usbservice.example/usbservice")>  _
    Public Class Service1
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Each of these callback fields stays Nothing until its operation's first asynchronous
        ''' call. From then on, the one delegate instance is reused for every later call of that
        ''' operation.
        ''' </summary>
        Private GetUBSDataOperationCompleted As System.Threading.SendOrPostCallback
        
        Private UpdataUSBDataOperationCompleted As System.Threading.SendOrPostCallback
        
        Private UpdataUSBDataExOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetActiveOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetRegKeyOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetUSBsnRecordOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetRegCountOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' False only while default credentials were switched on automatically for a local
        ''' endpoint. The Url setter resets credentials only in that state, so any explicit
        ''' assignment through UseDefaultCredentials, or a non-local starting URL, stops the
        ''' automatic reset for good.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        Public Sub New()
            MyBase.New
            ' The endpoint comes from application settings, and the assignment goes through the
            ' shadowed Url setter below, not straight to the base property.
            Me.Url = My.MySettings.Default.Welnemex_3000_com_belvitra_usbserver_Service1
            ' A localhost endpoint on port 1024 or above gets default credentials and leaves the
            ' flag False, so a later move to a remote URL clears them again. Any other endpoint
            ' sets the flag True, and the Url setter then never touches credentials.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                ' This must come after the assignment above, because the shadowed
                ' UseDefaultCredentials setter has just set the flag to True. Resetting it marks
                ' the credentials as automatic rather than explicit.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' The credentials are cleared only when all three conditions hold: the current
                ' endpoint is local, the credentials were not set explicitly, and the new endpoint
                ' is not local. Moving from localhost port 8080 to a remote host clears them.
                ' Moving between two local endpoints, or starting from a remote one, leaves them
                ' alone. A malformed new value throws here from the Uri constructor before the URL
                ' is stored.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadowed so that every assignment from outside, and the one in the constructor, marks
        ''' the credential choice as explicit.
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
        ''' These events are raised from the completion callbacks. An event left without handlers
        ''' means the result of that asynchronous call is discarded.
        ''' </summary>
        Public Event GetUBSDataCompleted As GetUBSDataCompletedEventHandler
        
        Public Event UpdataUSBDataCompleted As UpdataUSBDataCompletedEventHandler
        
        Public Event UpdataUSBDataExCompleted As UpdataUSBDataExCompletedEventHandler
        
        Public Event GetActiveCompleted As GetActiveCompletedEventHandler
        
        Public Event GetRegKeyCompleted As GetRegKeyCompletedEventHandler
        
        Public Event GetUSBsnRecordCompleted As GetUSBsnRecordCompletedEventHandler
        
        Public Event GetRegCountCompleted As GetRegCountCompletedEventHandler
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.usbservice.example/usbservice/GetUBSData", RequestNamespace:="http://www.usbservice.example/usbservice", ResponseNamespace:="http://www.usbservice.example/usbservice", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetUBSData() As USBDataSet
            ' New Object(-1) {} is a zero-length argument array, since this operation takes no
            ' parameters. results(0) holds the deserialized return value.
            Dim results() As Object = Me.Invoke("GetUBSData", New Object(-1) {})
            Return CType(results(0),USBDataSet)
        End Function
        
        Public Overloads Sub GetUBSDataAsync()
            Me.GetUBSDataAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' userState is handed back in the completion event and is the key CancelAsync uses to pick
        ''' a pending call. The one-argument overload passes Nothing.
        ''' </summary>
        Public Overloads Sub GetUBSDataAsync(ByVal userState As Object)
            If (Me.GetUBSDataOperationCompleted Is Nothing) Then
                Me.GetUBSDataOperationCompleted = AddressOf Me.OnGetUBSDataOperationCompleted
            End If
            Me.InvokeAsync("GetUBSData", New Object(-1) {}, Me.GetUBSDataOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetUBSDataOperationCompleted(ByVal arg As Object)
            ' Not applies to the whole Is test, so this reads "the event has at least one
            ' handler". GetUBSDataCompletedEvent is the backing delegate field VB creates for the
            ' GetUBSDataCompleted event.
            If (Not (Me.GetUBSDataCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The raw Results array is passed on with the error and cancellation state, and
                ' the event-args class reads the return value from it.
                RaiseEvent GetUBSDataCompleted(Me, New GetUBSDataCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.usbservice.example/usbservice/UpdataUSBData", RequestNamespace:="http://www.usbservice.example/usbservice", ResponseNamespace:="http://www.usbservice.example/usbservice", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub UpdataUSBData(ByVal aDset As USBDataSet)
            ' No result is read, so failures show up only as exceptions thrown by Invoke.
            Me.Invoke("UpdataUSBData", New Object() {aDset})
        End Sub
        
        Public Overloads Sub UpdataUSBDataAsync(ByVal aDset As USBDataSet)
            Me.UpdataUSBDataAsync(aDset, Nothing)
        End Sub
        
        Public Overloads Sub UpdataUSBDataAsync(ByVal aDset As USBDataSet, ByVal userState As Object)
            If (Me.UpdataUSBDataOperationCompleted Is Nothing) Then
                Me.UpdataUSBDataOperationCompleted = AddressOf Me.OnUpdataUSBDataOperationCompleted
            End If
            Me.InvokeAsync("UpdataUSBData", New Object() {aDset}, Me.UpdataUSBDataOperationCompleted, userState)
        End Sub
        
        Private Sub OnUpdataUSBDataOperationCompleted(ByVal arg As Object)
            If (Not (Me.UpdataUSBDataCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' This operation returns nothing, so plain AsyncCompletedEventArgs carries only
                ' the error, cancellation and user state.
                RaiseEvent UpdataUSBDataCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.usbservice.example/usbservice/UpdataUSBDataEx", RequestNamespace:="http://www.usbservice.example/usbservice", ResponseNamespace:="http://www.usbservice.example/usbservice", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UpdataUSBDataEx(ByVal aDset As USBDataSet) As <System.Xml.Serialization.XmlElementAttribute("rtn")> String
            ' The string comes from the response element named rtn, as set by the XmlElement
            ' attribute on the return type.
            Dim results() As Object = Me.Invoke("UpdataUSBDataEx", New Object() {aDset})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub UpdataUSBDataExAsync(ByVal aDset As USBDataSet)
            Me.UpdataUSBDataExAsync(aDset, Nothing)
        End Sub
        
        Public Overloads Sub UpdataUSBDataExAsync(ByVal aDset As USBDataSet, ByVal userState As Object)
            If (Me.UpdataUSBDataExOperationCompleted Is Nothing) Then
                Me.UpdataUSBDataExOperationCompleted = AddressOf Me.OnUpdataUSBDataExOperationCompleted
            End If
            Me.InvokeAsync("UpdataUSBDataEx", New Object() {aDset}, Me.UpdataUSBDataExOperationCompleted, userState)
        End Sub
        
        Private Sub OnUpdataUSBDataExOperationCompleted(ByVal arg As Object)
            If (Not (Me.UpdataUSBDataExCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent UpdataUSBDataExCompleted(Me, New UpdataUSBDataExCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.usbservice.example/usbservice/GetActive", RequestNamespace:="http://www.usbservice.example/usbservice", ResponseNamespace:="http://www.usbservice.example/usbservice", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetActive(ByVal aUSBsn As String) As String
            ' With the wrapped parameter style, the parameter name aUSBsn becomes the XML element
            ' name in the request. Renaming it changes what is sent to the service.
            Dim results() As Object = Me.Invoke("GetActive", New Object() {aUSBsn})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub GetActiveAsync(ByVal aUSBsn As String)
            Me.GetActiveAsync(aUSBsn, Nothing)
        End Sub
        
        Public Overloads Sub GetActiveAsync(ByVal aUSBsn As String, ByVal userState As Object)
            If (Me.GetActiveOperationCompleted Is Nothing) Then
                Me.GetActiveOperationCompleted = AddressOf Me.OnGetActiveOperationCompleted
            End If
            ' The argument array order must match the method's parameter order, because the
            ' serializer maps the elements by position.
            Me.InvokeAsync("GetActive", New Object() {aUSBsn}, Me.GetActiveOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetActiveOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetActiveCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetActiveCompleted(Me, New GetActiveCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.usbservice.example/usbservice/GetRegKey", RequestNamespace:="http://www.usbservice.example/usbservice", ResponseNamespace:="http://www.usbservice.example/usbservice", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetRegKey(ByVal aUSBsn As String) As String
            Dim results() As Object = Me.Invoke("GetRegKey", New Object() {aUSBsn})
            ' CType on a string result leaves Nothing as Nothing, so callers may see Nothing if
            ' the response carries no value.
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub GetRegKeyAsync(ByVal aUSBsn As String)
            Me.GetRegKeyAsync(aUSBsn, Nothing)
        End Sub
        
        Public Overloads Sub GetRegKeyAsync(ByVal aUSBsn As String, ByVal userState As Object)
            If (Me.GetRegKeyOperationCompleted Is Nothing) Then
                Me.GetRegKeyOperationCompleted = AddressOf Me.OnGetRegKeyOperationCompleted
            End If
            Me.InvokeAsync("GetRegKey", New Object() {aUSBsn}, Me.GetRegKeyOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetRegKeyOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetRegKeyCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetRegKeyCompleted(Me, New GetRegKeyCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.usbservice.example/usbservice/GetUSBsnRecord", RequestNamespace:="http://www.usbservice.example/usbservice", ResponseNamespace:="http://www.usbservice.example/usbservice", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetUSBsnRecord(ByVal aUSBsn As String) As USBDataSet
            Dim results() As Object = Me.Invoke("GetUSBsnRecord", New Object() {aUSBsn})
            ' The cast throws InvalidCastException if the deserialized value is not a USBDataSet.
            Return CType(results(0),USBDataSet)
        End Function
        
        Public Overloads Sub GetUSBsnRecordAsync(ByVal aUSBsn As String)
            Me.GetUSBsnRecordAsync(aUSBsn, Nothing)
        End Sub
        
        Public Overloads Sub GetUSBsnRecordAsync(ByVal aUSBsn As String, ByVal userState As Object)
            If (Me.GetUSBsnRecordOperationCompleted Is Nothing) Then
                Me.GetUSBsnRecordOperationCompleted = AddressOf Me.OnGetUSBsnRecordOperationCompleted
            End If
            Me.InvokeAsync("GetUSBsnRecord", New Object() {aUSBsn}, Me.GetUSBsnRecordOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetUSBsnRecordOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetUSBsnRecordCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetUSBsnRecordCompleted(Me, New GetUSBsnRecordCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.usbservice.example/usbservice/GetRegCount", RequestNamespace:="http://www.usbservice.example/usbservice", ResponseNamespace:="http://www.usbservice.example/usbservice", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetRegCount(ByVal aRegKey As String) As Integer
            Dim results() As Object = Me.Invoke("GetRegCount", New Object() {aRegKey})
            ' Under VB conversion rules, CType turns a Nothing result into 0 rather than throwing.
            Return CType(results(0),Integer)
        End Function
        
        Public Overloads Sub GetRegCountAsync(ByVal aRegKey As String)
            Me.GetRegCountAsync(aRegKey, Nothing)
        End Sub
        
        Public Overloads Sub GetRegCountAsync(ByVal aRegKey As String, ByVal userState As Object)
            ' The callback field is shared by all GetRegCount calls on this instance, so every
            ' pending call of this operation completes through the same handler. Each call is told
            ' apart only by its userState.
            If (Me.GetRegCountOperationCompleted Is Nothing) Then
                Me.GetRegCountOperationCompleted = AddressOf Me.OnGetRegCountOperationCompleted
            End If
            Me.InvokeAsync("GetRegCount", New Object() {aRegKey}, Me.GetRegCountOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetRegCountOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetRegCountCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetRegCountCompleted(Me, New GetRegCountCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Forwards to the base class, which cancels the pending call started with the same
        ''' userState object.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A relative or malformed URL makes the Uri constructor throw UriFormatException. The
            ' exception then passes out of the constructor or the Url setter that made the call.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
End Namespace
