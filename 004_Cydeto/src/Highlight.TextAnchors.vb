Option Strict Off
Option Explicit On

' Anchors of notes, sounds and bookmarks in the text. An anchor is a run of
' characters whose highlight tag (HTag) is a base plus the mark's number: notes &H20000000 + ID,
' sounds &H30000000 + ID, bookmarks &H40000000 + index.
Partial Module Highlight

    Public Const HTAG_NOTE_BASE As Integer = &H20000000
    Public Const HTAG_SOUND_BASE As Integer = &H30000000
    Public Const NO_TAG_POSITION As Integer = 1000000000

    ''' <summary>
    ''' Start of the next text run of the document whose tag lies in [LowTag, HighTag): from Pos on
    ''' when Start is set, else after Pos. ntag gets the run's tag and ltag its length. Returns
    ''' 1000000000 when there is none (or, with maxPos above 0, none starting at or before maxPos).
    ''' The selection is left as it was.
    ''' </summary>
    Public Function NextTagPosInText(ByRef Pos As Integer, ByRef Start As Boolean, ByRef ntag As Integer, ByRef ltag As Integer, _
                                     ByVal LowTag As Integer, ByVal HighTag As Integer, ByVal DocTag As Short, ByVal maxPos As Integer) As Integer
        If DocTag <= 0 Then Return NO_TAG_POSITION
        Dim tb As AxATX45Lib.AxATX45 = Document(DocTag).TextBox
        If tb Is Nothing Then Return NO_TAG_POSITION
        Dim from As Integer = If(Start, Pos, Pos + 1)
        If from < 0 Then from = 0
        If from >= tb.TextLength Then Return NO_TAG_POSITION
        Dim selStart As Integer = tb.SelStart, selLength As Integer = tb.SelLength
        Try
            ' The run at "from" counts when it starts there; FindHTag skips a run it starts inside of.
            tb.SelLength = 0
            tb.SelStart = from
            Dim n As Integer = tb.FindHTag(0, 0)
            If n > 0 AndAlso tb.SelStart = from Then
                Dim t0 As Integer = tb.HTag
                If t0 >= LowTag AndAlso t0 < HighTag Then
                    ntag = t0 : ltag = n
                    Return from
                End If
            End If
            tb.SelLength = 0
            tb.SelStart = from
            Do
                n = tb.FindHTag(0, 1)
                If n <= 0 Then Exit Do
                Dim s As Integer = tb.SelStart
                If maxPos > 0 AndAlso s > maxPos Then Exit Do
                Dim t As Integer = tb.HTag
                If t >= LowTag AndAlso t < HighTag AndAlso s >= from Then
                    ntag = t : ltag = n
                    Return s
                End If
                tb.SelLength = 0
                tb.SelStart = s + n
            Loop
        Catch ex As Exception
            Assert(False, "NextTagPosInText " & ex.Message)
        Finally
            tb.SelLength = 0
            tb.SelStart = selStart
            tb.SelLength = selLength
        End Try
        Return NO_TAG_POSITION
    End Function

    ''' <summary>Selects the first run of the main text tagged tag; False when there is none.</summary>
    Public Function SelectTaggedRun(ByVal tb As AxATX45Lib.AxATX45, ByVal tag As Integer) As Boolean
        If tb Is Nothing Then Return False
        Dim selStart As Integer = tb.SelStart, selLength As Integer = tb.SelLength
        tb.SelLength = 0
        tb.SelStart = 0
        If tb.FindHTag(tag, 0) > 0 OrElse tb.FindHTag(tag, 1) > 0 Then Return True
        tb.SelLength = 0
        tb.SelStart = selStart
        tb.SelLength = selLength
        Return False
    End Function

    ''' <summary>Selects the anchor text of note ID in the document's main text; False when it has none.</summary>
    Public Function NoteTextAnchorSelect(ByVal DocTag As Short, ByVal ID As Integer) As Boolean
        If DocTag <= 0 Then Return False
        Return SelectTaggedRun(Document(DocTag).TextBox1, HTAG_NOTE_BASE + ID)
    End Function

    ''' <summary>The selected text of the document's current text box loses its superscript (or subscript).</summary>
    Public Sub RemoveSuperScript(ByVal DocTag As Short)
        On Error Resume Next
        If DocTag <= 0 Then Exit Sub
        Dim tb As AxATX45Lib.AxATX45 = Document(DocTag).TextBox
        If tb IsNot Nothing Then tb.FontSubSup = 0
    End Sub

End Module
