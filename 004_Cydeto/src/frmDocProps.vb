Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Drawing.Text

Imports Cydeto.ModernUI

''' <summary>
''' This is the document properties dialog, with general, sticky note and text note panes chosen in
''' a tree view. Controls are loaded from the document tagged WorkingDoc, and nothing is written
''' back until OK gets through SaveChanges.
''' </summary>
Friend Class frmDocProps

#Region " CLASS VARIABLES "
    ''' <summary>
    ''' This is the document tag returned by ActiveDocumentTag. It is used as the index into
    ''' Document() by every load and save step, and it must be 1 or more.
    ''' </summary>
    Private WorkingDoc As Short
    ''' <summary>
    ''' When True, OptSpeakButton stays silent. All focus and change announcements on this form go
    ''' through OptSpeakButton.
    ''' </summary>
    Private DontSpeakChanges As Boolean
    ''' <summary>
    ''' This is True while InitValues fills the controls. The change handlers check it and exit
    ''' without speaking or updating the samples.
    ''' </summary>
    Private DefaultingValues As Boolean
    Private SkipClick As Boolean
    Private NoSpeakChangeFocus As Boolean
    ''' <summary>
    ''' This holds the CheckState that chkNoCopy had after loading: 0 for Unchecked, 1 for Checked.
    ''' </summary>
    Private chkNoCopyStartValue As Short
    Private chkNoPrintStartValue As Short
    Private tempPassword As String
    ''' <summary>
    ''' This is True only while InitializeComponent runs in the constructor.
    ''' </summary>
    Private IsInitializing As Boolean
#End Region

#Region " INITIALIZATION "

    ''' <summary>
    ''' Loads initial values for all fields.
    ''' </summary>
    Private Sub InitValues()
        On Error GoTo ErrHandler

        Call SetPointerState(Cursors.WaitCursor)

        ' This must be set before the three Init calls and cleared only after them. Every change
        ' handler exits while it is True. Without it, each programmatic selection made while
        ' loading would be spoken and would redraw the samples.
        DefaultingValues = True 'Prevents change events from occuring

        Call InitGeneral()
        Call InitToolbars()
        Call InitNotes()

        DefaultingValues = False

        Call SetPointerState(Cursors.Default)

        Exit Sub

ErrHandler:
        Call OCR.Assert(False, "frmDocProps::InitValues()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Initialize the security options pane
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitGeneral()
        On Error GoTo ErrHandler

        Dim ThisDoc As frmChildDoc
        ' This is assigned below. It is False for read-only files, help files and dictionary
        ' windows, and every security control's Enabled state is ANDed with it.
        Dim bAllowSecurity As Boolean
        'Damage Control: the check keeps track of the initial state of the check box,
        'without allowing further checks to change it, without SpeakChanges flag getting in the way
        'used as an aid to determine when the doc gets marked dirty
        'identifies when checks are clicked in the routine and not by the routine! PCI-5888

        ThisDoc = Document(WorkingDoc)

        ' look to see if the page is Untitled or referance book
        bAllowSecurity = (Not ThisDoc.FileReadOnly) And (Not ThisDoc.FormFileIsHelpFile) And (Not ThisDoc.IsDictionaryWindow)

        ' set the check values
        If ThisDoc.CopyProtected Then
            chkNoCopy.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkNoCopy.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If
        ' The start value is captured after the check state is set from the document. SaveGeneral
        ' compares the current state against it, so only a change made by the user triggers the
        ' prompts and the tag writes.
        chkNoCopyStartValue = chkNoCopy.CheckState

        ' allow to change the check state if not copy protected and it is a native document.
        chkNoCopy.Enabled = bAllowSecurity And Not ThisDoc.CopyProtected And ThisDoc.FormFileIsDALNELIOFile And Not ThisDoc.bIsUntitled

        ' set the check values for no print
        If ThisDoc.NoPrinting Then
            chkNoPrint.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkNoPrint.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If
        chkNoPrintStartValue = chkNoPrint.CheckState

        ' Once the document has NoPrinting set, this box is disabled. The chkNoCopy box above is
        ' disabled in the same way once CopyProtected is set. So the only change a user can make
        ' is from unchecked to checked. Both boxes are also disabled for untitled documents and
        ' for files that are not DALNELIO-format.
        chkNoPrint.Enabled = bAllowSecurity And Not ThisDoc.NoPrinting And ThisDoc.FormFileIsDALNELIOFile And Not ThisDoc.bIsUntitled

        ' set the file save password 
        tbPassword.Text = ThisDoc.FileSavePassword

        ' gray out the password group and textbox based on netLDA config value
        gbxPassword.Enabled = bAllowSecurity And gTTFileEncryptionEnabled
        ' The password can be edited only when gTTFileEncryptionEnabled is True and bAllowSecurity
        ' permits security changes.
        tbPassword.Enabled = bAllowSecurity And gTTFileEncryptionEnabled

        ' This next code is to handle the chkSaveLockFeatures.
        ' We set the check box to checked if the document has the locked fearures in the tag.
        If DocContainsLockFeatures(WorkingDoc) Then
            ' A document that already contains lock features shows the box checked but disabled.
            ' Both SaveChanges and cmdOptionsOK_Click act only when the box is enabled, so those
            ' features are neither saved again nor warned about again.
            chkSaveLockFeatures.CheckState = System.Windows.Forms.CheckState.Checked
            ' gray it out so the user cant uncheck it.
            chkSaveLockFeatures.Enabled = False
        Else
            chkSaveLockFeatures.CheckState = System.Windows.Forms.CheckState.Unchecked
            chkSaveLockFeatures.Enabled = bAllowSecurity
        End If

        ThisDoc = Nothing

        Exit Sub

ErrHandler:
        Call OCR.Assert(False, "frmDocProps::InitGeneral()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Load initial values from the toolbars pane
    ''' </summary>
    Private Sub InitToolbars()
        ' The box shows whether the document holds a toolbar set; the form is reused, and a box left from another document would save or drop the set on OK.
        chkSaveToolbars.Checked = Document(WorkingDoc).DALNELIOFile IsNot Nothing AndAlso GetPropValueFromTag(Document(WorkingDoc).DALNELIOFile.Tag, ModernToolbarSet.DOCUMENT_MODERN_TOOLBAR_SET_TAG) <> ""
    End Sub


    ''' <summary>
    ''' Load initial values from the notes panes (text/sticky)
    ''' </summary>
    Private Sub InitNotes()
        On Error GoTo ErrHandler


        Dim objDoc As frmChildDoc

        ' Create the Font, FontSize, Foreground Color, Background Color, and Reading Order lists
        Call BuildStickyFontLists()
        ' The lists must be built before the values are selected below. SelectedIndex and the
        ' Default* helpers need the items to be present already.
        Call BuildStickyFontSizeLists()
        Call BuildForeColorLists()
        Call BuildBackColorLists()
        Call BuildReadingOrderLists()

        objDoc = Document(WorkingDoc)

        ' initialize sticky note controls
        comboStickyForeColor.SelectedIndex = (objDoc.GetDocStickyAnnForeColor())
        ' The colour getters return an index into the 16-entry list built by FillColorCombo. A
        ' value outside 0 to 15 throws, which is asserted and skipped, so the index stays at 0 as
        ' FillColorCombo left it.
        comboStickyBackColor.SelectedIndex = (objDoc.GetDocStickyAnnBackColor())
        ' If the stored font name is not in the list, the first font stays selected.
        Call DefaultFontName(comboStickyFont, objDoc.GetDocStickyAnnFontName())
        Call DefaultFontSize(comboStickyFontSize, objDoc.GetDocStickyAnnFontSize())
        chkStickyFontBold.CheckState = System.Windows.Forms.CheckState.Unchecked
        If (objDoc.GetDocStickyAnnFontBold()) Then chkStickyFontBold.CheckState = System.Windows.Forms.CheckState.Checked
        chkStickyFontItalic.CheckState = System.Windows.Forms.CheckState.Unchecked
        If (objDoc.GetDocStickyAnnFontItalic()) Then chkStickyFontItalic.CheckState = System.Windows.Forms.CheckState.Checked
        Call DefaultReadingOrder(comboStickyReadingOrder, objDoc.GetDocStickyAnnReadingOrder())

        ' initialize Text note controls
        comboTextForeColor.SelectedIndex = (objDoc.GetDocTextAnnForeColor())
        Call DefaultFontName(comboTextFont, objDoc.GetDocTextAnnFontName())
        Call DefaultFontSize(comboTextFontSize, objDoc.GetDocTextAnnFontSize())
        chkTextFontBold.CheckState = System.Windows.Forms.CheckState.Unchecked
        If (objDoc.GetDocTextAnnFontBold()) Then chkTextFontBold.CheckState = System.Windows.Forms.CheckState.Checked
        chkTextFontItalic.CheckState = System.Windows.Forms.CheckState.Unchecked
        If (objDoc.GetDocTextAnnFontItalic()) Then chkTextFontItalic.CheckState = System.Windows.Forms.CheckState.Checked
        Call DefaultReadingOrder(comboTextReadingOrder, objDoc.GetDocTextAnnReadingOrder())


        ' clean up
        objDoc = Nothing

        ' This is called explicitly because the change handlers that normally refresh the samples
        ' were suppressed by DefaultingValues while the values above were assigned.
        Call UpdateSampleDisplays()

        Exit Sub

ErrHandler:
        Call OCR.Assert(False, "frmDocProps::InitNotes()")
        Resume Next
    End Sub

#End Region

#Region " SAVING SETTINGS "

    ''' <summary>
    ''' Saves setting for all panes.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SaveChanges() As Boolean
        On Error GoTo ErrHandler

        SaveChanges = False

        ' Speech is stopped and allowed to finish before SaveGeneral can show its message boxes,
        ' so a pending announcement does not talk over them.
        Call TTSshutup()
        Call TTSFinishSpeaking()
        ' Every path out of this function must reach ActiveOptionsPointers, as both the early exit
        ' and the normal exit do. Otherwise the form and the document window are left with the
        ' wait cursor.
        Call WaitOptionsPointers()

        ' When SaveGeneral returns False, none of the later steps run. Toolbars, lock features and
        ' note options are saved only if the general pane was accepted. Because
        ' ActiveOptionsPointers runs on this path too, the cursor is restored.
        If (Not SaveGeneral()) Then
            ' Dirty work-around for DALNELIOBox returning vbCancel.
            ' SaveGeneral() pops up a DALNELIOBox asking the user 
            ' if they want to change IsCopyProtected, and if they
            ' hit Cancel, it throws up a DALNELIOBox asking if they
            ' want to just cancel.
            Call ActiveOptionsPointers()
            Exit Function
        End If

        ' The box state is passed on as it is, so an unchecked box still calls SaveToolbars with
        ' False.
        Call SaveToolbars(chkSaveToolbars.CheckState <> System.Windows.Forms.CheckState.Unchecked)
        ' the check for chkSaveLockFeatures.Enabled sort of doc locks do not matter PCI-5888
        If (chkSaveLockFeatures.Enabled And (chkSaveLockFeatures.CheckState <> System.Windows.Forms.CheckState.Unchecked)) Then Call SaveLockFeatures()
        ' end PCI-5888
        Call SaveNotes()

        Call ActiveOptionsPointers()

        ' Errors inside the steps above are asserted and then skipped by Resume Next. So this line
        ' is still reached, and cmdOptionsOK_Click closes the form.
        SaveChanges = True

        Exit Function

ErrHandler:
        Call OCR.Assert(False, "frmDocProps::SaveChanges()")
        Resume Next
    End Function

    ''' <summary>
    ''' Save settings from the general pane.
    ''' </summary>
    ''' <returns>True if successfully saved, otherwise false.</returns>
    ''' <remarks></remarks>
    Private Function SaveGeneral() As Boolean
        On Error GoTo ErrHandler

        Dim DocDirty As Boolean
        Dim szPrompt As String
        Dim szTitle As String
        Dim iMessage As Integer
        Dim IconType As Integer
        Dim nStringID As Short
        Dim ThisDoc As frmChildDoc


        SaveGeneral = False
        DocDirty = False   ' Initialize flag to track if doc is dirty

        ThisDoc = Document(WorkingDoc)

        ' All of the tag writes below need DALNELIOFile. Without it, the function returns False and
        ' SaveChanges saves nothing.
        If ThisDoc.DALNELIOFile Is Nothing Then
            OCR.Assert(False, "FileProps no KES File")
            Exit Function
        End If

        ' security options
        If ((chkNoCopy.CheckState <> chkNoCopyStartValue) Or (chkNoPrint.CheckState <> chkNoPrintStartValue)) Then

            ' set the bPreventDirty flag so CName_Change events will not mark doc as dirty
            ThisDoc.bPreventDirty = True


            ' If both boxes changed, one combined prompt is shown. Otherwise only the prompt for
            ' the box that changed is shown. In each case, any answer other than OK (1) returns
            ' False, so nothing on any pane is saved.
            If (chkNoCopy.CheckState <> chkNoCopyStartValue And chkNoPrint.CheckState <> chkNoPrintStartValue) Then
                nStringID = 10177   'warning message here
                szPrompt = GetMsg(nStringID)
                szTitle = ""
                iMessage = tagArgs1.MB_OKCANCEL
                IconType = MB_ICONEXCLAMATION
                If DALNELIOBox(szPrompt, szTitle, iMessage, IconType, False, Me.Handle.ToInt32) <> tagArgs1.IDOK Then ' if cancel, return functioon is false
                    Exit Function
                End If
            ElseIf chkNoCopy.CheckState <> chkNoCopyStartValue Then
                nStringID = 10178 ' warning message here
                szTitle = GetMsg(nStringID)
                szPrompt = ""
                iMessage = tagArgs1.MB_OKCANCEL
                IconType = MB_ICONEXCLAMATION
                If DALNELIOBox(szTitle, szPrompt, iMessage, IconType, False, Me.Handle.ToInt32) <> tagArgs1.IDOK Then ' if cancel, return functioon is false
                    Exit Function
                End If
            ElseIf chkNoPrint.CheckState <> chkNoPrintStartValue Then
                nStringID = 10179 'warning message here
                szPrompt = GetMsg(nStringID)
                szTitle = ""
                iMessage = tagArgs1.MB_OKCANCEL
                IconType = MB_ICONEXCLAMATION
                If DALNELIOBox(szPrompt, szTitle, iMessage, IconType, False, Me.Handle.ToInt32) <> tagArgs1.IDOK Then ' if cancel, return functioon is false
                    Exit Function
                End If
            End If

            ' can't turn off is Copyprotected
            'code changed to disable is NoPrinting - PCI-5888
            If (chkNoCopy.CheckState <> System.Windows.Forms.CheckState.Unchecked) Then
                ' The flags are only ever set to True here, never cleared. The tag is updated
                ' along with the property, so the restriction is stored in the file and not just
                ' on the open window.
                ThisDoc.CopyProtected = True
                ThisDoc.DALNELIOFile.Tag = SetPropValueInTag(ThisDoc.DALNELIOFile.Tag, "CopyProtected", "True")
                DocDirty = True
            End If
            If (chkNoPrint.CheckState <> System.Windows.Forms.CheckState.Unchecked) Then
                ThisDoc.NoPrinting = True
                ThisDoc.DALNELIOFile.Tag = SetPropValueInTag(ThisDoc.DALNELIOFile.Tag, "NoPrinting", "True")
                DocDirty = True
                ThisDoc.MarkDirty()
            End If

        End If

        ' file save password
        If (StrComp(tbPassword.Text, ThisDoc.FileSavePassword, CompareMethod.Binary) <> 0) Then
            ' The comparison above uses CompareMethod.Binary because this file has Option Compare
            ' Text. A case-only edit, such as "abc" to "ABC", must still count as a new password.
            ' A plain "=" or "<>" here would treat the two as equal.
            If Not String.IsNullOrEmpty(tbPassword.Text) Then
                'In forms that set file password, click handler and focus lost handler both relay on a flag (bFormFileReEnterPassword) being set before loading the frmOpenFilePassword
                'and focus lost depends on a flag (UseFilePasswordProperty) being set.
                'the first of these flags is tightly coupled to the form and hence should be used on the form itself (set/reset) and the second must be exposed for access from the
                'consuming form (and hence should be a property on the form). HC229
                Dim result = DialogResult.None
                ' The loop repeats while the confirmation is OK but differs from tbPassword.Text.
                ' It ends on a matching OK or on any result other than OK.
                Do
                    ' Both flags are set before every ShowDialog call and reset once after the
                    ' loop. frmOpenFilePassword is used through its default instance, so other
                    ' callers would otherwise see this form's settings.
                    bReEnterPassword = True 'use the public form-file-variable to store this value instead of tag
                    frmOpenFilePassword.UseFilePasswordProperty = True 'use the public form-file-variable as this has to be raised from within frmOpenFilePassword.
                    result = frmOpenFilePassword.ShowDialog()
                    ' This is also a binary compare, for the same reason. The confirmation has to
                    ' match the typed password exactly, letter case included.
                    If result = DialogResult.OK AndAlso StrComp(frmOpenFilePassword.FilePassword, tbPassword.Text, CompareMethod.Binary) <> 0 Then
                        ' if the user is trying to change to a different password, tell them the doc passwords do not match
                        nStringID = 4464 ' Input password is different from file password
                        szPrompt = GetMsg(nStringID)
                        szTitle = ""
                        iMessage = MB_OK ' defaults to OK
                        IconType = MB_ICONEXCLAMATION
                        Call DALNELIOBox(szPrompt, szTitle, iMessage, IconType, False, Me.Handle.ToInt32)
                        frmOpenFilePassword.ClearFilePassword()
                    Else
                        Exit Do
                    End If
                Loop
                ' The confirmation text is cleared after the loop as well as after each mismatch,
                ' so the default instance does not keep the typed password.
                frmOpenFilePassword.ClearFilePassword()
                frmOpenFilePassword.UseFilePasswordProperty = False 'use the public form-file-variable as this has to be raised from within frmOpenFilePassword.
                bReEnterPassword = False 'use the public form-file-variable to store this value instead of tag
                ' Returning here leaves FileSavePassword unchanged and SaveGeneral returns False,
                ' so the dialog stays open.
                If result = DialogResult.Cancel Then
                    Exit Function
                End If
            Else
                ' Ask if user is sure about clearing the document password
                If (MessageBox.Show("Are you sure you want to remove the password and encryption from your document?", "Clear document password?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No) Then
                    ' The original password is restored in the box. SaveGeneral is still False
                    ' from the start of the function, so Return stops the whole save and the
                    ' dialog stays open.
                    tbPassword.Text = ThisDoc.FileSavePassword ' revert to original password
                    Return SaveGeneral ' Bail out
                End If
            End If

            ' An empty text box reaches this line only after the user has answered Yes to removing
            ' the password. bEncryptDirty is set for both a new password and a removed one.
            ThisDoc.FileSavePassword = tbPassword.Text
            ThisDoc.MarkDirty()
            ThisDoc.bEncryptDirty = True
            DocDirty = True
        End If

        ' if any of the props have changed, set the doc dirty
        If (DocDirty) Then
            ThisDoc.MarkDirty()
            StateModule.ChangeGUIState()
        End If

        SaveGeneral = True

        ThisDoc = Nothing
        Exit Function

ErrHandler:
        Call OCR.Assert(False, "frmDocProps::SaveGeneral()")
        Resume Next
    End Function

    ''' <summary>
    ''' Saves Toolbars option settings.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SaveToolbars(ByVal bSaveToolbars As Boolean)
        On Error GoTo ErrHandler

        ' Nothing is written when the document has no DALNELIOFile or when gTTCustTBEnabled is
        ' False.
        If Not Document(WorkingDoc).DALNELIOFile Is Nothing And gTTCustTBEnabled Then
            Call ModernToolbarSet.SaveToolbarSetToDocument(gMDIParent, Document(WorkingDoc).DALNELIOFile, bSaveToolbars)
        End If

        Exit Sub

ErrHandler:
        Call OCR.Assert(False, "frmDocProps::SaveToolbars()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Saves LockFeatures to the document's kesifile's tag.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SaveLockFeatures()
        On Error GoTo ErrHandler

        Call SaveLockFeaturesToDoc(WorkingDoc)

        Exit Sub

ErrHandler:
        Call OCR.Assert(False, "frmDocProps::SaveLockFeatures()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Saves Note Options.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SaveNotes()
        On Error GoTo ErrHandler

        Dim ThisDoc As frmChildDoc

        ThisDoc = Document(WorkingDoc)

        ' Colours are saved as combo indexes and font sizes as the combo text, matching the form
        ' in which InitNotes read them.
        ThisDoc.StickyForeColorChanged(comboStickyForeColor.SelectedIndex, False)
        ThisDoc.StickyBackColorChanged(comboStickyBackColor.SelectedIndex, False)
        ThisDoc.StickyFontChanged(comboStickyFont.Text, False)
        ThisDoc.StickyFontSizeChanged(comboStickyFontSize.Text, False)
        ThisDoc.StickyFontBoldChanged((chkStickyFontBold.CheckState <> System.Windows.Forms.CheckState.Unchecked), False)
        ThisDoc.StickyFontItalicChanged((chkStickyFontItalic.CheckState <> System.Windows.Forms.CheckState.Unchecked), False)
        ' The reading order is converted back to its untranslated key, because the document stores
        ' keys and DefaultReadingOrder expects them when the dialog loads.
        ThisDoc.StickyReadingOrderChanged(UnTranslateReadingOrder(comboStickyReadingOrder.Text), False)

        ThisDoc.TextForeColorChanged(comboTextForeColor.SelectedIndex, False)
        ThisDoc.TextFontChanged(comboTextFont.Text, False)
        ThisDoc.TextFontSizeChanged(comboTextFontSize.Text, False)
        ThisDoc.TextFontBoldChanged((chkTextFontBold.CheckState <> System.Windows.Forms.CheckState.Unchecked), False)
        ThisDoc.TextFontItalicChanged((chkTextFontItalic.CheckState <> System.Windows.Forms.CheckState.Unchecked), False)
        ThisDoc.TextReadingOrderChanged(UnTranslateReadingOrder(comboTextReadingOrder.Text), False)

        ' This runs once, after all of the sticky and text setters above.
        ThisDoc.UpdateStickyOrTextNoteFontAndColor()
        ThisDoc = Nothing

        Exit Sub

ErrHandler:
        Call OCR.Assert(False, "frmDocProps::SaveNotes()")
        Resume Next
    End Sub

#End Region

#Region " CONTROL CHANGE EVENT HANDLERS "
    ''' <summary>
    ''' Handles CheckStateChanged event for chkNoCopy
    ''' </summary>
    ''' <param name="eventSender"></param>
    ''' <param name="eventArgs"></param>
    ''' <remarks></remarks>
    Private Sub chkNoCopy_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkNoCopy.CheckStateChanged
        On Error GoTo ErrHandler

        ' IsInitializing ignores events raised while the designer code sets properties, and
        ' DefaultingValues ignores those raised by InitValues. A change handler added here needs
        ' both guards.
        If IsInitializing Then Exit Sub
        If DefaultingValues Then Exit Sub
        If chkNoCopy.CheckState <> System.Windows.Forms.CheckState.Unchecked Then
            Call OptSpeakButton(GetMsg(4268))
        Else
            Call OptSpeakButton(GetMsg(4267))
        End If

        Exit Sub

ErrHandler:
        Call OCR.Assert(False, "frmDocProps::chkNoCopy_Click()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Handles GotFocus event for chkNoCopy.
    ''' </summary>
    ''' <param name="eventSender"></param>
    ''' <param name="eventArgs"></param>
    ''' <remarks></remarks>
    Private Sub chkNoCopy_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkNoCopy.Enter
        On Error GoTo ErrHandler

        Call OptSpeakButton(GetMsg(4295))

        Exit Sub

ErrHandler:
        Call OCR.Assert(False, "frmDocProps::chkNoCopy_GotFocus()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Handles CheckStateChanged event for chkNoEdit.
    ''' </summary>
    ''' <param name="eventSender"></param>
    ''' <param name="eventArgs"></param>
    ''' <remarks></remarks>
    Private Sub chkNoEdit_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkNoEdit.CheckStateChanged
        On Error GoTo ErrHandler

        If IsInitializing Then Exit Sub
        If DefaultingValues Then Exit Sub

        If chkNoEdit.CheckState <> System.Windows.Forms.CheckState.Unchecked Then
            Call OptSpeakButton(GetMsg(4279))
        Else
            Call OptSpeakButton(GetMsg(4278))
        End If

        Exit Sub

ErrHandler:
        Call OCR.Assert(False, "frmDocProps::chkNoEdit_Click()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Handles GotFocus event for chkNoEdit.
    ''' </summary>
    ''' <param name="eventSender"></param>
    ''' <param name="eventArgs"></param>
    ''' <remarks></remarks>
    Private Sub chkNoEdit_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkNoEdit.Enter
        On Error GoTo ErrHandler

        Call OptSpeakButton(GetMsg(4296))

        Exit Sub

ErrHandler:
        Call OCR.Assert(False, "frmDocProps::chkNoEdit_GotFocus()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Handles CheckStateChanged event for chkNoPrint.
    ''' </summary>
    ''' <param name="eventSender"></param>
    ''' <param name="eventArgs"></param>
    ''' <remarks></remarks>
    Private Sub chkNoPrint_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkNoPrint.CheckStateChanged
        On Error GoTo ErrHandler

        If IsInitializing Then Exit Sub
        If DefaultingValues Then Exit Sub
        If chkNoPrint.CheckState <> System.Windows.Forms.CheckState.Unchecked Then
            Call OptSpeakButton(GetMsg(4299))
        Else
            Call OptSpeakButton(GetMsg(4298))
        End If

        Exit Sub

ErrHandler:
        Call OCR.Assert(False, "frmDocProps::chkNoPrint_Click()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Handles GotFocus event for chkNoPrint>
    ''' </summary>
    ''' <param name="eventSender"></param>
    ''' <param name="eventArgs"></param>
    ''' <remarks></remarks>
    Private Sub chkNoPrint_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkNoPrint.Enter
        On Error GoTo ErrHandler

        Call OptSpeakButton(GetMsg(4297))

        Exit Sub

ErrHandler:
        Call OCR.Assert(False, "frmDocProps::chkNoPrint_GotFocus()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Hades the CheckStateChanged event for chkStickyFontBold.
    ''' </summary>
    ''' <param name="eventSender"></param>
    ''' <param name="eventArgs"></param>
    ''' <remarks></remarks>
    Private Sub chkStickyFontBold_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkStickyFontBold.CheckStateChanged
        On Error GoTo ErrHandler

        If IsInitializing Then Exit Sub
        If DefaultingValues Then Exit Sub

        If chkStickyFontBold.CheckState <> System.Windows.Forms.CheckState.Unchecked Then
            Call OptSpeakButton(GetMsg(4315))
        Else : Call OptSpeakButton(GetMsg(4317))
        End If

        Call UpdateSampleDisplays()

        Exit Sub

ErrHandler:
        Call OCR.Assert(False, "frmDocProps::chkStickyFontBold_Click()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Handles GotFocus event for chkStickyFontBold.
    ''' </summary>
    ''' <param name="eventSender"></param>
    ''' <param name="eventArgs"></param>
    ''' <remarks></remarks>
    Private Sub chkStickyFontBold_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkStickyFontBold.Enter
        On Error GoTo ErrHandler

        Call OptSpeakButton(GetMsg(4313))

        Exit Sub

ErrHandler:
        Call OCR.Assert(False, "frmDocProps::chkStickyFontBold_GotFocus()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Handles CheckStateChanged event for chkStickyFontItalic.
    ''' </summary>
    ''' <param name="eventSender"></param>
    ''' <param name="eventArgs"></param>
    ''' <remarks></remarks>
    Private Sub chkStickyFontItalic_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkStickyFontItalic.CheckStateChanged
        On Error GoTo ErrHandler

        If IsInitializing Then Exit Sub
        If DefaultingValues Then Exit Sub

        If chkStickyFontItalic.CheckState <> System.Windows.Forms.CheckState.Unchecked Then
            Call OptSpeakButton(GetMsg(4316))
        Else
            Call OptSpeakButton(GetMsg(4318))
        End If

        Call UpdateSampleDisplays()

        Exit Sub

ErrHandler:
        Call OCR.Assert(False, "frmDocProps::chkStickyFontItalic_Click()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Handles GotFocus event for chkStickyFontItalic.
    ''' </summary>
    ''' <param name="eventSender"></param>
    ''' <param name="eventArgs"></param>
    ''' <remarks></remarks>
    Private Sub chkStickyFontItalic_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkStickyFontItalic.Enter
        On Error GoTo ErrHandler

        Call OptSpeakButton(GetMsg(4319))

        Exit Sub

ErrHandler:
        Call OCR.Assert(False, "frmDocProps::chkStickyFontItalic_GotFocus()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Handles CheckStateChanged for chkTextFontBold.
    ''' </summary>
    ''' <param name="eventSender"></param>
    ''' <param name="eventArgs"></param>
    ''' <remarks></remarks>
    Private Sub chkTextFontBold_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkTextFontBold.CheckStateChanged
        On Error GoTo ErrHandler

        If IsInitializing Then Exit Sub
        If DefaultingValues Then Exit Sub

        If chkTextFontBold.CheckState <> System.Windows.Forms.CheckState.Unchecked Then
            Call OptSpeakButton(GetMsg(4334))
        Else
            Call OptSpeakButton(GetMsg(4336))
        End If

        Call UpdateSampleDisplays()

        Exit Sub

ErrHandler:
        Call OCR.Assert(False, "frmDocProps::chkTextFontBold_Click()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Handles GotFocus event for chkTextFontBold.
    ''' </summary>
    ''' <param name="eventSender"></param>
    ''' <param name="eventArgs"></param>
    ''' <remarks></remarks>
    Private Sub chkTextFontBold_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkTextFontBold.Enter
        On Error GoTo ErrHandler

        Call OptSpeakButton(GetMsg(4332))

        Exit Sub

ErrHandler:
        Call OCR.Assert(False, "frmDocProps::chkTextFontBold_GotFocus()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Handles CheckStateChanged event for chkTextFontItalic.
    ''' </summary>
    ''' <param name="eventSender"></param>
    ''' <param name="eventArgs"></param>
    ''' <remarks></remarks>
    Private Sub chkTextFontItalic_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkTextFontItalic.CheckStateChanged
        On Error GoTo ErrHandler

        If IsInitializing Then Exit Sub
        If DefaultingValues Then Exit Sub

        If chkTextFontItalic.CheckState <> System.Windows.Forms.CheckState.Unchecked Then
            Call OptSpeakButton(GetMsg(4335))
        Else
            Call OptSpeakButton(GetMsg(4337))
        End If

        Call UpdateSampleDisplays()

        Exit Sub

ErrHandler:
        Call OCR.Assert(False, "frmDocProps::chkTextFontItalic_Click()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Handles GotFocus event for chkTextFontItalic.
    ''' </summary>
    ''' <param name="eventSender"></param>
    ''' <param name="eventArgs"></param>
    ''' <remarks></remarks>
    Private Sub chkTextFontItalic_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkTextFontItalic.Enter
        On Error GoTo ErrHandler

        Call OptSpeakButton(GetMsg(4338))

        Exit Sub

ErrHandler:
        Call OCR.Assert(False, "frmDocProps::chkTextFontItalic_GotFocus()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Handles GotFocus event for tbPassword.
    ''' </summary>
    ''' <param name="eventSender"></param>
    ''' <param name="eventArgs"></param>
    ''' <remarks></remarks>
    Private Sub tbPassword_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        On Error GoTo ErrHandler

        Call OptSpeakButton(GetMsg(4281))

        Exit Sub

ErrHandler:
        Call OCR.Assert(False, "frmDocProps::tbPassword_GotFocus()")
        Resume Next
    End Sub


#End Region

#Region " BUTTON EVENT HANDLERS "


#Region " HELP HANDLERS "
    ''' <summary>
    ''' Handles GotFocus event for cmdOptionsHelp.
    ''' </summary>
    ''' <param name="eventSender"></param>
    ''' <param name="eventArgs"></param>
    ''' <remarks></remarks>
    Private Sub cmdOptionsHelp_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOptionsHelp.Enter
        On Error GoTo ErrHandler

        Call OptSpeakButton(GetMsg(1012))

        Exit Sub

ErrHandler:
        Call OCR.Assert(False, "frmDocProps::cmdOptionsHelp_GotFocus()")
        Resume Next
    End Sub

#End Region
#Region " OK HANDLERS "


    ''' <summary>
    ''' Handles the Click event for cmdOptionsOK.
    ''' </summary>
    ''' <param name="eventSender"></param>
    ''' <param name="eventArgs"></param>
    ''' <remarks></remarks>
    Private Sub cmdOptionsOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOptionsOK.Click
        On Error GoTo ErrHandler

        Dim msg As String
        Dim caption As String
        Dim nMsgNum As Short


        ' if they are about to save lockfeatures then warn them !
        If (chkSaveLockFeatures.Enabled And chkSaveLockFeatures.CheckState <> System.Windows.Forms.CheckState.Unchecked) Then

            nMsgNum = 4253 ' This is a darkeye format doc .. bla bla bla
            msg = GetMsg(nMsgNum)
            nMsgNum = 1023 ' ok
            caption = GetMsg(nMsgNum)
            ' Only No keeps the dialog open without saving. Any other answer continues to the
            ' save.
            Dim Style As Integer = MB_YESNO
            Dim IconType As Integer = MB_ICONQUESTION
            Dim holdFormForFocus As Boolean = False ' we want to actually show the form here
            Dim nUserChoice As Integer = DALNELIOBox(msg, caption, Style, IconType, holdFormForFocus, Me.Handle.ToInt32)
            ' DALNELIOBox returns 7 for "No"
            Select Case nUserChoice
                Case IDNO
                    Exit Sub
            End Select
        End If

        Call ClearStatusDisplay()

        caption = GetMsg(4346) ' save changes
        Call OptSpeakButton(caption)

        ' cmdOptionsOK has no DialogResult, so the form closes only through this explicit Close
        ' call. If SaveChanges returns False, the user stays in the dialog.
        If Not SaveChanges() Then
            Exit Sub
        End If

        Call Me.Close()

        Exit Sub

ErrHandler:
        OCR.Assert(False, "frmDocProps::cmdOptionsOK_Click()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Handles GotFocus event for cmdOptionsOK.
    ''' </summary>
    ''' <param name="eventSender"></param>
    ''' <param name="eventArgs"></param>
    ''' <remarks></remarks>
    Private Sub cmdOptionsOK_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOptionsOK.Enter
        On Error GoTo ErrHandler

        Call OptSpeakButton(GetMsg(1010))

        Exit Sub

ErrHandler:
        Call OCR.Assert(False, "frmDocProps::cmdOptionsOK_GotFocus()")
        Resume Next
    End Sub

#End Region
#Region " CANCEL HANDLERS "


    ''' <summary>
    ''' Handles Click event for cmdOptionsCancel.
    ''' </summary>
    ''' <param name="eventSender"></param>
    ''' <param name="eventArgs"></param>
    ''' <remarks></remarks>
    Private Sub cmdOptionsCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOptionsCancel.Click
        On Error GoTo ErrHandler

        ' No setting is written on this path. The document changes only through SaveChanges.
        Call OptionsCancel()

        Call Me.Close()

        Exit Sub

ErrHandler:
        Call OCR.Assert(False, "frmDocProps::cmdOptionsCancel_Click()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Exit Options without perform just say message and just exit
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub OptionsCancel()
        On Error GoTo ErrHandler

        Call TTSshutup()
        Call ClearStatusDisplay()

        Call OptSpeakButton(GetMsg(4266))

        Exit Sub

ErrHandler:
        OCR.Assert(False, "frmDocProps::OptionsCancel()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Handles GotFocus event for cmdOptionsCancel.
    ''' </summary>
    ''' <param name="eventSender"></param>
    ''' <param name="eventArgs"></param>
    ''' <remarks></remarks>
    Private Sub cmdOptionsCancel_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOptionsCancel.Enter
        On Error GoTo ErrHandler

        Call OptSpeakButton(GetMsg(1011))

        Exit Sub

ErrHandler:
        Call OCR.Assert(False, "frmDocProps::cmdOptionsCancel_GotFocus()")
        Resume Next
    End Sub

#End Region
#End Region

#Region " CONTROL CHANGED HANDLERS "


    ''' <summary>
    ''' Handles SelectedIndexChanged for comboStickyBackColor.
    ''' </summary>
    ''' <param name="eventSender"></param>
    ''' <param name="eventArgs"></param>
    ''' <remarks></remarks>
    Private Sub comboStickyBackColor_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboStickyBackColor.SelectedIndexChanged
        On Error GoTo ErrHandler

        If IsInitializing Then Exit Sub
        If DefaultingValues Then Exit Sub

        Call OptSpeakButton(String.Format(GetMsg(10180), Me.comboStickyBackColor.Text))
        Call UpdateSampleDisplays()

        Exit Sub

ErrHandler:
        Call OCR.Assert(False, "frmDocProps::comboStickyBackColor_Click()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Handles GotFocus event for comboStickyBackColor.
    ''' </summary>
    ''' <param name="eventSender"></param>
    ''' <param name="eventArgs"></param>
    ''' <remarks></remarks>
    Private Sub comboStickyBackColor_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboStickyBackColor.Enter
        On Error GoTo ErrHandler

        Call OptSpeakButton(GetMsg(4310))

        Exit Sub

ErrHandler:
        Call OCR.Assert(False, "frmDocProps::comboStickyBackColor_GotFocus()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Handles SelectedIndexChanged for comboStickyFont.
    ''' </summary>
    ''' <param name="eventSender"></param>
    ''' <param name="eventArgs"></param>
    ''' <remarks></remarks>
    Private Sub comboStickyFont_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboStickyFont.SelectedIndexChanged
        On Error GoTo ErrHandler

        If IsInitializing Then Exit Sub
        If DefaultingValues Then Exit Sub

        Call OptSpeakButton(String.Format(GetMsg(10181), Me.comboStickyFont.Text))
        Call UpdateSampleDisplays()

        Exit Sub

ErrHandler:
        Call OCR.Assert(False, "frmDocProps::comboStickyFont_Click()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Handles GotFocus event for comboStickyFont.
    ''' </summary>
    ''' <param name="eventSender"></param>
    ''' <param name="eventArgs"></param>
    ''' <remarks></remarks>
    Private Sub comboStickyFont_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboStickyFont.Enter
        On Error GoTo ErrHandler

        Call OptSpeakButton(GetMsg(4312))

        Exit Sub

ErrHandler:
        Call OCR.Assert(False, "frmDocProps::comboStickyFont_GotFocus()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Handles SelectedIndexChanged for comboStickyFontSize.
    ''' </summary>
    ''' <param name="eventSender"></param>
    ''' <param name="eventArgs"></param>
    ''' <remarks></remarks>
    Private Sub comboStickyFontSize_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboStickyFontSize.SelectedIndexChanged
        On Error GoTo ErrHandler

        If IsInitializing Then Exit Sub
        If DefaultingValues Then Exit Sub

        Call OptSpeakButton(String.Format(GetMsg(10182), Me.comboStickyFontSize.Text))
        Call UpdateSampleDisplays()

        Exit Sub

ErrHandler:
        Call OCR.Assert(False, "frmDocProps::comboStickyFontSize_Click()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Handles GotFocus event for comboStickyFontSize.
    ''' </summary>
    ''' <param name="eventSender"></param>
    ''' <param name="eventArgs"></param>
    ''' <remarks></remarks>
    Private Sub comboStickyFontSize_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboStickyFontSize.Enter
        On Error GoTo ErrHandler

        Call OptSpeakButton(GetMsg(4320))

        Exit Sub

ErrHandler:
        Call OCR.Assert(False, "frmDocProps::comboStickyFontSize_GotFocus()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Handles SelectedIndexChanged for comboStickyForeColor.
    ''' </summary>
    ''' <param name="eventSender"></param>
    ''' <param name="eventArgs"></param>
    ''' <remarks></remarks>
    Private Sub comboStickyForeColor_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboStickyForeColor.SelectedIndexChanged
        On Error GoTo ErrHandler

        If IsInitializing Then Exit Sub
        If DefaultingValues Then Exit Sub

        Call OptSpeakButton(String.Format(GetMsg(10183), Me.comboStickyForeColor.Text))
        Call UpdateSampleDisplays()

        Exit Sub

ErrHandler:
        Call OCR.Assert(False, "frmDocProps::comboStickyForeColor_Click()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Handles GotFocus event for comboStickyForeColor.
    ''' </summary>
    ''' <param name="eventSender"></param>
    ''' <param name="eventArgs"></param>
    ''' <remarks></remarks>
    Private Sub comboStickyForeColor_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboStickyForeColor.Enter
        On Error GoTo ErrHandler

        Call OptSpeakButton(GetMsg(4325))

        Exit Sub

ErrHandler:
        Call OCR.Assert(False, "frmDocProps::comboStickyForeColor_GotFocus()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Handles selected index changed event for comboStickyReadingOrder.
    ''' </summary>
    ''' <param name="eventSender"></param>
    ''' <param name="eventArgs"></param>
    ''' <remarks></remarks>
    Private Sub comboStickyReadingOrder_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboStickyReadingOrder.SelectedIndexChanged
        On Error GoTo ErrHandler

        If IsInitializing Then Exit Sub
        If DefaultingValues Then Exit Sub

        ' The reading order is only spoken here. UpdateSampleDisplays does not use it, so the
        ' sample is not redrawn.
        Call OptSpeakButton(String.Format(GetMsg(10184), Me.comboStickyReadingOrder.Text))

        Exit Sub

ErrHandler:
        Call OCR.Assert(False, "frmDocProps::comboStickyReadingOrder_Click()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Handles GotFocus event for comboStickyReadingOrder.
    ''' </summary>
    ''' <param name="eventSender"></param>
    ''' <param name="eventArgs"></param>
    ''' <remarks></remarks>
    Private Sub comboStickyReadingOrder_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboStickyReadingOrder.Enter
        On Error GoTo ErrHandler

        Call OptSpeakButton(GetMsg(4322))

        Exit Sub

ErrHandler:
        Call OCR.Assert(False, "frmDocProps::comboStickyReadingOrder_GotFocus()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Handles SelectedIndexChanged for comboTextFont.
    ''' </summary>
    ''' <param name="eventSender"></param>
    ''' <param name="eventArgs"></param>
    ''' <remarks></remarks>
    Private Sub comboTextFont_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboTextFont.SelectedIndexChanged
        On Error GoTo ErrHandler

        If IsInitializing Then Exit Sub
        If DefaultingValues Then Exit Sub

        Call OptSpeakButton(String.Format(GetMsg(10185), Me.comboTextFont.Text))
        Call UpdateSampleDisplays()

        Exit Sub

ErrHandler:
        Call OCR.Assert(False, "frmDocProps::comboTextFont_Click()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Handles GotFocus event for comboTextFont.
    ''' </summary>
    ''' <param name="eventSender"></param>
    ''' <param name="eventArgs"></param>
    ''' <remarks></remarks>
    Private Sub comboTextFont_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboTextFont.Enter
        On Error GoTo ErrHandler

        Call OptSpeakButton(GetMsg(4331))

        Exit Sub

ErrHandler:
        Call OCR.Assert(False, "frmDocProps::comboTextFont_GotFocus()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Handles SelectedIndexChanged for comboTextFontSize.
    ''' </summary>
    ''' <param name="eventSender"></param>
    ''' <param name="eventArgs"></param>
    ''' <remarks></remarks>
    Private Sub comboTextFontSize_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboTextFontSize.SelectedIndexChanged
        On Error GoTo ErrHandler

        If IsInitializing Then Exit Sub
        If DefaultingValues Then Exit Sub

        Call OptSpeakButton(String.Format(GetMsg(10186), Me.comboTextFontSize.Text))
        Call UpdateSampleDisplays()

        Exit Sub

ErrHandler:
        Call OCR.Assert(False, "frmDocProps::comboTextFontSize_Click()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Handles GotFocus event for comboTextFontSize.
    ''' </summary>
    ''' <param name="eventSender"></param>
    ''' <param name="eventArgs"></param>
    ''' <remarks></remarks>
    Private Sub comboTextFontSize_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboTextFontSize.Enter
        On Error GoTo ErrHandler

        Call OptSpeakButton(GetMsg(4339))

        Exit Sub

ErrHandler:
        Call OCR.Assert(False, "frmDocProps::comboTextFontSize_GotFocus()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Handles SelectedIndexChanged for comboTextForeColor.
    ''' </summary>
    ''' <param name="eventSender"></param>
    ''' <param name="eventArgs"></param>
    ''' <remarks></remarks>
    Private Sub comboTextForeColor_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboTextForeColor.SelectedIndexChanged
        On Error GoTo ErrHandler

        If IsInitializing Then Exit Sub
        If DefaultingValues Then Exit Sub

        Call OptSpeakButton(String.Format(GetMsg(10187), Me.comboTextForeColor.Text))
        Call UpdateSampleDisplays()

        Exit Sub

ErrHandler:
        Call OCR.Assert(False, "frmDocProps::comboTextForeColor_Click()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Handles GotFocus event for comboTextForeColor.
    ''' </summary>
    ''' <param name="eventSender"></param>
    ''' <param name="eventArgs"></param>
    ''' <remarks></remarks>
    Private Sub comboTextForeColor_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboTextForeColor.Enter
        On Error GoTo ErrHandler

        Call OptSpeakButton(GetMsg(4344))

        Exit Sub

ErrHandler:
        Call OCR.Assert(False, "frmDocProps::comboTextForeColor_GotFocus()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Handles SelectedIndexChanged for comboTextReadingOrder.
    ''' </summary>
    ''' <param name="eventSender"></param>
    ''' <param name="eventArgs"></param>
    ''' <remarks></remarks>
    Private Sub comboTextReadingOrder_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboTextReadingOrder.SelectedIndexChanged
        On Error GoTo ErrHandler

        If IsInitializing Then Exit Sub
        If DefaultingValues Then Exit Sub

        Call OptSpeakButton(String.Format(GetMsg(10188), Me.comboTextReadingOrder.Text))

        Exit Sub

ErrHandler:
        Call OCR.Assert(False, "frmDocProps::comboTextReadingOrder_Click()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Handles GotFocus event for comboTextReadingOrder.
    ''' </summary>
    ''' <param name="eventSender"></param>
    ''' <param name="eventArgs"></param>
    ''' <remarks></remarks>
    Private Sub comboTextReadingOrder_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboTextReadingOrder.Enter
        On Error GoTo ErrHandler

        Call OptSpeakButton(GetMsg(4341))

        Exit Sub

ErrHandler:
        Call OCR.Assert(False, "frmDocProps::comboTextReadingOrder_GotFocus()")
        Resume Next
    End Sub

#End Region 'CONTROL CHANGED HANDLERS

#Region " FORM AND CONTROL LOAD "


    ''' <summary>
    ''' Sets the text for the form and its controls
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoadDesignerText()
        lblDirections.Text = GetMsg(4304)
        cmdOptionsHelp.Text = GetMsg(1002)
        cmdOptionsCancel.Text = GetMsg(1001)
        cmdOptionsOK.Text = GetMsg(1000)
        fraText.Text = GetMsg(4330)
        chkTextFontItalic.Text = GetMsg(4257)
        chkTextFontBold.Text = GetMsg(4255)
        fraTextSample.Text = GetMsg(4301)
        lblTextFontSize.Text = GetMsg(4259)
        lblTextFont.Text = GetMsg(4256)
        lblTextForeColor.Text = GetMsg(4260)
        lblTextReadingOrder.Text = GetMsg(4258)
        fraSticky.Text = GetMsg(4309)
        chkStickyFontItalic.Text = GetMsg(4257)
        chkStickyFontBold.Text = GetMsg(4255)
        fraStickySample.Text = GetMsg(4301)
        lblStickyFontSize.Text = GetMsg(4259)
        lblStickyFont.Text = GetMsg(4256)
        lbStickylBackColor.Text = GetMsg(4262)
        lblStickyForeColor.Text = GetMsg(4260)
        lblStickyOrder.Text = GetMsg(4258)
        fraGeneral.Text = GetMsg(4282)
        chkSaveLockFeatures.Text = GetMsg(4302)
        chkSaveToolbars.Text = GetMsg(4303)
        gbxPassword.Text = GetMsg(4280)
        chkNoPrint.Text = GetMsg(4294)
        chkNoCopy.Text = GetMsg(4292)
        chkNoEdit.Text = GetMsg(4293)
        Text = GetMsg(4276)

        Call LocaleModule.InjectBoundsIntoWinForm(Me)
    End Sub

    ''' <summary>
    ''' Handles Load event for form.
    ''' </summary>
    ''' <param name="eventSender"></param>
    ''' <param name="eventArgs"></param>
    ''' <remarks></remarks>
    Private Sub frmDocProps_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error GoTo ErrHandler

        ' The order matters. InitializeOnePanelBoundsAndText blanks every pane's Text, and
        ' LoadDesignerText then fills in the localized captions. Swapping the two calls would
        ' leave the group box captions empty.
        Call InitializePanelsBoundsAndText()
        Call LoadDesignerText()

        frmUserWarning.DisplayWarning(GetMsg(4254), "DocPropsNoteOptionsWarningDisabled", GetMsg(4276))

        WorkingDoc = ActiveDocumentTag()
        ' A tag below 1 means there is no usable document. The form closes before anything indexes
        ' Document(WorkingDoc). The warning above has already been shown by then.
        If WorkingDoc < 1 Then
            Call Me.Close()
            Exit Sub
        End If

        Call InitCategories()
        Call InitValues()
        ' The form reopens on the pane last shown, because each Show*Options routine stores its
        ' index in nLastDocPropsPane.
        Call ShowTab(nLastDocPropsPane)

        Exit Sub

ErrHandler:
        Call OCR.Assert(False, "frmDocProps::Form_Load()")
        Resume Next
    End Sub

#End Region

#Region " TABS "


    ''' <summary>
    ''' Setup Categories in the TreeView.
    ''' </summary>
    Private Sub InitCategories()
        On Error GoTo ErrHandler
        Dim Msg As String

        With tvCategories
            .HideSelection = False
            .ImageList = CategoryImages
            .Nodes.Clear()


            Msg = GetMsg(4282)
            ' The order in which nodes are added fixes the pane indexes: 0 is general, 1 is sticky
            ' and 2 is text. ShowTab, UpdateCaption, tvCategories_AfterSelect, GoToNextTab and
            ' GoToPreviousTab all rely on this order. The image keys must match the key names set
            ' on CategoryImages.
            .Nodes.Add("general", Msg, "general", "general")

            Msg = GetMsg(4309)
            .Nodes.Add("sticky", Msg, "sticky", "sticky")

            Msg = GetMsg(4330)
            .Nodes.Add("text", Msg, "text", "text")

        End With

        Exit Sub
ErrHandler:
        OCR.Assert(False, "frmDocProps::InitCategories()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Shows the pane specified by nTabID.
    ''' </summary>
    ''' <param name="nTabID"></param>
    ''' <remarks></remarks>
    Private Sub ShowTab(ByVal nTabID As Short)
        On Error GoTo ErrHandler

        ' Only indexes 0 to 2 exist. Any other value returns before the cursor changes, so no wait
        ' cursor is left behind.
        If (nTabID < 0 Or nTabID >= 3) Then Exit Sub ' an invalid tab! ????
        Call SetPointerState(Cursors.WaitCursor)

        ' Assigning SelectedNode raises AfterSelect when the selected node changes. That handler
        ' runs the same caption and pane code as the lines below.
        tvCategories.SelectedNode = tvCategories.Nodes.Item(nTabID) ' Show the correct node selected
        ' The caption must be updated before the pane is shown, because ShowOptionPane speaks the
        ' form's Text.
        Call UpdateCaption(tvCategories.SelectedNode.Index) ' update caption

        Select Case nTabID
            Case 0
                ' General options
                Call ShowGeneralOptions()
            Case 1
                ' Sticky Note options
                Call ShowStickyOptions()
            Case 2
                ' Text note options
                Call ShowTextOptions()
        End Select

        Call SetPointerState(Cursors.Default)

        Exit Sub

ErrHandler:
        OCR.Assert(False, "frmDocProps::ShowTab()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Updates the caption of the form depeding on the selected tab.
    ''' </summary>
    ''' <param name="tabID"></param>
    ''' <remarks></remarks>
    Private Sub UpdateCaption(ByVal tabID As Short)
        On Error GoTo ErrHandler
        Dim Msg As String

        Msg = GetMsg(4276) & ": "
        Select Case tabID
            Case 0
                Msg = Msg & GetMsg(4283)   ' "General Options"
            Case 1
                Msg = Msg & GetMsg(4308)   ' "Sticky Note Options"
            Case 2
                Msg = Msg & GetMsg(4329)   ' "Text Note Options"
        End Select

        Text = Msg

        Exit Sub

ErrHandler:
        OCR.Assert(False, "frmDocProps::UpdateCaption()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Change to one tab to the right.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub GoToNextTab()
        On Error GoTo ErrHandler

        ' The index wraps forward: 2 + 1 = 3 becomes 0.
        nLastDocPropsPane = nLastDocPropsPane + 1
        If (nLastDocPropsPane > 2) Then nLastDocPropsPane = 0
        Call ShowTab(nLastDocPropsPane)

        Exit Sub

ErrHandler:
        Call OCR.Assert(False, "frmDocProps::GoToNextTab()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Change to one tab to the left.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub GoToPreviousTab()
        On Error GoTo ErrHandler

        ' The index wraps backward: 0 - 1 = -1 becomes 2.
        nLastDocPropsPane = nLastDocPropsPane - 1
        If (nLastDocPropsPane < 0) Then nLastDocPropsPane = 2
        Call ShowTab(nLastDocPropsPane)

        Exit Sub

ErrHandler:
        Call OCR.Assert(False, "frmDocProps::GoToPreviousTab()")
        Resume Next
    End Sub
#End Region

#Region "POINTERS"


    ''' <summary>
    ''' Set the form pointer.
    ''' </summary>
    ''' <param name="nPointerType">Pointer to set the form to.</param>
    ''' <remarks></remarks>
    Private Sub SetPointerState(ByVal nPointerType As System.Windows.Forms.Cursor)
        ' Only direct children of the form are changed. Errors on single controls are ignored, so
        ' the loop always finishes.
        On Error Resume Next
        Dim I As Short

        For I = 0 To Me.Controls.Count - 1
            Me.Controls.Item(I).Cursor = nPointerType
        Next I

        Exit Sub

    End Sub

    ''' <summary>
    ''' Speaks the message unless spoken changes are turned off.
    ''' </summary>
    ''' <param name="msg">Message to be spoken.</param>
    ''' <remarks></remarks>
    Private Sub OptSpeakButton(ByRef Msg As String)
        On Error GoTo ErrHandler

        If Not DontSpeakChanges Then
            Call SpeakButton(Msg)
        End If

        Exit Sub

ErrHandler:
        Call OCR.Assert(False, "frmDocProps::OptSpeakButton()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Speaks the message and shows it in the status bar.
    ''' </summary>
    ''' <param name="msg">Message to be spoken and shown in the status bar.</param>
    ''' <remarks></remarks>
    Private Sub OptDisplaySpeakButton(ByRef Msg As String)
        On Error GoTo ErrHandler

        If Not DefaultingValues Then
            Call SpeakButton(Msg)
            Call UpdateStatusDisplay(Msg)
        End If

        Exit Sub

ErrHandler:
        OCR.Assert(False, "frmDocProps::OptDisplaySpeakButton()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Sets the form's pointer back to default.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ActiveOptionsPointers()
        On Error Resume Next
        Dim I As Short

        Me.Cursor = Cursors.Default
        ' The document window's cursor is reset too, because WaitOptionsPointers set it to the
        ' wait cursor.
        Document(WorkingDoc).Cursor = Cursors.Default

        For I = 0 To Me.Controls.Count - 1
            Me.Controls.Item(I).Cursor = Cursors.Default
        Next I

        Exit Sub

    End Sub

    ''' <summary>
    ''' Sets the form's pointer to wait.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub WaitOptionsPointers()
        On Error Resume Next
        Dim I As Short

        ' This returns early when the wait cursor is already set, so repeated calls change
        ' nothing.
        If Me.Cursor Is Cursors.WaitCursor Then
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor
        Document(WorkingDoc).Cursor = Cursors.WaitCursor
        For I = 0 To Me.Controls.Count - 1
            Me.Controls.Item(I).Cursor = Cursors.WaitCursor
        Next I

        Exit Sub

    End Sub
#End Region

    ' =======================================================================================

#Region " PANES "


    ''' <summary>
    ''' Resets position and text of all panes.  
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitializePanelsBoundsAndText()
        Call InitializeOnePanelBoundsAndText(fraGeneral)
        Call InitializeOnePanelBoundsAndText(fraText)
        Call InitializeOnePanelBoundsAndText(fraSticky)
        Call InitializeOnePanelBoundsAndText(fraDirections)
    End Sub

    ''' <summary>
    ''' Resets position and text for a single pane.
    ''' </summary>
    ''' <param name="objPane">The pane whose bounds and text will be reset.</param>
    ''' <remarks></remarks>
    Private Sub InitializeOnePanelBoundsAndText(ByRef objPane As System.Windows.Forms.Control)
        ' All panes are placed at the same position (152, 0), so only visibility decides which one
        ' is shown. The captions blanked here are restored by LoadDesignerText.
        objPane.Left = 152
        objPane.Top = 0
        objPane.Text = ""
    End Sub

    ''' <summary>
    ''' Hides all panes except for the one specifed by <see cref="objPaneToNotHide"/>.
    ''' </summary>
    ''' <param name="objPaneToNotHide"></param>
    ''' <remarks></remarks>
    Private Sub HideAllPanelsButThis(ByRef objPaneToNotHide As Windows.Forms.GroupBox)
        Call HidePanelIfNotSpecifiedPanel(fraGeneral, objPaneToNotHide)
        Call HidePanelIfNotSpecifiedPanel(fraText, objPaneToNotHide)
        Call HidePanelIfNotSpecifiedPanel(fraSticky, objPaneToNotHide)
        Call HidePanelIfNotSpecifiedPanel(fraDirections, objPaneToNotHide)
    End Sub

    ''' <summary>
    ''' Hides <see cref="objPane"/> if it's NOT the same as <see cref="objPaneToNotHide"/>
    ''' </summary>
    ''' <param name="objPane">The pane that will be hidden.</param>
    ''' <param name="objPaneToNotHide">If not found equal to <see cref="objPaneToNotHide"/>, <see cref="objPane"/> will be hidded.</param>
    ''' <remarks></remarks>
    Private Sub HidePanelIfNotSpecifiedPanel(ByRef objPane As System.Windows.Forms.Control, ByRef objPaneToNotHide As System.Windows.Forms.Control)
        ' Panes are matched by Name, not by reference. Passing Nothing hides every pane.
        ' fraDirections is never the pane passed in, so it is always hidden.
        If ((objPaneToNotHide Is Nothing) OrElse (Not objPaneToNotHide.Name.Equals(objPane.Name))) Then
            objPane.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Makes <see cref="objPane"/> visible and sets it's caption in the 
    ''' form's caption bar.
    ''' </summary>
    ''' <param name="objPane">The pane that will be made visible.</param>
    ''' <remarks></remarks>
    Private Sub ShowOptionPane(ByRef objPane As Windows.Forms.GroupBox)
        On Error GoTo ErrHandler

        objPane.Visible = True
        ' This speaks the caption that UpdateCaption built, for example the form title followed by
        ' ": " and the pane name.
        Call SpeakButton(Text)

        Exit Sub

ErrHandler:
        Call OCR.Assert(False, "frmOptions::ShowOptionPane()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Hides all panes except the GeneralOptions pane.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ShowGeneralOptions()
        On Error GoTo ErrHandler

        Call HideAllPanelsButThis(fraGeneral)
        nLastDocPropsPane = 0

        Call ShowOptionPane(fraGeneral)

        Exit Sub

ErrHandler:
        Call OCR.Assert(False, "frmDocProps::ShowGeneralOptions()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Hides all panes except the StickyOptions pane.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ShowStickyOptions()
        On Error GoTo ErrHandler

        Call HideAllPanelsButThis(fraSticky)
        nLastDocPropsPane = 1

        Call ShowOptionPane(fraSticky)

        Exit Sub

ErrHandler:
        Call OCR.Assert(False, "frmDocProps::ShowStickyOptions()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Hides all panes except the TextOptions pane.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ShowTextOptions()
        On Error GoTo ErrHandler

        Call HideAllPanelsButThis(fraText)
        nLastDocPropsPane = 2

        Call ShowOptionPane(fraText)

        Exit Sub

ErrHandler:
        Call OCR.Assert(False, "frmDocProps::ShowTextOptions()")
        Resume Next
    End Sub


    ''' <summary>
    ''' Handler for tvCategories_AfterSelect event. 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tvCategories_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvCategories.AfterSelect
        Dim Node As TreeNode = e.Node
        On Error GoTo ErrHandler

        Call UpdateCaption(tvCategories.SelectedNode.Index)
        Select Case tvCategories.SelectedNode.Index()
            Case 0
                Call ShowGeneralOptions()
            Case 1
                Call ShowStickyOptions()
            Case 2
                Call ShowTextOptions()
        End Select

        Exit Sub

ErrHandler:
        Call OCR.Assert(False, "frmDocProps::tvCategories_AfterSelect()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Returns True if the General Options pane is visible.
    ''' </summary>
    ''' <returns>True if General Options pane is visible, otherwise False.</returns>
    ''' <remarks></remarks>
    Private Function GeneralOptionsActive() As Boolean
        On Error GoTo ErrHandler

        GeneralOptionsActive = fraGeneral.Visible

        Exit Function

ErrHandler:
        OCR.Assert(False, "frmDocProps::GeneralOptionsActive()")
        Resume Next
    End Function

    ''' <summary>
    ''' Returns True if the Sticky Note Options pane is visible.
    ''' </summary>
    ''' <returns>True if Sticky Note Options pane is visible, False otherwise</returns>
    ''' <remarks></remarks>
    Private Function StickyOptionsActive() As Boolean
        On Error GoTo ErrHandler

        StickyOptionsActive = fraSticky.Visible

        Exit Function

ErrHandler:
        OCR.Assert(False, "frmDocProps::StickyOptionsActive()")
        Resume Next
    End Function

    ''' <summary>
    ''' Returns True if the Text Options pane is visible.
    ''' </summary>
    ''' <returns>Ttrue if the Text Options pane is visible, False otherwise</returns>
    ''' <remarks></remarks>
    Private Function TextOptionsActive() As Boolean
        On Error GoTo ErrHandler

        TextOptionsActive = fraText.Visible

        Exit Function

ErrHandler:
        OCR.Assert(False, "frmDocProps::TextOptionsActive()")
        Resume Next
    End Function


#End Region

    ' =======================================================================================


#Region "HELP CLICK ROUTINE"


    ''' <summary>
    ''' Handles the Click event for cmdOptionsHelp.
    ''' </summary>
    ''' <param name="eventSender"></param>
    ''' <param name="eventArgs"></param>
    ''' <remarks></remarks>
    Private Sub cmdOptionsHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOptionsHelp.Click
        On Error GoTo ErrHandler

        Call TTSshutup()
        Call SpeakButton(GetMsg(4305))

        ' The help topic follows whichever pane is visible. If none is visible, no topic opens.
        If fraGeneral.Visible Then
            Call HelpTopic("dboxes/file_menu/db_doc_props_general")
        ElseIf fraSticky.Visible Then
            Call HelpTopic("dboxes/file_menu/db_doc_props_sticky")
        ElseIf fraText.Visible Then
            Call HelpTopic("dboxes/file_menu/db_doc_props_text")
        End If

        Exit Sub
ErrHandler:
        Call OCR.Assert(False, "frmDocProps::cmdOptionsHelp_Click()")
        Resume Next
    End Sub
#End Region
#Region "'BUILD  ROUTINES'"

    ''' <summary>
    ''' Create the Foreground Color Lists
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub BuildForeColorLists()
        On Error GoTo ErrHandler

        Call FillColorCombo(comboStickyForeColor)
        Call FillColorCombo(comboTextForeColor)

        Exit Sub

ErrHandler:
        Call OCR.Assert(False, "frmDocProps::BuildForeColorLists()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Create the Background Color Lists
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub BuildBackColorLists()
        On Error GoTo ErrHandler


        Call FillColorCombo(comboStickyBackColor)

        Exit Sub

ErrHandler:
        Call OCR.Assert(False, "frmDocProps::BuildBackColorLists()")
        Resume Next
    End Sub
    Private Sub FillColorCombo(ByVal comboColor As System.Windows.Forms.ComboBox)
        On Error GoTo ErrHandler


        With comboColor
            .Items.Clear()
            ' There are 16 entries in a fixed order. The selected index is what is stored in the
            ' document and what is passed to GetColor, so adding or reordering entries changes the
            ' meaning of saved colours. The text note sample uses GetColor(15), which is the last
            ' entry.
            .Items.Add(GetMsg(4263))
            .Items.Add(GetMsg(4269))
            .Items.Add(GetMsg(4271))
            .Items.Add(GetMsg(4327))
            .Items.Add(GetMsg(4273))
            .Items.Add(GetMsg(4272))
            .Items.Add(GetMsg(4274))
            .Items.Add(GetMsg(4284))
            .Items.Add(GetMsg(4270))
            .Items.Add(GetMsg(4264))
            .Items.Add(GetMsg(4285))
            .Items.Add(GetMsg(4287))
            .Items.Add(GetMsg(4300))
            .Items.Add(GetMsg(4290))
            .Items.Add(GetMsg(4348))
            .Items.Add(GetMsg(4347))

            .SelectedIndex = 0
        End With
        Exit Sub
ErrHandler:
        Call OCR.Assert(False, "frmDocProps::FillColorCombo")
        Resume Next
    End Sub

    ''' <summary>
    ''' Create the Reading Order List
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub BuildReadingOrderLists()
        On Error GoTo ErrHandler


        Call FillReadingOrderCombo(Me.comboStickyReadingOrder)
        Call FillReadingOrderCombo(Me.comboTextReadingOrder)

        Exit Sub

ErrHandler:
        Call OCR.Assert(False, "frmDocProps::BuildReadingOrderLists")
        Resume Next
    End Sub

    ''' <summary>
    ''' Fills the reading order combobox.
    ''' </summary>
    ''' <param name="combo"></param>
    ''' <remarks></remarks>
    Private Sub FillReadingOrderCombo(ByVal combo As Windows.Forms.ComboBox)
        On Error GoTo ErrHandler

        With combo
            .Items.Clear()
            ' There are six entries. "Manual" is handled by TranslateReadingOrder and
            ' UnTranslateReadingOrder but is not offered here. DefaultReadingOrder then leaves
            ' index 0 selected for it.
            .Items.Add(TranslateReadingOrder("In Place"))
            .Items.Add(TranslateReadingOrder("Before Primary Text"))
            .Items.Add(TranslateReadingOrder("After Primary Text"))
            .Items.Add(TranslateReadingOrder("Before Secondary Text"))
            .Items.Add(TranslateReadingOrder("After Secondary Text"))
            .Items.Add(TranslateReadingOrder("Never Read"))

            .SelectedIndex = 0
        End With

        Exit Sub

ErrHandler:
        OCR.Assert(False, "frmDocProps::FillReadingOrderCombo")
        Resume Next
    End Sub
#End Region


#Region " HELPER FUNCTIONS "


    ''' <summary>
    ''' Assign the default value to the font name
    ''' </summary>
    ''' <param name="objCombo"></param>
    ''' <param name="sValue"></param>
    ''' <remarks></remarks>
    Private Sub DefaultFontName(ByVal objCombo As Windows.Forms.ComboBox, ByVal sValue As String)
        On Error GoTo ErrHandler

        Dim nCounter As Short
        Dim sChkStrg As String

        ' The match is case-insensitive, so a stored "arial" selects "Arial". Index 0 is selected
        ' first, so a name with no match leaves the first font selected.
        sChkStrg = UCase(sValue)
        With objCombo
            .SelectedIndex = 0
            For nCounter = 0 To .Items.Count - 1
                If UCase(objCombo.Items.Item(nCounter)) = sChkStrg Then
                    .SelectedIndex = (nCounter)
                    Exit Sub
                End If
            Next
        End With

        Exit Sub

ErrHandler:
        OCR.Assert(False, "frmDocProps::DefaultFontName()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Assign the default value to font size
    ''' </summary>
    ''' <param name="objCombo"></param>
    ''' <param name="nValue"></param>
    ''' <remarks></remarks>
    Private Sub DefaultFontSize(ByVal objCombo As Windows.Forms.ComboBox, ByVal nValue As Short)
        On Error GoTo ErrHandler

        Dim nCounter As Short

        With objCombo
            .SelectedIndex = 0
            For nCounter = 0 To .Items.Count - 1
                ' The items are strings from "5" to "72", converted to Short for the comparison. A
                ' stored size of 11 has no entry, so the selection stays at "5".
                If (CType(.Items.Item(nCounter), Short) = nValue) Then
                    .SelectedIndex = (nCounter)
                    Exit Sub
                End If
            Next nCounter
        End With

        Exit Sub

ErrHandler:
        OCR.Assert(False, "frmDocProps::DefaultFontSize()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Assign the default value to reading order
    ''' </summary>
    ''' <param name="objCombo"></param>
    ''' <param name="nValue"></param>
    ''' <remarks></remarks>
    Private Sub DefaultReadingOrder(ByVal objCombo As Windows.Forms.ComboBox, ByVal nValue As String)
        On Error GoTo ErrHandler

        Dim nCounter As Short
        Dim sChkStrg As String

        ' The stored value is an untranslated key such as "In Place". It is translated before
        ' matching against the displayed items. An unknown key translates to "", matches nothing,
        ' and leaves index 0 selected.
        sChkStrg = TranslateReadingOrder(nValue)
        With objCombo
            .SelectedIndex = 0
            For nCounter = 0 To .Items.Count - 1
                If CStr(.Items.Item(nCounter)) = sChkStrg Then
                    .SelectedIndex = nCounter
                    Exit Sub
                End If
            Next nCounter
        End With

        Exit Sub

ErrHandler:
        OCR.Assert(False, "frmDocProps::DefaultReadingOrder()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Change the sample display based on the changed value
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdateSampleDisplays()
        On Error GoTo ErrHandler

        Dim nAttrib As System.Drawing.FontStyle

        'Update controls on the left sticky note Page
        With txtStickySample

            .Text = GetMsg(4307)   ' AaBbYyZz
            ' GetColor returns an OLE colour value, which FromOle converts to a Color.
            .ForeColor = System.Drawing.ColorTranslator.FromOle(GetColor(comboStickyForeColor.SelectedIndex))
            .BackColor = System.Drawing.ColorTranslator.FromOle(GetColor(comboStickyBackColor.SelectedIndex))
            nAttrib = FontStyle.Regular
            If (chkStickyFontBold.CheckState = System.Windows.Forms.CheckState.Checked) Then nAttrib = nAttrib Or FontStyle.Bold
            If (chkStickyFontItalic.CheckState = System.Windows.Forms.CheckState.Checked) Then nAttrib = nAttrib Or FontStyle.Italic
            ' The size text is converted with CSng, for example "12" becomes 12.0. Bold and italic
            ' are combined into one style, so both checked gives Bold Or Italic. An empty size
            ' text throws, which is asserted and skipped, leaving the previous font in place.
            .Font = New Font(comboStickyFont.Text, CSng(comboStickyFontSize.Text), nAttrib)
        End With

        'Update controls on the right text note  Page
        With txtTextSample

            .Text = GetMsg(4328)   ' AaBbYyZz
            .ForeColor = System.Drawing.ColorTranslator.FromOle(GetColor(comboTextForeColor.SelectedIndex))
            .BackColor = System.Drawing.ColorTranslator.FromOle(GetColor(15))
            nAttrib = FontStyle.Regular
            If (chkTextFontBold.CheckState = System.Windows.Forms.CheckState.Checked) Then nAttrib = nAttrib Or FontStyle.Bold
            If (chkTextFontItalic.CheckState = System.Windows.Forms.CheckState.Checked) Then nAttrib = nAttrib Or FontStyle.Italic
            .Font = New Font(comboTextFont.Text, CSng(comboTextFontSize.Text), nAttrib)
        End With

        Exit Sub

ErrHandler:
        OCR.Assert(False, "frmDocProps::UpdateSampleDisplays()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Translate the reading order value for display
    ''' </summary>
    ''' <param name="strOrder">Selected order</param>
    ''' <returns>The translated order</returns>
    ''' <remarks></remarks>
    Private Function TranslateReadingOrder(ByRef strOrder As String) As String
        On Error GoTo ErrHandler

        Dim sInPlace As String
        Dim sBeforePrimary As String
        Dim sAterPrimary As String
        Dim sBeforeSecondary As String
        Dim sAfterSecondary As String
        Dim sNeverRead As String
        Dim sManual As String

        ' The function returns "" for any key not listed. The Select Case follows Option Compare
        ' Text, so "in place" also matches "In Place".
        TranslateReadingOrder = ""

        sInPlace = strTransReadingOrderInPlace
        sBeforePrimary = strTransReadingOrderBeforePrimary
        sAterPrimary = strTransReadingOrderAfterPrimary
        sBeforeSecondary = strTransReadingOrderBeforeSecondary
        sAfterSecondary = strTransReadingOrderAfterSecondary
        sManual = strTransReadingOrderManual
        sNeverRead = strTransReadingOrderNeverRead

        Select Case strOrder
            Case "In Place"
                TranslateReadingOrder = sInPlace
            Case "Before Primary Text"
                TranslateReadingOrder = sBeforePrimary
            Case "After Primary Text"
                TranslateReadingOrder = sAterPrimary
            Case "Before Secondary Text"
                TranslateReadingOrder = sBeforeSecondary
            Case "After Secondary Text"
                TranslateReadingOrder = sAfterSecondary
            Case "Manual"
                TranslateReadingOrder = sManual
            Case "Never Read"
                TranslateReadingOrder = sNeverRead
        End Select

        Exit Function

ErrHandler:
        OCR.Assert(False, "frmDocProps::TranslateReadingOrder()")
        Resume Next
    End Function

    ''' <summary>
    ''' Untranslate the reading order value
    ''' </summary>
    ''' <param name="strOrder">The reading order to be unstranlated.</param>
    ''' <returns>The reading order in string format.</returns>
    ''' <remarks></remarks>
    Private Function UnTranslateReadingOrder(ByRef strOrder As String) As String
        On Error GoTo ErrHandler

        ' This is the inverse of TranslateReadingOrder. Display text that matches none of the
        ' translations returns "", and that value is what SaveNotes passes on.
        UnTranslateReadingOrder = ""


        Select Case strOrder
            Case strTransReadingOrderInPlace
                UnTranslateReadingOrder = "In Place"
            Case strTransReadingOrderBeforePrimary
                UnTranslateReadingOrder = "Before Primary Text"
            Case strTransReadingOrderAfterPrimary
                UnTranslateReadingOrder = "After Primary Text"
            Case strTransReadingOrderBeforeSecondary
                UnTranslateReadingOrder = "Before Secondary Text"
            Case strTransReadingOrderAfterSecondary
                UnTranslateReadingOrder = "After Secondary Text"
            Case strTransReadingOrderManual
                UnTranslateReadingOrder = "Manual"
            Case strTransReadingOrderNeverRead
                UnTranslateReadingOrder = "Never Read"
        End Select

        Exit Function

ErrHandler:
        OCR.Assert(False, "frmDocProps::UnTranslateReadingOrder()")
        Resume Next
    End Function

    ''' <summary>
    ''' Build the font combo lists.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub BuildStickyFontLists()
        On Error GoTo ErrHandler

        ' Only the sticky list is checked, but both font combos are filled from the same array.
        ' The two lists therefore show identical fonts in identical order.
        If comboStickyFont.Items.Count Then Exit Sub

        Dim arSupportedFamilies As String() = GetFontFamilyNames().ToArray

        comboStickyFont.Items.AddRange(arSupportedFamilies)
        comboTextFont.Items.AddRange(arSupportedFamilies)

        comboStickyFont.SelectedIndex = 0
        comboTextFont.SelectedIndex = 0

        Exit Sub

ErrHandler:
        Call OCR.Assert(False, "frmDocProps::BuildStickyFontLists()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Build the font size lists
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub BuildStickyFontSizeLists()
        On Error GoTo ErrHandler
        Dim i As Short

        ' If either size list already has items, both are left as they are, so the two lists are
        ' filled only together.
        If comboStickyFontSize.Items.Count Or comboTextFontSize.Items.Count Then Exit Sub

        ' Sizes run from 5 to 10 in steps of 1 (6 entries), then from 12 to 72 in steps of 2 (31
        ' entries), giving 37 in all. For example, index 6 is "12".
        For i = 5 To 10
            comboStickyFontSize.Items.Add(CType(i, String))
            comboTextFontSize.Items.Add(CType(i, String))
        Next i
        For i = 12 To 72 Step 2
            comboStickyFontSize.Items.Add(CType(i, String))
            comboTextFontSize.Items.Add(CType(i, String))
        Next i

        comboStickyFontSize.SelectedIndex = 0
        comboTextFontSize.SelectedIndex = 0

        Exit Sub

ErrHandler:
        Call OCR.Assert(False, "frmDocProps::BuildStickyFontSizeLists()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Handles GotFocus event for txtStickySample.
    ''' </summary>
    ''' <param name="eventSender"></param>
    ''' <param name="eventArgs"></param>
    ''' <remarks></remarks>
    Private Sub txtStickySample_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtStickySample.Enter
        On Error GoTo ErrHandler

        Call OptSpeakButton(GetMsg(4324))

        Exit Sub

ErrHandler:
        Call OCR.Assert(False, "frmDocProps::txtStickySample_GotFocus()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Handles GotFocus event for txtTextSample.
    ''' </summary>
    ''' <param name="eventSender"></param>
    ''' <param name="eventArgs"></param>
    ''' <remarks></remarks>
    Private Sub txtTextSample_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtTextSample.Enter
        On Error GoTo ErrHandler

        Call OptSpeakButton(GetMsg(4343))

        Exit Sub

ErrHandler:
        Call OCR.Assert(False, "frmDocProps::txtTextSample_GotFocus()")
        Resume Next
    End Sub
#End Region

    Private Sub chkSaveLockFeatures_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSaveLockFeatures.CheckStateChanged
        On Error GoTo ErrHandler

        If IsInitializing Then Exit Sub
        If DefaultingValues Then Exit Sub
        If chkSaveLockFeatures.CheckState <> System.Windows.Forms.CheckState.Unchecked Then
            ' The box caption is spoken followed by the message for its new state.
            Call OptSpeakButton(chkSaveLockFeatures.Text & " " & GetMsg(1031))
        Else
            Call OptSpeakButton(chkSaveLockFeatures.Text & " " & GetMsg(1032))
        End If

        Exit Sub

ErrHandler:
        Call OCR.Assert(False, "frmDocProps::chkSaveLockFeatures_CheckStateChanged()")
        Resume Next
    End Sub
    Private Sub chkSaveLockFeatures_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSaveLockFeatures.Enter
        On Error GoTo ErrHandler

        Call OptSpeakButton(chkSaveLockFeatures.Text)

        Exit Sub

ErrHandler:
        Call OCR.Assert(False, "frmDocProps::chkSaveLockFeatures_Enter()")
        Resume Next
    End Sub

    Private Sub chkSaveToolbars_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSaveToolbars.CheckStateChanged
        On Error GoTo ErrHandler

        If IsInitializing Then Exit Sub
        If DefaultingValues Then Exit Sub
        If chkSaveToolbars.CheckState <> System.Windows.Forms.CheckState.Unchecked Then
            Call OptSpeakButton(chkSaveToolbars.Text & " " & GetMsg(1031))
        Else
            Call OptSpeakButton(chkSaveToolbars.Text & " " & GetMsg(1032))
        End If

        Exit Sub

ErrHandler:
        Call OCR.Assert(False, "frmDocProps::chkSaveToolbars_CheckStateChanged()")
        Resume Next
    End Sub
    Private Sub chkSaveToolbars_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSaveToolbars.Enter
        On Error GoTo ErrHandler

        Call OptSpeakButton(chkSaveToolbars.Text)

        Exit Sub

ErrHandler:
        Call OCR.Assert(False, "frmDocProps::chkSaveToolbars_Enter()")
        Resume Next
    End Sub

End Class
