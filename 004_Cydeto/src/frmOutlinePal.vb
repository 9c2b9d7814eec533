' Shows a ConceptMap as an editable, prefixed outline in a rich-text control, and lets the user
' add, delete, promote, demote, reorder and annotate topics from a toolbar and menus. The
' structural commands share one path: find the topic under the caret with cm.nodeAt (or its note
' owner with cm.noteAt), snapshot the map with SetUndoPoint, change the tree or the top-level
' Nodes list, rebuild the whole text with UpdateOutline, then put the caret back using the
' ParNumber and PrefixLength the rebuild just wrote. Those position fields are only correct right
' after a rebuild, so anything reading them after a change must run after UpdateOutline. Prefix
' styles are small integer codes in cm.PrefixLabel, mirrored by check marks on the prefix menu.
' The undo stack holds whole map states; it is created on Load and cleared on close.
Option Explicit On

Imports System.Drawing.Drawing2D
Imports ATX45Lib
Imports AxATX45Lib
Imports BrainStormer

''' <summary>
''' conMap and OutLineTextBox must both be set before the form loads, because Load reads
''' cm.PrefixLabel and every command writes into the text box without checking for Nothing.
''' </summary>
Public Class frmOutlinePal

#Region "Declarations"

    ''' <summary>
    ''' The map being edited. Undo swaps in the map returned by the undo stack, so this is not one
    ''' fixed object for the form's lifetime.
    ''' </summary>
    Private cm As ConceptMap
    ''' <summary>
    ''' The same field backs the OutLineTextBox property, so code that uses textbox and code that
    ''' uses OutLineTextBox work on the same control.
    ''' </summary>
    Private textbox As AxATX45
    ''' <summary>
    ''' Codes stored in cm.PrefixLabel. BumpPrefixLabel, checkCurrentPref, toggleLastChecked and
    ''' fontButton use the same numbers as literals, so the constants and those literals must be
    ''' changed together.
    ''' </summary>
    Const NUMERIC = 3
    Const LEGAL = 1
    Const BULLETS = 2
    Const ROMANNUMERALS = 0
    Const ALPHANUMERALS = 4
    Const NOPREFIX = 5

    ''' <summary>
    ''' Roles passed to setOutlineFont to style one selected run. NODEMINUS and NODEPLUS get
    ''' identical styling, and fontButton passes NODEPLUS for both the expanded and the collapsed
    ''' button text.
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
    ''' Created in Load. Undo, ClearUndo and SetUndoPoint use it without a Nothing check, so they
    ''' need Load to have run first.
    ''' </summary>
    Public outlineCMUndo As ConceptMapUndo
    ''' <summary>
    ''' Depth cap for the outline. It sizes the per-level prefix counters and is checked by
    ''' checkSubTopicStatus. With 20, a topic at level 19 cannot receive a subtopic.
    ''' </summary>
    Private maxLevel As Integer = 20

    ''' <summary>
    ''' One flag per outlineTS item, matched by index. Load fills it with True, checkDeleteStatus
    ''' writes the Delete button's slot, and MouseLeave copies every item's Enabled state back into
    ''' it.
    ''' </summary>
    Private enableArr() As Boolean

#End Region

#Region "Properties"

    ''' <summary>
    ''' Read by the outline builders through this property. Because Undo replaces cm, a caller that
    ''' kept an earlier reference from this getter will not see the restored map.
    ''' </summary>
    Public Property conMap() As ConceptMap
        Get
            Return cm
        End Get
        Set(ByVal Value As ConceptMap)
            cm = Value
        End Set
    End Property


    ''' <summary>
    ''' Assigning here replaces the control that every rebuild, caret move and font command writes
    ''' into.
    ''' </summary>
    Public Property OutLineTextBox() As AxATX45
        Get
            Return textbox
        End Get
        Set(ByVal Value As AxATX45)
            textbox = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Replaces the designer captions, menu texts and tooltips with strings looked up by id through
    ''' GetMsg. Load calls it first so the texts are in place before the form is used.
    ''' checkDeleteStatus later finds the Delete button by the same looked-up label.
    ''' </summary>
    Private Sub LoadDesignerText()
        tsbSubtopic.Text = GetMsg(KESID.IDS_LABEL_SUBTOPIC)
        tsbLeft.Text = GetMsg(KESID.IDS_LABEL_LEFT)
        tsbRight.Text = GetMsg(KESID.IDS_LABEL_RIGHT)
        tsbNote.Text = GetMsg(KESID.IDS_LABEL_NOTE)
        tsbDelete.Text = GetMsg(KESID.IDS_LABEL_DELETE)
        tsbPrefixLabel.Text = GetMsg(KESID.IDS_LABEL_PREFIX_LABEL)
        mnuNumeric.Text = GetMsg(KESID.IDS_LABEL_NUMERIC)
        mnuLegal.Text = GetMsg(KESID.IDS_LABEL_LEGAL)
        mnuBullets.Text = GetMsg(KESID.IDS_LABEL_BULLETS)
        mnuRomanNumerals.Text = GetMsg(KESID.IDS_LABEL_ROMAN_NUMERALS)
        mnuAlphaNumerals.Text = GetMsg(KESID.IDS_LABEL_ALPHA_NUMERALS)
        mnuNoPrefix.Text = GetMsg(KESID.IDS_LABEL_NO_PREFIX)
        Me.Text = GetMsg(KESID.IDS_LABEL_OUTLINE_PALETTE)
        tsbDraftFromOutline.Text = GetMsg(KESID.IDS_LABEL_CREATE_DRAFT_FROM_OUTLINE)

        tsbTopic.ToolTipText = GetMsg(KESID.IDS_HELP_ADD_TOPIC)
        tsbSubtopic.ToolTipText = GetMsg(KESID.IDS_HELP_ADD_SUBTOPIC)
        tsbLeft.ToolTipText = GetMsg(KESID.IDS_HELP_MOVE_LEFT_PROMOTE)
        tsbRight.ToolTipText = GetMsg(KESID.IDS_HELP_MOVE_RIGHT_DEMOTE)
        tsbUp.ToolTipText = GetMsg(KESID.IDS_HELP_MOVE_UP)
        tsbDown.ToolTipText = GetMsg(KESID.IDS_HELP_MOVE_DOWN)
        tsbNote.ToolTipText = GetMsg(KESID.IDS_HELP_NOTE)

        InjectBoundsIntoWinForm(Me)
    End Sub

    ''' <summary>
    ''' Load syncs the prefix menu check mark to the map's current style, marks every toolbar item
    ''' as enabled in enableArr, creates a fresh undo stack and clears the document's outline-closed
    ''' dirty flag. FormClosing sets that flag again if any change was recorded.
    ''' </summary>
    Private Sub frmOutlinePal_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadDesignerText()

        ' The tag of the active document, used to reach Document(ctag) for its dirty flag.
        Dim ctag As Short = ActiveDocumentTag()

        'set prefix label check from current outline
        Select Case cm.PrefixLabel
            ' A PrefixLabel value outside the six codes matches no case, so no menu item is
            ' checked.
            Case NUMERIC
                mnuNumeric.Checked = True
            Case LEGAL
                mnuLegal.Checked = True
            Case BULLETS
                mnuBullets.Checked = True
            Case ROMANNUMERALS
                mnuRomanNumerals.Checked = True
            Case ALPHANUMERALS
                mnuAlphaNumerals.Checked = True
            Case NOPREFIX
                mnuNoPrefix.Checked = True
        End Select

        ' Sized to the toolbar's item count so enableArr(i) lines up with outlineTS.Items(i). A
        ' toolbar that gains items after Load would index past the array in MouseLeave.
        ReDim enableArr(outlineTS.Items.Count - 1)
        For i As Integer = 0 To outlineTS.Items.Count - 1
            enableArr(i) = True
        Next

        'create undo object
        outlineCMUndo = New ConceptMapUndo

        ' Reset on every open, so the flag only reflects changes made during this session of the
        ' palette.
        Document(ctag).outlineClosedDirty = False

    End Sub ' frmOutlinePal_Load

    ''' <summary>
    ''' Closing unchecks all prefix items so the next Load marks only the current style, then
    ''' records whether anything changed and empties the undo stack.
    ''' </summary>
    Private Sub frmOutlinePal_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing


        Dim ctag As Short = ActiveDocumentTag()

        'uncheck prefix labels
        For Each btn As ToolStripMenuItem In tsbPrefixLabel.DropDownItems
            ' Every entry of the prefix drop-down is cast to ToolStripMenuItem, so a separator or
            ' other item type in that drop-down would throw here.
            btn.Checked = False
        Next

        'Undo feature - save change state
        If Not outlineCMUndo Is Nothing Then
            ' A non-zero UndoCount means at least one snapshot was taken while the palette was
            ' open, which is used as the sign that the outline changed. VB's And evaluates both
            ' sides, and ctag > 0 keeps tag zero from setting a document's flag.
            If outlineCMUndo.UndoCount > 0 And ctag > 0 Then
                Document(ctag).outlineClosedDirty = True
            End If
            ' Cleared on close so a reopened palette starts with an empty history. Load also
            ' builds a new stack.
            outlineCMUndo.ClearUndo()
        End If

    End Sub ' frmOutlinePal_FormClosing

#Region "Setups"

    ''' <summary>
    ''' Applies the user's global font, size, style and colors to the caret position so text typed
    ''' next in a new topic or note starts in the default look. FontSubSup is reset to 0 so a
    ''' superscript or subscript setting at the caret is not carried into the new text.
    ''' </summary>
    Private Sub SetNewContentFont()
        Dim cTag As Short = ActiveDocumentTag()

        With textbox
            .FontName = gFontName
            .FontSize = gFontSize
            .FontBold = gFontBold
            .FontItalic = gFontItalic
            .FontUnder = gFontUnderline
            .FontColor = System.Drawing.ColorTranslator.FromOle(GetColor(gTextColor))
            .FontBackColor = System.Drawing.ColorTranslator.FromOle(GetColor(gBackColor))
            .FontSubSup = 0
        End With
    End Sub

#End Region

#Region "Outline Palette Clicks"

    ''' <summary>
    ''' Each toolbar click handler only forwards to a Public Do method. The logic can therefore also
    ''' be called directly, for example from keyboard handling elsewhere in the program.
    ''' </summary>
    Private Sub tsbTopic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbTopic.Click
        DoTopicClick()
    End Sub

    ''' <summary>
    ''' Adds a new topic as the next sibling of the topic under the caret. A paragraph break is
    ''' typed at the caret, the new node is registered with the map and inserted after the current
    ''' node in its parent, and the outline is rebuilt. The caret then lands just past the new
    ''' topic's prefix.
    ''' </summary>
    Public Sub DoTopicClick()
        Dim ctag As Short = ActiveDocumentTag()

        With textbox
            ' nodeAt finds no topic when the caret sits on a note paragraph, and in that case the
            ' command does nothing.
            Dim node As ConceptNode = cm.nodeAt(.CurPar)

            If Not node Is Nothing Then
                'save outliene before any change happen
                Document(ctag).OutlineToConMap()
                ' The outline text was pushed back into the map just before this snapshot, so the
                ' undo state and the coming rebuild both include edits typed since the last
                ' rebuild.
                SetUndoPoint()

                Dim newcn As New ConceptNode
                ' The selection's format type is saved, changed for the insertion and restored
                ' once the new caption has been read. WriteProtect is set to the same value the
                ' rebuilds use while they write.
                Dim curSelType As Integer = .SelFType
                .SelFType = 63
                .WriteProtect = 2
                SetNewContentFont()

                ' The selection is collapsed first so the typed break inserts text instead of
                ' replacing a selection. The new node's caption is then read back as rich text
                ' from SelFText.
                .SelLength = 0
                .SelText = vbCrLf
                .LeftIndent = 0
                .FirstLineIndent = 0
                newcn.Caption = .SelFText
                .SelFType = curSelType

                ' AddConcept only registers the node with the map. Its place in the tree comes
                ' from the InsertChild call below. When the current topic has no tree parent, no
                ' InsertChild is made.
                cm.AddConcept(newcn)

                Dim parent As ConceptNode = node.GetTreeParent()
                If Not parent Is Nothing Then
                    ' SiblingOrderEx is used as a 1-based position: the older up-move reads
                    ' Children(siblingOrder - 1) as the node itself. Passing it unchanged as the
                    ' insert index therefore puts the new node right after the current one.
                    ' Example: the current node is the second child (order 2), so inserting at
                    ' index 2 makes the new node third.
                    parent.InsertChild(node.SiblingOrderEx, newcn, True)
                End If

                ' The rebuild assigns the new node's ParNumber and PrefixLength. The two caret
                ' lines below depend on that, so they must stay after it.
                UpdateOutline()

                OutLineTextBox.CurPar = newcn.ParNumber
                OutLineTextBox.CurChar = newcn.PrefixLength
            End If
        End With
    End Sub ' tsbTopic_Click

    Private Sub tsbSubtopic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSubtopic.Click
        DoSubtopicClick()
    End Sub

    ''' <summary>
    ''' Adds an empty child under the topic at the caret. It follows the same typing and caption
    ''' capture as a new topic, but attaches the node with AddChild instead of inserting a sibling.
    ''' It refreshes the button states because the caret ends on a deeper node.
    ''' </summary>
    Public Sub DoSubtopicClick()
        Dim ctag As Short = ActiveDocumentTag()

        With textbox
            Dim node As ConceptNode = cm.nodeAt(.CurPar)
            If Not node Is Nothing Then

                SetUndoPoint()
                'save outliene before any change happen
                Document(ctag).OutlineToConMap()
                Dim newcn As New ConceptNode
                cm.AddConcept(newcn)
                Dim curSelType As Integer = .SelFType
                .SelFType = 63
                .WriteProtect = 2
                .SelLength = 0
                SetNewContentFont()
                .SelText = vbCrLf
                newcn.Caption = .SelFText
                .SelFType = curSelType

                ' AddChild places the new node under the current topic. Its final position among
                ' existing children depends on AddChild, and the rebuild shows whatever order
                ' results.
                node.AddChild(newcn, True)

                UpdateOutline()

                OutLineTextBox.CurPar = newcn.ParNumber
                OutLineTextBox.CurChar = newcn.PrefixLength
            End If
        End With
        ' Runs after the caret move so Left, Right, Up, Down and Subtopic reflect the new node,
        ' for example Subtopic is disabled once maxLevel is reached.
        checkButtonStatus()
    End Sub ' tsbSubtopic_Click

    Private Sub tsbLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbLeft.Click
        DoLeftClick()
    End Sub

    ''' <summary>
    ''' Promotes the topic under the caret one level. It is detached from its tree parent and
    ''' reinserted in the grandparent right after the old parent, or, when the old parent is
    ''' top-level, placed in the map's Nodes list right after it. A node with no tree parent is left
    ''' alone.
    ''' </summary>
    Public Sub DoLeftClick()
        With textbox
            Dim node As ConceptNode = cm.nodeAt(.CurPar)
            If Not node Is Nothing Then
                Dim parent As ConceptNode = node.GetTreeParent()
                If Not parent Is Nothing Then
                    ' The caret is saved relative to the node, because its paragraph number and
                    ' prefix width change. In the first paragraph the offset is counted from the
                    ' end of the prefix. Example: prefix "1.2 " (4 chars), caret at char 6 gives
                    ' offset 2; after promotion the prefix is "2 " and the caret returns to char
                    ' 4, still two characters into the caption.
                    Dim oldCurPar As Integer = .CurPar - node.ParNumber
                    Dim oldCurChar As Integer
                    If oldCurPar = 0 Then
                        oldCurChar = OutLineTextBox.CurChar - node.PrefixLength
                    Else
                        oldCurChar = OutLineTextBox.CurChar
                    End If

                    SetUndoPoint()

                    ' Detaching first is required: InsertChild below adds a new link, and without
                    ' this the node would keep its old parent too.
                    node.DeleteParent(parent)
                    If Not parent.GetTreeParent() Is Nothing Then
                        ' Using the parent's own SiblingOrderEx as the insert index puts the
                        ' promoted node directly after its former parent among the grandparent's
                        ' children.
                        parent.GetTreeParent().InsertChild(parent.SiblingOrderEx, node, True)
                    Else
                        ' The old parent is top-level, so the promoted node joins the Nodes list
                        ' itself, inserted right after the old parent's entry.
                        cm.Nodes.Remove(node)
                        cm.Nodes.IndexOf(parent)
                        cm.Nodes.Insert(cm.Nodes.IndexOf(parent) + 1, node)
                    End If

                    UpdateOutline()

                    ' ParNumber and PrefixLength come from the rebuild just done, so the saved
                    ' offsets are reapplied against the node's new position.
                    OutLineTextBox.CurPar = node.ParNumber + oldCurPar
                    If oldCurPar = 0 Then
                        OutLineTextBox.CurChar = node.PrefixLength + oldCurChar
                    Else
                        OutLineTextBox.CurChar = oldCurChar
                    End If
                End If
            End If
        End With
        checkButtonStatus()
    End Sub ' tsbLeft_Click


    Private Sub tsbRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbRight.Click
        DoRightClick()
    End Sub

    ''' <summary>
    ''' Demotes the topic under the caret. It becomes a child of the nearest topic above it that
    ''' sits at the same level, normally its previous sibling. The offsets are saved and restored as
    ''' in DoLeftClick.
    ''' </summary>
    Public Sub DoRightClick()
        With textbox
            ' Paragraph 0 is the first topic in the outline, which has nothing above it to become
            ' its parent.
            If .CurPar = 0 Then Return

            Dim node As ConceptNode = cm.nodeAt(.CurPar)
            If Not node Is Nothing Then
                Dim parent As ConceptNode = node.GetTreeParent()
                Dim oldCurPar As Integer = .CurPar - node.ParNumber
                Dim oldCurChar As Integer
                If oldCurPar = 0 Then
                    oldCurChar = OutLineTextBox.CurChar - node.PrefixLength
                Else
                    oldCurChar = OutLineTextBox.CurChar
                End If

                SetUndoPoint()

                ' The scan walks upward one paragraph at a time from the line above the caret.
                ' Paragraphs where nodeAt finds no topic, such as note lines, are skipped.
                Dim i As Integer = .CurPar - 1
                Do While i >= 0
                    If Not cm.nodeAt(i) Is Nothing Then
                        ' The code treats every paragraph of a multi-paragraph caption as
                        ' belonging to its topic (offsets like CurPar - ParNumber can be above
                        ' zero). The ParNumber test skips the node's own earlier paragraphs. Not
                        ' binds to the comparison before And, so this reads as a different topic
                        ' at the same level. If no topic matches before paragraph 0, the loop ends
                        ' without changing the tree.
                        If Not node.ParNumber = cm.nodeAt(i).ParNumber And cm.nodeAt(i).Level = node.Level Then
                            If Not parent Is Nothing Then
                                node.DeleteParent(parent)
                            End If
                            ' The node is re-parented only once a target is found, so a failed
                            ' scan leaves the tree unchanged, though an undo point has already
                            ' been saved.
                            cm.nodeAt(i).AddChild(node, True)
                            Exit Do
                        End If
                    End If
                    i = i - 1
                Loop

                UpdateOutline()

                OutLineTextBox.CurPar = node.ParNumber + oldCurPar
                If oldCurPar = 0 Then
                    OutLineTextBox.CurChar = node.PrefixLength + oldCurChar
                Else
                    OutLineTextBox.CurChar = oldCurChar
                End If
            End If
        End With
        checkButtonStatus()
    End Sub ' tsbRight_Click


    Private Sub tsbNote_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbNote.Click
        DoNoteClick()
    End Sub

    ''' <summary>
    ''' The caret may be on a topic or on one of its notes. On a topic with a note, the note is
    ''' shown or hidden. On a topic without one, an empty note is created and shown. On a note
    ''' paragraph, the note is hidden and the caret moves to its topic's caption.
    ''' </summary>
    Public Sub DoNoteClick()
        Dim ctag As Short = fileModule.ActiveDocumentTag()
        ' If the current topic has a note then toggle the note's visibility.
        ' If the current topic has no note then add a new and empty note and show it.
        Dim node As ConceptNode = cm.nodeAt(OutLineTextBox.CurPar)
        Dim curPar As Integer = OutLineTextBox.CurPar
        Dim curChar As Integer = OutLineTextBox.CurChar
        Dim curSelType As Integer = OutLineTextBox.SelFType
        ' The snapshot is taken before the caret position is disturbed, so undo returns the caret
        ' to where the command started.
        SetUndoPoint()

        If Not node Is Nothing Then
            If Not node.Note Is Nothing Then
                ' Visibility is only a flag on the note. The rebuild decides whether the note is
                ' written out as paragraphs or shown as an icon inside the topic's prefix.
                node.Note.Visible = Not node.Note.Visible
                UpdateOutline()
                If Not node.Note.Visible Then
                    OutLineTextBox.CurPar = curPar
                    OutLineTextBox.CurChar = curChar
                Else
                    OutLineTextBox.CurPar = node.Note.ParNumber
                    ' Char 2 is the first text position of a note paragraph. The rebuild starts
                    ' each visible note with an icon character followed by a space.
                    OutLineTextBox.CurChar = 2
                End If
            Else
                ' The new note is visible by default: after the rebuild the code places the caret
                ' on Note.ParNumber, which is only assigned for notes written out.
                node.Note = New ConceptNote()
                OutLineTextBox.WriteProtect = 2
                SetNewContentFont()
                ' The RTF paragraph control word gives the note one empty paragraph to type into.
                node.Note.RTFText = "\par "
                UpdateOutline()
                OutLineTextBox.WriteProtect = 0
                OutLineTextBox.CurPar = node.Note.ParNumber
                OutLineTextBox.CurChar = 2
            End If
        Else
            ' noteAt returns the topic that owns the note on this paragraph, not the note itself,
            ' so node.Note is that note.
            node = cm.noteAt(OutLineTextBox.CurPar)

            If Not node Is Nothing Then
                node.Note.Visible = Not node.Note.Visible
                UpdateOutline()
                OutLineTextBox.CurPar = node.ParNumber
                OutLineTextBox.CurChar = node.PrefixLength
            End If
        End If
    End Sub ' tsbNote_Click


    Private Sub tsbDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbDelete.Click
        DoDeleteClick()
    End Sub

    ''' <summary>
    ''' Deletes the topic under the caret together with its subtree, asking first when it has
    ''' children, or removes the note under the caret. Afterwards the caret moves to the item just
    ''' above the deleted one.
    ''' </summary>
    Public Sub DoDeleteClick()
        ' A map holding a single node in its Nodes list cannot lose it, so the outline never
        ' becomes empty.
        If cm.Nodes.Count = 1 Then
            Exit Sub
        Else
            With textbox
                Dim oldCurPar As Integer = .CurPar
                Dim node As ConceptNode = cm.nodeAt(.CurPar)

                If Not node Is Nothing Then
                    Dim parent As ConceptNode = node.GetTreeParent()
                    Dim goAhead As Boolean = True
                    If node.HasTreeChildren() Then
                        Dim rc As Short
                        ' Only the Yes answer continues. Any other return value cancels the
                        ' delete.
                        rc = DALNELIOBox(GetMsg(KESID.IDS_LABEL_ALL_SUBTOPICS_UNDER_THIS_NODE_WILL_BE_DELETED), GetMsg(KESID.IDS_LABEL_CONFIRM_DELETE), MB_YESNO, MB_ICONQUESTION, False, 0)
                        If rc = vbYes Then
                            goAhead = True
                        Else
                            goAhead = False
                        End If
                    End If
                    If goAhead Then
                        ' The paragraph just above the deleted topic is taken before the rebuild.
                        ' After deletion it still belongs to the preceding item, whether that is a
                        ' topic's text or a note.
                        Dim newCurPar As Integer = node.ParNumber - 1

                        SetUndoPoint()

                        ' DeleteTree removes the node with its descendants, which is why the
                        ' confirmation only appears when HasTreeChildren is true.
                        cm.DeleteTree(node, 0)

                        UpdateOutline()

                        ' The saved paragraph number is looked up in the rebuilt outline. A topic
                        ' gets the caret after its prefix, and a note gets it at char 2, past its
                        ' icon.
                        Dim nextnode As ConceptNode = cm.nodeAt(newCurPar)
                        If Not nextnode Is Nothing Then
                            .CurPar = nextnode.ParNumber
                            .CurChar = nextnode.PrefixLength
                        Else
                            nextnode = cm.noteAt(newCurPar)

                            If Not nextnode Is Nothing Then
                                .CurPar = nextnode.Note.ParNumber
                                .CurChar = 2
                            End If
                        End If
                    End If
                Else
                    ' On a note paragraph, only the note is removed. The topic stays and the caret
                    ' moves to its caption start.
                    node = cm.noteAt(.CurPar)

                    If Not node Is Nothing Then
                        SetUndoPoint()
                        node.Note = Nothing
                    End If
                    UpdateOutline()
                    If Not node Is Nothing Then
                        .CurPar = node.ParNumber
                        .CurChar = node.PrefixLength
                    End If
                End If
            End With
        End If
        checkButtonStatus()
    End Sub ' tsbDelete_Click

    ''' <summary>
    ''' Moves to the next prefix style in a fixed cycle: numeric, legal, bullets, Roman numerals,
    ''' alphanumerals, no prefix, then back to numeric. Each step calls the matching Do method, so
    ''' menu checks, undo and the rebuild are handled there. An unknown code does nothing.
    ''' </summary>
    Public Sub BumpPrefixLabel()
        Select Case cm.PrefixLabel
            Case 3
                DoLegalClick()
            Case 1
                DoBulletsClick()
            Case 2
                DoRomanNumeralsClick()
            Case 0
                DoAlphaNumeralsClick()
            Case 4
                DoNoPrefixClick()
            Case 5
                DoNumericClick()
        End Select
    End Sub

    Private Sub mnuRomanNumerals_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRomanNumerals.Click
        DoRomanNumeralsClick()
    End Sub

    ''' <summary>
    ''' Each prefix command follows one pattern: when the style really changes, the old menu item is
    ''' unchecked, a snapshot is taken, the new code is stored and prefix_change rebuilds while
    ''' keeping the caret. Picking the current style only restores its check mark.
    ''' </summary>
    Public Sub DoRomanNumeralsClick()
        If cm.PrefixLabel <> ROMANNUMERALS Then
            Call toggleLastChecked(cm.PrefixLabel)
            SetUndoPoint()
            cm.PrefixLabel = ROMANNUMERALS
            Call prefix_change()
        Else
            ' Keeps the current style marked after the click, since the item stands for a style
            ' that is already active.
            mnuRomanNumerals.Checked = True
        End If

        ' Focus goes back to the text box so typing continues in the outline after a menu pick.
        Me.OutLineTextBox.Focus()
    End Sub ' mnuRomanNumerals_Click

    Private Sub mnuAlphaNumerals_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAlphaNumerals.Click
        DoAlphaNumeralsClick()
    End Sub

    Public Sub DoAlphaNumeralsClick()
        If cm.PrefixLabel <> ALPHANUMERALS Then
            Call toggleLastChecked(cm.PrefixLabel)
            SetUndoPoint()
            cm.PrefixLabel = ALPHANUMERALS
            Call prefix_change()
        Else
            mnuAlphaNumerals.Checked = True
        End If

        Me.OutLineTextBox.Focus()
    End Sub ' mnuAlphaNumerals_Click


    Private Sub mnuNumeric_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNumeric.Click
        DoNumericClick()
    End Sub

    Public Sub DoNumericClick()
        If cm.PrefixLabel <> NUMERIC Then
            Call toggleLastChecked(cm.PrefixLabel)
            SetUndoPoint()
            cm.PrefixLabel = NUMERIC
            Call prefix_change()
        Else
            mnuNumeric.Checked = True
        End If

        Me.OutLineTextBox.Focus()
    End Sub ' mnuNumeric_Click

    Private Sub mnuNoPrefix_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNoPrefix.Click
        DoNoPrefixClick()
    End Sub

    Public Sub DoNoPrefixClick()
        If cm.PrefixLabel <> NOPREFIX Then
            Call toggleLastChecked(cm.PrefixLabel)
            SetUndoPoint()
            cm.PrefixLabel = NOPREFIX
            Call prefix_change()
        Else
            mnuNoPrefix.Checked = True
        End If

        Me.OutLineTextBox.Focus()
    End Sub ' mnuNoPrefix_Click


    Private Sub mnuBullets_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBullets.Click
        DoBulletsClick()
    End Sub

    Public Sub DoBulletsClick()
        If cm.PrefixLabel <> BULLETS Then
            Call toggleLastChecked(cm.PrefixLabel)
            SetUndoPoint()
            cm.PrefixLabel = BULLETS
            Call prefix_change()
        Else
            mnuBullets.Checked = True
        End If

        Me.OutLineTextBox.Focus()
    End Sub ' mnuBullets_Click

    Private Sub mnuLegal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLegal.Click
        DoLegalClick()
    End Sub

    Public Sub DoLegalClick()
        If cm.PrefixLabel <> LEGAL Then
            Call toggleLastChecked(cm.PrefixLabel)
            SetUndoPoint()
            cm.PrefixLabel = LEGAL
            Call prefix_change()
        Else
            mnuLegal.Checked = True
        End If

        Me.OutLineTextBox.Focus()
    End Sub ' mnuLegal_Click

    ''' <summary>
    ''' Rebuilds the outline after a prefix style change while keeping the caret at the same text
    ''' position. The offset is stored relative to the node or note start before the rebuild and
    ''' reapplied to the new start afterwards, because prefix widths change between styles.
    ''' </summary>
    Private Sub prefix_change()

        Dim cNode As ConceptNode = cm.nodeAt(OutLineTextBox.CurPar)
        ' -1 marks "caret on neither a topic nor a note". In that case the caret is left where the
        ' rebuild puts it.
        Dim curPar As Integer = -1
        Dim curChar As Integer = -1
        Dim isNote As Boolean = False

        If Not cNode Is Nothing Then
            curPar = OutLineTextBox.CurPar - cNode.ParNumber
            If curPar = 0 Then
                curChar = OutLineTextBox.CurChar - cNode.PrefixLength
            Else
                curChar = OutLineTextBox.CurChar
            End If
        Else
            cNode = cm.noteAt(OutLineTextBox.CurPar)
            If Not cNode Is Nothing Then
                isNote = True
                curPar = OutLineTextBox.CurPar - cNode.Note.ParNumber
                If curPar = 0 Then
                    ' Note offsets are counted from char 2, the first position after the note icon
                    ' and its space, which no prefix style changes.
                    curChar = OutLineTextBox.CurChar - 2
                Else
                    curChar = OutLineTextBox.CurChar
                End If
            End If
        End If


        ' The rebuild uses cm.PrefixLabel, which the caller has already set to the new style.
        UpdateOutline()

        ' Both values are set together in every branch that finds an item, so either being -1
        ' means nothing was found.
        If curPar <> -1 And curChar <> -1 Then
            If isNote Then
                OutLineTextBox.CurPar = cNode.Note.ParNumber + curPar
                If curPar = 0 Then
                    OutLineTextBox.CurChar = 2 + curChar
                Else
                    OutLineTextBox.CurChar = curChar
                End If
            Else
                OutLineTextBox.CurPar = cNode.ParNumber + curPar
                If curPar = 0 Then
                    ' Example: caret at char 6 behind prefix "1.2 " (offset 2), switching to Roman
                    ' numerals gives prefix "A. ", so the caret goes to char 5.
                    OutLineTextBox.CurChar = cNode.PrefixLength + curChar
                Else
                    OutLineTextBox.CurChar = curChar
                End If
            End If
        End If
    End Sub ' prefix_change

    ''' <summary>
    ''' Checks the menu item for a code, with the same numbers as the constants. Undo uses it after
    ''' restoring a map with a different style.
    ''' </summary>
    Private Sub checkCurrentPref(ByVal curPref As Integer)
        Select Case curPref
            Case 1  'LEGAL
                mnuLegal.Checked = True
            Case 0  'ROMANNUMERALS
                mnuRomanNumerals.Checked = True
            Case 3  'NUMERIC
                mnuNumeric.Checked = True
            Case 2  'BULLETS
                mnuBullets.Checked = True
            Case 5  'NO PREFIX
                mnuNoPrefix.Checked = True
            Case 4  'ALPHANUMERAL
                mnuAlphaNumerals.Checked = True
        End Select

    End Sub ' checkCurrentPref

    ''' <summary>
    ''' Unchecks the item for the outgoing style, so the menu shows a single check once the new one
    ''' is set.
    ''' </summary>
    Private Sub toggleLastChecked(ByVal lastPrefix As Integer)
        Select Case lastPrefix
            Case 1  'LEGAL
                mnuLegal.Checked = False
            Case 0  'ROMANNUMERALS
                mnuRomanNumerals.Checked = False
            Case 3  'NUMERIC
                mnuNumeric.Checked = False
            Case 2  'BULLETS
                mnuBullets.Checked = False
            Case 5  'NO PREFIX
                mnuNoPrefix.Checked = False
            Case 4  'ALPHANUMERAL
                mnuAlphaNumerals.Checked = False
        End Select

    End Sub ' toggleLastChecked

#End Region

#Region "UpdateOutline Functions"

    ''' <summary>
    ''' Styles the prefix that was just written at the start of paragraph cPar. A leading "[+]" or
    ''' "[-]" gets the node-button font, the label after it gets the prefix font (or the bullet font
    ''' for style 2), and the paragraph's left indent is reduced by the button's width so the button
    ''' sits to the left of the label. The caller's selection is saved and restored. IsSingleRoot is
    ''' not used.
    ''' </summary>
    Private Sub fontButton(ByVal cPar As Integer, ByRef pref As String, ByVal IsSingleRoot As Boolean)
        Dim selStart As Integer = OutLineTextBox.SelStart
        Dim selLength As Integer = OutLineTextBox.SelLength

        OutLineTextBox.CurPar = cPar
        OutLineTextBox.CurChar = 0
        ' The first three characters are compared with the two button texts. In ExpandOutline's
        ' output, which never writes buttons, the first branch does not match.
        OutLineTextBox.SelLength = 3
        If OutLineTextBox.SelText = "[+]" Or OutLineTextBox.SelText = "[-]" Then

            setOutlineFont(outlineFont.NODEPLUS)
            OutLineTextBox.SelLength = 0
            OutLineTextBox.CurChar = 3
            ' The label starts after the 3-character button and is styled without its trailing
            ' space. Example: pref "[-]1.1 " (7 chars) selects "1.1" (3 chars) from char 3. For a
            ' no-prefix style, pref is "[-] " and the length is 0.
            OutLineTextBox.SelLength = pref.Length - 4

            If pref.Length >= 1 Then
                ' Code 2 is BULLETS, whose label is drawn in the symbol font instead of the prefix
                ' font.
                If cm.PrefixLabel <> 2 Then
                    setOutlineFont(outlineFont.PREFIX)
                Else
                    setOutlineFont(outlineFont.BULLETDOT)
                End If
            End If

            OutLineTextBox.SelLength = 0
            Dim xStart As Integer
            Dim xEndNoPref As Integer
            Dim ydummy As Integer
            ' The two positions on the same line give the button's drawn width, which is then
            ' taken off the left indent.
            OutLineTextBox.CurToXY(cPar, 0, xStart, ydummy)
            OutLineTextBox.CurToXY(cPar, 3, xEndNoPref, ydummy)
            OutLineTextBox.LeftIndent -= (xEndNoPref - xStart)
        Else
            OutLineTextBox.CurChar = 0

            If pref.Length >= 1 Then
                ' Without a button the label starts at char 0, and again the trailing space is
                ' left unstyled.
                OutLineTextBox.SelLength = pref.Length - 1
                If cm.PrefixLabel <> 2 Then
                    setOutlineFont(outlineFont.PREFIX)
                Else
                    setOutlineFont(outlineFont.BULLETDOT)
                End If
            End If
        End If
        ' The selection saved on entry is put back so the caller's later steps continue from the
        ' same place.
        OutLineTextBox.SelStart = selStart
        OutLineTextBox.SelLength = selLength
    End Sub ' fontButton

    ''' <summary>
    ''' Writes the outline into another rich-text control as plain indented text: each topic's
    ''' prefix and caption, then its note, with one tab per level before every paragraph instead of
    ''' paragraph indents. Unlike UpdateOutline it writes every node regardless of visibility, adds
    ''' no expand buttons, and does not update the nodes' ParNumber, PrefixLength or ParTotal.
    ''' </summary>
    Public Sub ExpandOutline(ByRef textbox As AxATX45)
        'used by EditMyOutline
        Dim cn As New ConceptNode
        Dim rcle As RCLEnumerator = New RCLEnumerator(conMap.Nodes)
        Dim prefixString As String = ""
        ' One running counter per level, filled as nodes are visited. This array has maxLevel
        ' entries, indices 0 to maxLevel - 1.
        Dim prefixArray(maxLevel - 1) As Integer
        Dim caption_indent, prefix_indent As Integer
        Dim tempString As String = ""
        ' With a single root tree, level 0 is the root and gets an empty label, and numbering
        ' starts at level 1. A map without a single root numbers from level 0.
        Dim isSingleRoot As Boolean = conMap.hasSingleRootTree()


        ' The parameter shadows the field of the same name, so this With block writes to the
        ' control passed in.
        With textbox
            .WriteProtect = 2
            .Text = ""
            .CurPar = 0
            .ShowHidden = False

            Do While rcle.MoveNext()
                cn = rcle.Current
                .CurChar = 0

                Dim captionCurPar As Integer = .CurPar
                prefixString = ""
                tempString = ""

                Dim i, j, k, a, b, c As Integer
                ' Each style builds prefixString from the running counters. The current level's
                ' counter is incremented and all deeper ones are reset, so a new branch restarts
                ' its children at 1. Example: after "2.3" the next level-1 topic makes counter(1)
                ' = 3 and clears counter(2).
                Select Case cm.PrefixLabel
                    Case LEGAL
                        If isSingleRoot Then
                            prefixArray(cn.Level) += 1
                            For i = cn.Level + 1 To maxLevel - 1
                                prefixArray(i) = 0
                            Next

                            For j = 1 To cn.Level - 1
                                prefixString += prefixArray(j).ToString() & "."
                            Next

                            If cn.Level > 0 Then
                                prefixString += prefixArray(cn.Level).ToString() & " "
                            Else
                                prefixString += " "
                            End If

                        Else 'root less tree
                            prefixArray(cn.Level) += 1
                            For i = cn.Level + 1 To maxLevel - 1
                                prefixArray(i) = 0
                            Next

                            For j = 0 To cn.Level - 1
                                prefixString += prefixArray(j).ToString() & "."
                            Next

                            prefixString += prefixArray(cn.Level).ToString() & " "
                        End If

                    Case ROMANNUMERALS
                        If isSingleRoot Then
                            prefixArray(cn.Level) += 1
                            For i = cn.Level + 1 To maxLevel - 1
                                prefixArray(i) = 0
                            Next

                            If cn.Level = 0 Then
                                prefixString += " "
                            ElseIf cn.Level = 1 Then
                                prefixString += ArabicToRoman(prefixArray(cn.Level), True) & ". "
                            ElseIf cn.Level = 2 Then
                                ArabicToAlpha(prefixArray(cn.Level), tempString, True)
                                prefixString += tempString & ". "
                            ElseIf cn.Level = 3 Then
                                prefixString += prefixArray(cn.Level).ToString() & ". "
                            ElseIf cn.Level = 4 Then
                                ArabicToAlpha(prefixArray(cn.Level), tempString, False)
                                prefixString += tempString & ". "
                            Else
                                ' Past the fixed levels, the style repeats in a cycle of three by
                                ' the remainder of the level offset: bracketed number, bracketed
                                ' lowercase letter, then lowercase Roman numeral with a closing
                                ' bracket. Example: single root, level 6 gives (6 - 5) mod 3 = 1,
                                ' a bracketed letter.
                                Math.DivRem(cn.Level - 5, 3, k)
                                If k = 0 Then
                                    prefixString += "(" & prefixArray(cn.Level).ToString() & ") "
                                ElseIf k = 1 Then
                                    ArabicToAlpha(prefixArray(cn.Level), tempString, False)
                                    prefixString += "(" & tempString & ") "
                                Else
                                    prefixString += ArabicToRoman(prefixArray(cn.Level), False) & ") "
                                End If
                            End If

                        Else 'root less tree
                            prefixArray(cn.Level) += 1
                            For i = cn.Level + 1 To maxLevel - 1
                                prefixArray(i) = 0
                            Next

                            If cn.Level = 0 Then
                                prefixString += ArabicToRoman(prefixArray(cn.Level), True) & ". "
                            ElseIf cn.Level = 1 Then
                                ArabicToAlpha(prefixArray(cn.Level), tempString, True)
                                prefixString += tempString & ". "
                            ElseIf cn.Level = 2 Then
                                prefixString += prefixArray(cn.Level).ToString() & ". "
                            ElseIf cn.Level = 3 Then
                                ArabicToAlpha(prefixArray(cn.Level), tempString, False)
                                prefixString += tempString & ". "
                            Else
                                Math.DivRem(cn.Level - 4, 3, k)
                                If k = 0 Then
                                    prefixString += "(" & prefixArray(cn.Level).ToString() & ") "
                                ElseIf k = 1 Then
                                    ArabicToAlpha(prefixArray(cn.Level), tempString, False)
                                    prefixString += "(" & tempString & ") "
                                Else
                                    prefixString += ArabicToRoman(prefixArray(cn.Level), False) & ") "
                                End If
                            End If
                        End If

                    Case ALPHANUMERALS
                        If isSingleRoot Then
                            prefixArray(cn.Level) += 1
                            For i = cn.Level + 1 To maxLevel - 1
                                prefixArray(i) = 0
                            Next

                            If cn.Level = 0 Then
                                prefixString += " "
                            ElseIf cn.Level = 1 Then
                                ArabicToAlpha(prefixArray(cn.Level), tempString, True)
                                prefixString += tempString & ". "
                            ElseIf cn.Level = 2 Then
                                prefixString += prefixArray(cn.Level).ToString() & ". "
                            ElseIf cn.Level = 3 Then
                                ArabicToAlpha(prefixArray(cn.Level), tempString, False)
                                prefixString += tempString & ". "
                            Else
                                Math.DivRem(cn.Level - 4, 3, k)
                                If k = 0 Then
                                    prefixString += "(" & prefixArray(cn.Level).ToString() & ") "
                                ElseIf k = 1 Then
                                    ArabicToAlpha(prefixArray(cn.Level), tempString, False)
                                    prefixString += "(" & tempString & ") "
                                Else
                                    prefixString += ArabicToRoman(prefixArray(cn.Level), False) & ") "
                                End If
                            End If
                        Else 'root less tree
                            prefixArray(cn.Level) += 1
                            For i = cn.Level + 1 To maxLevel - 1
                                prefixArray(i) = 0
                            Next

                            If cn.Level = 0 Then
                                ArabicToAlpha(prefixArray(cn.Level), tempString, True)
                                prefixString += tempString & ". "
                            ElseIf cn.Level = 1 Then
                                prefixString += prefixArray(cn.Level).ToString() & ". "
                            ElseIf cn.Level = 2 Then
                                ArabicToAlpha(prefixArray(cn.Level), tempString, False)
                                prefixString += tempString & ". "
                            Else
                                Math.DivRem(cn.Level - 3, 3, k)
                                If k = 0 Then
                                    prefixString += "(" & prefixArray(cn.Level).ToString() & ") "
                                ElseIf k = 1 Then
                                    ArabicToAlpha(prefixArray(cn.Level), tempString, False)
                                    prefixString += "(" & tempString & ") "
                                Else
                                    prefixString += ArabicToRoman(prefixArray(cn.Level), False) & ") "
                                End If
                            End If
                        End If

                    Case NUMERIC
                        If isSingleRoot Then
                            prefixArray(cn.Level) += 1
                            For i = cn.Level + 1 To maxLevel - 1
                                prefixArray(i) = 0
                            Next

                            If cn.Level > 0 Then
                                prefixString += prefixArray(cn.Level).ToString() & ". "
                            Else
                                prefixString += " "
                            End If
                        Else 'root less tree
                            prefixArray(cn.Level) += 1
                            For i = cn.Level + 1 To maxLevel - 1
                                prefixArray(i) = 0
                            Next

                            prefixString += prefixArray(cn.Level).ToString() & ". "
                        End If

                    ' Bullets use no counters. Every non-root line gets the same bullet character
                    ' followed by a space.
                    Case BULLETS
                        If isSingleRoot Then
                            If cn.Level > 0 Then
                                prefixString += Chr(150) & " "
                            Else
                                prefixString += " "
                            End If
                        Else
                            prefixString += Chr(150) & " "
                        End If

                    Case NOPREFIX
                        prefixString += " "
                End Select

                ' The prefix is written in a fixed Arial 12 style. Its last character, the
                ' separating space, is then reselected and given the user's font, so the caption
                ' written after it starts in that font.
                .SelText = prefixString
                .FontName = "Arial"
                .FontSize = 12
                .FontBold = 0
                .FontItalic = 0
                .FontUnder = 0

                .SelLength = 0
                .CurChar = prefixString.Length - 1
                .SelLength = 1
                .FontName = gFontName
                .FontSize = gFontSize
                .FontBold = gFontBold
                .FontItalic = gFontItalic
                .FontUnder = gFontUnderline
                .FontColor = System.Drawing.ColorTranslator.FromOle(GetColor(gTextColor))
                .FontBackColor = System.Drawing.ColorTranslator.FromOle(GetColor(gBackColor))
                .SelLength = 0
                .CurChar = prefixString.Length
                ' write caption
                ' SelFText is used instead of SelText (to support italic), however
                ' this caused a crash in the ConceptMapViewer when the first character 
                ' on the line contains "special" character.
                ' SO:
                ' To reproduce:  Select a line, clear it with a space only.  Now add a bullet to this line.
                ' Select the line again and delete the bullet.  Be sure the prefix length is 0.
                ' Press Ctrl+G, no crash.  
                If captionCurPar = 0 And cn.Caption.Equals(GetMsg(KESID.IDS_LABEL_NEW_MAP)) And conMap.Nodes.Count = 1 Then
                    ' A map that contains only the untouched new-map placeholder at paragraph 0
                    ' gets that text written plainly in the global font instead of its stored rich
                    ' caption.
                    .SelText = GetMsg(KESID.IDS_LABEL_NEW_MAP) & vbCrLf
                    .FontName = gFontName
                    .FontSize = gFontSize
                    .FontBold = gFontBold
                    .FontItalic = gFontItalic
                    .FontUnder = gFontUnderline
                    .FontColor = System.Drawing.ColorTranslator.FromOle(GetColor(gTextColor))
                    .FontBackColor = System.Drawing.ColorTranslator.FromOle(GetColor(gBackColor))
                Else
                    ' Each caption ends with a line break here, which starts the paragraph the
                    ' next node is written on.
                    .SelFText = cn.Caption & vbCrLf
                    .Alignment = 0
                End If
                .SelLength = 0
                .CurPar = captionCurPar
                ' Example: level 2 gives (30 + 100) = 130 pixels, converted to twips. fontButton
                ' is called on this layout, and the indents are then cleared because this output
                ' indents with tabs.
                .LeftIndent = (30 + (cn.Level * 50)) * gTwipsPerPixel
                .FirstLineIndent = 0

                fontButton(.CurPar, prefixString, isSingleRoot)
                If .CurPar = 0 Then prefix_indent = prefixString.Length

                .FirstLineIndent = 0
                .LeftIndent = 0
                tempString = ""
                For a = 0 To cn.Level - 1
                    tempString = tempString & Chr(9)
                Next
                ' One tab per level is put in front of the first paragraph. Example: a level-3
                ' topic starts with three tabs.
                .SelText = tempString
                .SelLength = 0

                ' Later paragraphs of a multi-paragraph caption get the same number of tabs, so
                ' the whole caption lines up under its first line.
                For c = captionCurPar + 1 To .numParagraphs - 1
                    .CurPar = c

                    .FirstLineIndent = 0
                    .LeftIndent = 0
                    tempString = ""
                    For a = 0 To cn.Level - 1
                        tempString = tempString & Chr(9)
                    Next

                    .SelText = tempString
                    .SelLength = 0
                Next c

                ' A note is written right after its caption, starting with a space, and each of
                ' its paragraphs gets the owner's tabs plus one space.
                If Not cn.Note Is Nothing Then
                    Dim noteCurPar As Integer = .CurPar

                    .CurChar = 0
                    .SelLength = 0
                    .FontName = gFontName
                    .FontSize = gFontSize
                    .FontBold = gFontBold
                    .FontItalic = gFontItalic
                    .FontColor = System.Drawing.ColorTranslator.FromOle(GetColor(gTextColor))
                    .FontBackColor = System.Drawing.ColorTranslator.FromOle(GetColor(gBackColor))
                    .FontSubSup = 0

                    ' Written starting at char 0 of the current paragraph, which is left over
                    ' after the caption loop.
                    .SelFText = " " & cn.Note.RTFText
                    .SelLength = 0
                    .CurChar = 0
                    .SelLength = 0

                    .FirstLineIndent = 0
                    .LeftIndent = 0
                    tempString = ""
                    For b = 0 To cn.Level - 1
                        tempString = tempString & Chr(9)
                    Next
                    .SelText = tempString & " "
                    .SelLength = 0

                    For c = noteCurPar + 1 To .numParagraphs - 1
                        .CurPar = c

                        .FirstLineIndent = 0
                        .LeftIndent = 0
                        tempString = ""
                        For a = 0 To cn.Level - 1
                            tempString = tempString & Chr(9)
                        Next

                        .SelText = tempString & " "
                        .SelLength = 0
                    Next c
                End If
            Loop
            ' The caret goes to the end of the first topic's prefix. prefix_indent is recorded
            ' whenever the node being written starts on paragraph 0.
            .CurPar = 0
            .CurChar = prefix_indent 'caption_end
            .WriteProtect = 0
        End With
    End Sub


    ''' <summary>
    ''' Rebuilds the whole outline text from the map. For each visible node it writes an expand
    ''' button and a style prefix, the rich caption and, if present, a visible note or an icon for a
    ''' hidden one. It then sets hanging indents and records ParNumber, PrefixLength, Indent and
    ''' ParTotal on the node, and the note's own position fields. The cursor logic of every command
    ''' depends on these values.
    ''' </summary>
    Public Sub UpdateOutline()
        ' Any runtime error raises an assert and then resumes at the statement after the failing
        ' one, so a bad node does not stop the rest of the outline from being written.
        On Error GoTo whoops

        Dim cn As New ConceptNode
        Dim rcle As RCLEnumerator = New RCLEnumerator(conMap.Nodes)
        Dim prefixString As String = ""
        ' Declared with maxLevel + 1 entries and kept across nodes, so the counters carry on from
        ' one topic to the next and are only reset by a shallower topic.
        Dim prefixArray(maxLevel) As Integer
        Dim caption_indent, prefix_indent As Integer
        Dim tempString As String = ""
        Dim isSingleRoot As Boolean = conMap.hasSingleRootTree()

        With OutLineTextBox
            .WriteProtect = 2
            .Text = ""
            .CurPar = 0
            .ShowHidden = False

            Do While rcle.MoveNext()
                cn = rcle.Current

                ' Hidden nodes are skipped entirely: they get no paragraph and do not advance any
                ' counter, so collapsed children do not affect numbering.
                If Not cn.Visible Then Continue Do

                .CurChar = 0
                ' Each node is written on the current paragraph, so its ParNumber is known before
                ' any of its text exists.
                cn.ParNumber = OutLineTextBox.CurPar

                'get prefix
                If cn.HasTreeChildren Then
                    ' A node with children shows "[-]" when its first child is visible and "[+]"
                    ' when it is collapsed. Only the first child is checked. The style label is
                    ' then appended after this button text.
                    If cn.Children(0).ConnectedConceptNode.Visible Then
                        prefixString = "[-]"
                    Else
                        prefixString = "[+]"
                    End If
                Else
                    prefixString = ""
                End If

                Dim i, j, k, m As Integer

                tempString = ""
                Select Case cm.PrefixLabel
                    Case LEGAL
                        If isSingleRoot Then
                            ' Legal numbering joins the counters of every level above with dots.
                            ' Example with a single root: root gives " ", its first child "1 ",
                            ' that child's first child "1.1 ", the second top child "2 ". The
                            ' root's own counter at index 0 is left out of the join.
                            prefixArray(cn.Level) += 1
                            For i = cn.Level + 1 To maxLevel - 1
                                prefixArray(i) = 0
                            Next

                            For j = 1 To cn.Level - 1
                                prefixString += prefixArray(j).ToString() & "."
                            Next

                            If cn.Level > 0 Then
                                prefixString += prefixArray(cn.Level).ToString() & " "
                            Else
                                prefixString += " "
                            End If

                        Else 'root less tree
                            ' Without a single root, level 0 is numbered too. Example: the first
                            ' top topic is "1 " and its second child "1.2 ".
                            prefixArray(cn.Level) += 1
                            For i = cn.Level + 1 To maxLevel - 1
                                prefixArray(i) = 0
                            Next

                            For j = 0 To cn.Level - 1
                                prefixString += prefixArray(j).ToString() & "."
                            Next

                            prefixString += prefixArray(cn.Level).ToString() & " "
                        End If

                    Case ROMANNUMERALS
                        If isSingleRoot Then
                            prefixArray(cn.Level) += 1
                            For i = cn.Level + 1 To maxLevel - 1
                                prefixArray(i) = 0
                            Next

                            ' Example, single root: level 1 "I. ", level 2 "A. ", level 3 "1. ",
                            ' level 4 "a. ", level 5 "(1) ". Each letter or numeral comes from
                            ' that level's counter.
                            If cn.Level = 0 Then
                                prefixString += " "
                            ElseIf cn.Level = 1 Then
                                prefixString += ArabicToRoman(prefixArray(cn.Level), True) & ". "
                            ElseIf cn.Level = 2 Then
                                ArabicToAlpha(prefixArray(cn.Level), tempString, True)
                                prefixString += tempString & ". "
                            ElseIf cn.Level = 3 Then
                                prefixString += prefixArray(cn.Level).ToString() & ". "
                            ElseIf cn.Level = 4 Then
                                ArabicToAlpha(prefixArray(cn.Level), tempString, False)
                                prefixString += tempString & ". "
                            Else
                                ' Example: level 7 gives (7 - 5) mod 3 = 2, a lowercase Roman
                                ' numeral such as "ii) " for the second topic at that depth.
                                Math.DivRem(cn.Level - 5, 3, k)
                                If k = 0 Then
                                    prefixString += "(" & prefixArray(cn.Level).ToString() & ") "
                                ElseIf k = 1 Then
                                    ArabicToAlpha(prefixArray(cn.Level), tempString, False)
                                    prefixString += "(" & tempString & "). "
                                Else
                                    prefixString += ArabicToRoman(prefixArray(cn.Level), False) & ") "
                                End If
                            End If

                        Else 'root less tree
                            prefixArray(cn.Level) += 1
                            For i = cn.Level + 1 To maxLevel - 1
                                prefixArray(i) = 0
                            Next

                            ' Without a single root the same sequence starts one level earlier,
                            ' with uppercase Roman numerals at level 0.
                            If cn.Level = 0 Then
                                prefixString += ArabicToRoman(prefixArray(cn.Level), True) & ". "
                            ElseIf cn.Level = 1 Then
                                ArabicToAlpha(prefixArray(cn.Level), tempString, True)
                                prefixString += tempString & ". "
                            ElseIf cn.Level = 2 Then
                                prefixString += prefixArray(cn.Level).ToString() & ". "
                            ElseIf cn.Level = 3 Then
                                ArabicToAlpha(prefixArray(cn.Level), tempString, False)
                                prefixString += tempString & ". "
                            Else
                                Math.DivRem(cn.Level - 4, 3, k)
                                If k = 0 Then
                                    prefixString += "(" & prefixArray(cn.Level).ToString() & ") "
                                ElseIf k = 1 Then
                                    ArabicToAlpha(prefixArray(cn.Level), tempString, False)
                                    prefixString += "(" & tempString & ") "
                                Else
                                    prefixString += ArabicToRoman(prefixArray(cn.Level), False) & ") "
                                End If
                            End If
                        End If

                    ' Alphanumerals drop the Roman top level: example, single root, level 1 "A. ",
                    ' level 2 "1. ", level 3 "a. ", then the three-step bracketed cycle from level
                    ' 4.
                    Case ALPHANUMERALS
                        If isSingleRoot Then
                            prefixArray(cn.Level) += 1
                            For i = cn.Level + 1 To maxLevel - 1
                                prefixArray(i) = 0
                            Next

                            If cn.Level = 0 Then
                                prefixString += " "
                            ElseIf cn.Level = 1 Then
                                ArabicToAlpha(prefixArray(cn.Level), tempString, True)
                                prefixString += tempString & ". "
                            ElseIf cn.Level = 2 Then
                                prefixString += prefixArray(cn.Level).ToString() & ". "
                            ElseIf cn.Level = 3 Then
                                ArabicToAlpha(prefixArray(cn.Level), tempString, False)
                                prefixString += tempString & ". "
                            Else
                                Math.DivRem(cn.Level - 4, 3, k)
                                If k = 0 Then
                                    prefixString += "(" & prefixArray(cn.Level).ToString() & ") "
                                ElseIf k = 1 Then
                                    ArabicToAlpha(prefixArray(cn.Level), tempString, False)
                                    prefixString += "(" & tempString & ") "
                                Else
                                    prefixString += ArabicToRoman(prefixArray(cn.Level), False) & ") "
                                End If
                            End If
                        Else 'root less tree
                            prefixArray(cn.Level) += 1
                            For i = cn.Level + 1 To maxLevel - 1
                                prefixArray(i) = 0
                            Next

                            If cn.Level = 0 Then
                                ArabicToAlpha(prefixArray(cn.Level), tempString, True)
                                prefixString += tempString & ". "
                            ElseIf cn.Level = 1 Then
                                prefixString += prefixArray(cn.Level).ToString() & ". "
                            ElseIf cn.Level = 2 Then
                                ArabicToAlpha(prefixArray(cn.Level), tempString, False)
                                prefixString += tempString & ". "
                            Else
                                Math.DivRem(cn.Level - 3, 3, k)
                                If k = 0 Then
                                    prefixString += "(" & prefixArray(cn.Level).ToString() & ") "
                                ElseIf k = 1 Then
                                    ArabicToAlpha(prefixArray(cn.Level), tempString, False)
                                    prefixString += "(" & tempString & ") "
                                Else
                                    prefixString += ArabicToRoman(prefixArray(cn.Level), False) & ") "
                                End If
                            End If
                        End If

                    ' Numeric style shows only the current level's counter. Example: the third
                    ' child of any topic is "3. ", whatever its depth.
                    Case NUMERIC
                        If isSingleRoot Then
                            prefixArray(cn.Level) += 1
                            For i = cn.Level + 1 To maxLevel - 1
                                prefixArray(i) = 0
                            Next

                            If cn.Level > 0 Then
                                prefixString += prefixArray(cn.Level).ToString() & ". "
                            Else
                                prefixString += " "
                            End If
                        Else 'root less tree
                            prefixArray(cn.Level) += 1
                            For i = cn.Level + 1 To maxLevel - 1
                                prefixArray(i) = 0
                            Next

                            prefixString += prefixArray(cn.Level).ToString() & ". "
                        End If

                    Case BULLETS
                        If isSingleRoot Then
                            If cn.Level > 0 Then
                                prefixString += Chr(150) & " "
                            Else
                                prefixString += " "
                            End If
                        Else
                            prefixString += Chr(150) & " "
                        End If

                    Case NOPREFIX
                        prefixString += " "
                End Select

                ' The prefix is written in a fixed Arial 12 style. Its last character, the
                ' separating space, is then reselected and given the user's font, so the caption
                ' written after it starts in that font.
                .SelText = prefixString
                .FontName = "Arial"
                .FontSize = 12
                .FontBold = 0
                .FontItalic = 0
                .FontUnder = 0

                .SelLength = 0
                .CurChar = prefixString.Length - 1
                .SelLength = 1
                .FontName = gFontName
                .FontSize = gFontSize
                .FontBold = gFontBold
                .FontItalic = gFontItalic
                .FontUnder = gFontUnderline
                .FontColor = System.Drawing.ColorTranslator.FromOle(GetColor(gTextColor))
                .FontBackColor = System.Drawing.ColorTranslator.FromOle(GetColor(gBackColor))
                .SelLength = 0
                .CurChar = prefixString.Length
                ' write caption

                ' SelFText is used instead of SelText (to support italic), however
                ' this caused a crash in the ConceptMapViewer when the first character 
                ' on the line contains "special" character.
                ' SO:
                ' To reproduce:  Select a line, clear it with a space only.  Now add a bullet to this line.
                ' Select the line again and delete the bullet.  Be sure the prefix length is 0.
                ' Press Ctrl+G, no crash.  
                If cn.ParNumber = 0 And cn.Caption.Equals(GetMsg(KESID.IDS_LABEL_NEW_MAP)) And conMap.Nodes.Count = 1 Then
                    ' A map that contains only the untouched new-map placeholder at paragraph 0
                    ' gets that text written plainly in the global font instead of its stored rich
                    ' caption.
                    .SelText = GetMsg(KESID.IDS_LABEL_NEW_MAP) & vbCrLf
                    .FontName = gFontName
                    .FontSize = gFontSize
                    .FontBold = gFontBold
                    .FontItalic = gFontItalic
                    .FontUnder = gFontUnderline
                    .FontColor = System.Drawing.ColorTranslator.FromOle(GetColor(gTextColor))
                    .FontBackColor = System.Drawing.ColorTranslator.FromOle(GetColor(gBackColor))
                    .FontSubSup = 0

                Else
                    ' Errors from writing the rich caption are ignored here rather than sent to
                    ' the assert handler. After the caption, error handling switches back to the
                    ' handler.
                    On Error Resume Next ' ignore SelFType errors
                    .SelFText = cn.Caption
                    On Error GoTo whoops
                    .Alignment = 0

                    ' After the caption is written, its span is passed to the spell checker so
                    ' marks are refreshed for the text just written, and only when
                    ' spell-as-you-type is on for the document.
                    If Document(ActiveDocumentTag()).autoSpellEnabled Then
                        Dim firstPos As Integer = OutLineTextBox.SelStart
                        Dim lastPos As Integer = OutLineTextBox.SelStart + OutLineTextBox.SelLength - 2
                        autoSpell.autoSpellRecheckRange(OutLineTextBox, firstPos, lastPos)

                    End If

                    ' After the first caption the text must hold at least two paragraphs, so a
                    ' break is added after the inserted caption. This gives the next node an empty
                    ' paragraph to start on.
                    Do While .numParagraphs < 2
                        Dim SL As Short = OutLineTextBox.SelLength
                        OutLineTextBox.SelLength = 0
                        OutLineTextBox.SelStart = OutLineTextBox.SelStart + SL
                        OutLineTextBox.SelText = vbCrLf
                    Loop
                End If
                .SelLength = 0
                .CurPar = cn.ParNumber
                ' A provisional indent by level, e.g. level 2 is 130 pixels converted to twips.
                ' fontButton then moves it left for the button, and the measured hanging indent
                ' below replaces it.
                .LeftIndent = (30 + (cn.Level * 50)) * gTwipsPerPixel
                .FirstLineIndent = 0

                fontButton(.CurPar, prefixString, isSingleRoot)
                ' Recorded after the prefix is final. The commands use it to put the caret on the
                ' first caption character.
                cn.PrefixLength = prefixString.Length
                If .CurPar = 0 Then prefix_indent = prefixString.Length

                Dim xPrefixEndNoPref, yPrefixEndNoPref As Long
                Dim xPrefixEndWithPref As Long

                ' The hanging indent is measured from the drawn text. The first line starts back
                ' at the paragraph's left edge, while wrapped lines align with the caption start.
                ' Example: x at char 0 is 1950 and at the prefix end 2400, so FirstLineIndent is
                ' -450 and LeftIndent 2400. Indent keeps the first line's start, 1950.
                .CurToXY(cn.ParNumber, 0, xPrefixEndNoPref, yPrefixEndNoPref)
                .CurToXY(cn.ParNumber, cn.PrefixLength, xPrefixEndWithPref, yPrefixEndNoPref)
                .FirstLineIndent = xPrefixEndNoPref - xPrefixEndWithPref
                .LeftIndent = xPrefixEndWithPref

                ' set caption indent
                caption_indent = .LeftIndent
                cn.Indent = caption_indent + .FirstLineIndent
                cn.ParTotal = 0

                ' This loop runs to the last paragraph of the text, so it covers exactly the
                ' paragraphs this node added. ParTotal then equals numParagraphs - 1 - ParNumber,
                ' and ParNumber + ParTotal is the last paragraph, where the next item is written.
                ' nextTopic and SelectAllTopics depend on this.
                For m = cn.ParNumber + 1 To OutLineTextBox.numParagraphs - 1
                    .CurPar = m

                    .FirstLineIndent = 0
                    .LeftIndent = caption_indent
                    cn.ParTotal += 1
                Next m

                ' write note
                If Not cn.Note Is Nothing Then
                    If cn.Note.Visible Then
                        ' A visible note starts on the paragraph the caption loop left the caret
                        ' on, right after its topic.
                        cn.Note.ParNumber = OutLineTextBox.CurPar
                        OutLineTextBox.CurChar = 0
                        OutLineTextBox.SelLength = 0
                        ' A space is written first and given the global font, and the note text is
                        ' inserted after it at char 1. The icon added at char 0 below then makes
                        ' the note's text start at char 2.
                        OutLineTextBox.SelFText = " "
                        OutLineTextBox.FontName = gFontName
                        OutLineTextBox.FontSize = gFontSize
                        OutLineTextBox.FontBold = gFontBold
                        OutLineTextBox.FontItalic = gFontItalic
                        OutLineTextBox.FontUnder = gFontUnderline
                        OutLineTextBox.FontColor = System.Drawing.ColorTranslator.FromOle(GetColor(gTextColor))
                        OutLineTextBox.FontBackColor = System.Drawing.ColorTranslator.FromOle(GetColor(gBackColor))
                        OutLineTextBox.CurChar = 1
                        OutLineTextBox.SelLength = 0

                        OutLineTextBox.SelFText = cn.Note.RTFText
                        If Document(ActiveDocumentTag()).autoSpellEnabled Then
                            Dim firstPos As Integer = OutLineTextBox.SelStart
                            Dim lastPos As Integer = OutLineTextBox.SelStart + OutLineTextBox.SelLength - 2
                            autoSpell.autoSpellRecheckRange(OutLineTextBox, firstPos, lastPos)

                        End If
                        OutLineTextBox.SelLength = 0
                        OutLineTextBox.CurChar = 0
                        ' A one-character placeholder styled in the note-icon symbol font marks
                        ' the start of the note.
                        OutLineTextBox.SelText = "."
                        setOutlineFont(outlineFont.NOTEICON)
                        OutLineTextBox.SelLength = 0
                        OutLineTextBox.LeftIndent = ((cn.Level * 50) + 35) * gTwipsPerPixel ' 35 is the horizontal width in pixels of the small note icon

                        ' The note gets the same hanging indent treatment as a caption, measured
                        ' from char 0 to char 2 so wrapped note lines align after the icon.
                        OutLineTextBox.CurToXY(cn.Note.ParNumber, 0, xPrefixEndNoPref, yPrefixEndNoPref)
                        OutLineTextBox.CurToXY(cn.Note.ParNumber, 2, xPrefixEndWithPref, yPrefixEndNoPref)

                        OutLineTextBox.CurPar = cn.Note.ParNumber
                        OutLineTextBox.FirstLineIndent = xPrefixEndNoPref - xPrefixEndWithPref
                        OutLineTextBox.LeftIndent = xPrefixEndWithPref
                        caption_indent = OutLineTextBox.LeftIndent
                        cn.Note.Indent = caption_indent + OutLineTextBox.FirstLineIndent

                        cn.Note.ParTotal = 0

                        ' Counts the note's extra paragraphs the same way as the caption's, so
                        ' Note.ParNumber + Note.ParTotal is the paragraph after the note.
                        For m = cn.Note.ParNumber + 1 To OutLineTextBox.numParagraphs - 1
                            OutLineTextBox.CurPar = m
                            OutLineTextBox.FirstLineIndent = 0
                            OutLineTextBox.LeftIndent = caption_indent
                            cn.Note.ParTotal += 1
                        Next m
                    Else
                        ' A hidden note is shown only as an icon inserted just before the prefix's
                        ' trailing space on the topic's first line.
                        OutLineTextBox.CurPar = cn.ParNumber
                        OutLineTextBox.SelLength = 0
                        OutLineTextBox.CurChar = cn.PrefixLength - 1
                        OutLineTextBox.SelText = "."
                        setOutlineFont(outlineFont.NOTEICON)
                        OutLineTextBox.SelLength = 0
                        ' The icon widens the prefix by one character, so the caret logic still
                        ' lands after it on the first caption character.
                        cn.PrefixLength += 1
                        ' The caret is moved to the paragraph after this topic's text, where the
                        ' next node is written.
                        OutLineTextBox.CurPar = cn.ParNumber + cn.ParTotal
                    End If
                Else
                    OutLineTextBox.CurPar = cn.ParNumber + cn.ParTotal
                End If

            Loop
            ' The map keeps the total paragraph count of the rebuilt text.
            conMap.ParTotal = OutLineTextBox.numParagraphs
            OutLineTextBox.CurPar = 0

            ' The caret returns to the first topic's caption start. The extra 1 skips a
            ' hidden-note icon, which prefix_indent does not include because it was recorded
            ' before the icon was added.
            Dim rootNode As ConceptNode = cm.nodeAt(0)
            If Not rootNode Is Nothing Then
                If Not rootNode.Note Is Nothing Then
                    If Not rootNode.Note.Visible Then
                        OutLineTextBox.CurChar = prefix_indent + 1
                    Else
                        OutLineTextBox.CurChar = prefix_indent
                    End If
                Else
                    OutLineTextBox.CurChar = prefix_indent
                End If
            Else
                OutLineTextBox.CurChar = prefix_indent
            End If

            OutLineTextBox.WriteProtect = 0
        End With
        Exit Sub

' Reached on any error outside the caption write. Resume Next keeps the rebuild going past the
' failed statement.
whoops:
        Assert(False, "UpdateOutline")
        Resume Next

    End Sub ' UpdateOutline

    ''' <summary>
    ''' Same rebuild as UpdateOutline, but each caption is written as plain text followed by a line
    ''' break and then given the global font. No notes or note icons are written, so only topic
    ''' positions and ParTotal are updated.
    ''' </summary>
    Public Sub UpdateOutlineFromPlainText()
        On Error GoTo whoops

        Dim cn As New ConceptNode
        Dim rcle As RCLEnumerator = New RCLEnumerator(conMap.Nodes)
        Dim prefixString As String = ""
        Dim prefixArray(maxLevel) As Integer
        Dim caption_indent, prefix_indent As Integer
        Dim tempString As String = ""
        Dim isSingleRoot As Boolean = conMap.hasSingleRootTree()

        With OutLineTextBox
            .WriteProtect = 2
            .Text = ""
            .CurPar = 0
            .ShowHidden = False

            Do While rcle.MoveNext()
                cn = rcle.Current

                If Not cn.Visible Then Continue Do

                .CurChar = 0
                cn.ParNumber = OutLineTextBox.CurPar

                'get prefix
                If cn.HasTreeChildren Then
                    If cn.Children(0).ConnectedConceptNode.Visible Then
                        prefixString = "[-]"
                    Else
                        prefixString = "[+]"
                    End If
                Else
                    prefixString = ""
                End If

                Dim i, j, k, m As Integer

                tempString = ""
                Select Case cm.PrefixLabel
                    Case LEGAL
                        If isSingleRoot Then
                            prefixArray(cn.Level) += 1
                            For i = cn.Level + 1 To maxLevel - 1
                                prefixArray(i) = 0
                            Next

                            For j = 1 To cn.Level - 1
                                prefixString += prefixArray(j).ToString() & "."
                            Next

                            If cn.Level > 0 Then
                                prefixString += prefixArray(cn.Level).ToString() & " "
                            Else
                                prefixString += " "
                            End If

                        Else 'root less tree
                            prefixArray(cn.Level) += 1
                            For i = cn.Level + 1 To maxLevel - 1
                                prefixArray(i) = 0
                            Next

                            For j = 0 To cn.Level - 1
                                prefixString += prefixArray(j).ToString() & "."
                            Next

                            prefixString += prefixArray(cn.Level).ToString() & " "
                        End If

                    Case ROMANNUMERALS
                        If isSingleRoot Then
                            prefixArray(cn.Level) += 1
                            For i = cn.Level + 1 To maxLevel - 1
                                prefixArray(i) = 0
                            Next

                            If cn.Level = 0 Then
                                prefixString += " "
                            ElseIf cn.Level = 1 Then
                                prefixString += ArabicToRoman(prefixArray(cn.Level), True) & ". "
                            ElseIf cn.Level = 2 Then
                                ArabicToAlpha(prefixArray(cn.Level), tempString, True)
                                prefixString += tempString & ". "
                            ElseIf cn.Level = 3 Then
                                prefixString += prefixArray(cn.Level).ToString() & ". "
                            ElseIf cn.Level = 4 Then
                                ArabicToAlpha(prefixArray(cn.Level), tempString, False)
                                prefixString += tempString & ". "
                            Else
                                Math.DivRem(cn.Level - 5, 3, k)
                                If k = 0 Then
                                    prefixString += "(" & prefixArray(cn.Level).ToString() & ") "
                                ElseIf k = 1 Then
                                    ArabicToAlpha(prefixArray(cn.Level), tempString, False)
                                    prefixString += "(" & tempString & "). "
                                Else
                                    prefixString += ArabicToRoman(prefixArray(cn.Level), False) & ") "
                                End If

                            End If
                        Else 'root less tree
                            prefixArray(cn.Level) += 1
                            For i = cn.Level + 1 To maxLevel - 1
                                prefixArray(i) = 0
                            Next

                            If cn.Level = 0 Then
                                prefixString += ArabicToRoman(prefixArray(cn.Level), True) & ". "
                            ElseIf cn.Level = 1 Then
                                ArabicToAlpha(prefixArray(cn.Level), tempString, True)
                                prefixString += tempString & ". "
                            ElseIf cn.Level = 2 Then
                                prefixString += prefixArray(cn.Level).ToString() & ". "
                            ElseIf cn.Level = 3 Then
                                ArabicToAlpha(prefixArray(cn.Level), tempString, False)
                                prefixString += tempString & ". "
                            Else
                                Math.DivRem(cn.Level - 4, 3, k)
                                If k = 0 Then
                                    prefixString += "(" & prefixArray(cn.Level).ToString() & ") "
                                ElseIf k = 1 Then
                                    ArabicToAlpha(prefixArray(cn.Level), tempString, False)
                                    prefixString += "(" & tempString & ") "
                                Else
                                    prefixString += ArabicToRoman(prefixArray(cn.Level), False) & ") "
                                End If

                            End If
                        End If

                    Case ALPHANUMERALS
                        If isSingleRoot Then
                            prefixArray(cn.Level) += 1
                            For i = cn.Level + 1 To maxLevel - 1
                                prefixArray(i) = 0
                            Next

                            If cn.Level = 0 Then
                                prefixString += " "
                            ElseIf cn.Level = 1 Then
                                ArabicToAlpha(prefixArray(cn.Level), tempString, True)
                                prefixString += tempString & ". "
                            ElseIf cn.Level = 2 Then
                                prefixString += prefixArray(cn.Level).ToString() & ". "
                            ElseIf cn.Level = 3 Then
                                ArabicToAlpha(prefixArray(cn.Level), tempString, False)
                                prefixString += tempString & ". "
                            Else
                                Math.DivRem(cn.Level - 4, 3, k)
                                If k = 0 Then
                                    prefixString += "(" & prefixArray(cn.Level).ToString() & ") "
                                ElseIf k = 1 Then
                                    ArabicToAlpha(prefixArray(cn.Level), tempString, False)
                                    prefixString += "(" & tempString & ") "
                                Else
                                    prefixString += ArabicToRoman(prefixArray(cn.Level), False) & ") "
                                End If

                            End If
                        Else 'root less tree
                            prefixArray(cn.Level) += 1
                            For i = cn.Level + 1 To maxLevel - 1
                                prefixArray(i) = 0
                            Next

                            If cn.Level = 0 Then
                                ArabicToAlpha(prefixArray(cn.Level), tempString, True)
                                prefixString += tempString & ". "
                            ElseIf cn.Level = 1 Then
                                prefixString += prefixArray(cn.Level).ToString() & ". "
                            ElseIf cn.Level = 2 Then
                                ArabicToAlpha(prefixArray(cn.Level), tempString, False)
                                prefixString += tempString & ". "
                            Else
                                Math.DivRem(cn.Level - 3, 3, k)
                                If k = 0 Then
                                    prefixString += "(" & prefixArray(cn.Level).ToString() & ") "
                                ElseIf k = 1 Then
                                    ArabicToAlpha(prefixArray(cn.Level), tempString, False)
                                    prefixString += "(" & tempString & ") "
                                Else
                                    prefixString += ArabicToRoman(prefixArray(cn.Level), False) & ") "
                                End If

                            End If
                        End If


                    Case NUMERIC
                        If isSingleRoot Then
                            prefixArray(cn.Level) += 1
                            For i = cn.Level + 1 To maxLevel - 1
                                prefixArray(i) = 0
                            Next

                            If cn.Level > 0 Then
                                prefixString += prefixArray(cn.Level).ToString() & ". "
                            Else
                                prefixString += " "
                            End If
                        Else 'root less tree
                            prefixArray(cn.Level) += 1
                            For i = cn.Level + 1 To maxLevel - 1
                                prefixArray(i) = 0
                            Next

                            prefixString += prefixArray(cn.Level).ToString() & ". "
                        End If

                    Case BULLETS
                        If isSingleRoot Then
                            If cn.Level > 0 Then
                                prefixString += Chr(150) & " "
                            Else
                                prefixString += " "
                            End If
                        Else
                            prefixString += Chr(150) & " "
                        End If

                    Case NOPREFIX
                        prefixString += " "

                End Select ' Select Case cm.PrefixLabel

                .SelText = prefixString
                .FontName = "Arial"
                .FontSize = 12
                .FontBold = 0
                .FontItalic = 0
                .FontUnder = 0

                .SelLength = 0
                .CurChar = prefixString.Length
                ' write caption
                .SelText = cn.Caption & vbCrLf
                ' The global font is set after the caption is inserted, and FontSubSup is reset so
                ' no superscript state is left at the caret.
                .FontName = gFontName
                .FontSize = gFontSize
                .FontBold = gFontBold
                .FontItalic = gFontItalic
                .FontColor = System.Drawing.ColorTranslator.FromOle(GetColor(gTextColor))
                .FontBackColor = System.Drawing.ColorTranslator.FromOle(GetColor(gBackColor))
                .FontSubSup = 0

                If Document(ActiveDocumentTag()).autoSpellEnabled Then
                    Dim firstPos As Integer = OutLineTextBox.SelStart
                    Dim lastPos As Integer = OutLineTextBox.SelStart + OutLineTextBox.SelLength - 2
                    autoSpell.autoSpellRecheckRange(OutLineTextBox, firstPos, lastPos)
                End If

                .SelLength = 0
                .CurPar = cn.ParNumber
                .LeftIndent = (30 + (cn.Level * 50)) * gTwipsPerPixel
                .FirstLineIndent = 0

                ' fontButton styles the button and label, then the same measured hanging indent as
                ' in UpdateOutline is applied.
                fontButton(.CurPar, prefixString, isSingleRoot)
                cn.PrefixLength = prefixString.Length
                If .CurPar = 0 Then prefix_indent = prefixString.Length

                Dim xPrefixEndNoPref, yPrefixEndNoPref As Long
                Dim xPrefixEndWithPref As Long

                .CurToXY(cn.ParNumber, 0, xPrefixEndNoPref, yPrefixEndNoPref)
                .CurToXY(cn.ParNumber, cn.PrefixLength, xPrefixEndWithPref, yPrefixEndNoPref)
                .FirstLineIndent = xPrefixEndNoPref - xPrefixEndWithPref
                .LeftIndent = xPrefixEndWithPref

                ' set caption indent
                caption_indent = .LeftIndent
                cn.Indent = caption_indent + .FirstLineIndent
                cn.ParTotal = 0

                For m = cn.ParNumber + 1 To OutLineTextBox.numParagraphs - 1
                    .CurPar = m

                    .FirstLineIndent = 0
                    .LeftIndent = caption_indent
                    cn.ParTotal += 1
                Next m

                ' Moves to the last paragraph, where the next node is written. Notes are not
                ' written in this variant.
                .CurPar = cn.ParNumber + cn.ParTotal
            Loop
            conMap.ParTotal = OutLineTextBox.numParagraphs
            OutLineTextBox.CurPar = 0

            ' The caret rule matches UpdateOutline, including the extra character for a hidden
            ' root note's icon, even though this variant writes no icons.
            Dim rootNode As ConceptNode = cm.nodeAt(0)
            If Not rootNode.Note Is Nothing Then
                If Not rootNode.Note.Visible Then
                    OutLineTextBox.CurChar = prefix_indent + 1
                Else
                    OutLineTextBox.CurChar = prefix_indent
                End If
            Else
                OutLineTextBox.CurChar = prefix_indent
            End If

            OutLineTextBox.WriteProtect = 0
        End With
        Exit Sub

whoops:
        Assert(False, "UpdateOutlineFromPlainText")
        Resume Next

    End Sub ' UpdateOutlineFromPlainText

#End Region

#Region "Outline Font Settings"

    ''' <summary>
    ''' Applies one of the fixed looks in outlineFont to the current selection: note icons and node
    ''' buttons in blue symbol fonts, prefix labels in a black heavy face, bullets in the symbol
    ''' font. Italic and underline are always turned off so the caption's formatting never leaks
    ''' into these decorations.
    ''' </summary>
    Private Sub setOutlineFont(ByVal textType As outlineFont)
        With Me.OutLineTextBox
            Select Case textType
                Case outlineFont.NOTEICON
                    .FontSize = 12
                    .FontBold = -1
                    .FontColor = System.Drawing.Color.Blue
                    .FontName = "Wingdings 2"
                    .FontBold = 1
                    .FontItalic = False
                    .FontUnder = False
                Case outlineFont.NOTEICONINPREFIX
                    .FontSize = 12
                    .FontBold = 1
                    .FontColor = System.Drawing.Color.Blue
                    .FontName = "Wingdings 2"
                    .FontSubSup = 10
                    .FontItalic = False
                    .FontUnder = False
                Case outlineFont.PREFIX
                    .FontName = "Arial black"
                    .FontSize = 12
                    .FontColor = System.Drawing.Color.Black
                    .FontBold = False
                    .FontItalic = False
                    .FontUnder = False
                Case outlineFont.BULLETDOT
                    .FontName = "Wingdings 2"
                    .FontSize = 12
                    .FontColor = System.Drawing.Color.Black
                    .FontBold = False
                    .FontItalic = False
                    .FontUnder = False
                Case outlineFont.NODEMINUS, outlineFont.NODEPLUS
                    .FontSize = 12
                    .FontBold = -1
                    .FontColor = System.Drawing.Color.Blue
                    .FontName = "Symbol"
                    .FontItalic = False
                    .FontUnder = False
            End Select
        End With
    End Sub

#End Region

#Region "Focus Handling for Move Cursor Position/Butoon Status"

    ''' <summary>
    ''' Returns a character position that is never inside a decoration. On a topic's first paragraph
    ''' the caret is pushed to the end of the prefix, and on a note's first paragraph to char 2.
    ''' Example: PrefixLength 4 and a requested char 1 give 4. Continuation paragraphs are returned
    ''' unchanged.
    ''' </summary>
    Private Function setCursorPos(ByVal cp As Integer, ByVal cc As Integer) As Integer

        Dim node As ConceptNode = conMap.nodeAt(cp)
        Dim curchar As Integer = cc

        If Not node Is Nothing Then
            If node.ParNumber = cp And cc < node.PrefixLength Then
                'setting moving the cursor to the first text of the concept (after prefix
                curchar = node.PrefixLength
            End If
        Else
            node = conMap.noteAt(cp)
            If Not node Is Nothing Then
                If node.Note.ParNumber = cp And cc < 2 Then
                    'set moving cursor to the first text of the note( after icon)
                    curchar = 2
                End If
            End If
        End If
        Return curchar

    End Function ' setCursorPos

    ''' <summary>
    ''' Entering the toolbar refreshes the Delete button for the item under the caret. If the form
    ''' is not focused, it takes focus and refreshes the move buttons.
    ''' </summary>
    Private Sub outlineTS_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles outlineTS.MouseEnter
        'checks for deletestatus
        Dim node As ConceptNode = conMap.nodeAt(textbox.CurPar)
        If node Is Nothing Then
            node = conMap.noteAt(textbox.CurPar)
        End If
        If Not node Is Nothing Then
            checkDeleteStatus(node)
        End If

        ' Focusing the form first ensures the toolbar reacts to clicks, and the button state is
        ' refreshed at that moment.
        If Not Me.Focused Then
            Me.Focus()
            checkButtonStatus()
        End If
    End Sub ' outlineTS_MouseEnter

    ''' <summary>
    ''' Leaving the toolbar saves each item's enabled state into enableArr and returns focus to the
    ''' outline text.
    ''' </summary>
    Private Sub outlineTS_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles outlineTS.MouseLeave
        'checks for deletestatus
        Dim node As ConceptNode = conMap.nodeAt(textbox.CurPar)
        If node Is Nothing Then
            node = conMap.noteAt(textbox.CurPar)
        End If
        If Not node Is Nothing Then
            checkDeleteStatus(node)
        End If

        For item As Integer = 0 To outlineTS.Items.Count - 1
            enableArr(item) = outlineTS.Items(item).Enabled
        Next
        ' Focus is not taken back while the prefix drop-down is pressed, so the open menu stays
        ' usable.
        If Me.Focused And Not OutLineTextBox Is Nothing And Not tsbPrefixLabel.Pressed Then OutLineTextBox.Focus()
    End Sub ' outlineTS_MouseLeave

    ''' <summary>
    ''' Allows a subtopic only when the child would still be above maxLevel. The test is for
    ''' equality, so a node at level 19 is refused with maxLevel 20.
    ''' </summary>
    Public Function checkSubTopicStatus(ByVal curNode As ConceptNode) As Boolean
        If (curNode.Level + 1) = maxLevel Then
            Return False
        Else
            Return True
        End If
    End Function ' checkSubTopicStatus

    ''' <summary>
    ''' Up is possible when prevTopic finds an item above the topic, so it is only off on paragraph
    ''' 0.
    ''' </summary>
    Private Function checkUpStatus(ByVal curNode As ConceptNode) As Boolean
        checkUpStatus = True
        With textbox
            Dim prev As ConceptNode = prevTopic(curNode)
            If prev Is Nothing Then
                checkUpStatus = False
            End If
        End With
    End Function

    ''' <summary>
    ''' Down is possible when nextTopic finds a topic below this one's subtree.
    ''' </summary>
    Private Function checkDownStatus(ByVal curNode As ConceptNode) As Boolean
        checkDownStatus = True
        With textbox
            Dim nextnode As ConceptNode = nextTopic(curNode)
            If nextnode Is Nothing Then
                checkDownStatus = False
            End If
        End With
    End Function

    ''' <summary>
    ''' Promotion needs a tree parent, so top-level topics cannot move left.
    ''' </summary>
    Private Function checkLeftStatus(ByVal curNode As ConceptNode) As Boolean
        Dim parent As ConceptNode = curNode.GetTreeParent()

        If parent Is Nothing Then
            checkLeftStatus = False
        Else
            checkLeftStatus = True
        End If
    End Function ' checkLeftStatus

    ''' <summary>
    ''' Demotion needs an earlier sibling to become the parent. A SiblingOrderEx above 1 means one
    ''' exists, 1 means the node is first, and 0 means a top-level node, whose position among the
    ''' map's top-level nodes is checked instead. Negative values leave the result at its default of
    ''' False.
    ''' </summary>
    Private Function checkRightStatus(ByVal curNode As ConceptNode) As Boolean
        Dim parent As ConceptNode = curNode.GetTreeParent()
        Dim siblingOrder As Integer = curNode.SiblingOrderEx

        If siblingOrder > 1 Then
            checkRightStatus = True
        ElseIf siblingOrder = 1 Then
            checkRightStatus = False
        ElseIf siblingOrder = 0 Then
            ' Look for a parent in the root.  If there is one
            ' then we have a chance at being moved to the right.

            Dim tlso As Integer = conMap.topLevelSiblingOrder(curNode)
            ' Example: the third top-level node (order 3) can be demoted under the second, while
            ' the first cannot.
            If tlso > 1 Then
                checkRightStatus = True
            Else
                checkRightStatus = False
            End If
        Else
            'error
        End If
    End Function ' checkRightStatus


    ''' <summary>
    ''' Finds the Delete button by its looked-up label and enables it unless the item under the
    ''' caret is the root of a single-root map, which must not be deleted. The enabled state is also
    ''' written to enableArr at the button's index.
    ''' </summary>
    Public Function checkDeleteStatus(ByVal curNode As ConceptNode) As Boolean
        'disables delete if last node except first node
        Dim i As Integer

        For i = 0 To outlineTS.Items.Count - 1
            ' The match is on display text, so it depends on GetMsg returning the same string that
            ' LoadDesignerText gave the button.
            If outlineTS.Items(i).Text = GetMsg(KESID.IDS_LABEL_DELETE) Then

                enableArr(i) = False
                ' Any deeper topic may be deleted. A level-0 topic may only be deleted when the
                ' map has more than one root tree.
                If curNode.Level <> 0 Then
                    enableArr(i) = True
                Else
                    Dim rootLess As Boolean = conMap.hasSingleRootTree()
                    If Not rootLess Then enableArr(i) = True
                End If
                outlineTS.Items.Item(i).Enabled = enableArr(i)

                Exit For
            End If
        Next
    End Function

    ' Enable or disable certain buttons
    '  Subtopic should be disabled if MAXLEVEL-1 == curNode.Level
    Private Sub checkButtonStatus()

        ' Menu items mirror the matching toolbar buttons, so they are enabled and disabled
        ' together. When the caret is on a note paragraph, nothing is changed.
        Dim curNode As ConceptNode = cm.nodeAt(textbox.CurPar)

        If Not curNode Is Nothing Then
            tsbSubtopic.Enabled = checkSubTopicStatus(curNode)
            mnuOutlineSubtopic.Enabled = tsbSubtopic.Enabled

            tsbLeft.Enabled = checkLeftStatus(curNode)
            mnuOutlineLeft.Enabled = tsbLeft.Enabled

            tsbRight.Enabled = checkRightStatus(curNode)
            mnuOutlineRight.Enabled = tsbRight.Enabled

            tsbUp.Enabled = checkUpStatus(curNode)
            mnuOutlineUp.Enabled = tsbUp.Enabled

            tsbDown.Enabled = checkDownStatus(curNode)
            mnuOutlineDown.Enabled = tsbDown.Enabled
        End If
    End Sub ' checkButtonStatus

#End Region

#Region "Convert Number To Alpha and Roman Numerals "

    ''' <summary>
    ''' Appends the Roman letters for one decimal digit, given the letters for ten, five and one at
    ''' the current place. Example: digit 4 with "X", "V", "I" appends "IV", and 9 appends "IX". A 0
    ''' or any value outside 1 to 9 appends nothing.
    ''' </summary>
    Private Function AddRomanDigits(ByVal result As String, ByVal arabic_digit As Integer, ByVal ten_letter As String, ByVal five_letter As String, ByVal one_letter As String) As String

        Select Case arabic_digit
            Case 1
                result = result & one_letter
            Case 2
                result = result & one_letter & one_letter
            Case 3
                result = result & one_letter & one_letter & one_letter
            Case 4
                result = result & one_letter & five_letter
            Case 5
                result = result & five_letter
            Case 6
                result = result & five_letter & one_letter
            Case 7
                result = result & five_letter & one_letter & one_letter
            Case 8
                result = result & five_letter & one_letter & one_letter & one_letter
            Case 9
                result = result & one_letter & ten_letter
        End Select
        Return result
    End Function ' AddRomanDigits

    ''' <summary>
    ''' Converts a number to Roman numerals, upper or lower case. Each thousand becomes one M, then
    ''' hundreds, tens and units go through AddRomanDigits with that place's letters. Example: 1994
    ''' gives "M", then 9 hundreds "CM", 9 tens "XC" and 4 units "IV", which makes "MCMXCIV". An
    ''' empty string returns "".
    ''' </summary>
    Private Function ArabicToRoman(ByVal arabic_string As String, ByVal upperCase As Boolean) As String
        ' Convert to a number.
        Dim arabic As Long
        Dim digit As Long
        Dim result As String = ""  'ArabicToRoman

        If Len(arabic_string) = 0 Then Return ""
        ' Callers pass the Integer counter, which becomes a string for the parameter and is
        ' converted back here.
        arabic = CInt(arabic_string)

        ' Add thousands.
        digit = arabic \ 1000
        arabic = arabic - digit * 1000
        For i As Integer = 0 To digit - 1
            If upperCase Then
                result = result & "M"
            Else
                result = result & "m"
            End If
        Next i

        ' Work on 100s.
        digit = arabic \ 100
        arabic = arabic - digit * 100
        If upperCase Then
            result = AddRomanDigits(result, digit, "M", "D", "C")
        Else
            result = AddRomanDigits(result, digit, "m", "d", "c")
        End If

        ' Work on 10s.
        digit = arabic \ 10
        arabic = arabic - digit * 10
        If upperCase Then
            result = AddRomanDigits(result, digit, "C", "L", "X")
        Else
            result = AddRomanDigits(result, digit, "c", "l", "x")
        End If

        ' Work on 1s.
        digit = arabic
        If upperCase Then
            result = AddRomanDigits(result, digit, "X", "V", "I")
        Else
            result = AddRomanDigits(result, digit, "x", "v", "i")
        End If

        ArabicToRoman = result
    End Function ' ArabicToRoman

    ''' <summary>
    ''' Appends a letter label for a 1-based count to result, following a spreadsheet-column
    ''' pattern: 1 is "A", 26 is "Z", 27 is "AA", 52 is "AZ". The value is appended rather than
    ''' assigned, so callers clear their string first. A num of 0 reaches findAlpha(0), which is
    ''' outside its table.
    ''' </summary>
    Private Sub ArabicToAlpha(ByVal num As Integer, ByRef result As String, ByVal upperCase As Boolean)
        ' See if we need multiple letters.
        Dim num_letters As Integer = 1
        Dim b As Integer
        Dim prefix As String = ""

        ' Start with the ArabicToAlpha value.
        Do While num > (26 ^ num_letters)
            num_letters = num_letters + 1
        Loop
        ' After this step num_letters is the number of letters beyond the first. Example: 27
        ' exceeds 26 once, so the loop stops at 2 and this leaves 1. Any value up to 26 leaves 0
        ' and is handled as a single letter.
        num_letters = num_letters - 1
        If num_letters < 1 Then
            If upperCase Then
                result = result & findAlpha(num)
            Else
                result = result & findAlpha(num).ToLower
            End If
            Exit Sub
        End If

        ' Now we will find the first digit of the
        ' letter string, starting with num_letters - 1.
        prefix = ""

        Dim i As Integer
        For i = 1 To 26
            ' Finds the leading letter: the first multiple i of 26^num_letters above num, minus
            ' one. Example: 27 stops at i = 2 (27 < 52), which becomes 1, the letter "A".
            If num < (26 ^ num_letters * i) Then Exit For
        Next i

        i = i - 1

        If i <> 0 Then
            b = num - (26 ^ num_letters * i)
            ' An exact multiple would leave no remainder for the next letter, so one step is taken
            ' back. Example: 52 first gives i = 2 and b = 0, so i becomes 1 and b 26, which gives
            ' "A" then "Z".
            If b = 0 Then
                i = i - 1
                b = num - (26 ^ num_letters * i)
            End If

            If b >= (26 ^ (num_letters - 1)) Then
                If upperCase Then
                    result = result & findAlpha(i)
                Else
                    result = result & findAlpha(i).ToLower
                End If
            Else
                If upperCase Then
                    result = result & "Z"
                Else
                    result = result & "z"
                End If
            End If

            ' The remainder is converted the same way, appending the following letters.
            ArabicToAlpha(b, result, upperCase)
        Else
            If upperCase Then
                result = result & "Z"
            Else
                result = result & "z"
            End If
        End If
    End Sub ' ArabicToAlpha

    ''' <summary>
    ''' Maps 1 to 26 onto "A" to "Z". The table is rebuilt on every call, and any value outside 1 to
    ''' 26 indexes outside it.
    ''' </summary>
    Private Function findAlpha(ByVal num As Long) As String
        Dim alpha(25) As String
        alpha(0) = "A"
        alpha(1) = "B"
        alpha(2) = "C"
        alpha(3) = "D"
        alpha(4) = "E"
        alpha(5) = "F"
        alpha(6) = "G"
        alpha(7) = "H"
        alpha(8) = "I"
        alpha(9) = "J"
        alpha(10) = "K"
        alpha(11) = "L"
        alpha(12) = "M"
        alpha(13) = "N"
        alpha(14) = "O"
        alpha(15) = "P"
        alpha(16) = "Q"
        alpha(17) = "R"
        alpha(18) = "S"
        alpha(19) = "T"
        alpha(20) = "U"
        alpha(21) = "V"
        alpha(22) = "W"
        alpha(23) = "X"
        alpha(24) = "Y"
        alpha(25) = "Z"
        findAlpha = alpha(num - 1)
    End Function ' findAlpha

#End Region

#Region "Select All Functions For Topic & SubTopic/ Increse/Decrease Font Size"

    ''' <summary>
    ''' Selects the full text of the topic under the caret in the active document's TextBox3, from
    ''' the end of its prefix to its last paragraph (ParNumber + ParTotal - 1). It also records that
    ''' a whole node is selected and refreshes the Delete button for it.
    ''' </summary>
    Public Sub SelectAllTopics()

        Dim ctag As Short = ActiveDocumentTag()

        With Document(ctag)
            Dim node As ConceptNode = cm.nodeAt(.TextBox3.CurPar)

            .TextBox3.CurPar = node.ParNumber
            .TextBox3.CurChar = node.PrefixLength
            .TextBox3.SelToPar = node.ParNumber + node.ParTotal - 1
            .TextBox3.SelToChar = 30000

            .entireNodeSelected = True
            checkDeleteStatus(node)
        End With
    End Sub ' SelectAllTopics

    ''' <summary>
    ''' Changes a topic's stored font with three-way flags and returns -1 when no topic or note is
    ''' at Par, 1 when the font changed and the outline was rebuilt, and 0 when nothing differed.
    ''' For a note paragraph, noteAt yields the owning topic, so its font is the one changed.
    ''' </summary>
    Public Function SetSelFontData(ByVal Par As Integer, ByVal fontName As String, ByVal fontSize As Short, ByVal sBold As Short, ByVal sItalic As Short, ByVal sUnderlined As Short) As Integer
        Dim changes As Boolean = False
        'get the node at the par num
        Dim cn As ConceptNode = cm.nodeAt(Par)
        Dim newFontName As String
        Dim newFontSize As Short
        Dim newFontStyle As System.Drawing.FontStyle = FontStyle.Regular

        ' If we can't find a ConceptNode or a NoteNode
        ' for the par num, return -1 (an error) to indicate this.
        If cn Is Nothing Then
            cn = cm.noteAt(Par)
            If cn Is Nothing Then Return -1
        End If


        ' See if the user wants to use the current font for the specified property.
        newFontName = cn.Font.FontFamily.Name
        newFontSize = cn.Font.SizeInPoints
        newFontStyle = System.Drawing.FontStyle.Regular
        ' An empty name or a size of 0 or less keeps the topic's current value.
        If fontName = "" Then
            ' Do not change the font name.
            newFontName = cn.Font.FontFamily.Name
        Else
            newFontName = fontName
            If newFontName <> cn.Font.FontFamily.Name Then changes = True
        End If

        If fontSize <= 0 Then
            ' Do not change the font size.
            newFontSize = cn.Font.SizeInPoints
        Else
            newFontSize = fontSize
            If newFontSize <> cn.Font.SizeInPoints Then changes = True
        End If

        newFontStyle = System.Drawing.FontStyle.Regular
        ' Each style flag is -1 to keep the current setting, 1 to turn it on, and any other value
        ' to turn it off. Example: current Arial 12 Bold with flags (-1, 1, -1) keeps bold, adds
        ' italic and keeps no underline, so the new font is Bold plus Italic and changes is set.
        If sBold = -1 Then
            ' Do not change BOLD setting.
            newFontStyle = newFontStyle Or (FontStyle.Bold And cn.Font.Style)
        Else
            If sBold = 1 Then
                ' Want to set BOLD.
                newFontStyle = newFontStyle Or FontStyle.Bold
            End If
            ' See if we are making a change.
            If (newFontStyle And FontStyle.Bold) <> (cn.Font.Style And FontStyle.Bold) Then changes = True
        End If

        If sItalic = -1 Then
            ' Do not change ITALIC setting.
            newFontStyle = newFontStyle Or (FontStyle.Italic And cn.Font.Style)
        Else
            If sItalic = 1 Then
                ' Want to set ITALIC.
                newFontStyle = newFontStyle Or FontStyle.Italic
            End If
            ' See if we are making a change.
            If (newFontStyle And FontStyle.Italic) <> (cn.Font.Style And FontStyle.Italic) Then changes = True
        End If

        If sUnderlined = -1 Then
            ' Do not change UNDERLINED setting.
            newFontStyle = newFontStyle Or (FontStyle.Underline And cn.Font.Style)
        Else
            If sUnderlined = 1 Then
                ' Want to set UNDERLINED.
                newFontStyle = newFontStyle Or FontStyle.Underline
            End If
            ' See if we are making a change.
            If (newFontStyle And FontStyle.Underline) <> (cn.Font.Style And FontStyle.Underline) Then changes = True
        End If

        ' A new Font object is built only when something differs, which avoids a full rebuild when
        ' nothing changed.
        If changes Then
            ' We have discovered at least one change we need to make.

            ' Create the new font.
            cn.Font = New Font(newFontName, newFontSize, newFontStyle)

            'redisplay the coneceptmap
            Dim SaveLength As Integer = OutLineTextBox.SelLength
            ' The rebuild clears the text and moves the caret to the first topic, so the selection
            ' is saved here and restored afterwards.
            Dim selStart As Integer = OutLineTextBox.SelStart
            UpdateOutline()
            OutLineTextBox.SelStart = selStart
            OutLineTextBox.SelLength = SaveLength
            Return 1

        End If
        Return 0
    End Function ' SetSelFontData

    ''' <summary>
    ''' Applies a font name to the current selection and stores the topic's edited caption back into
    ''' the map. The topic's paragraph indents are cleared while its caption is read back from
    ''' SelFText, then restored, so the stored caption is captured without the outline's
    ''' indentation. Returns -1 when Par holds neither a topic nor a note, and 1 otherwise.
    ''' </summary>
    Public Function ChangeSelFont(ByVal Par As Integer, ByVal fontName As String) As Integer
        Dim changes As Boolean = False
        'get the node at the par num
        Dim cn As ConceptNode = cm.nodeAt(Par)
        Dim SaveLength As Integer = OutLineTextBox.SelLength
        Dim selStart As Integer = OutLineTextBox.SelStart

        If cn Is Nothing Then
            cn = cm.noteAt(Par)
            If cn Is Nothing Then Return -1
        Else
            textbox.FontName = fontName
            OutLineTextBox.SelLength = 0
            ' One saved indent per paragraph of the topic, using the ParTotal from the last
            ' rebuild.
            Dim indent(cn.ParTotal - 1) As Short
            For i As Integer = 0 To cn.ParTotal - 1
                textbox.CurPar = cn.ParNumber + i
                indent(i) = textbox.LeftIndent()
                textbox.LeftIndent = 0
            Next
            textbox.CurPar = cn.ParNumber
            textbox.CurChar = cn.PrefixLength
            textbox.SelToPar = cn.ParNumber + cn.ParTotal - 1
            textbox.SelToChar = 30000
            ' The caption is read from the end of the prefix to the last paragraph of the topic,
            ' so the prefix itself is not stored in the caption.
            cn.Caption = textbox.SelFText()
            For i As Integer = 0 To cn.ParTotal - 1
                textbox.CurPar = cn.ParNumber + i
                textbox.LeftIndent = indent(i)
            Next
        End If
        OutLineTextBox.SelStart = selStart
        OutLineTextBox.SelLength = SaveLength
        Return 1

    End Function ' ChangeSelFont

    ''' <summary>
    ''' Same capture as ChangeSelFont, but applies a font size to the selection before storing the
    ''' topic's caption.
    ''' </summary>
    Public Function ChangeSelFontSize(ByVal Par As Integer, ByVal fsize As Integer) As Integer
        Dim changes As Boolean = False
        'get the node at the par num
        Dim cn As ConceptNode = cm.nodeAt(Par)
        Dim SaveLength As Integer = OutLineTextBox.SelLength
        Dim selStart As Integer = OutLineTextBox.SelStart

        If cn Is Nothing Then
            cn = cm.noteAt(Par)
            If cn Is Nothing Then Return -1
        Else
            textbox.FontSize = fsize
            OutLineTextBox.SelLength = 0
            Dim indent(cn.ParTotal - 1) As Short
            For i As Integer = 0 To cn.ParTotal - 1
                textbox.CurPar = cn.ParNumber + i
                indent(i) = textbox.LeftIndent()
                textbox.LeftIndent = 0
            Next
            textbox.CurPar = cn.ParNumber
            textbox.CurChar = cn.PrefixLength
            textbox.SelToPar = cn.ParNumber + cn.ParTotal - 1
            textbox.SelToChar = 30000
            cn.Caption = textbox.SelFText()
            For i As Integer = 0 To cn.ParTotal - 1
                textbox.CurPar = cn.ParNumber + i
                textbox.LeftIndent = indent(i)
            Next
        End If
        OutLineTextBox.SelStart = selStart
        OutLineTextBox.SelLength = SaveLength
        Return 1

    End Function ' ChangeSelFontSize


#End Region

#Region "Undo Functions"

    ''' <summary>
    ''' Restores the previous map state. It returns False when the stack is empty or yields no map,
    ''' otherwise it swaps in the restored map, syncs the prefix menu if the style differs, rebuilds
    ''' and moves the caret to the position stored with that snapshot.
    ''' </summary>
    Public Function Undo() As Boolean
        'performs undo function for the outline textbox
        If outlineCMUndo.UndoCount = 0 Then Return False

        'keep current prefix label
        Dim prevPrefLabel As Integer = cm.PrefixLabel

        Dim newConMap As ConceptMap = outlineCMUndo.Undo()

        If newConMap Is Nothing Then Return False

        ' The restored map replaces the field outright, so later commands and the conMap property
        ' work on it.
        cm = newConMap

        'check for prefixLabel change
        Dim newPrefLabel As Integer = cm.PrefixLabel
        ' Only a change of style touches the menu: the old check is removed and the restored style
        ' is checked.
        If prevPrefLabel <> newPrefLabel Then
            toggleLastChecked(prevPrefLabel)
            checkCurrentPref(newPrefLabel)
        End If

        ' ParLoc and CharLoc were written by SetUndoPoint just before the snapshot, so the caret
        ' returns to where it was before the undone command.
        UpdateOutline()

        'set curpar and curchar
        OutLineTextBox.CurPar = cm.ParLoc
        OutLineTextBox.CurChar = cm.CharLoc

        Return True
    End Function ' Undo

    Public Sub ClearUndo()
        outlineCMUndo.ClearUndo()
    End Sub ' ClearUndo

    ''' <summary>
    ''' Stores the current caret in the map and then saves the map's state. Commands call it before
    ''' changing anything, so undo restores both content and caret position.
    ''' </summary>
    Public Sub SetUndoPoint()
        conMap.ParLoc = OutLineTextBox.CurPar
        conMap.CharLoc = OutLineTextBox.CurChar

        'save current state of conmap
        outlineCMUndo.SaveStateForUndo(conMap)
    End Sub ' SetUndoPoint

    ''' <summary>
    ''' Same as SetUndoPoint, but the caller supplies the caret position stored with the snapshot.
    ''' </summary>
    Public Sub SetUndoPoint(ByVal curpar As Integer, ByVal curchar As Integer)
        conMap.ParLoc = curpar
        conMap.CharLoc = curchar

        'save current state of conmap
        outlineCMUndo.SaveStateForUndo(conMap)
    End Sub ' SetUndoPoint

    ''' <summary>
    ''' Asks the undo stack to remove a saved state through RemoveStateForUndo.
    ''' </summary>
    Public Sub UnsetUndoPoint()
        outlineCMUndo.RemoveStateForUndo()
    End Sub ' UnSetUndoPoint

#End Region

#Region "Left/Right/Up/Down"

    ''' <summary>
    ''' Keeps the palette on screen whenever it moves. The position is clamped to the working areas
    ''' of all monitors combined, then to the bounds of the monitor containing the new point.
    ''' </summary>
    Private Sub frmOutlinePal_Move(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Move

        ' Build virtual screen parameters
        Dim vs As OCR.Rect
        ' vs starts with all edges at 0, so the combined rectangle always includes the screen
        ' origin. Each monitor can only widen it.
        For Each scr As System.Windows.Forms.Screen In System.Windows.Forms.Screen.AllScreens
            If scr.WorkingArea.Left < vs.left Then vs.left = scr.WorkingArea.Left
            If vs.right < scr.WorkingArea.Right Then vs.right = scr.WorkingArea.Right
            If scr.WorkingArea.Top < vs.top Then vs.top = scr.WorkingArea.Top
            If vs.bottom < scr.WorkingArea.Bottom Then vs.bottom = scr.WorkingArea.Bottom
        Next

        ' Calculate the new location.
        Dim pt As Point = Me.Location
        ' Example: combined right edge 3840 and form width 300 with X at 3700 gives X = 3540, so
        ' the whole form stays visible.
        If pt.X > vs.right - Me.Width Then
            pt.X = vs.right - Me.Width
        ElseIf pt.X < vs.left Then
            pt.X = vs.left
        End If

        If pt.Y < vs.top Then
            pt.Y = vs.top
        ElseIf pt.Y > vs.bottom - Me.Height Then
            pt.Y = vs.bottom - Me.Height
        End If

        ' If we are on a monitor left or above the master, adjust the displayed position
        Dim scrn As System.Windows.Forms.Screen = System.Windows.Forms.Screen.FromPoint(pt)
        ' The second clamp uses the full bounds of the monitor under the point, which can pull a
        ' position back onto a single monitor when the combined rectangle spans several.
        If pt.X > scrn.Bounds.Right Then
            pt.X = scrn.Bounds.Right
        ElseIf pt.X < scrn.Bounds.Left Then
            pt.X = scrn.Bounds.Left
        End If

        If pt.Y < scrn.Bounds.Top Then
            pt.Y = scrn.Bounds.Top
        ElseIf pt.Y > scrn.Bounds.Bottom Then
            pt.Y = scrn.Bounds.Bottom
        End If

        ' Assign the new location to the window.
        If pt <> Me.Location Then Me.Location = pt

    End Sub ' frmOutlinePal_Move

    'fix bug#1459 (support by pressing alt+u, alt+d)
    Private Sub tsbUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbUp.Click
        DoUpClick()
    End Sub
    ''' <summary>
    ''' Moves a topic up one place among its siblings by moving its link in the parent's Children
    ''' list. For a top-level topic it swaps positions in the map's Nodes list with the top-level
    ''' node just before it.
    ''' </summary>
    Public Sub DoUpClick_old()
        With textbox
            Dim node As ConceptNode = cm.nodeAt(.CurPar)

            If Not node Is Nothing Then
                Dim siblingOrder As Integer = node.SiblingOrderEx
                If siblingOrder > 1 Then
                    Dim parent As ConceptNode = node.GetTreeParent()

                    Dim oldCurPar As Integer = .CurPar - node.ParNumber
                    Dim oldCurChar As Integer
                    If oldCurPar = 0 Then
                        oldCurChar = OutLineTextBox.CurChar - node.PrefixLength
                    Else
                        oldCurChar = OutLineTextBox.CurChar
                    End If

                    SetUndoPoint()

                    If Not parent Is Nothing Then
                        ' The node's own link is at siblingOrder - 1, a 0-based index, and is
                        ' reinserted one slot earlier.
                        Dim tmpLink As ConceptLink = parent.Children(siblingOrder - 1)
                        parent.Children.RemoveAt(siblingOrder - 1)
                        parent.Children.Insert(siblingOrder - 2, tmpLink)
                    End If

                    UpdateOutline()

                    OutLineTextBox.CurPar = node.ParNumber + oldCurPar
                    If oldCurPar = 0 Then
                        OutLineTextBox.CurChar = node.PrefixLength + oldCurChar
                    Else
                        OutLineTextBox.CurChar = oldCurChar
                    End If

                ElseIf siblingOrder = 1 Then
                ElseIf siblingOrder = 0 Then
                    ' Look for the parent in the root.
                    Dim tlso As Integer = conMap.topLevelSiblingOrder(node)
                    If tlso > 1 Then
                        Dim oldCurPar As Integer = .CurPar - node.ParNumber
                        Dim oldCurChar As Integer
                        If oldCurPar = 0 Then
                            oldCurChar = OutLineTextBox.CurChar - node.PrefixLength
                        Else
                            oldCurChar = OutLineTextBox.CurChar
                        End If

                        SetUndoPoint()

                        ' Go look for the node above this one.
                        Dim sibling As ConceptNode
                        ' The top-level nodes (no Parents) are counted in Nodes order until the
                        ' one at position tlso - 1 is reached. The two entries are then swapped by
                        ' index: remove and insert the sibling at the node's index, then remove
                        ' and insert the node at the sibling's index. Example: [X, S, N] with N at
                        ' 2 and S at 1 becomes [X, S, S], then [X, S], then [X, N, S].
                        Dim i As Integer = 1
                        For Each sibling In conMap.Nodes
                            If sibling.Parents.Count = 0 Then
                                If i = tlso - 1 Then
                                    ' We found the one to trade with.
                                    Dim nodeI As Integer = conMap.Nodes.IndexOf(node)
                                    Dim siblingI As Integer = conMap.Nodes.IndexOf(sibling)
                                    conMap.Nodes.RemoveAt(nodeI)
                                    conMap.Nodes.Insert(nodeI, sibling)
                                    conMap.Nodes.RemoveAt(siblingI)
                                    conMap.Nodes.Insert(siblingI, node)
                                    Exit For
                                Else
                                    i = i + 1
                                End If
                            End If
                        Next

                        UpdateOutline()

                        OutLineTextBox.CurPar = node.ParNumber + oldCurPar
                        If oldCurPar = 0 Then
                            OutLineTextBox.CurChar = node.PrefixLength + oldCurChar
                        Else
                            OutLineTextBox.CurChar = oldCurChar
                        End If
                    End If
                End If
            End If
        End With
        checkButtonStatus()
    End Sub

    ''' <summary>
    ''' Moves the topic under the caret above the item on the paragraph just before it. It leaves
    ''' its current parent and joins that item's parent in the slot the item holds, or for a
    ''' top-level item, goes just before it in the map's Nodes list. Because prevTopic returns
    ''' whatever owns the paragraph above, that item can be a deeper descendant of the previous
    ''' sibling, and the topic then changes level.
    ''' </summary>
    Public Sub DoUpClick()
        With textbox
            Dim cn As ConceptNode = cm.nodeAt(.CurPar)
            If Not cn Is Nothing Then
                ' prevTopic finds nothing only on paragraph 0, so the first topic cannot move up.
                Dim pTopic As ConceptNode = prevTopic(cn)
                If Not pTopic Is Nothing Then ' we have a prev topic

                    ' Save the cur par and char location.
                    Dim oldCurPar As Integer = .CurPar - cn.ParNumber
                    Dim oldCurChar As Integer
                    If oldCurPar = 0 Then
                        oldCurChar = OutLineTextBox.CurChar - cn.PrefixLength
                    Else
                        oldCurChar = OutLineTextBox.CurChar
                    End If

                    SetUndoPoint()

                    ' Move the node
                    Dim parent As ConceptNode
                    parent = cn.GetTreeParent()
                    If Not parent Is Nothing Then
                        cn.DeleteParent(parent)
                    End If
                    parent = pTopic.GetTreeParent()
                    If Not parent Is Nothing Then
                        ' Inserting at pTopic's 1-based order minus one puts the moved topic in
                        ' pTopic's own slot, pushing pTopic down. Example: siblings A then B with
                        ' B moving: after B is detached A has order 1, and inserting at 0 gives B,
                        ' A.
                        parent.InsertChild(pTopic.SiblingOrderEx() - 1, cn, True)
                    Else
                        conMap.Nodes.Remove(cn)
                        ' The topic is removed first and then inserted at pTopic's index in the
                        ' shortened list, so it lands directly before pTopic.
                        conMap.Nodes.Insert(conMap.Nodes.IndexOf(pTopic), cn)
                    End If

                    UpdateOutline()

                    'set cursor locaiton
                    OutLineTextBox.CurPar = cn.ParNumber + oldCurPar
                    If oldCurPar = 0 Then
                        OutLineTextBox.CurChar = cn.PrefixLength + oldCurChar
                    Else
                        OutLineTextBox.CurChar = oldCurChar
                    End If
                Else
                    ' Do nothing.  The node is already at the top.
                End If
            End If
        End With
    End Sub

    Private Sub tsbDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbDown.Click
        DoDownClick()
    End Sub

    ''' <summary>
    ''' Moves a topic down one place among its siblings by taking the next sibling's link and
    ''' reinserting it before the topic. A top-level topic swaps in Nodes with the top-level node
    ''' just after it, using the same index swap as the up-move.
    ''' </summary>
    Private Sub DoDownClick_old()
        With textbox
            Dim node As ConceptNode = cm.nodeAt(.CurPar)
            If Not node Is Nothing Then
                Dim siblingOrder As Integer = node.SiblingOrderEx
                If siblingOrder <> 0 Then
                    Dim parent As ConceptNode = node.GetTreeParent()

                    Dim oldCurPar As Integer = .CurPar - node.ParNumber
                    Dim oldCurChar As Integer
                    If oldCurPar = 0 Then
                        oldCurChar = OutLineTextBox.CurChar - node.PrefixLength
                    Else
                        oldCurChar = OutLineTextBox.CurChar
                    End If

                    SetUndoPoint()

                    If siblingOrder <> parent.Children.Count Then
                        ' With 1-based orders, Children(siblingOrder) is the next sibling's link.
                        ' Moving it to siblingOrder - 1 swaps the two. When the node is already
                        ' last, the list is left as is.
                        Dim tmpLink As ConceptLink = parent.Children(siblingOrder)
                        parent.Children.RemoveAt(siblingOrder)
                        parent.Children.Insert(siblingOrder - 1, tmpLink)
                    End If

                    UpdateOutline()

                    OutLineTextBox.CurPar = node.ParNumber + oldCurPar
                    If oldCurPar = 0 Then
                        OutLineTextBox.CurChar = node.PrefixLength + oldCurChar
                    Else
                        OutLineTextBox.CurChar = oldCurChar
                    End If

                ElseIf siblingOrder = 0 Then
                    ' Look for the parent in the root.
                    Dim tlso As Integer = conMap.topLevelSiblingOrder(node)
                    Dim i As Integer = 1
                    Dim sibling As ConceptNode

                    For Each sibling In conMap.Nodes
                        If sibling.Parents.Count = 0 Then
                            If i = tlso + 1 Then
                                ' We found the one to trade with.

                                Dim oldCurPar As Integer = .CurPar - node.ParNumber
                                Dim oldCurChar As Integer
                                If oldCurPar = 0 Then
                                    oldCurChar = OutLineTextBox.CurChar - node.PrefixLength
                                Else
                                    oldCurChar = OutLineTextBox.CurChar
                                End If

                                SetUndoPoint()

                                Dim nodeI As Integer = conMap.Nodes.IndexOf(node)
                                Dim siblingI As Integer = conMap.Nodes.IndexOf(sibling)
                                conMap.Nodes.RemoveAt(nodeI)
                                conMap.Nodes.Insert(nodeI, sibling)
                                conMap.Nodes.RemoveAt(siblingI)
                                conMap.Nodes.Insert(siblingI, node)

                                UpdateOutline()

                                OutLineTextBox.CurPar = node.ParNumber + oldCurPar
                                If oldCurPar = 0 Then
                                    OutLineTextBox.CurChar = node.PrefixLength + oldCurChar
                                Else
                                    OutLineTextBox.CurChar = oldCurChar
                                End If

                                Exit For
                            End If

                            i = i + 1
                        End If
                    Next
                End If
            End If
        End With
        checkButtonStatus()
    End Sub

    ''' <summary>
    ''' Moves the topic under the caret below the next topic outside its own subtree. It leaves its
    ''' parent and joins the next topic's parent just after it, or for a top-level next topic, goes
    ''' after it in the map's Nodes list. Children travel with the moved topic because only its own
    ''' parent link changes.
    ''' </summary>
    Public Sub DoDownClick()
        With textbox
            Dim cn As ConceptNode = cm.nodeAt(.CurPar)
            If Not cn Is Nothing Then
                ' nextTopic skips the topic's descendants and notes, so the topic never tries to
                ' move below one of its own children.
                Dim nTopic As ConceptNode = nextTopic(cn)
                If Not nTopic Is Nothing Then ' we have a next topic

                    ' Save the cur par and char location.
                    Dim oldCurPar As Integer = .CurPar - cn.ParNumber
                    Dim oldCurChar As Integer
                    If oldCurPar = 0 Then
                        oldCurChar = OutLineTextBox.CurChar - cn.PrefixLength
                    Else
                        oldCurChar = OutLineTextBox.CurChar
                    End If

                    SetUndoPoint()

                    ' Move the node at cn.
                    Dim parent As ConceptNode
                    parent = cn.GetTreeParent()
                    If Not parent Is Nothing Then
                        cn.DeleteParent(parent)
                    End If
                    parent = nTopic.GetTreeParent()
                    If Not parent Is Nothing Then
                        ' The next topic's order is read after the detach. Example: siblings A, B,
                        ' C with A moving and B next: removing A gives B order 1, and inserting at
                        ' index 1 gives B, A, C.
                        parent.InsertChild(nTopic.SiblingOrderEx(), cn, True)
                    Else
                        conMap.Nodes.Remove(cn)
                        ' Removal comes first so the index read from the shortened list is
                        ' current, and + 1 puts the topic right after nTopic.
                        conMap.Nodes.Insert(conMap.Nodes.IndexOf(nTopic) + 1, cn)
                    End If

                    UpdateOutline()

                    'set cursor location
                    OutLineTextBox.CurPar = cn.ParNumber + oldCurPar
                    If oldCurPar = 0 Then
                        OutLineTextBox.CurChar = cn.PrefixLength + oldCurChar
                    Else
                        OutLineTextBox.CurChar = oldCurChar
                    End If
                Else
                    ' Do nothing.  The node is already at the bottom.
                End If
            End If
        End With
    End Sub

#End Region

#Region "Copy"
    ''' <summary>
    ''' Copies the whole outline text to the clipboard and then puts the user's selection back.
    ''' </summary>
    Public Sub DoCopyAllClick()
        'fix bug#1459 (support by pressing alt+C)
        With textbox
            ' This copies ALL the content of the child doc to the clipboard.  It
            ' leaves the current selection intact (or at least it's supposed to).
            ' Save the current selection.
            Dim selStart As Integer = .SelStart
            Dim selLength As Integer = .SelLength

            'Select All so we can copy it all to the clipboard
            .SelStart = 0
            .SelLength = .TextLength

            .ClipboardAction = ATX45Lib.enumClipboardAction.atxClipCopy

            'Restore User's original selection
            .SelLength = 0
            .SelStart = selStart
            .SelLength = selLength
        End With
    End Sub

#End Region

    ''' <summary>
    ''' Finds the first topic below cn that is not inside cn's own subtree. It jumps from item to
    ''' item using ParNumber + ParTotal (or the note's fields when a note follows), so all of cn's
    ''' paragraphs and its note are skipped. It returns Nothing at the end of the outline. cn is
    ''' passed ByRef, but the function does not reassign it.
    ''' </summary>
    Public Function nextTopic(ByRef cn As ConceptNode) As ConceptNode
        nextTopic = cn
        Do While Not nextTopic Is Nothing
            ' A note on the paragraph after the current item belongs to that item, so the jump
            ' continues from the end of the note instead.
            Dim cnn As ConceptNode = cm.noteAt(nextTopic.ParNumber + nextTopic.ParTotal)
            If Not cnn Is Nothing Then
                nextTopic = cm.nodeAt(cnn.Note.ParNumber + cnn.Note.ParTotal)
            Else
                nextTopic = cm.nodeAt(nextTopic.ParNumber + nextTopic.ParTotal)
            End If

            If Not nextTopic Is Nothing Then
                ' Descendants of cn are not valid targets for moving cn, so the walk continues
                ' past them until it leaves cn's tree.
                If Not cm.TreeContains(cn, nextTopic) Then
                    Exit Do
                End If
            Else
                Exit Do
            End If
        Loop
    End Function

    ''' <summary>
    ''' Returns whatever owns the paragraph just above cn's first line: the topic of a note there,
    ''' or the topic on that paragraph. Paragraph 0 has nothing above it and returns Nothing.
    ''' </summary>
    Public Function prevTopic(ByRef cn As ConceptNode) As ConceptNode
        prevTopic = cn
        If prevTopic.ParNumber = 0 Then
            prevTopic = Nothing
        Else
            ' noteAt returns the note's owning topic, so a note above makes that topic the
            ' previous one.
            Dim cnn As ConceptNode = cm.noteAt(prevTopic.ParNumber - 1)
            If Not cnn Is Nothing Then
                prevTopic = cnn
            Else
                prevTopic = cm.nodeAt(prevTopic.ParNumber - 1)
            End If
        End If
    End Function

    'fix bug#1462 (support Create Drafter from Outline)
    Private Sub tsbDraftFromOutline_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbDraftFromOutline.Click
        DoFromOutline()
    End Sub

End Class
