Option Strict On
Option Explicit On
Option Infer Off

Imports AxACCESSIBLEIMAGELib
Imports AxTEXTREPLACERLib
Imports FILESYSTEMLib


Module GUIModule

    ''' <summary>
    ''' Cut and Copy follow the document's copy protection and e-content status, while Paste is
    ''' always enabled.
    ''' </summary>
    Public Sub AllowEditAll()
        Dim bCopyAllowed As Boolean
        bCopyAllowed = IsCopyAllowed()
        EnableCut(bCopyAllowed)
        EnableCopy(bCopyAllowed)
        EnablePaste(True)
    End Sub

    ''' <summary>
    ''' Read-only state: Cut and Paste are always off.
    ''' </summary>
    Public Sub AllowEditCopyOnly()
        Dim bCopyAllowed As Boolean
        bCopyAllowed = IsCopyAllowed()
        EnableCut(False)
        EnableCopy(bCopyAllowed)
        EnablePaste(False)
    End Sub

    Public Sub AllowEditNone()
        EnableCut(False)
        EnableCopy(False)
        EnablePaste(False)
    End Sub

    Public Sub AllowEditPaste(ByVal Enable As Boolean)
        EnablePaste(Enable)
    End Sub

    Public Sub EnableCut(ByVal Enable As Boolean)
        EnableFeature(ButtonFeature.EditCut, Enable)
    End Sub

    Public Sub EnableCopy(ByVal Enable As Boolean)
        EnableFeature(ButtonFeature.EditCopy, Enable)
    End Sub

    Public Sub EnablePaste(ByVal Enable As Boolean)
        EnableFeature(ButtonFeature.EditPaste, Enable)
    End Sub

    ''' <summary>
    ''' DocTag zero or less means no document. The zone and header-footer editors and the epub
    ''' reader keep their own key handling, so nothing is changed for them.
    ''' </summary>
    Public Sub CheckEditState(ByVal DocTag As Short)
        If DocTag > 0 Then
            ' A positive tag with no document is taken as a window being closed. It is left alone
            ' rather than reset to not-editing.
            If Document(DocTag) Is Nothing Then ' Assume Document is closing
                Exit Sub
            End If
        End If
        If DocTag <= 0 Then
            ChangeGUINotEditing(DocTag)
            Exit Sub
        End If
        If ZoneEditor.ZoneDoc = DocTag Then Exit Sub ' Cold keys are in effect
        If HFEditor.HFDoc = DocTag Then Exit Sub ' Cold keys are in effect
        Dim doc As frmChildDoc, bClipboardContainsTextImage As Boolean
        doc = Document(DocTag)
        If doc.GetDocView = frmChildDoc.DOCVIEW.epubReader Then Exit Sub ' Cold keys are in effect
        If Not doc.IsEditable Or doc.bFocusSplitTextbox3 Then
            ' Cold keys are in effect
            ChangeGUINotEditing(DocTag)
            CheckFeature(ButtonFeature.EnableEditing, False)
        Else
            ChangeGUIEditing(DocTag)
            CheckFeature(ButtonFeature.EnableEditing, True)
        End If
        ' A selected note overrides the Cut and Copy state set above, following the annotation
        ' popup items. E-content files never allow cut or copy.
        If doc.objSelectedNote IsNot Nothing Then
            ' Now selected GUI based upon the note type
            doc.CheckStickyOrTextNoteEditOptions(doc.objSelectedNote)
            EnableCut(mnuAnnPopupCut.Enabled And Not doc.eContentFile)
            EnableCopy(mnuAnnPopupCopy.Enabled And Not doc.eContentFile)
            EnablePaste(mnuAnnPopupPaste.Enabled)
        End If
        UpdateLanguageControl(DocTag)

        ' From here any error falls to lblDefaultEditMode, which disables Paste.
        On Error GoTo lblDefaultEditMode

        ' Brainstorm and outline views decide Paste themselves and skip the clipboard check.
        If (doc.GetDocView = frmChildDoc.DOCVIEW.brainstorm) Then
            'This code assumes that if Ann2, then the pictureboxPic control is active
            'This control is supported for Paste
            AllowEditPaste(doc.DgmPasteOK)
            Exit Sub
        End If

        If (doc.GetDocView = frmChildDoc.DOCVIEW.outline) Then
            AllowEditPaste(True)
            Exit Sub
        End If
        ' Clipboard operations are available in the pop-up menu system
        ' Paste 2013-08: Replace .GetText with .ContainsText because of unhandled exception:
        'This code path will result in an exception if the clipboard contains Non-2-byte characters
        bClipboardContainsTextImage = My.Computer.Clipboard.ContainsText Or
                                      My.Computer.Clipboard.ContainsImage Or
                                      My.Computer.Clipboard.ContainsImage

        'Paste 2013-10 Don't allow paste when textbox3 has focus.
        ' Paste 2013-08-09: If the notes textbox has a text note selected, enable Paste
        Dim bAllowPaste As Boolean = (doc.IsDisplayingText() Or doc.objSelectedNote IsNot Nothing) And
                                        doc.IsEditable() And
                                        bClipboardContainsTextImage And
                                        Not doc.bFocusSplitTextbox3

        ' Second chance for pasting a picture, allowed only when the active text box is the note
        ' box or TextBox2.
        If Not bAllowPaste Then
            ' Setting for Pasting a Picture
            bAllowPaste = (doc.IsDisplayingPicture And
                                        bClipboardContainsTextImage) And
                                        (doc.TextBox Is doc.noteTextBox Or
                                        doc.TextBox Is doc.TextBox2)
        End If
        AllowEditPaste(bAllowPaste)

        doc = Nothing
        Exit Sub

lblDefaultEditMode:
        'Default to cold keys if an error path is followed
        AllowEditPaste(False)
    End Sub

    Public Sub FileMenus()
        SetFileGUIState(ActiveDocumentTag2, False)
        gReadDocTag = ActiveDocumentTag2
        gReadingEnabled = True
    End Sub

    Public Sub NoFileMenus()
        ' No FileMenus come into play when a document is selected.
        ' Instead, various menu items and toolbar buttons available.
        ChangeGUIFileType(ActiveDocumentTag2, NoFileType, False)
        ClearStatusDisplay()
        gReadingEnabled = False
        ' Match quick access toolbar
        If Not gTopRibbonVisible Then ForceTopRibbonVisible()
    End Sub

    Public Sub EnablePictureDisplayGUI(ByVal Enable As Boolean)
    End Sub

    ''' <summary>
    ''' A tag of zero means the active document. With no active document, copy is allowed.
    ''' </summary>
    Public Function IsCopyAllowed(Optional ByVal DocIndex As Short = 0) As Boolean
        IsCopyAllowed = True
        If DocIndex <= 0 Then DocIndex = ActiveDocumentTag2()
        If DocIndex > 0 Then
            IsCopyAllowed = Not Document(DocIndex).CopyProtected And Not Document(DocIndex).eContentFile
        End If
    End Function

    ''' <summary>
    ''' A tag of zero means the active document. With no active document, printing is allowed.
    ''' </summary>
    Public Function IsPrintAllowed(Optional ByVal DocIndex As Short = 0) As Boolean
        IsPrintAllowed = True
        If DocIndex <= 0 Then DocIndex = ActiveDocumentTag2()
        If DocIndex > 0 Then
            IsPrintAllowed = Not Document(DocIndex).NoPrinting
        End If
    End Function


    ' Return true if a modal form owns gui focus
    '
    Function ModalDialogHasFocus(Optional ByVal formType As System.Type = Nothing) As Boolean
        If formType Is Nothing Then ' If not type provided
            ' Replaces using Screen.ActiveForm.Modal
            If nMsgBoxesOpen > 0 Then Return True
            If gFileDialogOpen Then Return True
        End If

        ' Forms owned by another thread are skipped, because Windows Forms properties must be read
        ' on the owning thread.
        For Each frm As Form In Application.OpenForms
            If frm.InvokeRequired Then
            Else
                If frm.Modal AndAlso frm.Visible Then
                    ' Returns at the first visible modal form. With a type given, modal forms of
                    ' other types are skipped until a matching form is found.
                    If formType Is Nothing OrElse frm.[GetType]() Is formType Then Return True
                End If
            End If
        Next
        Return False
    End Function

End Module
