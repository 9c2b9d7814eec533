Imports Xunit

Namespace Utils

    Public Class TranslatorTests
        ' Needs the Debian packages apertium and apertium-en-es (modes eng-spa, spa-eng), and libexttextcat-data.
        <Fact>
        Public Sub TextIsTranslatedAndItsSourceLanguageFound()
            Dim t As New Translator.DALNELIOTranslator("Welnemex 3000")
            ' Languages are listed as (name, code) tuples.
            Assert.Contains(Tuple.Create("Spanish", "spa"), t.GetAvailableLangIDs())
            Dim result As String = Nothing, detected As String = Nothing
            Assert.True(t.Translate("The house is big.", "eng", "spa", result, detected))
            Assert.Equal("La casa es grande.", result)
            ' An empty source code asks for detection; the detected language's name comes back
            ' through the last argument.
            Assert.True(t.Translate("La casa es grande y bonita.", "", "eng", result, detected))
            Assert.Equal("Spanish", detected)
            ' A pair without an installed mode, eng to fra, makes Translate return False.
            Assert.False(t.Translate("x", "eng", "fra", result, detected))
        End Sub
    End Class

End Namespace
