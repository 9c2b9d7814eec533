' Stand-in for the BrainStormer concept-map model (ConceptMap, ConceptNode, ConceptNote, ConceptLink,
' RCLEnumerator, ConceptMapUndo) and its XML reader (ConceptMapXML.Reader), written from 004's callers.
' The map keeps its nodes in one flat list (Nodes); the tree is held by links: a parent's Children
' and a child's Parents, whose first entry is the tree parent. The outline fields (ParNumber,
' ParTotal, PrefixLength, Indent) are set by the outline code and only read back here.
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Xml.Linq

Namespace BrainStormer

    Public Enum NodeShape
        Rectangle = 0
        Oval = 1
        RoundedRectangle = 2
        Diamond = 3
    End Enum

    ''' <summary>One end of a link: the node at the other end.</summary>
    <Serializable>
    Public Class ConceptLink
        Public Property ConnectedConceptNode As ConceptNode

        Public Sub New(ByVal node As ConceptNode)
            ConnectedConceptNode = node
        End Sub
    End Class

    <Serializable>
    Public Class ConceptNote
        Public Property RTFText As String = ""
        Public Property Visible As Boolean = True
        Public Property ParNumber As Integer
        Public Property ParTotal As Integer
        Public Property Indent As Integer

        Public Function Clone() As Object
            Return MemberwiseClone()
        End Function
    End Class

    <Serializable>
    Public Class ConceptNode
        Public Property Caption As String = ""
        Public Property Note As ConceptNote
        Public Property ParNumber As Integer
        Public Property ParTotal As Integer
        Public Property PrefixLength As Integer
        Public Property Indent As Integer
        Public Property Visible As Boolean = True
        Public Property Shape As NodeShape = NodeShape.Rectangle
        Public Property Font As Font = New Font("Arial", 12.0!)
        Public Property FillColor As Color = Color.FromArgb(146, 237, 227)
        Public Property TextColor As Color = Color.Black
        ''' <summary>Place and size in the diagram (unzoomed); an empty Size means not placed yet.</summary>
        Public Property Location As Point
        Public Property Size As Size
        Public ReadOnly Property Children As New List(Of ConceptLink)
        Public ReadOnly Property Parents As New List(Of ConceptLink)

        Public Function GetTreeParent() As ConceptNode
            If Parents.Count = 0 Then Return Nothing
            Return Parents(0).ConnectedConceptNode
        End Function

        Public Function HasTreeChildren() As Boolean
            Return Children.Count > 0
        End Function

        ''' <summary>Depth in the tree: 0 for a node without parent.</summary>
        Public ReadOnly Property Level As Integer
            Get
                Dim seen As New HashSet(Of ConceptNode) From {Me}
                Dim p = GetTreeParent(), n = 0
                While p IsNot Nothing AndAlso seen.Add(p)
                    n += 1
                    p = p.GetTreeParent()
                End While
                Return n
            End Get
        End Property

        ''' <summary>1-based place among the tree parent's children; 0 for a node without parent.</summary>
        Public Function SiblingOrderEx() As Integer
            Dim p = GetTreeParent()
            If p Is Nothing Then Return 0
            Return p.Children.FindIndex(Function(l) l.ConnectedConceptNode Is Me) + 1
        End Function

        Public Sub AddChild(ByVal child As ConceptNode, ByVal treeLink As Boolean)
            InsertChild(Children.Count, child, treeLink)
        End Sub

        ''' <summary>Links child under this node at 0-based index; a tree link makes this node its tree parent.</summary>
        Public Sub InsertChild(ByVal index As Integer, ByVal child As ConceptNode, ByVal treeLink As Boolean)
            If child Is Nothing OrElse child Is Me Then Exit Sub
            If Children.Exists(Function(l) l.ConnectedConceptNode Is child) Then Exit Sub
            Children.Insert(Math.Max(0, Math.Min(index, Children.Count)), New ConceptLink(child))
            If treeLink Then
                child.Parents.Insert(0, New ConceptLink(Me))
            Else
                child.Parents.Add(New ConceptLink(Me))
            End If
        End Sub

        Public Sub DeleteParent(ByVal parent As ConceptNode)
            If parent Is Nothing Then Exit Sub
            Parents.RemoveAll(Function(l) l.ConnectedConceptNode Is parent)
            parent.Children.RemoveAll(Function(l) l.ConnectedConceptNode Is Me)
        End Sub

        ''' <summary>Shows or hides every node below this one (the node itself stays as it is).</summary>
        Public Sub ShowTree(ByVal show As Boolean)
            For Each n In Descendants()
                n.Visible = show
            Next
        End Sub

        ''' <summary>Nodes below this one through tree links, depth first.</summary>
        Friend Function Descendants() As List(Of ConceptNode)
            Dim result As New List(Of ConceptNode)
            Dim seen As New HashSet(Of ConceptNode) From {Me}
            AddDescendants(Me, result, seen)
            Return result
        End Function

        Private Shared Sub AddDescendants(ByVal n As ConceptNode, ByVal result As List(Of ConceptNode), ByVal seen As HashSet(Of ConceptNode))
            For Each l In n.Children
                Dim c = l.ConnectedConceptNode
                If c.GetTreeParent() Is n AndAlso seen.Add(c) Then
                    result.Add(c)
                    AddDescendants(c, result, seen)
                End If
            Next
        End Sub

        ''' <summary>Removes every link of this node, both directions.</summary>
        Friend Sub Unlink()
            For Each l In Parents.ToArray()
                DeleteParent(l.ConnectedConceptNode)
            Next
            For Each l In Children.ToArray()
                l.ConnectedConceptNode.DeleteParent(Me)
            Next
        End Sub
    End Class

    ''' <summary>
    ''' Walks a node list in outline order: each node without parent (in list order), then its tree
    ''' children depth first; nodes reached by no root (cycles) follow in list order.
    ''' </summary>
    Public Class RCLEnumerator
        Private ReadOnly _source As IEnumerable(Of ConceptNode)
        Private _order As List(Of ConceptNode)
        Private _index As Integer = -1

        Public Sub New(ByVal nodes As IEnumerable(Of ConceptNode))
            _source = If(nodes, New List(Of ConceptNode))
        End Sub

        Public ReadOnly Property Current As ConceptNode
            Get
                If _order Is Nothing OrElse _index < 0 OrElse _index >= _order.Count Then Return Nothing
                Return _order(_index)
            End Get
        End Property

        Public Function MoveNext() As Boolean
            If _order Is Nothing Then _order = OutlineOrder(_source)
            _index += 1
            Return _index < _order.Count
        End Function

        Public Sub Reset()
            _order = Nothing
            _index = -1
        End Sub

        Friend Shared Function OutlineOrder(ByVal nodes As IEnumerable(Of ConceptNode)) As List(Of ConceptNode)
            Dim list = nodes.ToList()
            Dim result As New List(Of ConceptNode)
            Dim seen As New HashSet(Of ConceptNode)
            For pass = 0 To 1
                For Each n In list
                    If (pass = 1 OrElse n.Parents.Count = 0) AndAlso seen.Add(n) Then
                        result.Add(n)
                        For Each d In n.Descendants()
                            If seen.Add(d) Then result.Add(d)
                        Next
                    End If
                Next
            Next
            Return result
        End Function
    End Class

    <Serializable>
    Public Class ConceptMap
        Public ReadOnly Property Nodes As New List(Of ConceptNode)
        ''' <summary>Outline prefix style (values are the outline palette's constants).</summary>
        Public Property PrefixLabel As Integer
        ''' <summary>Paragraph count of the outline text, set by the outline code.</summary>
        Public Property ParTotal As Integer
        Public Property ParLoc As Integer
        Public Property CharLoc As Integer
        Public Property Version As Integer = 3
        ''' <summary>Diagram background as Color.ToArgb.</summary>
        Public Property BackColorInt As Integer = Color.White.ToArgb()

        Public Sub AddConcept(ByVal node As ConceptNode)
            If node IsNot Nothing AndAlso Not Nodes.Contains(node) Then Nodes.Add(node)
        End Sub

        ''' <summary>The shown node whose caption covers outline paragraph par.</summary>
        Public Function nodeAt(ByVal par As Integer) As ConceptNode
            For Each n In RCLEnumerator.OutlineOrder(Nodes)
                If n.Visible AndAlso par >= n.ParNumber AndAlso par < n.ParNumber + Math.Max(n.ParTotal, 1) Then Return n
            Next
            Return Nothing
        End Function

        ''' <summary>The shown node whose shown note covers outline paragraph par.</summary>
        Public Function noteAt(ByVal par As Integer) As ConceptNode
            For Each n In RCLEnumerator.OutlineOrder(Nodes)
                Dim t = n.Note
                If n.Visible AndAlso t IsNot Nothing AndAlso t.Visible AndAlso par >= t.ParNumber AndAlso par < t.ParNumber + Math.Max(t.ParTotal, 1) Then Return n
            Next
            Return Nothing
        End Function

        Public Function hasSingleRootTree() As Boolean
            Dim roots = Nodes.Where(Function(n) n.Parents.Count = 0).ToList()
            If roots.Count <> 1 Then Return False
            Return roots(0).Descendants().Count + 1 >= Nodes.Count
        End Function

        ''' <summary>1-based place among the nodes without parent; 0 if node has a parent.</summary>
        Public Function topLevelSiblingOrder(ByVal node As ConceptNode) As Integer
            Dim i = 0
            For Each n In Nodes
                If n.Parents.Count = 0 Then
                    i += 1
                    If n Is node Then Return i
                End If
            Next
            Return 0
        End Function

        ''' <summary>True when node is root or lies in root's subtree.</summary>
        Public Function TreeContains(ByVal root As ConceptNode, ByVal node As ConceptNode) As Boolean
            If root Is Nothing OrElse node Is Nothing Then Return False
            Return root Is node OrElse root.Descendants().Contains(node)
        End Function

        ''' <summary>
        ''' Takes node and its subtree out of the map: they leave Nodes, and links to nodes outside the
        ''' subtree are cut; the links inside the subtree stay, so the tree can be pasted again.
        ''' </summary>
        Public Sub DeleteTree(ByVal node As ConceptNode, ByVal depth As Integer)
            If node Is Nothing Then Exit Sub
            Dim tree As New HashSet(Of ConceptNode)(node.Descendants()) From {node}
            For Each n In tree
                For Each l In n.Parents.ToArray()
                    If n Is node OrElse Not tree.Contains(l.ConnectedConceptNode) Then n.DeleteParent(l.ConnectedConceptNode)
                Next
                For Each l In n.Children.ToArray()
                    If Not tree.Contains(l.ConnectedConceptNode) Then l.ConnectedConceptNode.DeleteParent(n)
                Next
                Nodes.Remove(n)
            Next
        End Sub

        ''' <summary>Adds the nodes below root (not root itself) to Nodes.</summary>
        Public Sub AddTreeNodes(ByVal root As ConceptNode)
            If root Is Nothing Then Exit Sub
            For Each n In root.Descendants()
                AddConcept(n)
            Next
        End Sub

        ''' <summary>A deep copy of root and its subtree, unlinked from everything else.</summary>
        Public Function CloneTree(ByVal root As ConceptNode) As ConceptNode
            If root Is Nothing Then Return Nothing
            Dim tree As New List(Of ConceptNode) From {root}
            tree.AddRange(root.Descendants())
            Dim copy = CloneNodes(tree)
            Return copy(0)
        End Function

        ''' <summary>Deep copies of nodes keeping only the links among them; same order.</summary>
        Friend Shared Function CloneNodes(ByVal nodes As IList(Of ConceptNode)) As List(Of ConceptNode)
            Dim result As New List(Of ConceptNode)
            Dim map As New Dictionary(Of ConceptNode, ConceptNode)
            For Each n In nodes
                Dim c As New ConceptNode With {.Caption = n.Caption, .Visible = n.Visible, .Shape = n.Shape,
                    .Font = n.Font, .FillColor = n.FillColor, .TextColor = n.TextColor, .Location = n.Location,
                    .Size = n.Size, .ParNumber = n.ParNumber, .ParTotal = n.ParTotal,
                    .PrefixLength = n.PrefixLength, .Indent = n.Indent}
                If n.Note IsNot Nothing Then c.Note = CType(n.Note.Clone(), ConceptNote)
                map(n) = c
                result.Add(c)
            Next
            For Each n In nodes
                For Each l In n.Parents
                    If map.ContainsKey(l.ConnectedConceptNode) Then
                        map(n).Parents.Add(New ConceptLink(map(l.ConnectedConceptNode)))
                    End If
                Next
                For Each l In n.Children
                    If map.ContainsKey(l.ConnectedConceptNode) Then
                        map(n).Children.Add(New ConceptLink(map(l.ConnectedConceptNode)))
                    End If
                Next
            Next
            Return result
        End Function

        ''' <summary>A full deep copy of the map.</summary>
        Friend Function DeepCopy() As ConceptMap
            Using ms As New MemoryStream()
                Dim f As New BinaryFormatter()
                f.Serialize(ms, Me)
                ms.Position = 0
                Return CType(f.Deserialize(ms), ConceptMap)
            End Using
        End Function

        ''' <summary>Writes the map as XML (format version 3), read back by ConceptMapXML.Reader.</summary>
        Public Sub WriteXML(ByVal writer As TextWriter)
            Dim ids As New Dictionary(Of ConceptNode, Integer)
            For Each n In Nodes
                If Not ids.ContainsKey(n) Then ids(n) = ids.Count
            Next
            Dim root As New XElement("ConceptMap",
                New XAttribute("version", 3),
                New XAttribute("prefixLabel", PrefixLabel),
                New XAttribute("backColor", BackColorInt))
            For Each n In Nodes
                Dim e As New XElement("Node",
                    New XAttribute("id", ids(n)),
                    New XAttribute("visible", n.Visible),
                    New XAttribute("shape", n.Shape.ToString()),
                    New XAttribute("x", n.Location.X), New XAttribute("y", n.Location.Y),
                    New XAttribute("width", n.Size.Width), New XAttribute("height", n.Size.Height),
                    New XAttribute("fill", n.FillColor.ToArgb()), New XAttribute("text", n.TextColor.ToArgb()),
                    New XAttribute("fontName", n.Font.Name),
                    New XAttribute("fontSize", n.Font.SizeInPoints.ToString(Globalization.CultureInfo.InvariantCulture)),
                    New XAttribute("fontStyle", CInt(n.Font.Style)),
                    New XAttribute("parents", String.Join(" ", n.Parents.Where(Function(l) ids.ContainsKey(l.ConnectedConceptNode)).Select(Function(l) ids(l.ConnectedConceptNode)))),
                    New XElement("Caption", XmlSafe(n.Caption)))
                If n.Note IsNot Nothing Then
                    e.Add(New XElement("Note", New XAttribute("visible", n.Note.Visible), XmlSafe(n.Note.RTFText)))
                End If
                For Each l In n.Children
                    If ids.ContainsKey(l.ConnectedConceptNode) Then e.Add(New XElement("Child", New XAttribute("id", ids(l.ConnectedConceptNode))))
                Next
                root.Add(e)
            Next
            ' Line ends in captions are written as character references so they read back unchanged.
            Using xw = Xml.XmlWriter.Create(writer, New Xml.XmlWriterSettings With {.Indent = True, .NewLineHandling = Xml.NewLineHandling.Entitize})
                Call New XDocument(root).Save(xw)
            End Using
        End Sub

        ''' <summary>The text without the characters XML can't hold.</summary>
        Private Shared Function XmlSafe(ByVal s As String) As String
            If s Is Nothing Then Return ""
            Return New String(s.Where(Function(c) Xml.XmlConvert.IsXmlChar(c) OrElse Char.IsSurrogate(c)).ToArray())
        End Function

        Friend Shared Function FromXml(ByVal doc As XDocument) As ConceptMap
            Dim inv = Globalization.CultureInfo.InvariantCulture
            Dim r = doc.Root
            Dim m As New ConceptMap With {
                .Version = CInt(If(r.Attribute("version")?.Value, "3")),
                .PrefixLabel = CInt(If(r.Attribute("prefixLabel")?.Value, "0")),
                .BackColorInt = CInt(If(r.Attribute("backColor")?.Value, CStr(Color.White.ToArgb())))}
            Dim byId As New Dictionary(Of String, ConceptNode)
            Dim elems = r.Elements("Node").ToList()
            For Each e In elems
                Dim n As New ConceptNode With {
                    .Caption = CStr(e.Element("Caption")),
                    .Visible = CBool(e.Attribute("visible").Value),
                    .Shape = CType([Enum].Parse(GetType(NodeShape), e.Attribute("shape").Value), NodeShape),
                    .Location = New Point(CInt(e.Attribute("x").Value), CInt(e.Attribute("y").Value)),
                    .Size = New Size(CInt(e.Attribute("width").Value), CInt(e.Attribute("height").Value)),
                    .FillColor = Color.FromArgb(CInt(e.Attribute("fill").Value)),
                    .TextColor = Color.FromArgb(CInt(e.Attribute("text").Value)),
                    .Font = New Font(e.Attribute("fontName").Value, Single.Parse(e.Attribute("fontSize").Value, inv),
                                     CType(CInt(e.Attribute("fontStyle").Value), FontStyle))}
                Dim ne = e.Element("Note")
                If ne IsNot Nothing Then n.Note = New ConceptNote With {.Visible = CBool(ne.Attribute("visible").Value), .RTFText = ne.Value}
                byId(e.Attribute("id").Value) = n
                m.Nodes.Add(n)
            Next
            For Each e In elems
                Dim n = byId(e.Attribute("id").Value)
                For Each c In e.Elements("Child")
                    n.Children.Add(New ConceptLink(byId(c.Attribute("id").Value)))
                Next
                For Each p In e.Attribute("parents").Value.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
                    n.Parents.Add(New ConceptLink(byId(p)))
                Next
            Next
            Return m
        End Function
    End Class

    ''' <summary>Undo history of a map: deep copies taken before each change.</summary>
    Public Class ConceptMapUndo
        Private ReadOnly _states As New List(Of ConceptMap)

        Public ReadOnly Property UndoCount As Integer
            Get
                Return _states.Count
            End Get
        End Property

        Public Sub SaveStateForUndo(ByVal map As ConceptMap)
            If map IsNot Nothing Then _states.Add(map.DeepCopy())
        End Sub

        Public Sub RemoveStateForUndo()
            If _states.Count > 0 Then _states.RemoveAt(_states.Count - 1)
        End Sub

        ''' <summary>The last saved state (taken off the history), or Nothing when there is none.</summary>
        Public Function Undo() As ConceptMap
            If _states.Count = 0 Then Return Nothing
            Dim m = _states(_states.Count - 1)
            _states.RemoveAt(_states.Count - 1)
            Return m
        End Function

        Public Sub ClearUndo()
            _states.Clear()
        End Sub
    End Class

End Namespace

Namespace ConceptMapXML
    ''' <summary>Reads the XML that ConceptMap.WriteXML writes.</summary>
    Public Class Reader
        Public Shared Function Read(ByVal fileName As String) As BrainStormer.ConceptMap
            Return BrainStormer.ConceptMap.FromXml(XDocument.Load(fileName))
        End Function
    End Class
End Namespace
