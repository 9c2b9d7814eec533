' Translator.DALNELIOTranslator: machine translation with Apertium (Debian packages "apertium" plus language
' pairs such as "apertium-en-es"). The installed pairs are the *.mode files in /usr/share/apertium/modes.
' Translation runs "apertium -u <from>-<to>" with the text on standard input.
' Automatic source language: each installed pair into the target language is tried, and the source whose
' translation leaves the fewest unknown words (marked * by Apertium) is taken.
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
                    Dim best As String = Nothing, fewest As Integer = Integer.MaxValue
                    For Each p In Pairs().Where(Function(x) x.Item2 = toIso)
                        Dim unknown As Integer = Regex.Matches(Run(p.Item1 & "-" & toIso, text, False), "(^|\s)\*\S").Count
                        If unknown < fewest Then fewest = unknown : best = p.Item1
                    Next
                    If best Is Nothing Then
                        result = "No translation into " & LanguageName(toIso) & " is installed."
                        Return False
                    End If
                    fromIso = best
                    detectedLanguage = LanguageName(best)
                End If
                If fromIso = toIso Then
                    result = text
                    Return True
                End If
                If Not Pairs().Any(Function(x) x.Item1 = fromIso AndAlso x.Item2 = toIso) Then
                    result = "No translation from " & LanguageName(fromIso) & " into " & LanguageName(toIso) & " is installed."
                    Return False
                End If
                result = Run(fromIso & "-" & toIso, text, True)
                Return True
            Catch ex As Exception
                result = ex.Message
                Return False
            End Try
        End Function

        Private Shared Function Run(ByVal pair As String, ByVal text As String, ByVal dropUnknownMarks As Boolean) As String
            Dim psi As New ProcessStartInfo(ApertiumCommand, If(dropUnknownMarks, "-u ", "") & pair) With {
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
