' Runs a Find / Replace dialog that searches the active document either in its text box or in the
' OCR words shown over its page image. The dialog switches between a short Find layout and a
' taller Replace layout. Each button handler records where the search began, then calls
' StartSearch to lock the buttons and raise the shared gReplaceDialogSearching flag, and EndSearch
' afterwards to restore them. FindNext walks page by page until it finds a match, reaches the
' document boundary, or the user confirms an interruption. SearchReplaceInterrupted is shared with
' the Cancel button and form closing: 0 means none, 1 means requested and 2 means confirmed.
Option Compare Text
Option Strict Off
Option Explicit On
Partial Friend Class frmReplace
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Set while the designer code and LoadDesignerText run, so the change handlers that guard on
	''' it ignore the events fired while controls get their first values.
	''' </summary>
	Private IsInitializing As Boolean
	
	'Coordinates of the two corners at which to show the dialog
	Private Structure WinCoords
		Dim X As Integer
		Dim Y As Integer
	End Structure
	
	''' <summary>
	''' Only .Y of these two coordinates is read, by DontCoverSelection, which uses it as the
	''' dialog's new Top.
	''' </summary>
	Private TopRight As WinCoords
	Private BottomRight As WinCoords

	'Flags and parameters for find and replace
	Private CaseSensitive As Boolean
	''' <summary>
	''' True means forwards, matching comboDirection index 1.
	''' </summary>
	Private Direction As Boolean
	Private WholeWord As Boolean
	Private SearchFor As String
	''' <summary>
	''' Follows Direction. cmdTop uses it to restart either at the first page or start, or at the
	''' last page or end.
	''' </summary>
	Private StartsAtTop As Boolean
	Private activatedOnce As Boolean
	''' <summary>
	''' startPageNum, StartPos and the scroll values record where a search began, so NoMoreMatches
	''' can put the view back there. In text mode, 0 means no restore.
	''' </summary>
	Private startPageNum As Short
	Private StartPos As Integer
	Private startScrollX As Integer
	Private startScrollY As Integer
	''' <summary>
	''' These hold each button's enabled state from StartSearch until EndSearch puts it back.
	''' </summary>
	Private saveFindNextEnabled As Boolean
	Private saveReplaceEnabled As Boolean
	Private saveReplaceAllEnabled As Boolean
	Private saveReplacePermEnabled As Boolean
	Private saveTopEnabled As Boolean
	''' <summary>
	''' True while the Replace-only rows are collapsed, so MoveControlsAndSizeForm is never applied
	''' twice in the same direction.
	''' </summary>
	Private controlsMovedFromInitialized As Boolean

	Public Sub New()
		MyBase.New()
		IsInitializing = True
		InitializeComponent()
		LoadDesignerText()
		IsInitializing = False
	End Sub

	''' <summary>
	''' Returns True when a match is left selected. Each pass searches the current page from its
	''' selection. On a miss it moves one page in the search direction, with the caret or word at
	''' that page's edge, and tries again. The forward limit is the section's page count, or 1 when
	''' there is no section. For example, with 5 pages, starting on page 3 forwards, it searches
	''' pages 3, 4 and 5, and then calls NoMoreMatches because 5 &gt;= 5.
	''' </summary>
	Private Function FindNext(ByVal DocIndex As Short) As Boolean
		' A nonpositive index returns the default False without searching.
		If DocIndex <= 0 Then Exit Function
		
		SearchFor = txtSearch.Text
		
		' Any runtime error jumps to UserBreak and returns whatever FindNext already holds, so
		' False unless a match was found.
		On Error GoTo UserBreak
		Dim RealStartPageNum, CurPageNum As Short
		With Document(DocIndex)
			If .CurrentSection Is Nothing Then RealStartPageNum = 1 Else RealStartPageNum = .CurrentSection.Pages.count
			
			Do 
				If .CurrentPage Is Nothing Then CurPageNum = 1 Else CurPageNum = .CurrentPage.PageNumber
				
				If SRInText() Then FindNext = FindNextText(DocIndex, SearchFor, CaseSensitive, WholeWord, Direction, -1) Else FindNext = FindNextImage(DocIndex, SearchFor, CaseSensitive, WholeWord, Direction, -1)
				If FindNext Then Exit Do
				' Interruption is checked only after a page fails, so a found match returns at
				' once.
				If CheckForInterruption() Then Exit Do
				
				'/////////////  Direction= Forwards   ////////////////////////
				If Direction Then
					If CurPageNum >=  RealStartPageNum Then
						NoMoreMatches(DocIndex)
						Exit Do
					Else
						GoToPage(DocIndex, CurPageNum + 1, False, False)
						If SRInText() Then
							' Putting the caret at 0 makes the next pass scan the new page from
							' its start.
							TextBoxSelect(DocIndex, 0, 0)
						Else
							' Word positions here start at 1, so this selects the first word of
							' the new page.
							.gSelectStartWord = 1
						End If
					End If
					'/////////////   Direction= Backwards  ////////////////////////
				Else
					If CurPageNum <=  1 Then
						NoMoreMatches(DocIndex)
						Exit Do
					Else
						GoToPage(DocIndex, CurPageNum - 1, False, False)
						If SRInText() Then
							TextBoxSelect(DocIndex, .TextBox.TextLength, 0)
						Else
							' The last word index comes from VirWordCount, so a backward pass
							' starts at the page end.
							.gSelectStartWord = VirWordCount(DocIndex, OcrPage(.NumOcrPage))
						End If
					End If
				End If
				
				' Reshows the dialog after each page change, except during Replace All, which
				' never shows it from here.
				If Not ReplacingAll Then Me.Show()
				
				' Rebuilds the reading setup for the page just loaded before the next pass.
				ReadingSetup()
				SetupReadingString(DocIndex, False)
				
			Loop 
		End With
		
' Reached both after the loop ends normally and from an error. The dialog is moved off the match
' only for a single Find or Replace.
UserBreak: 
		If Not ReplacingAll Then
			If FindNext Then DontCoverSelection(DocIndex)
		End If
	End Function
	
	''' <summary>
	''' Puts the view back where the search began, then reports that nothing more was found. Replace
	''' All skips both steps.
	''' </summary>
	Private Sub NoMoreMatches(ByVal DocIndex As Short)
		If ReplacingAll Then Exit Sub
		
		With Document(DocIndex)
			Dim TB As AxATX45Lib.AxATX45
			If SRInText() Then ' Restore insertion
				' cmdTop sets startPageNum to 1 in text mode and cmdFindNext sets it to 0, so the
				' caret and scroll are restored only after a restart from cmdTop.
				If startPageNum > 0 Then
					TB = .TextBox
					TB.ScrollHorz = startScrollX
					TB.ScrollVert = startScrollY
					TB.selLength = 0
					TB.selStart = StartPos
					TB = Nothing
				End If
			Else
				' In image mode the page, word and scroll are restored only when the search ended
				' on a different page.
				If .CurrentPage.PageNumber <>  startPageNum Then
					GoToPage(DocIndex, startPageNum, False, False)
					.gSelectStartWord = StartPos
					SetImageControlXScroll(.ImageControl, startScrollX)
					SetImageControlYScroll(.ImageControl, startScrollY)
				End If
			End If
		End With
		' TopMost is dropped around the modal box so the box is not hidden behind this dialog,
		' then restored.
		TopMost = False
		DALNELIOBox(GetMsg(8050), "", vbOKOnly, vbInformation, False, Me.Handle.ToInt32)
		TopMost = True
	End Sub

	Private Sub chkCase_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkCase.CheckStateChanged
        If IsInitializing Then Exit Sub

        ' Anything but Unchecked counts, so an Indeterminate box also means case sensitive.
        CaseSensitive = chkCase.CheckState <> System.Windows.Forms.CheckState.Unchecked
	End Sub
	
	Private Sub chkWholeWord_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkWholeWord.CheckStateChanged
        If IsInitializing Then Exit Sub

        ' Only Checked turns WholeWord on.
        WholeWord = chkWholeWord.CheckState = System.Windows.Forms.CheckState.Checked
	End Sub
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        ' While a request is pending or confirmed (nonzero), further clicks are ignored. During a
        ' search, setting 1 lets CheckForInterruption, running inside DoEvents, ask for
        ' confirmation.
        If SearchReplaceInterrupted = 0 Then
            If gReplaceDialogSearching Then
                'User is trying to cancel search in this dialog
                SearchReplaceInterrupted = 1
            Else
                'cancel this dialog
                Me.Close()
            End If
        End If
	End Sub
	
	''' <summary>
	''' Runs one search, with Replace enabled only when a match was found. In the Find layout,
	''' Replace is forced back on, subject to EnableReplace's own checks.
	''' </summary>
	Private Sub doFindNext(ByVal DocTag As Short)
		If txtSearch.Text = "" Then Exit Sub
		ReplacingAll = False
		StartSearch()
		EnableReplace(FindNext(DocTag))
		' In Find mode Replace stays enabled on an editable document, because clicking it
		' switches the dialog to the Replace layout.
		If Not gReplaceDialog Then EnableReplace(True) ' Just a find dialog
		' Overwrites the value StartSearch saved, so EndSearch restores this newly computed
		' Replace state rather than the one from before the search.
		saveReplaceEnabled = cmdReplace.Enabled
		EndSearch()
	End Sub
	
	Private Sub cmdFindNext_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFindNext.Click
		If NoActiveDocument() Then Exit Sub
		If gReplaceDialogSearching Then Exit Sub
		If txtSearch.Text = "" Then Exit Sub
		gReadDocTag = ActiveDocumentTag()

		With Document(gReadDocTag)
			If SRInText() Then
				' Zero tells NoMoreMatches to leave the text caret where the failed search left
				' it. Image mode records the page, word and scroll instead.
				startPageNum = 0
			Else
				startPageNum = .CurrentPage.PageNumber
				StartPos = .gSelectStartWord
				startScrollX = GetImageControlXScroll(.ImageControl)
				startScrollY = GetImageControlYScroll(.ImageControl)
			End If
		End With

		doFindNext(gReadDocTag)
	End Sub

	Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
		If gReplaceDialog Then
			HelpTopic("dboxes/edit_menu/db_replace")
		Else
			HelpTopic("dboxes/edit_menu/db_find")
		End If
	End Sub

	''' <summary>
	''' In the Find layout, the first click only switches to the Replace layout. In the Replace
	''' layout, a text document with no selection gets a search first. Otherwise the current
	''' selection is replaced.
	''' </summary>
	Private Sub cmdReplace_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdReplace.Click
		If gReplaceDialogSearching Then Exit Sub
		If NoActiveDocument() Then Exit Sub

		gReadDocTag = ActiveDocumentTag()

		StartSearch()

		If Not gReplaceDialog Then
			SetUpReplaceDialog()
		ElseIf txtSearch.Text = "" Then
			EndSearch()
			Exit Sub
		Else
			If SRInText() And Not Document(gReadDocTag).IsEditable() Then
				EndSearch()
				Exit Sub
			End If
			ReplacingAll = False
			' In image mode this test is always False, so the click goes straight to
			' ReplaceSelection.
			If SRInText() And Document(gReadDocTag).TextBox.SelLength = 0 Then
				EnableReplace(FindNext(gReadDocTag))
				saveReplaceEnabled = cmdReplace.Enabled
			Else
				ReplaceSelection(txtSearch.Text, txtReplace.Text)
			End If
		End If

		' The OCR page is saved after every click, including the one that only switches the
		' layout.
		SaveCurrentOCRPage(gReadDocTag)

		EndSearch()
	End Sub

	''' <summary>
	''' Replaces every match from the start of the first page to the end of the last, forward
	''' whatever the direction chosen, so a replacement is never searched again. Esc stops it.
	''' </summary>
	Private Sub cmdReplaceAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdReplaceAll.Click
		If gReplaceDialogSearching Then Exit Sub
		If NoActiveDocument() Then Exit Sub
		If txtSearch.Text = "" Then Exit Sub
		gReadDocTag = ActiveDocumentTag()
		If SRInText() And Not Document(gReadDocTag).IsEditable() Then Exit Sub

		StartSearch()
		ReplacingAll = True
		' Direction is forced forwards for the run and restored from saveDirection after the loop.
		Dim saveDirection As Boolean = Direction
		Direction = True
		With Document(gReadDocTag)
			' Moves to page 1 only when a current page exists and is not already page 1.
			If .CurrentPage IsNot Nothing AndAlso .CurrentPage.PageNumber <> 1 Then GoToPage(gReadDocTag, 1, False, False)
			If SRInText() Then
				TextBoxSelect(gReadDocTag, 0, 0)
			Else
				.gSelectStartWord = 1
				.gSelectLength = 0
			End If
		End With
		' Each FindNext continues from the selection ReplaceSelection leaves, and the loop ends at
		' the first miss.
		Do While FindNext(gReadDocTag)
			ReplaceSelection(txtSearch.Text, txtReplace.Text)
			' Checked after every replacement, because FindNext checks only after a page with no
			' match.
			If CheckForInterruption() Then Exit Do
		Loop
		SaveCurrentOCRPage(gReadDocTag)
		Direction = saveDirection
		ReplacingAll = False
		EndSearch()
	End Sub

	''' <summary>
	''' DoEvents lets a Cancel click or a close attempt run and set the flag to 1. A 1 is then
	''' confirmed through DALNELIOBox, with the message chosen for Replace All, Replace or Find
	''' mode. Yes stores 2 and No resets to 0 so the search goes on. Only a 2 returns True.
	''' </summary>
	Private Function CheckForInterruption() As Boolean
		Dim rString As String
		Dim rStr As Short

		Application.DoEvents()

		If SearchReplaceInterrupted = 1 Then 'Interrupted
            'Ask the user if he really wants to interrupt the search/replace
            If gReplaceDialog Then
                If ReplacingAll Then
                    rStr = 8045
                    rString = GetMsg(rStr)
                Else
                    rStr = 8046
                    rString = GetMsg(rStr)
                End If
            Else
                rStr = 8044
                rString = GetMsg(rStr)
            End If

            If DALNELIOBox(rString, "", vbYesNo, vbQuestion, False, Me.Handle.ToInt32) = vbYes Then
                SearchReplaceInterrupted = 2 'Yes
            Else
                SearchReplaceInterrupted = 0 'No
            End If
        End If

		Return SearchReplaceInterrupted > 1
	End Function

	''' <summary>
	''' Adds the search and replace texts as a permanent pair in srCorrect. It stops with a notice
	''' when MultiFind already returns an entry for the search text. When the spell checker accepts
	''' the search word, it asks Yes/No and stops on anything but Yes. The result code of Add, 0,
	''' -1, -2 or -3, picks the message shown. Any other code shows nothing.
	''' </summary>
	Private Sub cmdReplacePerm_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdReplacePerm.Click
        Dim NewWord As String
        Dim Res As Integer
        Dim CaseSens As Boolean
        Dim resp As Short
        Dim rString As String
        Dim rTitle As String
        Dim rButtons As Integer
        Dim rIcon As Integer
        Dim rShowCancelButton As Boolean
        Dim rStr As Short

        If Len(txtSearch.Text) > 0 Then
            InitSrCorrect()
            If My.Forms.frmInvisibleControls.srCorrect.MultiFind(txtSearch.Text) IsNot Nothing Then
                TopMost = False
                rStr = 8063
                rString = GetMsg(rStr)
                rTitle = ""
                rButtons = vbOKOnly
                rIcon = vbInformation
                rShowCancelButton = False
                DALNELIOBox(rString, rTitle, rButtons, rIcon, rShowCancelButton, Me.Handle.ToInt32)
                TopMost = True
            Else

                rStr = -1
                SpellCheckInit(rStr)
                If IsWordCorrect(txtSearch.Text) Then
                    TopMost = False
                    rStr = 8061
                    rString = GetMsg(rStr)
                    rStr = 8052
                    rTitle = GetMsg(rStr)
                    rButtons = vbYesNo
                    rIcon = vbInformation
                    rShowCancelButton = False
                    resp = DALNELIOBox(rString, rTitle, rButtons, rIcon, rShowCancelButton, Me.Handle.ToInt32)
                    TopMost = True
                    If resp <> vbYes Then Exit Sub
                End If

				' FixOCRSpaces is applied only to the replacement text, not to the search text.
				NewWord = FixOCRSpaces(txtReplace.Text)

				' Reads the checkbox directly, so only Checked counts here, unlike the
				' CaseSensitive field.
				CaseSens = (chkCase.CheckState = System.Windows.Forms.CheckState.Checked)

				Res = My.Forms.frmInvisibleControls.srCorrect.Add(txtSearch.Text, NewWord, CaseSens)

				rString = ""

				If Res = 0 Then
					rStr = 8041
					rString = GetMsg(rStr)
				ElseIf Res = -1 Then
					rStr = 8060
					rString = GetMsg(rStr)
				ElseIf Res = -2 Then
                    rStr = 8059
                    rString = GetMsg(rStr)
				ElseIf Res = -3 Then
					rStr = 8062
					rString = GetMsg(rStr)
				End If

				If Len(rString) > 0 Then
					TopMost = False
					rTitle = ""
					rButtons = vbOKOnly
					rIcon = vbInformation
					rShowCancelButton = False
					DALNELIOBox(rString, rTitle, rButtons, rIcon, rShowCancelButton, Me.Handle.ToInt32)
					TopMost = True
				End If
			End If
		End If
	End Sub

	''' <summary>
	''' Records the current position for NoMoreMatches, then restarts from the first page and start,
	''' or from the last page and end, according to StartsAtTop, and searches once.
	''' </summary>
	Private Sub cmdTop_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTop.Click
		If gReplaceDialogSearching Then Exit Sub
		If NoActiveDocument() Then Exit Sub
		gReadDocTag = ActiveDocumentTag()
		With Document(gReadDocTag)
			If SRInText() Then
				' A value above 0 here lets NoMoreMatches restore the text caret and scroll.
				startPageNum = 1
				StartPos = .TextBox.SelStart
				startScrollX = .TextBox.ScrollHorz
				startScrollY = .TextBox.ScrollVert
				.TextBox.SelLength = 0
				If StartsAtTop Then
					.TextBox.SelStart = 0
				Else
					.TextBox.SelStart = .TextBox.TextLength
				End If
			Else
				startPageNum = .CurrentPage.PageNumber
				StartPos = .gSelectStartWord
				startScrollX = GetImageControlXScroll(.ImageControl)
				startScrollY = GetImageControlYScroll(.ImageControl)
				If StartsAtTop Then ' restart search at the first page
					GoToPage(gReadDocTag, 1, False, False)
				Else ' restart at the end at the last page
					GoToPage(gReadDocTag, .CurrentSection.Pages.count, False, False)
					' Selects the last word of the last page so a backward search starts at the
					' document end.
					SetImageSelection(gReadDocTag, VirWordCount(gReadDocTag, OcrPage(.NumOcrPage)), 0)
				End If
			End If
		End With
		doFindNext(gReadDocTag)
	End Sub

	Private Sub combodirection_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboDirection.SelectedIndexChanged
        If IsInitializing Then Exit Sub

        ' Index 0 is backwards and index 1 forwards, in the order LoadDesignerText adds the items.
        ' The cmdTop caption and StartsAtTop follow the choice.
        If comboDirection.SelectedIndex = 0 Then
            Direction = False
            cmdTop.Text = GetMsg(8057)
			StartsAtTop = False
		Else
			Direction = True
			cmdTop.Text = GetMsg(8058) ' "Start at &Top"
			StartsAtTop = True
		End If
	End Sub

	Private Sub frmReplace_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        'Makes sure the controls are in the correct positions relative to the
        'dialogue box.

        On Error GoTo ErrorHandler
        If gReplaceDialog Then
            SetUpReplaceDialog()
        Else
            SetUpFindDialog()
        End If

        ' Focus is set only on the first activation after a load, so later activations keep
        ' whatever the user had focused.
        If Not activatedOnce Then
            activatedOnce = True
            On Error Resume Next 'This is in case it's unloaded and invisible
            txtSearch.Focus()
        End If

        Exit Sub

ErrorHandler:
        ' Assert reports the failure, and Resume Next continues with the line after the one that
        ' failed.
        Assert(False, "frmReplace:Form_Activate")
        Resume Next
    End Sub

    Private Sub LoadDesignerText()
        Me.Text = GetMsg(8053)
        cmdHelp.Text = GetMsg(1002)            'Help
        cmdReplacePerm.Text = GetMsg(8055)
        chkWholeWord.Text = GetMsg(8037)
        cmdTop.Text = GetMsg(8058)
        chkCase.Text = GetMsg(8043)
        cmdReplaceAll.Text = GetMsg(8054)
        cmdReplace.Text = GetMsg(8038)
        cmdCancel.Text = GetMsg(1001)
        cmdFindNext.Text = GetMsg(8048)
        lblInterrupt.Text = GetMsg(8064)
        lblDirection.Text = GetMsg(8039)
        lblReplace.Text = GetMsg(8056)
        lblSearch.Text = GetMsg(8036)

        ' Clearing first keeps exactly two items, so indexes 0 and 1 match the direction handler.
        comboDirection.Items.Clear()
        comboDirection.Items.Add(GetMsg(8042))
        comboDirection.Items.Add(GetMsg(8049))

        InjectBoundsIntoWinForm(Me)
    End Sub

	Private Sub frmReplace_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim SearchForText As Boolean

        ' With no active document the dialog closes before any state is set.
        If NoActiveDocument() Then
            Me.Close()
            Exit Sub
        End If

        On Error GoTo ErrorHandler

        ' The find-object dialog is closed so it and this dialog are never loaded together.
        If gFindObjectDialogLoaded Then
            frmFindObject.Close()
        End If

        gReplaceDialogLoaded = True
        activatedOnce = False

        TopMost = True

        WaitPointers()

        gReadDocTag = ActiveDocumentTag()
        SearchForText = SRInText()

        ' Image mode needs the reading string prepared before FindNextImage can run.
        If Not SearchForText Then
            ReadingSetup()
            AssureReadingString(gReadDocTag, Nothing)
        End If

        StartsAtTop = True

        'Set initial states of dlg box controls
        cmdFindNext.Enabled = False
		' Replace starts disabled in the Replace layout or on a read-only document. In the Find
		' layout on an editable document, it keeps its designer state.
		If gReplaceDialog Or Not Document(gReadDocTag).IsEditable() Then EnableReplace(False)
		EnableReplaceAll(False)
        cmdReplacePerm.Enabled = False

        chkCase.CheckState = System.Windows.Forms.CheckState.Unchecked
		CaseSensitive = False

		' IsInitializing is already False here, so this fires the direction handler, which also
		' sets the cmdTop caption and StartsAtTop.
		comboDirection.SelectedIndex = 1 'find Forwards
		Direction = True

		ReplacingAll = False
		' WholeWord is not reset on load, so the checkbox shows the value the field already holds.
		If WholeWord Then
			chkWholeWord.CheckState = System.Windows.Forms.CheckState.Checked
		Else
			chkWholeWord.CheckState = System.Windows.Forms.CheckState.Unchecked
		End If

		SetPreDefCoords()

		With Document(gReadDocTag)
			If SearchForText Then
                If .TextBox.SelLength > 0 Then
                    txtSearch.Text = .TextBox.SelText
                End If
            Else
				Dim Selected_Text As String = .GetSelWord(True)
				If Len(Selected_Text) Then
					txtSearch.Text = Selected_Text
				End If
			End If
		End With

		' A search string kept from the last close overrides the document selection. Setting the
		' text fires txtSearch_TextChanged, which enables the buttons.
		If gSearchString <> "" Then txtSearch.Text = gSearchString

		txtSearch.SelectionStart = 0
		txtSearch.SelectionLength = Len(txtSearch.Text)

		ActivePointers()

		Exit Sub

ErrorHandler:
		Assert(False, "frmReplace:Form_Load")
		Resume Next
	End Sub

	''' <summary>
	''' Places the two positions 66 pixels from the top and from the bottom of the primary screen.
	''' For example, with a 1080 screen and a 200 high form, BottomRight.Y = 1080 - 266 = 814.
	''' </summary>
	Private Sub SetPreDefCoords()
		'Set coordinate for top right corner
		With TopRight
			.Y = 66
		End With

		'Set coordinate for bottom right corner
		With BottomRight
			.Y = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height - (Me.Height + 66)
		End With

	End Sub

	Private Sub frmReplace_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason

		' Closing during a search is cancelled and turned into an interruption request, which
		' CheckForInterruption then confirms.
		If gReplaceDialogSearching Then
			SearchReplaceInterrupted = 1
			Cancel = True
		End If

		eventArgs.Cancel = Cancel
	End Sub

	Private Sub frmReplace_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        On Error GoTo ErrorHandler

        activatedOnce = False

        ExitSrCorrect()
		' The search text and window position are kept in globals for the next time the dialog
		' opens.
		gSearchString = txtSearch.Text
		gReplaceDialog = False
		gReplaceDialogLoaded = False

		If NoActiveDocument() Then Exit Sub

		With Document(ActiveDocumentTag())
			' Collapses any text selection before giving focus back to the document.
			If SRInText() Then .TextBox.SelLength = 0
            .Activate()
		End With

		gFrmReplaceTop = Me.Top
		gFrmReplaceLeft = Me.Left

		Exit Sub

ErrorHandler:
		Assert(False, "frmReplace Unload")
		Resume Next
	End Sub

	''' <summary>
	''' Finds the screen point of the match and moves the dialog up or down when it covers that
	''' point. The overlap box extends 26 above, 13 below, 13 left and 133 right of the form.
	''' </summary>
	Private Sub DontCoverSelection(ByVal DocTag As Short)
		Dim screen_X, screen_Y As Integer
		Dim Garb As Short
		Dim startRect As VWord
		Dim Overlap As Boolean
		Dim X_Coord, Y_Coord As Double

		Overlap = False
		With Document(DocTag)
            If (Not SRInText()) Then
				startRect = VirGetWordN(DocTag, OcrPage(.NumOcrPage), .gSelectStartWord)

				' For an image, the centre of the word rectangle is scaled, zoomed and
				' scroll-adjusted.
				screen_X = RectScaleInteger(DocTag, startRect.vRect.Left + (startRect.vRect.Right - startRect.vRect.Left) / 2)
				screen_Y = RectScaleInteger(DocTag, startRect.vRect.Top + (startRect.vRect.Bottom - startRect.vRect.Top) / 2)

				screen_X = screen_X * gZoomFactor
				screen_Y = screen_Y * gZoomFactor

				screen_X = screen_X - GetImageControlXScroll(.ImageControl)
				screen_Y = screen_Y - GetImageControlYScroll(.ImageControl)

				' The point becomes a fraction of the viewport and then of the window size. For
				' example, 300 in a 600 wide viewport gives 0.5, which is 400 in an 800 wide
				' window.
				X_Coord = screen_X / GetViewportWidth(.ImageControl)
				Y_Coord = screen_Y / GetViewportHeight(.ImageControl)

				screen_X = (.Width * X_Coord)
				screen_Y = (.Height * Y_Coord)
			Else
				' For text, the caret position comes from ATX_CURTOXY, moved down by the ruler's
				' height when the ruler shows.
				Garb = ATX_CURTOXY(.TextBox, .TextBox.CurPar, .TextBox.CurChar, screen_X, screen_Y)
				If .pctRuler.Visible Then screen_Y = screen_Y + .pctRuler.Height
			End If

			screen_X = screen_X + gMDIParent.Left + .Left
			screen_Y = screen_Y + gMDIParent.Top
			' The window's Top and a further 26 are added only when Top is not negative.
			If .Top >= 0 Then
				screen_Y = screen_Y + .Top + 26
			End If

		End With

		If screen_Y >= Me.Top - 26 And screen_Y <= Me.Top + Me.Height + 13 Then
			If screen_X >= Me.Left - 13 And screen_X <= Me.Left + Me.width + 133 Then
                Overlap = True
            End If
		End If

		If Overlap Then
			' A match in the lower half of the screen moves the dialog to the top slot, and
			' otherwise to the bottom slot. With a 1080 screen, y 700 is over 540, so Top becomes
			' 66.
			If screen_Y > (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height / 2) Then
				gFrmReplaceTop = TopRight.Y
			Else
				gFrmReplaceTop = BottomRight.Y
			End If

			Me.Top = gFrmReplaceTop
		End If
	End Sub

	Private Sub txtReplace_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtReplace.TextChanged
        If IsInitializing Then Exit Sub

        If NoActiveDocument() Then Exit Sub

        gReadDocTag = ActiveDocumentTag()

        ' Only the Replace layout reacts: Replace follows whether the search text is empty, still
        ' subject to EnableReplace's checks.
        If txtSearch.Text = "" Then
			If gReplaceDialog Then EnableReplace(False) : Exit Sub
		Else
			If gReplaceDialog Then EnableReplace(True)
			Exit Sub
		End If
	End Sub

	Private Sub txtReplace_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtReplace.Enter
		txtReplace.SelectionStart = 0
		txtReplace.SelectionLength = Len(txtReplace.Text)
	End Sub

	Private Sub txtSearch_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSearch.TextChanged
        If IsInitializing Then Exit Sub

        If NoActiveDocument() Then Exit Sub
		gReadDocTag = ActiveDocumentTag()
		' With an empty search text, Replace stays enabled in the Find layout, because clicking it
		' switches layouts rather than searching.
		If txtSearch.Text = "" Then
			cmdFindNext.Enabled = False
			EnableReplaceAll(False)
			cmdReplacePerm.Enabled = False
			EnableReplace(Not gReplaceDialog)
		Else
			' On a read-only document, Replace All stays off, and EnableReplace rejects the
			' request for Replace as well.
			If Document(gReadDocTag).IsEditable() Then
				EnableReplaceAll(True)
				EnableReplace(True)
			Else
				EnableReplaceAll(False)
				EnableReplace(Not gReplaceDialog)
			End If
			cmdFindNext.Enabled = True
			cmdReplacePerm.Enabled = True
		End If
	End Sub

	Private Sub txtSearch_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSearch.Enter
		txtSearch.SelectionStart = 0
		txtSearch.SelectionLength = Len(txtSearch.Text)
	End Sub

	''' <summary>
	''' A request for False is always applied. A request for True is turned down on a read-only
	''' document, or in image mode when gTTUnderlyingTextEditingEnabled is off.
	''' </summary>
	Private Sub EnableReplace(ByVal bEnabled As Boolean)
		If bEnabled Then
            if not Document(ActiveDocumentTag()).IsEditable() then bEnabled = false
            If Not gTTUnderlyingTextEditingEnabled And Not SRInText() Then bEnabled = False
        end if
		
		cmdReplace.Enabled = bEnabled
	End Sub
	''' <summary>
	''' Applies the same acceptance rule as EnableReplace to the Replace All button.
	''' </summary>
	Private Sub EnableReplaceAll(ByVal bEnabled As Boolean)
		If bEnabled Then
            if not Document(ActiveDocumentTag()).IsEditable() then bEnabled = false
            If Not gTTUnderlyingTextEditingEnabled And Not SRInText() Then bEnabled = False
        end if
        cmdReplaceAll.Enabled = bEnabled
	End Sub
	
	''' <summary>
	''' Works out the shift amounts from the current layout, negated when shrinking. For example,
	''' with ReplaceAll at Top 100 and ReplacePerm at Top 130 and Height 25, diff = 5 and shift1 =
	''' 60.
	''' </summary>
	Private Sub MoveControlsAndSizeForm(ByVal shrink As Boolean)
		Dim diff As Integer
		Dim shift1 As Integer
		Dim shift2 As Integer
		Dim shift3 As Integer
		
		diff = cmdReplacePerm.Top - cmdReplaceAll.Top - cmdReplacePerm.Height
		
		shift1 = cmdReplacePerm.Top - cmdReplaceAll.Top + cmdReplacePerm.Height + diff
		shift2 = txtReplace.Top - lblReplace.Top + txtReplace.Height
		shift3 = shift1 + cmdHelp.Height
		
		If shrink Then
			shift1 = -shift1
			shift2 = -shift2
			shift3 = -shift3
		End If
		
		' cmdHelp also appears in the loop below, so it moves by shift1 plus shift2.
		cmdHelp.Top = cmdHelp.Top + shift1
		
		For Each ctrl As Control In New Control() { _
		                                          chkCase, _
		                                          chkWholeWord, _
		                                          lblDirection, _
		                                          comboDirection, _
		                                          lblInterrupt, _
		                                          cmdTop, _
		                                          cmdFindNext, _
		                                          cmdCancel, _
		                                          cmdReplace, _
		                                          cmdReplaceAll, _
		                                          cmdReplacePerm, _
		                                          cmdHelp}
            ctrl.Top = ctrl.Top + shift2
        Next

        Me.Height = Me.Height + shift3
    End Sub

	''' <summary>
	''' Runs on every activation. The flag check means the layout collapses only once, however often
	''' it is called.
	''' </summary>
	Private Sub SetUpFindDialog()
        On Error Resume Next
        Me.Text = GetMsg(8047)

        lblReplace.Visible = False
		txtReplace.Visible = False
		cmdReplaceAll.Visible = False
		cmdReplacePerm.Visible = False
		If Not controlsMovedFromInitialized Then
			MoveControlsAndSizeForm(True)
			controlsMovedFromInitialized = True
		End If

		gReplaceDialog = False

		EnableReplace(True)
	End Sub
	
	''' <summary>
	''' Expands the layout only if it was collapsed. It also resets the corner positions, because
	''' they depend on the form height that just changed.
	''' </summary>
	Private Sub SetUpReplaceDialog()
        On Error Resume Next
        Me.Text = GetMsg(8053)

        lblReplace.Visible = True
		txtReplace.Visible = True
		cmdReplaceAll.Visible = True
		cmdReplacePerm.Visible = True
		If controlsMovedFromInitialized Then
			MoveControlsAndSizeForm(False)
			controlsMovedFromInitialized = False
		End If
		
		EnableReplace(Len(txtSearch.Text) > 0)
		txtSearch.Focus()
		txtSearch.SelectionStart = 0
		txtSearch.SelectionLength = Len(txtSearch.Text)
		
		SetPreDefCoords()
		
		gReplaceDialog = True
	End Sub
	
	''' <summary>
	''' Must be paired with EndSearch. It raises the shared searching flag, clears any interruption
	''' and saves each button's state before disabling it.
	''' </summary>
	Private Sub StartSearch()
		gReplaceDialogSearching = True
		SearchReplaceInterrupted = 0
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        WaitPointers()

		' disable all the buttons so user doesn't do something else
		cmdHelp.Enabled = False
		saveFindNextEnabled = cmdFindNext.Enabled
		cmdFindNext.Enabled = False
		saveReplaceEnabled = cmdReplace.Enabled
		cmdReplace.Enabled = False
		saveReplaceAllEnabled = cmdReplaceAll.Enabled
		cmdReplaceAll.Enabled = False
		saveReplacePermEnabled = cmdReplacePerm.Enabled
		cmdReplacePerm.Enabled = False
		saveTopEnabled = cmdTop.Enabled
		cmdTop.Enabled = False
		lblInterrupt.Visible = True

	End Sub
	
	''' <summary>
	''' Restores the states StartSearch saved, or the values callers stored in between, and clears
	''' both shared flags.
	''' </summary>
	Private Sub EndSearch()
		gReplaceDialogSearching = False
		SearchReplaceInterrupted = 0
		ActivePointers()

		' re-enable the buttons	
		Me.Cursor = System.Windows.Forms.Cursors.Default
		cmdHelp.Enabled = True
		cmdFindNext.Enabled = saveFindNextEnabled
		cmdReplace.Enabled = saveReplaceEnabled
		cmdReplaceAll.Enabled = saveReplaceAllEnabled
		cmdReplacePerm.Enabled = saveReplacePermEnabled
		cmdTop.Enabled = saveTopEnabled
		lblInterrupt.Visible = False
	End Sub
End Class
