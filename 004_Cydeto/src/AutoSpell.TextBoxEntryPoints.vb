Option Strict Off
Option Explicit On

''' <summary>
''' Entry points of auto spell for the document text boxes. Each keeps the caller's selection: the
''' word routines move the selection while probing and it is put back afterwards.
''' </summary>
Partial Module autoSpell

    ' Caret position seen at the last key or caret move; -1 when none.
    Private lastCaretPos As Integer = -1

    Private Sub RestoreSelection(ByRef ATXCtrl As AxATX45Lib.AxATX45, ByVal selStart As Integer, ByVal selLength As Integer)
        ATXCtrl.SelLength = 0
        ATXCtrl.SelStart = selStart
        ATXCtrl.SelLength = selLength
    End Sub

    ''' <summary>Keys that type part of a word: letters, digits (also on the keypad) and the apostrophe.</summary>
    Friend Function IsWordKey(ByVal KeyCode As Integer) As Boolean
        Return (KeyCode >= 65 And KeyCode <= 90) Or (KeyCode >= 48 And KeyCode <= 57) Or (KeyCode >= 96 And KeyCode <= 105) Or KeyCode = 222
    End Function

    ''' <summary>Keys that type a character ending a word: space, Enter, Tab and the punctuation keys.</summary>
    Friend Function IsWordBreakKey(ByVal KeyCode As Integer) As Boolean
        Select Case KeyCode
            Case 9, 13, 32, 106 To 111, 186 To 192, 219 To 221, 223, 226
                Return True
        End Select
        Return False
    End Function

    ''' <summary>
    ''' After a key: Backspace (8) and Delete (46) recheck the words on both sides of the caret, a
    ''' key that ends a word checks the word before it.
    ''' </summary>
    Public Sub autoSpellKeyUp(ByRef ATXCtrl As AxATX45Lib.AxATX45, ByVal KeyCode As Integer)
        On Error GoTo ErrHand
        Dim selStart As Integer = ATXCtrl.SelStart
        Dim selLength As Integer = ATXCtrl.SelLength
        Dim pos As Integer = selStart
        If KeyCode = vbKeyBack Or KeyCode = vbKeyDelete Then
            recheckWordPair(ATXCtrl, pos)
        ElseIf IsWordBreakKey(KeyCode) Then
            checkWordLeft(ATXCtrl, pos)
        End If
        RestoreSelection(ATXCtrl, selStart, selLength)
        lastCaretPos = selStart
        Exit Sub
ErrHand:
        OCR.Assert(False, "autoSpellKeyUp")
    End Sub

    ''' <summary>The caret moved without typing: the word it left is checked.</summary>
    Public Sub autoSpellLocationChanged(ByRef ATXCtrl As AxATX45Lib.AxATX45)
        On Error GoTo ErrHand
        Dim selStart As Integer = ATXCtrl.SelStart
        Dim selLength As Integer = ATXCtrl.SelLength
        If lastCaretPos >= 0 And lastCaretPos <= ATXCtrl.TextLength And lastCaretPos <> selStart Then
            Dim pos As Integer = lastCaretPos
            wordLostFocus(ATXCtrl, pos)
            RestoreSelection(ATXCtrl, selStart, selLength)
        End If
        lastCaretPos = selStart
        Exit Sub
ErrHand:
        OCR.Assert(False, "autoSpellLocationChanged")
    End Sub

    ''' <summary>Rechecks every word from StartPos to EndPos (after a paste or an inserted word).</summary>
    Public Sub autoSpellRecheckRange(ByRef ATXCtrl As AxATX45Lib.AxATX45, ByVal StartPos As Integer, ByVal EndPos As Integer)
        On Error GoTo ErrHand
        Dim selStart As Integer = ATXCtrl.SelStart
        Dim selLength As Integer = ATXCtrl.SelLength
        If EndPos < StartPos Then
            Dim t As Integer = StartPos : StartPos = EndPos : EndPos = t
        End If
        Dim pos As Integer = Math.Max(0, StartPos)
        Dim limit As Integer = Math.Min(EndPos, ATXCtrl.TextLength)
        Do
            Dim p As Integer = pos
            Dim e As Integer = WordEnd(ATXCtrl, p)
            p = pos
            recheckWord(ATXCtrl, p)
            pos = Math.Max(e, pos) + 1
        Loop While pos <= limit
        RestoreSelection(ATXCtrl, selStart, selLength)
        Exit Sub
ErrHand:
        OCR.Assert(False, "autoSpellRecheckRange")
        Resume Next
    End Sub

    ''' <summary>Rechecks the word at Pos (after a deletion there).</summary>
    Public Sub autoSpellRecheckWord(ByRef ATXCtrl As AxATX45Lib.AxATX45, ByVal Pos As Integer)
        Dim selStart As Integer = ATXCtrl.SelStart
        Dim selLength As Integer = ATXCtrl.SelLength
        recheckWord(ATXCtrl, Pos)
        RestoreSelection(ATXCtrl, selStart, selLength)
    End Sub

    ''' <summary>The text box lost focus with the caret at Pos: the word there is checked unless already marked.</summary>
    Public Sub autoSpellWordLostFocus(ByRef ATXCtrl As AxATX45Lib.AxATX45, ByVal Pos As Integer)
        Dim selStart As Integer = ATXCtrl.SelStart
        Dim selLength As Integer = ATXCtrl.SelLength
        wordLostFocus(ATXCtrl, Pos)
        RestoreSelection(ATXCtrl, selStart, selLength)
        lastCaretPos = -1
    End Sub

End Module
