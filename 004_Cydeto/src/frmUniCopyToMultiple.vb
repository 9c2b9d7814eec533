Imports System.IO
Imports KWSClasses

Public Class frmUniCopyToMultiple

#Region "Private data"
  Private _studentFoldersList As List(Of String)
  Private _initializing As Boolean
  Private Const UL_PATH_SEPARATOR As String = "\"

#End Region

#Region "Public data"
  Public InitialDirectory As String
  Public SourceFileName As String
  Public NewFolderName As String
  Public DestinationFileName As String
  Public DestinationList As List(Of String)
  Public AnnotationsType As KWSCopyToMultipleRequestAnnotationType
  ''' <summary>
  ''' This reads the checkbox directly; it is not copied when Copy is pressed.
  ''' </summary>
  Public ReadOnly Property OverWriteIfExisting() As Boolean
    Get
      Return _overwriteIfExistingCheckBox.Checked
    End Get
  End Property
  Public UserIsAStudent As Boolean
#End Region

#Region "Form load"
  Private Sub frmUniCopyToMultiple_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    ' This flag makes the TextChanged and CheckStateChanged handlers return early while defaults
    ' are loaded and the tree is filled. Without it, setting the defaults would run the
    ' copy-to-all handling and the Copy button check in the middle of setup.
    _initializing = True  'Per VSTS bug fix 22.21.5547.83481: Copy to Multiple: Uncheck "Clear All" then check it again, all sub folders still show check - "Clear All" acted not according to expected result

    'where to store the iterated folder list
    DestinationList = New List(Of String)
    _studentFoldersList = New List(Of String)

    ' Owner drawing is needed so DrawNode fires and can hide the top-level checkboxes.
    _destinationTreeView.DrawMode = TreeViewDrawMode.OwnerDrawAll

    WaitPointers()
    ' The text must come from the language table before SetControlDefaults runs, because the
    ' defaults then overwrite the file name text and check states.
    LoadDesignerText()    'set initial text in all controls from the language table
    SetControlDefaults()  'now store current text as the defaults
    LoadTreeView()
    ActivePointers()
    _initializing = False
  End Sub
  Private Sub _copyButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _copyButton.Click

    DestinationList.Clear()

    ' On failure this returns without setting DialogResult, so the dialog stays open.
    If Not UniLibAccessor.CanCopyFromPath(SourceFileName) Then
      DALNELIOBox(GetMsg(10535), "NADANADA", MB_OK, MB_ICONEXCLAMATION, False, Me.Handle.ToInt32)
      Return
    End If

    ' The result is empty only when both the name and the extension are empty; then the source
    ' file name is used as it is. For example, "doc" and ".ext" give "doc.ext", or "name_doc.ext"
    ' when the user-name prefix is checked.
    Dim destination As String = _filenameTextBox.Text & _fileExtentionLabel.Text
    If String.IsNullOrEmpty(destination) Then destination = Path.GetFileName(SourceFileName)
    If _prependFileNameWithUserNameCheckBox.Checked Then destination = gUserName & "_" & destination
    DestinationFileName = destination
    ' NewFolderName is assigned only when the box is checked; otherwise it keeps whatever value it
    ' already had.
    If _createNewFolderCheckBox.CheckState = CheckState.Checked Then NewFolderName = _newFolderNameTextBox.Text
    BuildDestinationList(_destinationTreeView.Nodes, DestinationList)

    AnnotationsType = GetSelectedAnnotationsType()

    DialogResult = Windows.Forms.DialogResult.OK
    Close()   ' and close now that info has been retrieved.
  End Sub

  Private Sub _cancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _cancelButton.Click
    DialogResult = Windows.Forms.DialogResult.Cancel
    Close()   ' and close now .
  End Sub

  Private Sub _helpButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _helpButton.Click
    HelpTopic("Copy_to_Multiple_Destinations")
  End Sub

#End Region

#Region "TreeView events"
  Private Sub _destinationTreeView_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles _destinationTreeView.AfterSelect
    PopulateNode(e.Node)
    SpeakButton(e.Node.Text)
  End Sub
  Private Sub _destinationTreeView_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles _destinationTreeView.AfterCheck
    CheckCopyButtonEnable()
  End Sub
  Private Sub _destinationTreeView_DrawNode(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawTreeNodeEventArgs) Handles _destinationTreeView.DrawNode
    'Hide any checkbox at level 0 of the display.
    'This is to avoid ambiguity about the meaning of individual parent checkboxes at the top level.
    If e.Node.Level = 0 Then TreeViewExtensions.HideCheckBox(e.Node)
    e.DrawDefault = True
  End Sub
#End Region

#Region "TextBox events"
  Private Sub _filenameTextBox_Changed(ByVal sender As Object, ByVal e As System.EventArgs) Handles _filenameTextBox.TextChanged
    If _initializing Then Return 'pin down the bug explained in form load
    CheckCopyButtonEnable()
  End Sub
#End Region

#Region "CheckBox events"

  Private Sub _createNewFolder_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _createNewFolderCheckBox.CheckStateChanged
    Me._newFolderNameTextBox.Enabled = Me._createNewFolderCheckBox.CheckState = CheckState.Checked
    If _createNewFolderCheckBox.CheckState = CheckState.Checked Then _newFolderNameTextBox.Focus()
  End Sub
  Private Sub _copyToAllStudentsCheckBox_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _copyToAllStudentsCheckBox.CheckStateChanged
    HandleCopyToAllStudentsChange(_copyToAllStudentsCheckBox.CheckState = CheckState.Unchecked)
    CheckCopyButtonEnable()
  End Sub
#End Region

  Private Sub HandleTextBoxKeyPress(sender As Object, e As KeyPressEventArgs) Handles _filenameTextBox.KeyPress, _newFolderNameTextBox.KeyPress
    ' Backspace (8) is allowed. Otherwise only letters, in either case because of ToLower, digits
    ' and underscore are accepted, so dots and spaces cannot be typed.
    If Asc(e.KeyChar) = 8 Then Return ' allow backspace
    Dim validCharacters As String = "abcdefghijklmnopqrstuvwxyz0123456789_"
    If Not validCharacters.Contains(e.KeyChar.ToString.ToLower) Then
      e.KeyChar = ControlChars.NullChar
      e.Handled = True
    End If
  End Sub

  Private Function GetSelectedAnnotationsType() As KWSCopyToMultipleRequestAnnotationType

    Dim annotationType As KWSCopyToMultipleRequestAnnotationType = Nothing
    Dim selectedControlName As String = "Not_Set"
    For Each ctl As Object In _annotationSourceGroupBox.Controls
      If TypeOf ctl Is RadioButton Then
        Dim rb As RadioButton = DirectCast(ctl, RadioButton)
        If rb.Checked Then
          selectedControlName = rb.Name
          Select Case selectedControlName
            Case _annotaionSource_OwnerRadioButton.Name
              annotationType = KWSCopyToMultipleRequestAnnotationType.Owner
            Case _annotationSource_LoggedInUserRadioButton.Name
              annotationType = KWSCopyToMultipleRequestAnnotationType.LoggedInUser
            Case _annotationSource_DestinationRadioButton.Name
              annotationType = KWSCopyToMultipleRequestAnnotationType.Destination
          End Select
          Exit For
        End If
      End If
    Next
    ' Throws when no radio button in the group box is checked, or when the checked one matches
    ' none of the three names, because annotationType then keeps its default value.
    If annotationType = Nothing Then Throw New ArgumentOutOfRangeException("An undefined annotation source radio button has been detected: " & selectedControlName)
    Return annotationType
  End Function
  ''' <summary>
  ''' Builds destination paths from the checked nodes. In student mode it ignores the tree and
  ''' returns one "\&lt;folder&gt;\private" entry per student folder. Otherwise each child path is
  ''' prefixed with its parent's text: a checked child "B" under "A" comes back as "\A\B", while a
  ''' checked node at the current level is added as its bare text.
  ''' </summary>
  Private Sub BuildDestinationList(nodes As TreeNodeCollection, ByRef selectedList As List(Of String))

    If nodes Is Nothing Or nodes.Count = 0 Then Return

    If selectedList Is Nothing Then selectedList = New List(Of String)

    If _studentFoldersList.Count > 0 Then
      For Each s As String In _studentFoldersList
        selectedList.Add(String.Format("{0}{1}{0}{2}", UL_PATH_SEPARATOR, s, "private"))
      Next
    Else
      'Scan all nodes recursively and if checked, add to our list.
      For Each node As TreeNode In nodes
        Dim subselectedlist As New List(Of String)
        BuildDestinationList(node.Nodes, subselectedlist)
        'The list of strings returned for this node consists of those of its children that are checked; they are prefixed with this node's name.
        For Each subdir As String In subselectedlist
          selectedList.Add(String.Format("{0}{1}{0}{2}", UL_PATH_SEPARATOR, node.Text, subdir))
        Next
        'Now handle this folder itself: if it is checked, add it as well.
        If node.Checked Then selectedList.Add(node.Text)
      Next
    End If

  End Sub
  Private Sub LoadTreeView()
    BuildInitialFolderList()
    If _destinationTreeView.Nodes.Count > 0 Then PopulateNode(_destinationTreeView.Nodes.Item(0))
  End Sub
  Private Sub SetControlDefaults()

    _createNewFolderCheckBox.CheckState = CheckState.Unchecked
    _newFolderNameTextBox.Enabled = False
    ' Owner is the default, so a radio button is checked when Copy is pressed.
    _annotaionSource_OwnerRadioButton.Checked = True
    _copyToAllStudentsCheckBox.CheckState = CheckState.Unchecked
    _copyToAllStudentsCheckBox.Visible = Not UserIsAStudent  'Students cannot use the "copy to all" feature.
    _prependFileNameWithUserNameCheckBox.CheckState = CheckState.Unchecked
    _copyButton.Enabled = False
    UpdateFileNameControls()
  End Sub
  Private Sub UpdateFileNameControls()
    _fileExtentionLabel.Text = String.Empty
    _filenameTextBox.Text = String.Empty
    DestinationFileName = String.Empty
    ' The caller must set SourceFileName before the form loads. For example, "\lib\doc.ext" fills
    ' the label with ".ext" and the text box with "doc".
    If String.IsNullOrEmpty(SourceFileName) Then Throw New InvalidOperationException("There is no source fileaname set when opening this dialog - this should not happen.")
    _fileExtentionLabel.Text = Path.GetExtension(SourceFileName)
    _filenameTextBox.Text = Path.GetFileNameWithoutExtension(SourceFileName)
  End Sub
  Private Sub LoadDesignerText()
    Text = GetMsg(10519)                  'Copy to Multiple Destinations
    _copyButton.Text = GetMsg(10520)      'Copy
    _cancelButton.Text = GetMsg(10521)    'Cancel
    _helpButton.Text = GetMsg(10522)      'Help
    _filenameLabel.Text = GetMsg(10523)   'File Name:
    _destinationLabel.Text = GetMsg(10524) 'Destination:
    _createNewFolderCheckBox.Text = GetMsg(10525)           'Create New Folder
    _annotationSourceGroupBox.Text = GetMsg(10526)          'Annotation source:
    _annotaionSource_OwnerRadioButton.Text = GetMsg(10527)  'Owner Radio Button
    _annotationSource_LoggedInUserRadioButton.Text = GetMsg(10528) 'Logged in User Radio button
    _annotationSource_DestinationRadioButton.Text = GetMsg(10529)  'Destination Radio button
    _copyToAllStudentsCheckBox.Text = GetMsg(10535)  'Copy To All Students
    _overwriteIfExistingCheckBox.Text = GetMsg(10539)                'Overwrite Existing File
    _prependFileNameWithUserNameCheckBox.Text = GetMsg(10540)        'Prepend File Name With User Name
    InjectBoundsIntoWinForm(Me)
  End Sub
  Private Sub BuildInitialFolderList()
    Dim folders() As String = Nothing
    Dim node As TreeNode = Nothing

    _destinationTreeView.Nodes.Clear()
    _destinationTreeView.PathSeparator = UL_PATH_SEPARATOR

    ' If the root listing fails, the tree stays empty and InitialDirectory is left as it was.
    If ULGetDirectories(UL_PATH_SEPARATOR, folders) <> 0 OrElse folders Is Nothing Then Return
    If String.IsNullOrEmpty(InitialDirectory) Then InitialDirectory = GetUserFolder()

    For Each folder As String In folders
      _destinationTreeView.Nodes.Add(folder, folder)
    Next
    SmartSelectFolder(InitialDirectory)
  End Sub
  Private Sub CheckCopyButtonEnable()
    ' Copy needs a file name and, in addition, either copy-to-all with at least one student folder
    ' listed or at least one checked node anywhere in the tree.
    _copyButton.Enabled = Not String.IsNullOrEmpty(_filenameTextBox.Text) AndAlso
      ((_copyToAllStudentsCheckBox.Checked AndAlso _destinationTreeView.Nodes.Count > 0) Or
      treeHasAtLeastOneCheckedNode(_destinationTreeView))
  End Sub
  Private Function GetUserFolder() As String
    Return String.Format("{0}{1}{0}", UL_PATH_SEPARATOR, modCredentials.UserName)
  End Function
  Private Sub DoSetupCopyToAllStudents(clearOnly As Boolean)
    _studentFoldersList.Clear()
    If clearOnly Then Return
    Dim folders() As String = {}
    UniLibAccessor.GetManagedDirectories(True, folders)
    If folders.Length > 0 Then _studentFoldersList.AddRange(folders)
  End Sub
  Private Function ULGetDirectories(strPath As String, ByRef arrFolders() As String) As Short

    'Preflight a classic or classic lit path by checking whether we need special processing for this type of path.
    bClassicLit = False
    If UniLibPathIsClassicLit(strPath) Then
      bClassicLit = True
      UniLibSetClassicLitAccessKey()
    End If

    ' A return value of 0 means success; the callers treat anything else as no folders.
    ULGetDirectories = UniLibAccessor.GetDirectories(strPath, False, arrFolders)

    ' Restores the regular access key after a classic-lit lookup so later calls do not use the
    ' classic-lit key.
    If bClassicLit Then
      UniLibAccessor.AccessKey = UniLibAccessKey
      bClassicLit = False
    End If

  End Function
  Private Sub SmartSelectFolder(folderName As String)

    If String.IsNullOrEmpty(folderName) Then Return
    Dim folders() As String = Nothing
    If folderName.EndsWith(UL_PATH_SEPARATOR) Then folderName = folderName.Substring(0, folderName.Length - 1)
    Dim pathParts() = folderName.Split("\")
    Dim nodes As TreeNodeCollection
    Dim folder As Int16 = 0
    nodes = _destinationTreeView.Nodes
    Dim node As TreeNode = Nothing

    ' Parts that are empty, such as the one before a leading "\", are skipped. Each folder along
    ' the path is populated so the next part has children to match. Only the last part is
    ' selected, which raises AfterSelect.
    For folder = 0 To pathParts.Length - 1
      If pathParts(folder).Length = 0 Then Continue For
      For Each node In nodes
        If node.Text = pathParts(folder) Then
          If folder = pathParts.Length - 1 Then
            _destinationTreeView.SelectedNode = node
          Else
            PopulateNode(node)
          End If
          Exit For
        End If
      Next
      If node IsNot Nothing Then nodes = node.Nodes
    Next
  End Sub

  Private Sub PopulateNode(node As TreeNode)
    'Read and load the node if it is on disk and not already loaded
    Dim folders() As String = Nothing
    ' A Tag of "1" marks a node whose children were already read. It is set even when the listing
    ' fails, so a node is read at most once and its children are never added twice.
    If node.Tag = "1" Then Return
    ' Builds the lookup path from FullPath with "\" as the separator, so node "B" under "A" is
    ' read as "\A\B\".
    Dim path As String = String.Format("{0}{1}{0}", UL_PATH_SEPARATOR, node.FullPath)
    If 0 = ULGetDirectories(path, folders) Then
      If folders IsNot Nothing Then
        For Each folder As String In folders
          node.Nodes.Add(folder, folder)
        Next
      End If
    End If
    node.Tag = "1"
  End Sub
  Private Sub HandleCopyToAllStudentsChange(revertToShowAllFolders As Boolean)

    If _initializing Then Return 'pin down the bug referred to in FormLoad - copy to multiple: uncheck and check again causes everything to be checked.

    ' Switching to student mode clears the tree, so any checked folders are thrown away. The
    ' message tells the user about this first.
    If Not revertToShowAllFolders AndAlso treeHasAtLeastOneCheckedNode(_destinationTreeView) Then
      DALNELIOBox(GetMsg(10543), "NADANADA", MB_OK, MB_ICONINFORMATION, False, Me.Handle.ToInt32)
    End If

    WaitPointers()
    DoSetupCopyToAllStudents(revertToShowAllFolders)
    'DO NOT populate since if you collapse the parent node, populate will be called again and add back all the children
    If revertToShowAllFolders Then
      LoadTreeView()
    Else
      _destinationTreeView.Nodes.Clear()
      For Each s As String In _studentFoldersList
        _destinationTreeView.Nodes.Add(s)
      Next
    End If

    ' In student mode the tree is only a list of targets, so it is disabled to stop selection and
    ' expanding.
    _destinationTreeView.Enabled = revertToShowAllFolders

    ActivePointers()

  End Sub
  Private Function nodeHasAtLeastOneCheckedChildNode(node As TreeNode) As Boolean
    'Wrapper for startup error scenario: node passed in that has not been loaded.
    If node Is Nothing Then Throw New ArgumentException("node cannot be null.")

    'If this is a checked node, return true with no further processing
    If node.Checked Then Return True
    'For an unchecked node, recurse to children until a checked node is found
    For Each subnode As TreeNode In node.Nodes
      'Recursive call. If any child (sub-collection) has a checked node, then the value will be true, else it falls through to the false at the end.
      If nodeHasAtLeastOneCheckedChildNode(subnode) Then Return True
    Next
    'No child node of any branch for this item found a check node, so return false.
    Return False
  End Function
  Private Function treeHasAtLeastOneCheckedNode(tree As TreeView) As Boolean
    'Wrapper for startup error scenario: treeview passed in that has not been loaded.
    If tree Is Nothing Then Throw New ArgumentException("tree cannot be null.")
    For Each subnode As TreeNode In tree.Nodes
      'Recursive call. If any child (sub-collection) has a checked node, then the value will be true, else it falls through to the false at the end.
      If nodeHasAtLeastOneCheckedChildNode(subnode) Then Return True
    Next
    Return False
  End Function

End Class
