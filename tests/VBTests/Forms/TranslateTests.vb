Imports Cydeto

Namespace Forms

    Public Class TranslateTests

        ''' <summary>Translates txtFrom as the Translate button does, from Automatic into English, and waits for the result.</summary>
        Private Shared Function TranslateAutomatic(ByVal f As frmTranslate, ByVal text As String) As String
            f.txtFrom.Text = text
            f.comboFrom.SelectedIndex = f.comboFrom.Items.Count - 1
            f.comboTo.SelectedIndex = f.comboTo.Items.IndexOf("English")
            f.cmdTranslate.PerformClick()
            Dim until = DateTime.Now.AddSeconds(60)
            While f.txtTo.Text = "" AndAlso DateTime.Now < until
                Application.DoEvents()
                Threading.Thread.Sleep(20)
            End While
            Return f.txtTo.Text
        End Function

        ''' <summary>Automatic finds the text's language: English into English is given back as it is, Spanish is translated.
        ''' Needs apertium-en-es and libexttextcat-data.</summary>
        <Fact>
        Public Sub AutomaticTranslatesOnlyTextInAnotherLanguage()
            ProgramState.MainWindow()
            varModule.gFontName = "Arial" : varModule.gFontSize = 12   ' the text boxes take the program's font
            Dim voices = GetType(ttsModule).GetField("arrVoiceProps", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
            Dim installed = voices.GetValue(Nothing)
            voices.SetValue(Nothing, Array.CreateInstance(voices.FieldType.GetElementType(), 1))   ' no voice
            Try
                Using f As New frmTranslate()
                    f.Show()
                    Xunit.Assert.Equal("I saw a red car.", TranslateAutomatic(f, "I saw a red car."))
                    Xunit.Assert.Equal("The house is big.", TranslateAutomatic(f, "La casa es grande."))
                End Using
            Finally
                voices.SetValue(Nothing, installed) ' the voices as the program found them, for reading aloud
            End Try
        End Sub

        ''' <summary>A second click on Translate while the first translation runs is ignored, and the first one's result shows.</summary>
        <Fact>
        Public Sub ASecondClickWhileTranslatingIsIgnored()
            ProgramState.MainWindow()
            Using f As New frmTranslate()
                f.Show()
                f.txtFrom.Text = "La casa es grande."
                f.comboFrom.SelectedIndex = f.comboFrom.Items.Count - 1
                f.comboTo.SelectedIndex = f.comboTo.Items.IndexOf("English")
                f.cmdTranslate.PerformClick()
                f.cmdTranslate.PerformClick()
                Xunit.Assert.True(ProgramState.Pump(Function() f.txtTo.Text <> "", 60000))
                Xunit.Assert.Equal("The house is big.", f.txtTo.Text)
            End Using
        End Sub
    End Class

End Namespace
