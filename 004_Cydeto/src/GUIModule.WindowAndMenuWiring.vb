Option Strict Off
Option Explicit On

' Main window start and close, menu wiring, and commands shared by the classic and the modern
' main window.
Partial Module GUIModule

#Region "Main window start and close"
    ''' <summary>
    ''' Work done once, on the first activation of the main window: backups left by a crash are
    ''' offered, a file named on the command line (without an output file) is opened and the next
    ''' command-line step runs.
    ''' </summary>
    Public Sub MainForm_ActivationOnce()
        If bFilesRestored Then Exit Sub
        bFilesRestored = True
        On Error GoTo ErrorHandler
        RestoreBackupFiles()
        If CommandLineInFile <> "" AndAlso CommandLineOutFile = "" AndAlso Not ProductExpired Then
            Dim inFile As String = CommandLineInFile
            CommandLineInFile = ""
            If TypeOf gMDIParent Is ModernUI.MainForm Then
                RaiseFileOpenedOnStartup(inFile)
            Else
                OpenFile(inFile, True, "", False, CommandLineDeleteFile, False, False, False, False, "")
            End If
            DoNextCommandLineOperation()
        End If
        Exit Sub
ErrorHandler:
        Assert(False, "MainForm_ActivationOnce")
        Resume Next
    End Sub

    ''' <summary>
    ''' The main window is closing, after each document was asked in its own FormClosing (with its
    ''' save question): a document that refused to close cancels it; otherwise reading stops and the
    ''' documents close with the main window.
    ''' </summary>
    Public Sub MainForm_Closing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        On Error Resume Next
        If e.Cancel Then Exit Sub
        StopIfReading()
        TTSshutup()
        gAppUnloading = True
    End Sub

    ''' <summary>The main window has closed: the menu sound taken away at start is given back and temporary files go.</summary>
    Public Sub MainForm_Closed(ByVal sender As Object, ByVal e As EventArgs)
        On Error Resume Next
        gAppUnloading = True
        If Len(gMenuCommandSound) > 0 Then SetRegCuString(gMenuCommandSoundKey, "", gMenuCommandSound)
        CleanupTempFiles()
    End Sub
#End Region

#Region "Menu wiring"
    Private ReadOnly WiredItems As New System.Runtime.CompilerServices.ConditionalWeakTable(Of ToolStripItem, Object)

    ''' <summary>Wires every item of a menu, tool strip or context menu, and the items of their drop-downs.</summary>
    Public Sub WireUpMenuItems(ByVal strip As ToolStrip)
        If strip Is Nothing Then Exit Sub
        For Each item As ToolStripItem In strip.Items
            WireUpTSI(item)
        Next
    End Sub

    ''' <summary>
    ''' Wires one item (once): pointing at it speaks its text or tooltip, a click plays the menu
    ''' command sound; the items of its drop-down are wired too, also those added later.
    ''' </summary>
    Public Sub WireUpTSI(ByVal item As ToolStripItem)
        If item Is Nothing Then Exit Sub
        Dim dummy As Object = Nothing
        If Not WiredItems.TryGetValue(item, dummy) Then
            WiredItems.Add(item, Nothing)
            If Not TypeOf item Is ToolStripSeparator Then
                AddHandler item.MouseEnter, AddressOf MenuItem_MouseEnter
                AddHandler item.Click, AddressOf MenuItem_Click
            End If
            Dim dd As ToolStripDropDownItem = TryCast(item, ToolStripDropDownItem)
            If dd IsNot Nothing Then AddHandler dd.DropDownOpening, AddressOf MenuItem_DropDownOpening
        End If
        Dim ddi As ToolStripDropDownItem = TryCast(item, ToolStripDropDownItem)
        If ddi IsNot Nothing AndAlso ddi.HasDropDownItems Then
            For Each child As ToolStripItem In ddi.DropDownItems
                WireUpTSI(child)
            Next
        End If
    End Sub

    ''' <summary>Wires the buttons of a toolbar (as menu items).</summary>
    Public Sub WireUpToolBar(ByVal toolbar As ToolStrip)
        WireUpMenuItems(toolbar)
    End Sub

    ''' <summary>Spoken text of a menu item or button: its text without the access-key ampersand, else its tooltip.</summary>
    Public Function MenuItemSpokenText(ByVal item As ToolStripItem) As String
        If item Is Nothing Then Return ""
        Dim s As String = StripAmper(If(item.Text, "")).Trim()
        If s = "" Then s = If(item.ToolTipText, "").Trim()
        If s = "" Then s = If(item.AccessibleName, "").Trim()
        Return s
    End Function

    Private Sub MenuItem_MouseEnter(ByVal sender As Object, ByVal e As EventArgs)
        Dim item As ToolStripItem = TryCast(sender, ToolStripItem)
        If item Is Nothing OrElse Not item.Visible Then Exit Sub
        Dim s As String = MenuItemSpokenText(item)
        If s <> "" Then SpeakButton(s)
    End Sub

    Private Sub MenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        If Len(gMenuCommandSound) > 0 Then PlayWaveFile(gMenuCommandSound)
    End Sub

    Private Sub MenuItem_DropDownOpening(ByVal sender As Object, ByVal e As EventArgs)
        Dim dd As ToolStripDropDownItem = TryCast(sender, ToolStripDropDownItem)
        If dd Is Nothing Then Exit Sub
        For Each child As ToolStripItem In dd.DropDownItems
            WireUpTSI(child)
        Next
    End Sub

    ''' <summary>
    ''' Runs the main-menu command whose item has the given name (or, failing that, the given text
    ''' without ampersands), as an integrated application asks for it.
    ''' </summary>
    Public Sub TriggerMainMenuClick(ByVal MenuName As String)
        If gMDIParent Is Nothing OrElse String.IsNullOrEmpty(MenuName) Then Exit Sub
        Dim item As ToolStripItem = FindMenuItem(gMDIParent, Trim(MenuName))
        If item IsNot Nothing AndAlso item.Enabled Then item.PerformClick()
    End Sub

    ' The first menu item of a form's menu strips with this name or text.
    Private Function FindMenuItem(ByVal host As Control, ByVal name As String) As ToolStripItem
        For Each c As Control In host.Controls
            Dim strip As MenuStrip = TryCast(c, MenuStrip)
            Dim found As ToolStripItem = Nothing
            If strip IsNot Nothing Then
                found = FindMenuItemIn(strip.Items, name)
            ElseIf c.HasChildren AndAlso Not TypeOf c Is MdiClient Then
                found = FindMenuItem(c, name)
            End If
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    Private Function FindMenuItemIn(ByVal items As ToolStripItemCollection, ByVal name As String) As ToolStripItem
        For Each item As ToolStripItem In items
            If String.Equals(item.Name, name, StringComparison.OrdinalIgnoreCase) OrElse _
               String.Equals(StripAmper(If(item.Text, "")), StripAmper(name), StringComparison.CurrentCultureIgnoreCase) Then Return item
            Dim dd As ToolStripDropDownItem = TryCast(item, ToolStripDropDownItem)
            If dd IsNot Nothing AndAlso dd.HasDropDownItems Then
                Dim found As ToolStripItem = FindMenuItemIn(dd.DropDownItems, name)
                If found IsNot Nothing Then Return found
            End If
        Next
        Return Nothing
    End Function
#End Region

#Region "Generated menu lists"
    ''' <summary>A dictionary picked in the Select Dictionary list (items named mnuDictChoiceN, N the list index).</summary>
    Public Sub mnuDictChoice_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim item As ToolStripItem = TryCast(sender, ToolStripItem)
        If item Is Nothing Then Exit Sub
        Dim n As Integer = MenuIndexFromName(item.Name, "mnuDictChoice")
        If n < 0 OrElse DictNumber Is Nothing OrElse n > UBound(DictNumber) Then Exit Sub
        SpeakButton(MenuItemSpokenText(item))
        SelectDictionary(DictNumber(n), gReadingLanguage)
    End Sub

    ''' <summary>A reading language picked in the Language list (items named mnuLangChoiceN, N the language index).</summary>
    Public Sub mnuLangChoice_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim item As ToolStripItem = TryCast(sender, ToolStripItem)
        If item Is Nothing Then Exit Sub
        Dim n As Integer = MenuIndexFromName(item.Name, "mnuLangChoice")
        If n < 0 Then Exit Sub
        ChangeReadingLanguageAndMenu(CShort(n))
        UpdateLanguageStatus(True)
    End Sub

    ''' <summary>The number after prefix in a generated item name ("mnuDictChoice12" gives 12); -1 when there is none.</summary>
    Public Function MenuIndexFromName(ByVal itemName As String, ByVal prefix As String) As Integer
        If itemName Is Nothing OrElse Not itemName.StartsWith(prefix, StringComparison.OrdinalIgnoreCase) Then Return -1
        Dim n As Integer
        If Integer.TryParse(itemName.Substring(prefix.Length).TrimStart("_"c), n) AndAlso n >= 0 Then Return n
        Return -1
    End Function
#End Region

#Region "Commands"
    ''' <summary>The user picked another voice for the reading language: it is used and remembered.</summary>
    Public Sub UserChangingSpeaker(ByVal newSpeaker As Short, ByVal speakerName As String)
        TTSshutup()
        TTSFinishSpeaking()
        If ChangeSpeaker(newSpeaker, gReadingLanguage) Then
            SetVoiceInfo(newSpeaker, GetSpeedForLanguage(gReadingLanguage))
            SpeakButton(speakerName)
        End If
    End Sub

    ''' <summary>The vocabulary (word) lists dialog.</summary>
    Public Sub SetupWordLists()
        StopIfReading()
        frmVocabularyLists.ShowDialog()
    End Sub

    ''' <summary>Open from the library: the local (LAN) library or the online one.</summary>
    Public Sub OpenFromUniversalLibrary()
        If gLanUniLib Then
            OpenFromLibrary()
        Else
            OpenFromNetLibrary()
        End If
    End Sub

    ''' <summary>Save the active document to the local (LAN) library or the online one.</summary>
    Public Sub SaveToUniversalLibrary()
        If NoActiveDocument() Then Exit Sub
        SpeakButton(GetMsg(5631))
        If gLanUniLib Then
            SaveToLibrary()
        Else
            SaveToNetLibrary(True, 0, "")
        End If
    End Sub

    ''' <summary>
    ''' Tags the selected text (or the selected words of a page image) with a reading language given
    ''' by name; a name that is no language removes the tags.
    ''' </summary>
    Public Sub TagTextWithLanguage(ByVal LanguageName As String)
        On Error GoTo ErrorHandler
        Dim tag As Short = ActiveDocumentTag()
        If tag <= 0 Then Exit Sub
        Dim nLang As Short = GetLangIDFromName(LanguageName)
        With Document(tag)
            If .IsDisplayingPicture() Then
                If .gSelectLength <= 0 Then Exit Sub
                If nLang > 0 Then
                    AddImageLangTags(tag, .gSelectStartWord, .gSelectLength, nLang)
                Else
                    RemoveImageLangTags(tag, .gSelectStartWord, .gSelectLength)
                End If
            Else
                If .TextBox Is Nothing OrElse .TextBox.SelLength <= 0 Then Exit Sub
                .TextBox.NTag = If(nLang > 0, LANGUAGE_NTAG_BASE + nLang, 0)
                .ContainsComplexText = True
            End If
            .MarkDirty()
        End With
        ResetReadingString(True)
        Exit Sub
ErrorHandler:
        Assert(False, "TagTextWithLanguage")
        Resume Next
    End Sub

    ''' <summary>Text tag (NTag) of language-tagged text: &amp;H50000000 plus the language id.</summary>
    Public Const LANGUAGE_NTAG_BASE As Integer = &H50000000

    ''' <summary>
    ''' Replace Word: the selected text, or on a page image the recognized text of the selected words,
    ''' is replaced by what the user types (the first selected word takes it all).
    ''' </summary>
    Public Sub ReplaceWord()
        On Error GoTo ErrorHandler
        Dim tag As Short = ActiveDocumentTag()
        If tag <= 0 Then Exit Sub
        StopIfReading()
        With Document(tag)
            If .IsDisplayingPicture() Then
                If .gSelectLength <= 0 OrElse .NumOcrPage <= 0 Then Beep() : Exit Sub
                If gVirValid = False Then VirBuild(OcrPage(.NumOcrPage), tag, False)
                Dim oldText As String = ""
                For i As Integer = 0 To .gSelectLength - 1
                    oldText &= If(i > 0, " ", "") & VirGetWordN(tag, OcrPage(.NumOcrPage), CShort(.gSelectStartWord + i)).text
                Next
                Dim newText As String = InputBox(StripAmper(GetMsg(5383)), AppName, Trim(oldText))
                If newText = "" OrElse newText = Trim(oldText) Then Exit Sub
                VirSetWordNText(tag, CShort(.gSelectStartWord), newText)
                For i As Integer = 1 To .gSelectLength - 1
                    VirSetWordNText(tag, CShort(.gSelectStartWord + i), ChrW(160))
                Next
                VirInvalidateAndMarkDirty(tag)
                ResetReadingString(True)
                .bOCRPageDirty = True
                .CurrentPage.ContainsModifiedOCRInfo = True
                .CacheHSN(False)
            Else
                If .TextBox Is Nothing OrElse .TextBox.SelLength <= 0 OrElse Not .IsEditable() Then Beep() : Exit Sub
                Dim newText As String = InputBox(StripAmper(GetMsg(5383)), AppName, .TextBox.SelText)
                If newText = "" OrElse newText = .TextBox.SelText Then Exit Sub
                .TextBox.SelText = newText
                .MarkDirty()
            End If
        End With
        Exit Sub
ErrorHandler:
        Assert(False, "ReplaceWord")
    End Sub

    ''' <summary>A picture sent by the image reader (or picked for it) is opened as a document and read aloud.</summary>
    Public Sub PostImageReaderText(ByVal FileName As String)
        On Error GoTo ErrorHandler
        If String.IsNullOrEmpty(FileName) Then Exit Sub
        If FileName.Length > 2 AndAlso FileName.StartsWith("""") AndAlso FileName.EndsWith("""") Then FileName = FileName.Substring(1, FileName.Length - 2)
        If OpenFile(FileName, False, "", False, False, False, False, False, False, "") > 0 Then
            Dim tag As Short = ActiveDocumentTag()
            If tag > 0 Then
                PickInitialDocView(tag)
                StartReadingWithNoWarning()
            End If
        End If
        Exit Sub
ErrorHandler:
        Assert(False, "PostImageReaderText")
    End Sub

    ''' <summary>Stores a value of the user's profile settings (voice, level, dictionary) under the VBLM key of the settings.</summary>
    Public Sub SaveToVBLMPrefFile(ByVal SectionName As String, ByVal KeyName As String, ByVal KeyValue As String)
        SaveToPrefFile(VBLMSection(SectionName), KeyName, If(KeyValue, ""))
    End Sub

    ''' <summary>Settings section of a VBLM (profile) group.</summary>
    Public Function VBLMSection(ByVal SectionName As String) As String
        Return "SOFTWARE\DALNELIO\Welnemex 3000\VBLM\" & SectionName
    End Function
#End Region

End Module
