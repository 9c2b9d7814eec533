' Routes keyboard, focus and mouse events from the TextBox3 editor control through
' outline-specific rules before passing them to the shared TextBox_KeyDown, TextBox_KeyPress,
' TextBox_KeyUp and TextBox_MouseDown handlers. In outline view, KeyDown turns Ctrl shortcuts,
' Enter, Tab and Delete into OutPal actions, keeps the caret and Shift-selections inside the
' current node or note, and guards node prefixes and paragraph joins. KeyDown and KeyPress share
' ControlPressed, newtopicbyenter and replaceCtrlEnter, so KeyPress can swallow characters that
' KeyDown has already acted on. KeyUp calls OutlineToConMap after every key and replays Ctrl+Enter
' as a plain Enter. MouseDown sets the drag and selection globals that KeyDown's F5 branch later
' reads.
Option Compare Text
Option Strict Off
Option Explicit On
Partial Friend Class frmChildDoc
    Inherits System.Windows.Forms.Form
Implements ModernUI.IChildDocument

    ''' <summary>
    ''' Outside outline view, every key goes straight to TextBox_KeyDown. In outline view, handled
    ''' keys get keyCode 0, and the exit before the forwarding step keeps them from reaching the
    ''' shared handler.
    ''' </summary>
    Private Sub TextBox3_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As AxATX45Lib._DATX45Events_KeyDownEvent) Handles TextBox3.KeyDownEvent
        Dim tb3 As AxATX45Lib.AxATX45
        Dim node As BrainStormer.ConceptNode
        tb3 = TextBox3
        Dim SL As Integer, SS As Integer
        Dim curP As Short
        Dim dirtyState As Boolean
        Dim tb As AxATX45Lib.AxATX45
        Dim wp As Integer, xs As Integer
        Dim ann As Integer, arg As Integer
        ' Only outline view needs the node and note rules below, so other views skip all of them.
        If GetDocView() <> DOCVIEW.outline Then
            TextBox_KeyDown(eventArgs.keyCode, eventArgs.shift)
            Exit Sub
        End If
        ' While the mouse button that MouseDown flagged is still down, keys are dropped so they
        ' cannot change the text during a drag-selection.
        If bTextBox3MouseDown Then
            eventArgs.keyCode = 0
            Exit Sub
        End If
        ' node is Nothing when the caret paragraph is not part of a concept node. Later branches
        ' then look for a note with conMap.noteAt instead.
        node = conMap.nodeAt(tb3.CurPar)
        ' ControlPressed is a form-level flag rather than a local. KeyPress reads it to discard
        ' the character that a Ctrl chord produces, then clears it.
        ControlPressed = ((eventArgs.shift And varModule.vbOldSchoolCtrlMask) <> 0)
        If ControlPressed Then
            If eventArgs.keyCode = Asc("G") Then
                If OutPalLoaded() Then
                    If OutPalTopicEnabled() Then
                        Call OutPalDoTopicClick()
                    End If
                End If
                eventArgs.keyCode = 0
            ElseIf eventArgs.keyCode = Asc("K") Then
                If OutPalLoaded() Then
                    If OutPalSubTopicEnabled() Then
                        Call OutPalDoSubTopicClick()
                    End If
                End If
                eventArgs.keyCode = 0
            ElseIf eventArgs.keyCode = Asc("T") Then
                If (eventArgs.shift And varModule.vbOldSchoolShiftMask) <> 0 Then
                    modTopLevel.DoBrainStormOrOutlineView()
                Else
                    If OutPalLoaded() Then
                        If OutPalNoteEnabled() Then
                            Call OutPalDoNoteClick()
                        End If
                    End If
                End If
                eventArgs.keyCode = 0
            ElseIf eventArgs.keyCode = Asc("a") Or eventArgs.keyCode = Asc("1") Then
                If OutPalLoaded() And OutPalPrefixLabelEnabled() Then
                    OutPalBumpPrefixLabel()
                End If
                eventArgs.keyCode = 0
            ElseIf eventArgs.keyCode = Asc("H") And node IsNot Nothing Then
                If node.HasTreeChildren Then
                    If node.Children(0).ConnectedConceptNode.Visible Then
                        node.ShowTree(False)
                        OutPalUpdateOutline()
                    Else
                        node.ShowTree(True)
                        OutPalUpdateOutline()
                    End If
                End If
                eventArgs.keyCode = 0
            ElseIf eventArgs.keyCode = Keys.Space Then
                If node IsNot Nothing Then
                    If Not entireNodeSelected Then
                        tb3.CurPar = node.ParNumber
                        tb3.CurChar = node.PrefixLength
                        tb3.SelToPar = node.ParNumber + node.ParTotal - 1
                        tb3.SelToChar = 30000
                        entireNodeSelected = True

                    Else
                        tb3.CurPar = node.ParNumber
                        tb3.SelLength = 0
                        tb3.CurChar = node.PrefixLength
                        entireNodeSelected = False
                    End If
                Else
                    ' Notes are selected the same way, but their text starts at character 2
                    ' instead of a node's PrefixLength.
                    node = conMap.noteAt(tb3.CurPar)
                    If node IsNot Nothing Then
                        If Not entireNoteSelected Then
                            tb3.CurPar = node.Note.ParNumber
                            tb3.CurChar = 2
                            tb3.SelToPar = node.Note.ParNumber + node.Note.ParTotal - 1
                            tb3.SelToChar = 30000
                            entireNoteSelected = True
                        Else
                            tb3.CurPar = node.Note.ParNumber
                            tb3.SelLength = 0
                            tb3.CurChar = 2
                            entireNoteSelected = False
                        End If
                    End If
                End If
                OutPalCheckDeleteStatus(node)
                eventArgs.keyCode = 0
            ElseIf eventArgs.keyCode = Keys.Oemcomma AndAlso (eventArgs.shift And varModule.vbOldSchoolShiftMask) <> 0 Then
                curP = tb3.FontSize
                curP = curP - 2
                If curP < 8 Then curP = 8
                tb3.FontSize = curP
                UpdateWritingControls(CType(Me.Tag, Short))
            ElseIf eventArgs.keyCode = Keys.OemPeriod AndAlso (eventArgs.shift And varModule.vbOldSchoolShiftMask) <> 0 Then
                curP = tb3.FontSize
                curP = curP + 2
                If curP > 72 Then curP = 72
                tb3.FontSize = curP
                UpdateWritingControls(CType(Me.Tag, Short))
            End If
        End If

        ' Plain Enter creates a new topic when possible and sets newtopicbyenter so KeyPress drops
        ' the matching carriage return. Ctrl+Enter is cancelled here and only sets
        ' replaceCtrlEnter. KeyUp then sends a plain Enter, which arrives with ControlPressed
        ' False and replaceCtrlEnter True. That takes the final Else, clears the flag and lets the
        ' Enter through as ordinary text, so KeyUp does not send another one.
        If eventArgs.keyCode = System.Windows.Forms.Keys.Enter Then
            If Not ControlPressed And Not replaceCtrlEnter Then
                If OutPalLoaded() Then
                    If OutPalTopicEnabled() Then
                        eventArgs.keyCode = 0
                        newtopicbyenter = True
                        OutPalDoTopicClick()
                        Exit Sub
                    End If
                End If
            ElseIf ControlPressed Then
                eventArgs.keyCode = 0
                replaceCtrlEnter = True
                eventArgs.shift = 0
                Exit Sub
            Else
                replaceCtrlEnter = False
            End If

        End If
        ' In outline view, Tab never inserts text: Shift+Tab calls the left action and Tab the
        ' right action. KeyPress also discards the tab character.
        If eventArgs.keyCode = System.Windows.Forms.Keys.Tab Then
            If (eventArgs.shift And varModule.vbOldSchoolShiftMask) <> 0 Then
                If OutPalLoaded() Then
                    If OutPalLeftEnabled() Then
                        OutPalDoLeftClick()
                    End If
                End If
            Else
                If OutPalLoaded() Then
                    If OutPalRightEnabled() Then
                        OutPalDoRightClick()
                    End If
                End If
            End If
            eventArgs.keyCode = 0
            Exit Sub
        End If
        ' Delete removes the whole item only after Ctrl+Space has selected an entire node or note.
        ' Otherwise it falls through to the character-level Delete handling below.
        If eventArgs.keyCode = System.Windows.Forms.Keys.Delete Then
            dirtyState = entireNodeSelected Or entireNoteSelected
            If (OutPalLoaded() AndAlso OutPalDeleteEnabled()) And dirtyState Then
                OutPalDoDeleteClick()
                eventArgs.keyCode = 0
                Exit Sub
            End If
        End If
        ' Any key consumed by the branches above stops here, before reaching the shared handler.
        If eventArgs.keyCode = 0 Then
            Exit Sub
        End If
        ' F5 during an outline drag (started in MouseDown) refreshes the outline, moves the caret
        ' to the text start of the dragged node or note and ends the drag. The selection flags are
        ' reset, so the next Ctrl+Space selects again.
        If eventArgs.keyCode = Keys.F5 And gOutlineDraging Then
            OutPalUpdateOutline()
            If Not gOutlineDragingInvalid Then
                If entireNodeSelected Then
                    tb3.CurPar = gOutlineDragNode.ParNumber
                    tb3.CurChar = gOutlineDragNode.PrefixLength
                    entireNodeSelected = False
                    OutPalCheckDeleteStatus(node)
                ElseIf entireNoteSelected Then
                    tb3.CurPar = gOutlineDragNode.Note.ParNumber
                    tb3.CurChar = 2
                    entireNoteSelected = False
                    OutPalCheckDeleteStatus(node)
                End If
            End If
            gOutlineDraging = False
            eventArgs.keyCode = 0
            Exit Sub
        End If
        If node IsNot Nothing Then
            ' The caret may not move into or erase the node prefix. For example, with PrefixLength
            ' 3, CurChar 3 blocks Backspace and Left, while CurChar 4 allows them.
            If node.ParNumber = tb3.CurPar Then
                If node.PrefixLength >= tb3.CurChar Then
                    If eventArgs.keyCode = System.Windows.Forms.Keys.Back Or eventArgs.keyCode = System.Windows.Forms.Keys.Left Then
                        eventArgs.keyCode = 0
                    End If
                End If
            End If
            ' With no selection, the next two characters are checked for a CRLF. Deleting that
            ' would join this paragraph with the next one, so it is refused when the next
            ' paragraph starts a node or a note. Otherwise, one character or the paragraph break
            ' is removed directly, with keyCode zeroed, and OutlineToConMap syncs the change back.
            If eventArgs.keyCode = System.Windows.Forms.Keys.Delete Then
                SL = tb3.SelLength
                SS = tb3.SelStart
                If SL = 0 Then
                    tb3.SelLength = 2
                    If tb3.SelText = vbCrLf Then
                        If followByNode(node.ParNumber) Or followByNote() Then
                            eventArgs.keyCode = 0
                            tb3.SelLength = 0
                            tb3.SelStart = SS
                        Else
                            OutPalSetUndoPoint()
                            eventArgs.keyCode = 0
                            tb3.SelText = ""
                            OutlineToConMap()
                        End If
                    Else
                        OutPalSetUndoPoint()
                        tb3.SelLength = 1
                        eventArgs.keyCode = 0
                        tb3.SelText = ""
                        OutlineToConMap()
                    End If
                Else
                    ' A selection is deleted as a whole, and the caret returns to where the
                    ' selection began.
                    OutPalSetUndoPoint()
                    eventArgs.keyCode = 0
                    tb3.SelText = ""
                    OutlineToConMap()
                    tb3.SelStart = SS
                End If
            End If
            ' Shift+Right is refused when the character after the selection end begins a CRLF
            ' followed by a node or note, so a selection never crosses into the next item. The
            ' original SelStart and SelLength are restored either way.
            If eventArgs.keyCode = Keys.Right And eventArgs.shift = varModule.vbOldSchoolShiftMask Then
                SL = tb3.SelLength
                SS = tb3.SelStart
                tb3.SelLength = 0
                tb3.SelStart += SL
                tb3.SelLength = 2
                If tb3.SelText = vbCrLf Then
                    If followByNode(node.ParNumber) Or followByNote() Then
                        eventArgs.keyCode = 0
                    End If
                End If
                tb3.SelStart = SS
                tb3.SelLength = SL
            End If
            ' The caret is moved to the selection end to read its paragraph. If that is already
            ' the node's last paragraph, Shift+Down instead extends the selection to character
            ' 30000 of that paragraph.
            If eventArgs.keyCode = Keys.Down And eventArgs.shift = varModule.vbOldSchoolShiftMask Then
                SS = tb3.SelStart
                SL = tb3.SelLength
                tb3.SelLength = 0
                tb3.SelStart += SL
                wp = tb3.CurChar
                xs = tb3.CurPar
                If tb3.CurPar = node.ParNumber + node.ParTotal - 1 Then
                    eventArgs.keyCode = 0
                    tb3.SelStart = SS
                    tb3.SelToPar = xs
                    tb3.SelToChar = 30000
                Else
                    tb3.SelStart = SS
                    tb3.SelLength = SL
                End If
            End If
            ' On the node's first paragraph, Shift+Up is replaced by a selection that runs from
            ' the end of the prefix to the previous selection end, so the prefix is never
            ' included.
            If eventArgs.keyCode = Keys.Up And eventArgs.shift = varModule.vbOldSchoolShiftMask Then
                If tb3.CurPar = node.ParNumber Then
                    SL = tb3.SelLength
                    tb3.SelLength = 0
                    tb3.SelStart += SL
                    ann = tb3.CurChar
                    arg = tb3.CurPar
                    eventArgs.keyCode = 0
                    tb3.CurPar = node.ParNumber
                    tb3.CurChar = node.PrefixLength
                    tb3.SelToPar = arg
                    tb3.SelToChar = ann
                End If
            End If
            Dim x As Integer, y As Integer, py As Integer, px As Integer
            Dim py1 As Integer, px1 As Integer, pch As Integer
            ' Shift+PageDown projects the caret one control height down through CurToXY and
            ' XYToCur. If the result lands past the node's last paragraph, the selection is
            ' clamped to end at character 30000 of that paragraph.
            If eventArgs.keyCode = Keys.PageDown And eventArgs.shift = varModule.vbOldSchoolShiftMask Then
                tb3.CurToXY(tb3.CurPar, tb3.CurChar, x, y)
                py1 = y + tb3.Height
                ' XYToCur returns the paragraph first and the character second, so py holds a
                ' paragraph number here, not a coordinate.
                tb3.XYToCur(x, py1, py, pch)
                If py >= node.ParNumber + node.ParTotal Then
                    tb3.SelLength = 0
                    eventArgs.keyCode = 0
                    tb3.SelToPar = node.ParNumber + node.ParTotal - 1
                    tb3.SelToChar = 30000
                End If
            End If
            ' Shift+PageUp projects one control height up, stopping at 0. If that lands above the
            ' node's first paragraph, the selection is pinned to start at the end of the prefix,
            ' as in the Shift+Up case.
            If eventArgs.keyCode = Keys.PageUp And eventArgs.shift = varModule.vbOldSchoolShiftMask Then
                tb3.CurToXY(tb3.CurPar, tb3.CurChar, px, py)
                If py > tb3.Height Then
                    py1 = py - tb3.Height
                Else
                    py1 = 0
                End If
                tb3.XYToCur(px, py1, px1, pch)
                If px1 < node.ParNumber Then
                    SL = tb3.SelLength
                    tb3.SelLength = 0
                    tb3.SelStart += SL

                    ann = tb3.CurChar
                    arg = tb3.CurPar
                    eventArgs.keyCode = 0
                    tb3.CurPar = node.ParNumber
                    tb3.CurChar = node.PrefixLength
                    tb3.SelToPar = arg
                    tb3.SelToChar = ann
                End If
            End If
        Else
            ' When the caret is not in a node, the same guards apply to a note, using
            ' Note.ParNumber and Note.ParTotal and treating character 2 as the text start.
            node = conMap.noteAt(tb3.CurPar)
            If node IsNot Nothing Then
                If node.Note.ParNumber = tb3.CurPar Then
                    If tb3.CurChar <= 2 Then
                        If eventArgs.keyCode = System.Windows.Forms.Keys.Back Or eventArgs.keyCode = System.Windows.Forms.Keys.Left Then
                            eventArgs.keyCode = 0
                        End If
                    End If
                End If
                ' Unlike the node branch, Shift+Right and Delete here check only followByNode, so
                ' crossing into a following note is not refused.
                If eventArgs.keyCode = Keys.Right And eventArgs.shift = varModule.vbOldSchoolShiftMask Then
                    SL = tb3.SelLength
                    SS = tb3.SelStart
                    tb3.SelLength = 0
                    tb3.SelStart += SL
                    tb3.SelLength = 2
                    If tb3.SelText = vbCrLf Then
                        If followByNode(node.ParNumber) Then
                            eventArgs.keyCode = 0
                        End If
                    End If
                    tb3.SelStart = SS
                    tb3.SelLength = SL
                End If
                If eventArgs.keyCode = Keys.Down And eventArgs.shift = varModule.vbOldSchoolShiftMask Then
                    SS = tb3.SelStart
                    SL = tb3.SelLength
                    tb3.SelLength = 0
                    tb3.SelStart += SL
                    wp = tb3.CurChar
                    xs = tb3.CurPar
                    If tb3.CurPar = node.Note.ParNumber + node.Note.ParTotal - 1 Then
                        eventArgs.keyCode = 0
                        tb3.SelStart = SS
                        tb3.SelToPar = xs
                        tb3.SelToChar = 30000
                    Else
                        tb3.SelStart = SS
                        tb3.SelLength = SL
                    End If
                End If
                If eventArgs.keyCode = Keys.Up And eventArgs.shift = varModule.vbOldSchoolShiftMask Then
                    If tb3.CurPar = node.Note.ParNumber Then
                        SL = tb3.SelLength
                        tb3.SelLength = 0
                        tb3.SelStart += SL
                        ann = tb3.CurChar
                        arg = tb3.CurPar
                        eventArgs.keyCode = 0
                        tb3.CurPar = node.Note.ParNumber
                        tb3.CurChar = 2
                        tb3.SelToPar = arg
                        tb3.SelToChar = ann
                    End If
                End If
                Dim x As Integer, y As Integer, py As Integer, px As Integer
                Dim py1 As Integer, px1 As Integer, pch As Integer
                If eventArgs.keyCode = Keys.PageDown And eventArgs.shift = varModule.vbOldSchoolShiftMask Then
                    tb3.CurToXY(tb3.CurPar, tb3.CurChar, x, y)
                    py1 = y + tb3.Height
                    tb3.XYToCur(x, py1, py, pch)
                    If py >= node.Note.ParNumber + node.Note.ParTotal Then
                        tb3.SelLength = 0
                        eventArgs.keyCode = 0
                        tb3.SelToPar = node.Note.ParNumber + node.Note.ParTotal - 1
                        tb3.SelToChar = 30000
                    End If
                End If
                If eventArgs.keyCode = Keys.PageUp And eventArgs.shift = varModule.vbOldSchoolShiftMask Then
                    tb3.CurToXY(tb3.CurPar, tb3.CurChar, px, py)
                    If py > tb3.Height Then
                        py1 = py - tb3.Height
                    Else
                        py1 = 0
                    End If
                    tb3.XYToCur(px, py1, px1, pch)
                    If px1 < node.Note.ParNumber Then
                        SL = tb3.SelLength
                        tb3.SelLength = 0
                        tb3.SelStart += SL

                        ann = tb3.CurChar
                        arg = tb3.CurPar
                        eventArgs.keyCode = 0
                        tb3.CurPar = node.Note.ParNumber
                        tb3.CurChar = 2
                        tb3.SelToPar = arg
                        tb3.SelToChar = ann
                    End If
                End If
                If eventArgs.keyCode = System.Windows.Forms.Keys.Delete Then
                    SL = tb3.SelLength
                    SS = tb3.SelStart
                    If SL = 0 Then
                        tb3.SelLength = 2
                        If tb3.SelText = vbCrLf Then
                            If followByNode(node.ParNumber) Then
                                eventArgs.keyCode = 0
                                tb3.SelLength = 0
                                tb3.SelStart = SS
                            Else
                                OutPalSetUndoPoint()
                                eventArgs.keyCode = 0
                                tb3.SelText = ""
                                OutlineToConMap()
                            End If
                        Else
                            OutPalSetUndoPoint()
                            tb3.SelLength = 1
                            eventArgs.keyCode = 0
                            tb3.SelText = ""
                            OutlineToConMap()
                            tb3.SelStart = SS
                        End If
                    Else
                        OutPalSetUndoPoint()
                        eventArgs.keyCode = 0
                        tb3.SelText = ""
                        OutlineToConMap()
                        tb3.SelStart = SS
                    End If
                End If
            End If

        End If

        ' Navigation keys set gCheckCursorinOutline. When Shift alone is held (the exact mask,
        ' with no Ctrl or Alt), the caret position before the move is also saved in the
        ' gOutlinePrev fields. WriteProtect is switched to protectSel for these keys.
        Select Case eventArgs.keyCode
            Case Keys.PageUp, Keys.PageDown, Keys.Home, Keys.End, Keys.Up, Keys.Down
                gCheckCursorinOutline = True
                If eventArgs.shift = varModule.vbOldSchoolShiftMask Then
                    gShiftDown = True
                    gOutlinePrevPar = tb3.CurPar
                    gOutlinePrevChar = tb3.CurChar
                    gOutlinePrevStart = tb3.SelStart
                End If
                tb3.WriteProtect = ATX45Lib.enumWriteProtect.protectSel
            ' For Left and Right with no selection, the two characters after the caret are
            ' checked. protectSel is set only when they are a CRLF, and SelLength is then restored
            ' to 0.
            Case Keys.Left, Keys.Right
                gCheckCursorinOutline = True
                SL = tb3.SelLength
                If eventArgs.shift = varModule.vbOldSchoolShiftMask Then
                    gShiftDown = True
                    gOutlinePrevPar = tb3.CurPar
                    gOutlinePrevChar = tb3.CurChar
                    gOutlinePrevStart = tb3.SelStart
                End If
                If SL = 0 Then
                    tb3.SelLength = 2
                    If tb3.SelText = vbCrLf Then
                        tb3.WriteProtect = ATX45Lib.enumWriteProtect.protectSel
                    End If
                    tb3.SelLength = SL
                End If
            Case Else
                gCheckCursorinOutline = False
        End Select
        ' Every key that reaches this point refreshes the delete status and is forwarded with
        ' TextBox set to TextBox3, so the shared handler acts on this control.
        OutPalCheckDeleteStatus(node)
        tb3 = Nothing
        If TextBox IsNot TextBox3 Then
            TextBox = TextBox3
        End If
        TextBox_KeyDown(eventArgs.keyCode, eventArgs.shift)
    End Sub

    ''' <summary>
    ''' KeyPress runs after KeyDown. It discards characters whose action KeyDown already performed
    ''' and calls OutPalSetUndoPoint before characters that will edit the text.
    ''' </summary>
    Private Sub TextBox3_KeyPressEvent(ByVal eventSender As System.Object, ByVal eventArgs As AxATX45Lib._DATX45Events_KeyPressEvent) Handles TextBox3.KeyPressEvent
        If TextBox IsNot TextBox3 Then
            TextBox = TextBox3
        End If
        If GetDocView() = DOCVIEW.outline Then
            If bTextBox3MouseDown Then
                eventArgs.keyAscii = 0
                Exit Sub
            End If
            ' keyAscii is compared with Keys values, so these tests use the numeric codes 9 (Tab),
            ' 13 (Enter) and 8 (Backspace).
            If eventArgs.keyAscii = System.Windows.Forms.Keys.Tab Then
                eventArgs.keyAscii = 0
                Exit Sub
            End If
            ' ControlPressed is cleared here, so only the one character produced by the Ctrl chord
            ' is swallowed.
            If ControlPressed Then
                ControlPressed = False
                eventArgs.keyAscii = 0
                Exit Sub
            End If
            If eventArgs.keyAscii = System.Windows.Forms.Keys.Enter And newtopicbyenter Then
                eventArgs.keyAscii = 0
                newtopicbyenter = False
                Exit Sub
            End If
            ' An undo point is set for Backspace, Tab, line feed, carriage return, 32..126 and
            ' 166..255. Other codes, including 127..165, pass through without one.
            If eventArgs.keyAscii = System.Windows.Forms.Keys.Back Or eventArgs.keyAscii = System.Windows.Forms.Keys.Tab Or eventArgs.keyAscii = Asc(vbLf) Or eventArgs.keyAscii = System.Windows.Forms.Keys.Enter Or (eventArgs.keyAscii >= 32 And eventArgs.keyAscii <= 126) Or (eventArgs.keyAscii >= 166 And eventArgs.keyAscii <= 255) Then
                OutPalSetUndoPoint()
            End If
        End If
        TextBox_KeyPress(eventArgs.keyAscii)
    End Sub

    ''' <summary>
    ''' In outline view, every key release calls OutlineToConMap to sync the typed text. The empty
    ''' If branch means gShiftDown is cleared, and shift is zeroed before forwarding, whenever the
    ''' released key is Shift or any modifier is still held.
    ''' </summary>
    Private Sub TextBox3_KeyUpEvent(ByVal eventSender As System.Object, ByVal eventArgs As AxATX45Lib._DATX45Events_KeyUpEvent) Handles TextBox3.KeyUpEvent
        If TextBox IsNot TextBox3 Then
            TextBox = TextBox3
        End If
        If GetDocView() = DOCVIEW.outline Then
            OutlineToConMap()
            If eventArgs.keyCode <> Keys.ShiftKey And eventArgs.shift = 0 Then
            Else
                gShiftDown = False
                eventArgs.shift = 0
            End If
        End If
        TextBox_KeyUp(eventArgs.keyCode, eventArgs.shift)
        ' This completes the Ctrl+Enter handling started in KeyDown. SendKeys queues a plain
        ' Enter, which KeyDown then treats as an ordinary Enter and uses to clear
        ' replaceCtrlEnter.
        If replaceCtrlEnter Then
            System.Windows.Forms.SendKeys.Send("{ENTER}")
        End If

    End Sub

    ''' <summary>
    ''' When the control loses focus with automatic spelling on and a document present for this
    ''' form's Tag, the word at the current SelStart is passed to autoSpellWordLostFocus.
    ''' </summary>
    Private Sub TextBox3_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextBox3.Leave
        If TextBox IsNot TextBox3 Then
            TextBox = TextBox3
        End If
        If autoSpellEnabled Then
            If Document(CType(Me.Tag, Integer)) IsNot Nothing Then
                autoSpell.autoSpellWordLostFocus(TextBox3, (TextBox3.SelStart))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Focus loss clears bFocusSplitTextbox3 and, if the form still has a document, calls both GUI
    ''' updates with False for this form's Tag.
    ''' </summary>
    Private Sub TextBox3_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.LostFocus
        If TextBox IsNot TextBox3 Then
            TextBox = TextBox3
        End If
        bFocusSplitTextbox3 = False
        If Document(CType(Me.Tag, Integer)) IsNot Nothing Then
            ChangeGUIFileType(CType(Me.Tag, Short), BUTTONGROUP.Writing_Button, False)
            SetFileGUIState(CType(Me.Tag, Short), False)
        End If
    End Sub

    ''' <summary>
    ''' A click first makes TextBox3 the active control, clearing reading selections and updating
    ''' the page selection. In outline view, it then sets the mouse-down, drag and selection globals
    ''' that the key handlers read.
    ''' </summary>
    Private Sub TextBox3_MouseDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As AxATX45Lib._DATX45Events_MouseDownEvent) Handles TextBox3.MouseDownEvent
        Dim tb3 As AxATX45Lib.AxATX45
        Dim px As Integer, py As Integer, s As Short, sl As Integer, ss As Integer
        If TextBox IsNot TextBox3 Then
            ClearReadingSelections()
            TextBox = TextBox3
            UpdatePageSelection(CType(Me.Tag, Short))

        End If
        tb3 = TextBox3
        If GetDocView() = DOCVIEW.outline Then
            bTextBox3MouseDown = True
            ' Event coordinates are multiplied by gTwipsPerPixel and the scroll offsets are added
            ' before hit-testing. XYToCur returns the clicked paragraph in px and the character in
            ' py.
            s = tb3.XYToCur(eventArgs.x * gTwipsPerPixel + tb3.ScrollHorz, eventArgs.y * gTwipsPerPixel + tb3.ScrollVert, px, py)
            ss = tb3.SelStart
            sl = tb3.SelLength
            If eventArgs.button = varModule.vbOldSchoolLeftButton Then
                ' A left click with text already selected starts an outline drag. The number of
                ' paragraphs in the selection and the caret paragraph are saved for later use.
                If tb3.SelLength > 0 Then
                    gOutlineDraging = True
                    gOutlineDragPartotal = partotaloftext(tb3.SelText)
                    gOutlineDragParnumber = tb3.CurPar
                End If
                gOutlinePrevChar = py
                gOutlinePrevPar = px
                ' A click on the last paragraph moves the caret to the end of the paragraph before
                ' it, using character 30000. For example, with conMap.ParTotal 10, a click on
                ' paragraph 9 puts the caret on paragraph 8.
                If px = conMap.ParTotal - 1 Then
                    tb3.CurPar = px - 1
                    tb3.CurChar = 30000
                    gOutlinePrevChar = tb3.CurChar
                    gOutlinePrevPar = px - 1
                End If
                gOutlineSelecting = True
            End If
        End If
        tb3 = Nothing
        ' When IsSubDocument is set and SubDocumentType is 3, any selection in TextBox1 is
        ' cleared, so only one of the two controls shows a selection.
        If IsSubDocument And SubDocumentType = 3 Then
            If TextBox1.SelLength > 0 Then
                TextBox1.SelLength = 0
            End If
        End If

        TextBox_MouseDown(eventArgs.button, eventArgs.shift, eventArgs.x, eventArgs.y)
    End Sub
End Class
