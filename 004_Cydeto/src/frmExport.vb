' Exports the active document in a text format chosen from those offered by the shared conversion
' control. On load, the format collection is kept in a field and each description is added to the
' combo in collection order, so combo index i maps to collection item i + 1. On OK, the document
' is saved to a temporary RTF file, converted into the chosen format, and the temporary file is
' deleted. The export-dialog-loaded flag is set on load and cleared when the form closes.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Friend Class frmExport
	Inherits System.Windows.Forms.Form
    Private cExportFormats As FILECONVERSIONLib.CONVERSIONCOLLECTION

	Private Sub cmdExportCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExportCancel.Click
		
		Close()
		
	End Sub
	
	Private Sub cmdExportOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExportOK.Click
		Dim MyFile As String
        Dim Res As Integer
        Dim TmpFile As String
		Dim NewFmt, Msg As String
		
		frmHighlightDisplay.HideMagnifier(False)
		
		' With nothing selected, a message is shown, focus returns to the combo and the dialog
		' stays open. TopMost is dropped so the message box can appear above the form.
		If comboExportFormats.SelectedIndex = -1 Then
			TopMost = False
			Call ttsModule.DALNELIOBox(LocaleModule.GetMsg(4492), "", MB_OK, MsgBoxStyle.Information, False, Me.Handle.ToInt32)
			TopMost = True
			On Error Resume Next
			comboExportFormats.Focus()
			Exit Sub
		End If
		
		
		' The form is hidden before the file dialog opens, and every path past this point ends at
		' ErrHandler, which closes the form.
		Me.Hide()
		
		On Error GoTo ErrHandler
		MyFile = GetFile.FileDialog(enumFileDialog.SaveLegacy, "", enumPointerOption.NotExistMpcOrOcr, "", "")
		' An empty path means the dialog was cancelled.
		If Len(MyFile) = 0 Then GoTo ErrHandler
		
		If (NoActiveDocument() = True) Then GoTo ErrHandler
		
		' Deleting an existing target first means the later FileExists check only sees the file
		' the converter writes.
		If FileExists(MyFile) Then
			SafeKill(MyFile)
		End If
		
		' Errors from here on are ignored, so only the Res and FileExists checks below decide
		' which message is shown.
		On Error Resume Next
		
		TextBoxModule.WaitPointers()
		
		TmpFile = GetUniqueTempFileName("KESRTFExport", "rtf")
		TextBoxSaveFile(ActiveDocumentTag, TmpFile, TextFormat.K3Format)
		
		' The first attempt passes intWordFlag. A negative result triggers one retry with flags
		' set to 0.
		Res = 	frmInvisibleControls.Convert.ConvertFileEx _
			(TmpFile, MyFile, frmInvisibleControls.Convert.RTFInputIdentifier, cExportFormats.Item(comboExportFormats.SelectedIndex + 1).Identifier, intWordFlag)
		
		If Res < 0 Then
			Res = 	frmInvisibleControls.Convert.ConvertFileEx _
				(TmpFile, MyFile, frmInvisibleControls.Convert.RTFInputIdentifier, cExportFormats.Item(comboExportFormats.SelectedIndex + 1).Identifier, 0)
		End If
		
		If FileExists(TmpFile) Then
			SafeKill(TmpFile)
		End If
		
		TextBoxModule.ActivePointers()
		
		' A Res below 1 means conversion failed. A Res of 1 or more with no output file gets a
		' separate message. Otherwise the success message names the path and the format
		' description.
		If Res < 1 Then
			TopMost = False
			Call ttsModule.DALNELIOBox(LocaleModule.GetMsg(4486), "", MB_OK, MsgBoxStyle.Exclamation, False, Me.Handle.ToInt32)
			TopMost = True
		Else
			If FileExists(MyFile) = False Then
				TopMost = False
				Call ttsModule.DALNELIOBox(LocaleModule.GetMsg(4485), "", MB_OK, MsgBoxStyle.Exclamation, False, Me.Handle.ToInt32)
				TopMost = True
			Else
				NewFmt = ""
				Msg = cExportFormats.Item(comboExportFormats.SelectedIndex + 1).Description
				TopMost = False
				Call ttsModule.DALNELIOBox(System.String.Format(LocaleModule.GetMsg(10189), MyFile, Msg), NewFmt, MB_OK, MsgBoxStyle.Information, False, Me.Handle.ToInt32)
				TopMost = True
			End If
		End If
		
		' Reached both by falling through after the messages and by GoTo, so the working directory
		' is reset to gStartPath and the form closes in every case.
		ErrHandler: 
		
		ChDir(varModule.gStartPath)
		Close()
		
	End Sub
	
	Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
Dim strTopic As String
	
	strTopic = "dboxes/file_menu/db_export"
	
	Call HelpTopic((strTopic))
	
End Sub
	
	Private Sub frmExport_Deactivate(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Deactivate
		
	End Sub
	
	Private Sub LoadDesignerText()
		
		Text = LocaleModule.GetMsg(4484)
		cmdHelp.Text = LocaleModule.GetMsg(1002)
		cmdExportCancel.Text = LocaleModule.GetMsg(1001)
		cmdExportOK.Text = LocaleModule.GetMsg(1000)
		lblExportFormat.Text = LocaleModule.GetMsg(4481)
		ToolTip1.SetToolTip(cmdHelp, LocaleModule.GetMsg(1012))
		ToolTip1.SetToolTip(cmdExportCancel, LocaleModule.GetMsg(1011))
		ToolTip1.SetToolTip(cmdExportOK, LocaleModule.GetMsg(1010))
		ToolTip1.SetToolTip(comboExportFormats, LocaleModule.GetMsg(4493))
		LocaleModule.InjectBoundsIntoWinForm(Me)
	End Sub
	
	Private Sub frmExport_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim i As Short
		Dim sTxt As String
		
		LoadDesignerText()
		
		On Error GoTo ErrHandler
		
		SetExportDialogLoaded(True)
		
		TopMost = True
		
		TextBoxModule.WaitPointers()
		
		cExportFormats = frmInvisibleControls.Convert.TextOutputFormats(False)
		
		' The collection is indexed from 1.
		For i = 1 To cExportFormats.Count
			
			sTxt = cExportFormats.Item(i).Description
			If Not LangIsEnglish(gUILanguage) Then
				sTxt = ImportReplace(sTxt, "Comma Delimited", LocaleModule.GetMsg(4482))
				sTxt = ImportReplace(sTxt, "Plain", LocaleModule.GetMsg(4488))
				sTxt = ImportReplace(sTxt, "Standard", LocaleModule.GetMsg(4489))
				sTxt = ImportReplace(sTxt, "Word Processor", LocaleModule.GetMsg(4491))
				sTxt = ImportReplace(sTxt, "Comma/Quote Delim", LocaleModule.GetMsg(4483))
				sTxt = ImportReplace(sTxt, "Stripped", LocaleModule.GetMsg(4490))
			End If
			comboExportFormats.Items.Add((sTxt))
			
		Next i
		
		' If the collection is empty, this assignment raises an error and control jumps to
		' ErrHandler.
		comboExportFormats.SelectedIndex = 0
		
		
		TextBoxModule.ActivePointers()
		Exit Sub
		
		ErrHandler: 
		
		' The condition is always false, so Assert reports that loading failed.
		Assert(0 = 1, "frmExport.Load")
		TextBoxModule.ActivePointers()
		
	End Sub
	
	''' <summary>
	''' Replaces only the first occurrence. For example, ("Plain Text", "Plain", "X") finds pos 1
	''' and returns "" &amp; "X" &amp; " Text" = "X Text". Identical From and To strings return the
	''' input unchanged.
	''' </summary>
	Private Function ImportReplace(ByRef myStr As String, ByRef FromStr As String, ByRef ToStr As String) As String
		Dim pos As Short
		
		If FromStr = ToStr Then
			ImportReplace = myStr
			Exit Function
		End If
		
		pos = CShort(InStr(myStr, FromStr))
		If pos > 0 Then
			ImportReplace = VB.Left(myStr, pos - 1) & ToStr & Mid(myStr, pos + Len(FromStr))
		Else
			ImportReplace = myStr
		End If
	End Function
	
	Private Sub frmExport_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		
		' Errors are ignored so that clearing the loaded flag cannot interrupt the close.
		On Error Resume Next
		
		SetExportDialogLoaded(False)
		
	End Sub
End Class
