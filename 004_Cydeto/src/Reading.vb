Option Strict Off
Option Explicit On

Imports System.Text
Imports System.Text.RegularExpressions

''' <summary>
''' Read aloud with word highlighting. The reading string FullPageStr holds the current page: the
''' text box's text, or the OCR words of an image page (spaces between words, vbCrLf between lines,
''' a blank line between regions). A unit of it is sent to the speech control with a \mrk=n\
''' before each word, n being the word's 0-based offset in FullPageStr, and a last mark at the
''' unit's end. BookmarkEvent highlights the word; AudioStopEvent goes on to the next unit and page.
''' </summary>
Module Reading

    Public FullPageStr As String = ""
    Public FullPageLength As Integer
    Public ReadingStringUpToDate As Boolean

    Private Const SpeechSection As String = "SOFTWARE\DALNELIO\Welnemex 3000\Speech"

    ' 1-based start in FullPageStr of each virtual word of an image page.
    Private wordStarts() As Integer
    Private nStrWords As Integer
    Private bForceImageString As Boolean

    ' The reading session. Offsets are 0-based in FullPageStr; wordPos -1 means no word shown.
    Private bActive As Boolean
    Private bPaused As Boolean
    Private bUnitDone As Boolean
    Private bInternalStop As Boolean
    Private bTurningPage As Boolean
    Private bEpubReading As Boolean
    Private epubDoc As Short
    Private readDoc As Short
    Private readImage As Boolean
    Private unitStart, unitEnd, readLimit As Integer
    Private resumePos As Integer
    Private wordPos As Integer = -1
    Private bHighlightShown As Boolean
    Private highlightDoc As Short
    Private mouseDownPending, readingAtMouseDown As Boolean
    Private marker As AxTTSLib.AxInsertMarks

#Region "Character rules"

    ''' <summary>Letters, by character code as Asc gives it (0-255 read as Windows-1252).</summary>
    Public Function IsAlpha(ByVal CharCode As Integer) As Boolean
        Dim c As Char = CodeToChar(CharCode)
        Return Char.IsLetter(c)
    End Function

    Public Function IsANumber(ByVal CharCode As Integer) As Boolean
        Return CharCode >= 48 And CharCode <= 57
    End Function

    ''' <summary>Control characters, space and the no-break space (160) that OCR text holds.</summary>
    Public Function IsWhiteSpace(ByVal CharCode As Integer) As Boolean
        Return (CharCode >= 0 And CharCode <= 32) Or CharCode = 160
    End Function

    ''' <summary>Caption without its accelerator marks: "&amp;Open" gives "Open", "A &amp;&amp; B" gives "A &amp; B".</summary>
    Public Function StripAmper(ByVal Caption As String) As String
        If Caption Is Nothing Then Return ""
        Dim sb As New StringBuilder(Caption.Length)
        Dim i As Integer = 0
        While i < Caption.Length
            If Caption(i) = "&"c Then
                If i + 1 < Caption.Length AndAlso Caption(i + 1) = "&"c Then
                    sb.Append("&"c)
                    i += 1
                End If
            Else
                sb.Append(Caption(i))
            End If
            i += 1
        End While
        Return sb.ToString()
    End Function

    ' Codes above 255 are the two bytes Asc gives for a double-byte character.
    Private Function CodeToChar(ByVal CharCode As Integer) As Char
        Try
            If CharCode >= 0 And CharCode < 128 Then Return ChrW(CharCode)
            If CharCode >= 160 And CharCode < 256 Then Return ChrW(CharCode)
            If CharCode >= 128 And CharCode < 160 Then
                ' Windows-1252 places its only letters of this range at 138, 140, 142, 154, 156, 158 and 159.
                Dim k As Integer = Array.IndexOf(New Integer() {138, 140, 142, 154, 156, 158, 159}, CharCode)
                Return If(k >= 0, "ŠŒŽšœžŸ"(k), ChrW(0))
            End If
            Dim b() As Byte = {CByte((CharCode >> 8) And &HFF), CByte(CharCode And &HFF)}
            Dim s As String = Encoding.Default.GetString(b)
            If s.Length > 0 Then Return s(0)
        Catch ex As Exception
        End Try
        Return ChrW(0)
    End Function

    Private Function IsSpace(ByVal c As Char) As Boolean
        Return Char.IsWhiteSpace(c) Or c = ChrW(160)
    End Function

    ''' <summary>Fills the word lists used to find phrase breaks.</summary>
    Public Sub InitLexArrays()
        PuncBrkAfter = New String() {",", ";", ":", ".", "!", "?", ")", "]", "}"}
        PuncBrkBefore = New String() {"(", "[", "{"}
        Conjunctions = New String() {"and", "but", "or", "nor", "yet", "so", "because", "although", "though",
            "while", "whereas", "unless", "since", "if", "when", "whenever", "where", "that", "which", "who"}
        Prepositions = New String() {"about", "above", "across", "after", "against", "along", "among", "around",
            "at", "before", "behind", "below", "beneath", "beside", "between", "beyond", "by", "during", "except",
            "for", "from", "in", "inside", "into", "near", "of", "off", "on", "onto", "over", "past", "through",
            "throughout", "to", "toward", "towards", "under", "until", "upon", "with", "within", "without"}
        ' The Match lists hold the same words lower-cased, as compared.
        MatchPuncBrkAfter = PuncBrkAfter
        MatchPuncBrkBefore = PuncBrkBefore
        MatchConjunctions = Conjunctions.Select(Function(w) w.ToLowerInvariant()).ToArray()
        MatchPrepositions = Prepositions.Select(Function(w) w.ToLowerInvariant()).ToArray()
    End Sub

#End Region

#Region "Reading string"

    ''' <summary>Marks the reading string stale; with ForgetPosition a paused reading restarts at the cursor.</summary>
    Public Sub ResetReadingString(ByVal ForgetPosition As Boolean)
        ReadingStringUpToDate = False
        ParagraphInfoValid = False
        If ForgetPosition And bPaused Then EndSession(False)
    End Sub

    Public Sub ReadingSetup()
        If Conjunctions Is Nothing Then InitLexArrays()
        ReadingStringUpToDate = False
    End Sub

    ''' <summary>Builds FullPageStr from the document's page; FromImage takes the OCR words even in text view.</summary>
    Public Sub SetupReadingString(ByVal DocTag As Short, ByVal FromImage As Boolean)
        BuildReadingString(DocTag, Nothing, FromImage)
    End Sub

    Public Sub SetupReadingStringQuick(ByVal DocTag As Short, ByVal CurrentPage As Object, ByVal FromImage As Boolean)
        BuildReadingString(DocTag, CurrentPage, FromImage)
    End Sub

    Public Sub AssureReadingString(ByVal DocTag As Short, Optional ByVal CurrentPage As Object = Nothing)
        If Not ReadingStringUpToDate Or DocTag <> gReadDocTag Or bForceImageString Then
            BuildReadingString(DocTag, CurrentPage, False)
        End If
    End Sub

    ''' <summary>The next reading string is taken from the virtual words already built for a page.</summary>
    Public Sub SetReadingImage()
        bForceImageString = True
        ReadingStringUpToDate = False
    End Sub

    Private Sub BuildReadingString(ByVal DocTag As Short, ByVal CurrentPage As Object, ByVal FromImage As Boolean)
        Dim sb As New StringBuilder()
        Dim fromOcr As Boolean = FromImage Or bForceImageString
        bForceImageString = False
        nStrWords = 0
        If TypeOf CurrentPage Is String Then CurrentPage = Nothing
        If DocOpen(DocTag) Then
            gReadDocTag = DocTag
            With Document(DocTag)
                If (fromOcr Or Not .IsDisplayingText()) And .NumOcrPage > 0 Then
                    If Not gVirValid Then VirValidate(Nothing, DocTag, CurrentPage)
                    ReDim wordStarts(Math.Max(nVWords, 0))
                    For i As Integer = 1 To nVWords
                        If i > 1 Then
                            If VirGetRegionNumberOfWord(vWords(i)) <> VirGetRegionNumberOfWord(vWords(i - 1)) Then
                                sb.Append(vbCrLf & vbCrLf)
                            ElseIf vWords(i).nLine <> vWords(i - 1).nLine Then
                                sb.Append(vbCrLf)
                            Else
                                sb.Append(" "c)
                            End If
                        End If
                        wordStarts(i) = sb.Length + 1
                        sb.Append(FixOCRUnicode(vWords(i).text))
                    Next
                    nStrWords = nVWords
                ElseIf .IsDisplayingText() AndAlso .TextBox IsNot Nothing Then
                    sb.Append(.TextBox.Text)
                End If
            End With
        End If
        FullPageStr = sb.ToString()
        FullPageLength = FullPageStr.Length
        ReadingStringUpToDate = True
        ParagraphInfoValid = False
    End Sub

    ''' <summary>1-based position in FullPageStr of virtual word n; past the last word, FullPageLength + 1.</summary>
    Public Function CharFromVirWord(ByVal n As Integer) As Integer
        If nStrWords = 0 Then Return Math.Max(1, Math.Min(n, FullPageLength + 1))
        If n < 1 Then Return 1
        If n > nStrWords Then Return FullPageLength + 1
        Return wordStarts(n)
    End Function

    ''' <summary>The virtual word holding 1-based position CharPos, or the word before it.</summary>
    Public Function VirWordFromChar(ByVal CharPos As Integer) As Integer
        If nStrWords = 0 Then Return CharPos
        Dim lo As Integer = 1, hi As Integer = nStrWords
        If CharPos <= wordStarts(1) Then Return 1
        While lo < hi
            Dim m As Integer = (lo + hi + 1) \ 2
            If wordStarts(m) <= CharPos Then lo = m Else hi = m - 1
        End While
        Return lo
    End Function

    Private Function DocOpen(ByVal DocTag As Short) As Boolean
        If Document Is Nothing Or DocTag < 1 Then Return False
        If DocTag > UBound(Document) Then Return False
        Return Document(DocTag) IsNot Nothing
    End Function

#End Region

#Region "Units"

    Private Function SkipSpace(ByVal pos As Integer) As Integer
        While pos < FullPageLength AndAlso IsSpace(FullPageStr(pos))
            pos += 1
        End While
        Return pos
    End Function

    Private Function WordEnd(ByVal pos As Integer) As Integer
        While pos < FullPageLength AndAlso Not IsSpace(FullPageStr(pos))
            pos += 1
        End While
        Return pos
    End Function

    Private Function IsBreak(ByVal c As Char) As Boolean
        Return c = vbCr Or c = vbLf Or c = ChrW(12)
    End Function

    Private Function LineEnd(ByVal pos As Integer) As Integer
        While pos < FullPageLength AndAlso Not IsBreak(FullPageStr(pos))
            pos += 1
        End While
        Return pos
    End Function

    ''' <summary>Text pages end a paragraph at a line break; image pages at a blank line or a found paragraph start.</summary>
    Private Function ParagraphEnd(ByVal pos As Integer) As Integer
        If Not readImage Then Return LineEnd(pos)
        Dim e As Integer = FullPageStr.IndexOf(vbCrLf & vbCrLf, pos, StringComparison.Ordinal)
        If e < 0 Then e = FullPageLength
        Try
            AssureParagraphsValid()
            For i As Integer = 1 To NumParagraphs
                If Paragraphs(i) > pos AndAlso Paragraphs(i) < e Then e = Paragraphs(i)
            Next
        Catch ex As Exception
        End Try
        Return e
    End Function

    Private ReadOnly ClosingMarks As String = """')]}" & ChrW(&H201D) & ChrW(&H2019) & ChrW(&HBB)
    Private ReadOnly Abbreviations As String() = {"mr", "mrs", "ms", "dr", "st", "jr", "sr", "vs", "etc", "e.g", "i.e", "no", "fig"}

    ''' <summary>A sentence ends after . ! ? (and closing quotes or brackets) followed by a space, or at the paragraph's end.</summary>
    Private Function SentenceEnd(ByVal pos As Integer) As Integer
        Dim limit As Integer = ParagraphEnd(pos)
        Dim i As Integer = pos
        While i < limit
            Dim c As Char = FullPageStr(i)
            If c = "."c Or c = "!"c Or c = "?"c Or c = ChrW(&H2026) Then
                Dim e As Integer = i + 1
                While e < limit AndAlso ClosingMarks.IndexOf(FullPageStr(e)) >= 0
                    e += 1
                End While
                If e >= limit OrElse IsSpace(FullPageStr(e)) Then
                    If c <> "."c OrElse Not IsAbbreviation(pos, i) Then Return e
                End If
            End If
            i += 1
        End While
        Return limit
    End Function

    ' "Dr." and initials such as "J." do not end a sentence.
    Private Function IsAbbreviation(ByVal first As Integer, ByVal dotPos As Integer) As Boolean
        Dim s As Integer = dotPos
        While s > first AndAlso Not IsSpace(FullPageStr(s - 1))
            s -= 1
        End While
        Dim w As String = FullPageStr.Substring(s, dotPos - s).ToLowerInvariant()
        If w.Length = 1 AndAlso Char.IsUpper(FullPageStr(s)) Then Return True
        Return Array.IndexOf(Abbreviations, w) >= 0
    End Function

    ''' <summary>A phrase ends after a word ending in a break mark, or before a conjunction or preposition once it holds two words.</summary>
    Private Function PhraseEnd(ByVal pos As Integer) As Integer
        If Conjunctions Is Nothing Then InitLexArrays()
        Dim limit As Integer = SentenceEnd(pos)
        Dim p As Integer = pos, words As Integer = 0
        While p < limit
            Dim e As Integer = Math.Min(WordEnd(p), limit)
            Dim w As String = FullPageStr.Substring(p, e - p)
            If words >= 2 Then
                Dim bare As String = w.Trim(""""c, "'"c).ToLowerInvariant()
                If Array.IndexOf(MatchConjunctions, bare) >= 0 Or Array.IndexOf(MatchPrepositions, bare) >= 0 Then Return p
            End If
            If words >= 1 AndAlso Array.IndexOf(MatchPuncBrkBefore, w.Substring(0, 1)) >= 0 Then Return p
            words += 1
            Dim last As String = w.TrimEnd(""""c, "'"c, ChrW(&H201D), ChrW(&H2019))
            If last.Length > 0 AndAlso Array.IndexOf(MatchPuncBrkAfter, last.Substring(last.Length - 1)) >= 0 Then Return e
            p = SkipSpace(e)
        End While
        Return limit
    End Function

    Private Function CurrentUnit() As READUNIT
        If gReadingMode = READMODE.ENUMREADWordbyWord Then Return READUNIT.ENUMRUNIWord
        Return gReadingUnit
    End Function

    Private Function FindUnitEnd(ByVal pos As Integer) As Integer
        Select Case CurrentUnit()
            Case READUNIT.ENUMRUNIWord
                Return WordEnd(pos)
            Case READUNIT.ENUMRUNIPhrase
                Return PhraseEnd(pos)
            Case READUNIT.ENUMRUNILine
                Return LineEnd(pos)
            Case READUNIT.ENUMRUNIParagraph, READUNIT.ENUMRUNIHeading
                Return ParagraphEnd(pos)
            Case Else
                Return SentenceEnd(pos)
        End Select
    End Function

    ''' <summary>Start of the unit holding pos; at a unit's first word, the start of the unit before.</summary>
    Private Function PreviousUnitStart(ByVal pos As Integer) As Integer
        Dim starts As New List(Of Integer)
        Dim p As Integer = SkipSpace(0)
        While p < FullPageLength AndAlso p <= pos
            starts.Add(p)
            p = SkipSpace(Math.Max(FindUnitEnd(p), p + 1))
        End While
        If starts.Count = 0 Then Return 0
        Dim k As Integer = starts.Count - 1
        If starts(k) = pos And k > 0 Then k -= 1
        Return starts(k)
    End Function

#End Region

#Region "Commands"

    Public Function ReadingInProgress() As Boolean
        Return (bActive And Not bPaused) Or bEpubReading
    End Function

    Public Sub StartReadingCommand()
        StartReading(True)
    End Sub

    Public Sub StartReadingWithNoWarning()
        StartReading(False)
    End Sub

    ''' <summary>Not reading: start at the cursor. Reading: pause at the word. Paused: go on from that word.</summary>
    Public Sub PauseOrResumeReadingCommand()
        If bEpubReading Then
            StopReadingCommand()
        ElseIf Not bActive Then
            StartReadingCommand()
        ElseIf bPaused Then
            ResumeReading()
        Else
            PauseReading()
        End If
    End Sub

    Public Sub StopReadingCommand()
        If bTurningPage Then Exit Sub
        StopEpub()
        If Not bActive Then Exit Sub
        StopSpeech()
        EndSession(True)
    End Sub

    ''' <summary>Ends reading; the highlight goes and no caret is put at the word.</summary>
    Public Sub StopReadingWithoutCaret()
        If bTurningPage Then Exit Sub
        StopEpub()
        If Not bActive Then Exit Sub
        StopSpeech()
        EndSession(False)
    End Sub

    Public Sub StopIfReading()
        If ReadingInProgress() Then StopReadingCommand()
    End Sub

    ''' <summary>Ends reading, paused or not, and clears its highlight (closing, paging, minimising).</summary>
    Public Sub ExitReading()
        If bTurningPage Then Exit Sub
        StopEpub()
        If bActive Then
            StopSpeech()
            EndSession(False)
        End If
        ClearReadingHighlights()
    End Sub

    Public Sub StopReadingAndClearHighlights()
        ExitReading()
    End Sub

    ''' <summary>Removes a reading highlight left on a page; the highlight of a running reading stays.</summary>
    Public Sub ClearReadingSelections()
        If Not bActive Then ClearReadingHighlights()
    End Sub

    Public Sub ClearReadingHighlights()
        If Not bHighlightShown Then Exit Sub
        bHighlightShown = False
        RestoreTextColours()
        If Not DocOpen(highlightDoc) Then Exit Sub
        On Error Resume Next
        With Document(highlightDoc)
            If .IsDisplayingText() Then
                .TextBox.SelLength = 0
            Else
                .ImageControlRemoveSelectAnnotations()
            End If
        End With
    End Sub

    Public Sub ReadingRewind()
        MoveByUnit(False)
    End Sub

    Public Sub ReadingFastForward()
        MoveByUnit(True)
    End Sub

    ''' <summary>A press while reading ends it; the release starts again at the clicked word.</summary>
    Public Sub ReadingMouseDown(ByVal Button As Short, ByVal SelLength As Integer)
        mouseDownPending = True
        readingAtMouseDown = ReadingInProgress()
        If bActive Then StopReadingWithoutCaret()
    End Sub

    ''' <summary>After a left click, reading starts at the clicked word when it was reading or instant reading is on; a right click opens the document menu.</summary>
    Public Sub ReadingMouseUp(ByVal Button As Short, ByVal SelLength As Integer)
        If Not mouseDownPending Then Exit Sub
        mouseDownPending = False
        If Button = vbOldSchoolRightButton Then RightButtonPopUp() ' the right button's menu
        If Button <> vbOldSchoolLeftButton Or gInHighlightMode Then Exit Sub
        If readingAtMouseDown Or gInstantReading Then
            readingAtMouseDown = False
            StartReading(False)
        End If
    End Sub

    Public Sub ReadingDoubleClick()
        mouseDownPending = False
        readingAtMouseDown = False
    End Sub

    ''' <summary>The word being read, when DocTag's reading highlight shows one.</summary>
    Public Function HighlightedReadingWord() As String
        If Not bHighlightShown Or wordPos < 0 Or highlightDoc <> gReadDocTag Then Return ""
        Dim s As Integer = 0, e As Integer = 0
        WordBounds(wordPos, s, e)
        Return FullPageStr.Substring(s, e - s)
    End Function

    ''' <summary>Shows text positions StartPos to EndPos in the active text view, selected when Select is set.</summary>
    Public Sub ScrollReadingText(ByVal StartPos As Integer, ByVal EndPos As Integer, ByVal SelectRange As Boolean)
        If ActiveDocumentTag() < 1 Then Exit Sub
        TextBoxScroll(StartPos)
        If SelectRange And EndPos > StartPos Then Document(ActiveDocumentTag()).TextBox.SelLength = EndPos - StartPos
    End Sub

    Public Sub SetReadingSpeedFromString(ByVal WPM As String, ByVal Announce As Boolean)
        Dim speed As Integer
        If Not Integer.TryParse(Trim(WPM), speed) Then
            SetSpeedOnToolbar(GetSpeed())
            Exit Sub
        End If
        If gSpeakerMinSpeed > 0 Then speed = Math.Max(speed, gSpeakerMinSpeed)
        If gSpeakerMaxSpeed > 0 Then speed = Math.Min(speed, gSpeakerMaxSpeed)
        ChangeSpeedInternational(CShort(speed))
        SetSpeedOnToolbar(CShort(speed))
        If Announce Then SpeakMessage(GetMsg(5609) & CStr(speed) & GetMsg(5186))
    End Sub

    ''' <summary>A voice note played during reading has ended: reading goes on if it waits between units.</summary>
    Public Sub ReadingSoundFinishedEvent()
        If bActive And Not bPaused And bUnitDone Then NextUnit()
    End Sub

    ''' <summary>Speech was stopped by something else (TTSshutup): reading ends at its word.</summary>
    Public Sub ReadingSpeechInterrupted()
        If bInternalStop Or bTurningPage Then Exit Sub
        If bActive And Not bPaused Then EndSession(True)
    End Sub

    Public Function GetMathReadingVerbosity() As String
        Return GetFromPrefFile(SpeechSection, strRegSpeechKeyValueMathReadingVerbosity, "Verbose")
    End Function

    Public Function GetMathReadingStyle() As String
        Return GetFromPrefFile(SpeechSection, strRegSpeechKeyValueMathReadingStyle, "ClearSpeak")
    End Function

#End Region

#Region "Session"

    Private Sub StartReading(ByVal Warn As Boolean)
        BeginSession(Warn, True)
    End Sub

    ''' <summary>Reads the active page from the cursor, or only the selection; without Speak it waits paused there.</summary>
    Private Sub BeginSession(ByVal Warn As Boolean, ByVal Speak As Boolean)
        If gAppUnloading Or bTurningPage Then Exit Sub
        Dim doc As Short = ActiveDocumentTag()
        If doc < 1 Then Exit Sub
        If bActive Then
            StopSpeech()
            EndSession(True)
        End If
        If Document(doc).IsDisplayingKePubReaderControl() Then
            If Speak Then StartEpubReading(doc)
            Exit Sub
        End If
        ' A word left highlighted by reading counts as the caret, not as a selection to read.
        Dim ownHighlight As Boolean = bHighlightShown And highlightDoc = doc
        ClearReadingHighlights()
        ReadingSetup()
        SetupReadingString(doc, False)
        readImage = nStrWords > 0 Or Not Document(doc).IsDisplayingText()
        Dim startAt, endAt As Integer
        endAt = FullPageLength
        With Document(doc)
            If readImage Then
                startAt = CharFromVirWord(Math.Max(1, .gSelectStartWord)) - 1
                If .gSelectLength > 0 And Not ownHighlight Then endAt = CharFromVirWord(.gSelectStartWord + .gSelectLength) - 1
            Else
                startAt = .TextBox.SelStart
                If .TextBox.SelLength > 0 And Not ownHighlight Then endAt = startAt + .TextBox.SelLength
            End If
        End With
        startAt = Math.Max(0, Math.Min(startAt, FullPageLength))
        endAt = Math.Max(0, Math.Min(endAt, FullPageLength))
        ' A caret inside a word reads the whole word.
        While startAt > 0 AndAlso startAt < FullPageLength AndAlso Not IsSpace(FullPageStr(startAt)) AndAlso Not IsSpace(FullPageStr(startAt - 1))
            startAt -= 1
        End While
        ' At the end of the page the whole page is read.
        If SkipSpace(startAt) >= endAt And endAt = FullPageLength Then startAt = 0
        If SkipSpace(startAt) >= endAt Then
            If Warn Then DALNELIOBox(GetMsg(5607), "", MB_OK, MsgBoxStyle.Information, False, 0)
            Exit Sub
        End If
        If Speak Then
            SwitchSpeakerLanguage(gReadingLanguage, False)
            If GetRefereedVoice() Is Nothing Then Exit Sub
        End If
        readDoc = doc
        readLimit = endAt
        bActive = True
        wordPos = -1
        unitStart = SkipSpace(startAt)
        unitEnd = unitStart
        If Speak Then
            bPaused = False
            ChangeGUIReading(True)
            SetSilentReadingMode()
            SpeakUnitAt(startAt)
        Else
            bPaused = True
            resumePos = unitStart
        End If
    End Sub

    Private Sub SpeakUnitAt(ByVal pos As Integer)
        pos = SkipSpace(pos)
        If pos >= readLimit Then
            NextPageOrFinish()
            Exit Sub
        End If
        unitStart = pos
        unitEnd = Math.Min(Math.Max(FindUnitEnd(pos), pos + 1), readLimit)
        bUnitDone = False
        ' Line breaks become spaces so that offsets stay those of FullPageStr.
        Dim text As String = FullPageStr.Substring(unitStart, unitEnd - unitStart)
        text = text.Replace(vbCr, " ").Replace(vbLf, " ").Replace(ChrW(12), " ")
        If marker Is Nothing Then marker = New AxTTSLib.AxInsertMarks()
        With marker
            .RepeatLimit = 3
            .DoubleBackslashes = True
            .FirstMark = unitStart
            .FinalBookmark = True
            .Ctltext = text
            TTSspeakCorrected(.MarkedText) ' the pronunciations and OCR spaces corrected, as the read engine gets text
        End With
    End Sub

    ''' <summary>Speech reached mark markNum: a word's offset, or the end of the unit.</summary>
    Public Sub BookmarkEvent(ByVal markNum As Integer)
        If Not bActive Or bPaused Then Exit Sub
        If markNum >= unitEnd Then
            bUnitDone = True
        ElseIf markNum >= unitStart Then
            HighlightWordAt(markNum)
        End If
    End Sub

    ''' <summary>The speech control has stopped; after a whole unit, reading goes on.</summary>
    Public Sub AudioStopEvent(ByVal voice As Object)
        If Not bActive Or bPaused Or bInternalStop Then Exit Sub
        If bUnitDone Then NextUnit()
    End Sub

    Private Sub NextUnit()
        bUnitDone = False
        Select Case gReadingMode
            Case READMODE.ENUMREADSelfPaced, READMODE.ENUMREADWordbyWord
                ' These modes wait for Play after each unit.
                bPaused = True
                resumePos = unitEnd
                ChangeGUIReading(False)
            Case Else
                SpeakUnitAt(unitEnd)
        End Select
    End Sub

    ''' <summary>At the page's end a KES document turns to its next page and reading goes on there.</summary>
    Private Sub NextPageOrFinish()
        Dim doc As Short = readDoc
        If readLimit < FullPageLength Or Not DocOpen(doc) Then
            EndSession(True)
            Exit Sub
        End If
        If Not Document(doc).FormFileIsDALNELIOFile Then
            EndSession(True)
            Exit Sub
        End If
        Dim before As Object = Document(doc).CurrentPage
        ClearReadingHighlights()
        bTurningPage = True
        Try
            PageAhead(doc)
        Finally
            bTurningPage = False
        End Try
        If Document(doc).CurrentPage Is before Then
            EndSession(True)
            Exit Sub
        End If
        SetupReadingString(doc, False)
        readImage = nStrWords > 0 Or Not Document(doc).IsDisplayingText()
        readLimit = FullPageLength
        wordPos = -1
        SpeakUnitAt(0)
    End Sub

    Private Sub PauseReading()
        resumePos = If(wordPos >= unitStart, wordPos, unitStart)
        bPaused = True
        StopSpeech()
        ChangeGUIReading(False)
    End Sub

    Private Sub ResumeReading()
        ' An edited page or a closed or changed document starts afresh at the cursor.
        If Not DocOpen(readDoc) Or Not ReadingStringUpToDate Or gReadDocTag <> readDoc Or readDoc <> ActiveDocumentTag() Then
            EndSession(False)
            StartReadingCommand()
            Exit Sub
        End If
        ' Button and message speech may have left the voice of another language.
        SwitchSpeakerLanguage(gReadingLanguage, False)
        If GetRefereedVoice() Is Nothing Then Exit Sub
        bPaused = False
        ChangeGUIReading(True)
        SetSilentReadingMode()
        SpeakUnitAt(resumePos)
    End Sub

    ''' <summary>Rewind goes to the start of the unit (or the one before), fast-forward to the next unit.
    ''' Reading goes on there, or waits there when it was paused, not reading, or the option says so.</summary>
    Private Sub MoveByUnit(ByVal Forward As Boolean)
        If bEpubReading Then Exit Sub
        If Not bActive Then BeginSession(False, False)
        If Not bActive Then Exit Sub
        Dim cur As Integer = If(bPaused, resumePos, If(wordPos >= unitStart, wordPos, unitStart))
        Dim target As Integer
        If Forward Then
            target = SkipSpace(Math.Max(FindUnitEnd(SkipSpace(cur)), cur + 1))
            If target >= readLimit Then target = cur
        Else
            target = PreviousUnitStart(cur)
        End If
        StopSpeech()
        If bAdvanceStopsReading Or bPaused Then
            bPaused = True
            resumePos = target
            unitStart = target
            unitEnd = Math.Min(Math.Max(FindUnitEnd(target), target + 1), readLimit)
            HighlightWordAt(target)
            ChangeGUIReading(False)
        Else
            SpeakUnitAt(target)
        End If
    End Sub

    Private Sub StopSpeech()
        bInternalStop = True
        Try
            TTSshutup()
        Finally
            bInternalStop = False
        End Try
        bUnitDone = False
    End Sub

    ''' <summary>Ends the session; with CaretAtWord the caret stays at the last word read.</summary>
    Private Sub EndSession(ByVal CaretAtWord As Boolean)
        Dim pos As Integer = If(wordPos >= 0, wordPos, unitStart)
        bActive = False
        bPaused = False
        bUnitDone = False
        ClearReadingHighlights()
        If CaretAtWord And DocOpen(readDoc) And pos >= 0 And pos <= FullPageLength Then
            On Error Resume Next
            With Document(readDoc)
                If readImage Then
                    SetImageSelection(readDoc, Math.Max(1, VirWordFromChar(pos + 1)), 0)
                ElseIf .IsDisplayingText() Then
                    .TextBox.SelStart = pos
                End If
            End With
            On Error GoTo 0
        End If
        wordPos = -1
        ChangeGUIReading(False)
    End Sub

    ' The word at pos without leading or trailing punctuation.
    Private Sub WordBounds(ByVal pos As Integer, ByRef s As Integer, ByRef e As Integer)
        s = pos
        e = WordEnd(pos)
        While s < e - 1 AndAlso Not Char.IsLetterOrDigit(FullPageStr(s))
            s += 1
        End While
        While e - 1 > s AndAlso Not Char.IsLetterOrDigit(FullPageStr(e - 1))
            e -= 1
        End While
    End Sub

    Private Sub HighlightWordAt(ByVal pos As Integer)
        If Not DocOpen(readDoc) Or pos >= FullPageLength Then Exit Sub
        wordPos = pos
        highlightDoc = readDoc
        bHighlightShown = True
        On Error Resume Next
        If readImage Then
            ' The unit in the section colour, the word over it in the word colour.
            Dim u1 As Integer = VirWordFromChar(unitStart + 1)
            Dim u2 As Integer = VirWordFromChar(Math.Max(unitStart, unitEnd - 1) + 1)
            Document(readDoc).ImageControlRemoveSelectAnnotations()
            If u2 > u1 Then HighlightImage(readDoc, u1, u2 - u1 + 1, gImageSectionColor, 4, 0, True, 0)
            HighlightImage(readDoc, VirWordFromChar(pos + 1), 1, gImageWordColor, 4, 1, True, 0)
        Else
            ' The same, as colours of the text (TextBoxHighlight's mode rule); the unit's own colours
            ' are kept first and put back by ClearReadingHighlights. The caret goes to the word.
            Dim s As Integer = 0, e As Integer = 0, tb As AxATX45Lib.AxATX45 = Document(readDoc).TextBox
            WordBounds(pos, s, e)
            If savedRuns.Count = 0 OrElse savedRuns(0)(0) <> unitStart Then
                RestoreTextColours()
                SaveTextColours(tb, unitStart, unitEnd)
            End If
            tb.SelStart = unitStart : tb.SelLength = unitEnd - unitStart
            TextBoxHighlight(readDoc, GetColor(gSectionColor), tb)
            tb.SelStart = s : tb.SelLength = e - s
            TextBoxHighlight(readDoc, GetColor(gWordColor), tb)
            tb.SelLength = 0
        End If
    End Sub

    ' Text colour and background of positions a to b of the read text box, run by run.
    Private savedRuns As New List(Of Object())

    Private Sub SaveTextColours(ByVal tb As AxATX45Lib.AxATX45, ByVal a As Integer, ByVal b As Integer)
        tb.SelStart = a : tb.SelLength = b - a
        Dim fore As System.Drawing.Color = tb.FontColor, back As System.Drawing.Color = tb.FontBackColor
        If b - a > 1 And (System.Drawing.ColorTranslator.ToOle(fore) = 16773120 Or System.Drawing.ColorTranslator.ToOle(back) = 16773120) Then
            SaveTextColours(tb, a, (a + b) \ 2)
            SaveTextColours(tb, (a + b) \ 2, b)
        Else
            savedRuns.Add(New Object() {a, b - a, fore, back})
        End If
    End Sub

    Private Sub RestoreTextColours()
        If savedRuns.Count > 0 And DocOpen(highlightDoc) Then
            With Document(highlightDoc).TextBox
                Dim caret As Integer = .SelStart, selected As Integer = .SelLength
                For Each r As Object() In savedRuns
                    .SelStart = r(0) : .SelLength = r(1)
                    .FontColor = r(2) : .FontBackColor = r(3)
                Next
                .SelStart = caret : .SelLength = selected ' the caret stays where it was (a click while reading)
            End With
        End If
        savedRuns.Clear()
    End Sub

#End Region

#Region "Image positions"

    ''' <summary>Image position of virtual word Position (left, top, right, bottom); past the last word, its right edge.</summary>
    Public Sub TextPositionInImage(ByVal DocTag As Short, ByVal Position As Integer, ByRef X As Integer, ByRef Y As Integer,
                                   Optional ByRef Right As Integer = 0, Optional ByRef Bottom As Integer = 0)
        On Error GoTo ErrorHandler
        If Not DocOpen(DocTag) Then Exit Sub
        With Document(DocTag)
            If .NumOcrPage <= 0 Then Exit Sub
            Dim page As Object = OcrPage(.NumOcrPage)
            Dim n As Integer = VirWordCount(DocTag, page)
            If n < 1 Then Exit Sub
            Dim w As VWord = VirGetWordN(DocTag, page, CShort(Math.Max(1, Math.Min(Position, n))))
            X = RectScaleInteger(DocTag, If(Position > n, w.vRect.right, w.vRect.left))
            Y = RectScaleInteger(DocTag, w.vRect.top)
            Right = RectScaleInteger(DocTag, w.vRect.right)
            Bottom = RectScaleInteger(DocTag, w.vRect.bottom)
        End With
        Exit Sub
ErrorHandler:
        Assert(False, "TextPositionInImage")
    End Sub

#End Region

#Region "EPUB reader"

    ' The reader counts word n from where its selection starts; mark n goes before that word.
    Private Sub StartEpubReading(ByVal doc As Short)
        Dim reader = Document(doc).kEpubReader
        If reader Is Nothing Then Exit Sub
        Dim text As String = reader.GetCurrentlySelectedText()
        If String.IsNullOrEmpty(text) Then text = reader.GetAllText
        If String.IsNullOrEmpty(text) Then Exit Sub
        Dim sb As New StringBuilder()
        Dim last As Integer = 0, n As Integer = 0
        For Each m As Match In Regex.Matches(text, "\w[\w'’-]*")
            sb.Append(text.Substring(last, m.Index - last).Replace("\", "\\")).Append("\mrk=").Append(n).Append("\")
            last = m.Index
            n += 1
        Next
        sb.Append(text.Substring(last).Replace("\", "\\"))
        SwitchSpeakerLanguage(gReadingLanguage, False)
        If GetRefereedVoice() Is Nothing Then Exit Sub
        bEpubReading = True
        epubDoc = doc
        SpeakingEpubReader = True
        ChangeGUIReading(True)
        SetSilentReadingMode()
        TTSspeakCorrected(sb.ToString())
    End Sub

    Private Sub StopEpub()
        If Not bEpubReading Then Exit Sub
        StopSpeech()
        UpdateReadingElementsForKePubReader()
        ' The stop event no longer reaches the reader once SpeakingEpubReader is off.
        If DocOpen(epubDoc) Then
            If Document(epubDoc).kEpubReader IsNot Nothing Then Document(epubDoc).kEpubReader.SpeechStoppedEvent()
        End If
    End Sub

    ''' <summary>The EPUB reader has stopped reading: the reading state and controls follow.</summary>
    Public Sub UpdateReadingElementsForKePubReader()
        bEpubReading = False
        SpeakingEpubReader = False
        ChangeGUIReading(False)
    End Sub

#End Region

End Module
