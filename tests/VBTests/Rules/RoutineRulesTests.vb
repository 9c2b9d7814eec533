Imports System.Collections.Generic
Imports System.Drawing
Imports Xunit

Namespace RulesTests

    ''' <summary>
    ''' Rules computed by the routines: pages of the text (form feeds), word
    ''' positions, hyphen and white-space handling, zoom text, scaling between recognized-page and
    ''' image coordinates, toolbar defaults and separators, menu names and small value maps.
    ''' </summary>
    Public Class PageRulesTests

        ''' <summary>
        ''' Form feed, code 12, is the page break in the text these routines work on.
        ''' </summary>
        Private Const FF As String = ChrW(12)

        <Fact>
        Public Sub PagesAreFormFeedsPlusOne()
            ' The page count is one more than the number of form feeds: empty text still has one
            ' page, and a trailing break opens an empty last page.
            Assert.Equal(1, Cydeto.TextBoxModule.PageCountInText(""))
            Assert.Equal(1, Cydeto.TextBoxModule.PageCountInText("one page" & vbCrLf & "still one"))
            Assert.Equal(3, Cydeto.TextBoxModule.PageCountInText("a" & FF & "b" & FF & "c"))
            Assert.Equal(2, Cydeto.TextBoxModule.PageCountInText("ends with a break" & FF))
        End Sub

        <Fact>
        Public Sub PageStartIsAfterItsBreak()
            ' Positions: "ab" 0-1, CrLf 2-3, "cd" 4-5, FF 6, "ef" 7-8, FF 9, "g" 10. So page 1
            ' starts at 7 and page 2 at 10, one past each break.
            Dim text As String = "ab" & vbCrLf & "cd" & FF & "ef" & FF & "g"
            Assert.Equal(0, Cydeto.TextBoxModule.PageStartInText(text, 0))
            Assert.Equal(7, Cydeto.TextBoxModule.PageStartInText(text, 1))
            Assert.Equal(10, Cydeto.TextBoxModule.PageStartInText(text, 2))
            ' No such page: -1, as the audio export expects.
            Assert.Equal(-1, Cydeto.TextBoxModule.PageStartInText(text, 3))
            Assert.Equal(-1, Cydeto.TextBoxModule.PageStartInText("", 1))
            ' A negative page number gives 0, the start of the first page, rather than -1.
            Assert.Equal(0, Cydeto.TextBoxModule.PageStartInText(text, -2))
        End Sub

        <Fact>
        Public Sub PageAtPosCountsBreaksBefore()
            ' Positions: "ab" 0-1, FF 2, "cd" 3-4, FF 5, "e" 6.
            Dim text As String = "ab" & FF & "cd" & FF & "e"
            Assert.Equal(0, Cydeto.TextBoxModule.PageAtPosInText(text, 0))
            ' The break itself still belongs to the page it ends.
            Assert.Equal(0, Cydeto.TextBoxModule.PageAtPosInText(text, 2))
            Assert.Equal(1, Cydeto.TextBoxModule.PageAtPosInText(text, 3))
            Assert.Equal(2, Cydeto.TextBoxModule.PageAtPosInText(text, 6))
            ' A position beyond the end of the text falls on the last page, and on empty text any
            ' position is page 0.
            Assert.Equal(2, Cydeto.TextBoxModule.PageAtPosInText(text, 100))
            Assert.Equal(0, Cydeto.TextBoxModule.PageAtPosInText("", 4))
        End Sub

        <Fact>
        Public Sub PageStartAndPageAtPosAgree()
            ' Positions: "first" 0-4, FF 5, "second page" 6-16, CrLf 17-18, "x" 19, FF 20, FF 21,
            ' "last" 22-25. That gives four pages starting at 0, 6, 21 and 22. Page 2 is empty and
            ' its start, 21, is the break that ends it, which PageAtPosInText still places on page
            ' 2.
            Dim text As String = "first" & FF & "second page" & vbCrLf & "x" & FF & FF & "last"
            For page As Integer = 0 To Cydeto.TextBoxModule.PageCountInText(text) - 1
                Dim start As Integer = Cydeto.TextBoxModule.PageStartInText(text, page)
                ' The guard skips a start equal to text.Length, which a trailing break would give
                ' for the final empty page.
                If start < text.Length Then Assert.Equal(page, Cydeto.TextBoxModule.PageAtPosInText(text, start))
            Next
        End Sub

        <Fact>
        Public Sub HtmlKeepsLinesAndPages()
            ' The input mixes a character that needs HTML escaping, a line break and a page break.
            Dim html As String = Cydeto.TextBoxModule.TextToHtml("a<b" & vbCrLf & "c" & FF & "d")
            ' Each line becomes its own paragraph with < escaped as &lt;, and the page break
            ' yields a horizontal rule.
            Assert.Contains("<p>a&lt;b</p>", html)
            Assert.Contains("<hr/>", html)
            Assert.StartsWith("<html>", html)
        End Sub

    End Class

    ''' <summary>
    ''' Rules on single strings: hyphen and space clean-up, skipping white space, joining read
    ''' words, zoom text, generated menu names and small name maps.
    ''' </summary>
    Public Class StringRulesTests

        <Fact>
        Public Sub HyphenAtLineEndJoinsTheWord()
            ' A hyphen followed by a line break or a space and then a lowercase letter is removed
            ' together with that white space; a soft hyphen, U+00AD, inside a word is dropped as
            ' well.
            Assert.Equal("information", Cydeto.TextBoxModule.RemoveHyphen("infor-" & vbCrLf & "mation"))
            Assert.Equal("information", Cydeto.TextBoxModule.RemoveHyphen("infor- mation"))
            Assert.Equal("cooperate", Cydeto.TextBoxModule.RemoveHyphen("co" & ChrW(&HAD) & "operate"))
            ' A hyphen inside a word, or before a capital, stays.
            Assert.Equal("well-known", Cydeto.TextBoxModule.RemoveHyphen("well-known"))
            Assert.Equal("East- West", Cydeto.TextBoxModule.RemoveHyphen("East- West"))
            ' Nothing gives an empty string, not Nothing.
            Assert.Equal("", Cydeto.TextBoxModule.RemoveHyphen(Nothing))
        End Sub

        <Fact>
        Public Sub UnbreakableSpacesBecomeSpaces()
            ' Both the no-break space U+00A0 and the narrow no-break space U+202F become ordinary
            ' spaces.
            Assert.Equal("a b c", Cydeto.TextBoxModule.RemoveUnbreakableSpaces("a" & ChrW(&HA0) & "b" & ChrW(&H202F) & "c"))
            Assert.Equal("", Cydeto.TextBoxModule.RemoveUnbreakableSpaces(Nothing))
        End Sub

        <Fact>
        Public Sub WhitespaceBackGivesLastNonWhiteIndex()
            ' Indices: "word" 0-3, spaces 4-5, CrLf 6-7, tab 8. From any start at or past 3 the
            ' backward skip stops at 3, the 'd'.
            Dim s As String = "word  " & vbCrLf & vbTab
            Assert.Equal(3, Cydeto.Paragraph.SkipWhitespaceBackStr(s, s.Length - 1))
            ' A start beyond the string behaves like a start at its last index and does not throw.
            Assert.Equal(3, Cydeto.Paragraph.SkipWhitespaceBackStr(s, 500))
            ' A start on a non-white character returns that index unchanged.
            Assert.Equal(1, Cydeto.Paragraph.SkipWhitespaceBackStr(s, 1))
            ' Text that is all white space, or empty, gives -1.
            Assert.Equal(-1, Cydeto.Paragraph.SkipWhitespaceBackStr("   ", 2))
            Assert.Equal(-1, Cydeto.Paragraph.SkipWhitespaceBackStr("", 0))
        End Sub

        <Fact>
        Public Sub WhitespaceForwardIsOneBased()
            ' Positions are one-based: CR 1, LF 2, spaces 3-4, 'n' 5. So skipping from 1 lands on
            ' 5, and a start of 0 behaves like 1.
            Dim s As String = vbCrLf & "  next line"
            Assert.Equal(5, Cydeto.Paragraph.SkipWhitespaceForwardStr(s, 1))
            Assert.Equal(5, Cydeto.Paragraph.SkipWhitespaceForwardStr(s, 0))
            ' Position 6 is the 'e' of "next", already non-white, so it comes back as it is.
            Assert.Equal(6, Cydeto.Paragraph.SkipWhitespaceForwardStr(s, 6))
            ' When no non-white character is left the result is 0, the one-based "not found".
            Assert.Equal(0, Cydeto.Paragraph.SkipWhitespaceForwardStr("   ", 1))
        End Sub

        <Fact>
        Public Sub HyphenatedWordsAreReadWhole()
            ' A word that ends in a hyphen is joined to the next one without the hyphen; otherwise
            ' the two words are joined with one space.
            Assert.Equal("information", Cydeto.frmChildDoc.JoinReadWords("infor-", "mation"))
            Assert.Equal("two words", Cydeto.frmChildDoc.JoinReadWords("two", "words"))
            ' A lone "-" is not taken as a line-end hyphen, so it keeps a space after it.
            Assert.Equal("- dash", Cydeto.frmChildDoc.JoinReadWords("-", "dash"))
            ' An empty first word gives the second word alone, with no leading space.
            Assert.Equal("only", Cydeto.frmChildDoc.JoinReadWords("", "only"))
        End Sub

        <Fact>
        Public Sub ZoomTextGivesPercent()
            ' Surrounding spaces and the % sign are optional.
            Assert.Equal(150, Cydeto.viewerModule.ParseZoomPercent("150%"))
            Assert.Equal(75, Cydeto.viewerModule.ParseZoomPercent(" 75 % "))
            Assert.Equal(200, Cydeto.viewerModule.ParseZoomPercent("200"))
            ' 12.5 gives 13, where VB's CInt, which rounds half to even, would give 12.
            Assert.Equal(13, Cydeto.viewerModule.ParseZoomPercent("12.5"))
            ' Text that is not a number, a negative value and Nothing all give 0.
            Assert.Equal(0, Cydeto.viewerModule.ParseZoomPercent("Fit width"))
            Assert.Equal(0, Cydeto.viewerModule.ParseZoomPercent("-20%"))
            Assert.Equal(0, Cydeto.viewerModule.ParseZoomPercent(Nothing))
        End Sub

        <Fact>
        Public Sub GeneratedMenuNamesGiveIndex()
            ' The index is the number right after the prefix, with or without an underscore
            ' between them.
            Assert.Equal(12, Cydeto.GUIModule.MenuIndexFromName("mnuDictChoice12", "mnuDictChoice"))
            Assert.Equal(0, Cydeto.GUIModule.MenuIndexFromName("mnuLangChoice0", "mnuLangChoice"))
            Assert.Equal(3, Cydeto.GUIModule.MenuIndexFromName("mnuPictDictChoice_3", "mnuPictDictChoice"))
            ' A name with another prefix, with no number after the prefix, or Nothing gives -1.
            Assert.Equal(-1, Cydeto.GUIModule.MenuIndexFromName("mnuOther4", "mnuDictChoice"))
            Assert.Equal(-1, Cydeto.GUIModule.MenuIndexFromName("mnuDictChoice", "mnuDictChoice"))
            Assert.Equal(-1, Cydeto.GUIModule.MenuIndexFromName(Nothing, "mnuDictChoice"))
        End Sub

        <Fact>
        Public Sub VocabularyMenuIdGivesListName()
            ' The "VLSearch_" prefix is removed, an id without it comes back unchanged, and
            ' Nothing gives "".
            Assert.Equal("Science", Cydeto.frmVocabularySearch.VocabularyListFromMenuID("VLSearch_Science"))
            Assert.Equal("Plain", Cydeto.frmVocabularySearch.VocabularyListFromMenuID("Plain"))
            Assert.Equal("", Cydeto.frmVocabularySearch.VocabularyListFromMenuID(Nothing))
        End Sub

        <Fact>
        Public Sub EventSoundsLiveUnderTheDefaultScheme()
            ' The registry key path is AppEvents\Schemes\Apps\.Default, then the event name, then
            ' \.Current.
            Assert.Equal("AppEvents\Schemes\Apps\.Default\K3KGamePadButton1\.Current", Cydeto.SoundModule.EventSoundKey("K3KGamePadButton1"))
        End Sub

        <Fact>
        Public Sub MappableKeysAreSpokenPlainly()
            ' Keys.D7 is spoken as "7", not "D7", while letter and function keys keep their own
            ' names.
            Assert.Equal("7", Cydeto.frmOptions.KeyNameForSpeech(Keys.D7))
            Assert.Equal("F5", Cydeto.frmOptions.KeyNameForSpeech(Keys.F5))
            Assert.Equal("Q", Cydeto.frmOptions.KeyNameForSpeech(Keys.Q))
        End Sub

    End Class

    ''' <summary>
    ''' Scaling between image and recognised-page coordinates, splitting an area in two, himetric
    ''' units and pointer numbers.
    ''' </summary>
    Public Class GeometryTests

        <Fact>
        Public Sub ScaleRatioIsTargetOverSource()
            ' The ratio is target over source, so 1275 / 2550 = 0.5.
            Assert.Equal(0.5, Cydeto.Selection.ScaleRatio(1275, 2550))
            Assert.Equal(2.0, Cydeto.Selection.ScaleRatio(2000, 1000))
            ' Unknown sizes leave coordinates as they are.
            Assert.Equal(1.0, Cydeto.Selection.ScaleRatio(0, 1000))
            ' A size of zero or below on either side gives 1.0.
            Assert.Equal(1.0, Cydeto.Selection.ScaleRatio(1000, -1))
        End Sub

        <Fact>
        Public Sub ScaledCoordinatesRoundHalfAway()
            ' Rounding is half away from zero: 3 × 0.5 = 1.5 gives 2, -3 × 0.5 = -1.5 gives -2,
            ' and 100.5 gives 101.
            Assert.Equal(150, Cydeto.Selection.ScaleCoordinate(300, 0.5))
            Assert.Equal(2, Cydeto.Selection.ScaleCoordinate(3, 0.5))
            Assert.Equal(-2, Cydeto.Selection.ScaleCoordinate(-3, 0.5))
            Assert.Equal(101, Cydeto.Selection.ScaleCoordinate(100.5, 1.0))
        End Sub

        <Fact>
        Public Sub ScalingThereAndBackKeepsCoordinates()
            ' The scale is 1700 / 2550 ≈ 0.667 and the way back is 1.5. For example 299 → 199.3 →
            ' 199 → 298.5 → 299, but 1 → 0.67 → 1 → 1.5 → 2 comes back one off, which is why a
            ' difference of one is allowed.
            Dim scale As Double = Cydeto.Selection.ScaleRatio(1700, 2550)
            For Each v As Integer In New Integer() {0, 1, 299, 1275, 2549}
                Dim shown As Integer = Cydeto.Selection.ScaleCoordinate(v, scale)
                Dim back As Integer = Cydeto.Selection.ScaleCoordinate(shown, 1.0 / scale)
                Assert.InRange(back - v, -1, 1)
            Next
        End Sub

        <Fact>
        Public Sub SideBySideSplitsTheArea()
            ' The width 101 is odd: the left half gets the extra pixel, 51, and the right half
            ' starts at 10 + 51 = 61 with 50, so the two halves cover the area with no gap or
            ' overlap.
            Dim halves() As Rectangle = Cydeto.viewerModule.SideBySide(New Rectangle(10, 20, 101, 50))
            Assert.Equal(New Rectangle(10, 20, 51, 50), halves(0))
            Assert.Equal(New Rectangle(61, 20, 50, 50), halves(1))
            Assert.Equal(101, halves(0).Width + halves(1).Width)
        End Sub

        <Fact>
        Public Sub PicturesMeasureInHimetric()
            ' Himetric is hundredths of a millimetre. At 96 pixels per inch, 96 pixels is one
            ' inch, 2540, and 32 pixels is 32 × 2540 / 96 = 846.67, rounded to 847.
            Assert.Equal(2540, Cydeto.PictureDispConverter.PixelsToHimetric(96))
            Assert.Equal(847, Cydeto.PictureDispConverter.PixelsToHimetric(32))
            Assert.Equal(0, Cydeto.PictureDispConverter.PixelsToHimetric(0))
        End Sub

        <Fact>
        Public Sub PointerNumbersAreVb6Ones()
            ' These are VB6 MousePointer numbers: 0 default, 3 I-beam, 11 hourglass, and 99, the
            ' custom pointer, gives the hand cursor.
            Assert.Equal(Cursors.Default, Cydeto.frmChildDoc.CursorFromPointer(0))
            Assert.Equal(Cursors.IBeam, Cydeto.frmChildDoc.CursorFromPointer(3))
            Assert.Equal(Cursors.WaitCursor, Cydeto.frmChildDoc.CursorFromPointer(11))
            Assert.Equal(Cursors.Hand, Cydeto.frmChildDoc.CursorFromPointer(99))
        End Sub

    End Class

    ''' <summary>
    ''' Default toolbar positions, the split of controls between the two control bars, and separator
    ''' strings.
    ''' </summary>
    Public Class ToolbarTests

        <Fact>
        Public Sub DefaultPositionsCountFromOne()
            ' The position is the one-based index of the id in the list, so 5 is at 1 and 2 at 3;
            ' an id not in the list, or a Nothing list, gives -1.
            Dim items() As Short = {5, 9, 2}
            Assert.Equal(1S, Cydeto.Toolbars.DefaultPosition(items, 5))
            Assert.Equal(3S, Cydeto.Toolbars.DefaultPosition(items, 2))
            Assert.Equal(-1S, Cydeto.Toolbars.DefaultPosition(items, 4))
            Assert.Equal(-1S, Cydeto.Toolbars.DefaultPosition(Nothing, 4))
        End Sub

        <Fact>
        Public Sub EachButtonHasOnePlaceAtMost()
            Dim seen As New HashSet(Of Integer)
            ' A position above 0 places the button on that bar, and any other value leaves it off
            ' the bar.
            For nButton As Short = 1 To Cydeto.Toolbars.NUM_BUTTONS
                Dim p0 As Short = Cydeto.Toolbars.TB0ButtonDefaults(nButton)
                Dim p1 As Short = Cydeto.Toolbars.TB1ButtonDefaults(nButton)
                Assert.False(p0 > 0 AndAlso p1 > 0, "button " & nButton & " is on both bars")
                ' Only positions on the first bar are checked for duplicates.
                If p0 > 0 Then Assert.True(seen.Add(p0), "position " & p0 & " used twice")
            Next
            ' The removed button is on no bar; the first bar starts with New, Open, Save.
            Assert.Equal(-1S, Cydeto.Toolbars.TB0ButtonDefaults(Cydeto.Toolbars.BUTTONID_REMOVED1))
            Assert.Equal(-1S, Cydeto.Toolbars.TB1ButtonDefaults(Cydeto.Toolbars.BUTTONID_REMOVED1))
            Assert.Equal(1S, Cydeto.Toolbars.TB0ButtonDefaults(Cydeto.Toolbars.BUTTONID_NEW))
            Assert.Equal(3S, Cydeto.Toolbars.TB0ButtonDefaults(Cydeto.Toolbars.BUTTONID_SAVE))
        End Sub

        <Fact>
        Public Sub ControlBarsSplitReadingAndWriting()
            ' The mode control is only on bar 2 and the font control only on bar 3.
            Assert.True(Cydeto.Toolbars.TB2ButtonDefaults(Cydeto.Toolbars.CONTROLID_MODE) > 0)
            Assert.Equal(-1S, Cydeto.Toolbars.TB3ButtonDefaults(Cydeto.Toolbars.CONTROLID_MODE))
            Assert.True(Cydeto.Toolbars.TB3ButtonDefaults(Cydeto.Toolbars.CONTROLID_FONT) > 0)
            Assert.Equal(-1S, Cydeto.Toolbars.TB2ButtonDefaults(Cydeto.Toolbars.CONTROLID_FONT))
        End Sub

        <Fact>
        Public Sub SeparatorStringSetsFlags()
            ' The array has indices 0 to 10; flag 1 is set beforehand to show that parsing first
            ' clears every flag.
            Dim flags(10) As Boolean
            flags(1) = True
            ' Each number between | marks sets the flag at that index.
            Cydeto.Toolbars.ParseSeparatorStringIntoArray("|3|7|", flags)
            Assert.True(flags(3))
            Assert.True(flags(7))
            Assert.False(flags(1))
            Assert.Equal(2, flags.Count(Function(b) b))
            ' "x" is not a number and 99 is past the upper bound of 10, so both are skipped
            ' without error and only flag 2 is left set.
            Cydeto.Toolbars.ParseSeparatorStringIntoArray("|2|x|99|", flags)
            Assert.True(flags(2))
            Assert.Equal(1, flags.Count(Function(b) b))
            ' An empty string clears every flag.
            Cydeto.Toolbars.ParseSeparatorStringIntoArray("", flags)
            Assert.Equal(0, flags.Count(Function(b) b))
        End Sub

    End Class

    ''' <summary>
    ''' Enum values and small maps whose numbers other code relies on.
    ''' </summary>
    Public Class ValueMapTests

        <Fact>
        Public Sub FeatureTransitionsMustNotContradict()
            ' Any combination that holds an opposite pair (Enabled with Disabled, Shown with
            ' Hidden, Checked with Unchecked) is rejected, and so are None and the value 64.
            Assert.True(Cydeto.UiStateHelper.IsConsistentFeatureTransition(Cydeto.FeatureTransition.Enabled Or Cydeto.FeatureTransition.Shown))
            Assert.True(Cydeto.UiStateHelper.IsConsistentFeatureTransition(Cydeto.FeatureTransition.Checked))
            Assert.False(Cydeto.UiStateHelper.IsConsistentFeatureTransition(Cydeto.FeatureTransition.Enabled Or Cydeto.FeatureTransition.Disabled))
            Assert.False(Cydeto.UiStateHelper.IsConsistentFeatureTransition(Cydeto.FeatureTransition.Hidden Or Cydeto.FeatureTransition.Shown))
            Assert.False(Cydeto.UiStateHelper.IsConsistentFeatureTransition(Cydeto.FeatureTransition.Checked Or Cydeto.FeatureTransition.Unchecked))
            Assert.False(Cydeto.UiStateHelper.IsConsistentFeatureTransition(Cydeto.FeatureTransition.None))
            Assert.False(Cydeto.UiStateHelper.IsConsistentFeatureTransition(CType(64, Cydeto.FeatureTransition)))
        End Sub

        <Fact>
        Public Sub ScanOrientationCodesFollowTheList()
            Assert.Equal(CShort(Cydeto.OrientationType.TopToTop), Cydeto.varModule.rotate0)
            Assert.Equal(CShort(Cydeto.OrientationType.TopToRight), Cydeto.varModule.rotate90)
            Assert.Equal(CShort(Cydeto.OrientationType.TopToBottom), Cydeto.varModule.rotate180)
            Assert.Equal(CShort(Cydeto.OrientationType.TopToLeft), Cydeto.varModule.rotate270)
            ' The automatic 90-degree rotation code is fixed at 4.
            Assert.Equal(4S, Cydeto.varModule.rotate90automatic)
        End Sub

        <Fact>
        Public Sub ReadByListFollowsTheUnits()
            ' Combo index 3 is Sentence; the out-of-range indexes -1 and 40 fall back to Word, and
            ' the unknown unit 99 maps back to index 0.
            Assert.Equal(Cydeto.varModule.READUNIT.ENUMRUNISentence, Cydeto.viewerModule.ReadByComboCode(3))
            Assert.Equal(Cydeto.varModule.READUNIT.ENUMRUNIWord, Cydeto.viewerModule.ReadByComboCode(-1))
            Assert.Equal(Cydeto.varModule.READUNIT.ENUMRUNIWord, Cydeto.viewerModule.ReadByComboCode(40))
            Assert.Equal(4S, Cydeto.viewerModule.ReadByComboIndex(Cydeto.varModule.READUNIT.ENUMRUNIParagraph))
            Assert.Equal(0S, Cydeto.viewerModule.ReadByComboIndex(99))
            ' Indexes 0 to 6 go to a unit and back unchanged, so the two maps stay inverse over
            ' the whole list.
            For i As Integer = 0 To 6
                Assert.Equal(CShort(i), Cydeto.viewerModule.ReadByComboIndex(Cydeto.viewerModule.ReadByComboCode(i)))
            Next
        End Sub

        <Fact>
        Public Sub OnlineSearchKindsAgree()
            ' The two enums describe the same search kinds and must share their numbers.
            Assert.Equal(CShort(Cydeto.OnlineSearchType.onlSearchDALNELIO), CShort(Cydeto.Viewer.ONL_SEARCH_TYPE.ONL_SRCH_PUBLIC))
            Assert.Equal(CShort(Cydeto.OnlineSearchType.onlSearchMagazine), CShort(Cydeto.Viewer.ONL_SEARCH_TYPE.ONL_SRCH_MAG))
            ' The program's own update search is number 2 (frmAutoUpdate).
            Assert.Equal(2S, CShort(Cydeto.OnlineSearchType.ksOnlSrchUpgrade))
            Assert.Equal(2S, CShort(Cydeto.Viewer.ONL_SEARCH_TYPE.ONL_SRCH_PATCH))
            Assert.Equal(1S, CShort(Cydeto.OnlineBooksConstants.SortType.srtByAlphaNum))
        End Sub

        <Fact>
        Public Sub WindowsValuesAreKept()
            ' These are Win32 values: MB_YESNOCANCEL 3, IDCANCEL 2, IDNO 7, and the primary
            ' language ids Dutch 0x13, German 0x07 and French 0x0C.
            Assert.Equal(3, Cydeto.tagArgs1.MB_YESNOCANCEL)
            Assert.Equal(2, Cydeto.tagArgs1.IDCANCEL)
            Assert.Equal(7, Cydeto.tagArgs1.IDNO)
            Assert.Equal(&H13S, CShort(Cydeto.PrimaryLanguage.Dutch))
            Assert.Equal(&H7S, CShort(Cydeto.PrimaryLanguage.German))
            Assert.Equal(&HCS, CShort(Cydeto.PrimaryLanguage.French))
            Assert.True(Cydeto.varModule.TRUE_Renamed)
        End Sub

        <Fact>
        Public Sub NoteAndSubDocumentKindsMatchTheirNumbers()
            ' Question notes share their number with bubble notes and answers with text notes, so
            ' a value read as one enum means the same thing in the other.
            Assert.Equal(1S, CShort(Cydeto.NoteType.BubbleNote))
            Assert.Equal(2S, CShort(Cydeto.NoteType.NoteText))
            Assert.Equal(CShort(Cydeto.NoteType.BubbleNote), CShort(Cydeto.NoteTypes.cwkNoteTypeQuestion))
            Assert.Equal(CShort(Cydeto.NoteType.NoteText), CShort(Cydeto.NoteTypes.cwkNoteTypeAnswer))
            Assert.Equal(0S, CShort(Cydeto.viWordNoteType.viWordNormal))
            Assert.Equal(2S, CShort(Cydeto.SubDocTypes.Footnote))
            Assert.Equal(5S, CShort(Cydeto.SubDocType.Note))
            Assert.Equal(6S, CShort(Cydeto.SubDocType.Bibliography))
            Assert.Equal(3S, CShort(Cydeto.SubDocumentType.splitScreenType))
            Assert.Equal(4S, CShort(Cydeto.SubDocumentType.ReviewDocument))
        End Sub

        <Fact>
        Public Sub ThumbnailSizesRunFromSmallestToJumbo()
            ' The sizes grow with their numbers, from Smallest at 1 to Jumbo at 6.
            Assert.Equal(1S, CShort(Cydeto.ThumbNailSizeType.Smallest))
            Assert.Equal(3S, CShort(Cydeto.ThumbNailSizeType.Medium))
            Assert.Equal(6S, CShort(Cydeto.ThumbNailSizeType.Jumbo))
        End Sub

        <Fact>
        Public Sub AssignmentDatesStayInOrder()
            ' b is the begin moment and d the due moment, and the first argument picks which one
            ' is tested.
            Dim b As New Date(2026, 3, 2, 9, 0, 0)
            Dim d As New Date(2026, 3, 10, 17, 0, 0)
            ' With kind 5 a time on the due day before the due hour passes, and the next day
            ' fails.
            Assert.True(Cydeto.frmEditViewAssignment.AssignmentDatesValid(5, New Date(2026, 3, 10), b, d))
            Assert.False(Cydeto.frmEditViewAssignment.AssignmentDatesValid(5, New Date(2026, 3, 11), b, d))
            ' With kind 6 an hour earlier than b on the same day passes while the day before
            ' fails, so only the day is compared.
            Assert.True(Cydeto.frmEditViewAssignment.AssignmentDatesValid(6, New Date(2026, 3, 2, 8, 0, 0), b, d))
            Assert.False(Cydeto.frmEditViewAssignment.AssignmentDatesValid(6, New Date(2026, 3, 1), b, d))
            ' Kind 4 fails even when given the begin moment itself.
            Assert.False(Cydeto.frmEditViewAssignment.AssignmentDatesValid(4, b, b, d))
        End Sub

        <Fact>
        Public Sub AnswersAreListedByPageAndNote()
            ' Sequence packs the page and the note as page × 65536 + note, so 3 × 65536 + 7 prints
            ' as "3.7".
            Dim qm As New KWSClasses.KWSQuestionMap With {.Questions = New KWSClasses.KWSQuestion() {
                New KWSClasses.KWSQuestion With {.Sequence = 3 * 65536 + 7, .Answer = "Paris"},
                New KWSClasses.KWSQuestion With {.Sequence = 1 * 65536 + 2, .Answer = "two" & vbCrLf & "lines"}}}
            ' Answers keep the order they have in the input, not sorted by page. Each is written
            ' as "page.note: answer" followed by CrLf, a line break inside an answer becomes one
            ' space, and Nothing gives "".
            Dim text As String = Cydeto.frmAssignmentPal.AnswersAsText(qm)
            Assert.Equal("3.7: Paris" & vbCrLf & "1.2: two lines" & vbCrLf, text)
            Assert.Equal("", Cydeto.frmAssignmentPal.AnswersAsText(Nothing))
        End Sub

    End Class

End Namespace
