' Calls one remote SOAP operation, ComponentRequest, which takes a code and a type string and
' returns a string. The synchronous method blocks on Invoke. The asynchronous pair starts
' InvokeAsync with a callback built once and reused, and that callback raises
' ComponentRequestCompleted with event args whose Result rethrows any error or cancellation. The
' endpoint comes from application settings. The shadowed Url and UseDefaultCredentials properties
' share a flag that records whether the caller chose the credentials, so credentials switched on
' automatically for a localhost endpoint are switched off when Url moves elsewhere.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace com.belvitra.cltvar1
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="MP3ServiceSoap", [Namespace]:="http://www.belvitra.com/mp3web")>  _
    Public Class MP3Service
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        Private ComponentRequestOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' False only while default credentials were switched on automatically for a local Url. Any
        ''' assignment through UseDefaultCredentials sets it True, and from then on the Url setter
        ''' leaves credentials alone.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        Public Sub New()
            MyBase.New
            Me.Url = My.MySettings.Default.Welnemex_3000_com_belvitra_cltvar1_MP3Service
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' Setting this property marks the flag True, so the next line must follow it to
                ' record that the choice was automatic. Swapping the two lines would leave the
                ' flag True, and the Url setter would never undo the setting.
                Me.UseDefaultCredentials = true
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
                ' Reads MyBase.Url before it is replaced, so the test compares the old and new
                ' endpoints. For example, moving from localhost on port 8080 to another host turns
                ' default credentials off, unless the caller set them explicitly.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Any assignment here, even of the current value, counts as the caller's explicit
                ' choice.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        Public Event ComponentRequestCompleted As ComponentRequestCompletedEventHandler
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.belvitra.com/mp3web/ComponentRequest", RequestNamespace:="http://www.belvitra.com/mp3web", ResponseNamespace:="http://www.belvitra.com/mp3web", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ComponentRequest(ByVal sCode As String, ByVal sType As String) As String
            ' Invoke sends both arguments as a ComponentRequest message to Url and blocks until
            ' the reply arrives. SOAP faults surface as exceptions from Invoke, and element 0 of
            ' the returned array holds the reply string.
            Dim results() As Object = Me.Invoke("ComponentRequest", New Object() {sCode, sType})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub ComponentRequestAsync(ByVal sCode As String, ByVal sType As String)
            Me.ComponentRequestAsync(sCode, sType, Nothing)
        End Sub
        
        Public Overloads Sub ComponentRequestAsync(ByVal sCode As String, ByVal sType As String, ByVal userState As Object)
            ' The callback delegate is built on first use and stored, so every later call reuses
            ' the same instance.
            If (Me.ComponentRequestOperationCompleted Is Nothing) Then
                Me.ComponentRequestOperationCompleted = AddressOf Me.OnComponentRequestOperationCompleted
            End If
            Me.InvokeAsync("ComponentRequest", New Object() {sCode, sType}, Me.ComponentRequestOperationCompleted, userState)
        End Sub
        
        Private Sub OnComponentRequestOperationCompleted(ByVal arg As Object)
            ' ComponentRequestCompletedEvent is the hidden backing field Visual Basic creates for
            ' the event. Checking it skips building event args when no handler is attached.
            If (Not (Me.ComponentRequestCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The raw results array is passed through unchanged, and the event args read
                ' element 0 only when Result is requested.
                RaiseEvent ComponentRequestCompleted(Me, New ComponentRequestCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Cancellation matches on the userState given to ComponentRequestAsync. Calls made
            ' through the two-argument overload pass Nothing as their state.
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A Url that is not an absolute URI makes the Uri constructor throw
            ' UriFormatException. That exception leaves the constructor or the Url setter that
            ' called this function.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Only localhost on port 1024 or above counts as local, and the host is compared
            ' case-insensitively. Localhost on 8080 gives True, localhost on the default HTTP port
            ' 80 gives False, and any other host gives False.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ComponentRequestCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Response values from the SOAP call, and element 0 is the returned string.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                ' Throws before the results are read if the call failed or was cancelled. A
                ' cancellation raises InvalidOperationException and a failure raises
                ' TargetInvocationException wrapping the error, so Result never returns a value
                ' from an unsuccessful call.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
End Namespace
