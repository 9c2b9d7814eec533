Option Strict Off
Option Explicit On

Partial Module SpeakTyping

    ''' <summary>Characters that end a typed word: space, tab, line feed and carriage return.</summary>
    Public Function EndsTypedWord(ByVal Character As Short) As Boolean
        Return Character = 32 Or Character = 9 Or Character = 10 Or Character = 13
    End Function

    ''' <summary>
    ''' A character was typed in a text box (tbi; Nothing means the active document's): with speak
    ''' typed characters it is spoken, and the first white space after a word speaks the word or,
    ''' after an end mark, the sentence.
    ''' </summary>
    Public Sub SpeakTypingHook(ByVal Character As Short, ByVal tbi As txtBoxIf.tbInterface)
        On Error GoTo Err_
        If Not gSpeakTypedCharacters And Not gSpeakTypedWords And Not gSpeakTypedSentences Then Exit Sub
        If EndsTypedWord(Character) Then
            If Not gPrevTypedCharWasWhitespace Then
                If tbi Is Nothing Then tbi = GetLikelyITB()
                If tbi IsNot Nothing AndAlso (gSpeakTypedWords Or gSpeakTypedSentences) Then SpeakTypingWithTBI(Character, tbi)
            ElseIf Character = 13 AndAlso gSpeakTypedSentences Then
                If tbi Is Nothing Then tbi = GetLikelyITB()
                If tbi IsNot Nothing Then SpeakTypingWithTBI(Character, tbi)
            End If
            gPrevTypedCharWasWhitespace = True
        Else
            gPrevTypedCharWasWhitespace = False
            If gSpeakTypedCharacters AndAlso Character >= 32 Then TTSspeakCorrected(ChrW(Character))
        End If
        Exit Sub
Err_:
        Assert(False, "SpeakTypingHook")
    End Sub

End Module
