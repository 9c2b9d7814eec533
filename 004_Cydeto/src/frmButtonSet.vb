' A dialog where the user names the toolbar view to save. On load it fills the combo box with the
' existing set names and clears the pending name in Toolbars. OK checks the typed name in order:
' it must not be empty, must be at most 30 characters, and must not match the default set's name.
' Then it asks the user to confirm a replace or a save. Only a confirmed name is passed to
' Toolbars.SetButtonSetName before the form closes. Cancel stores an empty name instead.
Option Compare Text
Option Strict Off
Option Explicit On

Friend Class frmButtonSet
	Inherits System.Windows.Forms.Form
	Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click

        Dim sHelpTopic As String
		
		sHelpTopic = "dboxes/tools_menu/db_save_tbar_view"
		HelpModule.HelpTopic(sHelpTopic)
		
	End Sub
	
	Private Sub cmdSetCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetCancel.Click

        On Error Resume Next

        ' An empty name marks the dialog as dismissed without a save; the form closes even if this
        ' call fails.
        Toolbars.SetButtonSetName("")
      
        Me.Close()
		
	End Sub
	
	Private Sub cmdSetOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetOK.Click

        On Error Resume Next

        Dim sMsg As String, sTitle As String
        Dim iMsgChoice As Integer
        Dim iMsgButtons As Integer
        Dim fReadback As Boolean
        Dim iMsgID As Short
		
		' Each rejected case shows a message box and then calls SwitchToCombo, leaving the form
		' open for another try.
		If comboView.Text = "" Then
			iMsgID = 2079 'Please enter a name this screen style.
            sMsg = LocaleModule.GetMsg(iMsgID)
            sTitle = ""
            iMsgChoice = MB_OK
            iMsgButtons = MB_ICONINFORMATION
            fReadback = False
            ' The first argument is the message body, the second the title, the third the button
            ' style and the fourth the icon; the later calls keep this order even where the
            ' variable names differ.
            ttsModule.DALNELIOBox(sMsg, sTitle, iMsgChoice, iMsgButtons, fReadback, Me.Handle.ToInt32)
            SwitchToCombo()
			
		ElseIf Len(comboView.Text) > 30 Then 
			iMsgID = 2075 'The name of your toolbar set is too long. It can only be 30 letters or less.
            sTitle = LocaleModule.GetMsg(iMsgID)
            sMsg = ""
            iMsgButtons = MB_OK
            iMsgChoice = MB_ICONINFORMATION
            fReadback = False
            ttsModule.DALNELIOBox(sTitle, sMsg, iMsgButtons, iMsgChoice, fReadback, Me.Handle.ToInt32)
            SwitchToCombo()
			
        ElseIf UCase(comboView.Text) = LocaleModule.GetMsg(2073) Then 'if Default
			iMsgID = 2070 'You cannot save over the default set.
            sMsg = LocaleModule.GetMsg(iMsgID)
            sTitle = ""
            iMsgChoice = MB_OK
            iMsgButtons = MB_ICONINFORMATION
            fReadback = False
            ttsModule.DALNELIOBox(sMsg, sTitle, iMsgChoice, iMsgButtons, fReadback, Me.Handle.ToInt32)
            SwitchToCombo()
			
			
		ElseIf Toolbars.ButtonSetExists(comboView.Text) Then
			'Already a set with this name
            iMsgID = 10165 'There is already a toolbar with this name.
            sTitle = System.String.Format(LocaleModule.GetMsg(iMsgID), comboView.Text)
            iMsgID = 2074 ' Do you want to replace "
            sTitle = LocaleModule.GetMsg(iMsgID) & comboView.Text & "'?"
            iMsgID = 10166 ' Replace Toolbar?
            sMsg = LocaleModule.GetMsg(iMsgID)
            iMsgButtons = MB_YESNO '&YesNo
            iMsgChoice = MB_ICONQUESTION 'question
            fReadback = False
            ' Answering No keeps the form open so the name can be edited; any other answer
            ' overwrites the existing set.
            If ttsModule.DALNELIOBox(sTitle, sMsg, iMsgButtons, iMsgChoice, fReadback, Me.Handle.ToInt32) = vbNo Then
                SwitchToCombo()
                Exit Sub
            Else
                Toolbars.SetButtonSetName(comboView.Text)
                Me.Close()
            End If
			
		Else
            iMsgID = 10167 ' Save Toolbar?
            sTitle = System.String.Format(LocaleModule.GetMsg(iMsgID), comboView.Text)
            iMsgID = 2076 ' Save As
            sMsg = LocaleModule.GetMsg(iMsgID)
            iMsgChoice = MB_YESNO '&YesNo
			iMsgButtons = MB_ICONQUESTION 'question
			fReadback = False
            ' Names that are new still need a Yes before they are recorded.
            If ttsModule.DALNELIOBox(sTitle, sMsg, iMsgChoice, iMsgButtons, fReadback, Me.Handle.ToInt32) = vbNo Then
                SwitchToCombo()
                Exit Sub
            Else
                Toolbars.SetButtonSetName(comboView.Text)
                Me.Close()
            End If
		End If
    End Sub

    Private Sub LoadDesignerText()
        Text = LocaleModule.GetMsg(10422) 'Toolbar View
        cmdHelp.Text = LocaleModule.GetMsg(1002) 'help
        cmdSetOK.Text = LocaleModule.GetMsg(1000) 'OK
        cmdSetCancel.Text = LocaleModule.GetMsg(1001) 'Cancel
        lblSet.Text = LocaleModule.GetMsg(2071) '&Toolbar View:
        LocaleModule.InjectBoundsIntoWinForm(Me)
    End Sub

    Private Sub frmButtonSet_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        On Error Resume Next
        ' Errors are ignored, so a failed list load still shows the form with an empty combo box.
        LoadDesignerText()
        Me.Text = LocaleModule.GetMsg(2077) 'view
        LoadButtonSetList()
        ' Clears any name left from an earlier use, so closing the form another way leaves no name
        ' set.
        Toolbars.SetButtonSetName("")

    End Sub
    Private Sub LoadButtonSetList()

        On Error Resume Next
        ' Toolbars.GetButtonSetList fills this array; slot 0 is not shown, and names start at
        ' index 1.
        Dim sSetNames(0) As String
        Dim iLast As Short
        Dim iIndex As Short


        Toolbars.GetButtonSetList(sSetNames)

        Err.Clear()
        iLast = UBound(sSetNames)
        ' An array with no names (upper bound 0) or a failed bound check leaves the combo box
        ' untouched.
        If Err.Number <> 0 Or iLast < 1 Then
            'no need for error message here due to logic in clstoolbar.
            Exit Sub
        End If


        comboView.Items.Clear()
        ' With three names the upper bound is 3, so indices 1 through 3 are added.
        For iIndex = 1 To UBound(sSetNames)
            comboView.Items.Add(sSetNames(iIndex))

        Next


    End Sub

    ''' <summary>
    ''' Focuses the combo box and selects all its text, so typing replaces the rejected name.
    ''' </summary>
    Private Sub SwitchToCombo()
        On Error Resume Next
        With comboView
            .Focus()
            .SelectionStart = 0
            .SelectionLength = Len(.Text)
        End With
    End Sub

End Class
