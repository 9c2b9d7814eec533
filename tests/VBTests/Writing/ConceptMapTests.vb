' Tests of the rules of the BrainStormer stand-in that the outline and saving code rely on.
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports BrainStormer
Imports Xunit

Public Class ConceptMapTests

    Private Shared Function Node(ByVal caption As String) As ConceptNode
        Return New ConceptNode With {.Caption = caption}
    End Function

    Private Shared Function Order(ByVal map As ConceptMap) As String
        Dim e As New RCLEnumerator(map.Nodes), names As New List(Of String)
        While e.MoveNext()
            names.Add(e.Current.Caption)
        End While
        Return String.Join(",", names)
    End Function

    <Fact>
    Public Sub OutlineOrder_IsRootsInListOrder_ThenTreeChildrenDepthFirst()
        Dim a = Node("A"), b = Node("B"), a1 = Node("a1"), a2 = Node("a2"), b1 = Node("b1")
        Dim map As New ConceptMap
        For Each n In {b, a1, a, b1, a2}
            map.AddConcept(n)
        Next
        a.AddChild(a1, True)
        a.InsertChild(0, a2, True)
        b.AddChild(b1, True)

        Assert.Equal("B,b1,A,a2,a1", Order(map))
        Assert.Equal(2, a1.SiblingOrderEx())
        Assert.Equal(0, a.SiblingOrderEx())
        Assert.Equal(2, map.topLevelSiblingOrder(a))
        Assert.Equal(1, a1.Level)
        Assert.False(map.hasSingleRootTree())

        a1.DeleteParent(a)
        Assert.Equal("B,b1,a1,A,a2", Order(map))
    End Sub

    <Fact>
    Public Sub NodeAtAndNoteAt_CoverTheParagraphsOfShownItems()
        Dim a = Node("A"), b = Node("B"), c = Node("C")
        Dim map As New ConceptMap
        map.AddConcept(a) : map.AddConcept(b) : map.AddConcept(c)
        a.ParNumber = 0 : a.ParTotal = 2
        a.Note = New ConceptNote With {.ParNumber = 2, .ParTotal = 1}
        b.ParNumber = 3 : b.ParTotal = 1
        c.ParNumber = 3 : c.Visible = False

        Assert.Same(a, map.nodeAt(1))
        Assert.Null(map.nodeAt(2))
        Assert.Same(a, map.noteAt(2))
        Assert.Same(b, map.nodeAt(3))
        a.Note.Visible = False
        Assert.Null(map.noteAt(2))
    End Sub

    <Fact>
    Public Sub SavedMap_ReopensWithNodesTreeAndNotes_FromXmlAndBinary()
        Dim map As New ConceptMap With {.PrefixLabel = 3}
        Dim root = Node("{\rtf1 Topic\par }"), child = Node("De" & vbCrLf & "tail")
        map.AddConcept(root) : map.AddConcept(child)
        root.AddChild(child, True)
        child.Note = New ConceptNote With {.RTFText = "note text", .Visible = False}
        child.Shape = NodeShape.Diamond

        Dim file = Path.GetTempFileName()
        Using w As New StreamWriter(file)
            map.WriteXML(w)
        End Using
        Dim fromXml = ConceptMapXML.Reader.Read(file)
        IO.File.Delete(file)

        Dim f As New BinaryFormatter, ms As New MemoryStream
        f.Serialize(ms, map)
        ms.Position = 0
        Dim fromBinary = CType(f.Deserialize(ms), ConceptMap)

        For Each m In {fromXml, fromBinary}
            Assert.Equal(3, m.Version)
            Assert.Equal(3, m.PrefixLabel)
            Assert.Equal("{\rtf1 Topic\par },De" & vbCrLf & "tail", Order(m))
            Dim c = m.Nodes(1)
            Assert.Same(m.Nodes(0), c.GetTreeParent())
            Assert.Equal("note text", c.Note.RTFText)
            Assert.False(c.Note.Visible)
            Assert.Equal(NodeShape.Diamond, c.Shape)
        Next
    End Sub

End Class
