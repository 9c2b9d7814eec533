''' <summary>
''' Holds a fixed, in-memory table of named voices and answers lookups by voice name. The
''' constructor fills one list through the per-language loaders. The public functions then search
''' that list for the first entry whose name matches exactly and read one field from it. The loaders
''' are private and run only from the constructor, so the table never changes after construction.
''' </summary>
Public Class Voicetag
    ''' <summary>
    ''' Each tuple is (voice name, gender text, position within its language group counting from 1,
    ''' number returned by GetSpeakerId and GetLangId). Lookups match only on Item1, so a name
    ''' repeated in a later group could never be found.
    ''' </summary>
    Private _speakers As New List(Of Tuple(Of String, String, Integer, Integer))

    Public Sub New()

        InitSpeakers()
    End Sub

    ''' <summary>
    ''' The call order fixes the list order: Dutch entries sit at indexes 0–6, English at 7–23, and
    ''' so on. Item3 restarts at 1 in each group, so it is not the list index.
    ''' </summary>
    Private Sub InitSpeakers()

        LoadDutchSpeakers()
        LoadEnglishSpeakers()
        LoadFrenchSpeakers()
        LoadGermanSpeakers()
        LoadItalianSpeakers()
        LoadSpanishSpeakers()
        LoadPortugeseSpeakers()
        LoadDanishSpeakers()
        LoadFinnishSpeakers()
        LoadNorwegianSpeakers()
        LoadSwedishSpeakers()
        LoadPolishSpeakers()
        LoadTurkishSpeakers()

    End Sub

    Private Sub LoadDutchSpeakers()
        _speakers.Add(Tuple.Create("Jeroen", "Male", 1, 6))
        _speakers.Add(Tuple.Create("Sofie", "Female", 2, 7))
        _speakers.Add(Tuple.Create("Zoe", "Female", 3, 8))
        _speakers.Add(Tuple.Create("Daan", "Male", 4, 19))
        _speakers.Add(Tuple.Create("Femke", "Female", 5, 20))
        _speakers.Add(Tuple.Create("Jasmijn", "Female", 6, 21))
        _speakers.Add(Tuple.Create("Max", "Male", 7, 22))
    End Sub
    Private Sub LoadEnglishSpeakers()
        _speakers.Add(Tuple.Create("Microsoft Hazel Desktop", "Male", 1, 1))
        _speakers.Add(Tuple.Create("Microsoft Zira Desktop", "Female", 2, 2))
        _speakers.Add(Tuple.Create("Lisa", "Female", 3, 4))
        _speakers.Add(Tuple.Create("Tyler", "Male", 4, 5))
        _speakers.Add(Tuple.Create("Graham", "Male", 5, 12))
        _speakers.Add(Tuple.Create("Lucy", "Female", 6, 15))
        _speakers.Add(Tuple.Create("Peter", "Male", 7, 14))
        _speakers.Add(Tuple.Create("Rachel", "Female", 8, 13))
        _speakers.Add(Tuple.Create("Deepa", "Female", 9, 34))
        _speakers.Add(Tuple.Create("Heather", "Female", 10, 45))
        _speakers.Add(Tuple.Create("Jane22k", "Female", 11, 46))
        _speakers.Add(Tuple.Create("John22k", "Male", 12, 47))
        _speakers.Add(Tuple.Create("Laura", "Male", 13, 48))
        _speakers.Add(Tuple.Create("Rod", "Male", 14, 49))
        _speakers.Add(Tuple.Create("Ryan", "Male", 15, 50))
        _speakers.Add(Tuple.Create("Tracy", "Female", 16, 51))
        _speakers.Add(Tuple.Create("Will", "Male", 17, 52))
    End Sub
    Private Sub LoadFrenchSpeakers()
        _speakers.Add(Tuple.Create("Justine", "Female", 1, 3))
        _speakers.Add(Tuple.Create("Louise", "Female", 2, 16))
        _speakers.Add(Tuple.Create("Alice", "Female", 3, 24))
        _speakers.Add(Tuple.Create("Antoine", "Male", 4, 25))
        _speakers.Add(Tuple.Create("Bruno", "Male", 5, 26))
        _speakers.Add(Tuple.Create("Claire", "Female", 6, 27))
        _speakers.Add(Tuple.Create("Julie", "Female", 7, 28))
        _speakers.Add(Tuple.Create("Margaux", "Female", 8, 29))
    End Sub
    Private Sub LoadGermanSpeakers()
        _speakers.Add(Tuple.Create("Andreas", "Male", 1, 30))
        _speakers.Add(Tuple.Create("Julia", "Female", 2, 31))
        _speakers.Add(Tuple.Create("Klaus", "Male", 3, 32))
        _speakers.Add(Tuple.Create("Sarah", "Female", 4, 33))

    End Sub
    Private Sub LoadItalianSpeakers()
        _speakers.Add(Tuple.Create("Fabiana", "Female", 1, 23))
        _speakers.Add(Tuple.Create("Vittorio", "Male", 2, 36))
    End Sub
    Private Sub LoadSpanishSpeakers()

        _speakers.Add(Tuple.Create("Antonio", "Male", 1, 40))
        _speakers.Add(Tuple.Create("Ines", "Female", 2, 41))
        _speakers.Add(Tuple.Create("Rodrigo", "Female", 3, 53))
        _speakers.Add(Tuple.Create("Rosa", "Female", 4, 54))
    End Sub
    Private Sub LoadPortugeseSpeakers()
        _speakers.Add(Tuple.Create("Carlos22k", "Male", 1, 9))
        _speakers.Add(Tuple.Create("Marcia", "Female", 2, 10))
        _speakers.Add(Tuple.Create("Paola22k", "Female", 3, 37))
        _speakers.Add(Tuple.Create("Celia", "Female", 4, 38))

    End Sub

    Private Sub LoadDanishSpeakers()
        ' Every group loaded from here to the end of the file stores 0 as Item4, so GetSpeakerId
        ' returns 0 for these names, e.g. "Mette" gives 0.
        _speakers.Add(Tuple.Create("Mette", "Female", 1, 0))
        _speakers.Add(Tuple.Create("Rasmus", "Male", 2, 0))

    End Sub
    Private Sub LoadNorwegianSpeakers()
        _speakers.Add(Tuple.Create("Kari", "Female", 1, 0))

    End Sub
    Private Sub LoadTurkishSpeakers()
        _speakers.Add(Tuple.Create("Ipek", "Female", 1, 0))

    End Sub
    Private Sub LoadPolishSpeakers()
        _speakers.Add(Tuple.Create("Ania", "Female", 1, 0))

    End Sub
    Private Sub LoadFinnishSpeakers()
        _speakers.Add(Tuple.Create("Sanna", "Female", 1, 0))

    End Sub
    Private Sub LoadSwedishSpeakers()
        _speakers.Add(Tuple.Create("Emma", "Female", 1, 0))
        _speakers.Add(Tuple.Create("Erik", "Male", 2, 0))

    End Sub

    ''' <summary>
    ''' Returns the gender text of the first voice whose name equals the argument, or an empty
    ''' string when none matches. For example, "Sofie" gives "Female" and an unlisted name gives "".
    ''' </summary>
    Public Function GetGender(ByVal name As String) As String
        Dim index As Integer = _speakers.FindIndex(Function(item) item.Item1 = name)
        If index > -1 Then
            Return _speakers(index).Item2

        End If
        Return ""

    End Function

    Public Function GetSpeakerId(ByVal name As String) As Short
        ' FindIndex returns -1 when no name matches, and the indexer below then throws
        ' ArgumentOutOfRangeException, so callers must pass a listed name. The index and Item4 are
        ' narrowed to Short implicitly, e.g. "Lucy" is found at index 12 and returns 15.
        Dim index As Short = _speakers.FindIndex(Function(item) item.Item1 = name)
        Return _speakers(index).Item4
    End Function

    Public Function GetLangId(ByVal name As String) As Short
        ' Searches the same way and reads the same Item4 field as GetSpeakerId, so both return
        ' equal values for any name, e.g. "Andreas" gives 30. An unlisted name throws here too.
        Dim index As Short = _speakers.FindIndex(Function(item) item.Item1 = name)
        Return _speakers(index).Item4
    End Function

End Class
