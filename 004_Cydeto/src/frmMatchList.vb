Option Strict Off
Option Explicit On
''' <summary>
''' The words that match a dictionary search with wildcards (LexicalModule.GetMatchList fills
''' matchArray(1..numMatches)). The chosen word is looked up as the search was: a definition, or
''' synonyms when gSynonyms is set. Cancel sets boolMatchCancel.
''' </summary>
Friend Class frmMatchList
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reset to "" on each Load and by Cancel, and set only by cmdOK_Click; FormClosed passes it to
    ''' LookUpWord after an OK close.
    ''' </summary>
    Private m_ChosenWord As String = ""

    ''' <summary>The word chosen the last time ("" after Cancel).</summary>
    Public ReadOnly Property ChosenWord As String
        Get
            Return m_ChosenWord
        End Get
    End Property

    Private Sub LoadDesignerText()
        Text = GetMsg(11539)
        lblDirections.Text = GetMsg(11547)
        cmdOK.Text = GetMsg(1000)
        cmdCancel.Text = GetMsg(1001)
        InjectBoundsIntoWinForm(Me)
    End Sub

    Private Sub frmMatchList_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error GoTo ErrHandler
        LoadDesignerText()
        m_ChosenWord = ""
        lstItems.Items.Clear()
        If matchArray IsNot Nothing Then
            ' Slot 0 is skipped, and the count is clipped to the array's upper bound: with
            ' numMatches 7 and UBound 5, only entries 1 to 5 are added. If numMatches is 0 or
            ' less, the loop does not run. Empty entries are left out.
            For i As Integer = 1 To Math.Min(CInt(numMatches), UBound(matchArray))
                If Not String.IsNullOrEmpty(matchArray(i)) Then lstItems.Items.Add(matchArray(i))
            Next
        End If
        ' Preselecting the first match lets OK work at once; with no matches, OK stays disabled,
        ' so only Cancel or closing the window leaves the form.
        If lstItems.Items.Count > 0 Then lstItems.SelectedIndex = 0
        cmdOK.Enabled = lstItems.Items.Count > 0
        Exit Sub
ErrHandler:
        Assert(False, "frmMatchList::Form_Load()")
        Resume Next
    End Sub

    Private Sub frmMatchList_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        On Error Resume Next
        ' Errors from SpeakButton are ignored, and the directions are passed to it again on each
        ' activation.
        SpeakButton(lblDirections.Text)
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click, lstItems.DoubleClick
        ' The check stops a double-click on an empty part of the list from closing the form with
        ' no word.
        If lstItems.SelectedItem Is Nothing Then Exit Sub
        m_ChosenWord = CStr(lstItems.SelectedItem)
        boolMatchCancel = False
        ' DialogResult is set before Close so that FormClosed sees OK and runs the lookup.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        boolMatchCancel = True
        m_ChosenWord = ""
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub frmMatchList_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        On Error GoTo ErrHandler
        ' Closing through the window's close box also lands here, so it counts as a cancel, just
        ' like the Cancel button.
        If Me.DialogResult <> System.Windows.Forms.DialogResult.OK Then
            boolMatchCancel = True
            Exit Sub
        End If
        ' The chosen word has no wildcard, so this lookup shows it and does not come back here.
        LookUpWord(m_ChosenWord, If(gSynonyms, "Synonyms", "Definition"), False)
        Exit Sub
ErrHandler:
        Assert(False, "frmMatchList::FormClosed()")
        Resume Next
    End Sub

    Private Sub lstItems_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstItems.SelectedIndexChanged
        On Error Resume Next
        ' The Focused test keeps selections that the code makes while the list has no focus, such
        ' as the first one in Load, from being passed to SpeakButton.
        If lstItems.Focused AndAlso lstItems.SelectedItem IsNot Nothing Then SpeakButton(CStr(lstItems.SelectedItem))
    End Sub
End Class
