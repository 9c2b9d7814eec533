' Runs an interactive editor for the OCR zones of one page. It loads zones from the OCR page's
' template areas and regions, from page tags and from invisible notes. The user can then select,
' draw, renumber, retype, silence and delete zones with the mouse and keys, and on close the zones
' are written back. All routines share a module-level 1-based Zones array, with ZoneDoc naming the
' document being edited and ZoneSelect/selectedZones holding the selection. ZoneEditorOn must run
' first: its ZonesInit call fills and draws the array, and every edit raises one of four modified
' flags through SetModifiedFlagForZone. ZoneEditorOff reads those flags to choose between
' rewriting tags, rebuilding invisible notes and rereading OCR, and ZoneEditorCleanup then clears
' the shared state.
Option Explicit On

Imports Cydeto.fileModule
Imports Cydeto.Highlight
Imports Cydeto.OCR
Imports OCRINTERFACELib
Imports Cydeto.Reading
Imports Cydeto.StateModule
Imports Cydeto.TextBoxModule
Imports Cydeto.varModule
Imports Cydeto.viewerModule
Imports Cydeto.Imaging
Imports Cydeto.ttsModule
Imports Cydeto.captureModule
Imports Cydeto.GUIModule
Imports Cydeto.Translator

Module ZoneEditor

    ''' <summary>
    ''' Index of the document being edited; 0 means the editor is off. Most routines index
    ''' Document(ZoneDoc) directly, so it must be set by ZoneEditorOn or GetZones_SimulateOCR before
    ''' they run. ZoneEditorCleanup resets it to 0.
    ''' </summary>
    Public ZoneDoc As Short

    ''' <summary>
    ''' Position to resume from after a delete or an adjust. DoZoneDelete stores the deleted index,
    ''' and the mouse handler stores the index after an adjusted zone. The Tab handlers use it only
    ''' while nothing is selected and then clear it.
    ''' </summary>
    Private ZoneNextSelect As Short
    ''' <summary>
    ''' 1-based index of the single selected zone, 0 for none. When several zones are selected it is
    ''' 0 and their indices are in selectedZones; the mouse handler keeps the two forms exclusive.
    ''' </summary>
    Public ZoneSelect As Short

    ''' <summary>
    ''' Multi-selection list of zone indices, created lazily by DisplayZones. SortZones rewrites its
    ''' entries when zones trade places, so the entries keep naming the same zones.
    ''' </summary>
    Public selectedZones As List(Of Short)


    ''' <summary>
    ''' One zone rectangle in image-control coordinates, with its Z_ type and the spoken replacement
    ''' text used by override zones. It also carries a flag for zones created in this session and a
    ''' flag for silenced zones.
    ''' </summary>
    Public Structure Zone
        Public left As Integer
        Public top As Integer
        Public right As Integer
        Public bottom As Integer
        Public type As Short
        Public text As String
        Public bNew As Boolean
        Public bSilent As Boolean
    End Structure

    ''' <summary>
    ''' Zone types. Their numeric order is the order SortZones produces: majors first, then minors,
    ''' graphics and overrides. Changing these values changes how zones are numbered.
    ''' </summary>
    Public Const Z_MAJOR As Short = 1
    Public Const Z_MINOR As Short = 2
    Public Const Z_GRAPHIC As Short = 3
    Public Const Z_OVERRIDE As Short = 4

    ''' <summary>
    ''' Zone array used from index 1; index 0 is never filled. Its upper bound can exceed ZoneCount,
    ''' because DoZoneDelete and ZoneAdjustFinish only lower the count.
    ''' </summary>
    Private Zones() As Zone
    ''' <summary>
    ''' Number of live entries in Zones; the loops in this module run 1 To ZoneCount.
    ''' </summary>
    Private ZoneCount As Short

    ''' <summary>
    ''' True while a zone rectangle is being dragged. ZoneAdjustFinish commits coordinates only when
    ''' this is set, and it clears the flag first.
    ''' </summary>
    Private ZoneAdjust As Boolean
    ''' <summary>
    ''' Stays True from ZoneAdjustStart until ZoneAdjustFinish completes. While it is set,
    ''' GetZones_SimulateOCR hands back the live array instead of reloading zones mid-drag.
    ''' </summary>
    Private Zone_ADD_ADjust_InProgress As Boolean
    ''' <summary>
    ''' Set after an adjust completes, so that the next mouse-up on empty space does not clear the
    ''' selection. ZoneEditorMouseUp reads it and clears it.
    ''' </summary>
    Private ZoneAdjustJustFinished As Boolean
    ''' <summary>
    ''' Set by ZoneDeleteAll and cleared by ZoneEditorOn. While it is set, GetZones does not rebuild
    ''' zones from OCR regions when the template is empty.
    ''' </summary>
    Private mblnAllZonesDeleted As Boolean

    ''' <summary>
    ''' ZoneTypeChangeLast holds the last type passed to ZoneTypeChange. ZoneAddNew gives new zones
    ''' that type only when ZoneTypeChanged is True; otherwise new zones are major.
    ''' </summary>
    Private ZoneTypeChanged As Boolean
    Private ZoneTypeChangeLast As Short

    ''' <summary>
    ''' When True, ZoneKeyCapHandler declines every key, so the key goes to whatever else handles
    ''' it.
    ''' </summary>
    Public bZoneEditDontEatKeystrokes As Boolean

    ''' <summary>
    ''' True while keystrokes are being typed into the selected override zone's text. While it is
    ''' set, ZoneKeyCapHandler offers each key to AddKeyToOverrideZone first.
    ''' </summary>
    Private ZoneTextEntry As Boolean

    Public ZonesOCRModified As Boolean    'True if a new OCR run is needed because regions/areas were changed
    Public ZonesNoteModified As Boolean 'True if alt text was edited and is differrent from original.
    Public ZonesNewModified As Boolean  ' True if a new zone was added (they are all unmarked when the zone editor is initiated)
    Public ZonesSilenceModified As Boolean ' True if a hush zone was added

    ''' <summary>
    ''' Returns True only after the editor is fully set up. The guards run in order: read stations
    ''' and a missing document exit quietly, reading stops, and the user may refuse to lose language
    ''' tags or marks, which cleans up. Any run-time error also lands at e_Exit, which unchecks the
    ''' editor buttons and returns False.
    ''' </summary>
    Public Function ZoneEditorOn() As Boolean

        On Error GoTo e_Exit

        '***            Deals with user interface for turning on the zone editor.
        '***            It checks whether the zone containers (areas or regions) are marked first.

        ZoneEditorOn = False

        If IsReadStation() Then
            Exit Function
        End If

        ' ActiveDocumentTag gives the document index; a value below 1 means no document is open,
        ' so the editor stays off.
        ZoneDoc = ActiveDocumentTag()
        If ZoneDoc < 1 Then
            Exit Function
        End If

        StopReadingCommand()

        HighlightDisplayForm.HideMagnifier(False)

        WarnIfScanLangDiffers()

        'Zone editor does not play well with marks.
        If AskIfOKToLoseLangTags(ZoneDoc) = False Then
            Call ZoneEditorCleanup()
            GoTo e_Exit
        End If
        If NotOKToLoseMarks(ZoneDoc) = True Then
            Call ZoneEditorCleanup()
            GoTo e_Exit
        End If

        With Document(ZoneDoc)
            .Activate()

            Call HighlightModeDisable(ZoneDoc)    'Turn highlighter off
            .ImageControlRemoveNoteAnnotations()
            .UpdateEditingDisabledCaption()

            ' The delete-all latch is cleared before ZonesInit, so that GetZones may again fall
            ' back to OCR regions on a page with no template areas.
            mblnAllZonesDeleted = False
            ' Loads and draws the zones and clears all modified flags, so later flags reflect only
            ' this session's edits.
            ZonesInit()

            ChangeGUIZoneEdit(True)
            SetZoneEditorUICheck(True)

            ' Record the fact that the page has been zone edited somehow by the user.
            ' Ie: even if no changes were made.
            SetFileZoneEditedFlag(ZoneDoc, True)

            CacheOCREdits(ZoneDoc)

        End With

        ZoneEditorOn = True

        ' While this is set, the image control's own keystroke handling is suppressed so that
        ' ZoneKeyCapHandler gets the keys; ZoneEditorCleanup clears it.
        gDisableImageControlKeystroke = True

        KWSLogDataPoint(Datapoints.ActionIndex.ZONEEDITORINVOKED, "")
        Exit Function

e_Exit:
        SetZoneEditorUICheck(False)

    End Function


    '''''''''
    'ZoneEditorOff
    '''''''''
    'Turns off the zone editor.
    '''''''''
    'Behavior:
    'If changes were made, the user gets to keep or discard them.  In the keep case, the annotations are saved
    'with the zone containers and the handwriting, as well as being used to update the OCR.
    '''''''''
    'Inputs:
    'Returns:  True if zone editor was turned off, otherwise false (can fail if you hit cancel in the dialog)
    'Effects:  Turns zone editor annotation off in the currently active child window(if there is one)
    '''''''''
    Public Function ZoneEditorOff() As MsgBoxResult
        ' Errors assert and resume at the next statement, so a failing step does not abort the
        ' rest of the save path.
        On Error GoTo e_Error

        Dim fRescanAsk As Boolean

        ' Optionally give us the option to rescan the page at the end of this.
        fRescanAsk = GetBoolFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\HiddenSettings", "ZoneEditorRescanAskToReScanPageOnSave", False)

        ' This fixes a bug where after editing a zone, you could save and then if you hit the
        ' shortcut to save again before waiting your fix wasn't saved correctly.
        Call ZoneAdjustFinish()
        ' Any drag or text entry still in progress is committed before the modified flags are
        ' read, so the last edit is included in the checks below.
        Call ZoneOverrideTextFinish()

        ' Default result for read stations and for sessions with no changes. Only the dialog below
        ' can turn it into vbNo or vbCancel.
        ZoneEditorOff = vbYes

        If IsReadStation() Then
            Exit Function
        End If

        'Set newly added zones as needing to be saved in a dotted way...
        Call CheckNewZones()

        'If zones were modified, put up a warning dialog and ask for confirmation:
        Dim strMessage As String
        Dim strTitle As String
        Dim nButtonType As Integer
        Dim nMsgType As Integer
        Dim bVB6LikeDialog As Boolean
        ' Nothing is saved unless an OCR, note or silence flag is set. ZonesNewModified is not
        ' tested here because CheckNewZones has already folded new zones into the OCR or note
        ' flags.
        If (ZoneDoc > 0) And ((ZonesOCRModified) Or (ZonesNoteModified) Or (ZonesSilenceModified) = True) Then
            ' With the warning disabled, the changes are kept without asking.
            If bZoneEditorWarningDisabled = False Then
                strMessage = GetMsg(2183)
                strTitle = "" 'new
                nButtonType = vbYesNoCancel
                nMsgType = -1
                bVB6LikeDialog = False
                ZoneEditorOff = CType(DALNELIOBox(strMessage, strTitle, nButtonType, nMsgType, bVB6LikeDialog, 0), MsgBoxResult)
                ' Cancel returns at once and leaves the editor on with every edit intact.
                If ZoneEditorOff = vbCancel Then
                    Exit Function
                End If
                ' No jumps to e_Exit, where ZoneEditorCleanup drops the in-memory zones without
                ' writing them.
                If ZoneEditorOff = vbNo Then
                    GoTo e_Exit
                End If
                KWSLogDataPoint(Datapoints.ActionIndex.ZONEEDITORCHANGESSAVED, "")
            End If
            ' Silence-only edits touch the page tags and nothing else. Example: only a zone was
            ' hushed, so the OCR and note flags are False; the tags are rewritten and the document
            ' is marked dirty.
            If ZonesOCRModified = False And ZonesNoteModified = False And ZonesSilenceModified = True Then
                PutZoneTags()
                Document(ZoneDoc).MarkVeryDirty()
            Else
                ' Reached when notes or OCR also changed. Silent indices are written as tags here
                ' only when OCR is untouched; when OCR changed, ZonesUpdateOCR and
                ' SimulateOCR_UpdateZones both call PutZoneTags themselves.
                If ZonesOCRModified = False And ZonesSilenceModified = True Then
                    PutZoneTags()
                    Document(ZoneDoc).MarkVeryDirty()
                End If
                If ZonesNoteModified = True Then
                    Call ZonesUpdateNotes()
                    Document(ZoneDoc).MarkVeryDirty()
                End If
                ' Area changes need the OCR page rewritten. The editor buttons are unchecked
                ' first, because one path through this branch returns without reaching e_Exit.
                If ZonesOCRModified = True Then
                    Document(ZoneDoc).bZoneEdited = True

                    Call SetZoneEditorUICheck(False)

                    Dim bRescan As Boolean

                    If fRescanAsk = True Then
                        strTitle = GetMsg(2184)
                        strMessage = ""
                        nButtonType = vbYesNo
                        nMsgType = -1
                        bVB6LikeDialog = False

                        ' bRescan is True when the dialog result equals MsgBoxResult.No.
                        bRescan = DALNELIOBox(strTitle, strMessage, nButtonType, nMsgType, bVB6LikeDialog, 0) = MsgBoxResult.No
                    Else
                        bRescan = False
                    End If

                    ' SimulateOCR_UpdateZones writes the areas and tags and filters the existing
                    ' words by zone without rerunning recognition. The file tag then records that
                    ' this was done.
                    If bRescan = True Then
                        'Dump any new zones right now.
                        Call SimulateOCR_UpdateZones()
                        Document(ZoneDoc).DALNELIOFile.Tag = SetPropValueInTag(Document(ZoneDoc).DALNELIOFile.Tag, "ZoneSimulateOCR", "True")
                    Else
                        ' Update the OCR with the zones, but no need to rescan this page right now.
                        Call ZonesUpdateOCR()

                        ' Returns here without reaching e_Exit, so ZoneEditorCleanup is not called
                        ' on this path.
                        Exit Function
                    End If
                End If
            End If
        End If
e_Exit:

        Call SetZoneEditorUICheck(False)

        Call ZoneEditorCleanup()

        KWSLogDataPoint(433, "")
        Exit Function

e_Error:
        Assert(False, "ZoneEditorOff")
        Resume Next
    End Function

    ''' <summary>
    ''' Keeps the toolbar and right-button menu check marks for the zone editor in step with each
    ''' other.
    ''' </summary>
    Public Sub SetZoneEditorUICheck(ByVal checked As Boolean)
        CheckFeature(ButtonFeature.ZoneEdit, checked)
        CheckFeature(ButtonFeature.ZoneEditRMB, checked)
    End Sub

    ''' <summary>
    ''' Discards this session's edits by reloading zones from the OCR page, the tags and the notes,
    ''' after the user confirms with OK. When nothing has changed, it asks nothing and does nothing.
    ''' </summary>
    Public Sub ZoneResetPage()

        Dim strMessage As String
        Dim strTitle As String

        Dim nMsgID As Short
        Dim nButtonType As Integer
        Dim nMsgType As Integer
        Dim bVB6LikeDialog As Boolean

        If (ZoneDoc > 0) And ((ZonesOCRModified) Or (ZonesNoteModified) Or (ZonesNewModified) Or (ZonesSilenceModified) = True) Then
            nMsgID = 2182
            strMessage = GetMsg(nMsgID)
            strTitle = ""
            nButtonType = tagArgs1.MB_OKCANCEL
            nMsgType = -1
            bVB6LikeDialog = False
            msgRet = DALNELIOBox(strMessage, strTitle, nButtonType, nMsgType, bVB6LikeDialog, 0)
            If msgRet = tagArgs1.IDOK Then 'ok
                Call ZonesInit()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the zone array for ZoneDoc. GetZones sets ZoneCount from the OCR page. GetZoneTags
    ''' then marks minors by index before appending graphic zones, and marks silences after.
    ''' GetAltTextZones appends override zones last. The flags are cleared after DisplayZones, which
    ''' also sorts the array by type.
    ''' </summary>
    Private Sub ZonesInit()
        GetZones(Nothing, False)
        GetZoneTags()
        GetAltTextZones()
        ZoneSelect = 0
        ZoneNextSelect = 0
        DisplayZones()

        gWithinSelect = False
        ZonesOCRModified = False
        ZonesNoteModified = False
        ZonesNewModified = False
        ZonesSilenceModified = False
        ZoneAdjust = False
        ZoneTextEntry = False
    End Sub

    ''' <summary>
    ''' Called when the active document changes; it drops the editor state without saving and
    ''' unchecks the buttons.
    ''' </summary>
    Public Sub ZoneEditorDocChanged()
        Call ZoneEditorCleanup()
        Call SetZoneEditorUICheck(False)
    End Sub

    ''' <summary>
    ''' Turns the editor off without saving. It removes the drawn zone rectangles, leaves any
    ''' animation mode, empties the array and flags, restores normal display and keystrokes, and
    ''' revalidates the virtual OCR words of the page. When ZoneDoc is already 0 it does nothing, so
    ''' a second call has no effect.
    ''' </summary>
    Public Sub ZoneEditorCleanup()

        On Error GoTo e_Exit

        Dim DocNum As Short

        If ZoneDoc > 0 Then
            ' The index is copied because ZoneDoc is zeroed partway through the With block, and
            ' VirValidate below still needs it.
            DocNum = ZoneDoc

            With Document(DocNum)
                .ImageControlRemoveTempAnnotations()
                ' Cleanly exit from any animation mode that is in progress
                ' So that the state of the Kimage is not corrupted
                ExitImageAnimationModes(ZoneDoc)

                ZoneCount = 0
                ' Shrinks the array to a minimal size; index 1 exists, but ZoneCount 0 means no
                ' zone is live.
                ReDim Zones(1)
                ZonesOCRModified = False
                ZonesNoteModified = False
                ZonesNewModified = False
                ZonesSilenceModified = False
                ZoneAdjust = False

                ChangeGUIZoneEdit(False)

                Call UpdateZoomDisplay(ZoneDoc)

                ' Note annotations removed by ZoneEditorOn are redrawn only when the document is
                ' set to show them.
                If .ShowNoteAnns = True Then
                    Call AnnotateNotes(ZoneDoc)
                End If

                ZoneDoc = 0
                gDisableImageControlKeystroke = False
                .HighlightImageSelection(0)
                .UpdateEditingDisabledCaption()
                ActivePointers()

                ' OcrPage may be unset or may have no entry for this page, so both are checked
                ' before revalidating.
                If Not OcrPage Is Nothing Then
                    If Not OcrPage(.NumOcrPage) Is Nothing Then
                        Call VirValidate(OcrPage(.NumOcrPage), DocNum, Nothing)
                    End If
                End If
            End With
        End If

        Exit Sub

e_Exit:
        Assert(False, "ZoneEditorCleanup")
        Resume Next
    End Sub

    ''' <summary>
    ''' Commits zone edits to the OCR engine. It saves the pre-edit color OCR data once, writes the
    ''' areas to the template and the zone tags to the page, and marks the page dirty. It then
    ''' rereads the page with the new areas, resets the selection and reading position, and resets
    ''' the language tag count.
    ''' </summary>
    Private Sub ZonesUpdateOCR()

        On Error GoTo e_Exit

        Dim oStream As Object
        With Document(ZoneDoc)


            ' The pre-edit OCR data goes into the second OCR stream only once per page.
            ' ContainsOCRInfo2 is set right after, so a later save skips this step;
            ' TrashZoneEditorInfo clears the flag.
            If PageContainsColorInfo(.CurrentPage) And Not .CurrentPage.ContainsOCRInfo2 Then
                oStream = .CurrentPage.OCRStream2.istream
                OcrPage(.NumOcrPage).SaveToStream(oStream)
                .CurrentPage.ContainsOCRInfo2 = True
            End If

            ' PutZones sorts the zones before rewriting the template, so the minor and silent
            ' indices that PutZoneTags writes next match the sorted order.
            Call PutZones(.NumOcrPage)
            Call PutZoneTags()

            .bOCRPageDirty = True
            .CurrentPage.ContainsModifiedOCRInfo = True
            .MarkVeryDirty()

            Call ChangeGUIOCRInProgress()
            Call ReadPageForZoneEditor(ZoneDoc, .CurrentPage)

            Call SetImageSelection(ZoneDoc, 1, 0)
            Call ResetReadingString(True)

            ' Remove annotations since they are gone from the OCR by now.
            .SetNumLangTags(0)

        End With

        Exit Sub

e_Exit:
        Assert(False, "ZonesUpdateOCR")
        Resume Next
    End Sub

    ''' <summary>
    ''' Rebuilds the page's override zones as invisible notes. Every existing invisible note is
    ''' deleted and its ident set to -1. Then one new invisible note is added per Z_OVERRIDE zone,
    ''' carrying its rectangle and text, and the note cache is written and reloaded.
    ''' </summary>
    Private Sub ZonesUpdateNotes()
        Dim i As Short
        Dim k As Short

        With Document(ZoneDoc)


            'Delete all invisible notes
            For k = 1 To CType(.GetNumNotes(), Short)

                If .IsInvisibleNote(k) = True Then
                    Call DeleteNotePage(ZoneDoc, .GetNoteIdent(k))
                    .SetNoteIdent(k, -1)
                End If

            Next

        End With

        For i = 1 To ZoneCount

            With Zones(i)
                If .type = Z_OVERRIDE Then
                    k = AddDALNELIONoteRecord(ZoneDoc)
                    Call Document(ZoneDoc).SetNotePosition(k, -1)
                    Document(ZoneDoc).SetNoteType(k, 5) 'Invisible note.
                    ' Position and size are each packed into one integer as the first value times
                    ' 32768 plus the second. Example: top 100 and left 50 give 3276850, and a zone
                    ' 40 high and 200 wide gives 1310920.
                    Document(ZoneDoc).SetNoteTopLeft(k, (.top * 32768) + .left)
                    Document(ZoneDoc).SetNoteHeightWidth(k, ((.bottom - .top) * 32768) + (.right - .left))
                    Document(ZoneDoc).SetNoteText(k, FixOCRSpaces(.text))

                End If
            End With
        Next i

        With Document(ZoneDoc)
            Call .CacheHSN(False)
            Call .UncacheHSN(False)
        End With
    End Sub


    ''' <summary>
    ''' Handles a mouse-up in the editor. A right click selects the zone under the pointer if needed
    ''' and shows the popup. A click that ends a drag commits it and makes the following zone the
    ''' Tab target. Any other click selects, toggles or opens properties for a zone as traced below,
    ''' then redraws and speaks any override text.
    ''' </summary>
    Public Sub ZoneEditorMouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef X As Integer, ByRef Y As Integer)

        Dim zn As Short
        Dim bZoneAdjustJustFinished As Boolean
        ' The flag is read and cleared at once, so it affects only the first mouse-up after an
        ' adjust.
        bZoneAdjustJustFinished = ZoneAdjustJustFinished
        ZoneAdjustJustFinished = False

        'probably the other atalt text override modes will do the same.  So putting this here rather than the click in here.
        Call ZoneOverrideTextFinish()

        If Button = vbOldSchoolRightButton Then
            Call RMBCheckZoneSelection(X, Y)
            Call RightButtonPopUp()
            Exit Sub
        End If


        If ZoneAdjust = True Then
            ZoneAdjustFinish()
            ' Deselecting while storing the next index makes the next Tab land on the zone after
            ' the adjusted one. Example: adjusting zone 3 leaves ZoneSelect at 0 and
            ' ZoneNextSelect at 4.
            ZoneNextSelect = CType(ZoneSelect + 1, Short)
            ZoneSelect = 0
            Exit Sub
        End If

        zn = ZoneAtXY(X, Y)
        ' A click on empty space right after a drag is ignored, so the selection survives.
        If (zn = 0) And (bZoneAdjustJustFinished = True) Then Exit Sub

        ' Clicking a zone which is already part of a multiple zone selection brings
        ' up the zone editor.
        ' Ctrl-clicking a zone which is part of a multiple zone selection deselects it.

        Dim bAddingToZoneSelection As Boolean = My.Computer.Keyboard.CtrlKeyDown

        ' A plain click on the single selected zone, or on any member of a multi-selection, opens
        ' the properties dialog instead of changing the selection.
        If (Not bAddingToZoneSelection) AndAlso (zn <> 0) Then
            If zn = ZoneSelect Then
                DoZoneProps()
                SpeakOverride()
                Exit Sub
            ElseIf selectedZones.Contains(zn) Then
                DoZoneProps()
                SpeakOverride()
                Exit Sub
            End If
        End If

        ' Add/remove from selected zones.
        If zn = 0 Then
            ' A click on empty space clears both the single selection and the list.
            selectedZones.Clear()
            ZoneSelect = 0
        Else
            ' Example: with zone 2 selected, Ctrl-click zone 5; 2 moves into the list, giving
            ' [2,5] with ZoneSelect 0. Ctrl-click 5 again removes it, and the single survivor 2
            ' goes back to ZoneSelect with the list emptied. A plain click on an unselected zone
            ' makes it the only selection.
            If (Not bAddingToZoneSelection) OrElse ((ZoneSelect = 0) AndAlso (selectedZones.Count = 0)) Then
                selectedZones.Clear()
                ZoneSelect = zn
            Else
                If ZoneSelect <> 0 Then
                    selectedZones.Add(ZoneSelect)
                End If
                ZoneSelect = 0
                If selectedZones.Contains(zn) Then
                    selectedZones.Remove(zn)
                    If selectedZones.Count = 1 Then
                        ZoneSelect = selectedZones(0)
                        selectedZones.Clear()
                    End If
                Else
                    selectedZones.Add(zn)
                End If

            End If
        End If
        ' Any selecting click discards the remembered Tab position.
        ZoneNextSelect = 0

        DisplayZones()
        SpeakOverride()
    End Sub

    ''' <summary>
    ''' Returns True when the right click landed on a zone outside the current selection; that zone
    ''' becomes the single selection, so the popup acts on it. Clicks on selected zones or on empty
    ''' space leave the selection unchanged.
    ''' </summary>
    Public Function RMBCheckZoneSelection(ByVal X As Integer, ByVal Y As Integer) As Boolean

        Dim zn As Short
        zn = ZoneAtXY(X, Y)
        If (zn <> 0) And (zn <> ZoneSelect) AndAlso (Not selectedZones.Contains(zn)) Then
            ZoneSelect = zn
            selectedZones.Clear()
            ZoneNextSelect = 0
            DisplayZones()
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Opens the properties dialog modally only when at least one zone is selected, either singly
    ''' or through selectedZones.
    ''' </summary>
    Public Sub DoZoneProps()
        If (ZoneSelect <= 0) AndAlso (selectedZones.Count = 0) Then
            ' Do nothing!
        Else
            frmZoneProps.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Moves the single selection forward. After a delete or adjust, the stored ZoneNextSelect is
    ''' used instead of adding 1. Past the last zone the selection becomes 0 (none), and the next
    ''' Tab selects zone 1. Example with 3 zones: 3, then 0, then 1.
    ''' </summary>
    Private Sub TabToNextZone()
        If ZoneCount <= 0 Then Exit Sub
        If (ZoneSelect < 1) And (ZoneNextSelect > 0) Then
            ZoneSelect = ZoneNextSelect
        Else
            ZoneSelect = CType(ZoneSelect + 1, Short)
        End If
        If ZoneSelect > ZoneCount Then
            ZoneSelect = 0
        End If
        ZoneNextSelect = 0 'This points to the last deleted...
        DisplayZones()
        SpeakOverride()
    End Sub

    ''' <summary>
    ''' Moves the single selection backward, using the same ZoneNextSelect rule. From zone 1 it goes
    ''' to 0 (none), and from none it wraps to ZoneCount. Example with 3 zones: 1, then 0, then 3.
    ''' </summary>
    Private Sub TabToPrevZone()
        If ZoneCount <= 0 Then Exit Sub
        If (ZoneSelect < 1) And (ZoneNextSelect > 0) Then
            ZoneSelect = ZoneNextSelect
        Else
            ZoneSelect = CType(ZoneSelect - 1, Short)
        End If
        If ZoneSelect < 0 Then
            ZoneSelect = ZoneCount
        End If
        ZoneNextSelect = 0 'This points to the last deleted...
        DisplayZones()
        SpeakOverride()
    End Sub

    ''' <summary>
    ''' Speaks the override text of the single selected zone; other zone types and multi-selections
    ''' stay silent.
    ''' </summary>
    Private Sub SpeakOverride()
        'Reads the generated alt text
        If ZoneSelect > 0 Then
            If Zones(ZoneSelect).type = Z_OVERRIDE Then
                Call TTSspeakCorrected(Zones(ZoneSelect).text)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills the zone array from an OCR page, by default the one attached to ZoneDoc. Template
    ''' areas become zones first, typed graphic. Regions whose FromArea names a valid area then mark
    ''' zones major. When the page has no areas but has regions, the regions themselves become major
    ''' zones, unless the user has just deleted everything. tempPage keeps raw OCR coordinates
    ''' instead of converting them with the RectObj functions.
    ''' </summary>
    Private Sub GetZones(Optional ByVal ocrPg As OCRINTERFACELib.PAGE = Nothing, Optional ByVal tempPage As Boolean = False)
        Dim iZoneNumber As Integer
        Dim zn As Short
        Dim AreaNum As Short
        Dim R As RECTANGLE
        Dim j As Short
        Dim numDeletedZones As Integer = 0
        Dim numNewZones As Integer = 0

        On Error GoTo e_Exit

        If ocrPg Is Nothing Then
            If tempPage Then

                Assert(False, "GetZones - no page, but its listed as a temporary page - bad call...")

            End If
            iZoneNumber = Document(ZoneDoc).NumOcrPage
            ' 0 means the document has no OCR page, so the array is left as it is.
            If iZoneNumber = 0 Then
                Exit Sub
            End If
            ocrPg = OcrPage(iZoneNumber)
        End If
        ZoneCount = ocrPg.Template.Count
        ' The array is resized only when there are areas; with none the old array remains, but
        ' ZoneCount 0 hides it.
        If ZoneCount > 0 Then
            ReDim Zones(ZoneCount)
        End If
        For zn = 1 To ZoneCount
            R = ocrPg.Template(zn).Rect
            With Zones(zn)
                If tempPage = False Then
                    .top = RectObjTop(ZoneDoc, R)
                    .left = RectObjLeft(ZoneDoc, R)
                    .bottom = RectObjBottom(ZoneDoc, R)
                    .right = RectObjRight(ZoneDoc, R)
                Else
                    .top = R.Top
                    .left = R.Left
                    .bottom = R.Bottom
                    .right = R.Right
                End If
                ' Each area starts as graphic; the region pass below promotes areas that hold text
                ' to major, and GetMinorZones later turns some of them into minor.
                .type = Z_GRAPHIC
                .bNew = False
                .bSilent = False
                .text = ""
                ' A rectangle with both right and bottom at 0 is treated as empty.
                If (.right = 0) And (.bottom = 0) Then
                    Assert(False, "GetZones: null zone")
                End If
            End With
        Next zn

        Dim numRegions As Short = ocrPg.Regions.Count

        ' Fallback for pages with no areas: regions are copied one for one as major zones.
        If (ZoneCount <= 0) And (numRegions > 0) Then
            ' Don't add these back in if the user just deleted all of them.
            If mblnAllZonesDeleted Then
            Else
                ZoneCount = numRegions
                If ZoneCount > 0 Then
                    ReDim Zones(ZoneCount)
                End If
                For zn = 1 To numRegions
                    R = ocrPg.Regions(zn).Rect
                    With Zones(zn)
                        If tempPage = False Then
                            .top = RectObjTop(ZoneDoc, R)
                            .left = RectObjLeft(ZoneDoc, R)
                            .bottom = RectObjBottom(ZoneDoc, R)
                            .right = RectObjRight(ZoneDoc, R)
                        Else
                            .top = R.Top
                            .left = R.Left
                            .bottom = R.Bottom
                            .right = R.Right

                        End If
                        .type = Z_MAJOR
                        .bNew = False   'New zones are always Z_MINOR.
                        .bSilent = False
                        .text = ""
                    End With
                Next zn
            End If
        Else
            ' Regions are matched to areas by position. Each region with an invalid FromArea (0,
            ' negative or beyond the area count) increments numDeletedZones, and later regions
            ' shift down by that count. Example: 4 regions where region 2 has FromArea 0 mark
            ' zones 1, 2 and 3 as major, taken from regions 1, 3 and 4.
            For zn = 1 To numRegions
                AreaNum = ocrPg.Regions(zn).FromArea
                'Following line replaces Assert(AreaNum > 0)
                If AreaNum <= 0 Or AreaNum > ZoneCount Then
                    'count # deleted areas or bad handwriting (major containers) in order to
                    'insert zones correctly into list of minor containers...
                    numDeletedZones += 1
                Else
                    ' Guards the array bound, since there can be more regions than the areas
                    ' loaded above.
                    If UBound(Zones) >= (zn - numDeletedZones) Then
                        With Zones(zn - numDeletedZones)
                            .type = Z_MAJOR
                            .bNew = False   'New zones are always Z_MINOR.
                            .bSilent = False
                            .text = ""
                        End With
                    End If
                End If
            Next zn
            'check if OCR can't handle multiple column layouts by ignoring minor zones
            'besides the first one on the page (as it does currently or has in the past
            'and if it can't, fix the zones in PutMajorZones so that each zone
            'starts where the last one ends
            numNewZones = numRegions - numDeletedZones
            ' Example: 5 areas but only 3 valid regions. Zones 4 and 5, still graphic from the
            ' first pass, become major and are flagged new, so CheckNewZones treats them as an OCR
            ' change at close.
            If (numNewZones < ocrPg.Template.Count) AndAlso (numNewZones > 0) Then 'whacky hack fix
                For j = (numNewZones + 1) To ocrPg.Template.Count
                    With Zones(j) 'zone numbers in template start at 1
                        .type = Z_MAJOR
                        .bNew = True
                        .bSilent = False
                        .text = ""
                    End With
                Next j
            End If
        End If
        Exit Sub
e_Exit:
        Assert(False, "GetZones")
        Resume Next
    End Sub


    ''' <summary>
    ''' Writes three page tags from the array as comma lists. MinorText holds the indices of minor
    ''' zones, GraphicZones holds left,top,right,bottom for each graphic zone, and SilentZones holds
    ''' the indices of silenced zones of any type. Example: zones [major, minor, graphic
    ''' 10,20,110,220 silenced] give MinorText "2", GraphicZones "10,20,110,220" and SilentZones
    ''' "3". The indices follow the sorted order that DisplayZones and PutZones leave in the array.
    ''' </summary>
    Private Sub PutZoneTags()

        On Error GoTo e_Exit

        Dim i As Short
        Dim MinorText As String
        Dim GraphicZones As String
        Dim SilentZones As String

        MinorText = ""
        GraphicZones = ""
        SilentZones = ""

        For i = 1 To ZoneCount
            With Zones(i)
                If .type = Z_MINOR Then
                    If MinorText <> "" Then
                        MinorText = MinorText & ","
                    End If
                    MinorText = MinorText & CStr(i)
                Else
                    If .type = Z_GRAPHIC Then
                        ' Graphic zones with an empty rectangle are left out of the tag, so they
                        ' are not reloaded next time.
                        If (.right = 0) And (.bottom = 0) Then
                            Assert(False, "PutZoneTags: discarding null graphic zone.")
                        Else
                            If GraphicZones <> "" Then
                                GraphicZones = GraphicZones & ","
                            End If
                            GraphicZones = GraphicZones & CStr(.left) & "," & CStr(.top) & "," & CStr(.right) & "," & CStr(.bottom)
                        End If
                    End If
                End If
                If .bSilent = True Then
                    If SilentZones <> "" Then
                        SilentZones = SilentZones & ","
                    End If
                    SilentZones = SilentZones & i.ToString()
                End If
            End With
        Next i
        SetPageTagValue(Document(ZoneDoc).CurrentPage, "MinorText", MinorText)
        SetPageTagValue(Document(ZoneDoc).CurrentPage, "GraphicZones", GraphicZones)
        SetPageTagValue(Document(ZoneDoc).CurrentPage, "SilentZones", SilentZones)

        Exit Sub
e_Exit:
        Assert(False, "PutZoneTags")
        Resume Next
    End Sub

    ''' <summary>
    ''' Order matters. GetMinorZones checks indices against the zones loaded by GetZones before
    ''' GetGraphicZones appends more. MarkSilentZones runs last, so silent indices can also reach
    ''' the appended graphic zones.
    ''' </summary>
    Private Sub GetZoneTags()
        GetMinorZones()
        GetGraphicZones()
        MarkSilentZones()
    End Sub
    ''' <summary>
    ''' Marks the zones named in the MinorText tag as minor. Out-of-range indices are skipped, and
    ''' the first value below 1 ends parsing; a non-numeric entry reads as 0 through Val.
    ''' </summary>
    Private Sub GetMinorZones()
        Dim myStr As String
        Dim myZoneTag As Short
        If Document(ZoneDoc).CurrentPage Is Nothing Then Exit Sub
        myStr = fileModule.GetPropValueFromTag(Document(ZoneDoc).CurrentPage.Tag, "MinorText")
        Do While Not (myStr = "")
            myZoneTag = CType(PopValue(myStr), Short)
            If myZoneTag >= 1 Then
                If myZoneTag <= ZoneCount Then
                    Zones(myZoneTag).type = Z_MINOR
                End If
            Else
                Exit Sub
            End If
        Loop
    End Sub

    'Call on loading and zone edit cancels
    Public Sub MarkSilentZones()
        ' Clears every silent flag, then sets those listed in the SilentZones tag, with the same
        ' range and stop rules as GetMinorZones. Unsaved in-memory silences are therefore replaced
        ' by the saved ones.
        Dim myStr As String
        Dim myZoneTag As Short
        If Document(ZoneDoc).CurrentPage Is Nothing Then Exit Sub
        Dim i As Short
        For i = 1 To ZoneCount
            Zones(i).bSilent = False
        Next
        myStr = fileModule.GetPropValueFromTag(Document(ZoneDoc).CurrentPage.Tag, "SilentZones")
        Do While Not (myStr = "")
            myZoneTag = CType(PopValue(myStr), Short)
            If myZoneTag >= 1 Then
                If myZoneTag <= ZoneCount Then
                    Zones(myZoneTag).bSilent = True
                End If
            Else
                Exit Sub
            End If
        Loop
    End Sub

    ''' <summary>
    ''' Appends one graphic zone for every four numbers in the GraphicZones tag, growing the array
    ''' with ReDim Preserve. Only the left value is checked: a negative left or an empty string
    ''' stops parsing, and missing later values come back from PopValue as -1. Example:
    ''' "10,20,110,220" adds one zone from (10,20) to (110,220).
    ''' </summary>
    Private Sub GetGraphicZones() 'Copy graphic zones from Page Tags to variable
        Dim myStr As String
        Dim left As Integer
        Dim top As Integer
        Dim right As Integer
        Dim bottom As Integer
        If Document(ZoneDoc).CurrentPage Is Nothing Then Exit Sub
        myStr = fileModule.GetPropValueFromTag(Document(ZoneDoc).CurrentPage.Tag, "GraphicZones")
        Do While Not (myStr = "")
            left = PopValue(myStr)
            If left < 0 Then
                Exit Sub
            Else
                top = PopValue(myStr)
                right = PopValue(myStr)
                bottom = PopValue(myStr)
                ZoneCount = CType(ZoneCount + 1, Short)
                ReDim Preserve Zones(ZoneCount)
                With Zones(ZoneCount)
                    .left = left
                    .top = top
                    .right = right
                    .bottom = bottom
                    .type = Z_GRAPHIC
                    .bNew = False   'these have never been edited if in tags...
                    .bSilent = False
                    .text = ""
                End With
            End If
        Loop
    End Sub

    ''' <summary>
    ''' Appends one override zone per invisible note in the document, rebuilding right and bottom
    ''' from the note's width and height. The width is taken as an absolute value, so a negative
    ''' stored width still gives right at least equal to left.
    ''' </summary>
    Private Sub GetAltTextZones() 'Copy alt text zones from invisible notes to variable
        Dim top As Integer
        Dim left As Integer
        Dim bottom As Integer
        Dim right As Integer
        Dim myText As String
        Dim i As Short
        With Document(ZoneDoc)
            For i = 1 To CType(.GetNumNotes(), Short)
                If .IsInvisibleNote(i) = True Then
                    top = .GetNoteTop(i)
                    bottom = top + .GetNoteHeight(i)
                    left = .GetNoteLeft(i)
                    right = left + System.Math.Abs(.GetNoteWidth(i))
                    myText = .GetNoteText(i)
                    ZoneCount = CType(ZoneCount + 1, Short)
                    ReDim Preserve Zones(ZoneCount)
                    With Zones(ZoneCount)
                        .left = left
                        .top = top
                        .right = right
                        .bottom = bottom
                        .type = Z_OVERRIDE
                        .bNew = False   'these have never been edited if in tags...
                        .bSilent = False
                        .text = myText
                    End With
                End If
            Next i
        End With
    End Sub

    ''' <summary>
    ''' Reads the leading number of a comma list and removes it together with its comma, returning
    ''' -1 once the list is empty. Val stops at the first non-numeric character and gives 0 when
    ''' there is no number. Example: "12,7" returns 12 and leaves "7"; the next call returns 7 and
    ''' leaves "".
    ''' </summary>
    Private Function PopValue(ByRef myStr As String) As Integer
        Dim commaPos As Short
        PopValue = -1 'returns -1 if end of string
        If Len(myStr) <= 0 Then Exit Function
        PopValue = CInt(Val(myStr))
        commaPos = InStr(myStr, ",")
        If commaPos < 1 Then
            myStr = ""
        Else
            myStr = Mid(myStr, commaPos + 1)
        End If
    End Function

    ''' <summary>
    ''' Returns the first number in the page's MinorText tag when it is positive, otherwise the
    ''' value of VirGetFirstSecondaryNoteReg for the document. Example: MinorText "3,5" gives 3,
    ''' while an empty tag falls back. Errors while reading the tag assert and then fall back;
    ''' errors while parsing go straight to the fallback.
    ''' </summary>
    Public Function FirstMinorRegion(ByVal DocTag As Short, ByVal Page As Object) As Short
        Dim myStr As String
        Dim myVal As Short
        FirstMinorRegion = 0
        On Error GoTo HandleError
        If Page Is Nothing Then Exit Function
        myStr = GetPropValueFromTag(Page.Tag, "MinorText")
        On Error GoTo RetryExit
        If Len(myStr) > 0 Then
            myVal = CShort(Val(myStr))
            If myVal > 0 Then
                FirstMinorRegion = myVal
            End If
        End If
RetryExit:
        If FirstMinorRegion <= 0 Then FirstMinorRegion = CType(VirGetFirstSecondaryNoteReg(DocTag), Short)
        Exit Function
HandleError:
        Assert(False, "FirstMinorRegion")
        GoTo RetryExit
    End Function

    ''' <summary>
    ''' Checks the saved SilentZones tag of a page rather than the in-memory array, so it also
    ''' answers while the editor is off. Example: the tag "2,5" gives True for 5 and False for 3.
    ''' </summary>
    Public Function IsSilentZone(ByVal Page As Object, ByVal zNum As Short) As Boolean
        Dim zStr As String
        Dim zn As Short

        zStr = fileModule.GetPropValueFromTag(Page.Tag, "SilentZones")
        If String.IsNullOrWhiteSpace(zStr) = True Then Return False

        Do While Not (zStr = "")
            zn = CType(PopValue(zStr), Short)
            If zn = zNum Then
                Return True
            End If
        Loop
        Return False
    End Function

    ''' <summary>
    ''' Reads the in-memory flag; zNum must be a loaded index, because the array is indexed
    ''' directly.
    ''' </summary>
    Public Function IsSilentZone(ByVal zNum As Short) As Boolean
        Return Zones(zNum).bSilent
    End Function

    ''' <summary>
    ''' Bubble sort by zone type that repeats passes until one makes no swap. ZonesOrdered accepts
    ''' equal types, so zones of the same type keep their relative order. Each swap also exchanges
    ''' the two indices in selectedZones, ZoneSelect and ZoneNextSelect, so the selection follows
    ''' its zones. Example: [graphic, major] becomes [major, graphic], and a selection of 1 becomes
    ''' 2.
    ''' </summary>
    Private Sub SortZones()
        Dim i As Short
        Dim SaveZone As Zone
        Dim notSorted As Boolean
        If ZoneCount <= 1 Then Exit Sub
        Do
            notSorted = False
            For i = 1 To ZoneCount - 1
                If ZonesOrdered(i, i + 1) = False Then
                    SaveZone = Zones(i)
                    Zones(i) = Zones(i + 1)
                    Zones(i + 1) = SaveZone
                    swap_ZNums(i, CShort(i + 1), selectedZones)
                    If ZoneSelect = i Then
                        ZoneSelect = CShort(i + 1)
                    ElseIf ZoneSelect = i + 1 Then
                        ZoneSelect = i
                    End If
                    If ZoneNextSelect = i Then
                        ZoneNextSelect = CShort(i + 1)
                    ElseIf ZoneNextSelect = i + 1 Then
                        ZoneNextSelect = i
                    End If
                    notSorted = True
                End If
            Next i
        Loop While notSorted = True
    End Sub

    ''' <summary>
    ''' Returns the index of the first graphic zone, or ZoneCount when there is none. In a sorted
    ''' array with graphics present, that is one past the last major or minor zone. Example: [major,
    ''' minor, graphic] returns 3.
    ''' </summary>
    Public Function LastMinorZone() As Short
        Dim zn As Short
        For zn = 1 To ZoneCount
            If Zones(zn).type = Z_GRAPHIC Then
                Return zn
            End If
        Next zn
        Return ZoneCount
    End Function

    ''' <summary>
    ''' Returns the index of the first zone that is not major, or ZoneCount when every zone is
    ''' major. Example: [major, major, minor] returns 3.
    ''' </summary>
    Public Function LastMajorZone() As Short
        Dim zn As Short
        For zn = 1 To ZoneCount
            If Zones(zn).type <> Z_MAJOR Then
                Return zn
            End If
        Next zn
        Return ZoneCount
    End Function


    ''' <summary>
    ''' True when the two zones are already in type order; equal types count as ordered, which keeps
    ''' the sort stable.
    ''' </summary>
    Private Function ZonesOrdered(ByRef Index1 As Short, ByRef Index2 As Short) As Boolean
        Return Zones(Index1).type <= Zones(Index2).type
    End Function

    ''' <summary>
    ''' Rewrites the OCR page's template from the array. Zones are sorted first, so majors come
    ''' before minors. The template is cleared, and each major or minor zone is added with
    ''' consecutive numbers from 1 after converting its coordinates back with
    ''' RectReverseScaleInteger. Graphic and override zones are not added, and the function returns
    ''' 0 when there is no OCR page.
    ''' </summary>
    Public Function PutZones(ByRef ocrpagenum As Short) As Short

        On Error GoTo e_Exit

        ' Returns the number of zones actually added.
        Dim i As Short
        Dim j As Short
        Dim thePage As OCRINTERFACELib.PAGE
        Dim Template As OCRINTERFACELib.Template

        PutZones = 0 'in case of error...

        SortZones()
        If ocrpagenum = 0 Then Exit Function ' no page
        thePage = OcrPage(ocrpagenum)
        Template = thePage.Template

        Template.Clear()

        j = 1
        For i = 1 To ZoneCount ' = No. of zones
            With Zones(i)
                If (.type = Z_MAJOR) Or (.type = Z_MINOR) Then

                    Assert(.bottom > .top, "PutZones: bottom <= top")
                    Assert(.right > .left, "PutZones: right <= left")

                    ' A local handler catches a failing Template.Add. In that case j does not
                    ' advance, the return value is incremented and the loop moves on; after a
                    ' successful add the general handler is restored.
                    On Error GoTo Handle_Template_Add_Error

                    Template.Add(j, RectReverseScaleInteger(ZoneDoc, .left), RectReverseScaleInteger(ZoneDoc, .top), RectReverseScaleInteger(ZoneDoc, .right), RectReverseScaleInteger(ZoneDoc, .bottom))

                    On Error GoTo e_Exit

                    j = CType(j + 1, Short)

                    GoTo Skip_Handling_Template_Add_Error

Handle_Template_Add_Error:
                    PutZones = CType(PutZones + 1, Short)

Skip_Handling_Template_Add_Error:
                End If
            End With
        Next i

        Exit Function

e_Exit:
        Assert(False, "PutZones Error")
        Resume Next

    End Function

    ''' <summary>
    ''' Redraws all zones as temporary rectangles. It removes the old drawings, sorts the array, and
    ''' draws each zone in a fixed highlight color when selected or in a configured per-type color
    ''' otherwise. Major and minor zones are labelled with their running number, and if a selected
    ''' zone is out of view the image scrolls to it.
    ''' </summary>
    Public Sub DisplayZones()

        On Error GoTo e_Exit

        Dim i As Integer
        Dim color As Integer
        Dim znc As Short
        Dim gDoImageChange As Boolean

        ' gBoxImage is forced True while drawing and restored afterwards.
        gDoImageChange = gBoxImage
        If selectedZones Is Nothing Then
            selectedZones = New List(Of Short)
        End If

        Call Document(ZoneDoc).ImageControlRemoveTempAnnotations()
        SortZones()

        znc = 0
        Dim y As Short
        Dim yP As Integer = -1
        gBoxImage = True

        ' Label offset above the zone: 25 in the 150 DPI color view and 50 otherwise, in
        ' image-control coordinates.
        If Document(ZoneDoc).bDisplaying150DPIColor Then
            y = 25
        Else
            y = 50
        End If

        For i = 1 To ZoneCount
            With Zones(i)
                ' yP keeps the top of the last selected zone drawn, which is what the scroll check
                ' below uses.
                If (i = ZoneSelect) OrElse (selectedZones.Contains(CShort(i))) Then
                    yP = .top
                    If .type = Z_GRAPHIC Then
                        color = RGB(0, 192, 192)
                    ElseIf .type = Z_MINOR Then
                        color = RGB(0, 192, 0)
                    ElseIf .type = Z_OVERRIDE Then
                        color = RGB(192, 0, 192)
                    Else
                        color = RGB(192, 192, 0)
                    End If
                Else
                    If .type = Z_GRAPHIC Then
                        color = GetColor(11)
                    ElseIf .type = Z_MINOR Then
                        color = GetColor(10)
                    ElseIf .type = Z_OVERRIDE Then
                        color = GetColor(13)
                    Else
                        color = GetColor(14)
                    End If
                End If

                Document(ZoneDoc).ImageControlAddRectangle(.top, .left, .bottom, .right, color, 2)
                If (.type = Z_MAJOR) Or (.type = Z_MINOR) Then
                    ' Only majors and minors are counted, so after sorting the labels read 1, 2, 3
                    ' in the same order in which PutZones numbers the template.
                    znc = CType(znc + 1, Short)
                    ' y is a tweaking of height so the zone number is just above a mixed column layoutzone
                    Document(ZoneDoc).ImageControlAddZoneLabel(.top - y, .left, Str(znc), 0, 10)
                End If
            End With
        Next i
        gBoxImage = gDoImageChange 'should be true anyway...
        With Document(ZoneDoc)
            If (yP >= 0) Then
                ' Scrolls when the zone's top is above the viewport, or when a point 100 below it
                ' is past the viewport bottom, both scaled by gZoomFactor; it then aims 40 above
                ' the zone. Example at zoom 1: yP 900 with scroll 0 and height 800 scrolls to 860.
                If (yP * gZoomFactor) < (GetImageControlYScroll(.ImageControl)) Or ((yP + 100) * gZoomFactor > GetImageControlYScroll(.ImageControl) + GetViewportHeight(.ImageControl)) Then
                    Call ImgControlScrollToY(ZoneDoc, .ImageControl, CInt((yP - 40) * gZoomFactor))
                End If
            End If
        End With

        Exit Sub

e_Exit:
        Assert(False, "DisplayZones")
        Resume Next
    End Sub

    ''' <summary>
    ''' Returns a zone's position among the non-graphic zones, or 0 for a graphic zone; override
    ''' zones are counted. Example: types [major, graphic, minor] give 1, 0 and 2.
    ''' </summary>
    Public Function ReadOrder(ByVal Index As Short) As Short
        Dim i As Short
        ReadOrder = 0
        If Zones(Index).type = Z_GRAPHIC Then Exit Function
        For i = 1 To Index
            If Zones(i).type <> Z_GRAPHIC Then ReadOrder = CType(ReadOrder + 1, Short)
        Next i
    End Function

    ''' <summary>
    ''' Inverse of ReadOrder: walks the non-graphic zones and returns the one at position Order.
    ''' Example: [major, graphic, minor] maps 2 to zone 3. An Order below 1 returns 0, and an Order
    ''' past the last non-graphic zone returns the zone after it, capped at ZoneCount.
    ''' </summary>
    Public Function ZoneFromReadOrder(ByVal Order As Short) As Short
        Dim i As Short
        ZoneFromReadOrder = 0
        If Order < 1 Then Exit Function
        For i = 1 To ZoneCount
            If Zones(i).type <> Z_GRAPHIC Then
                ZoneFromReadOrder = i
                Order = CType(Order - 1, Short)
                If Order <= 0 Then
                    Exit Function
                End If
            End If
        Next i

        ZoneFromReadOrder = CType(ZoneFromReadOrder + 1, Short)
        If ZoneFromReadOrder > ZoneCount Then ZoneFromReadOrder = ZoneCount
    End Function

    ''' <summary>
    ''' Returns the first zone that contains a mouse point, converting the point to image-control
    ''' coordinates first. The first pass needs an exact hit; if there is none, a second pass widens
    ''' zones by 10 to the left and right, but not vertically. Where zones overlap, the lowest index
    ''' wins. Returns 0 when there is no editor document or no hit.
    ''' </summary>
    Public Function ZoneAtXY(ByVal X As Integer, ByVal Y As Integer) As Short
        ZoneAtXY = 0

        If ZoneDoc < 1 Then Exit Function

        Dim zn As Short
        With Document(ZoneDoc)

            X = .MouseToImageControlX(X)
            Y = .MouseToImageControlY(Y)

            Dim tol As Integer = 0 'tolerance in pixels
            Do
                For zn = 1 To ZoneCount
                    With Zones(zn)
                        If .top <= Y Then
                            If Y <= .bottom Then
                                If (.left - tol <= X) And (X <= .right + tol) Then
                                    ZoneAtXY = zn
                                    Exit Function
                                End If
                            End If
                        End If
                    End With
                Next zn
                ' tol takes the values 0 and then 10, so there are exactly two passes.
                tol = tol + 10
            Loop While tol <= 10
        End With
    End Function

    '***    ZoneRenumber - Function
    'Renumbers zones making ZoneFrom become ZoneTo
    'moving all other zones to accomodate
    'Is called from ZoneProps by ZoneSet
    'and on a zone type change.
    'If renumbering (ZoneFrom<>ZoneTo) fails, then
    'the function returns FALSE
    'Must call DisplayZones after function returns.
    '*** 
    Public Function ZoneRenumber(ByVal ZoneFrom As Short, ByRef ZoneTo As Short, Optional ByRef oldZNums As List(Of Short) = Nothing, Optional ByRef oldZNums2 As List(Of Short) = Nothing) As Boolean
        ' Shifts the zones between the two positions by one slot and drops ZoneFrom's zone into
        ' ZoneTo. Out-of-range or equal positions return False. The optional lists hold zone
        ' numbers that must follow the move; they are updated through copies, so every lookup sees
        ' the original numbers, and then copied back. Example: moving 2 to 4 in [A,B,C,D] gives
        ' [A,C,D,B], and a list entry of 3 becomes 2.
        Dim oldZone As Zone
        Dim z As Short
        Dim lstUpdated1 As List(Of Short) = Nothing
        Dim lstUpdated2 As List(Of Short) = Nothing

        ZoneRenumber = False
        If (ZoneFrom <= 0) Or (ZoneTo <= 0) Or (ZoneFrom > ZoneCount) Or (ZoneTo > ZoneCount) Then
            ' Leave current ZoneTo in place.
            Exit Function
        End If
        If ZoneFrom = ZoneTo Then Exit Function
        ZoneRenumber = True
        If Not oldZNums Is Nothing Then
            lstUpdated1 = New List(Of Short)(oldZNums)
        End If
        If Not oldZNums2 Is Nothing Then
            lstUpdated2 = New List(Of Short)(oldZNums2)
        End If
        oldZone = Zones(ZoneFrom)

        If ZoneFrom < ZoneTo Then
            For z = ZoneFrom To ZoneTo - 1
                Zones(z) = Zones(z + 1)
                update_ZNums(CShort(z + 1), z, oldZNums, lstUpdated1)
                update_ZNums(CShort(z + 1), z, oldZNums2, lstUpdated2)
            Next z
        Else
            For z = ZoneFrom To ZoneTo + 1 Step -1
                Zones(z) = Zones(z - 1)
                update_ZNums(CShort(z - 1), z, oldZNums, lstUpdated1)
                update_ZNums(CShort(z - 1), z, oldZNums2, lstUpdated2)
            Next z
        End If

        Zones(ZoneTo) = oldZone

        update_ZNums(ZoneFrom, ZoneTo, oldZNums, lstUpdated1)
        update_ZNums(ZoneFrom, ZoneTo, oldZNums2, lstUpdated2)
        If Not oldZNums Is Nothing Then
            For i As Short = 0 To CShort(lstUpdated1.Count - 1)
                oldZNums(i) = lstUpdated1(i)
            Next
        End If
        If Not oldZNums2 Is Nothing Then
            For i As Short = 0 To CShort(lstUpdated2.Count - 1)
                oldZNums2(i) = lstUpdated2(i)
            Next
        End If
        ' Only the moved zone raises a modified flag; the shifted neighbours do not.
        SetModifiedFlagForZone(ZoneTo)
    End Function

    ''' <summary>
    ''' Finds the first entry equal to oldZNum in the original list and writes newZNum at the same
    ''' index of the updated list. Nothing happens when either list is Nothing or the number is
    ''' absent.
    ''' </summary>
    Private Sub update_ZNums(ByVal oldZNum As Short, ByVal newZNum As Short, ByRef oldNums As List(Of Short), ByRef updNums As List(Of Short))
        If (oldNums Is Nothing) OrElse (updNums Is Nothing) Then Exit Sub
        Dim idx As Short = CType(oldNums.FindIndex(Function(ByVal x As Short) x = oldZNum), Short)
        If idx >= 0 Then
            updNums(idx) = newZNum
        End If
    End Sub
    ''' <summary>
    ''' Exchanges two zone numbers inside one list, for SortZones when two zones trade places.
    ''' Example: [2,5] with 2 and 3 exchanged becomes [3,5].
    ''' </summary>
    Private Sub swap_ZNums(ByVal zNum1 As Short, ByVal zNum2 As Short, ByVal lstZNums As List(Of Short))
        If lstZNums.Count = 0 Then Exit Sub
        Dim idx As Short = CType(lstZNums.FindIndex(Function(ByVal x As Short) x = zNum1), Short)
        Dim idx2 As Short = CType(lstZNums.FindIndex(Function(ByVal x As Short) x = zNum2), Short)
        If idx >= 0 Then
            lstZNums(idx) = zNum2
        End If
        If idx2 >= 0 Then
            lstZNums(idx2) = zNum1
        End If
    End Sub

    ''' <summary>
    ''' Sets a zone's type and returns True if it changed. SetModifiedFlagForZone runs both before
    ''' and after the change, so the flags for both the old and the new type are raised; graphic to
    ''' override, for example, raises ZonesOCRModified and ZonesNoteModified. The requested type is
    ''' remembered even when it was unchanged.
    ''' </summary>
    Public Function ZoneTypeChange(ByVal Zone As Short, ByVal zType As Short) As Boolean
        On Error GoTo e_Exit

        ZoneTypeChange = False
        If Zone < 1 Then Exit Function
        With Zones(Zone)
            If .type <> zType Then
                SetModifiedFlagForZone(Zone)
                .type = zType
                SetModifiedFlagForZone(Zone)
                ZoneTypeChange = True
            End If
        End With
        ZoneTypeChangeLast = zType
        Exit Function

e_Exit:
        Assert(False, "ZoneTypeChange")
        Resume Next
    End Function

    ''' <summary>
    ''' Replaces a zone's override text and raises a flag only when the new text differs.
    ''' </summary>
    Public Function ZoneTextChange(ByVal Zone As Short, ByVal text As String) As Boolean
        On Error GoTo e_Exit
        ZoneTextChange = False
        If Zone < 1 Then Exit Function
        With Zones(Zone)
            If .text <> text Then
                .text = text
                SetModifiedFlagForZone(Zone)
                ZoneTextChange = True
            End If
        End With
        Exit Function

e_Exit:
        Assert(False, "ZoneTextChange")
        Resume Next
    End Function

    Public Function ZoneType(ByVal Zone As Short) As Short
        ZoneType = Zones(Zone).type
    End Function
    Public Function ZoneText(ByVal Zone As Short) As String
        ZoneText = Zones(Zone).text
    End Function

    ''' <summary>
    ''' Sets the silence flag and marks silence as modified, even when the value is unchanged.
    ''' </summary>
    Public Sub SetSilentZone(ByVal Zone As Short, ByVal bSilent As Boolean)
        Zones(Zone).bSilent = bSilent
        ZonesSilenceModified = True
    End Sub

    Public Sub ZoneDelete()
        If (ZoneSelect = 0) AndAlso (selectedZones.Count = 0) Then
            ' No zones are selected. We are done.
            Exit Sub
        End If
        If ZoneSelect <> 0 Then
            DoZoneDelete(ZoneSelect)
            ZoneSelect = 0
        Else
            ' Need to delete a group of selected zones.
            Dim zns As New List(Of Short)(selectedZones)
            ' Sort the selections in reverse order.
            zns.Sort(Function(p1, p2) p2.CompareTo(p1))
            ' Deleting the highest index first keeps the lower indices valid, since DoZoneDelete
            ' only shifts the zones above the deleted one. Example: [2,5] deletes 5 and then 2.
            For i As Short = 0 To CShort(zns.Count - 1)
                DoZoneDelete(zns(i))
            Next
            selectedZones.Clear()
        End If

        DisplayZones()
    End Sub

    ''' <summary>
    ''' Removes one zone by shifting the later zones down one slot; the array keeps its size and
    ''' only ZoneCount drops. The flag is raised before the shift, while the index still names the
    ''' deleted zone, and the deleted position becomes the Tab target.
    ''' </summary>
    Private Sub DoZoneDelete(ByVal znToDelete As Short)
        SetModifiedFlagForZone(znToDelete)
        For i As Short = znToDelete To ZoneCount - 1
            Zones(i) = Zones(i + 1)
        Next i
        ZoneCount = CType(ZoneCount - 1, Short)
        ZoneNextSelect = znToDelete
    End Sub

    ''' <summary>
    ''' After OK, raises a flag for every zone before zeroing the count, so closing the editor saves
    ''' the empty layout. The all-deleted latch keeps GetZones from turning regions back into zones
    ''' if the page is reloaded during this session.
    ''' </summary>
    Public Sub ZoneDeleteAll()
        Dim i As Short

        Dim strMessage As String
        Dim strTitle As String
        Dim nButtonType As Integer
        Dim nMsgType As Integer
        Dim bVB6LikeDialog As Boolean
        strMessage = GetMsg(2181)
        strTitle = ""
        nButtonType = tagArgs1.MB_OKCANCEL
        nMsgType = -1
        bVB6LikeDialog = False
        msgRet = DALNELIOBox(strMessage, strTitle, nButtonType, nMsgType, bVB6LikeDialog, 0)
        If msgRet <> tagArgs1.IDOK Then Exit Sub 'ok

        For i = 1 To ZoneCount
            SetModifiedFlagForZone(i)
        Next i
        ZoneCount = 0
        ZoneSelect = 0
        mblnAllZonesDeleted = True
        DisplayZones()
    End Sub

    ''' <summary>
    ''' Appends an empty zone, selects it and starts the drag so the user can draw its rectangle.
    ''' Does nothing while a single zone is selected. New zones are flagged bNew.
    ''' </summary>
    Public Sub ZoneAddNew()
        If ZoneSelect Then Exit Sub ' Already editing or creating a new zone.
        ZoneCount = CType(ZoneCount + 1, Short)
        ReDim Preserve Zones(ZoneCount)
        With Zones(ZoneCount)
            .left = 0
            .right = 0
            .top = 0
            .bottom = 0
            If ZoneTypeChanged Then ' Always makes new zones with the same type as the last changed.
                .type = ZoneTypeChangeLast
            Else
                .type = Z_MAJOR
            End If
            .bNew = True
            .bSilent = False
            .text = "" 'In case a manual entry override type is specified
        End With
        ZoneSelect = ZoneCount
        ' Go into animaiton mode for adding new zone.
        ZoneAdjustStart()
        ' State 1 replaces the 3 set by ZoneAdjustStart; if ZoneAdjustFinish still sees 1, it
        ' removes the appended zone again.
        gAnimImageState = 1 'add new

    End Sub

    ''' <summary>
    ''' Starts the rubber-band drag for the selected zone. It clears the drawn zones, enters
    ''' animation mode and seeds both selection corners from the zone's rectangle converted to mouse
    ''' coordinates. It needs an editor document and a single selection.
    ''' </summary>
    Public Sub ZoneAdjustStart()
        If (ZoneDoc <= 0) Or (ZoneSelect <= 0) Then Exit Sub
        With Document(ZoneDoc)
            Call .ImageControlRemoveTempAnnotations()
            ImageAnimationMode(True)
            cImageSelectionPointA.X = .ImageControlToMouseX(Zones(ZoneSelect).left)
            cImageSelectionPointA.Y = .ImageControlToMouseY(Zones(ZoneSelect).top)
            cImageSelectionPointB.X = .ImageControlToMouseX(Zones(ZoneSelect).right)
            cImageSelectionPointB.Y = .ImageControlToMouseY(Zones(ZoneSelect).bottom)
            gAnimImageState = 3 'adjust
            .ImageControlRctImageSet(False, 0, 0)

            ZoneAdjust = True
            Zone_ADD_ADjust_InProgress = True
        End With
    End Sub

    ''' <summary>
    ''' Ends a drag started by ZoneAdjustStart. In state 1 the zone added by ZoneAddNew is dropped.
    ''' Otherwise the selection corners are read back, converted to image-control coordinates and
    ''' stored with a minimum width and height of 4. Then animation modes are exited, the zones are
    ''' redrawn and the just-finished flag is set for the mouse handler.
    ''' </summary>
    Public Sub ZoneAdjustFinish()

        On Error GoTo e_Exit
        ' All zones remember their places even when they are not selected.
        ' And so should their temp marks.

        If Not ZoneAdjust = True Then
            Exit Sub
        End If

        ' Cleared first, so a second call, or a call that takes one of the early exits below, does
        ' nothing more.
        ZoneAdjust = False

        If (ZoneDoc <= 0) Or (ZoneSelect < 1) Then Exit Sub
        If gAnimImageState = 0 Then Exit Sub
        Dim Y1 As Integer
        Dim X1 As Integer
        Dim X2 As Integer
        Dim Y2 As Integer
        If gAnimImageState = 1 Then 'add new
            ZoneCount = CType(ZoneCount - 1, Short)
            ZoneSelect = 0
        Else
            'update zones
            With Document(ZoneDoc)
                .ImageControlImgSelPointSet() ' Sets cImageSelectionPointA and cImageSelectionPointB
                X1 = .MouseToImageControlX(cImageSelectionPointA.X)
                Y1 = .MouseToImageControlY(cImageSelectionPointA.Y)
                X2 = .MouseToImageControlX(cImageSelectionPointB.X)
                ' Example: corners at x 100 and 102 give a right edge of 104; a corner dragged
                ' left of the start also becomes start plus 4.
                If X2 < X1 + 4 Then X2 = X1 + 4
                Y2 = .MouseToImageControlY(cImageSelectionPointB.Y)
                If Y2 < Y1 + 4 Then Y2 = Y1 + 4
            End With
            With Zones(ZoneSelect)
                .left = X1
                .top = Y1
                .right = X2
                .bottom = Y2
            End With
            SetModifiedFlagForZone(ZoneSelect)
        End If
        ' Cleanly exit from any motion mode that may have been in progress,
        ' otherwise it will end up corrupting the Kimage struct and the behavior
        ' of the UI from then on.
        ExitImageAnimationModes(ZoneDoc)
        DisplayZones()
        ZoneAdjustJustFinished = True
        Zone_ADD_ADjust_InProgress = False
        Exit Sub

e_Exit:
        Assert(False, "ZoneAdjustFinish")
        Resume Next
    End Sub

    ''' <summary>
    ''' Erases the saved zone editing of a document's current page: the stored OCR stream flag, the
    ''' three zone tags and the invisible notes. The next load therefore sees only OCR-derived
    ''' zones.
    ''' </summary>
    Public Sub TrashZoneEditorInfo(ByVal DocTag As Short)
        With Document(DocTag)
            .CurrentPage.ContainsOCRInfo2 = False
            SetPageTagValue(.CurrentPage, "MinorText", "")
            SetPageTagValue(.CurrentPage, "GraphicZones", "")
            SetPageTagValue(.CurrentPage, "SilentZones", "")
            DeleteInvisibleNotesOnCurrentPageOfImage(DocTag)
        End With
    End Sub

    ''' <summary>
    ''' Abandons a drag when the image scrolls, without storing coordinates, and redraws the zones.
    ''' </summary>
    Public Sub ZoneEditorScrolled()
        If ZoneAdjust = True Then
            ZoneSelect = 0
            ZoneAdjust = False
            DisplayZones()
        End If
    End Sub

    ''' <summary>
    ''' Returns True when the editor consumed the key. Keys pass through when the editor is off or
    ''' disabled, or when a modal dialog has focus. In text entry mode they go to the override text
    ''' first, and modifier keys on their own pass through. Any other key first commits a drag, then
    ''' is dispatched: Tab moves the selection, Page Up/Down scroll, Delete removes, digits
    ''' renumber, Ctrl+digits change the type and letters open actions.
    ''' </summary>
    Public Function ZoneKeyCapHandler(ByVal KeyCode As Short, ByVal Shift As Short) As Boolean

        On Error GoTo e_Exit
        ' Handles key presses while the zone editor is active.

        If ZoneDoc <= 0 Or bZoneEditDontEatKeystrokes = True Or ModalDialogHasFocus(Nothing) Then
            ZoneKeyCapHandler = False
            Exit Function
        End If

        If ZoneTextEntry = True Then
            If AddKeyToOverrideZone(KeyCode, Shift) = True Then
                'user typed key into override string
                ZoneKeyCapHandler = True
                Exit Function
            End If
        End If

        'shift, control, alt, caps lock
        If (KeyCode = vbKeyShift) Or (KeyCode = vbKeyControl) Or (KeyCode = 18) Or (KeyCode = 20) Then
            ZoneKeyCapHandler = False
            Exit Function
        End If

        ZoneKeyCapHandler = True

        ' Captured before ZoneAdjustFinish clears ZoneAdjust, so '+' or 'a' pressed during a drag
        ' only ends the drag instead of starting a new one.
        Dim bAlreadyAdjusting As Boolean = ZoneAdjust

        ZoneAdjustFinish()

        If (KeyCode = vbKeyTab) And (Shift = 0) Then 'tab
            TabToNextZone()
        ElseIf (KeyCode = vbKeyTab) And (Shift = vbOldSchoolShiftMask) Then 'shift + tab
            TabToPrevZone()
        ElseIf KeyCode = 33 Then 'page up
            If Shift = vbOldSchoolShiftMask Then 'shift
                Call ImgControlScrollLeftCommand(0)
            Else
                Call ImgControlScrollUpCommand(0)
            End If

        ElseIf KeyCode = 34 Then 'page down
            If Shift = vbOldSchoolShiftMask Then 'shift
                Call ImgControlScrollRightCommand(0)
            Else
                Call ImgControlScrollDownCommand(0)
            End If
        ElseIf (KeyCode = vbKeyDelete) And (Shift = 0) Then 'del
            ZoneDelete()
        ElseIf (KeyCode = vbKeyDelete) And (Shift = vbOldSchoolShiftMask) Then 'shift + del
            ZoneDeleteAll()
        ElseIf (KeyCode = 72) And (Shift = 0) Then 'h
            ZoneEditorHelp()
        ElseIf (49 <= KeyCode) And (KeyCode <= 57) And (Shift = 0) Then '# but no shift or ctrl
            ' Digits 1 to 9 (codes 49 to 57) move a major or minor zone to that number;
            ' ZoneRenumber ignores targets beyond ZoneCount. Example: pressing 3 with zone 5
            ' selected moves it to position 3.
            If (ZoneSelect > 0) AndAlso ((ZoneType(ZoneSelect) = Z_MAJOR) Or (ZoneType(ZoneSelect) = Z_MINOR)) Then
                If ZoneRenumber(ZoneSelect, CType(KeyCode - 48, Short), Nothing, Nothing) Then
                    DisplayZones()
                End If
            End If
        ElseIf (KeyCode = 49) And (Shift = vbOldSchoolCtrlMask) Then 'ctrl+1
            ' Ctrl+1 to Ctrl+4 set the type to major, minor, graphic or override. Ctrl+1 always
            ' steps the selection to the next zone; Ctrl+3 and Ctrl+4 step it only when the type
            ' was already set, and Ctrl+2 also moves the zone to LastMinorZone.
            If ZoneTypeChange(ZoneSelect, Z_MAJOR) Then
                ZoneSelect = CType(ZoneSelect + 1, Short)
                DisplayZones()
            Else
                ZoneSelect = CType(ZoneSelect + 1, Short)
            End If
        ElseIf (KeyCode = 50) And (Shift = vbOldSchoolCtrlMask) Then 'ctrl+2
            Dim bChanged As Boolean = ZoneTypeChange(ZoneSelect, Z_MINOR)
            If ZoneRenumber(ZoneSelect, LastMinorZone(), Nothing, Nothing) Then
                bChanged = True
            End If
            If bChanged = True Then
                DisplayZones()
            End If
        ElseIf (KeyCode = 51) And (Shift = vbOldSchoolCtrlMask) Then  'ctrl+3
            If ZoneTypeChange(ZoneSelect, Z_GRAPHIC) Then
                DisplayZones()
            Else
                ZoneSelect = CType(ZoneSelect + 1, Short)
            End If
        ElseIf (KeyCode = 52) And (Shift = vbOldSchoolCtrlMask) Then 'ctrl+4
            If ZoneTypeChange(ZoneSelect, Z_OVERRIDE) Then
                DisplayZones()
                ZoneNextSelect = CType(ZoneNextSelect + 1, Short)
            Else
                ZoneSelect = CType(ZoneSelect + 1, Short)
            End If
        ElseIf (KeyCode = 187) And (Shift = vbOldSchoolShiftMask) Then 'shift+plus (effectively a +)
            If bAlreadyAdjusting = False Then
                ZoneAddNew()
            End If
        ElseIf KeyCode = 65 Then 'a
            If bAlreadyAdjusting = False Then
                ZoneAdjustStart()
            End If
        ElseIf KeyCode = 80 Then 'p
            DoZoneProps()    'zone properties
        ElseIf (KeyCode = 82) And (Shift = 0) Then 'r
            ZoneResetPage()   'reset page
        ElseIf KeyCode = 84 Then 't
            ZoneOverrideTextStart() 'text for override zones
        Else
            ZoneKeyCapHandler = False 'no key capture by zone editor.
        End If
        ' Steps taken above may push the selection past the end, so it is clamped to the last
        ' zone.
        If ZoneSelect > ZoneCount Then
            ZoneSelect = ZoneCount
        End If

        Exit Function

e_Exit:
        Assert(False, "ZoneKeyCapHandler")
        Resume Next

    End Function

    Public Sub ZoneEditorHelp()
        frmZoneHelp.ShowDialog()
    End Sub

    '''''''''''
    ' SetModifiedFlagForZone
    '''''''''''
    ' Based on the type of zone, this updates the proper zone tracking for the zone
    '''''''''''
    ' Inputs:  Zone is the index of the zone whose flag should be set.
    ' Behavior is to base it on the type of the zone
    '''''''''''
    Private Sub SetModifiedFlagForZone(ByVal Zone As Short)
        On Error Resume Next
        ' New zones count as new whatever their type, and CheckNewZones converts them into an OCR
        ' or note change at close. Otherwise override zones raise the note flag and every other
        ' type raises the OCR flag.
        If (Zones(Zone).bNew) Then
            ZonesNewModified = True
        ElseIf (Zones(Zone).type = Z_OVERRIDE) Then
            ZonesNoteModified = True
        Else
            ZonesOCRModified = True 'If anything else, assume that its a change affecting the OCR
        End If
    End Sub

    '''''''''''
    ' CheckNewZones
    '''''''''''
    ' Based on the type of new zones, sets the corresponding modified flags if there are any new zones
    '''''''''''
    Private Sub CheckNewZones()
        Dim zn As Short
        ' Runs at close, so each new zone raises the flag that matches its final type. Example: a
        ' new graphic zone raises ZonesOCRModified, and a new override zone raises
        ' ZonesNoteModified.
        If (ZonesNewModified = True) Then
            For zn = 1 To ZoneCount
                If (Zones(zn).bNew = True) Then
                    If (Zones(zn).type = Z_OVERRIDE) Then
                        ZonesNoteModified = True
                    Else
                        ZonesOCRModified = True 'If anything else, assume that its a change affecting the OCR
                    End If
                End If
            Next
        End If
    End Sub

    '''''''''''
    ' SetFileZoneEditedFlag
    '''''''''''
    ' Updates the zone editing flag sot hat we can detect if a page has been edited ever.
    '''''''''''
    ' Inputs:  DocIndex - the document to update.
    ' bZoneEditingDone - whether zone editing was done in this session.
    '''''''''''
    Public Sub SetFileZoneEditedFlag(ByVal DocIndex As Short, ByVal bZoneEditingDone As Boolean)
        ' Stores the flag as "True" or "False" under ZoneEditingDone in the file tag, which is
        ' where GetFileZoneEditedFlag reads it.
        On Error GoTo e_Exit
        With Document(DocIndex).DALNELIOFile
            .Tag = SetPropValueInTag(.Tag, "ZoneEditingDone", CStr(bZoneEditingDone))
        End With
        Exit Sub

e_Exit:
        Assert(False, "ZoneEditor::SetFileZoneEditedFlag()")
        Resume Next
    End Sub

    '''''''''''
    ' GetFileZoneEditedFlag
    '''''''''''
    ' Reads the zone editing flag so we that we can detect if a page has been edited ever.
    '''''''''''
    ' Inputs:  DocIndex - the document to read.
    ' Returns:  Whether zone editing was ever done for that page in prev. or current session
    '''''''''''
    Public Function GetFileZoneEditedFlag(ByVal DocIndex As Short) As Boolean
        Dim tmpStr As String
        On Error GoTo e_Exit
        ' A missing key reads as empty and returns False; any other text is converted with CType,
        ' and a value that is not a Boolean asserts and resumes.
        GetFileZoneEditedFlag = False
        'check tag string - may be not even there for old pages
        With Document(DocIndex).DALNELIOFile
            tmpStr = GetPropValueFromTag(.Tag, "ZoneEditingDone")
            If (tmpStr = String.Empty) Then
                Exit Function
            End If
            GetFileZoneEditedFlag = CType(tmpStr, Boolean)
        End With
        Exit Function

e_Exit:
        Assert(False, "ZoneEditor::GetFileZoneEditedFlag()")
        Resume Next
    End Function

    '''''''''''
    ' Override zone text handling
    '''''''''''

    Private Sub ZoneOverrideTextStart()
        ' Needs a single selection. The zone becomes an override zone, its current text is shown
        ' in the status display, and ZoneTextEntry routes the following keys to
        ' AddKeyToOverrideZone until Return or a click ends entry.
        If ZoneSelect <= 0 Then Exit Sub
        If (ZoneTypeChange(ZoneSelect, Z_OVERRIDE)) Then DisplayZones()
        Call ZoneOverrideShowText() 'display ok
        ZoneTextEntry = True
    End Sub

    Private Sub ZoneOverrideTextFinish()
        ' The status display is cleared only when entry was active.
        If ZoneTextEntry Then
            ClearStatusDisplay()
        End If
        ZoneTextEntry = False
    End Sub
    Private Sub ZoneOverrideShowText()
        Dim msgStr As String
        msgStr = InsertAtWildCard(GetMsg(2180), ZoneText(ZoneSelect))
        UpdateStatusDisplay(msgStr)
    End Sub

    ''' <summary>
    ''' Return ends entry and returns False, so ZoneKeyCapHandler goes on to treat it as an ordinary
    ''' key. Backspace drops the last character, and other keys append their translated character if
    ''' there is one. With a selection, every key returns True and refreshes the display, even one
    ''' that added no text.
    ''' </summary>
    Public Function AddKeyToOverrideZone(ByVal KeyCode As Short, ByVal Shift As Short) As Boolean
        'attempts to append a character to zone text. return true if the character was appended.
        Dim L As Integer
        Dim newstr As String
        AddKeyToOverrideZone = False
        If KeyCode = vbKeyReturn Then 'return key - finish
            ZoneOverrideTextFinish()
        ElseIf ZoneSelect > 0 Then
            With Zones(ZoneSelect)
                If KeyCode = vbKeyBack Then 'backspace
                    L = Len(.text)
                    If L > 0 Then
                        .text = Left(.text, L - 1)
                        SetModifiedFlagForZone(ZoneSelect)
                    End If
                Else
                    newstr = KeyCodeToASCII(KeyCode, Shift)
                    If Len(newstr) > 0 Then
                        .text = .text + newstr
                        SetModifiedFlagForZone(ZoneSelect)
                    End If
                End If
            End With
            Call ZoneOverrideShowText()
            AddKeyToOverrideZone = True
        End If
    End Function

    ''' <summary>
    ''' Translates a key code into the character it gives on a US keyboard. Letters 65 to 90 give
    ''' lowercase by adding 32 and uppercase with Shift. Digits give themselves, or the symbol above
    ''' them with Shift, and the punctuation codes 186 to 222 each map to their two symbols.
    ''' Modifier keys and unmapped codes give an empty string. Example: 65 gives "a", and 49 with
    ''' Shift gives "!".
    ''' </summary>
    Private Function KeyCodeToASCII(ByVal KeyCode As Short, ByVal Shift As Short) As String
        'finds an approximation to the ASCII character for this key code with shift
        'assumes shift-ctrl pressed
        If ((KeyCode = vbKeyShift) Or (KeyCode = vbKeyControl) Or (KeyCode = 18) Or (KeyCode = 20)) Then
            KeyCodeToASCII = ""
        ElseIf ((Shift And vbOldSchoolShiftMask) = 0) Then 'shift not pressed
            If ((KeyCode >= 65) And (KeyCode <= 90)) Then
                KeyCodeToASCII = Chr(KeyCode + 32)
            ElseIf ((48 <= KeyCode) And (KeyCode <= 57)) Then
                KeyCodeToASCII = Chr(KeyCode)
            Else
                KeyCodeToASCII = Chr(KeyCode)
                Select Case (KeyCode)
                    Case 32 : KeyCodeToASCII = " "
                    Case 186 : KeyCodeToASCII = ";"
                    Case 187 : KeyCodeToASCII = "="
                    Case 188 : KeyCodeToASCII = ","
                    Case 189 : KeyCodeToASCII = "-"
                    Case 190 : KeyCodeToASCII = "."
                    Case 191 : KeyCodeToASCII = "/"
                    Case 192 : KeyCodeToASCII = "`"
                    Case 219 : KeyCodeToASCII = "["
                    Case 220 : KeyCodeToASCII = "\"
                    Case 221 : KeyCodeToASCII = "]"
                    Case 222 : KeyCodeToASCII = "'"
                    Case Else : KeyCodeToASCII = ""
                End Select
            End If
        Else 'shift pressed
            If ((KeyCode >= 65) And (KeyCode <= 90)) Then
                KeyCodeToASCII = Chr(KeyCode) 'uppercase
            Else
                Select Case (KeyCode)
                    Case 32 : KeyCodeToASCII = " "
                    Case 48 : KeyCodeToASCII = ")"
                    Case 49 : KeyCodeToASCII = "!"
                    Case 50 : KeyCodeToASCII = "@"
                    Case 51 : KeyCodeToASCII = "#"
                    Case 52 : KeyCodeToASCII = "$"
                    Case 53 : KeyCodeToASCII = "%"
                    Case 54 : KeyCodeToASCII = "^"
                    Case 55 : KeyCodeToASCII = "&"
                    Case 56 : KeyCodeToASCII = "*"
                    Case 57 : KeyCodeToASCII = "("
                    Case 186 : KeyCodeToASCII = ":"
                    Case 187 : KeyCodeToASCII = "+"
                    Case 188 : KeyCodeToASCII = "<"
                    Case 189 : KeyCodeToASCII = "_"
                    Case 190 : KeyCodeToASCII = ">"
                    Case 191 : KeyCodeToASCII = "?"
                    Case 192 : KeyCodeToASCII = "~"
                    Case 219 : KeyCodeToASCII = "{"
                    Case 220 : KeyCodeToASCII = "|"
                    Case 221 : KeyCodeToASCII = "}"
                    Case 222 : KeyCodeToASCII = """"
                    Case Else : KeyCodeToASCII = ""
                End Select
            End If
        End If
    End Function

    '''''''''''
    ' Related to ZoneEdit and VirtualOCR working together
    '''''''''''

    Private Sub SimulateOCR_UpdateZones()
        ' Used when getting ready to write to .OCR file.
        On Error GoTo e_Exit

        ' Applies the zones to the existing virtual OCR words without rerunning recognition. After
        ' the template and tags are written, every word is marked unsaved. Each word lying inside
        ' a zone, within the 25 margin, is then marked saved for major and minor zones, or unsaved
        ' with its text emptied for graphic and override zones. Words outside every zone stay
        ' unsaved. Zones are sorted by type, so a word inside both a major and a graphic zone ends
        ' up emptied.
        Dim vi As Long
        Dim zi As Long
        Dim NumVWords As Long
        Dim vwordnext As Long
        Dim numDictChecks As Long
        Dim dlgRet As Boolean

        numDictChecks = 0
        NumVWords = nVWords
        vwordnext = NumVWords

        With Document(ZoneDoc)

            Call PutZones(.NumOcrPage)
            Call PutZoneTags()

            For vi = 1 To NumVWords
                vWords(vi).SaveWordID = False
            Next vi

            For zi = 1 To ZoneCount

                With Zones(zi)

                    For vi = 1 To NumVWords

                        Dim textReductionAdjustment As Short = 25
                        ' The multiplier is 2 only when the image DPI is exactly twice 75; any
                        ' other DPI compares words against the unscaled zone coordinates.
                        Dim dpiMultiplier As Double = GetImageDPI(Document(ZoneDoc).ImageControl) / 75.0
                        Dim dpiMultiplierInteger As Integer
                        If dpiMultiplier = 2.0 Then
                            dpiMultiplierInteger = 2
                        Else  '150 DPI?
                            dpiMultiplierInteger = 1
                        End If

                        ' A word belongs to a zone when it lies inside it with a 25 pixel margin.
                        ' The zone's left, top, right and bottom are scaled by dpiMultiplierInteger.
                        ' At 150 DPI the multiplier is 2, so a
                        ' zone with left 100 takes words whose left is at least 175.
                        If ((vWords(vi).vRect.left + textReductionAdjustment >= (Zones(zi).left * dpiMultiplierInteger)) And _
                            (vWords(vi).vRect.right <= (Zones(zi).right * dpiMultiplierInteger) + textReductionAdjustment) And _
                            (vWords(vi).vRect.top + textReductionAdjustment >= (Zones(zi).top * dpiMultiplierInteger)) And _
                            (vWords(vi).vRect.bottom <= ((Zones(zi).bottom * dpiMultiplierInteger) + textReductionAdjustment))) Then

                            vWords(vi).SaveWordID = True
                            numDictChecks = numDictChecks + 1

                            Select Case .type
                                Case Z_GRAPHIC
                                    vWords(vi).SaveWordID = False
                                    gVirValid = True
                                    Call VirSetWordNText(ZoneDoc, CType(vi, Short), "")

                                Case Z_OVERRIDE
                                    vWords(vi).SaveWordID = False
                                    gVirValid = True
                                    Call VirSetWordNText(ZoneDoc, CType(vi, Short), "")
                                Case Else
                                    'If zone is a minor zone or a major zone
                                    gVirValid = True
                                    vWords(vi).SaveWordID = True
                            End Select
                        End If
                    Next
                End With
            Next zi

            dlgRet = False

            .bOCRPageDirty = True
            .CurrentPage.ContainsModifiedOCRInfo = True
            .MarkVeryDirty()
        End With

        Exit Sub

e_Exit:
        Assert(False, "SimulateOCR_UpdateZones")
        Resume Next
    End Sub

    ''' <summary>
    ''' Supplies zones for OCR simulation while the editor is off. During an add or a drag it hands
    ''' back the live array as it stands. Otherwise it points ZoneDoc at docIdx and rebuilds the
    ''' array from the given page, adding the page tags for non-temporary pages; alt-text notes are
    ''' not loaded here. pblnReturnedArray is False only after an error.
    ''' </summary>
    Public Sub GetZones_SimulateOCR(ByRef pZone() As Zone, ByRef pblnReturnedArray As Boolean, ByVal docIdx As Short, ByVal ocrPage As OCRINTERFACELib.PAGE, ByVal tempPage As Boolean)
        Assert(Not IsFeatureChecked(ButtonFeature.ZoneEdit), _
               "SimulateOCR called while Zone Editor is Enabled!")

        On Error GoTo e_Exit

        pblnReturnedArray = False

        ' This logic prevents the zone editor from freaking out if you are moving
        ' a zone on a page and you scroll past it. It can sometime redo the OCR.
        ' The zones temporarily disappear and you end up with zones numbered wrong.

        If (ZoneCount <> 0) AndAlso (Zone_ADD_ADjust_InProgress = True) Then
            pZone = Zones
            pblnReturnedArray = True
        Else
            ' ZoneDoc stays set to docIdx after this returns.
            ZoneDoc = docIdx

            Call GetZones(ocrPage, tempPage)
            If Not tempPage Then
                Call GetZoneTags()
            End If

            pZone = Zones
            pblnReturnedArray = True
        End If

        Exit Sub

e_Exit:

        Assert(False, "GetZones_SimulateOCR")

        pblnReturnedArray = False
    End Sub

    ' *************************************************************************************************************
    ' Check function - use with breakpoints or at end of operations to check validity of data
    ' *************************************************************************************************************
    Public Sub DumpRegions()
        ' Debug aid: draws every OCR region of the active document's page as a temporary rectangle
        ' in the word color, replacing other temporary drawings.
        Dim DocNum As Short
        Dim OCRPageNum As Integer
        Dim pg As OCRINTERFACELib.PAGE
        Dim i As Integer
        Dim rgn As OCRINTERFACELib.REGION
        Dim rgnRect As OCRINTERFACELib.RECTANGLE
        DocNum = fileModule.ActiveDocumentTag()
        OCRPageNum = Document(DocNum).NumOcrPage
        If OCRPageNum = 0 Then Exit Sub
        pg = OcrPage(OCRPageNum)

        Document(DocNum).ImageControlRemoveTempAnnotations()

        For i = 1 To pg.Regions.Count
            rgn = pg.Regions(i)
            rgnRect = rgn.Rect
            Document(DocNum).ImageControlAddRectangle(RectObjTop(DocNum, rgnRect), _
                                                      RectObjLeft(DocNum, rgnRect), _
                                                      RectObjBottom(DocNum, rgnRect), _
                                                      RectObjRight(DocNum, rgnRect), _
                                                      GetColor(gImageWordColor), 2)
        Next i
    End Sub

    Public Sub DumpAreas()
        ' Debug aid: draws every template area of the active document's OCR page as a temporary
        ' rectangle in the word color.
        Dim DocNum As Short
        Dim OCRPageNum As Integer
        Dim pg As OCRINTERFACELib.PAGE
        Dim i As Integer
        Dim rgn As OCRINTERFACELib.RECTANGLE
        DocNum = fileModule.ActiveDocumentTag()
        OCRPageNum = Document(DocNum).NumOcrPage
        If OCRPageNum = 0 Then Exit Sub
        If IsNothing(OCRPageNum) Then Exit Sub
        pg = OcrPage(OCRPageNum)

        Document(DocNum).ImageControlRemoveTempAnnotations()

        For i = 1 To pg.Template.Count
            rgn = pg.Template(i).Rect
            Document(DocNum).ImageControlAddRectangle(RectObjTop(DocNum, rgn), _
                                                      RectObjLeft(DocNum, rgn), _
                                                      RectObjBottom(DocNum, rgn), _
                                                      RectObjRight(DocNum, rgn), _
                                                      GetColor(gImageWordColor), 2)
        Next i
    End Sub

    Public Sub DumpGraphics()
        ' Debug aid: draws every graphic rectangle of the active document's OCR page as a
        ' temporary rectangle in the word color.
        Dim DocNum As Short
        Dim OCRPageNum As Integer
        Dim pg As OCRINTERFACELib.PAGE
        Dim i As Integer
        Dim color As Integer
        Dim rgn As OCRINTERFACELib.RECTANGLE
        DocNum = fileModule.ActiveDocumentTag()
        OCRPageNum = Document(DocNum).NumOcrPage
        If OCRPageNum = 0 Then Exit Sub

        color = GetColor(gImageWordColor)
        pg = OcrPage(OCRPageNum)

        Document(DocNum).ImageControlRemoveTempAnnotations()

        For i = 1 To pg.Graphics.Count
            rgn = pg.Graphics(i)
            Document(DocNum).ImageControlAddRectangle(RectObjTop(DocNum, rgn), _
                                                      RectObjLeft(DocNum, rgn), _
                                                      RectObjBottom(DocNum, rgn), _
                                                      RectObjRight(DocNum, rgn), _
                                                      color, 2)
        Next i
    End Sub

    Public Sub DumpZones()
        Dim i As Integer
        For i = 1 To ZoneCount

            With Zones(i)
            End With

        Next i
    End Sub

End Module
