''' <summary>
''' Lets the user pick one entry from a list of document names. A caller fills docList through init,
''' and the Load handler copies it into the list box. OK stores the chosen list index in selectedIdx
''' and closes with DialogResult OK. The OK and Cancel buttons also announce themselves through
''' SpeakButton on click, on focus and on hover.
''' </summary>
Public Class frmQMPicker
    Public selectedIdx As Short = 0
    Public docList As New List(Of String)

    Private Sub frmQMPicker_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Reset on every load, so after a cancel selectedIdx reads 0 rather than an earlier pick.
        selectedIdx = 0
        lbDocList.Items.Clear()

        Dim doc As String
        For Each doc In docList
            lbDocList.Items.Add(doc)
        Next

    End Sub

    Private Sub LoadDesignerText()
        'Localize Form
        Me.Text = GetMsg(10100)

        'Localize all labels text
        lbInstruction.Text = GetMsg(10101) & ":"

        'Localize all button text
        cmdOK.Text = GetMsg(1000)
        cmdCancel.Text = GetMsg(1001)

        'Positioning and Sizing for Multilingualization
        RepositionControls(Me)

    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
        SpeakButton(GetMsg(1010))

        ' With no row selected, SelectedIndex is -1, so selectedIdx becomes -1.
        selectedIdx = CShort(lbDocList.SelectedIndex)
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub
    Public Sub init(ByVal qmList As List(Of String))
        ' Replaces rather than appends; call before showing the form, since Load reads docList.
        docList.Clear()
        Dim i As Short
        For i = 0 To CShort(qmList.Count - 1)
            docList.Add(qmList(i))
        Next
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
        SpeakButton(GetMsg(1011))

        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
    Private Sub cmdCancel_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Enter
        SpeakButton(GetMsg(1011))
    End Sub
    Private Sub cmdCancel_MouseHover(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.MouseHover
        SpeakButton(GetMsg(1011))
    End Sub
    Private Sub cmdOK_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Enter
        SpeakButton(GetMsg(1010))
    End Sub
    Private Sub cmdOK_MouseHover(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.MouseHover
        SpeakButton(GetMsg(1010))
    End Sub

End Class
