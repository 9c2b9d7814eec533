' Dialog that sets the starting page number of the active document, which is stored as a page
' offset. Load turns the document's nPageOffset into a check state and a displayed page number. OK
' turns those back into an offset and checks them. When the offset changes, it marks the document
' dirty and refreshes the page selection. For a document that can't be edited, the inputs are
' disabled and OK only closes the dialog.
Option Strict Off
Option Explicit On

Friend Class frmSetPageNumber
	Inherits System.Windows.Forms.Form
	
	Private ActiveTag As Short
	Private bEditable As Boolean
	Private IsInitializing As Boolean = True
	
	Private Sub chkFront_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkFront.CheckStateChanged
		' While IsInitializing is set, changes to the check state are ignored. Otherwise,
		' switching modes relabels the field and resets the page to the lowest value that mode
		' accepts: 0 when checked, 1 when not.
		If IsInitializing Then
			Return
		End If
		
		InitCheckbox()
		If chkFront.CheckState = System.Windows.Forms.CheckState.Checked Then
			txtPage.Text = 0
		Else
			txtPage.Text = 1
		End If
	End Sub
	
	Private Sub InitCheckbox()
		If chkFront.CheckState = System.Windows.Forms.CheckState.Checked Then
			lblPage.Text = GetMsg(8161) 'VB64
		Else
			lblPage.Text = GetMsg(8160) 'VB64
		End If
	End Sub
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		Close()
	End Sub
	
	Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
		HelpTopic("dboxes/view_menu/db_set_page")
	End Sub
	
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		Dim nOffset As Short
		Dim nPage As Short
		Dim nMinPage As Short
		Dim nLowestPage As Short
		
		' When the document is not editable, nothing is validated or stored and the dialog just
		' closes.
		If bEditable Then
			With Document(ActiveTag)
				nMinPage = 1
				
				If Not IsNumeric(txtPage.Text) Then
					PageError(nMinPage)
					SelectPageText()
					Exit Sub
				End If
				
				nPage = CShort(txtPage.Text)
				' Checked mode stores the page as a non-positive offset, so page 3 becomes -3.
				' Unchecked mode stores page minus one, so page 5 becomes 4. Load reverses both
				' mappings.
				If chkFront.CheckState = System.Windows.Forms.CheckState.Checked Then
					nOffset = -nPage
					nLowestPage = 0
				Else
					nOffset = nPage - nMinPage
					nLowestPage = 1
				End If
				
				' Values below the mode's lowest page report an error and keep the dialog open
				' with the text selected.
				If nPage < nLowestPage Then
					PageError(nMinPage)
					SelectPageText()
					Exit Sub
				End If
				
				Me.Hide()
				
				' The document is marked dirty and the page selection refreshed only when the
				' offset actually changes.
				If .nPageOffset <> nOffset Then
					.nPageOffset = nOffset
					.MarkDirty()
					UpdatePageSelection(ActiveTag)
				End If
			End With
		End If
		
		Close()
	End Sub
	
	Private Sub SelectPageText()
		
		' Errors while focusing or selecting the text are ignored rather than raised.
		On Error Resume Next 'NOTE!!! The On Error statement does not propogate to class level
		
		With txtPage
			.Focus()
			.SelectionStart = 0
			.SelectionLength = Len(.Text)
		End With
		
	End Sub
	
	Private Sub PageError(ByVal nPage As Short)
		Dim cmd As String
		Dim val As String
		Dim Buttons As Integer
		Dim nButtons As Integer
		
		Const DLG_DEFAULT_BUTTON1 As Integer = &H0s
		Const DLG_ERROR_ICON As Integer = &H40s
		
		' Both branches pass the same argument order: the mode's message, an empty second text,
		' the default-button flag, the error-icon flag and this form's handle.
		If chkFront.CheckState = System.Windows.Forms.CheckState.Checked Then
			cmd = GetMsg(8163)  'VB64
			val = ""
			nButtons = DLG_DEFAULT_BUTTON1
			Buttons = DLG_ERROR_ICON
			DALNELIOBox(cmd, val, nButtons, Buttons, False, Me.Handle.ToInt32)
		Else
			val = GetMsg(8164) 'VB64
			cmd = ""
			Buttons = DLG_DEFAULT_BUTTON1
			nButtons = DLG_ERROR_ICON
			DALNELIOBox(val, cmd, Buttons, nButtons, False, Me.Handle.ToInt32)
		End If
	End Sub
	
	Private Sub LoadDesignerText()
		
		Me.Text = GetMsg(8166) 'VB64
		cmdHelp.Text = GetMsg(1002) 'VB64
		chkFront.Text = GetMsg(8162) 'VB64
		cmdCancel.Text = GetMsg(1001) 'VB64
		cmdOK.Text = GetMsg(1000) 'VB64
        InjectBoundsIntoWinForm(Me)
    End Sub

    Private Sub frmSetPageNumber_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        LoadDesignerText()

        Dim cmd As String
        Dim val As String
        Dim nButtons As Integer
        Dim Buttons As Integer

        Const DLG_DEFAULT_BUTTON1 As Integer = &H0s
        Const DLG_ERROR_ICON As Integer = &H40s

        ActiveTag = ActiveDocumentTag()
        ' A tag of zero or less means there is no active document, so an error is shown and the
        ' dialog closes.
        If ActiveTag <= 0 Then
            cmd = GetMsg(8165) 'VB64
            val = ""
            nButtons = DLG_DEFAULT_BUTTON1
            Buttons = DLG_ERROR_ICON
            DALNELIOBox(cmd, val, nButtons, Buttons, False, Me.Handle.ToInt32)
            Me.Close()
            Exit Sub
        End If

		With Document(ActiveTag)

			bEditable = .IsEditable()
			chkFront.Enabled = bEditable
			txtPage.Enabled = bEditable

			' A negative offset means checked mode, and the page shown is its negation. Otherwise
			' the page shown is the offset plus one.
			If .nPageOffset < 0 Then
				chkFront.CheckState = System.Windows.Forms.CheckState.Checked
				txtPage.Text = CStr(-.nPageOffset)
			Else
				chkFront.CheckState = System.Windows.Forms.CheckState.Unchecked
				txtPage.Text = CStr(.nPageOffset + 1)
			End If

		End With

		InitCheckbox()
		SelectPageText()

	End Sub
End Class
