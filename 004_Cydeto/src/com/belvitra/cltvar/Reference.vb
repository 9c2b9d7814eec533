' Wraps a SOAP web service with three license operations (check-out, check-in and renew), each
' returning a string. Service1 calls them synchronously through Invoke or asynchronously through
' InvokeAsync. Each asynchronous operation reuses one lazily created callback, which wraps the
' library's InvokeCompletedEventArgs in the matching typed event args and raises the Completed
' event. Those event-args classes keep the raw result array and return element 0 only after
' checking for an error or cancellation. The endpoint comes from application settings, and a
' private flag records whether default credentials were set by the caller or switched on
' automatically for a localhost endpoint.
Namespace com.belvitra.cltvar

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4016"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="Service1Soap", [Namespace]:="http://www.belvitra.com/CLTLicense")>  _
    Public Class Service1
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        ''' <summary>
        ''' Completion delegate for asynchronous check-out; it is Nothing until the first
        ''' LicenseCheckOutAsync call creates it, and is then reused for every later call.
        ''' </summary>
        Private LicenseCheckOutOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Same lazy pattern as the check-out delegate, used for check-in.
        ''' </summary>
        Private LicenseCheckInOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Same lazy pattern again, used for renew.
        ''' </summary>
        Private LicenseRenewOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' False only while default credentials were switched on automatically for a localhost
        ''' endpoint, which is the one case where the Url setter may switch them off again; True
        ''' once a caller sets them or when the endpoint was not local at construction.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean

        Public Sub New()
            MyBase.New
            Me.Url = My.MySettings.Default.Welnemex_3000_com_belvitra_cltvar_Service1
            ' For example, a URL with host localhost and port 8080 counts as local and turns
            ' default credentials on, while localhost on port 80 does not.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                ' Has to come after the assignment above, because the shadowed
                ' UseDefaultCredentials setter marks the choice as explicit; resetting the flag
                ' records that the credentials were chosen automatically.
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
                ' Undoes only the automatic choice: moving from a local endpoint to a non-local
                ' one turns default credentials off, but a value the caller set is kept. It writes
                ' to MyBase directly so the flag stays False.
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
                ' Any caller assignment, even of the current value, stops later Url changes from
                ' overriding it.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property

        Public Event LicenseCheckOutCompleted As LicenseCheckOutCompletedEventHandler

        Public Event LicenseCheckInCompleted As LicenseCheckInCompletedEventHandler

        Public Event LicenseRenewCompleted As LicenseRenewCompletedEventHandler

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.belvitra.com/CLTLicense/LicenseCheckOut", RequestNamespace:="http://www.belvitra.com/CLTLicense", ResponseNamespace:="http://www.belvitra.com/CLTLicense", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function LicenseCheckOut(ByVal aCustSiteUserName As String, ByVal aProdID As String, ByVal aProdVersion As String, ByVal aUserName As String, ByVal aPassWord As String, ByVal aLicenseDuration As Integer) As String
            ' Invoke finds the operation's SOAP metadata by method name and maps the array to
            ' message parts by position, so the array order must match this method's parameter
            ' list; element 0 of the reply holds the returned string.
            Dim results() As Object = Me.Invoke("LicenseCheckOut", New Object() {aCustSiteUserName, aProdID, aProdVersion, aUserName, aPassWord, aLicenseDuration})
            Return CType(results(0),String)
        End Function

        Public Overloads Sub LicenseCheckOutAsync(ByVal aCustSiteUserName As String, ByVal aProdID As String, ByVal aProdVersion As String, ByVal aUserName As String, ByVal aPassWord As String, ByVal aLicenseDuration As Integer)
            Me.LicenseCheckOutAsync(aCustSiteUserName, aProdID, aProdVersion, aUserName, aPassWord, aLicenseDuration, Nothing)
        End Sub

        ''' <summary>
        ''' userState is passed through to the completion event and is also the key CancelAsync uses
        ''' to find this call.
        ''' </summary>
        Public Overloads Sub LicenseCheckOutAsync(ByVal aCustSiteUserName As String, ByVal aProdID As String, ByVal aProdVersion As String, ByVal aUserName As String, ByVal aPassWord As String, ByVal aLicenseDuration As Integer, ByVal userState As Object)
            If (Me.LicenseCheckOutOperationCompleted Is Nothing) Then
                Me.LicenseCheckOutOperationCompleted = AddressOf Me.OnLicenseCheckOutOperationCompleted
            End If
            Me.InvokeAsync("LicenseCheckOut", New Object() {aCustSiteUserName, aProdID, aProdVersion, aUserName, aPassWord, aLicenseDuration}, Me.LicenseCheckOutOperationCompleted, userState)
        End Sub

        Private Sub OnLicenseCheckOutOperationCompleted(ByVal arg As Object)
            ' Tests the implicit delegate field behind the event, so event args are built only
            ' when at least one handler is attached; otherwise the result is dropped.
            If (Not (Me.LicenseCheckOutCompletedEvent) Is Nothing) Then
                ' The argument is the InvokeCompletedEventArgs the base class hands to the
                ' callback, carrying the result array, any error, the cancel flag and userState.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent LicenseCheckOutCompleted(Me, New LicenseCheckOutCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.belvitra.com/CLTLicense/LicenseCheckIn", RequestNamespace:="http://www.belvitra.com/CLTLicense", ResponseNamespace:="http://www.belvitra.com/CLTLicense", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function LicenseCheckIn(ByVal aToken As String, ByVal aUserName As String) As String
            Dim results() As Object = Me.Invoke("LicenseCheckIn", New Object() {aToken, aUserName})
            Return CType(results(0),String)
        End Function

        Public Overloads Sub LicenseCheckInAsync(ByVal aToken As String, ByVal aUserName As String)
            Me.LicenseCheckInAsync(aToken, aUserName, Nothing)
        End Sub

        Public Overloads Sub LicenseCheckInAsync(ByVal aToken As String, ByVal aUserName As String, ByVal userState As Object)
            If (Me.LicenseCheckInOperationCompleted Is Nothing) Then
                Me.LicenseCheckInOperationCompleted = AddressOf Me.OnLicenseCheckInOperationCompleted
            End If
            Me.InvokeAsync("LicenseCheckIn", New Object() {aToken, aUserName}, Me.LicenseCheckInOperationCompleted, userState)
        End Sub

        Private Sub OnLicenseCheckInOperationCompleted(ByVal arg As Object)
            If (Not (Me.LicenseCheckInCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent LicenseCheckInCompleted(Me, New LicenseCheckInCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.belvitra.com/CLTLicense/LicenseRenew", RequestNamespace:="http://www.belvitra.com/CLTLicense", ResponseNamespace:="http://www.belvitra.com/CLTLicense", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function LicenseRenew(ByVal aToken As String, ByVal aLicenseDuration As Integer) As String
            ' Token and duration are sent in this order, matching the parameter list.
            Dim results() As Object = Me.Invoke("LicenseRenew", New Object() {aToken, aLicenseDuration})
            Return CType(results(0),String)
        End Function

        Public Overloads Sub LicenseRenewAsync(ByVal aToken As String, ByVal aLicenseDuration As Integer)
            Me.LicenseRenewAsync(aToken, aLicenseDuration, Nothing)
        End Sub

        Public Overloads Sub LicenseRenewAsync(ByVal aToken As String, ByVal aLicenseDuration As Integer, ByVal userState As Object)
            If (Me.LicenseRenewOperationCompleted Is Nothing) Then
                Me.LicenseRenewOperationCompleted = AddressOf Me.OnLicenseRenewOperationCompleted
            End If
            Me.InvokeAsync("LicenseRenew", New Object() {aToken, aLicenseDuration}, Me.LicenseRenewOperationCompleted, userState)
        End Sub

        Private Sub OnLicenseRenewOperationCompleted(ByVal arg As Object)
            If (Not (Me.LicenseRenewCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent LicenseRenewCompleted(Me, New LicenseRenewCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Passes straight to the base class, which cancels the pending asynchronous call started
        ''' with the same userState object.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub

        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A string that is not an absolute URI makes the System.Uri constructor throw, so the
            ' constructor and the Url setter fail on such a value.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Only the host name localhost, compared without regard to case, together with a port
            ' of 1024 or more counts as local; a default port such as 80 makes the result False.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4016"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class LicenseCheckOutCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' The raw array from the web call, read only through Result.
        ''' </summary>
        Private results() As Object

        ''' <summary>
        ''' Friend, so only code in this assembly creates these args.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As String
            Get
                ' Throws, wrapping the stored error or reporting cancellation, before the array is
                ' touched, so Result yields a value only for completed calls.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4016"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class LicenseCheckInCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As String
            Get
                ' Same guard as the check-out args: an error or cancellation throws instead of
                ' returning.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4016"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class LicenseRenewCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As String
            Get
                ' Same guard again, for the renew result.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

End Namespace
