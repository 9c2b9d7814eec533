Option Strict Off
Option Explicit On
Option Compare Text

Partial Friend Class frmToolbars

	''' <summary>Short caption of a button: its tool tip text.</summary>
	Public Function GetButtonDisplayName(ByVal ButtonID As Short) As String
		Return GetButtonToolTip(ButtonID)
	End Function

	''' <summary>Short caption of a control: its list item with spaces before inner capitals ("FontSize" gives "Font Size").</summary>
	Public Function GetControlDisplayName(ByVal ControlID As Short) As String
		Dim sKey As String = Toolbars.GetControlListItem(ControlID)
		Dim sb As New System.Text.StringBuilder
		For i As Integer = 0 To sKey.Length - 1
			If i > 0 AndAlso Char.IsUpper(sKey(i)) AndAlso Not Char.IsUpper(sKey(i - 1)) Then sb.Append(" "c)
			sb.Append(sKey(i))
		Next
		Return sb.ToString()
	End Function

	''' <summary>
	''' Rebuilds the main window's Apply Toolbar Set menu from the saved sets listed in comboView
	''' (item 0 is the default entry); "&lt;empty&gt;" stays when there are none.
	''' </summary>
	Public Sub BuildToolbarButtonSetMenu()
		On Error GoTo ErrorHandler
		Dim mdi As frmMDI = TryCast(gMDIParent, frmMDI)
		If mdi Is Nothing Then Exit Sub
		Dim menu As ToolStripMenuItem = mdi.mnuButtonSet
		For i As Integer = menu.DropDownItems.Count - 1 To 0 Step -1
			If menu.DropDownItems(i) IsNot mdi.mnuButtonSetEmpty Then menu.DropDownItems.RemoveAt(i)
		Next
		For i As Integer = 1 To comboView.Items.Count - 1
			Dim sName As String = CStr(comboView.Items(i))
			Dim item As New ToolStripMenuItem(sName)
			item.Name = "mnuButtonSet_" & i
			AddHandler item.Click, Sub(s As Object, e As EventArgs) Toolbars.LoadButtonSetFromMenu(CType(s, ToolStripMenuItem).Text)
			menu.DropDownItems.Add(item)
		Next
		mdi.mnuButtonSetEmpty.Visible = (menu.DropDownItems.Count = 1)
		Exit Sub
ErrorHandler:
		Assert(False, "frmToolbars::BuildToolbarButtonSetMenu()")
		Resume Next
	End Sub

	''' <summary>
	''' Applies a saved button set without showing the dialog: sets up the form as on opening, loads
	''' the set and saves it as the current toolbars.
	''' </summary>
	Friend Sub ApplyButtonSet(ByVal sSetName As String)
		On Error GoTo ErrorHandler
		frmToolbars_Load(Me, EventArgs.Empty)
		LoadButtonSet(sSetName)
		SaveChanges()
		Exit Sub
ErrorHandler:
		Assert(False, "frmToolbars::ApplyButtonSet()")
		Resume Next
	End Sub

End Class
