Option Strict Off
Option Explicit On

' Marking and replacing misspelled words in the checked document's text.
Partial Module SpellCheck

    ''' <summary>Marks Length characters from Position of the checked document's text as misspelled
    ''' (the control's user mark), keeping the selection. Pictures and diagrams have no marks.</summary>
    Public Sub spellCheckMarkMisspelling(ByVal Position As Integer, ByRef WordLen As Short)
        On Error Resume Next
        If SpellCheckDocTag <= 0 Or bSpellCheckImage Or bSpellCheckDiagram Then Exit Sub
        Dim tb As AxATX45Lib.AxATX45 = Document(SpellCheckDocTag).TextBox
        If tb Is Nothing OrElse WordLen <= 0 Then Exit Sub
        Dim selStart As Integer = tb.SelStart, selLength As Integer = tb.SelLength
        TextBoxSelectTextBox(tb, Position, WordLen)
        tb.FontUserMark1 = True
        TextBoxSelectTextBox(tb, selStart, selLength)
    End Sub

    ''' <summary>Puts NewWord in place of the misspelled text (SpellCheckErrorPosition,
    ''' SpellCheckErrorLen) of the checked document and leaves the caret after it, unmarked. A change in
    ''' column notes is recorded for their undo, as typing there is, so that Save writes it.</summary>
    Private Sub SpellCheckReplaceText(ByVal NewWord As String, ByVal popupMenu As Boolean)
        If SpellCheckDocTag <= 0 Then Exit Sub
        Dim tb As AxATX45Lib.AxATX45 = Document(SpellCheckDocTag).TextBox
        If tb Is Nothing Then Exit Sub
        tb.SelLength = 0
        tb.SelStart = SpellCheckErrorPosition
        tb.SelLength = SpellCheckErrorLen
        tb.FontUserMark1 = False
        If tb Is Document(SpellCheckDocTag).noteTextBox Then Document(SpellCheckDocTag).SaveColumnNoteStateForUndo()
        tb.SelText = NewWord
        tb.SelLength = 0
        tb.SelStart = SpellCheckErrorPosition + Len(NewWord)
        Document(SpellCheckDocTag).ContainsComplexText = Document(SpellCheckDocTag).ContainsComplexText Or popupMenu
    End Sub

End Module
