Module modBubbleNote
    Public Const bubbleFontSizeSmall As Short = 10
    Public Const bubbleFontSizeLarge As Short = 14
    Public Const gTeacherNoteShapeBubble As Short = 1
    Public Const gTeacherNoteShapeCloud As Short = 2
    Public Const gTeacherNoteAnchorColor As Short = 5
    Public Const gTeacherNoteReadOnOpen As Short = 1
    Public Const gTeacherNoteSpellKeyword As Short = 2
    Public Const gTeacherNoteSilentRead As Short = 4
    Public Const gTeacherNoteDontOpenWhenReading As Short = 0
    Public Const gBubbleNoteOpenBeforeUnit As Short = 1
    Public Const gTeacherNoteOpenAfterWord As Short = 2
    Public Const gTeacherNoteOpenAfterUnit As Short = 4
    Public Const gTeacherNoteNoQuestion As Short = 0
    Public Const gTeacherNoteQuestionRadio As Short = 1
    Public Const gTeacherNoteQuestionCheckBox As Short = 2
    Public Const gTeacherNoteQuestionShortText As Short = 3
    Public Const gTeacherNoteQuestionLongText As Short = 4
    Public Const gTeacherNoteQuestionMatch As Short = 5
    Public Const gTeacherNoteMaxChoices As Short = 8

    Private Const BUBBLENOTE_MAGIC_NUMBER As String = "29830"
    ' Through dev v2 will have a version of 2 or less with the 'W' suffixed (current version) 
    ' being the first one to store the RTF text of the note page
    Private Const BUBBLENOTE_CURRENT_VERSION As Short = 2

    ''' <summary>
    ''' Version 1 is the only version that gets the code page text repair, is flagged for ID repair,
    ''' and is refused an RTF note page.
    ''' </summary>
    Private Const BUBBLENOTE_NON_RTF_PAGE_VERSION As Short = 1

    ''' <summary>
    ''' The number of header fields, from the magic number through nChoices.
    ''' </summary>
    Private Const MIN_BUBBLE_NOTE_FLAGS As Short = 8

    '"29830", version, appearance, fontsize, open, read, quest, Nchoices 
    Private Const MAGIC_NUMBER_INDEX As Short = 0
    Private Const VERSION_INDEX As Short = 1
    Private Const APPEARANCE_FLAG_INDEX As Short = 2
    Private Const FONT_SIZE_FLAG_INDEX As Short = 3
    Private Const OPEN_FLAG_INDEX As Short = 4
    Private Const READ_FLAG_INDEX As Short = 5
    Private Const QUESTION_FLAG_INDEX As Short = 6
    Private Const NUMBER_OF_CHOICES_INDEX As Short = 7

    Public Enum SCORENOTETYPE As Short
        radioChoices
        checkChoices
        matchChoices
        shortTextBubble
        longTextBubble
        textNote
        unknown
    End Enum

    Public Structure BubbleImageData
        Public IndentCharacterCount As Short
        Public ParaCount As Short
        Public Height As Double
        Public Width As Double
    End Structure

    Public Class BubbleNote
        Public version As Short                                     'Same as page version
        Public source As String
        '========================== new enriched text version 2 =====================
        Public appearanceFlag As Short
        Public fontSize As Short
        Public openFlag As Short
        Public readFlag As Short
        Public questFlag As Short
        Public nChoices As Short
        '========================= version 1 contains the source =====================
        '      at this time question choices are not recognizeable
        '      the v1 text can be used to revert the version 2 example
        Public strKeyword As String
        Public strHelp As String
        Public strAnswer As String

        Public strChoiceCaptions(gTeacherNoteMaxChoices) As String
        Public strMatchRHSCaptions(gTeacherNoteMaxChoices) As String
        Public multiChoiceAnswers(gTeacherNoteMaxChoices) As Short
        Public notePage As Object
        Public imageCaption As String             'when non-text note has image
        Public Sub New()
            version = BUBBLENOTE_CURRENT_VERSION
            source = String.Empty
            appearanceFlag = gTeacherNoteShapeBubble
            fontSize = bubbleFontSizeSmall
            openFlag = gTeacherNoteOpenAfterUnit
            readFlag = gTeacherNoteReadOnOpen
            questFlag = gTeacherNoteNoQuestion
            nChoices = 0
            strKeyword = String.Empty
            strAnswer = String.Empty
            strHelp = String.Empty
            notePage = Nothing
            imageCaption = String.Empty

            ' -1 marks an unanswered slot. Decoding fills only slots named in the answer text.
            For i As Short = 0 To multiChoiceAnswers.Length - 1
                multiChoiceAnswers(i) = -1S
            Next

        End Sub

        Public Sub New(value As String, ByRef page As Object)
            Me.New()
            source = value
            ' ParseNoteStrings replaces strHelp with the real help text once decoding succeeds.
            strHelp = value        'bubbleNote insert subroutine switches from source to string to help for PC compatability
            notePage = page
        End Sub

        ''' <summary>
        ''' Determines if this bubbleNote is using RTF for the note page or WP pages 
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property UseRtfNotePage As Boolean
            Get
                ' Version 1 notes never use an RTF page. notePage is late-bound and is only
                ' queried when it is not Nothing.
                Return version > BUBBLENOTE_NON_RTF_PAGE_VERSION AndAlso notePage IsNot Nothing AndAlso notePage.ContainsRTFText
            End Get
        End Property

        Public ReadOnly Property HasImageCaption As Boolean
            Get
                ' Under Visual Basic string comparison, Nothing counts as empty, so a Nothing
                ' caption gives False.
                Return imageCaption <> String.Empty
            End Get
        End Property
        ''' <summary>
        ''' Filled only by LoadImageSizeDataFromControl and never written by EncodeBubbleNote.
        ''' </summary>
        Public imagesOnPageData As New List(Of BubbleImageData)


        ''' <summary>
        ''' The version 1 of the page was created on the MAC c# and was encoded
        ''' as a string, not a byte array, to resolve the resulting issue the
        ''' string is expanded at the time of decode before the class is created
        ''' </summary>
        Public Sub CorrectNoteTextForV1MacEncodingIssue()
            If version <= BUBBLENOTE_NON_RTF_PAGE_VERSION Then
                ' Undoes UTF-8 bytes that were read as code page 1252 characters. For example,
                ' "Ã©" becomes the bytes C3 A9 and then "é".
                Dim bytes As Byte() = System.Text.Encoding.GetEncoding(1252).GetBytes(source)
                Dim newString As String = System.Text.Encoding.UTF8.GetString(bytes)
                If Not newString.Equals(source) Then
                    source = newString
                End If
            End If
        End Sub

        ''' <summary>
        ''' Rebuilds imagesOnPageData from the control, replacing any earlier entries. Throws
        ''' ArgumentException when the control is Nothing.
        ''' </summary>
        Public Sub LoadImageSizeDataFromControl(textBox As AxATX45Lib.AxATX45)
            If textBox Is Nothing Then
                Throw New ArgumentException("The supplied text box can not be null.")
            End If
            imagesOnPageData.Clear()

            Dim imageInfo As BubbleImageData
            imageInfo = Nothing
            Dim txtCtrl As AxATX45Lib.AxATX45 = textBox
            With txtCtrl
                Dim Para As Integer = 0
                Dim [Char] As Short = 0
                Dim writeProtect As ATX45Lib.enumWriteProtect = .WriteProtect
                Dim length As Integer = .SelLength
                Dim SelStart As Integer = .SelStart
                .WriteProtect = ATX45Lib.enumWriteProtect.ReadWrite
                .SelLength = 0
                .SelStart = 0
                While ATX45API.FindNextOleObject(textBox, Para, [Char]) = 0
                    imageInfo = New BubbleImageData()
                    imageInfo.IndentCharacterCount = [Char]
                    imageInfo.ParaCount = Para
                    .CurPar = Para
                    .CurChar = [Char]
                    .SelLength = 1
                    .ExtObjParam = "Height"
                    Dim getSize As Boolean = Double.TryParse(.ExtObjValue, imageInfo.Height)
                    If getSize Then
                        .ExtObjParam = "Width"
                        getSize = Double.TryParse(.ExtObjValue, imageInfo.Width)
                    End If
                    If getSize Then
                        imagesOnPageData.Add(imageInfo)
                    End If
                    imageInfo = Nothing
                    .SelLength = 0
                    ' Moves the selection past the found object and resumes the search from the
                    ' control's new position.
                    .SelStart = .SelStart + 2
                    Para = .CurPar
                    [Char] = .CurChar
                End While

                ' Restores the selection and write protection saved before the loop.
                .SelStart = SelStart
                .SelLength = length
                .WriteProtect = writeProtect
            End With
            If imagesOnPageData.Count = 0 Then
                ' V2P13039: Blanks Image captions in BublleNotes without images.
                imageCaption = String.Empty
            End If

        End Sub

        Public ReadOnly Property GetLargestImageWidth As Double
            Get
                If imagesOnPageData.Count <= 0 Then
                    Return -1
                End If
                ' Indent characters are scaled by fontSize and added to the width. Width 200,
                ' indent 3 and fontSize 10 give 230. Returns -1 when no images were measured.
                Return imagesOnPageData.Max(Function(q) q.Width + (q.IndentCharacterCount * fontSize))
            End Get
        End Property

    End Class

    Public Function noteIsBubbleNote(ByVal NoteStr As String) As Boolean
        Dim result As Boolean = False
        ' Bubble notes always start with a magic number 
        '     "'29830', version, appearance, fontsize, open, read, quest, Nchoices"
        If Not String.IsNullOrEmpty(NoteStr) AndAlso NoteStr.StartsWith(BUBBLENOTE_MAGIC_NUMBER) Then
            Dim flags() As String = DecodeFlagsAndStringLengths(NoteStr)
            If flags IsNot Nothing AndAlso flags.Length >= MIN_BUBBLE_NOTE_FLAGS Then
                Dim version As Short = -1
                If Short.TryParse(flags(VERSION_INDEX), version) Then
                    ' The version must parse as a number greater than zero. A header with too few
                    ' fields or a non-numeric version is not a bubble note.
                    result = flags(MAGIC_NUMBER_INDEX).Equals(BUBBLENOTE_MAGIC_NUMBER, StringComparison.OrdinalIgnoreCase) AndAlso version > 0
                End If
            End If
        End If
        Return result
    End Function

    ''' <summary>
    ''' Compares the version of the bubble note object to the non-RTF page version,
    ''' if they match then the bubble note IDs for new content objects created
    ''' need to be repaired.
    ''' </summary>
    ''' <param name="noteStr"></param>
    ''' <returns></returns>
    Public Function BubbleNoteRequiresIdRepair(noteStr As String) As Boolean
        ' Bubble notes always start with a magic number 
        '     "'29830', version, appearance, fontsize, open, read, quest, Nchoices"
        If Not String.IsNullOrEmpty(noteStr) AndAlso noteStr.StartsWith(BUBBLENOTE_MAGIC_NUMBER) Then
            Dim flags() As String = DecodeFlagsAndStringLengths(noteStr)
            If flags IsNot Nothing AndAlso flags.Length >= MIN_BUBBLE_NOTE_FLAGS Then
                ' Compares the text exactly against "1", so a field such as "01" is not treated as
                ' needing repair.
                Return flags(VERSION_INDEX).Equals(BUBBLENOTE_NON_RTF_PAGE_VERSION.ToString(), StringComparison.OrdinalIgnoreCase)
            End If
        End If

        Return False
    End Function

    Public Function DecodeBubbleNote(ByVal NoteText As String, ByRef strFailure As String) As BubbleNote
        Return DecodeBubbleNote(NoteText, strFailure, Nothing)
    End Function

    Public Function DecodeBubbleNote(ByVal NoteText As String, ByRef strFailure As String, ByRef NotePage As Object) As BubbleNote
        ' Any failure below, including a bad number, a missing flag or a length running past the
        ' text, ends at L1. The caller then gets Nothing and the whole input in strFailure.
        On Error GoTo L1
        Dim bblNote As New BubbleNote(NoteText, NotePage)
        Dim flags() As String = DecodeFlagsAndStringLengths(NoteText)

        ' Bubble notes always start with a magic number 
        '     "'29830', version, appearance, fontsize, open, read, quest, Nchoices"
        If flags Is Nothing OrElse flags.Length < MIN_BUBBLE_NOTE_FLAGS Then
            GoTo L1
        ElseIf Not flags(MAGIC_NUMBER_INDEX).Equals(BUBBLENOTE_MAGIC_NUMBER) Then
            GoTo L1
        End If
        bblNote.version = CShort(flags(VERSION_INDEX))
        ' Must run after the version is set, because only version 1 text is repaired, and before
        ' ParseNoteStrings, which measures the stored lengths against the repaired text.
        bblNote.CorrectNoteTextForV1MacEncodingIssue()
        bblNote.appearanceFlag = CShort(flags(APPEARANCE_FLAG_INDEX))
        bblNote.fontSize = Short.Parse(flags(FONT_SIZE_FLAG_INDEX))
        bblNote.openFlag = Short.Parse(flags(OPEN_FLAG_INDEX))
        bblNote.readFlag = Short.Parse(flags(READ_FLAG_INDEX))
        bblNote.questFlag = Short.Parse(flags(QUESTION_FLAG_INDEX))
        bblNote.nChoices = Short.Parse(flags(NUMBER_OF_CHOICES_INDEX))
        'source is all the strings in their own length format
        '   source format is:  <keyword><help><answer>
        '                      <choice1><choice2>...<choice8>

        ' note that the arrays are not processed if the nChoices is set to zero
        ' when (version > 1), the nChoices variable can be reflective of the 
        ' counts for the arrays, depending on the note style.  First, when note 
        ' style is radio, checkbox, matching or bubble note with a nChoices count 
        ' non-zero.
        ' In the case where the note style is a bubble note with an image, nChoices
        ' is zero, and we are versioning the page with a version greater than one.
        ' In this case we will use the page version to signal the conditional
        ' processing of the strings for the images
        ParseNoteStrings(bblNote, flags)
        ' Returns here so the success path never falls into the failure label.
        Return bblNote
L1:
        strFailure = NoteText
        Return Nothing

    End Function


    Private Sub ParseNoteStrings(ByRef bbln As BubbleNote, flags As String())
        If bbln Is Nothing OrElse flags Is Nothing Then
            Throw New ArgumentException("The bubblenote object and/or flags collection can not be null.")
        ElseIf flags.Length < MIN_BUBBLE_NOTE_FLAGS Then
            Throw New ArgumentException("The flags collection is small than the defined minimum count.")
        End If
        ' All offsets below count from the first character after the first semicolon.
        Dim dataSource As String = bbln.source.Substring(bbln.source.IndexOf(";"c) + 1)
        Dim nChoicesReflectiveQuest As Short = bbln.nChoices
        ' For a version 1 match note, the number of choices is one half of the given number
        ' The way the capations are added with different id numbers, 1 and then 10000001, we need
        ' to find each choice & match caption individually, and associate with them back with the
        ' given choice. So we will expand the nChoices variable to have the length of the array
        ' with the choices & match captions.

        If bbln.questFlag = gTeacherNoteQuestionMatch Then
            ' For match notes, nChoices counts pairs, so twice that many caption lengths come
            ' before the trailing lengths.
            nChoicesReflectiveQuest *= 2
        End If

        'get lengths from flags index x9 x10 x11 and x12
        Dim keywordLen As Short = Short.Parse(flags(7 + nChoicesReflectiveQuest + 1))
        Dim helpLen As Short = Short.Parse(flags(7 + nChoicesReflectiveQuest + 2))
        Dim answerLen As Short = Short.Parse(flags(7 + nChoicesReflectiveQuest + 3))
        Dim imageIndex As Short = 7 + nChoicesReflectiveQuest + 4
        ' The caption length is read only when it is the last flag, so strings holding just three
        ' trailing lengths decode with no caption. Radio with 3 choices has 15 flags and reads the
        ' caption length at flags(14).
        Dim captionLen As Short = If(imageIndex <> flags.Length - 1, -1S, Short.Parse(flags(imageIndex)))

        ' only process choices if nchoices is not zero.  In a version 2 page we use the
        ' nChoices variable to determine the count of array elements that follow.  However
        ' certain types of notes are not reflective of the sub-array count in nChoices.
        ' For version 2 notes, that is a bubble note on a picture, nChoices will be zero.
        ' For version 1 the readOnClosing note can have nChoices non-zero, the code patched
        '           by cm in v3 does not filter the notes by note style. So we check for 
        '           quest is not none.
        Dim questionWithChoices As Boolean = (bbln.nChoices > 0 AndAlso _
                                               ((bbln.questFlag = gTeacherNoteQuestionRadio OrElse _
                                                   bbln.questFlag = gTeacherNoteQuestionCheckBox OrElse _
                                                       bbln.questFlag = gTeacherNoteQuestionMatch)))
        ' The strings containing usable informationOffset so in v2 bubble note we add
        ' previousCharOffset to skip lengths of multiple choice lists that are attached to the
        ' source string 
        Dim answerStartPoint As Short = keywordLen + helpLen
        If questionWithChoices Then
            Dim choiceLen As Short = 0
            Dim arrayIndex As Short = 8 '1 index of flags collection
            ' flags(8) is the first entry after the eight header fields.
            For i As Short = 1 To bbln.nChoices
                choiceLen = Short.Parse(flags(arrayIndex))
                bbln.strChoiceCaptions(i - 1) = dataSource.Substring(answerStartPoint, choiceLen)
                'increment indexes
                arrayIndex += 1S
                answerStartPoint += choiceLen
            Next
            If bbln.questFlag = gTeacherNoteQuestionMatch Then
                ' The choices on a match note come in two groups the Lsh and Rhs captions.
                ' Display the captions in the same order there are as numbered, 1....n and
                ' n+1.....2n
                For i As Short = 1 To bbln.nChoices
                    choiceLen = Short.Parse(flags(arrayIndex))
                    bbln.strMatchRHSCaptions(i - 1) = dataSource.Substring(answerStartPoint, choiceLen)
                    'increment indexes
                    arrayIndex += 1S
                    answerStartPoint += choiceLen
                Next
            End If
        End If
        bbln.strKeyword = If(keywordLen > 0, dataSource.Substring(0, keywordLen), String.Empty)
        bbln.strHelp = If(helpLen > 0, dataSource.Substring(keywordLen, helpLen), String.Empty)

        ' With no choices, answerStartPoint is still keywordLen + helpLen, so the answer starts
        ' right after the help text. The caption always follows the answer.
        bbln.strAnswer = If(answerLen > 0, dataSource.Substring(answerStartPoint, answerLen), String.Empty)
        bbln.imageCaption = If(captionLen > 0, dataSource.Substring(answerStartPoint + answerLen, captionLen), String.Empty)

        If questionWithChoices Then
            ' Empty entries are dropped, so an empty answer sets nothing. A non-numeric entry
            ' makes Short.Parse throw.
            Dim answerIndexes() As String = bbln.strAnswer.Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)
            For i As Short = 0 To answerIndexes.Length - 1S
                Dim answerIndex As Short = Short.Parse(answerIndexes(i))
                ' If the index is -1, this question was answered as unanswered.
                If answerIndex >= 0 AndAlso answerIndex < bbln.nChoices Then
                    ' On MAC the array as it starts is the array used by the running app
                    ' On PC the array is re-arranged during run time to match the version 2
                    ' That is always checked as true in v2
                    If bbln.questFlag = gTeacherNoteQuestionMatch Then
                        ' For match, the slot is the position in the answer list, so list order
                        ' gives the pairing. "2,0,1" fills slots 0, 1 and 2 with 2, 0 and 1.
                        bbln.multiChoiceAnswers(i) = answerIndex
                    Else
                        ' For radio and checkbox, each chosen index is stored in its own slot, and
                        ' unchosen slots keep -1. "0,2" sets slot 0 to 0 and slot 2 to 2.
                        bbln.multiChoiceAnswers(answerIndex) = answerIndex
                    End If

                End If

            Next
        End If
    End Sub

    ''' <summary>
    ''' Parses the encoded string and returns the individual string values
    ''' </summary>
    ''' <param name="noteText"></param>
    ''' <returns></returns>
    Private Function DecodeFlagsAndStringLengths(noteText As String) As String()
        Dim flags() As String = Nothing
        ' Nothing is returned when the text is Nothing, has no semicolon, or has its semicolon at
        ' index 0 or 1.
        Dim flagsLen As Short = If(noteText Is Nothing, -1S, CShort(noteText.IndexOf(";"c)))
        'number of flags must be > 1
        'flags are terminated by the semicolon
        If flagsLen > 1 Then
            flags = noteText.Substring(0, flagsLen).Split(New Char() {","c})
        End If
        Return flags
    End Function

    Public Function EncodeBubbleNote(bblNote As BubbleNote) As String
        Dim newNote As New System.Text.StringBuilder()

        'bubble notes always start with a magic number 
        '     "'29830', version, appearance, fontsize, open, read, quest, Nchoices"
        newNote.AppendFormat("{0},{1},{2},{3},{4},{5},{6},{7}", BUBBLENOTE_MAGIC_NUMBER, _
                             BUBBLENOTE_CURRENT_VERSION, bblNote.appearanceFlag, _
                             bblNote.fontSize, bblNote.openFlag, bblNote.readFlag, _
                             bblNote.questFlag, bblNote.nChoices)

        Dim i As Short = 0S
        Select Case bblnote.questFlag
            Case gTeacherNoteQuestionRadio, gTeacherNoteQuestionCheckBox, gTeacherNoteQuestionMatch
                If bblnote.nChoices > 0 Then
                    ' nChoices must stay within the 9 slots of the caption arrays, indexes 0 to 8,
                    ' or the index goes out of range.
                    For i = 0S To bblnote.nChoices - 1S
                        'if assignment did the v1 style assignment to a fixed array must skip
                        'entries with leng == 0...
                        'following code can be omitted to go back to abo. v1
                        newNote.AppendFormat(",{0}", Len(bblnote.strChoiceCaptions(i)))
                    Next
                End If
                ' A question of type match contains a second group of captions
                If bblnote.questFlag = gTeacherNoteQuestionMatch Then
                    For i = 0S To bblnote.nChoices - 1S
                        'Same comments as choice captions lenghts
                        ' follwing must be omitted to revert to abo. v1 writing		
                        ' Match versions 1 will have an issue with the answer offsets!
                        newNote.AppendFormat(",{0}", Len(bblnote.strMatchRHSCaptions(i)))
                    Next
                End If
            Case Else
                For i = 1S To bblNote.nChoices
                    newNote.Append(",0")
                Next
        End Select

        ' All four trailing lengths are always written, so a decoder always finds the caption
        ' length as the last flag.
        newNote.AppendFormat(",{0},{1},{2},{3}", Len(bblnote.strKeyword), _
                             Len(bblnote.strHelp), Len(bblnote.strAnswer), _
                             Len(bblnote.imageCaption))
        ' The text after the semicolon has no separators; only the lengths mark where each piece
        ' ends, so the pieces may contain commas and semicolons. The order written here (keyword,
        ' help, choices, right-hand captions, answer, caption) must match the order
        ' ParseNoteStrings reads.
        newNote.AppendFormat(";{0}{1}", bblnote.strKeyword, bblnote.strHelp)

        Select Case bblnote.questFlag
            'if assignment to a fixed array did the v1 style assignment to a fixed array must skip
            'entries with leng == 0...
            Case gTeacherNoteQuestionRadio, gTeacherNoteQuestionCheckBox, gTeacherNoteQuestionMatch
                If bblnote.nChoices > 0 Then
                    For i = 0S To bblnote.nChoices - 1S
                        newNote.Append(bblnote.strChoiceCaptions(i))
                    Next
                End If
                ' A question of type match contains a second group of captions
                If bblnote.questFlag = gTeacherNoteQuestionMatch Then
                    For i = 0S To bblnote.nChoices - 1S
                        newNote.Append(bblnote.strMatchRHSCaptions(i))
                    Next
                End If
        End Select

        newNote.Append(bblnote.strAnswer)
        newNote.Append(bblnote.imageCaption)
        Return newNote.ToString
    End Function

    '-----------------------------------------------------------------------------
    'Function to remove & Tab and keep track of its position
    'Caused by Language conversion
    '-----------------------------------------------------------------------------
    Public Function removeBblNoteAmpersands(ByRef inputStr As String, ByRef ampPosition As Short) As String
        'to remove & Tab
        'Used in bubbles note, dialog box, multiple choice Q/A, ...
        'caused by French, and Italian translations: Inserting & before T
        '--------------------------------------------------------
        Dim i As Short
        Dim sResult As String
        Dim strchar As String
        Dim strlen As Short
        strlen = Len(inputStr)
        sResult = ""

        ' Stays 0 when the input has no single "&".
        ampPosition = 0
        i = 1  'first character 1
        While i <= strlen
            strchar = Mid$(inputStr, i, 1)
            If strchar = "&" Then
                ' A trailing "&" is dropped and ends the scan.
                If i = strlen Then
                    GoTo removeAmp_exit
                Else
                    strchar = Mid$(inputStr, i + 1, 1)
                    If strchar = "&" Then 'no need for amp position
                        sResult = sResult + strchar
                        i = i + 1
                    Else
                        ' A single "&" is dropped and the position, counted from 1, of the
                        ' character after it is recorded; the last such "&" wins. "Sa&ve" gives
                        ' "Save" with ampPosition 3. "&&" gives a literal "&" and no position.
                        ampPosition = Len(sResult) + 1
                    End If
                End If
            Else
                sResult = sResult + strchar
            End If
            i = i + 1
        End While
removeAmp_exit:
        removeBblNoteAmpersands = sResult
    End Function

    ''' <summary>
    ''' Checks if the supplied bubb;ec note is a valid bubble note, if it is a bubble note
    ''' and its strKeyword property (when trimmed) is found to be a valid hyperlink, the
    ''' function returns True.  If the input is not a bubble note or the note is not a
    ''' hyperlink the function returns false.
    ''' </summary>
    ''' <param name="notestr">The string being tested as a valid hyperlink bubble note</param>
    ''' <returns>True if the note data is a hyperlink, false otherwise</returns>
    Public Function BubbleNoteHasHyperlink(notestr As String) As Boolean
        Dim result As Boolean = False
        Dim linkStr As String = ""

        ' Next use the decoder function to get the object feed it the notestr
        ' set the page reference to nothing
        Dim dummyNoMsg As String = ""
        ' Any decoding failure returns Nothing here, and the result is then False.
        Dim bbNote As BubbleNote = DecodeBubbleNote(notestr, dummyNoMsg, Nothing)

        If bbNote IsNot Nothing Then
            result = IsBubbleKeyWordURL(bbNote.strKeyword, linkStr)
        End If
        Return result
    End Function

    ''' <summary>
    ''' Tests the the given string to verify if it is a valid Hyper Link tag. If the supplied
    ''' string is not an structurally correct html tag for a hyperlink, this function 
    ''' immediately returns false.  If the given input is found to be a correct hyperlink
    ''' tag, then the function strips the tag off the input, and sets the strURL argument
    ''' to the internal string data for the hyperlink.
    ''' </summary>
    ''' <param name="strIn">input string to check for Hyper Link tag</param>
    ''' <param name="strURL">String to save extracted internal link string</param>
    ''' <returns>True if input string is Hyper Link Tag, False if not</returns>
    Public Function IsBubbleKeyWordURL(strIn As String, ByRef strURL As String) As Boolean
        ' strIn must not be Nothing.
        Dim str As String = strIn.Trim()
        ' The first quote must follow the '<a href=' prefix, otherwise return false
        If str.IndexOf(""""c) <> 8 Then
            Return False
        ElseIf (String.Compare(str.Substring(0, 8), "<a href=", True) <> 0) Then
            Return False
        End If
        str = str.Substring(9)
        Dim i As Short = CShort(str.IndexOf(""""c))
        If i < 0 Then Return False
        strURL = str.Substring(0, i)
        If i + 1 >= str.Length OrElse str(i + 1) <> ">"c Then Return False
        ' The closing tag must be the last four characters, compared case-sensitively. strURL is
        ' assigned before this check, so it can hold text even when False is returned.
        str = str.Substring(str.Length - 4)
        If String.Compare(str, "</a>") <> 0 Then Return False
        Return True
    End Function
End Module
