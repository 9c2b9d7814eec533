Option Strict Off
Option Explicit On
''' <summary>
''' Edits one vocabulary word list that is loaded in the word prediction engine: its words, with
''' a description and related words each, and the list's options (word prediction, search menu,
''' highlight menu, highlighting in the prediction window, highlight colour). editList shows it
''' modally; the words go back to the engine on OK (VLlistChanged tells whether they changed),
''' the options through the ByRef arguments. From the vocabulary wizard it also offers Previous
''' (wizardPreviousHit) and keeps its bounds in VLdlgLeft/Top/Width/Height.
''' </summary>
Friend Class frmVocabularyListEdit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' One word of the list being edited; ToString returns Word so the list box shows the word
    ''' itself.
    ''' </summary>
    Private Class VocabEntry
        Public Word As String = ""
        Public Description As String = ""
        Public Related As String = ""
        Public Overrides Function ToString() As String
            Return Word
        End Function
    End Class

    ''' <summary>The highlight colour codes of word lists and the messages of their names.</summary>
    Private Shared ReadOnly ColorCodes As Short() = {14, 10, 11, 13, 17, 19}
    ''' <summary>
    ''' Parallel to ColorCodes: the name at each index is shown in cboColor, and the code at the
    ''' same index is what editList returns on OK.
    ''' </summary>
    Private Shared ReadOnly ColorNames As Short() = {5187, 5188, 5189, 5190, 5191, 5192}

    ''' <summary>
    ''' Set only by Previous, which closes with DialogResult.Retry so editList returns False; this
    ''' flag tells that case apart from Cancel.
    ''' </summary>
    Public wizardPreviousHit As Boolean
    Public VLlistChanged As Boolean
    ''' <summary>
    ''' The form's bounds when it closed, whatever the result, so the caller can place its next
    ''' dialog there.
    ''' </summary>
    Public VLdlgLeft As Integer
    Public VLdlgTop As Integer
    Public VLdlgWidth As Integer
    Public VLdlgHeight As Integer

    Private m_ListName As String = ""
    Private m_DisplayName As String = ""
    Private m_FromWizard As Boolean
    Private m_Loading As Boolean
    ''' <summary>
    ''' The working copy of the list; each entry is also an item of lstWords, so both are added to
    ''' and removed from together.
    ''' </summary>
    Private ReadOnly entries As New List(Of VocabEntry)

    ''' <summary>
    ''' Shows the editor for the list listName (its name in the word prediction engine) shown as
    ''' displayName. Returns True for OK, False for Cancel or Previous.
    ''' </summary>
    Public Function editList(ByVal listName As String, ByVal displayName As String, ByRef addToPrediction As Boolean, ByRef addToSearchMenu As Boolean,
                             ByRef addToHighlightMenu As Boolean, ByRef highlightInWPWindow As Boolean, ByRef highlightColor As Short,
                             ByVal fromWizard As Boolean, ByVal dlgLeft As Integer, ByVal dlgTop As Integer, ByVal dlgWidth As Integer, ByVal dlgHeight As Integer) As Boolean
        ' A null listName becomes an empty name, and a null displayName falls back to the list
        ' name.
        m_ListName = If(listName, "")
        m_DisplayName = If(displayName, m_ListName)
        m_FromWizard = fromWizard
        wizardPreviousHit = False
        VLlistChanged = False

        m_Loading = True
        chkPrediction.Checked = addToPrediction
        chkSearchMenu.Checked = addToSearchMenu
        chkHighlightMenu.Checked = addToHighlightMenu
        chkHighlightWP.Checked = highlightInWPWindow
        If cboColor.Items.Count = 0 Then FillColors()
        ' An unknown code selects the first colour; e.g. highlightColor 11 is at index 2, while 12
        ' is absent and gives index 0.
        Dim colorIndex As Integer = Array.IndexOf(ColorCodes, highlightColor)
        cboColor.SelectedIndex = If(colorIndex >= 0, colorIndex, 0)
        LoadEntries()
        m_Loading = False

        ' From the wizard the editor takes the wizard's place on the screen.
        If fromWizard And dlgWidth > 0 And dlgHeight > 0 Then
            Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
            ' The size never goes below the form's own, so a smaller wizard lends only its
            ' position.
            Me.SetBounds(dlgLeft, dlgTop, Math.Max(dlgWidth, Me.Width), Math.Max(dlgHeight, Me.Height))
        End If
        cmdPrevious.Visible = fromWizard

        ' Load runs inside ShowDialog, after m_DisplayName is set, so the title can use it; its
        ' refill of cboColor keeps the index chosen above.
        Dim result As System.Windows.Forms.DialogResult = Me.ShowDialog()

        VLdlgLeft = Me.Left
        VLdlgTop = Me.Top
        VLdlgWidth = Me.Width
        VLdlgHeight = Me.Height

        ' On Cancel or Previous the ByRef options are left as passed and the engine is not
        ' touched.
        If result <> System.Windows.Forms.DialogResult.OK Then Return False

        addToPrediction = chkPrediction.Checked
        addToSearchMenu = chkSearchMenu.Checked
        addToHighlightMenu = chkHighlightMenu.Checked
        highlightInWPWindow = chkHighlightWP.Checked
        ' A SelectedIndex of -1 maps to the first colour code.
        highlightColor = ColorCodes(Math.Max(0, cboColor.SelectedIndex))
        ' The options come back even when no word changed; the engine's list is rewritten only
        ' after an Add or Remove.
        If VLlistChanged Then StoreEntries(addToPrediction)
        Return True
    End Function

    ''' <summary>Reads the words of the list, with their descriptions and related words.</summary>
    Private Sub LoadEntries()
        entries.Clear()
        lstWords.Items.Clear()
        If KWordPredictionEngine Is Nothing Then Exit Sub

        Dim words As New List(Of String)
        ' An empty string ends the walk, so every word read is non-empty; the whole keyword walk
        ' finishes before the per-word description and related-word lookups start, so the two
        ' first/next sequences never interleave.
        Dim word As String = GetFirstWordListKeyWordFromPredictor(m_ListName)
        While word <> ""
            words.Add(word)
            word = GetNextWordListKeyWordFromPredictor()
        End While

        For Each w As String In words
            Dim entry As New VocabEntry With {.Word = w}
            Dim description As String = ""
            KWordPredictionEngine.GetWordDescription(m_ListName, w, description)
            entry.Description = If(description, "")
            Dim related As New List(Of String)
            Dim r As String = KWordPredictionEngine.FirstRelatedWord(m_ListName, w)
            While r <> ""
                related.Add(r)
                r = KWordPredictionEngine.NextRelatedWord()
            End While
            ' Related words become one comma-separated text, e.g. dog and pet give "dog, pet";
            ' that text is what the Related box edits and what StoreEntries passes back.
            entry.Related = String.Join(", ", related)
            entries.Add(entry)
            lstWords.Items.Add(entry)
        Next
        ' Selecting index 0 fills the boxes through lstWords_SelectedIndexChanged; an empty list
        ' clears them instead.
        If lstWords.Items.Count > 0 Then lstWords.SelectedIndex = 0 Else ShowEntry(Nothing)
    End Sub

    ''' <summary>Replaces the list in the engine by the edited words.</summary>
    Private Sub StoreEntries(ByVal addToPrediction As Boolean)
        If KWordPredictionEngine Is Nothing Then
            ' Without the engine nothing is written, and clearing the flag keeps editList's caller
            ' from seeing a change.
            VLlistChanged = False
            Exit Sub
        End If
        ' The whole list is dropped and rebuilt from entries in their list order, so removed words
        ' vanish and an empty entries list leaves nothing loaded under the name.
        KWordPredictionEngine.UnloadWordList(m_ListName)
        For Each entry As VocabEntry In entries
            AddEntryToWordListInPredictor(m_ListName, entry.Word, entry.Description, entry.Related, addToPrediction)
        Next
    End Sub

    Private Sub ShowEntry(ByVal entry As VocabEntry)
        ' Nothing clears all three boxes and disables Remove, which needs a selected word.
        txtWord.Text = If(entry Is Nothing, "", entry.Word)
        txtDescription.Text = If(entry Is Nothing, "", entry.Description)
        txtRelated.Text = If(entry Is Nothing, "", entry.Related)
        cmdRemove.Enabled = entry IsNot Nothing
    End Sub

    Private Function FindEntry(ByVal word As String) As VocabEntry
        For Each entry As VocabEntry In entries
            ' Case is ignored: adding "Cat" when "cat" exists finds "cat", and cmdAdd then updates
            ' that entry, keeping the spelling "cat".
            If String.Equals(entry.Word, word, StringComparison.OrdinalIgnoreCase) Then Return entry
        Next
        Return Nothing
    End Function

    Private Sub lstWords_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstWords.SelectedIndexChanged
        ShowEntry(TryCast(lstWords.SelectedItem, VocabEntry))
        ' Speech runs only when the list itself has the focus, not when code selects an item from
        ' elsewhere; any error in it is ignored.
        On Error Resume Next
        If lstWords.Focused AndAlso lstWords.SelectedItem IsNot Nothing Then SpeakButton(lstWords.SelectedItem.ToString())
    End Sub

    ''' <summary>Adds the word, or updates it when the list holds it already.</summary>
    Private Sub cmdAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
        ' Only the word is trimmed; description and related text are stored as typed, and an
        ' existing word has both replaced.
        Dim word As String = Trim(txtWord.Text)
        If word = "" Then
            txtWord.Focus()
            Exit Sub
        End If
        Dim entry As VocabEntry = FindEntry(word)
        If entry Is Nothing Then
            entry = New VocabEntry With {.Word = word}
            entries.Add(entry)
            lstWords.Items.Add(entry)
        End If
        entry.Description = txtDescription.Text
        entry.Related = txtRelated.Text
        VLlistChanged = True
        ' Selecting the entry refreshes the boxes from it, and the focus goes back to the word
        ' with its text selected for the next entry.
        lstWords.SelectedItem = entry
        txtWord.Focus()
        txtWord.SelectAll()
    End Sub

    Private Sub cmdRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRemove.Click
        Dim entry As VocabEntry = TryCast(lstWords.SelectedItem, VocabEntry)
        If entry Is Nothing Then Exit Sub
        Dim index As Integer = lstWords.SelectedIndex
        entries.Remove(entry)
        lstWords.Items.Remove(entry)
        VLlistChanged = True
        If lstWords.Items.Count > 0 Then
            ' The next word takes the removed one's place, or the new last word when the last was
            ' removed; e.g. removing index 2 of 3 selects index 1.
            lstWords.SelectedIndex = Math.Min(index, lstWords.Items.Count - 1)
        Else
            ShowEntry(Nothing)
        End If
    End Sub

    Private Sub LoadDesignerText()
        ' The title message's wildcard is replaced by the display name.
        Text = InsertAtWildCard(GetMsg(11553), m_DisplayName)
        lblWords.Text = GetMsg(11554)
        lblWord.Text = GetMsg(11555)
        lblDescription.Text = GetMsg(11556)
        lblRelated.Text = GetMsg(11557)
        cmdAdd.Text = GetMsg(1008)
        cmdRemove.Text = GetMsg(7557)
        chkPrediction.Text = GetMsg(11558)
        chkSearchMenu.Text = GetMsg(11559)
        chkHighlightMenu.Text = GetMsg(11560)
        chkHighlightWP.Text = GetMsg(11561)
        lblColor.Text = GetMsg(11562)
        cmdPrevious.Text = GetMsg(9551)
        cmdOK.Text = GetMsg(1000)
        cmdCancel.Text = GetMsg(1001)
        ' Refills the colour names from the messages; FillColors keeps the current selection.
        FillColors()
    End Sub

    ''' <summary>The colour names, in the order of ColorCodes; the selection is kept.</summary>
    Private Sub FillColors()
        Dim selected As Integer = cboColor.SelectedIndex
        cboColor.Items.Clear()
        For Each msgId As Short In ColorNames
            ' The "&" mnemonic markers are removed from the names shown in the combo box.
            cboColor.Items.Add(GetMsg(msgId).Replace("&", ""))
        Next
        ' With no previous selection (-1) the first colour is selected.
        cboColor.SelectedIndex = If(selected >= 0, selected, 0)
    End Sub

    Private Sub frmVocabularyListEdit_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Errors while setting captions are ignored so the form still opens.
        On Error Resume Next
        LoadDesignerText()
    End Sub

    Private Sub cmdPrevious_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPrevious.Click
        wizardPreviousHit = True
        ' Retry is a result other than OK, so editList returns False just as for Cancel.
        Me.DialogResult = System.Windows.Forms.DialogResult.Retry
        Me.Close()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub cmd_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAdd.Enter, cmdRemove.Enter, cmdPrevious.Enter, cmdOK.Enter, cmdCancel.Enter
        On Error Resume Next
        ' Speaks the caption with its "&" marker removed.
        SpeakButton(CType(sender, System.Windows.Forms.Button).Text.Replace("&", ""))
    End Sub
End Class
