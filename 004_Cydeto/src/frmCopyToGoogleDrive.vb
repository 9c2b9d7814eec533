' Builds a modal picker that signs in to Google Drive, lets the user browse folders, and has them
' choose a destination folder and file name for FileToBeCopied. The caller gets the result through
' DialogResult, FileNameTextBox and SelectedFolderId. The constructor lays out the controls and
' starts authorization on a BackgroundWorker, and that worker's completion handler stores the
' DriveService and unlocks the folder tree. Each tree selection starts a chain of enumeration
' workers, one per result page, which add subfolders as child nodes and files to the list.
' DialogCancellationTokenSource is shared by all workers and cancelled when the form closes, while
' a per-selection source lets a new selection abandon the previous chain.
Imports System.ComponentModel
Imports System.IO
Imports System.Threading
Imports Google.Apis.Drive.v3

Public Class frmCopyToGoogleDrive
    Inherits Form

    ''' <summary>
    ''' Assigned when authorization completes and used by the enumeration workers. None of them can
    ''' start earlier, because the split viewer holding the tree stays disabled until then.
    ''' </summary>
    Private service As DriveService

    ''' <summary>
    ''' Every non-folder file loaded for the selected node, across all pages so far, whether
    ''' supported or not. The duplicate-name check in Copy searches it.
    ''' </summary>
    Private documentList As List(Of ListViewItem)
    ''' <summary>
    ''' The subset of documentList whose MIME type or extension is in the GoogleDriveClient support
    ''' lists.
    ''' </summary>
    Private supportedDocumentSet As HashSet(Of ListViewItem)

    ''' <summary>
    ''' Owned by the current enumeration chain. It is cancelled when a new node is selected and set
    ''' to Nothing once the chain's last page arrives.
    ''' </summary>
    Private fileEnumeratorWorkerCancellationSource As CancellationTokenSource
    ''' <summary>
    ''' Links the dialog token with the per-selection token, so either closing the form or selecting
    ''' another node cancels the running request. It is disposed when the next selection replaces
    ''' it.
    ''' </summary>
    Private fileEnumeratorLinkedCancellationSource As CancellationTokenSource

    Public Property ViewerContainer As Panel
    Public Property SplitViewer As SplitContainer
    Public Property FolderViewer As TreeView
    Public Property DocumentListViewer As ListView
    Public Property StatusLabel As Label
    Public Property ProgressBar As ProgressBar
    Public Property CopyButton As Button
    Public Property CancellationButton As Button
    Public Property FilterComboBox As ComboBox
    Public Property FileNameLabel As Label
    Public Property FileNameTextBox As TextBox
    ''' <summary>The chosen folder's node key, kept by Copy: the tree's selection is gone once the dialog closes.</summary>
    Public Property SelectedFolderId As String
    Public Property FileExtensionLabel As Label

    ''' <summary>
    ''' Local path of the file being copied. It is read when authorization completes to fill the
    ''' name box with its base name and the label with its extension.
    ''' </summary>
    Public Property FileToBeCopied As String
    ''' <summary>
    ''' Created in the constructor before Authorize, because the authorization worker reads its
    ''' token straight away; cancelled in OnFormClosing.
    ''' </summary>
    Public Property DialogCancellationTokenSource As CancellationTokenSource

    Public Sub New()

        ClientSize = New Size(600, 400)
        MinimizeBox = False
        MaximizeBox = False
        ControlBox = True
        ShowInTaskbar = False
        FormBorderStyle = FormBorderStyle.FixedDialog
        Text = GetMsg(10484)
        Name = "frmCopyToGoogleDrive"

        documentList = New List(Of ListViewItem)
        supportedDocumentSet = New HashSet(Of ListViewItem)

        ViewerContainer = New Panel With {.Left = 20, .Width = 560, .Top = 20, .Height = 275, .Name = "viewerContainter"}
        Controls.Add(ViewerContainer)

        ' The tree and list cannot be used until authorization succeeds and enables this
        ' container.
        SplitViewer = New SplitContainer With {.Dock = DockStyle.Fill, .Enabled = False, .Name = "splitViewer"}
        ViewerContainer.Controls.Add(SplitViewer)

        FolderViewer = New TreeView With {.Dock = DockStyle.Fill, .Width = 275, .Name = "folderViewer"}
        SplitViewer.Panel1.Controls.Add(FolderViewer)
        AddHandler FolderViewer.AfterSelect, AddressOf FolderViewer_AfterSelect

        DocumentListViewer = New ListView With {.Dock = DockStyle.Fill, .Width = 275, .HideSelection = False, .Enabled = False, .MultiSelect = False, .View = View.List, .Name = "docListViewer"}
        SplitViewer.Panel2.Controls.Add(DocumentListViewer)

        ' A double-click runs the same Copy handler as the button, which targets the selected
        ' folder whichever document was clicked.
        AddHandler DocumentListViewer.DoubleClick, AddressOf Copy
        AddHandler DocumentListViewer.ItemSelectionChanged, AddressOf DocumentList_ItemSelectionChanged

        StatusLabel = New Label With {.Left = 20, .Top = 360, .Width = 210, .Height = 30, .TextAlign = ContentAlignment.MiddleLeft, .Name = "lblStatus", .Visible = True}
        Controls.Add(StatusLabel)

        FileNameLabel = New Label With {.Left = 20, .Top = 320, .Width = 90, .Height = 20, .Text = GetMsg(10487), .TextAlign = ContentAlignment.MiddleLeft, .Name = "fileNameLabel", .Visible = False}
        Controls.Add(FileNameLabel)

        FileNameTextBox = New TextBox With {.Left = 120, .Top = 320, .Width = 350, .Height = 30, .TextAlign = HorizontalAlignment.Left, .Name = "fileNameTextBox", .Visible = False}
        Controls.Add(FileNameTextBox)

        ' .EXT is a placeholder; the real upper-cased extension replaces it after authorization.
        FileExtensionLabel = New Label With {.Left = FileNameTextBox.Left + FileNameTextBox.Width + 5, .Top = 320, .Width = 50, .Height = 20, .Text = ".EXT", .TextAlign = ContentAlignment.MiddleLeft, .Name = "FileNameLabel", .Visible = False}
        Controls.Add(FileExtensionLabel)

        ProgressBar = New ProgressBar With {.Left = 240, .Top = 365, .Width = 100, .Height = 20, .Visible = False, .Style = ProgressBarStyle.Marquee, .Name = "progressBar"}
        Controls.Add(ProgressBar)

        CopyButton = New Button With {.Text = GetMsg(10486), .Left = 470, .Width = 50, .Top = 360, .Height = 30, .Enabled = False, .Name = "btnOpen"}
        Controls.Add(CopyButton)
        ' AcceptButton makes Enter run Copy, and CancelButton below makes Escape run Cancel.
        AcceptButton = CopyButton

        AddHandler CopyButton.Click, AddressOf Copy
        AddHandler CopyButton.Enter, AddressOf CopyButton_Enter

        CancellationButton = New Button With {.Text = GetMsg(1001), .Left = 530, .Width = 50, .Top = 360, .Height = 30, .Name = "btnCancel"}
        Controls.Add(CancellationButton)
        CancelButton = CancellationButton

        AddHandler CancellationButton.Click, AddressOf Cancel
        AddHandler CancellationButton.Enter, AddressOf CancellationButton_Enter

        InjectBoundsIntoWinForm(Me)

        DialogCancellationTokenSource = New CancellationTokenSource()

        ' Authorization runs in the background, so the constructor returns with the status message
        ' and marquee progress showing.
        Authorize()
    End Sub

    Private Sub Authorize()

        SetStatus(GetMsg(10485))
        ProgressBar.Visible = True

        Dim worker As New BackgroundWorker()
        AddHandler worker.DoWork, AddressOf AuthorizationWorker_DoWork
        AddHandler worker.RunWorkerCompleted, AddressOf AuthorizationWorker_RunWorkerCompleted
        worker.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' Runs on a worker thread and touches no controls, handing the DriveService back through
    ''' args.Result. A cancellation from the dialog token marks the run cancelled, and any other
    ''' exception surfaces as args.Error.
    ''' </summary>
    Private Sub AuthorizationWorker_DoWork(sender As Object, args As System.ComponentModel.DoWorkEventArgs)

        Try
            args.Result = GoogleDriveClient.AuthorizeAccess(DialogCancellationTokenSource.Token)
        Catch oce As OperationCanceledException
            args.Cancel = True
        End Try
    End Sub

    ''' <summary>
    ''' Runs back on the UI thread. The only cancel source is the dialog token, so a cancelled run
    ''' means the form is closing and nothing is shown. A failure shows a message and closes the
    ''' dialog with Cancel.
    ''' </summary>
    Private Sub AuthorizationWorker_RunWorkerCompleted(sender As Object, args As System.ComponentModel.RunWorkerCompletedEventArgs)

        If args.Cancelled Then
            Return
        ElseIf Not (args.Error Is Nothing) Then
            DALNELIOBox(GetMsg(10302), "", MB_OK, MB_ICONEXCLAMATION, False, 0)
            DialogResult = DialogResult.Cancel
            Return
        End If

        service = DirectCast(args.Result, DriveService)
        ' Only the first root node gets a key ("root"). The other two have an empty key, which the
        ' enumeration worker and Copy use to tell them apart from real folders.
        FolderViewer.Nodes.Add("root", GetMsg(10453))
        FolderViewer.Nodes.Add(GetMsg(10454))
        FolderViewer.Nodes.Add(GetMsg(10765))

        SplitViewer.Enabled = True
        FileNameLabel.Visible = True
        FileNameTextBox.Enabled = True
        FileNameTextBox.Visible = True
        ' For C:\docs\report.txt the box shows report and the label shows .TXT; the user edits
        ' only the base name.
        FileNameTextBox.Text = GetBaseFileNameToBeCopied()

        FileExtensionLabel.Visible = True
        FileExtensionLabel.Text = Path.GetExtension(FileToBeCopied).ToUpper()
        CopyButton.Enabled = True

        ProgressBar.Visible = False
        SetStatus(Nothing)

        FolderViewer.Focus()
    End Sub

    Private Sub FolderViewer_AfterSelect(sender As Object, args As TreeViewEventArgs)
        EnumerateFilesInNode(args.Node)
    End Sub

    Private Function CreateNewFileEnumerationWorker() As ComponentModel.BackgroundWorker

        Dim worker As New BackgroundWorker()
        AddHandler worker.DoWork, AddressOf FileEnumeratorWorker_DoWork
        AddHandler worker.RunWorkerCompleted, AddressOf FileEnumeratorWorker_RunWorkerCompleted
        Return worker
    End Function

    ''' <summary>
    ''' Restarts enumeration for node. It cancels any chain still running, empties the node's
    ''' children and all document collections, and starts the first page request with a fresh linked
    ''' token. Because the children are cleared, reselecting a node always reloads it.
    ''' </summary>
    Private Sub EnumerateFilesInNode(node As TreeNode)

        If (Not (fileEnumeratorWorkerCancellationSource Is Nothing)) Then
            fileEnumeratorWorkerCancellationSource.Cancel()
        End If

        SetStatus(GetMsg(10300))
        ProgressBar.Visible = True

        node.Nodes.Clear()
        documentList.Clear()
        supportedDocumentSet.Clear()
        DocumentListViewer.Items.Clear()

        If (Not (fileEnumeratorLinkedCancellationSource Is Nothing)) Then
            fileEnumeratorLinkedCancellationSource.Dispose()
        End If
        fileEnumeratorWorkerCancellationSource = New CancellationTokenSource()
        fileEnumeratorLinkedCancellationSource = CancellationTokenSource.CreateLinkedTokenSource(DialogCancellationTokenSource.Token, fileEnumeratorWorkerCancellationSource.Token)
        Dim linkedToken = fileEnumeratorLinkedCancellationSource.Token

        Dim args As New GoogleDriveClient.GoogleDriveLoadFolderArguments With {
            .CancelToken = linkedToken,
            .FolderId = node.Name,
            .NodeName = node.Text,
            .PageToken = Nothing
        }

        Dim worker As ComponentModel.BackgroundWorker = CreateNewFileEnumerationWorker()
        worker.RunWorkerAsync(args)
    End Sub

    ''' <summary>
    ''' Picks one of three listings from the node. The empty-key node whose text matches the drives
    ''' label lists shared drives, any other empty-key node lists items shared with the user, and a
    ''' keyed node lists the non-trashed children of that folder or drive id. Only one of DriveList
    ''' or FileList is filled in the result.
    ''' </summary>
    Private Sub FileEnumeratorWorker_DoWork(sender As Object, args As System.ComponentModel.DoWorkEventArgs)

        Dim arguments As GoogleDriveClient.GoogleDriveLoadFolderArguments = DirectCast(args.Argument, GoogleDriveClient.GoogleDriveLoadFolderArguments)

        Try
            If (arguments.NodeName = GetMsg(10765) AndAlso
                String.IsNullOrEmpty(arguments.FolderId)) Then

                Dim listRequest = service.Drives.List()
                listRequest.PageToken = arguments.PageToken
                Dim driveTask As Task(Of Google.Apis.Drive.v3.Data.DriveList) = Nothing

                Try
                    driveTask = listRequest.ExecuteAsync(arguments.CancelToken)
                    ' Waiting with the token turns cancellation into OperationCanceledException,
                    ' which is caught to mark the run cancelled; other failures reach args.Error.
                    driveTask.Wait(arguments.CancelToken)
                    args.Result = New GoogleDriveClient.GoogleDriveLoadFolderResults() With {
                        .CancelToken = arguments.CancelToken,
                        .FolderId = arguments.FolderId,
                        .DriveList = driveTask.Result
                    }
                Catch oce As OperationCanceledException
                    args.Cancel = True
                End Try
            Else
                Dim listRequest = service.Files.List()

                If (Not String.IsNullOrEmpty(arguments.FolderId)) Then
                    ' The node key is a folder or shared-drive id; a key of abc gives the query
                    ' 'abc' in parents and trashed = false.
                    listRequest.Q = $"'{arguments.FolderId}' in parents and trashed = false"
                Else
                    listRequest.Q = "sharedWithMe = true and trashed = false"
                End If

                listRequest.PageToken = arguments.PageToken
                ' All fields are requested so that MimeType and FileExtension are filled in; they
                ' are used to separate folders from files and to judge support.
                listRequest.Fields = "*"
                ' Both flags let the listing include items held in shared drives, which the
                ' shared-drive child nodes point to.
                listRequest.IncludeTeamDriveItems = True
                listRequest.SupportsTeamDrives = True

                Dim fileTask As Task(Of Google.Apis.Drive.v3.Data.FileList) = Nothing

                Try
                    fileTask = listRequest.ExecuteAsync(arguments.CancelToken)
                    fileTask.Wait(arguments.CancelToken)
                    args.Result = New GoogleDriveClient.GoogleDriveLoadFolderResults() With {
                        .CancelToken = arguments.CancelToken,
                        .FolderId = arguments.FolderId,
                        .FileList = fileTask.Result
                    }
                Catch oce As OperationCanceledException
                    args.Cancel = True
                End Try
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the UI thread once per page and either finishes the chain or queues the next page.
    ''' </summary>
    Private Sub FileEnumeratorWorker_RunWorkerCompleted(sender As Object, args As System.ComponentModel.RunWorkerCompletedEventArgs)

        If (args.Cancelled) Then
            Return
        ElseIf Not (args.Error Is Nothing) Then
            DALNELIOBox(GetMsg(10303), "", MB_OK, MB_ICONEXCLAMATION, False, 0)
            DialogResult = DialogResult.Cancel
            Return
        End If

        Try
            Dim response As GoogleDriveClient.GoogleDriveLoadFolderResults = DirectCast(args.Result, GoogleDriveClient.GoogleDriveLoadFolderResults)

            ' A superseded chain's request can finish after a new node is selected. Its token is
            ' then cancelled, so its items are dropped instead of landing under the new
            ' SelectedNode.
            If (response.CancelToken.IsCancellationRequested) Then
                Return
            End If

            Dim newDocuments As New List(Of ListViewItem)

            Dim pageToken As String = Nothing

            If Not (response.DriveList Is Nothing) Then
                For Each d As Google.Apis.Drive.v3.Data.Drive In response.DriveList.Drives
                    ' Each shared drive becomes a child node keyed by its drive id, so selecting
                    ' it later lists its top-level items like a folder.
                    FolderViewer.SelectedNode.Nodes.Add(d.Id, d.Name)
                Next

                pageToken = response.DriveList.NextPageToken
            End If

            If Not (response.FileList Is Nothing) Then
                For Each file In response.FileList.Files

                    If (file.MimeType = "application/vnd.google-apps.folder") Then
                        FolderViewer.SelectedNode.Nodes.Add(file.Id, file.Name)
                    Else

                        Dim isKnownGoogleDocument As Boolean = GoogleDriveClient.SupportedGoogleDocMimeTypes.Contains(file.MimeType)
                        ' The extension is lowered and any leading dot is stripped before lookup,
                        ' so .PDF is looked up as pdf.
                        Dim hasSupportedFileExtension As Boolean = file.FileExtension IsNot Nothing AndAlso GoogleDriveClient.SupportedFileExtensions.Contains(file.FileExtension.ToLower().TrimStart("."c))

                        ' Every file is listed, supported or not, keyed by its Drive id. Support
                        ' only decides membership in supportedDocumentSet.
                        Dim item As New ListViewItem With {.Name = file.Id, .Text = file.Name}
                        newDocuments.Add(item)
                        documentList.Add(item)

                        If (isKnownGoogleDocument Or hasSupportedFileExtension) Then
                            supportedDocumentSet.Add(item)
                        End If
                    End If
                Next

                ' A drive-list page token, if present, takes precedence; each response fills only
                ' one of the two lists.
                If (pageToken Is Nothing) Then
                    pageToken = response.FileList.NextPageToken
                End If
            End If

            DisplayNewEligibleDocuments(newDocuments)

            ' No page token means the chain is finished: the status clears and the per-selection
            ' source is dropped, so the next selection has nothing to cancel. Otherwise the next
            ' page is requested with the same token and folder id, so a later selection or closing
            ' the form still cancels it.
            If (pageToken Is Nothing) Then
                SetStatus(Nothing)
                ProgressBar.Visible = False
                fileEnumeratorWorkerCancellationSource = Nothing
            Else
                Dim nextArgs As New GoogleDriveClient.GoogleDriveLoadFolderArguments With {
                    .CancelToken = response.CancelToken,
                    .FolderId = response.FolderId,
                    .NodeName = FolderViewer.SelectedNode.Text,
                    .PageToken = pageToken
                }

                Dim worker As ComponentModel.BackgroundWorker = CreateNewFileEnumerationWorker()
                worker.RunWorkerAsync(nextArgs)
            End If
        Catch ex As Exception
            ' Any failure while applying a page is shown as the exception text, and the dialog
            ' stays open.
            MessageBox.Show(ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Cancelling here stops authorization and, through the linked token, any enumeration chain
    ''' before the form goes away.
    ''' </summary>
    Protected Overrides Sub OnFormClosing(e As System.Windows.Forms.FormClosingEventArgs)

        DialogCancellationTokenSource.Cancel()
        MyBase.OnFormClosing(e)
    End Sub

    ''' <summary>
    ''' Requires a selected node with a non-empty key, which rules out the two keyless root nodes.
    ''' It then builds the full name and asks before reusing a name already in the current listing.
    ''' On acceptance it leaves the full name in FileNameTextBox and the folder key in
    ''' SelectedFolderId for the caller.
    ''' </summary>
    Private Sub Copy(sender As Object, args As EventArgs)

        If FolderViewer.SelectedNode Is Nothing Then
            DALNELIOBox(GetMsg(10489), String.Empty, MB_OK, MB_ICONINFORMATION, False, 0)
            FolderViewer.Focus()
            Return
        ElseIf String.IsNullOrEmpty(FolderViewer.SelectedNode.Name) Then 'Shared with me folder = ""
            DALNELIOBox(GetMsg(10490), String.Empty, MB_OK, MB_ICONINFORMATION, False, 0)
            FolderViewer.Focus()
            Return
        End If

        Dim fileName As String = BuildFullFileNameToBeCopied()

        If String.IsNullOrEmpty(fileName) Then
            DALNELIOBox(GetMsg(10491), String.Empty, MB_OK, MB_ICONINFORMATION, False, 0)
            FileNameTextBox.Focus()
            Return
        End If

        ' The Yes/No prompt appears only when a file with the same name exists; answering No keeps
        ' the dialog open so the user can pick another name or folder.
        If TestForExistingFile(fileName) AndAlso DALNELIOBox(String.Format(GetMsg(10492), vbCrLf, FileNameTextBox.Text), String.Empty, MB_YESNO, MB_ICONQUESTION, False, 0) = MsgBoxResult.No Then
            Return
        End If

        ' The box now holds the full name, such as report.txt, which is what the caller reads
        ' after OK.
        FileNameTextBox.Text = fileName
        SelectedFolderId = FolderViewer.SelectedNode.Name
        DialogResult = DialogResult.OK
    End Sub

    ''' <summary>
    ''' Closes with Cancel; OnFormClosing then cancels all background work.
    ''' </summary>
    Private Sub Cancel(sender As Object, args As EventArgs)

        SpeakButton(StripAmper(GetMsg(1001)))
        DialogResult = DialogResult.Cancel
    End Sub

    Private Sub CopyButton_Enter(sender As Object, args As EventArgs)
        SpeakButton(StripAmper(GetMsg(10486)))
    End Sub

    Private Sub CancellationButton_Enter(sender As Object, args As EventArgs)
        SpeakButton(StripAmper(GetMsg(1001)))
    End Sub

    ''' <summary>
    ''' Nothing clears the label without passing anything to SpeakButton; any other text is both
    ''' passed to SpeakButton and shown.
    ''' </summary>
    Private Sub SetStatus(text As String)

        If (Not (text Is Nothing)) Then
            SpeakButton(text)
        End If

        StatusLabel.Text = text
    End Sub

    Private Sub DocumentList_ItemSelectionChanged(sender As Object, args As ListViewItemSelectionChangedEventArgs)

        If args.IsSelected Then
            SpeakButton(args.Item.Text)
        End If
    End Sub

    ''' <summary>
    ''' Appends one page of items, so pages accumulate in the list. Layout is suspended so the list
    ''' lays out once per page.
    ''' </summary>
    Private Sub DisplayNewEligibleDocuments(newDocuments As IEnumerable(Of ListViewItem))

        DocumentListViewer.SuspendLayout()

        For Each item As ListViewItem In newDocuments
            DocumentListViewer.Items.Add(item)
        Next

        DocumentListViewer.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Ordinal, case-insensitive match against the files loaded so far for the selected folder, so
    ''' Report.TXT matches report.txt. Folders and pages not yet loaded are not checked.
    ''' </summary>
    Private Function TestForExistingFile(fileName As String) As Boolean

        For Each item As ListViewItem In documentList
            If fileName.Equals(item.Text, StringComparison.OrdinalIgnoreCase) Then
                Return True
            End If
        Next

        Return False
    End Function

    Private Function GetBaseFileNameToBeCopied() As String
        Return Path.GetFileNameWithoutExtension(FileToBeCopied)
    End Function
    ''' <summary>
    ''' Appends the original extension with its dots removed, so the base name report and the path
    ''' C:\docs\report.txt give report.txt.
    ''' </summary>
    Private Function BuildFullFileNameToBeCopied() As String
        Return $"{FileNameTextBox.Text}.{Path.GetExtension(FileToBeCopied).Replace(".", String.Empty)}"
    End Function
End Class
