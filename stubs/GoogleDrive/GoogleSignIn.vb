' Stands in for the sign-in part of Google.Apis.Auth (GoogleWebAuthorizationBroker, ClientSecrets,
' UserCredential). The real broker opens a browser on Google's sign-in page, which cannot be
' reached here; this one signs the local user in to the stand-in drive (DriveService.vb) at once.
' The rest of the client library (BaseClientService, IDataStore, downloads, GoogleApiException) is
' the served Google.Apis package. The program must therefore not reference Google.Apis.Auth too.
Imports System.Threading
Imports System.Threading.Tasks
Imports Google.Apis.Http
Imports Google.Apis.Util.Store

Namespace Google.Apis.Auth.OAuth2
    Public Class ClientSecrets
        Public Property ClientId As String
        Public Property ClientSecret As String
    End Class

    Public Class UserCredential
        Implements IConfigurableHttpClientInitializer

        Public Sub New(ByVal userId As String, ByVal scopes As IEnumerable(Of String))
            Me.UserId = userId
            Me.Scopes = If(scopes, Enumerable.Empty(Of String)()).ToList()
        End Sub

        Public ReadOnly Property UserId As String
        Public ReadOnly Property Scopes As IList(Of String)

        ''' <summary>No HTTP is done by the stand-in drive, so there is nothing to add to a client.</summary>
        Public Sub Initialize(ByVal httpClient As ConfigurableHttpClient) Implements IConfigurableHttpClientInitializer.Initialize
        End Sub
    End Class

    Public NotInheritable Class GoogleWebAuthorizationBroker
        Private Sub New()
        End Sub

        ''' <summary>Signs the user in; the data store is told the user's name (key = user).</summary>
        Public Shared Async Function AuthorizeAsync(ByVal clientSecrets As ClientSecrets, ByVal scopes As IEnumerable(Of String), ByVal user As String, ByVal taskCancellationToken As CancellationToken, Optional ByVal dataStore As IDataStore = Nothing) As Task(Of UserCredential)
            If clientSecrets Is Nothing Then Throw New ArgumentNullException(NameOf(clientSecrets))
            If String.IsNullOrEmpty(user) Then Throw New ArgumentException("A user name is needed", NameOf(user))
            taskCancellationToken.ThrowIfCancellationRequested()
            If dataStore IsNot Nothing Then Await dataStore.StoreAsync(user, Environment.UserName)
            Return New UserCredential(user, scopes)
        End Function
    End Class
End Namespace
