' Runs a ranked spell check over the active document and lets the user choose what to do with each
' misspelled word before applying the choices. Loading the form starts tmrStats, and each tick
' scans one page into kSpellCheckAccumulator. When the page counter passes the last page, the
' accumulator's summaries become both arrMisspellings and the list view rows, in matching index
' order. Buttons record an msAct per row, and ApplyAllChanges carries out the pending ones on
' Apply or Done. After Apply the timer is restarted past the last page, so the list is rebuilt
' from the accumulator without scanning the pages again.
Option Compare Text
Option Strict Off
Option Explicit On
Imports System.Collections.Generic
Imports System.Runtime.InteropServices
Imports System.Linq
Imports KUtils
Friend Class frmRankSpell
	Inherits System.Windows.Forms.Form

''' <summary>
''' Per-word action chosen in the dialog; msaDoNothing is the reset state, and
''' ChangeApplyButtonStatus treats any other value as a pending change.
''' </summary>
Private Enum msAct
	msaIgnore
	msaAdd
	msaCorrect
	msaDoNothing
End Enum


''' <summary>
''' One row of the ranked list: the misspelled word, its chosen replacement, how often and where it
''' first occurred, and the language used to check it.
''' </summary>
Private Structure typMisspelling
	Dim strBadWord As String
	Dim strGoodWord As String
    Dim lngCount As Integer
    Dim lngPage As Integer
    Dim lngPos As Integer
    Dim lngTag As Integer
    Dim lngLang As Integer
    Dim msAction As msAct
End Structure
''' <summary>
''' One-based page that the next timer tick will scan; a value above NumPages makes the tick build
''' the list instead of scanning.
''' </summary>
Private intNextStatsPage As Short
''' <summary>
''' Page count of the active document's current section, read again on every tick.
''' </summary>
Private NumPages As Short
''' <summary>
''' Kept between FindNext calls so that a page where a match was found is rescanned into the
''' accumulator once the search moves past it.
''' </summary>
Private foundOnPage As Boolean
Private IsInitializing As Boolean = True
Public kSpellCheckAccumulator As New KSpellCheckAccumulator
''' <summary>
''' Element i describes lvMisspellings item i; both are filled in the same order by
''' BuildMisspellingList, and every handler indexes this array with the selected item's index.
''' </summary>
Private arrMisspellings() As typMisspelling
Private bEditDictOnly As Boolean
Private bSuppressReport As Boolean
Private CorrectCaption As String
Private DictionaryCaption As String
''' <summary>
''' Limit-suggestions setting as last saved; FormClosed writes the preference only when the current
''' value differs.
''' </summary>
Private limitSuggestionsSaved As Boolean
''' <summary>
''' Position to return to when a context search wraps around the end of the document; used by
''' FindMisspellingContext and WrapSearch.
''' </summary>
Private startPageNum As Short
Private StartPos As Integer
Private startScrollX As Integer
Private startScrollY As Integer
'Generic language initialization variable
Private nLang As Short
''' <summary>
''' Set when the user cancels the dialog; the final timer tick reads it to choose the cancel message
''' instead of the statistics.
''' </summary>
Public bRankSpellCancel As Boolean
Private Sub ChangeAllButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChangeAllButton.Click
	SetReplace()
	ChangeApplyButtonStatus()
	MoveToNextItem()
End Sub

''' <summary>
''' Requires a selected item, because its index is read before any error handler is set. It wraps
''' from the last row back to the first: with 5 rows, index 4 moves to 0 and index 2 moves to 3.
''' </summary>
Private Sub MoveToNextItem()
	Dim NewPos As Short
	
	NewPos = lvMisspellings.SelectedItems(0).Index
	If NewPos = lvMisspellings.Items.Count - 1 Then
		NewPos = 0
	Else
		NewPos = NewPos + 1
	End If
	lvMisspellings.Items(NewPos).Selected = True
	' Errors from Focus are ignored, so a list that cannot take focus does not interrupt the move.
	On Error Resume Next
	lvMisspellings.Focus()
End Sub

''' <summary>
''' Records the text in TextReplace as the correction for the selected word and shows it in the
''' Action column (2) and the Change To column (3).
''' </summary>
Private Sub SetReplace()
	Dim strCurrentItem As String
	Dim strMsgString As String
	Dim sTitle As String
	Dim lType As Integer
	Dim lButtons As Integer
	Dim lRetValue As Integer
    Dim bCentered As Boolean
	
	' Any error asserts and then resumes at the next line, so a failure partway through can leave
	' the row and the array out of step.
	On Error GoTo SetReplaceError
	
	'Set the button as Change All if the word is changed
	
	If lvMisspellings.SelectedItems.Count = 0 Then Exit Sub
	
    ' An empty replacement is not stored as a correction. The word is reset to do nothing, and
    ' only a dialog answer of No also clears its Action and Change To columns.
    If Len(TextReplace.Text) = 0 Then
        strCurrentItem = lvMisspellings.SelectedItems(0).Text
        
        'Nothing typed in, warn user before applying changes
        strMsgString = GetMsg(7808)
        strMsgString = strMsgString & GetMsg(7827)
        strMsgString = InsertAtWildCard(strMsgString, strCurrentItem)
        sTitle = ""
        lType = MB_YESNO
        lButtons = MB_ICONQUESTION
        bCentered = False
        lRetValue = DALNELIOBox(strMsgString, sTitle, lType, lButtons, bCentered, 0)
        
        If lRetValue = IDNO Then
            lvMisspellings.SelectedItems(0).SubItems(2).Text = ""
            lvMisspellings.SelectedItems(0).SubItems(3).Text = ""
        End If
        
        arrMisspellings(lvMisspellings.SelectedItems(0).Index).msAction = msAct.msaDoNothing
        
        TextReplace.Focus()
        
        UpdateStatusDisplay(InsertAtWildCard(GetMsg(7832), TextOrig.Text))
        
        Exit Sub
    End If
    
	' A non-empty replacement is stored in the array and in the list row together, which keeps the
	' array and the list in step.
	arrMisspellings(lvMisspellings.SelectedItems(0).Index).strGoodWord = TextReplace.Text
    arrMisspellings(lvMisspellings.SelectedItems(0).Index).msAction = msAct.msaCorrect
	lvMisspellings.SelectedItems(0).SubItems(2).Text = GetMsg(7819)
    lvMisspellings.SelectedItems(0).SubItems(3).Text = TextReplace.Text
    UpdateStatusDisplay(InsertAtWildCard(GetMsg(7820), TextOrig.Text))
	
	Exit Sub
SetReplaceError: 
	Assert(False, "frmRankSpell: SetReplace")
    Resume Next
End Sub

''' <summary>
''' Returns the selected word to msaDoNothing and blanks its Action and Change To columns, then
''' rechecks whether anything is still pending for Apply.
''' </summary>
Private Sub ClearButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ClearButton.Click
	'First, clear the current action
	If lvMisspellings.SelectedItems.Count = 0 Then Exit Sub
	arrMisspellings(lvMisspellings.SelectedItems(0).Index).msAction = msAct.msaDoNothing
	lvMisspellings.SelectedItems(0).SubItems(2).Text = ""
	lvMisspellings.SelectedItems(0).SubItems(3).Text = ""
    
    ' From here on, errors are ignored, so a Focus failure does not skip the Apply button refresh
    ' or the status update.
    On Error Resume Next
	lvMisspellings.Focus()
	ChangeApplyButtonStatus()
	
	'Change the status text
	UpdateStatusDisplay(InsertAtWildCard(GetMsg(7832), TextOrig.Text))
End Sub

''' <summary>
''' Cancel is disabled while changes are applied. On success, intNextStatsPage is set past the last
''' page, so the next tick skips scanning and rebuilds the list from the accumulator that
''' ApplyAllChanges has just updated.
''' </summary>
Private Sub cmdApply_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdApply.Click
	'Apply all actions
	cmdCancel.Enabled = False
	If ApplyAllChanges() Then
		lblStatus.Text = GetMsg(7830)
		intNextStatsPage = NumPages + 1
		tmrStats.Enabled = True
	End If
	cmdCancel.Enabled = True
	On Error Resume Next
	lvMisspellings.Focus()
End Sub

''' <summary>
''' Stopping the timer first keeps a pending tick from scanning another page after the form closes.
''' </summary>
Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
	tmrStats.Enabled = False
	ActivePointers()
	Me.Cursor = System.Windows.Forms.Cursors.Default
	bSuppressReport = True
	bRankSpellCancel = True
	KWSLogDataPoint(Datapoints.ActionIndex.RANKEDSPELLINGCLOSED, "")
	Me.Close()
	UpdateStatusDisplay(GetMsg(7816))
End Sub

''' <summary>
''' Records the current scroll offsets for WrapSearch, then searches the document for the selected
''' word in its own language.
''' </summary>
Private Sub cmdContext_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdContext.Click
	Dim P As Short
    Dim nStartWord As Short
	With Document(SpellCheck.SpellCheckDocTag)
		If SRInText Then
            P = 0
		Else
			'Get the page number and starting word of current document
            P = .CurrentPage.PageNumber
            nStartWord = .gSelectStartWord
            startScrollX = GetImageControlXScroll(.ImageControl)
            startScrollY = GetImageControlYScroll(.ImageControl)
		End If
	End With
	
    ' The With block above still runs when nothing is selected; only the search itself needs a
    ' selection.
    If lvMisspellings.SelectedItems.Count = 0 Then Exit Sub
    nLang = arrMisspellings(lvMisspellings.SelectedItems(0).Index).lngLang
    If FindMisspellingContext(TextOrig.Text, nLang) Then
        UpdateStatusDisplay(InsertAtWildCard(GetMsg(7824), TextOrig.Text))
    End If
End Sub

Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
	HelpTopic("dboxes/tools_menu/db_spell_correct")
	On Error Resume Next
	lvMisspellings.Focus()
End Sub

Private Sub DoneButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DoneButton.Click
	Call ApplyAllChanges()
    ActivePointers()
    Me.Cursor = System.Windows.Forms.Cursors.Default
	bSuppressReport = True
    kSpellCheckAccumulator.Clear()
    KWSLogDataPoint(Datapoints.ActionIndex.RANKEDSPELLINGCLOSED, "")
	Me.Close()
	ClearStatusDisplay()
End Sub

Private Sub frmRankSpell_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
	' Brings the more/fewer suggestions button in line with the global setting every time the form
	' is activated, since the setting can change while the form is open.
	If gSpellLimitSuggestionsButton Then
		moreButton.Visible = True
		If gSpellLimitSuggestions Then
			moreButton.Text = GetMsg(7831)
			ToolTip1.SetToolTip(moreButton, GetMsg(4017))
		Else
			moreButton.Text = GetMsg(7826)
			ToolTip1.SetToolTip(moreButton, GetMsg(4016))
		End If
	Else
		moreButton.Visible = False
	End If
End Sub

Private Sub frmRankSpell_Deactivate(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Deactivate
	' Brings the form back to the front whenever it loses activation, so it stays above the
	' document window during the check.
	Me.BringToFront()
End Sub

Private Sub frmRankSpell_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
	On Error Resume Next
	If limitSuggestionsSaved <> gSpellLimitSuggestions Then
		SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", "SpellingLimitSuggestions", CStr(gSpellLimitSuggestions))
		limitSuggestionsSaved = gSpellLimitSuggestions
	End If
End Sub

''' <summary>
''' Fills every caption and tooltip from the message table, then applies the form bounds; it runs
''' before Load sets its error handler.
''' </summary>
Private Sub LoadDesignerText()
	DoneButton.Text = GetMsg(1000)
	ClearButton.Text = GetMsg(7822)
	cmdContext.Text = GetMsg(7823)
	cmdCancel.Text = GetMsg(1001)
	ChangeAllButton.Text = GetMsg(4009)
	SkipAllButton.Text = GetMsg(4014)
	AddButton.Text = GetMsg(1008)
	cmdHelp.Text = GetMsg(1002)
	cmdApply.Text = GetMsg(7812)
	ReadButton.Text = GetMsg(1009)
	_lvMisspellings_ColumnHeader_1.Text = GetMsg(1025)
	_lvMisspellings_ColumnHeader_2.Text = GetMsg(7833)
	_lvMisspellings_ColumnHeader_3.Text = GetMsg(7813)
	_lvMisspellings_ColumnHeader_4.Text = GetMsg(7821)
	Label2.Text = GetMsg(4008)
	Label3.Text = GetMsg(4015)
	Label4.Text = GetMsg(7825)
	Me.Text = GetMsg(7835)
	
	ToolTip1.SetToolTip(moreButton, GetMsg(4017))
	ToolTip1.SetToolTip(DoneButton, GetMsg(7844))
	ToolTip1.SetToolTip(ClearButton, GetMsg(7845))
	ToolTip1.SetToolTip(cmdContext, GetMsg(7846))
	ToolTip1.SetToolTip(TextOrig, GetMsg(3995))
	ToolTip1.SetToolTip(cmdCancel, GetMsg(7847))
	ToolTip1.SetToolTip(ChangeAllButton, GetMsg(3986))
	ToolTip1.SetToolTip(SkipAllButton, GetMsg(3988))
	ToolTip1.SetToolTip(AddButton, GetMsg(3989))
	ToolTip1.SetToolTip(cmdHelp, GetMsg(1012))
	ToolTip1.SetToolTip(cmdApply, GetMsg(7848))
	ToolTip1.SetToolTip(ReplaceList, GetMsg(3993))
	ToolTip1.SetToolTip(ReadButton, GetMsg(3990))
	ToolTip1.SetToolTip(TextReplace, GetMsg(3994))
	
	InjectBoundsIntoWinForm(Me)
	
End Sub
''' <summary>
''' Resets the cancel and report flags and starts the scan at page 1. ChangeButtonStatus runs after
''' the timer is enabled, so the editing buttons stay disabled until the final tick re-enables them.
''' </summary>
Private Sub frmRankSpell_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
	LoadDesignerText()
	On Error GoTo ErrorHandler

    Dim nDocIndex As Short
    nDocIndex = SpellCheckDocTag
    bRankSpellCancel = False
	bSuppressReport = False
	EnableReadButton()
	CorrectCaption = GetMsg(7835)
	DictionaryCaption = GetMsg(4013)
	lblStatus.Text = GetMsg(7830)
	
	limitSuggestionsSaved = gSpellLimitSuggestions
	
	bEditDictOnly = False
	intNextStatsPage = 1
	tmrStats.Enabled = True
	cmdApply.Enabled = False
	cmdContext.Enabled = True
	ChangeButtonStatus()
    Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
    WaitPointers()
	Exit Sub
	
ErrorHandler: 
	Assert(False, "frmRankSpell:Form_Load")
    Resume Next
End Sub

''' <summary>
''' Each editing button is enabled only while the timer is stopped, so this must be called again
''' whenever tmrStats changes state.
''' </summary>
Private Sub ChangeButtonStatus()
	DoneButton.Enabled = Not tmrStats.Enabled
	TextReplace.Enabled = Not tmrStats.Enabled
	ChangeAllButton.Enabled = Not tmrStats.Enabled
	SkipAllButton.Enabled = Not tmrStats.Enabled
	AddButton.Enabled = Not tmrStats.Enabled
	moreButton.Enabled = Not tmrStats.Enabled
	cmdHelp.Enabled = Not tmrStats.Enabled
	ClearButton.Enabled = Not tmrStats.Enabled
End Sub

''' <summary>
''' Enables Apply only if some row has an action other than msaDoNothing. The loop exits early at
''' the first pending row, so i passes nCount only when none is found. For example, with 3 rows all
''' set to DoNothing, i ends at 3, which is greater than 2, and Apply is disabled. An empty list
''' gives nCount -1, the loop never runs, and 0 &gt; -1 also disables Apply.
''' </summary>
Private Sub ChangeApplyButtonStatus()
    Dim i As Short
    Dim nCount As Short
    nCount = lvMisspellings.Items.Count - 1
    For i = 0 To nCount
        With arrMisspellings(i)
            If .msAction <> msAct.msaDoNothing Then
                Exit For
            End If
        End With
    Next i
    
    If i > nCount Then
        cmdApply.Enabled = False
    Else
        cmdApply.Enabled = True
    End If
End Sub

Private Sub ChangeContextButtonStatus()
	If TextOrig.Text = "" Then
		cmdContext.Enabled = False
	Else
		cmdContext.Enabled = True
	End If
End Sub

''' <summary>
''' Fills ReplaceList with suggestions for Word and preloads the first one into TextReplace. If the
''' word is already correct, the routine returns before clearing anything, so the previous
''' suggestions stay on screen.
''' </summary>
Private Sub BuildReplaceList(ByVal Word As String, ByVal nLang As Short)
    Dim i As Short
    Dim nSuggestCount As Short
    Dim strNext As String
    Dim aSuggestionList As List(Of String)
    
    
    ' Errors during language setup or the correctness check jump to the placeholder path instead
    ' of the assert.
    On Error GoTo AddWildcardLabel
	' The spell checker is switched only when the primary language differs from the one already
	' initialized.
	If Not SamePrimaryLanguage(nLang, SpellCheckLangInitialized) Then
		SpellCheckInit(nLang)
	End If
    If IsWordCorrect(Word) Then
        Exit Sub
    End If
	ReplaceList.Items.Clear()
	TextReplace.Text = ""

    ' Words containing a hyphen or an apostrophe get no suggestions, only the placeholder message.
    ' InStr returns a position, and any non-zero position counts as True.
    If InStr(Word, "-") Then
        GoTo AddWildcardLabel
    ElseIf InStr(Word, "'") <> 0 Then
        GoTo AddWildcardLabel
    End If

	On Error GoTo ErrorHandler
    aSuggestionList = SpellCheck.GetAllSpellingSuggestions(Word)
    If aSuggestionList Is Nothing Then
        nSuggestCount = 0
    Else
        nSuggestCount = aSuggestionList.Count
    End If
    
    ' In limited mode, only suggestions found in the child word list are kept. The list is loaded
    ' into the predictor the first time it is needed, with wait cursors shown during the load.
    If gSpellLimitSuggestions Then
        If Not WordListIsLoadedInPredictor("tmp/ahdchild") Then
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            WaitPointers()
            UpdateStatusDisplay(GetMsg(7820))
            KWordPredictionEngine.LoadWordList("tmp/ahdchild", CommonDALNELIOFilesLoc & "childDict.kwl", False, False)
            ActivePointers()
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End If
        For i = 0 To nSuggestCount - 1
            strNext = aSuggestionList(i)
            If WordIsInLoadedPredictorList("tmp/ahdchild", strNext) Then
                ReplaceList.Items.Add(strNext)
            End If
        Next i
    Else
        For i = 0 To nSuggestCount - 1
            strNext = aSuggestionList(i)
            ReplaceList.Items.Add(strNext)
        Next i
    End If
    ' The flag stays set while the placeholder is the only entry, so SelectedIndexChanged never
    ' copies the placeholder into TextReplace.
    NoSpellingCorrections = (ReplaceList.Items.Count = 0)
	If NoSpellingCorrections Then GoTo AddWildcardLabel
	TextReplace.Text = ReplaceList.Items(0)

	Exit Sub
	
AddWildcardLabel: 
	On Error GoTo ErrorHandler
    ReplaceList.Items.Add(GetMsg(7811))
    TextReplace.Text = ""
	Exit Sub
	
ErrorHandler: 
	Assert(False, "BuildReplaceList")
    Resume Next
End Sub

''' <summary>
''' Sets the per-word buttons together and then refreshes Apply separately, since Apply depends on
''' the pending actions rather than on the selection.
''' </summary>
Private Sub EnableButtons(ByVal IsEnabled As Boolean)
	cmdContext.Enabled = IsEnabled
	ChangeAllButton.Enabled = IsEnabled
	SkipAllButton.Enabled = IsEnabled
	AddButton.Enabled = IsEnabled
	ClearButton.Enabled = IsEnabled
	ChangeApplyButtonStatus()
End Sub

''' <summary>
''' Click, Enter and KeyUp all show the selected word and rebuild its suggestions in that word's own
''' language; Enter also updates the Context button.
''' </summary>
Private Sub lvMisspellings_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lvMisspellings.Click
	Dim strScratch As String
	If lvMisspellings.SelectedItems.Count = 0 Then
		EnableButtons(False)
	Else
		EnableButtons(True)
		strScratch = lvMisspellings.SelectedItems(0).Text
		TextOrig.Text = strScratch
        nLang = arrMisspellings(lvMisspellings.SelectedItems(0).Index).lngLang
        BuildReplaceList(strScratch, nLang)
	End If
End Sub

Private Sub lvMisspellings_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lvMisspellings.Enter
	Dim strScratch As String
	If lvMisspellings.SelectedItems.Count = 0 Then
		EnableButtons(False)
	Else
		EnableButtons(True)
		strScratch = lvMisspellings.SelectedItems(0).Text
		TextOrig.Text = strScratch
        nLang = arrMisspellings(lvMisspellings.SelectedItems(0).Index).lngLang
        BuildReplaceList(strScratch, nLang)
		ChangeContextButtonStatus()
	End If
End Sub

Private Sub lvMisspellings_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles lvMisspellings.KeyUp
	Dim KeyCode As Short
	Dim Shift As Short
	Dim strScratch As String
	
	If lvMisspellings.SelectedItems.Count = 0 Then
		EnableButtons(False)
	Else
		EnableButtons(True)
		
		KeyCode = eventArgs.KeyCode
		' Dividing KeyData by &H10000 moves the modifier flags into the low bits: Shift (&H10000)
		' becomes 1, Control becomes 2 and Alt becomes 4.
		Shift = eventArgs.KeyData \ &H10000
		On Error GoTo ErrorHandler
		
		strScratch = lvMisspellings.SelectedItems(0).Text
		TextOrig.Text = strScratch
        nLang = arrMisspellings(lvMisspellings.SelectedItems(0).Index).lngLang
        BuildReplaceList(strScratch, nLang)
	End If
	
	Exit Sub
	
ErrorHandler: 
	Assert(False, "lvMisspellings_KeyUp")
    Resume Next
End Sub

''' <summary>
''' Flips the global limit setting, updates the button caption and tooltip, and rebuilds the
''' suggestions. With no selection, the SelectedItems(0) access asserts and execution resumes.
''' </summary>
Private Sub moreButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles moreButton.Click
	'Since user can toggle between different modes, check the mode to
	'change the value gSpellLimit
	Dim strScratch As String
	
	On Error GoTo ErrorHandler
	
	If gSpellLimitSuggestions Then
		gSpellLimitSuggestions = False
		moreButton.Text = GetMsg(7826)
		ToolTip1.SetToolTip(moreButton, GetMsg(4016))
	Else
		gSpellLimitSuggestions = True
		moreButton.Text = GetMsg(7831)
		ToolTip1.SetToolTip(moreButton, GetMsg(4017))
	End If
	
	lvMisspellings.Focus()
	strScratch = lvMisspellings.SelectedItems(0).Text
    nLang = arrMisspellings(lvMisspellings.SelectedItems(0).Index).lngLang
    BuildReplaceList(strScratch, nLang)
	
	Exit Sub
	
ErrorHandler: 
	Assert(False, "frmRankSpell: moreButton_Click")
    Resume Next
End Sub

Private Sub ReadButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ReadButton.Click
	ReadReplacement()
End Sub

''' <summary>
''' Stops any speech in progress before speaking the replacement in the spell-check language, so
''' earlier text does not overlap it.
''' </summary>
Private Sub ReadReplacement()
	TTSshutup()
	TTSFinishSpeaking()
	SwitchSpeakerLanguage(nSpellCheckLanguage, False)
	TTSspeakCorrected(TextReplace.Text)
End Sub

''' <summary>
''' Copies the chosen suggestion into TextReplace and speaks it. The guards skip this during
''' initialization, while only the placeholder is present, and when nothing is selected.
''' </summary>
Private Sub ReplaceList_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles ReplaceList.SelectedIndexChanged
    If IsInitializing Then Exit Sub
	If NoSpellingCorrections Then Exit Sub
    If ReplaceList.SelectedIndex < 0 Then Exit Sub
    
    TextReplace.Text = ReplaceList.Items(ReplaceList.SelectedIndex)
	ReadReplacement()
End Sub

Private Sub ReplaceList_DoubleClick(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles ReplaceList.DoubleClick
	On Error Resume Next
	If NoSpellingCorrections Then
		Exit Sub
	End If
End Sub

''' <summary>
''' Marks the selected word to be added to the user dictionary when changes are applied; it has no
''' replacement, so Change To is cleared.
''' </summary>
Private Sub AddButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles AddButton.Click
	If lvMisspellings.SelectedItems.Count = 0 Then Exit Sub
	
	arrMisspellings(lvMisspellings.SelectedItems(0).Index).msAction = msAct.msaAdd
	lvMisspellings.SelectedItems(0).SubItems(2).Text = GetMsg(7814)
    lvMisspellings.SelectedItems(0).SubItems(3).Text = ""
    On Error Resume Next
    ChangeApplyButtonStatus()
	
	'Change the status text
		UpdateStatusDisplay(InsertAtWildCard(GetMsg(7815), TextOrig.Text))
	
	Call MoveToNextItem()
End Sub

Private Sub TextOrig_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TextOrig.MouseDown
	If Len(TextOrig.Text) > 0 Then
		TTSshutup()
		TTSFinishSpeaking()
		SwitchSpeakerLanguage(nSpellCheckLanguage, False)
		TTSspeakCorrected(TextOrig.Text)
	End If
End Sub

''' <summary>
''' Keeps the Read button in step with whether a replacement has been typed, except while
''' IsInitializing is set.
''' </summary>
Private Sub TextReplace_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextReplace.TextChanged
    If IsInitializing Then Exit Sub
	Call EnableReadButton()
End Sub

Private Sub EnableReadButton()
	ReadButton.Enabled = (Len(TextReplace.Text) > 0)
End Sub

''' <summary>
''' Marks the selected word to be skipped everywhere when changes are applied, then advances to the
''' next row.
''' </summary>
Private Sub SkipAllButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SkipAllButton.Click
	If lvMisspellings.SelectedItems.Count = 0 Then Exit Sub
	
	arrMisspellings(lvMisspellings.SelectedItems(0).Index).msAction = msAct.msaIgnore
	lvMisspellings.SelectedItems(0).SubItems(2).Text = GetMsg(7840)
	lvMisspellings.SelectedItems(0).SubItems(3).Text = ""
	On Error Resume Next
	ChangeApplyButtonStatus()
	
	'Change the status text
		UpdateStatusDisplay(InsertAtWildCard(GetMsg(7841), TextOrig.Text))
	
	MoveToNextItem()
End Sub

Private Sub TextReplace_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TextReplace.MouseDown
	If Len(TextReplace.Text) > 0 Then
		TTSshutup()
		TTSFinishSpeaking()
		SwitchSpeakerLanguage(nSpellCheckLanguage, False)
		TTSspeakCorrected(TextReplace.Text)
	End If
End Sub

''' <summary>
''' Scans one page per tick so the form stays responsive. The timer is disabled first, so a slow
''' page cannot cause overlapping ticks, and it is re-enabled only after the page is added.
''' </summary>
Private Sub tmrStats_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrStats.Tick
	Dim nPercentCorrect As Single
    Dim nWordCount As Integer
    Dim nMisspelledCount As Integer
    Dim PercentCorrect As String
	Dim strStatus As String

	tmrStats.Enabled = False

	NumPages = CType(gMDIParent.ActiveMdiChild, frmChildDoc).CurrentSection.Pages.count
	' Loop through all Doc pages
	If intNextStatsPage > NumPages Then
		BuildMisspellingList()
        ActivePointers()
        Me.Cursor = System.Windows.Forms.Cursors.Default
		ChangeButtonStatus()
		ChangeApplyButtonStatus()
		If lvMisspellings.Items.Count = 0 Then
			UpdateStatusDisplay(GetMsg(7843))
			Me.Close()
		Else
			If bRankSpellCancel = True Then
				UpdateStatusDisplay(GetMsg(7816))
			Else
                nWordCount = kSpellCheckAccumulator.TotalWordsCount
                nMisspelledCount = kSpellCheckAccumulator.MisspellingOccurrencesCount
                If nWordCount > 0 Then
                    nPercentCorrect = CType((nWordCount - nMisspelledCount) / nWordCount, Single)
                Else
                    nPercentCorrect = 0.0F
                End If
                nPercentCorrect = nPercentCorrect * 100
                PercentCorrect = nPercentCorrect.ToString("##0.0#")
                lblStatus.Text = InsertAtWildCard(GetMsg(7807), PercentCorrect)
				lblStatus.Text = lblStatus.Text & InsertAtWildCard(GetMsg(7842), lvMisspellings.Items.Count.ToString)
				' Simulates a click so that the first row, already selected by
				' BuildMisspellingList, gets its suggestions loaded.
				lvMisspellings_Click(lvMisspellings, New System.EventArgs())
			End If
		End If
	Else
		' The accumulator is cleared only when a full scan starts at page 1, so the pages of one
		' pass add up into a single total.
		If intNextStatsPage = 1 Then
			kSpellCheckAccumulator.Clear()
		End If
        AddPageToMisspellingAccumulator(intNextStatsPage)

		strStatus = intNextStatsPage.ToString & GetMsg(7805) & NumPages.ToString & GetMsg(7806)
		UpdateStatusDisplay(strStatus)
		
		intNextStatsPage = intNextStatsPage + 1
		tmrStats.Enabled = True
	End If
	
	Exit Sub
	
Handler: 
	Assert(False, "tmrStats_Timer")
    Resume Next
End Sub

'Build list of misspelled words
Private Sub BuildMisspellingList()
    Dim i As Integer
    Dim J As Integer
    Dim nMisspelledWordCount As Integer
    On Error GoTo ErrHandler
    Dim kMisspelledWordSummaries As List(Of KMisspelledWordSummary)
    kMisspelledWordSummaries = kSpellCheckAccumulator.GetMisspelledWordSummariesSortedByFrequencyDescending

    Dim aMisspellingList As New List(Of typMisspelling)
    For Each sum As KMisspelledWordSummary In kMisspelledWordSummaries
        Dim oMisspelling As New typMisspelling
        oMisspelling.strBadWord = sum.Word
        oMisspelling.strGoodWord = ""
        oMisspelling.lngCount = sum.OccurrenceCount
        oMisspelling.lngPage = sum.FirstPage
        oMisspelling.lngPos = sum.FirstPos
        oMisspelling.lngTag = sum.Tag
        oMisspelling.lngLang = sum.Lang
        oMisspelling.msAction = msAct.msaDoNothing
        aMisspellingList.Add(oMisspelling)
    Next
    arrMisspellings = aMisspellingList.ToArray()
        
    lvMisspellings.Items.Clear()
    nMisspelledWordCount = arrMisspellings.Count
    For i = 0 To nMisspelledWordCount - 1
        With arrMisspellings(i)
            Dim lvwItem As New System.Windows.Forms.ListViewItem
            lvwItem.Text = .strBadWord
            lvwItem.SubItems.Add(.lngCount)
            lvwItem.SubItems.Add("")
            lvwItem.SubItems.Add("")
            lvMisspellings.Items.Add(lvwItem)
        End With
    Next i
    
    ' The first row is selected so the tick's simulated click has a word to show; an empty list
    ' leaves nothing selected.
    If nMisspelledWordCount > 0 Then
        lvMisspellings.Items.Item(0).Selected = True
    End If
		
	Exit Sub
	
ErrHandler:
	Assert(False, "BuildMisspellingList")
    Resume Next
End Sub

''' <summary>
''' Carries out every pending row in list order and returns True if at least one row had an action.
''' Corrections are added to the change-all list, applied to the document and saved page by page.
''' Skipped and added words are removed from the accumulator, so the next rebuild drops them.
''' </summary>
Private Function ApplyAllChanges() As Boolean
	Dim bAppliedLastTime As Boolean
	Dim bAppliedCorrections As Boolean
    Dim nCount As Short
    Dim i As Short
    Dim sBadWord As String
    Dim sGoodWord As String
	
	On Error GoTo ErrorHandler
	
    bAppliedLastTime = False
    bAppliedCorrections = False
    nCount = lvMisspellings.Items.Count - 1
    For i = 0 To nCount
        With arrMisspellings(i)
            If .msAction = msAct.msaCorrect Then
                AddWordToChangeAllList(.strBadWord, .strGoodWord, .lngLang)
                KWSLogDataPoint(Datapoints.ActionIndex.RANKEDSPELLINGREPLACEDALL, .strBadWord & "§" & .strGoodWord)
                bAppliedCorrections = True
                sBadWord = .strBadWord
                sGoodWord = .strGoodWord
                CorrectMisspelling(sBadWord, sGoodWord, .lngLang)
                SaveCurrentOCRPage(SpellCheckDocTag)
            ElseIf .msAction = msAct.msaIgnore Then 'Ignore
                AddWordToSkipAllList(.strBadWord, .lngLang)
                kSpellCheckAccumulator.RemoveMisspellingWord(.strBadWord, .lngTag, .lngLang)
                bAppliedLastTime = True
                ' After the first skip or add row, error handling is turned off for the rest of
                ' the call, so later errors reach the caller instead of the assert.
                On Error GoTo 0
            ElseIf .msAction = msAct.msaAdd Then 'add to user dictionary
                ' The checker is initialized for the word's own language first, so the word is
                ' added to the dictionary for that language.
                SpellCheckInit(.lngLang)
                KWSLogDataPoint(471, .strBadWord & "§" & .strGoodWord)
                Call AddWordToDictionary(.strBadWord, Me.Handle.ToInt32)
                kSpellCheckAccumulator.RemoveMisspellingWord(.strBadWord, .lngTag, .lngLang)
                
                bAppliedLastTime = True
                On Error GoTo 0
            End If
        End With
    Next
	ApplyAllChanges = bAppliedLastTime Or bAppliedCorrections
	Exit Function
	
ErrorHandler: 
	Assert(False, "ApplyAllChanges")
    Resume Next
End Function

''' <summary>
''' Searches for SearchFor from the current page onward and moves to the next page each time the
''' current one has no match. On reaching the last page it wraps back to the start through
''' WrapSearch. bFound marks that the search has already wrapped once, so reaching the end a second
''' time stops with False. With 3 pages and a start on page 2, the pages are searched in the order
''' 2, 3, 1, 2, 3 before giving up.
''' </summary>
Private Function FindMisspellingContext(ByVal SearchFor As String, ByVal Lang As Integer) As Boolean
    Dim MaxPage As Short
    Dim PageCount As Short
    Dim bFound As Boolean
    Dim kDoc As frmChildDoc
    On Error GoTo ErrorHandler
    
    kDoc = Document(SpellCheck.SpellCheckDocTag)
    MaxPage = kDoc.CurrentSection.Pages.count
    bFound = False
    Do
        PageCount = kDoc.CurrentPage.PageNumber
        If SRInText() Then
            FindMisspellingContext = FindNextText(SpellCheck.SpellCheckDocTag, SearchFor, True, True, True, Lang)
        Else
            FindMisspellingContext = FindNextImage(SpellCheck.SpellCheckDocTag, SearchFor, True, True, True, Lang)
        End If
        
        If FindMisspellingContext Then
            Exit Do
        ElseIf (PageCount >= MaxPage) Then
            startPageNum = 1
            WrapSearch(SpellCheck.SpellCheckDocTag)
            If bFound Then
                Exit Do
            Else
                bFound = True
            End If
        Else
            ' A new page is searched from its beginning: the text selection is reset in text mode
            ' and the start word in image mode.
            GoToPage(SpellCheck.SpellCheckDocTag, PageCount + 1, False, False)
            If SRInText Then
                TextBoxSelect(SpellCheck.SpellCheckDocTag, 0, 0)
            Else
                kDoc.gSelectStartWord = 1
            End If
        End If
        startPageNum = kDoc.CurrentPage.PageNumber
        ReadingSetup()
        SetupReadingString(SpellCheck.SpellCheckDocTag, False)
    Loop
    
    kDoc = Nothing
    Exit Function
    
ErrorHandler:
    Assert(False, "FindMisspellingContext")
    Resume Next
    
End Function

''' <summary>
''' Returns the view to the saved position. In text mode it restores the scroll offsets and caret
''' only when startPageNum is positive. In image mode it changes page only if needed, then restores
''' the scroll offsets and the start word.
''' </summary>
Private Sub WrapSearch(ByVal DocIndex As Short)
    Dim CurrDoc As frmChildDoc
	
	On Error GoTo ErrorHandler
    CurrDoc = Document(DocIndex)
    If SRInText Then
        If startPageNum > 0 Then
            With CurrDoc.TextBox
                .ScrollHorz = startScrollX
                .ScrollVert = startScrollY
                .SelLength = 0
                .SelStart = StartPos
            End With
        End If
    Else
        If CurrDoc.CurrentPage.PageNumber <> startPageNum Then
            GoToPage(DocIndex, startPageNum, False, False)
            SetImageControlXScroll(CurrDoc.ImageControl, startScrollX)
            SetImageControlYScroll(CurrDoc.ImageControl, startScrollY)
        End If
        CurrDoc.gSelectStartWord = StartPos
    End If
	 
	CurrDoc = Nothing
        
	Exit Sub
	
ErrorHandler: 
	Assert(False, "WrapSearch")
    Resume Next
End Sub

''' <summary>
''' Returns False at once for a non-positive document index. Otherwise it searches page by page
''' without wrapping, stopping at a match or after the last page. When the search leaves a page
''' where a match was found earlier, that page is cleared and rescanned, so the accumulator reflects
''' any edits made there.
''' </summary>
Private Function FindNext(ByVal DocIndex As Short, ByVal SearchFor As String, ByVal Lang As Integer) As Boolean
    Dim MaxPage As Short
    Dim OriginalPage As Short
    Dim kDoc As frmChildDoc

    If DocIndex <= 0 Then Exit Function

    ' Errors are ignored for the whole search, so a failed call counts as no match instead of
    ' stopping the loop.
    On Error Resume Next
    kDoc = Document(DocIndex)
    MaxPage = kDoc.CurrentSection.Pages.count
    Do
        OriginalPage = kDoc.CurrentPage.PageNumber
        If SRInText Then
            FindNext = FindNextText(DocIndex, SearchFor, True, True, True, Lang)
        Else
            FindNext = FindNextImage(DocIndex, SearchFor, True, True, True, Lang)
        End If
        If FindNext Then
            foundOnPage = True
            Exit Do
        End If

        If foundOnPage Then
            kSpellCheckAccumulator.ClearPage(OriginalPage)
            SpellCheck.AddPageToMisspellingAccumulator(OriginalPage)
            foundOnPage = False
        End If
        If (OriginalPage >= MaxPage) Then
            Exit Do
        End If
        GoToPage(DocIndex, OriginalPage + 1, False, False)

        If SRInText Then
            TextBoxSelect(DocIndex, 0, 0)
        Else
            kDoc.gSelectStartWord = 1
        End If
        
        ReadingSetup()
        SetupReadingString(DocIndex, False)
    Loop

    kDoc = Nothing
End Function


''' <summary>
''' Keeps the per-word buttons in step with whether a row is selected, including selections changed
''' from code.
''' </summary>
Private Sub lvMisspellings_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvMisspellings.SelectedIndexChanged
    If lvMisspellings.SelectedItems.Count = 0 Then
        EnableButtons(False)
    Else
        EnableButtons(True)
    End If
End Sub
End Class
