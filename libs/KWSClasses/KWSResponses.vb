Namespace KWSClasses
    ''' <summary>An error or message the service sends back: a code and its text.</summary>
    <Serializable>
    Public Class KWSMessageType
        ''' <summary>
        ''' The two-argument constructor fills Code and Description. The parameterless one leaves
        ''' Code at 0 and Description empty.
        ''' </summary>
        Public Property Code As Integer
        Public Property Description As String = ""

        Public Sub New()
        End Sub

        Public Sub New(code As Integer, description As String)
            Me.Code = code
            Me.Description = description
        End Sub

        Public Overrides Function ToString() As String
            ' The text comes first and the code follows in brackets: code 404 with "Not found"
            ' gives "Not found (404)". The & operator turns the integer into text.
            Return Description & " (" & Code & ")"
        End Function
    End Class

    ''' <summary>What every service answer carries: success, or the errors.</summary>
    <Serializable>
    Public Class KWSResponse
        Public Property Success As Boolean
        ''' <summary>
        ''' This starts as an empty list, so callers can add to it or loop over it without a null
        ''' check. Success defaults to False, so a response reads as failed until it is set.
        ''' </summary>
        Public Property Errors As New List(Of KWSMessageType)()
    End Class

    ''' <summary>The answer to a web-licence log-in: the user, the session and the features the licence allows.</summary>
    <Serializable>
    Public Class KWSLoginResponse
        Inherits KWSResponse
        ''' <summary>
        ''' User is Nothing until the service fills it. SessionId and DistrictId default to empty
        ''' strings, and LoginMessage defaults to Nothing.
        ''' </summary>
        Public Property User As KWSUser
        Public Property SessionId As String = ""
        Public Property DistrictId As String = ""
        Public Property LoginMessage As String
        Public Property RequireShutdown As Boolean
        Public Property ReportingAllowed As Boolean
        Public Property offlineCredentialTimeToLiveHours As Integer
        ''' <summary>
        ''' Each Enabled flag defaults to False, so a feature stays off unless the response turns it
        ''' on.
        ''' </summary>
        Public Property DictionaryEnabled As Boolean
        Public Property SynonymsEnabled As Boolean
        Public Property SyllablesEnabled As Boolean
        Public Property ReadingEnabled As Boolean
        Public Property SpellCheckEnabled As Boolean
        Public Property TranslationEnabled As Boolean
        Public Property WordPredictionEnabled As Boolean
        Public Property GoogleDriveEnabled As Boolean
        Public Property LocalDriveEnabled As Boolean
        Public Property BrainstormEnabled As Boolean
        Public Property OutlineEnabled As Boolean
        Public Property EditBubbleNotesEnabled As Boolean
        Public Property BubbleNotesAudibleReadingEnabled As Boolean
        Public Property SpeechToTextEnabled As Boolean
        Public Property EditUnderlyingTextEnabled As Boolean
        Public Property ZoneEditingEnabled As Boolean
        Public Property MathReaderEnabled As Boolean
        Public Property UserFeatureLocksEnabled As Boolean
    End Class

    ''' <summary>
    ''' This adds nothing to KWSResponse and carries only Success and Errors.
    ''' </summary>
    <Serializable>
    Public Class KWSKeepAliveResponse
        Inherits KWSResponse
    End Class

    ''' <summary>
    ''' Like the keep-alive response, this carries only Success and Errors.
    ''' </summary>
    <Serializable>
    Public Class KWSLogoutResponse
        Inherits KWSResponse
    End Class

    ''' <summary>What the single sign-on helper hands back: success and the certificate to log in with.</summary>
    <Serializable>
    Public Class KWSSsoAuthorizationMessage
        ''' <summary>
        ''' This does not inherit KWSResponse. It reports failure as one ErrorMessage string instead
        ''' of an Errors list.
        ''' </summary>
        Public Property Success As Boolean
        Public Property Certificate As String = ""
        Public Property ErrorMessage As String = ""
    End Class
End Namespace
