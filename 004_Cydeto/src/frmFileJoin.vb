' Joins one chosen file onto another. The two browse buttons fill a source and a target path. The
' join button checks both paths, refuses a read-only target and asks for confirmation unless the
' registry flag turns that off; it then calls the KES or text join and logs the merge. Each browse
' button builds its dialog filter from the extension of the file already picked on the other side.
' Full paths stay in the form's fields, while only the file names go to the text boxes and to the
' name variables used in the messages.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Friend Class frmFileJoin
#Region "Declarations"
	''' <summary>
	''' Full source and target paths stay empty until a dialog returns a file; the join button and
	''' the opposite browse button both test them.
	''' </summary>
	Dim strFromFilePath As String
	Dim strToFilePath As String
	Dim intExtPos As Short
	Dim strToPattern As String
	Dim strExt As String
	Dim strDirName As String
	Dim IsInitializing As Boolean
#End Region

#Region "Event Handlers"
	Private Sub cmdBrowseFrom_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBrowseFrom.Click
		' With a target chosen, the filter keeps only its extension, in upper and lower case. It
		' takes the characters from the returned position to the end, so position 7 in a
		' 10-character path gives the last 4.
		If strToFilePath <> "" Then
			intExtPos = ExtensionInStr(strToFilePath)
			strExt = VB.Right(strToFilePath, Len(strToFilePath) - intExtPos + 1)
			strToPattern = " *" & UCase(strExt) & "|*" & LCase(strExt)
		Else
			strToPattern = "*.KES;*.TXT|*.kes;*.txt|"
		End If
		strFromFilePath = FileDialog(GetFile.eDIALOG_TYPES.kOPEN_DLG, strToPattern, 0, "", gDocPath)
		' A cancelled dialog leaves the path empty but the text box keeps its old name; the join
		' button still refuses because it also tests the path.
		If strFromFilePath = "" Then Exit Sub
		SplitPath(strFromFilePath, strDirName, strJoinFromFileName)
		txtFileFrom.Text = strJoinFromFileName
	End Sub

	Private Sub cmdBrowseTo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBrowseTo.Click
		' The source's extension shapes this filter in the same way.
		If strFromFilePath <> "" Then
			intExtPos = ExtensionInStr(strFromFilePath)
			strExt = VB.Right(strFromFilePath, Len(strFromFilePath) - intExtPos + 1)
			strToPattern = " *" & UCase(strExt) & "|*" & LCase(strExt)
		Else
			strToPattern = "*.KES;*.TXT|*.kes;*.txt|"
		End If
		strToFilePath = FileDialog(GetFile.eDIALOG_TYPES.kOPEN_DLG, strToPattern, 0, "", gDocPath)
		If strToFilePath = "" Then Exit Sub
		SplitPath(strToFilePath, strDirName, strJoinToFileName)
		txtFileTo.Text = strJoinToFileName
	End Sub

	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		Me.Close()
	End Sub

	Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
		Const strTopic As String = "dboxes/file_menu/db_join"
		HelpTopic(strTopic)
	End Sub

	Private Sub cmdJoin_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdJoin.Click
		StopIfReading()
		' Both the text boxes and the stored paths must be non-empty, so a stale name left after a
		' cancelled browse cannot pass.
		If Len(txtFileFrom.Text) = 0 Or Len(txtFileTo.Text) = 0 Or Len(strFromFilePath) = 0 Or Len(strToFilePath) = 0 Then
			DALNELIOBox(GetMsg(4672), "", MB_OK, vbInformation, False, Me.Handle.ToInt32()) 'please specify a file to join form and a file to join to.
			Exit Sub
		End If

		' A read-only target is refused before any confirmation prompt.
		If (GetAttr(strToFilePath) And FileAttribute.ReadOnly) Then
			DALNELIOBox(Online.InsertAtWildCard(GetMsg(4660), strJoinToFileName), "", MB_OK, vbInformation, False, Me.Handle.ToInt32()) 'The file """ + strJoinToFileName + """ is read only and cannot be joined to.
			Exit Sub
		End If

		If NoWarning() = False Then
			If DALNELIOBox(String.Format(GetMsg(10191), strJoinToFileName, Environment.NewLine, strJoinFromFileName), "", vbYesNo, vbQuestion, False, Me.Handle.ToInt32()) = MsgBoxResult.No Then Exit Sub
		End If
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        WaitPointers()
		' The source's extension alone picks the join routine; anything not ending in kes is
		' joined as text.
		If ExtensionIs(strFromFilePath, "kes") Then
			JoinKesFiles(strFromFilePath, strToFilePath)
		Else
			JoinTextFiles(strFromFilePath, strToFilePath)
		End If
		' The log entry holds the target and source names separated by §.
		KWSLogDataPoint(Datapoints.ActionIndex.FILEMERGED, txtFileTo.Text & "§" & txtFileFrom.Text)
		ActivePointers()
		Me.Close()
	End Sub

	Private Sub LoadDesignerText()
		cmdBrowseTo.Text = GetMsg(4664)
        cmdHelp.Text = GetMsg(1002)
        cmdJoin.Text = GetMsg(4662)
        cmdCancel.Text = GetMsg(1001)
        cmdBrowseFrom.Text = GetMsg(4661)
        NoWarningCheckBox.Text = GetMsg(4666)
        lblFileTo.Text = GetMsg(4667)
        lblInstruction.Text = GetMsg(4669)
        lblFileFom.Text = GetMsg(4668)
        Text = GetMsg(4670)

        ToolTip1.SetToolTip(cmdBrowseTo, GetMsg(4675))
        ToolTip1.SetToolTip(cmdHelp, GetMsg(1012))
        ToolTip1.SetToolTip(cmdJoin, GetMsg(4676))
        ToolTip1.SetToolTip(cmdCancel, GetMsg(4677))
        ToolTip1.SetToolTip(cmdBrowseFrom, GetMsg(4678))

		InjectBoundsIntoWinForm(Me)
	End Sub

	Private Sub frmFileJoin_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		LoadDesignerText()
		strFromFilePath = ""
		strToFilePath = ""
		strJoinFromFileName = ""
		strJoinToFileName = ""
        txtFileFrom.Clear()
        txtFileTo.Clear()
        ' Setting the box here raises CheckStateChanged, which writes the value just read back to
        ' the registry.
        If NoWarning() Then
            NoWarningCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            NoWarningCheckBox.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If
    End Sub

	Private Sub txtFileFrom_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFileFrom.Enter
	End Sub

	Private Sub txtFileTo_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFileTo.Enter
	End Sub
#End Region

#Region "Functions"
	Private Function NoWarning() As Boolean
		On Error GoTo ErrH

		' Any nonzero stored value turns the confirmation off. A missing key or read error jumps
		' to ErrH and gives False, so the prompt is shown.
		NoWarning = IIf(GetRegCUShort("Software\DALNELIO\FileJoin", "No Warning", 0), True, False)
		Exit Function

ErrH:
		NoWarning = False
	End Function
#End Region

#Region "NoWarningCheckBox"
	Private Sub NoWarningCheckBox_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles NoWarningCheckBox.CheckStateChanged
		If IsInitializing = True Then Exit Sub
		' CheckState converts to 1 for Checked and 0 for Unchecked, the values NoWarning reads
		' back.
		SetRegCuShort("Software\DALNELIO\FileJoin", "No Warning", CShort(NoWarningCheckBox.CheckState))
	End Sub
#End Region
End Class
