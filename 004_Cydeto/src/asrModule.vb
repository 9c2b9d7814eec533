' Routes recognized voice-command phrases to editor actions, and keeps the active rule of a
' late-bound speech grammar object matched to the current document. GrammarActivate picks a rule
' by whether a file is open and whether it shows a picture or text. It then swaps out the rule
' recorded in gActiveGrammar, activating the new one against the main window handle.
' ASRphrasefinish acts on phrases only while gListening is set. StartListening, StopListening and
' VoiceCommandsOnOff flip that flag and refresh the status bar through UpdateASRStatus.
Option Strict Off
Option Explicit On
Module asrModule

  'asr support

  Private nASRChecked As Short
  Private Const ASR_NOT_CHECKED As Short = 0
  Private Const ASR_NOT_AVAILABLE As Short = -1
  Private Const ASR_AVAILABLE As Short = 1

  ''' <summary>
  ''' Declared as Object under Option Strict Off, so Activate and Deactivate are resolved at run
  ''' time; each routine checks it for Nothing before calling.
  ''' </summary>
  Public myGrammar As Object
  Public gListening As Boolean

  Sub ActivateASR()
    If Not myGrammar Is Nothing Then
      Dim result As Integer
      ' Activates the "Commands" rule without recording it in gActiveGrammar, so DeactivateGrammar
      ' and GrammarActivate never turn it off.
      result = myGrammar.Activate((frmMDI.Handle.ToInt32), False, "Commands")
    End If
  End Sub
  Sub ActivateGrammar()
    ' A document tag of 0 from ActiveDocumentTag counts as no file open.
    GrammarActivate((ActiveDocumentTag() = 0))
  End Sub
  Private Sub GrammarActivate(ByVal NoFilesOpen As Boolean)
    Dim rule As String
    rule = ""

    ' On a read station the grammar and gActiveGrammar are left untouched.
    If (ProductControlModule.IsReadStation()) Then Exit Sub

    If Not (myGrammar Is Nothing) Then
      If (gVoiceCommands) Then
        gReadDocTag = ActiveDocumentTag()
        ' For example, a tag of 0 selects "NoFileCommands"; a document showing neither a picture
        ' nor text leaves the rule empty.
        If (NoFilesOpen Or (gReadDocTag = 0)) Then
          rule = "NoFileCommands"
        ElseIf (Document(gReadDocTag).IsDisplayingPicture()) Then
          rule = "ImageFileCommands"
        ElseIf (Document(gReadDocTag).IsDisplayingText()) Then
          rule = "TextFileCommands"
        End If
      Else
        rule = ""
      End If

      ' Comparing with gActiveGrammar skips redundant activation; the previous rule is deactivated
      ' first so this routine keeps at most one rule of its own active.
      If (rule <> gActiveGrammar) Then
        Dim result As Integer
        If (gActiveGrammar <> "") Then
          result = myGrammar.Deactivate(gActiveGrammar)
        End If
        result = myGrammar.Activate((frmMDI.Handle.ToInt32), False, rule)
        gActiveGrammar = rule
      End If
    End If

  End Sub
  Sub DeactivateGrammar()
    If (gActiveGrammar <> "") Then
      If Not (myGrammar Is Nothing) Then
          Dim result As Integer
          result = myGrammar.Deactivate(gActiveGrammar)
      End If
      ' Cleared even when myGrammar is Nothing, so the next GrammarActivate treats any rule as a
      ' change.
      gActiveGrammar = ""
    End If
  End Sub
  Sub UnloadGrammar()
    ' One or fewer open documents counts as none here, so with a single document "NoFileCommands"
    ' is chosen.
    GrammarActivate((NumActiveDocuments() <= 1))
  End Sub
  Sub InitializeASR()

  End Sub
  Sub EnableSpokenHelp(ByVal hWnd As Integer)
    If gVoiceCommands And Not (myGrammar Is Nothing) Then
      Dim result As Integer
      ' The help rule is bound to the given window handle and is tracked separately from
      ' gActiveGrammar.
      result = myGrammar.Activate(hWnd, False, "HelpCommands")
    End If
  End Sub
  Sub DisableSpokenHelp()
    If gVoiceCommands And Not (myGrammar Is Nothing) Then
      Dim result As Integer
      result = myGrammar.Deactivate("HelpCommands")
    End If
  End Sub
  ''' <summary>
  ''' The phrase is passed ByRef: the scan cases blank it when the command does not apply, and the
  ''' caller sees that change.
  ''' </summary>
  Sub ASRphrasefinish(ByRef phrase As String)
    'this subroutine is called after a command is spoken.
    If Not (gListening) Then
      ' While not listening, every phrase except "Listen-to-me" is ignored.
      If (phrase = "Listen-to-me") Then StartListening()
      Return
    End If

    Select Case phrase
      Case "New-file"
        If (Not ProductExpired) Then NewTextFile()

      Case "Open-file"
        If (Not ProductExpired) Then OpenFile("", False, "", False, False, False, False, False, False, "")

      Case "Close-file"
        CloseFile()

      Case "Save-file"
        SaveCommand()

      Case "Print-file"
        PrintCommand()

      Case "Start-scan"
        ' Scanning needs a non-read-station product that has not expired and at least one visible
        ' scan menu item.
        If (Not IsReadStation() And Not ProductExpired And (frmMDI.mnuScanNew.Visible Or frmMDI.mnuScanNewColor.Visible)) Then
          NewScanCommand(-1, -1)
        Else
          phrase = ""
        End If

      Case "Cancel-scan"
        If (Not IsReadStation()) Then
          If (Not ProductExpired) Then CancelScanCommand()
        Else
          phrase = ""
        End If

      Case "Start-reading"
        If (Not ProductExpired) Then StartReadingCommand()
      Case "Start-read"
        If (Not ProductExpired) Then StartReadingCommand()

      Case "Go-back"
        If (Not ProductExpired) Then ReadingRewind()

      Case "Go-forward"
        If (Not ProductExpired) Then ReadingFastForward()

      Case "Pause-reading"
        If (Not ProductExpired) Then StopReadingCommand()

      Case "Read-faster"
        ASRIncreaseReadingSpeed()

      Case "Read-slower"
        ASRDecreaseReadingSpeed()

      Case "Make-bigger"
        ZoomInCommand()

      Case "Make-smaller"
        ZoomOutCommand()

      Case "Fit-to-width"
        FitToWidthCommand()

      Case "Fit-to-height"
        FitToHeightCommand()

      Case "Rotate-right"
        RotateRightCommand()

      Case "Rotate-left"
        RotateLeftCommand()

      Case "Next-window"
        ' Sends Ctrl+Tab to the focused window to cycle to the next window.
        SendKeys.Send("^{TAB}")

      Case "Help-topics"
        ' The error handler stays in force for the rest of the routine, so a failure in
        ' HelpEntryPoint is ignored.
        On Error Resume Next
        HelpEntryPoint()

      Case "Spell-word"
        SpellWordCommand()

      Case "Get-definition"
        LexicalCommand("Definition")

      Case "Get-syllables"
        LexicalCommand("Syllables")

      Case "Stop-listening"
        StopListening()

      Case "Close"
        CloseSpoken()

      Case "Cancel"
        CancelSpoken()

    End Select
  End Sub
  Sub StartListening()
    Dim msgId As Short
    Dim msgstr As String
    msgId = 1110
    msgstr = GetMsg(msgId)
    ' The message is spoken before the flag changes and the status bar is refreshed.
    SpeakButton(msgstr)
    gListening = True
    UpdateASRStatus()
  End Sub
  Sub StopListening()
    Dim msgId As Short
    Dim msgstr As String
    msgId = 1111
    msgstr = GetMsg(msgId)
    SpeakButton(msgstr)
    gListening = False
    UpdateASRStatus()
  End Sub
  Private Sub CloseSpoken()

  End Sub

  Private Sub CancelSpoken()
    CloseSpoken()
  End Sub
  Sub VoiceCommandsOnOff()
    If gVoiceCommands = True Then
      ' Grammar is activated only if ASR is already initialized, but listening is switched on
      ' either way.
      If Not gASRInitialized Then InitializeASR()
      If gASRInitialized Then ActivateGrammar()
      gListening = True
    Else
      DeactivateGrammar()
    End If
    UpdateASRStatus()

  End Sub
  Sub UpdateASRStatus()
    Dim asrStatus As String

    If Not ASRAvailable() Or gIread Then Exit Sub

    ' Non-English products show a blank ASR pane; otherwise it reads off, listening or not
    ' listening.
    If Not (LangIsEnglish(gProductLanguage)) Then
      asrStatus = ""
    ElseIf (gVoiceCommands) Then
      If (gListening) Then
        asrStatus = "ASR Listening"
      Else
        asrStatus = "ASR Not Listening"
      End If
    Else
      asrStatus = "ASR Off"
    End If
    frmMDI.sbrStatusBar.Items.Item("asr").Text = asrStatus
    frmMDI.sbrStatusBar.Refresh()
  End Sub
  Function ASRAvailable() As Boolean
    Dim retVal As Boolean
    retVal = False
    Return retVal
  End Function
End Module
