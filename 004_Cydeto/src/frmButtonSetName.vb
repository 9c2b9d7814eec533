' A dialog for choosing a toolbar set name: boolToWrite True means save mode and False means load
' mode. The caller sets boolToWrite before the form loads and reads strButtonSetName after an OK
' result. On load, the combo is filled from ModernToolbarSet's existing names (plus the default
' name in load mode), and the name passed to the constructor is preselected. OK checks the typed
' name in a fixed order, then checks the file on disk and asks for confirmation. Typing keeps the
' Delete button in step with the files. Option Compare Text makes the file's string comparisons
' case-insensitive.
Option Compare Text

Imports System.IO

Public Class frmButtonSetName

    ''' <summary>
    ''' Stays Nothing unless OK passes every check, so Nothing after the dialog means no name was
    ''' accepted.
    ''' </summary>
    Public strButtonSetName As String = Nothing
    ''' <summary>
    ''' Must be set before Load, because Load, LoadButtonSetList and cmdOK_Click all branch on it.
    ''' </summary>
    Public boolToWrite As Boolean = False

    Private ReadOnly toolbarSetName As String

    Public Sub New(ByVal toolbarSetName As String)
        '
        ' Required for Windows Form Designer support
        '
        InitializeComponent()
        ' Kept for Load to preselect. Nothing means no preselection.
        Me.toolbarSetName = toolbarSetName
    End Sub

    Private Sub frmButtonSetName_Load(
            ByVal sender As Object, ByVal e As EventArgs) _
            Handles MyBase.Load
        Dim i As Integer

        LoadDesignerText()

        If boolToWrite Then
            Me.Text = GetMsg(2082) ' Save Toolbar Set
        Else
            Me.Text = GetMsg(2081) ' Load Toolbar Set
        End If
        ' Stays disabled until cbxNames_TextChanged finds a file for the typed name.
        btnDelete.Enabled = False
        LoadButtonSetList()
        ' i stays -1 when no name was given or the name is not in the list. Load mode then falls
        ' back to the default name. Save mode keeps whatever LoadButtonSetList left, which is no
        ' selection.
        i = -1
        If toolbarSetName IsNot Nothing Then
            i = cbxNames.Items.IndexOf(toolbarSetName)
        End If
        If i >= 0 Then
            cbxNames.SelectedIndex = i
        Else
            If boolToWrite = False Then
                cbxNames.SelectedIndex = cbxNames.Items.IndexOf(ModernToolbarSet.DefaultToolbarSetName)
            End If
        End If
    End Sub

    Private Sub LoadDesignerText()

        cmdOK.Text = GetMsg(1000)
        cmdCancel.Text = GetMsg(1001)
        btnDelete.Text = GetMsg(10336)

        InjectBoundsIntoWinForm(Me)
    End Sub

    Private Sub LoadButtonSetList()
        Dim lstNames As List(Of String) =
                ModernToolbarSet.GetExistingButtonSetNames()
        ' Clearing first stops btnDelete_Click's reload from duplicating entries.
        cbxNames.Items.Clear()
        If lstNames IsNot Nothing Then
            For Each btnSetName As String In lstNames
                cbxNames.Items.Add(btnSetName)
            Next btnSetName
        End If
        ' In load mode the default name is appended last and index 0 is selected. Load may then
        ' override that selection.
        If (boolToWrite = False) Then
            cbxNames.Items.Add(ModernToolbarSet.DefaultToolbarSetName)
            cbxNames.SelectedIndex = 0
        End If
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) _
        Handles cmdOK.Click
        Dim strPathName As String
        Dim strMsg1 As String
        Dim strMsg2 As String
        Dim blnFileExists As Boolean

        ' The checks run in order and stop at the first failure. For example, a 31-character name
        ' is rejected by the length test before its characters are examined.
        If cbxNames.Text = "" Then
            strMsg1 = GetMsg(2080)
            strMsg2 = ""
            DALNELIOBox(strMsg1, strMsg2, MB_OK, MB_ICONINFORMATION, False, Me.Handle.ToInt32())
            SwitchToCombo()
        ElseIf (Len(cbxNames.Text) > 30) Then
            strMsg2 = GetMsg(2075)
            strMsg1 = ""
            DALNELIOBox(strMsg2, strMsg1, MB_OK, MB_ICONINFORMATION, False, Me.Handle.ToInt32())
            SwitchToCombo()
        ElseIf cbxNames.Text.IndexOfAny(System.IO.Path.GetInvalidFileNameChars()) >= 0 Then
            strMsg1 = GetMsg(9278)
            strMsg2 = ""
            DALNELIOBox(strMsg1, strMsg2, MB_OK, MB_ICONINFORMATION, False, Me.Handle.ToInt32())
        ElseIf boolToWrite AndAlso UCase(cbxNames.Text) = UCase(ModernToolbarSet.DefaultToolbarSetName) Then
            strMsg2 = GetMsg(10348)  ' Cannot save over the default toolbar set. Please choose a different name for your toolbar set.
            strMsg1 = ""
            DALNELIOBox(strMsg2, strMsg1, MB_OK, MB_ICONINFORMATION, False, Me.Handle.ToInt32())
            SwitchToCombo()
        ElseIf boolToWrite AndAlso UCase(cbxNames.Text) = UCase("__current__") Then
            strMsg1 = GetMsg(10349)  ' Cannot save over the __CURRENT__ toolbar set. Please choose a different name for your toolbar set.
            strMsg2 = ""
            DALNELIOBox(strMsg1, strMsg2, MB_OK, MB_ICONINFORMATION, False, Me.Handle.ToInt32())
            SwitchToCombo()
        Else
            ' The path depends on the mode. Its existence decides whether loading is possible and
            ' whether saving overwrites.
            strPathName = ModernToolbarSet.GetPathFromToolButtonSetName(cbxNames.Text, boolToWrite, False)
            blnFileExists = FileExists(strPathName)

            ' Loading a name with no file is refused, except for the default name.
            If boolToWrite = False AndAlso blnFileExists = False AndAlso UCase(cbxNames.Text) <> UCase(ModernToolbarSet.DefaultToolbarSetName) Then
                strMsg2 = GetMsg(2083)
                strMsg1 = ""
                DALNELIOBox(strMsg2, strMsg1, MB_OK, MB_ICONINFORMATION, False, Me.Handle.ToInt32())
                SwitchToCombo()
            Else
                If boolToWrite And blnFileExists Then
                    ' The prompt is built from a localized prefix, the typed name and a closing
                    ' quote.
                    strMsg2 = GetMsg(2074) & cbxNames.Text & "'?"
                    strMsg1 = GetMsg(10166)
                    ' Answering No keeps the dialog open instead of overwriting.
                    If DALNELIOBox(strMsg2, strMsg1, MB_YESNO, MB_ICONQUESTION, False, Me.Handle.ToInt32()) =
                        IDNO Then
                        SwitchToCombo()
                        Return
                    End If
                End If

                ' AndAlso shows this prompt only in load mode. Cancel keeps the dialog
                ' open.
                Dim boolNoToDelete As Boolean = (Not boolToWrite) AndAlso DALNELIOBox(String.Format(GetMsg(10357), cbxNames.Text), "NADANADA", tagArgs1.MB_OKCANCEL, -1, False, 0) = IDCANCEL
                If boolNoToDelete Then
                    SwitchToCombo()
                Else
                    ' Setting DialogResult on a modal form closes it. The name is stored first so
                    ' the caller can read it.
                    strButtonSetName = cbxNames.Text
                    Me.DialogResult = DialogResult.OK
                End If
            End If
        End If
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) _
        Handles cmdCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Focuses the combo and selects all of its text so the user can retype after a rejection.
    ''' </summary>
    Private Sub SwitchToCombo()
        With Me.cbxNames
            .Focus()
            .SelectionStart = 0
            .SelectionLength = Len(.Text)
        End With
    End Sub

    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As EventArgs) _
        Handles btnDelete.Click

        ' Uses the same save-mode path that cbxNames_TextChanged checks before enabling this
        ' button.
        Dim strPathName As String = ModernToolbarSet.GetPathFromToolButtonSetName(cbxNames.Text, True, False)
        ' A delete failure is reported, and the server mark and list reload are then skipped.
        Try
            System.IO.File.Delete(strPathName)
        Catch ex As Exception
            DALNELIOBox(ex.Message, "", MB_OK, MB_ICONINFORMATION, False, Me.Handle.ToInt32())
            Return
        End Try
        ' Runs only after the file is removed. The reload then drops the deleted name from the
        ' list.
        ModernToolbarSet.MarkDeletedToolButtonSetForServer(cbxNames.Text)
        LoadButtonSetList()
    End Sub

    Private Sub cbxNames_TextChanged(ByVal sender As Object, ByVal e As EventArgs) _
        Handles cbxNames.TextChanged

        ' Runs on every text change, including selection changes made by Load. Names with invalid
        ' characters warn and skip the path lookups.
        If (cbxNames.Text.IndexOfAny(System.IO.Path.GetInvalidFileNameChars()) >= 0) Then
            DALNELIOBox(GetMsg(9278), "NADANADA", MB_OK, -1, False, 0)
            Return
        End If
        ' With no save-mode file, Delete is disabled. Otherwise a second lookup picks one of two
        ' button captions, depending on whether that path exists.
        Dim strPathName As String = ModernToolbarSet.GetPathFromToolButtonSetName(cbxNames.Text, True, False)
        If System.IO.File.Exists(strPathName) = False Then
            btnDelete.Enabled = False
        Else
            strPathName = ModernToolbarSet.GetPathFromToolButtonSetName(cbxNames.Text, False, True)
            If System.IO.File.Exists(strPathName) = True Then
                btnDelete.Text = GetMsg(10337)
            Else
                btnDelete.Text = GetMsg(10336)
            End If
            btnDelete.Enabled = True
        End If
    End Sub


End Class
