''' <summary>
''' Dialog that lists the speaker languages and returns the chosen one in strTagLanguage. On load it
''' sets its captions and fills the list, preselecting the entry whose language number matches
''' ForeignLangAtCaret for the active document.
''' </summary>
Public Class frmTagLanguage

    Public strTagLanguage As String = Nothing

    Private Sub frmTagLanguage_Load(sender As Object, e As EventArgs) Handles Me.Load
        LoadDesignerText()
        Text = GetMsg(10356)
        LoadLanguageNames()
    End Sub

    Private Sub LoadDesignerText()
        cmdOK.Text = GetMsg(1000)
        cmdCancel.Text = GetMsg(1001)
        InjectBoundsIntoWinForm(Me)
    End Sub

    Private Sub LoadLanguageNames()
        lbLanguage.Items.Clear()
        Dim i As Int16, n As Int16
        Dim sLanguageName As String, nLangIndex As Int16
        ' find the current language
        Dim nCurLang As Int16 = ForeignLangAtCaret(ActiveDocumentTag)
        nLangIndex = 0
        n = SpeakerLanguageListCount()
        For i = 1 To n
            sLanguageName = sSpeakerLanguageListItem(i)
            lbLanguage.Items.Add(TranslateLanguageName(sLanguageName))
            ' Items are added in the order of the 1-based speaker list, so item i sits at index i
            ' - 1; if no number matches, nothing is selected and OK refuses to close.
            If nSpeakerLanguageListItem(i) = nCurLang Then
                lbLanguage.SelectedIndex = i - 1
            End If
        Next

    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        If lbLanguage.SelectedIndex < 0 Then
            lbLanguage.Focus()
            Exit Sub
        End If

        ' The returned value is the translated display name, not the language number; setting
        ' DialogResult closes a dialog shown with ShowDialog.
        strTagLanguage = CStr(lbLanguage.Items(lbLanguage.SelectedIndex))
        Me.DialogResult = System.Windows.Forms.DialogResult.OK

    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub
End Class
