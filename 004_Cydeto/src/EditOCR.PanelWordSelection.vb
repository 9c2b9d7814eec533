Option Strict Off
Option Explicit On

Imports ATX45Lib

Partial Module EditOCR

    ''' <summary>
    ''' 1-based number of the word holding 0-based position pos in the edit panel text: words are
    ''' runs of characters above space, as WordStartPos counts them.
    ''' </summary>
    Friend Function WordNumAtPos(ByVal text As String, ByVal pos As Integer) As Integer
        If String.IsNullOrEmpty(text) Then Return 0
        Dim n As Integer = 0
        Dim inWord As Boolean = False
        Dim limit As Integer = Math.Min(pos, text.Length - 1)
        For i As Integer = 0 To limit
            Dim isWordChar As Boolean = AscW(text(i)) > 32
            If isWordChar And Not inWord Then n += 1
            inWord = isWordChar
        Next
        Return n
    End Function

    ''' <summary>
    ''' A click (or a move) in the edit panel: the word(s) at the caret are selected, their text goes
    ''' to the edit box for correcting, and the first one is shown selected on the page image. With
    ''' bKeepSelection the panel's selection is taken as it is.
    ''' </summary>
    Public Sub Handle_EditOCRTextBox_MouseUp(ByVal bKeepSelection As Boolean)
        On Error GoTo ErrHandler
        Dim atx As AxATX45Lib.AxATX45 = Document(nWorkingDoc).EditOCRTextBox
        If Not bKeepSelection Then
            If Not MultiWordSelected() Then ProcessWordSelection()
        End If
        If atx.SelLength = 0 OrElse Trim(atx.SelText) = "" Then
            NoWordSelected()
            Exit Sub
        End If

        ' The word numbers come from the hidden markers of the panel's RTF, else from counting words.
        Dim first As Integer = WordNumFromMarkup(atx.SelFText)
        If first < 1 Or first > NumWords Then first = WordNumAtPos(atx.Text, atx.SelStart)
        Dim last As Integer = WordNumAtPos(atx.Text, atx.SelStart + atx.SelLength - 1)
        If first < 1 Or first > NumWords Then
            NoWordSelected()
            Exit Sub
        End If
        nEditWordNum = first
        nEditWordNumEnd = Math.Max(first, Math.Min(last, NumWords))

        Dim words As New List(Of String)
        For i As Integer = nEditWordNum To nEditWordNumEnd
            words.Add(WordList(i).text)
        Next
        bSkipEditBoxChangedEvent = True
        With Document(nWorkingDoc).txtEditOCR
            .Text = String.Join(" ", words)
            .Enabled = True
            .ReadOnly = False
        End With
        bSkipEditBoxChangedEvent = False

        SetImageSelection(nWorkingDoc, nEditWordNum, nEditWordNumEnd - nEditWordNum + 1)
        Exit Sub
ErrHandler:
        bSkipEditBoxChangedEvent = False
        Assert(0, "EditOCR::Handle_EditOCRTextBox_MouseUp()")
    End Sub

End Module
