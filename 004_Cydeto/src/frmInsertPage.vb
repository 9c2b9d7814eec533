Option Strict Off
Option Explicit On
Friend Class frmInsertPage
    Inherits System.Windows.Forms.Form
    ' Purpose: Move the current page to a specified place in the document
	
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		'UPGRADE_NOTE: Unload was upgraded to System.Windows.Forms.Form.Close. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
		Me.Close()
	End Sub
	
	Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
		HelpTopic("dboxes/edit_menu/db_move_pages")
	End Sub
	
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		On Error GoTo L1
		
		Dim CurPageNo As Short
		Dim DocTotalPages As Short
		Dim MovePageNo As Short
		With Document(ActiveDocumentTag)
			DocTotalPages = .CurrentSection.Pages.count
			' The typed number is a displayed page number; subtracting nPageOffset turns it into a
			' position within the section, so with offset 2, typing 5 gives 3. Text that is empty
			' or not a number makes CShort fail and lands at L1.
			MovePageNo = CShort(txtPage.Text) - .nPageOffset
			If MovePageNo < 1 Then
				'It should work fine when you type in any page number less than or equal to 0.
				GoTo L1
				
			ElseIf MovePageNo > DocTotalPages Then 
				'It should work fine when you type in any page number more than the total page number (DocTotalPages).
				GoTo L1
			Else
				' Read before MovePage, so this is the moved page's number from before the move.
				CurPageNo = .CurrentPage.PageNumber
				.CurrentSection.Pages.MovePage(MovePageNo, CurPageNo)
			End If
			Call GoToPage(ActiveDocumentTag, CurPageNo - 1, False, False)
			.MarkDirty()
		End With
		
		'UPGRADE_NOTE: Unload was upgraded to System.Windows.Forms.Form.Close. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
		Me.Close()
		Exit Sub
		
L1: 
		' Keeps an error inside the message or refocus from being raised again.
		On Error Resume Next
		
		' The range is given in displayed numbers, from 1 + offset to total + offset.
		Call DALNELIOBox(String.Format(GetMsg(10190), 1 + Document(ActiveDocumentTag).nPageOffset, DocTotalPages + Document(ActiveDocumentTag).nPageOffset), "", MB_OK, MB_ICONERROR, False, Me.Handle.ToInt32)
		With txtPage
			' Selecting the whole entry lets the user type a new number straight over it.
			.Focus()
			.SelectionStart = 0
			.SelectionLength = Len(.Text)
		End With
	End Sub
	
	Private Sub frmInsertPage_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		LoadDesignerText()
		With Document(ActiveDocumentTag)
			
			lblPage2.Text = String.Format(GetMsg(10194), .CurrentPage.PageNumber + .nPageOffset)
		End With
		txtPage.Text = ""
	End Sub
	
	Private Sub LoadDesignerText()
		Me.Text = GetMsg(4882) ' Move existing page
		cmdHelp.Text = GetMsg(1002) ' &Help
		
		cmdCancel.Text = GetMsg(1001) ' Cancel
		cmdOK.Text = GetMsg(1000) ' OK
		lblPage.Text = GetMsg(4881) ' &Put page
		
		InjectBoundsIntoWinForm(Me)
	End Sub
End Class
