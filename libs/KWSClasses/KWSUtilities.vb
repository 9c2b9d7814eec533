Namespace KWSClasses
    ''' <summary>Small helpers of the web-service classes (imported by 004 as an alias).</summary>
    Public Module KWSUtilities
        ''' <summary>Splits a space/comma separated tag string into distinct tags.</summary>
        Public Function SplitTags(tags As String) As String()
            If String.IsNullOrWhiteSpace(tags) Then Return New String() {}
            Return tags.Split(New Char() {" "c, ","c, ";"c}, StringSplitOptions.RemoveEmptyEntries).
                Distinct(StringComparer.OrdinalIgnoreCase).ToArray()
        End Function

        ''' <summary>Joins tags with spaces.</summary>
        Public Function JoinTags(tags As IEnumerable(Of String)) As String
            If tags Is Nothing Then Return ""
            Return String.Join(" ", tags)
        End Function

        ''' <summary>True when the string holds a GUID other than Guid.Empty.</summary>
        Public Function IsValidId(id As String) As Boolean
            Dim g As Guid
            Return id IsNot Nothing AndAlso Guid.TryParse(id, g) AndAlso g <> Guid.Empty
        End Function
    End Module
End Namespace
