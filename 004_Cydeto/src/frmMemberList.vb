Option Strict Off
Option Explicit On
''' <summary>
''' Asked by the online books control when an account has several members: the user picks the
''' member the book is for. Reads gMemberListArr and intBookShareMember (the last choice) and
''' leaves the index of the chosen member in intSelectedMember, or -1 for Cancel.
''' </summary>
Friend Class frmMemberList
    Inherits System.Windows.Forms.Form

    ''' <summary>The index in gMemberListArr of each list entry.</summary>
    Private memberIndex As New List(Of Integer)

    Private Sub LoadDesignerText()
        Text = GetMsg(11537)
        lblDirections.Text = GetMsg(11538)
        cmdOK.Text = GetMsg(1000)
        cmdCancel.Text = GetMsg(1001)
        InjectBoundsIntoWinForm(Me)
    End Sub

    Private Sub frmMemberList_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error GoTo ErrHandler
        LoadDesignerText()
        intSelectedMember = -1
        lstItems.Items.Clear()
        memberIndex.Clear()
        If gMemberListArr IsNot Nothing Then
            For i As Integer = 0 To UBound(gMemberListArr)
                ' The array has one spare slot at its end; empty names are not offered.
                If Not String.IsNullOrEmpty(gMemberListArr(i)) Then
                    lstItems.Items.Add(gMemberListArr(i))
                    memberIndex.Add(i)
                End If
            Next
        End If
        Dim preselect As Integer = memberIndex.IndexOf(intBookShareMember)
        If lstItems.Items.Count > 0 Then lstItems.SelectedIndex = If(preselect >= 0, preselect, 0)
        cmdOK.Enabled = lstItems.Items.Count > 0
        Exit Sub
ErrHandler:
        Assert(False, "frmMemberList::Form_Load()")
        Resume Next
    End Sub

    Private Sub frmMemberList_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        On Error Resume Next
        SpeakButton(lblDirections.Text)
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click, lstItems.DoubleClick
        If lstItems.SelectedIndex < 0 Then Exit Sub
        intSelectedMember = CShort(memberIndex(lstItems.SelectedIndex))
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        intSelectedMember = -1
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub lstItems_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstItems.SelectedIndexChanged
        On Error Resume Next
        If lstItems.Focused AndAlso lstItems.SelectedItem IsNot Nothing Then SpeakButton(CStr(lstItems.SelectedItem))
    End Sub
End Class
