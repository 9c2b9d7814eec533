' Stands in for the single sign-on library (namespace OAuth2: ClassLink, Google and Microsoft
' OAuth 2 sign-in through the web browser). No identity provider can be reached from here, so
' DoOAuth tells the displayer so and reports failure (False); no token is ever made up.
Namespace OAuth2
    Public Class OAuth2
        Public Delegate Sub textDisplayer(ByVal message As String)

        Public Const Unavailable As String = "Single sign-on is not available: the identity provider cannot be reached."

        ''' <summary>Provider name, for the message.</summary>
        Protected Overridable ReadOnly Property Provider As String
            Get
                Return "OAuth2"
            End Get
        End Property

        Public Property AccessToken As String = ""
        Public Property IdToken As String = ""

        ''' <summary>Signs in through the browser within timeoutSeconds; here always False.</summary>
        Public Function DoOAuth(ByVal display As textDisplayer, ByVal timeoutSeconds As Integer) As Boolean
            AccessToken = ""
            IdToken = ""
            If display IsNot Nothing Then display(Provider & ": " & Unavailable)
            Return False
        End Function
    End Class

    Public Class ClassLinkOAuth2
        Inherits OAuth2
        Protected Overrides ReadOnly Property Provider As String
            Get
                Return "ClassLink"
            End Get
        End Property
        Public Property TenantId As String = ""
        Public Property SourcedId As String = ""
    End Class

    Public Class GoogleOAuth2
        Inherits OAuth2
        Protected Overrides ReadOnly Property Provider As String
            Get
                Return "Google"
            End Get
        End Property
    End Class

    Public Class MicrosoftOAuth2
        Inherits OAuth2
        Protected Overrides ReadOnly Property Provider As String
            Get
                Return "Microsoft"
            End Get
        End Property
    End Class
End Namespace
