' Takes a snapshot of the words on a document's current OCR page before an edit, and afterwards
' compares the page with that snapshot so the user can restore words whose text changed.
' CacheOCREdits fills the module-level word cache and records the document in nSaveZoneDoc.
' UncacheOCREdits later reads the page again, pairs each word with a cached one by position
' through FindWordMatch, collects text differences into Conflicts and passes them to
' ShowConflicts. The two calls share the cache, the conflict list and the saved page pair, so they
' must run in that order for the same page. Under Option Compare Text, string equality here
' ignores case, so a word whose only change is letter case is not reported.
Option Compare Text

Module CacheOCREditsModule

    ''' <summary>
    ''' Return codes expected from frmRestoreOCREdit.ShowConflict: go on to the next conflict, or
    ''' stop asking and give the current and all later conflicts their old or their new text.
    ''' </summary>
    Public Const OCR_EDITS_CONTINUE As Short = 0
    Public Const OCR_EDITS_ALL_OLD As Short = 1
    Public Const OCR_EDITS_ALL_NEW As Short = 2

    ''' <summary>
    ''' Both arrays are used from index 1; index 0 is allocated but never filled or read.
    ''' </summary>
    Private CachedWords() As WordInfo
    Private Conflicts() As OCRConflictInfo

    ''' <summary>
    ''' Document tag saved by CacheOCREdits; UncacheOCREdits does nothing while it is zero or
    ''' negative, and resets it to -1 when done.
    ''' </summary>
    Private nSaveZoneDoc As Short
    ''' <summary>
    ''' Page pair set through SaveZoneEditChangePages, with -1 meaning unset; only when both are
    ''' positive does UncacheOCREdits move to the To page and turn the zone editor back on.
    ''' </summary>
    Private nSaveZoneEditFromPage As Short
    Private nSaveZoneEditToPage As Short

    Public Sub CacheOCREdits(ByVal DocTag As Short)
        On Error GoTo ErrHandler

        ' Resetting both arrays first drops any snapshot or conflicts left from an earlier edit,
        ' even when the method exits early below.
        ReDim CachedWords(1)
        ReDim Conflicts(1)

        SetSaveZoneDoc(DocTag)

        ' With no modified OCR info there is nothing to snapshot, so the page pair is cleared; the
        ' document tag stays set, so UncacheOCREdits will still compare the page against the reset
        ' cache.
        If Not Document(DocTag).CurrentPage.ContainsModifiedOCRInfo Then
            SaveZoneEditChangePages(-1, -1)
            Exit Sub
        End If

        Dim ocrIndex As Short = Document(DocTag).NumOcrPage
        Dim ocrOriginal As OCRINTERFACELib.PAGE = OcrPage(ocrIndex)
        If ocrOriginal Is Nothing Then Exit Sub

        ' Word numbers run from 1 to the count, matching the 1-based cache; the array grows one
        ' slot per word after the first, because the first already fits in the initial ReDim.
        Dim nWordCount As Integer = VirWordCount(DocTag, ocrOriginal)
        Dim w As Integer
        Dim prevVirWord As OCR.VWord
        For w = 1 To nWordCount
            prevVirWord = VirGetWordN(DocTag, ocrOriginal, CShort(w))
            If w > 1 Then
                ReDim Preserve CachedWords(w)
            End If
            With CachedWords(w)
                .text = prevVirWord.text
                .top = prevVirWord.vRect.top
                .left = prevVirWord.vRect.left
                .bottom = prevVirWord.vRect.bottom
                .right = prevVirWord.vRect.right
            End With
        Next w

        ocrOriginal = Nothing
        Exit Sub
' Errors are reported through Assert, and execution resumes at the statement after the one that
' failed, so the rest of the method still runs.
ErrHandler:
        Assert(False, "CacheOCREditsModule::CacheOCREdits()")
        Resume Next
    End Sub

    Public Sub UncacheOCREdits(ByVal DocTag As Short)
        On Error GoTo ErrHandler

        If GetSaveZoneDoc() <= 0 Then
            Exit Sub
        End If

        Dim ocrIndex As Short = Document(DocTag).NumOcrPage
        Dim ocrOriginal As OCRINTERFACELib.PAGE = OcrPage(ocrIndex)
        If ocrOriginal Is Nothing Then Exit Sub

        Dim nNumConflicts As Integer = 0
        Dim nWordCount As Integer = VirWordCount(DocTag, ocrOriginal)
        Dim w As Integer
        Dim origText As CacheOCREditsModule.WordInfo
        Dim prevVirWord As OCR.VWord
        For w = 1 To nWordCount
            '1. Check if word exists
            prevVirWord = VirGetWordN(DocTag, ocrOriginal, CShort(w))
            '2. See if words overlap (at least centers overlapping or save word intact)
            origText = FindWordMatch(prevVirWord)
            ' A word with no cached counterpart near its position, such as one added by the edit,
            ' is skipped rather than counted as a conflict.
            If Not WordIsEmpty(origText) Then
                '3. If text is different, present user with a choice to restore original
                If Not prevVirWord.text = origText.text Then
                    nNumConflicts += 1
                    ' The first conflict reallocates without Preserve, which discards what
                    ' CacheOCREdits left in the array, so Conflicts then holds only this pass's
                    ' entries.
                    If nNumConflicts = 1 Then
                        ReDim Conflicts(nNumConflicts)
                    Else
                        ReDim Preserve Conflicts(nNumConflicts)
                    End If
                    With Conflicts(nNumConflicts)
                        .WordNum = w
                        .oldText = origText.text
                        .newText = prevVirWord.text
                    End With
                End If
            End If
        Next w

        If Not nNumConflicts < 1 Then
            ShowConflicts(DocTag)
        End If

        ' Clearing the tag means a second call without a fresh CacheOCREdits returns at once.
        SetSaveZoneDoc(-1)

        ocrOriginal = Nothing

        ' Both pages must have been set; for example, From 3 and To 5 sends the view to page 5,
        ' and the pair is then reset to -1 so this happens only once.
        If (nSaveZoneEditFromPage > 0) And (nSaveZoneEditToPage > 0) Then
            GoToPage(DocTag, nSaveZoneEditToPage, False, True)
            SaveZoneEditChangePages(-1, -1)
            ZoneEditorOn()
        End If

        Exit Sub
ErrHandler:
        Assert(False, "CacheOCREditsModule::UncacheOCREdits()")
        Resume Next
    End Sub

    Private Sub ShowConflicts(ByVal DocTag As Short)

        On Error Resume Next

        Err.Clear()
        ' UBound raises an error when the array has not been allocated; that case becomes nUB = 0
        ' so the method simply returns.
        Dim nUB As Integer = UBound(Conflicts)
        If Not Err.Number = 0 Then
            nUB = 0
        End If

        On Error GoTo ErrHandler

        If nUB < 1 Then Exit Sub

        Dim c As Integer
        Dim nRet As Short
        ' Conflicts are shown in word order, and each word is highlighted on the page before the
        ' dialog asks about it.
        For c = 1 To nUB
            With Conflicts(c)
                '1. Present highlighted word on screen
                HighlightImageMatch(DocTag, CShort(.WordNum), 1)
                '8. Get user response | Restore Original | Keep New Changes
                '9. If Cancel Or X clicked, present user with option to
                '      Restore Original for all conflicts or Keep New Changes for all
                nRet = frmRestoreOCREdit.ShowConflict(DocTag, _
                                                      CShort(.WordNum), _
                                                      .oldText, _
                                                      .newText)
                '11. If cancel or X clicked, break out of 'Conflict' loop
                If Not nRet = OCR_EDITS_CONTINUE Then Exit For
                ' Reached only after a Continue answer; if every conflict is answered this way,
                ' the loop ends with nRet still OCR_EDITS_CONTINUE and the bulk step below does
                ' nothing.
                gVirValid = True
            End With
        Next c

        '11.  Do what the user has indicated for the remaining conflicts
        If (nRet = OCR_EDITS_ALL_OLD) Or (nRet = OCR_EDITS_ALL_NEW) Then
            ' The bulk choice is applied from the conflict where the loop stopped. Words already
            ' answered one at a time keep their answers.
            For c = c To nUB
                With Conflicts(c)
                    ' nRet cannot change inside this loop, so every remaining conflict gets the
                    ' same side; a return code other than the three constants never reaches here
                    ' and leaves those words as they are.
                    If nRet = OCR_EDITS_ALL_OLD Then
                        VirSetWordNTextAndOCR(DocTag, CShort(.WordNum), .oldText)
                        gVirValid = True
                    ElseIf nRet = OCR_EDITS_ALL_NEW Then
                        VirSetWordNTextAndOCR(DocTag, CShort(.WordNum), .newText)
                        gVirValid = True
                    End If
                End With
            Next c
        End If

        Exit Sub
ErrHandler:
        Assert(False, "CacheOCREditsModule::ShowConflicts()")
        Resume Next
    End Sub

    Private Structure OCRConflictInfo
        Dim WordNum As Integer
        Dim oldText As String
        Dim newText As String
    End Structure

    Private Structure WordInfo
        Dim text As String
        Dim top As Integer
        Dim left As Integer
        Dim bottom As Integer
        Dim right As Integer
    End Structure

    Private Function FindWordMatch(ByRef NewWord As OCR.VWord) As CacheOCREditsModule.WordInfo

        On Error GoTo ErrHandler

        '3. See if words overlap (at least centers overlapping or save word intact)
        Dim ReturnWord As CacheOCREditsModule.WordInfo

        ' The tolerance is 30% of the new word's height and width, rounded up; a word 20 high and
        ' 45 wide may differ from a cached word by up to 6 vertically and 14 horizontally (13.5
        ' rounded up) on each edge.
        Dim dPercent As Double = 0.3
        Dim VertDistanceGuess As Integer = Integer.Parse(CStr(Math.Ceiling((NewWord.vRect.bottom - NewWord.vRect.top) * dPercent)))
        Dim HorizDistanceGuess As Integer = Integer.Parse(CStr(Math.Ceiling((NewWord.vRect.right - NewWord.vRect.left) * dPercent)))

        ' This sentinel means no match: empty text and all edges -1, which WordIsEmpty recognises.
        With ReturnWord
            .text = ""
            .top = -1
            .left = -1
            .bottom = -1
            .right = -1
        End With
        FindWordMatch = ReturnWord

        Dim nUB As Integer = 0
        If CachedWords Is Nothing Then
            Exit Function
        End If

        On Error Resume Next
        nUB = UBound(CachedWords)
        On Error GoTo ErrHandler

        Dim c As Integer
        Dim nextWord As WordInfo
        ' All four edges must be within tolerance, and the left test written as Not greater-than
        ' is the same less-or-equal check. The first cached word that fits wins, so among
        ' overlapping candidates the lower index is used.
        For c = 1 To nUB
            nextWord = CachedWords(c)
            'If new word matches other word
            If (Math.Abs(NewWord.vRect.top - nextWord.top) <= VertDistanceGuess) AndAlso
               ((Math.Abs(NewWord.vRect.bottom - nextWord.bottom) <= VertDistanceGuess) AndAlso
                (Math.Abs(NewWord.vRect.right - nextWord.right) <= HorizDistanceGuess) AndAlso
                (Not Math.Abs(NewWord.vRect.left - nextWord.left) > HorizDistanceGuess)
                ) Then
                FindWordMatch = nextWord
                Exit For
            End If
        Next c

        Exit Function
ErrHandler:
        Assert(False, "CacheOCREditsModule::FindWordMatch()")
        Resume Next
    End Function

    ''' <summary>
    ''' True only when every field equals the sentinel from FindWordMatch; a word with non-empty
    ''' text or any edge other than -1 counts as found.
    ''' </summary>
    Private Function WordIsEmpty(ByRef testWord As WordInfo) As Boolean

        On Error GoTo ErrHandler

        WordIsEmpty = False
        If Not testWord.text = "" Then Exit Function
        If Not testWord.top = -1 Then Exit Function
        If Not testWord.left = -1 Then Exit Function
        If Not testWord.bottom = -1 Then Exit Function
        If Not testWord.right = -1 Then Exit Function

        WordIsEmpty = True

        Exit Function
ErrHandler:
        Assert(False, "CacheOCREditsModule::WordIsEmpty()")
        Resume Next
    End Function

    Public Sub SetSaveZoneDoc(ByVal DocNum As Short)
        On Error GoTo ErrHandler

        nSaveZoneDoc = DocNum

        Exit Sub
ErrHandler:
        Assert(False, "CacheOCREditsModule::SetSaveZoneDoc()")
        Resume Next
    End Sub

    Private Function GetSaveZoneDoc() As Short
        On Error GoTo ErrHandler

        GetSaveZoneDoc = nSaveZoneDoc

        Exit Function
ErrHandler:
        Assert(False, "CacheOCREditsModule::GetSaveZoneDoc()")
        Resume Next
    End Function

    ''' <summary>
    ''' Passing -1, -1 clears the pair, as CacheOCREdits and UncacheOCREdits both do.
    ''' </summary>
    Public Sub SaveZoneEditChangePages(ByVal FromPage As Short, ByVal ToPage As Short)
        On Error GoTo ErrHandler

        nSaveZoneEditFromPage = FromPage
        nSaveZoneEditToPage = ToPage

        Exit Sub
ErrHandler:
        Assert(False, "CacheOCREditsModule::SaveZoneEditChangePages()")
        Resume Next
    End Sub

    Public Function GetSaveZoneEditFromPage() As Short
        On Error GoTo ErrHandler

        GetSaveZoneEditFromPage = nSaveZoneEditFromPage

        Exit Function
ErrHandler:
        Assert(False, "CacheOCREditsModule::GetSaveZoneEditFromPage()")
        Resume Next
    End Function

    Public Function GetSaveZoneEditToPage() As Short
        On Error GoTo ErrHandler

        GetSaveZoneEditToPage = nSaveZoneEditToPage

        Exit Function
ErrHandler:
        Assert(False, "CacheOCREditsModule::GetSaveZoneEditToPage()")
        Resume Next
    End Function

End Module
