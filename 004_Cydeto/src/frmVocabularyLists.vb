' Manages the user's vocabulary word lists: it loads the saved list set into the word prediction
' engine and the highlight and search menus, and it lets the user import, export, create, rename,
' edit, delete and restore lists. Two copies of the list table exist. The Shared
' vocabularyLists/nLists table holds what is currently loaded. The per-form
' uiVocabularyLists/nuiLists table is the working copy that the dialog edits; initUIData seeds it
' from the shared table and from a scan of the data folder. Apply or OK runs saveDialogData, which
' writes the working copy to the preference entries, unloads everything and calls VLLoadLists to
' rebuild the shared table and menus from those entries. Each preference entry holds a list path
' followed by a flag number and an optional colour letter, and VLLoadLists parses that suffix back
' off.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic
Friend Class frmVocabularyLists
    Inherits System.Windows.Forms.Form
	
    ''' <summary>
    ''' Preference section name; under it, VocabularyListCount holds the number of entries,
    ''' VocabularyList1..N hold "path flags colour" strings, and InstallVersion records which bundle
    ''' of extra lists has been copied.
    ''' </summary>
    Private Const strRegVocabularyListsKeyName As String = "VocabularyLists"
    Private Const strRegVocabularyListCount As String = "VocabularyListCount"
    Private Const strVocabularyListPrefix As String = "VocabularyList"
    Private Const strVocabularyListInstallVer As String = "InstallVersion"
    Private Const strVocabularyListExtension As String = ".kwl"

    Private Const strRegStudySkillsKeyValueSpellVocabularyWords As String = "SpellVocabularyWords"
    Private Const strRegStudySkillsKeyValueReadVocabularyWordHelp As String = "ReadVocabularyWordHelp"
    Private Const strRegStudySkillsKeyValueWPReadVocabularyWordHelp As String = "WPReadVocabularyWordHelp"

	''' <summary>
	''' One vocabulary list as seen by this form: its display name, file, which features it is
	''' enabled for and its highlight colour code. Used by both the shared loaded table and the
	''' dialog's working copy.
	''' </summary>
	Private Structure tVocabularyList
		Dim strName As String ' Name of the vocab list as displayed
		Dim path As String ' Path to the word list file
		Dim addToPrediction As Boolean
		Dim addToSearchMenu As Boolean
		Dim addToHighlightMenu As Boolean
		Dim highlightInWPWindow As Boolean
		''' <summary>
		''' Colour code; saveDialogData and VLLoadLists map only 10, 11, 13, 14, 17 and 19 to the
		''' letters g, c, m, y, p and a, and an unmapped letter is read back as 14.
		''' </summary>
		Dim HighlightColor As Short
	End Structure
	
    Private strFileDlgFilter As String = GetMsg(8586)
    ''' <summary>
    ''' Set by VLLoadLists on a non-UI-only load and cleared on unload; while True, further
    ''' VLLoadLists calls return at once, so callers must clear it before reloading.
    ''' </summary>
    Private vocabularyListsLoaded As Boolean
    ''' <summary>
    ''' True while a highlight run is in progress; vocabularyHighlightInterrupt reports it and
    ''' VLHighlightMenuClick resets it after highlightWords returns.
    ''' </summary>
    Private vocabHighlighting As Boolean
    Private highlightInterrupted As Boolean
	
	''' <summary>
	''' Form size at the last resize, used to compute how much the list view must grow or shrink.
	''' </summary>
	Private intLastWidth As Integer
	Private intLastHeight As Integer
	
    Private VSettingsFile As VersionedFile.VFile

    ''' <summary>
    ''' Number of lists that the server reported during a synced load; BumpProgressBar uses it to
    ''' size each progress step.
    ''' </summary>
    Private nListsToLoad As Integer
    ''' <summary>
    ''' Progress step in percent; 0 means not yet computed and -1 means the splash screen is not in
    ''' use.
    ''' </summary>
    Private progressBump As Integer

    ''' <summary>
    ''' Shared across all instances of the form, so every instance sees the same set of loaded lists
    ''' and menu items.
    ''' </summary>
    Private Shared vocabularyLists() As tVocabularyList
    Private Shared nLists As Short
	
	''' <summary>
	''' Bit flags stored in the preference entry; saveDialogData sums them, so "highlight menu +
	''' prediction" is saved as 5.
	''' </summary>
	Private Const ADDTOPREDICTFLAG As Short = 1
	Private Const ADDTOSEARCHFLAG As Short = 2
	Private Const ADDTOHIGHLIGHTFLAG As Short = 4
	Private Const HIGHLIGHTINWP As Short = 8
	
    ''' <summary>
    ''' The dialog's editable copy of the list table; changes made here reach the shared table only
    ''' through saveDialogData.
    ''' </summary>
    Private uiVocabularyLists() As tVocabularyList
    Private nuiLists As Short
	
    'Column constants
    Private Const NAMECOL As Short = 0
	
	''' <summary>
	''' Set when files or preference entries changed on disk outside the Apply path (overwrite on
	''' import, rename of a loaded list, delete, edit of a list loaded in the predictor), so that OK
	''' or Cancel still forces a reload.
	''' </summary>
	Private needReload As Boolean
    Dim preEditIndex As Short
    Dim preEditName As String
    Dim doEditValidate As Boolean
    ''' <summary>
    ''' While True, copyVocabFile also fetches the latest server version of each copied file, and
    ''' factoryInit leaves the stored list count untouched.
    ''' </summary>
    Dim bRestore As Boolean
    Private IsInitializing As Boolean

    ''' <summary>
    ''' Raised while code sets check boxes itself, so that vocabLists_ItemCheck does not treat those
    ''' changes as user edits.
    ''' </summary>
    Private _loadingListControl As Boolean = False

	''' <summary>
	''' Sets the list view to details mode with a single name column sized to the control width less
	''' the vertical scroll bar width, so that no horizontal scroll bar appears once the list
	''' scrolls.
	''' </summary>
	Private Sub initListCtrl()
	    Dim index As Short

	    vocabLists.View = System.Windows.Forms.View.Details
	
		Dim scrollWidth As Integer
		scrollWidth = GetSystemMetrics(SM_CXVSCROLL)
		
		' If the control is narrower than a scroll bar, the subtraction would give a negative
		' width, so no allowance is made.
		If scrollWidth > vocabLists.Width Then
			scrollWidth = 0
		End If
		
		vocabLists.Columns.Add("", GetMsg(8574), vocabLists.Width - scrollWidth)

    End Sub
	
	Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
        HelpTopic("dboxes/tools_menu/db_enable_vocab_list")
    End Sub
	
	''' <summary>
	''' Copies the selected list's file to a location the user picks; any failure, including a
	''' failed copy, lands in the handler, which shows a message.
	''' </summary>
	Private Sub ExportButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ExportButton.Click
		On Error GoTo ErrorHandler
		
        Dim listName As String = GetSelectedVCLName()
        If listName Is Nothing Then
            Exit Sub
        End If

        Dim idx As Short
        Dim fName As String = ""

        ' Finds the working entry for the selected name and asks for a destination, offering the
        ' list's name as the default file name.
        For idx = 0 To nuiLists - 1
            If uiVocabularyLists(idx).strName = listName Then
                fName = GetFile.FileDialog(GetFile.eDIALOG_TYPES.kSAVE_DLG, GetMsg(8584), 0, uiVocabularyLists(idx).strName, gDocPath)
                Exit For

            End If
        Next idx

        If fName = "" Then
            Exit Sub
        End If
        ' Copying a file onto itself is skipped.
        If fName = uiVocabularyLists(idx).path Then
            Exit Sub
        End If
		
		FileCopy(uiVocabularyLists(idx).path, fName)

        Exit Sub
ErrorHandler: 
        DALNELIOBox(GetMsg(8562), "", MB_OK, MB_ICONINFORMATION, False, Me.Handle.ToInt32)
        OCR.Assert(False, "frmVocabularyLists:ExportButton_Click")
    End Sub
	
	''' <summary>
	''' Imports a list file by copying it into the user data folder and adding it to the working
	''' table; the user is asked before an existing file of the same name is replaced.
	''' </summary>
	Private Sub ImportButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ImportButton.Click
		On Error GoTo ErrorHandler
		
		Dim fName As String = GetFile.FileDialog(GetFile.eDIALOG_TYPES.kOPEN_DLG, GetMsg(8584), 0, "", gDocPath)
		Dim newName As String
		Dim fCopy As Boolean
		
		If fName <> "" Then

            ' The copy keeps the source file name, so the list's display name is that name without
            ' the extension.
            newName = gUserAppDataDir & "\" & GetFileNameFromPath(fName)
			
            If FileExists(newName) = False Then
				fCopy = True
			Else
                Dim response As Short = DALNELIOBox(GetMsg(8583) & nameFromPath(fName) & GetMsg(8560), GetMsg(8580), MB_YESNO, MB_ICONQUESTION, False, Me.Handle.ToInt32)
                If response = IDNO Or response = IDCANCEL Then
                    'no or cancel
                    fCopy = False
                Else
                    ' The file on disk is replaced, and a loaded list with this name would now be
                    ' stale, so a reload is forced on OK or Cancel.
                    fCopy = True
                    needReload = True
                End If
			End If
			
			If fCopy Then
				FileCopy(fName, newName)
				
                ' When IsWebLicProduct() returns True, the new file is registered with the
                ' versioned-file store and its latest version is fetched.
                If WebLic.IsWebLicProduct() Then
                    Dim vSettingsFile As VersionedFile.VFile = New VersionedFile.VFile(newName, VersionedFile.VFile.VFileType.eWordList, WebLic.GetWebLicUserID().ToString, gKWSSessionId, gLocalSettingsFolderPath, nameFromPath(fName))
                    vSettingsFile.GetLatestVersion()
                End If
				
				' Silent mode, so re-importing a name that already exists only overwrites the file
				' and does not add a duplicate row.
				doOpen(newName, True)
			End If
		End If

        Exit Sub
ErrorHandler: 
        OCR.Assert(False, "frmVocabularyLists:ImportButton_Click")
    End Sub
	
	''' <summary>
	''' Loads localized captions and tooltips for every control from the message table, then applies
	''' the stored window bounds.
	''' </summary>
	Private Sub LoadDesignerText()
		Me.ExportButton.Text = GetMsg(1030)
		Me.ImportButton.Text = GetMsg(1029)
		Me.cmdHelp.Text = GetMsg(1002)
		Me.ApplyButton.Text = GetMsg(1003)
        Me.CancelButton_Renamed.Text = GetMsg(1001)
		Me.OKButton.Text = GetMsg(1000)
		Me.DeleteButton.Text = GetMsg(1004)
        Me.editButton.Text = GetMsg(8578)
		Me.newButton.Text = GetMsg(8558)
		Me.RestoreButton.Text = GetMsg(8593)
        Me.Text = GetMsg(8585)

		ToolTip1.SetToolTip(ExportButton, GetMsg(8588))
        ToolTip1.SetToolTip(ImportButton, GetMsg(8589))
        ToolTip1.SetToolTip(cmdHelp, GetMsg(1012))
        ToolTip1.SetToolTip(ApplyButton, GetMsg(8248))
        ToolTip1.SetToolTip(CancelButton_Renamed, GetMsg(8408))
        ToolTip1.SetToolTip(OKButton, GetMsg(8249))
        ToolTip1.SetToolTip(DeleteButton, GetMsg(8590))
        ToolTip1.SetToolTip(editButton, GetMsg(8591))
        ToolTip1.SetToolTip(newButton, GetMsg(8592))
        ToolTip1.SetToolTip(RestoreButton, GetMsg(8594))

	    InjectBoundsIntoWinForm(Me)

	End Sub
	
	''' <summary>
	''' Builds the dialog: the column must exist before loadListCtrl adds rows, and initUIData must
	''' copy the shared table before the control is filled.
	''' </summary>
	Private Sub frmVocabularyLists_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load


        LoadDesignerText()
		
		' Captions are loaded before the error handler is armed; from here on, any error skips to
		' restoring the cursor.
		On Error GoTo errHandler
		
		WaitPointers()

        vocabLists.CheckBoxes = True
		preEditIndex = 0
		preEditName = ""
		doEditValidate = False
			
		initListCtrl()
		
		InitWordPrediction(False)
		initUIData()
		loadListCtrl()
		SelectItem(0)
		' Nothing has been changed yet, so Apply starts disabled; ItemCheck and edits enable it.
		ApplyButton.Enabled = False
		
		' Save initial window dimentions.
		intLastWidth = Me.Width
		intLastHeight = Me.Height
		
        RestoreButton.Visible = True
		needReload = False
		
' Reached on both the normal path and the error path, so the wait cursor is always restored.
errHandler: 
		ActivePointers()
	End Sub
	
	''' <summary>
	''' Keeps the list view's margins to the form edges constant. For example, with form width 400
	''' and list width 350, dx is 50; widening the form to 500 makes the list 450. The column keeps
	''' the same slack: with a column of 330, newWidth is 20, so the column becomes 430.
	''' </summary>
	Private Sub frmVocabularyLists_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
		
		Dim dx, dy As Integer
		Dim newWidth As Integer
		
        ' Skips resizing until initListCtrl has created the column, because Columns.Item(0) is
        ' read below.
        If vocabLists.Columns.Count > 0 Then
            If IsInitializing Then
                Exit Sub
            End If

            If Me.Width <> intLastWidth Then
                dx = intLastWidth - vocabLists.Width

                newWidth = vocabLists.Width - vocabLists.Columns.Item(0).Width
                vocabLists.Width = Me.Width - dx
                vocabLists.Columns.Item(0).Width = vocabLists.Width - newWidth

                intLastWidth = Me.Width
            End If
            If Me.Height <> intLastHeight Then
                dy = intLastHeight - vocabLists.Height
                vocabLists.Height = Me.Height - dy
                intLastHeight = Me.Height

            End If

        End If
		
	End Sub
	
	''' <summary>
	''' Rebuilds the working table: first a copy of every loaded list, then an entry with all
	''' features off for each .kwl file in the user data folder whose name is not yet present. Files
	''' that are on disk but not loaded therefore still appear, unchecked.
	''' </summary>
	Private Sub initUIData()
        nuiLists = nLists
        Dim idx As Short
        If nLists > 0 Then
            ReDim uiVocabularyLists(nuiLists)
            For idx = 0 To nuiLists - 1
                uiVocabularyLists(idx) = vocabularyLists(idx)
            Next
        End If
        Dim listPath As String
        ' Dir with ReadOnly and Hidden also returns those files besides normal ones; later calls
        ' to Dir() with no arguments continue the same enumeration.
        listPath = Dir(gUserAppDataDir & "\*" & strVocabularyListExtension, FileAttribute.ReadOnly Or FileAttribute.Hidden)
        Do While listPath <> ""
            Dim listName As String = nameFromPath(listPath)
            Dim gotIt As Boolean = False
            For idx = 0 To nuiLists - 1
                ' Name matching here is case-sensitive, unlike the duplicate check that loadList
                ' makes.
                If uiVocabularyLists(idx).strName = listName Then
                    gotIt = True
                    Exit For
                End If
            Next
            If Not gotIt Then
                ReDim Preserve uiVocabularyLists(nuiLists)
                uiVocabularyLists(nuiLists).addToHighlightMenu = False
                uiVocabularyLists(nuiLists).addToPrediction = False
                uiVocabularyLists(nuiLists).addToSearchMenu = False
                uiVocabularyLists(nuiLists).HighlightColor = 0
                uiVocabularyLists(nuiLists).highlightInWPWindow = False
                uiVocabularyLists(nuiLists).strName = listName
                ' Dir returns only the leaf name, so the folder is put back in front.
                uiVocabularyLists(nuiLists).path = gUserAppDataDir & "\" & listPath
                nuiLists = nuiLists + 1
            End If
            listPath = Dir()
        Loop
		
	End Sub
	
	''' <summary>
	''' Refills the list view from the working table. A row is checked when any of the four feature
	''' flags is set, and Edit and Delete are enabled only when there is at least one list.
	''' </summary>
	Private Sub loadListCtrl()
        ' Suppresses ItemCheck while rows are added checked, so that filling the control does not
        ' alter flags or enable Apply.
        _loadingListControl = True
        Dim idx As Short
		vocabLists.Items.Clear()
		
        If nuiLists > 0 Then
            For idx = 0 To nuiLists - 1
                Dim li As ListViewItem
                li = vocabLists.Items.Add(uiVocabularyLists(idx).strName)
                Dim inListFlags As Boolean = uiVocabularyLists(idx).addToHighlightMenu Or uiVocabularyLists(idx).addToPrediction Or uiVocabularyLists(idx).addToSearchMenu Or uiVocabularyLists(idx).highlightInWPWindow
                If inListFlags = True Then
                    li.Checked = True
                Else
                    li.Checked = False
                End If
            Next
            editButton.Enabled = True
            DeleteButton.Enabled = True

        Else
            editButton.Enabled = False
            DeleteButton.Enabled = False

        End If
        _loadingListControl = False
	End Sub
	
    ''' <summary>
    ''' Double-clicking a row opens the same editor as the Edit button.
    ''' </summary>
    Private Sub vocabLists_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles vocabLists.DoubleClick
        EditButton_Click(editButton, New System.EventArgs())
    End Sub

    Private Sub vocabLists_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles vocabLists.Click

    End Sub


	
    ''' <summary>
    ''' Performs the rename on disk and reports whether it succeeded; the file is moved, not merely
    ''' tested. Any error, such as invalid characters or an existing target, returns False.
    ''' </summary>
    Private Function safeName(ByRef NewName As String, ByRef oldName As String) As Boolean

        safeName = True
        On Error GoTo errHandler
        Rename(oldName, NewName)
        Exit Function
errHandler: 
        safeName = False
    End Function
    ''' <summary>
    ''' Rewrites the preference entry whose stored string begins with oldName so that it begins with
    ''' NewName, keeping the flag and colour suffix. For example, "C:\D\Old.kwl 5 y" becomes
    ''' "C:\D\New.kwl 5 y". Returns True if an entry was changed, which means the loaded set is now
    ''' stale.
    ''' </summary>
    Private Function renameLoadedList(ByRef NewName As String, ByRef oldName As String) As Boolean
        Dim gotIt As Boolean = False
        Dim max As Short = GetVocabFromPrefFile(strRegVocabularyListsKeyName, strRegVocabularyListCount, 0)
        For i As Short = 1 To max
            Dim loadedList As String = GetVocabFromPrefFile(strRegVocabularyListsKeyName, strVocabularyListPrefix & i, "")
            If InStr(1, loadedList, oldName) = 1 Then
                Dim rPart As String
                rPart = Strings.Right(loadedList, Len(loadedList) - Len(oldName))
                loadedList = NewName & rPart
                SaveVocabToPrefFile(strRegVocabularyListsKeyName, strVocabularyListPrefix & i, loadedList)
                gotIt = True
                Exit For
            End If
        Next i

        Return gotIt

    End Function

    ''' <summary>
    ''' Validates an in-place rename of a list and applies it to the file on disk, the preference
    ''' entries and the working table; setting CancelEdit puts the old label back.
    ''' </summary>
    Private Sub vocabLists_AfterLabelEdit(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.LabelEditEventArgs) Handles vocabLists.AfterLabelEdit
        Dim Cancel As Boolean = eventArgs.CancelEdit
        Dim Label As String = eventArgs.Label

        ' Label is Nothing when the user leaves the edit without changing the text, so there is
        ' nothing to do.
        If Label Is Nothing Then
            Exit Sub
        End If

        If Len(Label) = 0 Then
            DALNELIOBox(GetMsg(8587), "", MB_OK, MB_ICONINFORMATION, False, Me.Handle.ToInt32)          'Cannot have a (list) with no name!
            Cancel = True
            eventArgs.CancelEdit = Cancel
            Exit Sub
        End If

		
        ' The next code fragment checks that the name being changed to does not
        ' duplicate one that exists in the user interface.
        Dim idx As Short
        Dim curIdx As Short
        curIdx = vocabLists.FocusedItem.Index
        ' The check against existing names ignores case, so "Verbs" and "verbs" count as
        ' duplicates.
        For idx = 0 To vocabLists.Items.Count - 1
            If idx = curIdx Then
                Continue For
            End If
            If (StrComp(Label, vocabLists.Items(idx).Text, CompareMethod.Text) = 0) Then
                DALNELIOBox(GetMsg(8582) & Label & ".""", "", MB_OK, MB_ICONINFORMATION, False, Me.Handle.ToInt32)
                Cancel = True
                eventArgs.CancelEdit = Cancel
                Exit Sub
            End If
        Next

        For idx = 0 To nuiLists - 1
            ' FocusedItem still shows the old text here, because the new label is applied only
            ' after this handler returns.
            If uiVocabularyLists(idx).strName = vocabLists.FocusedItem.Text Then
                ' The list has been renamed
                Dim pos As Short
                ' Locate the name within the path
                pos = InStrRev(uiVocabularyLists(idx).path, vocabLists.FocusedItem.Text, , CompareMethod.Text)

                ' Worked example: path "C:\D\Old.kwl" with old name "Old" gives pos 6. pathRoot is
                ' "C:\D\". Replace, when given a start position, returns only the text from that
                ' position with one occurrence replaced, so pathLeaf is "New.kwl" and the new path
                ' is "C:\D\New.kwl".
                If pos > 0 Then
                    Dim pathRoot As String
                    Dim pathLeaf As String
                    Dim Testname As String
                    pathRoot = Strings.Left(uiVocabularyLists(idx).path, pos - 1)
                    pathLeaf = Replace(uiVocabularyLists(idx).path, vocabLists.FocusedItem.Text, Label, pos, 1, CompareMethod.Text)

                    ' Test whether this new name will work
                    Testname = pathRoot & pathLeaf
                    ' The rename has not happened if this fails; the message then says whether a
                    ' reserved file-name character caused it.
                    If Not safeName(Testname, uiVocabularyLists(idx).path) Then

                        ' may contain invalid characters!
                        If (InStr(1, Label, "/", CompareMethod.Text) > 0) Or (InStr(1, Label, "\", CompareMethod.Text) > 0) Or (InStr(1, Label, ":", CompareMethod.Text) > 0) Or (InStr(1, Label, "*", CompareMethod.Text) > 0) Or (InStr(1, Label, "?", CompareMethod.Text) > 0) Or (InStr(1, Label, """", CompareMethod.Text) > 0) Or (InStr(1, Label, "<", CompareMethod.Text) > 0) Or (InStr(1, Label, ">", CompareMethod.Text) > 0) Or (InStr(1, Label, "|", CompareMethod.Text) > 0) Then
                            DALNELIOBox(GetMsg(8575), "", MB_OK, MB_ICONINFORMATION, False, Me.Handle.ToInt32)
                        Else
                            DALNELIOBox(GetMsg(8568), "", MB_OK, MB_ICONINFORMATION, False, Me.Handle.ToInt32)
                        End If
                        Cancel = True
                        eventArgs.CancelEdit = Cancel
                    Else

                        Testname = pathRoot & pathLeaf


                        ' Uses the path from before the rename to find and rewrite the stored
                        ' entry.
                        If renameLoadedList(Testname, uiVocabularyLists(idx).path) Then
                            needReload = True
                        End If

                        uiVocabularyLists(idx).path = pathRoot & pathLeaf
                        uiVocabularyLists(idx).strName = Label

                    End If
                End If
                Exit For
            End If
        Next


    End Sub

    ''' <summary>
    ''' Removes the first preference entry whose stored string begins with listPath. The count entry
    ''' and the numbering are not changed, so VLLoadLists later finds an empty string in that slot
    ''' and skips it.
    ''' </summary>
    Private Function deleteLoadedList(ByRef listPath As String) As Boolean
        Dim gotIt As Boolean = False
        Dim max As Short = GetVocabFromPrefFile(strRegVocabularyListsKeyName, strRegVocabularyListCount, 0)
        For i As Short = 1 To max
            Dim loadedList As String = GetVocabFromPrefFile(strRegVocabularyListsKeyName, strVocabularyListPrefix & i, "")
            If InStr(1, loadedList, listPath) = 1 Then
                DelVocabFromPrefFile(strRegVocabularyListsKeyName, strVocabularyListPrefix & i)
                gotIt = True
                Exit For
            End If
        Next i

        Return gotIt
    End Function
    ''' <summary>
    ''' Deletes a list file and returns False only when the delete fails and the user has been told
    ''' why; an empty file name returns True without deleting anything.
    ''' </summary>
    Private Function killFile(ByRef strFileName As String, ByRef strListName As Object) As Boolean

        killFile = True
        On Error GoTo errHandler
        If Len(strFileName) = 0 Then
            Exit Function
        End If
        Kill(strFileName)
        Exit Function
errHandler: 
        ' Error 53 (file not found) is treated as success, so deleting a list whose file is
        ' already gone still removes it from the dialog.
        If Err.Number = 53 Then ' File did not exist. Assume, that we've already deleted it earlier.
            killFile = True
        ElseIf Err.Number = 75 Then ' Path/File Access Error, maybe read only permission, or the disk is write protected:
            killFile = False
            DALNELIOBox("""" & strListName & GetMsg(8552), "", MB_OK, MB_ICONINFORMATION, False, Me.Handle.ToInt32)
        Else
            killFile = False
            DALNELIOBox(GetMsg(8567) & strListName & """", "", MB_OK, MB_ICONINFORMATION, False, Me.Handle.ToInt32)
        End If
    End Function
    ''' <summary>
    ''' Deletes the selected list after confirmation: removes the file, any matching preference
    ''' entry and, when IsWebLicProduct() returns True, the server copies, then removes it from the
    ''' working table and the list view.
    ''' </summary>
    Private Sub deleteList()

        Dim idx As Short
        Dim item As Short
        Dim response As Short
        Dim listName As String = GetSelectedVCLName()
        If listName Is Nothing Then
            Exit Sub
        End If

        For idx = 0 To nuiLists - 1
            If uiVocabularyLists(idx).strName = listName Then
                ' We have selected an item for which we can delete.

                response = DALNELIOBox(GetMsg(8561) & uiVocabularyLists(idx).strName & """?", GetMsg(8579), MB_YESNO, MB_ICONQUESTION, False, Me.Handle.ToInt32)
                If response = IDNO Or response = IDCANCEL Then
                    'no or cancel
                    Exit Sub
                End If
                ' If the file cannot be deleted, the list is kept everywhere and the selection
                ' does not change.
                If killFile(uiVocabularyLists(idx).path, uiVocabularyLists(idx).strName) Then
                    If (deleteLoadedList(uiVocabularyLists(idx).path)) Then
                        needReload = True
                    End If

                    If WebLic.IsWebLicProduct() Then
                        modKWS.KWSA.DeleteToolbarSet(WebLic.GetWebLicUserID.ToString, uiVocabularyLists(idx).strName)
                        modKWS.KWSA.DeleteWordList(WebLic.GetWebLicUserID.ToString, uiVocabularyLists(idx).strName)
                    End If

                    ' Removal moves the last entry into the freed slot, so the order of the
                    ' working table is not kept; the list view removes its row by index instead.
                    If idx < nuiLists - 1 Then
                        uiVocabularyLists(idx) = uiVocabularyLists(nuiLists - 1)
                    End If
                    nuiLists = nuiLists - 1
                    ReDim Preserve uiVocabularyLists(nuiLists)
                    If Not (vocabLists.FocusedItem Is Nothing) Then
                        item = vocabLists.FocusedItem.Index
                    Else
                        item = vocabLists.SelectedItems.Item(0).Index
                    End If
                    vocabLists.Items.RemoveAt(item)
                    ' After the last row is deleted, selection moves to the new last row;
                    ' otherwise it stays at the same index, which now holds the next row.
                    If item >= vocabLists.Items.Count Then
                        SelectItem(vocabLists.Items.Count - 1)
                    Else
                        SelectItem(item)
                    End If
                End If

                Exit For

            End If
        Next idx
    End Sub
    Private Sub DeleteButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DeleteButton.Click
        deleteList()
    End Sub
	
	Private Sub vocabLists_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles vocabLists.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Select Case KeyCode
            Case vbKeyDelete ' Delete key
                deleteList()
        End Select

	End Sub
	
    ''' <summary>
    ''' ItemCheck fires before the check state changes, so Item.Checked is still the old state.
    ''' Checking an unchecked list turns on prediction only. Unchecking clears all four features,
    ''' which loadListCtrl would otherwise show as checked.
    ''' </summary>
    Private Sub vocabLists_ItemCheck(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ItemCheckEventArgs) Handles vocabLists.ItemCheck
        ' Ignores check changes that loadListCtrl or EditButton_Click make themselves.
        If _loadingListControl Then Exit Sub
        ' When the user toggles the checkmark against a vocab list,
        ' update the list's flags to match.

        Dim Item As ListViewItem
        Dim idx As Short

        Item = vocabLists.Items(eventArgs.Index)

        For idx = 0 To nuiLists - 1
            If (uiVocabularyLists(idx).strName = Item.Text) Then



                ApplyButton.Enabled = True

                If Item.Checked = False Then
                    uiVocabularyLists(idx).addToPrediction = True
                Else
                    uiVocabularyLists(idx).addToPrediction = False
                    uiVocabularyLists(idx).addToSearchMenu = False
                    uiVocabularyLists(idx).addToHighlightMenu = False
                    uiVocabularyLists(idx).highlightInWPWindow = False

                End If
                Exit For
            End If
        Next idx
    End Sub

    ''' <summary>
    ''' Removes the highlight and search menu items that loadList created, found by their
    ''' "VLHighlight_"/"VLSearch_" names. It walks the shared table, so it must run before nLists is
    ''' reset to zero.
    ''' </summary>
    Private Sub clearMenus()
        Dim name As String
        Dim item As ToolStripMenuItem
        For idx As Short = 0 To nLists - 1
            If vocabularyLists(idx).addToHighlightMenu Then
                name = "VLHighlight_" & vocabularyLists(idx).strName
                item = CType(tsVocListHL.DropDownItems(name), ToolStripMenuItem)
                If item IsNot Nothing Then
                    tsVocListHL.DropDownItems.Remove(item)
                End If
            End If
            If vocabularyLists(idx).addToSearchMenu Then
                name = "VLSearch_" & vocabularyLists(idx).strName
                item = CType(tsVocListFind.DropDownItems(name), ToolStripMenuItem)
                If item IsNot Nothing Then
                    tsVocListFind.DropDownItems.Remove(item)
                End If
            End If
        Next
    End Sub


    ''' <summary>
    ''' Commits the working table: it rewrites the preference entries, then unloads all lists and
    ''' menus and reloads them through VLLoadLists, then rebuilds the working copy and the list
    ''' view. Nothing happens unless Apply is enabled or needReload is set.
    ''' </summary>
    Private Sub saveDialogData()

        On Error GoTo errHandler
        WaitPointers()

        If (ApplyButton.Enabled Or needReload) Then 'this will cover changes to highlighting as well as the  other items
            clearMenus()

            ' The shared table is emptied and vocabularyListsLoaded cleared; otherwise VLLoadLists
            ' would return at once and loadList would skip names it thinks are loaded.
            nLists = 0
            If Not KWordPredictionEngine Is Nothing Then

                KWordPredictionEngine.UnloadAllWordLists()
            End If
            vocabularyListsLoaded = False
            Dim cc As Short = 0
            Dim listFlag As Short
            Dim saveString As String
            Dim oldCount As Short
            Dim listIdx As Short
            ' Only lists with at least one feature on get an entry, and they are numbered from 1
            ' without gaps. A list with prediction and search on and colour 10 is saved as "path 3
            ' g".
            For listIdx = 0 To nuiLists - 1
                listFlag = 0
                If (uiVocabularyLists(listIdx).addToHighlightMenu) Then
                    listFlag = listFlag + 4
                End If

                If (uiVocabularyLists(listIdx).addToPrediction) Then
                    listFlag = listFlag + 1
                End If
                If (uiVocabularyLists(listIdx).addToSearchMenu) Then
                    listFlag = listFlag + 2
                End If
                If (uiVocabularyLists(listIdx).highlightInWPWindow) Then
                    listFlag = listFlag + 8
                End If

                If listFlag > 0 Then
                    saveString = " " + CStr(listFlag)
                    ' A colour code outside the mapped set is saved without a letter, and
                    ' VLLoadLists then reads it back as y (14).
                    If uiVocabularyLists(listIdx).HighlightColor = 10 Then
                        saveString = saveString + " g"
                    Else
                        If uiVocabularyLists(listIdx).HighlightColor = 11 Then
                            saveString = saveString + " c"
                        Else
                            If uiVocabularyLists(listIdx).HighlightColor = 13 Then
                                saveString = saveString + " m"
                            Else
                                If uiVocabularyLists(listIdx).HighlightColor = 14 Then
                                    saveString = saveString + " y"
                                Else
                                    If uiVocabularyLists(listIdx).HighlightColor = 17 Then
                                        saveString = saveString + " p"
                                    Else
                                        If uiVocabularyLists(listIdx).HighlightColor = 19 Then
                                            saveString = saveString + " a"
                                        End If

                                    End If

                                End If
                            End If
                        End If
                    End If

                    SaveVocabToPrefFile(strRegVocabularyListsKeyName, strVocabularyListPrefix & (cc + 1), uiVocabularyLists(listIdx).path & saveString)

                    cc = cc + 1
                End If
            Next

            ' Entries beyond the new count are removed. For example, with 5 stored before and 3
            ' now, VocabularyList4 and VocabularyList5 are deleted.
            oldCount = GetVocabFromPrefFile(strRegVocabularyListsKeyName, strRegVocabularyListCount, 0)
            If oldCount > cc Then
                For listIdx = cc + 1 To oldCount
                    DelVocabFromPrefFile(strRegVocabularyListsKeyName, strVocabularyListPrefix & listIdx)
                Next
            End If

            SaveVocabToPrefFile(strRegVocabularyListsKeyName, strRegVocabularyListCount, cc)

            Dim uiOnly As Boolean = False

            VLLoadLists(uiOnly)

            initUIData()
            loadListCtrl()
            ' Selects the second row if there is one; SelectItem ignores an index that is out of
            ' range.
            SelectItem(1)

        End If
' Reached on both the normal path and the error path, so the wait cursor is always restored.
errHandler: 
        ActivePointers()

    End Sub

    ''' <summary>
    ''' Returns a name for a new list that is used neither by a file in the data folder nor by a
    ''' list loaded in the predictor. It tries the base name, then "name(2)" through "name(22)", and
    ''' returns an empty string when all are taken.
    ''' </summary>
    Private Function GetNewTempListName() As String

        ' generates a new list name starting with the menu item name with some indicator if needed
        Dim MenuItemName As String
        Dim NewName As String
        Dim AddCounter As Short
        Dim inUse As Boolean

        MenuItemName = GetMsg(8576) '' New List
        inUse = WPModule.WordListIsLoadedInPredictor(MenuItemName)
        If FileExists(gUserAppDataDir & "\" & MenuItemName & strVocabularyListExtension) Or inUse Then
            For AddCounter = 2 To 22
                NewName = String.Format("{0}({1})", MenuItemName, AddCounter)
                inUse = WPModule.WordListIsLoadedInPredictor(NewName)
                If FileExists(gUserAppDataDir & "\" & NewName & strVocabularyListExtension) = False And inUse = False Then
                    Exit For
                End If
            Next
            ' When the loop ends without Exit For, the counter is left at 23, which marks that
            ' every candidate is taken.
            If AddCounter > 22 Then
                GetNewTempListName = String.Empty
            Else
                GetNewTempListName = NewName
            End If
        Else
            GetNewTempListName = MenuItemName
        End If

    End Function
	
	''' <summary>
	''' Creates a new list through the vocabulary wizard under a temporary name, saves it to the
	''' path the wizard returns, adds it to the working table with the options chosen in the wizard,
	''' and then unloads the temporary name from the engine.
	''' </summary>
	Private Sub newButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles newButton.Click
        Dim s1 As String = GetNewTempListName
        If Len(s1) > 0 Then
        Else
            Exit Sub
        End If
        Dim word_list_path As String
        Dim VLtmp As Boolean = False
        Dim AddToPredict As Boolean
        Dim AddToHighlight As Boolean
        Dim AddToSearch As Boolean
        Dim AddToWordPredict As Boolean
        Dim highcolor As Short
        If Not KWordPredictionEngine Is Nothing Then
            ' A new list is made only when the prediction engine exists and has no list loaded
            ' under the temporary name.
            VLtmp = Not KWordPredictionEngine.IsWordListLoaded(s1)
        Else
            VLtmp = False
        End If
        If VLtmp Then
            AddToPredict = True
            AddToHighlight = False
            AddToSearch = False
            AddToWordPredict = False
            ' Wizard defaults: prediction on, the other features off, colour 14; the wizard may
            ' change all of them through its ByRef arguments.
            highcolor = 14
            word_list_path = frmVocabularyWizard.runWizard(s1, s1, AddToPredict, AddToSearch, AddToHighlight, AddToWordPredict, highcolor)
            If Len(word_list_path) <> 0 Then
                Dim createOK As Boolean = False
                If Not KWordPredictionEngine Is Nothing Then
                    createOK = KWordPredictionEngine.SaveWordList(s1, word_list_path)
                End If
                If createOK Then
                    Dim my_name As String

                    my_name = System.IO.Path.GetFileNameWithoutExtension(word_list_path)

                    ' doOpen adds the entry with its own defaults; the loop below then replaces
                    ' them with the wizard's choices by matching the path.
                    doOpen(word_list_path, True)
                    '
                    ' Set the flags for saving.
                    '
                    Dim idx As Short
                    For idx = 0 To nuiLists - 1
                        If uiVocabularyLists(idx).path = word_list_path Then
                            uiVocabularyLists(idx).addToHighlightMenu = AddToHighlight
                            uiVocabularyLists(idx).addToPrediction = AddToPredict
                            uiVocabularyLists(idx).addToSearchMenu = AddToSearch
                            uiVocabularyLists(idx).HighlightColor = highcolor
                            uiVocabularyLists(idx).highlightInWPWindow = AddToWordPredict
                            Exit For
                        End If
                    Next
                    '
                    ' Check the item in the list.
                    '
                    For idx = 0 To vocabLists.Items.Count - 1
                        If (vocabLists.Items.Item(idx).Text = my_name) Then
                            If AddToPredict Or AddToSearch Or AddToHighlight Or AddToWordPredict Then
                                vocabLists.Items.Item(idx).Checked = True
                            Else
                                vocabLists.Items.Item(idx).Checked = False
                            End If
                            Exit For
                        End If
                    Next


                Else

                    DALNELIOBox(GetMsg(8569) & word_list_path & """", "", MB_OK, MB_ICONINFORMATION, False, Me.Handle.ToInt32)

                End If
            End If

            If Not KWordPredictionEngine Is Nothing Then

                ' The list was held in the engine under the temporary name only for the wizard and
                ' the save, so it is released even when the save fails.
                KWordPredictionEngine.UnloadWordList(s1)
            End If

            If WebLic.IsWebLicProduct() And Len(word_list_path) > 0 Then
                ' We need to sync this file with the server.
                Dim VSettingsFile As VersionedFile.VFile
                VSettingsFile = New VersionedFile.VFile(word_list_path, VersionedFile.VFile.VFileType.eWordList, WebLic.GetWebLicUserID.ToString, gKWSSessionId, gLocalSettingsFolderPath, nameFromPath(word_list_path))
                VSettingsFile.GetLatestVersion()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns the text of the focused row, or of the single selected row when none has focus;
    ''' returns Nothing when neither applies, and callers then do nothing.
    ''' </summary>
    Private Function GetSelectedVCLName() As String
        If vocabLists.FocusedItem IsNot Nothing Then
            Return vocabLists.FocusedItem.Text
        ElseIf vocabLists.SelectedItems.Count = 1 Then
            Return vocabLists.SelectedItems(0).Text
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Opens the list editor on the selected list. The list is loaded into the engine for editing,
    ''' and any changed flags and colour are copied back to the working table, enabling Apply. A
    ''' changed word list is saved to its file, and the editing copy is then unloaded.
    ''' </summary>
    Private Sub EditButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles editButton.Click
        Dim idx As Short
        Dim Predict As Boolean
        Dim SearchMenu As Boolean
        Dim highlightMenu As Boolean
        Dim wphighlight As Boolean
        Dim color As Short
        Dim useList As String
        Dim listName As String = GetSelectedVCLName()

        If listName Is Nothing Then
            Exit Sub
        End If
        Dim tmpFile As Boolean = False

        For idx = 0 To nuiLists - 1
            If uiVocabularyLists(idx).strName = listName Then
                ' We have selected an item for which we can edit.
                ' Need to load the list into memory.
                Predict = uiVocabularyLists(idx).addToPrediction
                SearchMenu = uiVocabularyLists(idx).addToSearchMenu
                highlightMenu = uiVocabularyLists(idx).addToHighlightMenu
                wphighlight = uiVocabularyLists(idx).highlightInWPWindow
                color = uiVocabularyLists(idx).HighlightColor


                ' When a list of this name is already loaded in the predictor, the edit uses a
                ' "tmp/" name so that the loaded copy is left alone. Once the file is saved, that
                ' loaded copy is stale, which is why needReload is set below.
                If WPModule.WordListIsLoadedInPredictor(uiVocabularyLists(idx).strName) Then
                    tmpFile = True
                    useList = "tmp/" & uiVocabularyLists(idx).strName
                Else
                    tmpFile = False
                    useList = uiVocabularyLists(idx).strName
                End If
                Dim loaded As Boolean = False

                If Not KWordPredictionEngine Is Nothing Then
                    loaded = KWordPredictionEngine.LoadWordList(useList, uiVocabularyLists(idx).path, False, False)
                End If

                ' If the list cannot be loaded, the editor is not shown and nothing changes.
                If loaded = True Then
                    If frmVocabularyListEdit.editList(useList, uiVocabularyLists(idx).strName, Predict, SearchMenu, highlightMenu, wphighlight, color, False, 0, 0, 0, 0) Then

                        'Store away data in ui list
                        If Predict <> uiVocabularyLists(idx).addToPrediction Then
                            uiVocabularyLists(idx).addToPrediction = Predict
                            ApplyButton.Enabled = True
                        End If
                        If SearchMenu <> uiVocabularyLists(idx).addToSearchMenu Then
                            uiVocabularyLists(idx).addToSearchMenu = SearchMenu
                            ApplyButton.Enabled = True
                        End If

                        If highlightMenu <> uiVocabularyLists(idx).addToHighlightMenu Then
                            uiVocabularyLists(idx).addToHighlightMenu = highlightMenu
                            ApplyButton.Enabled = True
                        End If
                        If wphighlight <> uiVocabularyLists(idx).highlightInWPWindow Then
                            uiVocabularyLists(idx).highlightInWPWindow = wphighlight
                            ApplyButton.Enabled = True
                        End If
                        If color <> uiVocabularyLists(idx).HighlightColor Then
                            uiVocabularyLists(idx).HighlightColor = color
                            ApplyButton.Enabled = True
                        End If
                        If Not vocabLists.FocusedItem Is Nothing Then
                            ' Sets the check mark to match the new flags under the loading guard,
                            ' so ItemCheck does not change the flags that were just edited.
                            _loadingListControl = True
                            If Predict Or SearchMenu Or highlightMenu Or wphighlight Then
                                vocabLists.FocusedItem.Checked = True
                            Else
                                vocabLists.FocusedItem.Checked = False
                            End If
                            _loadingListControl = False
                        End If
                        If frmVocabularyListEdit.VLlistChanged = True Then
                            Dim saveSuccess As Boolean = False
                            If Not KWordPredictionEngine Is Nothing Then

                                saveSuccess = KWordPredictionEngine.SaveWordList(useList, uiVocabularyLists(idx).path)
                            End If
                            If saveSuccess = True Then
                                If WebLic.IsWebLicProduct() Then
                                    ' Failures in marking the server copy dirty are swallowed; the
                                    ' local save has already succeeded.
                                    Try

                                        Dim reSaveFile As VersionedFile.VFile = New VersionedFile.VFile(uiVocabularyLists(idx).path, VersionedFile.VFile.VFileType.eWordList, WebLic.GetWebLicUserID.ToString, gKWSSessionId, gLocalSettingsFolderPath, useList)

                                        reSaveFile.MakeDirty()
                                    Catch ex As Exception
                                    End Try
                                End If
                                If tmpFile Then

                                    needReload = True
                                End If
                            Else
                                ' A failed save gets the read-only message only when the file has
                                ' the read-only attribute; otherwise a generic message with the
                                ' path is shown.
                                If (GetAttr(uiVocabularyLists(idx).path) And vbReadOnly) Then ' The list is read-only !
                                    DALNELIOBox("""" & uiVocabularyLists(idx).strName & GetMsg(8552), "", MB_OK, MB_ICONINFORMATION, False, Me.Handle.ToInt32)
                                Else
                                    DALNELIOBox(GetMsg(8569) & uiVocabularyLists(idx).path & """", "", MB_OK, MB_ICONINFORMATION, False, Me.Handle.ToInt32)
                                End If
                            End If

                        End If
                    End If

                    If Not KWordPredictionEngine Is Nothing Then
                        KWordPredictionEngine.UnloadWordList(useList)

                    End If
                End If


                Exit For
            End If
        Next idx
    End Sub


    ''' <summary>
    ''' Adds a list file to the working table with prediction on and colour 14, refreshes the list
    ''' view, enables Apply and selects the new row. A name that is already present causes no
    ''' change, and a message is shown only when Silent is False.
    ''' </summary>
    Private Sub doOpen(ByRef sFileName As String, ByRef Silent As Boolean)
        Dim idx As Short
        Dim listName As String

        listName = nameFromPath(sFileName)
        For idx = 0 To nuiLists - 1
            If uiVocabularyLists(idx).strName = listName Then
                ' Already exists so leave
                If Silent = False Then
                    DALNELIOBox(listName & GetMsg(8551), GetMsg(8581), MB_OK, MB_ICONINFORMATION, False, Me.Handle.ToInt32)
                End If
                Exit Sub
            End If
        Next idx

        ReDim Preserve uiVocabularyLists(nuiLists)
        uiVocabularyLists(nuiLists).strName = listName
        uiVocabularyLists(nuiLists).path = sFileName
        uiVocabularyLists(nuiLists).addToPrediction = True
        uiVocabularyLists(nuiLists).HighlightColor = 14
        uiVocabularyLists(nuiLists).addToHighlightMenu = False
        uiVocabularyLists(nuiLists).addToSearchMenu = False
        uiVocabularyLists(nuiLists).highlightInWPWindow = False
        nuiLists = nuiLists + 1
        loadListCtrl()
        ApplyButton.Enabled = True


        ' Select the one we just imported.
        For idx = 0 To vocabLists.Items.Count - 1
            If vocabLists.Items(idx).Text = listName Then
                SelectItem(idx)
                Exit For
            End If
        Next idx
    End Sub
	
	''' <summary>
	''' Closes without saving. If files or entries on disk were already changed, the shared table
	''' and menus are rebuilt from the stored entries so that they match the disk.
	''' </summary>
	Private Sub CancelButton_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelButton_Renamed.Click
        
        If (needReload) Then
            clearMenus()
            nLists = 0
            If Not KWordPredictionEngine Is Nothing Then

                KWordPredictionEngine.UnloadAllWordLists()
            End If
            vocabularyListsLoaded = False
            Dim uiOnly As Boolean = False

            VLLoadLists(uiOnly)

            initUIData()
            loadListCtrl()
            SelectItem(1)

        End If
        
		Me.Close()
	End Sub

	''' <summary>
	''' Saves (only if something changed; see saveDialogData) and closes.
	''' </summary>
	Private Sub OKButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OKButton.Click
		saveDialogData()
	    Me.Close()
	End Sub
	

	
	''' <summary>
	''' Apply disables itself after saving, so a second Apply with no new changes does nothing
	''' unless needReload is set.
	''' </summary>
	Private Sub applyButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ApplyButton.Click
        saveDialogData()
        ApplyButton.Enabled = False
	End Sub
	
	''' <summary>
	''' Selects the row and scrolls it into view; an index outside the rows is ignored.
	''' </summary>
	Private Sub SelectItem(ByRef Indx As Short)
		
		If Indx >= 0 And Indx < vocabLists.Items.Count Then
			vocabLists.Items.Item(Indx).Selected = True
			vocabLists.Items.Item(Indx).EnsureVisible()
		End If
	End Sub
	
	''' <summary>
	''' Returns whether a vocabulary highlight is running; when stopDammit is True it also sets
	''' highlightInterrupted so that the run can be stopped.
	''' </summary>
	Public Function vocabularyHighlightInterrupt(ByRef stopDammit As Boolean) As Boolean
		If vocabHighlighting Then
			vocabularyHighlightInterrupt = True
			If stopDammit Then
				highlightInterrupted = True
			End If
		Else
			vocabularyHighlightInterrupt = False
		End If
	End Function
	
	''' <summary>
	''' Returns the leaf name without ".kwl". Example: "C:\D\Dolch.kwl" gives leaf "Dolch.kwl"
	''' (length 9), InStrRev finds ".kwl" at 6, and 6 = 9 - 3, so the result is "Dolch". A leaf with
	''' another extension, or with ".kwl" not at the end, is returned whole.
	''' </summary>
	Private Function nameFromPath(ByVal PathName As String) As String
		
		' Given a full path, this function returns the name of the path leaf with no extension
		
		Dim extPos As Short
		Dim leaf As String
		nameFromPath = ""
		If InStr(PathName, "\") < 1 Then
			leaf = PathName
		Else
            leaf = GetFileNameFromPath(PathName)
		End If
		Dim leafLen As Short = Len(leaf)
		
		If Len(leaf) > 0 Then
			extPos = InStrRev(leaf, strVocabularyListExtension)
			If (extPos = leafLen - 3) Then ' ".kwl" extension
				nameFromPath = Mid(leaf, 1, extPos - 1)
			Else
				nameFromPath = leaf
			End If
		End If

	End Function
	
	''' <summary>
	''' Menu handler for highlight items; the item's Name carries the "VLHighlight_" prefix that
	''' VLHighlightMenuClick strips.
	''' </summary>
	Private Sub mnuVLHighlightTool_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim tsi As ToolStripMenuItem = sender
		VLHighlightMenuClick(tsi.Name)
	End Sub
	
	Private Sub mnuVLSearchTool_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Search runs only when a document is active, which ActiveDocumentTag reports as a value
        ' above 0.
        If fileModule.ActiveDocumentTag() > 0 Then

            Dim tsi As ToolStripMenuItem = sender
            frmVocabularySearch.searchMenuClick(tsi.Name)
        End If

    End Sub
	
    ''' <summary>
    ''' Adds one list to the shared table and, according to its flags, to the highlight and search
    ''' menus. In uiOnly mode it only checks that the file exists and does not load it into the
    ''' engine. A name already in the table (compared without regard to case) is skipped, as is a
    ''' path of four characters or fewer.
    ''' </summary>
    Private Sub loadList(ByRef listPath As String, ByRef iListFlags As Short, ByRef iListColor As Short, ByRef uiOnly As Boolean)
        Dim loaded As Boolean
        Dim listName As String
        Dim idx As Short
        Dim MenuItemName As String
        Dim NewItem As ToolStripMenuItem

        On Error GoTo LoadListError

        If Len(listPath) > 4 Then

            listName = nameFromPath(listPath)
            For idx = 0 To nLists - 1
                If (String.Compare(vocabularyLists(idx).strName, listName, True) = 0) Then
                    Exit Sub
                End If
            Next idx

            If uiOnly Then
                ' just check to see if file exists
                If Not FileExists(listPath) Then
                    loaded = False
                Else
                    loaded = True
                End If
            Else


                If Not KWordPredictionEngine Is Nothing Then

                    ' The prediction bit decides whether the engine uses the list for prediction;
                    ' the list is loaded in either case so that it can serve search and
                    ' highlighting.
                    loaded = KWordPredictionEngine.LoadWordList(listName, listPath, CBool(iListFlags And ADDTOPREDICTFLAG), False)

                End If
            End If

            ' If the load fails (or the engine is absent), the list is left out of the shared
            ' table and gets no menu items.
            If loaded = True Then

                ' Add an entry to the list array

                ReDim Preserve vocabularyLists(nLists)
                vocabularyLists(nLists).strName = listName
                vocabularyLists(nLists).path = listPath
                vocabularyLists(nLists).addToHighlightMenu = CBool(iListFlags And ADDTOHIGHLIGHTFLAG)
                vocabularyLists(nLists).addToPrediction = CBool(iListFlags And ADDTOPREDICTFLAG)
                vocabularyLists(nLists).addToSearchMenu = CBool(iListFlags And ADDTOSEARCHFLAG)
                vocabularyLists(nLists).highlightInWPWindow = CBool(iListFlags And HIGHLIGHTINWP)
                vocabularyLists(nLists).HighlightColor = iListColor
                nLists = nLists + 1

                ' Now need to work out whether to add this one to a menu for further manipulation

                If iListFlags And ADDTOHIGHLIGHTFLAG Then
                    MenuItemName = "VLHighlight_" & listName
                    ' The menu text is the list name, while Name holds the prefixed key that
                    ' clearMenus and the enable routines look up.
                    NewItem = CType(tsVocListHL.DropDownItems.Add(listName, Nothing, AddressOf mnuVLHighlightTool_Click), ToolStripMenuItem)
                    NewItem.Name = MenuItemName
                    NewItem.Visible = True
                    NewItem.Enabled = True
                    NewItem.Checked = False

                End If
                If iListFlags And ADDTOSEARCHFLAG Then
                    MenuItemName = "VLSearch_" & listName
                    NewItem = CType(tsVocListFind.DropDownItems.Add(listName, Nothing, AddressOf mnuVLSearchTool_Click), ToolStripMenuItem)
                    NewItem.Name = MenuItemName
                    NewItem.Visible = True
                    NewItem.Enabled = True
                    NewItem.Checked = False
                End If

            End If

        End If
        Exit Sub
LoadListError: 
        OCR.Assert(False, "loadList")
	
	End Sub

    ''' <summary>
    ''' Copies a factory list from CommonDALNELIOFilesLoc into gUserAppDataDir only if it is missing,
    ''' so user edits survive. FileNum &gt; 0 also registers it as entry FileNum.
    ''' </summary>
    Private Function copyVocabFile(ByRef dest As String, ByRef src As String, ByRef FileNum As Short, ByRef flgs As Short, ByRef clr As String) As Boolean
        ' Any error raised inside goes to the handler and leaves the result False.
        copyVocabFile = False
        On Error GoTo errHandler
        Dim srcStr As String
        Dim destStr As String
        srcStr = CommonDALNELIOFilesLoc & src
        destStr = gUserAppDataDir & "\" & dest

        If FileExists(destStr) = False Then
            FileCopy(srcStr, destStr)

            If bRestore And WebLic.IsWebLicProduct() Then
                VSettingsFile = New VersionedFile.VFile(destStr, VersionedFile.VFile.VFileType.eWordList, WebLic.GetWebLicUserID.ToString, gKWSSessionId, gLocalSettingsFolderPath, nameFromPath(destStr))
                VSettingsFile.GetLatestVersion()
            End If
        End If


        If FileNum > 0 Then
            ' The entry is written even when the file already existed, so restoring resets these
            ' entries to their factory flags and colour.
            SaveVocabToPrefFile(strRegVocabularyListsKeyName, strVocabularyListPrefix & FileNum, destStr & " " & flgs & " " & clr)
        End If
        copyVocabFile = True

        Exit Function
errHandler: 
        OCR.Assert(False, "copyVocabFile " & dest & " <- " & src)
    End Function


    ''' <summary>
    ''' Copies the factory lists for the product language into the data folder and writes preference
    ''' entries for those that should start enabled. It returns how many were registered: 1 for
    ''' Dutch, French or German, and 2 for the English default. Errors are asserted and execution
    ''' continues with the next statement.
    ''' </summary>
    Private Function factoryInit() As Short
        Dim fileNum As Short = 0

        On Error GoTo errHandler
        Dim srcFile As String
        Dim dispName As String
        Dim lang As Short = gProductLanguage

        If Language.LangIsDutch(lang) Then
            srcFile = "HomophoneDutch.kwl"

            dispName = GetMsg(8573)
            ' Registered lists start with search, highlight menu and prediction-window
            ' highlighting on, which is flag 2 + 4 + 8 = 14, and colour y.
            If copyVocabFile(dispName, srcFile, fileNum + 1, ADDTOSEARCHFLAG Or ADDTOHIGHLIGHTFLAG Or HIGHLIGHTINWP, "y") Then

                fileNum = fileNum + 1
            End If


            srcFile = "Voegwoorden.kwl"
            copyVocabFile(srcFile, srcFile, 0, 0, "")
            srcFile = "Emoties - Adjectieven.kwl"
            copyVocabFile(srcFile, srcFile, 0, 0, "")
            srcFile = "Emoties - Substantieven.kwl"
            copyVocabFile(srcFile, srcFile, 0, 0, "")
            srcFile = "Schooltaal - Algemeen.kwl"
            copyVocabFile(srcFile, srcFile, 0, 0, "")
            srcFile = "Schooltaal - Biologie.kwl"
            copyVocabFile(srcFile, srcFile, 0, 0, "")
            srcFile = "Schooltaal - Economie.kwl"
            copyVocabFile(srcFile, srcFile, 0, 0, "")
            srcFile = "Schooltaal - Mens en Maatschappij.kwl"
            copyVocabFile(srcFile, srcFile, 0, 0, "")
            srcFile = "Schooltaal - Natuurkunde.kwl"
            copyVocabFile(srcFile, srcFile, 0, 0, "")
            srcFile = "Schooltaal - Wiskunde.kwl"
            copyVocabFile(srcFile, srcFile, 0, 0, "")

        ElseIf Language.LangIsFrench(lang) Then
            srcFile = "HomophoneFrench.kwl"
            dispName = GetMsg(8573)
            If copyVocabFile(dispName, srcFile, fileNum + 1, ADDTOSEARCHFLAG Or ADDTOHIGHLIGHTFLAG Or HIGHLIGHTINWP, "y") Then

                fileNum = fileNum + 1
            End If
            srcFile = "Mots de transition.kwl"
            copyVocabFile(srcFile, srcFile, 0, 0, "")
            srcFile = "Mots-liens.kwl"
            copyVocabFile(srcFile, srcFile, 0, 0, "")
            srcFile = "Pense-Bête Nouvelle Orthographe.kwl"
            copyVocabFile(srcFile, srcFile, 0, 0, "")
            srcFile = "Principaux adverbes.kwl"
            copyVocabFile(srcFile, srcFile, 0, 0, "")
            srcFile = "Sentiments et émotions.kwl"
            copyVocabFile(srcFile, srcFile, 0, 0, "")
            srcFile = "Sentiments forts.kwl"
            copyVocabFile(srcFile, srcFile, 0, 0, "")
            srcFile = "Verbes d'action.kwl"
            copyVocabFile(srcFile, srcFile, 0, 0, "")
            srcFile = "Verbes d'état.kwl"
            copyVocabFile(srcFile, srcFile, 0, 0, "")
            srcFile = "Terminologie médicale.kwl"
            copyVocabFile(srcFile, srcFile, 0, 0, "")
            srcFile = "VOB.kwl"
            copyVocabFile(srcFile, srcFile, 0, 0, "")
        ElseIf Language.LangIsGerman(lang) Then
            srcFile = "HomophoneGerman.kwl"
            dispName = GetMsg(8573)
            If copyVocabFile(dispName, srcFile, fileNum + 1, ADDTOSEARCHFLAG Or ADDTOHIGHLIGHTFLAG Or HIGHLIGHTINWP, "y") Then

                fileNum = fileNum + 1
            End If
            srcFile = "Gefühle.kwl"
            copyVocabFile(srcFile, srcFile, 0, 0, "")
            srcFile = "Konjunktionaladverbien.kwl"
            copyVocabFile(srcFile, srcFile, 0, 0, "")
            srcFile = "Konjunktionen.kwl"
            copyVocabFile(srcFile, srcFile, 0, 0, "")
        Else
            ' English
				
            srcFile = "HomophoneEnglishI.kwl"
            dispName = GetMsg(8570)
				
            ' English has several homophone and confusable lists, but only the ...II ones are
            ' registered; the others are copied for the user to enable.
            If copyVocabFile(dispName, srcFile, 0, 0, "") Then
            End If
            srcFile = "HomophoneEnglishII.kwl"
            dispName = GetMsg(8571)
				
            If copyVocabFile(dispName, srcFile, fileNum + 1, ADDTOSEARCHFLAG Or ADDTOHIGHLIGHTFLAG Or HIGHLIGHTINWP, "y") Then

                fileNum = fileNum + 1
            End If

            srcFile = "HomophoneEnglishIII.kwl"
            dispName = GetMsg(8572)
            If copyVocabFile(dispName, srcFile, 0, 0, "") Then
            End If
				
			srcFile = "ConfusableEnglishI.kwl"
			dispName = GetMsg(8563)
            If copyVocabFile(dispName, srcFile, 0, 0, "") Then
            End If

            srcFile = "ConfusableEnglishII.kwl"
            dispName = GetMsg(8564)
            If copyVocabFile(dispName, srcFile, fileNum + 1, ADDTOSEARCHFLAG Or ADDTOHIGHLIGHTFLAG Or HIGHLIGHTINWP, "g") Then

                fileNum = fileNum + 1
            End If
				
			srcFile = "ConfusableEnglishIII.kwl"
			dispName = GetMsg(8565)
            If copyVocabFile(dispName, srcFile, 0, 0, "") Then
            End If

            srcFile = "dinosaur.kwl"
            dispName = GetMsg(8566)
            If copyVocabFile(dispName, srcFile, 0, 0, "") Then
            End If
        End If

        ' During a restore the stored count is left alone, because saveDialogData rewrites it
        ' afterwards.
        If bRestore = False Then
            SaveVocabToPrefFile(strRegVocabularyListsKeyName, strRegVocabularyListCount, fileNum)
        End If
        Return fileNum

errHandler: 
        OCR.Assert(False, "factoryInit")
        Resume Next

    End Function
    ''' <summary>
    ''' Copies the extra list bundle once per profile. The stored InstallVersion defaults to -1 and
    ''' is set to 11 after copying, so later calls return at once.
    ''' </summary>
    Private Sub installVocabLists()
        Dim installVersion As Short
        Dim verStr As String
        verStr = GetVocabFromPrefFile(strRegVocabularyListsKeyName, strVocabularyListInstallVer, -1)
        installVersion = CShort(verStr)
        If installVersion = 11 Then
            Exit Sub
        Else
            installNewVocabLists()
            SaveVocabToPrefFile(strRegVocabularyListsKeyName, strVocabularyListInstallVer, 11)
        End If

    End Sub


    ''' <summary>
    ''' Copies each bundled extra list into the data folder when it is missing there; none is
    ''' registered, so they appear unchecked until the user enables them.
    ''' </summary>
    Private Sub installNewVocabLists()
        Dim srcFile As String
        Dim dispName As String
        ' for each vocab list

        srcFile = "Dolch.kwl"
        dispName = "Dolch.kwl"
        If copyVocabFile(dispName, srcFile, 0, 0, "") Then
        End If

        srcFile = "Abstract Nouns.kwl"
        dispName = srcFile
        If copyVocabFile(dispName, srcFile, 0, 0, "") Then
        End If

        srcFile = "Action Verbs.kwl"
        dispName = srcFile
        If copyVocabFile(dispName, srcFile, 0, 0, "") Then
        End If

        srcFile = "Adverbs.kwl"
        dispName = srcFile
        If copyVocabFile(dispName, srcFile, 0, 0, "") Then
        End If

        srcFile = "Feelings and Emotions.kwl"
        dispName = srcFile
        If copyVocabFile(dispName, srcFile, 0, 0, "") Then
        End If

        srcFile = "Narrative Transitions.kwl"
        dispName = srcFile
        If copyVocabFile(dispName, srcFile, 0, 0, "") Then
        End If

        srcFile = "Replacing the Word Things.kwl"
        dispName = srcFile
        If copyVocabFile(dispName, srcFile, 0, 0, "") Then
        End If

        srcFile = "Response Starters.kwl"
        dispName = srcFile
        If copyVocabFile(dispName, srcFile, 0, 0, "") Then
        End If

        srcFile = "Strong Feelings.kwl"
        dispName = srcFile
        If copyVocabFile(dispName, srcFile, 0, 0, "") Then
        End If

        srcFile = "Strong Verbs.kwl"
        dispName = srcFile
        If copyVocabFile(dispName, srcFile, 0, 0, "") Then
        End If

        srcFile = "Transitional Words.kwl"
        dispName = srcFile
        If copyVocabFile(dispName, srcFile, 0, 0, "") Then
        End If

        srcFile = "Academic Vocabulary.kwl"
        dispName = srcFile
        If copyVocabFile(dispName, srcFile, 0, 0, "") Then
        End If

        srcFile = "Language of Literature.kwl"
        dispName = srcFile
        If copyVocabFile(dispName, srcFile, 0, 0, "") Then
        End If

    End Sub

	
    ''' <summary>
    ''' Puts back any missing factory files and the factory entries, then saves and reloads through
    ''' saveDialogData with Apply forced on. Files that already exist, including edited ones, are
    ''' not overwritten.
    ''' </summary>
    Private Sub restoreFactoryLists()
        bRestore = True

        factoryInit()
        installNewVocabLists()
        bRestore = False
        ApplyButton.Enabled = True
        saveDialogData()

    End Sub

    ''' <summary>
    ''' Removes the loaded lists' menu items, empties the shared table and unloads the engine's
    ''' lists; this does nothing unless a full load has happened.
    ''' </summary>
    Public Sub VLUnloadAll()

        If vocabularyListsLoaded = True Then
            clearMenus()

            nLists = 0
            If Not KWordPredictionEngine Is Nothing Then

                KWordPredictionEngine.UnloadAllWordLists()
            End If
            vocabularyListsLoaded = False
        End If
    End Sub

	''' <summary>
	''' Loads the stored list set into the shared table, the engine and the menus. With uiOnly, it
	''' only checks that the files exist and does not mark the set loaded, so a later full load
	''' still runs. The number of entries to read is the stored count, the server's list count after
	''' a sync, or factoryInit's result when nothing is stored.
	''' </summary>
	Public Sub VLLoadLists(ByRef uiOnly As Boolean)

        On Error GoTo errHandler
        If vocabularyListsLoaded Then
            Exit Sub
        Else

            If Not uiOnly Then
                vocabularyListsLoaded = True
            End If
        End If

        gSpellVocabularyWords = GetBoolFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", strRegStudySkillsKeyValueSpellVocabularyWords, True)
        gReadVocabularyWordHelp = GetBoolFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", strRegStudySkillsKeyValueReadVocabularyWordHelp, True)
        gWPReadVocabularyWordHelp = GetBoolFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", strRegStudySkillsKeyValueWPReadVocabularyWordHelp, True)
        vocabHighlighting = False
        ' Menu items are cleared before nLists is reset, while the table still names them.
        clearMenus()

        installVocabLists()

        Dim idx As Short
		Dim textPtr As Short
		
        Dim flags As Short
		
        ' Starts the shared table empty; loadList appends to it.
        nLists = 0
        Dim defaults As Short = -1


        ' The server sync runs once per session; bWLSynchedUp is set afterwards so later reloads
        ' read the stored entries directly.
        If WebLic.IsWebLicProduct And Not bWLSynchedUp Then

            TextBoxModule.WaitPointers()

            Dim fullSet As Dictionary(Of String, Integer) = New Dictionary(Of String, Integer)

            Dim filename As String = ""
            'In Cydeto when we first load, load all wordlists, look for them in local folder. Use those that exist


            Dim userID As Guid = WebLic.GetWebLicUserID
            Dim wlSet As List(Of String)
            ' In offline mode the server set is treated as empty, which leads to factoryInit
            ' below.
            If WebLic.bOfflineMode Then
                wlSet = New List(Of String)
            Else
                wlSet = modKWS.KWSA.ReadWordLists(userID.ToString)
            End If


            If wlSet Is Nothing OrElse wlSet.Count = 0 Then

                defaults = factoryInit()
            Else
                Dim path As String = ""
                Dim fname As String = ""
                ' Records each local .kwl file with value 0; files named by the server are marked
                ' 1 below, and those still at 0 are deleted afterwards.
                For Each File As String In System.IO.Directory.GetFiles(gUserAppDataDir, "*.kwl")
                    filename = File
                    SplitPath(filename, path, fname)
                    ' The name is cut at the last dot, e.g. "Gefühle.kwl" gives "Gefühle".
                    fname = fname.Remove(fname.LastIndexOf("."))
                    fullSet.Add(fname, 0)
                Next

                ' The server's list count is also used as the number of preference entries to read
                ' in the parse loop.
                defaults = wlSet.Count
                nListsToLoad = defaults
                progressBump = 0
                BumpProgressBar()
                For idx = 0 To wlSet.Count - 1
                    BumpProgressBar()
                    Dim key As String = wlSet.Item(idx)
                    'Don't delete this one, it's in our new list
                    If fullSet.ContainsKey(key) Then
                        fullSet.Item(key) = 1
                    End If
                    filename = gUserAppDataDir & "\" & key & strVocabularyListExtension
                    ' Fetches the latest server version of each listed file into the data folder.
                    VSettingsFile = New VersionedFile.VFile(filename, VersionedFile.VFile.VFileType.eWordList, userID.ToString, gKWSSessionId, gLocalSettingsFolderPath, key)
                    VSettingsFile.GetLatestVersion()
                Next
            End If

            ' After the factoryInit branch, fullSet is empty, so nothing is deleted.
            For Each item As KeyValuePair(Of String, Integer) In fullSet
                If item.Value = 0 Then
                    'This list was not found in the new set, delete it
                    filename = gUserAppDataDir & "\" & item.Key & strVocabularyListExtension
                    System.IO.File.Delete(filename)

                End If
            Next


            bWLSynchedUp = True



            ActivePointers()
        Else
            defaults = GetVocabFromPrefFile(strRegVocabularyListsKeyName, strRegVocabularyListCount, -1)
            ' -1 means no count was ever stored, so this is treated as a first run and the factory
            ' lists are set up.
            If defaults = -1 Then
                defaults = factoryInit()
            End If
        End If


        ' Each entry is "path flags [colour]", parsed from the right. For "…\Dolch.kwl 13 y", the
        ' last two characters " y" give the colour and cut OldLen by 2; " 13" is then found as two
        ' digits and cuts 3 more, leaving exactly the path.
        For idx = 1 To defaults
            Dim ListPath As String
            Dim Color1 As String
            Dim highColor As Short
            Dim ListFlags As Short
            Dim savedString As String
            savedString = GetVocabFromPrefFile(strRegVocabularyListsKeyName, strVocabularyListPrefix & idx, "")
            Dim OldLen As Short = Len(savedString)
            ' Empty or deleted entries (see deleteLoadedList) and any entry of eight characters or
            ' fewer are skipped.
            If OldLen <= 8 Then
                Continue For
            End If


            Dim colorStr As String = Mid(savedString, OldLen - 1, 2)
            ' "n" is accepted by the pattern, but it has no mapping below and so ends up as 14.
            If colorStr Like " [yYgGcCmMnNpPaA]" Then
                Color1 = LCase(Mid(colorStr, 2, 1))
                textPtr = OldLen - 3
                OldLen = OldLen - 2

            Else
                ' Without a colour letter the flags end the string, so they are looked for one
                ' position further right.
                Color1 = "y"


                textPtr = OldLen - 1
            End If
            Dim flagsStr As String = Mid(savedString, textPtr, 2)


            If flagsStr Like " [0-9]" Then
                flags = Mid(flagsStr, 2, 1)
                OldLen = OldLen - 2
            Else
                ' might have two digits
                flagsStr = Mid(savedString, textPtr - 1, 3)

                If flagsStr Like " [0-9][0-9]" Then
                    flags = Mid(flagsStr, 2, 2)
                    OldLen = OldLen - 3
                Else
                    ' When no flag digits can be found, every feature is turned on and the whole
                    ' string up to the colour is taken as the path.
                    flags = ADDTOHIGHLIGHTFLAG Or ADDTOSEARCHFLAG Or ADDTOPREDICTFLAG Or HIGHLIGHTINWP

                End If


            End If


            ListPath = Mid(savedString, 1, OldLen)
            ' Only the file name is kept from the stored path, and it is placed in the current
            ' user data folder, so entries still work after that folder moves.
            ListPath = gUserAppDataDir & "\" & System.IO.Path.GetFileName(ListPath)
            If Color1 = "g" Then
                highColor = 10
            Else
                If Color1 = "c" Then
                    highColor = 11
                Else
                    If Color1 = "m" Then
                        highColor = 13
                    Else
                        If Color1 = "p" Then
                            highColor = 17
                        Else
                            If Color1 = "a" Then
                                highColor = 19
                            Else
                                highColor = 14

                            End If
                        End If
                    End If

                End If
            End If
            ListFlags = flags
            loadList(ListPath, ListFlags, highColor, uiOnly)


        Next idx

        Exit Sub
errHandler: 
        OCR.Assert(False, "VLLoadLists")
    End Sub

	
    ''' <summary>
    ''' Enables or disables the search menu items of loaded lists that have search turned on; items
    ''' that are not found are ignored.
    ''' </summary>
    Private Sub VLEnableSearchMenu(ByVal Enable As Boolean)
        Dim idx As Short
        Dim MenuItemName As String
        Dim searchMenu As ToolStripItem
		
		If Not tsVocListFind Is Nothing Then
			For idx = 0 To nLists - 1
				If (vocabularyLists(idx).addToSearchMenu) Then
					MenuItemName = "VLSearch_" & vocabularyLists(idx).strName
                    searchMenu = tsVocListFind.DropDownItems(MenuItemName)
                    If Not searchMenu Is Nothing Then
                        searchMenu.Enabled = Enable
                    End If
				End If
			Next idx
		End If

    End Sub


    ''' <summary>
    ''' Enables or disables the highlight menu items, then applies the same state to the search
    ''' items.
    ''' </summary>
    Public Sub VLEnableHighlightMenu(ByVal Enable As Boolean)
        Dim idx As Short
        Dim MenuItemName As String
        Dim highlightMenu As ToolStripItem
		
		If Not tsVocListHL Is Nothing Then
			For idx = 0 To nLists - 1
				If vocabularyLists(idx).addToHighlightMenu Then
					MenuItemName = "VLHighlight_" & vocabularyLists(idx).strName
                    highlightMenu = tsVocListHL.DropDownItems(MenuItemName)
                    If Not highlightMenu Is Nothing Then
                        highlightMenu.Enabled = Enable
                    End If
				End If
			Next idx
		End If
        VLEnableSearchMenu((Enable))

    End Sub

    ''' <summary>
    ''' Returns the description of Word from the first loaded list (in load order) that has
    ''' prediction-window highlighting on and that supplies one; returns an empty string if none
    ''' does or if Word is empty.
    ''' </summary>
    Public Function VLWordPredictionHelpString(ByRef Word As String) As String
        Dim listIndx As Short
        Dim gotBox As Boolean
        Dim s As String = ""
        VLWordPredictionHelpString = ""
        If Len(Word) > 0 Then

            For listIndx = 0 To nLists - 1
                If (vocabularyLists(listIndx).highlightInWPWindow) Then

                    gotBox = False
                    If Not KWordPredictionEngine Is Nothing Then

                        gotBox = KWordPredictionEngine.GetWordDescription(vocabularyLists(listIndx).strName, Word, s)
                    End If
                    If gotBox Then

                        VLWordPredictionHelpString = s
                        Exit For
                    End If
                End If
            Next listIndx
        End If

    End Function
    ''' <summary>
    ''' Returns the colour code of the first loaded list with prediction-window highlighting on that
    ''' contains Word, or 0 when no such list contains it.
    ''' </summary>
    Public Function VLWordPredictionColor(ByRef Word As String) As Short
        Dim listIndx As Short
        VLWordPredictionColor = 0
        For listIndx = 0 To nLists - 1
            If (vocabularyLists(listIndx).highlightInWPWindow) Then
                If Not WPModule.WordIsInLoadedPredictorList(vocabularyLists(listIndx).strName, Word) Then
                    Continue For
                End If

                VLWordPredictionColor = vocabularyLists(listIndx).HighlightColor
                Exit For
            End If
        Next listIndx

    End Function
    ''' <summary>
    ''' Returns the name of the first list with prediction-window highlighting on that contains
    ''' Word, using the same order as VLWordPredictionColor; returns an empty string if none does.
    ''' </summary>
    Public Function VLWordPredictionHelpListName(ByRef Word As String) As String
        Dim listIndx As Short
        Dim wordFound As Boolean

        VLWordPredictionHelpListName = ""
        If Len(Word) > 0 Then

            For listIndx = 0 To nLists - 1
                If (vocabularyLists(listIndx).highlightInWPWindow) Then
                    wordFound = WPModule.WordIsInLoadedPredictorList(vocabularyLists(listIndx).strName, Word)
                    If wordFound Then
                        VLWordPredictionHelpListName = vocabularyLists(listIndx).strName
                        Exit For
                    End If
                End If
            Next listIndx
        End If
    End Function

    ''' <summary>
    ''' Takes a menu item name such as "VLHighlight_Dolch", strips the prefix to get the list name,
    ''' and highlights that list's words in its colour if the list is on the highlight menu and has
    ''' a colour above 0.
    ''' </summary>
    Public Sub VLHighlightMenuClick(ByVal menuID As String)
        Dim listName As String
        Dim listIndex As Short
        If InStr(1, menuID, "VLHighlight_", CompareMethod.Text) = 1 Then
            listName = Mid(menuID, Len("VLHighlight_") + 1)
            If Len(listName) > 0 Then
                For listIndex = 0 To nLists - 1

                    If vocabularyLists(listIndex).strName = listName Then

                        If vocabularyLists(listIndex).addToHighlightMenu And vocabularyLists(listIndex).HighlightColor > 0 Then
                            highlightWords(listName, vocabularyLists(listIndex).HighlightColor)
                            vocabHighlighting = False   ' Wait for next escape.
                        End If
                        Exit For
                    End If
                Next listIndex
            End If
        End If

    End Sub
    ''' <summary>
    ''' Sends preference writes to the shared preference file when IsWebLicProduct() returns True,
    ''' and to the local one otherwise; the read and delete helpers below choose the same way, so a
    ''' given entry is always read from the store it was written to.
    ''' </summary>
    Private Sub SaveVocabToPrefFile(ByVal SectionName As String, ByVal keyname As String, ByVal KeyValue As String)
        If WebLic.IsWebLicProduct() Then
            SaveToPrefFile(SectionName, keyname, KeyValue)
        Else
            SaveToLocalPrefFile(SectionName, keyname, KeyValue)
        End If
    End Sub
    Private Function GetVocabFromPrefFile(ByVal SectionName As String, ByVal keyname As String, ByVal DefaultValue As Object) As String
        If WebLic.IsWebLicProduct() Then
            Return GetFromPrefFile(SectionName, keyname, DefaultValue)
        Else
            Return GetFromLocalPrefFile(SectionName, keyname, DefaultValue)
        End If
    End Function
    Private Sub DelVocabFromPrefFile(ByVal SectionName As String, ByVal keyname As String)
        If WebLic.IsWebLicProduct() Then
            DelFromPrefFile(SectionName, keyname)
        Else
            DelFromLocalPrefFile(SectionName, keyname)
        End If

    End Sub
	''' <summary>
	''' Spreads the splash progress that remains across the lists being loaded. The step is computed
	''' on the first call: for example, at progress 39 with 5 lists, (99 - 39) / 6 = 10. VLLoadLists
	''' calls this once before its loop and once per list, six calls in all, reaching 99.
	''' </summary>
	Private Sub BumpProgressBar()
		If (progressBump = 0) Then
			If (ModernUI.SplashScreen.IsVisible = True) And (nListsToLoad > 0) Then
                progressBump = CInt((99 - ModernUI.SplashScreen.GetProgress) / (nListsToLoad + 1))
			Else
				progressBump = -1
			End If
		End If
		
        If progressBump > 0 Then
            ModernUI.SplashScreen.ShowProgress(ModernUI.SplashScreen.GetProgress + progressBump)
        End If
	End Sub

    ''' <summary>
    ''' Shows the wait cursor while the factory lists are restored and the set is reloaded.
    ''' </summary>
    Private Sub RestoreButton_Click(sender As Object, e As EventArgs) Handles RestoreButton.Click
        WaitPointers()
        restoreFactoryLists()
        ActivePointers()

    End Sub
End Class
