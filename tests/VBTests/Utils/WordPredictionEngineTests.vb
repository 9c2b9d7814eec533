Imports System.IO
Imports Welnemex.WordPredictionEngine
Imports Xunit

Namespace Utils

    Public Class WordPredictionEngineTests
        ''' <summary>
        ''' Drain calls nextWord until it gets Nothing or "", collecting first and each word after
        ''' it; an empty first gives an empty list.
        ''' </summary>
        Private Shared Function Drain(first As String, nextWord As Func(Of String)) As List(Of String)
            Dim result As New List(Of String)
            Dim s As String = first
            While Not String.IsNullOrEmpty(s)
                result.Add(s)
                s = nextWord()
            End While
            Return result
        End Function

        <Fact>
        Public Sub PredictionsForATypedPrefixComeByFrequency()
            Dim file As String = Path.GetTempFileName()
            ' A two-field line is a word and its count; the three-field line is a word pair
            ' ("the", "horse") with count 1.
            System.IO.File.WriteAllLines(file, {"house" & vbTab & "5", "horse" & vbTab & "9", "cat" & vbTab & "7", "the" & vbTab & "horse" & vbTab & "1"})
            Dim engine As IWordPredictionEngine = New WordPredictionEngine()
            Assert.True(engine.LoadWordFrequencies(file))
            engine.IncrementSingleWord("hotel")
            ' Counting ignores case: "House" and "house" add to the loaded 5, making 7.
            engine.IncrementSingleWord("House") : engine.IncrementSingleWord("house") ' 7 now, still behind horse (9)
            ' Two increments give ("the", "house") 2, above ("the", "horse") 1, so house leads the
            ' pair list.
            engine.IncrementWordPair("the", "house") : engine.IncrementWordPair("the", "house")

            ' The order is horse 9, house 7, hotel 1.
            Assert.Equal({"horse", "house", "hotel"}, Drain(engine.FirstSingleWord("ho"), AddressOf engine.NextSingleWord))
            ' A capitalised prefix returns the same words capitalised.
            Assert.Equal({"Horse", "House", "Hotel"}, Drain(engine.FirstSingleWord("Ho"), AddressOf engine.NextSingleWord))
            Assert.Equal({"house", "horse"}, Drain(engine.FirstWordPair("the", "h"), AddressOf engine.NextWordPair))
            Assert.Empty(Drain(engine.FirstSingleWord("x"), AddressOf engine.NextSingleWord))

            ' Saved and loaded again, the counts stay; words of a list added to the predictor are offered after them.
            Assert.True(engine.SaveWordFrequencies(file))
            Dim again As IWordPredictionEngine = New WordPredictionEngine()
            Assert.True(again.LoadWordFrequencies(file))
            ' The count of 7 survived saving and loading, and the lookup ignores case.
            Assert.Equal(7, again.GetSingleWordFrequency("HOUSE"))
            again.AddEntryToWordList("science", "hormone", "a chemical messenger", "gland, hormonal", True)
            ' "hormone" from the added list comes after every counted word, even though it matches
            ' "ho".
            Assert.Equal({"horse", "house", "hotel", "hormone"}, Drain(again.FirstSingleWord("ho"), AddressOf again.NextSingleWord))
            ' The related words are the comma-separated list split and trimmed: "gland" and
            ' "hormonal".
            Assert.Equal({"gland", "hormonal"}, Drain(again.FirstRelatedWord("science", "hormone"), AddressOf again.NextRelatedWord))
            System.IO.File.Delete(file)
        End Sub
    End Class

End Namespace
