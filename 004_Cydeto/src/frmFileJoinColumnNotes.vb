' A dialog that joins the active document's column notes file with another .k3c file the user
' picks. Loading takes the active document's note file path as the source and clears the target.
' Browse sets the full target path and the shared strJoinToFileName. Join checks that name, asks
' for a yes/no confirmation, then passes both full paths to JoinColumnNotesFiles under wait
' pointers and closes the form.
Option Strict Off
Option Explicit On

Public Class frmFileJoinColumnNotes
    Inherits System.Windows.Forms.Form

    Dim strFromFilePath As String
    Dim strToFilePath As String
    Dim intExtPos As Short
    Dim strToPattern As String
    Dim strExt As String
    Dim strDirName As String

    Dim IsInitializing As Boolean

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Private Sub cmdBrowseTo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBrowseTo.Click
        'Navigate to the file to be joined to

        strToPattern = "*.K3C|*.k3c|"
        strToFilePath = GetFile.FileDialog(GetFile.eDIALOG_TYPES.kOPEN_DLG, strToPattern, 0, "", (gDocPath))
        If strToFilePath = "" Then Exit Sub

        ' Only the file-name part goes to strJoinToFileName and the text box; the full path stays
        ' in strToFilePath for the join.
        SplitPath(strToFilePath, strDirName, strJoinToFileName)

        txtFileTo.Text = strJoinToFileName
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
        HelpTopic(("dboxes/file_menu/db_join_col_notes"))
    End Sub

    Private Sub cmdJoin_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdJoin.Click
        Dim strMsg As String
        Dim strTitle As String
        Dim intStyle As Integer

        Dim boolHelp As Boolean

        'Is there a name ?

        StopIfReading()

        ' The check reads the name set by Browse, not the text box, so a target has to be chosen
        ' through Browse.
        If strJoinToFileName = "" Then
            strMsg = GetMsg(4687) '"Enter a name for the new file."

            strTitle = ""
            intStyle = MB_OK
            boolHelp = False

            DALNELIOBox(strMsg, strTitle, intStyle, MB_ICONINFORMATION, boolHelp, Me.Handle.ToInt32)

            Exit Sub
        End If

        'Don't ask if reclaiming the active file

        If Not NoWarning() Then
            ' Message 10192 receives the target name as {0} and a line break as {1}.
            strMsg = String.Format(GetMsg(10192), strJoinToFileName, System.Environment.NewLine)

            strTitle = ""
            intStyle = MB_YESNO
            boolHelp = False

            ' Only No stops the join; any other answer goes ahead.
            If (DALNELIOBox(strMsg, strTitle, intStyle, MB_ICONQUESTION, boolHelp, Me.Handle.ToInt32)) = IDNO Then
                Exit Sub
            End If
        End If

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        WaitPointers()

        ' A failed join is shown in a message box, and the pointers are still restored and the
        ' form closed afterwards.
        Try
            JoinColumnNotesFiles(strFromFilePath, strToFilePath)

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        ActivePointers()
        Me.Close()
    End Sub
    Private Sub LoadDesignerText()
        cmdBrowseTo.Text = GetMsg(4684)
        cmdHelp.Text = GetMsg(1002)
        cmdJoin.Text = GetMsg(4662)
        cmdCancel.Text = GetMsg(1001) 'Cancel
        lblFileTo.Text = GetMsg(4685)
        lblInstruction.Text = GetMsg(4686)

        Text = GetMsg(4683) 'Join Column Notes Files
        InjectBoundsIntoWinForm(Me)
    End Sub
    Private Sub frmFileJoin_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load


        LoadDesignerText()
        'Get the active file name

        Dim intTag As Short = ActiveDocumentTag()
        ' The path is split so that the shared strJoinFromFileName holds only the file name, while
        ' strFromFilePath keeps the full path.
        strFromFilePath = Document(intTag).noteFileName
        strToFilePath = ""

        strJoinFromFileName = ""

        'Split the pathname into file name and path name

        SplitPath(strFromFilePath, strDirName, strJoinFromFileName)
        ' Clearing the shared target name means Join stops at the name check until Browse picks a
        ' file.
        strJoinToFileName = ""
        txtFileTo.Clear()
        ActivePointers()


    End Sub


    ''' <summary>
    ''' This always returns False, so cmdJoin_Click always asks for confirmation.
    ''' </summary>
    Private Function NoWarning() As Boolean
        Return False
    End Function
End Class
