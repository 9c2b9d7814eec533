' Welnemex.KAccessTextModule: searches the AccessText Network (ATN) title catalogue and downloads the chosen
' title's file.
'   search:        GET <SearchUrl>?api_key=<ApiKey>&<primary field>=<term>[&<secondary field>=<term>]
'                  answer: a JSON array of titles (or an object whose "titles"/"results" member is that array);
'                  each title's "id" and "title" (or "name") are used, with "author" when present.
'   download link: GET <GetDownloadLinkUrl>?api_key=<ApiKey>&id=<title id>
'                  answer: {"url": "..."} (or "downloadUrl"/"link"), or the URL as plain text.
' The file is saved in DownloadedFileDirectory; GetDownloadName hands out the saved names, oldest first.
Imports System.Net
Imports System.Web
Imports System.Web.Script.Serialization
Imports System.Windows.Forms

Namespace Welnemex.KAccessTextModule

    ''' <summary>
    ''' Search parameters. The primary field and term always go into the query. The secondary pair
    ''' is added only when SecondarySearchField is not empty. Field names are sent as given,
    ''' URL-encoded.
    ''' </summary>
    Public Class SearchCriteria
        Public Property PrimarySearchField As String = ""
        Public Property PrimarySearchTerm As String = ""
        Public Property SecondarySearchField As String = ""
        Public Property SecondarySearchTerm As String = ""
    End Class

    ''' <summary>
    ''' Searches synchronously, shows a modal picker, then downloads the chosen title in the
    ''' background. Finished downloads are queued by file name until collected through
    ''' GetDownloadName. The list of running clients and the name queue are each locked on every
    ''' access, because download completions arrive asynchronously.
    ''' </summary>
    Public Class AtnAccessor

        ''' <summary>Raised when the user asks, in the results list, to change the search.</summary>
        Public Event SearchAgainRequest()

        ''' <summary>
        ''' These must be set before SearchAndRetrieve. The key goes into both requests, and either
        ''' URL may already carry a query string (see AddQuery).
        ''' </summary>
        Public Property ApiKey As String = ""
        Public Property SearchUrl As String = ""
        Public Property GetDownloadLinkUrl As String = ""
        Public Property DownloadedFileDirectory As String = ""

        ''' <summary>
        ''' Names of completed downloads, oldest first. A name is queued only for a download that
        ''' neither failed nor was cancelled.
        ''' </summary>
        Private ReadOnly _downloaded As New Queue(Of String)
        ''' <summary>
        ''' Clients whose download is still running, so CancelAnyCurrentDownloads can reach them;
        ''' each client removes itself when its download completes.
        ''' </summary>
        Private ReadOnly _active As New List(Of WebClient)

        ''' <summary>
        ''' One list item. ToString supplies the text the ListBox displays, while Id is kept for the
        ''' download-link request.
        ''' </summary>
        Private Class Title
            Public Id As String, Text As String
            Public Overrides Function ToString() As String
                Return Text
            End Function
        End Class

        ''' <summary>Searches, lets the user pick a title from the results and starts its download.</summary>
        Public Sub SearchAndRetrieve(ByVal criteria As SearchCriteria)
            ' Each key and value is URL-encoded separately, so a term such as "war & peace"
            ' arrives as one value instead of splitting the query.
            Dim query As String = "api_key=" & HttpUtility.UrlEncode(ApiKey) & "&" & HttpUtility.UrlEncode(criteria.PrimarySearchField) & "=" & HttpUtility.UrlEncode(criteria.PrimarySearchTerm)
            If Not String.IsNullOrEmpty(criteria.SecondarySearchField) Then
                query &= "&" & HttpUtility.UrlEncode(criteria.SecondarySearchField) & "=" & HttpUtility.UrlEncode(criteria.SecondarySearchTerm)
            End If
            Dim titles As New List(Of Title)
            Using wc As New WebClient()
                wc.Encoding = System.Text.Encoding.UTF8
                ' The deserializer yields a dictionary for a JSON object and an array for a JSON
                ' array. An object is reduced to its "titles" or "results" member; when neither
                ' exists, the result list is empty.
                Dim parsed As Object = New JavaScriptSerializer().DeserializeObject(wc.DownloadString(AddQuery(SearchUrl, query)))
                Dim d As Dictionary(Of String, Object) = TryCast(parsed, Dictionary(Of String, Object))
                If d IsNot Nothing Then parsed = If(Member(d, "titles", "results"), New Object() {})
                ' Elements that are not JSON objects are skipped. A missing id or title becomes an
                ' empty string through Convert.ToString.
                For Each o As Object In DirectCast(parsed, IEnumerable)
                    Dim t As Dictionary(Of String, Object) = TryCast(o, Dictionary(Of String, Object))
                    If t Is Nothing Then Continue For
                    Dim author As Object = Member(t, "author")
                    ' The display text is "title - author" when an author member exists, e.g.
                    ' "Biology - Smith"; otherwise it is just the title.
                    titles.Add(New Title With {.Id = Convert.ToString(Member(t, "id")),
                               .Text = Convert.ToString(Member(t, "title", "name")) & If(author Is Nothing, "", " - " & Convert.ToString(author))})
                Next
            End Using

            Dim choice As Title = Nothing
            Dim again As Boolean
            ' Each button's DialogResult closes the modal form when clicked, so the Select below
            ' sees OK, Retry or Cancel (Esc and the close box also give Cancel).
            Using f As New Form() With {.Text = "AccessText", .Width = 520, .Height = 380, .StartPosition = FormStartPosition.CenterScreen,
                                        .MinimizeBox = False, .MaximizeBox = False}
                Dim list As New ListBox() With {.Dock = DockStyle.Fill}
                list.Items.AddRange(titles.ToArray())
                If titles.Count > 0 Then list.SelectedIndex = 0
                Dim buttons As New FlowLayoutPanel() With {.Dock = DockStyle.Bottom, .Height = 36, .FlowDirection = FlowDirection.RightToLeft}
                Dim cancel As New Button() With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}
                ' With no results, Download stays disabled, so OK cannot come back and choice
                ' stays Nothing.
                Dim download As New Button() With {.Text = "Download", .DialogResult = DialogResult.OK, .Enabled = titles.Count > 0}
                Dim searchAgain As New Button() With {.Text = "Search again", .DialogResult = DialogResult.Retry}
                buttons.Controls.AddRange({cancel, download, searchAgain})
                f.Controls.Add(list)
                f.Controls.Add(buttons)
                f.AcceptButton = download
                f.CancelButton = cancel
                Select Case f.ShowDialog()
                    Case DialogResult.OK : choice = TryCast(list.SelectedItem, Title)
                    Case DialogResult.Retry : again = True
                End Select
            End Using
            ' The event is raised only after the form is disposed, so a handler can start a new
            ' search without this dialog still open. Retry never sets choice, so no download
            ' follows it.
            If again Then RaiseEvent SearchAgainRequest()
            If choice IsNot Nothing Then Download(choice.Id)
        End Sub

        Private Sub Download(ByVal id As String)
            Dim url As String
            Using wc As New WebClient()
                ' The answer may be plain text or JSON. Anything starting with "{" is parsed, and
                ' its "url", "downloadUrl" or "link" member is used, tried in that order.
                Dim answer As String = wc.DownloadString(AddQuery(GetDownloadLinkUrl, "api_key=" & HttpUtility.UrlEncode(ApiKey) & "&id=" & HttpUtility.UrlEncode(id))).Trim()
                url = answer
                If answer.StartsWith("{") Then
                    Dim d As Dictionary(Of String, Object) = New JavaScriptSerializer().Deserialize(Of Dictionary(Of String, Object))(answer)
                    url = Convert.ToString(Member(d, "url", "downloadUrl", "link"))
                End If
            End Using
            ' The saved file takes the last segment of the URL path. A URL ending in "/" gives an
            ' empty name, and the title id is used instead.
            Dim name As String = Path.GetFileName(New Uri(url).LocalPath)
            If name = "" Then name = id
            ' This client is not in a Using block: it must outlive this method, and its own
            ' completion handler disposes it.
            Dim client As New WebClient()
            ' The client is registered before the download starts, so a cancel issued right
            ' afterwards can already find it.
            SyncLock _active
                _active.Add(client)
            End SyncLock
            AddHandler client.DownloadFileCompleted,
                Sub(s, e)
                    SyncLock _active
                        _active.Remove(client)
                    End SyncLock
                    ' A cancelled or failed download is still removed from the active list and
                    ' disposed, but its name is never queued.
                    If Not e.Cancelled AndAlso e.Error Is Nothing Then
                        SyncLock _downloaded
                            _downloaded.Enqueue(name)
                        End SyncLock
                    End If
                    client.Dispose()
                End Sub
            Directory.CreateDirectory(DownloadedFileDirectory)
            client.DownloadFileAsync(New Uri(url), Path.Combine(DownloadedFileDirectory, name))
        End Sub

        Public Sub CancelAnyCurrentDownloads()
            SyncLock _active
                ' Iterates a copy, because completion handlers remove clients from the list. A
                ' cancelled client completes with Cancelled set, so its name is not queued.
                For Each c As WebClient In _active.ToList()
                    c.CancelAsync()
                Next
            End SyncLock
        End Sub

        ''' <summary>The name (within DownloadedFileDirectory) of the oldest finished download not yet handed out,
        ''' or String.Empty.</summary>
        Public Function GetDownloadName() As String
            ' Each name is handed out once. Repeated calls drain the queue and then return
            ' String.Empty.
            SyncLock _downloaded
                Return If(_downloaded.Count > 0, _downloaded.Dequeue(), String.Empty)
            End SyncLock
        End Function

        ''' <summary>
        ''' Discards names not yet collected. Downloads still running will queue their names when
        ''' they finish.
        ''' </summary>
        Public Sub ClearDownloadedNames()
            SyncLock _downloaded
                _downloaded.Clear()
            End SyncLock
        End Sub

        ''' <summary>
        ''' Joins with "&amp;" when the URL already has a query, otherwise with "?": "search?v=2"
        ''' plus "api_key=k" gives "search?v=2&amp;api_key=k".
        ''' </summary>
        Private Shared Function AddQuery(ByVal url As String, ByVal query As String) As String
            Return url & If(url.Contains("?"), "&", "?") & query
        End Function

        ''' <summary>
        ''' Case-insensitive lookup of candidate member names, tried in the given order: with both
        ''' "titles" and "results" present, "titles" wins. Returns Nothing when none matches.
        ''' </summary>
        Private Shared Function Member(ByVal d As Dictionary(Of String, Object), ParamArray names() As String) As Object
            For Each n As String In names
                For Each kv In d
                    If String.Equals(kv.Key, n, StringComparison.OrdinalIgnoreCase) Then Return kv.Value
                Next
            Next
            Return Nothing
        End Function

    End Class

End Namespace
