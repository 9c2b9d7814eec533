' Lets the user view, edit, speak, delete, import, export and reset pronunciation entries, each a
' find text, a replacement and a case flag, held in the shared search-and-replace control
' frmInvisibleControls.srPronounce. The list view shows the entries sorted by find text, and arrSR
' holds their data at the same indexes. Edits to the text box and check box stay pending until
' CommitChange writes them back, which happens on a list key or click, OK, or Test All. OK commits
' and calls ExitSrPronounce; Cancel, or any close not made through OK or Cancel, goes through
' CancelCommonCode instead. Test All speaks one entry at a time, and each next entry starts only
' when pronunciationSpeechStopped is called.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO
Friend Class frmPronounce
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' While True, the change handlers do not mark an edit as pending; code sets it around every
    ''' programmatic fill of the fields. It starts True so control setup in InitializeComponent is
    ''' not counted as an edit.
    ''' </summary>
    Dim boolIgnoreChange As Boolean = True
    ''' <summary>
    ''' True when the text box or case box was edited and the edit is not yet written to
    ''' srPronounce.
    ''' </summary>
    Dim boolChangePending As Boolean
    ''' <summary>
    ''' Test All position: the index of the next entry to speak while a run is active, and -1 when
    ''' the run has ended or a stop was requested.
    ''' </summary>
    Dim nTestAll As Short
    ''' <summary>
    ''' When True, Test All, Import, Export, Delete All and Defaults are shown; cmdAdvanced toggles
    ''' it.
    ''' </summary>
    Dim bAdvanced As Boolean
    ''' <summary>
    ''' Set by OK and Cancel before they call Close, so FormClosing does not cancel the close and
    ''' FormClosed does not run CancelCommonCode a second time.
    ''' </summary>
    Dim bUnloadRequested As Boolean

    ''' <summary>
    ''' One pronunciation entry, copied from a ReplItem: the text to find, its replacement and
    ''' whether matching is case sensitive.
    ''' </summary>
    Private Structure sr
        Dim strFind As String
        Dim strRepl As String
        Dim boolCase As Boolean
    End Structure

    ''' <summary>
    ''' Holds the entries sorted by strFind; element i belongs to list item i.
    ''' </summary>
    Dim arrSR() As sr

    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        boolIgnoreChange = False
    End Sub

    Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
        HelpTopic("dboxes/tools_menu/db_pronunciations")
    End Sub

    Private Sub LoadDesignerText()
        Dim strT As String

        Me.Text = GetMsg(7738) '"Pronunciations"

        cmdDefaults.Text = GetMsg(3081)
        cmdDeleteAll.Text = GetMsg(7734) '"De&lete All"
        cmdImport.Text = GetMsg(1029)
        cmdExport.Text = GetMsg(1030)
        cmdTestAll.Text = GetMsg(7739) '"Test &All"
        cmdHelp.Text = GetMsg(1002)
        boxCase.Text = GetMsg(1019) '"Case &Sensitive"
        cmdCancel.Text = GetMsg(1001)
        cmdOK.Text = GetMsg(1000)
        cmdDelete.Text = GetMsg(1004) '"&Delete"
        cmdTest.Text = GetMsg(7728) '"&Test"
        LabelLangProd.Text = GetMsg(7737) '"Language: %s1 Product: %s2"
        strT = GetMsg(7727) '"&Pronunciation"
        lblPronounce.Text = strT
        strT = GetMsg(7729) '"&Word or Phrase to be Spoken:"
        lblWord.Text = strT
        InjectBoundsIntoWinForm(Me)
    End Sub


    ''' <summary>
    ''' Fields are filled while boolIgnoreChange is True, and the pending flag is cleared afterward,
    ''' so loading never counts as an edit. Every button that changes the list follows
    ''' gTTPronEnabled.
    ''' </summary>
    Private Sub frmPronounce_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        LoadDesignerText()
        bUnloadRequested = False
        boolIgnoreChange = True
        LoadPronounceList(frmInvisibleControls.srPronounce)
        UpdateLangProdCount()
        ' gPronWord is focused only when it matches an entry exactly; otherwise the first entry
        ' stays focused.
        If (lvwWord.Items.Count > 0) Then
            lvwWord.FocusedItem = lvwWord.Items.Item(0)
            SelectItem(gPronWord)
        End If
        UpdateFields()
        boolIgnoreChange = False
        boolChangePending = False
        cmdOK.Enabled = gTTPronEnabled
        cmdDelete.Enabled = gTTPronEnabled
        cmdDeleteAll.Enabled = gTTPronEnabled
        cmdImport.Enabled = gTTPronEnabled
        cmdExport.Enabled = gTTPronEnabled
        cmdDefaults.Enabled = gTTPronEnabled
        bAdvanced = False
        AdvancedEnable()
    End Sub

    Private Sub cmdAdvanced_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAdvanced.Click
        bAdvanced = Not bAdvanced
        AdvancedEnable()
    End Sub

    Private Sub AdvancedEnable()
        If bAdvanced Then
            cmdAdvanced.Text = GetMsg(3077) '"<< &Basic"
        Else
            cmdAdvanced.Text = GetMsg(3078) ' "Ad&vanced >>"
        End If
        cmdTestAll.Visible = bAdvanced
        cmdImport.Visible = bAdvanced
        cmdExport.Visible = bAdvanced
        cmdDeleteAll.Visible = bAdvanced
        cmdDefaults.Visible = bAdvanced
    End Sub

    ''' <summary>
    ''' Builds the label from the entry count, message text, the TTS language's display name and the
    ''' engine's maker and product name.
    ''' </summary>
    Private Sub UpdateLangProdCount()
        LabelLangProd.Text = lvwWord.Items.Count.ToString + GetMsg(7723) + GetMsg(7721) + LanguageDisplayName(TTSLanguage()) & GetMsg(7720) + TTSMfgAndProductName()
    End Sub

    ''' <summary>
    ''' Copies every ReplItem into arrSR, then sorts it and fills the list view, so list index i
    ''' always matches arrSR(i).
    ''' </summary>
    Private Sub LoadPronounceList(ByRef srp As AxSRCHREPLLib.AxSrchRepl)
        Dim strSort() As String
        Dim ri As SRCHREPLLib.ReplItem

        Try

            Dim n As Long
            Dim index As Long
            lvwWord.Items.Clear()
            n = srp.Count
            ' With no entries this gives empty arrays, and the method exits before sorting.
            ReDim arrSR(n - 1)
            ReDim strSort(0 To n - 1)
            ri = srp.FirstReplItem
            index = 0
            Do While Not (ri Is Nothing)
                strSort(index) = ri.StrToFind
                arrSR(index).strFind = ri.StrToFind
                arrSR(index).strRepl = ri.Replacement
                arrSR(index).boolCase = ri.CaseSensitive
                index = index + 1
                ri = srp.NextReplItem
            Loop
            If n = 0 Then Exit Sub
            ' Array.Sort with a key array reorders arrSR the same way as the find strings; for
            ' example entries "zoo" then "apple" end up as apple at 0 and zoo at 1.
            Array.Sort(strSort, arrSR)
            For index = 0 To n - 1

                lvwWord.Items.Add(arrSR(index).strFind)
            Next
        Catch ex As Exception
            ' Any failure while reading the list shows a message naming the list's file and closes
            ' the form.
            DALNELIOBox(InsertAtWildCard(GetMsg(7743), srp.FileName), "NADANADA", MB_OK, -1, False, 0)
            Close()
        End Try
    End Sub

    Private Sub boxCase_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles boxCase.CheckStateChanged
        If Not boolIgnoreChange Then boolChangePending = True
    End Sub

    Private Sub frmPronounce_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        ' While Test All runs, a close that did not come from OK or Cancel is cancelled and turned
        ' into a stop request.
        If (UnloadMode = CloseReason.None Or UnloadMode = CloseReason.UserClosing) And Not bUnloadRequested And nTestAll > 0 Then
            nTestAll = -1
            Cancel = True
        End If
        eventArgs.Cancel = Cancel
    End Sub

    ''' <summary>
    ''' A close that did not come through OK or Cancel throws away the edits, just as Cancel does.
    ''' </summary>
    Private Sub frmPronounce_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        If Not bUnloadRequested Then CancelCommonCode()

        SpeakingPronunciation = (False)
    End Sub

    ''' <summary>
    ''' Shows the newly focused entry's stored replacement and case flag. boolIgnoreChange is saved
    ''' and restored instead of reset, so a caller that already set it keeps its setting.
    ''' </summary>
    Private Sub lvwWord_ItemSelectionChanged(sender As Object, e As ListViewItemSelectionChangedEventArgs) Handles lvwWord.ItemSelectionChanged
        If lvwWord.FocusedItem Is Nothing OrElse lvwWord.FocusedItem.Index < 0 Then Exit Sub
        Dim boolOldValue As Boolean
        boolOldValue = boolIgnoreChange
        boolIgnoreChange = True
        txtPronounce.Text = arrSR(lvwWord.FocusedItem.Index).strRepl
        If arrSR(lvwWord.FocusedItem.Index).boolCase Then
            boxCase.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            boxCase.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If
        boolIgnoreChange = boolOldValue
    End Sub

    Private Sub lvwWord_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles lvwWord.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        ' KeyData holds the modifier flags above bit 16, so this division gives Shift as 1, Ctrl
        ' as 2 and Alt as 4, combined.
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        ' Any key other than Delete first commits a pending edit, so the edit is saved to its own
        ' entry before the selection moves.
        If (KeyCode = vbKeyDelete) Then
            DoDelete()
        Else
            If boolChangePending Then CommitChange()
        End If
    End Sub


    Private Sub lvwWord_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles lvwWord.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        On Error Resume Next
        ' Shift holds all modifier bits shifted down (Shift 1, Ctrl 2, Alt 4), so only a plain
        ' Enter presses OK.
        If KeyCode = vbKeyReturn And Shift = False Then
            cmdOK.Focus()
            System.Windows.Forms.SendKeys.Send("{ENTER}")

        End If
    End Sub

    ''' <summary>
    ''' A click on the list commits the pending edit in the same way KeyDown does for keys.
    ''' </summary>
    Private Sub lvwWord_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles lvwWord.MouseDown
        If boolChangePending Then CommitChange()
    End Sub

    Private Sub txtPronounce_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPronounce.TextChanged
        If Not boolIgnoreChange Then boolChangePending = True
    End Sub


    ''' <summary>
    ''' Speaks the focused word followed by the text now in the box, so an edit can be heard before
    ''' it is committed.
    ''' </summary>
    Private Sub cmdTest_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTest.Click
        If lvwWord.FocusedItem Is Nothing Then
            Beep()
        Else
            TTSspeak(lvwWord.FocusedItem.Text & GetMsg(7724) & txtPronounce.Text) '"' as"
        End If
    End Sub

    ''' <summary>
    ''' While Test All is running, Cancel only ends the run and the form stays open.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        If nTestAll > 0 Then
            nTestAll = -1
            Exit Sub
        End If
        CancelCommonCode()
        bUnloadRequested = True
        Close()

    End Sub

    ''' <summary>
    ''' Calls DiscardSrPronounce and then InitSrPronounce(True). A failure only raises an assertion,
    ''' so the form still closes.
    ''' </summary>
    Private Sub CancelCommonCode()
        Try
            DiscardSrPronounce()
            InitSrPronounce(True)
        Catch Exception As Exception
            Assert(False, "CancelCommonCode")
        End Try

    End Sub

    Private Sub cmdDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDelete.Click
        On Error Resume Next
        DoDelete()

        lvwWord.Focus()

    End Sub

    ''' <summary>
    ''' If CommitChange reports a failure, the form stays open so the user can correct the entry;
    ''' otherwise ExitSrPronounce and InitSrPronounce(True) run before closing.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click

        Try

            If boolChangePending Then
                If Not CommitChange() Then Exit Sub
            End If

            ExitSrPronounce()
            InitSrPronounce(True)
        Catch Exception As Exception
            Assert(False, "cmdOK_Click")
        End Try
        bUnloadRequested = True
        Close()
    End Sub

    ''' <summary>
    ''' Removes the focused entry from srPronounce, using the find text and case flag as its key.
    ''' arrSR is shifted down by one to stay aligned with the list. The next entry, or the new last
    ''' entry, is then focused and its word spoken.
    ''' </summary>
    Private Sub DoDelete()
        Dim index, j As Short
        If lvwWord.Items.Count = 0 Then Exit Sub
        index = lvwWord.FocusedItem.Index
        boolIgnoreChange = True
        frmInvisibleControls.srPronounce.Remove(arrSR(index).strFind, arrSR(index).boolCase)
        ' Example with 3 entries and index 1: arrSR(1) receives arrSR(2); the list drops to 2
        ' items and index 1 stays focused. With index 2 the loop does not run, and index becomes
        ' 1.
        For j = index To lvwWord.Items.Count - 2
            arrSR(j).strFind = arrSR(j + 1).strFind
            arrSR(j).strRepl = arrSR(j + 1).strRepl
            arrSR(j).boolCase = arrSR(j + 1).boolCase
        Next
        lvwWord.Items.RemoveAt(index)

        If index >= lvwWord.Items.Count Then index = lvwWord.Items.Count - 1
        If index >= 0 Then
            lvwWord.FocusedItem = lvwWord.Items.Item(index)
        End If
        UpdateFields()
        If index >= 0 Then SpeakMessage(lvwWord.FocusedItem.Text)
        boolIgnoreChange = False
        UpdateLangProdCount()

        ' For web-licensed products the pronunciation file is marked dirty after every delete.
        If IsWebLicProduct() Then
            Dim FilePath As String = GetDefaultPronounceFileName(TTSLanguage())
            Dim vFile As VersionedFile.VFile = New VersionedFile.VFile(FilePath, VersionedFile.VFile.VFileType.FILETYPE_PRONUNCIATION, GetWebLicUserID().ToString, gKWSSessionId, gLocalSettingsFolderPath)
            vFile.MakeDirty()
        End If


    End Sub

    ''' <summary>
    ''' Writes the focused entry's edited replacement and case flag into arrSR and srPronounce. The
    ''' result is True when there is nothing to save or when Add returns 0, and False when Add
    ''' returns one of its error codes.
    ''' </summary>
    Private Function CommitChange() As Boolean
        Dim index As Short
        Dim boolCase As Boolean
        Dim value As Integer
        Dim strPath As String

        On Error GoTo ErrorHandler

        ' With no entries, no focused entry, or with pronunciations disabled, there is nothing to
        ' save. Returning True lets OK go on closing.
        If lvwWord.Items.Count = 0 Or gTTPronEnabled = False Or lvwWord.FocusedItem Is Nothing Then
            CommitChange = True
            Exit Function
        End If

        CommitChange = False
        index = lvwWord.FocusedItem.Index
        With arrSR(index)
            ' An empty box is stored as one space, because the replacement must not be empty.
            If Len(txtPronounce.Text) < 1 Then 'replacement MUST be non-empty string

                .strRepl = " "
            Else
                .strRepl = txtPronounce.Text
            End If

            boolCase = IIf((boxCase.CheckState = System.Windows.Forms.CheckState.Checked), True, False)
            ' The case flag is part of the key used by Remove, so the old entry is removed under
            ' its old flag before the entry is added again with the new one.
            If boolCase <> .boolCase Then
                frmInvisibleControls.srPronounce.Remove(.strFind, .boolCase)

                .boolCase = boolCase
            End If
            value = frmInvisibleControls.srPronounce.Add(.strFind, .strRepl, .boolCase)
            If value = 0 Then  'total success
                boolChangePending = False
                CommitChange = True
            ElseIf value = -1 Then
                DALNELIOBox(GetMsg(7741), "", MB_OK, MB_OK Or MB_ICONINFORMATION, False, Me.Handle.ToInt32) '"Term is too long."
            ElseIf value = -2 Then
                DALNELIOBox(GetMsg(7740), "", MB_OK, MB_OK Or MB_ICONINFORMATION, False, Me.Handle.ToInt32) ' "The string to search for is invalid as entered."
            ElseIf value = -3 Then  'error is fatal
                DALNELIOBox(GetMsg(7742), "", MB_OK, MB_OK Or MB_ICONINFORMATION, False, Me.Handle.ToInt32) ' "Error in writing pronunciations. Fix memory or disk space problem, or shut down other programs."
            End If
        End With

        ' The file is marked dirty after every attempt to add, whatever Add returned.
        strPath = GetDefaultPronounceFileName(TTSLanguage())

        If IsWebLicProduct() Then

            Dim vFile As VersionedFile.VFile = New VersionedFile.VFile(strPath, VersionedFile.VFile.VFileType.FILETYPE_PRONUNCIATION, GetWebLicUserID().ToString, gKWSSessionId, gLocalSettingsFolderPath)
            vFile.MakeDirty()
        End If

        Exit Function

' Any runtime error raises an assertion and carries on at the next statement.
ErrorHandler:
        Assert(False, "CommitChange")
        Resume Next
    End Function


    ''' <summary>
    ''' Same fill as the selection handler, but with no entries or no focused entry it clears both
    ''' fields.
    ''' </summary>
    Private Sub UpdateFields()
        Dim boolOldValue As Boolean
        boolOldValue = boolIgnoreChange
        boolIgnoreChange = True
        If lvwWord.Items.Count = 0 Or lvwWord.FocusedItem Is Nothing Then
            txtPronounce.Text = ""
            boxCase.CheckState = System.Windows.Forms.CheckState.Unchecked
            boolIgnoreChange = boolOldValue
            Exit Sub
        End If
        txtPronounce.Text = arrSR(lvwWord.FocusedItem.Index).strRepl
        If arrSR(lvwWord.FocusedItem.Index).boolCase Then
            boxCase.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            boxCase.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If
        boolIgnoreChange = boolOldValue
    End Sub

    ''' <summary>
    ''' Walks the sorted list until the first item that is not less than strWord under a
    ''' case-insensitive comparison, and focuses that item only on an exact match. With apple and
    ''' pear, "banana" stops at pear and returns False. An empty word returns False at once.
    ''' </summary>
    Private Function SelectItem(ByVal strWord As String) As Boolean
        Dim index As Short
        SelectItem = False
        If Len(strWord) <= 0 Then Exit Function

        With lvwWord
            For index = 0 To .Items.Count - 1
                If StrComp(.Items.Item(index).Text, strWord, CompareMethod.Text) >= 0 Then
                    If StrComp(.Items.Item(index).Text, strWord, CompareMethod.Text) = 0 Then SelectItem = True
                    Exit For
                End If
            Next index
        End With
        If SelectItem Then lvwWord.FocusedItem = lvwWord.Items.Item(index)
    End Function

    ''' <summary>
    ''' The same button starts a run and stops one. A pending edit is committed first so the run
    ''' speaks the saved text. The run begins at the focused entry.
    ''' </summary>
    Private Sub cmdTestAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTestAll.Click
        On Error Resume Next

        If nTestAll > 0 Then
            nTestAll = -1
            Exit Sub
        End If
        If boolChangePending Then CommitChange()
        If lvwWord.Items.Count = 0 Then
            Exit Sub
        End If
        SpeakingPronunciation = (True)
        nTestAll = lvwWord.FocusedItem.Index
        NextTestAll()
    End Sub

    ''' <summary>
    ''' Speaks the entry at nTestAll and moves on by one. Example with 3 entries starting at 1: it
    ''' speaks 1 and sets 2, then speaks 2 and sets 3, and then 3 is out of range, so the run ends
    ''' and SpeakingPronunciation is cleared. A stop request sets -1, which ends the run here.
    ''' </summary>
    Private Sub NextTestAll()
        On Error Resume Next
        If nTestAll < 0 Or nTestAll > lvwWord.Items.Count - 1 Then
            nTestAll = -1
            SpeakingPronunciation = (False)
            Exit Sub
        End If
        lvwWord.FocusedItem = lvwWord.Items.Item(nTestAll)
        txtPronounce.Text = arrSR(nTestAll).strRepl
        TTSspeak(lvwWord.Items.Item(nTestAll).Text & GetMsg(7722) & txtPronounce.Text) '"' as "
        nTestAll = nTestAll + 1
    End Sub


    ''' <summary>
    ''' Called from outside the form when speech ends. After a pause of 100 ms it either speaks the
    ''' next Test All entry or, when no run is active, just ends the run.
    ''' </summary>
    Public Sub pronunciationSpeechStopped()
        Sleep(100)
        NextTestAll()
    End Sub

    ''' <summary>
    ''' Empties srPronounce and the list, then marks a change as pending, so Cancel or an
    ''' unrequested close discards the deletion.
    ''' </summary>
    Private Sub cmdDeleteAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDeleteAll.Click

        Dim ri, riSave As SRCHREPLLib.ReplItem
        On Error GoTo ErrorHandler
        boolIgnoreChange = True
        With frmInvisibleControls.srPronounce
            If .Count = 0 Then
                boolIgnoreChange = False
                Exit Sub
            End If

            ri = .FirstReplItem

            While Not (ri Is Nothing)
                ' The next item is fetched before the current one is removed so the walk through
                ' the list can go on after the removal.
                riSave = .NextReplItem
                .Remove(ri.StrToFind, ri.CaseSensitive)
                ri = riSave
            End While
        End With
        lvwWord.Items.Clear()
        txtPronounce.Text = ""
        boolChangePending = True
        boolIgnoreChange = False
        UpdateLangProdCount()
        Exit Sub
ErrorHandler:
        Assert(False, "frmPronounce:DeleteAll")
        boolIgnoreChange = False
    End Sub

    ''' <summary>
    ''' Replaces all entries with the default pronunciation file for the current TTS language. The
    ''' file is first loaded into srPronounceTemp, shown in the list, then copied item by item into
    ''' srPronounce, and the temporary list is closed.
    ''' </summary>
    Private Sub cmdDefaults_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDefaults.Click
        Dim rI, rISave As SRCHREPLLib.ReplItem '07-11-05 use temp object to avoid clearing entire list

        On Error GoTo ErrorHandler

        '17799 Built a routine to clear all pronunciations
        cmdDeleteAll_Click(cmdDeleteAll, New System.EventArgs())

        Dim lang As Short = TTSLanguage()
        Dim strDefaultFile As String
        Dim file As VersionedFile.VFile
        strDefaultFile = GetDefaultPronounceFileName(lang)
        With srPronounceTemp
            ' Web-licensed products fetch the latest version of the default file before it is
            ' read.
            If IsWebLicProduct() Then

                file = New VersionedFile.VFile(strDefaultFile, VersionedFile.VFile.VFileType.FILETYPE_PRONUNCIATION, GetWebLicUserID.ToString, gKWSSessionId, gLocalSettingsFolderPath)
                file.GetLatestVersion()
            End If

            'Use srPronounceTemp so if something goes wrong we don't lose everything
            .CreateReplList(strDefaultFile, False)
            ' An empty default list gets a single "m." entry for Spanish or French, and other
            ' languages stay empty.
            If .Count = 0 Then 'don't load empty list
                If LangIsSpanish(lang) Then
                    .Add("m.", "eme", True)
                ElseIf LangIsFrench(lang) Then
                    .Add("m.", ", em", True)
                End If
            End If
            boolIgnoreChange = True
            LoadPronounceList(srPronounceTemp)
            UpdateLangProdCount()
            boolIgnoreChange = False
            boolChangePending = True 'We are going to load elements into srPronounce
            'Copy the elements from srPronounceTemp to srPronounce
            rI = .FirstReplItem
            While Not (rI Is Nothing)
                rISave = rI
                frmInvisibleControls.srPronounce.Add(rI.StrToFind, rI.Replacement, rI.CaseSensitive)
                rISave = Nothing
                rI = .NextReplItem
            End While
            .Close() 'It's clean
        End With

        Exit Sub
ErrorHandler:
        Assert(False, "frmPronounce: cmdDefaults") 'de15783
        Resume Next
    End Sub


    ''' <summary>
    ''' Reads a text file of the form written by Export. The first line is skipped as a header, and
    ''' each other line that LineParses accepts is added to srPronounce, with FastAdd on while
    ''' adding. The count shown is the number of lines accepted.
    ''' </summary>
    Private Sub cmdImport_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdImport.Click

        Dim cntr As Integer
        Dim strInLine As String
        Dim strFileLoad As String
        Dim sf As Short
        Dim boolResult As Boolean
        Dim strToFind As String, strRepl As String
        Dim boolCase As Boolean

        strToFind = ""
        strRepl = ""


        On Error GoTo ErrorHandler
        strFileLoad = GetFile.FileDialog(GetFile.eDIALOG_TYPES.kOPEN_DLG, "*.TXT|*.txt|", 0, "", "")
        If strFileLoad = "" Then Exit Sub

        sf = FreeFile()
        cntr = 0
        FileOpen(sf, strFileLoad, OpenMode.Input)
        With frmInvisibleControls.srPronounce
            .FastAdd = True
            If Not EOF(sf) Then
                strInLine = LineInput(sf)
            End If
            While Not EOF(sf)
                strInLine = LineInput(sf)
                boolResult = LineParses(strInLine, strToFind, strRepl, boolCase)
                If boolResult = True Then
                    cntr = cntr + 1
                    .Add(strToFind, strRepl, boolCase)
                End If
            End While
            .FastAdd = False
        End With

        FileClose(sf)
        boolChangePending = True
        ' The list is rebuilt from srPronounce so that arrSR and the list include the imported
        ' entries in sorted order.
        LoadPronounceList(frmInvisibleControls.srPronounce)

        UpdateLangProdCount()  'DE16389
        UpdateFields()
        DALNELIOBox(InsertAtWildCard(GetMsg(7736), cntr.ToString), "NADANADA", MB_OK, -1, False, 0)
        '"%d1 words were imported."

        Exit Sub

ErrorHandler:
        Assert(False, "frmProunounce:Import")
    End Sub

    ''' <summary>
    ''' Parses a line of the Export format, find|replacement followed by a space and Y or N, where
    ''' "||" stands for a literal "|". Example "a||b|x y N": the case flag is False, the find text
    ''' is "a|b" and the replacement is "x y". A line with no separating "|" falls back to the first
    ''' space, so "hello hallo Y" gives hello and hallo.
    ''' </summary>
    Private Function LineParses(ByVal strIn As String, ByRef strToFind As String, ByRef strRepl As String, ByRef boolCase As Boolean) As Boolean
        'allow any number of |s in the strRepl replacement string but not strToFind
        'the last character is either 'Y' or 'N'
        'set boolCase true if it is a Y, false if it is 'N'
        'if it is neither, fail.
        Dim beg As Integer = -1
        Dim i As Integer
        Dim strBool As String

        If strIn.Length < 1 Then Return False 'empty line
        strBool = strIn.Substring(strIn.Length - 1)
        If strBool = "Y" Then
            boolCase = True
        ElseIf strBool = "N" Then
            boolCase = False
        Else
            Return False 'wrong format
        End If
        'Now, drop the last character of the strIn
        strIn = strIn.Substring(0, strIn.Length - 1)
        strToFind = "" 'clear it out to start

        While True
            ' The first "|" that is neither a lone "|" at position 0 nor part of a "||" pair ends
            ' the find text, and everything after it becomes the replacement.
            i = strIn.IndexOf("|"c, beg + 1)
            If i = -1 Then Exit While 'Didn't find another |; leave with i = -1
            If i + 1 < strIn.Length AndAlso strIn.Chars(i + 1) = "|"c Then 'it's a double || - append a single |
                strToFind = strToFind + strIn.Substring(beg + 1, (i - beg - 1)) + "|"
                i = i + 1
            ElseIf i = 0 Then
                'ignore. It's a leading |
            Else
                strToFind = strToFind + strIn.Substring(beg + 1, (i - beg - 1))
                Exit While
            End If
            beg = i
        End While

        If i <> -1 Then  'found the beginning of strRepl
            ' Only the replacement has its doubled bars turned back into single ones here; the
            ' find text was unescaped piece by piece in the loop.
            strRepl = Replace(strIn.Substring(i + 1), "||", "|")
        Else 'look for old style with space
            i = strIn.IndexOf(" "c)
            If (i < 1) Then 'space at beginning OR NO SPACE; either way, it's fail
                Return False
            End If
            ' The fallback takes the find text from the raw line and does not use the pieces
            ' gathered by the loop.
            strToFind = strIn.Substring(0, i)
            strRepl = strIn.Substring(i + 1)
        End If
        strToFind = strToFind.Trim
        strRepl = strRepl.Trim
        Return True

    End Function


    ''' <summary>
    ''' Writes a header line with the language and speech engine, then one line per entry sorted by
    ''' find text. Each "|" in the find and replacement text is doubled so LineParses can find the
    ''' single "|" separator; for example find "a|b" with replacement "x" and case on becomes
    ''' "a||b|x Y".
    ''' </summary>
    Private Sub cmdExport_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExport.Click
        Dim r As SRCHREPLLib.ReplItem
        Dim strSort() As String
        Dim strFileSave As String
        Dim fHandle As Short
        Dim cntr As Integer
        Dim strToFind As String
        Dim strRepl As String
        Dim srTemp() As sr
        Dim strBool As String
        Dim i As Integer

        On Error GoTo ErrorHandler
        strFileSave = GetFile.FileDialog(GetFile.eDIALOG_TYPES.kSAVE_DLG, "*.TXT|*.txt|", 0, "", "")
        If strFileSave = "" Then Exit Sub
        fHandle = FreeFile()
        cntr = 0
        FileOpen(fHandle, strFileSave, OpenMode.Output)
        PrintLine(fHandle, "DALNELIO PRON V2; Language: " & LanguageDisplayName(TTSLanguage()) & "; Speech Engine: " & TTSMfgAndProductName())

        With frmInvisibleControls.srPronounce
            cntr = .Count
            ' The size is taken from Count before the walk, so the arrays match the number of
            ' items walked.
            ReDim srTemp(cntr - 1) '0 based array
            ReDim strSort(cntr - 1) '0 based array
            r = .FirstReplItem
            i = 0
            While Not (r Is Nothing)

                strSort(i) = r.StrToFind
                srTemp(i).strFind = r.StrToFind
                srTemp(i).strRepl = r.Replacement
                srTemp(i).boolCase = r.CaseSensitive

                i = i + 1
                r = .NextReplItem
            End While
            Array.Sort(strSort, srTemp)
        End With

        For i = 0 To cntr - 1
            strToFind = srTemp(i).strFind.Replace("|", "||")
            strRepl = srTemp(i).strRepl.Replace("|", "||")
            If srTemp(i).boolCase Then
                strBool = "Y"
            Else
                strBool = "N"
            End If
            PrintLine(fHandle, strToFind & "|" & strRepl & " " & strBool)
        Next i

        FileClose(fHandle)
        DALNELIOBox(InsertAtWildCard(GetMsg(7735), cntr.ToString), "NADANADA", MB_OK, -1, False, 0)
        Exit Sub

ErrorHandler:
        Assert(False, "frmProunounce:Export")
    End Sub
End Class
