' Implements a floating palette window that drives a BrainStormer.Diagram: its buttons create or
' reshape concept nodes, set colours, toggle link and rapid-fire modes, delete the selection and
' apply or store defaults. Assigning the Diagram property moves the three event subscriptions to
' the new diagram, so button enablement and check states follow that diagram's link, rapid-fire
' and selection changes. Every button first goes disabled, then the shape buttons are enabled and
' checked from the diagram's default shape. Moving the window keeps it on a screen, and the nested
' DefaultsMenu supplies the two default-related menu items.
Namespace ModernUI
Public Class frmDgmPalNew
    Inherits System.Windows.Forms.Form

    Public Property Diagram As BrainStormer.Diagram
        Get
            Return Me._Diagram
        End Get
        Set(value As BrainStormer.Diagram)

            ' The old diagram's handlers are removed before the field changes, so a replaced
            ' diagram no longer updates this palette.
            If Me._Diagram IsNot Nothing Then
                RemoveHandler Me._Diagram.LinkStateChanged, AddressOf Me.Diagram_LinkStateChanged
                RemoveHandler Me._Diagram.RapidFireStateChanged, AddressOf Me.Diagram_RapidFireStateChanged
                RemoveHandler Me._Diagram.SelectionChanged, AddressOf Me.Diagram_SelectionChanged
            End If

            Me._Diagram = value

            ' Selection-dependent buttons stay disabled after this until the new diagram raises
            ' SelectionChanged, because the setter does not run that handler itself.
            Me.DisableAllButtons()
            If Me.Diagram IsNot Nothing Then
                Me.SetShapeButtonStates()
                AddHandler Me.Diagram.LinkStateChanged, AddressOf Me.Diagram_LinkStateChanged
                AddHandler Me.Diagram.RapidFireStateChanged, AddressOf Me.Diagram_RapidFireStateChanged
                AddHandler Me.Diagram.SelectionChanged, AddressOf Me.Diagram_SelectionChanged
            End If
        End Set
    End Property
    Private _Diagram As BrainStormer.Diagram

    Public Sub New()

        Me.Initialize()

        Extensions.SetDescendentComponentNames(Me)
    End Sub

    ''' <summary>
    ''' Recurses only into Panel containers; every control visited, panels included, gets the hover
    ''' handler that shows its tooltip.
    ''' </summary>
    Private Sub WireUpControlCollection(ByVal objCtlColl As Control.ControlCollection)
        For Each objCtl As System.Windows.Forms.Control In objCtlColl
            If TypeOf objCtl Is System.Windows.Forms.Panel Then Me.WireUpControlCollection(objCtl.Controls)
            AddHandler objCtl.MouseHover, AddressOf Me.MouseHoverToSpeak
        Next objCtl
    End Sub

    Private Sub MouseHoverToSpeak(ByVal sender As Object, ByVal e As System.EventArgs)
        modTopLevel.MouseHoverToSpeakToolTip(sender, Me.ToolTip)
    End Sub

    ''' <summary>
    ''' Repeats the setter's button setup for a diagram that was assigned before the form loaded.
    ''' </summary>
    Private Sub frmDgmPalNew_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Me.DisableAllButtons()
        If Me.Diagram IsNot Nothing Then
            Me.SetShapeButtonStates()
        End If
    End Sub

    Private Sub Diagram_LinkStateChanged()
        Me.BtnLink.Checked = Me.Diagram.LinkState
    End Sub

    Private Sub Diagram_RapidFireStateChanged()
        Me.BtnRapidFire.Checked = Me.Diagram.RapidFire
    End Sub

    ''' <summary>
    ''' Link needs exactly one selected node and at least two nodes in the diagram; for example, 1
    ''' selected of 1 total leaves Link disabled. Delete is also enabled when only a link is
    ''' selected.
    ''' </summary>
    Private Sub Diagram_SelectionChanged()
        Dim intCount As Integer = Me.Diagram.SelectionCount()
        Me.BtnLink.EnableClick = (intCount = 1 AndAlso _
                            Me.Diagram.NodeCount > 1)

        Me.BtnNote.EnableClick = (intCount = 1)

        Me.BtnFillColor.EnableClick = (intCount > 0)

        Me.BtnTextColor.EnableClick = (intCount > 0)

        Me.BtnDefault.EnableClick = (intCount > 0)

        Me.BtnDelete.EnableClick = (intCount > 0 OrElse Me.Diagram.LinkSelected)

        Me.DfltsMenu.ApplyDefault.Enabled = (intCount > 0)

        Me.DfltsMenu.SetDefault.Enabled = (intCount = 1)

        Me.BtnRapidFire.EnableClick = (intCount = 1)

    End Sub

    ''' <summary>
    ''' Turning link mode off always works, but turning it on needs fewer than two selected nodes.
    ''' The button's check mark is not set here; it follows the diagram's LinkStateChanged event.
    ''' </summary>
    Private Sub BtnLink_Click(sender As System.Object, e As System.EventArgs)
        If Me.Diagram.LinkState = True Then
            Me.Diagram.LinkState = False
        Else
            If Me.Diagram.SelectionCount() < 2 Then
                Me.Diagram.LinkState = True
            End If
        End If
    End Sub

    Private Sub BtnArrange_Click(sender As System.Object, e As System.EventArgs)
        Me.Diagram.Arrange()
    End Sub

    Private Sub BtnNote_Click(sender As System.Object, e As System.EventArgs)
        Me.Diagram.OpenOrCloseNote()
    End Sub

    Private Sub BtnOval_Click(sender As System.Object, e As System.EventArgs)
        ' The Integer count converts to Boolean, so any nonzero selection reshapes the selection,
        ' while zero adds a new default node with this shape. The three shape handlers below
        ' follow the same pattern.
        If Me.Diagram.SelectionCount() Then
            Me.Diagram.SetShape(NodeShape.Oval)
        Else
            Dim objNewNode As BrainStormer.ConceptNode
            objNewNode = Me.Diagram.CreateDefaultConceptNode
            objNewNode.Shape = NodeShape.Oval
            Me.Diagram.AddConcept(objNewNode, True)
        End If
    End Sub

    Private Sub BtnRectangle_Click(sender As System.Object, e As System.EventArgs)
        If Me.Diagram.SelectionCount Then
            Me.Diagram.SetShape(NodeShape.Rectangle)
        Else
            Dim objNewNode As BrainStormer.ConceptNode
            objNewNode = Me.Diagram.CreateDefaultConceptNode
            objNewNode.Shape = NodeShape.Rectangle
            Me.Diagram.AddConcept(objNewNode, True)
        End If
    End Sub

    Private Sub BtnRoundRect_Click(sender As System.Object, e As System.EventArgs)
        If Me.Diagram.SelectionCount() Then
            Me.Diagram.SetShape(NodeShape.RoundedRectangle)
        Else
            Dim objNewNode As BrainStormer.ConceptNode
            objNewNode = Me.Diagram.CreateDefaultConceptNode
            objNewNode.Shape = NodeShape.RoundedRectangle
            Me.Diagram.AddConcept(objNewNode, True)
        End If
    End Sub

    Private Sub BtnDiamond_Click(sender As System.Object, e As System.EventArgs)
        If Me.Diagram.SelectionCount Then
            Me.Diagram.SetShape(NodeShape.Diamond)
        Else
            Dim objNewNode As BrainStormer.ConceptNode
            objNewNode = Me.Diagram.CreateDefaultConceptNode
            objNewNode.Shape = NodeShape.Diamond
            Me.Diagram.AddConcept(objNewNode, True)
        End If
    End Sub

    Private Sub BtnFillColor_Click(sender As System.Object, e As System.EventArgs)
        ' The dialog opens on the diagram's default fill colour, not the selection's; Cancel
        ' changes nothing.
        Me.ColorDialog.Color = Me.Diagram.DefaultFillColor
        If Me.ColorDialog.ShowDialog() = DialogResult.OK Then
            Me.Diagram.SetFillColor(Me.ColorDialog.Color)
        End If
    End Sub

    ''' <summary>
    ''' Holds the colour dialog's custom colours between openings of the background-colour dialog.
    ''' </summary>
    Private arrCustomColors() As Integer

    Private Sub BtnBackColor_Click(sender As System.Object, e As System.EventArgs)
        Me.ColorDialog.AllowFullOpen = True
        ' Seeded with six entries only on first use; later openings show whatever the user saved.
        If arrCustomColors Is Nothing Then
            ReDim arrCustomColors(5)
            Me.arrCustomColors(0) = 8819455
            Me.arrCustomColors(1) = 6660346
            Me.arrCustomColors(2) = 12374940
            Me.arrCustomColors(3) = 13684944
            Me.arrCustomColors(4) = 11182230
            Me.arrCustomColors(5) = 11974338
        End If
        Me.ColorDialog.CustomColors = Me.arrCustomColors

        Me.ColorDialog.Color = Me.Diagram.BackColor
        If Me.ColorDialog.ShowDialog() = DialogResult.OK Then
            Me.Diagram.BackColor = Me.ColorDialog.Color
            ' Custom colours are kept only on OK, so edits made in a cancelled dialog are dropped.
            Me.arrCustomColors = Me.ColorDialog.CustomColors
        End If
    End Sub

    Private Sub BtnTextColor_Click(sender As System.Object, e As System.EventArgs)
        Me.ColorDialog.Color = Me.Diagram.DefaultTextColor
        If Me.ColorDialog.ShowDialog() = DialogResult.OK Then
            Me.Diagram.SetTextColor(Me.ColorDialog.Color)
        End If
    End Sub

    ''' <summary>
    ''' Re-syncs the shape check marks and the selection-dependent buttons by calling the same
    ''' routine the SelectionChanged event uses.
    ''' </summary>
    Private Sub ApplyDefault_Click(sender As Object, e As System.EventArgs)
        Me.Diagram.ApplyAllDefaults()
        Me.SetShapeButtonStates()
        Me.Diagram_SelectionChanged()
    End Sub

    Private Sub SetDefault_Click(sender As System.Object, e As System.EventArgs)
        Me.Diagram.SetAllDefaults()
        Me.SetShapeButtonStates()
        Me.Diagram_SelectionChanged()
    End Sub

    Private Sub BtnRapidFire_Click(sender As System.Object, e As System.EventArgs)
        Me.Diagram.RapidFire = Not Me.Diagram.RapidFire
    End Sub

    Private Sub BtnDelete_Click(sender As System.Object, e As System.EventArgs)
        ' Deletion is ignored while the diagram reports an edit in progress.
        If Not Me.Diagram.EditInProgress Then
            Me.Diagram.DeleteSelection()
        End If
    End Sub

    Private Sub Panel_MouseEnter(sender As Object, e As System.EventArgs)
        Me.Focus()
    End Sub

    Private Sub Panel_MouseLeave(sender As Object, e As System.EventArgs)
        ' Focus is not handed back while the defaults menu is open. It is also not handed back
        ' while the pointer, in form client coordinates, still lies within the sender's client
        ' rectangle.
        If Me.Diagram IsNot Nothing And Not Me.DfltsMenu.Visible Then
            If sender.ClientRectangle.Contains(Me.PointToClient(MousePosition)) Then Exit Sub

            Me.Diagram.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Two passes keep the palette visible. Example: working areas 0–1920 and 1920–3200 wide and a
    ''' 300-wide form at X=3100 gives X=2900 from the union pass.
    ''' </summary>
    Private Sub frmDgmPal_Move(sender As Object, e As System.EventArgs) Handles Me.Move
        Dim objRect As Rectangle = New Rectangle(0, 0, 0, 0)
        Dim objPoint As Point
        Dim objScreen As Screen

        For Each objScn As Screen In Screen.AllScreens
            objRect = Rectangle.Union(objRect, objScn.WorkingArea)
        Next

        objPoint = Me.Location
        With objPoint
            If .X > objRect.Right - Me.Width Then
                .X = objRect.Right - Me.Width
            ElseIf .X < objRect.Left Then
                .X = objRect.Left
            End If

            If .Y < objRect.Top Then
                .Y = objRect.Top
            ElseIf .Y > objRect.Bottom - Me.Height Then
                .Y = objRect.Bottom - Me.Height
            End If
        End With

        ' The union can cover gaps between screens of different sizes, so a top-left corner that
        ' lies in no screen is then moved onto the nearest one, far enough for the whole window.
        objScreen = Screen.FromPoint(objPoint)

        With objPoint
            If .X > objScreen.Bounds.Right Then
                .X = objScreen.Bounds.Right - Me.Width
            ElseIf .X < objScreen.Bounds.Left Then
                .X = objScreen.Bounds.Left
            End If

            If .Y < objScreen.Bounds.Top Then
                .Y = objScreen.Bounds.Top
            ElseIf .Y > objScreen.Bounds.Bottom Then
                .Y = objScreen.Bounds.Bottom - Me.Height
            End If
        End With

        ' Location is assigned only when it changed, since setting it raises Move again.
        If objPoint <> Me.Location Then Me.Location = objPoint
    End Sub

    ''' <summary>
    ''' Exactly one shape button is checked when DefaultShape is one of the four shapes. Link is
    ''' forced off here; only Diagram_SelectionChanged can enable it.
    ''' </summary>
    Private Sub SetShapeButtonStates()
        If Me.Diagram Is Nothing Then Exit Sub

        Me.BtnArrange.EnableClick = True
        Me.BtnDiamond.EnableClick = True
        Me.BtnOval.EnableClick = True
        Me.BtnRectangle.EnableClick = True
        Me.BtnRoundedRect.EnableClick = True
        Me.BtnLink.EnableClick = False
        Me.BtnBackColor.EnableClick = True

        Me.BtnDiamond.Checked = Me.Diagram.DefaultShape = NodeShape.Diamond
        Me.BtnOval.Checked = Me.Diagram.DefaultShape = NodeShape.Oval
        Me.BtnRectangle.Checked = Me.Diagram.DefaultShape = NodeShape.Rectangle
        Me.BtnRoundedRect.Checked = Me.Diagram.DefaultShape = NodeShape.RoundedRectangle

    End Sub

    Private Sub DisableAllButtons()
        ' Only ImageButtons that are direct children of Panel are disabled; nested controls are
        ' untouched.
        For Each objCtl As Control In Me.Panel.Controls
            If TypeOf objCtl Is ModernControls.ImageButton Then
                Dim objIB As ModernControls.ImageButton = CType(objCtl, ModernControls.ImageButton)
                objIB.EnableClick = False
            End If
        Next
    End Sub

    ''' <summary>
    ''' The palette enables or disables the two items through these properties according to the
    ''' selection count.
    ''' </summary>
    Public Class DefaultsMenu
        Inherits System.Windows.Forms.ToolStripDropDownMenu

        Public Property ApplyDefault As ToolStripMenuItem
        Public Property SetDefault As ToolStripMenuItem

        Public Sub New()
            Me.Initialize()
        End Sub

        Private Sub Initialize()
            Me.ApplyDefault = New ToolStripMenuItem With {.Text = GetMsg(4210)}
            Me.Items.Add(Me.ApplyDefault)

            Me.SetDefault = New ToolStripMenuItem With {.Text = GetMsg(4211)}
            Me.Items.Add(Me.SetDefault)
        End Sub
    End Class

End Class
End Namespace
