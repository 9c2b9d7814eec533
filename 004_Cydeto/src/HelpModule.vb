Imports System.IO


Module HelpModule


    Public Sub HelpEntryPoint()
        HelpTopic("index") ' open the help file
    End Sub

    Public Sub HelpTopic(ByRef strTopic As String)
        '***************************************************************
        'Purpose: Trap Help Topic calls and convert them to HTML "Help"
        '         calls that show a similar effect to the resource editor
        '         calls made into WinHlp32.exe.  WinHlp32 is no longer
        '         available with our installation.
        'Input:   strTopic.  The topic ID from our ResEdit help file.
        'Output:
        'Notes:   KWS: Parts of the field users manual need to be
        '         changed when we change this code.
        '***************************************************************
        On Error GoTo lblTryF1

        Dim vRval As Double
        Dim strCmdLn As String
        Dim strHTMLPath As String
        Dim strHTMLFile As String

        '*** Get K3000 help file path
        If Not FileExists(gWelnemexHelpPath) Then
            GoTo lblTryF1
        End If

        ' DOC-59: use Windows specific Help file
        strHTMLFile = "k3000_help_win.chm"
        strHTMLPath = Path.Combine(GetHelpFolder(), strHTMLFile)
        If Not FileExists(strHTMLPath) Then GoTo lblTryF1
        KWSLogDataPoint(DataRecording.HelpTopicViewed, strTopic)

        ' ".htm" is appended to the topic, so strTopic must be a bare name. For example, "index"
        ' requests index.htm.
        strCmdLn = Chr(34) & gWelnemexHelpPath & Chr(34) & " " _
            & Chr(34) & strHTMLPath & Chr(34) & " " _
            & "/t " & strTopic & ".htm " _
            & "/v " & gUISpeaker & " " _
            & "/h 141_maintopics.htm " _
            & "/i index.htm " _
            & "/s " & gSectionColor & " " _
            & "/w " & gWordColor & " " _
            & "/r " & Language.GetSpeedForLanguage(gUILanguage)

        If Not Language.LangIsEnglish(gUILanguage) Then
            ' Tack on a /L=language+country for the non-English voices
            strCmdLn = strCmdLn & " /L=" & LanguageName(gUILanguage)
        End If

        vRval = Shell(strCmdLn, AppWinStyle.NormalFocus)
        ' Shell returns the started process ID, so a nonzero value means the viewer launched. Zero
        ' falls through to the error box.
        If (vRval <> 0) Then
            GoTo LBLEXIT_HELPTOPIC
        End If
        '*** Show a Welnemex message box when the HTML file can't be displayed
        GoTo lblTryF1
LBLEXIT_HELPTOPIC:
        Exit Sub

' Jumps back to the exit label so the error box is shown only once.
lblTryF1: DALNELIOBox(GetMsg(8780) & strTopic, "", MB_OK, MB_OK + MB_ICONERROR)	' 8780	Windows could not open a help file for the topic: 
        GoTo LBLEXIT_HELPTOPIC
    End Sub

End Module
