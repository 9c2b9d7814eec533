' Routes events from the ATX45 controls TextBox1, TextBox2 and TextBox3 of the child document form
' into shared TextBox_* handlers, after pointing the form's TextBox field at the control that
' raised the event. Mouse, click and focus handlers that find a different control also clear
' reading selections and refresh the page selection for the document numbered by the form's Tag. A
' TextBox2 double click arms a timer and a click count, so that a following Click near the
' recorded mouse position counts as a triple click. TextBox3 carries extra outline logic: its
' change and click handlers keep the caret out of node prefixes and note icon areas, toggle tree
' and note visibility, select whole nodes or notes, and on one change mask apply drag-and-drop
' moves to the concept map. Flags set by the click handler, such as entireNodeSelected,
' entireNoteSelected, CursorLocation and SkipClickEvent, are read by the change handler on a later
' event.
Partial Friend Class frmChildDoc
    Inherits System.Windows.Forms.Form

#Region "Interface Implementation"

#Region "Properties"
    ''' <summary>
    ''' Shortcut function to systems Textbox
    ''' </summary>




#End Region
#End Region


#Region "ATX45 Events"
    '******************************************************************
    '     E V E N T S
    '******************************************************************
    'Handles MouseDown event for each of the ATX45 controls.
    Private Sub TextBox1_MouseDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As AxATX45Lib._DATX45Events_MouseDownEvent) Handles TextBox1.MouseDownEvent
        ' make sure the base textbox is pointing too correct textbox
        If TextBox IsNot TextBox1 Then
            ' On a switch of control, reading selections are cleared before TextBox is retargeted,
            ' and the page selection is then refreshed for this form's document number taken from
            ' Tag.
            ClearReadingSelections()
            TextBox = TextBox1
            UpdatePageSelection(CShort(Me.Tag))
        End If


        'this commands legend should not work in regular textbox3 lines area
        If IsSubDocument And SubDocumentType = 3 Then
            ' In a type 3 sub-document the status shows message 1226 and any TextBox3 selection is
            ' collapsed, so a click in TextBox1 leaves no active selection in TextBox3.
            SetText(TextFeature.Status_Main, GetMsg(1226))
            If Not TextBox3.SelLength = 0 Then
                TextBox3.SelLength = 0
            End If
        Else
            SetText(TextFeature.Status_Main, GetMsg(1240)) 'Line Text
        End If

        ' When a column note is open its selection is collapsed as well, so after this click only
        ' TextBox1 can hold selected text.
        If gColumnNoteOpened Then
            If Not noteTextBox.SelLength = 0 Then
                noteTextBox.SelLength = 0
            End If
        End If

        ' The shared handler runs last, once TextBox already points at TextBox1.
        Call TextBox_MouseDown(eventArgs.button, eventArgs.shift, eventArgs.x, eventArgs.y)
    End Sub

    ' Handles MouseMove event for each of the ATX45 controls.
    Private Sub TextBox1_MouseMoveEvent(ByVal eventSender As System.Object, ByVal eventArgs As AxATX45Lib._DATX45Events_MouseMoveEvent) Handles TextBox1.MouseMoveEvent
        ' TextBox is not retargeted here, so it still holds whatever the last MouseDown, click or
        ' focus handler set.
        Call TextBox_MouseMove(eventArgs.button, eventArgs.shift, eventArgs.x, eventArgs.y)
    End Sub

    '' Handles MouseUp event for each of the ATX45 controls.
    Private Sub TextBox1_MouseUpEvent(ByVal eventSender As System.Object, ByVal eventArgs As AxATX45Lib._DATX45Events_MouseUpEvent) Handles TextBox1.MouseUpEvent
        ' Same as MouseMove: no retargeting, only forwarding of button, shift and coordinates.
        Call TextBox_MouseUp(eventArgs.button, eventArgs.shift, eventArgs.x, eventArgs.y)
    End Sub

    ' Handles ATXChange event for each of the ATX45 controls.
    Private Sub TextBox2_ATXChange(ByVal eventSender As System.Object, ByVal eventArgs As AxATX45Lib._DATX45Events_ATXChangeEvent) Handles TextBox2.ATXChange
        ' Change events only retarget TextBox; unlike the mouse and focus handlers they neither
        ' clear reading selections nor update the page selection.
        If TextBox IsNot TextBox2 Then
            TextBox = TextBox2
        End If
        Call TextBox_ATXChange(eventArgs.changedMask, eventArgs.param1, eventArgs.param2)
    End Sub

    ' Handles Click event for each of the ATX45 controls.
    Private Sub TextBox2_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextBox2.ClickEvent
        ' do not turn off screencheckpreview when user clicks in normally in the document.
        If fClickCount = 2 Then
            ' A count of 2 means TextBox2_DblClick has just run; the timer is stopped and the
            ' count reset so the next Click starts a new sequence.
            fClickTimer.Stop()
            fClickCount = 0

            If fClickOwner Is "textbox2" Then
                ' The click counts as a triple click only while the mouse stays within fClickSize
                ' of the double-click position, tested on each axis separately. Example: with a
                ' width of 4, a horizontal move of 3 pixels passes and a move of 4 does not.
                If fClickSize.Width > System.Math.Abs(fClickLocation.X - System.Windows.Forms.Control.MousePosition.X) And
                    fClickSize.Height > System.Math.Abs(fClickLocation.Y - System.Windows.Forms.Control.MousePosition.Y) Then
                    TextBox_TripleClick()
                End If
            End If
        Else
            'make sure the base textbox is pointing too correct textbox
            If Not TextBox Is TextBox2 Then
                ' An ordinary single click: retarget if needed, then run the shared click handler.
                ClearReadingSelections()
                TextBox = TextBox2
                UpdatePageSelection(CShort(Me.Tag))
            End If
            TextBox_Click()
        End If
    End Sub

    ' Handles DblClick event for each of the ATX45 controls.
    Private Sub TextBox2_DblClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextBox2.DblClick
        'make sure the base textbox is pointing too correct textbox
        If TextBox IsNot TextBox2 Then
            ClearReadingSelections()
            TextBox = TextBox2
            UpdatePageSelection(CShort(Me.Tag))
        End If

        ' Arms the triple-click check read by TextBox2_ClickEvent: the timer runs for fClickDelay,
        ' the owner and mouse position are recorded and the count is set to 2.
        fClickTimer.Interval = fClickDelay
        fClickOwner = "textbox2"
        fClickLocation = System.Windows.Forms.Control.MousePosition
        fClickTimer.Start()
        fClickCount = 2
        ReadingDoubleClick() ' its release does not start the reading again; the tick reads the word
    End Sub

    '' Handles GotFocus event for each of the ATX45 controls.
    Private Sub TextBox2_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextBox2.Enter
        ' lastFocus is set before the Document check, so it changes even when this form has no
        ' document and the rest of the handler is skipped.
        lastFocus = DOCFOCUS.footnote
        ' Without a document for this Tag there is nothing to retarget, refresh or focus.
        If Document(Tag) Is Nothing Then
            Exit Sub
        End If


        'make sure the base textbox is pointing too correct textbox
        If TextBox IsNot TextBox2 Then
            ClearReadingSelections()
            TextBox = TextBox2
            UpdatePageSelection(CShort(Me.Tag))
        End If

        ' Entering the control ends highlight mode for this document before the shared focus
        ' handler runs.
        If gInHighlightMode Then
            HighlightModeDisable(CShort(Me.Tag))
        End If

        TextBox_GotFocus()
    End Sub

    ' Handles KeyDown event for each of the ATX45 controls.
    Private Sub TextBox2_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As AxATX45Lib._DATX45Events_KeyDownEvent) Handles TextBox2.KeyDownEvent
        'make sure the base textbox is pointing too correct textbox
        If TextBox IsNot TextBox2 Then
            ' Key events only retarget TextBox and forward key code and shift state.
            TextBox = TextBox2
        End If
        'fix bug 4072 getting the KEYS to fix read from caret in READING palette screen

        Call TextBox_KeyDown(eventArgs.keyCode, eventArgs.shift)
    End Sub

    ' Handles KeyPress event for each of the ATX45 controls.
    Private Sub TextBox2_KeyPressEvent(ByVal eventSender As System.Object, ByVal eventArgs As AxATX45Lib._DATX45Events_KeyPressEvent) Handles TextBox2.KeyPressEvent
        'make sure the base textbox is pointing too correct textbox
        If TextBox IsNot TextBox2 Then
            TextBox = TextBox2
        End If
        Call TextBox_KeyPress(eventArgs.keyAscii)
    End Sub


    ' Handles KeyUp event for each of the ATX45 controls.
    Private Sub TextBox2_KeyUpEvent(ByVal eventSender As System.Object, ByVal eventArgs As AxATX45Lib._DATX45Events_KeyUpEvent) Handles TextBox2.KeyUpEvent
        'make sure the base textbox is pointing too correct textbox
        If TextBox IsNot TextBox2 Then
            TextBox = TextBox2
        End If
        Call TextBox_KeyUp(eventArgs.keyCode, eventArgs.shift)
    End Sub

    ' Handles LostFocus event for each of the ATX45 controls.
    Private Sub TextBox2_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextBox2.Leave
        ' Only when auto spell is on, TextBox2 and its caret position are handed to the autoSpell
        ' lost-focus word handler.
        If autoSpellEnabled Then
            autoSpell.autoSpellWordLostFocus(TextBox2, TextBox2.SelStart)
        End If
    End Sub


    ' Handles MouseDown event for each of the ATX45 controls.
    Private Sub TextBox2_MouseDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As AxATX45Lib._DATX45Events_MouseDownEvent) Handles TextBox2.MouseDownEvent
        'make sure the base textbox is pointing too correct textbox
        If TextBox IsNot TextBox2 Then
            ' Same switch rule as TextBox1: clear reading selections, retarget, refresh the page
            ' selection.
            ClearReadingSelections()
            TextBox = TextBox2
            UpdatePageSelection(CShort(Me.Tag))
        End If

        Call TextBox_MouseDown(eventArgs.button, eventArgs.shift, eventArgs.x, eventArgs.y)
    End Sub

    ' Handles MouseMove event for each of the ATX45 controls.
    Private Sub TextBox2_MouseMoveEvent(ByVal eventSender As System.Object, ByVal eventArgs As AxATX45Lib._DATX45Events_MouseMoveEvent) Handles TextBox2.MouseMoveEvent
        ' No retargeting; TextBox keeps the control chosen by the last MouseDown or focus handler.
        Call TextBox_MouseMove(eventArgs.button, eventArgs.shift, eventArgs.x, eventArgs.y)
    End Sub


    ' Handles MouseUp event for each of the ATX45 controls.
    Private Sub TextBox2_MouseUpEvent(ByVal eventSender As System.Object, ByVal eventArgs As AxATX45Lib._DATX45Events_MouseUpEvent) Handles TextBox2.MouseUpEvent
        ' Forwarded without retargeting, like MouseMove.
        Call TextBox_MouseUp(eventArgs.button, eventArgs.shift, eventArgs.x, eventArgs.y)
    End Sub

    ''' <summary>
    ''' Before forwarding the change, in outline view this keeps the caret out of a node's prefix or
    ''' a note's first two characters, and on change mask 19 applies the pending outline drop to the
    ''' concept map. WriteProtect is raised to 1 or 2 around its own caret and selection moves and
    ''' set back to 0 afterwards.
    ''' </summary>
    Private Sub TextBox3_ATXChange(ByVal eventSender As System.Object, ByVal eventArgs As AxATX45Lib._DATX45Events_ATXChangeEvent) Handles TextBox3.ATXChange
        ' CPMAX is used as SelToChar for selections that end on the last paragraph of a node or
        ' note.
        Const CPMAX As Short = 30000
        Dim nearestNode As BrainStormer.ConceptNode
        Dim tb As AxATX45Lib.AxATX45
        Dim lOldStart As Integer
        Dim lOldLen As Integer

        If TextBox IsNot TextBox3 Then
            TextBox = TextBox3
        End If

        tb = TextBox3
        'Move the cursor out of indent of a node if entered by outline panel
        If GetDocView() = DOCVIEW.outline Then
            ' gCheckCursorinOutline is a one-shot request; it is cleared below once the caret has
            ' been checked.
            If gCheckCursorinOutline Then
                If Not gShiftDown Then
                    ' Without Shift only the caret moves: on a node's first paragraph it is pushed
                    ' to PrefixLength, on a visible note's first paragraph to character 2.
                    ' Example: PrefixLength 6 and caret at char 3 on ParNumber ends at char 6.
                    tb.WriteProtect = 2
                    ' nodeAt is tried first; noteAt is consulted only when no node starts the
                    ' lookup.
                    nearestNode = conMap.nodeAt(tb.CurPar)
                    If nearestNode IsNot Nothing Then
                        If tb.CurPar = nearestNode.ParNumber And tb.CurChar < nearestNode.PrefixLength Then tb.CurChar = CShort(nearestNode.PrefixLength)
                    Else
                        nearestNode = conMap.noteAt(tb.CurPar)
                        If Nothing IsNot nearestNode AndAlso nearestNode.Note.Visible Then
                            If tb.CurPar = nearestNode.Note.ParNumber And tb.CurChar < 2 Then tb.CurChar = 2
                        End If
                    End If
                Else
                    'If the cursor is moved to indent/note icon area by outline, move it out of the region
                    lOldLen = tb.SelLength
                    ' With Shift held the selection is being extended, so its old start and length
                    ' are kept for restoring or trimming.
                    lOldStart = tb.SelStart
                    tb.WriteProtect = 1
                    ' A start at or after gOutlinePrevStart is treated as a forward extension: the
                    ' caret is moved to the selection end to read its paragraph, then the
                    ' selection is rebuilt from lOldStart.
                    If tb.SelStart >= gOutlinePrevStart Then
                        Dim s As BrainStormer.ConceptNode
                        tb.SelLength = 0
                        tb.SelStart += lOldLen
                        s = conMap.nodeAt(gOutlinePrevPar)
                        If s IsNot Nothing Then
                            ' An end past the node's last paragraph is cut back to it. Example: a
                            ' node at paragraph 4 with ParTotal 3 ends at paragraph 6, so an end
                            ' on paragraph 8 becomes paragraph 6 at CPMAX.
                            If tb.CurPar >= s.ParNumber + s.ParTotal Then
                                tb.SelStart = lOldStart
                                tb.SelToPar = s.ParNumber + s.ParTotal - 1
                                tb.SelToChar = CPMAX
                            Else
                                ' The end stays inside the node, so the original selection is
                                ' restored unchanged.
                                tb.SelStart = lOldStart
                                tb.SelLength = lOldLen
                            End If
                        Else
                            s = conMap.noteAt(gOutlinePrevPar)
                            If Nothing IsNot s AndAlso s.Note.Visible Then
                                ' For notes the test is greater-or-equal, as for topics.
                                If tb.CurPar >= s.Note.ParNumber + s.Note.ParTotal Then
                                    tb.SelStart = lOldStart
                                    tb.SelToPar = s.Note.ParNumber + s.Note.ParTotal - 1
                                    tb.SelToChar = CPMAX
                                Else
                                    tb.SelStart = lOldStart
                                    tb.SelLength = lOldLen
                                End If
                            Else
                                ' Neither a node nor a visible note at the previous paragraph: the
                                ' original selection is put back.
                                tb.SelStart = lOldStart
                                tb.SelLength = lOldLen
                            End If
                        End If
                    Else
                        Dim n As BrainStormer.ConceptNode
                        ' Backward extension: if the caret went above the node's paragraph, or
                        ' into its prefix, it is set to PrefixLength on ParNumber and the
                        ' selection runs to the stored previous paragraph and character.
                        n = conMap.nodeAt(gOutlinePrevPar)
                        If n IsNot Nothing Then
                            If tb.CurPar < n.ParNumber Then
                                tb.SelLength = 0
                                tb.CurPar = n.ParNumber
                                tb.CurChar = CShort(n.PrefixLength)
                                tb.SelToPar = gOutlinePrevPar
                                tb.SelToChar = gOutlinePrevChar
                            ElseIf tb.CurPar = n.ParNumber And tb.CurChar < n.PrefixLength Then
                                tb.SelLength = 0
                                tb.CurPar = n.ParNumber
                                tb.CurChar = CShort(n.PrefixLength)
                                tb.SelToPar = gOutlinePrevPar
                                tb.SelToChar = gOutlinePrevChar
                            End If
                        Else
                            n = conMap.noteAt(gOutlinePrevPar)
                            If Nothing IsNot n AndAlso n.Note.Visible Then
                                ' Notes follow the same backward rule, with character 2 as the
                                ' first allowed position.
                                If tb.CurPar < n.Note.ParNumber Then
                                    tb.SelLength = 0
                                    tb.CurPar = n.Note.ParNumber
                                    tb.CurChar = 2
                                    tb.SelToPar = gOutlinePrevPar
                                    tb.SelToChar = gOutlinePrevChar
                                ElseIf tb.CurPar = n.Note.ParNumber And tb.CurChar < 2 Then
                                    tb.SelLength = 0
                                    tb.CurPar = n.Note.ParNumber
                                    tb.CurChar = 2
                                    tb.SelToPar = gOutlinePrevPar
                                    tb.SelToChar = gOutlinePrevChar
                                End If
                            End If
                        End If
                    End If

                End If
                ' Cleared whether or not any caret move was needed, and write protection is
                ' released.
                gCheckCursorinOutline = False
                tb.WriteProtect = 0
            End If

            ' On change mask 19 the drop logic below runs with the mouse-down flag cleared and
            ' WriteProtect 2 for its duration.
            If eventArgs.changedMask = 19 Then
                bTextBox3MouseDown = False
                tb.WriteProtect = 2
                ' A whole selected node is moved in the tree. The target is the node at the caret
                ' paragraph minus the dragged paragraph count plus one; with the caret on
                ' paragraph 10 and gOutlineDragPartotal 3, nodeAt(8) is used.
                If entireNodeSelected Then
                    nearestNode = conMap.nodeAt(gOutlineDragParnumber)
                    If nearestNode IsNot Nothing Then
                        gOutlineDragNode = nearestNode
                        Dim tar As BrainStormer.ConceptNode = conMap.nodeAt(tb.CurPar - gOutlineDragPartotal + 1)
                        If tar IsNot Nothing Then
                            ' The move is made only when TreeContains reports False for the
                            ' dragged node and the target; otherwise gOutlineDragingInvalid is set
                            ' and the map is untouched.
                            If Not conMap.TreeContains(nearestNode, tar) Then
                                ' The undo point is taken before any change to the tree.
                                OutPalSetUndoPoint()
                                Dim p As BrainStormer.ConceptNode
                                ' The node is detached from its tree parent, then placed before
                                ' the target: as a child of the target's parent at SiblingOrderEx
                                ' - 1, or in conMap.Nodes at the target's index when the target
                                ' has no tree parent.
                                p = nearestNode.GetTreeParent
                                If p IsNot Nothing Then
                                    nearestNode.DeleteParent(p)
                                End If
                                p = tar.GetTreeParent
                                If p IsNot Nothing Then
                                    p.InsertChild(tar.SiblingOrderEx - 1, nearestNode, True)
                                Else
                                    ' Remove comes before IndexOf, so the index is read after the
                                    ' dragged node has left the list.
                                    conMap.Nodes.Remove(nearestNode)
                                    conMap.Nodes.Insert(conMap.Nodes.IndexOf(tar), nearestNode)
                                End If
                                gOutlineDragingInvalid = False
                            Else
                                gOutlineDragingInvalid = True
                            End If
                        End If
                    End If
                ElseIf entireNoteSelected Then
                    ' A dragged note moves only to a target node that has no note; the source
                    ' node's Note is cleared and gOutlineDragNode becomes the target.
                    nearestNode = conMap.noteAt(gOutlineDragParnumber)
                    If nearestNode IsNot Nothing Then
                        Dim tarNode As BrainStormer.ConceptNode = conMap.nodeAt(tb.CurPar - gOutlineDragPartotal + 1)
                        If tarNode IsNot Nothing Then
                            gOutlineDragingInvalid = False
                            If tarNode.Note Is Nothing Then
                                OutPalSetUndoPoint()
                                tarNode.Note = nearestNode.Note
                                nearestNode.Note = Nothing
                                gOutlineDragNode = tarNode
                            Else
                                gOutlineDragingInvalid = True
                            End If
                        End If
                    End If
                Else
                    ' For drops from the snippet or floating word list, the caret is moved to
                    ' param1 to see what lies under the drop, then the original selection is
                    ' restored before OutlineToConMap runs.
                    If gDragFromSnippetToOutline Or gDragFromFloatingWLToOutline Then
                        Dim onLen As Integer
                        Dim onStart As Integer
                        onLen = tb.SelLength
                        onStart = tb.SelStart
                        'at least make sure when drag is over any node, the insertion should be made. So added this

                        tb.SelLength = 0
                        tb.SelStart = eventArgs.param1
                        Dim tar As BrainStormer.ConceptNode = conMap.nodeAt(tb.CurPar)
                        If tar IsNot Nothing Then
                            ' The insert runs unless the drop point lies inside a node's prefix on
                            ' its first paragraph. Example: PrefixLength 6 and char 4 on ParNumber
                            ' gives no update, while char 6 or any later paragraph does.
                            If tb.CurPar = tar.ParNumber And tb.CurChar >= tar.PrefixLength Then
                                tb.SelStart = onStart
                                tb.SelLength = onLen
                                OutPalSetUndoPoint()
                                OutlineToConMap()
                            ElseIf tb.CurPar <> tar.ParNumber Then
                                tb.SelStart = onStart
                                tb.SelLength = onLen
                                OutPalSetUndoPoint()
                                OutlineToConMap()
                            End If
                        Else
                            ' With no node at the drop paragraph a note is tried; if there is
                            ' neither, nothing is inserted, yet gOutlineDraging is still set.
                            tar = conMap.noteAt(tb.CurPar)
                            If tar IsNot Nothing Then
                                ' For notes the first two characters are the protected area.
                                If tb.CurPar = tar.Note.ParNumber And tb.CurChar >= 2 Then
                                    tb.SelStart = onStart
                                    tb.SelLength = onLen
                                    OutPalSetUndoPoint()
                                    OutlineToConMap()
                                ElseIf tb.CurPar <> tar.Note.ParNumber Then
                                    tb.SelStart = onStart
                                    tb.SelLength = onLen
                                    OutPalSetUndoPoint()
                                    OutlineToConMap()
                                End If
                            End If
                        End If
                        gOutlineDraging = True
                    Else
                        ' A drop with no whole node, no whole note and no outside source is marked
                        ' invalid.
                        gOutlineDragingInvalid = True
                    End If
                End If
                tb.WriteProtect = 0
                ' F5 is sent only after write protection is back at 0.
                SendKeys.Send("{F5}")
            End If
        End If

        tb = Nothing

        ' The shared handler runs for every change, whether or not the outline work above ran.
        Call TextBox_ATXChange(eventArgs.changedMask, eventArgs.param1, eventArgs.param2)
    End Sub

    ' Handles Click event for each of the ATX45 controls.
    Private Sub TextBox3_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextBox3.ClickEvent
        Const CPMAX As Short = 30000
        Dim nearestNode As BrainStormer.ConceptNode
        Dim oldColAtStart As Integer
        Dim oldParAtStart As Integer
        Dim tb As AxATX45Lib.AxATX45

        tb = TextBox3

        ' Type 3 sub-documents use the outline click rules without whole-node selection and with
        ' WriteProtect 2 for icon edits; other documents use them only in outline view and
        ' otherwise fall through to the shared click handler.
        If IsSubDocument And SubDocumentType = 3 Then
            ' The caret may not rest on the map's last paragraph: a click at or past ParTotal - 1
            ' goes to paragraph ParTotal - 2 at char 30000. Example: with ParTotal 20, a click on
            ' paragraph 19 lands on 18.
            If tb.CurPar >= (conMap.ParTotal - 1) Then
                tb.CurPar = conMap.ParTotal - 2
                tb.CurChar = 30000
            Else
                ' SkipClickEvent swallows exactly one click and is reset here.
                If SkipClickEvent Then
                    SkipClickEvent = False
                Else
                    nearestNode = conMap.nodeAt(tb.CurPar)
                    If nearestNode IsNot Nothing Then
                        oldColAtStart = tb.CurChar
                        oldParAtStart = tb.CurPar
                        If tb.CurPar = nearestNode.ParNumber Then
                            ' A click on characters 0 to 2 with CursorLocation NODEICON on a node
                            ' with tree children toggles its tree: the three-character marker
                            ' becomes [+] and the tree is hidden when the first child is visible,
                            ' otherwise [-] and the tree is shown.
                            If (tb.CurChar = 0 Or tb.CurChar = 1 Or tb.CurChar = 2) And CursorLocation = cursorLoc.NODEICON And nearestNode.HasTreeChildren Then
                                tb.SelLength = 3
                                tb.WriteProtect = 2
                                If nearestNode.Children(0).ConnectedConceptNode.Visible Then
                                    tb.SelText = "[+]"
                                    nearestNode.ShowTree(False)
                                    OutPalUpdateOutline()
                                Else
                                    tb.SelText = "[-]"
                                    nearestNode.ShowTree(True)
                                    OutPalUpdateOutline()
                                End If
                                ' After the outline is rebuilt the caret goes back to the clicked
                                ' paragraph, just past the prefix.
                                tb.CurPar = oldParAtStart
                                tb.CurChar = CShort(nearestNode.PrefixLength)
                                tb.WriteProtect = 0
                            ElseIf tb.CurChar = nearestNode.PrefixLength - 2 And CursorLocation = cursorLoc.NOTEICON Then
                                If nearestNode.Note IsNot Nothing Then
                                    If Not nearestNode.Note.Visible Then
                                        nearestNode.Note.Visible = nearestNode.Note.Visible Xor True
                                        OutPalUpdateOutline()
                                        tb.CurPar = nearestNode.Note.ParNumber
                                        tb.CurChar = 2
                                    End If
                                End If
                            End If
                            ' Any caret still inside the prefix is pushed to its end.
                            If nearestNode.PrefixLength > tb.CurChar Then
                                tb.CurChar = CShort(nearestNode.PrefixLength)
                            End If
                        End If
                    Else
                        nearestNode = conMap.noteAt(tb.CurPar)
                        If nearestNode IsNot Nothing Then
                            ' On a note's first paragraph, char 0 with NOTEICON toggles the note
                            ' and returns the caret to the owning node's text; other clicks on
                            ' chars 0 or 1 move to char 2.
                            If tb.CurPar = nearestNode.Note.ParNumber And tb.CurChar = 0 And CursorLocation = cursorLoc.NOTEICON Then
                                nearestNode.Note.Visible = nearestNode.Note.Visible Xor True
                                OutPalUpdateOutline()
                                tb.CurPar = nearestNode.ParNumber
                                tb.CurChar = CShort(nearestNode.PrefixLength)
                            ElseIf tb.CurPar = nearestNode.Note.ParNumber And tb.CurChar < 2 Then
                                tb.CurChar = 2
                            End If
                        End If
                    End If
                    ' CursorLocation is reset after each handled click so an icon state does not
                    ' carry over, and TextBox3 write protection is set to -1.
                    CursorLocation = cursorLoc.OTHER
                    TextBox3.WriteProtect = -1
                End If
            End If
        Else
            If GetDocView() = DOCVIEW.outline Then
                If tb.CurPar >= (conMap.ParTotal - 1) Then
                    tb.CurPar = conMap.ParTotal - 2
                    tb.CurChar = 30000
                Else
                    If SkipClickEvent Then
                        SkipClickEvent = False
                    Else
                        ' Both whole-selection flags start False; they become True only if this
                        ' click selects a whole node or note, and the change handler reads them on
                        ' a later drop.
                        entireNoteSelected = False
                        entireNodeSelected = False
                        nearestNode = conMap.nodeAt(tb.CurPar)
                        If nearestNode IsNot Nothing Then
                            entireNodeSelected = False
                            oldColAtStart = tb.CurChar
                            oldParAtStart = tb.CurPar
                            If tb.CurPar = nearestNode.ParNumber Then
                                If (tb.CurChar = 0 Or tb.CurChar = 1 Or tb.CurChar = 2) And CursorLocation = cursorLoc.NODEICON _
                                     And nearestNode.HasTreeChildren Then
                                    tb.SelLength = 3
                                    tb.WriteProtect = 1
                                    If nearestNode.Children(0).ConnectedConceptNode.Visible Then
                                        tb.SelText = "[+]"
                                        nearestNode.ShowTree(False)
                                        OutPalUpdateOutline()
                                    Else
                                        tb.SelText = "[-]"
                                        nearestNode.ShowTree(True)
                                        OutPalUpdateOutline()
                                    End If
                                    tb.CurPar = oldParAtStart
                                    tb.CurChar = CShort(nearestNode.PrefixLength)
                                ElseIf tb.CurChar = nearestNode.PrefixLength - 2 And CursorLocation = cursorLoc.NOTEICON Then
                                    If nearestNode.Note IsNot Nothing Then
                                        If Not nearestNode.Note.Visible Then
                                            nearestNode.Note.Visible = nearestNode.Note.Visible Xor True
                                            OutPalUpdateOutline()
                                            tb.CurPar = nearestNode.Note.ParNumber
                                            tb.CurChar = 2
                                        End If
                                    End If
                                ElseIf nearestNode.PrefixLength > tb.CurChar And Not CursorLocation = cursorLoc.INDENT Then
                                    ' A click inside the prefix, but not on the indent, selects
                                    ' the whole node from the end of the prefix to CPMAX on its
                                    ' last paragraph. Example: ParNumber 4 with ParTotal 2 selects
                                    ' through paragraph 5.
                                    tb.CurPar = nearestNode.ParNumber
                                    tb.CurChar = CShort(nearestNode.PrefixLength)
                                    tb.SelToPar = nearestNode.ParNumber + nearestNode.ParTotal - 1
                                    tb.SelToChar = CPMAX
                                    entireNodeSelected = True
                                    OutPalCheckDeleteStatus(nearestNode)
                                End If
                            End If
                            If CursorLocation = cursorLoc.INDENT Then 'full outline line is selected.
                                ' The indent case is checked after the branches above, so it also
                                ' applies when the click was on a later paragraph of the node.
                                tb.CurPar = nearestNode.ParNumber
                                tb.CurChar = CShort(nearestNode.PrefixLength)
                                tb.SelToPar = nearestNode.ParNumber + nearestNode.ParTotal - 1
                                tb.SelToChar = CPMAX
                                entireNodeSelected = True
                                OutPalCheckDeleteStatus(nearestNode)
                            End If
                        Else
                            nearestNode = conMap.noteAt(tb.CurPar)
                            If nearestNode IsNot Nothing Then
                                entireNoteSelected = False
                                If tb.CurPar = nearestNode.Note.ParNumber And tb.CurChar = 0 And CursorLocation = cursorLoc.NOTEICON Then
                                    nearestNode.Note.Visible = nearestNode.Note.Visible Xor True
                                    OutPalUpdateOutline()
                                    tb.CurPar = nearestNode.ParNumber
                                    tb.CurChar = CShort(nearestNode.PrefixLength)
                                ElseIf tb.CurPar = nearestNode.Note.ParNumber And tb.CurChar < 2 Then
                                    tb.CurChar = 2
                                End If
                                If CursorLocation = cursorLoc.INDENT Then
                                    ' An indent click on a note selects the note's paragraphs
                                    ' through CPMAX on the last; the start character stays where
                                    ' the checks above put it.
                                    tb.CurPar = nearestNode.Note.ParNumber
                                    tb.SelToPar = nearestNode.Note.ParNumber + nearestNode.Note.ParTotal - 1
                                    tb.SelToChar = CPMAX
                                    entireNoteSelected = True
                                    OutPalCheckDeleteStatus(nearestNode)
                                End If
                            End If
                        End If
                        CursorLocation = cursorLoc.OTHER
                        ' Called after every handled outline click with whatever nearestNode holds
                        ' after the lookups.
                        OutPalCheckDeleteStatus(nearestNode)
                    End If
                End If
            Else
                'bug 6240 dont' let person into rest of page (analyze after the document text end)

                tb = Nothing

                'make sure the base textbox is pointing too correct textbox
                If TextBox IsNot TextBox3 Then
                    ' Outside outline view and type 3 sub-documents, TextBox3 behaves like
                    ' TextBox2 on a single click.
                    ClearReadingSelections()
                    TextBox = TextBox3
                    UpdatePageSelection(CShort(Me.Tag))
                End If

                TextBox_Click()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Unlike TextBox2, a double click here arms no triple-click timer; it goes straight to the
    ''' shared handler after retargeting.
    ''' </summary>
    Private Sub TextBox3_DblClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextBox3.DblClick
        'make sure the base textbox is pointing too correct textbox
        If TextBox IsNot TextBox3 Then
            ClearReadingSelections()
            TextBox = TextBox3
            UpdatePageSelection(CShort(Me.Tag))
        End If

        TextBox_DblClick()
    End Sub

    ' Handles GotFocus event for each of the ATX45 controls.
    Private Sub TextBox3_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextBox3.Enter
        ' Without a document for this Tag, the handler neither retargets nor activates the form.
        If Document(Tag) Is Nothing Then
            Exit Sub
        End If

        'make sure the base textbox is pointing too correct textbox
        If TextBox IsNot TextBox3 Then
            ClearReadingSelections()
            TextBox = TextBox3
            UpdatePageSelection(CShort(Me.Tag))
        End If

        ' Highlight mode for this document is ended before the form is activated and the shared
        ' focus handler runs.
        If gInHighlightMode Then
            HighlightModeDisable(CShort(Me.Tag))
        End If

        'this is set in docDocLost
        Me.Activate()

        TextBox_GotFocus()
    End Sub

    ''' <summary>
    ''' GotFocus runs besides Enter; here TextBox is only retargeted, without clearing reading
    ''' selections or refreshing the page selection.
    ''' </summary>
    Private Sub TextBox3_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.GotFocus
        'bug 7377 if a screencheck document then have only commands to FTR filetype
        If TextBox IsNot TextBox3 Then
            TextBox = TextBox3
        End If
        ' bFocusSplitTextbox3 is only set here, never cleared, and only for type 3 sub-documents.
        If IsSubDocument And SubDocumentType = 3 Then
            bFocusSplitTextbox3 = True
        End If

        ' On each focus the GUI file type is switched to this document's TextFileType.
        ChangeGUIFileType(CShort(Me.Tag), TextFileType, False)

        'assume mouse selected text here. So we can turn off some toolbar items that works on keyboard navigation
        EnableStudySkills(False)
        EnablePageMenus(False)

    End Sub


#End Region
End Class
