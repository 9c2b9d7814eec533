' Stands in for the speech recogniser of the framework's System.Speech (System.Speech.Recognition), which
' Mono lacks: only what dictation uses. There is no microphone here: the "default audio device" is the
' folder named by WELNEMEX_DICTATION_FOLDER, or else "Welnemex Dictation" in the user's documents folder.
' While the engine recognises, each text file (*.txt) put there is one dictated phrase: the files are taken
' in name order and moved into the folder's "heard" subfolder, and their text is raised as SpeechRecognized
' on the thread that started recognition (the UI thread). Single mode stops after one phrase.
Imports System.Threading

Namespace System.Speech.Recognition

    Public Enum RecognizeMode
        [Single] = 0
        Multiple = 1
    End Enum

    Public Class Grammar
    End Class

    Public Class DictationGrammar
        Inherits Grammar
    End Class

    Public Class RecognizedPhrase
        Friend Sub New(ByVal text As String)
            Me.Text = text
        End Sub

        Public ReadOnly Property Text As String
    End Class

    Public Class RecognitionResult
        Inherits RecognizedPhrase

        Friend Sub New(ByVal text As String)
            MyBase.New(text)
        End Sub
    End Class

    Public Class RecognitionEventArgs
        Inherits EventArgs

        Friend Sub New(ByVal result As RecognitionResult)
            Me.Result = result
        End Sub

        Public ReadOnly Property Result As RecognitionResult
    End Class

    Public Class SpeechRecognizedEventArgs
        Inherits RecognitionEventArgs

        Friend Sub New(ByVal result As RecognitionResult)
            MyBase.New(result)
        End Sub
    End Class

    Public Class SpeechRecognitionEngine
        Implements IDisposable

        Public Event SpeechRecognized As EventHandler(Of SpeechRecognizedEventArgs)

        Private ReadOnly _grammars As New List(Of Grammar)
        Private _folder As String
        Private _mode As RecognizeMode
        Private _context As SynchronizationContext
        Private _timer As Timer

        ''' <summary>The dictation folder is the microphone; it is made if it is not there.</summary>
        Public Sub SetInputToDefaultAudioDevice()
            Dim f As String = Environment.GetEnvironmentVariable("WELNEMEX_DICTATION_FOLDER")
            If String.IsNullOrEmpty(f) Then f = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "Welnemex Dictation")
            Directory.CreateDirectory(f)
            _folder = f
        End Sub

        Public Sub LoadGrammar(ByVal grammar As Grammar)
            If grammar Is Nothing Then Throw New ArgumentNullException(NameOf(grammar))
            _grammars.Add(grammar)
        End Sub

        Public Sub RecognizeAsync(ByVal mode As RecognizeMode)
            If _folder Is Nothing Then Throw New InvalidOperationException("There is no input: SetInputToDefaultAudioDevice was not called.")
            If _grammars.Count = 0 Then Throw New InvalidOperationException("No grammar is loaded.")
            If _timer IsNot Nothing Then Throw New InvalidOperationException("Recognition is already running.")
            _mode = mode
            _context = If(SynchronizationContext.Current, New SynchronizationContext())
            _timer = New Timer(AddressOf Listen, Nothing, 0, 250)
        End Sub

        Public Sub RecognizeAsyncCancel()
            Dim t As Timer = Interlocked.Exchange(_timer, Nothing)
            If t IsNot Nothing Then t.Dispose()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            RecognizeAsyncCancel()
        End Sub

        ''' <summary>Takes the next phrase file, if there is one, and raises its text on the starting thread.</summary>
        Private Sub Listen(ByVal state As Object)
            SyncLock _grammars
                If _timer Is Nothing Then Return
                Dim file As String = Directory.GetFiles(_folder, "*.txt").OrderBy(Function(x) x, StringComparer.Ordinal).FirstOrDefault()
                If file Is Nothing Then Return
                Dim text As String
                Try
                    text = IO.File.ReadAllText(file).Trim()
                    Dim heard As String = Path.Combine(_folder, "heard", Path.GetFileName(file))
                    Directory.CreateDirectory(Path.GetDirectoryName(heard))
                    If IO.File.Exists(heard) Then IO.File.Delete(heard)
                    IO.File.Move(file, heard)
                Catch ex As IOException
                    Return
                End Try
                If _mode = RecognizeMode.Single Then RecognizeAsyncCancel()
                If text = "" Then Return
                Dim e As New SpeechRecognizedEventArgs(New RecognitionResult(text))
                _context.Post(Sub(s) RaiseEvent SpeechRecognized(Me, e), Nothing)
            End SyncLock
        End Sub
    End Class

End Namespace
