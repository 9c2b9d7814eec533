Option Strict Off
Option Explicit On

Partial Friend Class frmMDI
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The student's assignment commands, which the assignment palette (frmAssignmentPal) and
    ''' modAssignmentStateMgr enable and disable. This window's menu strip has no Assignments menu,
    ''' so the items stand on their own.
    ''' </summary>
    Friend mnuAssignments, mnuStuAskQuestion, mnuStuCloseMyWork, mnuStuSubmit, mnuStuResponseDoc,
        mnuStuSaveInProgress, mnuStuDocumentList As New System.Windows.Forms.ToolStripMenuItem

#Region "Nested:  UiState"
    ''' <summary>
    ''' The rest of IUiState for this window's own controls, in the way MainForm.UiState serves
    ''' MainForm's. Features this window has no control for are accepted and change nothing.
    ''' </summary>
    Partial Private Class UiState
        Implements IUiState

        ''' <summary>
        ''' The window passed in is kept for every later call: each member reaches its controls
        ''' through form, so one UiState only ever drives the frmMDI it was built with.
        ''' </summary>
        Public Sub New(ByVal form As frmMDI)
            Me.form = form
        End Sub

        ' The combo box that stands for a combo feature in this window.
        Private Function ComboFor(ByVal comboFeatureId As ComboFeature) As System.Windows.Forms.ComboBox
            ' Each combo feature resolves to one combo in this window; Zoom, ReadMode and ReadUnit
            ' go to the copies named with a trailing 2, the writing features to the copies without
            ' it. An unlisted feature throws here, so SetComboList, SetComboIndex, SetComboText
            ' and the combo TransitionFeature all throw for it before touching anything.
            Select Case comboFeatureId
                Case ComboFeature.WritingFontFamily : Return form.comboWritingFont
                Case ComboFeature.WritingFontSize : Return form.comboWritingFontSize
                Case ComboFeature.WritingTextAlignment : Return form.comboTextAlignment
                Case ComboFeature.Zoom : Return form.comboZoom2
                Case ComboFeature.WritingLineSpacing : Return form.comboLineSpacing
                Case ComboFeature.ReadMode : Return form.comboReadMode2
                Case ComboFeature.ReadUnit : Return form.comboReadBy2
                Case Else
                    Throw New NotImplementedException("frmMDI.UiState not implemented for combo " & comboFeatureId.ToString())
            End Select
        End Function

        Public Sub SetComboList(ByVal comboFeatureId As ComboFeature, ByVal items As IEnumerable(Of String)) Implements IUiState.SetComboList
            ' FalseClick is raised for the whole change, as in BuildMDIVoiceCombos, so the combo's
            ' own handlers ignore it.
            FalseClick += 1S
            ' ComboFor is called inside the Try, so an unmapped feature, a null items sequence or
            ' a failing Add still reaches Finally and lowers FalseClick, rather than leaving the
            ' combo's handlers muted.
            Try
                ' Clearing first leaves the combo holding exactly the given items in enumeration
                ' order; an empty sequence leaves it empty, and duplicate strings are added as
                ' they come.
                With ComboFor(comboFeatureId)
                    .Items.Clear()
                    For Each item As String In items
                        .Items.Add(item)
                    Next
                End With
            Finally
                FalseClick -= 1S
            End Try
        End Sub

        Public Sub TransitionFeature(ByVal comboFeatureId As ComboFeature, ByVal state As FeatureTransition) Implements IUiState.TransitionFeature
            ' Unlike the TextFeature overload, no IsConsistentFeatureTransition check is made
            ' here; the state goes straight to TransitionControl, so that helper sees every state
            ' passed in.
            TransitionControl(ComboFor(comboFeatureId), state)
        End Sub

        Public Sub SetComboIndex(ByVal comboFeatureId As ComboFeature, ByVal index As Integer) Implements IUiState.SetComboIndex
            ' Same counter bracket as SetComboList, so the SelectedIndexChanged raised while the
            ' index is set is ignored by the combo's handlers. An index outside -1 to Count-1
            ' makes the ComboBox throw, and Finally still restores the counter.
            FalseClick += 1S
            Try
                ComboFor(comboFeatureId).SelectedIndex = index
            Finally
                FalseClick -= 1S
            End Try
        End Sub

        Public Sub SetComboText(ByVal comboFeatureId As ComboFeature, ByVal text As String) Implements IUiState.SetComboText
            ' Any event raised while Text is assigned happens with FalseClick still raised, as in
            ' SetComboIndex.
            FalseClick += 1S
            Try
                ComboFor(comboFeatureId).Text = text
            Finally
                FalseClick -= 1S
            End Try
        End Sub

        Public Sub TransitionFeature(ByVal textFeatureId As TextFeature, ByVal state As FeatureTransition) Implements IUiState.TransitionFeature
            ' An inconsistent state is dropped silently, before any control, label or menu item is
            ' touched.
            If Not UiStateHelper.IsConsistentFeatureTransition(state) Then Return

            ' The status texts are ToolStrip labels and go through TransitionToolStripLabel;
            ' LastPage and FirstPage move both the button and its menu item, so the two entry
            ' points agree.
            Select Case textFeatureId
                Case TextFeature.WordsPerMinute
                    TransitionControl(form.txtWPM2, state)
                Case TextFeature.Status_Main
                    TransitionToolStripLabel(form.status, state)
                Case TextFeature.Status_Page
                    TransitionToolStripLabel(form.page, state)
                Case TextFeature.TextPage
                    TransitionControl(form.txtPage2, state)
                Case TextFeature.LastPage
                    TransitionControl(form.cmdLastPage2, state)
                    TransitionMenuItem(form.mnuLastPage, state)
                Case TextFeature.FirstPage
                    TransitionControl(form.cmdFirstPage2, state)
                    TransitionMenuItem(form.mnuFirstPage, state)
                ' There is no Case Else, so a TextFeature value named in no Case is ignored
                ' instead of throwing, unlike the ButtonFeature overload.
                Case TextFeature.ShowHideOutline, TextFeature.TipOfTheDay
                    ' No control for these in this window.
            End Select
        End Sub

        Public Sub SetText(ByVal textFeatureId As TextFeature, ByVal text As String) Implements IUiState.SetText
            ' No state check is made here; the text is assigned as given, and features without a
            ' target fall through the Select unchanged.
            Select Case textFeatureId
                Case TextFeature.WordsPerMinute
                    form.txtWPM2.Text = text
                Case TextFeature.Status_Main
                    form.status.Text = text
                    ' Refresh repaints the status strip at once, so the new message shows even
                    ' when the UI thread stays busy after this call returns.
                    form.sbrStatusBar.Refresh()
                Case TextFeature.Status_Page
                    form.page.Text = text
                Case TextFeature.TextPage
                    form.txtPage2.Text = text
                Case TextFeature.ShowHideOutline
                    ' mnuShowHideOutline is reached without going through form, unlike the other
                    ' targets in this method.
                    mnuShowHideOutline.Text = text
                Case TextFeature.LastPage, TextFeature.FirstPage, TextFeature.TipOfTheDay
                    ' No text to show for these in this window.
            End Select
        End Sub

        ' The menu that holds a generated list in this window.
        Private Function GeneratedListMenu(ByVal listId As GeneratedList) As System.Windows.Forms.ToolStripMenuItem
            ' Only Dictionary and Language have a menu here; every other list id yields Nothing,
            ' which both SetGeneratedList and TransitionGeneratedListItem treat as a silent no-op.
            Select Case listId
                Case GeneratedList.Dictionary : Return form.mnuSelectDict
                Case GeneratedList.Language : Return form.mnuLanguage
                Case Else : Return Nothing ' no picture dictionary menu in this window
            End Select
        End Function

        Public Sub SetGeneratedList(ByVal listId As GeneratedList, ByVal items As IEnumerable(Of GeneratedListItem)) Implements IUiState.SetGeneratedList
            Dim menu As System.Windows.Forms.ToolStripMenuItem = GeneratedListMenu(listId)
            If menu Is Nothing Then Return
            menu.DropDownItems.Clear()
            ' The counter starts at 1 and advances for every item, but only dictionary entries
            ' show it: the third dictionary gets "&3 " plus its description, so 3 becomes its
            ' access key. Language entries put & before the description instead, making its first
            ' letter the access key.
            Dim index As Integer = 1
            For Each item As GeneratedListItem In items
                ' Each item's Name comes from the list item, and TransitionGeneratedListItem later
                ' finds it by that Name.
                Dim listItem As New System.Windows.Forms.ToolStripMenuItem With {.Name = item.Name}
                If listId = GeneratedList.Language Then
                    listItem.Text = "&" & item.Description
                    ' Language clicks go to the form's own handler, while dictionary clicks go to
                    ' mnuDictChoice_Click, which is reached without form.
                    AddHandler listItem.Click, AddressOf form.mnuLangChoice_Click
                Else
                    listItem.Text = "&" & index & " " & item.Description
                    AddHandler listItem.Click, AddressOf mnuDictChoice_Click
                End If
                menu.DropDownItems.Add(listItem)
                index += 1
            Next
        End Sub

        Public Sub TransitionGeneratedListItem(ByVal listId As GeneratedList, ByVal name As String, ByVal state As FeatureTransition) Implements IUiState.TransitionGeneratedListItem
            If Not UiStateHelper.IsConsistentFeatureTransition(state) Then Return
            Dim menu As System.Windows.Forms.ToolStripMenuItem = GeneratedListMenu(listId)
            If menu Is Nothing Then Return
            ' The collection's string indexer gives Nothing when no item has that Name, and
            ' TryCast gives Nothing for an entry that is not a menu item; either way no transition
            ' is made.
            Dim item As System.Windows.Forms.ToolStripMenuItem = TryCast(menu.DropDownItems(name), System.Windows.Forms.ToolStripMenuItem)
            If item IsNot Nothing Then TransitionMenuItem(item, state)
        End Sub

        Public Sub SelectHighlighter(ByVal highlighterId As HighlighterFeature) Implements IUiState.SelectHighlighter
            ' Each Checked is set to a comparison, so at most one of the nine items ends up
            ' checked; a highlighter value matched by none of them clears all nine. The menu names
            ' do not always match the feature names: Blue is mnuHighlightCyan, Pink is Magenta,
            ' Orange is ColorX and Gray is ColorY.
            form.mnuHighlightRemove.Checked = highlighterId = HighlighterFeature.Erasor
            form.mnuHighlightYellow.Checked = highlighterId = HighlighterFeature.Yellow
            form.mnuHighlightGreen.Checked = highlighterId = HighlighterFeature.Green
            form.mnuHighlightCyan.Checked = highlighterId = HighlighterFeature.Blue
            form.mnuHighlightMagenta.Checked = highlighterId = HighlighterFeature.Pink
            form.mnuHighlightColorX.Checked = highlighterId = HighlighterFeature.Orange
            form.mnuHighlightColorY.Checked = highlighterId = HighlighterFeature.Gray
            form.mnuHighlightCircleRed.Checked = highlighterId = HighlighterFeature.RedCircle
            form.mnuHighlightCircleBlue.Checked = highlighterId = HighlighterFeature.BlueCircle
        End Sub

        ''' <summary>
        ''' This window has no cross-out item, so enableCrossOut changes nothing here.
        ''' </summary>
        Public Sub EnableHighlighterFeatures(ByVal enableErasor As Boolean, ByVal enableCrossOut As Boolean, ByVal enableHighlighting As Boolean, ByVal enableCircles As Boolean) Implements IUiState.EnableHighlighterFeatures
            ' One flag governs each group: the eraser alone, the six colour highlighters together
            ' and the two circles together.
            form.mnuHighlightRemove.Enabled = enableErasor
            form.mnuHighlightYellow.Enabled = enableHighlighting
            form.mnuHighlightGreen.Enabled = enableHighlighting
            form.mnuHighlightCyan.Enabled = enableHighlighting
            form.mnuHighlightMagenta.Enabled = enableHighlighting
            form.mnuHighlightColorX.Enabled = enableHighlighting
            form.mnuHighlightColorY.Enabled = enableHighlighting
            form.mnuHighlightCircleRed.Enabled = enableCircles
            form.mnuHighlightCircleBlue.Enabled = enableCircles
        End Sub

        Public Sub SetHighlighterNames() Implements IUiState.SetHighlighterNames
            ' Same numbering as MainForm: Yellow 1, Green 2, Blue 3, Pink 4, Orange 5, Gray 6,
            ' RedCircle 7, BlueCircle 8.
            form.mnuHighlightYellow.Text = "&1 " & getHighlightName(1)
            ' The & before the digit makes it the item's access key, so pressing 2 with the menu
            ' open picks the Green item.
            form.mnuHighlightGreen.Text = "&2 " & getHighlightName(2)
            form.mnuHighlightCyan.Text = "&3 " & getHighlightName(3)
            form.mnuHighlightMagenta.Text = "&4 " & getHighlightName(4)
            form.mnuHighlightColorX.Text = "&5 " & getHighlightName(5)
            form.mnuHighlightColorY.Text = "&6 " & getHighlightName(6)
            form.mnuHighlightCircleRed.Text = "&7 " & getHighlightName(7)
            form.mnuHighlightCircleBlue.Text = "&8 " & getHighlightName(8)
        End Sub

        Public Sub HideFindBar() Implements IUiState.HideFindBar
            ' The form's own HideFindBar does the work.
            form.HideFindBar()
        End Sub

        Public Sub RefreshPageThumbnail(ByVal docIdx As Short) Implements IUiState.RefreshPageThumbnail
            ' -1 means no document: the 120 x 120 banner is shown and the arrows are disabled.
            Dim haveDoc As Boolean = docIdx <> -1
            ' The four arrows are enabled exactly when a document index is given.
            form.cmdThumbUp.Enabled = haveDoc
            form.cmdThumbDown.Enabled = haveDoc
            form.cmdThumbLeft.Enabled = haveDoc
            form.cmdThumbRight.Enabled = haveDoc
            If Not haveDoc Then
                form.imgShrink.Height = 120
                form.imgShrink.Width = 120
                ' When the banner file is absent, the previous image stays in place, now sized at
                ' 120 x 120.
                If FileExists(strNoThumbnailBanner) Then form.imgShrink.Image = System.Drawing.Image.FromFile(strNoThumbnailBanner)
                Return
            End If
            ' Any value other than -1 is used directly as an index into Document.
            With Document(docIdx)
                If .CurrentPage IsNot Nothing Then
                    ' The bitmap is scaled to imgShrink's current size, so a size set through
                    ' ResizePageThumbnail takes effect here. Refresh on the document still runs
                    ' when there is no current page.
                    form.imgShrink.Image = New KUtils.KThumbnailMaker().GetResizedBitmap(.ImageControl.Picture, form.imgShrink.Width, form.imgShrink.Height)
                End If
                .Refresh()
            End With
        End Sub

        Public Sub ResizePageThumbnail(ByVal height As Short, ByVal width As Short) Implements IUiState.ResizePageThumbnail
            ' Only the size changes here; the image is redrawn at the new size on the next
            ' RefreshPageThumbnail.
            form.imgShrink.Height = height
            form.imgShrink.Width = width
        End Sub

        Public Sub GetPageThumbnailSize(ByRef height As Short, ByRef width As Short) Implements IUiState.GetPageThumbnailSize
            ' CShort narrows the control's Integer size, and a value above 32767 would overflow.
            height = CShort(form.imgShrink.Height)
            width = CShort(form.imgShrink.Width)
        End Sub

        ''' <summary>
        ''' Moves the red frame on the thumbnail, kept inside the image as PageThumbNail does.
        ''' </summary>
        Public Sub RepositionPageThumbnailWindow(ByVal rectShown As System.Drawing.Rectangle) Implements IUiState.RepositionPageThumbnailWindow
            With form
                ' With rectShown from (-5, 10) to (200, 90), an image 120 x 150 and Wid 2 on both
                ' lines: X1 = 0, Y1 = 10, X2 = min(200, 118) = 118 and Y2 = min(90, 148) = 90. The
                ' four lines then run along those edges.
                Dim X1 As Integer = Math.Max(rectShown.Left, 0), Y1 As Integer = Math.Max(rectShown.Top, 0)
                Dim X2 As Integer = CInt(Math.Min(rectShown.Right, .imgShrink.Width - .lsTNRectRight.Wid))
                Dim Y2 As Integer = CInt(Math.Min(rectShown.Bottom, .imgShrink.Height - .lsTNRectBot.Wid))
                MoveLineStruct(.imgShrink, .lsTNRectTop, X1, Y1, X2, Y1)
                MoveLineStruct(.imgShrink, .lsTNRectBot, X1, Y2, X2, Y2)
                MoveLineStruct(.imgShrink, .lsTNRectLeft, X1, Y1, X1, Y2)
                MoveLineStruct(.imgShrink, .lsTNRectRight, X2, Y1, X2, Y2)
            End With
        End Sub

        ''' <summary>
        ''' This window has no text or background colour buttons; the colour is applied to the
        ''' document elsewhere, so there is nothing to show here.
        ''' </summary>
        Public Sub ChangeTextColor(ByVal textColorFeature As TextColorFeature) Implements IUiState.ChangeTextColor
        End Sub

        Public Sub ChangeBackgroundColor(ByVal backgroundColorFeature As BackgroundColorFeature) Implements IUiState.ChangeBackgroundColor
        End Sub

        Public Sub SetSpeechToText(ByVal recognitionStarted As Boolean) Implements IUiState.SetSpeechToText
            ' Start and stop of recognition are both shown through the form's SetASRStatus.
            form.SetASRStatus(recognitionStarted)
        End Sub

        Public Sub SetPageControlsVisibility(ByVal visible As Boolean) Implements IUiState.SetPageControlsVisibility
            ' Only pctPage2 is shown or hidden; the page panel without the 2 is left as it is.
            form.pctPage2.Visible = visible
        End Sub
    End Class
#End Region
End Class
