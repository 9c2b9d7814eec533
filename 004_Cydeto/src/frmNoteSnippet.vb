' Shows the active document's snippet XML file as a tree and lets the user copy or drag node text
' out of it. On load the form keeps the document tag, marks the document as having the snippet
' window open and builds the tree from the file; closing clears that mark. Mouse-down stores the
' clicked node on the document, and the copy menu handlers read it back from there, so they depend
' on an earlier click. Copying and dragging both flatten a subtree into tab-indented text through
' the shared targetStr field.
Imports System.Xml

Public Class frmNoteSnippet
    ''' <summary>
    ''' Tag of the document this window was opened for; later handlers index Document with it rather
    ''' than reading the active tag again.
    ''' </summary>
    Private DocTag As Short
    ''' <summary>
    ''' True while the overlay text box covers a node; it stops a second partial-copy request from
    ''' moving the box.
    ''' </summary>
    Private nodeSelecting As Boolean
    ''' <summary>
    ''' Holds the text built by NodeTextRecursive; callers reset it to empty before each walk.
    ''' </summary>
    Private targetStr As String

    Private Sub LoadDesignerText()

        'menu texts
        mnuTreeNodeWholeCopy.Text = GetMsg(6721)
        mnuTreeNodePartCopy.Text = GetMsg(6720)
        Me.Text = GetMsg(6723)

        InjectBoundsIntoWinForm(Me)

    End Sub

    Private Sub frmNoteSnippet_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim tx As XmlReader

        LoadDesignerText()

        DocTag = ActiveDocumentTag()
        ' With no valid active document the form stays open but empty, and no document is marked
        ' as having the snippet window open.
        If DocTag <= 0 Then Exit Sub

        Document(DocTag).gNoteSnippetOpened = True
        SetFileGUIState(DocTag, False)

        tx = New XmlTextReader(Document(DocTag).snippetFileName)

        createTreeview()
    End Sub

    Private Sub frmNoteSnippet_Closed(ByVal eventSender As System.Object, _
                    ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) _
                    Handles MyClass.FormClosed

        ' Guards against the document having been removed while this window was open.
        If Document(DocTag) IsNot Nothing Then
            Document(DocTag).gNoteSnippetOpened = False
            SetFileGUIState((DocTag), False)
        End If
    End Sub

    Private Sub createTreeview()

        Dim xmlDoc As New XmlDocument()

        xmlDoc.Load(Document(DocTag).snippetFileName)
        noteSnippetTree.Nodes.Clear()

        ' The root element's name becomes the single top-level node, and the Idea entries are
        ' added beneath it.
        noteSnippetTree.Nodes.Add(New TreeNode(xmlDoc.DocumentElement.Name))
        Dim treenode As New TreeNode
        treenode = noteSnippetTree.Nodes(0)

        addTreeNode(xmlDoc.DocumentElement, treenode)

        treenode.Expand()

    End Sub


    ''' <summary>
    ''' Only children named Ideas are read, and within them only elements named Idea1, Idea2 and so
    ''' on whose number matches their position; any other element is skipped. Each entry's first
    ''' child text becomes a node, its second child a child of that node, and its third child a
    ''' child of the second. For example, Idea1 with children Topic, detail and more gives Topic
    ''' &gt; detail &gt; more.
    ''' </summary>
    Private Sub addTreeNode(ByVal xmlNode As XmlNode, ByVal treeNode As TreeNode)

        Dim xNode As XmlNode
        Dim xNodes As XmlNodeList
        Dim i, j As Integer
        Dim lvNode As New TreeNode
        Dim nodeUsed As Boolean = False

        If xmlNode.HasChildNodes Then
            xNodes = xmlNode.ChildNodes
            For i = 0 To xNodes.Count - 1
                xNode = xmlNode.ChildNodes(i)
                If xNode.Name = "Ideas" Then
                    If xNode.HasChildNodes Then
                        xNodes = xNode.ChildNodes
                        For j = 0 To xNodes.Count - 1
                            xNode = xmlNode.ChildNodes(i).ChildNodes(j)
                            If xNode.Name = "Idea" & j + 1 Then
                                Dim text As String = xNode.ChildNodes(0).InnerXml
                                ' An entry after the first with an empty first child is a
                                ' continuation: its second child is attached under the most
                                ' recently added node instead of becoming a new node. If Idea2 has
                                ' an empty first child and the second child extra, extra lands
                                ' under Topic.
                                If text = "" Then
                                    If j = 0 Then
                                    Else
                                        If xNode.ChildNodes.Count > 1 Then
                                            lvNode = New TreeNode(xNode.ChildNodes(1).InnerText)
                                        Else
                                            lvNode = New TreeNode
                                        End If
                                        If xNode.ChildNodes.Count > 2 Then
                                            lvNode.Nodes.Add(New TreeNode(xNode.ChildNodes(2).InnerText))
                                        End If
                                        ' Walks back toward Idea1, and reaching k = 0 always
                                        ' attaches, so a continuation is always placed when j > 0.
                                        For k As Integer = j - 1 To 0 Step -1
                                            xNode = xmlNode.ChildNodes(i).ChildNodes(k)
                                            If xNode.ChildNodes(0).InnerXml = "" And k > 0 Then
                                                Continue For
                                            Else
                                                treeNode.Nodes(treeNode.Nodes.Count - 1).Nodes.Add(lvNode)
                                                nodeUsed = True
                                                Exit For
                                            End If
                                        Next
                                    End If
                                Else
                                    ' A non-empty first child resets the flag, so this entry is
                                    ' added as a new node.
                                    nodeUsed = False
                                End If
                                If nodeUsed Then
                                    Continue For
                                End If
                                ' Reached for entries with text, and also for an empty-text Idea1,
                                ' which yields a node with no text.
                                Dim tn As New TreeNode(xNode.ChildNodes(0).InnerText)
                                If xNode.ChildNodes.Count > 1 Then
                                    lvNode = New TreeNode(xNode.ChildNodes(1).InnerText)
                                    tn.Nodes.Add(lvNode)
                                End If
                                If xNode.ChildNodes.Count > 2 Then
                                    lvNode.Nodes.Add(New TreeNode(xNode.ChildNodes(2).InnerText))
                                End If
                                treeNode.Nodes.Add(tn)
                            End If
                        Next j
                    End If
                End If
            Next i
        Else
            ' A root with no children is shown as its own markup text, taken from OuterXml.
            treeNode.Text = xmlNode.OuterXml.Trim
        End If

    End Sub

    Private Sub noteSnippetTree_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles noteSnippetTree.MouseDown
        ' Get the treeview sender.
        Dim tree As TreeView = DirectCast(sender, TreeView)

        ' Get the node at this location.
        Dim node As TreeNode = tree.GetNodeAt(e.X, e.Y)

        ' Selection is set for any button, so a left click also chooses the node the copy menu
        ' items work on; clicking blank space stores Nothing.
        tree.SelectedNode = node
        Document(DocTag).curSelectedNode = node

        ' See if we got a node.
        If (node IsNot Nothing) Then

            ' Is this the right button?
            If (e.Button = MouseButtons.Right) Then tree.SelectedNode.ContextMenuStrip = Me.treeContextMenuStrip


        Else
            ' No node. Disable the context menu.
            If (e.Button = MouseButtons.Right) Then tree.ContextMenuStrip = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Dragging carries the flattened subtree text, and the flag tells the active document that the
    ''' drop comes from this window.
    ''' </summary>
    Private Sub noteSnippetTree_ItemDrag(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles noteSnippetTree.ItemDrag
        Dim myNode As System.Windows.Forms.TreeNode = e.Item
        targetStr = ""

        NodeTextRecursive(myNode, 0)
        captureModule.Document(ActiveDocumentTag()).gDragFromSnippetToOutline = True
        DoDragDrop(targetStr, DragDropEffects.Copy)
    End Sub

    Private Sub mnuTreeNodeWholeCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTreeNodeWholeCopy.Click
        If Document(DocTag).curSelectedNode Is Nothing Then Exit Sub
        Clipboard.Clear()
        targetStr = ""
        NodeTextRecursive(Document(DocTag).curSelectedNode, 0)
        Clipboard.SetText(targetStr)

    End Sub

    ''' <summary>
    ''' Overlays a read-only text box on the selected node with the same text, font and colour, so
    ''' part of the node's text can be selected and copied from the box.
    ''' </summary>
    Private Sub mnuTreeNodePartCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTreeNodePartCopy.Click

        If Document(DocTag).curSelectedNode Is Nothing Then
            Dim nMsgID As Short = 6722
            MessageBox.Show(GetMsg(nMsgID))
        Else
            If Not nodeSelecting Then
                nodeSelecting = True
                Dim rect As System.Drawing.Rectangle = Document(DocTag).curSelectedNode.Bounds
                tbNodeSelector.Location = rect.Location
                tbNodeSelector.Size = rect.Size
                tbNodeSelector.Text = Document(DocTag).curSelectedNode.Text
                tbNodeSelector.Font = noteSnippetTree.Font
                tbNodeSelector.ReadOnly = True
                tbNodeSelector.BackColor = noteSnippetTree.BackColor
                tbNodeSelector.Visible = True
                tbNodeSelector.Focus()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Each node adds its text lines, prefixed by one tab per depth level and ended by CRLF, and
    ''' then its children one level deeper, depth first. Topic with the child detail gives Topic
    ''' CRLF, then a tab, detail and CRLF.
    ''' </summary>
    Private Sub NodeTextRecursive(ByVal n As TreeNode, ByVal level As Integer)
        Dim i, j As Integer
        Dim lines() As String
        For i = 0 To level - 1
            targetStr &= vbTab
        Next
        ' Environment.NewLine is narrowed to its first character, a carriage return on Windows, so
        ' every piece after the first begins with a line feed. Substring(1) strips that line feed,
        ' and pieces of length one or less, such as a bare line feed from a blank line, are
        ' dropped. For example, a CR LF b splits into a and LF b, which gives a and b.
        lines = n.Text.Split(Environment.NewLine)
        targetStr &= lines(0) & vbCrLf
        If (lines.Length > 1) Then
            For i = 1 To lines.Length - 1
                If lines(i).Length > 1 Then
                    If level > 0 Then
                        For j = 0 To level - 1
                            targetStr &= vbTab
                        Next
                    End If
                    targetStr &= lines(i).Substring(1) & vbCrLf
                End If
            Next
        End If

        For Each tn As TreeNode In n.Nodes
            NodeTextRecursive(tn, level + 1)
        Next

    End Sub

    ''' <summary>
    ''' Leaving the overlay hides it and allows the next partial copy to place it again.
    ''' </summary>
    Private Sub tbNodeSelector_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbNodeSelector.LostFocus
        tbNodeSelector.Visible = False
        nodeSelecting = False
        tbNodeSelector.Invalidate()
    End Sub

End Class
