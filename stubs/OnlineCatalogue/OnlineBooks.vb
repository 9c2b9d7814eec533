' Stands in for the online books ActiveX control (ONLINEBOOKSLib, interop wrapper
' AxONLINEBOOKSLib.AxOnlineBooksCtrl): book, magazine and update sites searched and fetched from
' the catalogue folder on this machine (see Catalogue.vb). A site's Location is its folder.
Imports System.ComponentModel
Imports OnlineCatalogue

Namespace ONLINEBOOKSLib
    Public Interface IBookSite
        ReadOnly Property SiteName As String
        Property Location As String
        ReadOnly Property CacheDate As Date
        Sub Search(ByVal query As String)
        Sub SearchMag(ByVal query As String)
        Sub TerminateSearch()
        Sub DiscardCache()
    End Interface

    Public Interface IBookInfo
        ReadOnly Property Title As String
        ReadOnly Property Author As String
        ReadOnly Property Audience As BookAudience
        ReadOnly Property BookSite As IBookSite
        Function [Property](ByVal name As String) As String
        Sub Fetch()
        Sub TerminateFetch()
    End Interface

    Public Interface IBookInfos
        ReadOnly Property Count As Integer
        Default ReadOnly Property Item(ByVal index As Integer) As IBookInfo
        Sub Sort(ByVal propertyName As String, ByVal ascending As Boolean)
    End Interface

    ''' <summary>Who a book is for (entry properties BrailleOnly=1 ...).</summary>
    Public Class BookAudience
        Public Property BrailleOnly As Integer
    End Class

    Public Class BookSite
        Implements IBookSite

        Friend ReadOnly Owner As AxONLINEBOOKSLib.AxOnlineBooksCtrl
        Private ReadOnly name As String

        Friend Sub New(ByVal owner As AxONLINEBOOKSLib.AxOnlineBooksCtrl, ByVal name As String, ByVal folder As String)
            Me.Owner = owner : Me.name = name : Location = folder
        End Sub

        Public ReadOnly Property SiteName As String Implements IBookSite.SiteName
            Get
                Return name
            End Get
        End Property

        Public Property Location As String Implements IBookSite.Location

        ''' <summary>Who the site is for: the sites here are not Braille-only.</summary>
        Public ReadOnly Property Audience As New BookAudience

        ''' <summary>0: the site asks for no membership.</summary>
        Public ReadOnly Property Membership As Integer

        Public ReadOnly Property CacheDate As Date Implements IBookSite.CacheDate
            Get
                Return Date.MinValue
            End Get
        End Property

        ''' <summary>Finds the entries of this site that fit the query; SearchProgress and SearchDone follow.</summary>
        Public Sub Search(ByVal query As String) Implements IBookSite.Search
            Dim context = UiThread.Current()
            If Not Directory.Exists(Location) Then
                Catalogue.Raise(context, Sub() Owner.OnSearchDone(Me, New BookInfos(), 1, "The site " & name & " is not available."))
                Return
            End If
            Dim found As New BookInfos()
            Dim files = Catalogue.EntryFiles(Location)
            For Each f In files
                Dim props = Catalogue.ReadProperties(f)
                If Catalogue.Matches(props, query) Then found.Add(New bookInfo(Me, props))
            Next
            Catalogue.Raise(context, Sub()
                                         Owner.OnSearchProgress(Me, files.Length, files.Length)
                                         Owner.OnSearchDone(Me, found, 0, "")
                                     End Sub)
        End Sub

        Public Sub SearchMag(ByVal query As String) Implements IBookSite.SearchMag
            Search(query)
        End Sub

        Public Sub TerminateSearch() Implements IBookSite.TerminateSearch
        End Sub

        Public Sub DiscardCache() Implements IBookSite.DiscardCache
        End Sub
    End Class

    Public Class bookInfo
        Implements IBookInfo

        Private ReadOnly site As BookSite
        Private ReadOnly props As Dictionary(Of String, String)

        Friend Sub New(ByVal site As BookSite, ByVal props As Dictionary(Of String, String))
            Me.site = site : Me.props = props
        End Sub

        Public ReadOnly Property Title As String Implements IBookInfo.Title
            Get
                Return [Property]("Title")
            End Get
        End Property

        Public ReadOnly Property Author As String Implements IBookInfo.Author
            Get
                Return [Property]("Author")
            End Get
        End Property

        Public ReadOnly Property Audience As BookAudience Implements IBookInfo.Audience
            Get
                Return New BookAudience With {.BrailleOnly = If([Property]("BrailleOnly") = "1", 1, 0)}
            End Get
        End Property

        Public ReadOnly Property BookSite As IBookSite Implements IBookInfo.BookSite
            Get
                Return site
            End Get
        End Property

        Public Function [Property](ByVal name As String) As String Implements IBookInfo.Property
            Dim v As String = Nothing
            Return If(props.TryGetValue(name, v), v, "")
        End Function

        ''' <summary>Copies the entry into the owner's download folder; FetchProgress and FetchDone follow.</summary>
        Public Sub Fetch() Implements IBookInfo.Fetch
            Dim context = UiThread.Current()
            Dim owner = site.Owner
            Dim source = [Property]("Path")
            If Not File.Exists(source) Then
                Catalogue.Raise(context, Sub() owner.OnFetchDone(Me, New String() {}, 2, "The book is no longer in the catalogue."))
                Return
            End If
            Directory.CreateDirectory(owner.DownloadFolder)
            Dim dest = Path.Combine(owner.DownloadFolder, Path.GetFileName(source))
            File.Copy(source, dest, True)
            Dim size = CInt(Math.Min(New FileInfo(dest).Length, Integer.MaxValue))
            Catalogue.Raise(context, Sub()
                                         owner.OnFetchProgress(Me, size, size)
                                         owner.OnFetchDone(Me, New String() {dest.Replace(Path.DirectorySeparatorChar, "\"c)}, 0, "") ' the program splits the names at "\"
                                     End Sub)
        End Sub

        Public Sub TerminateFetch() Implements IBookInfo.TerminateFetch
        End Sub
    End Class

    Public Class BookInfos
        Implements IBookInfos

        Private ReadOnly list As New List(Of IBookInfo)

        Friend Sub Add(ByVal b As IBookInfo)
            list.Add(b)
        End Sub

        Public ReadOnly Property Count As Integer Implements IBookInfos.Count
            Get
                Return list.Count
            End Get
        End Property

        ''' <summary>Items are numbered from 1.</summary>
        Default Public ReadOnly Property Item(ByVal index As Integer) As IBookInfo Implements IBookInfos.Item
            Get
                Return list(index - 1)
            End Get
        End Property

        Public Sub Sort(ByVal propertyName As String, ByVal ascending As Boolean) Implements IBookInfos.Sort
            Dim sorted = list.OrderBy(Function(b) b.Property(propertyName), Comparer(Of String).Create(AddressOf Catalogue.CompareValues)).ToList()
            If Not ascending Then sorted.Reverse()
            list.Clear()
            list.AddRange(sorted)
        End Sub
    End Class

    ''' <summary>A list of sites numbered from 1, as BookSites and MagSites hand it out.</summary>
    Public Class BookSiteList
        Private ReadOnly list As List(Of IBookSite)

        Friend Sub New(ByVal sites As IEnumerable(Of IBookSite))
            list = sites.ToList()
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return list.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As IBookSite
            Get
                Return list(index - 1)
            End Get
        End Property

        Public Sub Remove(ByVal index As Integer)
            list.RemoveAt(index - 1)
        End Sub
    End Class
End Namespace

Namespace AxONLINEBOOKSLib
    Public Class _IOnlineBooksCtrlEvents_SearchDoneEvent
        Public bookSite As ONLINEBOOKSLib.IBookSite
        Public results As ONLINEBOOKSLib.IBookInfos
        Public errorCode As Integer
        Public errorMsg As String
        Public Sub New(ByVal bookSite As ONLINEBOOKSLib.IBookSite, ByVal results As ONLINEBOOKSLib.IBookInfos, ByVal errorCode As Integer, ByVal errorMsg As String)
            Me.bookSite = bookSite : Me.results = results : Me.errorCode = errorCode : Me.errorMsg = errorMsg
        End Sub
    End Class

    Public Class _IOnlineBooksCtrlEvents_SearchProgressEvent
        Public bookSite As ONLINEBOOKSLib.IBookSite
        Public transferred As Integer
        Public downloadSize As Integer
        Public Sub New(ByVal bookSite As ONLINEBOOKSLib.IBookSite, ByVal transferred As Integer, ByVal downloadSize As Integer)
            Me.bookSite = bookSite : Me.transferred = transferred : Me.downloadSize = downloadSize
        End Sub
    End Class

    Public Class _IOnlineBooksCtrlEvents_FetchDoneEvent
        Public bookInfo As ONLINEBOOKSLib.IBookInfo
        Public destFileNames As String()
        Public errorCode As Integer
        Public errorMsg As String
        Public Sub New(ByVal bookInfo As ONLINEBOOKSLib.IBookInfo, ByVal destFileNames As String(), ByVal errorCode As Integer, ByVal errorMsg As String)
            Me.bookInfo = bookInfo : Me.destFileNames = destFileNames : Me.errorCode = errorCode : Me.errorMsg = errorMsg
        End Sub
    End Class

    Public Class _IOnlineBooksCtrlEvents_FetchProgressEvent
        Public bookInfo As ONLINEBOOKSLib.IBookInfo
        Public transferred As Integer
        Public downloadSize As Integer
        Public Sub New(ByVal bookInfo As ONLINEBOOKSLib.IBookInfo, ByVal transferred As Integer, ByVal downloadSize As Integer)
            Me.bookInfo = bookInfo : Me.transferred = transferred : Me.downloadSize = downloadSize
        End Sub
    End Class

    Public Class _IOnlineBooksCtrlEvents_RequestLoginEvent
        Public bookSite As ONLINEBOOKSLib.IBookSite
        Public userName As String
        Public password As String
        Public cancel As Boolean
        Public Sub New(ByVal bookSite As ONLINEBOOKSLib.IBookSite, ByVal userName As String, ByVal password As String, ByVal cancel As Boolean)
            Me.bookSite = bookSite : Me.userName = userName : Me.password = password : Me.cancel = cancel
        End Sub
    End Class

    Public Class _IOnlineBooksCtrlEvents_RequestFormatSelectionEvent
        Public bookInfo As ONLINEBOOKSLib.IBookInfo
        Public formatNames As String()
        Public cancel As Boolean
        Public selectionIndex As Integer
        Public Sub New(ByVal bookInfo As ONLINEBOOKSLib.IBookInfo, ByVal formatNames As String(), ByVal cancel As Boolean, ByVal selectionIndex As Integer)
            Me.bookInfo = bookInfo : Me.formatNames = formatNames : Me.cancel = cancel : Me.selectionIndex = selectionIndex
        End Sub
    End Class

    Public Class _IOnlineBooksCtrlEvents_RequestMemberSelectionEvent
        Public bookInfo As ONLINEBOOKSLib.IBookInfo
        Public memberNames As String()
        Public cancel As Boolean
        Public selectionIndex As Integer
        Public Sub New(ByVal bookInfo As ONLINEBOOKSLib.IBookInfo, ByVal memberNames As String(), ByVal cancel As Boolean, ByVal selectionIndex As Integer)
            Me.bookInfo = bookInfo : Me.memberNames = memberNames : Me.cancel = cancel : Me.selectionIndex = selectionIndex
        End Sub
    End Class

    Public Delegate Sub _IOnlineBooksCtrlEvents_SearchDoneEventHandler(ByVal sender As Object, ByVal e As _IOnlineBooksCtrlEvents_SearchDoneEvent)
    Public Delegate Sub _IOnlineBooksCtrlEvents_SearchProgressEventHandler(ByVal sender As Object, ByVal e As _IOnlineBooksCtrlEvents_SearchProgressEvent)
    Public Delegate Sub _IOnlineBooksCtrlEvents_FetchDoneEventHandler(ByVal sender As Object, ByVal e As _IOnlineBooksCtrlEvents_FetchDoneEvent)
    Public Delegate Sub _IOnlineBooksCtrlEvents_FetchProgressEventHandler(ByVal sender As Object, ByVal e As _IOnlineBooksCtrlEvents_FetchProgressEvent)
    Public Delegate Sub _IOnlineBooksCtrlEvents_RequestLoginEventHandler(ByVal sender As Object, ByVal e As _IOnlineBooksCtrlEvents_RequestLoginEvent)
    Public Delegate Sub _IOnlineBooksCtrlEvents_RequestFormatSelectionEventHandler(ByVal sender As Object, ByVal e As _IOnlineBooksCtrlEvents_RequestFormatSelectionEvent)
    Public Delegate Sub _IOnlineBooksCtrlEvents_RequestMemberSelectionEventHandler(ByVal sender As Object, ByVal e As _IOnlineBooksCtrlEvents_RequestMemberSelectionEvent)

    ''' <summary>
    ''' Wrappers made by the Windows Forms ActiveX importer derive from AxHost, which creates and
    ''' hosts the COM control. This stub derives from a plain Control and hosts no COM object, and
    ''' its constructor hides it.
    ''' </summary>
    Public Class AxOnlineBooksCtrl
        Inherits Control
        Implements ISupportInitialize

        Public Const UpdateSiteName As String = "DALNELIO"

        Private bookSiteCache As List(Of ONLINEBOOKSLib.IBookSite)
        Private magSiteCache As List(Of ONLINEBOOKSLib.IBookSite)
        Private updateSite As ONLINEBOOKSLib.BookSite

        Public Event SearchDone As _IOnlineBooksCtrlEvents_SearchDoneEventHandler
        Public Event SearchProgress As _IOnlineBooksCtrlEvents_SearchProgressEventHandler
        Public Event FetchDone As _IOnlineBooksCtrlEvents_FetchDoneEventHandler
        Public Event FetchProgress As _IOnlineBooksCtrlEvents_FetchProgressEventHandler
        Public Event RequestLogin As _IOnlineBooksCtrlEvents_RequestLoginEventHandler
        Public Event RequestFormatSelection As _IOnlineBooksCtrlEvents_RequestFormatSelectionEventHandler
        Public Event RequestMemberSelection As _IOnlineBooksCtrlEvents_RequestMemberSelectionEventHandler

        Public Sub New()
            Visible = False
        End Sub

        ''' <summary>
        ''' On AxHost, OcxState carries the saved state into the COM object when that object is
        ''' created. Here it is an ordinary property that nothing in this stub reads.
        ''' </summary>
        Public Property OcxState As AxHost.State
        Public Property DownloadFolder As String = Path.Combine(Path.GetTempPath(), "Welnemex Downloads")

        ''' <summary>The book sites: one for each folder in the catalogue's Books folder (a new list each time, the same sites).</summary>
        Public ReadOnly Property BookSites As ONLINEBOOKSLib.BookSiteList
            Get
                If bookSiteCache Is Nothing Then bookSiteCache = MakeSites("Books")
                Return New ONLINEBOOKSLib.BookSiteList(bookSiteCache)
            End Get
        End Property

        Public ReadOnly Property MagSites As ONLINEBOOKSLib.BookSiteList
            Get
                If magSiteCache Is Nothing Then magSiteCache = MakeSites("Magazines")
                Return New ONLINEBOOKSLib.BookSiteList(magSiteCache)
            End Get
        End Property

        ''' <summary>The update site (program patches): the catalogue's Updates folder.</summary>
        Public ReadOnly Property DALNELIOSite As ONLINEBOOKSLib.IBookSite
            Get
                If updateSite Is Nothing Then updateSite = New ONLINEBOOKSLib.BookSite(Me, UpdateSiteName, Path.Combine(Catalogue.Root, "Updates"))
                Return updateSite
            End Get
        End Property

        Private Function MakeSites(ByVal kind As String) As List(Of ONLINEBOOKSLib.IBookSite)
            Return Catalogue.SiteFolders(kind).Select(Function(d) CType(New ONLINEBOOKSLib.BookSite(Me, Path.GetFileName(d), d), ONLINEBOOKSLib.IBookSite)).ToList()
        End Function

        ''' <summary>Bookshare's encrypted books cannot be opened here (no keys): none is taken as encrypted.</summary>
        Public Function IsEncryptedBookshare(ByVal fileName As String) As Boolean
            Return False
        End Function

        Public Sub DecryptBookshareFile(ByVal source As String, ByVal destination As String, ByVal password As String)
            Throw New NotSupportedException("Encrypted Bookshare books cannot be decrypted here.")
        End Sub

        Friend Sub OnSearchDone(ByVal site As ONLINEBOOKSLib.IBookSite, ByVal results As ONLINEBOOKSLib.IBookInfos, ByVal code As Integer, ByVal msg As String)
            RaiseEvent SearchDone(Me, New _IOnlineBooksCtrlEvents_SearchDoneEvent(site, results, code, msg))
        End Sub

        Friend Sub OnSearchProgress(ByVal site As ONLINEBOOKSLib.IBookSite, ByVal transferred As Integer, ByVal size As Integer)
            RaiseEvent SearchProgress(Me, New _IOnlineBooksCtrlEvents_SearchProgressEvent(site, transferred, size))
        End Sub

        Friend Sub OnFetchDone(ByVal book As ONLINEBOOKSLib.IBookInfo, ByVal files As String(), ByVal code As Integer, ByVal msg As String)
            RaiseEvent FetchDone(Me, New _IOnlineBooksCtrlEvents_FetchDoneEvent(book, files, code, msg))
        End Sub

        Friend Sub OnFetchProgress(ByVal book As ONLINEBOOKSLib.IBookInfo, ByVal transferred As Integer, ByVal size As Integer)
            RaiseEvent FetchProgress(Me, New _IOnlineBooksCtrlEvents_FetchProgressEvent(book, transferred, size))
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace
