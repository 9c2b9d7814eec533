' Drives the rich-text controls of document windows. It handles formatting commands (font, size,
' style, spacing, alignment, colour), printing through a PrintDocument page handler, loading,
' saving and backup, and extracting text, bookmarks, highlights and notes into new text documents.
' For printing, TextBoxPrintBox seeds the module's print fields and calls Print,
' TextPrintPageHandler reads and advances those fields one page per event, and TextEndPrintHandler
' empties the print control. Colour runs are found by selecting ranges and reading the control's
' colour back, so the colour helpers move the selection of the box they work on. Extraction either
' merges bookmarks, highlights and notes by position page by page, or emits each annotation kind
' in turn, with NoteExtractionSequencer stepping through the note kinds. Option Compare Text makes
' string comparisons here case-insensitive, including Like, the = on file names and the > used to
' sort bookmarks.
Option Compare Text

Imports System.Drawing.Printing

Module TextBoxModule
    Public Const TextBoxMaxStringLength As Short = 28000

    ''' <summary>
    ''' Default colours of the text, background, word, selection and highlight settings, as the
    ''' QBColor numbers GetColor takes. oldRed is the red of settings saved before the new colours.
    ''' </summary>
    Public Enum newColorType As Short
        newBlack = 0
        oldRed = 4
        newBlue = 9
        newLightBlue = 11
        newRed = 12
        newYellow = 14
        newWhite = 15
    End Enum

    ''' <summary>
    ''' Print job state shared by TextBoxPrintBox, which seeds it, and TextPrintPageHandler, which
    ''' advances it once per printed page. CopiesToPrint drops by one after each full pass over the
    ''' page range. printDocTag names the document whose print control is rendered.
    ''' </summary>
    Private CopiesToPrint As Short
    Private printDocTag As Short
    ''' <summary>
    ''' printFirstPage and printLastPage bound the pages printed, and printNextPage is the page the
    ''' next PrintPage event prints. In the single-box path these one-based numbers are handed to
    ''' TextBoxPageStart, which takes zero-based page numbers.
    ''' </summary>
    Private printFirstPage As Integer
    Private printLastPage As Integer
    Private printNextPage As Integer
    ''' <summary>
    ''' Set by TextBoxPrintFile when an EPUB or DAISY document's current section has more than one
    ''' page. In that case each page is navigated to and copied into the print control on its own,
    ''' instead of paginating one copied box.
    ''' </summary>
    Private printManyDocPages As Boolean
    ''' <summary>
    ''' printNextPos is the character offset in the print control where the next page begins in the
    ''' single-box path. It starts at 0 and is rewound to the first page's start after each copy.
    ''' </summary>
    Private printNextPos As Integer
    Private printLastPos As Integer

    ''' <summary>
    ''' Undoes WaitPointers. It puts the default cursor back on the main window and all its
    ''' controls, then on each live document's image area and controls, and sets the pointer codes
    ''' on the document's three text boxes.
    ''' </summary>
    Public Sub ActivePointers()

        UpdateCursorsInContainer(gMDIParent, Cursors.Default)

        ' Document is indexed from 1, and slots flagged Deleted in DocState are skipped, so the
        ' array can hold entries for closed windows.
        For i As Short = 1 To UBound(Document)
            If Not DocState(i).Deleted Then
                SetImagePointer(i, OLDVBDEFAULT, Nothing)
                UpdateCursorsInContainer(Document(i), Cursors.Default)
                With Document(i)
                    .TextBox1.MousePointer = CType(3, ATX45Lib.enumMousePointerLTD)
                    .TextBox2.MousePointer = CType(3, ATX45Lib.enumMousePointerLTD)
                    .TextBox3.MousePointer = CType(3, ATX45Lib.enumMousePointerLTD)
                    .TextBox1.MouseHPointer = CType(13, ATX45Lib.enumMousePointer)
                    .TextBox2.MouseHPointer = CType(13, ATX45Lib.enumMousePointer)
                    .TextBox3.MouseHPointer = CType(13, ATX45Lib.enumMousePointer)
                    .imgClose.Cursor = Cursors.Default
                End With
            End If
        Next
    End Sub

    ''' <summary>
    ''' Rewrites each valid font table entry of the document's text box with PointSize in the size
    ''' slot, keeping the other fields FontTableGet returned. Entries for which FontTableGet returns
    ''' 0 are left as they are. An error asserts and resumes at the next statement, so one failing
    ''' entry does not end the walk.
    ''' </summary>
    Public Sub ChangeASCIIFontSizes(DocTag As Short, PointSize As Short)
        On Error GoTo errorhandler
        Dim ValidFont As Boolean, sCharSet As Short
        Dim CharSet As Short, LfHeight As Short, sLfHeight As Short
        Dim sFontAttr As Short
        Dim sPitch As Short, FontAttr As Short
        Dim Pitch As Short, Family As Short, sFamily As Short
        Dim FontName As String = "", FontInfo As Short

        Dim index As Short, Result As Short

        gReadDocTag = DocTag
        Dim TextBoxControl As AxATX45Lib.AxATX45 = Document(DocTag).TextBox
        With TextBoxControl
            ' The loop bound is whatever FontTableSize reads back after this assignment. If it
            ' reads back 0, the loop body does not run.
            .FontTableSize = 0
            For index = 0 To .FontTableSize - 1
                FontInfo = index
                ValidFont = ATX45API.FontTableGet(TextBoxControl, FontInfo, CharSet, LfHeight, FontName, sLfHeight, sFontAttr, sPitch, sFamily, FontAttr, Pitch, Family, sCharSet) <> 0
                If ValidFont Then
                    Result = ATX45API.FontTablePut(TextBoxControl, FontInfo, CharSet, LfHeight, FontName, PointSize, sFontAttr, sPitch, sFamily, FontAttr, Pitch, Family, sCharSet)
                End If
            Next
        End With
        Exit Sub

errorhandler:
        Call Assert(False, "ChangeASCIIFontSizes")
        Resume Next
    End Sub

    ''' <summary>
    ''' Applies single, double or triple spacing (1 to 3) to the active document. The spacing combo
    ''' and the three toggle buttons are synced first, so the UI shows the choice even when no
    ''' document takes it.
    ''' </summary>
    Public Sub ChangeLineSpacing(NewSpacing As Short)
        Dim Choice As Short

        On Error GoTo errorhandler
        ' Out-of-range values leave both the UI and the document untouched.
        If NewSpacing < 1 Or NewSpacing > 3 Then Exit Sub

        SetComboIndex(ComboFeature.WritingLineSpacing, NewSpacing - 1)

        CheckFeature(ButtonFeature.SingleSpacing, NewSpacing = 1)
        CheckFeature(ButtonFeature.DoubleSpacing, NewSpacing = 2)
        CheckFeature(ButtonFeature.TripleSpacing, NewSpacing = 3)

        ' FalseClick is raised while code sets these controls (UpdateWritingControls does so
        ' around its updates). In that case only the UI is synced here and the document is not
        ' reformatted.
        If FalseClick > 0 Then Exit Sub
        If fileModule.NoActiveDocument() Then Exit Sub

        ' Maps the spacing level to a multiple of the font height: level 1 gives 1, level 2 gives
        ' 3 and level 3 gives 5.
        Select Case NewSpacing
            Case 1 : Choice = 1
            Case 2 : Choice = 3
            Case 3 : Choice = 5
        End Select

        gReadDocTag = ActiveDocumentTag()
        With Document(gReadDocTag)
            If .IsDisplayingPicture() Then Exit Sub
            ' Spacing is FontSize * gTwipsPerPixel * Choice. For example, font size 12 with
            ' gTwipsPerPixel 15 and double spacing gives 12 * 15 * 3 = 540.
            .TextBox.LineSpacing = .TextBox.FontSize * gTwipsPerPixel * Choice
            .ContainsComplexText = True
            .MarkDirty()
        End With
        Exit Sub
errorhandler:
        Call Assert(False, "ChangeLineSpacing")
        Resume Next
    End Sub

    ''' <summary>
    ''' Scales the stored height (sLfHeight) of each valid font table entry by ZoomDiff, rounding
    ''' with CShort. For example, a height of 240 with ZoomDiff 1.5 becomes 360.
    ''' </summary>
    Public Sub ChangeRTFFontSizes(DocTag As Short, ZoomDiff As Single)
        On Error GoTo errorhandler
        Dim ValidFont As Boolean, sCharSet As Short
        Dim CharSet As Short, LfHeight As Short, sLfHeight As Short
        Dim sFontAttr As Short
        Dim sPitch As Short, FontAttr As Short
        Dim Pitch As Short, Family As Short, sFamily As Short
        Dim FontName As String = "", FontInfo As Short

        Dim index As Short, Result As Short

        ' A factor of exactly 1 leaves the table untouched.
        If ZoomDiff = 1 Then Exit Sub

        With Document(DocTag)
            .TextBox.FontTableSize = 0
            For index = 0 To .TextBox.FontTableSize - 1
                FontInfo = index
                ValidFont = ATX45API.FontTableGet(.TextBox, FontInfo, CharSet, LfHeight, FontName, sLfHeight, sFontAttr, sPitch, sFamily, FontAttr, Pitch, Family, sCharSet) <> 0
                If ValidFont Then
                    ' If the product overflows a Short, this assignment fails, the handler asserts
                    ' and resumes, and FontTablePut writes the entry back with its old height.
                    sLfHeight = CShort(sLfHeight * ZoomDiff)
                    Result = ATX45API.FontTablePut(.TextBox, FontInfo, CharSet, LfHeight, FontName, sLfHeight, sFontAttr, sPitch, sFamily, FontAttr, Pitch, Family, sCharSet)
                End If
            Next
        End With
        Exit Sub

errorhandler:
        Call Assert(False, "ChangeRTFFontSizes")
        Resume Next
    End Sub

    ''' <summary>
    ''' Accepts only codes 0, 1 and 2. As SetTextAlignmentUI maps them, 0 is left, 1 is right and 2
    ''' is centre. As in ChangeLineSpacing, the UI is synced before the FalseClick and
    ''' active-document checks.
    ''' </summary>
    Public Sub ChangeTextAlignment(NewAlignment As Short)
        If NewAlignment <> 0 And NewAlignment <> 1 And NewAlignment <> 2 Then Exit Sub

        SetTextAlignmentUI(NewAlignment)

        If FalseClick > 0 Then Exit Sub
        If fileModule.NoActiveDocument() Then Exit Sub

        gReadDocTag = ActiveDocumentTag()
        With Document(gReadDocTag)
            If .IsDisplayingPicture() Then Exit Sub
            .TextBox.Alignment = NewAlignment
            .ContainsComplexText = True
            .MarkDirty()
        End With
    End Sub

    ''' <summary>
    ''' True when the last character's code is below 33, that is a space or a control character such
    ''' as CR, LF or tab.
    ''' </summary>
    Public Function HasTrailingWhiteSpace(Data As String) As Boolean
        On Error Resume Next

        HasTrailingWhiteSpace = False
        ' For an empty string, Right returns "" and Asc raises an error. On Error Resume Next then
        ' skips this assignment, leaving the False set above.
        HasTrailingWhiteSpace = Asc(Right(Data, 1)) < 33
    End Function

    ''' <summary>
    ''' Does nothing without an active document (tag below 1) or when the document is not showing
    ''' text. Otherwise it stops any reading in progress before asking the document to insert the
    ''' break.
    ''' </summary>
    Public Sub InsertPageBreak()
        gReadDocTag = ActiveDocumentTag()
        If gReadDocTag < 1 Then Exit Sub
        If Not Document(gReadDocTag).IsDisplayingText() Then Exit Sub

        If ReadingInProgress() Then StopReadingCommand()

        Document(gReadDocTag).InsertPageBreak(True)
    End Sub

    ''' <summary>
    ''' Stores the style in the globals and the preference store, then applies it to the active
    ''' document's text box if that box is visible. The document is marked changed only when text is
    ''' selected (SelLength above 0).
    ''' </summary>
    Public Sub ChangeFontStyle(bBold As Boolean, ByRef bItalic As Boolean, ByRef bUnderline As Boolean)
        Dim Choice As Short

        On Error GoTo errorhandler

        gFontBold = bBold
        gFontItalic = bItalic
        gFontUnderline = bUnderline

        SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Fonts", "FontBold", CStr(gFontBold))
        SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Fonts", "FontItalic", CStr(gFontItalic))
        SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Fonts", "FontUnderline", CStr(gFontUnderline))

        ' ActiveDocumentTag is called without parentheses. A result of 0 or less means no
        ' document, so only the preferences are saved.
        Choice = ActiveDocumentTag

        Dim TextBoxControl As AxATX45Lib.AxATX45

        If Choice > 0 Then
            TextBoxControl = Document(Choice).TextBox
            If TextBoxControl.Visible Then
                TextBoxControl.FontBold = gFontBold
                TextBoxControl.FontItalic = gFontItalic
                TextBoxControl.FontUnder = gFontUnderline
                If TextBoxControl.SelLength > 0 Then
                    Document(Choice).ContainsComplexText = True
                    Document(Choice).MarkDirty()
                End If
            End If
            TextBoxControl = Nothing
        End If
        Exit Sub

errorhandler:
        Assert(False, "TextBoxModule::ChangeFontStyle()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Applies a font to Start..Start+Length of the active document. It saves the user's selection,
    ''' selects the target range, sets FontName, then reselects the saved range so the visible
    ''' selection is unchanged. MarkDirty runs even for a zero-length range, but complex text is
    ''' flagged only for a non-empty one.
    ''' </summary>
    Public Sub TextBoxChangeFont(Start As Integer, Length As Integer, Font As String)
        On Error GoTo errorhandler
        Dim tStart As Integer, tLength As Integer

        gReadDocTag = ActiveDocumentTag()
        With Document(gReadDocTag)
            With .TextBox
                tStart = .SelStart
                tLength = .SelLength
                TextBoxSelect(gReadDocTag, Start, Length)

                .FontName = Font

                TextBoxSelect(gReadDocTag, tStart, tLength)
            End With
            If Length > 0 Then .ContainsComplexText = True
            .MarkDirty()
        End With

        Exit Sub

errorhandler:
        Assert(False, "TextBoxChangeFont")
        Resume Next
    End Sub

    ''' <summary>
    ''' Same save, select, apply, restore pattern as TextBoxChangeFont, but without an error
    ''' handler, so a failure propagates to the caller.
    ''' </summary>
    Public Sub TextBoxChangeFontSize(Start As Integer, Length As Integer, size As Short)
        gReadDocTag = ActiveDocumentTag()
        Dim tStart, tLength As Integer
        With Document(gReadDocTag)
            With .TextBox
                tStart = .SelStart
                tLength = .SelLength
                TextBoxSelect(gReadDocTag, Start, Length)

                .FontSize = size

                TextBoxSelect(gReadDocTag, tStart, tLength)
            End With
            If Length > 0 Then .ContainsComplexText = True
            .MarkDirty()
        End With
    End Sub

    ''' <summary>
    ''' Reports whether the OLE colour `color` appears as font colour anywhere in
    ''' Start..Start+Length, by selecting the range and reading FontColor back. A match returns
    ''' True. A read of 16773120 splits the range at CInt(Length / 2) and searches the first half,
    ''' then the second. Any other colour returns False, and so does a zero length. Example: Length
    ''' 5 gives Mid 2 (CInt rounds 2.5 to even), so halves of 2 and 3. The box's selection is left
    ''' on the last range examined.
    ''' </summary>
    Public Function TextColorIsUsed(ByVal TextBox As AxATX45Lib.AxATX45, Start As Integer, Length As Integer, ByVal color As Integer) As Boolean
        On Error GoTo errorhandler
        Dim FontBackColor As Integer
        Dim Mid As Integer

        TextColorIsUsed = False

        If Length = 0 Then Exit Function

        TextColorIsUsed = True
        TextBoxSelectTextBox(TextBox, Start, Length)
        ' FontBackColor holds the foreground colour here, despite its name.
        FontBackColor = ColorTranslator.ToOle(TextBox.FontColor)
        If FontBackColor = color Then Exit Function

        If FontBackColor = 16773120 Then
            Mid = CInt(Length / 2#)
            If TextColorIsUsed(TextBox, Start, Mid, color) Then Exit Function
            TextColorIsUsed = TextColorIsUsed(TextBox, Start + Mid, Length - Mid, color)
        Else
            TextColorIsUsed = False
        End If

        Exit Function
errorhandler:
        Assert(False, "TextColorIsUsed")
        Return False
    End Function

    ''' <summary>
    ''' Same split search as TextColorIsUsed, but reading FontBackColor instead of FontColor.
    ''' </summary>
    Public Function BackColorIsUsed(ByVal TextBox As AxATX45Lib.AxATX45, Start As Integer, Length As Integer, ByVal color As Integer) As Boolean
        On Error GoTo errorhandler
        Dim FontBackColor As Integer
        Dim Mid As Integer

        BackColorIsUsed = False

        If Length = 0 Then Exit Function

        BackColorIsUsed = True
        TextBoxSelectTextBox(TextBox, Start, Length)
        FontBackColor = ColorTranslator.ToOle(TextBox.FontBackColor)
        If FontBackColor = color Then Exit Function

        If FontBackColor = 16773120 Then
            Mid = CInt(Length / 2#)
            If BackColorIsUsed(TextBox, Start, Mid, color) Then Exit Function
            BackColorIsUsed = BackColorIsUsed(TextBox, Start + Mid, Length - Mid, color)
        Else
            BackColorIsUsed = False
        End If

        Exit Function
errorhandler:
        Assert(False, "BackColorIsUsed")
        Return False
    End Function

    ''' <summary>
    ''' Returns the nearer of the next font-colour change and the next back-colour change after Pos,
    ''' that is the smaller of the two results. A back-colour result of 0 defers to the font-colour
    ''' result. Example: font change at 40 and back change at 25 gives 25. Both searches move the
    ''' selection of TextBox.
    ''' </summary>
    Public Function TextColorChangePos(ByRef TextBox As AxATX45Lib.AxATX45, Pos As Integer, ByRef FontColor As Integer, ByRef BackColor As Integer) As Integer
        Dim pFontColor As Integer, pBackColor As Integer

        pFontColor = TextFontColorChangePos(TextBox, Pos, FontColor)
        pBackColor = TextFontBackColorChangePos(TextBox, Pos, BackColor)

        If pBackColor = 0 Or pFontColor < pBackColor Then
            Return pFontColor
        Else
            Return pBackColor
        End If
    End Function

    ''' <summary>
    ''' Binary search for the end of the run of `color` that starts at Pos. early is the furthest
    ''' point whose range from Pos read back as `color`, and late starts at the text end. Each step
    ''' selects early up to the midpoint, Int((early + late + 1) / 2). A match moves early to the
    ''' midpoint and a miss moves late there. The search ends when the midpoint reaches late,
    ''' returning late after a match or early after a miss. Example: Pos 10 and length 30 first test
    ''' 10..20.
    ''' </summary>
    Public Function TextFontColorChangePos(ByRef TextBox As AxATX45Lib.AxATX45, Pos As Integer, ByRef color As Integer) As Integer
        On Error GoTo errorhandler
        Dim FontColor As Integer
        Dim early, late, nextpos As Integer

        early = Pos
        late = TextBox.TextLength()

        Do
            nextpos = Int((early + late + 1) / 2)
            TextBoxSelectTextBox(TextBox, early, nextpos - early)
            ' The new midpoint is taken from the SelLength the control reports, not from the
            ' midpoint requested.
            nextpos = early + TextBox.SelLength
            FontColor = ColorTranslator.ToOle(TextBox.FontColor)
            If FontColor = color Then
                If late = nextpos Then
                    TextFontColorChangePos = late
                    Exit Do
                End If
                early = nextpos
            Else
                If late = nextpos Then
                    TextFontColorChangePos = early
                    Exit Do
                End If
                late = nextpos
            End If
        Loop
        Exit Function

errorhandler:
        Assert(False, "TextFontColorChangePos")
        Resume Next
    End Function

    ''' <summary>
    ''' Same forward binary search as TextFontColorChangePos, applied to the back colour.
    ''' </summary>
    Public Function TextFontBackColorChangePos(ByRef TextBox As AxATX45Lib.AxATX45, Pos As Integer, ByRef color As Integer) As Integer
        On Error GoTo errorhandler
        Dim FontBackColor As Integer
        Dim early, late, nextpos As Integer

        early = Pos
        late = TextBox.TextLength()

        Do
            nextpos = Int((early + late + 1) / 2)
            TextBoxSelectTextBox(TextBox, early, nextpos - early)
            nextpos = early + TextBox.SelLength
            FontBackColor = ColorTranslator.ToOle(TextBox.FontBackColor)
            If FontBackColor = color Then
                If late = nextpos Then
                    TextFontBackColorChangePos = late
                    Exit Do
                End If
                early = nextpos
            Else
                If late = nextpos Then
                    TextFontBackColorChangePos = early
                    Exit Do
                End If
                late = nextpos
            End If
        Loop
        Exit Function

errorhandler:
        Assert(False, "TextFontBackColorChangePos")
        Resume Next
    End Function

    ''' <summary>
    ''' Backward counterpart of TextColorChangePos. It takes the larger of the two backward results,
    ''' the one nearer to Pos, and a back-colour result of 0 defers to the font-colour one.
    ''' </summary>
    Public Function TextColorChangePosBack(ByRef TextBox As AxATX45Lib.AxATX45, Pos As Integer, ByRef FontColor As Integer, ByRef BackColor As Integer) As Integer
        Dim pFontColor As Integer, pBackColor As Integer

        pFontColor = TextFontColorChangePosBack(TextBox, Pos, FontColor)
        pBackColor = TextFontBackColorChangePosBack(TextBox, Pos, BackColor)
        If pBackColor = 0 Or pFontColor > pBackColor Then
            Return pFontColor
        Else
            Return pBackColor
        End If
    End Function

    ''' <summary>
    ''' Backward binary search for where the run of `color` ending at Pos begins, between early 0
    ''' and late Pos. Each step selects from Int((early + late) / 2) up to late. A match moves late
    ''' down, a miss moves early up. Example: a run from 12 to 20 where mixed ranges do not read as
    ''' `color`. Pos 20 tests 10..20 (miss, early 10), 15..20 (match, late 15), 12..15 (match, late
    ''' 12) and 11..12 (miss, early 11). The next midpoint is 11 and equals early, so 12 is
    ''' returned.
    ''' </summary>
    Public Function TextFontColorChangePosBack(ByRef TextBox As AxATX45Lib.AxATX45, Pos As Integer, ByRef color As Integer) As Integer
        On Error GoTo errorhandler
        Dim FontColor As Integer
        Dim early, late, nextpos As Integer

        early = 0
        late = Pos

        Do
            nextpos = Int((early + late) / 2)
            TextBoxSelectTextBox(TextBox, nextpos, late - nextpos)
            ' The midpoint is re-read from SelStart as the control reports it.
            nextpos = TextBox.SelStart
            FontColor = ColorTranslator.ToOle(TextBox.FontColor)
            If FontColor = color Then
                If late = nextpos Then
                    TextFontColorChangePosBack = early
                    Exit Do
                End If
                late = nextpos
            Else
                If early = nextpos Then
                    TextFontColorChangePosBack = late
                    Exit Do
                End If
                early = nextpos
            End If
        Loop
        Exit Function

errorhandler:
        Assert(False, "TextFontColorChangePosBack")
        Resume Next
    End Function

    Public Function TextFontBackColorChangePosBack(ByRef TextBox As AxATX45Lib.AxATX45, Pos As Integer, ByRef color As Integer) As Integer
        On Error GoTo errorhandler
        Dim FontBackColor As Integer
        Dim early, late, nextpos As Integer

        early = 0
        late = Pos

        Do
            nextpos = Int((early + late) / 2)
            TextBoxSelectTextBox(TextBox, nextpos, late - nextpos)
            nextpos = TextBox.SelStart
            FontBackColor = ColorTranslator.ToOle(TextBox.FontBackColor)
            If FontBackColor = color Then
                If late = nextpos Then
                    TextFontBackColorChangePosBack = early
                    Exit Do
                End If
                late = nextpos
            Else
                If early = nextpos Then
                    TextFontBackColorChangePosBack = late
                    Exit Do
                End If
                early = nextpos
            End If
        Loop
        Exit Function

errorhandler:
        Assert(False, "TextFontBackColorChangePosBack")
        Resume Next
    End Function

    ''' <summary>
    ''' Recolours a range. It selects the range through the document (DocTag) but reads the colour
    ''' from the TextBox argument, so both must refer to the same control. A read of 16773120 splits
    ''' the range in halves as in TextColorIsUsed. Otherwise FontColor becomes RGBColor unless the
    ''' current colour is one IsTextRGBHighlightOrHyperColor accepts, so highlight and hyperlink
    ''' runs keep their colour. The selection is left on the last range touched.
    ''' </summary>
    Public Sub TextColorChange(DocTag As Short, ByVal TextBox As AxATX45Lib.AxATX45, Start As Integer, Length As Integer, ByVal RGBColor As Integer)

        TextBoxSelect(DocTag, Start, Length)
        Dim FontBackColor As Integer = ColorTranslator.ToOle(TextBox.FontColor)
        If FontBackColor = 16773120 Then
            Dim Mid As Integer = CInt(Length / 2#)
            TextColorChange(DocTag, TextBox, Start, Mid, RGBColor)
            TextColorChange(DocTag, TextBox, Start + Mid, Length - Mid, RGBColor)
        ElseIf Not IsTextRGBHighlightOrHyperColor(FontBackColor) Then
            TextBox.FontColor = ColorTranslator.FromOle(RGBColor)
        End If

    End Sub

    ''' <summary>
    ''' Sets RGBColor as the font colour over the range, splitting on 16773120 as above. Runs
    ''' coloured GetColor(9) or GetColor(12), newBlue and newRed in newColorType, keep their colour.
    ''' A zero length returns at once.
    ''' </summary>
    Public Sub TextHighlightColorChange(DocTag As Short, ByVal TextBox As AxATX45Lib.AxATX45, Start As Integer, Length As Integer, ByVal RGBColor As Integer)
        If Length = 0 Then Exit Sub
        TextBoxSelect(DocTag, Start, Length)
        Dim FontBackColor = ColorTranslator.ToOle(TextBox.FontColor)
        If FontBackColor = 16773120 Then
            Dim mid = CInt(Length / 2#)
            TextHighlightColorChange(DocTag, TextBox, Start, mid, RGBColor)
            TextHighlightColorChange(DocTag, TextBox, Start + mid, Length - mid, RGBColor)
        Else
            If FontBackColor = GetColor(9) Then
                'Web hyper?
                Exit Sub
            End If
            If FontBackColor <> GetColor(12) Then
                TextBox.FontColor = ColorTranslator.FromOle(RGBColor)
            End If
        End If

    End Sub

    ''' <summary>
    ''' True for any code below 9, negatives included, and for 15. Every other code returns False.
    ''' </summary>
    Public Function TextColorOK(color As Short) As Boolean
        TextColorOK = True
        Select Case color
            Case Is < 9
            Case 15
            Case Else
                TextColorOK = False
        End Select
    End Function

    ''' <summary>
    ''' Tells whether an OLE colour equals the GetColor value for code 14, 11, 10, 13, 17 or 19, and
    ''' writes the matching code to clrCode. Codes are tried in that order, so if two codes share a
    ''' colour the first one wins. With no match, clrCode keeps the caller's value (15 when the
    ''' argument is omitted).
    ''' </summary>
    Public Function IsTextRGBHighlightColor(RGBColor As Integer, Optional ByRef clrCode As Short = 15) As Boolean
        IsTextRGBHighlightColor = False

        If RGBColor = 0 Then Exit Function
        If RGBColor = 16777215 Then Exit Function

        IsTextRGBHighlightColor = True
        ' 0 and 16777215 have already returned False before the palette is compared.
        If RGBColor = viewerModule.GetColor(14) Then
            clrCode = 14
        ElseIf RGBColor = viewerModule.GetColor(11) Then
            clrCode = 11
        ElseIf RGBColor = viewerModule.GetColor(10) Then
            clrCode = 10
        ElseIf RGBColor = viewerModule.GetColor(13) Then
            clrCode = 13
        ElseIf RGBColor = viewerModule.GetColor(17) Then
            clrCode = 17
        ElseIf RGBColor = viewerModule.GetColor(19) Then
            clrCode = 19
        Else
            IsTextRGBHighlightColor = False
        End If

    End Function

    ''' <summary>
    ''' Same test as IsTextRGBHighlightColor with code 9 added and no code reported back.
    ''' </summary>
    Public Function IsTextRGBHighlightOrHyperColor(RGBColor As Integer) As Boolean
        IsTextRGBHighlightOrHyperColor = False

        If RGBColor = 0 Then Exit Function
        If RGBColor = 16777215 Then Exit Function

        IsTextRGBHighlightOrHyperColor = True
        ' The empty ElseIf branches only end the chain, keeping the True set above. Only the final
        ' Else resets it.
        If RGBColor = viewerModule.GetColor(9) Then
        ElseIf RGBColor = viewerModule.GetColor(14) Then
        ElseIf RGBColor = viewerModule.GetColor(11) Then
        ElseIf RGBColor = viewerModule.GetColor(10) Then
        ElseIf RGBColor = viewerModule.GetColor(13) Then
        ElseIf RGBColor = viewerModule.GetColor(17) Then
        ElseIf RGBColor = viewerModule.GetColor(19) Then
        Else
            IsTextRGBHighlightOrHyperColor = False
        End If

    End Function

    ''' <summary>
    ''' Records the document in gReadDocTag before selecting the word at its text box caret.
    ''' </summary>
    Public Sub TextBoxDoubleClick(DocTag As Short)
        gReadDocTag = DocTag
        SelectCurrentWord(Document(DocTag).TextBox)
    End Sub

    ''' <summary>
    ''' The paragraph that holds the caret, without its line break.
    ''' </summary>
    Public Function GetCurrentParagraph(ByVal TextBox As AxATX45Lib.AxATX45) As String
        Dim text As String = TextBox.Text
        ' SelStart is clamped into 0..Length, so an out-of-range caret still yields a valid
        ' substring.
        Dim pos As Integer = Math.Max(0, Math.Min(TextBox.SelStart, text.Length))
        ' The paragraph starts after the last LF before the caret, and LastIndexOf returning -1
        ' gives 0. Searching from pos - 1 makes a caret just after an LF start the next paragraph.
        Dim parStart As Integer = If(pos = 0, 0, text.LastIndexOf(vbLf, pos - 1) + 1)
        ' The end is the first CR at or after the caret, or the text end. Example: for "ab" CR LF
        ' "cd" with the caret at 5, the start is 4 (after the LF at 3), no CR follows, and "cd" is
        ' returned. With the caret at 2, "ab" is returned.
        Dim parEnd As Integer = text.IndexOf(vbCr, pos)
        If parEnd < 0 Then parEnd = text.Length
        Return text.Substring(parStart, parEnd - parStart)
    End Function

    ''' <summary>
    ''' Puts the caret at the start of paragraph ppNum and returns the control's PageNumber there.
    ''' The selection is left collapsed at that point.
    ''' </summary>
    Private Function GetPageNumForPar(tb As AxATX45Lib.AxATX45, ppNum As Integer) As Short
        tb.SelLength = 0
        tb.CurPar = ppNum
        tb.CurChar = 0
        tb.SelLength = 1
        ' A paragraph that opens with a form feed has the caret moved one character past it before
        ' the page number is read.
        If tb.SelText = vbFormFeed Then
            tb.SelLength = 0
            tb.CurChar = 1
        End If
        tb.SelLength = 0
        Return tb.PageNumber
    End Function

    ''' <summary>
    ''' PageNumber arrives one-based and is turned into the zero-based number TextBoxPageStart
    ''' takes. The parameter is ByVal, so the caller's value is unchanged. When TextBoxPageStart
    ''' returns -1, the caret goes to TextLength - 1.
    ''' </summary>
    Public Sub TextBoxGoToPage(Index As Short, PageNumber As Short)
        PageNumber = CType(PageNumber - 1, Short)

        With Document(Index)
            Dim CurPosition As Integer
            CurPosition = TextBoxPageStart(.TextBox, PageNumber)
            If CurPosition = -1 Then CurPosition = .TextBox.TextLength - 1
            .TextBox.SelLength = 0
            .TextBox.SelStart = CurPosition
        End With
    End Sub

    ''' <summary>
    ''' Entry point for printing a document. It shows wait cursors unless they are already shown,
    ''' picks the per-page or single-box path, runs TextBoxPrintBox, clears the clipboard, and
    ''' empties the print control unless only setting up. Cursors and the status line are restored
    ''' at the end.
    ''' </summary>
    Public Sub TextBoxPrintFile(ByVal DocTag As Short, ByRef BWOnly As Boolean, ByVal FirstPage As Integer, ByVal LastPage As Integer,
                                ByRef nCopies As Short, ByRef bCollate As Boolean, ByRef printDoc As PrintDocument, Optional bSetupOnly As Boolean = False)
        If Not CheckAlreadyWaiting() Then
            WaitPointers()
        End If
        printManyDocPages = False
        ' Only EPUB or DAISY documents whose current section has more than one page use the
        ' per-page path.
        If Document(DocTag).FormFileIsEPUBFile OrElse Document(DocTag).FormFileIsDaisyFile Then
            If Document(DocTag).CurrentSection.pages.count > 1 Then printManyDocPages = True
        End If

        UpdateStatusDisplay(LocaleModule.GetMsg(1106)) 'Printing document
        If printManyDocPages Then
            TextBoxPrintBox(DocTag, BWOnly, nCopies, bCollate, printDoc, bSetupOnly, FirstPage, LastPage)
        Else
            ' In the single-box path nothing is printed when CopyContentsForPrinting returns
            ' False.
            If CopyContentsForPrinting(DocTag) Then
                TextBoxPrintBox(DocTag, BWOnly, nCopies, bCollate, printDoc, bSetupOnly, FirstPage, LastPage)
            End If
        End If
        My.Computer.Clipboard.Clear()
        If Not bSetupOnly Then Document(DocTag).TextBoxPrint.ClearAll()

        ActivePointers()
        ClearStatusDisplay()
    End Sub

    ''' <summary>
    ''' PrintPage handler that renders one page per event through the text control's print API onto
    ''' the printer's device context, then sets HasMorePages from the module print fields. In the
    ''' per-page path each event loads document page printNextPage and prints it. Otherwise it
    ''' prints the print control from printNextPos up to the start of the following page.
    ''' </summary>
    Public Sub TextPrintPageHandler(sender As Object, e As PrintPageEventArgs)

        Dim ScrollPos As Integer
        Dim DispHeight As Integer, DispTop As Integer
        Dim PageWidth As Integer, PageHeight As Integer
        Dim DispLeft As Integer, DispWidth As Integer
        Dim rcLeft As Integer, rcTop As Integer, rcRight As Integer, rcBottom As Integer
        Dim MarginRight As Integer, MarginBottom As Integer
        Dim pDC As IntPtr
        Dim StartParNum As Integer
        Dim StartPos As Integer
        Dim Result As Short
        Dim printBox As AxATX45Lib.AxATX45


        On Error GoTo errorhandler
        ' DoEvents lets a cancel command set gAbortPrinting between pages. When it is set, the
        ' handler returns with HasMorePages at its default of False, which ends the job.
        System.Windows.Forms.Application.DoEvents()

        If gAbortPrinting Then
            UpdateStatusDisplay(LocaleModule.GetMsg(1107))  'Printing cancelled
            Exit Sub
        End If

        If printManyDocPages Then
            GoToPage(printDocTag, printNextPage, False, False)
            CopyContentsForPrinting(printDocTag)
        End If

        ' From here on the device context is released on both exits: the normal end and the error
        ' handler.
        pDC = e.Graphics.GetHdc()

        e.PageSettings.Landscape = (gPageOrientation = 2)

        Result = ATX45API.ATX_PRINT_START(0, pDC, 1, 1)
        ' Reads the device's page size, printable size and margins. The figures below combine
        ' these with the user margins.
        Result = ATX45API.ATX_GETPAGE_EXTPARAM(pDC, PageWidth, PageHeight, DispWidth, DispHeight, MarginRight, MarginBottom)

        ' User margins are scaled by 1440, and the device margin is subtracted when the result is
        ' larger. Example: a top margin of 1.0 gives 1440, and with MarginBottom 300 DispTop
        ' becomes 1140.
        DispTop = gPrintTopMargin * 1440.0
        If DispTop > MarginBottom Then
            DispTop = DispTop - MarginBottom
        End If
        DispLeft = gPrintLeftMargin * 1440.0
        If DispLeft > MarginRight Then
            DispLeft = DispLeft - MarginRight
        End If

        ' ScrollPos is reused to hold the bottom margin here and the right margin below. rcBottom
        ' is 2 * MarginBottom - (DispTop + bottom margin), floored at 0. rcTop, the printed
        ' height, is what remains of PageHeight, capped at DispHeight.
        ScrollPos = gPrintBottomMargin * 1440.0
        rcBottom = MarginBottom + MarginBottom - (DispTop + ScrollPos)
        If rcBottom < 0 Then
            rcBottom = 0
        End If
        rcTop = PageHeight - (DispTop + ScrollPos + rcBottom)
        If rcTop > DispHeight Then
            rcTop = DispHeight
        End If

        ' The same calculation across the width gives rcLeft, capped at DispWidth.
        ScrollPos = gPrintRightMargin * 1440.0
        rcRight = MarginRight + MarginRight - (DispLeft + ScrollPos)
        If rcRight < 0 Then
            rcRight = 0
        End If
        rcLeft = PageWidth - (DispLeft + ScrollPos + rcRight)
        If rcLeft > DispWidth Then
            rcLeft = DispWidth
        End If

        ' StartParNum stays -1 when no following page boundary is known, which includes every
        ' event in the per-page path.
        StartParNum = -1

        If Not printManyDocPages Then
            With Document(printDocTag).TextBoxPrint
                .SelLength = 0
                .SelStart = printNextPos
            End With
            ' printNextPage is one-based, but TextBoxPageStart takes a zero-based number, so this
            ' finds where the following page begins. A result of -1 marks the last page, and
            ' printNextPage is pushed past printLastPage to end the range.
            StartPos = TextBoxPageStart(Document(printDocTag).TextBoxPrint, CType(printNextPage, Short))
            If StartPos = -1 Then
                StartParNum = -1
                printNextPage = printLastPage + 1
            Else
                ' StartPos - 1 is the last character before the next page. Its paragraph number
                ' becomes StartParNum for ATX_PRINT.
                StartPos = StartPos - 1
                StartParNum = GetParNumFromPos(Document(printDocTag).TextBoxPrint, StartPos)
                printNextPage = printNextPage + 1
            End If
        End If
        printBox = Document(printDocTag).TextBoxPrint
        ' Printing starts at the paragraph that holds printNextPos.
        Result = ATX45API.ATX_PRINT(printBox, DispTop, DispTop, rcTop, DispLeft, rcLeft, GetParNumFromPos(Document(printDocTag).TextBoxPrint, printNextPos), StartParNum, 0)
        ATX45API.ATX_PRINT_FINISH()

        ' Determine whether more pages need to be printed

        e.HasMorePages = False
        ' In the per-page path printNextPage was not advanced above, so it steps here. After the
        ' last page, one copy is counted off and the counter rewinds to printFirstPage.
        If printManyDocPages Then
            printNextPage = printNextPage + 1
            If printNextPage <= printLastPage Then
                e.HasMorePages = True
            Else
                CopiesToPrint = CopiesToPrint - 1
                printNextPage = printFirstPage
            End If
        Else
            ' In the single-box path the next page resumes at StartPos. After the last page, the
            ' copy count drops and printNextPos is rewound to the start of printFirstPage, found
            ' as in TextBoxPrintBox. A -1 or a printFirstPage of 0 gives offset 0.
            printNextPos = StartPos
            If printNextPage <= printLastPage Then
                e.HasMorePages = True
            Else
                CopiesToPrint = CopiesToPrint - 1
                printNextPage = printFirstPage
                printNextPos = 0
                If printFirstPage Then printNextPos = TextBoxPageStart(Document(printDocTag).TextBoxPrint, CType(printFirstPage - 1, Short))
                If printNextPos = -1 Then printNextPos = 0
            End If
        End If
        ' Remaining copies keep the job going, so each copy reprints the whole range. Example:
        ' CopiesToPrint 2 with pages 1 to 3 prints six pages.
        If CopiesToPrint > 0 Then e.HasMorePages = True
        e.Graphics.ReleaseHdc(pDC)
        Exit Sub

' On an error the device context is still released, and HasMorePages keeps the value last set.
errorhandler:
        Assert(False, "TextPrintPageHandler")
        e.Graphics.ReleaseHdc(pDC)
    End Sub

    ''' <summary>
    ''' Empties the print copy of the document last printed and clears the per-page flag, so the
    ''' next job starts in the single-box path unless TextBoxPrintFile sets it again.
    ''' </summary>
    Public Sub TextEndPrintHandler()
        Document(printDocTag).TextBoxPrint.ClearAll()
        printManyDocPages = False
    End Sub

    ''' <summary>
    ''' Seeds the module print state from the arguments and prints the document's print control
    ''' through printDoc. printDoc.Print raises the page events that advance that state.
    ''' </summary>
    Public Sub TextBoxPrintBox(Index As Short, ByRef BWOnly As Boolean, ByRef nCopies As Short, ByRef bCollate As Boolean,
                               ByRef printDoc As PrintDocument, Optional ByVal bSetUpOnly As Boolean = False, Optional ByVal firstPage As Integer = 1, Optional ByVal lastPage As Integer = 1)
        On Error GoTo errorhandler

        CopiesToPrint = nCopies
        printDocTag = Index
        printFirstPage = firstPage
        printLastPage = lastPage
        printNextPage = firstPage
        printNextPos = 0
        Dim boxText As AxATX45Lib.AxATX45 = Document(Index).TextBoxPrint
        printLastPos = boxText.TextLength
        System.Windows.Forms.Application.DoEvents()

        If gAbortPrinting Then
            UpdateStatusDisplay(LocaleModule.GetMsg(1107))  'Printing cancelled
        Else
            ' For black and white, all text gets colour code 0 on background code 15 (newBlack on
            ' newWhite). Otherwise text is recoloured to code 0 only when gTextColor is 15.
            If BWOnly Then
                boxText.SelStart = 0
                boxText.SelLength = boxText.TextLength()
                boxText.FontColor = ColorTranslator.FromOle(GetColor(0))
                boxText.FontBackColor = ColorTranslator.FromOle(GetColor(15))
            Else
                If gTextColor = 15 Then
                    boxText.SelStart = 0
                    boxText.SelLength = boxText.TextLength()
                    boxText.FontColor = ColorTranslator.FromOle(GetColor(0))
                End If
            End If

            boxText.SelLength = 0
            boxText = Nothing

            ' In the single-box path printing starts at printFirstPage, found with the zero-based
            ' page number. A -1 result, or a printFirstPage of 0, keeps offset 0.
            If Not printManyDocPages Then
                If printFirstPage Then
                    printNextPos = TextBoxPageStart(Document(Index).TextBoxPrint, CType(printFirstPage - 1, Short))
                    If printNextPos = -1 Then
                        printNextPos = 0
                    End If
                End If
            End If

            ' With bSetUpOnly the filled print control is kept and the sub returns before any
            ' ClearAll. TextBoxPrintFile likewise skips its ClearAll in that case.
            If Not bSetUpOnly Then
                printDoc.Print()
                Document(Index).TextBoxPrint.ClearAll()
            Else
                Exit Sub
            End If
        End If
        ' Reached after printing and also after a cancel, so the print copy is emptied in both
        ' cases.
        Document(Index).TextBoxPrint.ClearAll()
        Exit Sub

errorhandler:
        Document(Index).TextBoxPrint.ClearAll()
        Assert(False, "TextBoxPrintBox")
    End Sub

    ''' <summary>
    ''' Re-lays out the controls of each live, non-minimized document whose TextBox1 is visible.
    ''' Does nothing when there is no active document.
    ''' </summary>
    Public Sub TextBoxResize()
        On Error GoTo errorhandler

        If NoActiveDocument() Then Exit Sub
        For Index As Short = 1 To UBound(Document)
            If Not DocState(Index).Deleted Then
                With Document(Index)
                    If .WindowState <> FormWindowState.Minimized Then
                        If .TextBox1.Visible Then .SizeDocControls()
                    End If
                End With
            End If
        Next
        Exit Sub

errorhandler:
        Assert(False, "TextBoxResize")
        Resume Next
    End Sub

    Public Sub TextBoxScroll(Position As Integer)
        gReadDocTag = ActiveDocumentTag()
        With Document(gReadDocTag).TextBox
            .CtlSelect = 0
            .SelStart = Position
            .CaretWidth = 0
        End With
    End Sub

    ''' <summary>
    ''' Write-protects the three text boxes and the note box with -1. On Error Resume Next lets the
    ''' remaining boxes be set if one fails.
    ''' </summary>
    Public Sub TextBoxReadOnly(DocTag As Short)
        On Error Resume Next
        With Document(DocTag)
            .TextBox1.WriteProtect = -1
            .TextBox2.WriteProtect = -1
            .TextBox3.WriteProtect = -1
            .noteTextBox.WriteProtect = -1
        End With
    End Sub

    ''' <summary>
    ''' Counterpart of TextBoxReadOnly that clears write protection to 0 on the same four boxes.
    ''' </summary>
    Public Sub TextBoxWriteEnabled(DocTag As Short)
        On Error Resume Next
        With Document(DocTag)
            .TextBox1.WriteProtect = 0
            .TextBox2.WriteProtect = 0
            .TextBox3.WriteProtect = 0
            .noteTextBox.WriteProtect = 0
        End With

    End Sub

    ' Open a proprietary file (text or rtf)
    Public Sub TextBoxOpenFile(DocTag As Short, FileName As String, FileType As Short)

        Dim Msg As String, Caption As String, rtfH As Integer
        Dim btnHide As Integer, boolReturn As Boolean

        On Error GoTo errorhandler

        gReadDocTag = DocTag

        With Document(DocTag)
            ' Untitled documents and names ending rtf, doc, docx, htm or html are set up as rich
            ' text. Like ignores case here, so ".RTF" matches too.
            If .bIsUntitled Or FileName Like "*.rtf" Or FileName Like "*.doc" Or FileName Like "*.docx" Or FileName Like "*.htm" Or FileName Like "*.html" Then
                .SetIsRTFText()
            Else
                .SetIsASCIIText()
            End If

            If Not (.TextBox Is .TextBox3) Then
                .TextBox.ClearAll()
            End If

            ' A failed load shows message 1102 with an OK button and an exclamation icon. The
            ' document is not closed here.
            If Not TextBoxLoadFile(.TextBox, FileName, FileType) Then
                Msg = LocaleModule.GetMsg(1102)
                Caption = ""
                rtfH = MB_OK
                btnHide = MB_ICONEXCLAMATION
                boolReturn = False
                DALNELIOBox(Msg, Caption, rtfH, btnHide, boolReturn, 0)
            End If
        End With
        Exit Sub

errorhandler:
        Assert(False, "TextBoxOpenFile")
    End Sub

    ''' <summary>
    ''' Loads a file by setting FileName and DataType and writing 1 to FileLoad. A FileLoad that
    ''' reads back 0 counts as success. LoadPageIntoATXBox passes 3 for RTF and 0 for ASCII, so a
    ''' failed type 3 load is retried as type 0. Type 5 counts as loaded even when FileLoad stays
    ''' nonzero. An error goes to the handler, which returns the bOK reached so far.
    ''' </summary>
    Public Function TextBoxLoadFile(TextBox As AxATX45Lib.AxATX45, FileName As String, FileType As Short) As Boolean
        On Error GoTo errorhandler
        Dim bOK As Boolean = False

        ' Load the atx file into the ATX component
        With TextBox
            .FileName = FileName
            .DataType = FileType
            .FileLoad = 1

            If .FileLoad = 0 Then
                bOK = True
            ElseIf FileType = 3 Then
                .FileName = FileName
                FileType = 0
                .DataType = FileType
                .FileLoad = 1
                If .FileLoad = 0 Then
                    bOK = True
                End If
            ElseIf FileType = 5 Then
                bOK = True
            Else
                Assert(False, "TextBoxLoadFile not completed")
            End If
        End With
        Return bOK

errorhandler:
        Assert(False, "TextBoxLoadFile")
        Return bOK
    End Function

    ''' <summary>
    ''' Saves TextBox1, not whichever box is current, and shows message 1103 with an error icon when
    ''' the save fails. The existing note below explains the zoom round trip.
    ''' </summary>
    Public Sub TextBoxSaveFile(DocTag As Short, FileName As String, FileType As Short)
        gReadDocTag = DocTag
        If FileName = gUserAppDataDir & "\CvtToTiff.dat" Then boolConvertablesLoaded = False
        ' A file with sizes (not plain text) takes them at 100%, as the page FlushUserChanges keeps
        ' does, and the zoom is put back.
        Dim nZoom As Short = If(FileType <> 0 And Document(DocTag).IsDisplayingText, Document(DocTag).DocZoomPercent, 100S)
        If nZoom <> 100 Then Document(DocTag).ZoomDocument(100, True)
        ' The zoom is restored after the save whether or not the save succeeded.
        Dim bSaved As Boolean = TextBoxSave(Document(DocTag).TextBox1, FileName, FileType)
        If nZoom <> 100 Then Document(DocTag).ZoomDocument(nZoom, True)
        If Not bSaved Then
            Dim Msg As String, Caption As String, rtfH As Integer
            Dim btnHide As Integer, boolReturn As Boolean

            Msg = LocaleModule.GetMsg(1103)
            Caption = ""
            rtfH = MB_OK
            btnHide = MB_ICONERROR
            boolReturn = False
            DALNELIOBox(Msg, Caption, rtfH, btnHide, boolReturn, 0)
        End If
    End Sub

    Public Function TextBoxSaveTemp(DocTag As Short, FileType As Short) As String
        ' Save the atx file into the temp
        gReadDocTag = DocTag
        ' get temp filename
        TextBoxSaveTemp = GetTempFileName()
        TextBoxSave(Document(DocTag).TextBox1, TextBoxSaveTemp, FileType)
    End Function

    ''' <summary>
    ''' Recounts the pages after a deletion and refreshes the last-page field and the page number
    ''' display, both shifted by nPageOffset. The control's PageNumber has 1 added before display.
    ''' </summary>
    Public Sub TextPageDeleted(DocTag As Short)
        With Document(DocTag)
            .TextPages = TextBoxPages(DocTag)
            SetText(TextFeature.LastPage, CStr(.TextPages + .nPageOffset))
            SetTBPageNumber(.TextBox.PageNumber + 1, .nPageOffset)
        End With
    End Sub

    ''' <summary>
    ''' Pushes the font, size, style, alignment and spacing of the document's text into the writing
    ''' controls. It returns early for DocTag 0 or less, for a picture view, or when the font size
    ''' list is Nothing or empty.
    ''' </summary>
    Public Sub UpdateWritingControls(DocTag As Short)
        Dim ptSpacing As Short, ptSize As Short, ptBold As Short, ptItalic As Short, ptUnderline As Short, ptAlign As Short
        Dim bItalic As Boolean, bBold As Boolean, bUnderline As Boolean
        Dim FontName As String

        On Error GoTo errorhandler

        If DocTag <= 0 Then Exit Sub
        If Document(DocTag).IsDisplayingPicture Then Exit Sub
        Dim dummy As String() = GetComboList(ComboFeature.WritingFontSize)
        If dummy Is Nothing Then Exit Sub
        If dummy.Length = 0 Then Exit Sub

        FontName = ""
        Document(DocTag).GetFontData(FontName, ptSize, ptBold, ptItalic, ptUnderline, ptSpacing, ptAlign)

        ' FalseClick is raised so that handlers reacting to these control changes, such as
        ' ChangeLineSpacing and ChangeTextAlignment, only sync the UI. The error handler resumes
        ' next, so the matching decrement still runs.
        FalseClick += 1

        SetComboText(ComboFeature.WritingFontFamily, FontName)
        ' A size of 0 or less shows as empty text instead of a number.
        SetComboText(ComboFeature.WritingFontSize, If(ptSize > 0, ptSize.ToString(), ""))

        bBold = ptBold > 0
        bItalic = ptItalic > 0
        bUnderline = ptUnderline > 0
        UpdateWritingFontStyleUI(bBold, bItalic, bUnderline)
        SetTextAlignmentUI(ptAlign)

        ' Spacing above 3 leaves the spacing controls as they were. Otherwise the combo index is
        ' ptSpacing - 1.
        If ptSpacing <= 3 Then
            SetComboIndex(ComboFeature.WritingLineSpacing, ptSpacing - 1)
            CheckFeature(ButtonFeature.SingleSpacing, ptSpacing = 1)
            CheckFeature(ButtonFeature.DoubleSpacing, ptSpacing = 2)
            CheckFeature(ButtonFeature.TripleSpacing, ptSpacing = 3)
        End If

        FalseClick -= 1
        Exit Sub

errorhandler:
        Assert(False, "UpdateWritingControls")
        Resume Next
    End Sub

    ''' <summary>
    ''' Finds the language at the caret, or gReadingLanguage when DocTag is 0 or less, then its name
    ''' translated for display. FalseClick is raised around the work.
    ''' </summary>
    Public Sub UpdateLanguageControl(ByVal DocTag As Short)
        Dim ForeignLang As Short, ForeignLangName As String

        On Error GoTo errorhandler

        FalseClick += 1

        If DocTag > 0 Then
            ForeignLang = ForeignLangAtCaret(DocTag)
        Else
            ForeignLang = gReadingLanguage
        End If

        ForeignLangName = LanguageName(ForeignLang)

        ForeignLangName = Language.TranslateLanguageName(ForeignLangName)
        FalseClick -= 1
        Exit Sub

errorhandler:
        Assert(False, "UpdateLanguageControl")
        Resume Next
    End Sub


    ''' <summary>
    ''' Selects the alignment combo entry and toggles the left, centre and right buttons, using the
    ''' code directly as the combo index: 0 left, 1 right, 2 centre. Does nothing when the alignment
    ''' combo has no items or the code is outside 0..2.
    ''' </summary>
    Public Sub SetTextAlignmentUI(Alignment As Short)
        Dim menuitem As ToolStripMenuItem = Nothing

        On Error GoTo errorhandler
        Dim dummy As String() = GetComboList(ComboFeature.WritingTextAlignment)
        If dummy Is Nothing OrElse dummy.Length = 0 Then Exit Sub
        If Alignment < 0 Or Alignment > 2 Then Exit Sub
        SetComboIndex(ComboFeature.WritingTextAlignment, Alignment)

        CheckFeature(ButtonFeature.TextAlignLeft, Alignment = 0)
        CheckFeature(ButtonFeature.TextAlignCenter, Alignment = 2)
        CheckFeature(ButtonFeature.TextAlignRight, Alignment = 1)
        Exit Sub

errorhandler:
        Assert(False, "SetTextAlignmentUI")
        Resume Next
    End Sub

    ''' <summary>
    ''' Sets the pointer on TextBox1 and TextBox2 only. The horizontal pointer changes only when
    ''' intHPointerType is 0 or more, so the default -1 leaves it. A docTag of 0 or less, or an
    ''' empty slot, does nothing.
    ''' </summary>
    Public Sub SetTextPointers(ByVal docTag As Short, ByVal intPointerType As Integer, Optional ByVal intHPointerType As Integer = -1)

        ' Set all text pointers to the specified type

        If docTag <= 0 Then Exit Sub
        If Document(docTag) Is Nothing Then Exit Sub
        With Document(docTag)
            .TextBox1.MousePointer = CType(intPointerType, ATX45Lib.enumMousePointerLTD)
            .TextBox2.MousePointer = CType(intPointerType, ATX45Lib.enumMousePointerLTD)
            If intHPointerType >= 0 Then
                .TextBox1.MouseHPointer = CType(intHPointerType, ATX45Lib.enumMousePointer)
                .TextBox2.MouseHPointer = CType(intHPointerType, ATX45Lib.enumMousePointer)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Shows the wait cursor on the main window and each live document, and returns at once if
    ''' CheckAlreadyWaiting reports it is already shown. Each document's close image is brought to
    ''' the front and kept on the default cursor. ActivePointers undoes this.
    ''' </summary>
    Public Sub WaitPointers()
        If CheckAlreadyWaiting() Then Exit Sub
        On Error Resume Next

        UpdateCursorsInContainer(gMDIParent, Cursors.WaitCursor)
        For i As Short = 1 To UBound(Document)
            If Not DocState(i).Deleted Then
                SetImagePointer(i, OLDVBHOURGLASS, Nothing)
                With Document(i)
                    UpdateCursorsInContainer(Document(i), Cursors.WaitCursor)
                    .imgClose.BringToFront()
                    .imgClose.Cursor = Cursors.Default
                End With
            End If
        Next
    End Sub

    ''' <summary>
    ''' Recursively sets a cursor on a container and all of its descendants. On Error Resume Next
    ''' lets one failing control not stop the rest.
    ''' </summary>
    Private Sub UpdateCursorsInContainer(ByVal container As Control, ByVal myCursor As Cursor)
        On Error Resume Next
        container.Cursor = myCursor

        For Each child As Control In container.Controls
            ' WebBrowser controls are not given the cursor themselves, but their children are
            ' still visited by the recursion below.
            If Not TypeOf child Is WebBrowser Then
                child.Cursor = myCursor
            End If
            If child.HasChildren Then
                UpdateCursorsInContainer(child, myCursor)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Collects the active document's highlights into its column note and returns how many were
    ''' extracted. It returns 0 for a copy-protected document and -1 when the column note cannot be
    ''' opened. An undo state is saved before extracting and removed again when nothing was
    ''' extracted, so an empty run leaves no undo step.
    ''' </summary>
    Public Function ExtractHighlightsToColNotes() As Integer
        On Error GoTo errorhandler
        Dim nExtract As Integer
        Dim Tag As Short

        nExtract = 0

        Tag = ActiveDocumentTag()
        If Document(Tag).CopyProtected Then Return nExtract
        With Document(Tag)
            .CacheHSN(False)
        End With

        Document(Tag).SavePosition()
        WaitPointers()
        With Document(Tag)
            ' When the column note is not open yet, a split window is undone before opening it. A
            ' failed open restores the cursors before returning -1.
            If Not (.gColumnNoteOpened) Then
                If .IsSubDocument Then .UndoSplitWindow()

                If Not Highlight.OpenColumnnote(Tag, False) Then
                    ActivePointers()
                    Return -1
                End If
            End If

            .getColumnNote()
            If Not (.TextBox Is .TextBox1) Then
                .TextBox = .TextBox1
            End If
            If GetImageControlVisible(.ImageControl) Then
                .ColumnNoteUndo.SaveStateForUndo(.notedata)
                nExtract = Highlight.ExtractImageHighlightsColumnNote(Tag, 0, 999999999, True)
            Else
                .ColumnNoteUndo.SaveStateForUndo(.notedata)
                nExtract = Highlight.ExtractTextHighlightsColumnNote(Tag)
            End If
            ' A positive count marks the document changed. Zero or a negative count discards the
            ' undo state saved above.
            If nExtract > 0 Then
                .MarkDirty()
            Else
                .ColumnNoteUndo.RemoveStateForUndo()
            End If

            Call ResetReadingString(True)
            ActivePointers()
            Return nExtract

        End With

errorhandler:
        Assert(False, "ExtractHighlightsToColNotes")
        Resume Next
    End Function

    ''' <summary>
    ''' Returns the active document's text: the OCR text of all pages for an image view, otherwise
    ''' the text box text. Returns an empty string when no document is active.
    ''' </summary>
    Public Function ExtractTextString() As String
        Dim Tag As Short
        Tag = ActiveDocumentTag()
        If Tag < 1 Then Return ""

        With Document(Tag)
            If GetImageControlVisible(.ImageControl) Then Return ExtractTextStringFromImage(Tag)
            Return TextBoxText(Tag)
        End With
    End Function

    ''' <summary>
    ''' Copies the active document into a new text document and returns a length: the summed OCR
    ''' text for an image view, or the source TextLength for text. Returns 0 for no document, a
    ''' copy-protected document or empty text. When NewTextFile fails, the length is returned
    ''' without copying.
    ''' </summary>
    Public Function ExtractText(ByRef includeNotes As Boolean, ByRef includeSecondary As Boolean, ByRef includePrimary As Boolean) As Integer
        On Error GoTo errorhandler
        Dim nExtract As Integer
        Dim SourceTag, DestTag As Short
        Dim sStart, sLength As Integer
        Dim sFType As Short

        nExtract = 0

        SourceTag = ActiveDocumentTag()
        If SourceTag < 1 Then Return nExtract
        If Document(SourceTag).CopyProtected Then Return nExtract

        Document(SourceTag).SavePosition()

        If GetImageControlVisible(Document(SourceTag).ImageControl) Then
            nExtract = ExtractTextFromImage(SourceTag, includeNotes, includeSecondary, includePrimary)
        ElseIf Document(SourceTag).TextBox.TextLength > 0 Then
            nExtract = Document(SourceTag).TextBox.TextLength
            If NewTextFile() <= 0 Then Return nExtract
            DestTag = ActiveDocumentTag()
            TileDocs(0, SourceTag, DestTag)
            ' The source selection and text type are saved here and put back after the copy, so
            ' the user's view of the source is unchanged.
            With Document(SourceTag).TextBox
                ' Save the current selection parameters
                sStart = .SelStart
                sLength = .SelLength
                sFType = .SelFType
                ' Copy the attribute table into the new file with RTF
                .SelFType = 63
                .SelLength = 0
                .SelStart = 0
                .SelLength = .TextLength()

                With Document(DestTag).TextBox
                    .SelLength = 0
                    .SelStart = .TextLength()
                    .SelFType = 63
                    .SelFText = Document(SourceTag).TextBox.SelFText

                    .UnDoAction = False
                    .PageMarginTop = 1440
                    .PageMarginBottom = 1440
                End With

                ' The selection is restored in the usual order: collapse, then set start and
                ' length, then the text type.
                .SelLength = 0
                .SelStart = sStart
                .SelLength = sLength
                .SelFType = sFType
            End With

            Document(DestTag).TextBox.SelLength = 0
            Document(DestTag).TextBox.SelStart = 0
            KWSLogDataPoint(Datapoints.ActionIndex.EXTRACTTEXT, Document(DestTag).GetMyCaptionName()) 'extract text
            Document(DestTag).MarkVeryDirty()

            Call ResetReadingString(True)
            Application.DoEvents()
            Document(DestTag).Activate()
        End If
        Return nExtract

errorhandler:
        Assert(False, "ExtractText")
        Resume Next
    End Function


    ''' <summary>
    ''' Walks the pages of the current section that hold OCR data and appends each page's text to a
    ''' new document, created on the first non-empty page. Returns the total characters appended, or
    ''' the count so far if creating the document fails.
    ''' </summary>
    Private Function ExtractTextFromImage(
       SourceTag As Short,
       ByRef includeNotes As Boolean,
       ByRef inclSecondary As Boolean,
       ByRef inclPrimary As Boolean) As Integer
        On Error GoTo errorhandler
        Dim nExtract As Integer
        Dim DestTag As Short
        Dim OcrPage As Object
        Dim CurAnno As String
        Dim TotalLen As Integer
        Dim destTextBox As AxATX45Lib.AxATX45
        Dim bNeedToRestoreOcrPage As Boolean
        Dim bZoneSimulate As Boolean
        Dim actualStartPageNumber As Integer

        DestTag = 0
        nExtract = 0
        TotalLen = 0

        actualStartPageNumber = Document(SourceTag).CurrentPage.PageNumber
        bNeedToRestoreOcrPage = False

        With Document(SourceTag)
            .CacheHSN(True)

            For Each OcrPage In .CurrentSection.Pages
                If CBool(OcrPage.ContainsOCRInfo) Then
                    bZoneSimulate = HasZoneSimulateOCR2(SourceTag)
                    ' With zone-simulated OCR the page is reached by navigating to it. Otherwise
                    ' the OCR page is loaded directly, and a page already loaded is released first
                    ' and remembered for reloading at the end.
                    If bZoneSimulate Then
                        GoToPage(SourceTag, CType(OcrPage.PageNumber, Short), False, False)
                    Else
                        If .NumOcrPage <> 0 Then
                            bNeedToRestoreOcrPage = True
                            Call ReleaseOCRPage(SourceTag)
                        End If
                        Call LoadDocumentOCRPage(SourceTag, OcrPage)
                    End If

                    CurAnno = AllTextFromOCRPage(SourceTag, OcrPage.PageNumber, includeNotes, inclSecondary, inclPrimary)
                    If Len(CurAnno) > 0 Then
                        ' increment total length
                        TotalLen = TotalLen + Len(CurAnno)
                        ' Create new document if it doesn't exist
                        If DestTag = 0 Then
                            If NewTextFile() <= 0 Then Return nExtract
                            DestTag = ActiveDocumentTag()
                            TileDocs(0, SourceTag, DestTag)
                            ' The source is reactivated after the destination is created. The
                            ' destination is activated only after all pages have been read.
                            Document(SourceTag).Activate()
                        End If
                        ' Paste in the current annotation text
                        destTextBox = Document(DestTag).TextBox
                        destTextBox.SelLength = 0
                        destTextBox.SelStart = destTextBox.TextLength
                        destTextBox.SelText = CurAnno
                        destTextBox.UnDoAction = False
                        destTextBox = Nothing
                    End If
                    ' Directly loaded pages are released after use. Navigated pages are left for
                    ' the final GoToPage back to the start page.
                    If Not bZoneSimulate Then ReleaseOCRPage(SourceTag)
                End If
            Next

            ' Restores the state found on entry: the start page for zone-simulated documents, or
            ' the OCR page that was released.
            If HasZoneSimulateOCR2(SourceTag) Then
                GoToPage(SourceTag, CType(actualStartPageNumber, Short), False, False)
            Else
                If bNeedToRestoreOcrPage Then
                    LoadDocumentOCRPage(SourceTag, .CurrentPage)
                End If
            End If
        End With

        nExtract = TotalLen

        If DestTag > 0 Then
            With Document(DestTag)
                .TextBox.SelLength = 0
                .TextBox.SelStart = 0
                Call .MarkVeryDirty()
            End With
            Call ResetReadingString(True)
            Application.DoEvents()
            Document(DestTag).Activate()
        End If
        Return nExtract

errorhandler:
        Assert(False, "ExtractTextFromImage")
        Resume Next
    End Function

    ''' <summary>
    ''' Same page walk as ExtractTextFromImage, but it returns one string with notes, secondary and
    ''' primary text included. It loads and releases each OCR page directly, reloading the current
    ''' page at the end if one had been released.
    ''' </summary>
    Private Function ExtractTextStringFromImage(SourceTag As Short) As String
        On Error GoTo errorhandler
        Dim bNeedToRestoreOcrPage As Boolean
        Dim rtb As frmChildDoc
        Dim OcrPage As Object

        ExtractTextStringFromImage = ""
        bNeedToRestoreOcrPage = False
        rtb = Document(SourceTag)
        For Each OcrPage In rtb.CurrentSection.Pages
            If CBool(OcrPage.ContainsOCRInfo) Then
                If rtb.NumOcrPage <> 0 Then
                    bNeedToRestoreOcrPage = True
                    Call ReleaseOCRPage(SourceTag)
                End If
                Call LoadDocumentOCRPage(SourceTag, OcrPage)
                ExtractTextStringFromImage = ExtractTextStringFromImage & AllTextFromOCRPage(SourceTag, OcrPage.PageNumber, True, True, True)
                Call ReleaseOCRPage(SourceTag)          ' release new page
            End If
        Next
        If bNeedToRestoreOcrPage Then
            LoadDocumentOCRPage(SourceTag, rtb.CurrentPage)
        End If
        rtb = Nothing
        Exit Function

errorhandler:
        Assert(False, "ExtractTextStringFromImage")
        Resume Next
    End Function

    ''' <summary>
    ''' Text of the OCR page currently loaded for the document (its NumOcrPage), using the word
    ''' range 1 to 10000000 and the global line-break setting, with temp True.
    ''' </summary>
    Public Function AllTextFromOCRPage(
       DocIndex As Short,
       PageNumber As Short,
       ByRef includeNotes As Boolean,
       ByRef inclSecondary As Boolean,
       ByRef inclPrimary As Boolean) As String
        With Document(DocIndex)
            AllTextFromOCRPage = TextFromOCRPage(PageNumber, DocIndex, OCR.OcrPage(.NumOcrPage), 1, 10000000, gCopyLineBreaks, includeNotes, inclSecondary, inclPrimary, True)
        End With
    End Function

    ''' <summary>
    ''' Builds the text of words First..Last of an OCR page, one-based and counted across the whole
    ''' page in line order. Lines are split into primary ones, before the first line of the first
    ''' minor region, and secondary ones, from that line on; each group can be left out. Words are
    ''' joined by spaces, and line or paragraph breaks become CRLF.
    ''' </summary>
    Public Function TextFromOCRPage(
        PageNum As Short,
        DocIndex As Short,
        ByRef OcrPage As OCRINTERFACELib.PAGE,
        First As Integer,
        Last As Integer,
        CopyLineBreaks As Boolean,
        ByRef includeNotes As Boolean,
        ByRef inclSecondary As Boolean,
        ByRef inclPrimary As Boolean,
        ByRef temp As Boolean) As String

        Dim CurPar As Short
        Dim CurLine As Integer

        On Error GoTo errorhandler

        Dim CRLF As String

        CRLF = Chr(13) & Chr(10)

        Dim htVLine As OCR.VLine
        Dim htVWord As OCR.VWord
        Dim CurWord As Integer
        Dim WordIndex As Integer, LineIndex As Integer
        Dim WordCount As Integer
        Dim textout As String
        Dim bPageIsComplete As Boolean
        Dim bEnded As Boolean
        Dim PrevBottom As Boolean
        Dim CurPage As Object
        Dim StartPos As Integer
        Dim MinorRegion As Short
        Dim FirstLine As Integer

        bPageIsComplete = False
        CurWord = 0

        textout = ""

        CurPage = Document(DocIndex).CurrentSection.Pages(PageNum)
        If temp Then Document(DocIndex).UncachePageHSN(CurPage)
        VirBuild(OcrPage, DocIndex, temp, CurPage)
        If temp Then ForceTempSettingHackForExtractionProcess = True
        ' With CopyLineBreaks, or when First equals Last, StartPos 0 turns paragraph tracking off.
        ' Otherwise the reading string and paragraph table are built so that a CRLF can be placed
        ' at each paragraph start.
        If CopyLineBreaks Or (First = Last) Then
            StartPos = 0
        Else
            SetReadingImage()
            AssureReadingString(DocIndex, CurPage)
            AssureParagraphsValid()
            CurPar = 1
            StartPos = Paragraph.Paragraphs(1) + 1
        End If

        ' CurLine becomes the first line of the first minor region, or one past the last line when
        ' that region yields 0.
        If (Not inclPrimary) Or (Not inclSecondary) Then
            MinorRegion = ZoneEditor.FirstMinorRegion(DocIndex, CurPage)
            CurLine = VirGetFirstLineOfRegion(MinorRegion)
            If CurLine = 0 Then CurLine = VirLineCount(DocIndex, OcrPage) + 1
        End If

        If inclPrimary Then
            FirstLine = 1
        Else
            FirstLine = CurLine
        End If

        If inclSecondary Then CurLine = VirLineCount(DocIndex, OcrPage) + 1

        For LineIndex = FirstLine To VirLineCount(DocIndex, OcrPage)
            If LineIndex >= CurLine Then Exit For
            htVLine = VirGetLineN(LineIndex)
            WordCount = 0

            For WordIndex = htVLine.nFirst To htVLine.nFirst + htVLine.NWords - 1
                ' CurWord counts every word walked, kept or not, so First and Last refer to
                ' positions in the page's word order.
                CurWord = CurWord + 1
                If CurWord >= First And CurWord <= Last Then
                    htVWord = VirGetWordN(DocIndex, OcrPage, WordIndex)

                    ' Words with a positive WordID are kept. Others are kept only when
                    ' includeNotes is set, or when NoteIndexOfID finds a note for the negated ID
                    ' that the document reports as invisible.
                    bEnded = includeNotes Or (htVWord.WordID > 0)

                    If Not (bEnded) Then
                        Dim iAnnotationIndex As Short
                        iAnnotationIndex = NoteIndexOfID(DocIndex, -htVWord.WordID)
                        If iAnnotationIndex > 0 Then
                            bEnded = Document(DocIndex).IsInvisibleNote(iAnnotationIndex)
                        End If
                    End If


                    If (bEnded) Then
                        ' Each kept word is cleaned by FixOCRUnicode and RemoveUnbreakableSpaces
                        ' and followed by one space.
                        textout = textout & RemoveUnbreakableSpaces(FixOCRUnicode(htVWord.text)) & " "
                        WordCount = WordCount + 1
                    End If

                    ' Reaching Last ends the walk. If Last is the line's final word and a line
                    ' break was already handled (PrevBottom), Exit For still runs the line-end
                    ' code below before the outer loop stops. Otherwise control jumps straight to
                    ' pagedone.
                    If CurWord = Last Then
                        bPageIsComplete = True
                        If WordIndex >= htVLine.nFirst + htVLine.NWords - 1 Then
                            If PrevBottom Then
                                Exit For
                            Else
                                GoTo pagedone
                            End If
                        Else
                            GoTo pagedone
                        End If
                    End If
                End If
            Next

            ' With CopyLineBreaks, a line that produced words has its trailing space replaced by
            ' CRLF when the next line's bottom differs by more than 10, or when it is the last
            ' line. Example: bottoms 120 and 135 differ by 15, giving a break, while 120 and 125
            ' stay joined by the space. A line without kept words adds a CRLF while CurWord is
            ' inside First..Last.
            If CopyLineBreaks Then
                If WordCount > 0 Then
                    If LineIndex < VirLineCount(DocIndex, OcrPage) Then
                        If Math.Abs(VirGetLineN(LineIndex + 1).vRect.bottom - VirGetLineN(LineIndex).vRect.bottom) > 10 Then
                            textout = Left(textout, Len(textout) - 1) & CRLF
                        End If
                    Else
                        textout = Left(textout, Len(textout) - 1) & CRLF
                    End If
                    PrevBottom = True
                Else
                    If CurWord >= First And CurWord <= Last Then
                        textout = textout & CRLF
                    End If
                End If
            Else
                ' Without line breaks, a trailing "- " is treated as a hyphenated line end. After
                ' a lowercase letter both the hyphen and the space are dropped, so "exam- "
                ' becomes "exam". Otherwise only the space is dropped, so "X- " becomes "X-".
                Dim l As Integer
                l = Len(textout)
                If l > 2 Then
                    If Right(textout, 2) = "- " Then
                        If IsLower(Asc(Mid(textout, l - 2, 1))) Then
                            textout = Left(textout, l - 2)
                        Else
                            textout = Left(textout, l - 1)
                        End If
                    End If
                End If
                ' Paragraph tracking: when the next word's first character reaches StartPos, a
                ' CRLF is added if the word count is within range, and StartPos moves to the next
                ' paragraph. After the last paragraph StartPos becomes 100000000.
                If StartPos Then
                    If CharFromVirWord(CurWord + 1) >= StartPos Then
                        If CurPar >= NumParagraphs Then
                            StartPos = 100000000
                        Else
                            CurPar = CurPar + 1
                            StartPos = Paragraph.Paragraphs(CurPar) + 1
                        End If
                        If CurWord >= First And CurWord <= Last Then
                            textout = textout & CRLF
                        End If
                    End If
                End If
            End If
            If bPageIsComplete Then Exit For
        Next
pagedone:
        TextFromOCRPage = textout

        Exit Function

errorhandler:
        Assert(False, "TextFromOCRPage")
        Resume Next
    End Function

    ''' <summary>
    ''' Lists the active document's bookmark descriptions in a new text document. They are sorted
    ''' alphabetically when gBookmarksAlphabetical is set, otherwise given in document order from
    ''' the image or text view.
    ''' </summary>
    Public Sub ExtractBookmarks()
        On Error GoTo errorhandler
        Dim SourceTag, DestTag As Short

        SourceTag = ActiveDocumentTag()
        ' Copy protection blocks the listing unless CopyProtectedLight is also set.
        If Document(SourceTag).CopyProtected And Not Document(SourceTag).CopyProtectedLight Then Exit Sub
        Document(SourceTag).SavePosition()

        If NewTextFile() <= 0 Then Exit Sub

        DestTag = ActiveDocumentTag()
        TileDocs(0, SourceTag, DestTag)

        If gBookmarksAlphabetical Then
            ExtractAlphaBookmarkList(SourceTag, DestTag)
        Else
            If GetImageControlVisible(Document(SourceTag).ImageControl) Then
                ExtractOrderedImageBookmarkList(SourceTag, DestTag)
            Else
                ExtractOrderedTextBookmarkList(SourceTag, DestTag)
            End If
        End If

        Call ResetReadingString(True)
        Exit Sub

errorhandler:
        Assert(False, "ExtractBookmarks")
        Resume Next
    End Sub

    ''' <summary>
    ''' Steps through the marks in the text with NextBookmarkPosInText and writes, one per line, the
    ''' description of the first bookmark whose Position matches each mark.
    ''' </summary>
    Private Sub ExtractOrderedTextBookmarkList(ByRef SourceTag As Short, ByRef DestTag As Short)
        Dim CRLF As String
        Dim Mark As FILESYSTEMLib.BOOKMARK
        Dim i As Integer, MarkPos As Integer, MarkIdx As Integer
        CRLF = Chr(13) & Chr(10)
        On Error GoTo errorhandler

        With Document(SourceTag)
            i = 0
            Do
                i = NextBookmarkPosInText(SourceTag, i, False, MarkPos, MarkIdx)
                ' The walk stops when NextBookmarkPosInText returns 1000000000 or more.
                If i >= 1000000000 Then Exit Do
                ' The mark value is turned into a bookmark Position by subtracting it from
                ' 1073741824. GetNextBMPosForTextPage uses the same conversion.
                MarkPos = 1073741824 - MarkPos
                For Each Mark In .DALNELIOFile.Bookmarks
                    If Mark.Position = MarkPos Then
                        With Document(DestTag).TextBox
                            .SelLength = 0
                            .SelStart = .TextLength
                            .SelText = Mark.Description & CRLF
                            .UnDoAction = False
                        End With
                        Exit For
                    End If
                Next
            Loop
        End With
        Exit Sub
errorhandler:
        Assert(False, "ExtractOrderedTextBookmarkList")
        Resume Next
    End Sub

    ''' <summary>
    ''' Writes the descriptions ordered by page, then by position within the page. Both arrays are
    ''' used from index 1, and the bubble sort below swaps them in step so each description stays
    ''' with its key.
    ''' </summary>
    Private Sub ExtractOrderedImageBookmarkList(ByRef SourceTag As Short, ByRef DestTag As Short)
        Dim Mark As FILESYSTEMLib.BOOKMARK
        Dim MarkCount As Short
        Dim i As Short
        Dim bSwap As Boolean
        Dim Data As String
        Dim CRLF As String
        Dim tv As Integer
        CRLF = Chr(13) & Chr(10)

        On Error GoTo errorhandler

        Dim Markers() As String, MarkPos() As Integer
        With Document(SourceTag).DALNELIOFile
            MarkCount = .Bookmarks.count
            If MarkCount < 1 Then Exit Sub

            ReDim Markers(MarkCount)
            ReDim MarkPos(MarkCount)
            i = 1
            For Each Mark In .Bookmarks
                Markers(i) = Mark.Description
                ' The key is PageNumber * 32768 + Position, so for positions below 32768 the page
                ' decides first. Example: page 2 position 100 gives 65636, which sorts before page
                ' 3 position 0 at 98304.
                MarkPos(i) = (Mark.Page.PageNumber * 32768) + Mark.Position ' (65536 / 2)
                i = i + 1
            Next
        End With
        ' Each pass swaps neighbours that are out of order and repeats until a pass makes no swap.
        ' Equal keys keep their collection order.
        If MarkCount > 1 Then
            Do
                bSwap = False
                For i = 1 To MarkCount - 1
                    If MarkPos(i) > MarkPos(i + 1) Then
                        Data = Markers(i)
                        Markers(i) = Markers(i + 1)
                        Markers(i + 1) = Data
                        tv = MarkPos(i)
                        MarkPos(i) = MarkPos(i + 1)
                        MarkPos(i + 1) = tv
                        bSwap = True
                    End If
                Next i
            Loop While bSwap
        End If
        With Document(DestTag).TextBox
            For i = 1 To MarkCount
                .SelLength = 0
                .SelStart = .TextLength
                .SelText = Markers(i) & CRLF
            Next
            .UnDoAction = False
        End With
        Exit Sub
errorhandler:
        Assert(False, "ExtractOrderedImageBookmarkList")
        Resume Next
    End Sub

    ''' <summary>
    ''' Writes the bookmark descriptions in alphabetical order, one per line, using a bubble sort
    ''' over an array used from index 1.
    ''' </summary>
    Private Sub ExtractAlphaBookmarkList(ByRef SourceTag As Short, ByRef DestTag As Short)
        Dim Mark As FILESYSTEMLib.BOOKMARK
        Dim MarkCount As Short
        Dim i As Short
        Dim bSwap As Boolean
        Dim Data As String
        Dim CRLF As String
        CRLF = Chr(13) & Chr(10)
        On Error GoTo errorhandler

        Dim Markers() As String
        With Document(SourceTag).DALNELIOFile
            MarkCount = .Bookmarks.count
            If MarkCount = 0 Then Exit Sub
        End With
        ReDim Markers(MarkCount)
        i = 1
        For Each Mark In Document(SourceTag).DALNELIOFile.Bookmarks
            Markers(i) = Mark.Description
            i = i + 1
        Next
        If MarkCount > 1 Then
            Do
                bSwap = False
                For i = 1 To MarkCount - 1
                    ' Under Option Compare Text this > ignores case, so "apple" and "Apple" are
                    ' never swapped with each other.
                    If Markers(i) > Markers(i + 1) Then
                        Data = Markers(i)
                        Markers(i) = Markers(i + 1)
                        Markers(i + 1) = Data
                        bSwap = True
                    End If
                Next i
            Loop While bSwap
        End If
        With Document(DestTag).TextBox
            For i = 1 To MarkCount
                .SelLength = 0
                .SelStart = .TextLength
                .SelText = Markers(i) & CRLF
            Next
            .UnDoAction = False
        End With

        Exit Sub
errorhandler:
        Assert(False, "ExtractAlphaBookmarkList")
        Resume Next
    End Sub

    ''' <summary>
    ''' In highlight mode 0 the colour goes to the font colour through TextHighlightColorChange,
    ''' which leaves runs with colour codes 9 and 12 alone. In other modes the selection's back
    ''' colour is set directly.
    ''' </summary>
    Public Sub TextBoxHighlightColorChange(DocTag As Short, color As Integer)
        On Error GoTo errorhandler
        With Document(DocTag).TextBox
            If gTextHighlightMode = 0 Then
                TextHighlightColorChange(DocTag, Document(DocTag).TextBox, .SelStart, .SelLength, color)
            Else
                .FontBackColor = ColorTranslator.FromOle(color)
            End If
        End With
        Exit Sub

errorhandler:
        Assert(False, "TextBoxHighlightColorChange")
        Resume Next
    End Sub

    ''' <summary>
    ''' Same mode choice as TextBoxHighlightColorChange, but applied directly to tb's current
    ''' selection without any colour exceptions.
    ''' </summary>
    Public Sub TextBoxHighlight(DocTag As Short, color As Integer, ByVal tb As AxATX45Lib.AxATX45)
        On Error GoTo errorhandler
        With tb
            If gTextHighlightMode = 0 Then
                .FontColor = ColorTranslator.FromOle(color)
            Else
                .FontBackColor = ColorTranslator.FromOle(color)
            End If
        End With
        Exit Sub

errorhandler:
        Assert(False, "TextBoxHighlight")
        Resume Next
    End Sub

    Public Sub IncreaseWordSpacing()
        OLDChangeWordSpacing(True)
    End Sub

    Public Sub DecreaseWordSpacing()
        OLDChangeWordSpacing(False)
    End Sub

    ''' <summary>
    ''' Sets the box background to colour code ColorCode, skipping the assignment when the box
    ''' already compares equal to that colour.
    ''' </summary>
    Public Sub SetTextBoxBackColor(TextBoxControl As AxATX45Lib.AxATX45, ColorCode As Short)
        On Error Resume Next

        If ColorTranslator.FromOle(GetColor(ColorCode)) = TextBoxControl.BackColor Then Exit Sub
        TextBoxControl.BackColor = ColorTranslator.FromOle(GetColor(ColorCode))

    End Sub

    ''' <summary>
    ''' Tries K~T1.kbt, K~T2.kbt and so on in gDocPath and returns the first name that does not
    ''' exist yet. The file is not created here, so two calls before a save return the same name.
    ''' </summary>
    Public Function GetTextBackupFileName() As String

        Dim filename As String, i As Short

        On Error GoTo errorhandler

        GetTextBackupFileName = ""
        Dim t As String = ""
        i = 0
        filename = ""
        While filename = ""
            i = i + 1
            t = gDocPath & "\K~T" & i & ".kbt"
            If Not FileExists(t) Then filename = t
        End While
        GetTextBackupFileName = t
        Exit Function

errorhandler:
        Assert(False, "TextBoxModule::GetTextBackupFileName()")
        Resume Next
    End Function

    ''' <summary>
    ''' Saves TextBox1 as type 3 to the document's backup file name. The save happens only when
    ''' copying is allowed, TextBox1 is visible, the document is editable and gAutoBackupText is on.
    ''' Otherwise tmrTextBackup is switched off.
    ''' </summary>
    Public Sub AutoBackupTextFile(DocTag As Short)
        On Error GoTo errorhandler

        Dim bCanDo As Boolean = True
        If Document(DocTag) Is Nothing Then Exit Sub
        If Not IsCopyAllowed(DocTag) Then bCanDo = False
        If Not Document(DocTag).TextBox1.Visible Then bCanDo = False

        If Not Document(DocTag).IsEditable() Then bCanDo = False
        If Not gAutoBackupText Then bCanDo = False

        If Not bCanDo Then
            Document(DocTag).tmrTextBackup.Enabled = False
            Exit Sub
        End If
        Dim filename As String = Document(DocTag).TextBackupFileName

        WaitPointers()
        UpdateStatusDisplay(LocaleModule.GetMsg(1100))      'Autosave in progress
        TextBoxSave(Document(DocTag).TextBox1, filename, 3)
        ClearStatusDisplay()
        ActivePointers()

        Exit Sub

errorhandler:
        Assert(False, "TextBoxModule::AutoBackupTextFile()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Switches the backup timer of each live document whose TextBox1 is visible on or off to match
    ''' gAutoBackupText.
    ''' </summary>
    Public Sub UpdateAutoBackupTextOptions()
        On Error GoTo errorhandler

        For Index As Short = 1 To UBound(Document)
            With Document(Index)
                If Not DocState(Index).Deleted Then
                    If .TextBox1.Visible Then
                        .tmrTextBackup.Enabled = gAutoBackupText
                    End If
                End If
            End With
        Next
        Exit Sub

errorhandler:
        Assert(False, "TextBoxModule::UpdateAutoBackupTextOptions()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Converts plain text to formatted text (type 63) through the hidden ATXInit control, which is
    ''' cleared first. The control is shared, so its previous contents are lost.
    ''' </summary>
    Public Function txt2RTF(strText As String) As String
        With frmInvisibleControls.ATXInit
            .ClearAll()
            .Text = strText
            .SelFType = 63
            txt2RTF = .FText
        End With
    End Function

    ''' <summary>
    ''' Reverse of txt2RTF, using the same shared ATXInit control: it loads the formatted text and
    ''' reads back the plain text.
    ''' </summary>
    Public Function RTF2Txt(strRTF As String) As String
        With frmInvisibleControls.ATXInit
            .ClearAll()
            .FText = strRTF
            RTF2Txt = .Text
        End With
    End Function

    ''' <summary>
    ''' For each page in range, merges three position-ordered streams from that page: bookmarks,
    ''' highlights and notes. The smallest position goes first, with ties going to bookmarks, then
    ''' highlights. Each Next...ForPage function returns Integer.MaxValue when its stream is
    ''' exhausted. Unless args.destinationBox is given, the destination document is created on the
    ''' first item found. args is a copy, so the box assigned to it stays local and the caller
    ''' learns of the new document through result.destinationTag.
    ''' </summary>
    Private Function ExtractAnythingByPage(args As ExtractAnythingArgs, isImageDoc As Boolean) As ExtractAnythingReturn
        Dim lastPageWritten As Integer, bmIdx As Integer
        Dim nBubbles As Integer, nFootNotes As Integer, nStickyNotes As Integer, nTextNotes As Integer
        On Error GoTo errorhandler
        Dim result As New ExtractAnythingReturn With {.destinationTag = -1, .restoreOcrPage = False}
        Dim loadedPage As Integer = 0
        Dim notePos, bmPos, hlPos As Integer
        Dim pageCount As Integer = CInt(Document(args.sourceTag).CurrentSection.Pages.Count)
        Dim pageNum As Integer
        ' A lastPage of 0, or one not below the page count, extends to the last page. firstPage is
        ' raised to at least 1.
        If args.lastPage > 0 AndAlso args.lastPage < pageCount Then pageCount = args.lastPage

        For pageNum = Math.Max(args.firstPage, 1) To pageCount
            notePos = GetNextNotePosForPage(args.extractNotes, args.sourceTag, isImageDoc, pageNum, -1, args.extractBubbleNotes, args.extractFootNotes, args.extractStickyNotes, args.extractTextNotes)
            bmPos = GetNextBMPosForPage(args.extractBookmarks, args.sourceTag, isImageDoc, pageNum, -1, bmIdx)
            hlPos = GetNextHLPosForPage(args.extractHighlights, args.sourceTag, isImageDoc, pageNum, -1, -1)
            Do Until notePos >= Integer.MaxValue AndAlso bmPos >= Integer.MaxValue AndAlso hlPos >= Integer.MaxValue
                ' If NewTextFile fails, the function returns at once with that tag, 0 or less, in
                ' result.
                If result.destinationTag = -1 And args.destinationBox Is Nothing Then
                    result.destinationTag = NewTextFile()
                    If result.destinationTag <= 0 Then Return result
                    TileDocs(0, args.sourceTag, result.destinationTag)
                    Highlight.ExtractHighlightDestTextBox = Document(result.destinationTag).TextBox
                    args.destinationBox = Document(result.destinationTag).TextBox
                End If
                ' A page heading is written at most once per page, before that page's first item.
                lastPageWritten = WritePageNumberToExtractionDestination(args, pageNum, lastPageWritten)
                If bmPos <= hlPos And bmPos <= notePos Then
                    ExtractBM(args.sourceTag, args.destinationBox, isImageDoc, pageNum, bmPos, bmIdx)
                    bmPos = GetNextBMPosForPage(args.extractBookmarks, args.sourceTag, isImageDoc, pageNum, bmPos, bmIdx)
                ElseIf hlPos <= bmPos And hlPos <= notePos Then
                    ' Image highlights need the page's OCR data. The first load releases whatever
                    ' page the document had loaded and flags restoreOcrPage for the caller, and
                    ' later loads release the page loaded before.
                    If isImageDoc And pageNum <> loadedPage Then
                        If loadedPage = 0 Then
                            If Document(args.sourceTag).NumOcrPage <> 0 Then
                                result.restoreOcrPage = True
                                ReleaseOCRPage(args.sourceTag)
                            End If
                        Else
                            ReleaseOCRPage(args.sourceTag)
                        End If
                        LoadDocumentOCRPage(args.sourceTag, Document(args.sourceTag).CurrentSection.Pages.Item(pageNum))
                        VirValidate(OCR.OcrPage(Document(args.sourceTag).NumOcrPage), args.sourceTag, Document(args.sourceTag).CurrentSection.Pages.Item(pageNum))
                        loadedPage = pageNum
                    End If
                    ExtractHL(args.sourceTag, args.destinationBox, isImageDoc, pageNum, hlPos)
                    hlPos = GetNextHLPosForPage(args.extractHighlights, args.sourceTag, isImageDoc, pageNum, hlPos, -1)
                Else
                    ExtractNote(args.sourceTag, args.destinationBox, isImageDoc, pageNum, notePos, nBubbles, nFootNotes, nStickyNotes, nTextNotes)
                    notePos = GetNextNotePosForPage(args.extractNotes, args.sourceTag, isImageDoc, pageNum, notePos, args.extractBubbleNotes, args.extractFootNotes, args.extractStickyNotes, args.extractTextNotes)
                End If
            Loop
        Next
        Return result

errorhandler:
        Assert(False, "ExtractAnythingByPage")
        Resume Next
    End Function

    ''' <summary>
    ''' Emits all bookmarks page by page, then the highlights grouped by highlight index in a fixed
    ''' order, then the notes one kind at a time as NoteExtractionSequencer steps through them. The
    ''' destination document is created up front unless args.destinationBox is given.
    ''' </summary>
    Private Function ExtractAnythingByAnnotationType(args As ExtractAnythingArgs, isImageDoc As Boolean) As ExtractAnythingReturn
        Dim lastPageWritten As Integer, bmIdx As Integer
        Dim nBubbles As Integer, nFootNotes As Integer, nStickyNotes As Integer, nTextNotes As Integer
        On Error GoTo errorhandler
        Dim result As New ExtractAnythingReturn With {.destinationTag = -1, .restoreOcrPage = False}
        ' With usePageNumbers cleared on this copy of args, the
        ' WritePageNumberToExtractionDestination calls below write nothing.
        args.usePageNumbers = False
        Dim loadedPage As Integer = 0
        If result.destinationTag = -1 And args.destinationBox Is Nothing Then
            result.destinationTag = NewTextFile()
            If result.destinationTag <= 0 Then Return result
            TileDocs(0, args.sourceTag, result.destinationTag)
            Highlight.ExtractHighlightDestTextBox = Document(result.destinationTag).TextBox
            args.destinationBox = Document(result.destinationTag).TextBox
        End If
        Dim notePos, bmPos, hlPos As Integer
        Dim highlightOrder As Short()
        Dim sequencer As NoteExtractionSequencer
        Dim pageCount As Integer = CInt(Document(args.sourceTag).CurrentSection.Pages.Count)
        Dim bmPage As Integer

        For bmPage = 1 To pageCount
            bmPos = GetNextBMPosForPage(args.extractBookmarks, args.sourceTag, isImageDoc, bmPage, -1, bmIdx)
            Do While bmPos < Integer.MaxValue
                lastPageWritten = WritePageNumberToExtractionDestination(args, bmPage, lastPageWritten)
                ExtractBM(args.sourceTag, args.destinationBox, isImageDoc, bmPage, bmPos, bmIdx)
                bmPos = GetNextBMPosForPage(args.extractBookmarks, args.sourceTag, isImageDoc, bmPage, bmPos, bmIdx)
            Loop
        Next

        ' Highlight groups are visited in the order 8, 2, 3, 6, 7, 4, 5, 1. Each group scans every
        ' page before the next group starts.
        highlightOrder = {8, 2, 3, 6, 7, 4, 5, 1}
        Dim hlPageCount As Integer
        Dim hlPage As Integer
        For Each highlightIndex As Short In highlightOrder
            hlPageCount = CInt(Document(args.sourceTag).CurrentSection.Pages.Count)
            For hlPage = 1 To hlPageCount
                hlPos = GetNextHLPosForPage(args.extractHighlights, args.sourceTag, isImageDoc, hlPage, -1, highlightIndex)
                lastPageWritten = WritePageNumberToExtractionDestination(args, hlPage, lastPageWritten)
                Do While hlPos < Integer.MaxValue
                    If isImageDoc And hlPage <> loadedPage Then
                        If loadedPage = 0 Then
                            If Document(args.sourceTag).NumOcrPage <> 0 Then
                                result.restoreOcrPage = True
                                ReleaseOCRPage(args.sourceTag)
                            End If
                        Else
                            ReleaseOCRPage(args.sourceTag)
                        End If
                        LoadDocumentOCRPage(args.sourceTag, Document(args.sourceTag).CurrentSection.Pages.Item(hlPage))
                        VirValidate(OCR.OcrPage(Document(args.sourceTag).NumOcrPage), args.sourceTag, Document(args.sourceTag).CurrentSection.Pages.Item(hlPage))
                        loadedPage = hlPage
                    End If
                    ExtractHL(args.sourceTag, args.destinationBox, isImageDoc, hlPage, hlPos)
                    hlPos = GetNextHLPosForPage(args.extractHighlights, args.sourceTag, isImageDoc, hlPage, hlPos, highlightIndex)
                Loop
            Next
        Next

        ' Each IncrementExtractionOrder call moves to the next note kind. Kinds that were not
        ' requested are skipped through ExtractionNotRequired.
        sequencer = New NoteExtractionSequencer(args)
        Dim notePageCount As Integer
        Dim notePage As Integer
        While sequencer.IncrementExtractionOrder()
            If sequencer.ExtractionNotRequired Then Continue While
            notePageCount = CInt(Document(args.sourceTag).CurrentSection.Pages.Count)
            For notePage = 1 To notePageCount
                notePos = GetNextNotePosForPage(args.extractNotes, args.sourceTag, isImageDoc, notePage, -1, sequencer.BubbleNotes, sequencer.FootNotes, sequencer.StickyNotes, sequencer.TextNotes)
                Do While notePos < Integer.MaxValue
                    lastPageWritten = WritePageNumberToExtractionDestination(args, notePage, lastPageWritten)
                    ExtractNote(args.sourceTag, args.destinationBox, isImageDoc, notePage, notePos, nBubbles, nFootNotes, nStickyNotes, nTextNotes)
                    notePos = GetNextNotePosForPage(args.extractNotes, args.sourceTag, isImageDoc, notePage, notePos, sequencer.BubbleNotes, sequencer.FootNotes, sequencer.StickyNotes, sequencer.TextNotes)
                Loop
            Next
        End While
        Return result

errorhandler:
        Assert(False, "ExtractAnythingByAnnotationType")
        Resume Next
    End Function

    ''' <summary>
    ''' Writes a page heading only when page numbers are on and the page differs from the last one
    ''' written. It returns the current page, which callers pass back next time. The label shows the
    ''' page plus nPageOffset when that sum is positive, otherwise the raw page in parentheses.
    ''' Example: page 3 with offset -5 sums to -2, so the label shows (3).
    ''' </summary>
    Private Function WritePageNumberToExtractionDestination(extractionArgs As ExtractAnythingArgs, currentPageNum As Integer, outputPageNum As Integer) As Integer
        If Not extractionArgs.usePageNumbers OrElse outputPageNum = currentPageNum Then Return currentPageNum

        Dim pageLabel As String = String.Empty
        ' The localized prefix is message 1105, and the heading ends with a new line.
        If currentPageNum + Document(extractionArgs.sourceTag).nPageOffset > 0 Then
            pageLabel = LocaleModule.GetMsg(1105) & CStr(currentPageNum + Document(extractionArgs.sourceTag).nPageOffset) & Environment.NewLine
        Else
            pageLabel = LocaleModule.GetMsg(1105) & "(" & CStr(currentPageNum) & ")" & Environment.NewLine
        End If
        AppendTextStdFormat(extractionArgs.destinationBox, pageLabel, False)
        Return currentPageNum
    End Function

    ''' <summary>
    ''' Returns the position of the first note after lastPos whose kind is requested. Type 1 notes
    ''' are bubble notes or footnotes, type 2 are text notes, and any other type except 5 counts as
    ''' a sticky note. Bubble notes with a hyperlink are passed over. Integer.MaxValue means nothing
    ''' is left.
    ''' </summary>
    Private Function GetNextNotePosForPage(bDoIt As Boolean, sourceTag As Short, bImageDoc As Boolean, pageNum As Integer, lastPos As Integer, bBubbles As Boolean, bFootNotes As Boolean, bStickyNotes As Boolean, bTextNotes As Boolean) As Integer
        Dim page As Object = Nothing
        On Error GoTo errorhandler
        If Not bDoIt Then Return Integer.MaxValue

        Dim idx, numNotes, notePos, noteType As Integer
        With Document(sourceTag)
            ' A negative lastPos marks the first call for a page: the page is looked up and its
            ' notes loaded with UncachePageHSN. Later calls reuse what is loaded. A missing page
            ' returns Integer.MaxValue.
            If lastPos < 0 Then
                For Each page In .CurrentSection.pages
                    If page.PageNumber = pageNum Then Exit For
                Next
                If page Is Nothing OrElse page.pagenumber <> pageNum Then Return Integer.MaxValue
                .UncachePageHSN(page)
            End If
            numNotes = .GetNumNotesTemp()
            notePos = 0
            For idx = 1 To numNotes
                ' Positions go through GetHackedNotePosition so they rise strictly in index order.
                ' ExtractNote recomputes them the same way to find the note again.
                notePos = GetHackedNotePosition(sourceTag, idx, numNotes, notePos)
                If notePos > lastPos Then
                    noteType = .GetNoteTypeTemp(idx)
                    If noteType = 1 Then
                        If modBubbleNote.noteIsBubbleNote(.GetNoteTextTemp(idx)) Then
                            If Not modBubbleNote.BubbleNoteHasHyperlink(.GetNoteTextTemp(idx)) Then
                                If bBubbles Then Return notePos
                            End If
                        Else
                            If bFootNotes Then Return notePos
                        End If
                    ElseIf noteType = 2 Then
                        If bTextNotes Then Return notePos
                    ElseIf noteType <> 5 Then
                        If bStickyNotes Then Return notePos
                    End If
                End If
            Next
            Return Integer.MaxValue
        End With

errorhandler:
        Assert(False, "GetNextNotePosForPage")
        Resume Next
    End Function

    Private Function GetNextBMPosForPage(bDoIt As Boolean, sourceTag As Short, bImageDoc As Boolean, pageNum As Integer, lastPos As Integer, ByRef mrkIdx As Integer) As Integer
        If Not bDoIt Then
            Return Integer.MaxValue
        ElseIf bImageDoc Then
            Return GetNextBMPosForImagePage(sourceTag, pageNum, lastPos, mrkIdx)
        Else
            Return GetNextBMPosForTextPage(sourceTag, pageNum, lastPos, mrkIdx)
        End If
    End Function

    ''' <summary>
    ''' Returns the smallest Position above lastPos among the bookmarks on pageNum, with its
    ''' one-based collection index in mrkIdx. Returns Integer.MaxValue when there is none, leaving
    ''' mrkIdx unchanged.
    ''' </summary>
    Private Function GetNextBMPosForImagePage(sourceTag As Short, pageNum As Integer, lastPos As Integer, ByRef mrkIdx As Integer) As Integer
        Dim idx As Short, best As Short
        Dim mark As Object

        With Document(sourceTag).DALNELIOFile
            best = -1
            idx = 1
            For Each mark In .Bookmarks
                If mark.Page.PageNumber = pageNum Then
                    If mark.Position > lastPos Then
                        ' Only a strictly smaller position replaces best, so among equal positions
                        ' the earlier bookmark is chosen.
                        If best = -1 Then
                            best = idx
                        ElseIf .Bookmarks.item(best).Position > mark.position Then
                            best = idx
                        End If
                    End If
                End If
                idx = idx + 1
            Next
            If best = -1 Then Return Integer.MaxValue
            mrkIdx = best
            Return .Bookmarks.item(best).position
        End With
    End Function

    ''' <summary>
    ''' Navigates to pageNum if it is not the current page, then asks NextBookmarkPosInText for the
    ''' next mark after lastPos, with -1 treated as 0. It returns the position in the text. mrkIdx
    ''' is set to the index of the bookmark whose Position matches, and keeps its old value if none
    ''' matches.
    ''' </summary>
    Private Function GetNextBMPosForTextPage(sourceTag As Short, pageNum As Integer, lastPos As Integer, ByRef mrkIdx As Integer) As Integer
        Dim nextPos As Integer, markPos As Integer, markOther As Integer
        Dim mark As Object
        Dim idx As Integer

        With Document(sourceTag)
            If .CurrentPage Is Nothing OrElse .CurrentPage.pagenumber <> pageNum Then GoToPage(sourceTag, pageNum, False, False)
            If lastPos = -1 Then lastPos = 0
            nextPos = NextBookmarkPosInText(sourceTag, lastPos, False, markPos, markOther)
            If nextPos >= 1000000000 Then Return Integer.MaxValue

            ' Same 1073741824 subtraction as in ExtractOrderedTextBookmarkList, turning the mark
            ' value into a bookmark Position.
            markPos = 1073741824 - markPos
            idx = 1
            For Each mark In .DALNELIOFile.Bookmarks
                If mark.position = markPos Then
                    mrkIdx = idx
                    Exit For
                End If
                idx = idx + 1
            Next
            Return nextPos
        End With
    End Function

    Private Function GetNextHLPosForPage(bDoIt As Boolean, sourceTag As Short, bImageDoc As Boolean, pageNum As Integer, lastPos As Integer, Optional highlightIndex As Short = -1) As Integer
        If Not bDoIt Then
            Return Integer.MaxValue
        ElseIf bImageDoc Then
            Return GetNextHLPosForImagePage(sourceTag, pageNum, lastPos, highlightIndex)
        Else
            Return GetNextHLPosForTextPage(sourceTag, pageNum, lastPos, highlightIndex)
        End If
    End Function

    ''' <summary>
    ''' On the first call for a page (lastPos below 0), the page's annotation data is loaded, and
    ''' pages without OCR info return Integer.MaxValue. It then returns the start of the first
    ''' highlight after lastPos whose colour is enabled for extraction and matches highlightIndex.
    ''' ExtractAnythingByPage passes -1 for highlightIndex.
    ''' </summary>
    Private Function GetNextHLPosForImagePage(sourceTag As Short, pageNum As Integer, lastPos As Integer, Optional highlightIndex As Short = -1) As Integer
        Dim page As Object = Nothing
        Dim numHighlights, idx, hlColor, hlStart As Integer

        With Document(sourceTag)
            If lastPos < 0 Then
                For Each page In .CurrentSection.pages
                    If page.PageNumber = pageNum Then Exit For
                Next
                If page Is Nothing OrElse page.pagenumber <> pageNum OrElse Not page.ContainsOCRInfo Then Return Integer.MaxValue
                .UncachePageHSN(page)
            End If
            numHighlights = .GetNumHighlightsTemp()
            For idx = 1 To numHighlights
                ' Cross-out marks are passed over, and ExtractHLImage passes over them in the same
                ' way.
                If .GetHighlightTypeTemp(idx) = Highlight.HighlightType.CrossOut Then Continue For
                hlStart = .GetHighlightStartTemp(idx)
                If hlStart > lastPos Then
                    hlColor = GetColor(.GetHighlightColorTemp(idx))
                    If Highlight.ExtractHighlightEnabled(hlColor) AndAlso Highlight.HighlightIndexColorMatches(highlightIndex, hlColor) Then Return hlStart
                End If
            Next
        End With
        Return Integer.MaxValue
    End Function

    ''' <summary>
    ''' Scans the current page's text one colour run at a time from lastPos (0 for -1) and returns
    ''' the start of the first highlight run that qualifies. A highlight back colour is checked
    ''' before a highlight font colour.
    ''' </summary>
    Private Function GetNextHLPosForTextPage(sourceTag As Short, pageNum As Integer, lastPos As Integer, Optional highlightIndex As Short = -1) As Integer
        Dim pos, nextPos, textLen, backColor, foreColor, hlColor As Integer
        Dim bBackHL, bForeHL As Boolean

        With Document(sourceTag)
            If .CurrentPage Is Nothing OrElse .CurrentPage.pagenumber <> pageNum Then GoToPage(sourceTag, pageNum, False, False)
            With .TextBox
                textLen = .TextLength()
                If lastPos = -1 Then
                    pos = 0
                Else
                    pos = lastPos
                End If
                ' For a highlight run, the scan jumps to that colour's change point. For plain
                ' text it jumps to the nearer change of either colour. The text box selection is
                ' moved throughout.
                Do While pos < textLen - 1
                    .SelLength = 0
                    .SelStart = pos
                    .SelLength = 1
                    backColor = ColorTranslator.ToOle(.FontBackColor)
                    foreColor = ColorTranslator.ToOle(.FontColor)
                    bBackHL = IsTextRGBHighlightColor(backColor)
                    If bBackHL Then
                        bForeHL = False
                    Else
                        bForeHL = IsTextRGBHighlightColor(foreColor)
                    End If
                    If bBackHL Or bForeHL Then
                        If bBackHL Then
                            nextPos = TextFontBackColorChangePos(Document(sourceTag).TextBox, pos, backColor)
                            hlColor = backColor
                        Else
                            nextPos = TextFontColorChangePos(Document(sourceTag).TextBox, pos, foreColor)
                            hlColor = foreColor
                        End If
                        ' A run starting exactly at lastPos is passed over, so the run just
                        ' extracted is not returned again. Runs whose colour is disabled, or
                        ' outside highlightIndex, are also passed over.
                        If pos <> lastPos AndAlso Highlight.ExtractHighlightEnabled(hlColor) AndAlso Highlight.HighlightIndexColorMatches(highlightIndex, hlColor) Then Return pos
                    Else
                        nextPos = TextColorChangePos(Document(sourceTag).TextBox, pos, foreColor, backColor)
                    End If
                    pos = nextPos
                Loop
            End With
        End With
        Return Integer.MaxValue
    End Function

    ''' <summary>
    ''' Appends text at the end of the box in the user's standard font, size, style and colours. A
    ''' CRLF is added first when the text does not start with one and the box does not already end
    ''' with one.
    ''' </summary>
    Private Sub AppendTextStdFormat(destTB As AxATX45Lib.AxATX45, strToWrite As String, bKeepIndent As Boolean)
        Dim bStartsWithNewLine As Boolean = Left(strToWrite, 2) = vbCrLf
        Dim bNeedNewLine As Boolean = False

        With destTB
            .SelLength = 0
            If Not bStartsWithNewLine Then
                .SelStart = .TextLength() - 2
                .SelLength = 1
                ' One character is selected at TextLength - 2. A selection that reports length 2
                ' is taken as an existing line end, and SelStart 0 (a near-empty box) also skips
                ' the break.
                If .SelLength <> 2 And .SelStart <> 0 Then bNeedNewLine = True
                .SelLength = 0
            End If
            .SelStart = .TextLength()
            If bNeedNewLine Then
                .SelText = vbCrLf
                .SelLength = 0
                .SelStart = .TextLength()
            End If
            ' The font and colour settings below apply to the selection the control has after the
            ' insertion, and then the selection is collapsed. With bKeepIndent False the left
            ' indent is reset to 0.
            .SelText = strToWrite
            .FontName = gFontName
            .FontSize = gFontSize
            .FontBold = gFontBold
            .FontItalic = gFontItalic
            .FontColor = ColorTranslator.FromOle(GetColor(gTextColor))
            .FontBackColor = ColorTranslator.FromOle(GetColor(gBackColor))
            If Not bKeepIndent Then .LeftIndent = 0
            SetTextBoxBackColor(destTB, gBackColor)
            .SelLength = 0
        End With
    End Sub

    ''' <summary>
    ''' Looks up the bookmark by the one-based index from the GetNextBM...ForPage functions and
    ''' appends its description on its own line.
    ''' </summary>
    Private Sub ExtractBM(sourceTag As Short, destTB As AxATX45Lib.AxATX45, bImageDoc As Boolean, pageNum As Integer, BMPos As Integer, BMIdx As Integer)
        Dim mark As Object
        mark = Document(sourceTag).DALNELIOFile.Bookmarks.item(BMIdx)
        AppendTextStdFormat(destTB, mark.description + vbCrLf, False)
    End Sub

    Private Sub ExtractHL(sourceTag As Short, destTB As AxATX45Lib.AxATX45, bImageDoc As Boolean, pageNum As Integer, HLPos As Integer)
        If bImageDoc Then
            ExtractHLImage(sourceTag, destTB, pageNum, HLPos)
        Else
            ExtractHLText(sourceTag, destTB, pageNum, HLPos)
        End If
    End Sub

    ''' <summary>
    ''' For each non-cross-out highlight that starts at HighlightPos on the loaded OCR page,
    ''' extracts its words and passes them to insertExtractedHighlight with the highlight colour and
    ''' display page. The display page is the page plus nPageOffset when that is positive, otherwise
    ''' the raw page. A blank line follows when gHilightBlankLinesEnable is set.
    ''' </summary>
    Private Sub ExtractHLImage(sourceTag As Short, destTB As AxATX45Lib.AxATX45, pageNum As Integer, HighlightPos As Integer)
        Dim ocrPageObj As OCRINTERFACELib.PAGE = Nothing
        Dim numHighlights, idx, hlColor, hlEnd, virStart, virEnd As Integer
        Dim hlText As String
        Dim displayPageNum As Integer

        With Document(sourceTag)
            ocrPageObj = OCR.OcrPage(.NumOcrPage)
            If pageNum + .nPageOffset > 0 Then
                displayPageNum = pageNum + .nPageOffset
            Else
                displayPageNum = pageNum
            End If
            numHighlights = .GetNumHighlightsTemp()
            For idx = 1 To numHighlights
                If HighlightPos = .GetHighlightStartTemp(idx) Then
                    If .GetHighlightTypeTemp(idx) = Highlight.HighlightType.CrossOut Then Continue For
                    hlColor = GetColor(.GetHighlightColorTemp(idx))
                    hlEnd = HighlightPos + .GetHighlightLengthTemp(idx) - 1
                    ' The highlight's character span, from start to start + length - 1, is
                    ' converted to virtual word indices for TextFromOCRPage, which is called
                    ' without line breaks.
                    virStart = VirIndexFromOCRIndex(HighlightPos, sourceTag)
                    virEnd = VirIndexFromOCRIndex(hlEnd, sourceTag)
                    hlText = TextFromOCRPage(pageNum, sourceTag, ocrPageObj, virStart, virEnd, False, True, True, True, True)
                    ' Asc of the last two characters reads the first of them, so a trailing CR LF
                    ' pair is removed.
                    If hlText.Length > 2 AndAlso Asc(Right(hlText, 2)) = 13 Then hlText = Left(hlText, Len(hlText) - 2)
                    Highlight.insertExtractedHighlight(hlText, False, hlColor, True, displayPageNum)
                    If gHilightBlankLinesEnable <> 0 Then AppendTextStdFormat(destTB, vbCrLf, True)
                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' Re-derives the highlight run at HLPos from its colours, as GetNextHLPosForTextPage did, then
    ''' reads it as formatted text for insertExtractedHighlight. Trailing line ends are trimmed
    ''' first. The caller's text type is restored afterwards.
    ''' </summary>
    Private Sub ExtractHLText(sourceTag As Short, destTB As AxATX45Lib.AxATX45, pageNum As Integer, HLPos As Integer)
        Dim hlEnd, backColor, foreColor, hlColor As Integer
        Dim bBackHL, bForeHL As Boolean
        Dim hlText As String
        Dim selFType, displayPageNum As Integer

        With Document(sourceTag)
            If pageNum + .nPageOffset > 0 Then
                displayPageNum = pageNum + .nPageOffset
            Else
                displayPageNum = pageNum
            End If
            With .TextBox
                .SelLength = 0
                .SelStart = HLPos
                .SelLength = 1
                backColor = ColorTranslator.ToOle(.FontBackColor)
                foreColor = ColorTranslator.ToOle(.FontColor)
                bBackHL = IsTextRGBHighlightColor(backColor)
                If bBackHL Then
                    bForeHL = False
                Else
                    bForeHL = IsTextRGBHighlightColor(foreColor)
                End If
                If bBackHL Or bForeHL Then
                    If bBackHL Then
                        hlEnd = TextFontBackColorChangePos(Document(sourceTag).TextBox, HLPos, backColor)
                        hlColor = backColor
                    Else
                        hlEnd = TextFontColorChangePos(Document(sourceTag).TextBox, HLPos, foreColor)
                        hlColor = foreColor
                    End If
                    ' hlEnd becomes the run's last character. While the last two characters of the
                    ' run select as a pair, hlEnd steps back by 2. Example: a run 10..25 ending in
                    ' CR LF at 24 and 25 ends at 23.
                    hlEnd = hlEnd - 1
                    Do While hlEnd > HLPos
                        .SelLength = 0
                        .SelStart = hlEnd - 1
                        .SelLength = 1
                        If .SelLength = 2 Then
                            hlEnd = hlEnd - 2
                        Else
                            Exit Do
                        End If
                    Loop
                    .SelLength = 0
                    .SelStart = HLPos
                    .SelLength = hlEnd - HLPos + 1
                    selFType = .SelFType
                    ' The run is read as formatted text of type 7, and the previous type, saved
                    ' just above, is put back after the read.
                    .SelFType = 7
                    hlText = .SelFText
                    ' While the text is longer than 7 characters, a trailing line-feed pair and
                    ' then trailing "\par " tokens are stripped. The loop ends at the first tail
                    ' that is not "\par ".
                    Do While Len(hlText) > 7
                        If Right(hlText, 1) = vbLf Then hlText = Left(hlText, Len(hlText) - 2)
                        If Right(hlText, 5) <> "\par " Then Exit Do
                        hlText = Left(hlText, Len(hlText) - 5)
                    Loop
                    ' If the formatted read yields nothing for a non-empty selection, the plain
                    ' SelText is used instead.
                    If Len(hlText) = 0 And .SelLength > 0 Then hlText = .SelText
                    .SelFType = selFType
                    Highlight.insertExtractedHighlight(hlText, True, hlColor, True, displayPageNum)
                    If gHilightBlankLinesEnable <> 0 Then AppendTextStdFormat(destTB, vbCrLf, True)
                End If
            End With
        End With
    End Sub

    ''' <summary>
    ''' Finds the note whose adjusted position equals NotePos and appends it under a numbered
    ''' heading. The kind counters are ByRef, so numbering continues across pages. Bubble notes and
    ''' footnotes are written by Highlight. Text and sticky notes are inserted as plain text in the
    ''' document's annotation font and colour. A position with no matching note writes nothing.
    ''' </summary>
    Private Sub ExtractNote(sourceTag As Short, destTB As AxATX45Lib.AxATX45, bImageDoc As Boolean, pageNum As Integer, NotePos As Integer, ByRef nBubbles As Integer, ByRef nFootNotes As Integer, ByRef nStickyNotes As Integer, ByRef nTextNotes As Integer)
        Dim idx, numNotes As Short
        Dim heading As String
        Dim noteType, curPos As Integer

        With Document(sourceTag)
            numNotes = .GetNumNotesTemp()
            curPos = 0
            For idx = 1 To numNotes
                ' Positions are recomputed in the same index order as GetNextNotePosForPage, so
                ' NotePos points to the same note.
                curPos = GetHackedNotePosition(sourceTag, idx, numNotes, curPos)
                If curPos = NotePos Then Exit For
            Next
            If idx > numNotes Then Exit Sub
            noteType = .GetNoteTypeTemp(idx)
            ' Bubble notes with a hyperlink return before the counter is bumped, so they take no
            ' number.
            If noteType = 1 Then
                If modBubbleNote.noteIsBubbleNote(.GetNoteTextTemp(idx)) Then
                    If modBubbleNote.BubbleNoteHasHyperlink(.GetNoteTextTemp(idx)) Then Exit Sub
                    nBubbles = nBubbles + 1
                    heading = LocaleModule.GetMsg(1101) & nBubbles.ToString()
                    AppendTextStdFormat(destTB, heading & vbCrLf, False)
                    Highlight.ExtractBubbleToTextBox(sourceTag, destTB, idx)
                Else
                    nFootNotes = nFootNotes + 1
                    heading = LocaleModule.GetMsg(1104) & nFootNotes.ToString()
                    AppendTextStdFormat(destTB, heading & vbCrLf, False)
                    Highlight.ExtractFootNoteToTextBox(sourceTag, destTB, idx)
                End If
            ElseIf noteType = 2 Then
                nTextNotes = nTextNotes + 1
                heading = LocaleModule.GetMsg(1109) & nTextNotes.ToString()
                AppendTextStdFormat(destTB, heading & vbCrLf, False)
                With destTB
                    .SelLength = 0
                    .SelStart = .TextLength()
                    .SelText = Document(sourceTag).GetNoteTextTemp(idx)
                    .FontColor = ColorTranslator.FromOle(GetColor(Document(sourceTag).GetDocTextAnnForeColor()))
                    .FontName = Document(sourceTag).GetDocTextAnnFontName()
                    .FontSize = Document(sourceTag).GetDocTextAnnFontSize()
                    .FontBold = Document(sourceTag).GetDocTextAnnFontBold()
                    .FontItalic = Document(sourceTag).GetDocTextAnnFontItalic()
                End With
            Else
                nStickyNotes = nStickyNotes + 1
                heading = LocaleModule.GetMsg(1108) & nStickyNotes.ToString()
                AppendTextStdFormat(destTB, heading & vbCrLf, False)
                With destTB
                    .SelLength = 0
                    .SelStart = .TextLength()
                    .SelText = Document(sourceTag).GetNoteTextTemp(idx)
                    .FontColor = ColorTranslator.FromOle(GetColor(Document(sourceTag).GetDocStickyAnnForeColor()))
                    .FontName = Document(sourceTag).GetDocStickyAnnFontName()
                    .FontSize = Document(sourceTag).GetDocStickyAnnFontSize()
                    .FontBold = Document(sourceTag).GetDocStickyAnnFontBold()
                    .FontItalic = Document(sourceTag).GetDocStickyAnnFontItalic()
                End With
            End If
            ' Each note ends with two paragraph breaks inserted as formatted text.
            With destTB
                .SelLength = 0
                .SelStart = .TextLength()
                .SelFText = " \par \par"
            End With
        End With
    End Sub

    ''' <summary>
    ''' Turns raw note positions into a strictly rising sequence, so notes can be stepped through by
    ''' "position greater than the last one". A position at or below the previous one, or a negative
    ''' one, becomes previous + 1. Integer.MaxValue becomes Integer.MaxValue - idxMax, keeping it
    ''' below the end marker. Example: raw positions 5, 5, -1, 20 become 5, 6, 7, 20.
    ''' </summary>
    Private Function GetHackedNotePosition(sourceTag As Short, idx As Integer, idxMax As Integer, oldPos As Integer) As Integer
        Dim pos As Integer = Document(sourceTag).GetNotePositionTemp(idx)
        If pos = Integer.MaxValue Then
            pos = Integer.MaxValue - idxMax
            If pos <= oldPos Then
                Return oldPos + 1
            Else
                Return pos
            End If
        ElseIf pos >= 0 Then
            If pos <= oldPos Then
                Return oldPos + 1
            Else
                Return pos
            End If
        Else
            Return oldPos + 1
        End If
    End Function

    ''' <summary>
    ''' Clears the box, then loads the page's RTF text if it has some, otherwise its ASCII text,
    ''' through a temporary file that is deleted after the load. Returns False when the page has
    ''' neither or the load fails.
    ''' </summary>
    Public Function LoadPageIntoATXBox(page As FILESYSTEMLib.PAGE, atxBox As AxATX45Lib.AxATX45) As Boolean
        atxBox.ClearAll()
        If page.ContainsRTFText Then
            Dim rtfFile As String = page.CopyRTFTextFromPage()
            Dim bRtfLoaded As Boolean = TextBoxLoadFile(atxBox, rtfFile, 3)
            SafeKill(rtfFile)
            Return bRtfLoaded
        ElseIf page.ContainsASCIIText Then
            Dim txtFile As String = page.CopyASCIITextFromPage()
            Dim bTxtLoaded As Boolean = TextBoxLoadFile(atxBox, txtFile, 0)
            SafeKill(txtFile)
            Return bTxtLoaded
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Counts maximal runs of non-whitespace characters: a word closes at each whitespace character
    ''' and once more at the end. Example: " a  bc" CR LF counts 2, and an empty box counts 0.
    ''' </summary>
    Public Function GetWordCount(atxBox As AxATX45Lib.AxATX45) As Integer
        Dim wordCount As Integer = 0
        Dim boxText As String = atxBox.Text
        Dim idx As Integer
        Dim ch As Char
        Dim bInWord As Boolean = False

        For idx = 0 To boxText.Length - 1
            ch = boxText(idx)
            If Char.IsWhiteSpace(ch) Then
                If bInWord Then
                    bInWord = False
                    wordCount = wordCount + 1
                End If
            Else
                If Not bInWord Then bInWord = True
            End If
        Next
        If bInWord Then wordCount = wordCount + 1
        Return wordCount
    End Function

    ''' <summary>
    ''' Result of the extraction routines. destinationTag stays -1 unless a new document was
    ''' created. restoreOcrPage is set when the OCR page loaded before extraction was released.
    ''' </summary>
    Private Structure ExtractAnythingReturn
        Dim destinationTag As Integer
        Dim restoreOcrPage As Boolean
    End Structure

    ''' <summary>
    ''' Options for the extraction routines. The structure is passed by value, so changes those
    ''' routines make to destinationBox or usePageNumbers stay in their own copy.
    ''' </summary>
    Public Structure ExtractAnythingArgs
        Public sourceTag As Short
        Public destinationBox As AxATX45Lib.AxATX45
        Public arrangeAnnotationsByPage As Boolean
        ''' <summary>
        ''' extractNotes gates all notes. The four kind flags below then pick which note kinds are
        ''' taken.
        ''' </summary>
        Public extractNotes As Boolean
        Public extractBookmarks As Boolean
        Public extractHighlights As Boolean
        Public usePageNumbers As Boolean
        Public extractBubbleNotes As Boolean
        Public extractFootNotes As Boolean
        Public extractStickyNotes As Boolean
        Public extractTextNotes As Boolean
        ' Pages extracted when arranged by page; 0 leaves that end at the document's first or last page.
        Public firstPage As Integer
        Public lastPage As Integer
    End Structure

    ''' <summary>
    ''' Steps through note kinds in the order Bubble, Foot, Sticky, Text. After each
    ''' IncrementExtractionOrder, at most one of the four properties is True: the one for the
    ''' current kind, and only if that kind was requested.
    ''' </summary>
    Private Class NoteExtractionSequencer

        Public ReadOnly Property BubbleNotes As Boolean
            Get
                Return _extractBubbleNotes
            End Get
        End Property

        Public ReadOnly Property FootNotes As Boolean
            Get
                Return _extractFootNotes
            End Get
        End Property

        Public ReadOnly Property StickyNotes As Boolean
            Get
                Return _extractStickNotes
            End Get
        End Property

        Public ReadOnly Property TextNotes As Boolean
            Get
                Return _extractTextNotes
            End Get
        End Property

        ''' <summary>
        ''' True when the current kind was not requested, telling the caller to skip it.
        ''' </summary>
        Public ReadOnly Property ExtractionNotRequired As Boolean
            Get
                Return Not (BubbleNotes OrElse FootNotes OrElse StickyNotes OrElse TextNotes)
            End Get
        End Property

        ''' <summary>
        ''' The constructor without arguments is private, so code outside the class must supply the
        ''' extraction options.
        ''' </summary>
        Private Sub New()

        End Sub

        Public Sub New(args As ExtractAnythingArgs)
            _config.extractBubbleNotes = args.extractBubbleNotes
            _config.extractFootNotes = args.extractFootNotes
            _config.extractStickyNotes = args.extractStickyNotes
            _config.extractTextNotes = args.extractTextNotes
        End Sub

        ''' <summary>
        ''' Moves _lastExtractionType to the entry after it in _extractionOrder and returns False
        ''' once Done is reached. Example: from Start it moves to Bubble; from Text it moves to Done
        ''' and returns False.
        ''' </summary>
        Public Function IncrementExtractionOrder() As Boolean
            For i As Short = 0 To _extractionOrder.Count()
                If _extractionOrder(i) = _lastExtractionType AndAlso _extractionOrder(i) <> NoteType.Done Then
                    _lastExtractionType = _extractionOrder(i + 1)
                    Exit For
                End If
            Next

            If _lastExtractionType = NoteType.Done Then Return False

            ' Each flag is the requested option combined with whether it is the current kind.
            _extractBubbleNotes = _config.extractBubbleNotes AndAlso _lastExtractionType = NoteType.Bubble
            _extractFootNotes = _config.extractFootNotes AndAlso _lastExtractionType = NoteType.Foot
            _extractStickNotes = _config.extractStickyNotes AndAlso _lastExtractionType = NoteType.Sticky
            _extractTextNotes = _config.extractTextNotes AndAlso _lastExtractionType = NoteType.Text
            Return True
        End Function

        ''' <summary>
        ''' _config holds the requested kinds, while the four _extract fields hold them only for the
        ''' current step.
        ''' </summary>
        Private _config As ExtractAnythingArgs
        Private ReadOnly _extractionOrder As NoteType() = {NoteType.Start, NoteType.Bubble, NoteType.Foot, NoteType.Sticky, NoteType.Text, NoteType.Done}
        Private _lastExtractionType As NoteType = NoteType.Start
        Private _extractBubbleNotes As Boolean
        Private _extractFootNotes As Boolean
        Private _extractStickNotes As Boolean
        Private _extractTextNotes As Boolean
        Private Enum NoteType
            Start   ' 0
            Bubble  ' 1
            Foot    ' 2
            Sticky  ' 3
            Text    ' 4
            Done    ' 5
        End Enum
    End Class

End Module
