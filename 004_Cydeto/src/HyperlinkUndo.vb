''' <summary>
''' Records hyperlink add, modify and delete actions on a stack of HL_undo entries. Each entry holds
''' the link's former description, destination and position, the selection at that moment, and the
''' index of the paired text undo step. Undo pops the newest entry and reverses it through
''' frmHyperLink, then restores the selection in the active document's text box. moveUpTextUndo
''' keeps the stored text undo indices in step with the text undo history. IsHyperlinkAction reports
''' whether a given text undo index has a hyperlink entry.
''' </summary>
Public Class HL_undo
    Public ActionType As HyperlinkUndo.HLUNDOTYPE
    Public description As String
    Public destination As String
    Public position As Integer
    Public Pos As Integer
    Public len As Integer
    Public textUndoIndex As Integer

End Class

Public Class HyperlinkUndo
    Public Enum HLUNDOTYPE
        addHL = 0
        modifyHL = 1
        deleteHL = 2
    End Enum

    Private undoList As New ArrayList()
    Private _undoType As HLUNDOTYPE
    Public Property UndoType() As HLUNDOTYPE

        Get
            UndoType = _undoType
        End Get

        Set(ByVal type As HLUNDOTYPE)
            _undoType = type
        End Set
    End Property
    Public ReadOnly Property UndoCount() As Integer

        Get
            UndoCount = undoList.Count
        End Get

    End Property

    Public Sub ClearUndo()
        undoList.Clear()

    End Sub
    Public Sub SaveStateForUndo(ByRef BM As FILESYSTEMLib.BOOKMARK, ByVal type As HLUNDOTYPE,
                         ByVal index As Integer, ByVal SelStart As Integer, ByVal SelLength As Integer)
        Dim action As New HL_undo
        action.ActionType = type
        action.description = BM.Description
        action.destination = BM.Destination
        action.position = BM.Position
        action.Pos = SelStart
        action.len = SelLength
        action.textUndoIndex = index
        undoList.Add(action)

    End Sub
    Public Sub moveUpTextUndo()
        If undoList.Count > 0 Then
            ' Walks backward so that RemoveAt does not skip the element that shifts into the freed
            ' slot.
            For i As Integer = undoList.Count - 1 To 0 Step -1
                Dim action As HL_undo = undoList.Item(i)
                ' Indices shift down by one and entries already at zero are dropped; for example,
                ' indices 2 and 0 become 1 and a removal.
                If action.textUndoIndex > 0 Then
                    action.textUndoIndex -= 1
                Else
                    undoList.RemoveAt(i)
                End If
            Next
        End If
    End Sub
    Public Sub RemoveStateForUndo()

        Dim docTag As Int16
        docTag = ActiveDocumentTag()

        Dim textbox As AxATX45Lib.AxATX45
        textbox = Document(docTag).TextBox

        Dim selstart As Integer
        Dim selLen As Integer
        If undoList.Count > 0 Then
            selstart = textbox.SelStart
            selLen = textbox.SelLength
            Dim action As HL_undo
            ' The last item is the newest because SaveStateForUndo only appends.
            action = undoList.Item(undoList.Count - 1)
            If action.ActionType = HLUNDOTYPE.addHL Then
                frmHyperLink.removeHL(ActiveDocumentTag, action)
            ElseIf action.ActionType = HLUNDOTYPE.modifyHL Then
                frmHyperLink.restoreHL(ActiveDocumentTag, action)
            ElseIf action.ActionType = HLUNDOTYPE.deleteHL Then
                ' A deleted link is re-added at the selection start that was saved with it.
                frmHyperLink.addHL(ActiveDocumentTag, action, action.Pos)
            End If
            ' Removes this exact object, which is the newest entry, since every save adds a new
            ' instance.
            undoList.Remove(action)
            ' The selection read before the hyperlink change is reapplied afterwards, in case the
            ' change moved it.
            textbox.SelLength = 0
            textbox.SelStart = selstart
            textbox.SelLength = selLen

        End If
        textbox = Nothing

    End Sub

    Public Function Undo() As Boolean
        ' An empty stack returns False without touching any document.
        If undoList.Count = 0 Then
            Return False
        Else
            RemoveStateForUndo()
            Return True
        End If
    End Function

    Public Function IsHyperlinkAction(ByVal curUndoIndex As Integer) As Boolean
        ' With no matching entry, the False default is returned.
        IsHyperlinkAction = False
        Dim i As Integer

        For i = 0 To undoList.Count - 1
            If undoList.Item(i).textUndoIndex = curUndoIndex Then
                Return True
            End If
        Next

    End Function

End Class
