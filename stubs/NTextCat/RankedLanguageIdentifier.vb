' IvanAkcheurov.NTextCat.Lib: language identification by character n-gram ranks (Cavnar and Trenkle's
' out-of-place measure). The NTextCat package is not served, so this is its part that the program uses.
' Profile file (e.g. Core14.profile.xml):
'   <LanguageProfiles>
'     <Language Iso639_3="eng" Iso639_2T="eng" EnglishName="English">_th the he_ _a ...</Language>
'   </LanguageProfiles>
'   Each Language element lists its n-grams (1 to 5 characters, lower case, "_" marking a word's start or end),
'   separated by white space, the most frequent first.
Imports System.Text.RegularExpressions
Imports System.Xml

Namespace IvanAkcheurov.NTextCat.Lib

    Public Class LanguageInfo
        Public Property Iso639_2T As String
        Public Property Iso639_3 As String
        Public Property EnglishName As String
        Public Overrides Function ToString() As String
            Return Iso639_3
        End Function
    End Class

    Public Class RankedLanguageIdentifierFactory
        Public Function Load(ByVal stream As Stream) As RankedLanguageIdentifier
            Dim doc As New XmlDocument()
            doc.Load(stream)
            Dim profiles As New List(Of Tuple(Of LanguageInfo, Dictionary(Of String, Integer)))
            For Each e As XmlElement In doc.GetElementsByTagName("Language")
                Dim ranks As New Dictionary(Of String, Integer)
                For Each g As String In e.InnerText.Split({" "c, ChrW(9), ChrW(10), ChrW(13)}, StringSplitOptions.RemoveEmptyEntries)
                    If Not ranks.ContainsKey(g) Then ranks(g) = ranks.Count
                Next
                profiles.Add(Tuple.Create(New LanguageInfo With {.Iso639_3 = e.GetAttribute("Iso639_3"),
                    .Iso639_2T = If(e.HasAttribute("Iso639_2T"), e.GetAttribute("Iso639_2T"), e.GetAttribute("Iso639_3")),
                    .EnglishName = e.GetAttribute("EnglishName")}, ranks))
            Next
            Return New RankedLanguageIdentifier(profiles)
        End Function

        Public Function Load(ByVal fileName As String) As RankedLanguageIdentifier
            Using s As Stream = File.OpenRead(fileName)
                Return Load(s)
            End Using
        End Function
    End Class

    Public Class RankedLanguageIdentifier

        Private Const TextProfileSize As Integer = 400
        Private ReadOnly _profiles As List(Of Tuple(Of LanguageInfo, Dictionary(Of String, Integer)))

        Public Sub New(ByVal profiles As List(Of Tuple(Of LanguageInfo, Dictionary(Of String, Integer))))
            _profiles = profiles
        End Sub

        ''' <summary>Every language of the profile with its distance from the text, the closest first.</summary>
        Public Function Identify(ByVal text As String) As IEnumerable(Of Tuple(Of LanguageInfo, Double))
            Dim counts As New Dictionary(Of String, Integer)
            For Each m As Match In Regex.Matches(If(text, "").ToLowerInvariant(), "[\p{L}']+")
                Dim w As String = "_" & m.Value & "_"
                For n As Integer = 1 To 5
                    For i As Integer = 0 To w.Length - n
                        Dim g As String = w.Substring(i, n)
                        If g = "_" Then Continue For
                        Dim c As Integer
                        counts.TryGetValue(g, c)
                        counts(g) = c + 1
                    Next
                Next
            Next
            If counts.Count = 0 Then Return New List(Of Tuple(Of LanguageInfo, Double))
            Dim textRanks As List(Of String) = counts.OrderByDescending(Function(kv) kv.Value).ThenBy(Function(kv) kv.Key, StringComparer.Ordinal) _
                                                     .Take(TextProfileSize).Select(Function(kv) kv.Key).ToList()
            Return _profiles.Select(Function(p)
                                        Dim d As Double = 0
                                        For r As Integer = 0 To textRanks.Count - 1
                                            Dim pr As Integer
                                            d += If(p.Item2.TryGetValue(textRanks(r), pr), Math.Abs(pr - r), Math.Max(p.Item2.Count, TextProfileSize))
                                        Next
                                        Return Tuple.Create(p.Item1, d)
                                    End Function).OrderBy(Function(t) t.Item2).ToList()
        End Function

    End Class

End Namespace
