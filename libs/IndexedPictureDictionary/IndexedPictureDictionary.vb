' IndexedPictureDictionary: finds symbol pictures for a word through an XML index.
' Index file:
'   <PictureIndex>
'     <Entry Word="cat" File="cat.png" Description="cat" Synonyms="kitten,kitty" />
'   </PictureIndex>
' File is relative to the resource folder given to Initialize; Description defaults to Word; Synonyms
' (comma-separated) are searched only when PerformSynonymSearch is set. Words match without regard to case.
Imports System.Xml

Namespace IndexedPictureDictionary

    Public Class PictureEntry
        Public Property Word As String
        Public Property Description As String
        ''' <summary>The picture's full path.</summary>
        Public Property SourceFile As String
        Public Property Synonyms As New List(Of String)
    End Class

    Public Class IndexedPictureDictionary

        Private ReadOnly _entries As New List(Of PictureEntry)

        ''' <summary>True once an index has been loaded.</summary>
        Public ReadOnly Property Ready As Boolean
            Get
                Return _entries.Count > 0
            End Get
        End Property

        Public Property PerformSynonymSearch As Boolean

        ''' <summary>Loads the index. Returns False (and Ready stays False) when it cannot be read.</summary>
        Public Function Initialize(ByVal indexFile As String, ByVal resourceFolder As String) As Boolean
            _entries.Clear()
            Try
                Dim doc As New XmlDocument()
                doc.Load(indexFile)
                For Each e As XmlElement In doc.GetElementsByTagName("Entry")
                    Dim word As String = e.GetAttribute("Word").Trim()
                    If word = "" OrElse e.GetAttribute("File") = "" Then Continue For
                    _entries.Add(New PictureEntry With {
                        .Word = word,
                        .Description = If(e.HasAttribute("Description"), e.GetAttribute("Description"), word),
                        .SourceFile = Path.Combine(resourceFolder, e.GetAttribute("File")),
                        .Synonyms = e.GetAttribute("Synonyms").Split(","c).Select(Function(s) s.Trim()).Where(Function(s) s <> "").ToList()})
                Next
                Return Ready
            Catch ex As Exception
                _entries.Clear()
                Return False
            End Try
        End Function

        ''' <summary>The entries for the word (and, with PerformSynonymSearch, those having it as a synonym) whose picture exists.</summary>
        Public Function Search(ByVal word As String) As List(Of PictureEntry)
            Dim w As String = If(word, "").Trim()
            Return _entries.Where(Function(e) (String.Equals(e.Word, w, StringComparison.OrdinalIgnoreCase) OrElse
                                               (PerformSynonymSearch AndAlso e.Synonyms.Contains(w, StringComparer.OrdinalIgnoreCase))) AndAlso
                                              File.Exists(e.SourceFile)).ToList()
        End Function

    End Class

End Namespace
