Option Strict Off
Option Explicit On

''' <summary>
''' Open/save dialog over the online Universal Library. It browses the library's folders and files
''' through UniLibAccessor (modUniLib) and hands back a library path such as "\Lib\Folder\Name.kes"
''' (no "\\UNINETPATH" prefix) in FileName; the caller fetches or uploads the file itself.
''' </summary>
Public Class frmUniFile

#Region "Public data"
    ''' <summary>Library folder to start in, e.g. "\Lib\Folder". A "\\UNINETPATH" prefix is allowed.</summary>
    Public InitialDirectory As String = ""
    ''' <summary>In: the suggested name (save). Out: the full library path of the chosen file.</summary>
    Public FileName As String = ""
    ''' <summary>True for a save dialog, False for an open dialog.</summary>
    Public bSaveFile As Boolean
    ''' <summary>True keeps the user inside InitialDirectory and its subfolders.</summary>
    Public bSaveInFolder As Boolean
    Public UserName As String = ""
    ''' <summary>A super user is never forced to open read-only.</summary>
    Public bSuperUser As Boolean
    ''' <summary>A student without a start folder starts in his or her own library.</summary>
    Public bStudent As Boolean
    ''' <summary>Common dialog form: "description|*.ext;*.ext2|description|*.*".</summary>
    Public Filter As String = ""
    ''' <summary>1-based index of the filter selected first (0 counts as 1).</summary>
    Public FilterIndex As Integer = 1
    ''' <summary>Out (open): the document is to be opened read-only.</summary>
    Public bReadOnly As Boolean
#End Region

#Region "Private data"
    Private Const UL_PATH_SEPARATOR As String = "\"
    Private Const ITEM_FOLDER As String = "D"
    Private Const ITEM_FILE As String = "F"

    Private _currentFolder As String = UL_PATH_SEPARATOR     ' "\" or "\A\B" (no trailing separator)
    Private _rootFolder As String = UL_PATH_SEPARATOR        ' the highest folder the user may reach
    Private _currentFolders() As String = {}
    Private _currentFiles() As String = {}
    Private _filterPatterns As New List(Of List(Of String))
    Private _typedPattern As String = ""                    ' a wildcard typed into the file name box
    Private _lookInPaths As New List(Of String)
    Private _initializing As Boolean
#End Region

#Region "Form load"
    Private Sub frmUniFile_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        _initializing = True

        ' The accessor is created on first use of the web library.
        InitializeWebUniLib()

        LoadDesignerText()
        LoadFilterCombo()

        cbReadOnly.Visible = Not bSaveFile
        cbReadOnly.Checked = False
        bReadOnly = False

        ' The suggested name: only its last part goes into the box.
        If Not String.IsNullOrEmpty(FileName) Then
            txtFileName.Text = GetLeafName(FileName)
        Else
            txtFileName.Text = ""
        End If

        If UniLibAccessor IsNot Nothing Then
            WaitPointers()
            SelectStartFolder()
            ActivePointers()
        End If

        _initializing = False
    End Sub

    Private Sub frmUniFile_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        If UniLibAccessor Is Nothing Then
            ' No library connection (not signed in to a web licence): nothing to browse.
            DALNELIOBox(GetMsg(9428), "NADANADA", MB_OK, MB_ICONEXCLAMATION, False, Me.Handle.ToInt32) ' Universal Library Error
            DialogResult = Windows.Forms.DialogResult.Cancel
            Close()
            Return
        End If
        If bSaveFile Then
            SpeakButton(GetMsg(5631)) ' Save to library
        Else
            SpeakButton(GetMsg(5561)) ' Open from library
        End If
        txtFileName.Focus()
        txtFileName.SelectAll()
    End Sub

    Private Sub LoadDesignerText()
        If bSaveFile Then
            Me.Text = GetMsg(5631)            ' Save to library
            lblLookIn.Text = GetMsg(11701)    ' Save &in:
            lblFileType.Text = GetMsg(11704)  ' Save as &type:
            cmdOK.Text = GetMsg(5302)         ' &Save
        Else
            Me.Text = GetMsg(5561)            ' Open from library
            lblLookIn.Text = GetMsg(11700)    ' Look &in:
            lblFileType.Text = GetMsg(11703)  ' Files of &type:
            cmdOK.Text = GetMsg(9354)         ' &Open
        End If
        lblFileName.Text = GetMsg(11702)      ' File &name:
        cmdUp.Text = GetMsg(8042)             ' Up
        ToolTip1.SetToolTip(cmdUp, GetMsg(11705)) ' Up one level
        colName.Text = GetMsg(7562)           ' Name
        colType.Text = GetMsg(11706)          ' Type
        cbReadOnly.Text = GetMsg(9405)        ' &Read only
        cmdCancel.Text = GetMsg(1001)         ' Cancel

        InjectBoundsIntoWinForm(Me)
    End Sub

    ''' <summary>
    ''' Opens InitialDirectory; when it cannot be listed (an old or foreign path), the top of the
    ''' allowed tree is shown instead.
    ''' </summary>
    Private Sub SelectStartFolder()
        Dim startFolder As String = NormalizeFolder(InitialDirectory)

        If bSaveInFolder AndAlso startFolder <> UL_PATH_SEPARATOR Then
            _rootFolder = startFolder
        Else
            _rootFolder = UL_PATH_SEPARATOR
        End If

        If startFolder = UL_PATH_SEPARATOR AndAlso bStudent AndAlso Not String.IsNullOrEmpty(UserName) Then
            ' A student with no start folder begins in his or her own library, when the root lists it.
            Dim rootFolders() As String = Nothing
            If ULGetDirectories(UL_PATH_SEPARATOR, rootFolders) = 0 AndAlso rootFolders IsNot Nothing Then
                For Each folder As String In rootFolders
                    If String.Equals(folder, UserName, StringComparison.OrdinalIgnoreCase) Then
                        startFolder = UL_PATH_SEPARATOR & folder
                        Exit For
                    End If
                Next
            End If
        End If

        If Not ShowFolder(startFolder, False) Then
            If startFolder <> _rootFolder Then ShowFolder(_rootFolder, True)
        End If
    End Sub
#End Region

#Region "Buttons"
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        SpeakButton(StripAmper(cmdOK.Text))
        AcceptEntry()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        SpeakButton(GetMsg(1001)) ' Cancel
        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    Private Sub cmdUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUp.Click
        GoUp()
    End Sub
#End Region

#Region "List and combo events"
    Private Sub lvFiles_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvFiles.SelectedIndexChanged
        If _initializing OrElse lvFiles.SelectedItems.Count = 0 Then Return
        Dim item As ListViewItem = lvFiles.SelectedItems(0)
        ' A file fills the name box; a folder leaves what the user typed.
        If CStr(item.Tag) = ITEM_FILE Then txtFileName.Text = item.Text
        SpeakButton(item.Text)
    End Sub

    Private Sub lvFiles_ItemActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvFiles.ItemActivate
        If lvFiles.SelectedItems.Count = 0 Then Return
        Dim item As ListViewItem = lvFiles.SelectedItems(0)
        If CStr(item.Tag) = ITEM_FOLDER Then
            ShowFolder(CombinePath(_currentFolder, item.Text), True)
        Else
            txtFileName.Text = item.Text
            AcceptEntry()
        End If
    End Sub

    Private Sub lvFiles_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lvFiles.KeyDown
        If e.KeyCode = Keys.Back Then
            GoUp()
            e.Handled = True
        End If
    End Sub

    Private Sub lvFiles_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvFiles.Enter
        SpeakButton(InsertAtWildCard(GetMsg(9389), FolderDisplayName(_currentFolder))) ' The current folder is %%.
    End Sub

    Private Sub cboLookIn_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboLookIn.SelectionChangeCommitted
        Dim index As Integer = cboLookIn.SelectedIndex
        If index < 0 OrElse index >= _lookInPaths.Count Then Return
        If Not ShowFolder(_lookInPaths(index), True) Then FillLookIn()
    End Sub

    Private Sub cboFileType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFileType.SelectedIndexChanged
        If _initializing Then Return
        ' Choosing a type replaces a wildcard typed into the name box.
        _typedPattern = ""
        FillList()
        SpeakButton(cboFileType.Text)
    End Sub

    Private Sub txtFileName_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFileName.Enter
        SpeakButton(StripAmper(lblFileName.Text))
    End Sub
#End Region

#Region "Accepting a name"
    ''' <summary>
    ''' OK, Enter or a double-clicked file: a folder name opens that folder, a wildcard filters the
    ''' list, and a file name is checked and returned.
    ''' </summary>
    Private Sub AcceptEntry()
        Dim entry As String = txtFileName.Text.Trim()

        ' Enter in the list on a folder opens it, whatever the name box holds.
        If lvFiles.Focused AndAlso lvFiles.SelectedItems.Count > 0 AndAlso CStr(lvFiles.SelectedItems(0).Tag) = ITEM_FOLDER Then
            ShowFolder(CombinePath(_currentFolder, lvFiles.SelectedItems(0).Text), True)
            Return
        End If

        If entry.Length = 0 Then
            ' Nothing typed: OK on a selected folder opens it.
            If lvFiles.SelectedItems.Count > 0 AndAlso CStr(lvFiles.SelectedItems(0).Tag) = ITEM_FOLDER Then
                ShowFolder(CombinePath(_currentFolder, lvFiles.SelectedItems(0).Text), True)
            Else
                DALNELIOBox(GetMsg(10490), "NADANADA", MB_OK, MB_ICONEXCLAMATION, False, Me.Handle.ToInt32) ' Please enter a file name.
                txtFileName.Focus()
            End If
            Return
        End If

        If entry.IndexOfAny(New Char() {"*"c, "?"c}) >= 0 Then
            _typedPattern = entry
            FillList()
            Return
        End If

        ' A name is taken in the current folder; a path starting with "\" is taken from the top.
        entry = RemoveUniLibPrefix(entry.Replace("/"c, "\"c))
        Dim fullPath As String
        If entry.StartsWith(UL_PATH_SEPARATOR) Then
            fullPath = entry
        Else
            fullPath = CombinePath(_currentFolder, entry)
        End If
        fullPath = ResolvePath(fullPath)

        Dim folder As String = GetParentFolder(fullPath)
        Dim leaf As String = GetLeafName(fullPath)

        ' A folder name (or a path ending in one) opens that folder.
        If fullPath = UL_PATH_SEPARATOR OrElse IsKnownFolder(folder, leaf) Then
            If ShowFolder(fullPath, True) Then txtFileName.Text = ""
            Return
        End If

        If leaf.IndexOfAny(IO.Path.GetInvalidFileNameChars()) >= 0 OrElse leaf.IndexOfAny(New Char() {":"c, """"c, "<"c, ">"c, "|"c}) >= 0 Then
            DALNELIOBox(GetMsg(1517), "NADANADA", MB_OK, MB_ICONEXCLAMATION, False, Me.Handle.ToInt32) ' The file name contains characters that cannot be used.
            txtFileName.Focus()
            Return
        End If

        If Not IsInsideRoot(folder) Then
            DALNELIOBox(GetMsg(11711), "NADANADA", MB_OK, MB_ICONEXCLAMATION, False, Me.Handle.ToInt32) ' Please choose a file in this folder or in one of its folders.
            Return
        End If

        If bSaveFile Then
            ' A name without an extension takes the one of the chosen type.
            If IO.Path.GetExtension(leaf).Length = 0 Then
                leaf &= DefaultExtension()
                fullPath = CombinePath(folder, leaf)
            End If

            WaitPointers()
            Dim canWrite As Boolean = UniLibAccessor.CanWriteToPath(ULFolderPath(folder))
            ActivePointers()
            If Not canWrite Then
                DALNELIOBox(GetMsg(11708), "NADANADA", MB_OK, MB_ICONEXCLAMATION, False, Me.Handle.ToInt32) ' You cannot save files in this folder.
                Return
            End If

            If ULFileExists(folder, leaf) Then
                If DALNELIOBox(GetMsg(4091), GetMsg(4081), MB_YESNO, MB_ICONQUESTION, False, Me.Handle.ToInt32) <> vbYes Then ' Replace File?
                    Return
                End If
            End If
        Else
            If Not ULFileExists(folder, leaf) Then
                ' A name typed without its extension is tried with the chosen type's extension.
                Dim withExtension As String = leaf & DefaultExtension()
                If IO.Path.GetExtension(leaf).Length = 0 AndAlso withExtension <> leaf AndAlso ULFileExists(folder, withExtension) Then
                    leaf = withExtension
                    fullPath = CombinePath(folder, leaf)
                Else
                    DALNELIOBox(GetMsg(1474), "NADANADA", MB_OK, MB_ICONEXCLAMATION, False, Me.Handle.ToInt32) ' The file name or path is not valid.
                    txtFileName.Focus()
                    Return
                End If
            End If

            bReadOnly = cbReadOnly.Checked
            If Not bReadOnly AndAlso Not bSuperUser Then
                ' A file the user may not write back is opened as a read-only copy.
                WaitPointers()
                bReadOnly = Not UniLibAccessor.CanWriteToPath(ULFolderPath(folder))
                ActivePointers()
            End If
        End If

        FileName = fullPath
        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Function IsKnownFolder(ByVal folder As String, ByVal name As String) As Boolean
        If String.Equals(folder, _currentFolder, StringComparison.OrdinalIgnoreCase) Then
            For Each f As String In _currentFolders
                If String.Equals(f, name, StringComparison.OrdinalIgnoreCase) Then Return True
            Next
            Return False
        End If
        ' Another folder: ask the library whether that folder lists the name as a subfolder.
        Dim folders() As String = Nothing
        If ULGetDirectories(ULFolderPath(folder), folders) <> 0 OrElse folders Is Nothing Then Return False
        For Each f As String In folders
            If String.Equals(f, name, StringComparison.OrdinalIgnoreCase) Then Return True
        Next
        Return False
    End Function

    Private Function ULFileExists(ByVal folder As String, ByVal name As String) As Boolean
        If String.Equals(folder, _currentFolder, StringComparison.OrdinalIgnoreCase) Then
            For Each f As String In _currentFiles
                If String.Equals(f, name, StringComparison.OrdinalIgnoreCase) Then Return True
            Next
        End If
        Return ULExists(CombinePath(folder, name))
    End Function
#End Region

#Region "Folder display"
    Private Sub GoUp()
        If _currentFolder = _rootFolder OrElse _currentFolder = UL_PATH_SEPARATOR Then Return
        SpeakButton(GetMsg(11705)) ' Up one level
        ShowFolder(GetParentFolder(_currentFolder), True)
    End Sub

    ''' <summary>
    ''' Reads a folder's subfolders and files and shows them. On failure the previous folder stays.
    ''' </summary>
    Private Function ShowFolder(ByVal folder As String, ByVal bReportError As Boolean) As Boolean
        folder = NormalizeFolder(folder)
        If Not IsInsideRoot(folder) Then folder = _rootFolder

        Dim folders() As String = Nothing
        Dim files() As String = Nothing

        Me.Cursor = Cursors.WaitCursor
        WaitPointers()
        Dim rc As Short = ULGetDirectories(ULFolderPath(folder), folders)
        ' The top of the library holds libraries only; listing files there is an error.
        If rc = 0 AndAlso folder <> UL_PATH_SEPARATOR Then
            If ULGetFiles(ULFolderPath(folder), files) <> 0 Then files = Nothing
        End If
        ActivePointers()
        Me.Cursor = Cursors.Default

        If rc <> 0 Then
            If bReportError Then PostUniLibError(GetMsg(11709), True) ' The folder could not be read
            Return False
        End If

        If folders Is Nothing Then folders = New String() {}
        If files Is Nothing Then files = New String() {}
        Array.Sort(folders, StringComparer.OrdinalIgnoreCase)
        Array.Sort(files, StringComparer.OrdinalIgnoreCase)

        _currentFolder = folder
        _currentFolders = folders
        _currentFiles = files
        _typedPattern = ""

        FillLookIn()
        FillList()
        cmdUp.Enabled = (_currentFolder <> _rootFolder AndAlso _currentFolder <> UL_PATH_SEPARATOR)

        If Not _initializing Then SpeakButton(InsertAtWildCard(GetMsg(9389), FolderDisplayName(_currentFolder))) ' The current folder is %%.
        Return True
    End Function

    ''' <summary>Fills the folder combo with the current folder and the folders above it, down to the allowed top.</summary>
    Private Sub FillLookIn()
        Dim wasInitializing As Boolean = _initializing
        _initializing = True
        cboLookIn.BeginUpdate()
        cboLookIn.Items.Clear()
        _lookInPaths.Clear()

        Dim chain As New List(Of String)
        Dim folder As String = _currentFolder
        Do
            chain.Insert(0, folder)
            If folder = _rootFolder OrElse folder = UL_PATH_SEPARATOR Then Exit Do
            folder = GetParentFolder(folder)
        Loop

        For depth As Integer = 0 To chain.Count - 1
            _lookInPaths.Add(chain(depth))
            cboLookIn.Items.Add(New String(" "c, depth * 2) & FolderDisplayName(chain(depth)))
        Next
        cboLookIn.SelectedIndex = cboLookIn.Items.Count - 1
        cboLookIn.EndUpdate()
        _initializing = wasInitializing
    End Sub

    ''' <summary>Shows the folders, then the files that match the chosen type (or a typed wildcard).</summary>
    Private Sub FillList()
        Dim wasInitializing As Boolean = _initializing
        _initializing = True
        lvFiles.BeginUpdate()
        lvFiles.Items.Clear()

        For Each folder As String In _currentFolders
            Dim item As New ListViewItem(folder)
            item.SubItems.Add(GetMsg(11707)) ' Folder
            item.Tag = ITEM_FOLDER
            lvFiles.Items.Add(item)
        Next

        For Each file As String In _currentFiles
            If Not MatchesFilter(file) Then Continue For
            Dim item As New ListViewItem(file)
            Dim extension As String = IO.Path.GetExtension(file).TrimStart("."c).ToUpperInvariant()
            item.SubItems.Add(If(extension.Length = 0, "", String.Format(GetMsg(11710), extension))) ' {0} file
            item.Tag = ITEM_FILE
            lvFiles.Items.Add(item)
        Next

        lvFiles.EndUpdate()
        _initializing = wasInitializing
    End Sub
#End Region

#Region "Type filter"
    ''' <summary>
    ''' Reads Filter ("description|pattern|description|pattern", a trailing "|" allowed) into the
    ''' type combo; each pattern may list several masks separated by ";".
    ''' </summary>
    Private Sub LoadFilterCombo()
        cboFileType.Items.Clear()
        _filterPatterns.Clear()

        Dim parts() As String = If(Filter, "").Split("|"c)
        For i As Integer = 0 To parts.Length - 2 Step 2
            Dim description As String = parts(i).Trim()
            Dim masks As New List(Of String)
            For Each mask As String In parts(i + 1).Split(";"c)
                If mask.Trim().Length > 0 Then masks.Add(mask.Trim())
            Next
            If description.Length = 0 AndAlso masks.Count = 0 Then Continue For
            If description.Length = 0 Then description = String.Join(";", masks.ToArray())
            cboFileType.Items.Add(description)
            _filterPatterns.Add(masks)
        Next

        If cboFileType.Items.Count = 0 Then
            cboFileType.Items.Add("*.*")
            _filterPatterns.Add(New List(Of String) From {"*.*"})
        End If

        Dim index As Integer = FilterIndex - 1
        If index < 0 Then index = 0
        If index > cboFileType.Items.Count - 1 Then index = cboFileType.Items.Count - 1
        cboFileType.SelectedIndex = index
    End Sub

    Private Function CurrentMasks() As List(Of String)
        If _typedPattern.Length > 0 Then Return New List(Of String)(_typedPattern.Split(";"c))
        Dim index As Integer = cboFileType.SelectedIndex
        If index < 0 OrElse index >= _filterPatterns.Count Then Return New List(Of String)
        Return _filterPatterns(index)
    End Function

    Private Function MatchesFilter(ByVal file As String) As Boolean
        Dim masks As List(Of String) = CurrentMasks()
        If masks.Count = 0 Then Return True
        Dim lowerName As String = file.ToLowerInvariant()
        For Each mask As String In masks
            Dim m As String = mask.Trim().ToLowerInvariant()
            If m.Length = 0 Then Continue For
            If m = "*" OrElse m = "*.*" Then Return True
            ' Brackets and "#" are literal in file masks.
            m = m.Replace("[", "[[]").Replace("#", "[#]")
            If lowerName Like m Then Return True
        Next
        Return False
    End Function

    ''' <summary>The extension of the chosen type's first plain mask, e.g. ".kes" for "*.kes;*.rtf"; "" for "*.*".</summary>
    Private Function DefaultExtension() As String
        For Each mask As String In CurrentMasks()
            Dim m As String = mask.Trim()
            If m.StartsWith("*.") AndAlso m.Length > 2 Then
                Dim extension As String = m.Substring(1)
                If extension.IndexOfAny(New Char() {"*"c, "?"c}) < 0 Then Return extension
            End If
        Next
        Return ""
    End Function
#End Region

#Region "Library access"
    ' Classic literature paths are read with their own access key; the user's key is put back after
    ' each call, as frmUniCopyToMultiple and OpenFileFromNetLibrary do.
    Private Function BeginClassicLit(ByVal strPath As String) As Boolean
        bClassicLit = False
        If UniLibPathIsClassicLit(strPath) Then
            bClassicLit = True
            UniLibSetClassicLitAccessKey()
        End If
        Return bClassicLit
    End Function

    Private Sub EndClassicLit(ByVal bWasClassicLit As Boolean)
        If bWasClassicLit Then
            UniLibAccessor.AccessKey = UniLibAccessKey
            bClassicLit = False
        End If
    End Sub

    Private Function ULGetDirectories(ByVal strPath As String, ByRef arrFolders() As String) As Short
        Dim bWasClassicLit As Boolean = BeginClassicLit(strPath)
        ULGetDirectories = UniLibAccessor.GetDirectories(strPath, False, arrFolders)
        EndClassicLit(bWasClassicLit)
    End Function

    Private Function ULGetFiles(ByVal strPath As String, ByRef arrFiles() As String) As Short
        Dim bWasClassicLit As Boolean = BeginClassicLit(strPath)
        ULGetFiles = UniLibAccessor.GetFiles(strPath, arrFiles)
        EndClassicLit(bWasClassicLit)
    End Function

    Private Function ULExists(ByVal strPath As String) As Boolean
        Dim bWasClassicLit As Boolean = BeginClassicLit(strPath)
        WaitPointers()
        ULExists = UniLibAccessor.Exists(strPath)
        ActivePointers()
        EndClassicLit(bWasClassicLit)
    End Function
#End Region

#Region "Path helpers"
    ''' <summary>"\\UNINETPATH\A\B\" or "A/B" becomes "\A\B"; an empty or local (drive) path becomes "\".</summary>
    Private Function NormalizeFolder(ByVal folder As String) As String
        If String.IsNullOrEmpty(folder) Then Return UL_PATH_SEPARATOR
        folder = RemoveUniLibPrefix(folder.Trim().Replace("/"c, "\"c))
        If folder.Contains(":") OrElse folder.StartsWith("\\") Then Return UL_PATH_SEPARATOR
        Return ResolvePath(folder)
    End Function

    ''' <summary>
    ''' Resolves "." and ".." and drops empty parts: "\A\B\..\C\" becomes "\A\C"; ".." above
    ''' the top stays at "\".
    ''' </summary>
    Private Function ResolvePath(ByVal path As String) As String
        Dim parts As New List(Of String)
        For Each part As String In path.Split("\"c)
            Dim p As String = part.Trim()
            If p.Length = 0 OrElse p = "." Then Continue For
            If p = ".." Then
                If parts.Count > 0 Then parts.RemoveAt(parts.Count - 1)
                Continue For
            End If
            parts.Add(part)
        Next
        Return UL_PATH_SEPARATOR & String.Join(UL_PATH_SEPARATOR, parts.ToArray())
    End Function

    ''' <summary>The form the accessor lists folders by: "\" or "\A\B\".</summary>
    Private Function ULFolderPath(ByVal folder As String) As String
        If folder = UL_PATH_SEPARATOR Then Return UL_PATH_SEPARATOR
        Return folder & UL_PATH_SEPARATOR
    End Function

    Private Function CombinePath(ByVal folder As String, ByVal name As String) As String
        If folder.EndsWith(UL_PATH_SEPARATOR) Then Return folder & name
        Return folder & UL_PATH_SEPARATOR & name
    End Function

    Private Function GetParentFolder(ByVal path As String) As String
        Dim trimmed As String = path.TrimEnd("\"c)
        Dim pos As Integer = trimmed.LastIndexOf("\"c)
        If pos <= 0 Then Return UL_PATH_SEPARATOR
        Return trimmed.Substring(0, pos)
    End Function

    Private Function GetLeafName(ByVal path As String) As String
        Dim trimmed As String = path.Replace("/"c, "\"c).TrimEnd("\"c)
        Dim pos As Integer = trimmed.LastIndexOf("\"c)
        If pos < 0 Then Return trimmed
        Return trimmed.Substring(pos + 1)
    End Function

    Private Function IsInsideRoot(ByVal folder As String) As Boolean
        If _rootFolder = UL_PATH_SEPARATOR Then Return True
        Return String.Equals(folder, _rootFolder, StringComparison.OrdinalIgnoreCase) OrElse
            folder.StartsWith(_rootFolder & UL_PATH_SEPARATOR, StringComparison.OrdinalIgnoreCase)
    End Function

    Private Function FolderDisplayName(ByVal folder As String) As String
        If folder = UL_PATH_SEPARATOR Then Return GetMsg(9351) ' Library
        Return GetLeafName(folder)
    End Function
#End Region

End Class
