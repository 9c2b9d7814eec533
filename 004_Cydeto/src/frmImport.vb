' Lets the user choose an input format and a file, converts that file to a temporary RTF file
' through the conversion component, and opens the result in a new text document. Load puts one
' leading entry at combo index 0 and then each item of the input-format collection, read from 1 to
' Count, so combo index n matches collection item n. The OK handler depends on that match when it
' looks up the format identifier. A flag in varModule is set on load and cleared when the form
' closes.
Option Strict Off
Option Explicit On
Friend Class frmImport
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Filled in Load and read again in the OK handler by combo index.
    ''' </summary>
    Dim cInputFormats As FILECONVERSIONLib.CONVERSIONCOLLECTION
	Dim ImportFile As String

	Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click

		HelpModule.HelpTopic("dboxes/file_menu/db_import")

	End Sub

	Private Sub cmdImportCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdImportCancel.Click
		Me.Close()
    End Sub

	Private Sub cmdImportOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdImportOK.Click

        Dim TempFileName As String
        Dim InputFormat As Integer
        Dim ret As Integer

        ' With no selection the user is warned and focus returns to the combo box. TopMost is
        ' lowered around the message box and restored afterwards.
        If comboInputFormats.SelectedIndex = -1 Then
            Me.TopMost = False
            ttsModule.DALNELIOBox((LocaleModule.GetMsg(4851)), (""), MB_OK, MB_ICONINFORMATION, False, Me.Handle.ToInt32)
            Me.TopMost = True
            On Error Resume Next
            comboInputFormats.Focus()
            Exit Sub
        End If
        ' From here on, any error not otherwise caught ends at closing the form.
        Me.Hide()
        On Error GoTo Exit_cmdImportOK_Click
        ImportFile = GetFile.FileDialog(GetFile.eDIALOG_TYPES.kOPEN_DLG, "", 0, "", "")
        ' An empty path from the dialog closes the form without converting.
        If Len(ImportFile) = 0 Then
            GoTo Exit_cmdImportOK_Click
        End If
        TempFileName = GetUniqueTempFileName("KESConverted", "rtf")

        TextBoxModule.WaitPointers()
        On Error GoTo ImportFail
        ' Index 0 is the leading entry and is passed as format 0. For example, index 3 takes the
        ' Identifier of collection item 3.
        If comboInputFormats.SelectedIndex = 0 Then
            InputFormat = 0
        Else
            InputFormat = cInputFormats.Item(comboInputFormats.SelectedIndex).Identifier
        End If
        ' A negative return counts as failure, so the conversion is retried with flag 0 instead of
        ' intWordFlag.
        ret = frmInvisibleControls.Convert.ConvertFileEx(ImportFile, TempFileName, InputFormat, frmInvisibleControls.Convert.RTFOutputIdentifier, varModule.intWordFlag)
        If ret < 0 Then
            ret = frmInvisibleControls.Convert.ConvertFileEx(ImportFile, TempFileName, InputFormat, frmInvisibleControls.Convert.RTFOutputIdentifier, 0)
        End If
        TextBoxModule.ActivePointers()

        ' Success is judged by whether the temp file exists, not by ret, so a failed retry also
        ' reaches this check.
        If Not fileModule.FileExists(TempFileName) Then
            Me.TopMost = False
            ttsModule.DALNELIOBox(LocaleModule.GetMsg(4845), "", MB_OK, MB_ICONEXCLAMATION, False, Handle.ToInt32)
            Me.TopMost = True
        Else
            On Error GoTo ImportFail
            ' The temp file is opened only when NewTextFile returns a positive value, and it is
            ' deleted in either case.
            If fileModule.NewTextFile() > 0 Then
                TextBoxModule.TextBoxOpenFile(fileModule.ActiveDocumentTag(), TempFileName, 3)
            End If
            fileModule.SafeKill(TempFileName)
        End If
        ' The working directory is reset to gStartPath on both the success path and the failure
        ' path.
        ChDir(gStartPath)
        Me.Close()

        Exit Sub
' Conversion or open errors land here. The pointer is restored, the error is reported and the temp
' file is deleted, then control falls through to close the form.
ImportFail:
        TextBoxModule.ActivePointers()
        Me.TopMost = False
        ttsModule.DALNELIOBox(LocaleModule.GetMsg(4844), "", MB_OK, MB_ICONEXCLAMATION, False, Handle.ToInt32)
        Me.TopMost = True
        fileModule.SafeKill(TempFileName)
        ChDir(gStartPath)
Exit_cmdImportOK_Click:
        Me.Close()
    End Sub

	Private Sub frmImport_Deactivate(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Deactivate

	End Sub

    Private Sub LoadDesignerText()
        Me.Text = LocaleModule.GetMsg(4846)
        Me.cmdHelp.Text = LocaleModule.GetMsg(1002)
        Me.cmdImportCancel.Text = LocaleModule.GetMsg(1001)
        Me.cmdImportOK.Text = LocaleModule.GetMsg(1000)
        Me.lblInputFormat.Text = LocaleModule.GetMsg(4840)

        Me.ToolTip1.SetToolTip(Me.cmdHelp, LocaleModule.GetMsg(1012))
        Me.ToolTip1.SetToolTip(Me.cmdImportCancel, LocaleModule.GetMsg(1011))
        Me.ToolTip1.SetToolTip(Me.cmdImportOK, LocaleModule.GetMsg(1010))
        Me.ToolTip1.SetToolTip(Me.comboInputFormats, LocaleModule.GetMsg(4852))
        LocaleModule.InjectBoundsIntoWinForm(Me)
    End Sub

	Private Sub frmImport_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        LoadDesignerText()

        ' A load error jumps to NewExit, so the pointer is still restored, though the combo box
        ' may be only partly filled.
        On Error GoTo NewExit

        varModule.SetImportDialogLoaded(True)
        Me.TopMost = True

        ImportFile = ""

        Dim i As Short
        Dim str As String

        TextBoxModule.WaitPointers()
        cInputFormats = frmInvisibleControls.Convert.TextInputFormats(False)
        comboInputFormats.Items.Add((LocaleModule.GetMsg(4841)))

        For i = 1 To cInputFormats.Count
            str = cInputFormats.Item(i).Description
            ' For non-English interfaces, known English phrases in each description are swapped
            ' for localized text.
            If Not LangIsEnglish(gUILanguage) Then
                str = ImportReplace(str, "Comma Delimited", LocaleModule.GetMsg(4842))
                str = ImportReplace(str, "Plain", LocaleModule.GetMsg(4847))
                str = ImportReplace(str, "Standard", LocaleModule.GetMsg(4848))
                str = ImportReplace(str, "Word Processor", LocaleModule.GetMsg(4850))
                str = ImportReplace(str, "Comma/Quote Delim", LocaleModule.GetMsg(4843))
                str = ImportReplace(str, "Stripped", LocaleModule.GetMsg(4849))
            End If
            comboInputFormats.Items.Add((str))
        Next i
        comboInputFormats.SelectedIndex = 0
NewExit:
        TextBoxModule.ActivePointers()
    End Sub

	''' <summary>
	''' Replaces only the first match. For example, "Plain Plain" with "Plain" and "X" gives "X
	''' Plain". When FromStr equals ToStr, the input is returned unchanged.
	''' </summary>
	Private Function ImportReplace(ByRef aString As String, ByRef FromStr As String, ByRef ToStr As String) As String
		Dim CharCount As Short
        If FromStr = ToStr Then
            ImportReplace = aString
            Exit Function
        End If
        CharCount = InStr(aString, FromStr)
        If CharCount > 0 Then
            ImportReplace = Strings.Left(aString, CharCount - 1) & ToStr & Mid(aString, CharCount + Len(FromStr))
        Else
            ImportReplace = aString
        End If
    End Function

	Private Sub frmImport_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

		' Errors are ignored so that closing always attempts to clear the loaded flag.
		On Error Resume Next
		varModule.SetImportDialogLoaded(False)

	End Sub
End Class
