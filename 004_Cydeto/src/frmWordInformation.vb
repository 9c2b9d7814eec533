' Shows a word's definition and related words and reads them aloud through text-to-speech,
' coloring the definition as speech moves through it. The read button turns the definition into a
' string with \mrk=n\ tags by way of the InsertMarks control and keeps it in markedTTSStr. It then
' colors the first span and hands the string to speech. The public wordInformationBookmark
' receives mark numbers and calls nxtMark to walk forward through markedTTSStr, moving the word
' color along definitionTextBox. SpeakingWordInformation and the read button's caption together
' show that reading is in progress, and ReadDefinitionReset clears both.
Option Strict Off
Option Explicit On
Imports Microsoft.Win32
Friend Class frmWordInformation

#Region "Private variables"
    ''' <summary>
    ''' Definition text with mark tags, sent to speech; nxtMark scans it starting at
    ''' definitionStrMarkStart.
    ''' </summary>
    Private markedTTSStr As String
    ''' <summary>
    ''' Colors restored when a span is unhighlighted; which one is used depends on
    ''' gTextHighlightMode.
    ''' </summary>
    Private SavedRTBFontColor As Color
    Private SavedRTBFontBackColor As Color
    ''' <summary>
    ''' Start and length of the span now drawn in the word color, so the next bookmark can uncolor
    ''' it before moving on.
    ''' </summary>
    Private lastHighlightStart As Integer
    Private lastHighlightLen As Integer
    Private definitionTextStart As Integer
    ''' <summary>
    ''' 1-based search position in markedTTSStr for nxtMark; as a Short it only reaches 32767.
    ''' </summary>
    Private definitionStrMarkStart As Short
#End Region

#Region "button handlers"
    Private Sub CloseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseButton.Click

        ' Reading is active only when the flag is set and the button shows the caption it gets
        ' once reading starts.
        If (SpeakingWordInformation = True And readButton.Text = GetMsg(8684)) Then
            wordInformationSpeechStopped()
        End If
        ' Speaks the same message used as the Close button's caption.
        SpeakButton(GetMsg(8680))
        Me.Close()


    End Sub
#End Region

#Region "object initialization"
    Private Sub LoadDesignerText()
        relatedWordsLabel.Text = GetMsg(8683)
        definitionLabel.Text = GetMsg(8681)
        mainEntryLabel.Text = GetMsg(1025)
        CloseButton.Text = GetMsg(8680)
        readButton.Text = GetMsg(8682)

        Me.Text = GetMsg(8685)

        InjectBoundsIntoWinForm(Me)
    End Sub

    Private Sub frmWordInformation_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadDesignerText()


        InitWordPrediction(False)
        ' Makes the form open with no speech running, the flag cleared and the read caption shown.
        ReadDefinitionReset()




    End Sub

    Private Sub frmWordInformation_Close(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If (SpeakingWordInformation = True And readButton.Text = GetMsg(8684)) Then
            ReadDefinitionReset()

        End If

    End Sub

#End Region

#Region "Read definition button"
    ''' <summary>
    ''' Shared by Load, FormClosed and wordInformationSpeechStopped to cancel speech and put the
    ''' read button back in its idle state.
    ''' </summary>
    Sub ReadDefinitionReset()

        SpeakingWordInformation = False
        TTSshutup()
        TTSFinishSpeaking()

        readButton.Text = GetMsg(8682)
        definitionTextBox.Enabled = True

    End Sub
    Private Sub ReadDefinitionSetup()
        SpeakingWordInformation = True

    End Sub

    ''' <summary>
    ''' Toggles reading: speech is always cancelled first, and reading starts only when nothing was
    ''' being read. When it cancels, the flag stays set here.
    ''' </summary>
    Private Sub readButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles readButton.Click

        Dim speakerSpeed As Short = frmOptions._speakerSpeedKSliderControl.CurrentValue
        Dim readingLanguage As String = frmOptions.ComboReadingLanguage.Text
        Dim speakerStr As String = frmOptions.comboSpeaker.Text

        TTSshutup()

        If SpeakingWordInformation = True Then
            ' do nothing (all other speech canceled above)
        Else
            TTSFinishSpeaking()
            ' An empty definition starts nothing and leaves the caption unchanged.
            If Len(definitionTextBox.Text) = 0 Then
                'nothing in the description box to read.
            Else
                ' The flag is set before speech starts so the bookmark and stop handlers treat the
                ' speech as this form's reading.
                ReadDefinitionSetup()
                startReadingDefinitionTB()
                readButton.Text = GetMsg(8684)
            End If
        End If

    End Sub
#End Region

#Region "related word handlers"
    Private Sub relatedWordList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles relatedWordList.DoubleClick
        Dim speakerSpeed As Short = frmOptions._speakerSpeedKSliderControl.CurrentValue
        Dim readingLanguage As String = frmOptions.ComboReadingLanguage.Text
        Dim speakerStr As String = frmOptions.comboSpeaker.Text

        TTSshutup()

        If SpeakingWordInformation = True Then
            ' do nothing (all other speech canceled above)
        Else
            TTSFinishSpeaking()
            ' Reads the focused related word aloud, but only when no definition reading is in
            ' progress.
            If Len(relatedWordList.FocusedItem.Text) = 0 Then
                'no related word to read.
            Else
                TTSspeakCorrected(relatedWordList.FocusedItem.Text)
            End If
        End If

    End Sub

    Private Sub startReadingDefinitionTB()
        Dim definitionStr As String
        Dim defStrMarked As String
        Dim xInsertMarks As AxTTSLib.AxInsertMarks

        ' Resets the marked string and restarts the mark search at 1, because InStr positions are
        ' 1-based.
        markedTTSStr = ""
        definitionTextStart = 0     ' start over
        definitionStrMarkStart = 1
        ' A hidden form returns here after the reset, without highlighting or speaking.
        If Me.Visible = False Then Return

        definitionStr = definitionTextBox.Text
        xInsertMarks = frmInvisibleControls.InsertMarksOCX
        With xInsertMarks
            ' Setting Ctltext after these properties makes MarkedText return the definition with
            ' tags that nxtMark can parse.
            .RepeatLimit = 1000
            .FirstMark = 0 ' first tag is 0
            .FinalBookmark = False
            .Ctltext = definitionStr
            defStrMarked = .MarkedText
        End With
        xInsertMarks = Nothing

        If Len(markedTTSStr) > 0 Then
            'add marks around space before next paragraph
            markedTTSStr = markedTTSStr & " \mrk=1776\ "
        End If

        'add punctuation that will signal voice when to speak the definition text
        If endsWithPunct(definitionStr) Then
            ' For example "Cats purr." is spoken as it is, while "Cats purr" gets ". " added so
            ' the voice ends the sentence.
            markedTTSStr = markedTTSStr & " " & defStrMarked
        Else
            markedTTSStr = markedTTSStr & " " & defStrMarked & ". "
        End If

        If Len(markedTTSStr) > 0 Then
            startReadingHighlightsDefinition()  ' start highlighting text
            TTSspeakCorrected(markedTTSStr) 'start speaking
        End If


    End Sub

    ''' <summary>
    ''' Draws the whole definition in the section color, then the span before the first mark in the
    ''' word color. If the first mark reads 6, characters 0 to 4 are colored. A mark of 0 or 1776
    ''' colors to the end of the text.
    ''' </summary>
    Private Sub startReadingHighlightsDefinition()
        Dim xMarkPosition As Short

        wInfoHighlightRTBUnit(definitionTextBox, 0, definitionTextBox.TextLength, True) 'highlight whole line

        lastHighlightStart = 0
        xMarkPosition = nxtMark
        If xMarkPosition = 1776 Or xMarkPosition = 0 Then
            lastHighlightLen = definitionTextBox.TextLength - lastHighlightStart
        Else
            lastHighlightLen = xMarkPosition - 1
        End If

        wInfoHighlightRTBWord(definitionTextBox, lastHighlightStart, lastHighlightLen, GetColor(gWordColor))  'highlight the word

    End Sub

    ''' <summary>
    ''' Mode 0 changes the text color of the range. Other modes set the control's BackColor, which
    ''' covers the whole box. The caller's selection is saved and restored so the user's caret
    ''' doesn't move.
    ''' </summary>
    Private Sub wInfoHighlightRTBUnit(ByRef rtb As System.Windows.Forms.RichTextBox, ByRef st As Integer, ByRef ln As Integer, ByRef highlightOn As Boolean)
        ' highlight or unhighlight starting at position st for length ln
        Dim selStart As Integer
        Dim selLength As Integer
        Dim selColor As Color

        If highlightOn Then
            selColor = ColorTranslator.FromOle(GetColor(gSectionColor))
        Else
            If gTextHighlightMode = 0 Then
                selColor = SavedRTBFontColor
            Else
                selColor = SavedRTBFontBackColor
            End If
        End If

        selStart = rtb.SelectionStart
        selLength = rtb.SelectionLength

        rtb.SelectionStart = st
        rtb.SelectionLength = ln
        If gTextHighlightMode = 0 Then
            rtb.SelectionColor = selColor
        Else
            rtb.BackColor = selColor
        End If
        ' When unhighlighting in background mode, this also puts the range's text color back.
        If highlightOn = False And gTextHighlightMode <> 0 Then
            rtb.SelectionColor = SavedRTBFontColor
        End If
        rtb.SelectionStart = selStart
        rtb.SelectionLength = selLength

    End Sub

    ''' <summary>
    ''' Colors a range and then collapses the selection to a caret at st. Clearing the length first
    ''' stops a new SelectionStart from extending the old selection.
    ''' </summary>
    Private Sub wInfoHighlightRTBWord(ByRef rtb As System.Windows.Forms.RichTextBox, ByRef st As Integer, ByRef WLen As Integer, ByRef clr As Integer)
        ' color the text starting at st for length WLen in OLE color clr
        rtb.SelectionLength = 0
        rtb.SelectionStart = st
        rtb.SelectionLength = WLen
        rtb.SelectionColor = ColorTranslator.FromOle(clr)
        rtb.SelectionLength = 0
        rtb.SelectionStart = st
        rtb.SelectionLength = 0

    End Sub

    ''' <summary>
    ''' For a string such as " \mrk=0\The \mrk=4\cat" starting at 1, the first call finds the tag at
    ''' 2, stores 7 and returns 0. The next call returns 4. With no tag left the result stays 0, and
    ''' callers read that as the end. Non-numeric text between "=" and "\" makes CShort throw.
    ''' </summary>
    Private Function nxtMark() As Short
        ' In: definitionStrMark - start looking for next \mrk= here in markedTTSStr
        ' Out: definitionStrMark - set to next mark's start. '\mrk=[pos]\'
        '      returned value is [pos] - offset position in the marked text string

        Dim LexicalStr As String
        Dim LexicalStrPos, markLen, EndXPos As Short


        LexicalStrPos = InStr(definitionStrMarkStart, markedTTSStr, "\mrk=", CompareMethod.Text)
        If LexicalStrPos > 0 Then
            markLen = 5 ' length of "\mrk="
            LexicalStrPos = LexicalStrPos + markLen

            definitionStrMarkStart = LexicalStrPos 'remember position after this mark's "\mrk=", to avoid rescanning these chars

            EndXPos = InStr(LexicalStrPos, markedTTSStr, "\", CompareMethod.Text)
            If EndXPos > 0 Then
                LexicalStr = Mid(markedTTSStr, LexicalStrPos, EndXPos - LexicalStrPos)
                nxtMark = CShort(LexicalStr)

            End If
        End If

    End Function
    ''' <summary>
    ''' Looks only at the last character, so "Hi. " with a trailing space and the empty string both
    ''' give False.
    ''' </summary>
    Private Function endsWithPunct(ByVal myStr As String) As Boolean
        ' return false if no end of statement punctuation at end of string:
        '( "." or "?" or "!" or "," or ";" or ":" )

        Dim result As Boolean
        Dim myLen As Short
        Dim EndChar As String

        result = False
        myLen = Len(myStr)
        If myLen > 0 Then
            EndChar = Mid(myStr, myLen, 1)
            If EndChar = "." Or EndChar = "?" Or EndChar = "!" Or EndChar = "," Or EndChar = ";" Or EndChar = ":" Then
                result = True
            End If
        End If
        endsWithPunct = result
    End Function

    ''' <summary>
    ''' Mark 1776 is the paragraph separator, and it restarts highlighting from position 0. Any
    ''' other mark uncolors the previous span and starts one character after it. For example, a
    ''' start of 0 with length 3 followed by mark 9 gives start 4 and length 9-1-4=4.
    ''' </summary>
    Public Sub wordInformationBookmark(ByRef markNum As Integer)
        On Error GoTo EH

        Dim xPos As Short
        Dim del As Boolean

        If markNum = 1776 Then
            'turn off highlight for all str
            wInfoHighlightRTBUnit(definitionTextBox, 0, definitionTextBox.TextLength, False) 'unhighlight whole definition
            lastHighlightStart = 0
            'get next start spot
            xPos = nxtMark
            Select Case xPos
                Case 1776, 0 'got to end
                    lastHighlightLen = definitionTextBox.TextLength - lastHighlightStart
                Case Else
                    lastHighlightLen = xPos - 1
            End Select

            wInfoHighlightRTBWord(definitionTextBox, lastHighlightStart, lastHighlightLen, GetColor(gWordColor))  'highlight the word

        Else
            'turn off highlight for word being spoken
            wInfoHighlightRTBWord(definitionTextBox, lastHighlightStart, lastHighlightLen, GetColor(0))  'unhighlight the word

            lastHighlightStart = lastHighlightStart + lastHighlightLen + 1
            'highlight the new word by getting the start and end spot

            xPos = nxtMark
            Select Case xPos
                Case 1776, 0 'got to end
                    lastHighlightLen = definitionTextBox.TextLength - lastHighlightStart
                Case Else
                    lastHighlightLen = xPos - 1 - lastHighlightStart
            End Select
            wInfoHighlightRTBWord(definitionTextBox, lastHighlightStart, lastHighlightLen, GetColor(gWordColor))  'highlight the word

        End If

        On Error GoTo 0
        Exit Sub

' On any error this asserts and then Resume Next carries on with the following statement, so one
' bad mark doesn't stop the handler.
EH:
        Assert(False, "wordInformationBookmark")
        Resume Next
    End Sub

    ''' <summary>
    ''' Public entry point for when speech ends. It clears the flag, removes all highlighting while
    ''' the form is visible, then resets the button.
    ''' </summary>
    Public Sub wordInformationSpeechStopped()
        On Error GoTo EH

        SpeakingWordInformation = False

        If Me.Visible = True Then
            wInfoHighlightRTBUnit(definitionTextBox, 0, definitionTextBox.TextLength, False) 'unhighlight whole definition
        End If

        ReadDefinitionReset()

        On Error GoTo 0
        Exit Sub

EH:
        Assert(False, "wordInformationSpeechStopped")
        Resume Next

    End Sub
#End Region

End Class
