' Keeps a stack of outliner undo entries, each holding the active document's concept map object
' and a position in the text undo history. SaveStateForUndo sets an undo point on the outline
' palette and pushes an entry. Undo pops the newest entry through RemoveStateForUndo, which clears
' that undo point and keeps the text box selection. moveUpTextUndo shifts every stored index down
' by one, and IsOutlinerAction checks whether a text undo index matches any entry.
Option Explicit On
Imports BrainStormer
Imports AxATX45Lib

Namespace ModernUI
Public Class OL_undo
    Public savedCM As ConceptMap
    Public textUndoIndex As Integer
End Class

Public Class OutlinerUndo
    Private undoList As ArrayList
    Public ReadOnly Property UndoCount As Integer
        Get
            Return undoList.Count
        End Get
    End Property
    Public Sub New()
        undoList = New ArrayList()
    End Sub
    Public Sub ClearUndo()
        undoList.Clear()
    End Sub
    Public Sub SaveStateForUndo(ByRef CM As ConceptMap, index As Integer)
        Dim OL_undo As New OL_undo
        Dim i As Short
        i = ActiveDocumentTag()
        ' With no active document (tag below 1), nothing is recorded.
        If i < 1 Then Exit Sub
        With captureModule.Document(i)
            .outlinePalNew.SetUndoPoint()

            OL_undo.savedCM = .outlinePalNew.conMap
        End With
        OL_undo.textUndoIndex = index
        undoList.Add(OL_undo)
    End Sub

    Public Sub moveUpTextUndo()
        Dim i As OL_undo
        If undoList.Count > 0 Then
            ' Walks backwards so that removing an entry doesn't shift the indexes still to be
            ' visited.
            For indx As Integer = undoList.Count - 1 To 0 Step -1
                i = undoList(indx)
                If i.textUndoIndex > 0 Then
                    i.textUndoIndex -= 1
                Else 'lost a heading or something
                    ' An entry already at index 0 can't move lower, so it is dropped; for example,
                    ' indexes 2 and 0 become a single entry at 1.
                    undoList.Remove(i)
                End If
            Next
        End If
    End Sub
    Public Sub RemoveStateForUndo()
        Dim i As OL_undo
        Dim sbtmp As Integer, slentmp As Integer
        Dim DocTag As Short
        DocTag = ActiveDocumentTag()
        With captureModule.Document(DocTag).TextBox
            If undoList.Count > 0 Then
                'get text selection
                sbtmp = .SelStart
                slentmp = .SelLength

                i = undoList.Item(undoList.Count - 1)
                With captureModule.Document(DocTag)
                    .outlinePalNew.UnsetUndoPoint()
                End With
                undoList.Remove(i)

                'return selection for regular text handling
                .SelLength = 0
                .SelStart = sbtmp
                .SelLength = slentmp
            End If
        End With
    End Sub

    Public Function Undo() As Boolean
        ' An empty stack returns False and changes nothing.
        If undoList.Count = 0 Then
            Undo = False
            Exit Function
        Else
            RemoveStateForUndo()
            Undo = True
        End If
    End Function

    Public Function IsOutlinerAction(curUndoIndex As Integer) As Boolean
        IsOutlinerAction = False
        For indx As Integer = 0 To undoList.Count - 1
            ' The first matching index ends the search.
            If undoList(indx).textUndoIndex = curUndoIndex Then
                IsOutlinerAction = True
                Exit For
            End If
        Next
    End Function

End Class
End Namespace
