' Holds one author's name parts and editor flag, and derives the name slots and display string for
' a bibliography entry. When only a first name is present, the two name-slot properties move it
' into the last-name position, and Display then shows it alone.
Imports Cydeto.BibliographyEntry

Public Class BibliographyAuthorData

    Private _displayFormat As String = "{0}, {1}{2}{3}"

    Public Property FirstName As String
    Public Property LastName As String
    Public Property Initial As String
    Public Property Suffix As String
    Public Property IsEditor As Boolean
    ''' <summary>
    ''' A lone FirstName counts as a single name, e.g. FirstName "Plato", LastName "" gives "" here
    ''' and "Plato" from LastNameGeneration.
    ''' </summary>
    Public ReadOnly Property FirstNameGeneration As String
        Get
            Return If(String.IsNullOrEmpty(LastName) AndAlso Not String.IsNullOrEmpty(FirstName), String.Empty, FirstName)
        End Get
    End Property

    Public ReadOnly Property LastNameGeneration As String
        Get
            Return If(String.IsNullOrEmpty(LastName) AndAlso Not String.IsNullOrEmpty(FirstName), FirstName, LastName)
        End Get
    End Property

    Public ReadOnly Property Display As String
        Get
            If Not String.IsNullOrEmpty(FirstName) AndAlso Not String.IsNullOrEmpty(LastName) Then
                ' Fills Last, First, optional space, Initial, e.g. "Roe", "Al", "B" gives "Roe, Al
                ' B", or "Roe, Al" with no initial; Suffix is never shown.
                Dim retval As String = String.Format(_displayFormat, LastName, FirstName, IIf(String.IsNullOrEmpty(Initial), String.Empty, " "), Initial)
                If IsEditor Then
                    retval = String.Format("{0} (Ed)", retval)
                End If
                Return retval
            End If
            ' With one name missing, the other is returned alone and Initial and IsEditor are
            ' ignored; with both missing the result is empty.
            Return String.Format("{0}", IIf(String.IsNullOrEmpty(FirstName), IIf(String.IsNullOrEmpty(LastName), String.Empty, LastName), FirstName))
        End Get
    End Property


    ''' <summary>
    ''' This is an Overloads, not an Overrides, so Object.Equals and default collection comparers
    ''' still use reference equality. A Nothing string equals only another Nothing string.
    ''' Comparison is ordinal and case-sensitive.
    ''' </summary>
    Public Overloads Function Equals(ByVal other As BibliographyAuthorData) As Boolean
        Return (String.Equals(Me.FirstName, other.FirstName) AndAlso
            String.Equals(Me.Initial, other.Initial) AndAlso
            String.Equals(Me.LastName, other.LastName) AndAlso
            String.Equals(Me.Suffix, other.Suffix) AndAlso
            Me.IsEditor.Equals(other.IsEditor))
    End Function
End Class
