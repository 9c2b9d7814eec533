''' <summary>
''' Creates, edits, deletes and follows hyperlinks in the active document. Each link is a bookmark
''' in the file's "linksource" mark collection, and the first character of its Destination gives its
''' kind: '*' web page, '@' e-mail, '!' internal target as "position:page", '%' file. Following a
''' link also handles '#' and unprefixed values. Load checks whether the selection already sits on a
''' link and sets curhyperLink and hyperLinkEditing, which Add then uses to choose between
''' ModifyHyperLink and CreateHyperLink. Browse must return a target before an internal link can be
''' written. In text views a link is also marked by giving the selected characters an HTag of
''' 1090519040 minus a negative position key that matches the bookmark's Position; delete and the
''' public undo helpers (removeHL, restoreHL, addHL) use the same key to find, clear or re-apply
''' that tagged run.
''' </summary>
Public Class frmHyperLink

    ''' <summary>
    ''' Set by the radio button handlers. AddHyperlinkToFile and ModifyHyperLink choose the
    ''' Destination prefix from this field, not from their own type parameter.
    ''' </summary>
    Private linktype As hyperlink_type = hyperlink_type.website
    Dim targetBookMark As FILESYSTEMLib.BOOKMARK
    ''' <summary>
    ''' True only after Browse returns OK from frmLocateInternalLink. It is cleared when the dialog
    ''' loads and once an internal destination is written, so each new internal link needs a fresh pick.
    ''' </summary>
    Dim targetBKReady As Boolean = False
    ''' <summary>
    ''' Target position and page index copied from frmLocateInternalLink by Browse; they are written
    ''' into an internal Destination as "!position:page".
    ''' </summary>
    Dim targetBKPosition As Integer
    Dim targetBKPage As Integer
    ''' <summary>
    ''' True when Load found a link at the selection; cmdAdd_Click then modifies that link instead
    ''' of creating a new one. Add, Delete and Cancel reset it.
    ''' </summary>
    Dim hyperLinkEditing As Boolean = False
    ''' <summary>
    ''' Set in Load when the selection sits on an existing link, and cleared there otherwise. Delete and
    ''' Cancel clear it again.
    ''' </summary>
    Dim curhyperLink As FILESYSTEMLib.BOOKMARK = Nothing
    ''' <summary>
    ''' Set in Load when the image view is showing and the footnote box TextBox2 has focus.
    ''' CreateHyperLink then tags the footnote text, and Delete clears the tagged run instead of
    ''' redrawing image anchors.
    ''' </summary>
    Dim addHyperlinkToImagefootnote As Boolean = False
    ''' <summary>
    ''' Set by GoToHyperLink when it receives a negative position while TextBox2 has focus. The link
    ''' is then searched by its stored Position instead of being used as a collection index.
    ''' </summary>
    Dim gotoHyperlinkFromImagefootnote As Boolean = False

    ''' <summary>
    ''' Windows shell check on a file extension; OpenLinkFile starts a non-document file only when
    ''' this returns False.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("shlwapi.dll", CharSet:=System.Runtime.InteropServices.CharSet.Unicode)> _
    Private Shared Function AssocIsDangerous(ByVal pszAssoc As String) As <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Bool)> Boolean
    End Function

    ''' <summary>
    ''' Adds a new "linksource" bookmark on the current page with the given position, description
    ''' and prefixed destination, and returns it. For internal links the destination comes from the
    ''' Browse pick, not from Destination; position 120 on page 3 gives "!120:3". The pick is then
    ''' cleared, so the next internal link needs a new Browse. Length is used only to draw the
    ''' anchor in the image view.
    ''' </summary>
    Private Function AddHyperlinkToFile(ByVal Index As Short, ByVal Position As Integer, _
        ByRef Description As String, ByRef Destination As String, ByVal type As hyperlink_type, _
        Optional ByVal length As Integer = 0) _
        As FILESYSTEMLib.BOOKMARK
        ' Any failure asserts and resumes at the next statement, so the later steps still run
        ' after an error.
        On Error GoTo L0

        Dim targetPg As FILESYSTEMLib.KESIPAGE
        Dim newhyperLink As FILESYSTEMLib.BOOKMARK
        Dim CurrentDoc As frmChildDoc

        CurrentDoc = Document(Index)
        ' Calling add on the collection creates the bookmark and returns it for filling in.
        newhyperLink = CurrentDoc.DALNELIOFile.Marks("linksource").add
        newhyperLink.PAGE = CurrentDoc.CurrentPage       'Save the page # into the hyperlink
        newhyperLink.Position = Position
        newhyperLink.Description = Description          'Save description
        Select Case linktype
            Case hyperlink_type.e_mail
                newhyperLink.Destination = "@" + Destination      'Save URL, email address, file name or bookmark ID
            Case hyperlink_type.website
                newhyperLink.Destination = "*" + Destination      'Save URL, email address, file name or bookmark ID
            Case hyperlink_type.internal
                newhyperLink.Destination = "!" & targetBKPosition.ToString & ":" & targetBKPage.ToString   'Save URL, email address, file name or bookmark ID
                targetBKReady = False
            Case hyperlink_type.other
                newhyperLink.Destination = "%" + Destination      'Save URL, email address, file name or bookmark ID
            Case Else

        End Select

        ' Flags the document as changed after the collection has been altered.
        CurrentDoc.MarkExtraDirty()

        ' Only the image view draws an anchor here; text views are tagged in CreateHyperLink
        ' before this function runs.
        If GetImageControlVisible(CurrentDoc.ImageControl) Then
            DrawHyperlinkAnchor(Index, Position, length)
        End If

        CurrentDoc = Nothing
        AddHyperlinkToFile = newhyperLink
        Exit Function
L0:
        Assert(False, "AddHyperlinkToFile")
        Resume Next
    End Function

    ''' <summary>
    ''' Fills every caption and tooltip from the message table by ID, then applies the stored window
    ''' bounds. Load calls this first, so the captions are set even when no document is active.
    ''' </summary>
    Private Sub LoadDesignerText()
        cmdBrowse.Text = GetMsg(7553)
        cmdDelete.Text = GetMsg(1004)
        cmdAdd.Text = GetMsg(1008)                  'Generic
        cmdCancel.Text = GetMsg(1001)                'Generic
        gbLinkOptions.Text = GetMsg(9295)
        rbLinkWebpage.Text = GetMsg(9296)
        rbLinkFile.Text = GetMsg(9298)
        rbLinkInternal.Text = GetMsg(9299)
        lbLinkText.Text = GetMsg(9300)
        lbLinkTo.Text = GetMsg(9301)
        cmdHelp.Text = GetMsg(1002)                    'generic
        Me.Text = GetMsg(9165)

        ToolTip1.SetToolTip(cmdAdd, GetMsg(3150))
        ToolTip1.SetToolTip(cmdBrowse, GetMsg(3151))
        ToolTip1.SetToolTip(cmdDelete, GetMsg(3152))
        ToolTip1.SetToolTip(cmdCancel, GetMsg(4677))
        ToolTip1.SetToolTip(cmdHelp, GetMsg(1012))

        InjectBoundsIntoWinForm(Me)
    End Sub
    'Return bookmark object if target bookmark can be found in the file.  otherwise return nothing
    Private Function IsTargetBMExist(ByVal bmID As String) As FILESYSTEMLib.BOOKMARK
        ' bmID is "position" or "position:page" with the prefix already stripped. The search is
        ' over the "bookmark" collection, not "linksource". With "120:3" the first bookmark at
        ' position 120 whose page number is 3 wins. With "120" the first bookmark at position 120
        ' on any page wins. If the scan finds nothing, the result is Nothing.
        Dim bkindex As Integer
        Dim totlbkmks As Integer

        Dim CDocTag As Short
        Dim CurrentDoc As frmChildDoc
        Dim bmcol As FILESYSTEMLib.BOOKMARKCOLLECTION
        Dim bookMark As FILESYSTEMLib.BOOKMARK = Nothing

        IsTargetBMExist = Nothing                        'Preset to 0 in Case there are no Bookmarks
        CDocTag = ActiveDocumentTag()
        If CDocTag < 1 Then Exit Function                     'Exit if no active KES document
        CurrentDoc = Document(CDocTag)                'Get current document
        bmcol = CurrentDoc.DALNELIOFile.Marks("bookmark")
        Dim bmarr() As String
        ' The string parts are compared to numeric properties through VB's implicit conversion.
        bmarr = Split(bmID, ":")

        totlbkmks = bmcol.Count                           'Get # of Bookmarks in Current Document
        For bkindex = 1 To totlbkmks
            bookMark = bmcol.Item(bkindex)       'Get pointer to the Bookmark

            'Check both page and position for internal destinations
            If bookMark.Position = bmarr(0) Then
                ' A page part narrows the match. Without one, the position alone decides.
                If bmarr.Length > 1 Then
                    If bookMark.PAGE.PageNumber = bmarr(1) Then
                        Return bookMark
                    End If
                Else
                    Return bookMark
                End If
            End If
        Next bkindex
        CurrentDoc = Nothing
        Return Nothing                                 'Target bookmark was not found
    End Function
    'If destination is internal, open the linked document and move cursor to hyperlink position.
    'If destination is a web site, open a browser window and Load that website.
    'If destination is a file open the file
    Public Function GoToHyperLink(ByVal Doctag As Integer, ByVal Position As Integer) As Boolean

        ' Follows the link at Position in document Doctag. In the image view, Position is normally
        ' a 1-based index into "linksource". In text views it is matched against each bookmark's
        ' stored Position. The destination prefix then selects the action: load a web address,
        ' jump to an internal bookmark, or open a file. The function sets a True result only in
        ' the image view, after a link has been found.
        Dim bmColn As FILESYSTEMLib.BOOKMARKCOLLECTION
        Dim bmark As FILESYSTEMLib.BOOKMARK = Nothing
        Dim BKarray() As FILESYSTEMLib.BOOKMARK
        Dim iBKindex, MaxBKIndex, iBKarrayindex As Short
        Dim Options As String = ""
        Dim found As Boolean = False
        Dim tbObj As AxATX45Lib.AxATX45
        Dim CurrentDoc As frmChildDoc
        Dim mycmd As String, oName As String
        Dim pg As Object     'Target page obj in DALNELIO file

        GoToHyperLink = False
        ' Cleared on every call so that a footnote lookup from an earlier call cannot carry over.
        gotoHyperlinkFromImagefootnote = False
        CurrentDoc = Document(Doctag)

        On Error Resume Next
        Dim index As Short = 0
        On Error GoTo L0

        If GetImageControlVisible(CurrentDoc.ImageControl) Then
            
            ' A negative value comes from a footnote link key. With the footnote box focused it is
            ' kept as a key; otherwise it is asserted and flipped positive so it can serve as an
            ' index.
            If Position < 0 Then
                If CurrentDoc.TextBox2.Focused Then           'Patch to handle double click on hyperlink in imagefootnote
                    gotoHyperlinkFromImagefootnote = True
                Else
                    Assert(False, "GoToHyperlink: Position inconsistent.")
                    Position = -Position
                End If
            End If
            With CurrentDoc.DALNELIOFile
                bmColn = .Marks("linksource")         'Get pointer to LInk Source Collection
                If Not gotoHyperlinkFromImagefootnote Then
                    ' Position is used as the collection index here: 2 picks the second link
                    ' source.
                    bmark = bmColn.Item(Position)    'Get ptr to specified BM (position = index)
                    Options = bmark.Destination.Clone()                           'Save name of file    
                    found = True
                Else
                    Dim num As Short
                    index = 1
                    num = bmColn.Count
                    ' Footnote links store negative keys, so they are found by comparing Position
                    ' rather than by index.
                    For index = 1 To num
                        bmark = bmColn.Item(index)
                        If bmark.Position = Position Then
                            Options = bmark.Destination.Clone()
                            found = True
                            Exit For
                        End If
                    Next
                End If
                ' No matching link leaves the result False and does nothing.
                If Not found Then Exit Function
                KWSLogDataPoint(Datapoints.ActionIndex.FOLLOWHYPERLINK, Options)

                ' The first character is the kind prefix; Mid(Options, 2) gives the rest.
                Select Case Options.Chars(0)
                    Case "*"

                        mycmd = Mid(Options, 2)
                        ReadTheWeb(mycmd)

                    Case "@"                             'it is an email address
                    Case "!"                             'Internal link
                        Dim targetBK As FILESYSTEMLib.BOOKMARK = Nothing
                        ' Passes "position:page" to the page-aware bookmark search.
                        targetBK = IsTargetBMExist(Mid(Options, 2))      'Check if target bookmark ID is still in file
                        If Not targetBK Is Nothing Then   'if it's not null, goto to bookmark
                            pg = targetBK.PAGE
                            mycmd = targetBK.Position.ToString
                            ' pg is passed ByRef and then written back to the target bookmark's
                            ' PAGE.
                            GotoInternalLink(pg, mycmd)
                            targetBK.PAGE = pg
                        Else
                            mycmd = GetMsg(9304)                  ' "Target Bookmark was not found in document"
                            oName = ""
                            index = MB_OK
                            ' Options is reused here as the flags argument of DALNELIOBox.
                            Options = MB_ICONINFORMATION
                            DALNELIOBox(mycmd, oName, index, Options, Nothing, Me.Handle.ToInt32)
                        End If
                    Case "%"                             'it is a file name.  Open the file
                        OpenLinkFile(Mid(Options, 2))
                End Select

                GoToHyperLink = True
            End With  'CurrentDoc.DALNELIOFile
        Else        'image control not visible, find the hyperlink position by checking htag attributes of each character
            With CurrentDoc.DALNELIOFile
                bmColn = .Marks("linksource")         'Get pointer to LInk Source Collection
                ' In text views the number passed in is always a stored Position. The scan stops
                ' at the first link whose Position matches.
                MaxBKIndex = bmColn.Count
                For iBKindex = 1 To MaxBKIndex
                    bmark = bmColn.Item(iBKindex)       'Get ptr to specified BM (position = index)
                    If bmark.Position = Position Then
                        found = True
                        Options = bmark.Destination.Clone()                           'Save name of file    
                        ' This path also accepts '#' targets and unprefixed destinations, which
                        ' the image-view path does not.
                        Select Case Options.Chars(0)
                            Case "*"
                                mycmd = Mid(Options, 2)                  'it is a URL
                                ReadTheWeb(mycmd)
                            Case "@"                             'it is an email address              
                            Case "!"                             'Internal link
                                Dim targetBK As FILESYSTEMLib.BOOKMARK = Nothing
                                targetBK = IsTargetBMExist(Mid(Options, 2))      'Check if target bookmark ID is still in file
                                If Not targetBK Is Nothing Then   'if it's not null, goto to bookmark
                                    pg = targetBK.PAGE
                                    mycmd = targetBK.Position.ToString
                                    GotoInternalLink(pg, mycmd)
                                    targetBK.PAGE = pg
                                Else
                                    mycmd = GetMsg(9304)                  ' "Target Bookmark was not found in document"
                                    oName = ""
                                    ' Position is ByVal, so reusing it and iBKarrayindex as
                                    ' DALNELIOBox arguments does not reach the caller.
                                    Position = MB_OK
                                    iBKarrayindex = MB_ICONINFORMATION
                                    DALNELIOBox(mycmd, oName, Position, iBKarrayindex, Nothing, Me.Handle.ToInt32)
                                End If
                            Case "#"   'a # is prepended to any hyperlink that is found in the document without user-define title


                                Dim targetBK As FILESYSTEMLib.BOOKMARK = Nothing


                                ' ResolveTarget compares the full "#..." string with link
                                ' destination descriptions, then compares it again without the
                                ' '#'.
                                targetBK = ResolveTarget(Document(Doctag).DALNELIOFile, Options)
                                If Not targetBK Is Nothing Then   'if it's not null, goto to bookmark
                                    pg = targetBK.PAGE
                                    ' Position is reused to hold the target's position; it is
                                    ' ByVal, so the caller's value is unchanged.
                                    Position = targetBK.Position
                                    mycmd = Position.ToString
                                    GotoInternalLink(pg, mycmd)
                                    targetBK.PAGE = pg
                                End If
                            Case "%"                             'it is a file name.  Open the file
                                OpenLinkFile(Mid(Options, 2))
                            Case Else
                                ' A destination without a known prefix is passed whole to
                                ' ReadTheWeb as an address.
                                ReadTheWeb(Options)
                        End Select
                        Exit For
                    End If
                Next iBKindex
            End With   'CurrentDoc.DALNELIOFile 
        End If
        CurrentDoc = Nothing                              'Release
        Exit Function
L0:
        Assert(False, "GoToHyperLink")
        Resume Next
    End Function
    'Return true is document has at least one hyperlink, otherwise return false
    Public Function DocumentHasHyperlinks(ByVal Index As Short) As Boolean

        ' Returns False when the document has no file object; otherwise the result is whether
        ' "linksource" holds at least one entry.
        dim CurrentDoc As frmChildDoc = Document(Index)

        if CurrentDoc.DALNELIOFile is Nothing then 
           Return false
        End If
        
        Dim BKcoll As FILESYSTEMLib.BOOKMARKCOLLECTION= CurrentDoc.DALNELIOFile.Marks("linksource")

        Return BKcoll.Count > 0

    End Function
    ''' <summary>
    ''' Files with the application's own extensions (.kes, .kbk, .opf) open inside the program.
    ''' Other existing files start through their shell association, but only if AssocIsDangerous
    ''' does not flag the extension; flagged files are skipped without a message. A path that does
    ''' not exist shows message 9307.
    ''' </summary>
    Private Sub OpenLinkFile(ByVal linkFileName As String)
        Dim Mycmd As String, Myio As Boolean, Options As Integer = 0, oName As String

        If System.IO.File.Exists(linkFileName) Then
            If linkFileName Like "*.kes" Or linkFileName Like "*.kbk" Or linkFileName Like "*.opf" Then
                OpenFile(linkFileName, False, "", False, False, False, False, False, False, "")
            Else
                If Not AssocIsDangerous(System.IO.Path.GetExtension(linkFileName)) Then
                    System.Diagnostics.Process.Start(linkFileName)
                End If
            End If
        Else
            Mycmd = GetMsg(9307)
            oName = ""
            Options = MB_ICONINFORMATION
            Myio = False
            DALNELIOBox(Mycmd, oName, MB_OK, Options, Myio, Me.Handle.ToInt32)
        End If


    End Sub

    ''' <summary>
    ''' Marks the current selection as a link and stores its bookmark. Returns False with nothing
    ''' changed when an internal link has no Browse pick or an annotation already sits at the
    ''' selection. The main image view takes the word selection and converts it to an OCR index. The
    ''' footnote and text paths give the selected characters a new negative key, tag and style them,
    ''' and record undo state.
    ''' </summary>
    Private Function CreateHyperLink(ByVal Description As String, ByVal Destination As String, ByVal type As hyperlink_type) As Boolean
        Dim selstart As Integer
        Dim SelLength As Integer
        Dim CDocTag As Short
        Dim Myio As Integer
        Dim length As Integer

        Dim CurrentDoc As frmChildDoc
        Dim tbObj As AxATX45Lib.AxATX45
        Dim newbookmark As FILESYSTEMLib.BOOKMARK
        Dim addHLulist As Boolean = False


        On Error GoTo L0
        CreateHyperLink = False

        CDocTag = ActiveDocumentTag()
        If CDocTag < 1 Then Exit Function
        CurrentDoc = Document(CDocTag)

        If GetImageControlVisible(CurrentDoc.ImageControl) Then

            If Not addHyperlinkToImagefootnote Then
                selstart = CurrentDoc.gSelectStartWord
                length = CurrentDoc.gSelectLength
                ' A zero-length word selection is treated as length 1, so DrawHyperlinkAnchor
                ' always gets a width.
                If length = 0 Then length = 1
                ' These checks come before any change, so an early exit leaves both the document
                ' and the file untouched.
                If (type = hyperlink_type.internal) And (Not targetBKReady) Then Exit Function
                If AnnotationAtPosition(selstart, CDocTag) Then Exit Function
                ' The stored position for main image-view links is this OCR index, not a negative
                ' key.
                selstart = OCRIndexFromVirIndex(selstart)
            Else
                tbObj = CurrentDoc.TextBox2
                selstart = tbObj.SelStart
                SelLength = tbObj.SelLength
                If (type = hyperlink_type.internal) And (Not targetBKReady) Then
                    Exit Function
                Else
                    If tbObj.SelStart + tbObj.SelLength = tbObj.TextLength Then
                        'Selected text extends to the end of the station.  Append a space
                        tbObj.SelLength = 0
                        tbObj.SelStart = tbObj.TextLength
                        tbObj.SelText = " " 'Add a space before assigning the HTag
                        tbObj.SelStart = selstart       'Restore selected text the way it was originally
                        tbObj.SelLength = SelLength
                    End If
                    ' The annotation check runs on the restored selection, after the trailing
                    ' space has been added.
                    If AnnotationAtPosition(tbObj.SelStart, CDocTag) Then Exit Function
                    ' The new key is one below the lowest key in use. If the most negative is -5,
                    ' the key is -6 and the HTag becomes 1090519040 + 6.
                    selstart = MostNegativeHyperlinkPosition(CDocTag) - 1
                    ' Recording the key makes MostNegativeHyperlinkPosition return it on the next
                    ' call, even if the bookmark is later removed. The next key is then -7.
                    Document(CDocTag).HyperlinkPositionUsed = selstart
                    AddSpaceBeforeHTag(CDocTag)
                    ' Delete, removeHL and addHL compute the same expression to find or re-create
                    ' this tagged run.
                    tbObj.HTag = 1090519040 - selstart
                    tbObj.FontUnder = MAKE_UNDERLINE(1, 0, 9)
                    tbObj.FontColor = ColorTranslator.FromOle(GetColor(9))
                    addHLulist = True
                End If
                tbObj = Nothing
            End If

        Else
            tbObj = CurrentDoc.TextBox
            selstart = tbObj.SelStart
            SelLength = tbObj.SelLength
            If (type = hyperlink_type.internal) And (Not targetBKReady) Then
                Exit Function
            Else
                If tbObj.SelStart + tbObj.SelLength = tbObj.TextLength Then
                    'Selected text extends to the end of the station.  Append a space
                    tbObj.SelLength = 0
                    tbObj.SelStart = tbObj.TextLength
                    tbObj.SelText = " " 'Add a space before assigning the HTag
                    tbObj.SelStart = selstart       'Restore selected text the way it was originally
                    tbObj.SelLength = SelLength
                End If
                If AnnotationAtPosition(tbObj.SelStart, CDocTag) Then Exit Function
                ' Same key rule as the footnote path. Here the value recorded is one lower still:
                ' for key -6 it stores -7, so the next link in this view gets -8.
                selstart = MostNegativeHyperlinkPosition(CDocTag) - 1
                Document(CDocTag).HyperlinkPositionUsed = selstart - 1  '20161105
                AddSpaceBeforeHTag(CDocTag)
                tbObj.HTag = 1090519040 - selstart
                tbObj.FontUnder = MAKE_UNDERLINE(1, 0, 9)
                tbObj.FontColor = ColorTranslator.FromOle(GetColor(9))
                addHLulist = True
            End If
            tbObj = Nothing
            ' Marks that the text now carries tag formatting.
            CurrentDoc.ContainsComplexText = True
        End If

        ' selstart is now the bookmark's Position: the OCR index in the main image view, or the
        ' negative key in the tagged paths.
        newbookmark = AddHyperlinkToFile(CDocTag, selstart, Description, Destination, type, length)  'Add hyperlink to KES
        CurrentDoc.gSelectLength = 0
        If addHLulist Then
            ' Undo state is recorded only when text was tagged. Main image-view links get none
            ' here.
            CurrentDoc.HLUndo.SaveStateForUndo(newbookmark, HyperlinkUndo.HLUNDOTYPE.addHL, CurrentDoc.TextBox.UnDoAction, 0, 0)
        End If


        CreateHyperLink = True
        CurrentDoc = Nothing

        Exit Function
L0:
        Assert(False, "CreateHyperlink")
        Resume Next
    End Function

    ''' <summary>
    ''' Changes the description and destination of curhyperLink, which Load must have set. The
    ''' link's position and its text tags stay as they are. The destination prefix follows linktype,
    ''' so switching the radio button changes the link's kind.
    ''' </summary>
    Private Sub ModifyHyperLink(ByVal Description As String, ByVal Destination As String, ByVal type As hyperlink_type)

        Dim CDocTag As Short
        Dim CurrentDoc As frmChildDoc
        On Error GoTo L0

        CDocTag = ActiveDocumentTag()
        If CDocTag < 1 Then Exit Sub
        CurrentDoc = Document(CDocTag)
        ' The snapshot is taken before any property changes, so it holds the old description and
        ' destination.
        CurrentDoc.HLUndo.SaveStateForUndo(curhyperLink, HyperlinkUndo.HLUNDOTYPE.modifyHL, CurrentDoc.TextBox.UnDoAction, 0, 0)
        curhyperLink.Description = Description
        Select Case linktype
            Case hyperlink_type.e_mail
                curhyperLink.Destination = "@" + Destination      'Save URL, email address, file name or bookmark ID
            Case hyperlink_type.website
                curhyperLink.Destination = "*" + Destination      'Save URL, email address, file name or bookmark ID
            Case hyperlink_type.internal
                ' Without a new pick from Browse the link keeps its target.
                If targetBKReady Then
                    curhyperLink.Destination = "!" & targetBKPosition.ToString & ":" & targetBKPage.ToString   'Save URL, email address, file name or bookmark ID
                End If
                ' The pick is cleared in both cases, so a later Modify without a new Browse keeps
                ' the current target.
                targetBKReady = False
            Case hyperlink_type.other
                curhyperLink.Destination = "%" + Destination      'Save URL, email address, file name or bookmark ID
            Case Else

        End Select
        CurrentDoc.MarkExtraDirty()
        CurrentDoc = Nothing
        Exit Sub
L0:
        Assert(False, "ModifyHyperLink")
        Resume Next
    End Sub

    ''' <summary>
    ''' Resets the edit state and fills the description with the selected word, with edge
    ''' punctuation stripped, when the document is editable. It then looks for an existing link at
    ''' the selection in whichever control applies: image words, the focused footnote box, or the
    ''' main text box. If one is found, the dialog switches to Modify mode and shows that link's
    ''' values.
    ''' </summary>
    Private Sub frmHyperLink_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim CDocTag As Short
        Dim selword As String
        Dim CurrentDoc As frmChildDoc
        Dim bmColn As FILESYSTEMLib.BOOKMARKCOLLECTION
        Dim tbObj As AxATX45Lib.AxATX45
        Dim destination As String, bmark As FILESYSTEMLib.BOOKMARK, selstart As Integer


        On Error GoTo L0
        LoadDesignerText()
        CDocTag = ActiveDocumentTag()
        ' With no active document only the captions are set; the state fields keep their earlier
        ' values.
        If CDocTag < 1 Then Exit Sub
        cmdDelete.Enabled = False
        hyperLinkEditing = False
        curhyperLink = Nothing
        targetBKReady = False

        CurrentDoc = Document(CDocTag)
        If CurrentDoc.IsEditable Then
            selword = CurrentDoc.GetSelWord(False)
            selword = StripPunctLeft(selword)
            selword = StripPunctRight(selword)
            tbLinkDescription.Text = selword   'Init description to selected text
        End If
        tbLinkDescription.SelectionStart = 0
        tbLinkDescription.SelectionLength = Len(tbLinkDescription.Text)
        'set the destination line to nothing to prevent the browse option from crashing when initiated
        tbLinkTo.Text = ""
        cmdAdd.Text = GetMsg(1008)                  'Generic
        tbLinkDescription.ReadOnly = True
        tbLinkTo.Enabled = True
        cmdBrowse.Hide()
        addHyperlinkToImagefootnote = False

        'set init as webpage then check  for current hyperlink
        rbLinkWebpage.Checked = True
        If GetImageControlVisible(CurrentDoc.ImageControl) Then
            ' Focus on the footnote box selects footnote mode, and the box's caret is used instead
            ' of the image word selection.
            If Not CurrentDoc.TextBox2.Focused Then
                selstart = CurrentDoc.gSelectStartWord
                If HyperLinkAtPosition(CDocTag, selstart) Then
                    curhyperLink = getHyperLinkAtPosition(CDocTag, selstart)
                End If
            Else
                addHyperlinkToImagefootnote = True
                tbObj = CurrentDoc.TextBox2
                If HyperLinkAtPosition(CDocTag, tbObj.SelStart) Then
                    curhyperLink = getHyperLinkAtPosition(CDocTag, tbObj.SelStart)
                End If
                tbObj = Nothing
            End If
        Else
            tbObj = CurrentDoc.TextBox
            If HyperLinkAtPosition(CDocTag, tbObj.SelStart) Then
                curhyperLink = getHyperLinkAtPosition(CDocTag, tbObj.SelStart)
            End If
            tbObj = Nothing
        End If
        If Not curhyperLink Is Nothing Then
            'Hyperlink exists, change button to say Modify and load the parameters of the hyperlink
            cmdAdd.Text = GetMsg(9303)
            tbLinkDescription.Text = curhyperLink.Description
            destination = curhyperLink.Destination
            cmdDelete.Enabled = True
            hyperLinkEditing = True
            ' Each branch sets the radio button before filling tbLinkTo. Its CheckedChanged
            ' handler clears the box, so the reverse order would leave it empty.
            Select Case curhyperLink.Destination.Chars(0)
                Case "*"                             'it is a URL
                    rbLinkWebpage.Checked = True
                    tbLinkDescription.Enabled = True
                    tbLinkTo.Enabled = True
                    tbLinkTo.Text = Mid(destination, 2)
                    cmdBrowse.Hide()
                Case "@"                             'it is an email address
                Case "!"                             'Internal target bookmark ID
                    rbLinkInternal.Checked = True
                    tbLinkTo.Enabled = False
                    tbLinkDescription.Enabled = True
                    tbLinkTo.Text = ""
                    bmark = Nothing
                    bmColn = CurrentDoc.DALNELIOFile.Marks("bookmark")
                    ' Shows the target bookmark's description. If the target is gone, the box
                    ' stays blank.
                    bmark = IsTargetBMExist(Mid(destination, 2))
                    If Not bmark Is Nothing Then
                        tbLinkTo.Text = bmark.Description
                    End If
                    cmdBrowse.Show()
                Case "%"                             'it is a file name.  Open the file
                    rbLinkFile.Checked = True
                    tbLinkDescription.Enabled = True
                    tbLinkTo.Enabled = True
                    tbLinkTo.Text = Mid(destination, 2)
                    cmdBrowse.Show()
            End Select
        End If
        CurrentDoc = Nothing
        Exit Sub
L0:
        Assert(False, "frmHyperLink::Form_Load()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Sends the two text boxes to Modify or Create according to the state Load set. It logs the
    ''' destination in both cases and closes the form whether or not the change succeeded.
    ''' </summary>
    Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
        Dim destination As String
        Dim description As String


        destination = tbLinkTo.Text
        description = tbLinkDescription.Text
        If hyperLinkEditing Then
            ModifyHyperLink(description, destination, linktype)
        Else
            CreateHyperLink(description, destination, linktype)
        End If
        KWSLogDataPoint(Datapoints.ActionIndex.CREATEHYPERLINK, destination)
        hyperLinkEditing = False
        Me.Close()
    End Sub

    ''' <summary>
    ''' Returns the lowest of 0, every "linksource" Position, and the document's
    ''' HyperlinkPositionUsed. With positions {12, -3, -7}: if HyperlinkPositionUsed is -9 the
    ''' result is -9; if it is -4 the result is -7 and HyperlinkPositionUsed is raised to... lowered
    ''' to -7. With no links and a stored 0 the result is 0, so the first key a caller makes is -1.
    ''' </summary>
    Private Function MostNegativeHyperlinkPosition(ByVal DocTag As Short) As Integer
        On Error Resume Next  'For C++
        Dim index As Short = 0
        On Error GoTo L0
        Dim pg As FILESYSTEMLib.KESIPAGE
        Dim bmark As FILESYSTEMLib.BOOKMARK
        Dim bmColn As FILESYSTEMLib.BOOKMARKCOLLECTION
        Dim MostNegativePosition As Integer = 0
        Dim maxBKIndex As Short
        Dim iBKindex As Short
        With Document(DocTag).DALNELIOFile
            bmColn = .Marks("linksource")         'Get pointer to LInk Source Collection
            maxBKIndex = bmColn.Count                    'Get # of Bookmarks in Current Document
            For iBKindex = 1 To maxBKIndex
                bmark = bmColn.Item(iBKindex)       'Get ptr to specified BM (position = index)
                If bmark.Position < MostNegativePosition Then
                    MostNegativePosition = bmark.Position
                End If
            Next
            ' Either way, the document's stored value ends equal to the returned minimum.
            If MostNegativePosition > Document(DocTag).HyperlinkPositionUsed Then
                MostNegativePosition = Document(DocTag).HyperlinkPositionUsed
            Else
                Document(DocTag).HyperlinkPositionUsed = MostNegativePosition
            End If
        End With
        Return MostNegativePosition
L0:
        Assert(False, "MostNegativeHyperlinkPosition")
        Resume Next
    End Function

    ''' <summary>
    ''' Same minimum search over the "linkDest" collection, starting from 0. It does not read or
    ''' write HyperlinkPositionUsed.
    ''' </summary>
    Private Function MostNegativeInternalLinkPosition(ByVal DocTag As Short) As Integer
        On Error Resume Next  'For C++
        Dim index As Short = 0
        On Error GoTo L0
        Dim pg As FILESYSTEMLib.KESIPAGE
        Dim bmark As FILESYSTEMLib.BOOKMARK
        Dim bmColn As FILESYSTEMLib.BOOKMARKCOLLECTION
        Dim MostNegativePosition As Integer = 0
        Dim maxBKIndex As Short
        Dim iBKindex As Short
        With Document(DocTag).DALNELIOFile
            bmColn = .Marks("linkDest")         'Get pointer to Link Dest Collection
            maxBKIndex = bmColn.Count                    'Get # of Bookmarks in Current Document
            For iBKindex = 1 To maxBKIndex
                bmark = bmColn.Item(iBKindex)       'Get ptr to specified BM (position = index)
                If bmark.Position < MostNegativePosition Then
                    MostNegativePosition = bmark.Position
                End If
            Next
        End With
        Return MostNegativePosition
L0:
        Assert(False, "MostNegativeInternalLinkPosition")
        Resume Next
    End Function
    ''' <summary>
    ''' Searches "linkdest" for a bookmark whose Description equals strTarget exactly. If none
    ''' matches and the target starts with '#', it searches again with the '#' removed. "#intro"
    ''' therefore matches a description of "#intro" before one of "intro". If neither pass matches,
    ''' the result is Nothing.
    ''' </summary>
    Private Function ResolveTarget(ByVal objFile As FILESYSTEMLib.KESIFILE, ByVal strTarget As String) As FILESYSTEMLib.BOOKMARK
        Dim bmColn As FILESYSTEMLib.BOOKMARKCOLLECTION
        Dim mybookmark As FILESYSTEMLib.BOOKMARK = Nothing
        Dim bookmarkID As Integer
        ResolveTarget = Nothing


        bmColn = objFile.Marks("linkdest")         'Get pointer to Link Dest Collection

        Dim totalIntlinks As Integer = bmColn.Count
        For bookmarkID = 1 To totalIntlinks
            mybookmark = bmColn.Item(bookmarkID)   'Get ptr to specified BM (bookmarkID = position)
            If StrComp(mybookmark.Description, strTarget) = 0 Then
                Return mybookmark
            End If
        Next

        If ResolveTarget Is Nothing And strTarget.Chars(0) = "#" Then
            Dim trimTarget As String = Mid(strTarget, 2)
            For bookmarkID = 1 To totalIntlinks
                mybookmark = bmColn.Item(bookmarkID)   'Get ptr to specified BM (bookmarkID = position)
                If StrComp(mybookmark.Description, trimTarget) = 0 Then
                    Return mybookmark
                End If
            Next
        End If

    End Function

    ''' <summary>
    ''' Each type handler sets linktype, shows or hides Browse, and clears the destination. A web
    ''' page is typed by hand, so Browse is hidden.
    ''' </summary>
    Private Sub rbLinkWebpage_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbLinkWebpage.CheckedChanged
        linktype = hyperlink_type.website
        cmdBrowse.Hide()
        tbLinkTo.Text = ""
        tbLinkTo.Enabled = True
    End Sub

    ''' <summary>
    ''' E-mail addresses are typed by hand; Browse is hidden.
    ''' </summary>
    Private Sub rbLinkEmail_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        linktype = hyperlink_type.e_mail
        cmdBrowse.Hide()
        tbLinkTo.Text = ""
        tbLinkTo.Enabled = True
    End Sub

    ''' <summary>
    ''' An internal target can only be filled by Browse, so the destination box is disabled and
    ''' Browse gets caption 9302.
    ''' </summary>
    Private Sub rbLinkInternal_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbLinkInternal.CheckedChanged
        linktype = hyperlink_type.internal
        cmdBrowse.Show()
        cmdBrowse.Text = GetMsg(9302)
        tbLinkTo.Text = ""
        tbLinkTo.Enabled = False
    End Sub

    ''' <summary>
    ''' A file path can be typed or browsed; Browse gets caption 7553.
    ''' </summary>
    Private Sub rbLinkFile_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbLinkFile.CheckedChanged
        linktype = hyperlink_type.other
        cmdBrowse.Enabled = True
        cmdBrowse.Show()
        cmdBrowse.Text = GetMsg(7553)
        tbLinkTo.Text = ""
        tbLinkTo.Enabled = True
    End Sub

    ''' <summary>
    ''' Puts the address into frmSendEmail's recipient box and shows that form modally.
    ''' </summary>
    Private Sub sendEMail(ByVal emailto As String)
        frmSendEmail.Sendto.Text = emailto
        frmSendEmail.ShowDialog()
    End Sub

    ''' <summary>
    ''' For file links, an OK in the file dialog copies the chosen path. For internal links, an OK
    ''' in frmLocateInternalLink copies its description and target position and page, and sets
    ''' targetBKReady. Cancel in either dialog leaves the earlier values in place.
    ''' </summary>
    Private Sub cmdBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowse.Click
        Dim browsefile As New OpenFileDialog()
        Dim CDocTag As Short
        Dim CurrentDoc As frmChildDoc
        If linktype = hyperlink_type.other Then
            If browsefile.ShowDialog() = System.Windows.Forms.DialogResult.OK Then

                tbLinkTo.Text = browsefile.FileName
            End If
        End If
        If linktype = hyperlink_type.internal Then
            CDocTag = ActiveDocumentTag()
            If CDocTag < 1 Then Exit Sub
            CurrentDoc = Document(CDocTag)

            'Call up bookmark dialogue with OK button set visible
            If frmLocateInternalLink.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                tbLinkTo.Text = frmLocateInternalLink.Description
                targetBKPosition = frmLocateInternalLink.retIndex
                targetBKPage = frmLocateInternalLink.retPageIndex
                targetBKReady = True
            End If

            CurrentDoc = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Moves to the target: it first loads the target page if it differs from the current one. In
    ''' the image view it selects and scrolls to the index. DAISY and EPUB files select the index in
    ''' TextBox1 directly. Other text files search TextBox1 for HTag 1073741824 plus the index. For
    ''' example, "-42" becomes 42 and the search looks for 1073741824 + 42. Returns True when the
    ''' target was selected.
    ''' </summary>
    Private Function GotoInternalLink(ByRef Page As Object, ByRef destString As String) As Boolean
        On Error GoTo L0
        GotoInternalLink = False

        Dim CDocTag As Short = ActiveDocumentTag()
        Dim index As Short
        Dim curdoc As frmChildDoc

        If CDocTag < 1 Then Exit Function        'no file is "active"

        Dim selstart As Integer
        Dim SelLength As Integer

        curdoc = Document(CDocTag)
        ' Page is late-bound, so PageNumber is resolved at run time.
        If Page.PageNumber <> curdoc.CurrentPage.PageNumber Then   'Page not in buffer - Load it
            GoToPage(CDocTag, Page.PageNumber, False, False)
        End If

        If GetImageControlVisible(curdoc.ImageControl) Then
            ' destString is converted to a Short by implicit conversion.
            index = destString
            If index < 0 Then
                Assert(False, "GoToInternalLink: Position inconsistent.")
                index = -index
            End If

            SetImageSelectionAndScroll(CDocTag, index, 0)
            GotoInternalLink = True
        Else
            Dim tb As AxATX45Lib.AxATX45
            If curdoc.FormFileIsDaisyFile Or curdoc.FormFileIsEPUBFile Then
                index = destString
                TextBoxModule.TextBoxSelectTextBox(curdoc.TextBox1, index, 0)
                GotoInternalLink = True
            Else
                index = destString
                If index < 0 Then   'negative htags were introduced by 'Create new document in Surfaces and DNG'
                    index = -index
                Else
                    Assert(False, "GoToInternalLink: Position inconsistent.")
                End If

                ' The current selection is saved so it can be restored if the tag is not found.
                selstart = curdoc.TextBox.SelStart
                SelLength = curdoc.TextBox.SelLength

                TextBoxModule.TextBoxSelect(CDocTag, 0, 0)

                Dim FirstHTagIndex As Integer = FIND_HTAG(curdoc.TextBox1, 1073741824 + index, 1)
                ' FIND_HTAG returning a value above zero counts as found. Otherwise the saved
                ' selection is put back below.
                GotoInternalLink = (FirstHTagIndex > 0)
                If GotoInternalLink Then
                    curdoc.TextBox.SelLength = 0
                    curdoc.TextBox1.Focus()
                Else
                    TextBoxModule.TextBoxSelectTextBox(curdoc.TextBox, selstart, SelLength)
                End If
            End If
        End If

        curdoc = Nothing
        Exit Function
L0:
        Assert(False, "GoToInternalLink")
        Resume Next


    End Function


    ''' <summary>
    ''' Finds curhyperLink in "linksource" by object identity, removes it and marks the document
    ''' changed. Main image-view links are then redrawn. For tagged text, FIND_HTAG finds the first
    ''' character carrying the key, the run of characters with that same HTag is measured, and its
    ''' tag, colour and underline are cleared. The original selection is then restored, and undo is
    ''' recorded with the run length.
    ''' </summary>
    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        Dim bmList As Object
        Dim maxBKIndex As Short
        Dim iBKindex As Short
        Dim position As Integer, SelLength As Integer
        Dim curdoc As frmChildDoc
        Dim index As Short

        On Error GoTo L1

        If Not curhyperLink Is Nothing Then

            index = ActiveDocumentTag()
            bmList = Document(index).DALNELIOFile.Marks("linksource")
            maxBKIndex = bmList.count

            For iBKindex = 1 To maxBKIndex
                If bmList.Item(iBKindex) Is curhyperLink Then
                    position = curhyperLink.Position
                    bmList.Remove(iBKindex)
                    curdoc = Document(index)
                    curdoc.MarkExtraDirty()
                    If GetImageControlVisible(curdoc.ImageControl) Then
                        If addHyperlinkToImagefootnote Then
                            Dim selstart As Integer
                            Dim tb As AxATX45Lib.AxATX45
                            Dim tb1 As AxATX45Lib.AxATX45
                            tb = curdoc.TextBox2
                            selstart = tb.SelStart
                            SelLength = tb.SelLength
                            tb.SelLength = 0
                            tb.SelStart = 0
                            tb1 = Document(index).TextBox
                            ' If no character carries the key, the loop ends with the bookmark
                            ' already removed and no undo state recorded.
                            If FIND_HTAG(tb1, 1090519040 - position, 1) <= 0 Then
                                'Positive annotation is missing 
                                Exit For
                            End If
                            Dim annstart As Integer, anncolor As Integer
                            annstart = tb.SelStart       'Leaves htag positioned at annotation
                            anncolor = tb.HTag           'Remember color of annotation
                            ' Walks forward from the first tagged character while the HTag stays
                            ' the same. A run starting at 30 with characters 30 to 34 tagged stops
                            ' when it reaches 35, with charIndex 5. The walk also stops at the end
                            ' of the text.
                            Dim charIndex As Short = 1, endOfStringFound As Boolean = False
                            While Not endOfStringFound
                                tb.SelLength = 0
                                tb.SelStart = annstart + charIndex
                                If tb.HTag = anncolor Then
                                    'Check next char
                                    If tb.SelStart < tb.TextLength Then
                                        charIndex = charIndex + 1
                                    Else
                                        endOfStringFound = True
                                    End If
                                Else
                                    endOfStringFound = True
                                End If
                            End While
                            tb.SelLength = 0
                            tb.SelStart = annstart
                            tb.SelLength = charIndex
                            tb.HTag = 0
                            tb.FontColor = ColorTranslator.FromOle(GetColor(gTextColor))
                            tb.FontUnder = MAKE_UNDERLINE(0, 0, 11)
                            tb.SelLength = 0
                            tb.SelStart = selstart
                            tb.SelLength = SelLength
                            tb = Nothing
                            curdoc.HLUndo.SaveStateForUndo(curhyperLink, HyperlinkUndo.HLUNDOTYPE.deleteHL, curdoc.TextBox.UnDoAction, curdoc.TextBox.SelStart, charIndex)
                        Else
                            ' Used only for main image-view links, which have no text tags.
                            DeleteHyperLinkAnchor(curdoc.Tag, position)     'Erase the hyperlink anchor from the document
                        End If

                    Else

                        Dim selstart As Integer
                        Dim tb As AxATX45Lib.AxATX45
                        Dim tb1 As AxATX45Lib.AxATX45
                        tb = curdoc.TextBox
                        selstart = tb.SelStart
                        SelLength = tb.SelLength
                        tb.SelLength = 0
                        tb.SelStart = 0
                        tb1 = Document(index).TextBox
                        ' Same key search as the footnote branch, on the main text box.
                        If FIND_HTAG(tb1, 1090519040 - position, 1) <= 0 Then
                            'Positive annotation is missing 
                            Exit For
                        End If
                        Dim annstart As Integer, anncolor As Integer
                        annstart = tb.SelStart       'Leaves htag positioned at annotation
                        anncolor = tb.HTag           'Remember color of annotation
                        ' Same run-length walk as above; charIndex becomes the number of
                        ' characters cleared.
                        Dim charIndex As Short = 1, endOfStringFound As Boolean = False
                        While Not endOfStringFound
                            tb.SelLength = 0
                            tb.SelStart = annstart + charIndex
                            If tb.HTag = anncolor Then
                                'Check next char
                                If tb.SelStart < tb.TextLength Then
                                    charIndex = charIndex + 1
                                Else
                                    endOfStringFound = True
                                End If
                            Else
                                endOfStringFound = True
                            End If
                        End While
                        tb.SelLength = 0
                        tb.SelStart = annstart
                        tb.SelLength = charIndex
                        tb.HTag = 0
                        tb.FontColor = ColorTranslator.FromOle(GetColor(gTextColor))
                        tb.FontUnder = MAKE_UNDERLINE(0, 0, 11)
                        tb.SelLength = 0
                        tb.SelStart = selstart
                        tb.SelLength = SelLength
                        tb = Nothing
                        ' The undo record gets the bookmark, the run length and the text box's
                        ' current SelStart.
                        curdoc.HLUndo.SaveStateForUndo(curhyperLink, HyperlinkUndo.HLUNDOTYPE.deleteHL, curdoc.TextBox.UnDoAction, curdoc.TextBox.SelStart, charIndex)
                    End If
                    curdoc = Nothing
                End If
            Next
            bmList = Nothing
        End If

        hyperLinkEditing = False
        curhyperLink = Nothing
        Me.Close()
        Exit Sub
L1:
        Assert(False, "cmdDelete_Click")
        Resume Next
    End Sub

    ''' <summary>
    ''' Only clears the edit state; the form is not closed here.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        hyperLinkEditing = False
        curhyperLink = Nothing
    End Sub
    ''' <summary>
    ''' Removes every annotation object selected by the value 15, then calls AnnotateHyperlinks for
    ''' the document. cmdDelete_Click removes the bookmark first, so the redraw runs after it is
    ''' gone. Position is not read.
    ''' </summary>
    Private Sub DeleteHyperLinkAnchor(ByVal DocTag As Short, ByVal Position As Integer)
        Document(DocTag).DeleteAllAnnObjects(15)
        AnnotateHyperlinks(DocTag)
    End Sub


    ''' <summary>
    ''' Undo helper that removes the "linksource" bookmark whose Position equals hlundo.position and
    ''' clears its tagged text run by the same key search and run walk as cmdDelete_Click. It stops
    ''' when the key is not found in the text.
    ''' </summary>
    Public Function removeHL(ByVal CurDoc As Short, ByRef hlundo As HL_undo) As Boolean
        ' following code is to delete hyperlink.
        On Error GoTo L0
        removeHL = False
        If hlundo Is Nothing Then Exit Function
        If CurDoc < 1 Then Exit Function

        Dim bmList As Object
        Dim maxBKIndex As Short
        Dim iBKindex As Short
        Dim position As Integer, SelLength As Integer
        Dim childDoc As frmChildDoc
        Dim mybookmark As FILESYSTEMLib.BOOKMARK

        bmList = Document(CurDoc).DALNELIOFile.Marks("linksource")
        maxBKIndex = bmList.count

        For iBKindex = 1 To maxBKIndex
            mybookmark = bmList.Item(iBKindex)
            If mybookmark.Position = hlundo.position Then
                position = mybookmark.Position
                bmList.Remove(iBKindex)
                childDoc = Document(CurDoc)
                If GetImageControlVisible(childDoc.ImageControl) Then
                    ' In the image view, the text is cleared only when the document's TextBox is
                    ' the same object as TextBox2; otherwise only the bookmark is removed.
                    If childDoc.TextBox Is childDoc.TextBox2 Then
                        Dim selstart As Integer, tb As AxATX45Lib.AxATX45
                        Dim tb1 As AxATX45Lib.AxATX45
                        tb = childDoc.TextBox2
                        selstart = tb.SelStart
                        SelLength = tb.SelLength
                        tb.SelLength = 0
                        tb.SelStart = 0
                        tb1 = Document(CurDoc).TextBox
                        If FIND_HTAG(tb1, 1090519040 - position, 1) <= 0 Then
                            'Positive annotation is missing 
                            Exit Function
                        End If
                        Dim annstart As Integer, anncolor As Integer
                        annstart = tb.SelStart       'Leaves htag positioned at annotation
                        anncolor = tb.HTag           'Remember color of annotation
                        Dim charIndex As Short = 1, endOfStringFound As Boolean = False
                        While Not endOfStringFound
                            tb.SelLength = 0
                            tb.SelStart = annstart + charIndex
                            If tb.HTag = anncolor Then
                                'Check next char
                                If tb.SelStart < tb.TextLength Then
                                    charIndex = charIndex + 1
                                Else
                                    endOfStringFound = True
                                End If
                            Else
                                endOfStringFound = True
                            End If
                        End While
                        tb.SelLength = 0
                        tb.SelStart = annstart
                        tb.SelLength = charIndex
                        tb.HTag = 0

                        tb.FontColor = ColorTranslator.FromOle(GetColor(gTextColor))
                        tb.FontUnder = MAKE_UNDERLINE(0, 0, 11)
                        tb.SelLength = 0
                        tb.SelStart = selstart
                        tb.SelLength = SelLength
                        tb = Nothing
                    End If
                Else
                    Dim selstart As Integer, tb As AxATX45Lib.AxATX45
                    Dim tb1 As AxATX45Lib.AxATX45
                    tb = childDoc.TextBox
                    selstart = tb.SelStart
                    SelLength = tb.SelLength
                    tb.SelLength = 0
                    tb.SelStart = 0
                    tb1 = Document(CurDoc).TextBox
                    If FIND_HTAG(tb1, 1090519040 - position, 1) <= 0 Then
                        'Positive annotation is missing 
                        Exit Function
                    End If
                    Dim annstart As Integer, anncolor As Integer
                    annstart = tb.SelStart       'Leaves htag positioned at annotation
                    anncolor = tb.HTag           'Remember color of annotation
                    Dim charIndex As Short = 1, endOfStringFound As Boolean = False
                    While Not endOfStringFound
                        tb.SelLength = 0
                        tb.SelStart = annstart + charIndex
                        If tb.HTag = anncolor Then
                            'Check next char
                            If tb.SelStart < tb.TextLength Then
                                charIndex = charIndex + 1
                            Else
                                endOfStringFound = True
                            End If
                        Else
                            endOfStringFound = True
                        End If
                    End While
                    tb.SelLength = 0
                    tb.SelStart = annstart
                    tb.SelLength = charIndex
                    tb.HTag = 0


                    tb.FontColor = ColorTranslator.FromOle(GetColor(gTextColor))
                    tb.FontUnder = MAKE_UNDERLINE(0, 0, 11)


                    tb.SelLength = 0
                    tb.SelStart = selstart
                    tb.SelLength = SelLength
                    tb = Nothing
                End If
                childDoc = Nothing
            End If
        Next
        bmList = Nothing
        Exit Function
L0:
        Assert(False, "RemoveHL")
        Resume Next
    End Function

    ''' <summary>
    ''' Undo helper for a modify. It writes the saved description and destination back onto each
    ''' "linksource" bookmark whose Position equals hlundo.position. Positions and text tags are
    ''' left untouched.
    ''' </summary>
    Public Function restoreHL(ByVal CurDoc As Short, ByRef hlundo As HL_undo) As Boolean
        On Error GoTo L0
        restoreHL = False
        If hlundo Is Nothing Then Exit Function
        If CurDoc < 1 Then Exit Function

        Dim bmList As Object
        Dim maxBKIndex As Short
        Dim iBKindex As Short
        Dim mybookmark As FILESYSTEMLib.BOOKMARK

        bmList = Document(CurDoc).DALNELIOFile.Marks("linksource")
        maxBKIndex = bmList.count

        For iBKindex = 1 To maxBKIndex
            mybookmark = bmList.Item(iBKindex)
            If mybookmark.Position = hlundo.position Then

                mybookmark.Description = hlundo.description
                mybookmark.Destination = hlundo.destination

            End If
        Next
        bmList = Nothing
        Exit Function
L0:
        Assert(False, "RestoreHL")
        Resume Next
    End Function


    ''' <summary>
    ''' Undo helper that re-creates a link. It selects hlundo.len characters from hlundo.Pos in the
    ''' document's TextBox, tags them with the key hlundo.position, applies the link underline and
    ''' colour, and adds a new "linksource" bookmark on the current page with the saved values. With
    ''' position -6, Pos 40 and len 5, characters 40 to 44 get HTag 1090519040 + 6. It does not
    ''' check whether a link with that Position already exists.
    ''' </summary>
    Public Function addHL(ByVal CurDoc As Short, ByRef hlundo As HL_undo, ByVal pos As Integer) As Boolean
        On Error GoTo L0
        'following code is to add hyperlink
        If CurDoc < 1 Then Exit Function

        Dim position As Integer
        Dim mybookmark As FILESYSTEMLib.BOOKMARK
        Dim childDoc As frmChildDoc = Document(CurDoc)
        Dim tb As AxATX45Lib.AxATX45
        tb = childDoc.TextBox
        tb.SelLength = 0
        tb.SelStart = hlundo.Pos
        position = hlundo.position
        tb.SelLength = hlundo.len
        tb.HTag = 1090519040 - position
        tb.FontUnder = MAKE_UNDERLINE(1, 0, 9)
        tb.FontColor = ColorTranslator.FromOle(GetColor(9))
        tb = Nothing

        childDoc.ContainsComplexText = True
        mybookmark = childDoc.DALNELIOFile.Marks("linksource").add
        mybookmark.PAGE = childDoc.CurrentPage       'Save the page # into the hyperlink
        mybookmark.Position = position
        mybookmark.Description = hlundo.description         'Save description
        mybookmark.Destination = hlundo.destination
        childDoc = Nothing

        Exit Function
L0:
        Assert(False, "addHL")
        Resume Next
    End Function

    Private Sub cmdHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHelp.Click
        ' Opens the help topic for this dialog.
        HelpTopic("dboxes/tools_menu/db_hyperlink")
    End Sub
    ''' <summary>
    ''' Default values 0 to 3. Their Destination prefixes are: website '*', e_mail '@', internal
    ''' '!', other '%'.
    ''' </summary>
    Enum hyperlink_type
        website
        e_mail
        internal
        other
    End Enum
End Class
