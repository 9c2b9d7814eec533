Option Strict Off
Option Explicit On
Option Compare Text

''' <summary>
''' Positions of the items on the four customizable bars of the classic window, kept in the user's
''' settings under the same sections and keys as a saved toolbar set (ButtonBarOneCustomization
''' and so on, key = GetButtonRegKey), and the saved toolbar sets themselves
''' (ToolbarSet_name.k3s in the settings folder).
''' </summary>
Partial Module Toolbars

	Private ReadOnly TBSections() As String = {"ButtonBarOneCustomization", "ButtonBarTwoCustomization", "ComboBarOneCustomization", "ComboBarTwoCustomization"}

	' Position of each item by ID on bars 0 to 3 (-1 = not on the bar); Nothing until first read.
	Private TBButtonPos(3)() As Short

	' The built-in position of an item on a bar, -1 when it is not on it.
	Private Function DefaultTBButtonPos(ByVal nTBID As Short, ByVal nItem As Short) As Short
		Select Case nTBID
			Case 0 : Return TB0ButtonDefaults(nItem)
			Case 1 : Return TB1ButtonDefaults(nItem)
			Case 2 : Return TB2ButtonDefaults(nItem)
			Case Else : Return TB3ButtonDefaults(nItem)
		End Select
	End Function

	' Reads the saved positions of a bar the first time they are needed.
	Private Function TBPositions(ByVal nTBID As Short) As Short()
		If TBButtonPos(nTBID) Is Nothing Then
			Dim nCount As Short = If(nTBID <= 1, GetButtonListCount(), GetControlListCount())
			Dim pos(nCount) As Short
			For nItem As Short = 1 To nCount
				Dim sKey As String = GetButtonRegKey(nTBID, nItem)
				pos(nItem) = If(sKey = "", -1S, GetIntFromPrefFile(TBSections(nTBID), sKey, DefaultTBButtonPos(nTBID, nItem)))
			Next
			TBButtonPos(nTBID) = pos
		End If
		Return TBButtonPos(nTBID)
	End Function

	''' <summary>Position of item nItem (button or control ID) on bar nTBID, -1 when it is not on it.</summary>
	Public Function GetTBButtonPos(ByVal nTBID As Short, ByVal nItem As Short) As Short
		If nTBID < 0 Or nTBID > 3 Then Return -1
		Dim pos() As Short = TBPositions(nTBID)
		If nItem < 1 Or nItem > UBound(pos) Then Return -1
		Return pos(nItem)
	End Function

	''' <summary>Sets the position of an item on a bar; SaveToolbarToRegistry keeps it.</summary>
	Public Sub SetTBButtonPos(ByVal nTBID As Short, ByVal nItem As Short, ByVal nPos As Short)
		If nTBID < 0 Or nTBID > 3 Then Exit Sub
		Dim pos() As Short = TBPositions(nTBID)
		If nItem >= 1 And nItem <= UBound(pos) Then pos(nItem) = nPos
	End Sub

	''' <summary>
	''' Writes the positions of a bar, and for the button bars its separators ("3|7|" for
	''' separators after positions 3 and 7), to the user's settings.
	''' </summary>
	Public Sub SaveToolbarToRegistry(ByVal nTBID As Short)
		If nTBID < 0 Or nTBID > 3 Then Exit Sub
		Dim pos() As Short = TBPositions(nTBID)
		Dim sSeparators As String = ""
		For nItem As Short = 1 To CShort(UBound(pos))
			Dim sKey As String = GetButtonRegKey(nTBID, nItem)
			If sKey <> "" Then SaveToPrefFile(TBSections(nTBID), sKey, CStr(pos(nItem)))
			If GetTBSeparatorEnabled(nTBID, nItem) Then sSeparators &= CStr(nItem) & "|"
		Next
		If nTBID <= 1 Then SaveToPrefFile(TBSections(nTBID), "SeparatorPositions", sSeparators)
	End Sub

	''' <summary>The toolbar pop-up menu of the classic window shows the bars under their names.</summary>
	Public Sub ApplyToolbarNamesToContextMenu()
		Dim mdi As frmMDI = TryCast(gMDIParent, frmMDI)
		If mdi Is Nothing Then Exit Sub
		mdi.mnuToolbarPopupTB0.Text = ToolbarName_0
		mdi.mnuToolbarPopupTB1.Text = ToolbarName_1
		mdi.mnuToolbarPopupTB2.Text = ToolbarName_2
		mdi.mnuToolbarPopupTB3.Text = ToolbarName_3
	End Sub

	' File of a saved toolbar set, as frmToolbars writes it.
	Private Function ButtonSetFile(ByVal sSetName As String) As String
		Return gMasterDALNELIOSettingsDir & "\ToolbarSet_" & sSetName & ".k3s"
	End Function

	Public Function ButtonSetExists(ByVal sSetName As String) As Boolean
		Return sSetName <> "" AndAlso System.IO.File.Exists(ButtonSetFile(sSetName))
	End Function

	''' <summary>Names of the saved toolbar sets, sorted, in arrSets(1) on; arrSets(0) is unused.</summary>
	Public Sub GetButtonSetList(ByRef arrSets() As String)
		Dim names As New List(Of String)
		If System.IO.Directory.Exists(gMasterDALNELIOSettingsDir) Then
			For Each sFile As String In System.IO.Directory.GetFiles(gMasterDALNELIOSettingsDir, "ToolbarSet_*.k3s")
				names.Add(System.IO.Path.GetFileNameWithoutExtension(sFile).Substring("ToolbarSet_".Length))
			Next
		End If
		names.Sort(StringComparer.CurrentCultureIgnoreCase)
		ReDim arrSets(names.Count)
		For i As Integer = 0 To names.Count - 1
			arrSets(i + 1) = names(i)
		Next
	End Sub

End Module
