' Stands in for NHunspell (the .NET wrapper of the native Hunspell spell checker). The work is
' handed on to WeCantSpell.Hunspell (served package). When the .aff/.dic pair the program names
' is not on this machine, the system's hunspell dictionary of the same language is used
' (Debian: /usr/share/hunspell/en_US.dic from hunspell-en-us).
Imports WeCantSpell.Hunspell

Namespace NHunspell
    Public Class Hunspell
        Implements IDisposable

        Public Shared SystemDictionaryFolders As String() = {"/usr/share/hunspell", "/usr/share/myspell", "/usr/share/myspell/dicts"}

        Private words As WordList
        Private ReadOnly added As New HashSet(Of String)(StringComparer.Ordinal)

        Public Sub New()
        End Sub

        Public Sub New(ByVal affFile As String, ByVal dictFile As String)
            Load(affFile, dictFile)
        End Sub

        Public Sub Load(ByVal affFile As String, ByVal dictFile As String)
            Dim dic = dictFile, aff = affFile
            If Not File.Exists(dic) OrElse Not File.Exists(aff) Then
                Dim sys = FindSystemDictionary(Path.GetFileNameWithoutExtension(dictFile))
                If sys Is Nothing Then Throw New FileNotFoundException("Dictionary not found", dictFile)
                dic = sys
                aff = Path.ChangeExtension(sys, ".aff")
            End If
            words = WordList.CreateFromFiles(dic, aff)
        End Sub

        ''' <summary>"en-US" (or en_US) is looked for as en_US.dic in the system's dictionary folders.</summary>
        Public Shared Function FindSystemDictionary(ByVal language As String) As String
            Dim name = If(language, "").Replace("-"c, "_"c)
            For Each folder In SystemDictionaryFolders
                Dim f = Path.Combine(folder, name & ".dic")
                If File.Exists(f) AndAlso File.Exists(Path.ChangeExtension(f, ".aff")) Then Return f
            Next
            Return Nothing
        End Function

        Public ReadOnly Property IsDisposed As Boolean
            Get
                Return words Is Nothing
            End Get
        End Property

        Private Function List() As WordList
            If words Is Nothing Then Throw New ObjectDisposedException("Hunspell")
            Return words
        End Function

        Public Function Spell(ByVal word As String) As Boolean
            If String.IsNullOrEmpty(word) Then Return True
            Return added.Contains(word) OrElse List().Check(word)
        End Function

        Public Function Suggest(ByVal word As String) As List(Of String)
            If String.IsNullOrEmpty(word) Then Return New List(Of String)
            Dim result = List().Suggest(word).ToList()
            ' Words added at run time are offered too when they are close to the word.
            For Each w In added
                If Not result.Contains(w) AndAlso Distance(w.ToLowerInvariant(), word.ToLowerInvariant()) <= 2 Then result.Add(w)
            Next
            Return result
        End Function

        ''' <summary>Adds a word to the dictionary for this run.</summary>
        Public Function Add(ByVal word As String) As Boolean
            If String.IsNullOrEmpty(word) Then Return False
            List()
            Return added.Add(word)
        End Function

        Public Function Remove(ByVal word As String) As Boolean
            Return added.Remove(word)
        End Function

        Private Shared Function Distance(ByVal a As String, ByVal b As String) As Integer
            Dim d(a.Length, b.Length) As Integer
            For i = 0 To a.Length : d(i, 0) = i : Next
            For j = 0 To b.Length : d(0, j) = j : Next
            For i = 1 To a.Length
                For j = 1 To b.Length
                    d(i, j) = Math.Min(Math.Min(d(i - 1, j) + 1, d(i, j - 1) + 1), d(i - 1, j - 1) + If(a(i - 1) = b(j - 1), 0, 1))
                Next
            Next
            Return d(a.Length, b.Length)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            words = Nothing
            added.Clear()
        End Sub
    End Class
End Namespace
