' Lets the user view, pick or clear the folder used as the universal library, which is kept under
' "UniversalLibPath" in the common settings file. The path box shows the NO_LIB placeholder text
' whenever no path is set. Load reads the stored value into the box. OK writes it back, with the
' placeholder turned into an empty string, and shows or hides the library commands to match. Each
' handler catches errors by calling Assert with a False flag and then resuming at the next
' statement.
Option Compare Text
Option Strict Off
Option Explicit On

Friend Class frmUniversalLibrary

	''' <summary>
	''' Read from the message table once, when the form is created. OK compares the box against it
	''' to tell "no library" apart from a real path.
	''' </summary>
	Private NO_LIB As String = GetMsg(8485)
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		On Error GoTo Err_cmdCancel_Click
		Me.Close()
Exit_cmdCancel_Click: 
		Exit Sub
Err_cmdCancel_Click: 
		Dim bAbort As Boolean
		Assert(bAbort, "frmUniversalLibrary::cmdCancel_Click()")
		Resume Next 
	End Sub
	
	Private Sub cmdChangePath_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdChangePath.Click
		On Error GoTo Err_cmdChangePath_Click
		
		Dim strNewPath As String
		
		' An empty result leaves the current text in the box unchanged.
		strNewPath = BrowseForPath(Handle.ToInt32)
		If strNewPath <> "" Then
			txtPath.Text = strNewPath
		End If
		
Exit_cmdChangePath_Click: 
		Exit Sub
Err_cmdChangePath_Click: 
		Dim bAbort As Boolean
		Assert(bAbort, "frmUniversalLibrary::cmdChangePath_Click()")
		Resume Next 
	End Sub
	
	Private Sub cmdClear_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClear.Click
		On Error GoTo Err_cmdClear_Click
		
		txtPath.Text = NO_LIB
		
Exit_cmdClear_Click: 
		Exit Sub
Err_cmdClear_Click: 
		Dim bAbort As Boolean
		Assert(bAbort, "frmUniversalLibrary::cmdClear_Click()")
		Resume Next 
	End Sub
	
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		On Error GoTo Err_cmdOK_Click
		
		Dim strPath As String
		
		strPath = txtPath.Text
		' Under Option Compare Text this comparison ignores case, so the placeholder typed in
		' another case still counts as no library.
		If strPath = NO_LIB Then
			strPath = ""
		End If
		Call SaveToNamedPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Installed", "UniversalLibPath", strPath, SpecialFolder.gCommonSettingsFile)
		' All three library items are shown for a non-empty path and hidden for an empty one.
		ShowFeature(ButtonFeature.OpenFromLibrary, strPath <> "")
		ShowFeature(ButtonFeature.SaveToLibrary, strPath <> "")
		ShowFeature(ButtonFeature.FileMenuLibraryItemsSeparator, strPath <> "")
		
		' This only ever sets gLanUniLib to True. Clearing the path does not reset it here.
		If Not strPath Is Nothing Then
			If strPath.Length > 0 Then
				gLanUniLib = True
			End If
		End If
		
		Me.Close()
		
Exit_cmdOK_Click: 
		Exit Sub
Err_cmdOK_Click: 
		Dim bAbort As Boolean
		Assert(bAbort, "frmUniversalLibrary::cmdOK_Click()")
		Resume Next 
	End Sub

    Private Sub LoadDesignerText()

        Me.Text = GetMsg(8488)
        Me.cmdClear.Text = GetMsg(8487)
        Me.cmdChangePath.Text = GetMsg(8486)
        Me.cmdCancel.Text = GetMsg(1001)
        Me.cmdOK.Text = GetMsg(1000)
        Me.lblPath.Text = GetMsg(8489)

        InjectBoundsIntoWinForm(Me)

    End Sub

    Private Sub frmUniversalLibrary_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        On Error GoTo Err_Load

        LoadDesignerText()

        Dim currentPath As String
        ' A missing value comes back as the "" default, which the next step shows as the
        ' placeholder.
        currentPath = GetFromNamedPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Installed", "UniversalLibPath", "", SpecialFolder.gCommonSettingsFile)
        If currentPath = "" Then
            txtPath.Text = NO_LIB
        Else
            txtPath.Text = currentPath
        End If

        Exit Sub

Err_Load:
        Dim bAbort As Boolean
        Assert(bAbort, "frmUniversalLibrary::Form_Load()")
        Resume Next

    End Sub
End Class
