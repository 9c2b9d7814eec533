' Stands in for the SrchRepl ActiveX control (SRCHREPLLib, interop wrapper AxSRCHREPLLib.AxSrchRepl):
' a list of find/replace entries (pronunciations, OCR corrections) kept in a text file, and
' MultiFind, which finds the first entry that occurs as a whole word in a text.
' List file: one entry a line, "find<TAB>replacement<TAB>1|0" (1 = case sensitive).
Imports System.ComponentModel
Imports System.Text

Namespace SRCHREPLLib
    Public Class ReplItem
        Public Property StrToFind As String
        Public Property Replacement As String
        Public Property CaseSensitive As Boolean
        Public Property RecID As Integer
    End Class

    Public Class ReplMatch
        ''' <summary>Characters before the match.</summary>
        Public Property Offset As Integer
        Public Property Length As Integer
        Public Property Replacement As String
        Public Property Item As ReplItem
    End Class
End Namespace

Namespace AxSRCHREPLLib
    Public Class AxSrchRepl
        Inherits Control
        Implements ISupportInitialize

        Private ReadOnly items As New List(Of SRCHREPLLib.ReplItem)
        Private cursor As Integer
        Private lastId As Integer

        Public Sub New()
            Visible = False
        End Sub

        Public Property OcxState As AxHost.State
        Public Property FileName As String = ""
        Public Property IsDirty As Boolean
        ''' <summary>Bulk adding; accepted, adding is always fast here.</summary>
        Public Property FastAdd As Boolean
        ''' <summary>The text searched is a SAPI string: text inside &lt;tags&gt; is never matched.</summary>
        Public Property SAPIString As Boolean

        Public ReadOnly Property Count As Integer
            Get
                Return items.Count
            End Get
        End Property

        ''' <summary>Opens a list file: reads its entries (none when the file does not exist yet).</summary>
        Public Sub CreateReplList(ByVal fileName As String, Optional ByVal createNew As Boolean = False)
            Dim loaded As New List(Of SRCHREPLLib.ReplItem)
            Dim id = 0
            If Not createNew AndAlso File.Exists(fileName) Then
                For Each line In File.ReadAllLines(fileName, Encoding.UTF8)
                    If line.Length = 0 Then Continue For
                    Dim parts = line.Split(ControlChars.Tab)
                    If parts.Length <> 3 OrElse parts(0).Length = 0 OrElse (parts(2) <> "0" AndAlso parts(2) <> "1") Then
                        Throw New InvalidDataException("Not a replacement list: " & fileName)
                    End If
                    id += 1
                    loaded.Add(New SRCHREPLLib.ReplItem With {.StrToFind = Unescape(parts(0)), .Replacement = Unescape(parts(1)), .CaseSensitive = parts(2) = "1", .RecID = id})
                Next
            End If
            items.Clear()
            items.AddRange(loaded)
            lastId = id
            cursor = 0
            Me.FileName = fileName
            IsDirty = False
        End Sub

        Public Sub Save()
            If String.IsNullOrEmpty(FileName) Then Throw New InvalidOperationException("No list file is open")
            Dim dir = Path.GetDirectoryName(Path.GetFullPath(FileName))
            Directory.CreateDirectory(dir)
            File.WriteAllLines(FileName, items.Select(Function(i) Escape(i.StrToFind) & ControlChars.Tab & Escape(i.Replacement) & ControlChars.Tab & If(i.CaseSensitive, "1", "0")), New UTF8Encoding(False))
            IsDirty = False
        End Sub

        ''' <summary>Closes the list without saving it.</summary>
        Public Sub Close()
            items.Clear()
            cursor = 0
            FileName = ""
            IsDirty = False
        End Sub

        ''' <summary>
        ''' Adds an entry, or replaces the one with the same find text and case flag. Returns 0 when
        ''' added or replaced, -2 when the text to find is not valid; -1 (term too long) and -3 (error
        ''' in writing), the other answers its callers read, do not arise here.
        ''' </summary>
        Public Function Add(ByVal strToFind As String, ByVal replacement As String, ByVal caseSensitive As Boolean) As Integer
            If String.IsNullOrEmpty(strToFind) Then Return -2
            Dim existing = FindItem(strToFind, caseSensitive)
            IsDirty = True
            If existing IsNot Nothing Then
                existing.Replacement = If(replacement, "")
                Return 0
            End If
            lastId += 1
            items.Add(New SRCHREPLLib.ReplItem With {.StrToFind = strToFind, .Replacement = If(replacement, ""), .CaseSensitive = caseSensitive, .RecID = lastId})
            Return 0
        End Function

        Public Function Remove(ByVal strToFind As String, ByVal caseSensitive As Boolean) As Boolean
            Dim existing = FindItem(strToFind, caseSensitive)
            If existing Is Nothing Then Return False
            Dim index = items.IndexOf(existing)
            items.RemoveAt(index)
            If index < cursor Then cursor -= 1
            IsDirty = True
            Return True
        End Function

        Private Function FindItem(ByVal strToFind As String, ByVal caseSensitive As Boolean) As SRCHREPLLib.ReplItem
            Return items.FirstOrDefault(Function(i) i.CaseSensitive = caseSensitive AndAlso String.Compare(i.StrToFind, strToFind, If(caseSensitive, StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase)) = 0)
        End Function

        Public ReadOnly Property FirstReplItem As SRCHREPLLib.ReplItem
            Get
                cursor = 0
                Return NextReplItem
            End Get
        End Property

        Public ReadOnly Property NextReplItem As SRCHREPLLib.ReplItem
            Get
                If cursor >= items.Count Then Return Nothing
                cursor += 1
                Return items(cursor - 1)
            End Get
        End Property

        ''' <summary>The leftmost entry found in the text as a whole word (the longest when several start there), or Nothing.</summary>
        Public Function MultiFind(ByVal text As String) As SRCHREPLLib.ReplMatch
            If String.IsNullOrEmpty(text) OrElse items.Count = 0 Then Return Nothing
            Dim best As SRCHREPLLib.ReplMatch = Nothing
            For Each item In items
                Dim cmp = If(item.CaseSensitive, StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase)
                Dim start = 0
                Do
                    Dim pos = text.IndexOf(item.StrToFind, start, cmp)
                    If pos < 0 Then Exit Do
                    If best IsNot Nothing AndAlso pos > best.Offset Then Exit Do
                    If IsWholeWord(text, pos, item.StrToFind.Length) AndAlso Not (SAPIString AndAlso InsideTag(text, pos)) Then
                        If best Is Nothing OrElse pos < best.Offset OrElse item.StrToFind.Length > best.Length Then
                            best = New SRCHREPLLib.ReplMatch With {.Offset = pos, .Length = item.StrToFind.Length, .Replacement = item.Replacement, .Item = item}
                        End If
                        Exit Do
                    End If
                    start = pos + 1
                Loop While start < text.Length
            Next
            Return best
        End Function

        Private Shared Function IsWordChar(ByVal c As Char) As Boolean
            Return Char.IsLetterOrDigit(c) OrElse c = "_"c
        End Function

        ' A word character at either end of the match must not continue into the text beside it.
        Private Shared Function IsWholeWord(ByVal text As String, ByVal pos As Integer, ByVal length As Integer) As Boolean
            If pos > 0 AndAlso IsWordChar(text(pos)) AndAlso IsWordChar(text(pos - 1)) Then Return False
            Dim last = pos + length - 1
            If last + 1 < text.Length AndAlso IsWordChar(text(last)) AndAlso IsWordChar(text(last + 1)) Then Return False
            Return True
        End Function

        Private Shared Function InsideTag(ByVal text As String, ByVal pos As Integer) As Boolean
            Return text.LastIndexOf("<"c, pos) > text.LastIndexOf(">"c, Math.Max(pos - 1, 0))
        End Function

        Private Shared Function Escape(ByVal s As String) As String
            Return If(s, "").Replace("\", "\\").Replace(vbTab, "\t").Replace(vbCr, "\r").Replace(vbLf, "\n")
        End Function

        Private Shared Function Unescape(ByVal s As String) As String
            Dim sb As New StringBuilder
            Dim i = 0
            While i < s.Length
                If s(i) = "\"c AndAlso i + 1 < s.Length Then
                    i += 1
                    Select Case s(i)
                        Case "t"c : sb.Append(vbTab)
                        Case "r"c : sb.Append(vbCr)
                        Case "n"c : sb.Append(vbLf)
                        Case Else : sb.Append(s(i))
                    End Select
                Else
                    sb.Append(s(i))
                End If
                i += 1
            End While
            Return sb.ToString()
        End Function

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace
