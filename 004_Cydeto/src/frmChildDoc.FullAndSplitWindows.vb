Option Compare Text
Option Strict Off
Option Explicit On

Partial Friend Class frmChildDoc
	Inherits System.Windows.Forms.Form
	Implements ModernUI.IChildDocument
	
	' Ratios for Split Window
	
	' File Permission/Attributes
	
	' Used to indicate if form is the Help/Reference file
	
	' Dictionary Window
	
	' LineStructs for separators
	
	' Noteboard data struct
	
	' Flag for initial display of noteboard
	
    Sub FullWindowImage()
        ' The image already fills the window, so there is nothing to relayout.
        If ImageControlIsFullSize(Tag) Then Exit Sub

        pctRuler.Visible = False
        ChangeLineStructVisibility(Me, lsNoteSep, False)
        ChangeLineStructVisibility(Me, lsOutlineSep, False)
        ChangeLineStructVisibility(Me, lsProofreadingSep, False)
        ChangeLineStructVisibility(Me, lsColumnNoteSep, False)
        imgClose.Visible = False

        TextBox1.Visible = False
        TextBox2.Visible = False
        TextBox3.Visible = False
        noteTextBox.Visible = False
        colNoteWTPanel.Visible = False
        bibliographyNoteTextBox.Visible = False
        bibliographyNotePanel.Visible = False
        prChkGroupBox.Visible = False
        ThumbnailManager.Visible = False

        ' Hidden while it is resized, and shown again only when all four edges are set.
        SetImageControlVisible(Tag, False)
        SetImageControlTop(ImageControl, 0)
        SetImageControlHeight(ImageControl, Me.ClientRectangle.Height)
        SetImageControlLeft(ImageControl, 0)
        SetImageControlWidth(ImageControl, Me.ClientRectangle.Width)

        SetImageControlVisible(Tag, True)
    End Sub

    Sub FullWindowText()
        ChangeLineStructVisibility(Me, lsNoteSep, False)
        ChangeLineStructVisibility(Me, lsOutlineSep, False)
        ChangeLineStructVisibility(Me, lsProofreadingSep, False)
        ChangeLineStructVisibility(Me, lsColumnNoteSep, False)
        imgClose.Visible = False

        SetImageControlVisible(Tag, False)

        TextBox2.Visible = False
        TextBox2.Width = 0
        TextBox2.Left = -1
        TextBox3.Visible = False
        noteTextBox.Visible = False
        colNoteWTPanel.Visible = False
        bibliographyNoteTextBox.Visible = False
        bibliographyNotePanel.Visible = False
        ThumbnailManager.Visible = False

        With TextBox1
            If gShowRuler And Not FormFileIsHelpFile And Not IsDictionaryWindow Then
                .Top = pctRuler.Height
                .Height = Me.ClientRectangle.Height - pctRuler.Height
                ' Same permission rule as SplitWindowText, which uses FileReadOnly and
                ' DocEditingEnabled directly.
                If IsEditable() Then
                    ' sets pill colors depending on doc permissions
                    ShowEnabledRuler(Tag)
                Else
                    ShowDisabledRuler(Tag)
                End If
            Else
                pctRuler.Visible = False
                .Top = 0
                .Height = Me.ClientRectangle.Height
            End If
            SetBackColorCarefully()
            .Visible = True

            ' The writing font is for the text typed at the caret: text left selected (a word just
            ' looked up) keeps its own when the window is laid out again on activation.
            If .SelLength = 0 Then
                .FontName = gFontName
                .FontSize = gFontSize
                .FontBold = gFontBold
                .FontItalic = gFontItalic
                .FontColor = ColorTranslator.FromOle(GetColor(gTextColor))
            End If
            .OleCode = 32

            .Left = 0
            .Width = Me.ClientRectangle.Width
            .ObjectRefreshMethod = 0
            .ChangeEventMask = 304
            .Modifications = 2

            If Not FormFileIsHelpFile Then
                ' subtract 300 twips to show the usual caret and not scroll in the middle of the 
                ' viewing window to keep it visible 
                .DocWidth = (.Width * gTwipsPerPixel - 300)
            End If

            ' The diagram fills the whole client area on top of the text pane.
            If GetDocView() = DOCVIEW.brainstorm Then
                Diagram.Top = 0
                Diagram.Left = 0
                Diagram.Height = Me.ClientRectangle.Height
                Diagram.Width = Me.ClientRectangle.Width
            End If
            TextBox = TextBox1
        End With
    End Sub

    Private Sub FullWindowIEControl()
        ChangeLineStructVisibility(Me, lsNoteSep, False)
        ChangeLineStructVisibility(Me, lsOutlineSep, False)
        ChangeLineStructVisibility(Me, lsProofreadingSep, False)
        ChangeLineStructVisibility(Me, lsColumnNoteSep, False)
        imgClose.Visible = False

        SetImageControlVisible(Tag, False)
        TextBox1.Visible = False
        TextBox2.Visible = False
        TextBox3.Visible = False
        prChkGroupBox.Visible = False
        ThumbnailManager.Visible = False
        With IEControl
            pctRuler.Visible = False
            .Top = 0
            .Height = Me.ClientRectangle.Height
            .Left = 0
            .Width = Me.ClientRectangle.Width
            .Visible = True
        End With
    End Sub

    Private Sub SplitWindowText()
        ' Any error jumps to SubErr. The rest of the layout is skipped, and TextBox keeps the last
        ' pane assigned.
        On Error GoTo SubErr

        Dim NewTopDim As Short
        Dim LineHeight As Short

        ' remember which window is active
        Dim CurWindow As Control = TextBox
        LineHeight = CShort(lsNoteSep.Wid)
        SetImageControlVisible(Tag, False)
        ThumbnailManager.Visible = False

        ' Height / (1 / (1 - NoteRatio)) equals Height * (1 - NoteRatio). Example with height 600,
        ' NoteRatio 0.25, separator 4 and ruler 30: TextBox1 height is 450 - 2 - 30 = 418,
        ' TextBox2 top is 600 - 150 + 2 = 452, and its height is 148.
        With TextBox1
            .Visible = False
            If gShowRuler And Not FormFileIsHelpFile And Not IsDictionaryWindow Then
                .Top = pctRuler.Height
                ' subtract a little for black line
                'UPGRADE_WARNACC: Couldn't resolve default property of object TextBox.Height. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                NewTopDim = CShort(Me.ClientRectangle.Height / (1 / (1 - NoteRatio)) - LineHeight / 2 - pctRuler.Height)
                ' Keeps the height at least 1 when the ratio is near 1 or the window is tiny. A
                ' height past the range of Short overflows in CShort and goes to SubErr.
                If NewTopDim < 1 Then NewTopDim = 1
                .Height = NewTopDim
                If FileReadOnly Or Not DocEditingEnabled Then
                    ShowDisabledRuler(Tag)
                Else
                    ShowEnabledRuler(Tag)
                End If
            Else
                pctRuler.Visible = False
                .Top = 0
                'UPGRADE_WARNACC: Couldn't resolve default property of object TextBox.Height. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                NewTopDim = CShort(Me.ClientRectangle.Height / (1 / (1 - NoteRatio)) - LineHeight / 2)
                If NewTopDim < 1 Then NewTopDim = 1
                .Height = NewTopDim
            End If
            ' note that the matching SetRightMargin call is further below.  the moving of 
            ' the linestruct clobbers it.
            .Left = 0
            'UPGRADE_WARNACC: Couldn't resolve default property of object TextBox.Width. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            .Width = Me.ClientRectangle.Width

            ' subtract 300 twips to show the usual caret and not scroll in the middle of the 
            ' viewing window to keep it visible 
            .DocWidth = .Width * gTwipsPerPixel - 300
            TextBox = TextBox1

            ' DocWidth deletes the scroll bar; set it back if ruler isn't on.
            If Not gShowRuler Then
                Ruler.SetRightMargin(CShort(Me.Tag), 0, False)
            End If

            .Visible = True
        End With

        With TextBox2
            .Visible = False
            ' A zero NoteRatio raises no error, because 1 / 0 in Single gives infinity. The lower
            ' pane then falls to the 1 pixel minimum below the window.
            NewTopDim = CShort(Me.ClientRectangle.Height - Me.ClientRectangle.Height / (1 / NoteRatio) + LineHeight / 2)
            If NewTopDim < 1 Then NewTopDim = 1
            .Top = NewTopDim
            .Left = 0
            NewTopDim = CShort(Me.ClientRectangle.Height / (1 / NoteRatio) - LineHeight / 2)
            If NewTopDim < 1 Then NewTopDim = 1
            .Height = NewTopDim
            .Width = Me.ClientRectangle.Width
            .DocWidth = .Width * gTwipsPerPixel - 300
            ' Same OleCode, refresh, event mask and modification settings as TextBox1 gets in
            ' FullWindowText. Keep them in step.
            .OleCode = 32
            .ObjectRefreshMethod = 0
            .ChangeEventMask = 304
            .Modifications = 2
            TextBox = TextBox2
            ' Runs while TextBox refers to TextBox2, after its DocWidth has been set.
            Ruler.SetRightMargin(CShort(Me.Tag), 0, False)
            .Visible = True
        End With

        ' need to add the seperator lines
        MoveLineStruct(Me, lsNoteSep, 0, CInt(TextBox2.Top - lsNoteSep.Wid / 2), Me.ClientRectangle.Width - imgClose.Width, CInt(TextBox2.Top - lsNoteSep.Wid / 2))
        ChangeLineStructVisibility(Me, lsNoteSep, True)
        With imgClose
            'UPGRADE_WARNACC: Couldn't resolve default property of object lsNoteSep.Y1. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            .Top = lsNoteSep.Y1 - 1
            .Left = Me.ClientRectangle.Width - .Width
            .Visible = True
            .BringToFront()
        End With

        ' put the curwindow back to the active window.
        TextBox = CType(CurWindow, AxATX45Lib.AxATX45)
        Exit Sub

SubErr:
        Assert(False, "SplitWindowText")
    End Sub

    Sub SplitWindowDraft()
        On Error GoTo SubErr

        Dim NewTopDim As Integer
        Dim LineHeight As Integer, LineWidth As Integer

        ' remember which window is active
        Dim CurWindow As Control = TextBox
        LineHeight = CInt(lsOutlineSep.Wid)
        LineWidth = CInt(lsOutlineSep.Wid)
        SetImageControlVisible(Tag, False)
        ThumbnailManager.Visible = False

        With TextBox1
            .Visible = False
            ' The outline goes on the left and the document, TextBox1, on the right. Example with
            ' width 800, OutlineRatio 0.6 and separator 4: TextBox1 left is 800 - 480 + 2 = 322,
            ' its width is 478, and TextBox3's width is 320 - 2 = 318.
            NewTopDim = CInt(Me.ClientRectangle.Width - Me.ClientRectangle.Width / (1 / OutlineRatio) + LineWidth / 2)
            If NewTopDim < 1 Then NewTopDim = 1
            .Left = NewTopDim
            .Top = 0
            'UPGRADE_WARNACC: Couldn't resolve default property of object TextBox.Width. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            NewTopDim = CInt(Me.ClientRectangle.Width / (1 / OutlineRatio) - LineWidth / 2)
            If NewTopDim < 1 Then NewTopDim = 1
            'UPGRADE_WARNACC: Couldn't resolve default property of object TextBox.Width. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            .Width = NewTopDim
            'UPGRADE_WARNACC: Couldn't resolve default property of object TextBox.Height. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            .Height = Me.ClientRectangle.Height
            'UPGRADE_WARNACC: Couldn't resolve default property of object TextBox.Width. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            .DocWidth = .Width * gTwipsPerPixel - 300
            TextBox = TextBox1

            ' DocWidth deletes the scroll bar; set it back.
            Ruler.SetRightMargin(CShort(Me.Tag), 0, False)
            'UPGRADE_WARNACC: Couldn't resolve default property of object TextBox.Visible. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            .Visible = True
        End With


        ' The separator starts below the close button's height, so the button at the top of the
        ' gap does not cover it.
        MoveLineStruct(Me, lsOutlineSep, CInt(TextBox1.Left - lsOutlineSep.Wid / 2), TextBox1.Top + imgClose.Height, CInt(TextBox1.Left - lsOutlineSep.Wid / 2), TextBox1.Height)
        ChangeLineStructVisibility(Me, lsOutlineSep, True)


        With imgClose
            .Top = 0
            'UPGRADE_WARNACC: Couldn't resolve default property of object TextBox.Width. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            .Left = Me.ClientRectangle.Width - TextBox1.Width - .Width
            .Visible = True
            .BringToFront()
        End With

        With TextBox3
            .Visible = False
            pctRuler.Visible = False
            .Top = 0
            'UPGRADE_WARNACC: Couldn't resolve default property of object TextBox.Height. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            .Height = Me.ClientRectangle.Height
            ' Docking would override the bounds set here, so it is turned off.
            .Dock = DockStyle.None
            'UPGRADE_WARNACC: Couldn't resolve default property of object TextBox1.Width. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            'UPGRADE_WARNACC: Couldn't resolve default property of object TextBox.Width. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            NewTopDim = CInt(Me.ClientRectangle.Width / (1 / (1 - OutlineRatio)) - LineHeight / 2)
            If NewTopDim < 1 Then NewTopDim = 1
            'UPGRADE_WARNACC: Couldn't resolve default property of object TextBox.Width. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            .Width = NewTopDim
            .Left = 0
            'UPGRADE_WARNACC: Couldn't resolve default property of object TextBox.Width. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            .DocWidth = .Width * gTwipsPerPixel - 300
            TextBox = TextBox3

            ' DocWidth deletes the scroll bar; set it back if ruler isn't on.
            If Not gShowRuler Then
                Ruler.SetRightMargin(CShort(Me.Tag), 0, False)
            End If
            ' now load it in.
            ShowOutlineInSplitWindow()

            .Visible = True
        End With
        ' Focus goes to the document pane even when CurWindow was another pane.
        TextBox1.Focus()
        ' put the curwindow back to the active window.
        TextBox = CType(CurWindow, AxATX45Lib.AxATX45)
        Exit Sub

SubErr:
        Assert(False, "SplitWindowDraft")
    End Sub

    Private Function reviewChange() As Boolean
        Dim Count As Integer
        For Count = 0 To 9
            ' Under Option Compare Text, texts that differ only in case count as unchanged.
            If Not reviewChkState(Count).Text = gReviewItems(Count).chkItem Then
                reviewChange = True
                Exit Function
            End If
        Next
    End Function

    Private Function reviewNothing() As Boolean
        Dim Count As Integer
        For Count = 0 To 9
            ' For strings, = Nothing is also true for "", so empty texts count as Nothing.
            If Not reviewChkState(Count).Text = Nothing Then
                reviewNothing = False
                Exit Function
            End If
        Next
        reviewNothing = True
    End Function

    Private Sub setReviewChk()
        Dim t As Integer
        Dim bool As Boolean()
        ReDim bool(10)
        Dim count As Integer
        Dim bText As String
        ' States are copied first, because the loop below moves them by index and may overwrite an
        ' entry it has yet to read.
        For count = 0 To 9
            bool(count) = reviewChkState(count).State
        Next
        For count = 0 To 9
            bText = reviewChkState(count).Text
            t = getReviewIndex(bText)
            ' Texts that getReviewIndex cannot place, which it reports as -1, leave every state as
            ' it was.
            If Not t = -1 Then
                If bool(count) = True Then
                    reviewChkState(t).State = True
                Else
                    reviewChkState(t).State = False
                End If
            End If
        Next
    End Sub

    Private Sub CreatingPrChkboxes()
        Dim index As Int16
        index = fileModule.ActiveDocumentTag
        Dim font As New Drawing.Font(Document(index).TextBox.FontName, 12, Drawing.FontStyle.Bold)
        ' Clears slots 0 to 9 so that initPrChkGroupBox finds only the slots this pass filled.
        For Each oldChk As CheckBox In prChkboxArr
            If oldChk IsNot Nothing Then oldChk.Dispose()
        Next
        Array.Clear(prChkboxArr, 0, 10)
        ' Drops the previous pass's checkboxes. dscrTextBox is added back because Clear removed it
        ' too.
        prChkGroupBox.Controls.Clear()
        prChkGroupBox.Controls.Add(dscrTextBox)
        If Not reviewNothing() Then
            If reviewChange() Then
                setReviewChk()
            End If
        End If
        For i As Int16 = 0 To CShort(gReviewItems.Length - 1)
            If Not (gReviewItems(i).chkItem = Nothing Or
                    gReviewItems(i).chkItem = "") Then
                prChkboxArr(i) = New CheckBox
                With prChkboxArr(i)
                    .Name = "prChkbox" + i.ToString
                    .AutoSize = True
                    .Font = font
                    .Text = gReviewItems(i).chkItem
                    ' Records the current text, so the next reviewChange compares against this
                    ' pass.
                    reviewChkState(CInt(i)).Text = gReviewItems(i).chkItem
                    If reviewChkState(i).State Then
                        .CheckState = CheckState.Checked
                    Else
                        .CheckState = CheckState.Unchecked
                    End If
                    .UseVisualStyleBackColor = True
                    .TabIndex = CInt(i)
                    .Size = New Size(prChkGroupBox.Width - prChkGroupBox.Left, 20)
                    ' Rows are placed by item index, so a blank item leaves a gap. Item 3, for
                    ' example, sits at y = 55 + 75 = 130.
                    .Location = New Drawing.Point(6, 55 + (i * 25))
                    .Visible = True
                End With
                AddHandler prChkboxArr(i).MouseHover, AddressOf ChkPr_MouseHover
                AddHandler prChkboxArr(i).MouseLeave, AddressOf ChkPr_MouseLeave
                AddHandler prChkboxArr(i).CheckedChanged, AddressOf ChkPr_CheckedChanged
                prChkGroupBox.Controls.Add(prChkboxArr(i))
                prChkGroupBox.Controls.Add(dscrGroupBox)
            End If
        Next
    End Sub


    Private Sub initPrChkGroupBox()
        Dim count As Int16
        Dim index As Int16
        index = fileModule.ActiveDocumentTag
        Dim font As New Drawing.Font(Document(index).TextBox.FontName, 12)
        prChkGroupBox.Font = font
        CreatingPrChkboxes()
        ' Count the entries up to and including the last checkbox that was created
        count = CShort(Array.FindLastIndex(prChkboxArr, Function(c) c IsNot Nothing) + 1)
        ' With every item blank there is no checkbox to place the description under.
        If count = 0 Then Exit Sub
        With dscrTextBox
            .Font = font
            .Text = ""
            .Top = prChkboxArr(count - 1).Bottom + 20
            .Left = prChkboxArr(count - 1).Left
            .Width = prChkGroupBox.Width - 15
            ' Fills the rest of the group, leaving 20 pixels above and 40 below.
            .Height = prChkGroupBox.Bottom - prChkboxArr(count - 1).Bottom - 40
        End With
        With dscrGroupBox
            ' A 3 pixel group box serves as a rule 10 pixels under the last checkbox.
            .Height = 3
            .Width = prChkGroupBox.Width - 15
            .Top = prChkboxArr(count - 1).Bottom + 10
            .Left = prChkboxArr(count - 1).Left
            .Text = ""
        End With
    End Sub


    Private Sub SplitWindowProofreading()
        On Error GoTo SubErr

        ' Set before layout, so it stays True even if an error below ends the sub early.
        bReviewOpen = True

        Dim NewTopDim As Short
        Dim LineWidth As Integer

        ' remember which window is active
        Dim CurWindow As Control = TextBox
        LineWidth = CInt(lsProofreadingSep.Wid)
        SetImageControlVisible(Tag, False)
        ThumbnailManager.Visible = False

        With TextBox1
            ' Same pattern as SplitWindowDraft: TextBox1 takes ProofreadingRatio of the width on
            ' the right, and the checklist takes the rest on the left.
            NewTopDim = CShort(Me.ClientRectangle.Width - Me.ClientRectangle.Width / (1 / ProofreadingRatio) + LineWidth / 2)
            If NewTopDim < 1 Then NewTopDim = 1
            .Left = NewTopDim
            .Top = 0
            'UPGRADE_WARNACC: Couldn't resolve default property of object TextBox.Width. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            NewTopDim = CShort(Me.ClientRectangle.Width / (1 / ProofreadingRatio) - LineWidth / 2)
            If NewTopDim < 1 Then NewTopDim = 1
            .Width = NewTopDim
            .Height = Me.ClientRectangle.Height
            .DocWidth = .Width * gTwipsPerPixel - 20

            ' DocWidth deletes the scroll bar; set it back.
            TextBox = TextBox1
            Ruler.SetRightMargin(CShort(Me.Tag), 0, False)
            .Visible = True
        End With
        MoveLineStruct(Me, lsProofreadingSep, CInt(TextBox1.Left - lsProofreadingSep.Wid / 2), TextBox1.Top, CInt(TextBox1.Left - lsProofreadingSep.Wid / 2), TextBox1.Top + TextBox1.Height)
        ChangeLineStructVisibility(Me, lsProofreadingSep, True)

        With imgClose
            .Top = 0
            .Left = Me.ClientRectangle.Width - TextBox1.Width - .Width
            .Visible = True
            .BringToFront()
        End With

        With prChkGroupBox
            .Visible = False
            pctRuler.Visible = False
            .Top = 0
            .Height = Me.ClientRectangle.Height
            NewTopDim = CShort(Me.ClientRectangle.Width / (1 / (1 - ProofreadingRatio)) - LineWidth / 2)
            If NewTopDim < 1 Then NewTopDim = 1
            .Width = NewTopDim
            .Left = 0

            If Not gShowRuler Then Ruler.SetRightMargin(CShort(Me.Tag), 0, False)
            ' Rebuilds the checkboxes from gReviewItems each time the split opens.
            initPrChkGroupBox()
            .Visible = True
        End With
        ' put the curwindow back to the active window.
        TextBox = CType(CurWindow, AxATX45Lib.AxATX45)
        Exit Sub

SubErr:
        Assert(False, "SplitWindowProofreading")
    End Sub

    Private Sub SplitWindowImageColumnNote()
        On Error GoTo SubErr

        Dim NewTopDim As Int16
        Dim LineWidth As Int16

        ' line width
        LineWidth = CShort(lsColumnNoteSep.Wid)

        ' Hide text & images
        pctRuler.Visible = False
        TextBox1.Visible = False
        TextBox2.Visible = False
        TextBox3.Visible = False
        prChkGroupBox.Visible = False
        ThumbnailManager.Visible = False

        ' When the noteboard is hidden, the image takes the whole client area instead.
        If gColumnNoteHidden = False Then
            ' hide image control
            SetImageControlVisible(Tag, False)
            ' Here the ratio is multiplied directly. Example with height 600, cRatio 0.3 and
            ' separator 4: the image height is 420 - 2 = 418, the panel top is 422 and its height
            ' is 178.
            NewTopDim = CShort(Me.ClientRectangle.Height * (1 - notedata.cRatio) - LineWidth / 2)
            If NewTopDim < 1 Then NewTopDim = 1
            'UPGRADE_WARNACC: Couldn't resolve default property of object ImageControl.Height. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            SetImageControlTop(ImageControl, 0)
            SetImageControlHeight(ImageControl, NewTopDim)
            SetImageControlLeft(ImageControl, 0)
            SetImageControlWidth(ImageControl, Me.ClientRectangle.Width)

            ' adjust note board size 
            With colNoteWTPanel
                .Visible = False
                NewTopDim = CShort(Me.ClientRectangle.Height * (1 - notedata.cRatio) + LineWidth / 2)
                If NewTopDim < 1 Then NewTopDim = 1
                .Top = NewTopDim
                .Left = 0
                'UPGRADE_WARNACC: Couldn't resolve default property of object notedata. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                NewTopDim = CShort(Me.ClientRectangle.Height * notedata.cRatio - LineWidth / 2)
                If NewTopDim < 1 Then NewTopDim = 1
                .Height = NewTopDim
                .Width = Me.ClientRectangle.Width

                'move noteTextBox
                noteTextBox.Width = .Width
                ' Leaves a 20 pixel strip at the top of the panel above the note text.
                noteTextBox.Height = .Height - 20
                With noteTextBox
                    .Top = 20
                    .BorderStyle = 0
                    .DocWidth = .Width * gTwipsPerPixel - 385

                    ' setup noteboard for show 
                    If (.SetCurTable(0, 0, 0) <> 0) Then
                        InitColumnNoteTable()
                    Else
                        SizeColumnNoteTable()
                    End If

                    TextBox = noteTextBox
                    .Visible = True
                End With
                .Visible = True
            End With

            ' draw line struct
            MoveLineStruct(Me, lsColumnNoteSep, 0, CInt(colNoteWTPanel.Top - lsColumnNoteSep.Wid / 2), colNoteWTPanel.Width - imgClose.Width, CInt(colNoteWTPanel.Top - lsColumnNoteSep.Wid / 2))
            ChangeLineStructVisibility(Me, lsColumnNoteSep, True)

            ' show close button
            With imgClose
                ' Raises the button by one separator width so that it rests on the line.
                .Top = CInt(colNoteWTPanel.Top - lsColumnNoteSep.Wid)
                .Left = Me.ClientRectangle.Width - .Width
                .Visible = True
                .BringToFront()
            End With
        Else
            SetImageControlVisible(Tag, False)

            ' set up the imageframe
            If NewTopDim < 1 Then NewTopDim = 1
            SetImageControlTop(ImageControl, 0)
            SetImageControlHeight(ImageControl, Me.ClientRectangle.Height)
            SetImageControlLeft(ImageControl, 0)
            SetImageControlWidth(ImageControl, Me.ClientRectangle.Width)
        End If

        ' Both branches hide the image while resizing and show it only here.
        SetImageControlVisible(Tag, True)

        Exit Sub
SubErr:
        Assert(False, "SplitWindowImageColumnNote")
    End Sub

End Class
