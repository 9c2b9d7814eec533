' Welnemex.WordPredictionEngine: word prediction from learned word frequencies, word pairs and vocabulary lists.
'
' Files (UTF-8 text, one entry per line, fields separated by TAB):
'   frequency file (.kwp):  word<TAB>count              a single word and how often it was used
'                           first<TAB>second<TAB>count  a word pair: "second" followed "first" that often
'   phonetic map (.kpm):    spelling<TAB>word           typing the start of "spelling" also offers "word"
'   word list (.kwl):       word<TAB>description<TAB>related words, separated by commas
'                           (description and related words may be missing; \n, \t and \\ escape a line
'                           break, a tab and a backslash inside the description)
' Lines that are empty or start with # are ignored. Words match without regard to case.
Imports System.Text

Namespace Welnemex.WordPredictionEngine

    ''' <summary>
    ''' Contract for frequency learning and prefix prediction, a phonetic map and named word lists.
    ''' Each First... method builds a result set and returns its first item, and the matching
    ''' Next... method returns the rest, one per call. A second First call of the same kind discards
    ''' whatever remains of the earlier set.
    ''' </summary>
    Public Interface IWordPredictionEngine
        Function LoadWordFrequencies(ByVal fileName As String) As Boolean
        Function SaveWordFrequencies(ByVal fileName As String) As Boolean
        Sub UnloadFromMemory()
        Function WordCount() As Integer
        Function GetAllLoadedWords() As List(Of String)
        Function GetSingleWordFrequency(ByVal word As String) As Integer
        Sub IncrementSingleWord(ByVal word As String)
        Sub IncrementWordPair(ByVal first As String, ByVal second As String)
        Sub DeleteWord(ByVal word As String)
        Function FirstSingleWord(ByVal prefix As String) As String
        Function NextSingleWord() As String
        Function FirstWordPair(ByVal first As String, ByVal secondPrefix As String) As String
        Function NextWordPair() As String
        Function LoadPhoneticMap(ByVal fileName As String) As Boolean
        Sub UnloadPhoneticMap()
        Function LoadWordList(ByVal listName As String, ByVal fileName As String, ByVal addToWordPredictor As Boolean, ByVal reload As Boolean) As Boolean
        Function SaveWordList(ByVal listName As String, ByVal fileName As String) As Boolean
        Sub UnloadWordList(ByVal listName As String)
        Sub UnloadAllWordLists()
        Function IsWordListLoaded(ByVal listName As String) As Boolean
        Function WordListContainsWord(ByVal listName As String, ByVal word As String) As Boolean
        Sub AddEntryToWordList(ByVal listName As String, ByVal word As String, ByVal description As String, ByVal relatedWords As String, ByVal addToWordPredictor As Boolean)
        Function GetWordDescription(ByVal listName As String, ByVal word As String, ByRef description As String) As Boolean
        Function FirstRelatedWord(ByVal listName As String, ByVal word As String) As String
        Function NextRelatedWord() As String
        Function FirstWordListKeyWord(ByVal listName As String) As String
        Function NextWordListKeyWord() As String
    End Interface

    ''' <summary>
    ''' All lookups ignore case. Each First/Next family keeps its own queue, so listing related
    ''' words does not disturb an ongoing prediction listing. Each Load method reads its whole file
    ''' before changing any state, so a file that cannot be read leaves the loaded data as it was.
    ''' </summary>
    Public Class WordPredictionEngine
        Implements IWordPredictionEngine

        ''' <summary>
        ''' One word-list line. Description is never null after loading or adding. Related holds the
        ''' trimmed, non-empty comma-separated words.
        ''' </summary>
        Private Class ListEntry
            Public Word As String
            Public Description As String = ""
            Public Related As New List(Of String)
        End Class

        ''' <summary>
        ''' AddToPredictor decides whether FirstSingleWord also offers this list's words. Entries
        ''' keep file order and are not deduplicated; Find returns the first case-insensitive match.
        ''' </summary>
        Private Class WordList
            Public AddToPredictor As Boolean
            Public Entries As New List(Of ListEntry)
            Public Function Find(ByVal word As String) As ListEntry
                Return Entries.FirstOrDefault(Function(e) String.Equals(e.Word, word, StringComparison.OrdinalIgnoreCase))
            End Function
        End Class

        ''' <summary>
        ''' Learned counts per word. The key keeps the spelling used when the word was first
        ''' counted, and later spellings add to the same count.
        ''' </summary>
        Private ReadOnly _words As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
        ''' <summary>
        ''' Display spelling for every word seen alone or in a pair, set once and never overwritten:
        ''' after "Paris" then "paris", both map to "Paris". Saving, listing and predictions output
        ''' these forms.
        ''' </summary>
        Private ReadOnly _spelling As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) ' key -> stored form
        ''' <summary>
        ''' Maps a first word to each word that followed it and how often.
        ''' </summary>
        Private ReadOnly _pairs As New Dictionary(Of String, Dictionary(Of String, Integer))(StringComparer.OrdinalIgnoreCase)
        ''' <summary>
        ''' Spelling/word pairs in file order; duplicates are kept.
        ''' </summary>
        Private ReadOnly _phonetic As New List(Of KeyValuePair(Of String, String))
        Private ReadOnly _lists As New Dictionary(Of String, WordList)(StringComparer.OrdinalIgnoreCase)

        ''' <summary>
        ''' Pending results, one queue per First/Next family. Each First call replaces its own
        ''' queue.
        ''' </summary>
        Private _singleResults As New Queue(Of String)
        Private _pairResults As New Queue(Of String)
        Private _relatedResults As New Queue(Of String)
        Private _keyWordResults As New Queue(Of String)

#Region "Frequencies"
        ''' <summary>Replaces the learned words and pairs with those of the file. False when it cannot be read.</summary>
        Public Function LoadWordFrequencies(ByVal fileName As String) As Boolean Implements IWordPredictionEngine.LoadWordFrequencies
            Dim lines() As String
            Try
                lines = File.ReadAllLines(fileName, Encoding.UTF8)
            Catch ex As Exception
                Return False
            End Try
            UnloadFromMemory()
            ' A two-field line with a numeric count is a single word, and three or more fields
            ' with a numeric third field is a pair; any other line is skipped. Repeated entries
            ' add up: "the<TAB>5" and "The<TAB>3" give "the" a count of 8.
            For Each f As String() In Fields(lines)
                Dim n As Integer
                If f.Length = 2 AndAlso Integer.TryParse(f(1), n) Then
                    AddWord(f(0), n)
                ElseIf f.Length >= 3 AndAlso Integer.TryParse(f(2), n) Then
                    AddPair(f(0), f(1), n)
                End If
            Next
            Return True
        End Function

        Public Function SaveWordFrequencies(ByVal fileName As String) As Boolean Implements IWordPredictionEngine.SaveWordFrequencies
            Try
                Dim lines As New List(Of String)
                ' Single words are written first, most frequent first. Then each first word's
                ' followers follow, by descending count, in the layout LoadWordFrequencies reads
                ' back.
                For Each kv In _words.OrderByDescending(Function(k) k.Value)
                    ' _spelling holds every counted word, because AddWord and AddPair record the
                    ' spelling before counting.
                    lines.Add(_spelling(kv.Key) & vbTab & kv.Value)
                Next
                For Each p In _pairs
                    For Each kv In p.Value.OrderByDescending(Function(k) k.Value)
                        lines.Add(_spelling(p.Key) & vbTab & _spelling(kv.Key) & vbTab & kv.Value)
                    Next
                Next
                File.WriteAllLines(fileName, lines, New UTF8Encoding(False))
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>Forgets the learned words and pairs (word lists stay loaded).</summary>
        Public Sub UnloadFromMemory() Implements IWordPredictionEngine.UnloadFromMemory
            _words.Clear()
            _pairs.Clear()
            ' Spellings are cleared too, so the next load sets fresh display forms.
            _spelling.Clear()
        End Sub

        ''' <summary>
        ''' Counts only words learned singly; a word seen only in pairs is not included.
        ''' </summary>
        Public Function WordCount() As Integer Implements IWordPredictionEngine.WordCount
            Return _words.Count
        End Function

        Public Function GetAllLoadedWords() As List(Of String) Implements IWordPredictionEngine.GetAllLoadedWords
            ' Returns the display spellings rather than the dictionary keys.
            Return _words.Keys.Select(Function(k) _spelling(k)).ToList()
        End Function

        Public Function GetSingleWordFrequency(ByVal word As String) As Integer Implements IWordPredictionEngine.GetSingleWordFrequency
            Dim n As Integer
            ' A null or unknown word gives 0 instead of an exception.
            If word IsNot Nothing AndAlso _words.TryGetValue(word, n) Then Return n
            Return 0
        End Function

        Public Sub IncrementSingleWord(ByVal word As String) Implements IWordPredictionEngine.IncrementSingleWord
            ' Null or empty words are ignored.
            If Not String.IsNullOrEmpty(word) Then AddWord(word, 1)
        End Sub

        Public Sub IncrementWordPair(ByVal first As String, ByVal second As String) Implements IWordPredictionEngine.IncrementWordPair
            If Not String.IsNullOrEmpty(first) AndAlso Not String.IsNullOrEmpty(second) Then AddPair(first, second, 1)
        End Sub

        Public Sub DeleteWord(ByVal word As String) Implements IWordPredictionEngine.DeleteWord
            ' Removes the word as a single word, as the first word of pairs, and as a follower of
            ' any first word.
            _words.Remove(word)
            _pairs.Remove(word)
            For Each p In _pairs.Values
                p.Remove(word)
            Next
        End Sub

        ''' <summary>
        ''' Adds n to the count, starting from 0 for a new word. The spelling is noted first so it
        ''' is on record for saving.
        ''' </summary>
        Private Sub AddWord(ByVal word As String, ByVal n As Integer)
            Note(word)
            Dim c As Integer
            _words.TryGetValue(word, c)
            _words(word) = c + n
        End Sub

        Private Sub AddPair(ByVal first As String, ByVal second As String, ByVal n As Integer)
            Note(first) : Note(second)
            Dim followers As Dictionary(Of String, Integer) = Nothing
            ' A word's followers dictionary is created on first use and also ignores case.
            If Not _pairs.TryGetValue(first, followers) Then
                followers = New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
                _pairs(first) = followers
            End If
            Dim c As Integer
            followers.TryGetValue(second, c)
            followers(second) = c + n
        End Sub

        Private Sub Note(ByVal word As String)
            ' The first spelling wins; later variants are not recorded.
            If Not _spelling.ContainsKey(word) Then _spelling(word) = word
        End Sub
#End Region

#Region "Predictions"
        ''' <summary>The most frequent word starting with prefix; NextSingleWord gives the others in order of
        ''' frequency, then the phonetic-map matches and the words of lists added to the predictor. Nothing at the end.</summary>
        Public Function FirstSingleWord(ByVal prefix As String) As String Implements IWordPredictionEngine.FirstSingleWord
            ' A null prefix counts as empty, which every word starts with, so every candidate is
            ' offered.
            prefix = If(prefix, "")
            Dim found As New List(Of String)
            ' Learned words come first, by descending count, with ties alphabetical: prefix "th"
            ' with the=5, this=5, then=2 gives the, this, then.
            found.AddRange(_words.Where(Function(kv) Starts(kv.Key, prefix)).OrderByDescending(Function(kv) kv.Value) _
                           .ThenBy(Function(kv) kv.Key, StringComparer.OrdinalIgnoreCase).Select(Function(kv) _spelling(kv.Key)))
            ' Phonetic matches follow. They are compared on the spelling column but offer the
            ' mapped word: a line "fone<TAB>phone" offers "phone" for prefix "fo".
            For Each kv In _phonetic
                If Starts(kv.Key, prefix) Then found.Add(kv.Value)
            Next
            ' List words come last, in list and entry order, and only from lists flagged for the
            ' predictor.
            For Each l In _lists.Values.Where(Function(x) x.AddToPredictor)
                found.AddRange(l.Entries.Where(Function(e) Starts(e.Word, prefix)).Select(Function(e) e.Word))
            Next
            ' Distinct keeps the first occurrence, so a word found in several sources keeps its
            ' earliest position. Case is adjusted only after that.
            _singleResults = New Queue(Of String)(found.Distinct(StringComparer.OrdinalIgnoreCase).Select(Function(w) MatchCase(w, prefix)))
            Return NextSingleWord()
        End Function

        Public Function NextSingleWord() As String Implements IWordPredictionEngine.NextSingleWord
            ' Returns Nothing once the queue is exhausted or before any FirstSingleWord call.
            Return If(_singleResults.Count > 0, _singleResults.Dequeue(), Nothing)
        End Function

        ''' <summary>The word that most often followed first and starts with secondPrefix; NextWordPair gives the others.</summary>
        Public Function FirstWordPair(ByVal first As String, ByVal secondPrefix As String) As String Implements IWordPredictionEngine.FirstWordPair
            secondPrefix = If(secondPrefix, "")
            Dim followers As Dictionary(Of String, Integer) = Nothing
            Dim found As IEnumerable(Of String) = {}
            ' An unknown or null first word gives an empty queue, so the result is Nothing.
            If first IsNot Nothing AndAlso _pairs.TryGetValue(first, followers) Then
                found = followers.Where(Function(kv) Starts(kv.Key, secondPrefix)).OrderByDescending(Function(kv) kv.Value) _
                        .ThenBy(Function(kv) kv.Key, StringComparer.OrdinalIgnoreCase).Select(Function(kv) MatchCase(_spelling(kv.Key), secondPrefix))
            End If
            _pairResults = New Queue(Of String)(found)
            Return NextWordPair()
        End Function

        Public Function NextWordPair() As String Implements IWordPredictionEngine.NextWordPair
            Return If(_pairResults.Count > 0, _pairResults.Dequeue(), Nothing)
        End Function

        Private Shared Function Starts(ByVal word As String, ByVal prefix As String) As Boolean
            ' Ordinal and case-insensitive; the empty prefix matches any word.
            Return word.StartsWith(prefix, StringComparison.OrdinalIgnoreCase)
        End Function

        ' A capitalised prefix gives capitalised suggestions.
        Private Shared Function MatchCase(ByVal word As String, ByVal prefix As String) As String
            ' Only the first letter is raised, and words for a lower-case prefix keep their stored
            ' case: "Ca" with "cat" gives "Cat", and "ca" with "Cat" stays "Cat".
            If prefix.Length > 0 AndAlso Char.IsUpper(prefix(0)) AndAlso word.Length > 0 Then Return Char.ToUpper(word(0)) & word.Substring(1)
            Return word
        End Function

        Public Function LoadPhoneticMap(ByVal fileName As String) As Boolean Implements IWordPredictionEngine.LoadPhoneticMap
            Try
                Dim lines() As String = File.ReadAllLines(fileName, Encoding.UTF8)
                _phonetic.Clear()
                For Each f As String() In Fields(lines)
                    ' One-field lines are skipped, and fields past the second are ignored.
                    If f.Length >= 2 Then _phonetic.Add(New KeyValuePair(Of String, String)(f(0), f(1)))
                Next
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        Public Sub UnloadPhoneticMap() Implements IWordPredictionEngine.UnloadPhoneticMap
            _phonetic.Clear()
        End Sub
#End Region

#Region "Word lists"
        ''' <summary>
        ''' Replaces any list already loaded under this name. The new list is built completely
        ''' before it is stored.
        ''' </summary>
        Public Function LoadWordList(ByVal listName As String, ByVal fileName As String, ByVal addToWordPredictor As Boolean, ByVal reload As Boolean) As Boolean Implements IWordPredictionEngine.LoadWordList
            Dim lines() As String
            Try
                lines = File.ReadAllLines(fileName, Encoding.UTF8)
            Catch ex As Exception
                Return False
            End Try
            Dim list As New WordList With {.AddToPredictor = addToWordPredictor}
            For Each f As String() In Fields(lines)
                ' Lines with a blank word are skipped. The word is trimmed, the description
                ' unescaped and the related words split.
                If f(0).Trim() = "" Then Continue For
                Dim e As New ListEntry With {.Word = f(0).Trim()}
                If f.Length > 1 Then e.Description = Unescape(f(1))
                If f.Length > 2 Then e.Related = SplitRelated(f(2))
                list.Entries.Add(e)
            Next
            _lists(listName) = list
            Return True
        End Function

        Public Function SaveWordList(ByVal listName As String, ByVal fileName As String) As Boolean Implements IWordPredictionEngine.SaveWordList
            Dim list As WordList = Nothing
            If Not _lists.TryGetValue(listName, list) Then Return False
            Try
                ' Always writes three fields, even empty ones. The description is escaped so its
                ' line breaks and tabs cannot break the TAB layout.
                File.WriteAllLines(fileName, list.Entries.Select(Function(e) e.Word & vbTab & Escape(e.Description) & vbTab & String.Join(",", e.Related)), New UTF8Encoding(False))
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        Public Sub UnloadWordList(ByVal listName As String) Implements IWordPredictionEngine.UnloadWordList
            _lists.Remove(listName)
        End Sub

        Public Sub UnloadAllWordLists() Implements IWordPredictionEngine.UnloadAllWordLists
            _lists.Clear()
        End Sub

        Public Function IsWordListLoaded(ByVal listName As String) As Boolean Implements IWordPredictionEngine.IsWordListLoaded
            Return _lists.ContainsKey(listName)
        End Function

        Public Function WordListContainsWord(ByVal listName As String, ByVal word As String) As Boolean Implements IWordPredictionEngine.WordListContainsWord
            Dim list As WordList = Nothing
            ' False also when the list is not loaded.
            Return _lists.TryGetValue(listName, list) AndAlso list.Find(word) IsNot Nothing
        End Function

        ''' <summary>Adds (or replaces) a word of the list, creating the list when it is not loaded.</summary>
        Public Sub AddEntryToWordList(ByVal listName As String, ByVal word As String, ByVal description As String, ByVal relatedWords As String, ByVal addToWordPredictor As Boolean) Implements IWordPredictionEngine.AddEntryToWordList
            Dim list As WordList = Nothing
            ' The addToWordPredictor flag applies only when this call creates the list; an
            ' existing list keeps its setting.
            If Not _lists.TryGetValue(listName, list) Then
                list = New WordList With {.AddToPredictor = addToWordPredictor}
                _lists(listName) = list
            End If
            Dim e As ListEntry = list.Find(word)
            If e Is Nothing Then
                e = New ListEntry With {.Word = word}
                list.Entries.Add(e)
            End If
            ' Description and related words are replaced entirely; null gives empty values.
            e.Description = If(description, "")
            e.Related = SplitRelated(relatedWords)
        End Sub

        Public Function GetWordDescription(ByVal listName As String, ByVal word As String, ByRef description As String) As Boolean Implements IWordPredictionEngine.GetWordDescription
            Dim list As WordList = Nothing
            Dim e As ListEntry = If(_lists.TryGetValue(listName, list), list.Find(word), Nothing)
            description = If(e Is Nothing, "", e.Description)
            ' Returns False also for an entry that has no description, with description set to "".
            Return e IsNot Nothing AndAlso e.Description <> ""
        End Function

        Public Function FirstRelatedWord(ByVal listName As String, ByVal word As String) As String Implements IWordPredictionEngine.FirstRelatedWord
            Dim list As WordList = Nothing
            Dim e As ListEntry = If(_lists.TryGetValue(listName, list), list.Find(word), Nothing)
            ' The queue takes the related words as they are now, so later changes to the entry do
            ' not affect this listing.
            _relatedResults = New Queue(Of String)(If(e Is Nothing, New List(Of String), e.Related))
            Return NextRelatedWord()
        End Function

        Public Function NextRelatedWord() As String Implements IWordPredictionEngine.NextRelatedWord
            ' Unlike the prediction queues, the end is signalled by "" rather than Nothing.
            Return If(_relatedResults.Count > 0, _relatedResults.Dequeue(), "")
        End Function

        Public Function FirstWordListKeyWord(ByVal listName As String) As String Implements IWordPredictionEngine.FirstWordListKeyWord
            Dim list As WordList = Nothing
            ' Keywords come in entry order, duplicates included. An unknown list gives "".
            _keyWordResults = New Queue(Of String)(If(_lists.TryGetValue(listName, list), list.Entries.Select(Function(e) e.Word), Enumerable.Empty(Of String)()))
            Return NextWordListKeyWord()
        End Function

        Public Function NextWordListKeyWord() As String Implements IWordPredictionEngine.NextWordListKeyWord
            Return If(_keyWordResults.Count > 0, _keyWordResults.Dequeue(), "")
        End Function

        Private Shared Function SplitRelated(ByVal s As String) As List(Of String)
            ' "a, b,,c " gives a, b, c; null or empty input gives an empty list.
            Return If(s, "").Split(","c).Select(Function(w) w.Trim()).Where(Function(w) w <> "").ToList()
        End Function
#End Region

        Private Shared Iterator Function Fields(ByVal lines() As String) As IEnumerable(Of String())
            For Each line As String In lines
                Dim l As String = line.TrimEnd(ChrW(13))
                ' Only a # in the first column marks a comment. A line of spaces only is also
                ' skipped.
                If l.Trim() = "" OrElse l.StartsWith("#") Then Continue For
                ' Split keeps empty fields, so "word<TAB><TAB>x" gives three fields with an empty
                ' description.
                Yield l.Split(ChrW(9))
            Next
        End Function

        Private Shared Function Escape(ByVal s As String) As String
            ' Backslashes are doubled first, so a literal "\n" in the text becomes "\\n" and is
            ' not read back as a line break. Both CRLF and a lone LF become \n.
            Return If(s, "").Replace("\", "\\").Replace(vbCrLf, "\n").Replace(vbLf, "\n").Replace(vbTab, "\t")
        End Function

        Private Shared Function Unescape(ByVal s As String) As String
            Dim sb As New StringBuilder()
            Dim i As Integer = 0
            While i < s.Length
                ' Only \n, \t and \\ are escapes. Any other backslash, including a trailing one,
                ' is copied as it is.
                If s(i) = "\"c AndAlso i + 1 < s.Length AndAlso "nt\".IndexOf(s(i + 1)) >= 0 Then
                    ' \n restores CRLF, so a description whose breaks were lone LF comes back with
                    ' CRLF after a save and reload.
                    sb.Append(If(s(i + 1) = "n"c, vbCrLf, If(s(i + 1) = "t"c, vbTab, "\")))
                    i += 2
                Else
                    sb.Append(s(i))
                    i += 1
                End If
            End While
            Return sb.ToString()
        End Function

    End Class

End Namespace
