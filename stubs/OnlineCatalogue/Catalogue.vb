' The catalogue folder on this machine that answers the online books and online reference
' stand-ins (OnlineBooks.vb, OnlineReference.vb) in place of the online sites.
'   <root>/Books/<site>/...      book sites        <root>/Magazines/<site>/...  magazine sites
'   <root>/Updates/...           the update site   <root>/Reference/<site>/...  reference sites
' Each file is one entry. An optional "<file>.info" beside it holds "Name=Value" lines
' (Title, Author, PatchID, PatchVersion, productname, type, ...). Root: WELNEMEX_CATALOGUE, or
' ApplicationData/Welnemex/Catalogue, or the sample catalogue shipped beside the library.
Imports System.Text.RegularExpressions

Namespace OnlineCatalogue
    Public Module Catalogue
        Public Property Root As String = DefaultRoot()

        ' WELNEMEX_CATALOGUE; else the user's catalogue when there is one; else the small catalogue
        ' that ships beside this library.
        Private Function DefaultRoot() As String
            Dim r = Environment.GetEnvironmentVariable("WELNEMEX_CATALOGUE")
            If Not String.IsNullOrEmpty(r) Then Return r
            Dim user = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Welnemex", "Catalogue")
            If Directory.Exists(user) Then Return user
            Return Path.Combine(Path.GetDirectoryName(GetType(Catalogue).Assembly.Location), "Catalogue")
        End Function

        Public Function SiteFolders(ByVal kind As String) As String()
            Dim dir = Path.Combine(Root, kind)
            If Not Directory.Exists(dir) Then Return New String() {}
            Return Directory.GetDirectories(dir).OrderBy(Function(d) d, StringComparer.OrdinalIgnoreCase).ToArray()
        End Function

        Public Function EntryFiles(ByVal folder As String) As String()
            If Not Directory.Exists(folder) Then Return New String() {}
            Return Directory.GetFiles(folder, "*", SearchOption.AllDirectories).Where(Function(f) Not f.EndsWith(".info", StringComparison.OrdinalIgnoreCase) AndAlso Not Path.GetFileName(f).StartsWith(".")).OrderBy(Function(f) f, StringComparer.OrdinalIgnoreCase).ToArray()
        End Function

        Public Function ReadProperties(ByVal file As String) As Dictionary(Of String, String)
            Dim p As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            Dim info = New FileInfo(file)
            p("Title") = Path.GetFileNameWithoutExtension(file)
            p("Format") = info.Extension.TrimStart("."c).ToUpperInvariant()
            p("Path") = info.FullName
            p("Size") = info.Length.ToString()
            p("Date") = info.LastWriteTime.ToString("yyyyMMdd")
            If IO.File.Exists(file & ".info") Then
                For Each line In IO.File.ReadAllLines(file & ".info")
                    Dim eq = line.IndexOf("="c)
                    If eq > 0 Then p(line.Substring(0, eq).Trim()) = line.Substring(eq + 1).Trim()
                Next
            End If
            Return p
        End Function

        Private ReadOnly Clause As New Regex("(\w+)\s*(contains|>=|<=|=)\s*""([^""]*)""", RegexOptions.IgnoreCase)

        ''' <summary>
        ''' Query: clauses 'name contains "x"', 'name = "x"', 'name >= "x"', 'name &lt;= "x"' joined by
        ''' &amp; (and) or | (or). Text with no clause matches Title or Author by each of its words.
        ''' </summary>
        Public Function Matches(ByVal props As IDictionary(Of String, String), ByVal query As String) As Boolean
            query = If(query, "").Trim()
            If query.Length = 0 Then Return True
            Dim found = Clause.Matches(query)
            If found.Count = 0 Then
                Dim text = Value(props, "Title") & " " & Value(props, "Author")
                Return query.Split({" "c}, StringSplitOptions.RemoveEmptyEntries).All(Function(w) text.IndexOf(w.Trim(""""c), StringComparison.OrdinalIgnoreCase) >= 0)
            End If
            Dim result As Boolean = False
            For i = 0 To found.Count - 1
                Dim m = found(i)
                Dim ok = Test(props, m.Groups(1).Value, m.Groups(2).Value.ToLowerInvariant(), m.Groups(3).Value)
                If i = 0 Then
                    result = ok
                Else
                    Dim between = query.Substring(found(i - 1).Index + found(i - 1).Length, m.Index - found(i - 1).Index - found(i - 1).Length)
                    result = If(between.Contains("|") OrElse between.ToLowerInvariant().Contains(" or "), result Or ok, result And ok)
                End If
            Next
            Return result
        End Function

        Private Function Value(ByVal props As IDictionary(Of String, String), ByVal name As String) As String
            Dim v As String = Nothing
            Return If(props.TryGetValue(name, v), v, "")
        End Function

        Private Function Test(ByVal props As IDictionary(Of String, String), ByVal name As String, ByVal op As String, ByVal wanted As String) As Boolean
            Dim have As String = Nothing
            If name.Equals("keyword", StringComparison.OrdinalIgnoreCase) OrElse name.Equals("any", StringComparison.OrdinalIgnoreCase) Then
                have = String.Join(" ", props.Values)
            ElseIf Not props.TryGetValue(name, have) Then
                Return False
            End If
            Select Case op
                Case "contains" : Return have.IndexOf(wanted, StringComparison.OrdinalIgnoreCase) >= 0
                Case "=" : Return String.Equals(have, wanted, StringComparison.OrdinalIgnoreCase)
                Case ">=" : return CompareValues(have, wanted) >= 0
                Case Else : Return CompareValues(have, wanted) <= 0
            End Select
        End Function

        ''' <summary>Compares as versions or numbers when both values are such, else as text.</summary>
        Public Function CompareValues(ByVal a As String, ByVal b As String) As Integer
            Dim va As Version = Nothing, vb As Version = Nothing
            Dim da, db As Double
            If Double.TryParse(a, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, da) AndAlso Double.TryParse(b, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, db) Then Return da.CompareTo(db)
            If Version.TryParse(a, va) AndAlso Version.TryParse(b, vb) Then Return va.CompareTo(vb)
            Return String.Compare(a, b, StringComparison.OrdinalIgnoreCase)
        End Function

        ''' <summary>Runs an event on the caller's UI thread after the call returns (see UiThread).</summary>
        Public Sub Raise(ByVal window As System.Windows.Forms.Control, ByVal action As Action)
            UiThread.Post(window, action)
        End Sub
    End Module
End Namespace
