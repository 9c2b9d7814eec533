''' <summary>
''' Holds one assignment's palette state and mirrors it onto frmAssignmentPal and, when the
''' Assignments menu is enabled, onto two frmMDI menu items. Both constructors and every change
''' notification update PaletteState and then call ApplyToPalette, so the form follows the
''' structure. A list of dirty document indices drives the save-in-progress button. The button turns
''' on when a document changes while gKWSAssignmentIsCurrent is True. It turns off once every dirty
''' index has been saved or closed, or when the whole assignment is saved.
''' </summary>
Module modAssignmentStateMgr
    ' Tracks state and interactions with the teacher/student assignments palette.
    Public Class AssignmentState
        Public Structure APalState
            Public Name As String
            Public OpenResponseDocumentEnabled As Boolean
            Public SaveInProgressEnabled As Boolean
            Public ResponseDocName As String
        End Structure

        Private AssignmentName As String = ""
        Private AssignmentType As KWSClasses.KWSTaskTypeExpectedResponseType
        ''' <summary>
        ''' -1 means no response document; the two-argument constructor leaves it at -1, so
        ''' ApplyToPalette skips the document list.
        ''' </summary>
        Private ResponseDocIndex As Integer = -1
        Private ResponseDocOpen As Boolean = False
        ''' <summary>
        ''' Indices of changed documents, kept without duplicates; SaveInProgressEnabled stays True
        ''' while this list is not empty.
        ''' </summary>
        Private DirtyDocs As New List(Of Integer)

        ''' <summary>
        ''' A public field, so callers can change its members in place, but the form shows them only
        ''' after ApplyToPalette runs.
        ''' </summary>
        Public PaletteState As APalState

        Public ReadOnly Property AName() As String
            Get
                Return AssignmentName
            End Get
        End Property

        Public ReadOnly Property ResponseDocumentIndex() As Integer
            Get
                Return ResponseDocIndex
            End Get
        End Property

        Public Sub New(ByVal i_Name As String, ByVal i_Type As KWSClasses.KWSTaskTypeExpectedResponseType, ByVal i_ResponseDocIndex As Integer)
            AssignmentName = i_Name
            AssignmentType = i_Type
            ResponseDocIndex = i_ResponseDocIndex

            PaletteState.Name = AssignmentName
            PaletteState.SaveInProgressEnabled = False
            If (i_Type = KWSClasses.KWSTaskTypeExpectedResponseType._kwskTaskNoResponseExpected) Then
                PaletteState.OpenResponseDocumentEnabled = False
            Else
                PaletteState.OpenResponseDocumentEnabled = True
            End If

            If ResponseDocIndex >= 0 Then
                ' Unlike DocName, this indexes gKWSADocs without a bounds check, so the index must
                ' lie within the array.
                PaletteState.ResponseDocName = gKWSADocs(ResponseDocIndex).Title
            End If

            ApplyToPalette()
        End Sub

        Public Sub New(ByVal i_Name As String, ByVal i_Type As KWSClasses.KWSTaskTypeExpectedResponseType)
            AssignmentName = i_Name
            AssignmentType = i_Type
            PaletteState.Name = AssignmentName
            PaletteState.SaveInProgressEnabled = False
            If (i_Type = KWSClasses.KWSTaskTypeExpectedResponseType._kwskTaskNoResponseExpected) Then
                PaletteState.OpenResponseDocumentEnabled = False
            Else
                PaletteState.OpenResponseDocumentEnabled = True
            End If
            ApplyToPalette()
        End Sub

        Public Sub ApplyToPalette()
            With frmAssignmentPal
                .Text = PaletteState.Name
                .tsbSW.Enabled = PaletteState.OpenResponseDocumentEnabled
                .tsbSIP.Enabled = PaletteState.SaveInProgressEnabled
                ' The response document index is reused as the position in the tsbDocList
                ' drop-down, so that drop-down must list documents in gKWSADocs order; an empty or
                ' missing name falls back to message 9979.
                If Me.ResponseDocIndex >= 0 Then
                    If String.IsNullOrEmpty(PaletteState.ResponseDocName) Then
                        .tsbDocList.DropDownItems(Me.ResponseDocIndex).Text = GetMsg(9979)
                    Else
                        .tsbDocList.DropDownItems(Me.ResponseDocIndex).Text = PaletteState.ResponseDocName
                    End If
                End If
            End With
            If frmMDI.mnuAssignments.Enabled Then
                frmMDI.mnuStuResponseDoc.Enabled = PaletteState.OpenResponseDocumentEnabled
                frmMDI.mnuStuSaveInProgress.Enabled = PaletteState.SaveInProgressEnabled
            End If
        End Sub

        ''' <summary>
        ''' Returns an empty string for any index outside the document list.
        ''' </summary>
        Public Function DocName(ByVal i_Index As Integer) As String
            DocName = ""
            ' AndAlso keeps UBound from running on a Nothing array; with three documents UBound is
            ' 2, so index 3 or -1 yields an empty string.
            If gKWSADocs IsNot Nothing AndAlso i_Index >= 0 AndAlso i_Index <= UBound(gKWSADocs) Then
                DocName = gKWSADocs(i_Index).Title
            End If
        End Function

        Public Sub AssignmentDocDirty(ByVal i_DocIndex As Integer)
            ' Changes are ignored while gKWSAssignmentIsCurrent is False: nothing is recorded and
            ' the palette is not refreshed.
            If gKWSAssignmentIsCurrent Then
                If Not DirtyDocs.Contains(i_DocIndex) Then
                    DirtyDocs.Add(i_DocIndex)
                End If
                PaletteState.SaveInProgressEnabled = True
                ApplyToPalette()
            End If
        End Sub

        Public Sub AssignmentDocSaved(ByVal i_DocIndex As Integer)
            DirtyDocs.Remove(i_DocIndex)
            ' For example, with dirty indices 0 and 2, saving 0 leaves the button on; saving 2
            ' empties the list and turns it off. Removing an index that is not in the list changes
            ' nothing.
            If DirtyDocs.Count = 0 Then
                PaletteState.SaveInProgressEnabled = False
            End If
            ApplyToPalette()
        End Sub

        Public Sub AssignmentResponseDocNamed(ByVal Title As String)
            PaletteState.ResponseDocName = Title
            ApplyToPalette()
        End Sub

        Public Sub AssignmentDocClosed(ByVal i_DocIndex As Integer)
            ' A closed document counts as saved, so its index leaves the dirty list.
            AssignmentDocSaved(i_DocIndex)
        End Sub

        Public Sub AssignmentSaved()
            DirtyDocs.Clear()
            PaletteState.SaveInProgressEnabled = False
            ApplyToPalette()
        End Sub

        Public Sub AssignmentSubmitted()
            ' Only closes the form; the dirty list and palette state stay as they are.
            frmAssignmentPal.Close()
        End Sub

    End Class
End Module
