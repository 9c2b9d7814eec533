' Stands in for the dictionary ActiveX control (DICTIONARYLib, AxDICTIONARYLib.AxDictCtrl) whose
' books (AHD, Child, COD, AHDCollegeWriters for definitions; Roget, COT for synonyms) the program
' looks words up in. Every book answers from WordNet: Lookup writes the entry as an HTML page,
' result.htm in the temporary folder, where the program opens it; errcode is 0 when found, -1 when
' not. There are no pictures or recorded pronunciations.
Imports System.ComponentModel
Imports System.IO
Imports System.Text

Namespace DICTIONARYLib

    Public Class Definition
        Public Property PartOfSpeech As String = ""
        Public Property DefText As String = ""
    End Class

    ''' <summary>The definitions LookupAndParse returns, numbered from 1.</summary>
    Public Class Definitions
        Implements IEnumerable
        Friend ReadOnly Items As New List(Of Definition)
        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property
        Default Public ReadOnly Property Item(index As Integer) As Definition
            Get
                Return Items(index - 1)
            End Get
        End Property
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Items.GetEnumerator()
        End Function
    End Class

    ''' <summary>One book of the dictionary control.</summary>
    Public Class IDict
        Private ReadOnly m_synonyms As Boolean

        Friend Sub New(synonyms As Boolean)
            m_synonyms = synonyms
        End Sub

        Public Property InstallRoot As String = ""

        ''' <summary>The page Lookup writes: result.htm in the temporary folder.</summary>
        Public Shared ReadOnly Property ResultFile As String
            Get
                Return Path.Combine(Path.GetTempPath(), "result.htm")
            End Get
        End Property

        ''' <summary>Writes the word's entry (senses, or synonyms for a thesaurus) to ResultFile.</summary>
        Public Sub Lookup(word As String, htmlFont As String, ByRef errcode As Integer, ByRef rtfOut As String)
            rtfOut = ""
            Dim parts = WordNet.Overview(word)
            If parts.Count = 0 Then
                errcode = -1
                Return
            End If
            Dim sb As New StringBuilder("<html><body>")
            sb.Append(If(htmlFont, ""))
            sb.Append("<p><b>").Append(WordNet.Html(WordNet.Syllabify(word.Trim()))).Append("</b></p>")
            For Each p In parts
                sb.Append("<p><i>").Append(p.Pos).Append("</i></p>")
                Dim n = 0
                For Each s In p.Senses
                    n += 1
                    If m_synonyms Then
                        Dim others = s.Lemmas.Where(Function(l) Not String.Equals(l, word.Trim(), StringComparison.OrdinalIgnoreCase))
                        If Not others.Any() Then Continue For
                        sb.Append("<p><b>").Append(n).Append(".</b> ").Append(WordNet.Html(String.Join(", ", others))).Append("</p>")
                    Else
                        sb.Append("<p><b>").Append(n).Append(".</b> ").Append(WordNet.Html(s.Gloss)).Append("</p>")
                    End If
                Next
            Next
            If Not String.IsNullOrEmpty(htmlFont) Then sb.Append("</font>")
            sb.Append("</body></html>")
            Try
                File.WriteAllText(ResultFile, sb.ToString(), Encoding.UTF8)
                errcode = 0
            Catch ex As Exception
                errcode = 1
                rtfOut = ex.Message
            End Try
        End Sub

        ''' <summary>One Definition per sense, PartOfSpeech "n.", "v.", "adj." or "adv.".</summary>
        Public Sub LookupAndParse(word As String, ByRef definitions As Definitions, ByRef errcode As Integer, ByRef errorMsg As String)
            errorMsg = ""
            definitions = New Definitions()
            For Each p In WordNet.Overview(word)
                For Each s In p.Senses
                    definitions.Items.Add(New Definition With {.PartOfSpeech = p.Abbreviation, .DefText = s.Gloss})
                Next
            Next
            errcode = If(definitions.Count = 0, -1, 0)
        End Sub

        ''' <summary>Words that fit a pattern with * and ?; errcode -1 when none does.</summary>
        Public Sub FindMatchList(word As String, ByRef matchList As String(), ByRef errcode As Integer, ByRef rtfOut As String)
            rtfOut = ""
            Dim found = WordNet.Matches(word)
            If found.Count = 0 Then
                errcode = -1
                matchList = New String() {""}
            Else
                errcode = 0
                matchList = found.ToArray()
            End If
        End Sub

        ''' <summary>Syllables (interpunct between them) and the pronunciation in IPA.</summary>
        Public Sub LookupPronunciation(word As String, ByRef syllables As String, ByRef pronunciations As String(), ByRef errcode As Integer, ByRef rtfOut As String)
            rtfOut = ""
            word = If(word, "").Trim()
            If word = "" Then
                errcode = -1
                Return
            End If
            syllables = WordNet.Syllabify(word)
            pronunciations = New String() {WordNet.Ipa(word)}
            errcode = 0
        End Sub

        ''' <summary>There are no recorded pronunciations: errcode -1.</summary>
        Public Sub Pronounce(word As String, ByRef errcode As Integer, ByRef rtfOut As String)
            errcode = -1
            rtfOut = ""
        End Sub

        ''' <summary>There is no picture index: 0 pictures.</summary>
        Public Function loadImageIndex(folder As String, dictName As String) As Integer
            Return 0
        End Function

        Public Sub getDictionaryImageInfo(id As String, ByRef thumbImage As String, ByRef thumbCaption As String, ByRef largeImage As String)
            thumbImage = "" : thumbCaption = "" : largeImage = ""
        End Sub

        ''' <summary>-1: no caption page was written.</summary>
        Public Function GetImageCaption(folder As String, id As String) As Integer
            Return -1
        End Function

        ''' <summary>Windows shortcuts (.lnk) are not followed: the target is "".</summary>
        Public Sub resolveLink(linkFile As String, ByRef target As String)
            target = ""
        End Sub

        Public Function linkTargetIsDirectory(linkFile As String, ByRef target As String) As Integer
            target = ""
            Return 0
        End Function
    End Class

End Namespace

Namespace AxDICTIONARYLib

    <DesignerCategory("Code")>
    Public Class AxDictCtrl
        Inherits Control
        Implements ISupportInitialize

        Public Property OcxState As AxHost.State
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Public ReadOnly Property AHD As New DICTIONARYLib.IDict(False)
        Public ReadOnly Property Child As New DICTIONARYLib.IDict(False)
        Public ReadOnly Property COD As New DICTIONARYLib.IDict(False)
        Public ReadOnly Property AHDCollegeWriters As New DICTIONARYLib.IDict(False)
        Public ReadOnly Property Roget As New DICTIONARYLib.IDict(True)
        Public ReadOnly Property COT As New DICTIONARYLib.IDict(True)
    End Class

End Namespace
