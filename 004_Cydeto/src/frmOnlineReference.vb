' Looks up a topic on a chosen online reference site and places the result in a reading document.
' The Search button passes the trimmed topic to the selected site's SearchForEntry, and the
' control answers through the SearchDone event. That event either shows a direct article or fills
' a pick list whose URLs are kept in RefLinks; Select then fetches one through GetArticle, and the
' GotArticle event shows it. The Boolean fields carry state between these button handlers and the
' asynchronous events, so a cancel only raises a flag and the form closes when the next completion
' event arrives. ShowDocument converts the article to RTF, fills or reuses the online reference
' document, and records its links and language tags. The public LoadArticleLink sends the same
' requests while the form stays hidden.
Option Compare Text

Imports VB = Microsoft.VisualBasic
Imports Cydeto.Reading

Friend Class frmOnlineReference
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Article URLs from the last search, stored from index 1 so that entry n of lstSelect
    ''' (zero-based) maps to RefLinks(n + 1); index 0 is never filled.
    ''' </summary>
    Private RefLinks() As String
    Private bSearchInProgress As Boolean
    Private bDownloadInProgress As Boolean
    ''' <summary>
    ''' Set by Cancel while a request is running; SearchDone and GotArticle check it first and close
    ''' the form instead of using the result.
    ''' </summary>
    Private bUserCancelled As Boolean
    ''' <summary>
    ''' True only between Select and the matching GotArticle, so only an article picked from the
    ''' list gets the history entry written there.
    ''' </summary>
    Private bAddToHistory As Boolean
    ''' <summary>
    ''' Set when the login dialog is cancelled, so a later Cancel click does not call the site's
    ''' Cancel.
    ''' </summary>
    Private bLoginCancelled As Boolean
    ''' <summary>
    ''' Makes the reset in the Activated handler run once per load rather than on every return of
    ''' focus.
    ''' </summary>
    Private bJustLoaded As Boolean
    Private MY_CAPTION As String = GetMsg(6766)
    Const SEARCH_HEIGHT As Short = 148
    Const SELECT_HEIGHT As Short = 288
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        On Error GoTo ErrHandler

        ' Cancel during a request does not close the form here. The site is asked to stop, and the
        ' completion event that follows sees bUserCancelled and closes the form.
        If bSearchInProgress Or bDownloadInProgress Then
            ChangePointers(Cursors.WaitCursor)
            bUserCancelled = True
            If Not bLoginCancelled Then
                OnlineReference.ReferenceSites.Item(GetSelectedSiteNum()).Cancel()
            End If
        Else
            Me.Close()
        End If

EXIT_HERE:
        Exit Sub
ErrHandler:
        Assert(False, "frmOnlineReference::cmdCancel_Click()")
        Resume Next


    End Sub

    Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
        HelpTopic("dboxes/online_menu/db_online_ref_lookup")
    End Sub

    Private Sub cmdSearch_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSearch.Click
        On Error GoTo ErrHandler

        bAddToHistory = False

        ' Under Option Compare Text, a topic of only spaces trims to "" and is rejected before any
        ' request is made.
        If VB.Trim(txtTopic.Text) = "" Then
            DALNELIOBox(GetMsg(6770), "", MB_OK, MB_ICONINFORMATION, False, Me.Handle.ToInt32)
            txtTopic.Focus()
            Exit Sub
        End If

        ' Disables every control except Cancel until SearchDone calls SetSearching(False).
        SetSearching(True)

        bLoginCancelled = False

        ' The logged value joins the site's display text and the topic with a "§" separator.
        KWSLogDataPoint(Datapoints.ActionIndex.ONLINEREFERENCELOOKUP, comboSite.Text & "§" & VB.Trim(txtTopic.Text))

        ' Only starts the search. The result arrives later through OnlineReference_SearchDone.
        OnlineReference.ReferenceSites.Item(GetSelectedSiteNum()).SearchForEntry(VB.Trim(txtTopic.Text))

EXIT_HERE:
        Exit Sub
ErrHandler:
        Assert(False, "frmOnlineReference::cmdSearch_Click()")
        Resume Next


    End Sub
    Private Sub cmdSelect_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSelect.Click
        On Error GoTo ErrHandler

        ' All controls are disabled, then Cancel alone is enabled again, so the download can still
        ' be stopped.
        EnableControls(False)
        cmdCancel.Enabled = True
        bDownloadInProgress = True
        bAddToHistory = True
        ' The combo index is zero-based and RefLinks starts at 1. For example, the third entry
        ' (SelectedIndex 2) fetches RefLinks(3).
        OnlineReference.ReferenceSites.Item(GetSelectedSiteNum()).GetArticle(RefLinks(lstSelect.SelectedIndex + 1))

EXIT_HERE:
        Exit Sub
ErrHandler:
        Assert(False, "frmOnlineReference::cmdSelect_Click()")
        Resume Next


    End Sub

    Private Sub frmOnlineReference_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        On Error GoTo ErrHandler
        ' Resets the form to its compact search layout, then fills the topic with the word
        ' selected in the active document, with punctuation stripped from both ends.
        If bJustLoaded Then
            SetSearching(False)
            Me.Text = MY_CAPTION
            Me.Height = SEARCH_HEIGHT
            cmdSelect.Visible = False
            cmdSearch.Visible = True
            Me.AcceptButton = cmdSearch
            bDownloadInProgress = False
            bUserCancelled = False
            If Not NoActiveDocument() Then
                txtTopic.Text = (StripPunctRight(StripPunctLeft(Document(ActiveDocumentTag()).GetSelWord(False))))
            End If

            txtTopic.Focus()
            bJustLoaded = False
        End If
EXIT_HERE:
        Exit Sub
ErrHandler:
        Assert(False, "frmOnlineReference::Form_Activate()")
        Resume Next

    End Sub

    Private Sub LoadDesignerText()
        cmdHelp.Text = GetMsg(1002)    'OK HELP
        cmdSelect.Text = GetMsg(6767)    'OK Select
        cmdSearch.Text = GetMsg(6763)    'OK Search
        cmdCancel.Text = GetMsg(1001)    'OK Cancel
        lblSelect.Text = GetMsg(6760)    'OK Please select an entry from the list below and click the "Select" button.
        lblSite.Text = GetMsg(6769)    'OK Search Site:
        lblTopic.Text = GetMsg(6768)    'OK Search For:
        InjectBoundsIntoWinForm(Me) 'this should be the last line in designer text
    End Sub

    Private Sub frmOnlineReference_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        LoadDesignerText()
        On Error GoTo ErrHandler

        ' The site collection is 1-based, so list entry ListNum - 1 always matches site ListNum.
        ' GetSelectedSiteNum relies on this order.
        Dim ListNum As Short
        bAddToHistory = False
        bJustLoaded = True
        With OnlineReference.ReferenceSites
            For ListNum = 1 To .Count
                ' Any " ($)" in a site name is replaced by strSubService before the name is shown.
                comboSite.Items.Add(ReplaceSubString(.Item(ListNum).Name, " ($)", strSubService))
            Next
        End With
        ' Restores the site chosen last time, which FormClosed stores in
        ' nOnlineReferenceListIndex.
        comboSite.SelectedIndex = nOnlineReferenceListIndex

EXIT_HERE:
        Exit Sub
ErrHandler:
        Assert(False, "frmOnlineReference::Form_Load()")
        Resume Next


    End Sub

    Private Sub SetSearching(ByVal bSearching As Boolean)
        On Error GoTo ErrHandler
        bSearchInProgress = bSearching
        If bSearchInProgress Then
            ' Appends the message text to the base caption while searching. Passing False restores
            ' the plain caption and enables all controls again.
            Me.Text = MY_CAPTION & GetMsg(6761)
            ChangePointers(Cursors.WaitCursor)
            EnableControls(False)
            cmdCancel.Enabled = True
        Else
            Me.Text = MY_CAPTION
            ChangePointers(Cursors.Default)
            EnableControls(True)
        End If
EXIT_HERE:
        Exit Sub
ErrHandler:
        Assert(False, "frmOnlineReference::SetSearching()")
        Resume Next

    End Sub

    Private Sub ChangePointers(ByVal PointerStyle As System.Windows.Forms.Cursor)
        'enable or disable mouse pointers and  controls during read
        Dim ControlNum As Short

        On Error Resume Next

        Me.Cursor = PointerStyle
        ' Me.Controls holds only the form's direct child controls. On Error Resume Next skips any
        ' control that refuses the cursor.
        For ControlNum = 0 To Me.Controls.Count - 1
            Me.Controls.Item(ControlNum).Cursor = PointerStyle
        Next

    End Sub
    Private Sub EnableControls(ByVal bEnable As Boolean)
        'enable or disable mouse pointers and  controls during read
        Dim ControlNum As Short

        On Error Resume Next

        ' Every direct child is switched, Cancel included, so callers that need Cancel must enable
        ' it again afterwards.
        For ControlNum = 0 To Me.Controls.Count - 1
            Me.Controls.Item(ControlNum).Enabled = bEnable
        Next

    End Sub

    Private Sub frmOnlineReference_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        On Error GoTo ErrHandler

        ' A negative index means nothing is selected, and the saved index is then left unchanged.
        If comboSite.SelectedIndex >= 0 Then
            nOnlineReferenceListIndex = comboSite.SelectedIndex
        End If

EXIT_HERE:
        Exit Sub
ErrHandler:
        Assert(False, "frmOnlineReference::Form_Unload()")
        Resume Next


    End Sub

    Private Sub lstSelect_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstSelect.DoubleClick
        ' A double-click acts like the Select button, including setting the history flag.
        cmdSelect_Click(cmdSelect, New System.EventArgs())
    End Sub

    Private Sub OnlineReference_GotArticle(ByVal sender As System.Object, ByVal e As AxONLINEREFERENCELib._IOnlineReferenceCtrlEvents_GotArticleEvent) Handles OnlineReference.GotArticle
        GotArticle(e.site, e.article, e.err, e.errMsg)
    End Sub

    Private Sub GotArticle(ByVal objSite As ONLINEREFERENCELib.IReferenceSite, ByVal Article As ONLINEREFERENCELib.IArticle, ByVal errNum As Integer, ByVal errMsg As String)
        On Error GoTo ErrHandler
        ' A cancelled download closes the form without showing the article or writing history.
        If bUserCancelled Then
            ChangePointers(Cursors.Default)
            Me.Close()
            Exit Sub
        End If

        ' Any nonzero error code is treated as a failure. Controls are enabled again so the user
        ' can pick another entry, but the caption and cursor are not reset here.
        If errNum Then
            bDownloadInProgress = False
            EnableControls(True)
            DALNELIOBox(errMsg, "", MB_OK, MB_ICONINFORMATION, False, Me.Handle.ToInt32)
            Exit Sub
        End If

        ShowDocument(Article, objSite)
        If bAddToHistory Then
            ' The history entry stores the site number, the chosen entry's URL and its list text,
            ' so LoadArticleLink can fetch it again later.
            Document(OnlineRefDocTag).AddToOnlineRefHistory(GetSelectedSiteNum(), RefLinks(lstSelect.SelectedIndex + 1), lstSelect.Text)
            bAddToHistory = False
        End If
        ' ShowDocument hides the form once it reaches its display step, so the close here runs
        ' only if the form is still visible.
        If Me.Visible Then Me.Close()

EXIT_HERE:
        Exit Sub
ErrHandler:
        Assert(False, "frmOnlineReference::GotArticle()")
        Resume Next


    End Sub


    Private Sub OnlineReference_Progress(ByVal sender As System.Object, ByVal e As AxONLINEREFERENCELib._IOnlineReferenceCtrlEvents_ProgressEvent) Handles OnlineReference.Progress
        Progress(e.site, e.downloaded)
    End Sub

    Private Sub Progress(ByVal objSite As ONLINEREFERENCELib.IReferenceSite, ByVal downloaded As Integer)
        On Error GoTo ErrHandler
        ' Shows the running count from the control, such as the base caption followed by " - 1200"
        ' and the message text.
        Me.Text = MY_CAPTION & " - " & downloaded & GetMsg(6762)
EXIT_HERE:
        Exit Sub
ErrHandler:
        Assert(False, "frmOnlineReference::Progress()")
        Resume Next


    End Sub
    Private Sub OnlineReference_RequestLogin(ByVal sender As System.Object, ByVal e As AxONLINEREFERENCELib._IOnlineReferenceCtrlEvents_RequestLoginEvent) Handles OnlineReference.RequestLogin
        RequestLogin(e.site, e.requestCount, e.userName, e.password, e.cancel)
    End Sub

    Private Sub RequestLogin(ByVal objSite As ONLINEREFERENCELib.IReferenceSite, ByVal requestCount As Integer, ByRef userName As String, ByRef password As String, ByRef Cancel As Boolean)
        On Error GoTo ErrHandler

        ' The user name, password and cancel flag are passed on by reference, so whatever the
        ' login dialog sets flows back into the event arguments for the control.
        frmOnlineReferenceLogin.RequestLogin(objSite.Name, userName, password, Cancel)
        If Cancel Then bLoginCancelled = True
EXIT_HERE:
        Exit Sub
ErrHandler:
        Assert(False, "frmOnlineReference::RequestLogin()")
        Resume Next


    End Sub

    Private Sub OnlineReference_SearchDone(ByVal sender As System.Object, ByVal e As AxONLINEREFERENCELib._IOnlineReferenceCtrlEvents_SearchDoneEvent) Handles OnlineReference.SearchDone
        SearchDone(e.site, e.article, e.err, e.errMsg)
    End Sub


    Private Sub SearchDone(ByVal objSite As ONLINEREFERENCELib.IReferenceSite, ByVal Article As ONLINEREFERENCELib.IArticle, ByVal errNum As Integer, ByVal errMsg As String)
        Dim LinkCount As Short

        On Error GoTo ErrHandler

        ' SearchDone runs the same cancel check as GotArticle, closing the form and ignoring the
        ' result.
        If bUserCancelled Then
            ChangePointers(Cursors.Default)
            Me.Close()
            Exit Sub
        End If

        ActivePointers()
        ClearStatusDisplay()

        ' The searching state is cleared before the error check, so a failed search leaves the
        ' form usable for another try.
        SetSearching(False)

        If errNum Then
            DALNELIOBox(errMsg, "", MB_OK, MB_ICONINFORMATION, False, Me.Handle.ToInt32)
            Exit Sub
        End If


        ' Empty content together with reference links means the search found several candidate
        ' entries. Empty content with no links falls to the Else branch and is shown as is.
        If Article.Content = "" And Article.ReferenceLinks.Count > 0 Then
            ' The array is rebuilt from scratch on each search. Index LinkCount holds the URL
            ' whose description is added to the list at the same step.
            ReDim RefLinks(1)
            For LinkCount = 1 To Article.ReferenceLinks.Count
                ReDim Preserve RefLinks(LinkCount)
                RefLinks(LinkCount) = Article.ReferenceLinks.Item(LinkCount).url
                lstSelect.Items.Add(Article.ReferenceLinks.Item(LinkCount).Description)
            Next
            EnableControls(False)
            cmdCancel.Enabled = True
            lblSelect.Enabled = True
            lstSelect.Enabled = True
            ' Select takes Search's place on screen and becomes the Enter-key button, and the form
            ' grows to SELECT_HEIGHT to show the list.
            cmdSearch.Visible = False
            With cmdSelect
                .Left = cmdSearch.Left
                .Top = cmdSearch.Top
                .Visible = True
                .Enabled = True
                Me.AcceptButton = cmdSelect
            End With
            lstSelect.SelectedIndex = 0 ' 0 based index
            lstSelect.Focus()
            Me.Height = SELECT_HEIGHT
        Else
            ShowDocument(Article, objSite)

            ' A direct hit goes into history with an empty link and the typed topic, which
            ' LoadArticleLink later turns back into a search.
            If Len(txtTopic.Text) Then
                Document(OnlineRefDocTag).AddToOnlineRefHistory(GetSelectedSiteNum(), "", VB.Trim(txtTopic.Text))
            End If

            Me.Close()
        End If

EXIT_HERE:
        Exit Sub
ErrHandler:
        Assert(False, "frmOnlineReference::SearchDone()")
        Resume Next


    End Sub


    Private Sub ShowDocument(ByVal Article As ONLINEREFERENCELib.IArticle, ByVal objSite As ONLINEREFERENCELib.IReferenceSite)
        On Error GoTo ErrHandler

        Dim DocTag As Short
        Dim OnlineRefContent As String
        Dim FontStart As Short

        Dim RTFArticle As ONLINEREFERENCELib.IArticle
        RTFArticle = Article.ConvertToRTF()

        ' The existing online reference document is reused unless it was deleted. A tag below 1
        ' makes a new text file, and reusing a tag first stops reading and resets the reading
        ' string.
        DocTag = OnlineRefDocTag
        If DocTag > 0 Then
            If DocState(DocTag).Deleted Then DocTag = -1
        End If
        If DocTag < 1 Then DocTag = NewTextFile() Else StopReadingCommand() : ResetReadingString(True)
        ' Leaves when no document could be made, so the form is not hidden and GotArticle closes
        ' it.
        If DocTag < 1 Then Exit Sub

        OnlineRefContent = RTFArticle.Content
        FontStart = InStr(1, OnlineRefContent, "SYSTEM;", CompareMethod.Text)
        ' Only the first "SYSTEM;" is replaced with "ARIAL;". For "ab SYSTEM;cd" (length 12),
        ' FontStart is 4, Left keeps "ab " and Right keeps 12-4-6 = 2 characters "cd", dropping
        ' the 7 characters of "SYSTEM;".
        If FontStart > 0 Then OnlineRefContent = VB.Left(OnlineRefContent, FontStart - 1) & "ARIAL;" & VB.Right(OnlineRefContent, Len(OnlineRefContent) - FontStart - 6)

        With Document(DocTag)
            With .TextBox
                .ClearAll()
                .SelFText = OnlineRefContent
                .SelLength = 0
                .SelStart = 0
                ' The whole text is selected so the NTag of 0 applies to all of it, then the
                ' selection is collapsed back to the start.
                .SelLength = .TextLength
                .NTag = 0
                .SelLength = 0

                .ScrollVert = 0
            End With

            .IsDictionaryWindow = True
            .SetCaption(GetMsg(6765))
            ' The links are recorded against the document after its text is set, using the
            ' selected site number.
            Call AddDocumentLinks(DocTag, RTFArticle)
            FixSiteLanguage(DocTag, objSite)
            Me.Visible = False
            .Activate()
        End With

        ' The tag is saved so the next lookup reuses this document, and the history feature is
        ' switched on.
        OnlineRefDocTag = DocTag
        EnableFeature(ButtonFeature.OnlineReferenceHistory, True)

        ActivePointers()
        ClearStatusDisplay()

EXIT_HERE:
        Exit Sub
ErrHandler:
        Assert(False, "frmOnlineReference::ShowDocument()")
        Resume Next


    End Sub

    Private Sub FixSiteLanguage(ByVal DocTag As Short, ByVal objSite As ONLINEREFERENCELib.IReferenceSite)

        On Error GoTo ErrHandler
        Dim strObjSiteName As String
        Dim iFirstLanguage As Short
        Dim iSecondLanguage As Short

        ' The names are compared with Option Compare Text, so case is ignored. A site matching
        ' none of them leaves both languages at 0, and the text is not tagged.
        strObjSiteName = objSite.Name
        iFirstLanguage = 0
        iSecondLanguage = 0
        If strObjSiteName = "Wikipedia (Français)" Then iSecondLanguage = LANG_FRENCH
        If strObjSiteName = "Wikipedia (Español)" Then iSecondLanguage = LANG_SPANISH
        ' The first language goes to bold text and the second to plain text. Italic text always
        ' gets Spanish.
        If strObjSiteName = "Word Reference (Spanish to English)" Then iFirstLanguage = LANG_SPANISH : iSecondLanguage = LANG_ENGLISH
        If strObjSiteName = "Word Reference (Inglés al Español)" Then iFirstLanguage = LANG_ENGLISH : iSecondLanguage = LANG_SPANISH
            ' With only a second language, the whole text gets one language tag. With both set,
            ' each run of bold, plain and italic text is tagged separately.
            If iSecondLanguage <> 0 Then
                If iFirstLanguage = 0 Then
                    With Document(DocTag)
                        TextBoxSelectAll(DocTag)
                        .TextBox.NTag = 1342177280 + iSecondLanguage
                        .TextBox.SelLength = 0
                        .ContainsComplexText = True
                    End With
                Else
                    FixBoldLanguage(DocTag, iFirstLanguage, iSecondLanguage, LANG_SPANISH)
                End If
            End If

EXIT_HERE:
        Exit Sub
ErrHandler:
        Assert(False, "frmOnlineReference::FixSiteLanguage()")
        Resume Next
    End Sub
    ''' <summary>
    ''' Walks the text one caret position at a time and tags each run of unchanged bold and italic
    ''' state with one language: italic runs get ItalLang, bold runs get BoldLang and the rest get
    ''' RomanLang.
    ''' </summary>
    Private Sub FixBoldLanguage(ByVal DocTag As Short, ByVal BoldLang As Short, ByVal RomanLang As Short, ByVal ItalLang As Short)
        On Error GoTo ErrHandler
        Dim SetBoldTrue, SetItalTrue As Boolean
        Dim TextSize, CharPos, SelStart, RunEnd As Integer

        Dim Lang As Short

        With Document(DocTag).TextBox
            .SelLength = 0 : .SelStart = 0
            SelStart = 0
            SetBoldTrue = (.FontBold <> 0)
            SetItalTrue = (.FontItalic <> 0)
            TextSize = .TextLength
            ' For "abCD" with only "CD" bold, CharPos 3 reads bold after "C", so characters 0..2
            ' are tagged RomanLang. CharPos 4 is the end, so characters 2..4 are tagged BoldLang.
            For CharPos = 1 To TextSize
                .SelStart = CharPos
                If .FontBold <> SetBoldTrue Or .FontItalic <> SetItalTrue Or CharPos = TextSize Then
                    If SetItalTrue Then
                        Lang = ItalLang
                    ElseIf SetBoldTrue Then
                        Lang = BoldLang
                    Else
                        Lang = RomanLang
                    End If

                    ' The caret shows the format of the character before it, so a change seen here
                    ' starts at CharPos - 1; at the end with no change the run takes the last one.
                    If .FontBold <> SetBoldTrue Or .FontItalic <> SetItalTrue Then RunEnd = CharPos - 1 Else RunEnd = CharPos
                    ' The new run's state is read before the caret moves back to mark the finished
                    ' run.
                    SetBoldTrue = (.FontBold <> 0)
                    SetItalTrue = (.FontItalic <> 0)


                    .SelStart = SelStart
                    .SelLength = RunEnd - SelStart
                    .NTag = 1342177280 + Lang
                    .SelLength = 0

                    SelStart = RunEnd
                End If
            Next

        End With

EXIT_HERE:
        Exit Sub
ErrHandler:
        Assert(False, "frmOnlineReference::FixBoldLanguage()")
        Resume Next

    End Sub

    Private Sub AddDocumentLinks(ByVal DocTag As Short, ByVal RTFArticle As ONLINEREFERENCELib.IArticle)
        On Error GoTo ErrHandler
        ' Old links are cleared first, so the document holds only this article's links, together
        ' with the site number that LoadArticleLink needs later.
        Document(DocTag).ClearOnlineRefLinks()
        Document(DocTag).SetOnlineRefSiteNum(GetSelectedSiteNum())

        Dim LinkNum As Short

        With RTFArticle.ArticleLinks
            For LinkNum = 1 To .Count
                ' In-article links keep their DestinationPosition. Internet links pass 0 and True,
                ' and reference links pass 0 and False.
                Document(DocTag).AddOnlineRefLink(.Item(LinkNum).url, .Item(LinkNum).Description, .Item(LinkNum).Position, .Item(LinkNum).Length, .Item(LinkNum).DestinationPosition, False)
            Next
        End With

        With RTFArticle.InternetLinks
            For LinkNum = 1 To .Count
                Document(DocTag).AddOnlineRefLink(.Item(LinkNum).url, .Item(LinkNum).Description, .Item(LinkNum).Position, .Item(LinkNum).Length, 0, True)
            Next
        End With

        With RTFArticle.ReferenceLinks
            For LinkNum = 1 To .Count
                Document(DocTag).AddOnlineRefLink(.Item(LinkNum).url, .Item(LinkNum).Description, .Item(LinkNum).Position, .Item(LinkNum).Length, 0, False)
            Next
        End With

EXIT_HERE:
        Exit Sub
ErrHandler:
        Assert(False, "frmOnlineReference::AddDocumentLinks()")
        Resume Next

    End Sub
    ''' <summary>
    ''' Other code calls this to reload a history or document link while the form stays hidden. The
    ''' result returns through SearchDone or GotArticle like a normal lookup.
    ''' </summary>
    Public Sub LoadArticleLink(ByVal DocTag As Short, ByVal SiteNum As Integer, ByVal URL As String, ByVal Desc As String)
        On Error GoTo ErrHandler

        WaitPointers()
        Desc = VB.Trim(Desc)
        UpdateStatusDisplay(GetMsg(6764) & Desc & """...")
        Me.Visible = False
        EnableControls(False)
        OnlineRefDocTag = DocTag
        txtTopic.Text = Desc
        ' SiteNum is 1-based. The combo is moved only when entry SiteNum - 1 exists, so that
        ' GetSelectedSiteNum then reports the same site.
        If comboSite.Items.Count > (SiteNum - 1) Then
            comboSite.SelectedIndex = SiteNum - 1
        End If
        ' A direct hit is kept in the history with an empty link; its topic is searched again.
        If URL = "" Then OnlineReference.ReferenceSites.Item(SiteNum).SearchForEntry(Desc) Else OnlineReference.ReferenceSites.Item(SiteNum).GetArticle(URL)
        ResetReadingString(True)
EXIT_HERE:
        Exit Sub
ErrHandler:
        Assert(False, "frmOnlineReference::LoadArticleLink()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Turns the zero-based combo index into the 1-based site number. If nothing is selected, it
    ''' falls back to the index saved when the form last closed.
    ''' </summary>
    Private Function GetSelectedSiteNum() As Short

        If comboSite.SelectedIndex >= 0 Then
            GetSelectedSiteNum = comboSite.SelectedIndex + 1
        Else
            GetSelectedSiteNum = nOnlineReferenceListIndex + 1
        End If

    End Function

End Class
