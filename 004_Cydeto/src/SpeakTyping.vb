Module SpeakTyping
   ' speak typing prefs
   Public Const strRegSpeechKeyValueSTC = "SpeakTypedCharacters"
   Public Const strRegSpeechKeyValueSTW = "SpeakTypedWords"
   Public Const strRegSpeechKeyValueSTS = "SpeakTypedSentences"
   Public Const gSpeakTypedCharactersDefault = False
   Public Const gSpeakTypedWordsDefault = True
   Public Const gSpeakTypedSentencesDefault = True
   Public gSpeakTypedCharacters As Boolean
   Public gSpeakTypedWords As Boolean
   Public gSpeakTypedSentences As Boolean
   Dim gPrevTypedCharWasWhitespace As Boolean
   Dim NumSuccessiveCRs As Short
   '----------------------------------------------------------------------------------------------------------------------------------------------
   ' A script could call this function to prime the pump for speak-typing after the user toggles the speak-typing mode on via an accommodation.
   Public Sub SpeakWhileTypingActivated()
      ' With the flag cleared, the first whitespace after activation can speak a sentence.
      gPrevTypedCharWasWhitespace = False
      NumSuccessiveCRs = 0
   End Sub
   '----------------------------------------------------------------------------------------------------------------------------------------------
   Private Sub SpeakTypingWithTBI(Character As Short, ByVal tbi As txtBoxIf.tbInterface)
      Dim thePrevWord As String
      Dim selStart As Integer
      Dim selEnd, prevWordStartPos As Integer

      selStart = tbi.SelStart
      thePrevWord = tbi.GetPrevWord(selStart, selEnd, prevWordStartPos)  ' sets selEnd, prevWordStartPos
      If Len(thePrevWord) = 0 Then Exit Sub
      If Character = 13 Then NumSuccessiveCRs += 1S Else NumSuccessiveCRs = 0
      ' A sentence is spoken only while the return count is at most two. Speaking sets the count
      ' to 3, so further returns stay silent until another key resets the count.
      If gSpeakTypedSentences And (NumSuccessiveCRs <= 2) Then ' let two returns in a row knock out multiple sentences.
         ' speak the preceding sentence(s)
         Dim prevWordEndPos, newStartPos, i As Integer
         Dim prevChar As String
         Dim lenThePrevWord As Short
         Dim prevNonBlankChar As String

         prevWordEndPos = prevWordStartPos
         newStartPos = selEnd

         ' This is the index of the word's last character. A trailing quote is stepped over, so a
         ' word like end." still counts as ending a sentence.
         lenThePrevWord = thePrevWord.Length - 1
         prevChar = thePrevWord.Substring(lenThePrevWord, 1)
         If prevChar = """" Or prevChar = "'" Then
            lenThePrevWord -= 1S
            If lenThePrevWord > -1 Then prevChar = thePrevWord.Substring(lenThePrevWord, 1)
         End If
         If prevChar = "." Or prevChar = "!" Or prevChar = "?" Or NumSuccessiveCRs = 2 Then
            While True
               ' Stepping one position before the word just found reaches the word that comes
               ' before it.
               selStart = selEnd - 1
               thePrevWord = tbi.GetPrevWord(selStart, selEnd, prevWordStartPos)  ' sets selEnd, prevWordStartPos
               If thePrevWord.Length = 0 Then Exit While

               Dim boundedText As String = tbi.GetBoundedText(prevWordStartPos + 1, newStartPos - 1)
               ' More than one carriage return in the span marks a paragraph break, so the
               ' sentence starts no earlier than that break.
               If boundedText.IndexOf(vbCr) <> boundedText.LastIndexOf(vbCr) Then Exit While

               lenThePrevWord = thePrevWord.Length - 1
               prevChar = thePrevWord.Substring(lenThePrevWord, 1)
               If prevChar = """" Or prevChar = "'" Then
                  lenThePrevWord -= 1S
                  If lenThePrevWord > -1 Then prevChar = thePrevWord.Substring(lenThePrevWord, 1)
               End If
               ' The earlier sentence's final word is left out, because newStartPos still points
               ' past it.
               If prevChar = "." Or prevChar = "!" Or prevChar = "?" Then Exit While
               newStartPos = selEnd
            End While

            thePrevWord = tbi.GetBoundedText(newStartPos, prevWordEndPos)
            If thePrevWord.Length > 0 Then
               thePrevWord = GoofyQuickTakesFix(thePrevWord)
               TTSspeakCorrected(thePrevWord)
               ' Setting the count to 3 stops the next return from repeating the same sentence.
               NumSuccessiveCRs = 3
               Exit Sub
            End If
         End If
      End If

      If gSpeakTypedWords Then
         If thePrevWord.Length > 0 Then
            thePrevWord = GoofyQuickTakesFix(thePrevWord)
            TTSspeakCorrected(thePrevWord)
         End If
      End If
   End Sub
   '----------------------------------------------------------------------------------------------------------------------------------------------
   ' Assumes brainstorm mode and only strips Quick Takes "level/child tags" -- called in two places. These are 1st two chrs of "guid,"
   ' followed by text that has been entered. e.g. a "1.A This is the first entered level one item" -- strings we don't want on their own ...
   Private Function GoofyQuickTakesFix(strText As String) As String
      Dim iPos As Short
      Dim now As Short
      now = fileModule.ActiveDocumentTag
      If Document(now).GetDocView = frmChildDoc.DOCVIEW.brainstorm Then
         If Document(now).Diagram.RapidFire Then
            ' Everything up to and including the first "7" is dropped, so "ab7C hi" becomes "C
            ' hi". Text with no "7" comes back unchanged.
            iPos = strText.IndexOf("7") ' find the level tag, then remove it and all letters before it --> e.g.: "...7C  newly typed text..."
            If iPos <> -1 Then Return strText.Substring(iPos + 1)
         End If
      End If
      Return strText
   End Function
   '----------------------------------------------------------------------------------------------------------------------------------------------
   Public Sub SpeakNoteTypingHook(DocTag As Short, Character As Short, ann As ACCESSIBLEIMAGELib.IAnnotation)
      On Error GoTo Err_
      Dim sel As Object
      Dim Text1 As String
      Dim lastChar As String
      Dim i As Integer
      Dim thePrevWord As String
      Dim prevWordEndPos As Short
      Dim lastparenpos As String
      Dim prevSentence As String
      Dim bDummyBool As Boolean

      If Not gSpeakTypedCharacters And Not gSpeakTypedWords And Not gSpeakTypedSentences Then Exit Sub

      If gSpeakTypedCharacters Then
         If Character > 32S Then
            bDummyBool = False
            SwitchSpeakerLanguage(ForeignLangAtCaret(DocTag), bDummyBool)
            TTSspeak(TTSProofRead(CStr(Chr(Character))))
         End If

         If Not gSpeakTypedWords And Not gSpeakTypedSentences Then
            gPrevTypedCharWasWhitespace = False

            Exit Sub
         End If
      End If

      If ann Is Nothing Then Exit Sub
      ' Only a space or control character finishes a word. Any other character just clears the
      ' whitespace flag.
      If Character > 32S Then  ' not space or ctrl
         gPrevTypedCharWasWhitespace = False
         Exit Sub
      End If

      sel = ann.GetProperty("Sel")
      Text1 = ann.Text                  ' get the text to search
      ann.SetProperty("Sel", sel)         ' restore selection

      If gSpeakTypedWords Then
         For i = sel(1) - 1 To 1 Step -1       'Walk backwards from just before the finished word (end of the word we just completed)
            lastChar = Mid(Text1, i, 1)       'Grab a character
            If (Asc(lastChar) <= 32) Or (i = 1) Then        'We found the white space between the last word and the word preceeding it or reached the beginning of the paragraph
               thePrevWord = Mid(Text1, i, sel(1) - i)       'Grab all the text between the white space and the last selected character  
               If gSpeakTypedWords Then
                  SwitchSpeakerLanguage(ForeignLangAtCaret(DocTag), False)
                  TTSspeakCorrected(thePrevWord)
               End If
               Exit For
            End If
         Next

         If Not gSpeakTypedSentences Then
            gPrevTypedCharWasWhitespace = True
            Exit Sub
         End If
      End If

      If Character = 13 Then
         NumSuccessiveCRs += 1S
      Else
         NumSuccessiveCRs = 0
      End If
      ' A sentence is spoken on the first whitespace after text, not on repeated blanks. The
      ' second return in a row also speaks it.
      If gSpeakTypedSentences And ((Not gPrevTypedCharWasWhitespace Or (NumSuccessiveCRs = 2))) Then ' let two returns in a row knock out multiple sentences.
         lastparenpos = ""
         For i = sel(1) - 1 To 1 Step -1 ' walk backwards from the last selected character
            lastparenpos = Mid(Text1, i, 1)
            ' The backward walk skips blanks and quotes, so ending punctuation is found even when
            ' closing quotes or spaces follow it.
            If (Asc(lastparenpos) > 32) And (lastparenpos <> """") And (lastparenpos <> "'") Then Exit For ' found last non-space preceding character
         Next
         ' An empty result means no visible character was found. In that case a double return
         ' speaks nothing.
         If (lastparenpos = ".") Or (lastparenpos = "!") Or (lastparenpos = "?") Or ((lastparenpos <> "") And (NumSuccessiveCRs = 2)) Then
            prevWordEndPos = i               'Doesn't quite make sense, but gets make this blot on the source tree
            ' Position 0 stands for the start of the text. Mid is never called with it because of
            ' the i > 0 guard.
            For i = prevWordEndPos - 1 To 0 Step -1 ' Keep walking backwards looking for the beginning of the sentence
               If i > 0 Then lastparenpos = Mid(Text1, i, 1)
               If (lastparenpos = ".") Or (lastparenpos = "!") Or (lastparenpos = "?") Or (i = 0) Then
                  SwitchSpeakerLanguage(ForeignLangAtCaret(DocTag), False)
                  ' The span excludes both terminators. In "Hi. Yo." the terminators sit at 3 and
                  ' 7, so Mid(Text1, 4, 3) gives " Yo".
                  prevSentence = Mid(Text1, i + 1, prevWordEndPos - i - 1)
                  lastparenpos = Left(prevSentence, 1)
                  If (lastparenpos = """") Or (lastparenpos = "'") Then prevSentence = Mid(prevSentence, 2)
                  TTSspeakCorrected(prevSentence)
                  Exit For
               End If
            Next
            NumSuccessiveCRs = 3
         End If
      End If

      ' Setting the flag keeps further blanks from speaking the same sentence again.
      gPrevTypedCharWasWhitespace = True
      Exit Sub

Err_:
      ' Any error raises an assert, then execution resumes at the next statement.
      Assert(False, "SpeakNoteTypingHook")
      Resume Next
   End Sub
   '----------------------------------------------------------------------------------------------------------------------------------------------
   Public Sub SpeakTypingInit()
      ' The constants above are passed as the values to use for each preference.
      gSpeakTypedCharacters = GetBoolFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Speech", strRegSpeechKeyValueSTC, gSpeakTypedCharactersDefault)
      gSpeakTypedWords = GetBoolFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Speech", strRegSpeechKeyValueSTW, gSpeakTypedWordsDefault)
      gSpeakTypedSentences = GetBoolFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Speech", strRegSpeechKeyValueSTS, gSpeakTypedSentencesDefault)

      ' Sentence tracking starts fresh each time the preferences are loaded.
      gPrevTypedCharWasWhitespace = False
      NumSuccessiveCRs = 0
   End Sub
   '----------------------------------------------------------------------------------------------------------------------------------------------
End Module
