' Stand-in for the BrainStormer diagram editor control (BrainStormer.Diagram), written from 004's
' callers. It shows the ConceptMap it is given: nodes as shapes with their caption text, links as
' lines. Mouse: click selects (Ctrl adds), drag moves, double-click edits a node or adds one on empty
' ground. Keys: Insert adds a child, Delete removes, F2/Enter edits, Escape ends an edit;
' Ctrl+Plus/Minus zoom, Ctrl+Shift+F fit, Ctrl+Shift+Comma/Period font size, Ctrl+Shift+O outline
' are passed to the host through ExternalRequest. Caption editing uses a RichTextBox over the node
' and the caption is kept as RTF, as the outline expects.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing

Namespace BrainStormer

    Public Enum dgmExtActRequest
        dgmEAZoomIn = 0
        dgmEAZoomOut = 1
        dgmEAFitToWidth = 2
        dgmEAFontSizeDec = 3
        dgmEAFontSizeInc = 4
        dgmEAOutlineView = 5
    End Enum

    Public Class Diagram
        Inherits Panel

        Public Event ExternalRequest(ByVal request As dgmExtActRequest)
        Public Event HighlightWord(ByVal word As String)
        Public Event RTBCaretMove(ByVal rtb As RichTextBox)
        Public Event RTBDoubleClick(ByVal rtb As RichTextBox)
        Public Event RTBKeyDown(ByVal rtb As RichTextBox, ByVal e As KeyEventArgs)
        Public Event RTBKeyPress(ByVal rtb As RichTextBox, ByVal e As KeyPressEventArgs)
        Public Event SelectionChanged()
        Public Event LinkStateChanged()
        Public Event RapidFireStateChanged()

        Private _map As ConceptMap
        Private ReadOnly _selection As New List(Of ConceptNode)
        Private _selectedLink As Tuple(Of ConceptNode, ConceptNode)
        Private ReadOnly _undo As New List(Of ConceptMap)
        Private _zoom As Single = 1.0!
        Private _linkState, _rapidFire As Boolean
        Private WithEvents _editor As RichTextBox
        Private _editNode As ConceptNode
        Private _editFormatted As Boolean
        Private _dragStart As Point?
        Private _dragMoved As Boolean
        Private _readWords As String()
        Private _printSizeToPaper As Boolean
        Private Shared ReadOnly _plain As New Dictionary(Of String, String)

        Public Sub New()
            SetStyle(ControlStyles.Selectable Or ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or
                     ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
            TabStop = True
            BackColor = Color.White
            DefaultEdgeColor = SystemColors.ActiveBorder
            DefaultFillColor = Color.FromArgb(146, 237, 227)
            DefaultTextColor = Color.Black
            DefaultTextFont = New Font("Arial", 12.0!)
            DefaultNodeSize = New Size(180, 74)
            UndoLimit = 10
        End Sub

#Region "Properties"
        <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(False)>
        Public Property conceptMap As ConceptMap
            Get
                Return _map
            End Get
            Set(value As ConceptMap)
                EndEdit(True)
                If value IsNot _map Then _undo.Clear()
                _map = value
                Dim hadSelection = _selection.Count > 0 OrElse _selectedLink IsNot Nothing
                _selection.Clear()
                _selectedLink = Nothing
                If _map IsNot Nothing Then
                    MyBase.BackColor = Color.FromArgb(_map.BackColorInt)
                    PlaceNewNodes()
                End If
                UpdateScroll()
                ' Raised only when a selection was dropped: designer code sets this before the host is ready.
                If hadSelection Then RaiseEvent SelectionChanged()
            End Set
        End Property

        Public Overrides Property BackColor As Color
            Get
                Return MyBase.BackColor
            End Get
            Set(value As Color)
                MyBase.BackColor = value
                If _map IsNot Nothing Then _map.BackColorInt = value.ToArgb()
            End Set
        End Property

        Public Property DefaultEdgeColor As Color
        Public Property DefaultFillColor As Color
        Public Property DefaultTextColor As Color
        Public Property DefaultTextFont As Font
        Public Property DefaultNodeSize As Size
        Public Property DefaultShape As NodeShape = NodeShape.Rectangle
        <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(False)>
        Public Property ReadingRef As Object
        Public Property UndoLimit As Integer

        Public Property Zoom As Single
            Get
                Return _zoom
            End Get
            Set(value As Single)
                If value <= 0 Then Exit Property
                EndEdit(True)
                _zoom = value
                UpdateScroll()
            End Set
        End Property

        Public Property LinkState As Boolean
            Get
                Return _linkState
            End Get
            Set(value As Boolean)
                If value = _linkState Then Exit Property
                _linkState = value
                RaiseEvent LinkStateChanged()
            End Set
        End Property

        Public Property RapidFire As Boolean
            Get
                Return _rapidFire
            End Get
            Set(value As Boolean)
                If value = _rapidFire Then Exit Property
                _rapidFire = value
                RaiseEvent RapidFireStateChanged()
            End Set
        End Property

        Public ReadOnly Property SelectionCount As Integer
            Get
                Return _selection.Count
            End Get
        End Property

        Public ReadOnly Property NodeCount As Integer
            Get
                Return If(_map Is Nothing, 0, _map.Nodes.Count)
            End Get
        End Property

        Public ReadOnly Property LinkSelected As Boolean
            Get
                Return _selectedLink IsNot Nothing
            End Get
        End Property

        Public ReadOnly Property EditInProgress As Boolean
            Get
                Return _editNode IsNot Nothing
            End Get
        End Property

        Public ReadOnly Property TextSelected As Boolean
            Get
                Return EditInProgress AndAlso _editor.SelectionLength > 0
            End Get
        End Property

        Public ReadOnly Property IsReading As Boolean
            Get
                Return ReadingRef IsNot Nothing
            End Get
        End Property

        Public ReadOnly Property UndoCount As Integer
            Get
                Return _undo.Count
            End Get
        End Property

        ''' <summary>A new node carrying the diagram's default look.</summary>
        Public ReadOnly Property CreateDefaultConceptNode As ConceptNode
            Get
                Return New ConceptNode With {.Shape = DefaultShape, .FillColor = DefaultFillColor,
                    .TextColor = DefaultTextColor, .Font = DefaultTextFont}
            End Get
        End Property
#End Region

#Region "Editing the map"
        Public Sub AddConcept(ByVal node As ConceptNode, ByVal selectIt As Boolean)
            If node Is Nothing Then Exit Sub
            EndEdit(True)
            SaveUndo()
            If _map Is Nothing Then _map = New ConceptMap With {.BackColorInt = BackColor.ToArgb()}
            _map.AddConcept(node)
            PlaceNewNodes()
            If selectIt Then
                SelectOnly(node)
                BeginEdit(node)
            End If
            UpdateScroll()
        End Sub

        Public Sub SetShape(ByVal shape As NodeShape)
            ChangeSelected(Sub(n) n.Shape = shape)
        End Sub

        Public Sub SetFillColor(ByVal c As Color)
            ChangeSelected(Sub(n) n.FillColor = c)
        End Sub

        Public Sub SetTextColor(ByVal c As Color)
            ChangeSelected(Sub(n) n.TextColor = c)
        End Sub

        ''' <summary>Gives the selected nodes the default shape, colours, font and size.</summary>
        Public Sub ApplyAllDefaults()
            ChangeSelected(Sub(n)
                               n.Shape = DefaultShape : n.FillColor = DefaultFillColor
                               n.TextColor = DefaultTextColor : n.Font = DefaultTextFont : n.Size = DefaultNodeSize
                           End Sub)
        End Sub

        ''' <summary>Takes the defaults from the (first) selected node.</summary>
        Public Sub SetAllDefaults()
            If _selection.Count = 0 Then Exit Sub
            Dim n = _selection(0)
            DefaultShape = n.Shape : DefaultFillColor = n.FillColor : DefaultTextColor = n.TextColor
            DefaultTextFont = n.Font : DefaultNodeSize = n.Size
        End Sub

        Public Sub DeleteSelection()
            If _map Is Nothing Then Exit Sub
            EndEdit(True)
            If _selection.Count = 0 AndAlso _selectedLink Is Nothing Then Exit Sub
            SaveUndo()
            If _selection.Count > 0 Then
                For Each n In _selection
                    n.Unlink()
                    _map.Nodes.Remove(n)
                Next
            Else
                _selectedLink.Item2.DeleteParent(_selectedLink.Item1)
            End If
            _selection.Clear()
            _selectedLink = Nothing
            UpdateScroll()
            RaiseEvent SelectionChanged()
        End Sub

        ''' <summary>Lays the map out as trees: one row per level, children under their parent.</summary>
        Public Sub Arrange()
            If _map Is Nothing Then Exit Sub
            EndEdit(True)
            SaveUndo()
            Dim nextX = 20
            Dim seen As New HashSet(Of ConceptNode)
            For Each n In RCLEnumerator.OutlineOrder(_map.Nodes)
                If n.GetTreeParent() Is Nothing OrElse Not seen.Contains(n.GetTreeParent()) Then PlaceTree(n, 0, nextX, seen)
            Next
            UpdateScroll()
        End Sub

        Private Function PlaceTree(ByVal n As ConceptNode, ByVal depth As Integer, ByRef nextX As Integer, ByVal seen As HashSet(Of ConceptNode)) As Integer
            seen.Add(n)
            If n.Size.IsEmpty Then n.Size = DefaultNodeSize
            Dim kids = n.Children.Select(Function(l) l.ConnectedConceptNode).Where(Function(c) c.GetTreeParent() Is n AndAlso Not seen.Contains(c)).ToList()
            Dim y = 20 + depth * (DefaultNodeSize.Height + 50)
            If kids.Count = 0 Then
                n.Location = New Point(nextX, y)
                nextX += n.Size.Width + 20
            Else
                Dim centres As New List(Of Integer)
                For Each c In kids
                    centres.Add(PlaceTree(c, depth + 1, nextX, seen))
                Next
                n.Location = New Point((centres.First() + centres.Last()) \ 2 - n.Size.Width \ 2, y)
            End If
            Return n.Location.X + n.Size.Width \ 2
        End Function

        ''' <summary>Opens a note on the selected node, or shows/hides the note it has.</summary>
        Public Sub OpenOrCloseNote()
            If _selection.Count <> 1 Then Exit Sub
            Dim n = _selection(0)
            SaveUndo()
            If n.Note Is Nothing Then
                n.Note = New ConceptNote With {.Visible = True}
            Else
                n.Note.Visible = Not n.Note.Visible
            End If
            Invalidate()
        End Sub

        Public Sub SelectLevelOrAll(ByVal all As Boolean)
            If _map Is Nothing Then Exit Sub
            EndEdit(True)
            Dim level = If(_selection.Count > 0 AndAlso Not all, _selection(0).Level, -1)
            _selection.Clear()
            _selection.AddRange(_map.Nodes.Where(Function(n) level < 0 OrElse n.Level = level))
            RaiseSelection()
        End Sub

        Public Sub Copy(ByVal cache As ConceptMap)
            If EditInProgress Then
                _editor.Copy()
            ElseIf cache IsNot Nothing AndAlso _selection.Count > 0 Then
                cache.Nodes.Clear()
                cache.Nodes.AddRange(ConceptMap.CloneNodes(_selection))
            End If
        End Sub

        Public Sub Cut(ByVal cache As ConceptMap)
            If EditInProgress Then
                _editor.Cut()
            Else
                Copy(cache)
                DeleteSelection()
            End If
        End Sub

        ''' <summary>Pastes into the edited caption, else the cached nodes, else clipboard text as a new node.</summary>
        Public Sub Paste(ByVal cache As ConceptMap)
            If EditInProgress Then
                _editor.Paste()
                Exit Sub
            End If
            Dim added As List(Of ConceptNode)
            If cache IsNot Nothing AndAlso cache.Nodes.Count > 0 Then
                added = ConceptMap.CloneNodes(cache.Nodes)
                For Each n In added
                    n.Location = New Point(n.Location.X + 30, n.Location.Y + 30)
                Next
            ElseIf Clipboard.ContainsText() Then
                Dim n = CreateDefaultConceptNode
                n.Caption = Clipboard.GetText()
                added = New List(Of ConceptNode) From {n}
            Else
                Exit Sub
            End If
            SaveUndo()
            If _map Is Nothing Then _map = New ConceptMap
            For Each n In added
                _map.AddConcept(n)
            Next
            PlaceNewNodes()
            _selection.Clear()
            _selection.AddRange(added)
            UpdateScroll()
            RaiseSelection()
        End Sub

        Public Sub Undo()
            EndEdit(True)
            If _undo.Count = 0 Then Exit Sub
            _map = _undo(_undo.Count - 1)
            _undo.RemoveAt(_undo.Count - 1)
            MyBase.BackColor = Color.FromArgb(_map.BackColorInt)
            _selection.Clear()
            _selectedLink = Nothing
            UpdateScroll()
            RaiseEvent SelectionChanged()
        End Sub

        Public Sub ClearUndo()
            _undo.Clear()
        End Sub

        Public Sub CommitAllChanges()
            EndEdit(True)
        End Sub

        Private Sub SaveUndo()
            If _map Is Nothing Then Exit Sub
            _undo.Add(_map.DeepCopy())
            While UndoLimit > 0 AndAlso _undo.Count > UndoLimit
                _undo.RemoveAt(0)
            End While
        End Sub

        Private Sub ChangeSelected(ByVal change As Action(Of ConceptNode))
            If _selection.Count = 0 Then Exit Sub
            SaveUndo()
            For Each n In _selection
                change(n)
            Next
            Invalidate()
        End Sub

        ''' <summary>Gives a place and size to nodes that have none yet: under their tree parent, or below the rest.</summary>
        Private Sub PlaceNewNodes()
            If _map Is Nothing Then Exit Sub
            For Each n In RCLEnumerator.OutlineOrder(_map.Nodes)
                If Not n.Size.IsEmpty Then Continue For
                n.Size = DefaultNodeSize
                Dim p = n.GetTreeParent()
                Dim placed = _map.Nodes.Where(Function(o) o IsNot n AndAlso Not o.Size.IsEmpty).ToList()
                If p IsNot Nothing AndAlso Not p.Size.IsEmpty Then
                    Dim pt As New Point(p.Location.X, p.Location.Y + p.Size.Height + 50)
                    While placed.Any(Function(o) New Rectangle(o.Location, o.Size).IntersectsWith(New Rectangle(pt, n.Size)))
                        pt.X += n.Size.Width + 20
                    End While
                    n.Location = pt
                Else
                    ' First free cell of a grid as wide as the control shows.
                    Dim maxX = Math.Max(600, CInt(ClientSize.Width / _zoom)) - n.Size.Width
                    Dim pt As New Point(20, 20)
                    While placed.Any(Function(o) New Rectangle(o.Location, o.Size).IntersectsWith(New Rectangle(pt, n.Size)))
                        pt.X += n.Size.Width + 30
                        If pt.X > maxX Then pt = New Point(20, pt.Y + n.Size.Height + 30)
                    End While
                    n.Location = pt
                End If
            Next
        End Sub
#End Region

#Region "Fonts, words, reading"
        Public Sub SetSelFontData(ByVal name As String, ByVal size As Short, ByVal bold As Short, ByVal italic As Short, ByVal underline As Short)
            If EditInProgress Then
                Dim f = If(_editor.SelectionFont, _editor.Font)
                _editor.SelectionFont = NewFont(f, name, size, bold, italic, underline)
                _editFormatted = True
            Else
                ChangeSelected(Sub(n) n.Font = NewFont(n.Font, name, size, bold, italic, underline))
            End If
        End Sub

        Public Sub GetSelFontData(ByRef name As String, ByRef size As Short, ByRef bold As Short, ByRef italic As Short, ByRef underline As Short)
            Dim f = If(EditInProgress, If(_editor.SelectionFont, _editor.Font), If(_selection.Count > 0, _selection(0).Font, DefaultTextFont))
            name = f.Name
            size = CShort(Math.Round(f.SizeInPoints))
            bold = If(f.Bold, 1S, 0S)
            italic = If(f.Italic, 1S, 0S)
            underline = If(f.Underline, 1S, 0S)
        End Sub

        ''' <summary>Empty name or -1 keeps that part of the font.</summary>
        Private Shared Function NewFont(ByVal f As Font, ByVal name As String, ByVal size As Short, ByVal bold As Short, ByVal italic As Short, ByVal underline As Short) As Font
            Dim style = f.Style
            If bold >= 0 Then style = If(bold <> 0, style Or FontStyle.Bold, style And Not FontStyle.Bold)
            If italic >= 0 Then style = If(italic <> 0, style Or FontStyle.Italic, style And Not FontStyle.Italic)
            If underline >= 0 Then style = If(underline <> 0, style Or FontStyle.Underline, style And Not FontStyle.Underline)
            Return New Font(If(String.IsNullOrEmpty(name), f.Name, name), If(size > 0, CSng(size), f.SizeInPoints), style)
        End Function

        ''' <summary>The selected text or the word at the caret of the edited caption, else the selected node's text.</summary>
        Public Function GetCurrentWord() As String
            If EditInProgress Then
                If _editor.SelectionLength > 0 Then Return _editor.SelectedText
                Dim t = _editor.Text, i = Math.Min(_editor.SelectionStart, t.Length)
                Dim s = i, e = i
                While s > 0 AndAlso Char.IsLetterOrDigit(t(s - 1)) : s -= 1 : End While
                While e < t.Length AndAlso Char.IsLetterOrDigit(t(e)) : e += 1 : End While
                Return t.Substring(s, e - s)
            End If
            If _selection.Count > 0 Then Return PlainText(_selection(0).Caption).Trim()
            Return ""
        End Function

        ''' <summary>Speech reached bookmark markNum: the word of that number in the selected (or all) node text is highlighted.</summary>
        Public Sub BookmarkEvent(ByVal markNum As Integer)
            If _readWords Is Nothing Then
                Dim src = If(_selection.Count > 0, _selection, If(_map Is Nothing, New List(Of ConceptNode), RCLEnumerator.OutlineOrder(_map.Nodes)))
                _readWords = String.Join(" ", src.Select(Function(n) PlainText(n.Caption))).Split({" "c, ControlChars.Cr, ControlChars.Lf, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
            End If
            If markNum >= 0 AndAlso markNum < _readWords.Length Then RaiseEvent HighlightWord(_readWords(markNum))
        End Sub

        Public Sub SpeechStoppedEvent()
            _readWords = Nothing
        End Sub
#End Region

#Region "Caption editors (spell check, word prediction)"
        Public Function GetActiveRTB() As RichTextBox
            Return If(EditInProgress, _editor, Nothing)
        End Function

        ''' <summary>Opens the selected (or first) node for editing; rtb is its editor and pos the caret.</summary>
        Public Sub GetFirstRTBSpot(ByRef rtb As RichTextBox, ByRef pos As Integer)
            rtb = Nothing : pos = 0
            If EditInProgress Then
                rtb = _editor : pos = _editor.SelectionStart
                Exit Sub
            End If
            If _map Is Nothing OrElse _map.Nodes.Count = 0 Then Exit Sub
            Dim n = If(_selection.Count > 0, _selection(0), RCLEnumerator.OutlineOrder(_map.Nodes)(0))
            SelectOnly(n)
            BeginEdit(n)
            rtb = _editor : pos = 0
        End Sub

        ''' <summary>Commits the edited node and opens the next one in outline order; Nothing after the last.</summary>
        Public Sub GetNextRTB(ByRef rtb As RichTextBox)
            Dim order = If(_map Is Nothing, New List(Of ConceptNode), RCLEnumerator.OutlineOrder(_map.Nodes))
            Dim i = If(_editNode Is Nothing, -1, order.IndexOf(_editNode))
            EndEdit(True)
            rtb = Nothing
            If i + 1 < order.Count Then
                SelectOnly(order(i + 1))
                BeginEdit(order(i + 1))
                rtb = _editor
            End If
        End Sub

        Public Sub CommitRTBChange(ByVal rtb As RichTextBox)
            If EditInProgress AndAlso rtb Is _editor Then _editNode.Caption = _editor.Rtf : Invalidate()
        End Sub

        Private Sub BeginEdit(ByVal n As ConceptNode)
            EndEdit(True)
            If _editor Is Nothing Then
                _editor = New RichTextBox With {.BorderStyle = BorderStyle.FixedSingle, .Visible = False}
                Controls.Add(_editor)
            End If
            _editNode = n
            _editFormatted = False
            Dim cap = If(n.Caption, "")
            If cap.StartsWith("{\rtf", StringComparison.Ordinal) Then
                Try
                    _editor.Rtf = cap
                Catch ex As ArgumentException
                    _editor.Text = PlainText(cap)
                End Try
            Else
                _editor.Text = cap
                _editor.SelectAll()
                _editor.SelectionFont = n.Font
            End If
            _editor.Bounds = ToScreen(NodeRect(n))
            _editor.Visible = True
            _editor.Focus()
            ' The caret goes after the last character (RTF loading may leave a paragraph mark behind it).
            _editor.SelectionStart = _editor.Text.TrimEnd(ControlChars.Cr, ControlChars.Lf).Length
            _editor.SelectionLength = 0
        End Sub

        Private Sub EndEdit(ByVal keep As Boolean)
            If _editNode Is Nothing Then Exit Sub
            Dim n = _editNode
            _editNode = Nothing
            If keep Then
                If _editFormatted OrElse _editor.Text <> PlainText(n.Caption) Then
                    SaveUndo()
                    n.Caption = _editor.Rtf
                End If
            End If
            _editor.Visible = False
            Invalidate()
        End Sub

        Private Sub Editor_KeyDown(sender As Object, e As KeyEventArgs) Handles _editor.KeyDown
            RaiseEvent RTBKeyDown(_editor, e)
            If e.KeyCode = Keys.Escape Then
                EndEdit(False) : Focus() : e.Handled = True
            ElseIf e.KeyCode = Keys.Enter AndAlso Not e.Shift Then
                Dim n = _editNode
                EndEdit(True)
                e.Handled = True : e.SuppressKeyPress = True
                If RapidFire AndAlso n IsNot Nothing Then AddChildOf(n) Else Focus()
            End If
        End Sub

        Private Sub Editor_KeyPress(sender As Object, e As KeyPressEventArgs) Handles _editor.KeyPress
            RaiseEvent RTBKeyPress(_editor, e)
        End Sub

        Private Sub Editor_SelectionChanged(sender As Object, e As EventArgs) Handles _editor.SelectionChanged
            If EditInProgress Then RaiseEvent RTBCaretMove(_editor)
        End Sub

        Private Sub Editor_DoubleClick(sender As Object, e As EventArgs) Handles _editor.DoubleClick
            RaiseEvent RTBDoubleClick(_editor)
        End Sub
#End Region

#Region "Drawing and printing"
        ''' <summary>Rectangle around all nodes, unzoomed.</summary>
        Public Function DgmBounds() As Rectangle
            If _map Is Nothing OrElse _map.Nodes.Count = 0 Then Return Rectangle.Empty
            Dim r = NodeRect(_map.Nodes(0))
            For Each n In _map.Nodes
                r = Rectangle.Union(r, NodeRect(n))
            Next
            Return r
        End Function

        Private Shared Function NodeRect(ByVal n As ConceptNode) As Rectangle
            Return New Rectangle(n.Location, n.Size)
        End Function

        Private Function ToScreen(ByVal r As Rectangle) As Rectangle
            Dim o = AutoScrollPosition
            Return New Rectangle(CInt(r.X * _zoom) + o.X, CInt(r.Y * _zoom) + o.Y, CInt(r.Width * _zoom), CInt(r.Height * _zoom))
        End Function

        Private Function ToModel(ByVal p As Point) As Point
            Dim o = AutoScrollPosition
            Return New Point(CInt((p.X - o.X) / _zoom), CInt((p.Y - o.Y) / _zoom))
        End Function

        Private Sub UpdateScroll()
            Dim b = DgmBounds()
            AutoScrollMinSize = New Size(CInt((b.Right + 20) * _zoom), CInt((b.Bottom + 20) * _zoom))
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim o = AutoScrollPosition
            e.Graphics.TranslateTransform(o.X, o.Y)
            Draw(e.Graphics, _zoom, True)
        End Sub

        Private Sub Draw(ByVal g As Graphics, ByVal scale As Single, ByVal showSelection As Boolean)
            If _map Is Nothing Then Exit Sub
            g.SmoothingMode = SmoothingMode.AntiAlias
            g.ScaleTransform(scale, scale, MatrixOrder.Prepend)
            For Each n In _map.Nodes
                For Each l In n.Children
                    Dim sel = showSelection AndAlso _selectedLink IsNot Nothing AndAlso _selectedLink.Item1 Is n AndAlso _selectedLink.Item2 Is l.ConnectedConceptNode
                    Using pen As New Pen(If(sel, Color.Blue, DefaultEdgeColor), If(sel, 3, 2))
                        pen.CustomEndCap = New AdjustableArrowCap(4, 4)
                        g.DrawLine(pen, Centre(n), EdgePoint(l.ConnectedConceptNode, Centre(n)))
                    End Using
                Next
            Next
            For Each n In _map.Nodes
                Dim r = NodeRect(n)
                Using path = ShapePath(n.Shape, r), fill As New SolidBrush(n.FillColor),
                      pen As New Pen(If(showSelection AndAlso _selection.Contains(n), Color.Blue, Color.DimGray), If(showSelection AndAlso _selection.Contains(n), 3, 1)),
                      text As New SolidBrush(Readable(n.TextColor, n.FillColor)), fmt As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center, .Trimming = StringTrimming.EllipsisWord}
                    g.FillPath(fill, path)
                    g.DrawPath(pen, path)
                    If n IsNot _editNode Then g.DrawString(PlainText(n.Caption), n.Font, text, RectangleF.op_Implicit(Rectangle.Inflate(r, -6, -4)), fmt)
                    If n.Note IsNot Nothing Then
                        Dim nr As New Rectangle(r.Right - 14, r.Top + 2, 12, 12)
                        g.FillRectangle(Brushes.LightYellow, nr)
                        g.DrawRectangle(Pens.DimGray, nr)
                        If n.Note.Visible Then
                            Dim noteText = PlainText(n.Note.RTFText).Trim()
                            Dim tr As New Rectangle(r.Left, r.Bottom + 4, r.Width, 40)
                            g.FillRectangle(Brushes.LightYellow, tr)
                            g.DrawRectangle(Pens.DimGray, tr)
                            g.DrawString(noteText, Font, Brushes.Black, RectangleF.op_Implicit(tr))
                        End If
                    End If
                End Using
            Next
            g.ResetTransform()
        End Sub

        ''' <summary>The text colour, or black/white when it would hardly show on the fill (system colours differ on Linux).</summary>
        Private Shared Function Readable(ByVal textColor As Color, ByVal fill As Color) As Color
            If Math.Abs(textColor.GetBrightness() - fill.GetBrightness()) >= 0.25 Then Return textColor
            Return If(fill.GetBrightness() > 0.5, Color.Black, Color.White)
        End Function

        Private Shared Function ShapePath(ByVal shape As NodeShape, ByVal r As Rectangle) As GraphicsPath
            Dim p As New GraphicsPath()
            Select Case shape
                Case NodeShape.Oval
                    p.AddEllipse(r)
                Case NodeShape.Diamond
                    p.AddPolygon({New Point(r.Left + r.Width \ 2, r.Top), New Point(r.Right, r.Top + r.Height \ 2),
                                  New Point(r.Left + r.Width \ 2, r.Bottom), New Point(r.Left, r.Top + r.Height \ 2)})
                Case NodeShape.RoundedRectangle
                    Dim d = Math.Max(2, Math.Min(20, Math.Min(r.Width, r.Height) \ 2))
                    p.AddArc(r.Left, r.Top, d, d, 180, 90)
                    p.AddArc(r.Right - d, r.Top, d, d, 270, 90)
                    p.AddArc(r.Right - d, r.Bottom - d, d, d, 0, 90)
                    p.AddArc(r.Left, r.Bottom - d, d, d, 90, 90)
                    p.CloseFigure()
                Case Else
                    p.AddRectangle(r)
            End Select
            Return p
        End Function

        Private Shared Function Centre(ByVal n As ConceptNode) As Point
            Return New Point(n.Location.X + n.Size.Width \ 2, n.Location.Y + n.Size.Height \ 2)
        End Function

        ''' <summary>Where the line from 'from' to the node's centre meets the node's rectangle.</summary>
        Private Shared Function EdgePoint(ByVal n As ConceptNode, ByVal from As Point) As Point
            Dim c = Centre(n)
            Dim dx = from.X - c.X, dy = from.Y - c.Y
            If dx = 0 AndAlso dy = 0 Then Return c
            Dim sx = If(dx = 0, Double.MaxValue, (n.Size.Width / 2) / Math.Abs(dx))
            Dim sy = If(dy = 0, Double.MaxValue, (n.Size.Height / 2) / Math.Abs(dy))
            Dim s = Math.Min(1, Math.Min(sx, sy))
            Return New Point(CInt(c.X + dx * s), CInt(c.Y + dy * s))
        End Function

        ''' <summary>Prepares printing: orientation 1 portrait, 2 landscape, other values keep the printer's.</summary>
        Public Sub PrintDiagram(ByVal doc As PrintDocument, ByVal orientation As Integer, ByVal sizeToPaper As Boolean)
            EndEdit(True)
            If orientation = 1 Then doc.DefaultPageSettings.Landscape = False
            If orientation = 2 Then doc.DefaultPageSettings.Landscape = True
            _printSizeToPaper = sizeToPaper
        End Sub

        ''' <summary>Draws the whole diagram on one page, shrunk to the margins when asked to fit.</summary>
        Public Sub PrintDgmPage(ByVal sender As Object, ByVal e As PrintPageEventArgs)
            Dim b = DgmBounds()
            Dim m = e.MarginBounds
            Dim scale = 1.0!
            If _printSizeToPaper AndAlso b.Width > 0 AndAlso b.Height > 0 Then
                scale = CSng(Math.Min(m.Width / b.Right, m.Height / b.Bottom))
            End If
            e.Graphics.TranslateTransform(m.Left, m.Top)
            Draw(e.Graphics, scale, False)
            e.HasMorePages = False
        End Sub
#End Region

#Region "Mouse and keys"
        Private Function NodeAtPoint(ByVal p As Point) As ConceptNode
            If _map Is Nothing Then Return Nothing
            Dim m = ToModel(p)
            For i = _map.Nodes.Count - 1 To 0 Step -1
                If NodeRect(_map.Nodes(i)).Contains(m) Then Return _map.Nodes(i)
            Next
            Return Nothing
        End Function

        Private Function LinkAtPoint(ByVal p As Point) As Tuple(Of ConceptNode, ConceptNode)
            If _map Is Nothing Then Return Nothing
            Dim m = ToModel(p)
            For Each n In _map.Nodes
                For Each l In n.Children
                    Dim a = Centre(n), b = Centre(l.ConnectedConceptNode)
                    Dim dx = b.X - a.X, dy = b.Y - a.Y
                    Dim len2 = CDbl(dx) * dx + CDbl(dy) * dy
                    If len2 = 0 Then Continue For
                    Dim t = Math.Max(0, Math.Min(1, ((m.X - a.X) * dx + (m.Y - a.Y) * dy) / len2))
                    Dim px = a.X + t * dx - m.X, py = a.Y + t * dy - m.Y
                    If px * px + py * py <= 25 Then Return Tuple.Create(n, l.ConnectedConceptNode)
                Next
            Next
            Return Nothing
        End Function

        Private Sub SelectOnly(ByVal n As ConceptNode)
            _selection.Clear()
            If n IsNot Nothing Then _selection.Add(n)
            _selectedLink = Nothing
            RaiseSelection()
        End Sub

        Private Sub RaiseSelection()
            Invalidate()
            RaiseEvent SelectionChanged()
        End Sub

        Private Sub AddChildOf(ByVal parent As ConceptNode)
            Dim n = CreateDefaultConceptNode
            SaveUndo()
            _map.AddConcept(n)
            parent.AddChild(n, True)
            PlaceNewNodes()
            SelectOnly(n)
            BeginEdit(n)
            UpdateScroll()
        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            Focus()
            EndEdit(True)
            Dim hit = NodeAtPoint(e.Location)
            If e.Button = MouseButtons.Left Then
                If LinkState AndAlso hit IsNot Nothing AndAlso _selection.Count = 1 AndAlso hit IsNot _selection(0) Then
                    SaveUndo()
                    ' A node without parent becomes a tree child (shown under it in the outline), unless that would close a loop.
                    _selection(0).AddChild(hit, hit.Parents.Count = 0 AndAlso Not _map.TreeContains(hit, _selection(0)))
                    LinkState = False
                    SelectOnly(hit)
                ElseIf hit IsNot Nothing Then
                    If (ModifierKeys And Keys.Control) <> 0 Then
                        If Not _selection.Remove(hit) Then _selection.Add(hit)
                        _selectedLink = Nothing
                        RaiseSelection()
                    ElseIf Not _selection.Contains(hit) Then
                        SelectOnly(hit)
                    End If
                    _dragStart = e.Location : _dragMoved = False
                Else
                    _selection.Clear()
                    _selectedLink = LinkAtPoint(e.Location)
                    RaiseSelection()
                End If
            ElseIf e.Button = MouseButtons.Right AndAlso hit IsNot Nothing AndAlso Not _selection.Contains(hit) Then
                SelectOnly(hit)
            End If
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            If _dragStart.HasValue AndAlso e.Button = MouseButtons.Left Then
                Dim dx = CInt((e.X - _dragStart.Value.X) / _zoom), dy = CInt((e.Y - _dragStart.Value.Y) / _zoom)
                If dx <> 0 OrElse dy <> 0 Then
                    If Not _dragMoved Then SaveUndo() : _dragMoved = True
                    For Each n In _selection
                        n.Location = New Point(Math.Max(0, n.Location.X + dx), Math.Max(0, n.Location.Y + dy))
                    Next
                    _dragStart = New Point(_dragStart.Value.X + CInt(dx * _zoom), _dragStart.Value.Y + CInt(dy * _zoom))
                    Invalidate()
                End If
            End If
            MyBase.OnMouseMove(e)
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            If _dragMoved Then UpdateScroll()
            _dragStart = Nothing : _dragMoved = False
            MyBase.OnMouseUp(e)
        End Sub

        Protected Overrides Sub OnMouseDoubleClick(e As MouseEventArgs)
            Dim hit = NodeAtPoint(e.Location)
            If hit IsNot Nothing Then
                SelectOnly(hit)
                BeginEdit(hit)
            ElseIf e.Button = MouseButtons.Left Then
                Dim n = CreateDefaultConceptNode
                n.Size = DefaultNodeSize
                Dim m = ToModel(e.Location)
                n.Location = New Point(Math.Max(0, m.X - n.Size.Width \ 2), Math.Max(0, m.Y - n.Size.Height \ 2))
                AddConcept(n, True)
            End If
            MyBase.OnMouseDoubleClick(e)
        End Sub

        Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
            Select Case keyData And Keys.KeyCode
                Case Keys.Up, Keys.Down, Keys.Left, Keys.Right, Keys.Enter, Keys.Escape
                    Return True
            End Select
            Return MyBase.IsInputKey(keyData)
        End Function

        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.Handled Then Exit Sub
            If e.Control Then
                Select Case e.KeyCode
                    Case Keys.Add, Keys.Oemplus : RaiseEvent ExternalRequest(dgmExtActRequest.dgmEAZoomIn)
                    Case Keys.Subtract, Keys.OemMinus : RaiseEvent ExternalRequest(dgmExtActRequest.dgmEAZoomOut)
                    Case Keys.F : If e.Shift Then RaiseEvent ExternalRequest(dgmExtActRequest.dgmEAFitToWidth)
                    Case Keys.Oemcomma : If e.Shift Then RaiseEvent ExternalRequest(dgmExtActRequest.dgmEAFontSizeDec)
                    Case Keys.OemPeriod : If e.Shift Then RaiseEvent ExternalRequest(dgmExtActRequest.dgmEAFontSizeInc)
                    Case Keys.O : If e.Shift Then RaiseEvent ExternalRequest(dgmExtActRequest.dgmEAOutlineView)
                End Select
                Exit Sub
            End If
            Select Case e.KeyCode
                Case Keys.Delete : DeleteSelection()
                Case Keys.Insert
                    If _selection.Count = 1 Then AddChildOf(_selection(0)) Else AddConcept(CreateDefaultConceptNode, True)
                Case Keys.F2, Keys.Enter
                    If _selection.Count = 1 Then BeginEdit(_selection(0))
                Case Keys.Escape
                    _selection.Clear() : _selectedLink = Nothing : RaiseSelection()
                Case Keys.Tab
                    If _map IsNot Nothing AndAlso _map.Nodes.Count > 0 Then
                        Dim order = RCLEnumerator.OutlineOrder(_map.Nodes)
                        Dim i = If(_selection.Count > 0, order.IndexOf(_selection(0)), -1)
                        SelectOnly(order((i + 1) Mod order.Count))
                        e.Handled = True
                    End If
            End Select
        End Sub

        ''' <summary>Typing a character on one selected node starts editing its caption, adding that character at the end.</summary>
        Protected Overrides Sub OnKeyPress(e As KeyPressEventArgs)
            MyBase.OnKeyPress(e)
            If e.Handled OrElse Char.IsControl(e.KeyChar) OrElse _selection.Count <> 1 Then Exit Sub
            Dim n = _selection(0)
            BeginEdit(n)
            _editor.SelectedText = e.KeyChar
            e.Handled = True
        End Sub
#End Region

        ''' <summary>Caption text without RTF markup (captions may be plain or RTF).</summary>
        Friend Shared Function PlainText(ByVal caption As String) As String
            If String.IsNullOrEmpty(caption) Then Return ""
            If Not caption.StartsWith("{\rtf", StringComparison.Ordinal) Then Return caption
            SyncLock _plain
                Dim t As String = Nothing
                If _plain.TryGetValue(caption, t) Then Return t
                Try
                    Using rtb As New RichTextBox()
                        rtb.Rtf = caption
                        t = rtb.Text.TrimEnd()
                    End Using
                Catch ex As Exception
                    t = caption
                End Try
                If _plain.Count > 500 Then _plain.Clear()
                _plain(caption) = t
                Return t
            End SyncLock
        End Function
    End Class

End Namespace
