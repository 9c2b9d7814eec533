Imports System.Collections.Generic
Imports System.Drawing
Imports Xunit

Namespace RulesTests

    ''' <summary>
    ''' Rules computed by the routines: character clean-up, word, sentence and
    ''' paragraph bounds, find, toolbar lists, highlight rectangles, bibliography exclusions.
    ''' </summary>
    Public Class TextRulesTests

        <Fact>
        Public Sub FixUnicodeGivesPlainPunctuation()
            ' Curly double and single quotes come back straight, the no-break space becomes a
            ' plain space, the em dash one hyphen and the ellipsis three full stops, so the
            ' 9-character input turns into the plain string asserted below.
            Dim s As String = ChrW(&H201C) & "It" & ChrW(&H2019) & "s" & ChrW(&HA0) & "a" & ChrW(&H2014) & "test" & ChrW(&H2026) & ChrW(&H201D)
            Assert.Equal("""It's a-test...""", Cydeto.TextBoxModule.FixUnicode(s))
            ' The soft hyphen is dropped, not turned into a visible hyphen, so a word broken
            ' across lines joins back up.
            Assert.Equal("cooperate", Cydeto.TextBoxModule.FixUnicode("co" & ChrW(&HAD) & "operate"))
            ' A Nothing input yields an empty string, so callers need no null check first.
            Assert.Equal("", Cydeto.TextBoxModule.FixUnicode(Nothing))
        End Sub

        <Fact>
        Public Sub FixOCRUnicodeSplitsLigatures()
            ' Each ligature is split into its letters: fi, fl and ffi each become two or three
            ' ordinary characters, so the text grows by 3 characters here.
            Assert.Equal("first flight office", Cydeto.TextBoxModule.FixOCRUnicode(ChrW(&HFB01) & "rst " & ChrW(&HFB02) & "ight o" & ChrW(&HFB03) & "ce"))
            ' The OCR clean-up also straightens the right single quote, as FixUnicode does.
            Assert.Equal("don't", Cydeto.TextBoxModule.FixOCRUnicode("don" & ChrW(&H2019) & "t"))
        End Sub

        <Fact>
        Public Sub IsLowerTakesCharacterCodes()
            ' IsLower takes a numeric character code, not a Char, which is why each argument goes
            ' through Asc or AscW.
            Assert.True(Cydeto.TextBoxModule.IsLower(Asc("a")))
            Assert.False(Cydeto.TextBoxModule.IsLower(Asc("A")))
            Assert.False(Cydeto.TextBoxModule.IsLower(Asc("-")))
            ' A non-ASCII lower-case letter also counts, so the test is not limited to a to z.
            Assert.True(Cydeto.TextBoxModule.IsLower(AscW("é"c)))
        End Sub

        <Fact>
        Public Sub ParagraphIndexCountsCrLfOnce()
            ' Indexes run o0 n1 e2, CR3, LF4, t5, so index 5 is in paragraph 1; if CR and LF each
            ' counted as a break it would be paragraph 2.
            Dim text As String = "one" & vbCrLf & "two" & vbLf & "three"
            Assert.Equal(0, Cydeto.TextBoxModule.ParagraphIndexIn(text, 2))
            Assert.Equal(1, Cydeto.TextBoxModule.ParagraphIndexIn(text, 5))
            Assert.Equal(2, Cydeto.TextBoxModule.ParagraphIndexIn(text, text.Length - 1))
            ' An empty text gives paragraph 0 even for a position past its end.
            Assert.Equal(0, Cydeto.TextBoxModule.ParagraphIndexIn("", 5))
        End Sub

        <Fact>
        Public Sub WordBoundsAtCaretOrWordBefore()
            Dim s, e As Integer
            ' Position 5 falls inside "quick" (indexes 4 to 8), and e is exclusive, so
            ' Substring(s, e - s) gives the word.
            Assert.True(Cydeto.TextBoxModule.WordBoundsAt("the quick fox", 5, s, e))
            Assert.Equal("quick", "the quick fox".Substring(s, e - s))
            ' In the gap after a word, the word before is taken.
            Assert.True(Cydeto.TextBoxModule.WordBoundsAt("the quick,  fox", 10, s, e))
            ' Index 10 is the space after the comma; no word covers it, so the word before is
            ' returned, without the comma.
            Assert.Equal("quick", "the quick,  fox".Substring(s, e - s))
            ' Surrounding quote marks are trimmed, but the apostrophe inside the word stays part
            ' of it.
            Assert.True(Cydeto.TextBoxModule.WordBoundsAt("'don't' go", 0, s, e))
            Assert.Equal("don't", "'don't' go".Substring(s, e - s))
            ' Text with no word at all returns False, and s and e should not be read.
            Assert.False(Cydeto.TextBoxModule.WordBoundsAt("   ", 2, s, e))
        End Sub

        <Fact>
        Public Sub FindTextInHonoursCaseWholeWordAndDirection()
            ' Indexes: "Cat" 0, "scatter" 4 with "cat" inside at 5, "cat" 12, "CAT" 16.
            Dim text As String = "Cat scatter cat CAT"
            ' With the fourth argument False the case is ignored, so "Cat" at 0 matches.
            Assert.Equal(0, Cydeto.TextBoxModule.FindTextIn(text, "cat", 0, False, True, True))
            ' From index 1 with whole words on, the "cat" inside "scatter" is skipped and 12 is
            ' found.
            Assert.Equal(12, Cydeto.TextBoxModule.FindTextIn(text, "cat", 1, False, True, True))
            ' With the fourth argument True the case must match, so even from 0 the first hit is
            ' 12.
            Assert.Equal(12, Cydeto.TextBoxModule.FindTextIn(text, "cat", 0, True, True, True))
            ' With whole words off, the match inside "scatter" at 5 counts.
            Assert.Equal(5, Cydeto.TextBoxModule.FindTextIn(text, "cat", 1, False, False, True))
            ' With the last argument False the search runs backwards from 16 and returns 12, not
            ' the "CAT" that starts at 16.
            Assert.Equal(12, Cydeto.TextBoxModule.FindTextIn(text, "cat", 16, False, True, False))
            Assert.Equal(-1, Cydeto.TextBoxModule.FindTextIn(text, "dog", 0, False, False, True))
        End Sub

    End Class

    ''' <summary>
    ''' Sentence and paragraph bounds, both on a passed string with 0-based exclusive ends and
    ''' through the finders that read the shared reading string.
    ''' </summary>
    Public Class SentenceParagraphTests

        Private Const Page As String = "Dr. Smith came home. He sat down!  ""Why?"" she asked." & vbCrLf & "Next line here."

        <Fact>
        Public Sub SentenceEndsAfterMarkAndClosingQuotes()
            Dim s, e As Integer
            ' Position 4 is in "Smith"; the full stop of "Dr." does not end the sentence, which
            ' runs from 0 to just after "home.".
            Cydeto.Paragraph.SentenceBoundsIn(Page, 4, s, e)
            Assert.Equal("Dr. Smith came home.", Page.Substring(s, e - s))
            Cydeto.Paragraph.SentenceBoundsIn(Page, Page.IndexOf("sat"), s, e)
            ' The sentence starts right after the previous full stop, so its leading space is
            ' included, and it ends after the "!".
            Assert.Equal(" He sat down!", Page.Substring(s, e - s))
            Cydeto.Paragraph.SentenceBoundsIn(Page, Page.IndexOf("Why"), s, e)
            ' Both leading spaces belong to the sentence, and the closing quote after "?" is kept
            ' inside it.
            Assert.Equal("  ""Why?""", Page.Substring(s, e - s))
        End Sub

        <Fact>
        Public Sub ParagraphBoundsStopAtLineBreaks()
            Dim p As Integer = Page.IndexOf("Next")
            ' Any position in the last line maps back to the first character after the CR LF.
            Assert.Equal(p, Cydeto.Paragraph.ParagraphStartIn(Page, p + 3))
            ' The last paragraph ends at the text length, since no line break follows it.
            Assert.Equal(Page.Length, Cydeto.Paragraph.ParagraphEndIn(Page, p + 3))
            ' The end is the index of the CR, so the line break itself is outside the paragraph.
            Assert.Equal(Page.IndexOf(vbCr), Cydeto.Paragraph.ParagraphEndIn(Page, 0))
        End Sub

        <Fact>
        Public Sub OneBasedFindersOnTheReadingString()
            ' These finders read Reading.FullPageStr and FullPageLength, which must both be set
            ' before the calls; the tests run one at a time, so this shared state is not raced.
            Cydeto.Reading.FullPageStr = "One two. Three four." & vbCrLf & "Five."
            Cydeto.Reading.FullPageLength = Cydeto.Reading.FullPageStr.Length
            ' Adding 1 turns the 0-based index 15 into the 1-based position 16 the finders expect.
            Dim pos As Integer = Cydeto.Reading.FullPageStr.IndexOf("four") + 1
            Dim b As Integer = Cydeto.Paragraph.FindBeginOfSentence(pos, True)
            Dim e As Integer = Cydeto.Paragraph.FindEndOfSentence(pos)
            ' With True the begin skips leading blanks: b is 10 (the "T") and e is 21, one past
            ' the full stop at 20, so Mid gives 11 characters.
            Assert.Equal("Three four.", Mid(Cydeto.Reading.FullPageStr, b, e - b))
            ' With False the begin is 9, taking in the space before "Three".
            Assert.Equal(" Three four.", Mid(Cydeto.Reading.FullPageStr, Cydeto.Paragraph.FindBeginOfSentence(pos, False), e - Cydeto.Paragraph.FindBeginOfSentence(pos, False)))
            Dim pb As Integer = Cydeto.Paragraph.FindBeginOfParagraph(pos, False)
            Dim pe As Integer = Cydeto.Paragraph.FindEndOfParagraph(pos)
            ' The paragraph runs from 1 to 21, stopping before the CR LF, so Mid gives its 20
            ' characters.
            Assert.Equal("One two. Three four.", Mid(Cydeto.Reading.FullPageStr, pb, pe - pb))
        End Sub

    End Class

    Public Class ToolbarAndStateTests

        <Fact>
        Public Sub ButtonListItemsAreImageKeys()
            ' Index 0 is not a button and gives an empty string.
            Assert.Equal(59, Cydeto.Toolbars.GetButtonListCount())
            Assert.Equal("New", Cydeto.Toolbars.GetButtonListItem(Cydeto.Toolbars.BUTTONID_NEW))
            Assert.Equal("ReadTheWeb", Cydeto.Toolbars.GetButtonListItem(Cydeto.Toolbars.BUTTONID_READTHEWEB))
            Assert.Equal("AppButton2_VBLM", Cydeto.Toolbars.GetButtonListItem(Cydeto.Toolbars.BUTTONID_LAUNCH_APP2))
            Assert.Equal("", Cydeto.Toolbars.GetButtonListItem(0))
            Assert.Equal(15, Cydeto.Toolbars.GetControlListCount())
            Assert.Equal("Zoom", Cydeto.Toolbars.GetControlListItem(Cydeto.Toolbars.CONTROLID_ZOOM))
        End Sub

        <Fact>
        Public Sub RemovedButtonsHaveNoRegistryKey()
            ' A removed button id yields an empty key, so no setting is read or written for it.
            Assert.Equal("", Cydeto.Toolbars.GetButtonRegKey(0, Cydeto.Toolbars.BUTTONID_REMOVED1))
            Assert.Equal("Save", Cydeto.Toolbars.GetButtonRegKey(1, Cydeto.Toolbars.BUTTONID_SAVE))
            Assert.Equal("Font", Cydeto.Toolbars.GetButtonRegKey(2, Cydeto.Toolbars.CONTROLID_FONT))
        End Sub

        <Fact>
        Public Sub SeparatorFlagsPerButtonBar()
            ' Separator flags are kept per bar and per position; setting one on bar 0 leaves bar 1
            ' unchanged, and the test clears it again so the shared state is left as it was.
            Cydeto.Toolbars.SetTBSeparatorEnabled(0, 7, True)
            Assert.True(Cydeto.Toolbars.GetTBSeparatorEnabled(0, 7))
            Assert.False(Cydeto.Toolbars.GetTBSeparatorEnabled(1, 7))
            Cydeto.Toolbars.SetTBSeparatorEnabled(0, 7, False)
            Assert.False(Cydeto.Toolbars.GetTBSeparatorEnabled(0, 7))
            Assert.False(Cydeto.Toolbars.GetTBSeparatorEnabled(2, 1))
        End Sub

        <Fact>
        Public Sub FeatureTransitionsMustNotAskForOpposites()
            ' Flags are combined with Or; a request asking for both halves of a pair is rejected,
            ' and so is None, which asks for nothing.
            Assert.True(Cydeto.StateModule.IsConsistentFeatureTransition(Cydeto.FeatureTransition.Enabled Or Cydeto.FeatureTransition.Shown))
            Assert.False(Cydeto.StateModule.IsConsistentFeatureTransition(Cydeto.FeatureTransition.Enabled Or Cydeto.FeatureTransition.Disabled))
            Assert.False(Cydeto.StateModule.IsConsistentFeatureTransition(Cydeto.FeatureTransition.Checked Or Cydeto.FeatureTransition.Unchecked))
            Assert.False(Cydeto.StateModule.IsConsistentFeatureTransition(Cydeto.FeatureTransition.None))
        End Sub

        <Fact>
        Public Sub EventAndConstantValues()
            ' These pin numeric values; 48 is the usual exclamation message-box style, and 9 is
            ' the Windows primary language code for English.
            Assert.Equal(48, CInt(Cydeto.varModule.ButtonTypeConstants.vbExclamation))
            Assert.Equal(&H400, CInt(Cydeto.StateModule.GUIBit.EditUnderlyingText))
            Assert.Equal(518, CInt(Cydeto.Datapoints.KWSEvents.U_SET_READ_UNIT_RESTORED))
            Assert.Equal(511, CInt(Cydeto.Datapoints.DataPointList.OCREngineSelection))
            Assert.Equal(476, CInt(Cydeto.Datapoints.DataPoint._476_CloseColumnNotes_Toolbar_Button))
            Assert.Equal(3, CInt(Cydeto.varModule.ClientType.WebBraille))
            Assert.Equal(9, Cydeto.Language.GetPrimaryLangFromID(Cydeto.KEngine.LangEngn.V11_V12_ENGLISH))
        End Sub

    End Class

    Public Class LayoutRulesTests

        <Fact>
        Public Sub WordRectanglesJoinPerLine()
            Dim rects As New List(Of Rectangle) From {New Rectangle(10, 10, 20, 10), New Rectangle(35, 12, 15, 10), New Rectangle(5, 30, 10, 10)}
            Dim lines As New List(Of Integer) From {1, 1, 2}
            Dim merged As List(Of Rectangle) = Cydeto.Highlight.MergeRectsByLine(rects, lines)
            Assert.Equal(2, merged.Count)
            ' (10,10,20,10) and (35,12,15,10) join into their bounding box: left 10, top 10, right
            ' 35+15=50, bottom 12+10=22.
            Assert.Equal(Rectangle.FromLTRB(10, 10, 50, 22), merged(0))
            ' A rectangle alone on its line comes back unchanged.
            Assert.Equal(New Rectangle(5, 30, 10, 10), merged(1))
        End Sub

        <Fact>
        Public Sub HyperlinkAndBookmarkTags()
            ' A tag made from the 1090519040 base plus 6 gives the negated offset, -6, while a tag
            ' of 0 gives 1.
            Assert.Equal(-6, Cydeto.Highlight.HyperlinkPositionFromHTag(1090519040 + 6))
            Assert.Equal(1, Cydeto.Highlight.HyperlinkPositionFromHTag(0))
            ' A tag on the 1073741824 base is a bookmark; one on the 1090519040 base is not.
            Assert.True(Cydeto.Highlight.IsBookmarkHTag(1073741824 + 3))
            Assert.False(Cydeto.Highlight.IsBookmarkHTag(1090519040 + 3))
        End Sub

        <Fact>
        Public Sub ExclusionarySpecPicksGroupForCount()
            Dim lower, upper As Integer
            Dim interim As String = Nothing
            ' For 25 items the group starting at 21 applies: lower is 19 and upper is 25 plus -1,
            ' 24, and the interim text is kept with its spaces.
            Cydeto.BibliographyFormatter.DecomposeExclusionarySpecFor("ES(21,19,-1,. . . )", 25, lower, upper, interim)
            Assert.Equal(19, lower)
            Assert.Equal(24, upper)
            Assert.Equal(". . . ", interim)
            Cydeto.BibliographyFormatter.DecomposeExclusionarySpecFor("ES(21,19,-1,. . . )", 5, lower, upper, interim)
            ' 5 items is below the group's threshold of 21, so lower is -1 and no group applies.
            Assert.Equal(-1, lower)
            ' Groups are split by ";"; 4 reaches 3 but not 8, so the first group gives lower 1,
            ' upper 4 plus 0, and " et al." with its leading space.
            Cydeto.BibliographyFormatter.DecomposeExclusionarySpecFor("ES(3,1,0, et al.;8,6,-1,...)", 4, lower, upper, interim)
            Assert.Equal(1, lower)
            Assert.Equal(4, upper)
            Assert.Equal(" et al.", interim)
        End Sub

        <Fact>
        Public Sub PictureSizesInTwipsAndBaseline()
            ' Unit 0 is inches: 1.5 times 1440 twips is 2160; unit 1 is centimetres, 2.54 being
            ' one inch, 1440.
            Assert.Equal(2160, Cydeto.frmPictureProps.DisplayTextToTwips("1.5", 0))
            Assert.Equal(1440, Cydeto.frmPictureProps.DisplayTextToTwips("2.54", 1))
            ' 1500 twips at 15 twips per pixel is 100 pixels; mode 0 gives 0, mode 1 half, 50, and
            ' mode 2 the whole 100.
            Assert.Equal(0, Cydeto.frmPictureProps.BaselineDescentPixels(0, 1500, 15))
            Assert.Equal(50, Cydeto.frmPictureProps.BaselineDescentPixels(1, 1500, 15))
            Assert.Equal(100, Cydeto.frmPictureProps.BaselineDescentPixels(2, 1500, 15))
        End Sub

        <Fact>
        Public Sub EditPanelWordNumbers()
            ' Word numbers start at 1 and a run of spaces is one break: index 7 is the "b" of
            ' "beta", word 2, and index 13 is inside "gamma", word 3.
            Assert.Equal(1, Cydeto.EditOCR.WordNumAtPos("alpha  beta gamma", 2))
            Assert.Equal(2, Cydeto.EditOCR.WordNumAtPos("alpha  beta gamma", 7))
            Assert.Equal(3, Cydeto.EditOCR.WordNumAtPos("alpha  beta gamma", 13))
        End Sub

        <Fact>
        Public Sub AutoSpellKeyKinds()
            Assert.True(Cydeto.autoSpell.IsWordKey(Asc("A")))
            Assert.True(Cydeto.autoSpell.IsWordBreakKey(32))
            ' 32 is the space key and 190 the full-stop key code, both ending a word.
            Assert.True(Cydeto.autoSpell.IsWordBreakKey(190))
            Assert.False(Cydeto.autoSpell.IsWordBreakKey(Asc("A")))
        End Sub

    End Class

    Public Class AssignmentRulesTests

        <Fact>
        Public Sub StudentNamesFallBackToLogin()
            ' First and last name are joined by one space.
            Assert.Equal("Ann Lee", Cydeto.frmAddStudentsToAssignment.StudentDisplayName(New KWSClasses.KWSUser With {.FirstName = "Ann", .LastName = "Lee", .Login = "alee"}))
            ' With no names set the login is shown instead.
            Assert.Equal("alee", Cydeto.frmAddStudentsToAssignment.StudentDisplayName(New KWSClasses.KWSUser With {.Login = "alee"}))
        End Sub

        <Fact>
        Public Sub ResponseTypeChoices()
            ' Each response type maps to a fixed combo index: no response is 1, a new document 3.
            Assert.Equal(1, Cydeto.frmNewAssignment.ResponseTypeComboIndex(LORNETIXClasses.LORNETIXTaskTypeExpectedResponseType.NoResponse))
            Assert.Equal(3, Cydeto.frmNewAssignment.ResponseTypeComboIndex(LORNETIXClasses.LORNETIXTaskTypeExpectedResponseType.AnswerTypeNewDocument))
        End Sub

        <Fact>
        Public Sub DocumentsFilteredByChangeDate()
            Dim older As New KWSClasses.KWSDocInfo With {.Title = "old"}
            older.DocHistory.LastModifiedTime = New Date(2020, 1, 10)
            Dim newer As New KWSClasses.KWSDocInfo With {.Title = "new"}
            newer.DocHistory.LastModifiedTime = New Date(2021, 6, 1)
            Dim docs = New KWSClasses.KWSDocInfo() {older, newer}
            ' Only the document changed after 1 Jan 2021 is kept; Date.MinValue as the second
            ' argument sets no limit there.
            Dim kept = Cydeto.modKWS.FilterByDate(docs, Date.MinValue, New Date(2021, 1, 1))
            Assert.Single(kept)
            Assert.Equal("new", kept(0).Title)
            ' With both dates at Date.MinValue nothing is filtered out.
            Assert.Equal(2, Cydeto.modKWS.FilterByDate(docs, Date.MinValue, Date.MinValue).Length)
            ' A first date of 2019 keeps neither document, and the result is Nothing, not an empty
            ' array.
            Assert.Null(Cydeto.modKWS.FilterByDate(docs, New Date(2019, 1, 1), Date.MinValue))
        End Sub

    End Class

End Namespace
