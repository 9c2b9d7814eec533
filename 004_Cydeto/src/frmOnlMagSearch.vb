' Runs a dialog that builds an online magazine search from a title phrase and an optional start
' and end month and year, and lets the user pick which sites to search. Load restores the fields
' and query from the gOnlSearch* globals and builds the site list from frmOnline.objOnlineMagSites
' and the saved arrOnlMagSites entries. Edits rebuild a read-only query text through RebuildQuery.
' OK writes the fields back to the globals, saves the site choices and sets gOnlSearchReturn to 1.
' Every other way of closing leaves it at 2, which Load sets.
Option Strict Off
Option Explicit On
Friend Class frmOnlMagSearch
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' True during Load and RebuildQuery, so the TextChanged handlers skip rebuilding the query
	''' while fields are being filled in. The combo box handlers do not check it.
	''' </summary>
	Private initializingForm As Boolean
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		ClearStatusDisplay()
		' 2 tells the caller the dialog was cancelled; cmdOK_Click sets 1 instead.
		gOnlSearchReturn = 2
		Me.Close()
	End Sub
	
    Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
        Dim HelpTopic_Renamed As String

        HelpTopic_Renamed = "dboxes/online_menu/db_online_magazine_search"
        Call HelpTopic(HelpTopic_Renamed)

    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        On Error GoTo ErrorHandler

        Dim intSelIndex As Short
        Dim MsgText As String
        Dim MsgKey As Short
        Dim intCount As Short

        If Len(txtQuery.Text) = 0 Then
            Call RebuildQuery()
        End If

        If Len(txtQuery.Text) = 0 Then
            MsgKey = 6835
            MsgText = GetMsg(MsgKey)
            Call UpdateStatusDisplay(MsgText)
        Else
            'Check if any sites were selected
            intCount = lvwMagSites.Items.Count - 1
            ' The loop stops at the first checked site. If none is checked, intSelIndex ends at
            ' intCount + 1. For example, 3 unchecked items end with 3 > 2, which the next test
            ' treats as no site selected.
            For intSelIndex = 0 To intCount
                If lvwMagSites.Items.Item(intSelIndex).Checked = True Then Exit For
            Next

            If intSelIndex > intCount Then
                MsgKey = 6833
                MsgText = GetMsg(MsgKey)
                Call UpdateStatusDisplay(MsgText)
                Call lvwMagSites.Focus()
            Else
                ' Runs before the globals are set, so arrOnlMagSites and the shared site
                ' collection match the checkboxes before the dialog closes.
                Call UpdateSiteSelection()

                'Update global search variables
                gOnlSearchPrimarySearchString = txtSVal1.Text

                gOnlSearchStartDateMonthIndex = comboSVar2.SelectedIndex
                gOnlSearchStartDateYear = txtSVal2.Text
                gOnlSearchEndDateMonthIndex = comboSVar3.SelectedIndex
                gOnlSearchEndDateYear = txtSVal3.Text

                gOnlSearchQuery = txtQuery.Text
                ' InStr returns a position, and any nonzero value counts as True. RebuildQuery
                ' lowercases the title, so a title containing "date" does not trigger the rewrite.
                If InStr(gOnlSearchQuery, "Date") Then
                    gOnlSearchQuery = FormatQuery(gOnlSearchQuery)
                End If

                gOnlSearchReturn = 1
                Me.Close()
            End If
        End If
        Exit Sub

ErrorHandler:
        Assert(False, "frmOnlMagSearch: cmdOK_Click")
        Resume Next
    End Sub

    ''' <summary>
    ''' Rewrites the date clauses built by RebuildQuery into range form. For title contains "x"
    ''' &amp; Date From "05 2003" &amp; Date To "07 2003", fromDate is "05" and year is "2003", so
    ''' From "05 2003 becomes &gt;="20030501. The To clause becomes &lt;="20030731. The leftover
    ''' closing quotes finish each value, and day 31 is used for every month.
    ''' </summary>
    Private Function FormatQuery(ByVal query As String) As String
        Dim fromDate, toDate, year As String
        Dim indexOf, indexOf2 As Short

        ' Note: this function only works for query of the format: title contains "title" & Date From "05 2003" & Date To "07 2003"
        indexOf = InStr(query, "From")
        If indexOf Then
            indexOf2 = InStr(indexOf, query, """") + 1
            indexOf = InStr(indexOf2, query, " ")
            fromDate = Mid(query, indexOf2, indexOf - indexOf2)
            year = Mid(query, indexOf + 1, 4)
            query = Replace(query, "From """ & fromDate & " " & year, ">=""" & year & fromDate & "01")
        End If

        ' Finds the first "To". The lowercased title keeps the title text from matching here or at
        ' "From".
        indexOf = InStr(query, "To")
        If indexOf Then
            indexOf2 = InStr(indexOf, query, """") + 1
            indexOf = InStr(indexOf2, query, " ")
            toDate = Mid(query, indexOf2, indexOf - indexOf2)
            year = Mid(query, indexOf + 1, 4)
            query = Replace(query, "To """ & toDate & " " & year, "<=""" & year & toDate & "31")
        End If

        FormatQuery = query
    End Function

	''' <summary>
	''' Sets the caption and control labels from message keys, then passes the form to
	''' InjectBoundsIntoWinForm once the texts are in place.
	''' </summary>
	Private Sub LoadDesignerText()
		Dim msgkey As Short
		
		msgkey = 6834
		Me.Text = GetMsg(msgkey)
		
		msgkey = 1002
		cmdHelp.Text = GetMsg(msgkey)
		msgkey = 1001
		cmdCancel.Text = GetMsg(msgkey)
		msgkey = 1000
		cmdOK.Text = GetMsg(msgkey)
		
		msgkey = 6841
		lblYear.Text = GetMsg(msgkey)
		msgkey = 6832
		lblMonth.Text = GetMsg(msgkey)
		msgkey = 6840
		lblTo.Text = GetMsg(msgkey)
		msgkey = 6831
		lblFrom.Text = GetMsg(msgkey)
		msgkey = 6836
		lblSites.Text = GetMsg(msgkey)
		msgkey = 6830
		lblQuery.Text = GetMsg(msgkey)
		msgkey = 6839
		lblContains.Text = GetMsg(msgkey)
		
		Call InjectBoundsIntoWinForm(Me)
	End Sub
	
	Private Sub frmOnlMagSearch_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim intCount As Short
		
		Call LoadDesignerText()
		
		initializingForm = True
		
		' Fills "01" to "12" only when both lists are empty, so months are not added twice.
		' SelectedIndex 0 is month 01.
		If comboSVar2.Items.Count = 0 AndAlso comboSVar3.Items.Count = 0 Then
			For intCount = 1 To 12
				comboSVar2.Items.Add((intCount).ToString("00"))
				comboSVar3.Items.Add((intCount).ToString("00"))
			Next 
		End If
		
		txtSVal1.Text = gOnlSearchPrimarySearchString
		
		comboSVar2.SelectedIndex = gOnlSearchStartDateMonthIndex
		txtSVal2.Text = gOnlSearchStartDateYear
		
		comboSVar3.SelectedIndex = gOnlSearchEndDateMonthIndex
		txtSVal3.Text = gOnlSearchEndDateYear
		
		txtQuery.Text = gOnlSearchQuery
		txtQuery.ReadOnly = True
		
		Call LoadMagSiteInfo()
		
		Call BuildSitesList()
		
		' Defaults to cancel, so only cmdOK_Click can report success.
		gOnlSearchReturn = 2
		
		initializingForm = False
	End Sub
	
	Private Sub BuildSitesList()
		Dim intCount, intCount2, intLen, intIndex As Short
		Dim siteName As Object
		
		On Error GoTo ErrorHandler
		
		lvwMagSites.Columns.Clear()
		' One unnamed column, 40 pixels narrower than the list.
		lvwMagSites.Columns.Add("", "", lvwMagSites.Width - 40)
		
		lvwMagSites.Items.Clear()
		
		'Add the Good Sites to the Sites List
		frmOnline.objOnlineMagSites = frmOnline.onlBooks.MagSites
		intLen = frmOnline.objOnlineMagSites.Count
		
		intIndex = -1
		intCount = 1
		' Walks the 1-based collection. Sites whose Audience.BrailleOnly is nonzero are removed
		' from the shared collection without advancing intCount, because the later items shift
		' down. With 3 sites where the second is Braille-only, index 2 is removed, intLen becomes
		' 2 and the old third site is read at index 2.
		Do While Not (intCount > intLen)
			siteName = frmOnline.objOnlineMagSites(intCount)
			
            If siteName.Audience.BrailleOnly = 0 Then
                lvwMagSites.Items.Add(siteName.SiteName)
                intIndex = intIndex + 1
                ' intIndex tracks the last list index. New entries start checked.
                lvwMagSites.Items.Item(intIndex).Checked = True
                intCount = intCount + 1
                siteName = Nothing
            Else
                siteName = Nothing
                frmOnline.objOnlineMagSites.Remove(intCount)
                intLen = intLen - 1 'reset length of list
            End If
		Loop
		
		' CountMagSiteInfo serves as the last index of arrOnlMagSites. A saved boolEnabled
		' overrides the default check, matching names without regard to case. Sites with no saved
		' entry stay checked.
		intLen = CountMagSiteInfo()
		For intCount = 0 To intLen
			For intCount2 = 0 To intIndex
				If StrComp(arrOnlMagSites(intCount).strSiteName, lvwMagSites.Items.Item(intCount2).Text, CompareMethod.Text) = 0 Then
					lvwMagSites.Items.Item(intCount2).Checked = arrOnlMagSites(intCount).boolEnabled
					Exit For
				End If
			Next 
		Next 
		
		Exit Sub
		
ErrorHandler: 
		Assert(False, "BuildSitesList")
		Resume Next
	End Sub
	
	Private Sub UpdateSiteSelection()
		Dim intCount, intLast, intCount2, intIndex As Short
        Dim siteName As Object

        ' For each list item, finds its entry in arrOnlMagSites by exact name. When none matches,
        ' intIndex ends one past the last index. For example, last index 4 leaves intIndex 5, and
        ' ReDim Preserve grows the array to six entries.
        intLast = lvwMagSites.Items.Count - 1

        For intCount = 0 To intLast
            intCount2 = CountMagSiteInfo()
            For intIndex = 0 To intCount2
                If lvwMagSites.Items.Item(intCount).Text = arrOnlMagSites(intIndex).strSiteName Then Exit For
            Next

            If intIndex > intCount2 Then
                'Add an entry for any site not currently in the Array.
                'The new entry is disabled with a blank userID and Password
                If Not lvwMagSites.Items.Item(intCount).Checked Then
                    ReDim Preserve arrOnlMagSites(intIndex)
                    arrOnlMagSites(intIndex).strSiteName = lvwMagSites.Items.Item(intCount).Text
                    arrOnlMagSites(intIndex).boolEnabled = False
                    arrOnlMagSites(intIndex).strUserID = ""
                    arrOnlMagSites(intIndex).strPassword = ""
                End If
            Else
                arrOnlMagSites(intIndex).boolEnabled = lvwMagSites.Items.Item(intCount).Checked
            End If

            'remove the site if access is disabled
            If Not lvwMagSites.Items.Item(intCount).Checked Then
                intCount2 = frmOnline.objOnlineMagSites.Count
                For intIndex = 1 To intCount2
                    siteName = frmOnline.objOnlineMagSites(intIndex)
                    If siteName.SiteName = lvwMagSites.Items.Item(intCount).Text Then
                        siteName = Nothing
                        frmOnline.objOnlineMagSites.Remove(intIndex)
                        Exit For
                    End If
                Next
            End If
        Next

        ' Persists arrOnlMagSites after every list item has been applied.
        Call SaveMagSiteInfo()

    End Sub
	
	Private Sub RebuildQuery()
		Dim Query As String
		Dim saveinit As Boolean
		
		' Saves and restores the flag, so a call made during Load leaves initializingForm as Load
		' set it.
		saveinit = initializingForm
		initializingForm = True
		
		' The phrase is passed through frmOnlSearch.RemoveQueryCharacters and lowercased, then
		' wrapped in double quotes (Chr(34)).
		Query = "title contains " & Chr(34) & LCase(frmOnlSearch.RemoveQueryCharacters(txtSVal1.Text)) & Chr(34)
		
		' A date clause is added only for an exactly four-character year. It produces the Date
		' From "MM YYYY" shape that FormatQuery parses.
		If Len(txtSVal2.Text) = 4 Then
			Query = Query & " & Date From " & Chr(34) & DirectCast(comboSVar2.Items.Item(comboSVar2.SelectedIndex), String)
			Query = Query & " " & txtSVal2.Text & Chr(34)
		End If
		
		If Len(txtSVal3.Text) = 4 Then
			Query = Query & " & Date To " & Chr(34) & DirectCast(comboSVar3.Items.Item(comboSVar3.SelectedIndex), String)
			Query = Query & " " & txtSVal3.Text & Chr(34)
		End If
		
		txtQuery.Text = Query
		
		initializingForm = saveinit
	End Sub
	
	Private Sub comboSVar2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comboSVar2.SelectedIndexChanged
		Call RebuildQuery()
	End Sub
	
	Private Sub comboSVar3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comboSVar3.SelectedIndexChanged
		Call RebuildQuery()
	End Sub
	
	Private Sub lvwMagSites_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles lvwMagSites.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		' Dividing KeyData by &H10000 leaves the modifier bits. Enter with no Shift, Ctrl or Alt
		' moves focus to OK and sends Enter to press it.
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		
		On Error Resume Next
		If KeyCode = vbKeyReturn And Shift = 0 Then
			cmdOK.Focus()
			System.Windows.Forms.SendKeys.Send("{ENTER}")
		End If
	End Sub
	
	Private Sub txtSVal2_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtSVal2.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		Call txtSVal_KeyPress(KeyAscii)
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	
	Private Sub txtSVal1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtSVal1.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		Call txtSVal_KeyPress(KeyAscii)
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	
	''' <summary>
	''' Blocks &lt; &gt; &amp; | ( ) and the double quote (34) with a beep. Setting KeyAscii to 0
	''' makes the calling handler mark the key as handled.
	''' </summary>
	Private Sub txtSVal_KeyPress(ByRef KeyAscii As Short)
		Dim KeyCh As String
		
		KeyCh = Chr(KeyAscii)
		If KeyCh = "<" Or KeyCh = ">" Or KeyCh = "&" Or KeyCh = "|" Or KeyCh = "(" Or KeyCh = ")" Or KeyAscii = 34 Then
			Beep()
			KeyAscii = 0
		End If
	End Sub
	
	Private Sub txtSVal1_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSVal1.TextChanged
		If Not initializingForm Then
			RebuildQuery()
		End If
	End Sub
	
	Private Sub txtSVal2_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSVal2.TextChanged
		If Not initializingForm Then
			' Rebuilds only for an empty or four-character year, so a partly typed year leaves the
			' query as it was.
			If Len(txtSVal2.Text) = 0 Or Len(txtSVal2.Text) = 4 Then
				RebuildQuery()
			End If
		End If
	End Sub

    Private Sub txtSVal2_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSVal2.Leave
        Dim msg As Short
        ' Warns on leaving the field when the year is neither empty nor four characters. The field
        ' keeps its text.
        If (Len(txtSVal2.Text) <> 0) And (Len(txtSVal2.Text) <> 4) Then
            'Error entering Year
            msg = 6837
            MsgBox(GetMsg(msg))
        End If
    End Sub
	
	Private Sub txtSVal3_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSVal3.TextChanged
		If Not initializingForm Then
			If Len(txtSVal3.Text) = 0 Or Len(txtSVal3.Text) = 4 Then
				RebuildQuery()
			End If
		End If
	End Sub
	
	Private Sub txtSVal3_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSVal3.Leave
		Dim msg As Short
		' Same year-length check for the end year, with its own message key.
		If (Len(txtSVal3.Text) <> 0) And (Len(txtSVal3.Text) <> 4) Then
			'Error entering Year
			msg = 6838
			MsgBox(GetMsg(msg))
		End If
	End Sub
End Class
