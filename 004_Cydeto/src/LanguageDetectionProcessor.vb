' Lazily loads a ranked language identifier from a profile file next to the executable, caches it,
' and returns the lowercase ISO 639-3 code of the top-ranked language.
Imports IvanAkcheurov.NTextCat.Lib
Imports System.IO

Public Class LanguageDetectionProcessor

    Private _identifier As RankedLanguageIdentifier

    ''' <summary>
    ''' Detects the language of the provided text using the loaded profile.
    ''' </summary>
    ''' <param name="inputText">The text to analyze.</param>

    Public Function DetectTheLanguage(inputText As String) As String
        ' The profile is parsed only on the first successful call, and later calls reuse the
        ' cached identifier.
        If _identifier Is Nothing Then

            Dim binaryDir As String = AppDomain.CurrentDomain.BaseDirectory
            Dim fileInfo = New FileInfo(Path.Combine(binaryDir, "Core14.profile.xml"))


            ' When the file is missing, the field stays Nothing, so the next call tries again.
            If fileInfo.Exists Then
                Using stream = File.OpenRead(fileInfo.FullName)
                    Dim factory = New RankedLanguageIdentifierFactory()
                    _identifier = factory.Load(stream)
                End Using
            Else
                Throw New FileNotFoundException("Kan de file Core14.profile.xml niet vinden!")
            End If
        End If

        Dim languages = _identifier.Identify(inputText)
        ' Results are ranked best first, and an empty result gives an empty string.
        Dim mostCertainLanguage = languages.FirstOrDefault()

        If mostCertainLanguage IsNot Nothing Then
            Return mostCertainLanguage.Item1.Iso639_3.ToLower()
        Else
            Return ""
        End If
    End Function
End Class
