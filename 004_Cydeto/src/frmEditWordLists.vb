Option Strict Off
Option Explicit On
''' <summary>
''' Edit Word List of the floating word lists: the (up to four) word list files the floating word
''' list window shows, each required or optional. Saved in the user's settings
''' (SavedWordLists, a leading "*" marks a required list, as varModule reads them) and shown at
''' once when the floating word lists are open.
''' </summary>
Friend Class frmEditWordLists
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets the size of the three control arrays below; indices 0 to 3 also select the matching
    ''' entries of savedInputWLArr, gWordLists and strRegSavedWLKeyValueWordLists.
    ''' </summary>
    Private Const MAX_LISTS As Integer = 4

    ''' <summary>
    ''' Parallel arrays: row i on the form is txtPaths(i), cmdBrowse(i) and chkRequired(i).
    ''' </summary>
    Private txtPaths(MAX_LISTS - 1) As System.Windows.Forms.TextBox
    Private chkRequired(MAX_LISTS - 1) As System.Windows.Forms.CheckBox
    Private cmdBrowse(MAX_LISTS - 1) As System.Windows.Forms.Button

    Private Sub BuildRows()
        For i As Integer = 0 To MAX_LISTS - 1
            ' Rows sit 32 pixels apart from 36 down: row 0 at 36, row 3 at 132.
            Dim top As Integer = 36 + i * 32
            ' Tab order runs across each row and then down: text box i*3, browse i*3+1, check box
            ' i*3+2, so row 1 takes 3, 4, 5.
            txtPaths(i) = New System.Windows.Forms.TextBox With {.Location = New System.Drawing.Point(12, top), .Size = New System.Drawing.Size(300, 20), .TabIndex = i * 3, .AccessibleName = GetMsg(4732) & " " & CStr(i + 1)}
            ' Tag holds the row index, which cmdBrowse_Click reads to know which text box to fill.
            cmdBrowse(i) = New System.Windows.Forms.Button With {.Location = New System.Drawing.Point(318, top - 2), .Size = New System.Drawing.Size(80, 24), .TabIndex = i * 3 + 1, .Tag = i, .Text = GetMsg(11565)}
            chkRequired(i) = New System.Windows.Forms.CheckBox With {.Location = New System.Drawing.Point(408, top), .Size = New System.Drawing.Size(100, 20), .TabIndex = i * 3 + 2, .Text = GetMsg(11566)}
            AddHandler cmdBrowse(i).Click, AddressOf cmdBrowse_Click
            Me.Controls.Add(txtPaths(i))
            Me.Controls.Add(cmdBrowse(i))
            Me.Controls.Add(chkRequired(i))
        Next
    End Sub

    Private Sub LoadDesignerText()
        Text = GetMsg(4733).Replace("&", "")
        lblDirections.Text = GetMsg(11564)
        cmdOK.Text = GetMsg(1000)
        cmdCancel.Text = GetMsg(1001)
        InjectBoundsIntoWinForm(Me)
    End Sub

    Private Sub frmEditWordLists_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error GoTo ErrHandler
        ' Rows are built only once per instance, so a second Load of the same form adds no
        ' duplicate controls.
        If txtPaths(0) Is Nothing Then BuildRows()
        LoadDesignerText()
        For i As Integer = 0 To MAX_LISTS - 1
            txtPaths(i).Text = If(savedInputWLArr(i).wlPath, "")
            ' A row shows as required only when it has a path and is not optional; an empty row is
            ' always unchecked.
            chkRequired(i).Checked = (txtPaths(i).Text <> "") And Not savedInputWLArr(i).wlOptional
        Next
        Exit Sub
ErrHandler:
        Assert(False, "frmEditWordLists::Form_Load()")
        Resume Next
    End Sub

    Private Sub cmdBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        On Error GoTo ErrHandler
        Dim i As Integer = CInt(CType(sender, System.Windows.Forms.Button).Tag)
        Dim keepPath As String = gOpenFilePath
        ' The dialog starts in the folder of the current path, or in the user's app data folder
        ' when the row is empty.
        Dim startDir As String = If(txtPaths(i).Text <> "", System.IO.Path.GetDirectoryName(txtPaths(i).Text), gUserAppDataDir)
        Dim chosen As String = FileDialog(GetFile.eDIALOG_TYPES.kOPEN_DLG, GetMsg(8586), 1, "", startDir)
        ' The file dialog moves gOpenFilePath; the word lists leave it as it was.
        gOpenFilePath = keepPath
        ' An empty result (dialog cancelled) leaves the text box as it was.
        If chosen <> "" Then txtPaths(i).Text = chosen
        Exit Sub
ErrHandler:
        Assert(False, "frmEditWordLists::cmdBrowse_Click()")
        Resume Next
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        On Error GoTo ErrHandler
        Dim shown As New List(Of WTInputList)
        ' The count is rebuilt from zero and includes every non-empty path, whether or not the
        ' file exists.
        savedListNum = 0
        For i As Integer = 0 To MAX_LISTS - 1
            Dim path As String = Trim(txtPaths(i).Text)
            ' Required needs both the tick and a path: a ticked row with an empty box is saved as
            ' "" and marked optional.
            Dim required As Boolean = chkRequired(i).Checked And path <> ""
            ' A required "a.txt" is stored as "*a.txt", an optional one as "a.txt", and an empty
            ' row as "".
            gWordLists(i) = If(path = "", "", If(required, "*" & path, path))
            ' Every slot is written each time, so clearing a row overwrites its earlier saved
            ' value with "".
            SaveToPrefFile(strRegSavedWLKeyName, strRegSavedWLKeyValueWordLists(i), gWordLists(i))
            savedInputWLArr(i).wlPath = path
            savedInputWLArr(i).wlOptional = Not required
            If path <> "" Then
                savedListNum = CShort(savedListNum + 1)
                ' Only files that exist go to the floating word lists; missing ones are still
                ' saved and counted.
                If System.IO.File.Exists(path) Then shown.Add(savedInputWLArr(i))
            End If
        Next

        ' The open floating word lists show the new choice at once.
        If gFloatingWLOpened And shown.Count > 0 Then frmFloatingWL.updateFloatingWL(shown.ToArray())

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
        Exit Sub
ErrHandler:
        Assert(False, "frmEditWordLists::cmdOK_Click()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Cancel leaves settings and arrays untouched, since they are written only in cmdOK_Click.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
