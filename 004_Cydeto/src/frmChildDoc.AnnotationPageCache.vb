' Manages a document's annotation settings and moves a page's annotation records between the
' page's Highlights collection and the form's in-memory arrays of highlights, notes, sounds and
' language tags. UncacheHSN decodes CurrentPage.Highlights into those arrays and resets
' cachedirty. CacheHSN encodes the arrays back into the page, but only when MarkCacheDirty has
' raised cachedirty or the call is forced. UncachePageHSN runs the same decoding for any page into
' separate "Temp" arrays. The remaining routines find the OCR word under the mouse-over popup,
' switch editing and drag-drop on note objects and text boxes, and find a free bookmark object
' slot. Option Compare Text makes every string comparison here case-insensitive.
Option Compare Text

Imports System.Runtime.InteropServices
Imports ConceptMap
Imports Cydeto.AccessibleImageAPI
Imports Cydeto.FileConversionAPI
Imports Cydeto.FileSystemAPI
Imports Cydeto.ImageProcessorAPI
Imports Cydeto.LexicalAPI
Imports Cydeto.OCRInterfaceAPI
Imports Cydeto.OnlineBooksAPI
Imports Cydeto.VoiceAPI
Imports Cydeto.ScanAPI
Imports Cydeto.ModernUI

Partial Friend Class frmChildDoc
    Inherits System.Windows.Forms.Form

    'boolean copy protected state

    Public Sub TextReadingOrderChanged(ByRef sNewValue As String, ByVal bFromDefaults As Boolean)
        ' Like most routines here, errors go to a handler that asserts and then Resume Next, so a
        ' failing step is skipped and execution continues with the next statement.
        On Error GoTo ErrHandler

        ' Because of Option Compare Text, a new value that differs only in letter case counts as
        ' no change and returns early.
        If sDocTextAnnReadingOrder = sNewValue Then
            Exit Sub
        End If

        ' With no document file there is no tag to read or write, so the change is dropped and the
        ' field is left unchanged.
        If DALNELIOFile Is Nothing Then
            Exit Sub
        End If

        'if this was called from the defaults form, but the default was not
        'the default for this document reading order then skip setting it here...
        If bFromDefaults And GetPropValueFromTag(DALNELIOFile.Tag, "TextNoteReadingOrder") <> "" Then
            ' A reading order already stored in the document's tag takes priority over a change
            ' coming from the defaults.
            Exit Sub
        End If

        ' The field is set for both sources, so defaults still take effect in this view when the
        ' document has no stored value.
        sDocTextAnnReadingOrder = sNewValue
        ' Only a change made on the document itself is written into DALNELIOFile.Tag, so default
        ' values are never stamped into the document.
        If Not bFromDefaults Then
            'set the tag if the change actually came from the doc itself
            DALNELIOFile.Tag = SetPropValueInTag(DALNELIOFile.Tag, "TextNoteReadingOrder", sDocTextAnnReadingOrder)
        End If

        ' The refresh calls come after the field is set, so the redraw uses the new reading order.
        MarkDirty()

        OCR.VirInvalidate()
        Highlight.RefreshImageHighlights(Tag)

        Exit Sub
ErrHandler:
        Assert(False, "frmChildDoc::TextReadingOrderChanged()")
        Resume Next
    End Sub

    ''' <summary>
    ''' These getters return the document-level sticky-note and text-note font and color fields. The
    ''' color getters return Short, and on error they continue past the assignment and return the
    ''' type's default value.
    ''' </summary>
    Public Function GetDocStickyAnnFontName() As String
        On Error GoTo ErrHandler

        GetDocStickyAnnFontName = sDocStickyAnnFontName
        Exit Function
ErrHandler:
        Assert(False, "frmChildDoc::GetDocStickyAnnFontName()")
        Resume Next
    End Function

    Public Function GetDocStickyAnnFontSize() As Short
        On Error GoTo ErrHandler

        GetDocStickyAnnFontSize = nDocStickyAnnFontSize
        Exit Function
ErrHandler:
        Assert(False, "frmChildDoc::GetDocStickyAnnFontSize()")
        Resume Next
    End Function

    Public Function GetDocStickyAnnFontBold() As Boolean
        On Error GoTo ErrHandler

        GetDocStickyAnnFontBold = bDocStickyAnnFontBold
        Exit Function
ErrHandler:
        Assert(False, "frmChildDoc::GetDocStickyAnnFontBold()")
        Resume Next
    End Function

    Public Function GetDocStickyAnnFontItalic() As Boolean
        On Error GoTo ErrHandler

        GetDocStickyAnnFontItalic = bDocStickyAnnFontItalic
        Exit Function
ErrHandler:
        Assert(False, "frmChildDoc::GetDocStickyAnnFontItalic()")
        Resume Next
    End Function

    Public Function GetDocStickyAnnForeColor() As Short
        On Error GoTo ErrHandler

        GetDocStickyAnnForeColor = oDocStickyAnnForeColor
        Exit Function
ErrHandler:
        Assert(False, "frmChildDoc::GetDocStickyAnnForeColor()")
        Resume Next
    End Function

    Public Function GetDocStickyAnnBackColor() As Short
        On Error GoTo ErrHandler

        GetDocStickyAnnBackColor = oDocStickyAnnBackColor
        Exit Function
ErrHandler:
        Assert(False, "frmChildDoc::GetDocStickyAnnBackColor()")
        Resume Next
    End Function

    ''' <summary>
    ''' Unlike the other getters, the two reading-order getters have no error handler and simply
    ''' return the stored string.
    ''' </summary>
    Public Function GetDocStickyAnnReadingOrder() As String
        GetDocStickyAnnReadingOrder = sDocStickyAnnReadingOrder
    End Function


    Public Function GetDocTextAnnFontName() As String
        On Error GoTo ErrHandler

        GetDocTextAnnFontName = sDocTextAnnFontName
        Exit Function
ErrHandler:
        Assert(False, "frmChildDoc::GetDocTextAnnFontName()")
        Resume Next
    End Function

    Public Function GetDocTextAnnFontSize() As Short
        On Error GoTo ErrHandler

        GetDocTextAnnFontSize = nDocTextAnnFontSize
        Exit Function
ErrHandler:
        Assert(False, "frmChildDoc::GetDocTextAnnFontSize()")
        Resume Next
    End Function

    Public Function GetDocTextAnnFontBold() As Boolean
        On Error GoTo ErrHandler

        GetDocTextAnnFontBold = bDocTextAnnFontBold
        Exit Function
ErrHandler:
        Assert(False, "frmChildDoc::GetDocTextAnnFontBold()")
        Resume Next
    End Function

    Public Function GetDocTextAnnFontItalic() As Boolean
        On Error GoTo ErrHandler

        GetDocTextAnnFontItalic = bDocTextAnnFontItalic
        Exit Function
ErrHandler:
        Assert(False, "frmChildDoc::GetDocTextAnnFontItalic()")
        Resume Next
    End Function

    Public Function GetDocTextAnnForeColor() As Short
        On Error GoTo ErrHandler

        GetDocTextAnnForeColor = oDocTextAnnForeColor
        Exit Function
ErrHandler:
        Assert(False, "frmChildDoc::GetDocTextAnnForeColor()")
        Resume Next
    End Function

    Public Function GetDocTextAnnReadingOrder() As String
        GetDocTextAnnReadingOrder = sDocTextAnnReadingOrder
    End Function

    ''' <summary>
    ''' Decodes the given page's highlight records into the Temp arrays. It leaves the current-page
    ''' arrays and cachedirty untouched, so a page other than CurrentPage can be read.
    ''' </summary>
    Public Sub UncachePageHSN(ByRef Page As Object)
        ' The counts are reset before the error handler is installed. Old Temp entries past the
        ' new count stay in memory but are ignored, because the arrays only grow.
        SetNumNotesTemp(0)
        SetNumLangTagsTemp(0)
        SetNumSoundsTemp(0)
        SetNumHighlightsTemp(0)

        On Error GoTo ErrHandler

        Dim index As Integer
        Dim num As Integer
        Dim oHighlight As FILESYSTEMLib.HIGHLIGHT
        Dim start As Integer
        Dim back As Integer
        Dim length As Integer
        Dim iStickyHeightWidth As Integer
        Dim iStickyHeightWidth2 As Integer

        ' Page is typed Object, so Highlights, count and Item are resolved at run time, and the
        ' collection is indexed from 1.
        Dim highlights = Page.Highlights
        Dim numHighlights As Integer = highlights.count
        For index = 1 To numHighlights
            oHighlight = highlights.Item(index)
            With oHighlight
                back = .TagType
                start = .Start
                length = .Length
                ' TagType 2 is tested before the sign of Length, so a language tag is recognized
                ' whatever its stored length.
                If back = 2 Then
                    num = GetNumLangTagsTemp() + 1
                    SetNumLangTagsTemp(num)
                    If num > GetUboundLangTagsTemp() Then
                        RedimLangTagsTemp(num)
                    End If
                    SetLangTagStartTemp(num, start)
                    ' Language tags are written with a negative length by CacheHSN. A stored -12
                    ' is therefore read back as 12.
                    If length < 0 Then length = -length
                    SetLangTagLengthTemp(num, length)
                    SetLangTagLanguageTemp(num, .Color)
                    ' A language value below 1 is replaced by English.
                    If GetLangTagLanguageTemp(num) < 1 Then
                        SetLangTagLanguageTemp(num, LANG_ENGLISH)
                    End If
                Else
                    ' For records that are not language tags, a positive length marks a highlight,
                    ' ellipse or cross-out. A zero or negative length marks a sound or a note.
                    If length > 0 Then
                        'new highlight
                        Dim bIsEllipse As Boolean
                        Dim oHighlightType As Highlight.HighlightType
                        ' The Ellipse property is checked first, so a tag that carries both
                        ' Ellipse and CrossOut is treated as an ellipse.
                        If Len(GetPropValueFromTag(.Tag, "Ellipse")) > 0 Then
                            bIsEllipse = True
                            oHighlightType = Highlight.HighlightType.Ellipse
                        ElseIf Len(GetPropValueFromTag(.Tag, "CrossOut")) > 0 Then
                            bIsEllipse = False
                            oHighlightType = Highlight.HighlightType.CrossOut
                        Else
                            bIsEllipse = False
                            oHighlightType = Highlight.HighlightType.Highlight
                        End If
                        Dim nHighlightColor As Integer = .Color
                        ' Here an ellipse keeps its stored color even when it is below 1.
                        ' Cross-outs and plain highlights with a color below 1 get
                        ' gHighlightColor.
                        If Not bIsEllipse Then
                            If nHighlightColor < 1 Then
                                nHighlightColor = gHighlightColor
                            End If
                        End If
                        ' Highlights are added through AddHighlightInfoTemp rather than through
                        ' the counter-and-Redim pattern used for notes and language tags.
                        AddHighlightInfoTemp(start, length, nHighlightColor, oHighlightType)
                    Else
                        If back = 1 Then
                            ' Sound records are only counted in this pass; their position and
                            ' ident are not copied into Temp storage.
                            num = GetNumSoundsTemp() + 1
                            SetNumSoundsTemp(num)
                        Else
                            ' Any other TagType with a non-positive length is skipped without
                            ' being counted.
                            If back = 0 Then
                                num = GetNumNotesTemp() + 1
                                SetNumNotesTemp(num)
                                If num > GetUboundNotesTemp() Then
                                    RedimNotesTemp(num)
                                End If
                                SetNotePositionTemp(num, start)
                                ' A note's ident is stored as the negated length, so a Length of
                                ' -7 gives ident 7.
                                SetNoteIdentTemp(num, -length)
                                SetNoteTopLeftTemp(num, oHighlight.TopLeft)
                                ' This size is provisional; every branch below overwrites it
                                ' according to HeightWidth.
                                SetNoteHeightWidthTemp(num, oHighlight.HeightWidth)
                                iStickyHeightWidth = .HeightWidth
                                iStickyHeightWidth2 = .HeightWidth2
                                ' HeightWidth 0 marks note type 1, and its size is read from
                                ' HeightWidth2.
                                If iStickyHeightWidth = 0 Then
                                    SetNoteTypeTemp(num, 1)
                                    SetNotePositionTemp(num, start)
                                    SetNoteHeightWidthTemp(num, iStickyHeightWidth2)
                                Else
                                    'non-image note, be it sticky or inline text
                                    SetNotePositionTemp(num, start)
                                    ' HeightWidth -1 gives type 2, or type 5 when the tag has an
                                    ' Invis property. A HeightWidth2 of 0 then means automatic
                                    ' size, stored as -1.
                                    If iStickyHeightWidth = -1 Then
                                        If Len(GetPropValueFromTag(.Tag, "Invis")) > 0 Then
                                            SetNoteTypeTemp(num, 5)
                                        Else
                                            SetNoteTypeTemp(num, 2)
                                        End If
                                        If iStickyHeightWidth2 = 0 Then
                                            'old style sticky note, auto width - no width and height
                                            SetNoteHeightWidthTemp(num, -1)
                                        Else
                                            'new style sticky note with width and height in HeightWidth2
                                            SetNoteHeightWidthTemp(num, iStickyHeightWidth2)
                                        End If
                                    Else
                                        ' Any other HeightWidth gives type 3. When HeightWidth2 is
                                        ' 0, the width falls back to HeightWidth unless
                                        ' gOldStickyNotesAutoWidth is set. For example,
                                        ' HeightWidth 150 with HeightWidth2 0 and the flag off
                                        ' gives 150.
                                        SetNoteTypeTemp(num, 3)
                                        If iStickyHeightWidth2 = 0 Then
                                            'old style inline note, auto width - no width
                                            If gOldStickyNotesAutoWidth Then
                                                SetNoteHeightWidthTemp(num, -1)
                                            Else
                                                SetNoteHeightWidthTemp(num, iStickyHeightWidth)
                                            End If
                                        Else
                                            'new style inline note with width
                                            'width in HeightWidth2
                                            SetNoteHeightWidthTemp(num, iStickyHeightWidth2)
                                        End If
                                    End If
                                End If
                                ' For every note type the text comes from the record's
                                ' Description.
                                SetNoteTextTemp(num, oHighlight.Description)
                            End If
                        End If
                    End If
                End If
            End With
        Next index

        highlights = Nothing

        ' Sorting happens once, after all notes are loaded, so the Temp note order does not depend
        ' on the record order in the collection.
        SortNotesTemp(Tag)

        Exit Sub
ErrHandler:
        Assert(False, "UncachePageHSN")
        Resume Next
    End Sub

    ''' <summary>
    ''' Rebuilds the current-page arrays from CurrentPage.Highlights. Every slot and count is
    ''' cleared first, so nothing from a previously shown page survives.
    ''' </summary>
    Public Sub UncacheHSN(Optional ByRef Forced As Boolean = False)
        On Error GoTo ErrHandler

        Dim index As Integer
        Dim num As Short

        Dim uboundNotes As Short
        Dim oHighlight As FILESYSTEMLib.HIGHLIGHT
        Dim start As Integer
        Dim back As Integer
        Dim length As Integer
        Dim iStickyHeightWidth As Integer
        Dim iStickyHeightWidth2 As Integer

        'first erase all the note object related variables
        uboundNotes = GetNumNotes()
        ' Slots up to the old note count get -1 or empty values. The ident -1 also makes CacheHSN
        ' skip any of them not refilled below.
        For index = 1 To uboundNotes
            SetNoteIdent(index, -1)
            SetNotePosition(index, -1)
            SetNoteTopLeft(index, -1)
            SetNoteHeightWidth(index, -1)
            SetNoteText(index, "")
            SetNoteType(index, 0)
        Next index

        ' Annotation object references are cleared up to the object count, which can differ from
        ' the note count.
        uboundNotes = GetNumNoteObjects()
        For index = 1 To uboundNotes
            SetNoteObject(index, Nothing)
        Next index
        SetNumNotes(0)
        SetNumHighlights(0)
        SetNumLangTags(0)
        SetNumSounds(0)
        ' With no current page the loop runs zero times, leaving all four counts at 0.
        If CurrentPage Is Nothing Then
            uboundNotes = 0
        Else
            uboundNotes = CurrentPage.Highlights.count
        End If
        For index = 1 To uboundNotes
            oHighlight = CurrentPage.Highlights.Item(index)
            With oHighlight
                back = .TagType

                start = .Start
                length = .Length

                If back = 2 Then
                    ' The counters here are Short, unlike the Integer counters in UncachePageHSN.
                    num = GetNumLangTags() + 1
                    SetNumLangTags(num)
                    If num > GetUboundLangTags() Then
                        RedimLangTags(num)
                    End If

                    SetLangTagStart(num, start)
                    ' The language-tag length is stored as an absolute value; CacheHSN negates it
                    ' again on write.
                    If length < 0 Then
                        length = -length
                    End If
                    SetLangTagLength(num, length)
                    SetLangTagLanguage(num, .Color)
                    If GetLangTagLanguage(num) < 1 Then
                        SetLangTagLanguage(num, LANG_ENGLISH)
                    End If
                Else
                    If length > 0 Then
                        'normal highlight
                        num = GetNumHighlights() + 1
                        SetNumHighlights(num)
                        If num > GetUboundHighlights() Then
                            RedimHighlights(num)
                        End If

                        SetHighlightStart(num, start)
                        SetHighlightLength(num, length)
                        SetHighlightColor(num, .Color)
                        ' The Ellipse property wins over CrossOut, as in UncachePageHSN.
                        If Len(GetPropValueFromTag(.Tag, "Ellipse")) > 0 Then
                            SetHighlightType(num, Highlight.HighlightType.Ellipse)
                        ElseIf Len(GetPropValueFromTag(.Tag, "CrossOut")) > 0 Then
                            SetHighlightType(num, Highlight.HighlightType.CrossOut)
                        Else
                            SetHighlightType(num, Highlight.HighlightType.Highlight)
                            ' Here only plain highlights get gHighlightColor for a color below 1.
                            ' Ellipses and cross-outs keep their stored color.
                            If GetHighlightColor(num) < 1 Then
                                SetHighlightColor(num, gHighlightColor)
                            End If
                        End If
                    Else
                        If back = 1 Then
                            'sound tag
                            num = GetNumSounds() + 1
                            SetNumSounds(num)
                            ' Sound storage grows when the new count passes GetNumSoundObjects.
                            If num > GetNumSoundObjects() Then
                                RedimSounds(num)
                            End If

                            SetSoundPosition(num, start)
                            ' Sound idents use the same negated-length encoding as notes: a Length
                            ' of -4 gives ident 4.
                            SetSoundIdent(num, -length)
                            SetSoundTopLeft(num, .TopLeft)
                        Else
                            If back = 0 Then
                                num = GetNumNotes() + 1
                                SetNumNotes(num)
                                SetNoteIdent(num, -length)
                                SetNoteTopLeft(num, .TopLeft)
                                iStickyHeightWidth = .HeightWidth
                                iStickyHeightWidth2 = .HeightWidth2

                                ' Note types are decoded as in UncachePageHSN: HeightWidth 0 gives
                                ' type 1, -1 gives type 2 or 5, and any other value gives type 3.
                                If iStickyHeightWidth = 0 Then
                                    'it was an inline image note
                                    SetNoteType(num, 1)
                                    SetNotePosition(num, start)
                                    SetNoteHeightWidth(num, iStickyHeightWidth2)
                                Else
                                    'non-image-note, be it sticky or inline text
                                    SetNotePosition(num, start)
                                    If iStickyHeightWidth = -1 Then
                                        If Len(GetPropValueFromTag(.Tag, "Invis")) > 0 Then
                                            SetNoteType(num, 5)
                                        Else
                                            SetNoteType(num, 2)
                                        End If
                                        If iStickyHeightWidth2 = 0 Then
                                            'sticky note in old style, auto width
                                            SetNoteHeightWidth(num, -1)
                                        Else
                                            SetNoteHeightWidth(num, iStickyHeightWidth2)
                                        End If
                                    Else
                                        SetNoteType(num, 3)
                                        If iStickyHeightWidth2 = 0 Then
                                            'inline notes in old style, auto width
                                            If gOldStickyNotesAutoWidth Then
                                                SetNoteHeightWidth(num, -1)
                                            Else
                                                SetNoteHeightWidth(num, iStickyHeightWidth)
                                            End If
                                        Else
                                            SetNoteHeightWidth(num, iStickyHeightWidth2)
                                        End If
                                    End If
                                End If
                                SetNoteText(num, .Description)
                                ' The slot's annotation object reference is reset to Nothing.
                                SetNoteObject(num, Nothing)
                            End If
                        End If

                    End If
                End If
            End With
        Next index

        ' Notes are sorted after loading, so note indexes follow SortNotes' order rather than
        ' collection order.
        SortNotes(Tag)

        ' The arrays now match the page, so CacheHSN writes nothing back until MarkCacheDirty is
        ' called or the write is forced.
        cachedirty = 0

        Exit Sub
' This handler has no Resume Next. An error ends the routine, the rest of the loop is skipped, and
' cachedirty keeps its old value.
ErrHandler:
        Assert(False, "UncacheHSN")
    End Sub

    ''' <summary>
    ''' Writes the arrays back into CurrentPage.Highlights, which is cleared and rebuilt. Records
    ''' are added as highlights, then notes, then sounds, then language tags, so anything not held
    ''' in the arrays is lost.
    ''' </summary>
    Public Sub CacheHSN(Optional ByRef Forced As Boolean = False)
        On Error GoTo ErrHandler

        ' The write is skipped when nothing is pending, unless Forced is True.
        If cachedirty = 0 And Not Forced Then
            Exit Sub
        End If
        ' The counter is reset without a page, so pending changes are discarded instead of being
        ' retried on the next call.
        If CurrentPage Is Nothing Then
            'in case of an error condition
            cachedirty = 0
            Exit Sub
        End If

        Dim index As Integer
        Dim num As Integer
        Dim oHighlight As FILESYSTEMLib.HIGHLIGHT
        Dim back As Short

        Dim Highlights = CurrentPage.Highlights
        Highlights.Clear()
        num = GetNumHighlights()
        For index = 1 To num
            ' Highlights with a zero or negative length are dropped. A length above 0 is also what
            ' UncacheHSN uses to recognize a highlight.
            If GetHighlightLength(index) > 0 Then
                oHighlight = Highlights.Add()
                With oHighlight
                    .Start = GetHighlightStart(index)
                    .Length = GetHighlightLength(index)
                    .Color = GetHighlightColor(index)
                    If GetHighlightType(index) = Highlight.HighlightType.Ellipse Then
                        ' Only ellipses and cross-outs get a Tag; plain highlights are written
                        ' without one and read back as plain highlights.
                        .Tag = "Ellipse=True;"
                    ElseIf GetHighlightType(index) = Highlight.HighlightType.CrossOut Then
                        .Tag = "CrossOut=True;"
                    End If
                End With
            End If
        Next index

        num = GetNumNotes()
        For index = 1 To num
            ' Notes with an ident of 0 or below, such as slots cleared to -1, are not written.
            If GetNoteIdent(index) > 0 Then
                back = GetNoteType(index)
                oHighlight = Highlights.Add()
                With oHighlight
                    .Start = GetNotePosition(index)
                    ' This inverts the decoding: ident 7 is stored as Length -7, which UncacheHSN
                    ' reads back as ident 7.
                    .Length = -GetNoteIdent(index)
                    .TagType = 0
                    .TopLeft = GetNoteTopLeft(index)
                    ' Type 1 is written as HeightWidth 0. Types 2 and 5 are written as -1, with
                    ' type 5 adding the Invis tag. Every other type stores the note size itself.
                    If back = 1 Then
                        .HeightWidth = 0
                    ElseIf back = 2 Then
                        .HeightWidth = -1
                    ElseIf back = 5 Then
                        .HeightWidth = -1
                        .Tag = "Invis=True;"
                    Else
                        .HeightWidth = GetNoteHeightWidth(index)
                    End If
                    ' HeightWidth2 always holds the note size. A type 3 note of width 200 is
                    ' written with 200 in both fields, and reloading reads 200 from HeightWidth2.
                    .HeightWidth2 = GetNoteHeightWidth(index)
                    .Description = GetNoteText(index)
                End With
            End If
        Next index

        num = GetNumSounds()
        For index = 1 To num
            If GetSoundIdent(index) > 0 Then
                oHighlight = Highlights.Add()
                With oHighlight
                    .Start = GetSoundPosition(index)
                    ' Sound idents are negated into Length, and TagType 1 marks them as sounds.
                    .Length = -GetSoundIdent(index)
                    .TagType = 1
                    .TopLeft = GetSoundTopLeft(index)
                End With
            End If
        Next index
        num = GetNumLangTags()
        For index = 1 To num
            If GetLangTagLength(index) > 0 Then
                oHighlight = Highlights.Add()
                With oHighlight
                    .TagType = 2
                    .Start = GetLangTagStart(index)
                    ' The language-tag length is negated, but TagType 2 is what identifies the
                    ' record on reload.
                    .Length = -GetLangTagLength(index)
                    ' The Color field carries the language value for language tags.
                    .Color = GetLangTagLanguage(index)
                End With
            End If
        Next index

        Highlights = Nothing

        ' The counter is cleared only after every record is written.
        cachedirty = 0

        Exit Sub
ErrHandler:
        ' With no Resume Next, an error leaves the routine before cachedirty is reset, so a later
        ' call tries the write again.
        Assert(False, "CacheHSN")
    End Sub

    ''' <summary>
    ''' cachedirty is a counter rather than a flag; any nonzero value makes CacheHSN write.
    ''' </summary>
    Private Sub MarkCacheDirty()
        cachedirty += 1
    End Sub


    ''' <summary>
    ''' Records the paragraph and character position of each "!--end--" comment tag, but only while
    ''' parsingAHDHTML is 1. The tag match ignores letter case.
    ''' </summary>
    Private Sub TextBox1_ATXHtmlTag(eventSender As Object, eventArgs As AxATX45Lib._DATX45Events_ATXHtmlTagEvent) Handles TextBox1.ATXHtmlTag
        On Error GoTo ErrHandler

        If parsingAHDHTML <> 1 Then
            Exit Sub
        End If
        If eventArgs.htmlTag = "!--end--" Then
            ' The array grows by one per tag. The new entry's index is the count before it is
            ' incremented, so entries run from 0 to numAHDImgTags - 1.
            ReDim Preserve arrAHDImgTags(numAHDImgTags)
            arrAHDImgTags(numAHDImgTags).lngPara = eventArgs.iPrg
            arrAHDImgTags(numAHDImgTags).intChr = eventArgs.iChr
            numAHDImgTags += 1
        End If

        Exit Sub
ErrHandler:
        Assert(False, "TextBox1_ATXHtmlTag")
        Resume Next
    End Sub

    ''' <summary>
    ''' Returns False with all four coordinates zeroed when the word number is negative or no OCR
    ''' page exists. Otherwise it fills the coordinates from the word's rectangle and returns True.
    ''' </summary>
    Public Function GetMouseOverWordRect(ByVal nVirWordNum As Integer, ByRef nRectTop As Integer, ByRef nRectLeft As Integer, ByRef nRectBottom As Integer, ByRef nRectRight As Integer) As Boolean
        On Error GoTo ErrHandler

        GetMouseOverWordRect = False
        nRectTop = 0 : nRectLeft = 0 : nRectBottom = 0 : nRectRight = 0
        If nVirWordNum < 0 Then Exit Function
        If NumOcrPage < 0 Then Exit Function
        Dim Wd As VWord = VirGetWordN(Tag, OcrPage(NumOcrPage), nVirWordNum)

        nRectTop = RectTop(Tag, Wd.vRect)
        nRectLeft = RectLeft(Tag, Wd.vRect)
        nRectBottom = RectBottom(Tag, Wd.vRect)
        nRectRight = RectRight(Tag, Wd.vRect)
        GetMouseOverWordRect = True
        Exit Function

ErrHandler:
        Assert(False, "frmChildDoc::GetMouseOverWordRect()")
        Resume Next

    End Function

    ''' <summary>
    ''' Returns an empty string for a negative word number. There is no NumOcrPage check here,
    ''' unlike GetMouseOverWordRect.
    ''' </summary>
    Public Function GetMouseOverWordText(ByVal nVirWordNum As Integer) As String
        On Error GoTo ErrHandler

        GetMouseOverWordText = ""
        If nVirWordNum < 0 Then Return GetMouseOverWordText
        Dim Wd As VWord = VirGetWordN(Tag, OcrPage(NumOcrPage), nVirWordNum)

        GetMouseOverWordText = Wd.text

        Return GetMouseOverWordText

ErrHandler:
        Assert(False, "frmChildDoc::GetMouseOverWordText()")
        Resume Next
    End Function

    ''' <summary>
    ''' Returns -1 when no line is found near the popup point, when the line's rectangle is empty,
    ''' or when the computed value passes the page's word count.
    ''' </summary>
    Public Function GetMouseOverVirWordNum() As Integer
        ' returns the vir word number of the current mouse over popup position
        On Error GoTo ErrHandler

        GetMouseOverVirWordNum = -1

        Dim nLine As Integer
        Dim nPara, nWord As Integer
        Dim nChar As Integer
        Dim bLineRectIsEmpty As Boolean
        Dim RectBottom As Integer

        ' The point used is the stored popup position nTTPopupImageX, nTTPopupImageY, not the live
        ' mouse position.
        nLine = Selection.WordNearXY(Tag, nTTPopupImageX, nTTPopupImageY, nPara, nWord, nChar, RectBottom, bLineRectIsEmpty)
        If nLine = -1 Then
            Exit Function
        End If
        If bLineRectIsEmpty Then
            Exit Function
        End If

        ' Integer division halves the line value and rounds up, so 5 gives 3 and 6 gives 3.
        nLine = (nLine + 1) \ 2
        If nLine > VirWordCount(Tag, OcrPage(NumOcrPage)) Then
            Exit Function
        End If

        GetMouseOverVirWordNum = nLine

        Exit Function

ErrHandler:
        Assert(False, "frmChildDoc::GetMouseOverVirWord()")
        Resume Next

    End Function

    ''' <summary>
    ''' Only runs while the image control is visible. For each sticky or text note object, editing,
    ''' dragging, resizing and drops follow IsEditable, and drops also need bDragDropEnabled.
    ''' </summary>
    Public Sub CheckNoteEditingEnabled()

        On Error GoTo ErrHandler

        If Not ImageControl.Visible Then
            Exit Sub
        End If

        Dim nObj As Integer
        Dim mAnn As ACCESSIBLEIMAGELib.annotation

        For nObj = 1 To GetNumNoteObjects()
            mAnn = NoteAnnotationObjects(nObj)
            ' Empty object slots are skipped, so clearing references to Nothing in UncacheHSN is
            ' safe to meet here.
            If mAnn Is Nothing Then Continue For
            If IsStickyOrTextNote(nObj) Then
                mAnn.SetProperty("Draggable", IsEditable())
                mAnn.SetProperty("NoEdit", Not IsEditable())
                mAnn.SetProperty("Resizable", IsEditable())
                mAnn.SetProperty("AcceptDrops", IsEditable() And bDragDropEnabled)
                ' Text dragging is allowed unless the document is copy protected without the light
                ' mode.
                mAnn.SetProperty("EnableTextDrags", Not CopyProtected Or CopyProtectedLight)
            End If

        Next nObj

        Exit Sub
ErrHandler:
        Assert(False, "frmChildDoc::EnableNoteDragging()")
        Resume Next

    End Sub

    Public Sub CheckDragDropEnabled()

        On Error GoTo ErrHandler

        ' The note objects are updated first, then the four text boxes.
        CheckNoteEditingEnabled()
        CheckAllTextDragDropEnabled()

        Exit Sub
ErrHandler:
        Assert(False, "frmChildDoc::CheckDragDropEnabled()")
        Resume Next

    End Sub

    Private Sub CheckAllTextDragDropEnabled()
        On Error GoTo ErrHandler
        Dim iReturn As Short

        ' The same on or off value goes to all four text boxes; the ENABLEDRAGDROP return codes
        ' are stored but not checked.
        If bDragDropEnabled Then
            iReturn = ENABLEDRAGDROP(TextBox1, 1)
            iReturn = ENABLEDRAGDROP(TextBox2, 1)
            iReturn = ENABLEDRAGDROP(TextBox3, 1)
            iReturn = ENABLEDRAGDROP(noteTextBox, 1)
        Else
            iReturn = ENABLEDRAGDROP(TextBox1, 0)
            iReturn = ENABLEDRAGDROP(TextBox2, 0)
            iReturn = ENABLEDRAGDROP(TextBox3, 0)
            iReturn = ENABLEDRAGDROP(noteTextBox, 0)
        End If

        Exit Sub
ErrHandler:
        Assert(False, "frmChildDoc::CheckAllTextDragDropEnabled()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Reuses the first slot whose bookmark object is Nothing. For example, with three slots and
    ''' slot 2 empty, it returns 2. When all slots are taken, the array grows by one and the new
    ''' last index is returned, such as 4.
    ''' </summary>
    Private Function GetFreeBookmarkObjectIndex() As Integer
        Dim nObj As Integer
        nObj = GetNumBookmarkObjects()

        If nObj >= 1 Then
            Dim nIndex As Integer
            For nIndex = 1 To nObj
                If GetBookmarkObject(nIndex) Is Nothing Then
                    'found one
                    Return nIndex
                End If
            Next nIndex
        End If

        'no free slots, create a new one
        nObj = nObj + 1
        RedimAnnObjectArray(8, nObj)

        Return nObj
    End Function


End Class
