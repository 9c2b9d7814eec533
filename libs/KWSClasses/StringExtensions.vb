Imports System.Runtime.CompilerServices

Namespace KWSClasses
    ''' <summary>String helpers of the web-service classes (extension methods, also usable from C#).</summary>
    Public Module StringExtensions
        ''' <summary>
        ''' A member GUID carries the integer member id in its digits, zero-padded on the left:
        ''' "00000000-0000-0000-0000-000000012345" gives "12345", Guid.Empty gives "0".
        ''' A string that is no GUID, or a GUID holding hex letters, comes back unchanged.
        ''' </summary>
        <Extension()>
        Public Function GuidStringToIntegerIDString(value As String) As String
            Dim g As Guid
            If value Is Nothing OrElse Not Guid.TryParse(value, g) Then Return value
            Dim digits As String = g.ToString("N").TrimStart("0"c)
            If Not digits.All(AddressOf Char.IsDigit) Then Return value
            Return If(digits.Length = 0, "0", digits)
        End Function
    End Module
End Namespace
