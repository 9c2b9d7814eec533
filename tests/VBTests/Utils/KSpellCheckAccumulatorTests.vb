Imports KUtils
Imports Xunit

Namespace Utils

    Public Class KSpellCheckAccumulatorTests
        <Fact>
        Public Sub MisspellingsAreSummedPerWordMostFrequentFirst()
            Dim acc As New KSpellCheckAccumulator()
            ' The arguments are the word, then 1 and 1033, then page and position. "teh" is added
            ' on page 2 at 40, then on page 1 at 90.
            acc.AddMisspellingOccurrence("teh", 1, 1033, 2, 40)
            acc.AddMisspellingOccurrence("recieve", 1, 1033, 1, 7)
            acc.AddMisspellingOccurrence("teh", 1, 1033, 1, 90)
            acc.AddPage(1, 100) : acc.AddPage(2, 50)
            Dim sums As List(Of KMisspelledWordSummary) = acc.GetMisspelledWordSummariesSortedByFrequencyDescending
            Assert.Equal({"teh", "recieve"}, sums.Select(Function(s) s.Word))
            ' FirstPage 1 and FirstPos 90 come from the page-1 occurrence, although the page-2 one
            ' was added first, so "first" means lowest page.
            Assert.Equal({2, 1, 90}, {sums(0).OccurrenceCount, sums(0).FirstPage, sums(0).FirstPos})
            ' 100 words on page 1 plus 50 on page 2 give 150.
            Assert.Equal(150, acc.TotalWordsCount)

            ' Clearing page 1 removes its 100 words and its occurrences ("recieve" and one "teh").
            ' That leaves 50 words and the single "teh" on page 2.
            acc.ClearPage(1)
            Assert.Equal(50, acc.TotalWordsCount)
            Assert.Equal(1, acc.MisspellingOccurrencesCount)
            ' Removing the word drops its last occurrence, so no summaries remain.
            acc.RemoveMisspellingWord("teh", 1, 1033)
            Assert.Empty(acc.GetMisspelledWordSummariesSortedByFrequencyDescending)
        End Sub
    End Class

End Namespace
