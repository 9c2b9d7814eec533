' WelnemexSpeechToText: dictation through the system's speech recogniser (System.Speech, default microphone).
' Where no recogniser exists (Mono has no System.Speech), Start throws and the caller reports it.
Imports System.Speech.Recognition

Namespace WelnemexSpeechToText

    Public Class RecognitionEngine

        ''' <summary>Raised for each phrase recognised while listening.</summary>
        Public Event SpeechRecognized As EventHandler(Of SpeechRecognizedEventArgs)

        Private _engine As SpeechRecognitionEngine

        Public ReadOnly Property IsListening As Boolean
            Get
                Return _engine IsNot Nothing
            End Get
        End Property

        Public Sub Start()
            If _engine IsNot Nothing Then Exit Sub
            Dim engine As New SpeechRecognitionEngine()
            Try
                engine.SetInputToDefaultAudioDevice()
                engine.LoadGrammar(New DictationGrammar())
                AddHandler engine.SpeechRecognized, Sub(s, e) RaiseEvent SpeechRecognized(Me, e)
                engine.RecognizeAsync(RecognizeMode.Multiple)
            Catch
                engine.Dispose()
                Throw
            End Try
            _engine = engine
        End Sub

        Public Sub [Stop]()
            If _engine Is Nothing Then Exit Sub
            _engine.RecognizeAsyncCancel()
            _engine.Dispose()
            _engine = Nothing
        End Sub

        ''' <summary>The recognised phrase as it should be inserted between before and after: a capital at the start of
        ''' a sentence, a space before it after a word, and a space after it before a word.</summary>
        Public Function FormatAddedText(ByVal before As String, ByVal after As String, ByVal phrase As String) As String
            Dim t As String = If(phrase, "").Trim()
            If t = "" Then Return ""
            Dim prev As String = If(before, "").TrimEnd(" "c, ChrW(9))
            If prev = "" OrElse ".!?".IndexOf(prev(prev.Length - 1)) >= 0 OrElse If(before, "").EndsWith(vbLf) OrElse If(before, "").EndsWith(vbCr) Then
                t = Char.ToUpper(t(0)) & t.Substring(1)
            End If
            If Not String.IsNullOrEmpty(before) AndAlso Not Char.IsWhiteSpace(before(before.Length - 1)) AndAlso Not Char.IsPunctuation(t(0)) Then t = " " & t
            If Not String.IsNullOrEmpty(after) AndAlso Not Char.IsWhiteSpace(after(0)) AndAlso Not Char.IsPunctuation(after(0)) Then t &= " "
            Return t
        End Function

    End Class

End Namespace
