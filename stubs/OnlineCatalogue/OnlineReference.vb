' Stands in for the online reference ActiveX control (ONLINEREFERENCELib, interop wrapper
' AxONLINEREFERENCELib.AxOnlineReferenceCtrl): encyclopaedia and dictionary look-ups answered
' from the catalogue folder on this machine (<root>/Reference/<site>/<entry>.txt or .rtf).
Imports System.ComponentModel
Imports System.Text
Imports System.Text.RegularExpressions
Imports OnlineCatalogue

Namespace ONLINEREFERENCELib
    Public Class ReferenceLink
        Public Property url As String
        Public Property Description As String
        Public Property Position As Integer
        Public Property Length As Integer
        Public Property DestinationPosition As Integer
    End Class

    ''' <summary>Links numbered from 1.</summary>
    Public Class ReferenceLinkList
        Friend ReadOnly List As New List(Of ReferenceLink)

        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As ReferenceLink
            Get
                Return List(index - 1)
            End Get
        End Property
    End Class

    Public Interface IArticle
        ReadOnly Property Content As String
        Function ReferenceLinks() As ReferenceLinkList
        Function ArticleLinks() As ReferenceLinkList
        Function InternetLinks() As ReferenceLinkList
        Function ConvertToRTF() As IArticle
    End Interface

    Public Interface IReferenceSite
        ReadOnly Property Name As String
        Sub SearchForEntry(ByVal topic As String)
        Sub GetArticle(ByVal url As String)
        Sub Cancel()
    End Interface

    Public Class Article
        Implements IArticle

        Private ReadOnly text As String
        Private ReadOnly refs, articles, web As New ReferenceLinkList

        Friend Sub New(ByVal content As String, ByVal references As IEnumerable(Of ReferenceLink))
            text = If(content, "")
            refs.List.AddRange(references)
            Dim isRtf = text.StartsWith("{\rtf", StringComparison.Ordinal)
            If Not isRtf Then
                For Each m As Match In Regex.Matches(text, "https?://[^\s""'<>]+")
                    web.List.Add(New ReferenceLink With {.url = m.Value, .Description = m.Value, .Position = m.Index, .Length = m.Length})
                Next
            End If
        End Sub

        Public ReadOnly Property Content As String Implements IArticle.Content
            Get
                Return text
            End Get
        End Property

        Public Function ReferenceLinks() As ReferenceLinkList Implements IArticle.ReferenceLinks
            Return refs
        End Function

        Public Function ArticleLinks() As ReferenceLinkList Implements IArticle.ArticleLinks
            Return articles
        End Function

        Public Function InternetLinks() As ReferenceLinkList Implements IArticle.InternetLinks
            Return web
        End Function

        ''' <summary>The article as RTF (plain text is escaped, one paragraph a line); links keep their positions.</summary>
        Public Function ConvertToRTF() As IArticle Implements IArticle.ConvertToRTF
            If text.StartsWith("{\rtf", StringComparison.Ordinal) Then Return Me
            Dim sb As New StringBuilder("{\rtf1\ansi\deff0{\fonttbl{\f0 Arial;}}\f0\fs24 ")
            For Each c In text.Replace(vbCrLf, vbLf)
                Select Case c
                    Case "\"c, "{"c, "}"c : sb.Append("\"c).Append(c)
                    Case ControlChars.Lf : sb.Append("\par ")
                    Case ControlChars.Tab : sb.Append("\tab ")
                    Case Else
                        If AscW(c) > 127 Then sb.Append("\u").Append(CShort(AscW(c) - If(AscW(c) > 32767, 65536, 0))).Append("?") Else sb.Append(c)
                End Select
            Next
            sb.Append("}")
            Dim rtf As New Article(sb.ToString(), refs.List)
            rtf.web.List.AddRange(web.List)
            rtf.articles.List.AddRange(articles.List)
            Return rtf
        End Function
    End Class

    Public Class ReferenceSite
        Implements IReferenceSite

        Private ReadOnly owner As AxONLINEREFERENCELib.AxOnlineReferenceCtrl
        Private ReadOnly siteName As String
        Private ReadOnly folder As String

        Friend Sub New(ByVal owner As AxONLINEREFERENCELib.AxOnlineReferenceCtrl, ByVal folder As String)
            Me.owner = owner : Me.folder = folder : siteName = Path.GetFileName(folder)
        End Sub

        Public ReadOnly Property Name As String Implements IReferenceSite.Name
            Get
                Return siteName
            End Get
        End Property

        ''' <summary>An entry of that title gives its article; otherwise the entries whose titles hold a word of the topic are offered as ReferenceLinks.</summary>
        Public Sub SearchForEntry(ByVal topic As String) Implements IReferenceSite.SearchForEntry
            Dim context = UiThread.Current()
            topic = If(topic, "").Trim()
            Dim entries = Catalogue.EntryFiles(folder)
            Catalogue.Raise(context, Sub() owner.OnProgress(Me, entries.Length))
            Dim exact = entries.FirstOrDefault(Function(f) String.Equals(Path.GetFileNameWithoutExtension(f), topic, StringComparison.OrdinalIgnoreCase))
            If exact IsNot Nothing Then
                Dim a = New Article(File.ReadAllText(exact), {})
                Catalogue.Raise(context, Sub() owner.OnSearchDone(Me, a, 0, ""))
                Return
            End If
            Dim words = topic.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
            Dim links = entries.Where(Function(f) words.Any(Function(w) Path.GetFileNameWithoutExtension(f).IndexOf(w, StringComparison.OrdinalIgnoreCase) >= 0)).
                Select(Function(f) New ReferenceLink With {.url = f, .Description = Path.GetFileNameWithoutExtension(f)}).ToList()
            If links.Count = 0 Then
                Catalogue.Raise(context, Sub() owner.OnSearchDone(Me, New Article("", {}), 1, "No entry was found for """ & topic & """."))
            Else
                Catalogue.Raise(context, Sub() owner.OnSearchDone(Me, New Article("", links), 0, ""))
            End If
        End Sub

        ''' <summary>Gets the article a ReferenceLink named; GotArticle follows.</summary>
        Public Sub GetArticle(ByVal url As String) Implements IReferenceSite.GetArticle
            Dim context = UiThread.Current()
            Dim file = If(url, "")
            If Not IO.Path.IsPathRooted(file) Then file = Path.Combine(folder, file)
            If IO.File.Exists(file) Then
                Dim a = New Article(IO.File.ReadAllText(file), {})
                Catalogue.Raise(context, Sub() owner.OnGotArticle(Me, a, 0, ""))
            Else
                Catalogue.Raise(context, Sub() owner.OnGotArticle(Me, New Article("", {}), 2, "The article is not in the catalogue."))
            End If
        End Sub

        Public Sub Cancel() Implements IReferenceSite.Cancel
        End Sub
    End Class

    Public Class ReferenceSiteList
        Private ReadOnly list As List(Of IReferenceSite)

        Friend Sub New(ByVal sites As List(Of IReferenceSite))
            list = sites
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return list.Count
            End Get
        End Property

        ''' <summary>Sites numbered from 1.</summary>
        Default Public ReadOnly Property Item(ByVal index As Integer) As IReferenceSite
            Get
                Return list(index - 1)
            End Get
        End Property
    End Class
End Namespace

Namespace AxONLINEREFERENCELib
    Public Class _IOnlineReferenceCtrlEvents_SearchDoneEvent
        Public site As ONLINEREFERENCELib.IReferenceSite
        Public article As ONLINEREFERENCELib.IArticle
        Public err As Integer
        Public errMsg As String
        Public Sub New(ByVal site As ONLINEREFERENCELib.IReferenceSite, ByVal article As ONLINEREFERENCELib.IArticle, ByVal err As Integer, ByVal errMsg As String)
            Me.site = site : Me.article = article : Me.err = err : Me.errMsg = errMsg
        End Sub
    End Class

    Public Class _IOnlineReferenceCtrlEvents_GotArticleEvent
        Public site As ONLINEREFERENCELib.IReferenceSite
        Public article As ONLINEREFERENCELib.IArticle
        Public err As Integer
        Public errMsg As String
        Public Sub New(ByVal site As ONLINEREFERENCELib.IReferenceSite, ByVal article As ONLINEREFERENCELib.IArticle, ByVal err As Integer, ByVal errMsg As String)
            Me.site = site : Me.article = article : Me.err = err : Me.errMsg = errMsg
        End Sub
    End Class

    Public Class _IOnlineReferenceCtrlEvents_ProgressEvent
        Public site As ONLINEREFERENCELib.IReferenceSite
        Public downloaded As Integer
        Public Sub New(ByVal site As ONLINEREFERENCELib.IReferenceSite, ByVal downloaded As Integer)
            Me.site = site : Me.downloaded = downloaded
        End Sub
    End Class

    Public Class _IOnlineReferenceCtrlEvents_RequestLoginEvent
        Public site As ONLINEREFERENCELib.IReferenceSite
        Public requestCount As Integer
        Public userName As String
        Public password As String
        Public cancel As Boolean
        Public Sub New(ByVal site As ONLINEREFERENCELib.IReferenceSite, ByVal requestCount As Integer, ByVal userName As String, ByVal password As String, ByVal cancel As Boolean)
            Me.site = site : Me.requestCount = requestCount : Me.userName = userName : Me.password = password : Me.cancel = cancel
        End Sub
    End Class

    Public Delegate Sub _IOnlineReferenceCtrlEvents_SearchDoneEventHandler(ByVal sender As Object, ByVal e As _IOnlineReferenceCtrlEvents_SearchDoneEvent)
    Public Delegate Sub _IOnlineReferenceCtrlEvents_GotArticleEventHandler(ByVal sender As Object, ByVal e As _IOnlineReferenceCtrlEvents_GotArticleEvent)
    Public Delegate Sub _IOnlineReferenceCtrlEvents_ProgressEventHandler(ByVal sender As Object, ByVal e As _IOnlineReferenceCtrlEvents_ProgressEvent)
    Public Delegate Sub _IOnlineReferenceCtrlEvents_RequestLoginEventHandler(ByVal sender As Object, ByVal e As _IOnlineReferenceCtrlEvents_RequestLoginEvent)

    ''' <summary>
    ''' Derives from Control, not from AxHost as an ActiveX interop wrapper does, so no ActiveX
    ''' control is created or hosted and every answer comes from the code in this stub.
    ''' </summary>
    Public Class AxOnlineReferenceCtrl
        Inherits Control
        Implements ISupportInitialize

        Private sites As List(Of ONLINEREFERENCELib.IReferenceSite)

        Public Event SearchDone As _IOnlineReferenceCtrlEvents_SearchDoneEventHandler
        Public Event GotArticle As _IOnlineReferenceCtrlEvents_GotArticleEventHandler
        Public Event Progress As _IOnlineReferenceCtrlEvents_ProgressEventHandler
        Public Event RequestLogin As _IOnlineReferenceCtrlEvents_RequestLoginEventHandler

        Public Sub New()
            Visible = False
        End Sub

        ''' <summary>
        ''' Only holds whatever is assigned to it, and nothing in this stub reads it, unlike AxHost,
        ''' where the persisted state set through OcxState is applied to the hosted control.
        ''' </summary>
        Public Property OcxState As AxHost.State

        ''' <summary>One site for each folder in the catalogue's Reference folder.</summary>
        Public Function ReferenceSites() As ONLINEREFERENCELib.ReferenceSiteList
            If sites Is Nothing Then
                sites = Catalogue.SiteFolders("Reference").Select(Function(d) CType(New ONLINEREFERENCELib.ReferenceSite(Me, d), ONLINEREFERENCELib.IReferenceSite)).ToList()
            End If
            Return New ONLINEREFERENCELib.ReferenceSiteList(sites)
        End Function

        Friend Sub OnSearchDone(ByVal site As ONLINEREFERENCELib.IReferenceSite, ByVal a As ONLINEREFERENCELib.IArticle, ByVal err As Integer, ByVal msg As String)
            RaiseEvent SearchDone(Me, New _IOnlineReferenceCtrlEvents_SearchDoneEvent(site, a, err, msg))
        End Sub

        Friend Sub OnGotArticle(ByVal site As ONLINEREFERENCELib.IReferenceSite, ByVal a As ONLINEREFERENCELib.IArticle, ByVal err As Integer, ByVal msg As String)
            RaiseEvent GotArticle(Me, New _IOnlineReferenceCtrlEvents_GotArticleEvent(site, a, err, msg))
        End Sub

        Friend Sub OnProgress(ByVal site As ONLINEREFERENCELib.IReferenceSite, ByVal downloaded As Integer)
            RaiseEvent Progress(Me, New _IOnlineReferenceCtrlEvents_ProgressEvent(site, downloaded))
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace
