' Implements the floating outline palette: a strip of image buttons and a prefix-label menu that
' edit a BrainStormer.ConceptMap shown as an outline in an ATX45 rich-text control. Each button or
' menu handler forwards to a public Do... method. That method finds the node under the text cursor
' with cm.nodeAt or cm.noteAt, pushes an undo snapshot with SetUndoPoint, changes the concept
' tree, then calls UpdateOutline to rebuild the whole text from the map, and finally puts the
' cursor back at the same place relative to the node. UpdateOutline writes each node's prefix,
' caption and note, and stores ParNumber, ParTotal and PrefixLength back on the nodes. Cursor
' placement, selections and the Up/Down neighbour searches all depend on those stored values.
' conMap and OutLineTextBox must be assigned before Load, which reads the map's prefix label and
' creates the undo stack that the editing methods push to.
Option Explicit On

Imports System.ComponentModel
Imports System.Drawing
Imports Microsoft.Win32
Imports System.Text.RegularExpressions
Imports DebugOutput.Logger

Namespace ModernUI

Partial Public Class frmOutlinePalNew


    ''' <summary>
    ''' Undo stack for outline edits. It is replaced with a new instance on every Load and cleared
    ''' on FormClosing, so snapshots never carry over between openings. SetUndoPoint and Undo both
    ''' dereference it, so Load must have run before any edit.
    ''' </summary>
    Public outlineCMUndo As BrainStormer.ConceptMapUndo
    ''' <summary>
    ''' The concept map being edited. The conMap property reads and writes this same field. Undo
    ''' replaces it with the restored snapshot, so any reference taken from conMap before an Undo
    ''' still points at the earlier map object.
    ''' </summary>
    Private cm As BrainStormer.ConceptMap


    ''' <summary>
    ''' Rich-text control that shows the outline. The OutLineTextBox property exposes this same
    ''' field. Most methods here drive it through its paragraph/column cursor (CurPar, CurChar) and
    ''' its selection properties.
    ''' </summary>
    Private textbox As AxATX45Lib.AxATX45

    ''' <summary>
    ''' Setting the map does not rebuild the text; callers must call UpdateOutline afterwards. It
    ''' must also be set before Load, which reads PrefixLabel from it.
    ''' </summary>
    Public Property conMap As BrainStormer.ConceptMap
        Get
            Return cm
        End Get
        Set
            cm = Value
        End Set
    End Property


    ''' <summary>
    ''' Must be assigned before any button is used. Panel_MouseLeave is the only member here that
    ''' checks it for Nothing.
    ''' </summary>
    Public Property OutLineTextBox As AxATX45Lib.AxATX45

        Get
            Return textbox
        End Get
        Set
            textbox = Value
        End Set
    End Property

    ''' <summary>
    ''' Prefix-label codes as stored in ConceptMap.PrefixLabel. Each code maps to one PrefixMenu
    ''' item and one numbering branch in UpdateOutline. BumpPrefixLabel cycles through them in the
    ''' order Numeric, Legal, Bullets, Roman, Alpha, None.
    ''' </summary>
    Private Const NUMERIC = 3
    Private Const LEGAL = 1
    Private Const BULLETS = 2
    Private Const ROMANNUMERALS = 0
    Private Const ALPHANUMERALS = 4
    Private Const NOPREFIX = 5
    ''' <summary>
    ''' Deepest level counted. The prf_counter arrays in the rebuild methods are sized from it, and
    ''' checkSubTopicStatus uses it to disable Add Subtopic on a node at level 19.
    ''' </summary>
    Private maxLevel As Integer = 20


    ''' <summary>
    ''' Initialize must run first, so that the extension call afterwards sees every control created
    ''' there.
    ''' </summary>
    Public Sub New()
        Initialize()
        Extensions.SetDescendentComponentNames(Me)
    End Sub


    ''' <summary>
    ''' Creates the tooltip, a fixed tool-window frame of 302 by 33 client pixels, an auto-sizing
    ''' flow panel and ten image buttons, and then attaches every event handler. Layout is suspended
    ''' on both the form and the panel while children are added. The flow panel therefore arranges
    ''' the buttons once, on ResumeLayout, instead of after each Add.
    ''' </summary>
    Private Sub Initialize()
        ToolTip = New System.Windows.Forms.ToolTip()

        SuspendLayout()

        Text = LocaleModule.GetMsg(7510) ' "Outline Palette"
        AutoScaleDimensions = New SizeF(6.0!, 13.0!)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(302, 33)
        ControlBox = False
        FormBorderStyle = FormBorderStyle.FixedToolWindow
        MaximizeBox = False
        ShowIcon = False
        ShowInTaskbar = False


        Panel = new FlowLayoutPanel() with { .AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink, .BackColor = Color.Transparent}
        Controls.Add(Panel)
        Panel.SuspendLayout()


        ' Each ImageButton takes its size from its base image and gets hover, pressed, disabled
        ' and focus images. The same pattern repeats for every button below. The order of the
        ' Panel.Controls.Add calls sets the left-to-right order in the flow panel.
        BtnTopic = New ModernControls.ImageButton() with { .Size = My.Resources.ModernUI.outPal_topic_add0.Size, .BaseImage =
                My.Resources.ModernUI.outPal_topic_add0, .HoverImage = My.Resources.ModernUI.outPal_topic_add1,
                .MouseDownImage = My.Resources.ModernUI.outPal_topic_add2, .DisabledImage =
                My.Resources.ModernUI.outPal_topic_add_disabled, .FocusOverlay = My.Resources.ModernUI.small_square_focus}
        BtnTopic.SetDescription(ToolTip, LocaleModule.GetMsg(7516)) ' "Add Topic"
        Panel.Controls.Add(BtnTopic)


        BtnSubTopic = New ModernControls.ImageButton() with { .Size = My.Resources.ModernUI.outPal_subtopic0.Size, .BaseImage =
                My.Resources.ModernUI.outPal_subtopic0, .HoverImage = My.Resources.ModernUI.outPal_subtopic1,
                .MouseDownImage = My.Resources.ModernUI.outPal_subtopic2, .DisabledImage =
                My.Resources.ModernUI.outPal_subtopic_disabled, .FocusOverlay = My.Resources.ModernUI.small_square_focus}
        BtnSubTopic.SetDescription(ToolTip, LocaleModule.GetMsg(7517)) ' "Add Subtopic"
        Panel.Controls.Add(BtnSubTopic)


        BtnLeft = New ModernControls.ImageButton() with { .Size = My.Resources.ModernUI.outPal_move_left0.Size, .BaseImage =
                My.Resources.ModernUI.outPal_move_left0, .HoverImage = My.Resources.ModernUI.outPal_move_left1,
                .MouseDownImage = My.Resources.ModernUI.outPal_move_left2, .DisabledImage =
                My.Resources.ModernUI.outPal_move_left_disabled, .FocusOverlay = My.Resources.ModernUI.small_square_focus}
        BtnLeft.SetDescription(ToolTip, LocaleModule.GetMsg(7518)) ' "Demote"
        Panel.Controls.Add(BtnLeft)


        BtnRight = New ModernControls.ImageButton() with { .Size = My.Resources.ModernUI.outPal_move_right0.Size, .BaseImage =
                My.Resources.ModernUI.outPal_move_right0, .HoverImage = My.Resources.ModernUI.outPal_move_right1,
                .MouseDownImage = My.Resources.ModernUI.outPal_move_right2, .DisabledImage =
                My.Resources.ModernUI.outPal_move_right_disabled, .FocusOverlay = My.Resources.ModernUI.small_square_focus}
        BtnRight.SetDescription(ToolTip, LocaleModule.GetMsg(7519)) ' "Promote"
        Panel.Controls.Add(BtnRight)


        BtnUp = New ModernControls.ImageButton() with { .Size = My.Resources.ModernUI.outPal_move_up0.Size, .BaseImage =
                My.Resources.ModernUI.outPal_move_up0, .HoverImage = My.Resources.ModernUI.outPal_move_up1,
                .MouseDownImage = My.Resources.ModernUI.outPal_move_up2, .DisabledImage =
                My.Resources.ModernUI.outPal_move_up_disabled, .FocusOverlay = My.Resources.ModernUI.small_square_focus}
        BtnUp.SetDescription(ToolTip, LocaleModule.GetMsg(7345)) ' "Move Up"
        Panel.Controls.Add(BtnUp)


        BtnDown = New ModernControls.ImageButton() with { .Size = My.Resources.ModernUI.outPal_move_down0.Size, .BaseImage =
                My.Resources.ModernUI.outPal_move_down0, .HoverImage = My.Resources.ModernUI.outPal_move_down1,
                .MouseDownImage = My.Resources.ModernUI.outPal_move_down2, .DisabledImage =
                My.Resources.ModernUI.outPal_move_down_disabled, .FocusOverlay = My.Resources.ModernUI.small_square_focus}
        BtnDown.SetDescription(ToolTip, LocaleModule.GetMsg(7344)) ' "Move Down"
        Panel.Controls.Add(BtnDown)


        BtnNote = New ModernControls.ImageButton() with { .Size = My.Resources.ModernUI.outPal_notes0.Size, .BaseImage =
                My.Resources.ModernUI.outPal_notes0, .HoverImage = My.Resources.ModernUI.outPal_notes1,
                .MouseDownImage = My.Resources.ModernUI.outPal_notes2, .DisabledImage =
                My.Resources.ModernUI.outPal_notes_disabled, .FocusOverlay = My.Resources.ModernUI.small_square_focus}
        BtnNote.SetDescription(ToolTip, LocaleModule.GetMsg(4220)) ' "Show/Hide Note"
        Panel.Controls.Add(BtnNote)


        BtnDelete = New ModernControls.ImageButton() with { .Size = My.Resources.ModernUI.outPal_delete0.Size, .BaseImage =
                My.Resources.ModernUI.outPal_delete0, .HoverImage = My.Resources.ModernUI.outPal_delete1,
                .MouseDownImage = My.Resources.ModernUI.outPal_delete2, .DisabledImage =
                My.Resources.ModernUI.outPal_delete_disabled, .FocusOverlay = My.Resources.ModernUI.small_square_focus}
        BtnDelete.SetDescription(ToolTip, LocaleModule.GetMsg(1014)) ' "Delete selected node"
        Panel.Controls.Add(BtnDelete)


        BtnPrefixLabel = New ModernControls.ImageButton() with { .Size = My.Resources.ModernUI.outPal_prefix_labels0.Size,
            .BaseImage = My.Resources.ModernUI.outPal_prefix_labels0, .HoverImage = My.Resources.ModernUI.outPal_prefix_labels1,
            .MouseDownImage = My.Resources.ModernUI.outPal_prefix_labels2, .DisabledImage =
            My.Resources.ModernUI.outPal_prefix_labels_disabled, .FocusOverlay = My.Resources.ModernUI.small_square_focus}
        BtnPrefixLabel.SetDescription(ToolTip, LocaleModule.GetMsg(7511)) ' "Change Prefix Label"
        Panel.Controls.Add(BtnPrefixLabel)


        ' The prefix button has no edit handler of its own. Its click opens this drop-down
        ' directly below it, offset by the button's height. The menu items are wired further down.
        PfxMenu = New PrefixMenu()
        AddHandler BtnPrefixLabel.Click, Sub() PfxMenu.Show(BtnPrefixLabel, New Point(0, BtnPrefixLabel.Height))


        BtnDraftFromOutline = New ModernControls.ImageButton() with { .Size = My.Resources.ModernUI.outPal_draft0.Size, .BaseImage =
                My.Resources.ModernUI.outPal_draft0, .HoverImage = My.Resources.ModernUI.outPal_draft1,
                .MouseDownImage = My.Resources.ModernUI.outPal_draft2, .DisabledImage =
                My.Resources.ModernUI.outPal_draft_disabled, .FocusOverlay = My.Resources.ModernUI.small_square_focus}
        BtnDraftFromOutline.SetDescription(ToolTip, LocaleModule.GetMsg(7520)) ' "Create or update draft from this Outline."
        Panel.Controls.Add(BtnDraftFromOutline)


        ' Runs after every button is in Panel.Controls, so each button gets the hover-to-speak
        ' handler. It must come before the handlers below only in the sense that both need the
        ' controls to exist.
        WireUpControlCollection(Panel.Controls)
        Panel.ResumeLayout()

        ResumeLayout()


        ' Entering and leaving the panel move keyboard focus between the palette and the outline
        ' text.
        AddHandler Panel.MouseEnter, AddressOf Panel_MouseEnter
        AddHandler Panel.MouseLeave, AddressOf Panel_MouseLeave


        ' Each Click handler only forwards to the public Do... method of the same name, which
        ' holds the actual edit.
        AddHandler BtnTopic.Click, AddressOf BtnTopic_Click
        AddHandler BtnSubTopic.Click, AddressOf BtnSubTopic_Click
        AddHandler BtnLeft.Click, AddressOf BtnLeft_Click
        AddHandler BtnRight.Click, AddressOf BtnRight_Click
        AddHandler BtnUp.Click, AddressOf BtnUp_Click
        AddHandler BtnDown.Click, AddressOf BtnDown_Click
        AddHandler BtnNote.Click, AddressOf BtnNote_Click
        AddHandler BtnDelete.Click, AddressOf BtnDelete_Click

        ' These menu items toggle their own check mark on click (CheckOnClick). The Do... prefix
        ' methods then correct the check marks.
        AddHandler PfxMenu.Numeric.Click, AddressOf mnuNumeric_Click
        AddHandler PfxMenu.AlphaNumerals.Click, AddressOf mnuAlphaNumerals_Click
        AddHandler PfxMenu.RomanNumerals.Click, AddressOf mnuRomanNumerals_Click
        AddHandler PfxMenu.Bullets.Click, AddressOf mnuBullets_Click
        AddHandler PfxMenu.Legal.Click, AddressOf mnuLegal_Click
        AddHandler PfxMenu.NoPrefix.Click, AddressOf mnuNoPrefix_Click

        AddHandler BtnDraftFromOutline.Click, AddressOf BtnDraftFromOutline_Click
    End Sub


    'Adds the MouseHover speech handler to everything in the collection and invokes this routine for its sub-collections.
    Private Sub WireUpControlCollection(ByVal objCtlColl As Control.ControlCollection)
        ' Recurses into any child that is a Panel (a FlowLayoutPanel counts, since it derives from
        ' Panel) before hooking the child itself. Controls at any nesting depth therefore get the
        ' handler.
        For Each objCtl As Control In objCtlColl
            If TypeOf objCtl Is System.Windows.Forms.Panel Then
                Call WireUpControlCollection(objCtl.Controls)
            End If

            AddHandler objCtl.MouseHover, AddressOf MouseHoverToSpeak
        Next
    End Sub

    Private Sub MouseHoverToSpeak(sender As Object, e As EventArgs)
        Call modTopLevel.MouseHoverToSpeakToolTip(sender, ToolTip)
    End Sub

    ''' <summary>
    ''' Re-evaluates which buttons are enabled each time the palette is activated, because the
    ''' cursor may have moved in the outline while another window had focus.
    ''' </summary>
    Private Sub frmOutlinePalNew_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        checkButtonStatus()
    End Sub


    ''' <summary>
    ''' Syncs the prefix menu's check mark to the map's stored PrefixLabel. If cm is still Nothing,
    ''' this throws. A fresh undo stack is created on every Load, discarding any earlier one.
    ''' </summary>
    Private Sub frmOutlinePal_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Dim activeTag As Short
        activeTag = ActiveDocumentTag()
        ' A PrefixLabel outside 0 to 5 matches no case, and every item is left unchecked.
        Select Case cm.PrefixLabel
            Case NUMERIC : PfxMenu.Numeric.Checked = True
            Case LEGAL : PfxMenu.Legal.Checked = True
            Case BULLETS : PfxMenu.Bullets.Checked = True
            Case ROMANNUMERALS : PfxMenu.RomanNumerals.Checked = True
            Case ALPHANUMERALS : PfxMenu.AlphaNumerals.Checked = True
            Case NOPREFIX :
                PfxMenu.NoPrefix.Checked = True
        End Select
        outlineCMUndo = New BrainStormer.ConceptMapUndo

        'if moved and the form is 'refreshed'
        Document(activeTag).outlineClosedDirty = False

    End Sub

    ''' <summary>
    ''' Sets the active document's outlineClosedDirty flag when at least one undo snapshot exists
    ''' and the active tag is above 0, then empties the stack. Closing without any undoable edit
    ''' leaves the flag untouched.
    ''' </summary>
    Private Sub frmOutlinePal_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing

        Dim activeTag As Short
        activeTag = ActiveDocumentTag()

        If outlineCMUndo IsNot Nothing Then
            If (outlineCMUndo.UndoCount > 0 And activeTag > 0) Then Document(activeTag).outlineClosedDirty = True
            outlineCMUndo.ClearUndo()
        End If


    End Sub

    ''' <summary>
    ''' Applies the global default font, size, style and colours to the control's current
    ''' formatting, so the text inserted next uses them. Style flags are passed as -1 for True and 0
    ''' for False. Colours go through GetColor and ColorTranslator.FromOle to become .NET Colors.
    ''' </summary>
    Private Sub SetNewContentFont()

        Dim activeTag As Short
        activeTag = ActiveDocumentTag()

        With textbox
            .FontName = gFontName
            .FontSize = gFontSize
            .FontBold = CInt(IIf(gFontBold = True, -1, 0))
            .FontItalic = CInt(IIf(gFontItalic = True, -1, 0))
            .FontUnder = CInt(IIf(gFontUnderline = True, -1, 0))
            .FontColor = ColorTranslator.FromOle(GetColor(gTextColor))
            .FontBackColor = ColorTranslator.FromOle(GetColor(gBackColor))
            .FontSubSup = 0
        End With

    End Sub


    ' Adds a topic to the same Paragraph
    Private Sub BtnTopic_Click(ByVal sender As Object, ByVal e As EventArgs)

        DoTopicClick()

    End Sub

    ''' <summary>
    ''' Adds a sibling topic directly after the node under the cursor. Nothing happens when the
    ''' cursor is on a note paragraph or outside any node. The document's OutlineToConMap is called
    ''' before SetUndoPoint here. A new node is then created, given the formatted text produced at
    ''' the cursor as its caption, linked into the tree, and the outline is rebuilt.
    ''' </summary>
    Public Sub DoTopicClick()

        Dim activeTag As Short
        activeTag = ActiveDocumentTag()

        ' get current node
        Dim ccNode As BrainStormer.ConceptNode
        ' Textbox coordinates

        With textbox

            ccNode = cm.nodeAt(.CurPar)
            If ccNode Is Nothing Then
                ' not in a concept node no concept
                ' do nothing

            Else
                Document(activeTag).OutlineToConMap()

                SetUndoPoint()

                ' create the new node
                Dim newNode As New BrainStormer.ConceptNode
                ' new concept node is created;

                Dim fType, rpInd, pIndent As Integer
                ' The current SelFType is saved before it is set to 63 and restored after the
                ' caption is read, so the temporary value does not stay in effect after this
                ' method.
                fType = .SelFType
                .SelFType = 63
                .WriteProtect = ATX45Lib.enumWriteProtect.enumWriteProtect_SetWriteProtect
                SetNewContentFont()

                ' Collapses the selection and inserts a line break at the cursor. Indents on the
                ' paragraph the cursor then sits in are zeroed before its formatted text is read
                ' as the new caption.
                .SelLength = 0
                .SelText = vbNewLine

                .LeftIndent = 0
                .FirstLineIndent = 0

                Dim s As String
                s = .SelFText

                ' add new node.  It is added to the list of managed concepts in CMC
                newNode.Caption = s
                .SelFType = fType

                ' The node is registered with the map first and only then linked into the tree.
                ' When ccNode has no tree parent (a top-level node), the new node stays registered
                ' with the map but is not inserted next to ccNode.
                cm.AddConcept(newNode)

                '  insert node into conceptTree
                Dim sib As BrainStormer.ConceptNode
                sib = ccNode.GetTreeParent

                ' InsertChild at ccNode's sibling position places the new node right after ccNode.
                ' For example, if ccNode is the second of three children (order 2), the new node
                ' is inserted at index 2 and becomes the third child, and the old third child
                ' becomes the fourth.
                If sib IsNot Nothing Then
                    sib.InsertChild(ccNode.SiblingOrderEx, newNode, True)
                End If

                ' update outline and position cursor
                UpdateOutline()
                ' UpdateOutline has reassigned ParNumber and PrefixLength, so the cursor is set
                ' from the new node's values and lands just after its prefix.
                OutLineTextBox.CurPar = newNode.ParNumber
                OutLineTextBox.CurChar = CShort(newNode.PrefixLength)

            End If
        End With
    End Sub


    ' Adds a Subtopic to the selected note
    Private Sub BtnSubTopic_Click(ByVal sender As Object, ByVal e As EventArgs)

        DoSubtopicClick()

    End Sub

    ''' <summary>
    ''' Adds a new child to the node under the cursor, producing its caption with the same
    ''' write-protected newline insertion as DoTopicClick. Nothing happens on a note paragraph or
    ''' outside a node. The button states are refreshed at the end because the cursor now sits on
    ''' the new node.
    ''' </summary>
    Public Sub DoSubtopicClick()

        Dim activeTag As Short
        activeTag = ActiveDocumentTag()

        ' get current node
        Dim ccNode As BrainStormer.ConceptNode
        ' Textbox coordinates

        With textbox

            ccNode = cm.nodeAt(.CurPar)

            If ccNode Is Nothing Then
                ' not in a concept node no concept
                ' do nothing

            Else

                ' Here the undo snapshot is taken before OutlineToConMap runs, the reverse of the
                ' order used in DoTopicClick.
                SetUndoPoint()

                Document(activeTag).OutlineToConMap()
                ' create the new node and add it to the selected node

                Dim newNode As New BrainStormer.ConceptNode
                cm.AddConcept(newNode)
                ' add new node.  It is added to the list of managed concepts in CMC

                Dim fType, rpInd, pIndent As Integer
                fType = .SelFType
                .SelFType = 63
                .WriteProtect = ATX45Lib.enumWriteProtect.enumWriteProtect_SetWriteProtect

                .SelLength = 0
                SetNewContentFont()

                .SelText = vbNewLine

                Dim s As String
                s = .SelFText

                newNode.Caption = s
                .SelFType = fType

                '  insert node into conceptTree
                ccNode.AddChild(newNode, True)
                ' update outline
                UpdateOutline()
                OutLineTextBox.CurPar = newNode.ParNumber
                OutLineTextBox.CurChar = CShort(newNode.PrefixLength)

            End If
        End With
        checkButtonStatus()
    End Sub


    ' Demote a node and all its children or from subnode to preceding parent
    Private Sub BtnLeft_Click(ByVal sender As Object, ByVal e As EventArgs)

        DoLeftClick()

    End Sub

    ''' <summary>
    ''' Moves the node under the cursor, together with its subtree, out of its parent and places it
    ''' directly after that parent, one level up. A node without a tree parent is left alone. The
    ''' cursor's offset inside the node is captured first and re-applied after the rebuild, because
    ''' UpdateOutline renumbers every paragraph and rewrites every prefix.
    ''' </summary>
    Public Sub DoLeftClick()

        With textbox

            ' find the node at the cursor/selection position
            Dim cNode As BrainStormer.ConceptNode
            cNode = cm.nodeAt(.CurPar)

            ' are we on a node ?
            If cNode IsNot Nothing Then

                ' do we have a treeParent ?
                Dim pNode As BrainStormer.ConceptNode
                pNode = cNode.GetTreeParent


                If pNode IsNot Nothing Then
                    ' capture the locations (paragraph and char) relative to the node
                    ' selected text will be removed because of this; the selection state is restored at the end of the function


                    Dim paroffset, cposoffset As Integer
                    ' Offsets are relative to the node. On its first paragraph, the column is
                    ' measured from the end of the prefix. Example: the node is at paragraph 5
                    ' with a 4-character prefix, and the cursor is at paragraph 5, column 9; that
                    ' gives paroffset 0 and cposoffset 5. If the rebuilt node sits at paragraph 7
                    ' with a 6-character prefix, the cursor returns to paragraph 7, column 11.
                    paroffset = .CurPar - cNode.ParNumber

                    If paroffset = 0 Then
                        cposoffset = OutLineTextBox.CurChar - cNode.PrefixLength
                    Else
                        cposoffset = OutLineTextBox.CurChar
                    End If

                    SetUndoPoint()
                    ' delete cNode from source

                    cNode.DeleteParent(pNode)
                    ' insert cNode into the treeparent's parent
                    Dim gpNode As BrainStormer.ConceptNode
                    ' With a grandparent, cNode is inserted at pNode's sibling position, which is
                    ' right after pNode. Example: if pNode is the first child (order 1) of gpNode,
                    ' cNode goes in at index 1 and becomes the second child.
                    gpNode = pNode.GetTreeParent
                    If gpNode IsNot Nothing Then
                        gpNode.InsertChild(pNode.SiblingOrderEx, cNode, True)
                    Else
                        ' Without a grandparent, pNode is top level. cNode is then moved within
                        ' the map's Nodes list to the slot just after pNode, instead of being
                        ' attached to a parent.
                        cm.Nodes.Remove(cNode)
                        cm.Nodes.IndexOf(pNode)
                        cm.Nodes.Insert(cm.Nodes.IndexOf(pNode) + 1, cNode)
                    End If

                    ' update outline
                    UpdateOutline()

                    ' reset the cursor.

                    OutLineTextBox.CurPar = cNode.ParNumber + paroffset
                    If paroffset = 0 Then
                        OutLineTextBox.CurChar = CShort(cNode.PrefixLength + cposoffset)
                    Else
                        OutLineTextBox.CurChar = CShort(cposoffset)
                    End If

                End If
            End If
        End With
        ' The node under the cursor and its position have changed, so the button enablement is
        ' recomputed.
        checkButtonStatus()
    End Sub

    '
    ' Move a node and all its children under the previous same-level node as a child.
    ' otherwise, if no valid sibling, nothing happens
    '
    Private Sub BtnRight_Click(ByVal sender As Object, ByVal e As EventArgs)

        DoRightClick()

    End Sub

    ''' <summary>
    ''' Makes the node under the cursor a child of the nearest earlier node at the same level,
    ''' scanning paragraphs upward. Paragraph 0 is refused outright. If no candidate is found, the
    ''' tree is untouched, but an undo snapshot is still pushed and the outline is still rebuilt.
    ''' </summary>
    Public Sub DoRightClick()

        With textbox

            ' Cannot make the root concept a child of any other node!
            If .CurPar = 0 Then Exit Sub


            Dim cNode As BrainStormer.ConceptNode
            cNode = cm.nodeAt(.CurPar)

            If cNode IsNot Nothing Then

                ' do we have a treeParent ?
                Dim pNode As BrainStormer.ConceptNode
                pNode = cNode.GetTreeParent


                ' capture the locations (paragraph and char) relative to the node
                ' selected text will be removed because of this; the selection state is restored at the end of the function
                Dim paroffset, cposoffset As Integer
                ' Same node-relative cursor capture as DoLeftClick: on the node's first paragraph
                ' the column is measured past the prefix, and on continuation paragraphs the raw
                ' column is kept.
                paroffset = .CurPar - cNode.ParNumber

                If paroffset = 0 Then
                    cposoffset = OutLineTextBox.CurChar - cNode.PrefixLength
                Else
                    cposoffset = OutLineTextBox.CurChar
                End If
                SetUndoPoint()

                ' search backlink to the previous top level node at the same level.  if none, do nothing.

                Dim i As Integer
                ' Walks paragraphs from the one above the cursor back to 0. Paragraphs where
                ' nodeAt returns Nothing, such as note paragraphs, are skipped.
                For i = .CurPar - 1 To 0 Step -1

                    If cm.nodeAt(i) IsNot Nothing Then

                        ' The ParNumber comparison rejects paragraphs that nodeAt attributes to
                        ' cNode itself, and the Level comparison keeps only same-level nodes. The
                        ' first match going upward wins, so the new parent is the closest
                        ' preceding same-level node. cNode is detached from its old parent only if
                        ' it had one.
                        If (cNode.ParNumber <> (cm.nodeAt(i).ParNumber)) And (cm.nodeAt(i).Level = cNode.Level) Then
                            ' delete node from oldParent

                            If pNode IsNot Nothing Then
                                cNode.DeleteParent(pNode)
                            End If

                            ' add node to new parent as the lastchild
                            cm.nodeAt(i).AddChild(cNode, True)

                            Exit For
                        End If
                    End If
                Next

                ' update outline
                UpdateOutline()

                ' reset the cursor to the same relative location

                OutLineTextBox.CurPar = cNode.ParNumber + paroffset
                If paroffset = 0 Then
                    OutLineTextBox.CurChar = CShort(cNode.PrefixLength + cposoffset)
                Else
                    OutLineTextBox.CurChar = CShort(cposoffset)
                End If
            End If
        End With
        checkButtonStatus()
    End Sub


    ' Add or Delete a note from the selected note
    Private Sub BtnNote_Click(ByVal sender As Object, ByVal e As EventArgs)

        DoNoteClick()

    End Sub


    ''' <summary>
    ''' Shows, hides or creates the note of the node under the cursor. On a node paragraph that has
    ''' a note, the note's Visible flag is toggled; with no note, an empty one is created. On a note
    ''' paragraph, the owning node's note is toggled. The undo snapshot is pushed before any check,
    ''' so a click outside both nodes and notes still adds an undo entry.
    ''' </summary>
    Public Sub DoNoteClick()

        Dim activeTag As Short
        activeTag = ActiveDocumentTag()

        Dim ccNode As BrainStormer.ConceptNode
        ccNode = cm.nodeAt(OutLineTextBox.CurPar)
        Dim cPar, [cChar], getSelFType As Integer
        cPar = OutLineTextBox.CurPar
        [cChar] = OutLineTextBox.CurChar
        getSelFType = OutLineTextBox.SelFType
        SetUndoPoint()

        ' ticket #330 'selection of note from paaraph within note..clicking this button expands/contract the note

        If ccNode IsNot Nothing Then

            If (ccNode.Note IsNot Nothing) Then

                ' hide the note text
                ' Instead of hiding the note text, make it invisible (not shown or copied)

                ccNode.Note.Visible = Not ccNode.Note.Visible

                UpdateOutline()

                ' When the note becomes hidden, the cursor returns to the paragraph and column it
                ' had before the click. When it becomes shown, the cursor goes to column 2 of the
                ' note paragraph, past the icon and the space that UpdateOutline writes in front
                ' of note text.
                If (Not ccNode.Note.Visible) Then
                    ' When the note is hidden, the cursor returns to where it was before the
                    ' click.
                    OutLineTextBox.CurPar = cPar
                    OutLineTextBox.CurChar = CShort([cChar])
                Else
                    OutLineTextBox.CurPar = ccNode.Note.ParNumber
                    OutLineTextBox.CurChar = 2
                End If


            Else
                ' Write protection is switched on while the new note is formatted and rebuilt, and
                ' switched off afterwards. The cursor then goes to column 2 of the note paragraph,
                ' the first position after the icon and space.
                ccNode.Note = New BrainStormer.ConceptNote
                OutLineTextBox.WriteProtect = ATX45Lib.enumWriteProtect.enumWriteProtect_SetWriteProtect
                ' new note is created;
                SetNewContentFont()

                ccNode.Note.RTFText = "\par "
                ' Reasoning behind the 2 lines below:
                ' We want to always start with a new paragraph.
                ' need to force the paragraph to be allocated, hence we put a '\par' command in the rtfText.
                ' We pulled out the \par to set the cursor to the beginning of the note
                ' otherwise the cursor is always set to the end of the note after the outline is opened.
                ' this is easier to type in but might be confusing to the student.

                UpdateOutline()

                OutLineTextBox.WriteProtect = ATX45Lib.enumWriteProtect.enumWriteProtect_SetNotWriteProtect
                OutLineTextBox.CurPar = ccNode.Note.ParNumber
                OutLineTextBox.CurChar = CShort(2)

            End If
        Else
            ' The cursor is on a note paragraph. noteAt returns the node that owns the note, so
            ' this toggles that note, and the cursor moves to the first column after the owning
            ' node's prefix.
            ccNode = cm.noteAt(OutLineTextBox.CurPar)

            If ccNode IsNot Nothing Then

                ' hide the note text
                ' Instead of hiding the note text, make it invisible (not shown or copied)

                ccNode.Note.Visible = Not ccNode.Note.Visible

                UpdateOutline()

                OutLineTextBox.CurPar = ccNode.ParNumber
                OutLineTextBox.CurChar = CShort(ccNode.PrefixLength)


            End If

        End If

    End Sub


    ' Delete a node and its children
    Private Sub BtnDelete_Click(ByVal sender As Object, ByVal e As EventArgs)

        DoDeleteClick()

    End Sub

    ''' <summary>
    ''' Deletes the node under the cursor together with its subtree. When the cursor is on a note
    ''' paragraph, it removes just that note. Nothing is deleted when the map's Nodes collection has
    ''' exactly one entry.
    ''' </summary>
    Public Sub DoDeleteClick()

        ' do not delete anything if there is only one node in the outline.
        If cm.Nodes.Count = 1 Then Exit Sub

        ' Textbox coordinates

        Dim i As Integer

        With textbox

            i = .CurPar

            ' find the node at the cursor/selection position
            Dim cNode As BrainStormer.ConceptNode
            cNode = cm.nodeAt(.CurPar)


            ' are we on a node ?
            If cNode IsNot Nothing Then


                ' do we have a treeParent ?
                Dim pNode As BrainStormer.ConceptNode
                pNode = cNode.GetTreeParent

                ' ret starts True, so a leaf node is deleted without a prompt. A node with
                ' children is deleted only when the message box returns IDYES.
                Dim ret As Boolean = True

                ' warn the user about deleting ALL children.
                If cNode.HasTreeChildren Then
                    Dim dr As Short

                    'Issue 1842 - changing msg from delete to collapse
                    dr = DALNELIOBox(LocaleModule.GetMsg(7503), LocaleModule.GetMsg(7512), MB_YESNO, MB_ICONQUESTION, False, 0) ' "WARNING.  All child notes and topics will also be collapsed.  Are you sure?"

                    ' Only Yes from the message box counts as confirmation; any other
                    ' value cancels the delete.
                    If dr = IDYES Then
                        ret = True
                    Else
                        ret = False
                    End If
                End If

                If ret = True Then

                    Dim ParLoc As Integer
                    ' Remembers the paragraph just above the deleted node. After the rebuild, the
                    ' cursor goes to whatever now occupies that paragraph: a node (column after
                    ' its prefix) or a note (column 2). If neither is found, the cursor stays at
                    ' paragraph 0, where UpdateOutline leaves it.
                    ParLoc = cNode.ParNumber - 1

                    SetUndoPoint()

                    cm.DeleteTree(cNode, 0)

                    ' update outline
                    UpdateOutline()

                    Dim n As BrainStormer.ConceptNode
                    n = cm.nodeAt(ParLoc)

                    If n IsNot Nothing Then
                        .CurPar = n.ParNumber
                        .CurChar = CShort(n.PrefixLength)
                    Else
                        n = cm.noteAt(ParLoc)
                        If n IsNot Nothing Then
                            .CurPar = n.Note.ParNumber
                            .CurChar = 2
                        End If
                    End If
                End If
            Else
                ' find the note at the cursor/selection position
                Dim note As BrainStormer.ConceptNode
                ' An undo point is pushed only when a note is actually found at the cursor. The
                ' outline is rebuilt either way.
                note = cm.noteAt(.CurPar)
                If note IsNot Nothing Then
                    SetUndoPoint()
                    note.Note = Nothing
                End If

                UpdateOutline()

                If note IsNot Nothing Then
                    .CurPar = note.ParNumber
                    .CurChar = CShort(note.PrefixLength)
                End If

            End If

        End With
        checkButtonStatus()
    End Sub

    '
    ' Bump prefix label
    '
    Public Sub BumpPrefixLabel()

        ' Advances to the next label in the fixed cycle Numeric, Legal, Bullets, Roman numerals,
        ' Alpha, No prefix, and back to Numeric. It uses the same Do... methods as the menu, so
        ' each bump also pushes an undo snapshot.
        Select Case cm.PrefixLabel
            Case NUMERIC : DoLegalClick()
            Case LEGAL : DoBulletsClick()
            Case BULLETS : DoRomanNumeralsClick()
            Case ROMANNUMERALS : DoAlphaNumeralsClick()
            Case ALPHANUMERALS : DoNoPrefixClick()
            Case NOPREFIX : DoNumericClick()
        End Select

    End Sub

    Private Sub mnuRomanNumerals_Click(ByVal sender As Object, ByVal e As EventArgs)
        DoRomanNumeralsClick()
    End Sub

    ''' <summary>
    ''' Pattern shared by all six prefix methods. When the label really changes, the old menu item
    ''' is unchecked, an undo snapshot is pushed, PrefixLabel is updated, and prefix_change rebuilds
    ''' the text while keeping the cursor in place. Choosing the label already in force changes
    ''' nothing in the map, but the item is re-checked, because CheckOnClick has just cleared its
    ''' check mark. Focus goes back to the outline in both cases.
    ''' </summary>
    Public Sub DoRomanNumeralsClick()

        If cm.PrefixLabel <> ROMANNUMERALS Then
            toggleLastChecked(cm.PrefixLabel)
            SetUndoPoint()
            cm.PrefixLabel = ROMANNUMERALS
            prefix_change()
        Else
            PfxMenu.RomanNumerals.Checked = True
        End If

        OutLineTextBox.Focus()
    End Sub

    Private Sub mnuAlphaNumerals_Click(ByVal sender As Object, ByVal e As EventArgs)
        DoAlphaNumeralsClick()
    End Sub

    ''' <summary>
    ''' Same flow as DoRomanNumeralsClick, for the alpha label.
    ''' </summary>
    Public Sub DoAlphaNumeralsClick()
        If cm.PrefixLabel <> ALPHANUMERALS Then
            toggleLastChecked(cm.PrefixLabel)
            SetUndoPoint()
            cm.PrefixLabel = ALPHANUMERALS
            prefix_change()
        Else
            PfxMenu.AlphaNumerals.Checked = True
        End If

        OutLineTextBox.Focus()
    End Sub

    Private Sub mnuNumeric_Click(ByVal sender As Object, ByVal e As EventArgs)
        DoNumericClick()
    End Sub

    ''' <summary>
    ''' Same flow as DoRomanNumeralsClick, for the numeric label.
    ''' </summary>
    Public Sub DoNumericClick()
        If cm.PrefixLabel <> NUMERIC Then
            toggleLastChecked(cm.PrefixLabel)
            SetUndoPoint()
            cm.PrefixLabel = NUMERIC
            prefix_change()
        Else
            PfxMenu.Numeric.Checked = True
        End If

        OutLineTextBox.Focus()
    End Sub

    Private Sub mnuNoPrefix_Click(ByVal sender As Object, ByVal e As EventArgs)
        DoNoPrefixClick()
    End Sub

    ''' <summary>
    ''' Same flow as DoRomanNumeralsClick, for the no-prefix label; the prefix then becomes a single
    ''' space.
    ''' </summary>
    Public Sub DoNoPrefixClick()
        If cm.PrefixLabel <> NOPREFIX Then
            toggleLastChecked(cm.PrefixLabel)
            SetUndoPoint()
            cm.PrefixLabel = NOPREFIX
            prefix_change()
        Else
            PfxMenu.NoPrefix.Checked = True
        End If

        OutLineTextBox.Focus()
    End Sub

    Private Sub mnuBullets_Click(ByVal sender As Object, ByVal e As EventArgs)
        DoBulletsClick()
    End Sub

    ''' <summary>
    ''' Same flow as DoRomanNumeralsClick, for the bullet label.
    ''' </summary>
    Public Sub DoBulletsClick()
        If cm.PrefixLabel <> BULLETS Then
            toggleLastChecked(cm.PrefixLabel)
            SetUndoPoint()
            cm.PrefixLabel = BULLETS
            prefix_change()
        Else
            PfxMenu.Bullets.Checked = True
        End If

        OutLineTextBox.Focus()
    End Sub

    Private Sub mnuLegal_Click(ByVal sender As Object, ByVal e As EventArgs)
        DoLegalClick()
    End Sub

    ''' <summary>
    ''' Same flow as DoRomanNumeralsClick, for the legal label.
    ''' </summary>
    Public Sub DoLegalClick()
        If cm.PrefixLabel <> LEGAL Then
            toggleLastChecked(cm.PrefixLabel)
            SetUndoPoint()
            cm.PrefixLabel = LEGAL
            prefix_change()
        Else
            PfxMenu.Legal.Checked = True
        End If

        OutLineTextBox.Focus()
    End Sub

    ''' <summary>
    ''' Rebuilds the outline after a label change while keeping the cursor at the same spot relative
    ''' to its node or note. Prefixes change length; for example, a top-level child's "1. " becomes
    ''' "1.1 " under Legal without a single root. The column is therefore stored as an offset past
    ''' the prefix (or past column 2 on a note's first paragraph) and added back to the new prefix
    ''' length after the rebuild.
    ''' </summary>
    Private Sub prefix_change()
        Dim cNode As BrainStormer.ConceptNode
        Dim cPar, cPos, notePar, noteCpos As Integer
        ' -1 marks "not found". When the cursor is on neither a node nor a note, these values stay
        ' -1 and the cursor is left where UpdateOutline puts it.
        notePar = -1
        noteCpos = -1

        cNode = cm.nodeAt(OutLineTextBox.CurPar)

        cPar = -1
        cPos = -1

        Dim note As Boolean = False

        ' we are on a node
        If cNode IsNot Nothing Then
            'get current cursor/selection location
            cPar = OutLineTextBox.CurPar - cNode.ParNumber
            If cPar = 0 Then
                cPos = OutLineTextBox.CurChar - cNode.PrefixLength
            Else
                cPos = OutLineTextBox.CurChar
            End If

        Else
            'get current cursor/selection location on a note.
            cNode = cm.noteAt(OutLineTextBox.CurPar)
            If cNode IsNot Nothing Then
                note = True
                ' A note's first paragraph begins its text at column 2, after the icon and a
                ' space. Example: column 5 there is stored as offset 3 and restored as 2 + 3.
                cPar = OutLineTextBox.CurPar - cNode.Note.ParNumber
                If cPar = 0 Then
                    cPos = OutLineTextBox.CurChar - 2
                Else
                    cPos = OutLineTextBox.CurChar
                End If

            End If
        End If

        UpdateOutline()

        If (cPar <> -1 And cPos <> -1) Then

            If note Then
                OutLineTextBox.CurPar = cNode.Note.ParNumber + cPar
                If cPar = 0 Then
                    OutLineTextBox.CurChar = CShort(2 + cPos)
                Else
                    OutLineTextBox.CurChar = CShort(cPos)
                End If

            Else
                OutLineTextBox.CurPar = cNode.ParNumber + cPar
                If cPar = 0 Then
                    OutLineTextBox.CurChar = CShort(cNode.PrefixLength + cPos)
                Else
                    OutLineTextBox.CurChar = CShort(cPos)
                End If
            End If

        End If

    End Sub

    'recheck the context menu item that is saved in the conceptmap.prefixlabel
    Private Sub checkCurrentPref(curPref As Integer)
        ' Sets the check mark for one label code; codes outside the six known values are ignored.
        ' Undo uses it together with toggleLastChecked to move the check mark from the old label
        ' to the restored one.
        Select Case curPref
            Case LEGAL : PfxMenu.Legal.Checked = True
            Case ROMANNUMERALS : PfxMenu.RomanNumerals.Checked = True
            Case NUMERIC : PfxMenu.Numeric.Checked = True
            Case BULLETS : PfxMenu.Bullets.Checked = True
            Case NOPREFIX : PfxMenu.NoPrefix.Checked = True
            Case ALPHANUMERALS : PfxMenu.AlphaNumerals.Checked = True
        End Select
    End Sub

    ''' <summary>
    ''' Clears the check mark of the given label's item. Each Do... prefix method calls it with the
    ''' label still in force, before changing PrefixLabel.
    ''' </summary>
    Private Sub toggleLastChecked(lastPrefix As Integer)
        Select Case lastPrefix
            Case LEGAL : PfxMenu.Legal.Checked = False
            Case ROMANNUMERALS : PfxMenu.RomanNumerals.Checked = False
            Case NUMERIC : PfxMenu.Numeric.Checked = False
            Case BULLETS : PfxMenu.Bullets.Checked = False
            Case NOPREFIX : PfxMenu.NoPrefix.Checked = False
            Case ALPHANUMERALS : PfxMenu.AlphaNumerals.Checked = False
        End Select
    End Sub


    ''' <summary>
    ''' Formatting roles passed to setOutlineFont. NODEMINUS and NODEPLUS receive identical
    ''' formatting there.
    ''' </summary>
    Private Enum outlineFont
        NODEMINUS
        NODEPLUS
        PREFIX
        NOTEICON
        NOTEICONINPREFIX
        BULLETDOT
    End Enum

    ''' <summary>
    ''' Styles the prefix at the start of paragraph cPar. If the paragraph begins with the expand
    ''' marker "[+]" or "[-]", the three marker characters get the node-marker font, the label after
    ''' them gets the prefix or bullet font, and the paragraph's left indent is reduced by the
    ''' marker's measured width. Otherwise, the label is styled from column 0. The trailing space of
    ''' the prefix is never restyled.
    ''' </summary>
    Private Sub fontButton(ByVal cPar As Integer, ByRef pref As String, ByVal IsSingleRoot As Boolean)

        'need to cache the current selection cursor start and length so that after formatting the editing text, we can restore the selection cursor on our current word
        Dim selStart, selLength As Integer
        ' The selection is saved because the styling below moves the cursor. UpdateOutline sets
        ' indents on the current paragraph right after this call, so the cursor has to come back
        ' to where it was.
        selStart = OutLineTextBox.SelStart
        selLength = OutLineTextBox.SelLength

        OutLineTextBox.CurPar = cPar
        OutLineTextBox.CurChar = 0
        OutLineTextBox.SelLength = 3
        If OutLineTextBox.SelText = "[+]" Or OutLineTextBox.SelText = "[-]" Then
            setOutlineFont(outlineFont.NODEPLUS)
            OutLineTextBox.SelLength = 0

            OutLineTextBox.CurChar = 3
            ' The label after the marker is pref.Length - 4 characters long: the full prefix minus
            ' the 3 marker characters and the trailing space. Example: "[-]1.2 " has length 7, so
            ' the 3 characters from column 3 ("1.2") are styled.
            OutLineTextBox.SelLength = pref.Length - 4
            If pref.Length >= 1 Then
                If cm.PrefixLabel <> BULLETS Then
                    setOutlineFont(outlineFont.PREFIX)
                Else
                    setOutlineFont(outlineFont.BULLETDOT)
                End If
            End If
            OutLineTextBox.SelLength = 0

            Dim xpos, x2, ypos As Integer
            OutLineTextBox.CurToXY(cPar, 0, xpos, ypos)
            OutLineTextBox.CurToXY(cPar, 3, x2, ypos)

            ' CurToXY gives the x positions of columns 0 and 3, so x2 - xpos is the rendered width
            ' of the marker. Subtracting it from LeftIndent pulls the paragraph left by exactly
            ' that width.
            OutLineTextBox.LeftIndent = OutLineTextBox.LeftIndent - (x2 - xpos)
        Else
            OutLineTextBox.CurChar = 0
            If pref.Length >= 1 Then

                ' Without a marker, pref.Length - 1 characters from column 0 are styled, which
                ' leaves the final space in the caption font. For "2. ", that styles the two
                ' characters "2.".
                OutLineTextBox.SelLength = pref.Length - 1
                If cm.PrefixLabel <> BULLETS Then
                    setOutlineFont(outlineFont.PREFIX)
                Else
                    setOutlineFont(outlineFont.BULLETDOT)
                End If
            End If
        End If
        'need to restore the selection cursor 
        OutLineTextBox.SelStart = selStart
        OutLineTextBox.SelLength = selLength

    End Sub


    '    Iterates through the conceptmap nodes and add the text display in the outline textbox 
    Public Sub ExpandOutline(ByRef textbox As AxATX45Lib.AxATX45)

        ' Writes the whole map into the given control as an indented outline: one prefix and
        ' caption per node, plus any note, using tab runs instead of measured hanging indents.
        ' Unlike UpdateOutline, it does not skip invisible nodes, writes no expand markers, and
        ' stores no paragraph numbers, prefix lengths or totals on the nodes. The With block works
        ' on the textbox parameter, which hides the field of the same name, but fontButton still
        ' formats OutLineTextBox.
        Dim cNode As New BrainStormer.ConceptNode
        Dim rcl As New BrainStormer.RCLEnumerator(conMap.Nodes)

        Dim prefix_text As String = ""
        ' One counter per level, indexed 0 to maxLevel - 1. Entering a node at level L increments
        ' counter L and zeroes every deeper counter, so numbering restarts under each new parent.
        Dim prf_counter() As Integer = New Integer(maxLevel - 1) {}
        Dim flag As Integer

        Dim text As String = ""
        Dim CaptionIndent As Integer
        Dim firstLineIndent As Integer
        Dim IsSingleRootOutline As Integer

        Dim alpha As String = ""
        ' True when the map is a single tree under one root. In that mode, the level-0 root gets a
        ' blank prefix and numbering starts at level 1; otherwise, level 0 is numbered too.
        Dim conceptTree As Boolean = conMap.hasSingleRootTree()

        With textbox
            .WriteProtect = ATX45Lib.enumWriteProtect.enumWriteProtect_SetWriteProtect

            .Text = ""
            .CurPar = 0

            ' need to be able to display hidden notes in this procedure
            .ShowHidden = False

            Do While rcl.MoveNext
                cNode = rcl.Current

                .CurChar = 0

                ' cache beginning paragraph #
                Dim pNoStart As Integer
                pNoStart = .CurPar
                prefix_text = ""
                alpha = ""

                Select Case conMap.PrefixLabel
                    Case LEGAL
                        If conceptTree Then
                            ' Legal labels join the counters of the ancestor levels with dots.
                            ' Tree example (root, child, grandchild): the root gives " ", the
                            ' first child raises counter 1 and gives "1 ", and its first child
                            ' raises counter 2 and gives "1.1 ". Counter 0 never appears in tree
                            ' mode, because the joining loop starts at 1.
                            prf_counter(cNode.Level) += 1

                            For i As Integer = cNode.Level + 1 To maxLevel - 1
                                prf_counter(i) = 0
                            Next


                            For i As Integer = 1 To cNode.Level - 1
                                prefix_text &= prf_counter(i).ToString & "."

                            Next

                            If cNode.Level > 0 Then
                                prefix_text &= prf_counter(cNode.Level).ToString & " "
                            Else
                                prefix_text &= " "
                            End If

                        Else

                            ' Without a single root, counter 0 is included. Top-level nodes give
                            ' "1 ", "2 ", and the second child of the second top-level node gives
                            ' "2.2 ".
                            prf_counter(cNode.Level) += 1

                            For i As Integer = cNode.Level + 1 To maxLevel - 1
                                prf_counter(i) = 0
                            Next

                            For i As Integer = 0 To cNode.Level - 1
                                prefix_text &= prf_counter(i).ToString & "."

                            Next
                            prefix_text &= prf_counter(cNode.Level).ToString & " "

                        End If

                    ' Roman scheme in tree mode: level 1 is an upper-case Roman numeral, level 2
                    ' an upper-case letter, level 3 a number and level 4 a lower-case letter, each
                    ' followed by ". ". Deeper levels repeat a three-step cycle in parentheses:
                    ' number, lower-case letter, lower-case Roman. Example: the second child at
                    ' level 1 gets "II. ".
                    Case ROMANNUMERALS
                        If conceptTree Then
                            prf_counter(cNode.Level) += 1

                            For i As Integer = cNode.Level + 1 To maxLevel - 1
                                prf_counter(i) = 0
                            Next

                            If cNode.Level = 0 Then
                                prefix_text &= " "

                            ElseIf cNode.Level = 1 Then
                                prefix_text &= ArabicToRoman(prf_counter(cNode.Level), True) & ". "

                            ElseIf cNode.Level = 2 Then

                                ArabicToAlpha(prf_counter(cNode.Level), alpha, True)
                                prefix_text &= alpha & ". "

                            ElseIf cNode.Level = 3 Then
                                prefix_text &= prf_counter(cNode.Level).ToString & ". "

                            ElseIf cNode.Level = 4 Then

                                ArabicToAlpha(prf_counter(cNode.Level), alpha, False)
                                prefix_text &= alpha & ". "
                            Else

                                ' Math.DivRem stores (Level - 5) mod 3 in remainder. Level 5 gives
                                ' 0, level 6 gives 1, level 7 gives 2, and level 8 gives 0 again.
                                Dim remainder As Integer
                                Math.DivRem(cNode.Level - 5, 3, remainder)

                                If remainder = 0 Then

                                    prefix_text &= "(" & prf_counter(cNode.Level).ToString & ") "

                                ElseIf remainder = 1 Then

                                    ArabicToAlpha(prf_counter(cNode.Level), alpha, False)
                                    prefix_text &= "(" & alpha & ") "
                                Else

                                    prefix_text &= ArabicToRoman(prf_counter(cNode.Level), False) & ") "

                                End If
                            End If

                        Else
                            ' Roman without a single root: the same scheme shifted up one level.
                            ' Top-level nodes read "I. ", "II. ", and the parenthesised cycle
                            ' starts at level 4.
                            prf_counter(cNode.Level) += 1

                            For i As Integer = cNode.Level + 1 To maxLevel - 1
                                prf_counter(i) = 0
                            Next

                            If cNode.Level = 0 Then
                                prefix_text = prefix_text & ArabicToRoman(prf_counter(cNode.Level), True) & ". "

                            ElseIf cNode.Level = 1 Then

                                ' capital
                                ArabicToAlpha(prf_counter(cNode.Level), alpha, True)
                                prefix_text &= alpha & ". "

                            ElseIf cNode.Level = 2 Then

                                prefix_text &= prf_counter(cNode.Level).ToString & ". "

                            ElseIf cNode.Level = 3 Then
                                ArabicToAlpha(prf_counter(cNode.Level), alpha, False)
                                prefix_text &= alpha & ". "

                            Else

                                Dim remainder As Integer
                                Math.DivRem(cNode.Level - 4, 3, remainder)

                                If remainder = 0 Then
                                    prefix_text &= "(" & prf_counter(cNode.Level).ToString & ") "

                                ElseIf remainder = 1 Then
                                    ArabicToAlpha(prf_counter(cNode.Level), alpha, False)
                                    prefix_text &= "(" & alpha & ") "

                                Else

                                    prefix_text &= ArabicToRoman(prf_counter(cNode.Level), False) & ") "

                                End If
                            End If

                        End If

                    ' Alpha scheme in tree mode: level 1 is an upper-case letter, level 2 a
                    ' number, level 3 a lower-case letter, and then the parenthesised number,
                    ' letter and Roman cycle runs from level 4. The non-tree branch below starts
                    ' the letters at level 0 and the cycle at level 3.
                    Case ALPHANUMERALS
                        If conceptTree Then
                            prf_counter(cNode.Level) += 1

                            For i As Integer = cNode.Level + 1 To maxLevel - 1
                                prf_counter(i) = 0
                            Next

                            If cNode.Level = 0 Then
                                prefix_text &= " "

                            ElseIf cNode.Level = 1 Then

                                ' capital
                                ArabicToAlpha(prf_counter(cNode.Level), alpha, True)
                                prefix_text &= alpha & ". "

                            ElseIf cNode.Level = 2 Then

                                prefix_text &= prf_counter(cNode.Level).ToString & ". "

                            ElseIf cNode.Level = 3 Then
                                ArabicToAlpha(prf_counter(cNode.Level), alpha, False)
                                prefix_text &= alpha & ". "
                            Else

                                Dim remainder As Integer
                                Math.DivRem(cNode.Level - 4, 3, remainder)

                                If remainder = 0 Then
                                    prefix_text &= "(" & prf_counter(cNode.Level).ToString & ") "

                                ElseIf remainder = 1 Then
                                    ArabicToAlpha(prf_counter(cNode.Level), alpha, False)
                                    prefix_text &= "(" & alpha & ") "

                                Else

                                    prefix_text &= ArabicToRoman(prf_counter(cNode.Level), False) & ") "

                                End If
                            End If
                        Else
                            prf_counter(cNode.Level) += 1

                            For i As Integer = cNode.Level + 1 To maxLevel - 1
                                prf_counter(i) = 0
                            Next

                            If cNode.Level = 0 Then
                                ArabicToAlpha(prf_counter(cNode.Level), alpha, True)
                                prefix_text &= alpha & ". "

                            ElseIf cNode.Level = 1 Then
                                prefix_text &= prf_counter(cNode.Level).ToString & ". "

                            ElseIf cNode.Level = 2 Then
                                ArabicToAlpha(prf_counter(cNode.Level), alpha, False)
                                prefix_text &= alpha & ". "
                            Else

                                Dim remainder As Integer
                                Math.DivRem(cNode.Level - 3, 3, remainder)

                                If remainder = 0 Then

                                    prefix_text &= "(" & prf_counter(cNode.Level).ToString & ") "
                                ElseIf remainder = 1 Then

                                    ArabicToAlpha(prf_counter(cNode.Level), alpha, False)
                                    prefix_text &= "(" & alpha & ") "
                                Else

                                    prefix_text &= ArabicToRoman(prf_counter(cNode.Level), False) & ") "

                                End If
                            End If
                        End If


                    ' Numeric shows only the node's own counter, so siblings read "1. ", "2. ",
                    ' "3. " at every level. Tree mode leaves the root blank.
                    Case NUMERIC

                        If conceptTree Then
                            prf_counter(cNode.Level) += 1

                            For i As Integer = cNode.Level + 1 To maxLevel - 1
                                prf_counter(i) = 0
                            Next

                            If cNode.Level > 0 Then
                                prefix_text &= prf_counter(cNode.Level).ToString & ". "
                            Else
                                prefix_text &= " "
                            End If

                        Else
                            prf_counter(cNode.Level) += 1

                            For i As Integer = cNode.Level + 1 To maxLevel - 1
                                prf_counter(i) = 0
                            Next

                            prefix_text &= prf_counter(cNode.Level).ToString & ". "
                        End If

                    ' Bullets use no counters: each node gets character 150 followed by a space.
                    ' In tree mode, the root gets just a space.
                    Case BULLETS

                        If conceptTree Then
                            If (cNode.Level > 0) Then
                                prefix_text &= Chr(150) & " "
                            Else
                                prefix_text &= " "
                            End If

                        Else
                            prefix_text &= Chr(150) & " "

                        End If

                    ' Even "no prefix" is one space. Every prefix therefore ends in a space and
                    ' has at least one character, so prefix_text.Length - 1 below is never
                    ' negative.
                    Case NOPREFIX
                        prefix_text &= " "

                End Select

                ' The prefix is inserted in a fixed 12-point regular face. Then only its last
                ' character, the trailing space, is selected and given the user's font and
                ' colours, so the space before the caption matches the caption rather than the
                ' prefix.
                .SelText = prefix_text
                .FontName = "Arial"
                .FontSize = 12
                .FontBold = 0
                .FontItalic = 0
                .FontUnder = 0
                .SelLength = 0
                .CurChar = CShort(prefix_text.Length - 1)
                .SelLength = 1
                .FontName = gFontName
                .FontSize = gFontSize
                .FontBold = CInt(IIf(gFontBold = True, -1, 0))
                .FontItalic = CInt(IIf(gFontItalic = True, -1, 0))
                .FontUnder = CInt(IIf(gFontUnderline = True, -1, 0))
                .FontColor = ColorTranslator.FromOle(GetColor(gTextColor))
                .FontBackColor = ColorTranslator.FromOle(GetColor(gBackColor))

                'place the caption at the end of the prefix
                .SelLength = 0

                .CurChar = CShort(prefix_text.Length)

                ' The placeholder caption is written as plain text in the user font only for a
                ' lone node on paragraph 0. Every other caption is inserted as formatted text
                ' through SelFText.
                If pNoStart = 0 And cNode.Caption.Equals(LocaleModule.GetMsg(1230)) And conMap.Nodes.Count = 1 Then '"New Topic"

                    ' a new topic is displayed as New Topic and selected.

                    .SelText = LocaleModule.GetMsg(1230) & vbNewLine 'New Topic
                    .FontName = gFontName
                    .FontSize = gFontSize
                    .FontBold = CInt(IIf(gFontBold = True, -1, 0))
                    .FontItalic = CInt(IIf(gFontItalic = True, -1, 0))
                    .FontUnder = CInt(IIf(gFontUnderline = True, -1, 0))
                    .FontColor = ColorTranslator.FromOle(GetColor(gTextColor))
                    .FontBackColor = ColorTranslator.FromOle(GetColor(gBackColor))
                Else
                    .SelFText = (cNode.Caption & vbNewLine)
                    .Alignment = ATX45Lib.enumAlignment.enumAlignment_Left
                End If

                .SelLength = 0
                .CurPar = pNoStart
                ' Provisional indent derived from the level, in pixels converted to twips. Level 2
                ' gives (30 + 100) = 130 pixels times gTwipsPerPixel. It is cleared again after
                ' fontButton has run.
                .LeftIndent = (30 + cNode.Level * 50) * gTwipsPerPixel
                .FirstLineIndent = 0

                fontButton(.CurPar, prefix_text, conceptTree)

                CaptionIndent = prefix_text.Length

                If .CurPar = 0 Then
                    ' Holds paragraph 0's prefix length; at the end, the cursor is placed right
                    ' after that first prefix.
                    IsSingleRootOutline = prefix_text.Length
                End If

                .FirstLineIndent = 0
                .LeftIndent = 0

                ' add the tabs to represent the level of this node.
                Dim tabs As String
                tabs = ""
                ' One tab per level is written at the position fontButton restored; level 0 gets
                ' none.
                For i As Integer = 0 To (cNode.Level - 1)
                    tabs += vbTab
                Next

                .SelText = tabs
                .SelLength = 0

                'first line indent is just the distance between the indent we wish the contents of the paragraph be and the beginning of the first line.
                ' in this case, the first line should be indented ONLY for the length of the prefix_text
                firstLineIndent = CaptionIndent + .FirstLineIndent

                Dim paraOffset = 0

                'determine the point to where the first line of the caption text must come to due to the number of tabs
                For x As Integer = pNoStart + 1 To .numParagraphs - 1

                    ' Every paragraph after the node's first one, up to the end of the text, also
                    ' gets the tab run. At this point, those paragraphs belong to the current
                    ' caption, because later nodes are not written yet.
                    .CurPar = x

                    .FirstLineIndent = 0
                    .LeftIndent = 0
                    tabs = ""

                    'determine the point to where the first line of each paragraph must come to due to the number of tabs
                    For t As Integer = 0 To (cNode.Level - 1)
                        tabs += vbTab
                    Next

                    .SelText = tabs
                    .SelLength = 0

                    paraOffset = paraOffset + 1
                Next


                ' add the note (if any)

                If cNode.Note IsNot Nothing Then

                    ' A note is written at the paragraph where the cursor was left. It is prefixed
                    ' with a space and given the user font, and each of its paragraphs then gets
                    ' the level's tabs plus a space.
                    Dim pNoteStart As Integer
                    pNoteStart = .CurPar

                    .CurChar = 0
                    .SelLength = 0

                    .FontName = gFontName
                    .FontSize = gFontSize
                    .FontBold = CInt(IIf(gFontBold = True, -1, 0))
                    .FontItalic = CInt(IIf(gFontItalic = True, -1, 0))
                    .FontColor = ColorTranslator.FromOle(GetColor(gTextColor))
                    .FontBackColor = ColorTranslator.FromOle(GetColor(gBackColor))
                    .FontSubSup = 0
                    .SelFText = " " & cNode.Note.RTFText

                    .SelLength = 0
                    .CurChar = 0
                    .SelLength = 0

                    .FirstLineIndent = 0
                    .LeftIndent = 0

                    tabs = ""
                    For i As Integer = 0 To (cNode.Level - 1)
                        tabs += vbTab
                    Next

                    .SelText = tabs & " "

                    .SelLength = 0

                    CaptionIndent = prefix_text.Length
                    'first line indent is just the distance between the indent we wish the contents of the paragraph be and the beginning of the first line.
                    ' in this case, the first line should be indented ONLY for the length of the prefix_text
                    firstLineIndent = CaptionIndent + .FirstLineIndent

                    paraOffset = 0

                    'determine the point to where the first line of the note text must come to due to the number of tabs
                    For x As Integer = pNoteStart + 1 To .numParagraphs - 1

                        .CurPar = x

                        .FirstLineIndent = 0
                        .LeftIndent = 0
                        tabs = ""

                        'determine the point to where the first line of each paragraph must come to due to the number of tabs
                        For t As Integer = 0 To (cNode.Level - 1)
                            tabs += vbTab
                        Next

                        .SelText = tabs & " "
                        .SelLength = 0

                        paraOffset = paraOffset + 1
                    Next


                End If


            Loop

            ' set the current cursor pos here.
            .CurPar = 0
            ' The cursor ends on paragraph 0, just after its prefix, and write protection is
            ' lifted.
            .CurChar = CShort(IsSingleRootOutline)

            .WriteProtect = ATX45Lib.enumWriteProtect.enumWriteProtect_SetNotWriteProtect

        End With
    End Sub

    '
    ' for label = numeric :  returns:    1.  for root  2.  for subnodes   1.2
    ' for label = alphanumeric   returns:   1. for root  2.  for subnodes 2.1
    ' for label = bullets       returns :   1.  |
    '
    Public Sub UpdateOutline()

        ' Rebuilds the outline text from the map and writes layout data back onto it: ParNumber,
        ' PrefixLength, ParTotal and Indent for each visible node, the same for each visible note,
        ' and the map's ParTotal. Every editing method calls it after changing the tree and then
        ' positions the cursor from these values. A runtime error jumps to the handler at the end,
        ' which asserts and resumes at the next statement, so one bad node does not stop the rest
        ' of the rebuild.
        On Error GoTo ErrorHandler
        'To add a prefix above to both the outline and the conceptmap
        'the structure is:  the more nested within the tree the higher the counter index to the prefix array
        Dim cNode As New BrainStormer.ConceptNode
        Dim rcl As New BrainStormer.RCLEnumerator(conMap.Nodes)

        Dim prefix_text As String = ""
        Dim prf_counter() As Integer = New Integer(maxLevel) {}
        Dim flag As Integer

        Dim text As String = ""
        Dim CaptionIndent As Integer
        Dim firstLineIndent As Integer
        Dim IsSingleRootOutline As Integer

        Dim alpha As String = ""
        Dim conceptTree As Boolean = conMap.hasSingleRootTree()

        With textbox
            .WriteProtect = ATX45Lib.enumWriteProtect.enumWriteProtect_SetWriteProtect

            .Text = ""
            .CurPar = 0

            ' need to be able to display hidden notes in this procedure
            .ShowHidden = False

            Do While rcl.MoveNext
                cNode = rcl.Current

                ' Invisible nodes are skipped entirely: they get no paragraph, keep their old
                ' ParNumber, and do not advance any counter.
                If cNode.Visible Then

                    .CurChar = 0

                    ' ParNumber is set before anything is written, so it is the paragraph the
                    ' prefix goes into.
                    cNode.ParNumber = .CurPar

                    ' A node with children starts its prefix with "[-]" if its first child is
                    ' visible, and "[+]" if not; only the first child is checked. A leaf starts
                    ' with an empty prefix before the label is appended.
                    If cNode.HasTreeChildren Then
                        If cNode.Children(0).ConnectedConceptNode.Visible Then
                            prefix_text = "[-]"
                        Else
                            prefix_text = "[+]"
                        End If
                    Else
                        prefix_text = ""
                    End If

                    alpha = ""

                    Select Case conMap.PrefixLabel

                        Case LEGAL
                            If conceptTree Then
                                ' Legal in tree mode: the root gets " ", its children "1 ", "2 ",
                                ' and the first grandchild under "2 " becomes "2.1 ". A node with
                                ' children gets its marker first, for example "[-]2 ".
                                prf_counter(cNode.Level) += 1

                                For i As Integer = cNode.Level + 1 To maxLevel - 1
                                    prf_counter(i) = 0
                                Next

                                For i As Integer = 1 To cNode.Level - 1
                                    prefix_text &= prf_counter(i).ToString & "."

                                Next

                                If cNode.Level > 0 Then
                                    prefix_text &= prf_counter(cNode.Level).ToString & " "
                                Else
                                    prefix_text &= " "
                                End If

                            Else

                                prf_counter(cNode.Level) += 1

                                For i As Integer = cNode.Level + 1 To maxLevel - 1
                                    prf_counter(i) = 0
                                Next

                                For i As Integer = 0 To cNode.Level - 1
                                    prefix_text &= prf_counter(i).ToString & "."

                                Next
                                prefix_text &= prf_counter(cNode.Level).ToString & " "

                            End If

                        ' Example in tree mode: the third level-1 child is "III. ", its first
                        ' child is "A. ", and the first level-3 node under that is "1. ".
                        Case ROMANNUMERALS
                            If conceptTree Then
                                prf_counter(cNode.Level) += 1

                                For i As Integer = cNode.Level + 1 To maxLevel - 1
                                    prf_counter(i) = 0
                                Next

                                If cNode.Level = 0 Then
                                    prefix_text &= " "
                                Else
                                    If cNode.Level = 1 Then
                                        prefix_text &= ArabicToRoman(prf_counter(cNode.Level), True) & ". "

                                    Else
                                        If cNode.Level = 2 Then

                                            ArabicToAlpha(prf_counter(cNode.Level), alpha, True)
                                            prefix_text &= alpha & ". "

                                        Else
                                            If cNode.Level = 3 Then
                                                prefix_text &= prf_counter(cNode.Level).ToString & ". "
                                            Else
                                                If cNode.Level = 4 Then

                                                    ArabicToAlpha(prf_counter(cNode.Level), alpha, False)
                                                    prefix_text &= alpha & ". "
                                                Else

                                                    Dim remainder As Integer
                                                    ' remainder cycles 0, 1, 2 from level 5 onward,
                                                    ' selecting a parenthesised number, a parenthesised
                                                    ' lower-case letter, and then a lower-case Roman
                                                    ' numeral with a closing parenthesis.
                                                    Math.DivRem(cNode.Level - 5, 3, remainder)

                                                    If remainder = 0 Then

                                                        prefix_text &= "(" & prf_counter(cNode.Level).ToString & ") "

                                                    Else
                                                        If remainder = 1 Then

                                                            ArabicToAlpha(prf_counter(cNode.Level), alpha, False)
                                                            prefix_text &= "(" & alpha & "). "
                                                        Else

                                                            prefix_text &= ArabicToRoman(prf_counter(cNode.Level), False) & ") "

                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If

                            Else
                                ' Roman without a single root: level 0 is an upper-case Roman
                                ' numeral, level 1 an upper-case letter, level 2 a number, level 3
                                ' a lower-case letter, and the three-step cycle follows from level
                                ' 4.
                                prf_counter(cNode.Level) += 1

                                For i As Integer = cNode.Level + 1 To maxLevel - 1
                                    prf_counter(i) = 0
                                Next

                                If cNode.Level = 0 Then
                                    prefix_text = prefix_text & ArabicToRoman(prf_counter(cNode.Level), True) & ". "
                                Else

                                    If cNode.Level = 1 Then

                                        ' capital
                                        ArabicToAlpha(prf_counter(cNode.Level), alpha, True)
                                        prefix_text &= alpha & ". "
                                    Else
                                        If cNode.Level = 2 Then

                                            prefix_text &= prf_counter(cNode.Level).ToString & ". "

                                        Else
                                            If cNode.Level = 3 Then
                                                ArabicToAlpha(prf_counter(cNode.Level), alpha, False)
                                                prefix_text &= alpha & ". "
                                            Else

                                                Dim remainder As Integer
                                                Math.DivRem(cNode.Level - 4, 3, remainder)

                                                If remainder = 0 Then
                                                    prefix_text &= "(" & prf_counter(cNode.Level).ToString & ") "
                                                Else
                                                    If remainder = 1 Then
                                                        ArabicToAlpha(prf_counter(cNode.Level), alpha, False)
                                                        prefix_text &= "(" & alpha & ") "

                                                    Else

                                                        prefix_text &= ArabicToRoman(prf_counter(cNode.Level), False) & ") "

                                                    End If
                                                End If
                                            End If

                                        End If
                                    End If

                                End If

                            End If

                        ' Tree mode: the root is blank, level 1 gives "A. ", level 2 "1. ", level
                        ' 3 "a. ", and the cycle follows from level 4. The 27th child at level 1
                        ' gets "AA. ", because ArabicToAlpha continues past Z with two letters.
                        Case ALPHANUMERALS
                            If conceptTree Then
                                prf_counter(cNode.Level) += 1

                                For i As Integer = cNode.Level + 1 To maxLevel - 1
                                    prf_counter(i) = 0
                                Next

                                If cNode.Level = 0 Then
                                    prefix_text &= " "
                                Else
                                    If cNode.Level = 1 Then

                                        ' capital
                                        ArabicToAlpha(prf_counter(cNode.Level), alpha, True)
                                        prefix_text &= alpha & ". "

                                    Else

                                        If cNode.Level = 2 Then
                                            prefix_text &= prf_counter(cNode.Level).ToString & ". "

                                        Else
                                            If cNode.Level = 3 Then
                                                ArabicToAlpha(prf_counter(cNode.Level), alpha, False)
                                                prefix_text &= alpha & ". "
                                            Else

                                                Dim remainder As Integer
                                                Math.DivRem(cNode.Level - 4, 3, remainder)

                                                If remainder = 0 Then
                                                    prefix_text &= "(" & prf_counter(cNode.Level).ToString & ") "
                                                Else
                                                    If remainder = 1 Then
                                                        ArabicToAlpha(prf_counter(cNode.Level), alpha, False)
                                                        prefix_text &= "(" & alpha & ") "

                                                    Else

                                                        prefix_text &= ArabicToRoman(prf_counter(cNode.Level), False) & ") "

                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            Else
                                prf_counter(cNode.Level) += 1

                                For i As Integer = cNode.Level + 1 To maxLevel - 1
                                    prf_counter(i) = 0
                                Next

                                ' Alpha without a single root: level 0 gets upper-case letters,
                                ' level 1 numbers, level 2 lower-case letters, and the cycle
                                ' starts at level 3.
                                If cNode.Level = 0 Then
                                    ArabicToAlpha(prf_counter(cNode.Level), alpha, True)
                                    prefix_text &= alpha & ". "
                                Else
                                    If cNode.Level = 1 Then

                                        prefix_text &= prf_counter(cNode.Level).ToString & ". "
                                    Else
                                        If cNode.Level = 2 Then
                                            ArabicToAlpha(prf_counter(cNode.Level), alpha, False)
                                            prefix_text &= alpha & ". "

                                        Else

                                            Dim remainder As Integer
                                            Math.DivRem(cNode.Level - 3, 3, remainder)

                                            If remainder = 0 Then

                                                prefix_text &= "(" & prf_counter(cNode.Level).ToString & ") "
                                            Else
                                                If remainder = 1 Then

                                                    ArabicToAlpha(prf_counter(cNode.Level), alpha, False)
                                                    prefix_text &= "(" & alpha & ") "
                                                Else

                                                    prefix_text &= ArabicToRoman(prf_counter(cNode.Level), False) & ") "

                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If


                        Case NUMERIC

                            If conceptTree Then
                                prf_counter(cNode.Level) += 1

                                For i As Integer = cNode.Level + 1 To maxLevel - 1
                                    prf_counter(i) = 0
                                Next

                                If cNode.Level > 0 Then
                                    prefix_text &= prf_counter(cNode.Level).ToString & ". "
                                Else
                                    prefix_text &= " "
                                End If

                            Else
                                prf_counter(cNode.Level) += 1

                                For i As Integer = cNode.Level + 1 To maxLevel - 1
                                    prf_counter(i) = 0
                                Next

                                prefix_text &= prf_counter(cNode.Level).ToString & ". "
                            End If

                        Case BULLETS

                            If conceptTree Then
                                If (cNode.Level > 0) Then
                                    prefix_text &= Chr(150) & " "
                                Else
                                    prefix_text &= " "
                                End If

                            Else
                                prefix_text &= Chr(150) & " "

                            End If

                        Case NOPREFIX
                            prefix_text &= " "

                    End Select

                    ' The prefix is inserted in the fixed face, and its trailing space is switched
                    ' to the user's font, in the same way as in ExpandOutline.
                    .SelText = prefix_text
                    .FontName = "Arial"
                    .FontSize = 12
                    .FontBold = 0
                    .FontItalic = 0
                    .FontUnder = 0
                    .SelLength = 0

                    .CurChar = CShort(prefix_text.Length - 1)
                    .SelLength = 1

                    .FontName = gFontName
                    .FontSize = gFontSize
                    .FontBold = CInt(IIf(gFontBold = True, -1, 0))
                    .FontItalic = CInt(IIf(gFontItalic = True, -1, 0))
                    .FontUnder = CInt(IIf(gFontUnderline = True, -1, 0))
                    .FontColor = ColorTranslator.FromOle(GetColor(gTextColor))
                    .FontBackColor = ColorTranslator.FromOle(GetColor(gBackColor))

                    'place the caption at the end of the prefix
                    .SelLength = 0

                    .CurChar = CShort(prefix_text.Length)

                    ' The placeholder caption on paragraph 0 is inserted as plain text; both
                    ' branches insert the same text. Any other caption is RTF and goes through
                    ' AddParagraphTagIfNeededToRtfText, so that it ends with a paragraph mark.
                    If cNode.ParNumber = 0 And cNode.Caption.Equals(LocaleModule.GetMsg(1230)) Then '"New Topic"

                        ' a new topic is displayed as New Topic and selected.

                        If conceptTree = True Then
                            .SelText = LocaleModule.GetMsg(1230) & vbNewLine 'New Topic
                        Else
                            .SelText = LocaleModule.GetMsg(1230) & vbNewLine 'New Topic
                        End If
                        .FontName = gFontName
                        .FontSize = gFontSize
                        .FontBold = CInt(IIf(gFontBold = True, -1, 0))
                        .FontItalic = CInt(IIf(gFontItalic = True, -1, 0))
                        .FontUnder = CInt(IIf(gFontUnderline = True, -1, 0))
                        .FontColor = ColorTranslator.FromOle(GetColor(gTextColor))
                        .FontBackColor = ColorTranslator.FromOle(GetColor(gBackColor))
                        .FontSubSup = 0

                    Else

                        ' Errors while inserting the caption RTF are logged together with the
                        ' caption and the error message, instead of going to the general handler.
                        ' The general handler is restored right after.
                        On Error Resume Next
                        .SelFText = AddParagraphTagIfNeededToRtfText(cNode.Caption)
                        'If you're looking at the line above in Visual Studio
                        'with a red error squiggle under it the error is w/in this class - not the SelFText property
                        'It likely has to do w/ the above AddParagraphTagIfNeededToRtfText() function.
                        'Troubleshoot by intializing a variable to the above value before setting the SelFText property to Variable.  

                        If Err.Number <> 0 Then
                            ForceLogTime($"Error setting SelFText to ""{cNode.Caption}"" Error msg = ""{Err.Description}""")
                        End If

                        On Error GoTo ErrorHandler
                        .Alignment = ATX45Lib.enumAlignment.enumAlignment_Left

                        'to make sure autospell misspell glyph initially appear, so there is a label in outline to change the prefix
                        If Document(ActiveDocumentTag()).autoSpellEnabled = True Then
                            ' When the active document has automatic spelling on, the range
                            ' starting at SelStart and ending two characters before the
                            ' selection's end is rechecked.
                            Dim selStartX, selEndX As Integer
                            selStartX = .SelStart
                            selEndX = .SelStart + .SelLength - 2
                            autoSpell.autoSpellRecheckRange(OutLineTextBox, selStartX, selEndX)
                        End If

                        ' Guarantees at least two paragraphs by appending CRLF after the current
                        ' selection until the control reports two. The first node is therefore
                        ' always followed by a paragraph.
                        While (.numParagraphs < 2)
                            Dim origselLength As Short = CShort(.SelLength)
                            .SelLength = 0
                            .SelStart = .SelStart + origselLength
                            .SelText = vbCrLf
                        End While
                    End If
                    .SelLength = 0
                    .CurPar = cNode.ParNumber
                    ' Provisional indent: level 1 gives (30 + 50) = 80 pixels, converted to twips.
                    ' fontButton may then pull it left by the width of an expand marker before the
                    ' hanging indent is measured.
                    .LeftIndent = (30 + cNode.Level * 50) * gTwipsPerPixel
                    .FirstLineIndent = 0

                    fontButton(.CurPar, prefix_text, conceptTree)

                    ' PrefixLength includes the expand marker and the trailing space; for example,
                    ' it is 7 for "[-]1.2 ". Cursor code adds offsets to it to land just after the
                    ' prefix.
                    cNode.PrefixLength = prefix_text.Length


                    ' special case - when there is a topic and a single level outline with a root node
                    If .CurPar = 0 Then
                        ' Paragraph 0's prefix length, kept so the cursor can be placed after the
                        ' first prefix when the rebuild ends.
                        IsSingleRootOutline = prefix_text.Length
                    End If

                    Dim xpos As Long
                    Dim ypos As Long
                    ' CurToXY returns the x positions of column 0 and of the first caption column.
                    ' LeftIndent is set to the caption's x, and FirstLineIndent to the negative
                    ' prefix width. Example: a prefix from x = 1200 to x = 1800 gives
                    ' FirstLineIndent -600 and LeftIndent 1800. The prefix stays put, and wrapped
                    ' lines align with the caption text.
                    .CurToXY(cNode.ParNumber, 0, xpos, ypos)

                    Dim xpos2 As Long
                    Dim ypos2 As Long
                    .CurToXY(cNode.ParNumber, CShort(cNode.PrefixLength), xpos2, ypos2)

                    'first line indent is just the distance between the indent we wish the contents of the paragraph be and the beginning of the first line.
                    ' in this case, the first line should be indented ONLY for the length of the prefix_text
                    .FirstLineIndent = CShort(xpos - xpos2)
                    .LeftIndent = xpos2
                    CaptionIndent = .LeftIndent
                    'first line indent is just the distance between the indent we wish the contents of the paragraph be and the beginning of the first line.
                    ' in this case, the first line should be indented ONLY for the length of the prefix_text
                    cNode.Indent = CaptionIndent + .FirstLineIndent
                    ' Indent stores where the first line starts (LeftIndent plus the negative
                    ' FirstLineIndent). ParTotal counts the paragraphs after ParNumber up to the
                    ' end of the text. Example: a one-paragraph caption is followed only by the
                    ' empty last paragraph, so ParTotal is 1 and the next item starts at ParNumber
                    ' + 1.
                    cNode.ParTotal = 0

                    Dim paraOffset = 0

                    'determine the point to where the first line of the caption text must come to due to the number of tabs
                    For x As Integer = cNode.ParNumber + 1 To .numParagraphs - 1
                        ' Continuation paragraphs get no first-line offset and the caption's left
                        ' indent, so every line of a multi-paragraph caption lines up with the
                        ' first line's text.
                        .CurPar = x
                        .FirstLineIndent = 0
                        .LeftIndent = CaptionIndent
                        cNode.ParTotal += 1
                        paraOffset = paraOffset + 1
                    Next

                    'Add the Concept Note
                    If cNode.Note IsNot Nothing Then
                        ' A visible note is written as its own block, starting at the paragraph
                        ' the loop above left current. A hidden note instead adds an icon
                        ' character to the node's prefix.
                        If cNode.Note.Visible = True Then

                            ' The note paragraph gets a space, then the note RTF from column 1,
                            ' then a note-icon character at column 0, so the note text begins at
                            ' column 2. That is why cursor code elsewhere uses column 2 for notes.
                            cNode.Note.ParNumber = .CurPar
                            .CurChar = 0
                            .SelLength = 0
                            'mod 9055 modified to force a space after the arrow to fix rendering problem cutting off the first character
                            .SelFText = " "
                            .FontName = gFontName
                            .FontSize = gFontSize
                            .FontBold = CInt(IIf(gFontBold = True, -1, 0))
                            .FontItalic = CInt(IIf(gFontItalic = True, -1, 0))
                            .FontUnder = CInt(IIf(gFontUnderline = True, -1, 0))
                            .FontColor = ColorTranslator.FromOle(GetColor(gTextColor))
                            .FontBackColor = ColorTranslator.FromOle(GetColor(gBackColor))
                            .CurChar = 1
                            .SelLength = 0
                            .SelFText = AddParagraphTagIfNeededToRtfText(cNode.Note.RTFText) ' ATT 1191
                            'to make sure autospell misspell glyph initially appear, so there is a label in outline to change the prefix
                            If Document(ActiveDocumentTag()).autoSpellEnabled = True Then
                                Dim selStartX, selEndX As Integer
                                selStartX = .SelStart
                                selEndX = .SelStart + .SelLength - 2
                                autoSpell.autoSpellRecheckRange(OutLineTextBox, selStartX, selEndX)
                            End If

                            'insert the icon at the beginning of the line
                            .SelLength = 0
                            .CurChar = 0
                            .SelText = "."
                            setOutlineFont(outlineFont.NOTEICON)
                            .SelLength = 0

                            ' The note's provisional indent is 5 pixels deeper than the node's. It
                            ' is then replaced by the same measured hanging indent as the caption,
                            ' with the icon plus space (columns 0 to 2) as the hanging part.
                            .LeftIndent = (cNode.Level * 50 + 35) * gTwipsPerPixel

                            .CurToXY(cNode.Note.ParNumber, 0, xpos, ypos)
                            .CurToXY(cNode.Note.ParNumber, 2, xpos2, ypos2)

                            'first line indent is just the distance between the indent we wish the contents of the paragraph be and the beginning of the first line.
                            ' in this case, the first line should be indented ONLY for the length of the prefix_text
                            .CurPar = cNode.Note.ParNumber
                            .FirstLineIndent = CShort(xpos - xpos2)
                            .LeftIndent = xpos2

                            CaptionIndent = .LeftIndent
                            'first line indent is just the distance between the indent we wish the contents of the paragraph be and the beginning of the first line.
                            ' in this case, the first line should be indented ONLY for the length of the prefix_text
                            cNode.Note.Indent = CaptionIndent + .FirstLineIndent

                            ' Note.ParTotal is counted the same way as the node's. The loop leaves
                            ' the cursor on the last paragraph, where the next node begins.
                            cNode.Note.ParTotal = 0
                            paraOffset = 0

                            'determine the point to where the first line of the note text must come to due to the number of tabs
                            For x As Integer = cNode.Note.ParNumber + 1 To .numParagraphs - 1
                                .CurPar = x
                                .FirstLineIndent = 0
                                .LeftIndent = CaptionIndent
                                cNode.Note.ParTotal += 1
                                paraOffset = paraOffset + 1
                            Next


                        Else

                            ' Hidden note: a note-icon character is inserted just before the
                            ' prefix's trailing space, and PrefixLength grows by one, so the
                            ' caption still starts at PrefixLength. The note text itself is not
                            ' written, and its ParNumber is not updated.
                            .CurPar = cNode.ParNumber
                            'Change: we're going to skip a character so that we can add the text to differentiate
                            ' between Note and Collapsed Prefix.
                            .SelLength = 0
                            .CurChar = CShort(cNode.PrefixLength - 1)
                            .SelText = "."
                            setOutlineFont(outlineFont.NOTEICON)

                            .SelLength = 0

                            cNode.PrefixLength += 1
                            .CurPar = cNode.ParNumber + cNode.ParTotal

                        End If

                    Else
                        ' Moves to the empty last paragraph, where the next visible node will be
                        ' written.
                        .CurPar = cNode.ParNumber + cNode.ParTotal
                    End If

                End If
            Loop


            ' The map's ParTotal is the total paragraph count of the finished text.
            conMap.ParTotal = .numParagraphs

            .CurPar = 0
            ' The final cursor goes after the root's prefix. IsSingleRootOutline was captured
            ' before any hidden-note icon was added to that prefix, so one column is added when
            ' paragraph 0's node has a hidden note. When nodeAt(0) is Nothing, the plain value is
            ' used.
            Dim rootcNode As BrainStormer.ConceptNode = cm.nodeAt(0)
            If rootcNode IsNot Nothing AndAlso rootcNode.Note IsNot Nothing Then
                If rootcNode.Note.Visible = False Then
                    .CurChar = IsSingleRootOutline + 1
                Else
                    .CurChar = IsSingleRootOutline
                End If
            Else
                .CurChar = IsSingleRootOutline
            End If

            .WriteProtect = ATX45Lib.enumWriteProtect.enumWriteProtect_SetNotWriteProtect
        End With
        Exit Sub
ErrorHandler:
        ' The unexpected error is reported through OCR.Assert, and execution resumes at the
        ' statement after the one that failed, so the rebuild carries on.
        OCR.Assert(False, "UpdateOutline")
        Resume Next
    End Sub

    ''' <summary>
    ''' Makes sure RTF text contains a paragraph mark. The pattern, matched case-insensitively, is
    ''' "\par" followed by a backslash, a pipe or whitespace, so "\pard" alone does not count. When
    ''' there is no match, " \par " is inserted before the last closing brace: "{\rtf1 Hi}" becomes
    ''' "{\rtf1 Hi \par }". Text with no "}" makes Substring fail on a length of -1; in
    ''' UpdateOutline's caption insert, that error is logged.
    ''' </summary>
    Private Function AddParagraphTagIfNeededToRtfText(caption As String) As String
        Dim regExp = "\\par[\\|\s]"

        Dim re = New Regex(regExp, RegexOptions.IgnoreCase)

        Dim isMatch = re.IsMatch(caption)

        AddParagraphTagIfNeededToRtfText = caption
        ' The doubled brace in the interpolated string is an escaped literal "}", which closes the
        ' RTF group again after the inserted tag.
        If Not isMatch Then
            'inserts \par tag just before the last closing brace
            AddParagraphTagIfNeededToRtfText = $"{caption.Substring(0, caption.LastIndexOf("}"c))} \par }}"
        End If
    End Function
    '
    ' Method to add new line to concept node
    '
    Public Sub UpdateOutlineFromPlainText()

        ' Variant of UpdateOutline that writes each caption as plain text (SelText) instead of RTF
        ' and writes no notes. Prefixes, markers, hanging indents, ParNumber, PrefixLength, Indent
        ' and ParTotal are computed the same way. Errors go to the handler at the end, which
        ' asserts and resumes.
        On Error GoTo ErrorHandler
        'To add a prefix above to both the outline and the conceptmap
        'the structure is:  the more nested within the tree the higher the counter index to the prefix array
        Dim cNode As New BrainStormer.ConceptNode
        Dim rcl As New BrainStormer.RCLEnumerator(conMap.Nodes)

        Dim prefix_text As String = ""
        Dim prf_counter() As Integer = New Integer(maxLevel) {}
        Dim flag As Integer

        Dim text As String = ""
        Dim CaptionIndent As Integer
        Dim firstLineIndent As Integer
        Dim IsSingleRootOutline As Integer

        Dim alpha As String = ""
        Dim conceptTree As Boolean = conMap.hasSingleRootTree()

        With textbox
            .WriteProtect = ATX45Lib.enumWriteProtect.enumWriteProtect_SetWriteProtect

            .Text = ""
            .CurPar = 0

            ' need to be able to display hidden notes in this procedure
            .ShowHidden = False

            Do While rcl.MoveNext
                cNode = rcl.Current

                If cNode.Visible Then

                    .CurChar = 0

                    cNode.ParNumber = .CurPar

                    If cNode.HasTreeChildren Then
                        If cNode.Children(0).ConnectedConceptNode.Visible Then
                            prefix_text = "[-]"
                        Else
                            prefix_text = "[+]"
                        End If
                    Else
                        prefix_text = ""
                    End If

                    alpha = ""

                    Select Case conMap.PrefixLabel

                        Case LEGAL
                            If conceptTree Then
                                prf_counter(cNode.Level) += 1

                                For i As Integer = cNode.Level + 1 To maxLevel - 1
                                    prf_counter(i) = 0
                                Next

                                For i As Integer = 1 To cNode.Level - 1
                                    prefix_text &= prf_counter(i).ToString & "."

                                Next

                                If cNode.Level > 0 Then
                                    prefix_text &= prf_counter(cNode.Level).ToString & " "
                                Else
                                    prefix_text &= " "
                                End If

                            Else

                                prf_counter(cNode.Level) += 1

                                For i As Integer = cNode.Level + 1 To maxLevel - 1
                                    prf_counter(i) = 0
                                Next

                                For i As Integer = 0 To cNode.Level - 1
                                    prefix_text &= prf_counter(i).ToString & "."

                                Next
                                prefix_text &= prf_counter(cNode.Level).ToString & " "

                            End If

                        Case ROMANNUMERALS
                            If conceptTree Then
                                prf_counter(cNode.Level) += 1

                                For i As Integer = cNode.Level + 1 To maxLevel - 1
                                    prf_counter(i) = 0
                                Next

                                If cNode.Level = 0 Then
                                    prefix_text &= " "
                                Else
                                    If cNode.Level = 1 Then
                                        prefix_text &= ArabicToRoman(prf_counter(cNode.Level), True) & ". "

                                    Else
                                        If cNode.Level = 2 Then

                                            ArabicToAlpha(prf_counter(cNode.Level), alpha, True)
                                            prefix_text &= alpha & ". "

                                        Else
                                            If cNode.Level = 3 Then
                                                prefix_text &= prf_counter(cNode.Level).ToString & ". "
                                            Else
                                                If cNode.Level = 4 Then

                                                    ArabicToAlpha(prf_counter(cNode.Level), alpha, False)
                                                    prefix_text &= alpha & ". "
                                                Else

                                                    Dim remainder As Integer
                                                    Math.DivRem(cNode.Level - 5, 3, remainder)

                                                    If remainder = 0 Then

                                                        prefix_text &= "(" & prf_counter(cNode.Level).ToString & ") "

                                                    Else
                                                        If remainder = 1 Then

                                                            ArabicToAlpha(prf_counter(cNode.Level), alpha, False)
                                                            prefix_text &= "(" & alpha & "). "
                                                        Else

                                                            prefix_text &= ArabicToRoman(prf_counter(cNode.Level), False) & ") "

                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If

                            Else
                                prf_counter(cNode.Level) += 1

                                For i As Integer = cNode.Level + 1 To maxLevel - 1
                                    prf_counter(i) = 0
                                Next

                                If cNode.Level = 0 Then
                                    prefix_text = prefix_text & ArabicToRoman(prf_counter(cNode.Level), True) & ". "
                                Else

                                    If cNode.Level = 1 Then

                                        ' capital
                                        ArabicToAlpha(prf_counter(cNode.Level), alpha, True)
                                        prefix_text &= alpha & ". "
                                    Else
                                        If cNode.Level = 2 Then

                                            prefix_text &= prf_counter(cNode.Level).ToString & ". "

                                        Else
                                            If cNode.Level = 3 Then
                                                ArabicToAlpha(prf_counter(cNode.Level), alpha, False)
                                                prefix_text &= alpha & ". "
                                            Else

                                                Dim remainder As Integer
                                                Math.DivRem(cNode.Level - 4, 3, remainder)

                                                If remainder = 0 Then
                                                    prefix_text &= "(" & prf_counter(cNode.Level).ToString & ") "
                                                Else
                                                    If remainder = 1 Then
                                                        ArabicToAlpha(prf_counter(cNode.Level), alpha, False)
                                                        prefix_text &= "(" & alpha & ") "

                                                    Else

                                                        prefix_text &= ArabicToRoman(prf_counter(cNode.Level), False) & ") "

                                                    End If
                                                End If
                                            End If

                                        End If
                                    End If

                                End If

                            End If

                        Case ALPHANUMERALS
                            If conceptTree Then
                                prf_counter(cNode.Level) += 1

                                For i As Integer = cNode.Level + 1 To maxLevel - 1
                                    prf_counter(i) = 0
                                Next

                                If cNode.Level = 0 Then
                                    prefix_text &= " "
                                Else
                                    If cNode.Level = 1 Then

                                        ' capital
                                        ArabicToAlpha(prf_counter(cNode.Level), alpha, True)
                                        prefix_text &= alpha & ". "

                                    Else

                                        If cNode.Level = 2 Then
                                            prefix_text &= prf_counter(cNode.Level).ToString & ". "

                                        Else
                                            If cNode.Level = 3 Then
                                                ArabicToAlpha(prf_counter(cNode.Level), alpha, False)
                                                prefix_text &= alpha & ". "
                                            Else

                                                Dim remainder As Integer
                                                Math.DivRem(cNode.Level - 4, 3, remainder)

                                                If remainder = 0 Then
                                                    prefix_text &= "(" & prf_counter(cNode.Level).ToString & ") "
                                                Else
                                                    If remainder = 1 Then
                                                        ArabicToAlpha(prf_counter(cNode.Level), alpha, False)
                                                        prefix_text &= "(" & alpha & ") "

                                                    Else

                                                        prefix_text &= ArabicToRoman(prf_counter(cNode.Level), False) & ") "

                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            Else
                                prf_counter(cNode.Level) += 1

                                For i As Integer = cNode.Level + 1 To maxLevel - 1
                                    prf_counter(i) = 0
                                Next

                                If cNode.Level = 0 Then
                                    ArabicToAlpha(prf_counter(cNode.Level), alpha, True)
                                    prefix_text &= alpha & ". "
                                Else
                                    If cNode.Level = 1 Then

                                        prefix_text &= prf_counter(cNode.Level).ToString & ". "
                                    Else
                                        If cNode.Level = 2 Then
                                            ArabicToAlpha(prf_counter(cNode.Level), alpha, False)
                                            prefix_text &= alpha & ". "

                                        Else

                                            Dim remainder As Integer
                                            Math.DivRem(cNode.Level - 3, 3, remainder)

                                            If remainder = 0 Then

                                                prefix_text &= "(" & prf_counter(cNode.Level).ToString & ") "
                                            Else
                                                If remainder = 1 Then

                                                    ArabicToAlpha(prf_counter(cNode.Level), alpha, False)
                                                    prefix_text &= "(" & alpha & ") "
                                                Else

                                                    prefix_text &= ArabicToRoman(prf_counter(cNode.Level), False) & ") "

                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If


                        Case NUMERIC

                            If conceptTree Then
                                prf_counter(cNode.Level) += 1

                                For i As Integer = cNode.Level + 1 To maxLevel - 1
                                    prf_counter(i) = 0
                                Next

                                If cNode.Level > 0 Then
                                    prefix_text &= prf_counter(cNode.Level).ToString & ". "
                                Else
                                    prefix_text &= " "
                                End If

                            Else
                                prf_counter(cNode.Level) += 1

                                For i As Integer = cNode.Level + 1 To maxLevel - 1
                                    prf_counter(i) = 0
                                Next

                                prefix_text &= prf_counter(cNode.Level).ToString & ". "
                            End If

                        Case BULLETS

                            If conceptTree Then
                                If (cNode.Level > 0) Then
                                    prefix_text &= Chr(150) & " "
                                Else
                                    prefix_text &= " "
                                End If

                            Else
                                prefix_text &= Chr(150) & " "

                            End If

                        Case NOPREFIX
                            prefix_text &= " "

                    End Select

                    .SelText = prefix_text
                    .FontName = "Arial"
                    .FontSize = 12
                    .FontBold = 0
                    .FontItalic = 0
                    .FontUnder = 0
                    .SelLength = 0

                    .CurChar = CShort(prefix_text.Length)
                    ' The caption goes in as plain text followed by a line break, and the user's
                    ' font settings are applied after the insert.
                    .SelText = cNode.Caption & vbNewLine


                    .FontName = gFontName
                    .FontSize = gFontSize
                    .FontBold = CInt(IIf(gFontBold = True, -1, 0))
                    .FontItalic = CInt(IIf(gFontItalic = True, -1, 0))
                    .FontColor = ColorTranslator.FromOle(GetColor(gTextColor))
                    .FontBackColor = ColorTranslator.FromOle(GetColor(gBackColor))
                    .FontSubSup = 0

                    'to make sure autospell misspell glyph initially appear, so there is a label in outline to change the prefix
                    If Document(ActiveDocumentTag()).autoSpellEnabled = True Then
                        Dim selStartX, selEndX As Integer
                        selStartX = .SelStart
                        selEndX = .SelStart + .SelLength - 2
                        autoSpell.autoSpellRecheckRange(OutLineTextBox, selStartX, selEndX)
                    End If

                    .SelLength = 0
                    .CurPar = cNode.ParNumber
                    .LeftIndent = (30 + cNode.Level * 50) * gTwipsPerPixel
                    .FirstLineIndent = 0

                    fontButton(.CurPar, prefix_text, conceptTree)

                    cNode.PrefixLength = prefix_text.Length


                    ' special case - when there is a topic and a single level outline with a root node
                    If .CurPar = 0 Then
                        IsSingleRootOutline = prefix_text.Length
                    End If

                    Dim xpos As Long
                    Dim ypos As Long
                    .CurToXY(cNode.ParNumber, 0, xpos, ypos)

                    Dim xpos2 As Long
                    Dim ypos2 As Long
                    .CurToXY(cNode.ParNumber, CShort(cNode.PrefixLength), xpos2, ypos2)

                    'first line indent is just the distance between the indent we wish the contents of the paragraph be and the beginning of the first line.
                    ' in this case, the first line should be indented ONLY for the length of the prefix_text
                    .FirstLineIndent = CShort(xpos - xpos2)
                    .LeftIndent = xpos2
                    CaptionIndent = .LeftIndent
                    'first line indent is just the distance between the indent we wish the contents of the paragraph be and the beginning of the first line.
                    ' in this case, the first line should be indented ONLY for the length of the prefix_text
                    cNode.Indent = CaptionIndent + .FirstLineIndent
                    cNode.ParTotal = 0

                    Dim paraOffset = 0

                    'determine the point to where the first line of the caption text must come to due to the number of tabs
                    For x As Integer = cNode.ParNumber + 1 To .numParagraphs - 1
                        .CurPar = x
                        .FirstLineIndent = 0
                        .LeftIndent = CaptionIndent
                        cNode.ParTotal += 1
                        paraOffset = paraOffset + 1
                    Next

                    ' There is no note branch here, so the next node always starts on this node's
                    ' last, empty paragraph.
                    .CurPar = cNode.ParNumber + cNode.ParTotal
                End If
            Loop

            conMap.ParTotal = .numParagraphs

            .CurPar = 0
            ' Unlike UpdateOutline, this does not check rootcNode for Nothing. A node must occupy
            ' paragraph 0, or the next line raises an error that goes to the handler.
            Dim rootcNode As BrainStormer.ConceptNode = cm.nodeAt(0)

            If rootcNode.Note IsNot Nothing Then
                If rootcNode.Note.Visible = False Then
                    .CurChar = IsSingleRootOutline + 1
                Else
                    .CurChar = IsSingleRootOutline
                End If
            Else
                .CurChar = IsSingleRootOutline
            End If

            .WriteProtect = ATX45Lib.enumWriteProtect.enumWriteProtect_SetNotWriteProtect
        End With
        Exit Sub
ErrorHandler:
        OCR.Assert(False, "UpdateOutlineFromPlainText")
        Resume Next
    End Sub

    ''' <summary>
    ''' Applies one formatting role to the current selection. The marker and note-icon roles use a
    ''' symbol font in blue; the prefix and bullet roles use black.
    ''' </summary>
    Private Sub setOutlineFont(ByVal textType As outlineFont)
        With outLineTextBox
            Select Case textType
                Case outlineFont.NOTEICON
                    .FontSize = 12
                    .FontBold = -1
                    .FontColor = Color.Blue
                    .FontName = "Wingdings 2"
                    .FontBold = 1
                    .FontItalic = 0
                    .FontUnder = 0
                Case outlineFont.NOTEICONINPREFIX
                    .FontSize = 12
                    .FontBold = 1
                    .FontColor = Color.Blue
                    .FontName = "Wingdings 2"
                    ' FontSubSup is set to 10 only for the in-prefix note icon; the other roles
                    ' leave it unchanged.
                    .FontSubSup = 10
                    .FontItalic = 0
                    .FontUnder = 0
                Case outlineFont.PREFIX
                    .FontName = "Arial black"
                    .FontSize = 12
                    .FontColor = Color.Black
                    .FontBold = 0
                    .FontItalic = 0
                    .FontUnder = 0
                Case outlineFont.BULLETDOT
                    .FontName = "Wingdings 2"
                    .FontSize = 12
                    .FontColor = Color.Black
                    .FontBold = 0
                    .FontItalic = 0
                    .FontUnder = 0
                Case outlineFont.NODEPLUS, outlineFont.NODEMINUS
                    .FontSize = 12
                    .FontBold = -1
                    .FontColor = Color.Blue
                    .FontName = "Symbol"
                    .FontItalic = 0
                    .FontUnder = 0
            End Select
        End With

    End Sub

    ''' <summary>
    ''' Clamps a proposed cursor column so it never lands inside a prefix. On a node's first
    ''' paragraph, any column below PrefixLength becomes PrefixLength; on a note's first paragraph,
    ''' any column below 2 becomes 2. Example: with prefix length 5, a requested column 3 gives 5,
    ''' and column 8 is returned unchanged. Continuation paragraphs, and paragraphs outside nodes
    ''' and notes, are returned unchanged.
    ''' </summary>
    Private Function setCursorPos(ByVal cp As Integer, ByVal cc As Integer) As Integer
        ' cp = cursor paragraph
        ' cc = cursor char
        Dim ccNode As BrainStormer.ConceptNode

        ccNode = conMap.nodeAt(cp)
        Dim newCc As Integer
        newCc = cc

        If ccNode IsNot Nothing Then
            If ccNode.ParNumber = cp And cc < ccNode.PrefixLength Then
                newCc = ccNode.PrefixLength
            End If
        Else
            ccNode = conMap.noteAt(cp)
            If ccNode IsNot Nothing Then
                If ccNode.Note.ParNumber = cp And cc < 2 Then
                    newCc = 2
                End If
            End If
        End If

        Return newCc
    End Function

    '
    ' Method to check the current level of the node against the maxLevel of nodes permitted be added to the outline
    '
    Public Function checkSubTopicStatus(ByVal curNode As BrainStormer.ConceptNode) As Boolean
        'if the level of the subnode is the same as the maxLevel permitted to be added to the outline
        'disable subtopic button
        If curNode.Level + 1 = maxLevel Then
            ' Example: for a node at level 19, 19 + 1 equals maxLevel (20), so subtopics are
            ' disabled. Any shallower node allows them.
            Return False

        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Up is allowed when prevTopic finds something on the paragraph just above the node's first
    ''' paragraph. A node on paragraph 0 gives False.
    ''' </summary>
    Private Function checkUpStatus(ByVal curNode As BrainStormer.ConceptNode) As Boolean
        Dim val As Boolean = True
        With textbox

            Dim temp As BrainStormer.ConceptNode = prevTopic(curNode)

            If temp Is Nothing Then
                val = False
            End If

        End With
        Return val
    End Function

    ''' <summary>
    ''' Down is allowed when nextTopic finds a later node outside this node's subtree.
    ''' </summary>
    Private Function checkDownStatus(ByVal curNode As BrainStormer.ConceptNode) As Boolean
        Dim val As Boolean = True
        With textbox

            Dim temp As BrainStormer.ConceptNode = nextTopic(curNode)
            If temp Is Nothing Then
                val = False
            End If

        End With
        Return val

    End Function

    ''' <summary>
    ''' Left is allowed only for nodes that have a tree parent, which matches DoLeftClick doing
    ''' nothing without one.
    ''' </summary>
    Private Function checkLeftStatus(ByVal curNode As BrainStormer.ConceptNode) As Boolean
        With textbox


            Dim parentNode As BrainStormer.ConceptNode
            parentNode = curNode.GetTreeParent

            If parentNode Is Nothing Then
                Return False

            Else
                Return True
            End If

        End With
    End Function

    ''' <summary>
    ''' Right is allowed when an earlier sibling exists. SiblingOrderEx is read as a 1-based
    ''' position among the tree parent's children, with 0 meaning no parent: order 2 or more allows
    ''' Right, and order 1 (first child) forbids it. For a parentless node, the map's
    ''' topLevelSiblingOrder decides in the same way. Any other value reaches the end without a
    ''' Return and yields the default False.
    ''' </summary>
    Private Function checkRightStatus(ByVal curNode As BrainStormer.ConceptNode) As Boolean
        With textbox
            'check if current selection has a parent and it has a sibling order higher than 1
            Dim parentNode As BrainStormer.ConceptNode
            parentNode = curNode.GetTreeParent

            Dim sibOrderVal As Integer
            sibOrderVal = curNode.SiblingOrderEx


            If sibOrderVal > 1 Then
                Return True

            ElseIf sibOrderVal = 1 Then
                'in this case, the current selection would be the 1st child
                Return False

            ElseIf sibOrderVal = 0 Then
                'if it doesn't have a parent then
                'check if current selection can become a child.  Have to check whether the root is actually "above" this node at the same level and choose that as the potential parent
                Dim TlsiblingOrder As Integer
                TlsiblingOrder = cm.topLevelSiblingOrder(curNode)
                If TlsiblingOrder > 1 Then
                    Return True
                Else
                    Return False
                End If
            Else
                'error checking for sibOrderVal>1, ==0, 1
            End If


        End With
    End Function
    ''' <summary>
    ''' Sets BtnDelete.EnableClick rather than returning a result; callers in this class ignore the
    ''' Boolean. Deleting is enabled for any node below level 0. For a level-0 node, it is enabled
    ''' only when the map is not a single-root tree, so the root of a single tree cannot be deleted
    ''' from here.
    ''' </summary>
    Public Function checkDeleteStatus(ByVal curNode As BrainStormer.ConceptNode) As Boolean
        With textbox
            ' do not delete anything if there is only one node in the outline.

            Dim enableDel As Boolean = False
            If curNode.Level <> 0 Then
                enableDel = True
            Else
                'check if outline is a multi-tree case.  If it is a SingleRootOutline, can't delete root node
                Dim singleTree As Boolean = cm.hasSingleRootTree()
                If singleTree = False Then
                    enableDel = True
                End If

            End If

            BtnDelete.EnableClick = enableDel

        End With
    End Function

    ''' <summary>
    ''' Refreshes each button and its matching menu item from the node under the cursor. On a note
    ''' paragraph or outside any node, the Subtopic, Left, Right, Up and Down states keep their
    ''' previous values. The Delete state is updated only on node paragraphs.
    ''' </summary>
    Private Sub checkButtonStatus()
        With textbox

            Dim cNode As BrainStormer.ConceptNode
            cNode = cm.nodeAt(.CurPar)

            If cNode IsNot Nothing Then
                BtnSubTopic.EnableClick = checkSubTopicStatus(cNode)
                mnuOutlineSubtopic.Enabled = BtnSubTopic.EnableClick

                BtnLeft.EnableClick = checkLeftStatus(cNode)
                mnuOutlineLeft.Enabled = BtnLeft.EnableClick

                BtnRight.EnableClick = checkRightStatus(cNode)
                mnuOutlineRight.Enabled = BtnRight.EnableClick

                BtnUp.EnableClick = checkUpStatus(cNode)
                mnuOutlineUp.Enabled = BtnUp.EnableClick

                BtnDown.EnableClick = checkDownStatus(cNode)
                mnuOutlineDown.Enabled = BtnDown.EnableClick

            End If
            Dim cTopLevelNode As BrainStormer.ConceptNode
            cTopLevelNode = cm.nodeAt(.CurPar)

            If cTopLevelNode IsNot Nothing Then
                checkDeleteStatus(cTopLevelNode)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Appends one decimal digit in Roman form, using the ten, five and one letters of that place.
    ''' Example for the tens place (C, L, X): 4 gives "XL", 9 gives "XC", 7 gives "LXX". A digit of
    ''' 0, or any value outside 1 to 9, appends nothing.
    ''' </summary>
    Private Function AddRomanDigits(ByVal result As String, ByVal arabic_digit As Integer, ByVal ten_letter As String, ByVal five_letter As String, ByVal one_letter As String) As String
        Select Case arabic_digit
            Case 1
                result &= one_letter
            Case 2
                result &= one_letter & one_letter
            Case 3
                result &= one_letter & one_letter & one_letter
            Case 4
                result &= one_letter & five_letter
            Case 5
                result &= five_letter
            Case 6
                result &= five_letter & one_letter
            Case 7
                result &= five_letter & one_letter & one_letter
            Case 8
                result &= five_letter & one_letter & one_letter & one_letter
            Case 9
                result &= one_letter & ten_letter
        End Select

        Return result
    End Function
    '
    ' Method to convert numbers to roman numerals
    '
    Private Function ArabicToRoman(ByVal arabic_string As String, ByVal upperCase As Boolean) As String
        ' Converts a number to Roman numerals place by place: thousands as repeated M, then
        ' hundreds, tens and ones through AddRomanDigits. Example: 14 has no thousands or
        ' hundreds; the tens digit 1 gives "X" and the ones digit 4 gives "IV", so the result is
        ' "XIV", or "xiv" in lower case. Integer counters passed in become the String parameter
        ' and are converted back with CInt. An empty string, or 0, gives an empty result.
        Dim number As Long
        Dim digit As Long
        Dim result As String = ""
        Dim i As Integer

        ' If the string is empty, return empty.
        If Len(arabic_string) = 0 Then Return ""

        ' Get the number.
        number = CInt(arabic_string)

        ' thousands
        digit = number \ 1000
        number = number - digit * 1000

        For i = 0 To digit - 1
            If upperCase Then
                result = result & "M" ' will need to change if thousands digit exceeds 3. (This would never be the case.)
            Else
                result = result & "m" ' will need to change if thousands digit exceeds 3. (This would never be the case.)
            End If
        Next i

        ' hundreds
        digit = number \ 100
        number = number - digit * 100
        If upperCase Then
            result = AddRomanDigits(result, digit, "M", "D", "C")
        Else
            result = AddRomanDigits(result, digit, "m", "d", "c")
        End If

        ' Add the tens digit.
        digit = number \ 10
        number = number - digit * 10
        If upperCase Then
            result = AddRomanDigits(result, digit, "C", "L", "X")
        Else
            result = AddRomanDigits(result, digit, "c", "l", "x")
        End If

        ' Add the ones digit.
        digit = number
        If upperCase Then
            result = AddRomanDigits(result, digit, "X", "V", "I")
        Else
            result = AddRomanDigits(result, digit, "x", "v", "i")
        End If

        Return result
    End Function
    ''' <summary>
    ''' Converts a count to letters in bijective base 26: 1 to 26 give A to Z, 27 gives AA, 52 gives
    ''' AZ, and 53 gives BA. It finds the place of the leading letter, appends that letter, and
    ''' recurses on the remainder, appending to result, which callers clear beforehand. num must be
    ''' at least 1; the counters passed here always are, because they are incremented before use.
    ''' </summary>
    Private Sub ArabicToAlpha(ByVal num As Integer, ByRef result As String, ByVal upperCase As Boolean)

        'determine max range of alphabet
        'starts 'A'
        Dim range As Integer = 1
        Dim zeroFlag As String = ""
        ' range grows until 26^range is at least num, then drops by one to become the exponent of
        ' the leading letter's place. For 27, range goes 1, 2, then back to 1.
        Do While num > 26 ^ range
            range += 1
        Loop

        range = range - 1
        If range >= 1 Then
            zeroFlag = ""

            'setup the quantity of letters needed to count to the range  i.e. AA, BB, CC = 3 letters
            Dim i As Integer
            ' i - 1 ends as the leading letter's value: the count of whole 26^range blocks below
            ' num. For 53, the test first holds at i = 3 (53 < 78), giving counter 2 and diff 1,
            ' so "B" is written and the recursion writes "A".
            For i = 1 To 26
                If num < ((26 ^ range) * i) Then Exit For
            Next

            Dim counter As Integer = i - 1
            Dim diff As Integer
            If counter <> 0 Then
                'find out the letter of AA, BB, CC... ZZ that applies to the index
                diff = num - (26 ^ (range)) * (counter)
                ' A remainder of exactly 0 means the lower places must read Z. The leading letter
                ' is lowered by one, and the remainder becomes a full 26^range. For 52, counter 2
                ' becomes 1 and diff becomes 26, which gives "A" and then "Z".
                If diff = 0 Then
                    counter -= 1
                    diff = num - (26 ^ (range)) * (counter)
                End If
                ' The leading letter comes from findAlpha when the remainder reaches 26^(range -
                ' 1); otherwise, Z is appended instead. The recursive call then handles the
                ' remainder.
                If diff >= 26 ^ (range - 1) Then
                    If upperCase Then
                        'insert the letter
                        result &= findAlpha(counter)
                    Else
                        result &= findAlpha(counter).ToLower
                    End If
                Else
                    If upperCase Then
                        result &= "Z"
                    Else
                        result &= "z"
                    End If

                End If

                'recurse
                ArabicToAlpha(diff, result, upperCase)
            Else
                If upperCase Then
                    result &= "Z"
                Else
                    result &= "z"
                End If
            End If
        Else
            ' Single-letter case, for num from 1 to 26.
            If upperCase Then
                result &= findAlpha(num)
            Else
                result &= findAlpha(num).ToLower
            End If
        End If
    End Sub

    ''' <summary>
    ''' Maps 1 to A through 26 to Z. A num outside 1 to 26 indexes outside the array and throws.
    ''' </summary>
    Private Function findAlpha(ByVal num As Long) As String
        Dim alpha() = {"A", "B", "C", "D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O", "P", "Q", "R", "S", "T", "U", "V", "W", "X", "Y", "Z"}
        Return alpha(num - 1)
    End Function


    ' Selects all the topic text when "select" is clicked.
    Public Sub SelectAllTopics()
        ' Selects the caption of the node under the cursor in the active document's TextBox3, from
        ' just after its prefix to its last caption paragraph, and sets entireNodeSelected. The
        ' cursor must be on a node paragraph; on a note paragraph, nodeAt returns Nothing and the
        ' property accesses throw.
        Dim activeTag As Short
        activeTag = ActiveDocumentTag()
        With Document(activeTag)

            Dim cNode As BrainStormer.ConceptNode
            cNode = cm.nodeAt(.TextBox3.CurPar)
            .TextBox3.CurPar = cNode.ParNumber
            .TextBox3.CurChar = CShort(cNode.PrefixLength)
            ' ParNumber + ParTotal - 1 is the node's last caption paragraph, because ParTotal also
            ' counts the paragraph where the next item starts. Column 30000 is used as the end
            ' column on that paragraph.
            .TextBox3.SelToPar = cNode.ParNumber + cNode.ParTotal - 1
            .TextBox3.SelToChar = CShort(30000)
            .entireNodeSelected = True
            .outlinePalNew.checkDeleteStatus(cNode)

        End With
    End Sub

    '
    ' This method takes in the paragraph number of the current selected node/note
    ' as well as the current font, size and its bolded, italics and underlined
    ' boolean value.  It returns an integer value where 0 = no change needed to
    ' the font data in the concept map node, 1 = change made, and -1 = error.
    '
    Public Function SetSelFontData(ByVal Par As Integer, ByVal fontName As String, ByVal fontSize As Short, ByVal sBold As Short, ByVal sItalic As Short, ByVal sUnderlined As Short) As Integer
        ' Compares the requested font settings with the node's stored Font. When they differ, it
        ' replaces Font and rebuilds the outline. An empty name or a non-positive size keeps the
        ' stored value. For bold, italic and underline, -1 keeps the stored flag, 1 sets it, and
        ' any other value clears it. A note paragraph updates the owning node's Font.
        Dim changeMade As Boolean = False
        Dim ccNode As BrainStormer.ConceptNode
        ccNode = cm.nodeAt(Par)
        If ccNode Is Nothing Then
            ccNode = cm.noteAt(Par)
            If ccNode Is Nothing Then
                Return -1
            End If
        End If

        Dim n As String
        Dim s As Short
        Dim st As FontStyle
        n = ccNode.Font.FontFamily.Name
        s = CShort(ccNode.Font.SizeInPoints)
        st = FontStyle.Regular

        If fontName = "" Then
            n = ccNode.Font.FontFamily.Name
        Else
            n = fontName
            If n <> ccNode.Font.FontFamily.Name Then
                changeMade = True
            End If
        End If
        If fontSize > 0 Then
            s = fontSize
            If s <> ccNode.Font.SizeInPoints Then
                changeMade = True
            End If
        Else
            s = CShort(ccNode.Font.SizeInPoints)
        End If
        st = FontStyle.Regular
        ' And binds tighter than Or, so this is st Or (Bold And stored style), which copies the
        ' stored bold flag. Example: a stored style of Bold plus Italic gives Bold here. -1 never
        ' flags a change.
        If sBold = -1 Then
            st = st Or FontStyle.Bold And ccNode.Font.Style
        Else
            If sBold = 1 Then
                st = st Or FontStyle.Bold
            End If
            If (st And FontStyle.Bold) <> (ccNode.Font.Style And FontStyle.Bold) Then
                changeMade = True
            End If
        End If
        If sItalic = -1 Then
            st = st Or FontStyle.Italic And ccNode.Font.Style
        Else
            If sItalic = 1 Then
                st = st Or FontStyle.Italic
            End If
            If (st And FontStyle.Italic) <> (ccNode.Font.Style And FontStyle.Italic) Then
                changeMade = True
            End If
        End If
        If sUnderlined = -1 Then
            st = st Or FontStyle.Underline And ccNode.Font.Style
        Else
            If sUnderlined = 1 Then
                st = st Or FontStyle.Underline
            End If
            If (st And FontStyle.Underline) <> (ccNode.Font.Style And FontStyle.Underline) Then
                changeMade = True
            End If
        End If

        ' UpdateOutline moves the cursor to paragraph 0, so the selection start and length are
        ' saved before the rebuild and put back after it.
        If changeMade Then
            ccNode.Font = New Font(n, CSng(s), st)
            Dim origSelLen As Integer
            Dim origSelStrt As Integer
            origSelLen = OutLineTextBox.SelLength
            origSelStrt = OutLineTextBox.SelStart
            UpdateOutline()
            OutLineTextBox.SelStart = origSelStrt
            OutLineTextBox.SelLength = origSelLen
            Return 1
        Else
            Return 0
        End If
    End Function
    '
    ' This method takes in the paragraph number of the current selected node/note
    ' as well as the current font name it is currently displayed in.  It returns an integer value
    ' where   o = no change needed to the font data in the concept map node,
    '         1 = change made, and   -1 = error.
    ''
    Public Function ChangeSelFont(ByVal Par As Integer, ByVal fontName As String) As Integer
        ' Applies a font name to the current selection. When Par is on a node paragraph, it then
        ' re-reads the node's whole caption as formatted text into Caption, so the map keeps the
        ' new formatting. On a note paragraph, nothing is applied and 1 is returned; -1 is
        ' returned only when Par is on neither a node nor a note. The original selection is
        ' restored at the end.
        Dim changeMade As Boolean = False
        Dim ccNode As BrainStormer.ConceptNode
        Dim selL As Integer
        selL = OutLineTextBox.SelLength
        Dim selS As Integer
        selS = OutLineTextBox.SelStart
        ccNode = cm.nodeAt(Par)

        If ccNode Is Nothing Then
            ccNode = cm.noteAt(Par)
            If ccNode Is Nothing Then
                Return -1
            End If

        Else
            textbox.FontName = fontName
            OutLineTextBox.SelLength = 0

            ' Each caption paragraph's left indent is saved and set to 0. The caption is selected
            ' from after the prefix to the end of its last paragraph and read back, and then the
            ' saved indents are restored. The indents are therefore zero at the moment the caption
            ' is read.
            Dim locIndent(ccNode.ParTotal - 1) As Short
            For i As Integer = 0 To (ccNode.ParTotal - 1)
                textbox.CurPar = ccNode.ParNumber + i
                locIndent(i) = CShort(textbox.LeftIndent)
                textbox.LeftIndent = 0
            Next
            textbox.CurPar = ccNode.ParNumber
            textbox.CurChar = CShort(ccNode.PrefixLength)
            textbox.SelToPar = ccNode.ParNumber + ccNode.ParTotal - 1
            textbox.SelToChar = CShort(30000)
            ccNode.Caption = textbox.SelFText
            For i As Integer = 0 To (ccNode.ParTotal - 1)
                textbox.CurPar = ccNode.ParNumber + i
                textbox.LeftIndent = locIndent(i)
            Next

        End If
        OutLineTextBox.SelStart = selS
        OutLineTextBox.SelLength = selL

        Return 1

    End Function

    ' This method takes in the paragraph number of the current selected node/note
    ' as well as the current font size it is currently displayed in.  It returns an integer value
    ' where   o = no change needed to the font data in the concept map node,
    '         1 = change made, and   -1 = error.
    Public Function ChangeSelFontSize(ByVal Par As Integer, ByVal fsize As Integer) As Integer
        ' Same steps as ChangeSelFont, with a point size instead of a font name: the size is
        ' applied to the selection and then captured into the node's Caption.
        Dim changeMade As Boolean = False
        Dim ccNode As BrainStormer.ConceptNode
        Dim selL As Integer
        selL = OutLineTextBox.SelLength
        Dim selS As Integer
        selS = OutLineTextBox.SelStart
        ccNode = cm.nodeAt(Par)

        If ccNode Is Nothing Then
            ccNode = cm.noteAt(Par)
            If ccNode Is Nothing Then
                Return -1
            End If
        Else
            textbox.FontSize = CShort(fsize)
            OutLineTextBox.SelLength = 0

            Dim locIndent(ccNode.ParTotal - 1) As Short
            For i As Integer = 0 To (ccNode.ParTotal - 1)
                textbox.CurPar = ccNode.ParNumber + i
                locIndent(i) = CShort(textbox.LeftIndent)
                textbox.LeftIndent = 0
            Next
            textbox.CurPar = ccNode.ParNumber
            textbox.CurChar = CShort(ccNode.PrefixLength)
            textbox.SelToPar = ccNode.ParNumber + ccNode.ParTotal - 1
            textbox.SelToChar = CShort(30000)
            ccNode.Caption = textbox.SelFText
            For i As Integer = 0 To (ccNode.ParTotal - 1)
                textbox.CurPar = ccNode.ParNumber + i
                textbox.LeftIndent = locIndent(i)
            Next
        End If
        OutLineTextBox.SelStart = selS
        OutLineTextBox.SelLength = selL
        Return 1

    End Function

    ''' <summary>
    ''' Pops the latest snapshot and makes it the current map. Returns False when the stack is empty
    ''' or the pop yields Nothing. On success, the prefix menu check mark is moved if the restored
    ''' label differs, the outline is rebuilt, and the cursor returns to the ParLoc and CharLoc
    ''' recorded when the snapshot was taken.
    ''' </summary>
    Public Function Undo() As Boolean

        Dim oldPrefix As Integer

        If (outlineCMUndo.UndoCount = 0) Then
            Undo = False
            Exit Function
        End If

        oldPrefix = cm.PrefixLabel
        ' take care that the activeTag changes according to undo.  (not to the focused forms tag at this moment.)
        Dim t As BrainStormer.ConceptMap
        t = outlineCMUndo.Undo

        If t Is Nothing Then
            Undo = False
        Else

            'save the current prefixLabel flag  
            cm = t

            Dim newPrefix As Integer
            newPrefix = cm.PrefixLabel

            ' Check marks are moved only when the restored snapshot has a different label; the map
            ' itself already carries the restored label.
            If oldPrefix <> newPrefix Then
                toggleLastChecked(oldPrefix)
                'check the previous prefix  against the current prefix
                checkCurrentPref(newPrefix)
            End If
            UpdateOutline()

            ' ParLoc and CharLoc were written onto the map by SetUndoPoint just before the map was
            ' saved.
            textbox.CurPar = cm.ParLoc
            textbox.CurChar = CShort(cm.CharLoc)
            Undo = True
        End If

    End Function

    ''' <summary>
    ''' Empties the undo stack without touching the map or the text.
    ''' </summary>
    Public Sub ClearUndo()

        outlineCMUndo.ClearUndo()

    End Sub
    '
    ' Capture the current state of the conceptMap  for use in the undo process
    '
    Public Sub SetUndoPoint()
        ' Writes the cursor position onto the map before saving it, so Undo can restore the cursor
        ' along with the map. The edit methods call this before changing the tree or the label, so
        ' the snapshot holds the state from before the edit.
        conMap.ParLoc = textbox.CurPar
        conMap.CharLoc = textbox.CurChar
        outlineCMUndo.SaveStateForUndo(conMap)
    End Sub
    '
    ' Capture the current state of the conceptMap  for use in the undo process
    '
    Public Sub SetUndoPoint(ByVal curpar As Integer, ByVal curchar As Integer)
        ' Records the given paragraph and column in the snapshot instead of the textbox cursor.
        conMap.ParLoc = curpar
        conMap.CharLoc = curchar
        outlineCMUndo.SaveStateForUndo(conMap)
    End Sub


    Public Sub UnsetUndoPoint()

        outlineCMUndo.RemoveStateForUndo()

    End Sub

    ''' <summary>
    ''' Keeps the palette on screen after every move. First, the union of all screens' working areas
    ''' is built. Then the location is clamped so the form fits inside that union. Finally, the
    ''' top-left point is clamped to the bounds of the screen that contains it. Location is
    ''' reassigned only when it changed, so the Move raised by the correction finds nothing left to
    ''' change.
    ''' </summary>
    Private Sub frmOutlinePal_Move(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Move
        'Keep form from capturing any portion of itself offscreen
        Dim workArea As OCR.Rect

        'Get total work area
        For Each workingArea In Screen.AllScreens
            ' Each screen's working area widens workArea. Example: screens spanning 0 to 1920 and
            ' 1920 to 3840 give left 0 and right 3840.
            If workingArea.WorkingArea.Left < workArea.left Then workArea.left = workingArea.WorkingArea.Left
            If workArea.right < workingArea.WorkingArea.Right Then workArea.right = workingArea.WorkingArea.Right
            If workingArea.WorkingArea.Top < workArea.top Then workArea.top = workingArea.WorkingArea.Top
            If workArea.bottom < workingArea.WorkingArea.Bottom Then workArea.bottom = workingArea.WorkingArea.Bottom
        Next

        ' Horizontal check example: with right at 3840 and the form 302 pixels wide, any X above
        ' 3538 becomes 3538, and any X left of the union's left edge is moved to that edge.
        Dim formLoc As Point = Me.Location

        'Limit title bar to within work area
        If formLoc.X > workArea.right - Me.Width Then formLoc.X = workArea.right - Me.Width _
        Else If formLoc.X < workArea.left Then formLoc.X = workArea.left

        ' Vertically, the top edge is checked first, and then the bottom edge minus the form's
        ' height.
        If formLoc.Y < workArea.top Then formLoc.Y = workArea.top _
        Else If formLoc.Y > workArea.bottom - Me.Height Then formLoc.Y = workArea.bottom - Me.Height

        'Limit title bar to screen that holds most of it
        Dim formScreen As Screen = Screen.FromPoint(formLoc)
        ' Screen.FromPoint picks the screen holding the top-left corner. The corner is then kept
        ' within that screen's full bounds, not its working area.
        If formLoc.X > formScreen.Bounds.Right Then formLoc.X = formScreen.Bounds.Right _
        Else If formLoc.X < formScreen.Bounds.Left Then formLoc.X = formScreen.Bounds.Left

        If formLoc.Y < formScreen.Bounds.Top Then formLoc.Y = formScreen.Bounds.Top _
        Else If formLoc.Y > formScreen.Bounds.Bottom Then formLoc.Y = formScreen.Bounds.Bottom

        'Update form location
        If formLoc <> Me.Location Then Me.Location = formLoc
    End Sub

    '
    ' Move the selected node above the previous topic
    '
    Private Sub BtnUp_Click(ByVal sender As Object, ByVal e As EventArgs)

        DoUpClick()

    End Sub

    ''' <summary>
    ''' Moves the node under the cursor, together with its subtree, in front of the item that
    ''' prevTopic finds, and restores the cursor relative to the node as DoLeftClick does. Nothing
    ''' happens on a note paragraph or when prevTopic returns Nothing.
    ''' </summary>
    Public Sub DoUpClick()

        With textbox
            Dim cNode As BrainStormer.ConceptNode
            cNode = cm.nodeAt(.CurPar)

            If cNode IsNot Nothing Then
                Dim pNode As BrainStormer.ConceptNode
                pNode = prevTopic(cNode)

                If pNode IsNot Nothing Then


                    Dim cPar, cPos As Integer
                    cPar = .CurPar - cNode.ParNumber

                    If cPar = 0 Then
                        cPos = OutLineTextBox.CurChar - cNode.PrefixLength
                    Else
                        cPos = OutLineTextBox.CurChar
                    End If

                    SetUndoPoint()

                    Dim p As BrainStormer.ConceptNode
                    p = cNode.GetTreeParent

                    If p IsNot Nothing Then cNode.DeleteParent(p)

                    Dim pParent As BrainStormer.ConceptNode
                    pParent = pNode.GetTreeParent

                    If pParent IsNot Nothing Then
                        ' Inserting at pNode's order minus one puts cNode just before pNode.
                        ' Example: for leaf siblings A, B, C (orders 1, 2, 3), moving C up removes
                        ' it and then inserts it at index 1, giving A, C, B.
                        pParent.InsertChild(pNode.SiblingOrderEx - 1, cNode, True)
                    Else
                        ' Top-level case: cNode is taken out of the Nodes list and reinserted at
                        ' pNode's index, which places it just before pNode.
                        cm.Nodes.Remove(cNode)
                        cm.Nodes.Insert(cm.Nodes.IndexOf(pNode), cNode)
                    End If

                    UpdateOutline()

                    .CurPar = cNode.ParNumber + cPar
                    If cPar = 0 Then
                        .CurChar = CShort(cNode.PrefixLength + cPos)
                    Else
                        .CurChar = CShort(cPos)
                    End If

                End If
            End If
        End With
    End Sub

    '
    ' Move the selected node below the next topic
    '
    Private Sub BtnDown_Click(ByVal sender As Object, ByVal e As EventArgs)

        DoDownClick()

    End Sub

    ''' <summary>
    ''' Moves the node under the cursor to just after the node that nextTopic finds, keeping the
    ''' cursor's relative position. Nothing happens on a note paragraph or when there is no next
    ''' topic.
    ''' </summary>
    Public Sub DoDownClick()

        With textbox
            Dim cNode As BrainStormer.ConceptNode

            cNode = cm.nodeAt(.CurPar)

            If cNode IsNot Nothing Then

                Dim nNode As BrainStormer.ConceptNode
                nNode = nextTopic(cNode)

                If nNode IsNot Nothing Then

                    Dim cPar, cPos As Integer
                    cPar = .CurPar - cNode.ParNumber

                    If cPar = 0 Then
                        cPos = OutLineTextBox.CurChar - cNode.PrefixLength
                    Else
                        cPos = OutLineTextBox.CurChar
                    End If

                    SetUndoPoint()

                    Dim p As BrainStormer.ConceptNode
                    p = cNode.GetTreeParent

                    If p IsNot Nothing Then
                        cNode.DeleteParent(p)
                    End If


                    Dim nParent As BrainStormer.ConceptNode
                    nParent = nNode.GetTreeParent

                    If nParent IsNot Nothing Then
                        ' cNode is detached first, which shifts its later siblings down by one;
                        ' inserting at nNode's new order then places cNode just after nNode.
                        ' Example: for A, B, C, moving B down leaves A, C with C at order 2, and
                        ' inserting at index 2 gives A, C, B.
                        nParent.InsertChild(nNode.SiblingOrderEx, cNode, True)
                    Else
                        ' Top-level case: cNode is reinserted one past nNode's index, which places
                        ' it right after nNode.
                        cm.Nodes.Remove(cNode)
                        cm.Nodes.Insert(cm.Nodes.IndexOf(nNode) + 1, cNode)
                    End If

                    UpdateOutline()

                    .CurPar = cNode.ParNumber + cPar
                    If cPar = 0 Then
                        .CurChar = CShort(cNode.PrefixLength + cPos)
                    Else
                        .CurChar = CShort(cPos)
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Copies the entire outline text to the clipboard through the control's ClipboardAction and
    ''' then restores the previous selection. No undo point is taken, since the map does not change.
    ''' </summary>
    Sub DoCopyAllClick()

        With textbox

            ' selection cursor
            Dim ss, sl As Integer


            ' Save selection cursor
            ss = .SelStart
            sl = .SelLength

            ' Select all text
            .SelStart = 0
            .SelLength = .TextLength()

            ' Copy all text
            .ClipboardAction = ATX45Lib.enumClipboardAction.enumClipboardAction_Copy

            ' Restore selection cursor
            .SelLength = 0
            ' The selection is collapsed before SelStart is restored, so the saved start and
            ' length are re-applied from a clean state.
            .SelStart = ss
            .SelLength = sl

        End With


    End Sub


    '
    ' Return the next topic as on the *same level*
    '
    Public Function nextTopic(ByRef cn As BrainStormer.ConceptNode) As BrainStormer.ConceptNode
        ' Finds the first node after cn's block that lies outside cn's subtree. From a node, it
        ' jumps to the paragraph after its caption block, and if a note starts there, it jumps
        ' past the note block as well. Descendants met along the way are stepped over by
        ' continuing from them. It returns Nothing when it reaches a paragraph where nodeAt finds
        ' no node. cn itself is never reassigned.
        Dim tempcNode As BrainStormer.ConceptNode = cn

        Do While tempcNode IsNot Nothing

            Dim n0 As BrainStormer.ConceptNode
            n0 = cm.noteAt(tempcNode.ParNumber + tempcNode.ParTotal)

            If n0 IsNot Nothing Then
                tempcNode = cm.nodeAt(n0.Note.ParNumber + n0.Note.ParTotal)
            Else
                tempcNode = cm.nodeAt(tempcNode.ParNumber + tempcNode.ParTotal)
            End If

            If tempcNode IsNot Nothing Then

                If Not cm.TreeContains(cn, tempcNode) Then
                    Exit Do
                End If
            End If
        Loop

        Return tempcNode
    End Function

    '
    ' Return the prev topic as on the *same level*
    '

    Public Function prevTopic(ByRef cn As BrainStormer.ConceptNode) As BrainStormer.ConceptNode
        ' Looks at the paragraph just above cn's first paragraph. It returns the note owner that
        ' noteAt reports there, or else the node that nodeAt reports; paragraph 0 gives Nothing.
        ' The level of the result is not compared with cn's.
        Dim tempcNode As BrainStormer.ConceptNode = cn

        If tempcNode.ParNumber = 0 Then
            tempcNode = Nothing
        Else

            Dim n0 As BrainStormer.ConceptNode
            n0 = cm.noteAt(tempcNode.ParNumber - 1)

            If n0 IsNot Nothing Then
                tempcNode = n0
            Else
                tempcNode = cm.nodeAt(tempcNode.ParNumber - 1)
            End If
        End If

        Return tempcNode
    End Function

    Private Sub BtnDraftFromOutline_Click(sender As Object, e As EventArgs)
        doFromOutline()
    End Sub

    ''' <summary>
    ''' Entering the panel gives the palette focus and refreshes the button states for the current
    ''' outline paragraph.
    ''' </summary>
    Private Sub Panel_MouseEnter(sender As Object, e As EventArgs)
        Me.Focus()
        checkButtonStatus()
    End Sub

    Private Sub Panel_MouseLeave(sender As Object, e As EventArgs)
        If OutLineTextBox Is Nothing Then Exit Sub

        ' MouseLeave also fires when the pointer moves from the panel onto one of its buttons. If
        ' the pointer is still inside the panel's client rectangle, focus stays on the palette;
        ' otherwise, focus goes back to the outline.
        If sender.ClientRectangle.Contains(PointToClient(Control.MousePosition)) Then Exit Sub

        OutLineTextBox.Focus()
    End Sub


    ''' <summary>
    ''' Drop-down with one checkable item per prefix label, in the order Numeric, Legal, Bullets,
    ''' Roman numerals, Alpha, No prefix. The form wires each item's Click and keeps only the
    ''' current label checked, because CheckOnClick alone does not uncheck the other items.
    ''' </summary>
    Public Class PrefixMenu
        Inherits ToolStripDropDownMenu

        Public Property Numeric As ToolStripMenuItem
        Public Property Legal As ToolStripMenuItem
        Public Property Bullets As ToolStripMenuItem
        Public Property RomanNumerals As ToolStripMenuItem
        Public Property AlphaNumerals As ToolStripMenuItem
        Public Property NoPrefix As ToolStripMenuItem

        Public Sub New()
            Initialize()
        End Sub

        Private Sub Initialize()
            ' Item captions come from the localized message table through LocaleModule.GetMsg.
            Numeric = New ToolStripMenuItem() With {.CheckOnClick = True, .Text = LocaleModule.GetMsg(7509)}
            Items.Add(Numeric)

            Legal = New ToolStripMenuItem() With {.CheckOnClick = True, .Text = LocaleModule.GetMsg(7505)}
            Items.Add(Legal)

            Bullets = New ToolStripMenuItem() With {.CheckOnClick = True, .Text = LocaleModule.GetMsg(7501)}
            Items.Add(Bullets)

            RomanNumerals = New ToolStripMenuItem() With {.CheckOnClick = True, .Text = LocaleModule.GetMsg(7514)}
            Items.Add(RomanNumerals)

            AlphaNumerals = New ToolStripMenuItem() With {.CheckOnClick = True, .Text = LocaleModule.GetMsg(7500)}
            Items.Add(AlphaNumerals)

            NoPrefix = New ToolStripMenuItem() With {.CheckOnClick = True, .Text = LocaleModule.GetMsg(7507)}
            Items.Add(NoPrefix)
        End Sub
    End Class

End Class
End Namespace
