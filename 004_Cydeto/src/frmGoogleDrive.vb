' Builds a modal dialog in code that lets the user browse Google Drive and pick one file.
' Construction starts an authorization worker, and when it completes three root folder nodes
' appear and the browser is enabled. Selecting a folder node cancels any load in progress and
' starts a chain of background workers, one per result page. Every worker in the chain shares a
' linked cancellation token, which also fires when the dialog closes. Each page adds subfolders as
' child tree nodes and adds files to a backing list, marking those with supported types, and the
' filter combo decides which of those files the list view shows. Open sets DialogResult to OK only
' while a file is selected.
Imports Google.Apis.Drive.v3
Imports Google.Apis.Drive.v3.Data
Imports System.Threading
Imports System.ComponentModel

Public Class frmGoogleDrive
  Inherits Form

  ''' <summary>
  ''' Set only by a successful authorization. Folder loads read it from worker threads, and they
  ''' cannot start earlier because the split viewer stays disabled until then.
  ''' </summary>
  Private service As DriveService
  ''' <summary>
  ''' Holds every file item of the current folder across all loaded pages, in arrival order and
  ''' regardless of filter. It is the source for rebuilding the list view when the filter changes.
  ''' </summary>
  Private documentList As List(Of ListViewItem)
  ''' <summary>
  ''' Subset of documentList whose MIME type or extension is supported; membership decides
  ''' visibility under the supported-files filter.
  ''' </summary>
  Private supportedDocumentSet As HashSet(Of ListViewItem)
  ''' <summary>
  ''' Per-load source, cancelled when another folder is selected and set to Nothing once the last
  ''' page of a load arrives.
  ''' </summary>
  Private fileEnumeratorWorkerCancellationSource As CancellationTokenSource
  ''' <summary>
  ''' Links the per-load source with the dialog source; it is disposed and replaced at the start of
  ''' each new load.
  ''' </summary>
  Private fileEnumeratorLinkedCancellationSource As CancellationTokenSource

  Public Property ViewerContainer As Panel
  Public Property SplitViewer As SplitContainer
  Public Property FolderViewer As TreeView
  Public Property DocumentListViewer As ListView
  Public Property StatusLabel As Label
  Public Property ProgressBar As ProgressBar
  Public Property OpenButton As Button
  Public Property CancellationButton As Button
  Public Property FilterComboBox As ComboBox
  ''' <summary>
  ''' Cancelled in OnFormClosing, which stops authorization and, through the linked token, any
  ''' folder load still paging.
  ''' </summary>
  Public Property DialogCancellationTokenSource As CancellationTokenSource

  ''' <summary>
  ''' These two strings are both the combo items and the values compared against the combo selection
  ''' to pick the filter.
  ''' </summary>
  Public ReadOnly SupportedFiles As String = LocaleModule.GetMsg(1439)
  Public ReadOnly AllFiles As String = LocaleModule.GetMsg(10113)

  Public Sub New()
    ClientSize = New Size(600, 400)
    MinimizeBox = False
    MaximizeBox = False
    ControlBox = True
    ShowInTaskbar = False
    FormBorderStyle = FormBorderStyle.FixedDialog
    Text = LocaleModule.GetMsg(10298)
    Name = "frmGoogleDrive"

    documentList = New List(Of ListViewItem)
    supportedDocumentSet = New HashSet(Of ListViewItem)

    ViewerContainer = New Panel With {
      .Left = 20,
      .Width = 560,
      .Top = 20,
      .Height = 330,
      .Name = "viewerContainter"
    }
    Me.Controls.Add(ViewerContainer)

    SplitViewer = New SplitContainer With {
      .Dock = DockStyle.Fill,
      .Enabled = False,
      .Name = "splitViewer"
    }
    ViewerContainer.Controls.Add(SplitViewer)

    FolderViewer = New TreeView With {
      .Dock = DockStyle.Fill,
      .Width = 275,
      .Name = "folderViewer"
    }
    SplitViewer.Panel1.Controls.Add(FolderViewer)
    AddHandler FolderViewer.AfterSelect, AddressOf FolderViewer_AfterSelect

    DocumentListViewer = New ListView With {
      .Dock = DockStyle.Fill,
      .Width = 275,
      .HideSelection = False,
      .MultiSelect = False,
      .View = View.List,
      .Name = "docListViewer"
    }
    SplitViewer.Panel2.Controls.Add(DocumentListViewer)
    AddHandler DocumentListViewer.DoubleClick, AddressOf Open
    AddHandler DocumentListViewer.ItemSelectionChanged, AddressOf DocumentList_ItemSelectionChanged

    StatusLabel = New Label With {
      .Left = 20,
      .Top = 360,
      .Width = 210,
      .Height = 30,
      .TextAlign = ContentAlignment.MiddleLeft,
      .Name = "lblStatus"
    }
    Me.Controls.Add(StatusLabel)

    ProgressBar = New ProgressBar With {
      .Left = 240,
      .Top = 365,
      .Width = 100,
      .Height = 20,
      .Visible = False,
      .Style = ProgressBarStyle.Marquee,
      .Name = "progressBar"
    }
    Me.Controls.Add(ProgressBar)

    FilterComboBox = New ComboBox With {
      .DropDownStyle = ComboBoxStyle.DropDownList,
      .FlatStyle = FlatStyle.Standard,
      .Left = 360,
      .Width = 100,
      .Top = 365,
      .Name = "comboFilter"
    }
    FilterComboBox.Items.Add(SupportedFiles)
    FilterComboBox.Items.Add(AllFiles)
    ' The initial selection is set before the handler is attached, so it raises no
    ' SelectedIndexChanged and neither speaks nor moves focus.
    FilterComboBox.SelectedItem = SupportedFiles
    AddHandler FilterComboBox.SelectedIndexChanged, AddressOf FilterComboBox_SelectedIndexChanged
    Me.Controls.Add(FilterComboBox)

    OpenButton = New Button With {.Text = LocaleModule.GetMsg(9354),
      .Left = 470,
      .Width = 50,
      .Top = 360,
      .Height = 30,
      .Enabled = False,
     .Name = "btnOpen"}
    Me.Controls.Add(OpenButton)
    ' Enter triggers Open through AcceptButton, and Escape triggers Cancel through CancelButton
    ' below.
    AcceptButton = OpenButton
    AddHandler OpenButton.Click, AddressOf Open
    AddHandler OpenButton.Enter, AddressOf OpenButton_Enter

    CancellationButton = New Button With {.Text = LocaleModule.GetMsg(1001),
      .Left = 530,
      .Width = 50,
      .Top = 360,
      .Height = 30,
      .Name = "btnCancel"}
    Me.Controls.Add(CancellationButton)
    CancelButton = CancellationButton
    AddHandler CancellationButton.Click, AddressOf Cancel
    AddHandler CancellationButton.Enter, AddressOf CancellationButton_Enter

    LocaleModule.InjectBoundsIntoWinForm(Me)

    ' Must exist before Authorize runs, because the authorization worker reads its token.
    DialogCancellationTokenSource = New CancellationTokenSource()
    Authorize()
  End Sub

  ''' <summary>
  ''' Shows the busy state and starts authorization on a BackgroundWorker, so the constructor
  ''' returns and the dialog can show while it runs.
  ''' </summary>
  Private Sub Authorize()
    SetStatus(LocaleModule.GetMsg(10299))
    ProgressBar.Visible = True
    Dim authorizationWorker = New BackgroundWorker()
    AddHandler authorizationWorker.DoWork, AddressOf AuthorizationWorker_DoWork
    AddHandler authorizationWorker.RunWorkerCompleted, AddressOf AuthorizationWorker_RunWorkerCompleted
    authorizationWorker.RunWorkerAsync()
  End Sub

  Private Sub AuthorizationWorker_DoWork(sender As Object, args As DoWorkEventArgs)
    Try
      ' The dialog token lets closing the form abort authorization. A cancellation becomes
      ' args.Cancel, and any other exception surfaces as args.Error in the completed handler.
      args.Result = GoogleDriveClient.AuthorizeAccess(DialogCancellationTokenSource.Token)
    Catch e As OperationCanceledException
      args.Cancel = True
    End Try
  End Sub

  ''' <summary>
  ''' Runs on the UI thread; a cancelled authorization does nothing further.
  ''' </summary>
  Private Sub AuthorizationWorker_RunWorkerCompleted(sender As Object, args As RunWorkerCompletedEventArgs)
    If args.Cancelled Then
      Return
    End If

    If args.Error IsNot Nothing Then
      DALNELIOBox(LocaleModule.GetMsg(10302), "", MB_OK, MB_ICONEXCLAMATION, False, 0)
      ' Assigning DialogResult on a modal form closes it.
      Me.DialogResult = DialogResult.Cancel
    Else
      Me.service = CType(args.Result, DriveService)
      ' Only this first root node has a key, "root", which becomes the FolderId so its load
      ' queries the top of the Drive. The other two have empty names. The second falls through to
      ' the shared-with-me query, and the third, whose text matches the check in the worker, lists
      ' drives.
      FolderViewer.Nodes.Add("root", LocaleModule.GetMsg(10453))
      FolderViewer.Nodes.Add(LocaleModule.GetMsg(10454))
      FolderViewer.Nodes.Add(LocaleModule.GetMsg(10765))
      SplitViewer.Enabled = True
      OpenButton.Enabled = True
      ProgressBar.Visible = False
      SetStatus(Nothing)
    End If
  End Sub

  ''' <summary>
  ''' Each change of the selected node reloads that node from scratch.
  ''' </summary>
  Private Sub FolderViewer_AfterSelect(sender As Object, args As TreeViewEventArgs)
    EnumerateFilesInNode(args.Node)
  End Sub

  Private Function CreateNewFileEnumerationWorker() As BackgroundWorker
    Dim fileEnumerationWorker = New BackgroundWorker()
    AddHandler fileEnumerationWorker.DoWork, AddressOf FileEnumeratorWorker_DoWork
    AddHandler fileEnumerationWorker.RunWorkerCompleted, AddressOf FileEnumeratorWorker_RunWorkerCompleted

    Return fileEnumerationWorker
  End Function

  ''' <summary>
  ''' The order matters: cancel the previous load, clear the node's children and all file state,
  ''' then create fresh sources and start the first page with no page token.
  ''' </summary>
  Private Sub EnumerateFilesInNode(node As TreeNode)
    If Me.fileEnumeratorWorkerCancellationSource IsNot Nothing Then

      ' This is a design choice. Cancels any pending folder loading jobs when a new folder needs to load its contents.
      Me.fileEnumeratorWorkerCancellationSource.Cancel()
    End If

    SetStatus(LocaleModule.GetMsg(10300))
    ProgressBar.Visible = True
    ' Clear stale data before enumerating a new folder
    node.Nodes.Clear()
    Me.documentList.Clear()
    Me.supportedDocumentSet.Clear()
    Me.DocumentListViewer.Items.Clear()

    ' Only the previous linked source is disposed; the old worker source is simply replaced, after
    ' being cancelled above if its load was unfinished.
    If Me.fileEnumeratorLinkedCancellationSource IsNot Nothing Then
      Me.fileEnumeratorLinkedCancellationSource.Dispose()
    End If
    Me.fileEnumeratorWorkerCancellationSource = New CancellationTokenSource()

    ' Get user entered cancellation, or internal cancellation to allow cancelling from closing the dialog or when dismissing this folder load request
    Me.fileEnumeratorLinkedCancellationSource = CancellationTokenSource.CreateLinkedTokenSource(Me.DialogCancellationTokenSource.Token, Me.fileEnumeratorWorkerCancellationSource.Token)
    Dim mergedCancelToken = Me.fileEnumeratorLinkedCancellationSource.Token
    ' FolderId comes from the node's key: "root", a folder ID, a shared drive ID, or empty for the
    ' two keyless root nodes.
    Dim loadFolder = New GoogleDriveClient.GoogleDriveLoadFolderArguments() With {
      .CancelToken = mergedCancelToken,
      .FolderId = node.Name,
      .NodeName = node.Text,
      .PageToken = Nothing
    }

    ' To issue multiple async requests from the UI, create a new background worker
    Dim fileEnumerationWorker = CreateNewFileEnumerationWorker()
    fileEnumerationWorker.RunWorkerAsync(loadFolder)
  End Sub

  ''' <summary>
  ''' Runs on a worker thread and fetches one page; the completed handler decides whether another
  ''' page follows.
  ''' </summary>
  Private Sub FileEnumeratorWorker_DoWork(sender As Object, args As DoWorkEventArgs)
    Dim loadFolder As GoogleDriveClient.GoogleDriveLoadFolderArguments = CType(args.Argument, GoogleDriveClient.GoogleDriveLoadFolderArguments)
    Try
      ' Example: selecting the third root node gives a NodeName equal to that message and an empty
      ' FolderId, so drives are listed. A drive node under it has its drive ID as FolderId and
      ' takes the files branch instead.
      If loadFolder.NodeName = LocaleModule.GetMsg(10765) AndAlso String.IsNullOrEmpty(loadFolder.FolderId) Then
        ' If the user clicked "Drives," a specific drive list item will not have an empty folder ID.
        Dim driveList = Me.service.Drives.List()
        driveList.PageToken = loadFolder.PageToken
        Dim driveRequest As Tasks.Task(Of DriveList) = Nothing
        Try
          driveRequest = driveList.ExecuteAsync(loadFolder.CancelToken)
          ' Blocks this worker thread until the page arrives. Cancelling the token during the wait
          ' raises OperationCanceledException, which is reported as a cancelled worker rather than
          ' an error.
          driveRequest.Wait(loadFolder.CancelToken)
          ' The token travels with the result so the completed handler can drop pages from a
          ' superseded load and pass the same token to the next page.
          args.Result = New GoogleDriveClient.GoogleDriveLoadFolderResults() With {
              .CancelToken = loadFolder.CancelToken,
              .FolderId = loadFolder.FolderId,
              .DriveList = driveRequest.Result
            }
        Catch e As OperationCanceledException
          args.Cancel = True
        End Try
      Else
        Dim fileList = Me.service.Files.List()
        If Not String.IsNullOrEmpty(loadFolder.FolderId) Then
          ' With a folder ID the query lists non-trashed direct children; for example, FolderId
          ' "root" lists the top of My Drive. With an empty ID it lists items shared with the
          ' user.
          fileList.Q = String.Format("'{0}' in parents and trashed = false", loadFolder.FolderId)
        Else
          fileList.Q = "sharedWithMe = true and trashed = false"
        End If
        fileList.PageToken = loadFolder.PageToken
        ' All fields are requested so that MimeType and FileExtension, which are read when sorting
        ' folders from files, are populated.
        fileList.Fields = "*"
        ' These flags make the query include items stored in shared drives, which a shared drive
        ' node's ID requires.
        fileList.IncludeTeamDriveItems = True
        fileList.SupportsTeamDrives = True

        Dim fileListRequest As Tasks.Task(Of FileList) = Nothing
        Try
          fileListRequest = fileList.ExecuteAsync(loadFolder.CancelToken)
          fileListRequest.Wait(loadFolder.CancelToken)
          args.Result = New GoogleDriveClient.GoogleDriveLoadFolderResults() With {
              .CancelToken = loadFolder.CancelToken,
              .FolderId = loadFolder.FolderId,
              .FileList = fileListRequest.Result
            }
        Catch e As OperationCanceledException
          args.Cancel = True
        End Try
      End If
    Catch ex As Exception
      Throw
    End Try
  End Sub

  ''' <summary>
  ''' Runs on the UI thread. Errors close the dialog; otherwise one page is merged into the tree and
  ''' lists, and the next page is chained.
  ''' </summary>
  Private Sub FileEnumeratorWorker_RunWorkerCompleted(sender As Object, args As RunWorkerCompletedEventArgs)
    If args.Cancelled Then
      Return
    End If

    If args.Error IsNot Nothing Then
      DALNELIOBox(LocaleModule.GetMsg(10303), "", MB_OK, MB_ICONEXCLAMATION, False, 0)
      Me.DialogResult = DialogResult.Cancel
      Return
    End If

    Try
      Dim results As GoogleDriveClient.GoogleDriveLoadFolderResults = CType(args.Result, GoogleDriveClient.GoogleDriveLoadFolderResults)
      ' Don't populate stale results in the UI
      If results.CancelToken.IsCancellationRequested Then
        Return
      End If

      Dim newEligibleDocuments As List(Of ListViewItem) = New List(Of ListViewItem)
      Dim folderNextPageToken As String = Nothing
      ' Each result carries either a drive list or a file list, so at most one of the two blocks
      ' below runs per page.
      If results.DriveList IsNot Nothing Then
        For Each teamDrive As Drive In results.DriveList.Drives
          ' Children go under the currently selected node, which is the node whose load is still
          ' live, because selecting another node cancels this token.
          Me.FolderViewer.SelectedNode.Nodes.Add(teamDrive.Id, teamDrive.Name)
        Next

        folderNextPageToken = results.DriveList.NextPageToken
      End If

      If results.FileList IsNot Nothing Then
        For Each file As Data.File In results.FileList.Files

          ' Folders become tree nodes keyed by ID under any filter and never enter the document
          ' lists.
          Dim isFolder As Boolean = file.MimeType = "application/vnd.google-apps.folder"
          ' Drive folders will appear when the anything is selected in the combo box
          If isFolder Then
            Me.FolderViewer.SelectedNode.Nodes.Add(file.Id, file.Name)
          Else
            ' For Google Docs, the extension is unknown but should be supported
            Dim isSupportedGDoc As Boolean = GoogleDriveClient.SupportedGoogleDocMimeTypes.Contains(file.MimeType)
            ' For all other file types, check the extension which may not always be provided
            Dim hasSupportedFileExtension As Boolean = (file.FileExtension IsNot Nothing AndAlso GoogleDriveClient.SupportedFileExtensions.Contains(file.FileExtension.ToLower().TrimStart("."c)))
            ' Example: an extension "PDF" is lowered and stripped of a leading dot to "pdf" before
            ' the set lookup. A missing extension counts as unsupported unless the MIME type
            ' matched.
            Dim displayFile As ListViewItem = New ListViewItem() With {
              .Name = file.Id,
              .Text = file.Name
            }

            ' Always add all documents to the backing list.
            ' When the user changes filters and wants to clear the results, this allows quick sorting of the list.
            newEligibleDocuments.Add(displayFile)
            ' Both collections hold the same item instances, so the set lookup by reference works
            ' when filtering.
            Me.documentList.Add(displayFile)

            If isSupportedGDoc Or hasSupportedFileExtension Then
              Me.supportedDocumentSet.Add(displayFile)
            End If
          End If
        Next

        ' Use enumerateFiles.NextPageToken for the docs NextPageToken if no paging was prevously applied https://developers.google.com/drive/api/v3/performance
        If folderNextPageToken Is Nothing Then
          ' Drive pages have already set the token, so this only takes effect for file pages.
          folderNextPageToken = results.FileList.NextPageToken
        End If
      End If

      ' When the user decides to display only supported file types but has yet to open the next page, filtering out unsupported file types makes the list look strange
      ' because it seems that all items have been retrieved. Filtering newly added items is the best way to fix this.
      DisplayNewEligibleDocuments(newEligibleDocuments)

      ' A null next-page token marks the last page. Otherwise another worker is started for the
      ' same folder with the same token, so one cancellation stops the whole chain.
      If folderNextPageToken Is Nothing Then
        ' Reset all changes made to the UI to indicate data is being loaded.
        SetStatus(Nothing)
        ProgressBar.Visible = False
        ' Done loading, so dismiss the cancellation source
        Me.fileEnumeratorWorkerCancellationSource = Nothing
      Else
        Dim loadFolder = New GoogleDriveClient.GoogleDriveLoadFolderArguments() With {
          .CancelToken = results.CancelToken,
          .FolderId = results.FolderId,
          .NodeName = Me.FolderViewer.SelectedNode.Text,
          .PageToken = folderNextPageToken
        }
        Dim newPage = CreateNewFileEnumerationWorker()
        newPage.RunWorkerAsync(loadFolder)
      End If
    Catch ex As Exception
      ' Failures while populating are shown as text instead of closing the dialog.
      MessageBox.Show(ex.ToString())
    End Try
  End Sub

  ''' <summary>
  ''' Cancels the dialog source before closing proceeds so that background work stops.
  ''' </summary>
  Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
    DialogCancellationTokenSource.Cancel()
    MyBase.OnFormClosing(e)
  End Sub

  ''' <summary>
  ''' Shared by the Open button and list double-click; with nothing selected it does nothing and the
  ''' dialog stays open.
  ''' </summary>
  Private Sub Open(sender As Object, args As EventArgs)
    If DocumentListViewer.SelectedItems.Count > 0 Then
      Me.DialogResult = DialogResult.OK
    End If
  End Sub

  Private Sub Cancel(sender As Object, args As EventArgs)
    SpeakButton(StripAmper(LocaleModule.GetMsg(1001)))
    Me.DialogResult = DialogResult.Cancel
  End Sub

  Private Sub OpenButton_Enter(sender As Object, args As EventArgs)
    SpeakButton(StripAmper(LocaleModule.GetMsg(9354)))
  End Sub

  Private Sub CancellationButton_Enter(sender As Object, args As EventArgs)
    SpeakButton(StripAmper(LocaleModule.GetMsg(1001)))
  End Sub

  ''' <summary>
  ''' Non-null text is also passed to SpeakButton; Nothing clears the label without speaking.
  ''' </summary>
  Private Sub SetStatus(text As String)
    If text IsNot Nothing Then SpeakButton(text)
    StatusLabel.Text = text
  End Sub

  ''' <summary>
  ''' Only newly selected items are spoken; the deselection event of the previous item is ignored.
  ''' </summary>
  Private Sub DocumentList_ItemSelectionChanged(sender As Object, args As ListViewItemSelectionChangedEventArgs)
    If args.IsSelected = False Then
      Return
    End If

    With args.Item
      SpeakButton(.Text)
    End With
  End Sub

  ''' <summary>
  ''' Rebuilds the visible list from the full backing list for the new filter.
  ''' </summary>
  Private Sub FilterComboBox_SelectedIndexChanged(sender As Object, args As EventArgs)
    SpeakButton(CStr(FilterComboBox.SelectedItem))
    DisplayEligibleFilesAfterChangingFilter()
    ' Make the list viewer the first interactive item when the framework sets focus on the filter combo
    DocumentListViewer.Select()
  End Sub

  ''' <summary>
  ''' Appends only the page's new items, so items already shown keep their place and selection.
  ''' Example: with the supported filter, a page of three files where one is supported adds one row;
  ''' with all files it adds three.
  ''' </summary>
  Private Sub DisplayNewEligibleDocuments(newDocuments As IEnumerable(Of ListViewItem))
    DocumentListViewer.SuspendLayout()
    Dim areEligibleFilesDisplayed = (CStr(FilterComboBox.SelectedItem) = SupportedFiles)
    For Each file In newDocuments
      If Not areEligibleFilesDisplayed Or supportedDocumentSet.Contains(file) Then
        DocumentListViewer.Items.Add(file)
      End If
    Next

    DocumentListViewer.ResumeLayout()
  End Sub

  ''' <summary>
  ''' Example: switching to the supported filter while an unsupported file is selected removes it
  ''' from the view and deselects it, while a still-visible selection is scrolled into view.
  ''' </summary>
  Private Sub DisplayEligibleFilesAfterChangingFilter()
    DocumentListViewer.SuspendLayout()
    ' Create strong ref here rather than in the loop because otherwise the listview selection is cleared every time after a single item is added
    Dim selectedItem As ListViewItem = Nothing
    If DocumentListViewer.SelectedItems.Count > 0 Then
      selectedItem = DocumentListViewer.SelectedItems.Item(0)
    End If

    Dim areEligibleFilesDisplayed = (CStr(FilterComboBox.SelectedItem) = SupportedFiles)
    ' Clearing and re-adding in documentList order keeps the original arrival order across every
    ' filter switch.
    DocumentListViewer.Items.Clear()
    For Each file In documentList
      If Not areEligibleFilesDisplayed Or supportedDocumentSet.Contains(file) Then
        DocumentListViewer.Items.Add(file)
      End If
    Next

    If selectedItem IsNot Nothing Then
      If Not areEligibleFilesDisplayed Or supportedDocumentSet.Contains(selectedItem) Then
        selectedItem.EnsureVisible()
      Else
        selectedItem.Selected = False
      End If
    End If

    DocumentListViewer.ResumeLayout()
  End Sub
End Class
