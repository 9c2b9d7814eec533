Namespace KWSClasses
    ''' <summary>An online class: its teacher and students.</summary>
    <Serializable>
    Public Class KWSClass
        Public Property ClassID As String = Guid.Empty.ToString()
        Public Property Name As String = ""
        Public Property TeacherID As String = Guid.Empty.ToString()
        Public Property CampusID As String = Guid.Empty.ToString()
        ''' <summary>
        ''' Unlike the other properties, this one has no default. It stays Nothing, not an empty
        ''' array, until it is set.
        ''' </summary>
        Public Property StudentIDs As String()

        Public Overrides Function ToString() As String
            ' A new class shows as an empty string until Name is set.
            Return Name
        End Function
    End Class
End Namespace
