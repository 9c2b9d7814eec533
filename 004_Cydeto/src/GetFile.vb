' Runs the application's file Open, Save and Print dialogs and tidies up filter and file name
' strings. FileDialog is the entry point: it picks a start folder, moves saves out of folders that
' can't be written, and fills the preload state on frmInvisibleControls. ShowCommonDialog reads
' that state, shows the dialog with optional enlarged and spoken accessibility features, and
' writes the chosen name back into the same state. A StartPath of "**S3**" skips the standard
' dialogs and uses the frmUniFile network library picker instead. gOpenFilePath holds the last
' folder used and becomes the default start folder for later calls.
Option Strict Off
Option Explicit On
Module GetFile
    ''' <summary>
    ''' Lowercases the caller's variable in place because it is passed ByRef. The kes, kbk, rtf and
    ''' txt extensions are accepted in every case, and tif is accepted only when IsReadStation
    ''' returns False.
    ''' </summary>
    Private Function IsValidSaveExtension(ByRef sExt As String) As Boolean
        sExt = LCase(sExt)
        If Not IsReadStation() Then
            IsValidSaveExtension = (sExt = "kes") Or (sExt = "kbk") Or (sExt = "tif") Or (sExt = "rtf") Or (sExt = "txt")
        Else
            IsValidSaveExtension = (sExt = "kes") Or (sExt = "kbk") Or (sExt = "rtf") Or (sExt = "txt")
        End If
    End Function
    Function FilterExtension(ByVal strFilter As String, ByVal Index As Integer) As String
        ' This function takes a File Filter string as input, and isolates the specific filter chosen
        ' in the FilterIndex field. It returns a string containing just the extension from the filter.

        Dim Ext As String
        Dim intIndex As Integer

        Dim delimit As String = Chr(0)

        ' Entries alternate between description and pattern, so skipping 2*Index-1 delimiters
        ' leaves the pattern of the 1-based Index first. For example, with
        ' "Text\0*.txt\0All\0*.*\0" and Index 2, three skips leave "*.*\0".
        Dim c As Integer = (Index * 2) - 1
        For intIndex = 1 To c
            strFilter = Mid(strFilter, InStr(strFilter, delimit) + 1)
        Next
        ' The chosen pattern must be followed by another Chr(0); otherwise InStr returns 0 and
        ' Left gets a length of -1. Right then keeps at most the last four characters, so "*.txt"
        ' gives ".txt" and "*.*" is returned whole.
        Ext = Left(strFilter, InStr(strFilter, delimit) - 1)
        Ext = Right(Ext, 4)

        Return Ext

    End Function

    Function StripExtension(ByVal FileName As String) As String
        Dim i As Short

        ' Scans backwards so that only the last dot counts: "a.b.txt" gives "a.b". A dot inside a
        ' folder name is cut the same way when the file part has none, and a name with no dot is
        ' returned unchanged.
        For i = Len(FileName) To 1 Step -1
            If Mid(FileName, i, 1) = "." Then
                Return Left(FileName, i - 1)
            End If
        Next

        Return FileName

    End Function

    ''' <summary>
    ''' Returns False only when the Open or Save dialog ends with OK. Cancelling or failing returns
    ''' True, which FileDialog treats as "no file".
    ''' </summary>
    Function ShowCommonDialog(ByVal DialogType As Short) As Boolean
        ShowCommonDialog = False

        On Error GoTo ErrHandler

        If gUseLargeMessageBoxes Then
            frmStartupControls1.AccessibleDialog.EnableDialogEnlargement = True
        End If

        If gSpeakMessages Then
            Dim rVoice As TTSLib.RefereedVoice
            rVoice = GetRefereedVoice()
            If Not rVoice Is Nothing Then
                With frmStartupControls1.AccessibleDialog
                    .SetReadingVoice(rVoice)
                    .EnableDialogReading = True
                End With
            End If
            rVoice = Nothing
        End If

        'turn off magnifier, if it's on...
        HighlightDisplayForm.HideMagnifier(False)

        ' From here on, an error while setting up or showing a dialog goes to ExitPoint, which
        ' sets the result to True and then resumes.
        On Error GoTo ExitPoint
        Select Case DialogType
            Case 0
                With frmInvisibleControls
                    .CommonDialogOpen.CustomPlaces.Add(GetFromNamedPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Installed", "UniversalLibPath", "", gCommonSettingsFile))
                    .CommonDialogOpen.FileName = .FileDialogPreloadState.FileName
                    Dim filter As String = .FileDialogPreloadState.Filter
                    ' FileDialog's default filter ends in "|", and the dialog's Filter property
                    ' does not accept an empty trailing segment, so all trailing bars are removed
                    ' first.
                    While filter.EndsWith("|")
                        filter = filter.Remove(filter.Length - 1)
                    End While
                    .CommonDialogOpen.Filter = filter
                    .CommonDialogOpen.FilterIndex = .FileDialogPreloadState.FilterIndex
                    .CommonDialogOpen.InitialDirectory = .FileDialogPreloadState.InitDir
                    .CommonDialogOpen.Title = .FileDialogPreloadState.FileTitle
                    .CommonDialogOpen.ShowReadOnly = False
                    .CommonDialogOpen.CheckFileExists = .FileDialogPreloadState.IsFileMustExist
                    .CommonDialogOpen.Multiselect = .FileDialogPreloadState.IsAllowMultiSelect
                    Dim cdr As System.Windows.Forms.DialogResult = frmInvisibleControls.CommonDialogOpen.ShowDialog()
                    If cdr = System.Windows.Forms.DialogResult.OK Then
                        ' The chosen name is written back into the preload state, because that is
                        ' where FileDialog reads the result from.
                        frmInvisibleControls.FileDialogPreloadState.FileName = frmInvisibleControls.CommonDialogOpen.FileName
                    Else
                        ' A cancel still jumps to DialogDone so that the accessibility settings
                        ' are reset before returning.
                        ShowCommonDialog = True
                        GoTo DialogDone
                    End If
                End With
            Case 1
                With frmInvisibleControls
                    .CommonDialogSave.CustomPlaces.Add(GetFromNamedPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Installed", "UniversalLibPath", "", gCommonSettingsFile))
                    .CommonDialogSave.FileName = .FileDialogPreloadState.FileName
                    Dim filter As String = .FileDialogPreloadState.Filter
                    While filter.EndsWith("|")
                        filter = filter.Remove(filter.Length - 1)
                    End While
                    .CommonDialogSave.Filter = filter
                    .CommonDialogSave.FilterIndex = .FileDialogPreloadState.FilterIndex
                    .CommonDialogSave.InitialDirectory = .FileDialogPreloadState.InitDir
                    .CommonDialogSave.Title = .FileDialogPreloadState.FileTitle

                    .CommonDialogSave.OverwritePrompt = .FileDialogPreloadState.IsOverwritePrompt
                    If .CommonDialogSave.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                        .FileDialogPreloadState.FileName = .CommonDialogSave.FileName
                    Else
                        ShowCommonDialog = True
                        GoTo DialogDone
                    End If
                End With
            ' Type 2 is the print dialog, which has no eDIALOG_TYPES member and does not use the
            ' preload state.
            Case 2
                If frmInvisibleControls.CommonDialogPrint.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then GoTo ExitPoint
        End Select
' Turns off dialog enlargement and reading and clears the voice after every Open or Save dialog,
' so these settings do not carry over to the next dialog.
DialogDone:
        On Error GoTo ErrHandler

        frmStartupControls1.AccessibleDialog.EnableDialogEnlargement = False
        With frmStartupControls1.AccessibleDialog
            .EnableDialogReading = False
            .SetReadingVoice(Nothing)
        End With

        Exit Function
ErrHandler:
        ' Reports the failure through Assert and then carries on with the statement after the one
        ' that failed.
        Assert(False, "ShowCommonDialog")
        Resume Next
ExitPoint:
        ShowCommonDialog = True
        Resume Next

    End Function


    ''' <summary>DialogType of FileDialog: 0 opens a file, 1 saves one.</summary>
    Public Enum eDIALOG_TYPES As Short
        kOPEN_DLG = 0
        kSAVE_DLG = 1
    End Enum

    ''' <summary>
    ''' Returns the full path the user picked, or "" if the dialog was cancelled. For "**S3**", it
    ''' returns a path in a new temp folder instead.
    ''' </summary>
    Function FileDialog(ByVal DialogType As Short, Optional ByVal strFilter As String = "", Optional ByVal FilterIndex As Short = 0, Optional ByVal FileName As String = "", Optional ByVal StartPath As String = "") As String
        On Error GoTo ErrHandler
        FileDialog = ""

        If strFilter = "" Then
            strFilter = "All Files (*.*)|*.*|"
        End If

        ' Records whether the caller chose the start folder. For a save, only a folder the caller
        ' did not choose may be replaced by the folder of FileName.
        Dim bOpenPathSpecified As Boolean = True

        If StartPath = "" Then
            bOpenPathSpecified = False
            StartPath = gOpenFilePath
        End If

        If StartPath = "**S3**" Then
            Dim WebFilterForm As New frmUniFile
            With WebFilterForm
                .InitialDirectory = gNetUniLibRestrictedPath
                .bSaveInFolder = gNetUniLibRestrictedPath.Length
                .FileName = StripExtension(IO.Path.GetFileName(FileName))
                .bSaveFile = (DialogType = eDIALOG_TYPES.kSAVE_DLG)
                .UserName = KWSUserName
                .bSuperUser = False
                .bStudent = KWSIsStudent
                .Filter = strFilter
                .FilterIndex = FilterIndex
                .Owner = gMDIParent
            End With
            If WebFilterForm.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                Dim FilterExtension As String
                Dim FilterDir As String
                Dim TargetFile As String

                ' The picked folder is saved with a leading backslash, while the returned path
                ' uses only the file name, placed in a fresh temp folder.
                strUniPathToSave = IO.Path.GetDirectoryName(WebFilterForm.FileName)
                If StartPath = "**S3**" Then
                    gNetUniLibPath = strUniPathToSave
                End If

                If Not strUniPathToSave.StartsWith("\"c) Then
                    strUniPathToSave = "\" + strUniPathToSave
                End If

                FilterExtension = IO.Path.GetFileName(WebFilterForm.FileName)
                FilterDir = CreateTempFolder("DALNELIOUniNet")
                TargetFile = IO.Path.Combine(FilterDir, FilterExtension)

                Return TargetFile

            Else
                Return ""
            End If
        End If

        'make sure that attempts to save into the wrong folder
        ' are redirected, if necessary
        If (DialogType = eDIALOG_TYPES.kSAVE_DLG) And (StartPath <> gDocPath) Then
            Dim iAttr As Integer
            iAttr = GetAttr(StartPath)
            If (iAttr And FileAttribute.ReadOnly) Then
                StartPath = gDocPath
            Else
                If Not DirIsWritable(StartPath) Then
                    StartPath = gDocPath
                End If
            End If
        End If

        Dim strPath As String
        Dim strFile As String

        strPath = ""
        strFile = ""


        Dim DialogPreloadState As KUtils.KFileDialogPreloadState
        ' Settings set here are what ShowCommonDialog reads from
        ' frmInvisibleControls.FileDialogPreloadState.
        DialogPreloadState = frmInvisibleControls.FileDialogPreloadState

        DialogPreloadState.InitDir = StartPath
        DialogPreloadState.FileName = ""

        If FileName <> "" Then
            SplitPath(FileName, strPath, strFile)
            If DialogType = eDIALOG_TYPES.kSAVE_DLG Then
                ' A save starts in the folder of the given file only if the caller gave no
                ' StartPath and that folder exists, is writable, is not read-only and does not
                ' contain the text of message 1435. The extension is stripped in every case so the
                ' dialog shows just the base name.
                If Not bOpenPathSpecified Then
                    If DirExists(strPath) Then
                        If ((GetAttr(strPath) And FileAttribute.ReadOnly) = 0) Then
                            If DirIsWritable(strPath) Then
                                If InStr(strPath, GetMsg(1435)) = 0 Then DialogPreloadState.InitDir = strPath
                            End If
                        End If
                    End If
                End If
                DialogPreloadState.FileName = StripExtension(strFile)
            Else
                ' An open starts in the file's own folder with the whole file name already
                ' selected.
                DialogPreloadState.InitDir = strPath
                DialogPreloadState.FileName = strFile
            End If
        End If

        DialogPreloadState.Filter = strFilter
        DialogPreloadState.FilterIndex = FilterIndex
        DialogPreloadState.CancelError = True
        DialogPreloadState.LibDir = GetFromNamedPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Installed", "UniversalLibPath", "", gCommonSettingsFile)

        Dim flag As Boolean
        Select Case DialogType
            Case eDIALOG_TYPES.kSAVE_DLG
                DialogPreloadState.IsAllowMultiSelect = False
                DialogPreloadState.IsOverwritePrompt = True
                DialogPreloadState.IsFileMustExist = False
                ' gFileDialogOpen is True only while the dialog is showing, which lets other code
                ' see that a file dialog is open.
                gFileDialogOpen = True
                flag = ShowCommonDialog(1)
                gFileDialogOpen = False
            Case eDIALOG_TYPES.kOPEN_DLG
                DialogPreloadState.IsAllowMultiSelect = False
                DialogPreloadState.IsOverwritePrompt = False
                DialogPreloadState.IsFileMustExist = True
                gFileDialogOpen = True
                flag = ShowCommonDialog(0)
                gFileDialogOpen = False
        End Select

        If flag Then
            FileDialog = ""
            Exit Function
        Else
            SplitPath(DialogPreloadState.FileName, strPath, strFile)
            ' The chosen folder becomes the next default start folder only if it contains none of
            ' the texts of messages 1435, 1504, 1505 and 1490. TrimFinalSlash then removes any
            ' trailing slash.
            If InStr(strPath, GetMsg(1435)) = 0 And InStr(strPath, GetMsg(1504)) = 0 And InStr(strPath, GetMsg(1505)) = 0 And InStr(strPath, GetMsg(1490)) = 0 Then
                gOpenFilePath = strPath
                TrimFinalSlash(gOpenFilePath)
            End If

            FileDialog = DialogPreloadState.FileName

        End If
        ' The name is cleared so that it does not appear as the preselected file in the next
        ' dialog.
        DialogPreloadState.FileName = ""
        DialogPreloadState = Nothing
        Exit Function

ErrHandler:
        Assert(False, "FileDialog")

        Resume Next
    End Function
End Module
