Option Strict Off
Option Explicit On

' Key and word handling of the document's text boxes.
Partial Friend Class frmChildDoc

    ''' <summary>
    ''' A key went down in one of the text boxes: Ctrl is remembered for KeyPress, keys are
    ''' swallowed while reading and Esc is dropped; word prediction sees the key, and Delete marks
    ''' an editable text changed. Setting KeyCode to 0 swallows the key.
    ''' </summary>
    Private Sub TextBox_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        On Error GoTo ErrHnd
        If captureModule.Document(Tag) Is Nothing Then Exit Sub
        ControlPressed = ((Shift And vbOldSchoolCtrlMask) <> 0)

        If ReadingInProgress() Then
            KeyCode = 0
            Exit Sub
        End If
        If KeyCode = vbKeyEscape Then
            KeyCode = 0
            Exit Sub
        End If
        If gClearStatusOnKey Then
            gClearStatusOnKey = False
            ClearStatusDisplay()
        End If

        If gWordPredictionMode Then
            If WPKeyDown(GetLikelyITB(), KeyCode, Shift) Then KeyCode = 0 : Exit Sub
        End If

        If KeyCode = vbKeyDelete Then
            If FileReadOnly OrElse TextBox.WriteProtect = ATX45Lib.enumWriteProtect.wpDisable Then
                KeyCode = 0
                Beep()
            Else
                MarkDirty()
                ResetReadingString(True)
            End If
        End If
        Exit Sub
ErrHnd:
        Assert(False, "TextBox_KeyDown")
        Resume Next
    End Sub

    ''' <summary>
    ''' Speaks the selected word (a double click with "read on double click"): the text selection,
    ''' or the words selected on the page image, a word broken by a line-end hyphen read whole.
    ''' </summary>
    Public Sub ReadOneWord()
        On Error GoTo ErrHnd
        Dim strWord As String = ""
        If IsDisplayingPicture() Then
            If gSelectLength > 0 AndAlso NumOcrPage > 0 Then
                Dim page As Object = OcrPage(NumOcrPage)
                For i As Integer = 0 To gSelectLength - 1
                    Dim w As String = VirGetWordN(CShort(Tag), page, CShort(gSelectStartWord + i)).text
                    strWord = JoinReadWords(strWord, w)
                Next
            End If
        ElseIf TextBox IsNot Nothing Then
            strWord = TextBox.SelText
        End If
        strWord = Trim(RemoveHyphen(strWord))
        If Len(strWord) = 0 Then Exit Sub
        logUserEvent(MSG_ID_READONEWORD, strWord, "")
        TTSshutup()
        TTSFinishSpeaking()
        If gSilentReading Then ChangeVolume(gVolume)
        If bMagnifierLoaded Then HighlightDisplayForm.DisplayWordString(strWord)
        TTSspeakCorrected(strWord)
        Exit Sub
ErrHnd:
        Assert(False, "frmChildDoc::ReadOneWord()")
    End Sub

    ''' <summary>Appends a word to read text: after a word ending in a hyphen it is joined without the hyphen.</summary>
    Friend Shared Function JoinReadWords(ByVal text As String, ByVal word As String) As String
        If String.IsNullOrEmpty(word) Then Return text
        If String.IsNullOrEmpty(text) Then Return word
        If text.EndsWith("-") AndAlso text.Length > 1 AndAlso Char.IsLetter(text(text.Length - 2)) Then Return text.Substring(0, text.Length - 1) & word
        Return text & " " & word
    End Function

    ''' <summary>The text box background takes the text colour setting without touching its text or selection.</summary>
    Private Sub SetBackColorCarefully()
        On Error Resume Next
        If TextBox1 Is Nothing Then Exit Sub
        SetTextBoxBackColor(TextBox1, gBackColor)
        If TextBox2 IsNot Nothing Then SetTextBoxBackColor(TextBox2, gBackColor)
    End Sub

    ''' <summary>Sets the mouse pointer shape now from a VB6 MousePointer number (Imaging's OLDVB constants; OLDVBCUSTOM gives the hand).</summary>
    Private Sub SetCursor(ByVal nPointer As Integer)
        Cursor.Current = CursorFromPointer(nPointer)
    End Sub

    Friend Shared Function CursorFromPointer(ByVal nPointer As Integer) As Cursor
        Select Case nPointer
            Case OLDVBARROW : Return Cursors.Arrow
            Case OLDVBCROSSHAIR : Return Cursors.Cross
            Case OLDVBIBEAM : Return Cursors.IBeam
            Case OLDVBSIZEPOINTER : Return Cursors.SizeAll
            Case OLDVBSIZENESW : Return Cursors.SizeNESW
            Case OLDVBSIZENS : Return Cursors.SizeNS
            Case OLDVBSIZENWSE : Return Cursors.SizeNWSE
            Case OLDVBSIZEWE : Return Cursors.SizeWE
            Case OLDVBUPARROW : Return Cursors.UpArrow
            Case OLDVBHOURGLASS : Return Cursors.WaitCursor
            Case OLDVBNODROP : Return Cursors.No
            Case OLDVBARROWHOURGLASS : Return Cursors.AppStarting
            Case OLDVBARROWQUESTION : Return Cursors.Help
            Case OLDVBCUSTOM : Return Cursors.Hand
            Case Else : Return Cursors.Default
        End Select
    End Function

End Class
