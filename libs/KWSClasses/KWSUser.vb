Namespace KWSClasses
    ''' <summary>A user of the web service (teacher or student). Sorts by last name, then first name.</summary>
    <Serializable>
    Public Class KWSUser
        Implements IComparable

        Public Property UserID As String = Guid.Empty.ToString()
        Public Property Login As String = ""
        ''' <summary>Only sent with a log-in; never stored or returned by the service.</summary>
        Public Property Password As String
        Public Property FirstName As String = ""
        Public Property LastName As String = ""
        Public Property DisplayUsername As String = ""
        Public Property Role As KWSRoleType = KWSRoleType.None
        Public Property DistrictID As String = Guid.Empty.ToString()
        Public Property CampusID As String = Guid.Empty.ToString()

        Public Sub New()
        End Sub

        ''' <summary>
        ''' DisplayUsername starts as the login. FirstName and LastName stay empty, so ToString
        ''' returns an empty string until they are set.
        ''' </summary>
        Public Sub New(userID As String, login As String, role As KWSRoleType)
            Me.UserID = userID
            Me.Login = login
            Me.DisplayUsername = login
            Me.Role = role
        End Sub

        ''' <summary>
        ''' Users are ordered by last name, then first name, then login, each compared
        ''' case-insensitively in the current culture. Anything that is not a KWSUser, Nothing
        ''' included, returns 1, so it sorts before every user.
        ''' </summary>
        Public Function CompareTo(obj As Object) As Integer Implements IComparable.CompareTo
            Dim other = TryCast(obj, KWSUser)
            If other Is Nothing Then Return 1
            ' String.Compare ranks Nothing below any string, so a user whose LastName was set to
            ' Nothing sorts ahead of the rest.
            Dim c = String.Compare(LastName, other.LastName, StringComparison.CurrentCultureIgnoreCase)
            If c <> 0 Then Return c
            c = String.Compare(FirstName, other.FirstName, StringComparison.CurrentCultureIgnoreCase)
            If c <> 0 Then Return c
            Return String.Compare(Login, other.Login, StringComparison.CurrentCultureIgnoreCase)
        End Function

        Public Overrides Function ToString() As String
            ' Trim removes the joining space when one name is empty, so a user with only a first
            ' name shows it without a trailing space.
            Return (FirstName & " " & LastName).Trim()
        End Function
    End Class
End Namespace
