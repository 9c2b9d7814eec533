''' <summary>
''' Shows the active document's bookmarks in a tree so the user can pick one as an internal link
''' target, and hands the choice back through retIndex, retPageIndex and Description. On load it
''' localises its captions, fills the tree and centres itself on the primary screen.
''' BuildBookmarkList picks one of four builders: alphabetical, image page order, a DAISY/EPUB
''' outline, or text order. Each builder stores a 1-based bookmark index in the node's Tag, which
''' the OK handler uses to look the bookmark up again. Cancel and a confirmed choice both close the
''' form with a matching DialogResult.
''' </summary>
Public Class frmLocateInternalLink
	Inherits System.Windows.Forms.Form

	Private clickedNode As TreeNode
	Private IsInitializing As Boolean

    Public retIndex As Integer
    Public retPageIndex As Integer
    Public Description As String

    ''' <summary>
    ''' Reads the selected node's Tag as the bookmark's collection index and copies its position,
    ''' page number and description into the public fields for the caller.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Dim thisBookmark As FILESYSTEMLib.BOOKMARK
        Dim selectedNode As TreeNode


        DialogResult = System.Windows.Forms.DialogResult.OK

        selectedNode = Nothing

        selectedNode = tvwBookMarks.SelectedNode
        If selectedNode Is Nothing Then
            ' With no node selected, only a message is shown; this handler does not call Close on
            ' this path.
            DALNELIOBox(GetMsg(9306), "", MB_OK, MB_ICONINFORMATION, False, Me.Handle.ToInt32)
        Else
            thisBookmark = Document(ActiveDocumentTag()).DALNELIOFile.Bookmarks(selectedNode.Tag)
            retIndex = thisBookmark.Position
            retPageIndex = thisBookmark.PAGE.PageNumber
            Description = thisBookmark.Description
            Me.Close()
        End If

    End Sub
    Private Sub Cancel_Button_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub LoadDesignerText()

        Me.cmdCancel.Text = GetMsg(1001)
        Me.cmdOK.Text = GetMsg(1000)
        Me.lbChooseTarget.Text = GetMsg(9305)
        Me.Text = GetMsg(10424)

        ' Runs after the captions are set, so the form's bounds are adjusted with the localised
        ' text in place.
        InjectBoundsIntoWinForm(Me)
    End Sub

    Private Sub frmLocateInternalLink_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        LoadDesignerText()
        BuildBookmarkList()

        ' Centres the form on the primary screen, e.g. screen height 1080 and form height 400 give
        ' Top = 540 - 200 = 340.
        Me.Top = CInt(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height / 2 - Me.Height / 2)
        Me.Left = CInt(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width / 2 - Me.Width / 2)
    End Sub

    Private Sub BuildBookmarkList()
        ' Any error triggers the Assert and then Resume Next, which continues with the statement
        ' after the one that failed.
        On Error GoTo ErrHandler

        ' Clearing first means a rebuild never leaves nodes from an earlier build in the tree.
        tvwBookMarks.Nodes.Clear()
        Me.clickedNode = Nothing

        Dim nDocTag As Short = ActiveDocumentTag()

        ' The global alphabetical setting overrides the other layouts. Otherwise a visible image
        ' control wins over the DAISY/EPUB check, and plain text is the fallback.
        If (gBookmarksAlphabetical = True) Then
            BuildAlphaBookmarkList(nDocTag)
        Else
            If (GetImageControlVisible(Document(nDocTag).ImageControl)) Then
                BuildOrderedImageBookmarkList(nDocTag)
            ElseIf (Document(nDocTag).FormFileIsDaisyFile Or Document(nDocTag).FormFileIsEPUBFile) Then
                BuildOrderedDAISYBookmarkList(nDocTag)
            Else
                BuildOrderedTextBookmarkList(nDocTag)
            End If
        End If
        Exit Sub
ErrHandler:
        Assert(False, "BuildBookmarkList")
        Resume Next
    End Sub
    Private Sub BuildOrderedTextBookmarkList(ByVal DocTag As Short)
        On Error GoTo PROC_ERR
        Dim ThisDoc As frmChildDoc
        Dim ThisBookmark As FILESYSTEMLib.BOOKMARK
        Dim Key As Short
        Dim pos As Integer
        Dim start, finish As Integer

        'this conditional fixes an OCR crash to wait for the OCR to finish
        ThisDoc = Document(DocTag)


        ' With no DALNELIOFile yet, the tree is left empty instead of being read.
        If ThisDoc.DALNELIOFile Is Nothing Then
            Exit Sub
        End If

        pos = 0
        ' Each call continues the search from the last returned pos. A result of 1000000000 or
        ' more means no further bookmark was found and ends the loop.
        Do While pos < 1000000000
            pos = Highlight.NextBookmarkPosInText(DocTag, pos, False, start, finish)

            If (pos < 1000000000) Then
                ' The value compared with each bookmark's Position is 1024*1024*1024 minus the
                ' start value left by the search call.
                start = 1024 * 1024 * 1024 - start
                ' Key counts the bookmarks in enumeration order from 1, so the node Tag is the
                ' matching bookmark's 1-based position in Marks("bookmark").
                Key = 1

                For Each ThisBookmark In ThisDoc.DALNELIOFile.Marks("bookmark")
                    If (ThisBookmark.Position = start) Then
                        tvwBookMarks.Nodes.Add(ThisBookmark.Description)
                        tvwBookMarks.Nodes(tvwBookMarks.Nodes.Count - 1).Tag = Key
                        Exit For
                    End If
                    Key = Key + 1
                Next ThisBookmark
            End If
        Loop

        ThisDoc = Nothing
        Exit Sub
PROC_ERR:
        Assert(False, "BuildOrderedTextBookmarkList")
        Resume Next
    End Sub

    Private Sub BuildOrderedImageBookmarkList(ByVal DocTag As Short)
        On Error GoTo PROC_ERR

        'Local variables used to hold bookmark information
        Dim ThisBookmark As FILESYSTEMLib.BOOKMARK
        Dim c1, cI, GrCount As Short
        Dim Check As Boolean
        Dim TempString As String
        Dim TempPosition As Integer
        Dim TempTag As Short
        Dim aTitle() As String
        Dim aPosition() As Integer
        Dim aTags() As Short

        'Get the bookmark information
        GrCount = Document(DocTag).DALNELIOFile.Bookmarks.count
        If GrCount = 0 Then
            Exit Sub
        End If

        ' The arrays are sized GrCount + 1 and filled from index 1, so slot 0 stays unused and the
        ' index matches the 1-based Tag.
        ReDim aTitle(GrCount)
        ReDim aPosition(GrCount)
        ReDim aTags(GrCount)

        cI = 1

        For Each ThisBookmark In Document(DocTag).DALNELIOFile.Bookmarks
            aTitle(cI) = ThisBookmark.Description
            ' Combines page and offset into one sort key, e.g. page 2, position 100 gives
            ' 2*32768+100 = 65636. Page-first ordering holds while Position stays below &H8000.
            aPosition(cI) = ThisBookmark.PAGE.PageNumber * &H8000 + ThisBookmark.Position
            aTags(cI) = cI
            cI = cI + 1
        Next ThisBookmark

        ' This bubble sort repeats passes until a pass makes no swap. Title, key and tag are
        ' swapped together, so each tag still points to its original bookmark.
        If (GrCount > 1) Then
            Do
                Check = False
                For c1 = 1 To GrCount - 1
                    If (aPosition(c1) > aPosition(c1 + 1)) Then
                        TempString = aTitle(c1)
                        aTitle(c1) = aTitle(c1 + 1)
                        aTitle(c1 + 1) = TempString

                        TempPosition = aPosition(c1)
                        aPosition(c1) = aPosition(c1 + 1)
                        aPosition(c1 + 1) = TempPosition

                        TempTag = aTags(c1)
                        aTags(c1) = aTags(c1 + 1)
                        aTags(c1 + 1) = TempTag

                        Check = True
                    End If

                Next
            Loop Until Not Check
        End If

        ' BeginUpdate/EndUpdate stop the tree from redrawing once per added node.
        Me.tvwBookMarks.BeginUpdate()
        Dim node As TreeNode
        For c1 = 1 To GrCount
            node = New TreeNode(aTitle(c1))
            node.Tag = aTags(c1)
            tvwBookMarks.Nodes.Add(node)
        Next
        Me.tvwBookMarks.EndUpdate()

        Exit Sub
PROC_ERR:
        Assert(False, "BuildOrderedImageBookmarkList")
        Resume Next

    End Sub
    'Builds the bookmark list as an outline in page and position order.
    Private Sub BuildOrderedDAISYBookmarkList(ByVal DocTag As Short)
        On Error GoTo ErrHandler

        'Local variables used to hold bookmark information
        Dim ThisBookmark As FILESYSTEMLib.BOOKMARK
        Dim c1, cI, GrCount As Short
        Dim Check As Boolean
        Dim TempString As String
        Dim TempPosition As Integer
        Dim TempTag As Short
        Dim aTitle() As String
        Dim aPosition() As Integer
        Dim aTags() As Short

        'Get the bookmark information
        GrCount = Document(DocTag).DALNELIOFile.Bookmarks.count
        If GrCount = 0 Then
            Exit Sub
        End If

        ReDim aTitle(GrCount)
        ReDim aPosition(GrCount)
        ReDim aTags(GrCount)

        cI = 1

        For Each ThisBookmark In Document(DocTag).DALNELIOFile.Bookmarks
            aTitle(cI) = ThisBookmark.Description
            ' Uses the same page*&H8000+position key as the image list, so the outline follows
            ' reading order before levels are applied.
            aPosition(cI) = ThisBookmark.PAGE.PageNumber * &H8000 + ThisBookmark.Position
            aTags(cI) = cI
            cI = cI + 1
        Next ThisBookmark

        If (GrCount > 1) Then
            Do
                Check = False
                For c1 = 1 To GrCount - 1
                    If (aPosition(c1) > aPosition(c1 + 1)) Then
                        TempString = aTitle(c1)
                        aTitle(c1) = aTitle(c1 + 1)
                        aTitle(c1 + 1) = TempString

                        TempPosition = aPosition(c1)
                        aPosition(c1) = aPosition(c1 + 1)
                        aPosition(c1 + 1) = TempPosition

                        TempTag = aTags(c1)
                        aTags(c1) = aTags(c1 + 1)
                        aTags(c1 + 1) = TempTag

                        Check = True
                    End If

                Next
            Loop Until Not Check
        End If
        'Tree View Declarations
        Dim iEndingLevel As Short
        Dim tnodParent As TreeNode
        Dim tnodCurrent As TreeNode
        Dim bookmark_collection As FILESYSTEMLib.BOOKMARKCOLLECTION

        ' tnodParent tracks the most recently added node, which is where the next deeper entry
        ' attaches.
        tnodParent = Nothing

        bookmark_collection = Document(DocTag).DALNELIOFile.Bookmarks
        Dim iEndingLevelPrev As Short


        iEndingLevelPrev = 0

        Me.tvwBookMarks.BeginUpdate()
        For cI = 1 To GrCount
            tnodCurrent = New TreeNode(aTitle(cI))
            tnodCurrent.Tag = aTags(cI)

            ' The level is read from the collection by the original index, because the arrays were
            ' reordered by the sort.
            iEndingLevel = bookmark_collection.Item(aTags(cI)).level

            ' A level 0 bookmark always starts a new top-level node and resets the level tracking.
            If (iEndingLevel = 0) Then
                tvwBookMarks.Nodes.Add(tnodCurrent)
                tnodParent = tnodCurrent
                iEndingLevelPrev = 0
            ElseIf (iEndingLevel > iEndingLevelPrev) Then
                If (tnodParent Is Nothing) Then
                    tvwBookMarks.Nodes.Add(tnodCurrent)
                Else
                    tnodParent.Nodes.Add(tnodCurrent)
                End If
                tnodParent = tnodCurrent
                iEndingLevelPrev = iEndingLevel
            Else
                ' A same or shallower level walks up the ancestors until one has a lower level and
                ' adopts the node. Reaching a root first makes it a new root. For example, levels
                ' 0,1,2,1 give A, then B under A, then C under B, and the final 1 climbs past B
                ' (level 1) to A (level 0).
                While True
                    If (tnodParent.Parent Is Nothing) Then
                        tvwBookMarks.Nodes.Add(tnodCurrent)
                        tnodParent = tnodCurrent
                        iEndingLevelPrev = iEndingLevel
                        Exit While
                    End If

                    tnodParent = tnodParent.Parent
                    ' Ancestor levels are read through their Tag, which holds the bookmark's index
                    ' in the collection.
                    If (iEndingLevel > bookmark_collection.Item(tnodParent.Tag).level) Then
                        tnodParent.Nodes.Add(tnodCurrent)
                        tnodParent = tnodCurrent
                        iEndingLevelPrev = iEndingLevel
                        Exit While
                    End If
                End While
            End If
        Next
        Me.tvwBookMarks.EndUpdate()

        Exit Sub
ErrHandler:
        Assert(False, "BuildOrderedDAISYBookmarkList")
        Resume Next
    End Sub
    'Builds the bookmark list in alphabetical order.  Index references the
    'Document that is being used for these bookmarks.
    Private Sub BuildAlphaBookmarkList(ByVal Index As Short)
        On Error GoTo ErrHandler
        Dim ThisBookmark As FILESYSTEMLib.BOOKMARK
        Dim c1, cI, GrCount As Short
        Dim Check As Boolean
        Dim TempString As String
        Dim TempNumber As Short
        Dim bList As Boolean
        Dim aTitle() As String
        Dim aTags() As Short

        ' Without a DALNELIOFile the tree stays empty and no bookmarks are read.
        If (Document(Index).DALNELIOFile Is Nothing) Then
            Exit Sub
        End If

        'Get the bookmark information
        GrCount = Document(Index).DALNELIOFile.Marks("bookmark").count
        If (GrCount = 0) Then
            Exit Sub
        End If

        ReDim aTitle(GrCount)
        ReDim aTags(GrCount)

        cI = 1

        'Get the values in groups of one.
        For Each ThisBookmark In Document(Index).DALNELIOFile.Marks("bookmark")
            aTitle(cI) = ThisBookmark.Description
            aTags(cI) = cI
            cI = cI + 1
        Next ThisBookmark

        'Do a buble sort to place groups of one in alphabetical order
        If (GrCount > 1) Then
            Do
                Check = False
                For c1 = 1 To GrCount - 1
                    ' Uses the VB string > operator, so the order follows the project's Option
                    ' Compare setting.
                    If aTitle(c1) > aTitle(c1 + 1) Then
                        TempString = aTitle(c1)
                        TempNumber = aTags(c1)
                        aTitle(c1) = aTitle(c1 + 1)
                        aTags(c1) = aTags(c1 + 1)
                        aTitle(c1 + 1) = TempString
                        aTags(c1 + 1) = TempNumber
                        Check = True
                    End If

                Next
            Loop Until Not Check
        End If

        Me.tvwBookMarks.BeginUpdate()

        Dim node As TreeNode
        For c1 = 1 To GrCount
            node = New TreeNode(aTitle(c1))
            node.Tag = aTags(c1)
            tvwBookMarks.Nodes.Add(node)
        Next c1

        Me.tvwBookMarks.EndUpdate()
        Exit Sub
ErrHandler:
        Assert(False, "BuildAlphaBookmarkList")
        Resume Next
    End Sub

    ''' <summary>
    ''' Returns True as soon as any character code is above &amp;H20. An empty string, or one made
    ''' only of spaces and control characters, returns False because the loop ends without reaching
    ''' gotGood.
    ''' </summary>
    Private Function ValidBookmarkName(ByRef strName As String) As Boolean
        Dim c1 As Integer
        ValidBookmarkName = True
        For c1 = 1 To Len(strName)
            If Asc(Mid(strName, c1, 1)) > &H20 Then GoTo gotGood
        Next
        ValidBookmarkName = False
gotGood:
    End Function
End Class
