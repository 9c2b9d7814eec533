''' <summary>
''' Moves the active document to a page number the user types. Load records the active document tag
''' and closes the dialog with a message when there is no document or at most one page. OK converts
''' the typed text using the document's page offset and checks it against the text-box page count
''' when text is shown, or else the current section's page count. A valid number is passed to
''' GoToPage with the offset removed; an invalid one shows the allowed range and reselects the
''' entry.
''' </summary>
Friend Class frmGoToPage
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Document tag captured in Load and used by OK to index Document.
	''' </summary>
	Dim ActiveTag As Short
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click

		Me.Close()
	End Sub
	
    Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click

		HelpTopic("dboxes/view_menu/db_goto_page")
	End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Dim iPage As Integer
        On Error GoTo ErrHandler
        Dim nMaxPages As Short
        Dim sMin, sMax As String
        With Document(ActiveTag)
            If ConvertPageNum(txtPage.Text, iPage, .nPageOffset) Then
                ' Shown page numbers are shifted by nPageOffset. With offset 2, typing 5 goes to
                ' internal page 3, and any entry at or below 2 is rejected.
                If Not iPage < (1 + .nPageOffset) Then
                    If Not (.FormFileIsDALNELIOFile) And (.IsDisplayingText) Then ''added condition (.IsDisplayingText) so it doesn't take the scan page case
                        If Not (iPage > TextBoxPages(ActiveTag) + .nPageOffset Or iPage <= .nPageOffset) Then
                            ' The dialog is hidden before the jump and closed after it. Exit Sub
                            ' skips the range message below.
                            Me.Hide()
                            GoToPage(ActiveTag, CShort(iPage - .nPageOffset), False, False)
                            Me.Close()
                            Exit Sub
                        End If
                    Else
                        If Not (iPage > .CurrentSection.Pages.count + .nPageOffset Or iPage <= .nPageOffset) Then
                            Me.Hide()
                            GoToPage(ActiveTag, CShort(iPage - .nPageOffset), False, False)
                            Me.Close()
                            Exit Sub
                        End If
                    End If
                End If
            End If
            'OK, if we got this far than the number entered was invalid
            If .nPageOffset >= 0 Then
                sMin = CStr(1 + .nPageOffset)
            Else
                sMin = "(1)"
            End If

            nMaxPages = GetMaxPages(ActiveTag)
            ' When the offset pushes the top page to zero or below, the raw count is shown in
            ' brackets; for example, 2 pages with offset -5 gives "(2)".
            If nMaxPages + .nPageOffset > 0 Then
                sMax = CStr(nMaxPages + .nPageOffset)
            Else
                sMax = "(" & nMaxPages & ")"
            End If
            DALNELIOBox(String.Format(GetMsg(10193), sMin, sMax), "", MB_OK, MB_ICONEXCLAMATION, False, Me.Handle.ToInt32())

            ' Selecting the whole entry lets the user retype straight away.
            With txtPage
                .Focus()
                .SelectionStart = 0
                .SelectionLength = Len(.Text)
            End With
        End With
        Exit Sub
' After the assertion, Resume Next continues with the statement after the one that failed, so a
' failure does not abort the handler.
ErrHandler:
        OCR.Assert(False, "frmGotoOage: cmdOK_Click")
        Resume Next
    End Sub
	
	Private Sub LoadDesignerText()
		
		Me.Text = GetMsg(4772) ' Go To Page...
		cmdHelp.Text = GetMsg(1002) ' Help	cmdHelp
		cmdCancel.Text = GetMsg(1001) ' Cancel	cmdCancel
		cmdOK.Text = GetMsg(1000) ' OK	cmdOK
		lblPage.Text = GetMsg(4771) ' &Page:	lblPage
		InjectBoundsIntoWinForm(Me)
	End Sub
	
    Private Sub frmGoToPage_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        LoadDesignerText()

        ActiveTag = ActiveDocumentTag()

        If ActiveTag <= 0 Then
            DALNELIOBox(GetMsg(4773), "", MB_OK, MB_ICONINFORMATION, False, Me.Handle.ToInt32())
            Me.Close()
            Exit Sub
        End If

        ' With one page or none there is nowhere to go, so the dialog closes right after the
        ' message.
        If GetMaxPages(ActiveTag) <= 1 Then
            DALNELIOBox(GetMsg(4775), "", MB_OK, MB_ICONINFORMATION, False, Me.Handle.ToInt32())
            Me.Close()
        End If

    End Sub
End Class
