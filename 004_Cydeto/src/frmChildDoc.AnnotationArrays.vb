' Holds each document's annotation data: notes, highlights, language tags and sounds. Each kind is
' kept as parallel arrays that share one slot index, and get/set accessors wrap every element
' access. A second Temp set of the same data is scratch space that is filled and read separately,
' and most of its setters skip MarkCacheDirty, while the live setters call it. Arrays must be
' grown through the Redim methods before a new slot index is used. Note geometry is packed two
' values per Integer, and most accessors trap errors, so a bad index gives an assert and a default
' value rather than an exception.
Option Strict On
Option Explicit On
Imports ACCESSIBLEIMAGELib
Imports OMNI3000APPBARLib
Imports System.Runtime.InteropServices
Imports System.Drawing.Imaging
Imports KeyCapture.KeyCaptureSimple
Imports KUtils.KWFileUtilities

Partial Friend Class frmChildDoc
    Inherits System.Windows.Forms.Form


#Region " Variables "

    'the array value at position nIndex holds the note's position in the bookmark list
    'positive values mean that the note has been moved to a bookmark
    'top and left of the note, packed into one value (top * 32768 + left)

    'these values hold the width and height information for the note

    'this holds the IDENT for the associated annotation

    'holds the annotation's text value

    'holds the type of the annotation

    'temp arrays used by OcrResults when modifying notes, highlights, langtags or sounds

#End Region 'Variables

#Region " Notes "
    ''' <summary>
    ''' MarkCacheDirty is called only when the stored value really changes. This is the only Temp
    ''' setter in the file that marks the cache dirty.
    ''' </summary>
    Public Sub SetNoteTypeTemp(nIndex As Integer, nNewValue As Short)
        On Error GoTo ErrorHandler
        If NoteTypeTemp(nIndex) <> nNewValue Then
            MarkCacheDirty()
            NoteTypeTemp(nIndex) = nNewValue
        End If
        Exit Sub
ErrorHandler:
        OCR.Assert(False, "frmChildDoc::SetNoteTypeTemp()")
        Resume Next
    End Sub

    ''' <summary>
    ''' This handler has no Resume Next, so after the assert the function simply ends and returns 0.
    ''' That happens for a bad index and also when the stored value does not fit the Short
    ''' conversion.
    ''' </summary>
    Public Function GetNoteTypeTemp(nIndex As Integer) As Short
        On Error GoTo ErrorHandler
        GetNoteTypeTemp = CShort(NoteTypeTemp(nIndex))
        Exit Function
ErrorHandler:
        OCR.Assert(False, "frmChildDoc::GetNoteTypeTemp()")
    End Function



    ''' <summary>
    ''' On a bad index the handler asserts, and Resume Next then lands on Exit Function, so the
    ''' caller gets 0 because the return value was never assigned. The other trapped getters that
    ''' use Resume Next behave the same way.
    ''' </summary>
    Public Function GetNotePosition(nIndex As Integer) As Integer
        On Error GoTo ErrorHandler
        GetNotePosition = NotePosition(nIndex)
        Exit Function
ErrorHandler:
        OCR.Assert(False, "frmChildDoc::GetNotePosition()")
        Resume Next
    End Function


    Public Sub SetNotePosition(nIndex As Integer, nNewValue As Integer)
        On Error GoTo ErrorHandler
        If NotePosition(nIndex) <> nNewValue Then
            ' The new value is always stored, but the cache is marked dirty only when the new
            ' position is zero or more, or when the note's live NoteType is 1. A move to a
            ' negative position for any other note type changes the array silently.
            If nNewValue >= 0 Or NoteType(nIndex) = 1 Then MarkCacheDirty()
            NotePosition(nIndex) = nNewValue
        End If
        Exit Sub
ErrorHandler:
        OCR.Assert(False, "frmChildDoc::SetNotePosition()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Returns the packed value as stored; GetNoteTop and GetNoteLeft split it into its parts.
    ''' </summary>
    Public Function GetNoteTopLeft(nIndex As Integer) As Integer
        On Error GoTo ErrorHandler
        GetNoteTopLeft = NoteTopLeft(nIndex)
        Exit Function
ErrorHandler:
        OCR.Assert(False, "frmChildDoc::GetNoteTopLeft()")
        Resume Next
    End Function


    ''' <summary>
    ''' Integer division by 32768 drops the low 15 bits, leaving the top. For example, top 100 and
    ''' left 250 pack to 100 * 32768 + 250 = 3277050, and 3277050 \ 32768 = 100. There is no error
    ''' trap here, so a bad index throws to the caller.
    ''' </summary>
    Public Function GetNoteTop(nIndex As Integer) As Integer
        GetNoteTop = NoteTopLeft(nIndex) \ 32768
    End Function

    ''' <summary>
    ''' Masking with &amp;H7FFF keeps the low 15 bits. With the packed value 3277050, 3277050 And
    ''' &amp;H7FFF = 250, which is the left. Left values above 32767 cannot survive this packing.
    ''' </summary>
    Public Function GetNoteLeft(nIndex As Integer) As Integer
        GetNoteLeft = NoteTopLeft(nIndex) And &H7FFF
    End Function

    ''' <summary>
    ''' The packed value is stored whole; the caller must already have combined top and left as top
    ''' * 32768 + left.
    ''' </summary>
    Public Sub SetNoteTopLeft(nIndex As Integer, nNewValue As Integer)
        On Error GoTo ErrorHandler
        If NoteTopLeft(nIndex) <> nNewValue Then
            MarkCacheDirty()
            NoteTopLeft(nIndex) = nNewValue
        End If
        Exit Sub
ErrorHandler:
        OCR.Assert(False, "frmChildDoc::SetNoteTopLeft()")
        Resume Next
    End Sub

    Public Function GetNoteHeightWidth(nIndex As Integer) As Integer
        On Error GoTo ErrorHandler
        GetNoteHeightWidth = NoteHeightWidth(nIndex)
        Exit Function
ErrorHandler:
        OCR.Assert(False, "frmChildDoc::GetNoteHeightWidth()")
        Resume Next
    End Function

    ''' <summary>
    ''' A stored height of zero or less is treated as unknown. In that case the height comes from
    ''' the live annotation object's image bounds (bottom - top), and is 40 when no object is found.
    ''' The computed height is returned but is not written back into NoteHeightWidth.
    ''' </summary>
    Public Function GetNoteHeight(nIndex As Integer) As Integer
        On Error GoTo ErrorHandler
        Dim oNote As annotation
        Dim nTop As Integer, nLeft As Integer, nRight As Integer, nBottom As Integer

        ' Integer division by 32768 takes the height from above the 15-bit width field, the same
        ' layout as NoteTopLeft.
        GetNoteHeight = NoteHeightWidth(nIndex) \ 32768 'shift away the lower 15 bits

        If GetNoteHeight <= 0 Then
            'We are using the pattern of 0 to assume an unknown or uncalculated height. If we can't calculate the height, default to 40
            oNote = GetNoteObject(CShort(nIndex))
            If oNote Is Nothing Then
                GetNoteHeight = 40
            Else
                ' GetImagePosition fills the four ByRef locals with the annotation's edges. Only
                ' top and bottom are used for the height.
                oNote.GetImagePosition(nLeft, nTop, nRight, nBottom)
                GetNoteHeight = nBottom - nTop
            End If
        End If

        Exit Function
ErrorHandler:
        OCR.Assert(False, "frmChildDoc::GetNoteHeight")
        Resume Next
    End Function

    ''' <summary>
    ''' Unlike GetNoteHeight, this never looks up an annotation object; a height of zero or less
    ''' falls straight back to 40.
    ''' </summary>
    Public Function GetNoteHeightTemp(nIndex As Integer) As Integer
        ' no need to call GetNoteHeight because nNotesTemp always gets set from an active document
        GetNoteHeightTemp = NoteHeightWidthTemp(nIndex) \ 32768 'shift away the lower 15 bits
        If GetNoteHeightTemp <= 0 Then
            GetNoteHeightTemp = 40
        End If
    End Function

    ''' <summary>
    ''' Same decoding as GetNoteWidth but reads the Temp array. There is no error trap, so a bad
    ''' index throws to the caller.
    ''' </summary>
    Public Function GetNoteWidthTemp(nIndex As Integer) As Integer
        'no need to call GetNoteWidth because nNotesTemp always gets set from an active document
        ' mask off the lowest 15 bits
        GetNoteWidthTemp = NoteHeightWidthTemp(nIndex) And &H7FFF
        ' Low-field values from 16385 to 32767 are read as negative numbers by subtracting 32768.
        ' For example, 32760 becomes 32760 - 32768 = -8, so a width stored this way can be
        ' negative.
        If GetNoteWidthTemp > 16384 Then
            GetNoteWidthTemp = GetNoteWidthTemp - 32768
        End If
    End Function

    ''' <summary>
    ''' Returns the raw signed width. GetNoteDisplayWidth is the variant that replaces values above
    ''' 16384 with a measured width.
    ''' </summary>
    Public Function GetNoteWidth(nIndex As Integer) As Integer
        GetNoteWidth = NoteHeightWidth(nIndex) And &H7FFF
        If GetNoteWidth > 16384 Then
            GetNoteWidth = GetNoteWidth - 32768
        End If
    End Function

    ''' <summary>
    ''' A low field above 16384, the range GetNoteWidth reads as negative, is not used directly. The
    ''' width is instead measured from the annotation's image bounds (right - left), or set to 40
    ''' when no object is found. Any value from 0 to 16384 is returned unchanged.
    ''' </summary>
    Public Function GetNoteDisplayWidth(nIndex As Integer) As Integer
        ' NOTE: this function does not cache the width or rewrite the value in the object
        ' because GetNoteObject() can return annotations that come from the n+1 and n-1 pages
        ' in the case of notes that run off the edge of the displayed page in facing pages view
        On Error GoTo ErrorHandler
        Dim oNote As annotation
        Dim nTop As Integer, nLeft As Integer, nRight As Integer, nBottom As Integer

        GetNoteDisplayWidth = NoteHeightWidth(nIndex) And &H7FFF
        If GetNoteDisplayWidth > 16384 Then
            oNote = GetNoteObject(CShort(nIndex))
            If oNote Is Nothing Then
                GetNoteDisplayWidth = 40
            Else
                oNote.GetImagePosition(nLeft, nTop, nRight, nBottom)
                GetNoteDisplayWidth = nRight - nLeft
            End If
        End If

        Exit Function
ErrorHandler:
        OCR.Assert(False, "frmChildDoc::GetNoteDisplayWidth")
        Resume Next
    End Function

    ''' <summary>
    ''' The caller passes the already packed value (height * 32768 + width). Storing 0 or less in
    ''' the height part makes GetNoteHeight measure the annotation instead.
    ''' </summary>
    Public Sub SetNoteHeightWidth(nIndex As Integer, nNewValue As Integer)
        On Error GoTo ErrorHandler
        If NoteHeightWidth(nIndex) <> nNewValue Then
            MarkCacheDirty()
            NoteHeightWidth(nIndex) = nNewValue
        End If
        Exit Sub
ErrorHandler:
        OCR.Assert(False, "frmChildDoc::SetNoteHeightWidth()")
        Resume Next
    End Sub

    Public Function GetNoteText(nIndex As Integer) As String
        On Error GoTo ErrorHandler
        GetNoteText = NoteText(nIndex)
        Exit Function
ErrorHandler:
        OCR.Assert(False, "frmChildDoc::GetNoteText()")
        Resume Next
    End Function

    ''' <summary>
    ''' StrComp here uses the module's default compare mode, so under the default binary comparison
    ''' a change of letter case alone also counts as a change. The text is stored before
    ''' MarkCacheDirty runs.
    ''' </summary>
    Public Sub SetNoteText(nIndex As Integer, sNewValue As String)
        On Error GoTo ErrorHandler
        If StrComp(NoteText(nIndex), sNewValue) <> 0 Then
            NoteText(nIndex) = sNewValue
            MarkCacheDirty()
        End If
        Exit Sub
ErrorHandler:
        OCR.Assert(False, "frmChildDoc::SetNoteText()")
        Resume Next
    End Sub

    ''' <summary>
    ''' This only grows the arrays: a request no larger than the current note count returns at once
    ''' and changes nothing.
    ''' </summary>
    Private Sub RedimNotes(nMaxNotes As Integer)
        'resize annotation object arrays
        On Error GoTo ErrorHandler
        If nMaxNotes <= nNotes Then Exit Sub
        ' Each live note array is sized to the request plus 16 spare slots, so several later
        ' additions need no new ReDim. ReDim Preserve keeps the existing entries, and all six
        ' arrays get the same upper bound so one index is valid in each of them.
        nMaxNotes = nMaxNotes + 16 'in case user adds more than one

        ReDim Preserve NotePosition(nMaxNotes)
        ReDim Preserve NoteHeightWidth(nMaxNotes)
        ReDim Preserve NoteTopLeft(nMaxNotes)
        ReDim Preserve NoteIdent(nMaxNotes)
        ReDim Preserve NoteText(nMaxNotes)
        ReDim Preserve NoteType(nMaxNotes)

        'reserve room for nested annotations
        RedimAnnObjectArray(5, nMaxNotes)
        Exit Sub
ErrorHandler:
        OCR.Assert(False, "frmChildDoc::RedimNotes()")
        Resume Next
    End Sub

#End Region '/* Note Objects */

#Region " TEMP Note Objects "

    ''' <summary>
    ''' The Temp note count is a plain stored number. Setting it neither resizes the Temp arrays nor
    ''' marks the cache dirty, so RedimNotesTemp must already cover the count.
    ''' </summary>
    Public Function GetNumNotesTemp() As Integer
        GetNumNotesTemp = nNotesTemp
    End Function

    Public Sub SetNumNotesTemp(nNewValue As Integer)
        nNotesTemp = nNewValue
    End Sub

    ''' <summary>
    ''' Returns 0 when the Temp arrays were never allocated. That is also the upper bound of a
    ''' one-slot array, so 0 alone does not prove the arrays exist.
    ''' </summary>
    Public Function GetUboundNotesTemp() As Integer
        If NotePositionTemp Is Nothing Then
            GetUboundNotesTemp = 0
        Else
            GetUboundNotesTemp = UBound(NotePositionTemp)
        End If
    End Function

    Public Function GetNotePositionTemp(nIndex As Integer) As Integer
        On Error GoTo ErrorHandler
        GetNotePositionTemp = NotePositionTemp(nIndex)
        Exit Function
ErrorHandler:
        OCR.Assert(False, "frmChildDoc::GetNotePositionTemp()")
        Resume Next
    End Function

    Public Sub SetNotePositionTemp(nIndex As Integer, nNewValue As Integer)
        On Error GoTo ErrorHandler
        NotePositionTemp(nIndex) = nNewValue
        Exit Sub
ErrorHandler:
        OCR.Assert(False, "frmChildDoc::SetNotePositionTemp()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Unlike the other Temp getters, a failed read returns -1, not 0, so callers can tell a failed
    ''' lookup apart from an ident of 0.
    ''' </summary>
    Public Function GetNoteIdentTemp(nIndex As Integer) As Integer
        On Error GoTo ErrorHandler
        GetNoteIdentTemp = NoteIdentTemp(nIndex)
        Exit Function
ErrorHandler:
        OCR.Assert(False, "frmChildDoc::GetNoteIdentTemp()")
        GetNoteIdentTemp = -1
    End Function

    Public Sub SetNoteIdentTemp(nIndex As Integer, nNewValue As Integer)
        On Error GoTo ErrorHandler
        NoteIdentTemp(nIndex) = nNewValue
        Exit Sub
ErrorHandler:
        OCR.Assert(False, "frmChildDoc::SetNoteIdentTemp()")
        Resume Next
    End Sub

    Public Function GetNoteHeightWidthTemp(nIndex As Integer) As Integer
        On Error GoTo ErrorHandler
        GetNoteHeightWidthTemp = NoteHeightWidthTemp(nIndex)
        Exit Function
ErrorHandler:
        OCR.Assert(False, "frmChildDoc::GetNoteHeightWidthTemp()")
        Resume Next
    End Function

    Public Sub SetNoteHeightWidthTemp(nIndex As Integer, nNewValue As Integer)
        On Error GoTo ErrorHandler
        NoteHeightWidthTemp(nIndex) = nNewValue
        Exit Sub
ErrorHandler:
        OCR.Assert(False, "frmChildDoc::SetNoteHeightWidthTemp()")
        Resume Next
    End Sub

    Public Function GetNoteTopLeftTemp(nIndex As Integer) As Integer
        On Error GoTo ErrorHandler
        GetNoteTopLeftTemp = NoteTopLeftTemp(nIndex)
        Exit Function
ErrorHandler:
        OCR.Assert(False, "frmChildDoc::GetNoteTopLeftTemp()")
        Resume Next
    End Function

    Public Sub SetNoteTopLeftTemp(nIndex As Integer, nNewValue As Integer)
        On Error GoTo ErrorHandler
        NoteTopLeftTemp(nIndex) = nNewValue
        Exit Sub
ErrorHandler:
        OCR.Assert(False, "frmChildDoc::SetNoteTopLeftTemp()")
        Resume Next
    End Sub

    Public Function GetNoteTextTemp(nIndex As Integer) As String
        On Error GoTo ErrorHandler
        GetNoteTextTemp = NoteTextTemp(nIndex)
        Exit Function
ErrorHandler:
        OCR.Assert(False, "frmChildDoc::GetNoteTextTemp()")
        Resume Next
    End Function

    Public Sub SetNoteTextTemp(nIndex As Integer, sNewValue As String)
        On Error GoTo ErrorHandler
        NoteTextTemp(nIndex) = sNewValue
        Exit Sub
ErrorHandler:
        OCR.Assert(False, "frmChildDoc::SetNoteTextTemp()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Unlike RedimNotes there is no guard against the current count. Any request sets every Temp
    ''' note array to exactly the request plus 16, so a smaller request cuts off the entries above
    ''' the new bound.
    ''' </summary>
    Private Sub RedimNotesTemp(nMaxNotes As Integer)
        'resize annotation object arrays
        On Error GoTo ErrorHandler
        nMaxNotes = nMaxNotes + 16 'in case user adds more than one
        ReDim Preserve NotePositionTemp(nMaxNotes)
        ReDim Preserve NoteHeightWidthTemp(nMaxNotes)
        ReDim Preserve NoteTopLeftTemp(nMaxNotes)
        ReDim Preserve NoteIdentTemp(nMaxNotes)
        ReDim Preserve NoteTextTemp(nMaxNotes)
        ReDim Preserve NoteTypeTemp(nMaxNotes)
        Exit Sub
ErrorHandler:
        OCR.Assert(False, "frmChildDoc::RedimNotesTemp()")
        Resume Next
    End Sub

#End Region '/* TEMP Note Objects */

#Region " Highlights "
    ''' <summary>
    ''' The highlight count is tracked apart from the array size; the arrays may be larger because
    ''' of the 16 spare slots.
    ''' </summary>
    Public Function GetNumHighlights() As Integer
        GetNumHighlights = nHighlights
    End Function

    ''' <summary>
    ''' The cache is marked dirty only when the count really changes; the arrays are not resized
    ''' here.
    ''' </summary>
    Public Sub SetNumHighlights(nNewValue As Integer)
        If nHighlights <> nNewValue Then MarkCacheDirty()
        nHighlights = nNewValue
    End Sub

    Public Function GetUboundHighlights() As Integer
        If HighlightStart Is Nothing Then
            GetUboundHighlights = 0
        Else
            GetUboundHighlights = UBound(HighlightStart)
        End If
    End Function

    ''' <summary>
    ''' Always sets the four highlight arrays to the request plus 16 with ReDim Preserve, so a
    ''' smaller request shrinks them and drops the entries above the new bound.
    ''' </summary>
    Public Sub RedimHighlights(nMaxHighlights As Integer)
        'resize annotation object arrays
        On Error GoTo ErrorHandler
        nMaxHighlights = nMaxHighlights + 16 'in case user adds more than one
        ReDim Preserve HighlightStart(nMaxHighlights)
        ReDim Preserve HighlightLength(nMaxHighlights)
        ReDim Preserve HighlightColor(nMaxHighlights)
        ReDim Preserve HighlightType(nMaxHighlights)
        Exit Sub
ErrorHandler:
        OCR.Assert(False, "frmChildDoc::RedimHighlights()")
        Resume Next
    End Sub

    Public Function GetHighlightStart(nIndex As Integer) As Integer
        On Error GoTo ErrorHandler
        GetHighlightStart = HighlightStart(nIndex)
        Exit Function
ErrorHandler:
        OCR.Assert(False, "frmChildDoc::GetHighlightStart()")
        Resume Next
    End Function

    ''' <summary>
    ''' The highlight setters mark the cache dirty on every call, even when the value is unchanged,
    ''' unlike the note setters, which compare first.
    ''' </summary>
    Public Sub SetHighlightStart(nIndex As Integer, nNewValue As Integer)
        On Error GoTo ErrorHandler
        MarkCacheDirty()
        HighlightStart(nIndex) = nNewValue
        Exit Sub
ErrorHandler:
        OCR.Assert(False, "frmChildDoc::SetHighlightStart()")
        Resume Next
    End Sub

    Public Function GetHighlightType(nIndex As Integer) As Highlight.HighlightType
        On Error GoTo ErrorHandler
        GetHighlightType = HighlightType(nIndex)
        Exit Function
ErrorHandler:
        OCR.Assert(False, "frmChildDoc::GetHighlightType()")
        Resume Next
    End Function

    Public Sub SetHighlightType(nIndex As Integer, nNewValue As Highlight.HighlightType)
        On Error GoTo ErrorHandler
        MarkCacheDirty()
        HighlightType(nIndex) = nNewValue
        Exit Sub
ErrorHandler:
        OCR.Assert(False, "frmChildDoc::SetHighlightType()")
        Resume Next
    End Sub

    Public Function GetHighlightLength(nIndex As Integer) As Integer
        On Error GoTo ErrorHandler
        GetHighlightLength = HighlightLength(nIndex)
        Exit Function
ErrorHandler:
        OCR.Assert(False, "frmChildDoc::GetHighlightLength()")
        Resume Next
    End Function

    Public Sub SetHighlightLength(nIndex As Integer, nNewValue As Integer)
        On Error GoTo ErrorHandler
        MarkCacheDirty()
        HighlightLength(nIndex) = nNewValue
        Exit Sub
ErrorHandler:
        OCR.Assert(False, "frmChildDoc::SetHighlightLength()")
        Resume Next
    End Sub

    Public Function GetHighlightColor(nIndex As Integer) As Integer
        On Error GoTo ErrorHandler
        GetHighlightColor = HighlightColor(nIndex)
        Exit Function
ErrorHandler:
        OCR.Assert(False, "frmChildDoc::GetHighlightColor()")
        Resume Next
    End Function

    Public Sub SetHighlightColor(nIndex As Integer, nNewValue As Integer)
        On Error GoTo ErrorHandler
        MarkCacheDirty()
        HighlightColor(nIndex) = nNewValue
        Exit Sub
ErrorHandler:
        OCR.Assert(False, "frmChildDoc::SetHighlightColor()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Temp highlights live in the HighlightInfoTemp collection rather than parallel arrays, so
    ''' their count is simply the collection size.
    ''' </summary>
    Public Function GetNumHighlightsTemp() As Integer
        GetNumHighlightsTemp = HighlightInfoTemp.Count
    End Function

    ''' <summary>
    ''' Only 0 has an effect, clearing the collection. Any other value is ignored because the count
    ''' always follows the entries added with AddHighlightInfoTemp.
    ''' </summary>
    Public Sub SetNumHighlightsTemp(ByVal nNewValue As Integer)
        If nNewValue = 0 Then ClearHighlightsTemp()
    End Sub

    Public Sub ClearHighlightsTemp()
        HighlightInfoTemp.Clear()
    End Sub

    ''' <summary>
    ''' Copies the four values into one HighlightInformation and appends it. Duplicates are not
    ''' checked, so adding the same highlight twice stores it twice.
    ''' </summary>
    Public Sub AddHighlightInfoTemp(ByVal Start As Integer, ByVal Length As Integer, ByVal Color As Integer, ByVal Type As Highlight.HighlightType)
        Dim TempInfo As HighlightInformation
        TempInfo.Start = Start
        TempInfo.Length = Length
        TempInfo.Color = Color
        TempInfo.Type = Type
        HighlightInfoTemp.Add(TempInfo)
    End Sub

    ''' <summary>
    ''' Temp highlight indexes are one-based, while the collection is zero-based, so index 1 reads
    ''' element 0. A failed read asserts and returns Integer.MaxValue as the start.
    ''' </summary>
    Public Function GetHighlightStartTemp(ByVal nIndex As Integer) As Integer
        On Error GoTo ErrorHandler
        Return HighlightInfoTemp(nIndex - 1).Start
ErrorHandler:
        OCR.Assert(False, "frmChildDoc::GetHighlightStartTemp()")
        Return Integer.MaxValue
    End Function

    ''' <summary>
    ''' Same one-based indexing as GetHighlightStartTemp; a failed read returns length 0.
    ''' </summary>
    Public Function GetHighlightLengthTemp(ByVal nIndex As Integer) As Integer
        On Error GoTo ErrorHandler
        Return HighlightInfoTemp(nIndex - 1).Length
ErrorHandler:
        OCR.Assert(False, "frmChildDoc::GetHighlightLengthTemp()")
        Return 0
    End Function

    ''' <summary>
    ''' A failed read returns color 0.
    ''' </summary>
    Public Function GetHighlightColorTemp(ByVal nIndex As Integer) As Integer
        On Error GoTo ErrorHandler
        Return HighlightInfoTemp(nIndex - 1).Color
ErrorHandler:
        OCR.Assert(False, "frmChildDoc::GetHighlightColorTemp()")
        Return 0
    End Function

    ''' <summary>
    ''' A failed read returns the Highlight member of Highlight.HighlightType.
    ''' </summary>
    Public Function GetHighlightTypeTemp(ByVal nIndex As Integer) As Highlight.HighlightType
        On Error GoTo ErrorHandler
        Return HighlightInfoTemp(nIndex - 1).Type
ErrorHandler:
        OCR.Assert(False, "frmChildDoc::GetHighlightTypeTemp()")
        Return Highlight.HighlightType.Highlight
    End Function

#End Region '/* Highlights */

#Region " LangTags "


    ''' <summary>
    ''' The language-tag count is stored separately from the array bound, as with highlights.
    ''' </summary>
    Public Function GetNumLangTags() As Integer
        GetNumLangTags = nLangTags
    End Function

    Public Sub SetNumLangTags(nNewValue As Integer)
        If nLangTags <> nNewValue Then MarkCacheDirty()
        nLangTags = nNewValue
    End Sub

    Public Function GetUboundLangTags() As Integer
        If LangTagStart Is Nothing Then
            GetUboundLangTags = 0
        Else
            GetUboundLangTags = UBound(LangTagStart)
        End If
    End Function

    ''' <summary>
    ''' Always sets the three language-tag arrays to the request plus 16, keeping the existing
    ''' entries below the new bound.
    ''' </summary>
    Public Sub RedimLangTags(nMaxLangTags As Integer)
        'resize annotation object arrays
        On Error GoTo ErrorHandler
        nMaxLangTags = nMaxLangTags + 16 'in case user adds more than one
        ReDim Preserve LangTagStart(nMaxLangTags)
        ReDim Preserve LangTagLength(nMaxLangTags)
        ReDim Preserve LangTagLanguage(nMaxLangTags)
        Exit Sub
ErrorHandler:
        OCR.Assert(False, "frmChildDoc::RedimLangTags()")
        Resume Next
    End Sub

    Public Function GetLangTagStart(nIndex As Integer) As Integer
        On Error GoTo ErrorHandler

        ' When the arrays were never allocated this returns -1 without raising an error, so there
        ' is no assert for a document with no language tags yet.
        If (LangTagStart Is Nothing) Then
            GetLangTagStart = -1
            Exit Function
        End If

        GetLangTagStart = LangTagStart(nIndex)
        Exit Function
ErrorHandler:
        OCR.Assert(False, "frmChildDoc::GetLangTagStart()")
        Resume Next
    End Function

    Public Sub SetLangTagStart(nIndex As Integer, nNewValue As Integer)
        On Error GoTo ErrorHandler
        MarkCacheDirty()
        LangTagStart(nIndex) = nNewValue
        Exit Sub
ErrorHandler:
        OCR.Assert(False, "frmChildDoc::SetLangTagStart()")
        Resume Next
    End Sub

    Public Function GetLangTagLength(nIndex As Integer) As Integer
        On Error GoTo ErrorHandler

        ' Checks LangTagLength on its own rather than LangTagStart. Both are normally allocated
        ' together by RedimLangTags.
        If (LangTagLength Is Nothing) Then
            GetLangTagLength = -1
            Exit Function
        End If

        GetLangTagLength = LangTagLength(nIndex)
        Exit Function
ErrorHandler:
        OCR.Assert(False, "frmChildDoc::GetLangTagLength()")
        Resume Next
    End Function

    Public Sub SetLangTagLength(nIndex As Integer, nNewValue As Integer)
        On Error GoTo ErrorHandler
        MarkCacheDirty()
        LangTagLength(nIndex) = nNewValue
        Exit Sub
ErrorHandler:
        OCR.Assert(False, "frmChildDoc::SetLangTagLength()")
        Resume Next
    End Sub

    ''' <summary>
    ''' There is no Nothing check here, unlike start and length, so reading before any ReDim goes
    ''' through the assert and returns 0.
    ''' </summary>
    Public Function GetLangTagLanguage(nIndex As Integer) As Integer
        On Error GoTo ErrorHandler
        GetLangTagLanguage = LangTagLanguage(nIndex)
        Exit Function
ErrorHandler:
        OCR.Assert(False, "frmChildDoc::GetLangTagLanguage()")
        Resume Next
    End Function

    Public Sub SetLangTagLanguage(nIndex As Integer, nNewValue As Integer)
        On Error GoTo ErrorHandler
        MarkCacheDirty()
        LangTagLanguage(nIndex) = nNewValue
        Exit Sub
ErrorHandler:
        OCR.Assert(False, "frmChildDoc::SetLangTagLanguage()")
        Resume Next
    End Sub

#End Region '/* LangTags */

#Region " TEMP LangTags "

    ''' <summary>
    ''' The Temp language-tag count is only stored; nothing is resized and the cache is not marked
    ''' dirty.
    ''' </summary>
    Public Function GetNumLangTagsTemp() As Integer
        GetNumLangTagsTemp = nLangTagsTemp
    End Function

    Public Sub SetNumLangTagsTemp(nNewValue As Integer)
        nLangTagsTemp = nNewValue
    End Sub

    Public Function GetUboundLangTagsTemp() As Integer
        If LangTagStartTemp Is Nothing Then
            GetUboundLangTagsTemp = 0
        Else
            GetUboundLangTagsTemp = UBound(LangTagStartTemp)
        End If
    End Function

    ''' <summary>
    ''' Sets the Temp language-tag arrays to the request plus 16, independent of the live arrays.
    ''' </summary>
    Public Sub RedimLangTagsTemp(nMaxLangTags As Integer)
        'resize annotation object arrays
        On Error GoTo ErrorHandler
        nMaxLangTags = nMaxLangTags + 16 'in case user adds more than one
        ReDim Preserve LangTagStartTemp(nMaxLangTags)
        ReDim Preserve LangTagLengthTemp(nMaxLangTags)
        ReDim Preserve LangTagLanguageTemp(nMaxLangTags)
        Exit Sub
ErrorHandler:
        OCR.Assert(False, "frmChildDoc::RedimLangTagsTemp()")
        Resume Next
    End Sub

    ''' <summary>
    ''' The Temp language-tag accessors are plain trapped reads and writes with no dirty marking and
    ''' no Nothing checks.
    ''' </summary>
    Public Function GetLangTagStartTemp(nIndex As Integer) As Integer
        On Error GoTo ErrorHandler
        GetLangTagStartTemp = LangTagStartTemp(nIndex)
        Exit Function
ErrorHandler:
        OCR.Assert(False, "frmChildDoc::GetLangTagStartTemp()")
        Resume Next
    End Function

    Public Sub SetLangTagStartTemp(nIndex As Integer, nNewValue As Integer)
        On Error GoTo ErrorHandler
        LangTagStartTemp(nIndex) = nNewValue
        Exit Sub
ErrorHandler:
        OCR.Assert(False, "frmChildDoc::SetLangTagStartTemp()")
        Resume Next
    End Sub

    Public Function GetLangTagLengthTemp(nIndex As Integer) As Integer
        On Error GoTo ErrorHandler
        GetLangTagLengthTemp = LangTagLengthTemp(nIndex)
        Exit Function
ErrorHandler:
        OCR.Assert(False, "frmChildDoc::GetLangTagLengthTemp()")
        Resume Next
    End Function

    Public Sub SetLangTagLengthTemp(nIndex As Integer, nNewValue As Integer)
        On Error GoTo ErrorHandler
        LangTagLengthTemp(nIndex) = nNewValue
        Exit Sub
ErrorHandler:
        OCR.Assert(False, "frmChildDoc::SetLangTagLengthTemp()")
        Resume Next
    End Sub

    Public Function GetLangTagLanguageTemp(nIndex As Integer) As Integer
        On Error GoTo ErrorHandler
        GetLangTagLanguageTemp = LangTagLanguageTemp(nIndex)
        Exit Function
ErrorHandler:
        OCR.Assert(False, "frmChildDoc::GetLangTagLanguageTemp()")
        Resume Next
    End Function

    Public Sub SetLangTagLanguageTemp(nIndex As Integer, nNewValue As Integer)
        On Error GoTo ErrorHandler
        LangTagLanguageTemp(nIndex) = nNewValue
        Exit Sub
ErrorHandler:
        OCR.Assert(False, "frmChildDoc::SetLangTagLanguageTemp()")
        Resume Next
    End Sub

#End Region '/* TEMP LangTags */

#Region " Sounds "

    Public Function GetNumSounds() As Integer
        GetNumSounds = nSounds
    End Function

    ''' <summary>
    ''' Order matters here. Slots being dropped are released first, then the arrays are resized, and
    ''' the dirty check compares against the old nSounds before it is overwritten.
    ''' </summary>
    Public Sub SetNumSounds(nNewValue As Integer)
        On Error GoTo ErrorHandler
        Dim X As Short

        ' When shrinking, each slot from nNewValue + 1 up to the old count gets ident -1, and each
        ' of these calls marks the cache dirty. For example, going from 5 sounds to 3 clears slots
        ' 4 and 5. This loop must run before RedimSounds, which could otherwise cut those slots
        ' off.
        If nNewValue < nSounds Then
            'free up sound annotations
            For X = CShort(nNewValue + 1) To CShort(nSounds)
                'free corresponding annotations
                SetSoundIdent(X, -1)
            Next
        End If

        'resize annotation object arrays
        RedimSounds(nNewValue)
        'changing these numbers may change stored figure positions
        If nSounds <> nNewValue Then MarkCacheDirty()

        ' The new count is stored only after RedimSounds, so the arrays always have room for it.
        nSounds = nNewValue

        Exit Sub
ErrorHandler:
        OCR.Assert(False, "frmChildDoc::SetNumSounds()")
        Resume Next
    End Sub

    ''' <summary>
    ''' The result starts as Nothing and a slot is read only when the index is not above the array's
    ''' upper bound. A negative index passes that test but fails inside the read, and the handler
    ''' then leaves Nothing as the result.
    ''' </summary>
    Public Function GetSoundObject(nIndex As Short) As annotation
        On Error GoTo ErrorHandler
        GetSoundObject = Nothing
        If nIndex <= CShort(GetNumSoundObjects()) Then
            GetSoundObject = SoundAnnotationObjects(nIndex)
        End If
        Exit Function
ErrorHandler:
        OCR.Assert(False, "frmChildDoc::GetSoundObject()")
        Resume Next
    End Function

    ''' <summary>
    ''' Writes outside the upper bound are silently ignored; callers must run RedimSounds first so
    ''' the slot exists.
    ''' </summary>
    Public Sub SetSoundObject(nIndex As Short, annNew As annotation)
        On Error GoTo ErrorHandler
        If nIndex <= CShort(GetNumSoundObjects()) Then
            SoundAnnotationObjects(nIndex) = annNew
        End If
        Exit Sub
ErrorHandler:
        OCR.Assert(False, "frmChildDoc::SetSoundObject()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Returns the upper bound, not an element count, and 0 when the array was never allocated.
    ''' </summary>
    Public Function GetNumSoundObjects() As Integer
        If SoundAnnotationObjects Is Nothing Then
            GetNumSoundObjects = 0
        Else
            GetNumSoundObjects = UBound(SoundAnnotationObjects)
        End If
    End Function

    Public Sub RedimSounds(nMaxSounds As Integer)
        'resize annotation object arrays
        On Error GoTo ErrorHandler

        ' The live sound arrays, the sound annotation object array selected by 7, and the Temp
        ' sound arrays all receive this same padded size.
        nMaxSounds = nMaxSounds + 16 'in case user adds more than one
        ReDim Preserve SoundPosition(nMaxSounds)
        ReDim Preserve SoundIdent(nMaxSounds)
        ReDim Preserve SoundTopLeft(nMaxSounds)
        RedimAnnObjectArray(7, nMaxSounds)

        ' The already padded size is passed on, so the Temp sound arrays are sized from nMaxSounds
        ' + 16.
        RedimSoundsTemp(nMaxSounds)
        Exit Sub
ErrorHandler:
        OCR.Assert(False, "frmChildDoc::RedimSounds()")
        Resume Next
    End Sub

    Public Function GetSoundIdent(nIndex As Integer) As Integer
        On Error GoTo ErrorHandler
        GetSoundIdent = SoundIdent(nIndex)
        Exit Function
ErrorHandler:
        OCR.Assert(False, "frmChildDoc::GetSoundIdent()")
        Resume Next
    End Function

    ''' <summary>
    ''' Marks the cache dirty on every call. SetNumSounds uses -1 here to release a sound slot.
    ''' </summary>
    Public Sub SetSoundIdent(nIndex As Integer, nNewValue As Integer)
        On Error GoTo ErrorHandler
        MarkCacheDirty()
        SoundIdent(nIndex) = nNewValue
        Exit Sub
ErrorHandler:
        OCR.Assert(False, "frmChildDoc::SetSoundIdent()")
        Resume Next
    End Sub

    Public Function GetSoundPosition(nIndex As Integer) As Integer
        On Error GoTo ErrorHandler
        GetSoundPosition = SoundPosition(nIndex)
        Exit Function
ErrorHandler:
        OCR.Assert(False, "frmChildDoc::GetSoundPosition()")
        Resume Next
    End Function

    ''' <summary>
    ''' The stored value is returned packed; this file has no splitter for sounds like the one for
    ''' notes.
    ''' </summary>
    Public Function GetSoundTopLeft(nIndex As Integer) As Integer
        On Error GoTo ErrorHandler
        GetSoundTopLeft = SoundTopLeft(nIndex)
        Exit Function
ErrorHandler:
        OCR.Assert(False, "frmChildDoc::GetSoundTopLeft()")
        Resume Next
    End Function

#End Region '/* Sounds */

End Class 'frmChildDoc
