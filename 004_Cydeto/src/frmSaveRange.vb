' Asks for a page range to save from the active document, checks it and reports success through
' shared globals. On load it clears boolSavePartialOK, records the active document tag and fills
' the boxes with the current page and the last page. OK converts both boxes into
' SaveRangeStartPageNum and SaveRangeEndPageNum, offset by the document's nPageOffset, and tests
' them against the text or section page count. Only a range in bounds and in order sets
' boolSavePartialOK to True.
Imports VB = Microsoft.VisualBasic
Friend Class frmSaveRange
	
	''' <summary>
	''' Document tag captured at load, used by OK to find the document and its page counts.
	''' </summary>
	Dim ActiveTag As Short

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Close()

    End Sub

    Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
        HelpTopic("dboxes/file_menu/db_partial")

    End Sub

	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		Dim cDoc As frmChildDoc
        Dim PageString As String, MaxPages As Short, LastPageString As String

        ' A runtime error asserts and then resumes at the statement after the failing one.
        On Error GoTo ErrHandle

        cDoc = Document(ActiveTag)

        ' ConvertPageNum writes into the shared start global; a False return goes to the range
        ' message.
        If Not ConvertPageNum(txtFrom.Text, SaveRangeStartPageNum, cDoc.nPageOffset) Then
            GoTo NumErrSR
        End If

        If Not ConvertPageNum(txtTo.Text, SaveRangeEndPageNum, cDoc.nPageOffset) Then
            GoTo NumErrSR
        End If

        ' get rid of negative numbers, zeroes, ...
        If SaveRangeStartPageNum < 1 + cDoc.nPageOffset Then
            GoTo NumErrSR
        End If
        ' per specs (2/01 internal email) check if page range includes
        '  text only, or both text/image
        If Not cDoc.FormFileIsDALNELIOFile And cDoc.IsDisplayingText Then
            ' check text page range
            If SaveRangeEndPageNum > TextBoxPages(ActiveTag) + cDoc.nPageOffset _
             Or SaveRangeStartPageNum <= cDoc.nPageOffset Then
                ' With nPageOffset 2 and 10 text pages, valid numbers run 3 to 12, so 13 or 2
                ' fails.
                GoTo NumErrSR
            End If
        Else ' check page range of both
            If SaveRangeEndPageNum > cDoc.CurrentSection.pages.count + cDoc.nPageOffset _
             Or SaveRangeStartPageNum <= cDoc.nPageOffset Then
                GoTo NumErrSR
            End If
        End If

        Me.Hide()

        ' The form is already hidden, so a reversed range shows a message and leaves without
        ' closing, with boolSavePartialOK still False.
        If SaveRangeEndPageNum < SaveRangeStartPageNum Then
            DALNELIOBox(GetMsg(8103), 0, vbExclamation, 0, Me.Handle.ToInt32)
            Exit Sub
        End If
        boolSavePartialOK = True
        Me.Close()

        Exit Sub

NumErrSR:
        ' A negative offset puts the first page at or below zero, so it is shown as the bracketed
        ' raw page 1.
        If cDoc.nPageOffset < 0 Then
            PageString = "(1)"
        Else
            PageString = CStr(1 + cDoc.nPageOffset)
        End If

        MaxPages = GetMaxPages(ActiveTag)

        ' With offset -3 and 2 pages the sum is -1, so the message shows "(2)".
        If MaxPages + cDoc.nPageOffset > 0 Then
            LastPageString = MaxPages + cDoc.nPageOffset
        Else
            LastPageString = "(" & CStr(MaxPages) & ")"
        End If
        DALNELIOBox(GetMsg(8101) & PageString & GetMsg(1018) & LastPageString & ".", "", MB_OK, vbExclamation, False, Me.Handle.ToInt32)

        With txtFrom
            .Focus()
            .SelectionStart = 0
            .SelectionLength = Len(.Text)

        End With
        cDoc = Nothing

        Exit Sub
ErrHandle:
        OCR.Assert(False, "frmSaveRange: cmdOK_Click")
        Resume Next
    End Sub

    Private Sub LoadDesignerText()
        With Me
            .Text = GetMsg(8102)
        End With

        cmdHelp.Text = GetMsg(1002)
        cmdCancel.Text = GetMsg(1001)
        cmdOK.Text = GetMsg(1000)

        lblTo.Text = GetMsg(8104)
        lblFrom.Text = GetMsg(8100)

        '-----------------------------------------------------------------------------
        'Inject Bounds into Window forms
        '-----------------------------------------------------------------------------
        InjectBoundsIntoWinForm(Me)
    End Sub
	
	Private Sub frmSaveRange_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim cDoc As frmChildDoc

        LoadDesignerText()

		' Cleared first, so closing by any path other than a valid OK reports failure.
		boolSavePartialOK = False
		
		ActiveTag = ActiveDocumentTag
		
		If ActiveTag <= 0 Then
            DALNELIOBox(GetMsg(4773), "", MB_OK, vbInformation, False, Me.Handle.ToInt32)
            Me.Close()
            Exit Sub
        End If
        ' Start defaults to the current text page; end defaults to the last page.
        txtFrom.Text = GetFeatureText(TextFeature.TextPage)
        cDoc = Document(ActiveTag)    ' reduce redundancy
        ' per specs (2/01 internal email) check if the doc should
        '  have the entire text range or if page range includes
        '  text/image
        If Not cDoc.FormFileIsDALNELIOFile And cDoc.IsDisplayingText Then
            txtTo.Text = CStr(TextBoxPages(ActiveTag) + cDoc.nPageOffset)
        Else
            txtTo.Text = CStr(cDoc.CurrentSection.pages.count + cDoc.nPageOffset)
        End If
		cDoc = Nothing
	End Sub
End Class
