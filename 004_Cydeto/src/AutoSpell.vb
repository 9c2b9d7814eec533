''' <summary>
''' Auto spell state shared by all documents. The routines below find words by moving the selection
''' of the ATX control one character at a time and reading it back. They leave the selection on
''' whatever they probed last, so a caller that needs the caret kept must save and restore it.
''' </summary>
Module autoSpell
    Public gAutoSpell As Boolean
    Public Const strRegAutoSpellCheck As String = "AutoSpellCheck"
    Private autoSpellInitDone As Boolean '    True when auto spell initialization has been performed

    Private oldWordStart As Integer '   Beginning of the word before changes were made
    Private oldWordEnd As Integer '     End of the word before changes were made

    ''' <summary>
    ''' Clearing autoSpellInitDone makes the next autoSpellInitDoc call SpellCheckInit(-1) again.
    ''' When gTTAutoSpellEnabled is False the stored preference is not read and auto spell stays
    ''' off.
    ''' </summary>
    Public Sub autoSpellLoadSettings()

        autoSpellInitDone = False
        If gTTAutoSpellEnabled Then
            gAutoSpell = GetBoolFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\SpellCheck", strRegAutoSpellCheck, True)
        Else
            gAutoSpell = False
        End If

    End Sub

    Public Sub autoSpellInitDoc(ByRef DocIndex As Short)
        ' Assume first that this is called after something was inserted into a document
        ' If the doc is already displaying, spell check that now otherwise
        ' put it, then into the spell check queue.

        ' See if the Doc is displayin the text.
        ' If so, spell check now
        Dim frmChild As frmChildDoc = Document(DocIndex)
        ' Documents that are not editable are never checked or queued, even with auto spell on.
        If gAutoSpell And frmChild.IsEditable Then

            ' While reading is in progress the document is only queued, and SpellCheckInit is not
            ' run yet.
            If Reading.ReadingInProgress Then
                autoSpellQueSpellCheck(DocIndex)
            Else
                ' If this is the first to be checked
                ' create one Spell Check object
                If Not autoSpellInitDone Then
                    ' Runs once for all documents until autoSpellLoadSettings clears the flag
                    ' again.
                    SpellCheckInit(-1)
                    autoSpellInitDone = True
                End If

                frmChild.autoSpellEnabled = True
                frmChild.autoSpellSpellCheckQueued = False
                If frmChild.IsDisplayingText Or frmChild.gColumnNoteOpened Then
                    ' Check rectangular columnar window or the top view window
                    Reading.ReadingStringUpToDate = False
                    DoSpellCheck(DocIndex, False)
                    Reading.ReadingStringUpToDate = False
                Else
                    ' Check this character column notes view
                    ' Only need to check if the character column view is open
                    ' If the window is closed then the text is not checked
                    ' which is what we want
                    SpellCheck.SpellCheckNotes((DocIndex))
                    ' After a notes-only check the document is left with autoSpellEnabled False;
                    ' only the displayed-text path leaves it True.
                    frmChild.autoSpellEnabled = False
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Nothing is checked here; the document is flagged and timerAutoSpell is started. A document
    ''' failing the gAutoSpell or editable test is not flagged and does not start the timer.
    ''' </summary>
    Public Sub autoSpellQueSpellCheck(ByRef DocIndex As Short)
        Dim frmChild As frmChildDoc = Document(DocIndex)
        If gAutoSpell And frmChild.IsEditable Then
            frmChild.autoSpellSpellCheckQueued = True
            frmInvisibleControls.timerAutoSpell.Enabled = True
        End If
    End Sub


    ''' <summary>
    ''' Slots run from 1 and deleted slots are skipped. The main text is checked only for documents
    ''' displaying text, but the notes of every editable document are checked.
    ''' </summary>
    Public Sub autoSpellStartAutoSpell()
        Dim index As Short
        ' Start spell check for all Documents
        For index = 1 To UBound(Document)
            If Not DocState(index).Deleted Then
                Dim frmChild As frmChildDoc = Document(index)
                If gAutoSpell And frmChild.IsEditable Then
                    If frmChild.IsDisplayingText Then
                        frmChild.autoSpellEnabled = True
                        frmChild.autoSpellSpellCheckQueued = True
                        autoSpellInitDoc(index)
                    End If
                    ' We also want to spell check the Notes
                    SpellCheckNotes((index))
                End If
            End If
        Next index
    End Sub
    ''' <summary>
    ''' gAutoSpell itself is not changed here. Every non-deleted document loses its misspelling
    ''' marks, whether or not it was enabled.
    ''' </summary>
    Public Sub autoSpellStopAutoSpell()

        Dim index As Short
        ' Stop spell check for all Documents
        For index = 1 To UBound(Document)
            If Not DocState(index).Deleted Then

                If Document(index).autoSpellEnabled Then
                    Document(index).autoSpellEnabled = False
                End If

                unmarkAllMisspellings(index)

            End If
        Next index
    End Sub

    ''' <summary>
    ''' Checks the word that ends just before the last typed character at Pos. Does nothing for Pos
    ''' below 1.
    ''' </summary>
    Private Sub checkWordLeft(ByRef ATXCtrl As AxATX45, ByRef Pos As Integer)       ' Word is to the left of the cursor

        On Error GoTo ErrHand
        If Pos < 1 Then     '    Check for cursor in at beginning of tex
            Exit Sub
        End If

        Dim S As Integer
        Dim E As Integer
        With ATXCtrl
            .SelLength = 0

            ' The following selects the character before the cursor
            S = Pos - 2
            .SelStart = S
            ' Reading SelStart back shows whether the control placed the caret at S; if not, the
            ' start steps one further left.
            If .SelStart <> S Then
                S = Pos - 3
                .SelStart = S
            End If
            .SelLength = 1
            ' When a one-character selection cannot be made, the word end is taken from one
            ' position earlier.
            If Not .SelLength = 1 Then
                S = .SelStart - 1
            End If
            'get ending point of word

            .SelLength = 0
            .SelStart = S
            ' E is the inclusive index of the word's last character, so the length below adds one.
            ' With "cat" at 0 to 2 and E = 2, WordStart returns 0 and the length is 2 - 0 + 1 = 3.
            E = .SelStart

            'view there is a word (has a selText)
            S = WordStart(ATXCtrl, S)
            .SelLength = 0
            .SelStart = S
            .SelLength = E - S + 1
            Dim strWord As String

            If .SelLength > 0 Then
                strWord = .SelText
                ' Only under this language setting is trailing punctuation stripped; the other
                ' checks in this module pass the selection unchanged.
                If (nSpellCheckLanguage And 23) = 19 Then
                    strWord = StripPunctRight(strWord)
                End If
                If SpellCheck.IsWordCorrect(strWord) Then
                    unmarkMisspelled(ATXCtrl)
                Else
                    autoSpellMarkMisspelled(ATXCtrl)
                End If
            Else 'no textual change
            End If
            '
        End With
        Exit Sub
' Failures go to OCR.Assert and execution resumes at the next statement. No error reaches the
' caller, and the selection may be left partway.
ErrHand:
        OCR.Assert(False, "autoSpellcheckWordLeft")
        Resume Next
    End Sub
    ''' <summary>
    ''' Rechecks the word running right from Pos and the word ending just before it.
    ''' </summary>
    Private Sub recheckWordPair(ByRef ATXCtrl As AxATX45, ByRef Pos As Integer)         ' Re-spell check the current word and the one to the left of the cursor
        On Error GoTo ErrHand
        Dim S As Integer
        Dim E As Integer
        Dim lastCursor As Integer

        With ATXCtrl
            lastCursor = .SelStart  ' Same as Pos most of the time, but it's possible to have them differ if typing replaces text

            '***********************************************************************
            ' now handling the after cursor segment ...
            ' step 3. extract the string at the cursor to the left of the previous space.
            ' check the spelling.  If it is wrong, then mark it as misspelled.
            '***********************************************************************
            E = WordEnd(ATXCtrl, Pos)
            ' WordEnd returns the index just past the word's last character.
            .SelLength = 0
            .SelStart = Pos
            .SelLength = E - Pos
            Dim strWord As String
            If .SelLength > 0 Then
                strWord = .SelText
                If SpellCheck.IsWordCorrect(strWord) Then
                    unmarkMisspelled(ATXCtrl)
                Else
                    autoSpellMarkMisspelled(ATXCtrl)
                End If
            Else 'no textual change
            End If

            ' Clears the mark on the one character before Pos whenever it can be selected there.
            ' This runs before the left word is checked, so that check decides the final mark when
            ' the character belongs to the word.
            If Pos > 0 Then
                '***********************************************************************
                ' if the previous char is not an alpha, then the previous word is correct
                '***********************************************************************
                .SelLength = 0
                .SelStart = Pos - 1
                .SelLength = 1
                If .SelLength = 1 And .SelStart = Pos - 1 Then
                    unmarkMisspelled(ATXCtrl)
                End If
            End If

            ' Pos must be at least 2 so that S = Pos - 2 is not negative.
            If Pos > 1 Then
                '***********************************************************************
                ' now handling the before cursor segment ...
                ' step 4. extract the string before the cursor last inserted char - 1.
                '***********************************************************************
                .SelLength = 0
                S = Pos - 2
                .SelStart = S
                If .SelStart <> S Then
                    S = Pos - 3
                    .SelStart = S
                Else
                    '***********************************************************************
                    ' before we move to make sure that the char left of the curr char is not
                    '   a space.  If it is, then we need to skip this char and find the space
                    '   prior to this spot.
                    '***********************************************************************
                    .SelLength = 1
                    If Not .SelLength = 1 Then
                        .SelLength = 0
                        S = Pos - 3
                        .SelStart = S
                    End If
                End If
                ' As in checkWordLeft, E is the inclusive last index, taken from where the control
                ' actually put the caret.
                E = .SelStart
                S = WordStart(ATXCtrl, E)
                .SelLength = 0
                .SelStart = S
                .SelLength = E - S + 1
                If .SelLength > 0 Then
                    strWord = .SelText
                    If SpellCheck.IsWordCorrect(strWord) Then
                        unmarkMisspelled(ATXCtrl)
                    Else
                        autoSpellMarkMisspelled(ATXCtrl)
                    End If
                Else    'no textual change : do nothing
                End If
                '
            End If
        End With
        Exit Sub
ErrHand:
        OCR.Assert(False, "autoSpellRecheckWordPair")
        Resume Next
    End Sub

    ''' <summary>
    ''' WordStart scans left from the character before Pos and WordEnd scans right from Pos, so a
    ''' caret at either edge or inside finds the same word. With "dog" at 5 to 7 and Pos = 6, S = 5,
    ''' E = 8 and the length is 3.
    ''' </summary>
    Private Sub recheckWord(ByRef ATXCtrl As AxATX45, ByRef Pos As Integer)             ' Recheck the current word
        On Error GoTo ErrHand
        Dim S As Integer
        Dim E As Integer
        With ATXCtrl

            S = WordStart(ATXCtrl, Pos)
            E = WordEnd(ATXCtrl, Pos)

            Dim strWord As String
            ' Equal values mean there is no non-space character on either side of Pos; any
            ' existing mark is then left alone.
            If E > S Then      '  a textual change
                .SelLength = 0
                .SelStart = S
                .SelLength = E - S
                strWord = .SelText
                If SpellCheck.IsWordCorrect(strWord) Then
                    unmarkMisspelled(ATXCtrl)
                Else
                    autoSpellMarkMisspelled(ATXCtrl)
                End If
            End If
        End With
        Exit Sub

ErrHand:
        OCR.Assert(False, "autoSpellRecheckWord")
        Resume Next
    End Sub
    Private Sub wordLostFocus(ByRef ATXCtrl As AxATX45, ByRef Pos As Integer)
        On Error GoTo ErrHand
        Dim S As Integer
        Dim E As Integer
        With ATXCtrl
            .SelLength = 0
            .SelStart = Pos
            ' A word already marked at Pos stays marked and is not rechecked.
            If isMarkedMisspelled(ATXCtrl) Then
                Exit Sub
            End If
            S = WordStart(ATXCtrl, Pos)
            E = WordEnd(ATXCtrl, Pos)
            Dim strWord As String
            If E > S Then      '  a textual change
                .SelLength = 0
                .SelStart = S
                .SelLength = E - S
                strWord = .SelText
                If SpellCheck.IsWordCorrect(strWord) Then
                    unmarkMisspelled(ATXCtrl)
                Else
                    autoSpellMarkMisspelled(ATXCtrl)
                End If
            End If
        End With
        Exit Sub

ErrHand:
        OCR.Assert(False, "autoSpellWordLostFocus")
        Resume Next
    End Sub

    ''' <summary>
    ''' Returns the index of the first character of the word that ends just before Pos. Any
    ''' character with Asc above 32 is part of a word; space and control characters end it. Returns
    ''' 0 for Pos below 1 or when the scan reaches the start of the text.
    ''' </summary>
    Private Function WordStart(ByRef ATXCtrl As AxATX45, ByRef Pos As Integer) As Integer
        On Error GoTo ErrHand
        Dim S As Integer

        If Pos < 1 Then     '    Check for cursor in at beginning of text
            WordStart = 0
            Exit Function
        End If
        With ATXCtrl

            .SelLength = 0
            S = Pos - 1
            .SelStart = S
            While (True)
                If .SelStart <> S Then        '    Still changing direction ?
                    WordStart = S + 1
                    Exit Function
                End If
                .SelLength = 1
                If .SelLength <> 1 Then       '    One character left, one found
                    WordStart = S + 1
                    Exit Function
                End If
                If Asc(.SelText) > 32 Then
                    .SelLength = 0
                    If S = 0 Then
                        WordStart = 0
                        Exit Function
                    Else
                        S = S - 1
                        .SelStart = S
                    End If
                Else
                    WordStart = S + 1
                    Exit Function
                End If
            End While
        End With
        Exit Function

ErrHand:
        OCR.Assert(False, "autoSpellwordStart")
        Resume Next
    End Function

    ''' <summary>
    ''' Returns the index just past the word at Pos, or TextLength when the word reaches the end of
    ''' the text or Pos is at or beyond it.
    ''' </summary>
    Private Function WordEnd(ByRef ATXCtrl As AxATX45, ByRef Pos As Integer) As Integer
        Dim E As Integer
        On Error GoTo ErrHand
        With ATXCtrl
            If Pos >= .TextLength Then      '    At end of text
                WordEnd = .TextLength
                Exit Function
            End If

            E = Pos
            .SelLength = 0  'in case they put a failed char inside a bad word and we duplicateBadCharacters
            .SelStart = E
            While (True)
                ' Like the other exits, this one returns the probed position.
                If .SelStart <> E Then        '    One Character left
                    WordEnd = E
                    Exit Function
                End If
                .SelLength = 1
                If .SelLength <> 1 Then      '    One character left, one found
                    WordEnd = E
                    Exit Function
                End If
                If Asc(.SelText) > 32 Then
                    .SelLength = 0
                    E += 1

                    If E >= .TextLength Then
                        WordEnd = .TextLength
                        Exit Function
                    End If

                    .SelStart = E
                Else
                    WordEnd = E
                    Exit Function
                End If
            End While
        End With
        Exit Function

ErrHand:
        OCR.Assert(False, "autoSpellwordEnd")
        Resume Next
    End Function
    ''' <summary>
    ''' Returns the first index at or after stPos whose character is above 32, or TextLength if
    ''' there is none. Positions where a one-character selection fails are passed over.
    ''' </summary>
    Private Function autoSpellSkipWhiteForward(ByRef ATXCtrl As AxATX45, ByVal stPos As Integer) As Integer
        On Error GoTo ErrHand
        With ATXCtrl
            While stPos < .TextLength
                .SelLength = 0
                .SelStart = stPos
                .SelLength = 1
                If .SelLength > 1 Or .SelLength = 0 Then
                    ' error
                Else
                    If Asc(.SelText) > 32 Then
                        autoSpellSkipWhiteForward = stPos
                        Exit Function
                    End If
                End If
                stPos += 1
            End While
            autoSpellSkipWhiteForward = .TextLength
        End With
        Exit Function
ErrHand:
        OCR.Assert(False, "autoSpellSkipWhiteForward")
        Resume Next
    End Function
    ''' <summary>
    ''' Looks at the caret, then one position to the right; the second look leaves the caret moved
    ''' by one with no selection.
    ''' </summary>
    Private Function isMarkedMisspelledExtended(ByRef ATXCtrl As AxATX45) As Boolean
        If isMarkedMisspelled(ATXCtrl) Then
            isMarkedMisspelledExtended = True
        Else
            With ATXCtrl
                .SelLength = 0
                .SelStart = .SelStart + 1
                isMarkedMisspelledExtended = isMarkedMisspelled(ATXCtrl)
            End With
        End If
    End Function
    ''' <summary>
    ''' Reads the mark at the current selection, so the caller must place the selection first.
    ''' </summary>
    Private Function isMarkedMisspelled(ByRef ATXCtrl As AxATX45) As Boolean
        isMarkedMisspelled = ATXCtrl.FontUserMark1
    End Function
    Public Sub autoSpellMarkMisspelled(ByRef ATXCtrl As AxATX45)
        ATXCtrl.FontUserMark1 = True
    End Sub
    Private Sub unmarkMisspelled(ByRef ATXCtrl As AxATX45)
        ATXCtrl.FontUserMark1 = False
    End Sub
End Module
