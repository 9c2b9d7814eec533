Option Strict Off
Option Explicit On

Imports System.IO
Imports ATX45Lib
Imports FILESYSTEMLib
Imports ACCESSIBLEIMAGELib

Partial Module Highlight


    ' Name: RemoveImageHighlights
    '
    ' Inputs:       DocTag, Image location to start removing highlights,
    '               length of image, highlight in question
    ' Returns:      False if the user declined to remove several highlights
    ' MustInherit: Nothing
    ' Description: This function is used to remove highlights in a 
    '       specific part of the text.  The user is asked before more
    '       than one highlight is removed at a time
    Private Function RemoveImageHighlights(ByVal DocTag As Short, ByVal Start As Integer, ByVal Length As Integer, ByVal type As HighlightType?) As Boolean
        On Error GoTo Err_Renamed
        RemoveImageHighlights = True
        '----- Read OCR from local OCR record to see which highlight is closest
        Dim MyEnd As Integer = Start + Length - 1 'End of text to be removed
        Start = OCR.OCRIndexFromVirIndex(Start)
        ' Start is clamped to 1 because highlight indexes here are 1-based.
        If Start <= 0 Then Start = 1
        ' The mapped end is made exclusive. Example: Start 10 and Length 5 give a virtual end of
        ' 14, and MyEnd becomes OCR(14) + 1.
        MyEnd = OCR.OCRIndexFromVirIndex(MyEnd) + 1
        Dim SelEnd As Integer
        Dim HighlightCount As Short
        Dim i As Integer, conditional As Boolean?
        Dim currentHighlightType As Integer?
        With captureModule.Document(DocTag)
            HighlightCount = 0
            For i = 1 To .GetNumHighlights()
                currentHighlightType = .GetHighlightType(i)
                ' If type is Nothing, the lifted comparison gives Nothing, so the next line makes
                ' every highlight type match.
                conditional = (type = currentHighlightType)
                conditional = If(type Is Nothing, True, conditional)
                If conditional Then
                    ' A highlight overlaps the removal only if it starts before the exclusive end
                    ' MyEnd.
                    If MyEnd > .GetHighlightStart(i) Then
                        SelEnd = .GetHighlightStart(i) + .GetHighlightLength(i)
                        ' This highlight extends past the removal, so counting stops here.
                        If MyEnd < SelEnd Then
                            HighlightCount = CShort(HighlightCount + 1)
                            Exit For
                        ElseIf Start < SelEnd Then
                            HighlightCount = CShort(HighlightCount + 1)
                        End If
                    End If
                End If
            Next i
        End With
        If HighlightCount > 1 Then
            Dim Response As Short = ttsModule.DALNELIOBox(LocaleModule.GetMsg(8802), LocaleModule.GetMsg(8803), MB_YESNO, -1, False, 0)
            ' Any response other than Yes cancels the removal and returns False with no highlight
            ' changed.
            If Response <> IDYES Then
                RemoveImageHighlights = False
                Exit Function
            End If
        End If

        '----- Remove highlight from the document
        With captureModule.Document(DocTag)
            i = 1
            Do While i <= .GetNumHighlights()
                currentHighlightType = .GetHighlightType(i)
                conditional = (type = currentHighlightType)
                conditional = If(type Is Nothing, True, conditional)
                If conditional Then
                    If MyEnd > .GetHighlightStart(i) Then
                        SelEnd = .GetHighlightStart(i) + .GetHighlightLength(i)
                        If MyEnd < SelEnd Then
                            ' The removal covers the highlight's start, so only the tail from
                            ' MyEnd is kept. Example: highlight 5 length 10 with removal 3..8
                            ' becomes start 8 length 7.
                            If Start <= .GetHighlightStart(i) Then
                                'Reduce length of highlight by removed text before end
                                .SetHighlightStart(i, MyEnd)
                                .SetHighlightLength(i, SelEnd - MyEnd)
                            Else
                                'Reduce length of highlight by removed text after start
                                .SetHighlightLength(i, Start - .GetHighlightStart(i))
                                'Make new highlight which starts at the end of the removed text
                                'and ends where the original highlight ended
                                i = i + 1
                                ' The slot at i is a leftover copy after the shift, so every field
                                ' is set on the next lines. Example: highlight 5 length 10 with
                                ' removal 8..11 leaves a head at 5 length 3 and a new highlight at
                                ' 11 length 4.
                                NewHighlight(DocTag, CShort(i))
                                .SetHighlightColor(i, .GetHighlightColor(i - 1)) 'highlight color
                                .SetHighlightType(i, .GetHighlightType(i - 1))   'highlight type
                                .SetHighlightStart(i, MyEnd)                     'start loc
                                .SetHighlightLength(i, SelEnd - MyEnd)           'length
                            End If
                        ElseIf Start < SelEnd Then
                            'Make highlight end where remove text begins
                            .SetHighlightLength(i, Start - .GetHighlightStart(i))
                        End If
                    End If
                End If
                i = i + 1
            Loop
        End With
        ' Highlights cut to length 0 are compacted out here.
        CleanupHighlightRemoval(DocTag)
        Exit Function
' After Assert, Resume Next continues at the statement after the one that failed, so an error part
' way through can leave the arrays partly updated.
Err_Renamed:  Assert(False, ("RemoveImageHighlights"))
        Resume Next
End Function


    ' Name: CleanupHighlightRemoval
    '
    ' Inputs:       DocTag
    ' Returns:
    ' Mustoverride: Nothing
    ' Description: This function is used to remove all highlights that are 0
    '       this usually occurs when you are just deleting text, in which
    '       case the highlight is redudant.
    Private Sub CleanupHighlightRemoval(ByVal DocTag As Short)
        On Error GoTo Err_Renamed

        Dim i, j As Integer
        j = 0

        With captureModule.Document(DocTag)
            For i = 1 To .GetNumHighlights()
                ' Compaction is in place and keeps order. j never passes i, so no entry is read
                ' after it has been overwritten. With no highlights the count becomes 0.
                If .GetHighlightLength(i) > 0 Then
                    j = j + 1
                    .SetHighlightStart(j, .GetHighlightStart(i))   'start
                    .SetHighlightLength(j, .GetHighlightLength(i)) 'length
                    .SetHighlightColor(j, .GetHighlightColor(i))   'Color
                    .SetHighlightType(j, .GetHighlightType(i))
                End If
            Next i
            .SetNumHighlights(j)
        End With
        Exit Sub
Err_Renamed:  Assert(False, ("CleanupHighlightRemoval"))
        Resume Next
End Sub

    ' Name: NewHighlight
    '
    ' Inputs:       DocTag used to create it for, n- index into the word
    ' Returns:
    ' Mustoverride: Nothing
    ' Description: This function inserts a highlight into the highlights array
    '       at position n.  If the array is not large enough it redimensions
    '       the array to make it large enough.
    Private Sub NewHighlight(ByVal DocTag As Short, ByVal n As Short)
        On Error GoTo Err_Renamed

        Dim i As Short

        With captureModule.Document(DocTag)
            ' The array grows by one only when it is full. It is never shrunk here.
            If .GetNumHighlights() >= .GetUboundHighlights() Then
                .RedimHighlights(.GetNumHighlights() + 1)
            End If

            If n <= .GetNumHighlights() Then
                ' The shift runs from the last entry down to n, so no entry is overwritten before
                ' it is copied. Example: with 3 highlights and n = 2, entry 3 moves to 4 and then
                ' entry 2 moves to 3.
                For i = CShort(.GetNumHighlights()) To n Step -1
                    .SetHighlightStart(i + 1, .GetHighlightStart(i))   'start
                    .SetHighlightLength(i + 1, .GetHighlightLength(i)) 'length
                    .SetHighlightColor(i + 1, .GetHighlightColor(i))   'Color
                    .SetHighlightType(i + 1, .GetHighlightType(i))
                Next
            End If
            ' Slot n still holds its old values after the shift, so the caller must set start,
            ' length, colour and type.
            .SetNumHighlights(.GetNumHighlights() + 1)
        End With

        Exit Sub
Err_Renamed:  Assert(False, ("NewHighlight"))
        Resume Next
    End Sub

    ' Name: AnnotateHighlights
    '
    ' Inputs:       DocTag
    '
    ' Description:  Invokes HighlightImage() for each highlight
    Public Sub AnnotateHighlights(ByVal DocTag As Short)
        On Error GoTo Err_Renamed

        Dim HighlightStart, HighlightLength, HighlightEnd, HighlightIndex, NumHighlights, OverlapIndex As Integer
        Dim NumOverlapped As Short
        Dim OverlapStart As Integer
        Dim Color As Short

        With captureModule.Document(DocTag)
            NumHighlights = .GetNumHighlights()
            For HighlightIndex = 1 To NumHighlights
                ' Each kind is drawn only while View > Annotations shows it.
                Select Case .GetHighlightType(HighlightIndex)
                    Case HighlightType.Ellipse : If Not .ShowCircleAnns Then Continue For
                    Case HighlightType.CrossOut : If Not .ShowCrossOutAnns Then Continue For
                    Case Else : If Not .ShowHighlightingAnns Then Continue For
                End Select
                HighlightStart = .GetHighlightStart(HighlightIndex)
                HighlightLength = .GetHighlightLength(HighlightIndex)
                NumOverlapped = 0

                If .GetHighlightType(HighlightIndex) = HighlightType.Ellipse Then
                    Color = 12
                    If HighlightIndex > 1 Then
                        For OverlapIndex = 1 To HighlightIndex - 1
                            OverlapStart = .GetHighlightStart(OverlapIndex)
                            If .GetHighlightType(OverlapIndex) = HighlightType.Ellipse And _
                                OverlapStart <= HighlightStart And HighlightStart < OverlapStart + .GetHighlightLength(OverlapIndex) Then
                                ' Each earlier ellipse whose range contains this start adds 6 to
                                ' the overlap offset passed to HighlightImage.
                                NumOverlapped = CShort(NumOverlapped + 6)
                            End If
                        Next OverlapIndex
                    End If
                ElseIf .GetHighlightType(HighlightIndex) = HighlightType.Highlight Then
                    Color = 1
                ElseIf .GetHighlightType(HighlightIndex) = HighlightType.CrossOut Then
                    Color = 17
                End If

                HighlightEnd = HighlightStart + HighlightLength
                HighlightStart = OCR.VirIndexFromOCRIndex(HighlightStart, DocTag)
                ' The OCR end is exclusive, so the last character (end - 1) is mapped and the
                ' length is rebuilt inclusively. Example: OCR start 10 length 5 maps characters
                ' 10..14.
                HighlightEnd = OCR.VirIndexFromOCRIndex(HighlightEnd - 1, DocTag)
                HighlightLength = HighlightEnd - HighlightStart + 1
                HighlightImage(DocTag, HighlightStart, HighlightLength, .GetHighlightColor(HighlightIndex), Color, 0, True, NumOverlapped)
            Next HighlightIndex
        End With
        Exit Sub
Err_Renamed:  Assert(False, ("AnnotateHighlights"))
        Resume Next
    End Sub


    ' Name: AddImageLangTags
    '
    ' Inputs:       DocTag, Start loc to add the language tag, Length added,
    '                       language
    ' Returns:
    ' Mustoverride: Nothing
    ' Description: This function adds a language tag for the given text.  An existing
    '       tag of the same language is extended when the new text touches it,
    '       otherwise NewLangTag is called to insert a new tag.

    Public Sub AddImageLangTags(ByVal DocTag As Short, ByVal Start As Integer, ByVal Length As Integer, ByVal Language As Short)
        On Error GoTo Err_Renamed
        Dim InsertNew As Boolean
        Dim MyEnd, LangTagEnd, targetLanguage As Integer
        InsertNew = True
        MyEnd = Start + Length - 1 'End of text to be added
        Start = OCR.OCRIndexFromVirIndex(Start)
        If Start <= 0 Then Start = 1
        MyEnd = OCR.OCRIndexFromVirIndex(MyEnd) + 1
        ' Length is recomputed so that Start + Length equals the exclusive MyEnd after mapping.
        Length = MyEnd - Start 'Calculate after adjustment from OCRIndexFromVirIndex
        Dim ExistingLangTagIndex As Integer
        With captureModule.Document(DocTag)
            'Make sure no highlights overlap and finds the position to start looking
            For ExistingLangTagIndex = 1 To .GetNumLangTags()
                ' The scan stops at the first tag starting after the new text. It also stops at a
                ' tag of another language starting exactly at its end, so text of different
                ' languages is never merged.
                If MyEnd < .GetLangTagStart(ExistingLangTagIndex) Then
                    Exit For
                ElseIf MyEnd = .GetLangTagStart(ExistingLangTagIndex) And
                        .GetLangTagLanguage(ExistingLangTagIndex) <> Language Then
                    Exit For
                ElseIf .GetLangTagLanguage(ExistingLangTagIndex) = Language Then
                    'If languages are the same render new language tag redundant
                    targetLanguage = .GetLangTagStart(ExistingLangTagIndex) + .GetLangTagLength(ExistingLangTagIndex)
                    ' The new text ends inside a tag of the same language, so that tag is only
                    ' stretched backwards if needed and no tag is added.
                    If MyEnd <= targetLanguage Then
                        If Start < .GetLangTagStart(ExistingLangTagIndex) Then
                            .SetLangTagStart(ExistingLangTagIndex, Start)
                            .SetLangTagLength(ExistingLangTagIndex, targetLanguage - Start)
                        End If
                        InsertNew = False
                        Exit For
                    ElseIf Start <= targetLanguage Then
                        If Start < .GetLangTagStart(ExistingLangTagIndex) Then
                            .SetLangTagStart(ExistingLangTagIndex, Start)
                        End If
                        .SetLangTagLength(ExistingLangTagIndex, MyEnd - .GetLangTagStart(ExistingLangTagIndex))
                        ' Start moves to the merged start so later same-language tags in the scan
                        ' are merged from there.
                        Start = .GetLangTagStart(ExistingLangTagIndex)
                        InsertNew = False
                    End If
                End If
            Next ExistingLangTagIndex

            ' If the loop ran to the end without Exit For, the index is now one past the last tag,
            ' so the new tag is appended. Otherwise it is inserted before the tag that stopped the
            ' scan, which keeps tags in start order.
            If InsertNew Then
                NewLangTag(DocTag, CShort(ExistingLangTagIndex))
                .SetLangTagStart(ExistingLangTagIndex, Start)
                .SetLangTagLength(ExistingLangTagIndex, Length)
                .SetLangTagLanguage(ExistingLangTagIndex, Language)
            End If
        End With
        CleanupLangTagAddition(DocTag)
        Exit Sub
Err_Renamed:  Assert(False, ("AddImageLangTags"))
        Resume Next

    End Sub


    ' Name: CleanupLangTagAddition
    '
    ' Inputs:       DocTag
    ' Returns:
    ' Mustoverride: Nothing
    ' Description: This function is used to fold language tags that start
    '       inside the previous tag into that tag, in which
    '       case the tag is redudant.
    Private Sub CleanupLangTagAddition(ByVal DocTag As Short)
        On Error GoTo Err_Renamed
        Dim i, j As Integer
        j = 1
        With captureModule.Document(DocTag)
            For i = 2 To .GetNumLangTags()
                ' A tag that starts before the end of the last kept tag j is folded into slot j;
                ' otherwise it moves to the next slot with its start, length and language.
                If .GetLangTagStart(i) >= .GetLangTagStart(j) + .GetLangTagLength(j) Then
                    j = j + 1
                    .SetLangTagStart(j, .GetLangTagStart(i))
                    .SetLangTagLength(j, .GetLangTagLength(i))
                    .SetLangTagLanguage(j, .GetLangTagLanguage(i))
                ElseIf .GetLangTagStart(i) + .GetLangTagLength(i) > .GetLangTagStart(j) + .GetLangTagLength(j) Then
                    .SetLangTagLength(j, .GetLangTagStart(i) + .GetLangTagLength(i) - .GetLangTagStart(j))
                End If
            Next i
            .SetNumLangTags(j)
        End With
        Exit Sub
Err_Renamed:  Assert(False, ("CleanupLangTagAddition"))
        Resume Next
End Sub

    Public Function RemoveImageLangTags(ByVal DocTag As Short, ByVal Start As Integer, ByVal Length As Integer) As Boolean

        On Error GoTo Err_Renamed
        ' This function never sets False, so it always returns True.
        RemoveImageLangTags = True
        Dim MyEnd As Integer = Start + Length - 1 'End of text to be removed
        Start = OCR.OCRIndexFromVirIndex(Start)
        If Start <= 0 Then Start = 1
        MyEnd = OCR.OCRIndexFromVirIndex(MyEnd) + 1
        Dim SelEnd As Integer
        Dim HighlightCount As Short
        Dim i As Integer
        With captureModule.Document(DocTag)
            HighlightCount = 0
            For i = 1 To .GetNumLangTags()
                If MyEnd <= .GetLangTagStart(i) Then
                    Exit For
                End If

                SelEnd = .GetLangTagStart(i) + .GetLangTagLength(i)
                If MyEnd < SelEnd Then
                    HighlightCount = CShort(HighlightCount + 1)
                    Exit For
                ElseIf Start < SelEnd Then
                    HighlightCount = CShort(HighlightCount + 1)
                End If
            Next i
        End With

        With captureModule.Document(DocTag)
            For i = 1 To .GetNumLangTags()
                ' Tags are scanned in start order, and the first tag that begins at or after the
                ' removal end stops the scan.
                If MyEnd <= .GetLangTagStart(i) Then
                    Exit For
                End If

                SelEnd = .GetLangTagStart(i) + .GetLangTagLength(i)
                If MyEnd < SelEnd Then
                    If Start <= .GetLangTagStart(i) Then
                        'Reduce length of highlight by removed text before end
                        .SetLangTagStart(i, MyEnd)
                        .SetLangTagLength(i, SelEnd - MyEnd)
                    Else
                        'Reduce length of highlight by removed text after start
                        .SetLangTagLength(i, Start - .GetLangTagStart(i))
                        'Make new tag which starts at the end of the removed text
                        'and ends where the original tag ended
                        NewLangTag(DocTag, CShort(i + 1))
                        .SetLangTagLanguage(i + 1, .GetLangTagLanguage(i)) 'language
                        .SetLangTagStart(i + 1, MyEnd)                     'start loc
                        .SetLangTagLength(i + 1, SelEnd - MyEnd)           'length
                    End If
                    Exit For
                ElseIf Start < SelEnd Then
                    'Make highlight end where remove text begins
                    .SetLangTagLength(i, Start - .GetLangTagStart(i))
                End If
            Next i
        End With
        CleanupLangTagRemoval(DocTag)
        Exit Function
Err_Renamed:  Assert(False, ("RemoveImageLangTags"))
        Resume Next
    End Function


    Private Sub CleanupLangTagRemoval(ByVal DocTag As Short)
        On Error GoTo Err_Renamed
        Dim i, j As Integer
        j = 0

        With captureModule.Document(DocTag)
            For i = 1 To .GetNumLangTags()
                ' Tags cut to length 0 by the removal are dropped, and the order of the rest is
                ' kept.
                If .GetLangTagLength(i) > 0 Then
                    j = j + 1
                    .SetLangTagStart(j, .GetLangTagStart(i))           'start
                    .SetLangTagLength(j, .GetLangTagLength(i))         'length
                    .SetLangTagLanguage(j, .GetLangTagLanguage(i))     'Language
                End If
            Next i
            .SetNumLangTags(j)
        End With
        Exit Sub
Err_Renamed:  Assert(False, ("CleanupLangTagRemoval"))
        Resume Next
    End Sub


    Private Sub NewLangTag(ByVal DocTag As Short, ByVal n As Short)
        On Error GoTo Err_Renamed
        Dim i As Short
        With captureModule.Document(DocTag)
            ' The tag array grows by one only when full. Slot n keeps stale values after the
            ' shift, so callers set every field.
            If .GetNumLangTags() >= .GetUboundLangTags() Then
                .RedimLangTags(.GetNumLangTags() + 1)
            End If

            If n <= .GetNumLangTags() Then
                For i = CShort(.GetNumLangTags()) To n Step -1

                    .SetLangTagStart(i + 1, .GetLangTagStart(i))
                    .SetLangTagLength(i + 1, .GetLangTagLength(i))
                    .SetLangTagLanguage(i + 1, .GetLangTagLanguage(i))
                Next
            End If
            .SetNumLangTags(.GetNumLangTags() + 1)
        End With
        Exit Sub
Err_Renamed:  Assert(False, ("NewLangTag"))
        Resume Next
    End Sub


    ' Name: UncacheBookmarks
    '
    ' Inputs: DocTag: Touched document to retrieve bookmarks into memory
    ' Returns:
    ' Mustoverride: Nothing
    ' Description:  This function caches bookmarks to the frmChildDoc object
    '
    Public Sub UncacheBookmarks(ByVal DocTag As Short)
        On Error GoTo Err_Renamed

        ' DocBookmarks is compared with DocTag to skip reloading. ClearBookmarkCache sets it to -1
        ' so the next call reloads.
        If DocTag = DocBookmarks Then Exit Sub 'Bookmarks for this document already in cache

        With captureModule.Document(DocTag)
            Dim aBookmark As BOOKMARK
            Dim i As Integer

            ' The cache is 1-based and follows the order of the file's bookmark collection. The
            ' array is grown but never shrunk.
            .SetNumBookmarks(.DALNELIOFile.Bookmarks.count)
            If .GetNumBookmarks > .GetNumBookmarkArrayEntries Then
                .RedimBookmarks(.GetNumBookmarks)
            End If

            i = 0

            For Each aBookmark In .DALNELIOFile.Bookmarks
                i = i + 1
                .SetBookmarkPosition(i, aBookmark.Position)
                .SetBookmarkPage(i, aBookmark.PAGE.PageNumber)
            Next aBookmark
        End With
        Exit Sub
Err_Renamed:  Assert(False, ("UncacheBookmarks"))
        Resume Next
    End Sub


    ' Name: ClearBookmarkCache
    '
    ' Inputs: DocTag: Touched document to clear bookmarks, 
    '       -1 = No active doc cached bookmarks for any doc
    ' Returns:
    ' Mustoverride: Nothing
    ' Description:  
    '
    Public Sub ClearBookmarkCache(ByVal DocTag As Short)
        ' A DocTag of 0 or less only resets the cache marker and leaves every document's count
        ' alone.
        If DocTag > 0 Then
            captureModule.Document(DocTag).SetNumBookmarks(0)
        End If
        DocBookmarks = -1
    End Sub

    Public Function SelectTextForAnnotation(ByVal DocTag As Short, ByVal MarkerText As String, ByRef AnchorTextAdded As Boolean) As Boolean
        On Error GoTo Err_Renamed
        AnchorTextAdded = False
        SelectTextForAnnotation = True

        Dim StartSelectPosition As Integer
        With captureModule.Document(DocTag).TextBox
            If .SelLength = 0 Then
                'No text is selected
                StartSelectPosition = .SelStart
                TextBoxDoubleClick(DocTag) 'Select 1 word
                ' The word at the caret already holds an annotation. The code walks right to the
                ' next space and selects the word after it.
                If HTagWithinSelection(DocTag) Then
                    'Clear any selection made by the word selection
                    .SelLength = 0
                    'Return to previous SelStart
                    .SelStart = StartSelectPosition
                    'Now select one character
                    .SelLength = 1
                    ' This guards the walk at the end of the text. The loop below also stops
                    ' there.
                    If .SelStart < .TextLength() Then
                        'Keep moving 1 character until it is a space or end of text
                        Do While .SelStart < .TextLength() And .SelText <> " "
                            'clear selection
                            .SelLength = 0
                            ' move on to the next character and select it
                            .SelStart = .SelStart + 1
                            .SelLength = 1
                        Loop

                        'We're at the end of the word
                        'now move to the next character and select it (if it is not a blank at the
                        'end it will be a highlighted character).  The word selection will expand the
                        'selection, so there's no need to select it here.
                        .SelLength = 0
                        .SelStart = .SelStart + 1
                        TextBoxDoubleClick(DocTag)
                    End If
                End If
                ' If the selection still covers an annotation, False is returned, because two
                ' annotations cannot share text.
                If HTagWithinSelection(DocTag) Then
                    'Can't add two annotations to the same text
                    SelectTextForAnnotation = False
                    Exit Function
                End If
                ' An empty selection at position 0 gets a padding space so the caret can move off
                ' it.
                If .SelLength = 0 And .SelStart = 0 Then
                    'Add padding so we can get moved off our last selected word
                    'Note: Single space avoids outlines when short span style hi-yes sticky in effect
                    .SelText = " "
                    .SelLength = 0
                    .SelStart = 1
                End If
                ' If nothing could be selected, the marker text is inserted as the anchor.
                ' AnchorTextAdded tells the caller text was inserted.
                If .SelLength = 0 And Len(MarkerText) > 0 Then
                    .SelText = MarkerText  'Insert Anchor Text
                    ResetReadingString(True)
                    AnchorTextAdded = True
                End If
            Else
                'Text is already selected
                If HTagWithinSelection(DocTag) Then
                    'Can't add two annotations to the same text
                    SelectTextForAnnotation = False
                    Exit Function
                Else
                    'Annotation will be added to selected text
                End If
            End If
        End With

        Exit Function
Err_Renamed:  Assert(False, ("SelectTextForAnnotation"))
        Resume Next
    End Function

    ''
    ' Name: SelectOneWord
    ' Purpose: Select the word at the current position
    '  Important:  The cursor must be somewhere in a word at the time
    '  that this routine is called.  If the cursor is at the end of a word,
    '  it appears that it is not in a word.  Subtle.  But demonstrable.
    '   DocTag, specific document
    Private Sub SelectOneWord(ByVal DocTag As Short) 'Removed Second Parameter Of EOL as Boolean
        On Error GoTo Err_Renamed

        ' The SendWait keystrokes go to the window with focus, so this text box must have focus
        ' when called.
        If InStr(1, captureModule.Document(DocTag).TextBox.SelText, " ") <> 0 Then
            'The cursor is not at the beginning of the word
            'Select the beginning of the word
            'Note: this may require more than one keystroke for Tibetan
            SendKeys.SendWait("^{Left}")
        End If
        'Select the end of the next word
        'Note: this may require more than one keystroke for Tibetan
        SendKeys.SendWait("^{Right}")

        'If the current selection begins with space and that the previous
        'character is also a space then a pseudo end of sentence was reached.
        'In this case, simply redo the previous end of word key.
        Dim atEndOfSentence, atBeginningOfWord As Boolean
        Dim StartPosition As Integer

        With captureModule.Document(DocTag).TextBox
            ' Write protection is set to 2 only while the selection is probed, and set to -1 again
            ' below.
            .WriteProtect = CType(2, enumWriteProtect)
            .SelLength = 0
            StartPosition = .SelStart
            .SelStart = .SelStart - 1
            .SelLength = 1

            'Check if the word begins at the beginning of line or after a space
            atBeginningOfWord = True
            If .SelLength > 0 Then
                'True if we're at the end of the sentence
                If Not IsWhiteSpace(Asc(.SelText)) Then
                    'Beginning of word was on superscript,
                    '   bivallent character, or highlight code
                    'Redo last mIdentify EOW to end selection
                    '   at previous OCR word
                    .SelLength = 0
                    SendKeys.SendWait("^{Right}")
                    atBeginningOfWord = False 'Not beginning of highlighted word
                End If
            End If
            If atBeginningOfWord Then
                'Highlight was at beginning of a word
                'Restore selection point so word selection can be continued
                .SelLength = 0
                .SelStart = StartPosition
            End If
            .WriteProtect = CType(-1, enumWriteProtect)
        End With

        'Select up to previous whitespace and adjust end position of selection
        'so selected item does not end with whitespace
        SendKeys.SendWait("^+{Left}")
        'Adjust the end of the selection to remove any whitespace
        With captureModule.Document(DocTag).TextBox
            Dim StartSelectStart, Inc_Renamed As Integer
            atEndOfSentence = HasTrailingWhiteSpace(.SelText)
            ' Trailing whitespace is trimmed from the selection. If one step does not change
            ' SelLength, the step widens. Example: length 10 set to 9 stays 10, then 8 is tried,
            ' then 7.
            Do While atEndOfSentence
                'Do one time for every character in the selection and stop at first change
                StartSelectStart = .SelLength
                .SelLength = .SelLength - 1
                Inc_Renamed = 2
                Do While .SelLength = StartSelectStart
                    'Keep backing up one character at a time until we get to a
                    'character that changes the length of the highlight (punctuation
                    'doesn't count!)
                    .SelLength = .SelLength - Inc_Renamed
                    If .SelLength = StartSelectStart Then
                        Inc_Renamed = Inc_Renamed + 1 'Widen the step while the length does not change
                    End If
                Loop
                atEndOfSentence = HasTrailingWhiteSpace(.SelText)
            Loop
        End With
        Exit Sub
Err_Renamed:  Assert(False, ("Highlight::SelectOneWord()"))
        Resume Next
    End Sub


    ' Name: CreateStickyOrTextOrVoiceNote
    '
    ' Inputs:       ActiveTag, Tag number to create note on
    ' Returns:
    ' Mustoverride: Nothing
    ' Description: This function sets the mouse pointer and waits for the next
    '   click to create the note.  Once the note is created then
    '   AddDALNELIONoteRecord is called by ContinueCreateSticky...() to
    '   create the sticky note record in the DALNELIO file.

    Public Sub CreateStickyOrTextOrVoiceNote(ByVal ActiveTag As Short, ByVal NoteType As Short)
        On Error GoTo Err_Renamed

        ' Tags below 1 name no document.
        If ActiveTag < 1 Then Exit Sub

        HighlightModeDisable(ActiveTag)

        If gCreatingNoteType <> 0 Then
            ' A second press of the same note button leaves note creation mode instead of starting
            ' again.
            If NoteType = gCreatingNoteType Then
                LeaveNoteCreateMode()
                Exit Sub 'This is the second press to toggle off note create!
            End If
        End If

        With captureModule.Document(ActiveTag)
            If Not GetImageControlVisible(.ImageControl) Then Exit Sub
            FlushFootnote(ActiveTag)
            EnableHighlight(False)

            'Enable check boxes on creating stuff        
            CheckFeature(ButtonFeature.TextNote, NoteType = 2)
            CheckFeature(ButtonFeature.StickyNote, NoteType = 3)
            CheckFeature(ButtonFeature.VoiceNote, NoteType = 4)

            'Stop reading if done reading control
            StopIfReading()
            ' The type is stored before the pointer changes. ContinueCreateStickyOrTextOrVoiceNote
            ' reads it on the next click.
            gCreatingNoteType = NoteType
            'Remove any pending selection to prevent HandWithin Selection errors during note creation
            .RemoveImageSelection()

            Dim i As Short
            Dim DispStr As String
            If NoteType = 2 Then
                'Text note
                i = 8804
                DispStr = Online.InsertAtWildCard(LocaleModule.GetMsg(i), LocaleModule.GetMsg(4328)) '4328 = text note
                UpdateStatusDisplay(DispStr)
                SetImagePointer(ActiveTag, OLDVBIBEAM, Nothing)

            ElseIf NoteType = 3 Then
                'Sticky note
                i = 8804
                DispStr = Online.InsertAtWildCard(LocaleModule.GetMsg(i), LocaleModule.GetMsg(4307)) '4307 = sticky note
                UpdateStatusDisplay(DispStr)
                SetImagePointer(ActiveTag, OLDVBIBEAM, Nothing)

            ElseIf NoteType = 4 Then
                'Audio annotation
                i = 8804
                DispStr = Online.InsertAtWildCard(LocaleModule.GetMsg(i), LocaleModule.GetMsg(5329)) '5329 = audio annotation
                UpdateStatusDisplay(DispStr)
                SetImagePointer(ActiveTag, OLDVBCROSSHAIR, Nothing)
            End If

        End With

        Exit Sub
Err_Renamed:  Assert(False, ("CreateStickyOrTextOrVoiceNote"))
        Resume Next
    End Sub


    ' Name: LeaveNoteCreateMode
    '
    ' Inputs:       None
    ' Returns:
    ' Mustoverride: Nothing
    ' Description: Called by ContinueCreateStickyOrTextOrVoiceNote to restore various
    '       global variables and to set the mouse pointer and reenable highlighting

    Public Sub LeaveNoteCreateMode()

        'Restore global variables
        gCreatingNoteType = 0

        'Set the pointer and reenable highlighting
        ActivePointers()
        EnableHighlight(True)

        'Disable check boxes on creating stuff        
        CheckFeature(ButtonFeature.TextNote, False)
        CheckFeature(ButtonFeature.StickyNote, False)
        CheckFeature(ButtonFeature.VoiceNote, False)

    End Sub


    ' Name: ContinueCreateStickyOrTextOrVoiceNote
    '
    ' Inputs:       ActiveTag, X,Y image location to create note
    ' Returns:
    ' Mustoverride: Nothing
    ' Description: Called by our subclassing WndProc when user
    '       clicks to position sticky or textnote.  Calls AddDALNELIONoteRecord
    '       to create note.

    Public Sub ContinueCreateStickyOrTextOrVoiceNote(ByVal ActiveTag As Short, ByVal X As Integer, ByVal Y As Integer)
        On Error GoTo Err_Renamed

        Dim newHTag As Short, MyNote As annotation
        Dim ImageX, ImageY, HTag As Integer

        With captureModule.Document(ActiveTag)

            gAnimImageState = 0
            ClearStatusDisplay()
            If gCreatingNoteType = 4 Then
                ImageX = .MouseToImageControlX(X)
                ImageY = .MouseToImageControlY(Y)
                ''
                ' See if the user clicked on a word, and if so, then create a sound
                ' annotation and anchor it under that word.  Otherwise, create a
                ' sound annotation which just points to where the mouse was clicked.
                '
                Dim SearchStart As Integer
                Dim SelectStart, SelectEnd As Integer
                Dim SelectLength As Integer
                Dim SelectWhole As Boolean
                HTag = WordNearXY(ActiveTag, ImageX, ImageY, SelectStart, SelectEnd, SelectLength, _
                     SearchStart, SelectWhole)
                If HTag > 0 And Not SelectWhole Then
                    ' Integer division maps HTag to the selection index. Example: 5 and 6 both
                    ' give 3.
                    SetImageSelection(ActiveTag, (HTag + 1) \ 2, 0)
                    AddSoundAnnotation(ActiveTag, True, 0, 0)
                Else
                    ' With no suitable word, the sound note is placed at the clicked image point.
                    AddSoundAnnotation(ActiveTag, False, ImageX, ImageY)
                End If
            Else
                'Sticky or Text Note
                newHTag = AddDALNELIONoteRecord(ActiveTag)
                ' Sticky and text notes receive the raw mouse X and Y, while voice notes use
                ' converted image coordinates.
                MyNote = .CreateStickyOrText(gCreatingNoteType, newHTag, X, Y, "", False)
                MyNote.SetFocus()

                VirInvalidate()
            End If

            'Reset the pointer
            LeaveNoteCreateMode()

            EnableStudySkills(True) 'Enable any possibly disabled studyskills button
        End With

        Exit Sub
Err_Renamed:  Assert(False, ("ContinueCreateStickyOrTextOrVoiceNote"))
        Resume Next
    End Sub




    ' Name: AddFIBTextNote
    '
    ' Inputs:       ActiveTag, X,Y location of the new text note
    ' Returns:      True if the note was added
    ' Description:
    '   This function creates a text note for FIB.  The weird thing
    '   about the FIB textnotes is that they are constructed "in-memory"
    '   instead of on disk.  When the page is saved, the FIB textnote's
    '   text is saved to disk.  Likewise, only when the page is saved is
    '   a FIB page's text notes removed from disk.

    Private Function AddFIBTextNote(ByVal ActiveTag As Short, ByVal X As Integer, ByVal Y As Integer) As Boolean
        On Error GoTo Err_Renamed

        ''
        ' First, make certain that we are not adding this note on top of a 
        ' a current FIB note.  The test is so you can't add another sticky on top of the
        ' current one.
        Dim newHTag As Short
        Dim wordpadding As Short = 50 'Allowed mouse error
        AddFIBTextNote = False
        Dim CompareNote As annotation
        Dim CompareX1, CompareY1, CompareX2, CompareY As Integer
        With captureModule.Document(ActiveTag)
            For newHTag = 1 To CShort(.GetNumNotes())
                'ImageControl for FIB uses only text notes
                CompareNote = .GetNoteObject(newHTag)
                CompareNote.GetImagePosition(CompareX1, CompareY1, CompareX2, CompareY)
                ' A click within 50 units of an existing note's first X and fourth
                ' GetImagePosition value is rejected, and False is returned. Example: a note at
                ' 100,200 rejects 140,230. The limits are strict, so 150,200 is accepted.
                If ((CompareY - wordpadding) < Y) And (Y < (CompareY + wordpadding)) Then
                    If ((CompareX1 - wordpadding) < X) And (X < (CompareX1 + wordpadding)) Then
                        Exit Function
                    End If
                End If
            Next newHTag
            ' The record is added before the note control is created, and the control is created
            ' in memory.
            newHTag = AddDALNELIONoteRecord(ActiveTag)
            CompareNote = .CreateStickyOrText(2, newHTag, X, Y, "", True)
            AddFIBTextNote = True
        End With
        Exit Function
Err_Renamed:  Assert(False, ("AddFIBTextNote"))
        Resume Next
    End Function

    ' PreferredImageSize
    '
    Public Sub PreferredImageSize(ByRef objNote As annotation, ByRef PrefWidth As Integer, ByRef PrefHeight As Integer, ByRef FontHeight As Integer)

        'This function determines the optimal width and height of a note based on
        ' the size of the text font used in the note.  The results of this function
        ' are used to magnify an "empty" note so that its useful interior space
        ' is sufficiently large.

        objNote.GetPreferredImageSize(PrefWidth, FontHeight) 'Height of Font Of Face
        ' Size scales by EmptyNoteSize / 32. Example: width 100 with EmptyNoteSize 48 gives 150,
        ' and 32 leaves it unchanged.
        PrefWidth = CInt(PrefWidth * EmptyNoteSize / 32)
        PrefHeight = CInt(FontHeight * EmptyNoteSize / 32)
    End Sub
    Public Function InvisibleString(ByRef myStr As String) As Boolean
        'This function determines if a string contains anything that a Welnemex
        'user would perceive as a pause.  In particular:  all characters are
        'spaces
        Dim MyLen As Short
        MyLen = CShort(Len(myStr))
        ' Only the space character counts as invisible. An empty string returns True.
        For Cnt As Short = 1 To MyLen
            Dim MyChar As String = Mid(myStr, Cnt, 1)
            If MyChar <> " " Then Return False
        Next Cnt
        Return True
    End Function

    ' Name: DrawStickyOrText
    '
    ' Inputs:       DocTag, note number, DispStr (displayed string with Wildcards)
    ' Returns:
    ' Mustoverride: Nothing
    ' Description: Function that add a sticky note to a frmChildDoc calling the
    '               frmChildDoc.ImageControlAddStickyOrTextNote method
    '
    Private Sub DrawStickyOrText(ByVal DocTag As Short, ByVal n As Short, ByRef DispStr As String)
        If DocTag <= 0 Then Exit Sub
        Dim ImgLoc, ImgLine, NoteTopLeft, NoteWidth As Integer
        With captureModule.Document(DocTag)
            ' Top goes to the first position argument and left to the second.
            ImgLoc = .GetNoteTop(n)
            ImgLine = .GetNoteLeft(n)
            NoteTopLeft = .GetNoteType(n)
            NoteWidth = .GetNoteWidth(n)
            Dim NoteType As Short
            ' Note type 2 is drawn with display type 9, and every other type with 5.
            If NoteTopLeft = 2 Then
                NoteType = 9
            Else
                NoteType = 5
            End If
            .ImageControlAddStickyOrTextNote(ImgLoc, ImgLine, NoteWidth, n, DispStr, NoteType, False)
        End With
    End Sub

    Private Sub PrintStickyOrTextNote(ByVal DocTag As Short, ByVal n As Short, ByVal ColorAsBW As Boolean, ByRef DispStr As String)
        Dim ImgLoc, ImgLine As Integer
        Dim NoteType As Short
        Dim NoteWidth As Integer
        With captureModule.Document(DocTag)
            ' Position is packed as high * 32768 + low 15 bits. Example: 98342 gives 3 and 38.
            ImgLoc = .GetNoteTopLeftTemp(n) \ 32768
            ImgLine = (.GetNoteTopLeftTemp(n) And 32767)
            If .GetNoteTypeTemp(n) = 2 Then
                NoteType = 9 'Modern Text notes use larger font
            Else
                NoteType = 10 'sticky note/FIB notes
            End If
            NoteWidth = .GetNoteWidthTemp(n)
            If ColorAsBW Then
                ' Both coordinates are doubled when printing colour as black and white.
                ImgLoc = ImgLoc * 2
                ImgLine = ImgLine * 2
            End If
            .ImageControlAddStickyOrTextNoteForPrinting(ImgLoc, ImgLine, NoteWidth, DispStr, NoteType)
        End With
    End Sub


    Private Sub DrawFootnoteAnchor(ByVal DocTag As Short, ByVal ImgControl As AxACCESSIBLEIMAGELib.AxAccessibleImageCtrl, ByVal n As Short, ByRef DispStr As String)
        Dim ImgLine, ImgLoc As Integer
        Dim IsBubbleNote As Boolean

        ' Anchor size 0 selects the large anchor.
        Dim LargeAnchor As Boolean = (GetAnchorSize() = 0)

        With captureModule.Document(DocTag)
            IsBubbleNote = modBubbleNote.noteIsBubbleNote(.GetNoteText(n))
            Reading.TextPositionInImage(DocTag, OCR.VirIndexFromOCRIndex(.GetNotePosition(n), DocTag), ImgLoc, ImgLine)
            Dim ImgWidth As Short = 8
            Dim ImgHeight As Short = 8
            Dim Anchor As Short = 12
            ' Large anchors double the 8 by 8 box and the 12 offset, except for bubble notes.
            If LargeAnchor And (Not IsBubbleNote) Then
                ImgWidth = CShort(ImgWidth * 2)
                ImgHeight = CShort(ImgHeight * 2)
                Anchor = CShort(Anchor * 2)
            End If
            If ImgLine - Anchor < 0 Then
                ImgLine = Anchor
            ElseIf ImgLine + Anchor > Imaging.ImageHeight(ImgControl) Then
                ImgLine = Imaging.ImageHeight(ImgControl) - Anchor
            End If
            If ImgLoc - ImgWidth < 0 Then
                ImgLoc = ImgWidth
            ElseIf ImgLoc + ImgHeight > Imaging.ImageWidth(ImgControl) Then
                ImgLoc = Imaging.ImageWidth(ImgControl) - ImgHeight
            End If

            .ImageControlAddFootnoteAnchor(ImgControl, ImgLine - Anchor, ImgLoc - ImgWidth, n, DispStr, IsBubbleNote)
        End With
    End Sub

    
    ' Name: InvisNoteAnchorAtXY
    ' 
    ' Inputs:       ActiveTag: frmChildDoc Tag, TargetX, TargetY: Point on ImageControl
    ' Output:
    ' Returns:      n - invisible note at point
    '               -1 if no note found
    ' Mustoverride: Nothing
    ' Description:  Returns the index of an existing invisible note if a point
    '               is within the note's stored image rectangle
    Public Function InvisNoteAnchorAtXY(ByVal ActiveTag As Short _
                                          , ByVal TargetX As Integer _
                                          , ByVal TargetY As Integer) As Integer
        On Error GoTo Err_Renamed
        InvisNoteAnchorAtXY = -1
        With captureModule.Document(ActiveTag)
            Dim n As Short
            Dim NoteTop, NoteBottom, NoteLeft, NoteRight As Integer
            For n = 1 To CShort(.GetNumNotes())
                ' Only notes of type 5 are tested. Edges are inclusive, and Abs allows negative
                ' widths.
                If .GetNoteType(n) = 5 Then
                    'Get the stored image rectangle of the note
                    NoteTop = .GetNoteTop(n)
                    NoteBottom = NoteTop + .GetNoteHeight(n)
                    NoteLeft = .GetNoteLeft(n)
                    NoteRight = NoteLeft + System.Math.Abs(.GetNoteWidth(n))
                    'Check for overlap
                    If NoteTop <= TargetY And TargetY <= NoteBottom And NoteLeft <= TargetX And TargetX <= NoteRight Then
                        ' There is no Exit For, so the last matching note wins when rectangles
                        ' overlap. -1 is returned when none match.
                        InvisNoteAnchorAtXY = n
                    End If
                End If
            Next n
        End With
        Exit Function
Err_Renamed:  Assert(False, ("InvisNoteAnchorAtXY"))
        Resume Next
    End Function
   

End Module
