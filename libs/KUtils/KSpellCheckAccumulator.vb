Namespace KUtils

    ''' <summary>One misspelled word of a document-wide spelling check, with its count and first place.</summary>
    Public Class KMisspelledWordSummary
        Public Property Word As String
        Public Property Tag As Integer
        Public Property Lang As Integer
        Public Property OccurrenceCount As Integer
        Public Property FirstPage As Integer
        Public Property FirstPos As Integer
    End Class

    ''' <summary>Collects the misspellings and word counts of a document, page by page.</summary>
    Public Class KSpellCheckAccumulator

        Private Class Occurrence
            Public Word As String, Tag As Integer, Lang As Integer, Page As Integer, Pos As Integer
        End Class

        Private ReadOnly _occurrences As New List(Of Occurrence)
        Private ReadOnly _pageWords As New Dictionary(Of Integer, Integer)

        Public Sub Clear()
            _occurrences.Clear()
            _pageWords.Clear()
        End Sub

        Public Sub AddMisspellingOccurrence(ByVal word As String, ByVal tag As Integer, ByVal lang As Integer, ByVal page As Integer, ByVal pos As Integer)
            _occurrences.Add(New Occurrence With {.Word = word, .Tag = tag, .Lang = lang, .Page = page, .Pos = pos})
        End Sub

        ''' <summary>Records how many words the page has (replacing an earlier count for it).</summary>
        Public Sub AddPage(ByVal page As Integer, ByVal wordCount As Integer)
            _pageWords(page) = wordCount
        End Sub

        ''' <summary>Forgets the page's misspellings and word count, before it is checked again.</summary>
        Public Sub ClearPage(ByVal page As Integer)
            _occurrences.RemoveAll(Function(o) o.Page = page)
            _pageWords.Remove(page)
        End Sub

        ''' <summary>Forgets every occurrence of the word with this tag and language.</summary>
        Public Sub RemoveMisspellingWord(ByVal word As String, ByVal tag As Integer, ByVal lang As Integer)
            _occurrences.RemoveAll(Function(o) o.Word = word AndAlso o.Tag = tag AndAlso o.Lang = lang)
        End Sub

        Public ReadOnly Property TotalWordsCount As Integer
            Get
                Return _pageWords.Values.Sum()
            End Get
        End Property

        Public ReadOnly Property MisspellingOccurrencesCount As Integer
            Get
                Return _occurrences.Count
            End Get
        End Property

        ''' <summary>One summary per distinct word (and language), the most frequent first; ties keep the document order.</summary>
        Public ReadOnly Property GetMisspelledWordSummariesSortedByFrequencyDescending As List(Of KMisspelledWordSummary)
            Get
                Return _occurrences.GroupBy(Function(o) New With {Key o.Word, Key o.Lang}) _
                    .Select(Function(grp)
                                Dim first As Occurrence = grp.OrderBy(Function(o) o.Page).ThenBy(Function(o) o.Pos).First()
                                Return New KMisspelledWordSummary With {.Word = first.Word, .Tag = first.Tag, .Lang = first.Lang,
                                    .OccurrenceCount = grp.Count(), .FirstPage = first.Page, .FirstPos = first.Pos}
                            End Function) _
                    .OrderByDescending(Function(s) s.OccurrenceCount).ThenBy(Function(s) s.FirstPage).ThenBy(Function(s) s.FirstPos).ToList()
            End Get
        End Property

    End Class

End Namespace
