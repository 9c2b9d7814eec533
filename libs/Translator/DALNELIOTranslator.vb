' Translator.DALNELIOTranslator: machine translation with Apertium (Debian packages "apertium" plus language
' pairs such as "apertium-en-es"). The installed pairs are the *.mode files in /usr/share/apertium/modes.
' Translation runs "apertium -u <from>-<to>" with the text on standard input.
' Automatic source language: the text's language is identified among the languages of the installed pairs by its
' character n-grams (the NTextCat stand-in), against the fingerprints of Debian's libexttextcat-data
' (/usr/share/libexttextcat/<code>.lm: one n-gram a line, the most frequent first); text already in the target
' language is given back as it is.
Imports IvanAkcheurov.NTextCat.Lib
Imports System.Diagnostics
Imports System.Globalization
Imports System.Text
Imports System.Text.RegularExpressions

Namespace Translator

    Public Class DALNELIOTranslator

        Private Const ModesFolder As String = "/usr/share/apertium/modes"
        Private Const ApertiumCommand As String = "apertium"

        Private ReadOnly _userAgent As String

        Public Sub New(ByVal userAgent As String)
            _userAgent = userAgent
        End Sub

        ''' <summary>The web service proxy of web-licensed products is not needed: translation runs on this machine.</summary>
        Public Sub New(ByVal userAgent As String, ByVal serviceProxy As Object)
            Me.New(userAgent)
        End Sub

        ''' <summary>The installed translation pairs as (from ISO code, to ISO code).</summary>
        Private Shared Function Pairs() As List(Of Tuple(Of String, String))
            Dim result As New List(Of Tuple(Of String, String))
            If Not Directory.Exists(ModesFolder) Then Return result
            For Each f As String In Directory.GetFiles(ModesFolder, "*.mode")
                Dim m As Match = Regex.Match(Path.GetFileNameWithoutExtension(f), "^([a-z]{2,3})-([a-z]{2,3})$")
                If m.Success Then result.Add(Tuple.Create(m.Groups(1).Value, m.Groups(2).Value))
            Next
            Return result
        End Function

        ''' <summary>The English name of a language code ("es" gives "Spanish").</summary>
        Public Shared Function LanguageName(ByVal iso As String) As String
            Try
                For Each c As CultureInfo In CultureInfo.GetCultures(CultureTypes.NeutralCultures)
                    If c.TwoLetterISOLanguageName = iso OrElse c.ThreeLetterISOLanguageName = iso Then Return c.EnglishName
                Next
            Catch ex As Exception
            End Try
            Return iso
        End Function

        ''' <summary>Every language of the installed pairs, as (English name, ISO code), sorted by name.</summary>
        Public Function GetAvailableLangIDs() As List(Of Tuple(Of String, String))
            Dim codes As New HashSet(Of String)
            For Each p In Pairs()
                codes.Add(p.Item1) : codes.Add(p.Item2)
            Next
            Return codes.Select(Function(c) Tuple.Create(LanguageName(c), c)).OrderBy(Function(t) t.Item1).ToList()
        End Function

        ''' <summary>Translates text from fromIso ("" = find out) into toIso. On success result holds the translation and
        ''' detectedLanguage the name of the source language found; on failure result holds the reason.</summary>
        Public Function Translate(ByVal text As String, ByVal fromIso As String, ByVal toIso As String,
                                  ByRef result As String, ByRef detectedLanguage As String) As Boolean
            detectedLanguage = ""
            Try
                If String.IsNullOrEmpty(fromIso) Then
                    fromIso = Identify(text)
                    If fromIso Is Nothing Then
                        result = "The language of the text could not be identified."
                        Return False
                    End If
                    detectedLanguage = LanguageName(fromIso)
                End If
                If fromIso = toIso Then
                    result = text
                    Return True
                End If
                If Not Pairs().Any(Function(x) x.Item1 = fromIso AndAlso x.Item2 = toIso) Then
                    result = "No translation from " & LanguageName(fromIso) & " into " & LanguageName(toIso) & " is installed."
                    Return False
                End If
                result = Run(fromIso & "-" & toIso, text)
                Return True
            Catch ex As Exception
                result = ex.Message
                Return False
            End Try
        End Function

        Private Const FingerprintsFolder As String = "/usr/share/libexttextcat"

        ''' <summary>The language of the installed pairs whose fingerprint is closest to the text, or Nothing.</summary>
        Private Shared Function Identify(ByVal text As String) As String
            Dim profiles As New List(Of Tuple(Of LanguageInfo, Dictionary(Of String, Integer)))
            For Each code As String In Pairs().SelectMany(Function(p) {p.Item1, p.Item2}).Distinct()
                Dim c As CultureInfo = CultureInfo.GetCultures(CultureTypes.NeutralCultures).FirstOrDefault(Function(x) x.ThreeLetterISOLanguageName = code)
                Dim f As String = Path.Combine(FingerprintsFolder, If(c Is Nothing, code, c.TwoLetterISOLanguageName) & ".lm")
                If Not File.Exists(f) Then Continue For
                Dim ranks As New Dictionary(Of String, Integer)
                For Each line As String In File.ReadLines(f)
                    Dim g As String = line.Split(ChrW(9))(0)
                    If g <> "" AndAlso Not ranks.ContainsKey(g) Then ranks(g) = ranks.Count
                Next
                profiles.Add(Tuple.Create(New LanguageInfo With {.Iso639_3 = code}, ranks))
            Next
            Dim best = New RankedLanguageIdentifier(profiles).Identify(text).FirstOrDefault()
            Return If(best Is Nothing, Nothing, best.Item1.Iso639_3)
        End Function

        Private Shared Function Run(ByVal pair As String, ByVal text As String) As String
            Dim psi As New ProcessStartInfo(ApertiumCommand, "-u " & pair) With {
                .UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True, .RedirectStandardError = True,
                .StandardOutputEncoding = Encoding.UTF8, .CreateNoWindow = True}
            Using p As Process = Process.Start(psi)
                Dim input As New StreamWriter(p.StandardInput.BaseStream, New UTF8Encoding(False))
                input.Write(text)
                input.Close()
                Dim output As String = p.StandardOutput.ReadToEnd()
                Dim err As String = p.StandardError.ReadToEnd()
                p.WaitForExit()
                If p.ExitCode <> 0 Then Throw New InvalidOperationException("apertium " & pair & ": " & err.Trim())
                Return output.TrimEnd()
            End Using
        End Function

    End Class

End Namespace
