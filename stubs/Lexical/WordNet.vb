' Word look-up helpers for the dictionary and lexical stand-ins: senses and synonyms from WordNet
' (the "wn" program of Debian's wordnet package), syllables from the hyphenation patterns of Debian's
' hyphen-en-us (Liang's method) and a pronunciation in IPA from espeak-ng, where these are installed.
Imports System.Diagnostics
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions

Namespace DICTIONARYLib

    Friend Class WnSense
        Public Lemmas As String()
        Public Gloss As String
    End Class

    Friend Class WnPart
        ''' <summary>"noun", "verb", "adj" or "adv".</summary>
        Public Pos As String
        Public Senses As New List(Of WnSense)
        Public ReadOnly Property Abbreviation As String
            Get
                Select Case Pos
                    Case "noun" : Return "n."
                    Case "verb" : Return "v."
                    Case "adj" : Return "adj."
                    Case Else : Return "adv."
                End Select
            End Get
        End Property
    End Class

    Friend Module WordNet
        Private ReadOnly SenseLine As New Regex("^\d+\.\s+(\(\d+\)\s+)?(?<lemmas>.*?)\s+--\s+\((?<gloss>.*)\)\s*$")
        Private s_patterns As Dictionary(Of String, Integer())

        Friend Function Find(exe As String) As String
            For Each d In If(Environment.GetEnvironmentVariable("PATH"), "/usr/bin:/bin").Split(Path.PathSeparator)
                If d <> "" AndAlso File.Exists(Path.Combine(d, exe)) Then Return Path.Combine(d, exe)
            Next
            Return Nothing
        End Function

        Friend Function Run(exe As String, ParamArray args As String()) As String
            Dim psi As New ProcessStartInfo(exe, String.Join(" ", args.Select(Function(a) """" & a.Replace("""", "") & """"))) With {
                .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True, .CreateNoWindow = True,
                .StandardOutputEncoding = Encoding.UTF8}
            Using p = Process.Start(psi)
                Dim err = p.StandardError.ReadToEndAsync()
                Dim out = p.StandardOutput.ReadToEnd()
                p.WaitForExit()
                Return out
            End Using
        End Function

        ''' <summary>The senses of the word by part of speech; empty when WordNet does not know it.</summary>
        Friend Function Overview(word As String) As List(Of WnPart)
            Dim parts As New List(Of WnPart)
            Dim exe = Find("wn")
            word = If(word, "").Trim()
            If exe Is Nothing OrElse word = "" Then Return parts
            Dim part As WnPart = Nothing
            For Each line In Run(exe, word.Replace(" "c, "_"c), "-over").Split(ChrW(10))
                line = line.TrimEnd()
                If line.StartsWith("Overview of ") Then
                    part = New WnPart With {.Pos = line.Substring(12).Split(" "c)(0)}
                    parts.Add(part)
                ElseIf part IsNot Nothing Then
                    Dim m = SenseLine.Match(line)
                    If m.Success Then part.Senses.Add(New WnSense With {.Lemmas = m.Groups("lemmas").Value.Split(","c).Select(Function(s) s.Trim()).ToArray(), .Gloss = m.Groups("gloss").Value})
                End If
            Next
            Return parts
        End Function

        ''' <summary>Words of WordNet's indexes that fit a pattern with * and ?, at most 500.</summary>
        Friend Function Matches(pattern As String) As List(Of String)
            Dim found As New SortedSet(Of String)(StringComparer.OrdinalIgnoreCase)
            Dim dir = "/usr/share/wordnet"
            pattern = pattern.Trim().ToLowerInvariant()
            For Each f In {"index.noun", "index.verb", "index.adj", "index.adv"}
                Dim p = Path.Combine(dir, f)
                If Not File.Exists(p) Then Continue For
                For Each line In File.ReadLines(p)
                    If line.StartsWith(" ") Then Continue For
                    Dim lemma = line.Substring(0, Math.Max(0, line.IndexOf(" "c))).Replace("_"c, " "c)
                    If lemma Like pattern Then found.Add(lemma)
                    If found.Count >= 500 Then Exit For
                Next
            Next
            Return found.ToList()
        End Function

        ''' <summary>The word with an interpunct (U+00B7) between its syllables: "dictionary" gives "dic·tio·nary".</summary>
        Friend Function Syllabify(word As String) As String
            If s_patterns Is Nothing Then s_patterns = LoadPatterns()
            If s_patterns.Count = 0 OrElse word.Length < 5 OrElse word.Contains(" ") Then Return word
            Dim w = "." & word.ToLowerInvariant() & "."
            Dim points(w.Length) As Integer
            For i = 0 To w.Length - 1
                For j = i + 1 To Math.Min(w.Length, i + 10)
                    Dim v As Integer() = Nothing
                    If s_patterns.TryGetValue(w.Substring(i, j - i), v) Then
                        For k = 0 To v.Length - 1
                            points(i + k) = Math.Max(points(i + k), v(k))
                        Next
                    End If
                Next
            Next
            ' points(i + 1) is the value between letter i - 1 and letter i of the word.
            Dim sb As New StringBuilder()
            For i = 0 To word.Length - 1
                If i >= 2 AndAlso i <= word.Length - 3 AndAlso points(i + 1) Mod 2 = 1 Then sb.Append(ChrW(183))
                sb.Append(word(i))
            Next
            Return sb.ToString()
        End Function

        Private Function LoadPatterns() As Dictionary(Of String, Integer())
            Dim d As New Dictionary(Of String, Integer())
            Dim f = "/usr/share/hyphen/hyph_en_US.dic"
            If Not File.Exists(f) Then Return d
            For Each line In File.ReadLines(f).Skip(1)
                line = line.Trim()
                If line = "" OrElse line.Contains("/") OrElse line.Contains("HYPHENMIN") OrElse line.StartsWith("%") Then Continue For
                Dim letters As New StringBuilder()
                Dim vals As New List(Of Integer) From {0}
                For Each c In line
                    If Char.IsDigit(c) Then
                        vals(vals.Count - 1) = AscW(c) - 48
                    Else
                        letters.Append(c) : vals.Add(0)
                    End If
                Next
                d(letters.ToString()) = vals.ToArray()
            Next
            Return d
        End Function

        ''' <summary>The word in IPA from espeak-ng, or "" without it.</summary>
        Friend Function Ipa(word As String) As String
            Dim exe = Find("espeak-ng")
            If exe Is Nothing Then Return ""
            Return Run(exe, "-q", "--ipa", word).Trim()
        End Function

        Friend Function Html(text As String) As String
            Return System.Net.WebUtility.HtmlEncode(text)
        End Function
    End Module

End Namespace
