' Manages the alternate views of a document form: a concept-map diagram, an outline shown in
' TextBox3 or expanded into TextBox1, and an ePub reader control. Shows and hides each view, and
' records the active view in the file's tag so it can be restored later. Sends undo and font
' commands to whichever view GetDocView reports. conMap is the shared state: the diagram and the
' outline palette each work on it, and HideDiagram, HideOutline and HandleUndo copy their edits
' back into it. Most routines send errors to OCR.Assert, and those ending in Resume Next carry on
' with the next step.
Option Compare Text
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports System.Threading
Imports System.Runtime.Serialization.Formatters.Binary
Imports BrainStormer
Imports ColumnnoteFiles.ColnoteConstants
Imports ColumnnoteFiles.ColnoteFunctions
Imports ColumnnoteFiles
Imports System.Linq
Imports PDFBookMarks
Imports K3LocalReadTheWebHost
Imports Newtonsoft.Json.Linq
Imports Newtonsoft.Json
Imports ModernControls
Imports Translator.GuiTranslatorModule
Imports KePubReaderControl
Imports KWSClasses.KWSObjects

Partial Friend Class frmChildDoc 'It is a windows form
	Inherits System.Windows.Forms.Form
	
#Region "GUI Controls on the form"
#End Region
	
	''' <summary>
	''' Returns the temp file path, or an empty string when there is no map or any step fails,
	''' because the result is set to empty first and the error path never reassigns it.
	''' </summary>
	Public Function SaveConceptMapToTempFile() As String
		SaveConceptMapToTempFile = ""
		If conMap Is Nothing Then Exit Function
		
		On Error GoTo Err_Renamed
		
		Dim cmt As String = GetUniqueTempFileName("KESConceptMap", ".dat")
		Dim A_BinaryFormatter As New BinaryFormatter
		Dim A_FileStream_Save As New FileStream(cmt, FileMode.Create)
		
		' When the diagram is on screen, its map may hold edits not yet in conMap, so conMap is
		' refreshed from it before writing.
		If ShowingDiagram Then 'Need to save the info from the diagram, once it's loaded
			conMap = Me.Diagram.conceptMap
		End If
		
		'Prepping map to save
		A_BinaryFormatter.Serialize(A_FileStream_Save, conMap)
		A_FileStream_Save.Close()
		
		' The path is returned only after the stream is closed, so LoadConceptMapFromTempFile can
		' reopen the file.
		SaveConceptMapToTempFile = cmt
		Exit Function
		
Err_Renamed: 
		OCR.Assert(False, "SaveConceptMapToTempFile")
	End Function
	
	''' <summary>
	''' Counterpart of SaveConceptMapToTempFile. An empty path leaves conMap unchanged. The file is
	''' deleted only on the success path. Any failure replaces conMap with a default map.
	''' </summary>
	Public Sub LoadConceptMapFromTempFile(ByVal strTempFile As String)
		On Error GoTo Err_Renamed
		
		If strTempFile = "" Then Exit Sub
		
		Dim A_FileStream_Open As New FileStream(strTempFile, FileMode.Open)
		Dim A_BinaryFormatter As New BinaryFormatter
		' If the stored object is not a BrainStormer.ConceptMap, the cast throws and the error
		' path builds the default map.
		conMap = CType(A_BinaryFormatter.Deserialize(A_FileStream_Open), BrainStormer.ConceptMap)
		A_FileStream_Open.Close()
		SafeKill(strTempFile)
		
		Exit Sub
		
Err_Renamed: 
		OCR.Assert(False, "LoadConceptMapFromTempFile")
		MakeDefaultConceptMap()
		
	End Sub
	
	''' <summary>
	''' Needs a loaded file with a filename. The web server is initialised on every call, but the
	''' reader control is built only while kEpubReader is Nothing. Later calls just refresh the
	''' colours and bring the existing reader forward.
	''' </summary>
	Public Sub ShowEpubReader()
		
		On Error GoTo Err_Renamed
		
		If DALNELIOFile Is Nothing OrElse String.IsNullOrEmpty(DALNELIOFile.filename) Then Exit Sub
		
		' The same local folder under common application data is the root for both the web server
		' and the reader control.
		Dim sURL = Path.Combine(Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData), "DALNELIO", "Welnemex 3000", "ePubReader")
		
		Dim bLogEventsToEventViewer As Boolean
		bLogEventsToEventViewer = GetBoolFromPrefFile("User", "LogMiniWeb", False)
		
		EPubWebServerModule.InitializeEPubWebServer(sURL, bLogEventsToEventViewer, Nothing)
		
		If kEpubReader Is Nothing Then

			' TextBox1 is hidden because the reader is docked to fill the client area in its
			' place.
			TextBox1.Visible = False
			
			Dim rm As ReadingMode
			rm = TranslateReadingModeToKePubReaderReadingMode(gReadingMode)

			Dim ru As ReadingUnit
			ru = TranslateReadingUnitToKePubReaderReadingUnit(gReadingUnit)

			kEpubReader = New KePubReaderControl.ReaderControl(sURL, ru, rm, GetMathReadingVerbosity(), GetMathReadingStyle(), "", "")
			If kEpubReader Is Nothing Then
				Exit Sub
			End If
			
			kEpubReader.TabStop = True
			kEpubReader.TabIndex = 25
			kEpubReader.AllowDrop = True
			kEpubReader.AutoScroll = True
			kEpubReader.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
			kEpubReader.Dock = DockStyle.Fill
			kEpubReader.Enabled = True
			kEpubReader.Name = "kEpubReader"
			kEpubReader.ReadingRef = Nothing
			kEpubReader.Top = 0
			kEpubReader.Left = 0
			' The size is set to the client area even though Dock is Fill.
			kEpubReader.Height = Me.ClientRectangle.Height
			kEpubReader.Width = Me.ClientRectangle.Width
			kEpubReader.DiagnosticMessagesEnabled = True
			kEpubReader.Height = Me.ClientRectangle.Height
			kEpubReader.Width = Me.ClientRectangle.Width
			kEpubReader.DiagnosticMessagesEnabled = True
			' PrepareForUse is called after all properties are set and before the handlers are
			' attached and the book is loaded.
			kEpubReader.PrepareForUse()
			
			' Handlers are attached only when the control is created, so each is attached once per
			' reader instance.
			AddHandler kEpubReader.ReadingStopped, AddressOf kEpubReader_ReadingStopped
			AddHandler kEpubReader.DiagnosticMessage, AddressOf kEpubReader_DiagnosticMessage
			AddHandler kEpubReader.MagnifyReadWord, AddressOf kEpubReader_MagnifyReadWord

			Me.Controls.Add(kEpubReader)
		
			' The book is loaded only after the control has been added to the form's Controls.
			kEpubReader.LoadBook(DALNELIOFile.filename)

			' A one-second timer is started each time a reader control is created.
			ePubReaderDoneReadingTimer.Interval = 1000
			ePubReaderDoneReadingTimer.Enabled = True
		End If
		
		' Reaches the reader only when the form holds an EPUB file and is displaying the reader
		' control; otherwise it returns at once.
		UpdateKePubReaderControlHighlightColors()
		
		kEpubReader.Visible = True
		kEpubReader.BringToFront()
		kEpubReader.Focus()
		
		SetFileGUIState(CShort(Me.Tag), False)
		Exit Sub
		
Err_Renamed: 
		OCR.Assert(False, "ShowEpubReader")
		Resume Next
		
	End Sub
	
	Public Sub UpdateKePubReaderControlHighlightColors()
		' Both conditions must hold; a non-EPUB form, or an EPUB form not showing the reader,
		' leaves the colours alone.
		If Not (Me.FormFileIsEPUBFile AndAlso Me.IsDisplayingKePubReaderControl) Then
			Exit Sub
		End If
		
		Dim webBrowser1 As ReaderControl
		webBrowser1 = Me.kEpubReader
		
		If Not (webBrowser1 Is Nothing) Then
			Dim sPhraseHighlightColor As String
			' The global word and section colours are turned into strings by GetColor and passed
			' together in one call.
			sPhraseHighlightColor = GetColor(gWordColor)
			
			Dim sSectionHighlightColor As String
			sSectionHighlightColor = GetColor(gSectionColor)
			
			webBrowser1.UpdateHighlightColors(sPhraseHighlightColor, sSectionHighlightColor)
		End If
		
	End Sub
	
	''' <summary>
	''' Binds conMap to the diagram and loads the palette on first use. Sizes the diagram to the
	''' client area and builds its default font from the global font settings.
	''' </summary>
	Public Sub ShowDiagram()
		Dim bDiagramPaletteLoadedHere As Boolean
		
		On Error GoTo Err_Renamed
		
		Diagram.ContextMenuStrip = cmsDiagram
		Diagram.conceptMap = conMap
		bDiagramPaletteLoadedHere = False
		If Not dgmPalLoaded Then
			dgmPalLoad(Diagram)
			bDiagramPaletteLoadedHere = True
		End If
		
		Diagram.Top = 0
		Diagram.Left = 0
		Diagram.Height = Me.ClientRectangle.Height
		Diagram.Width = Me.ClientRectangle.Width
		
		Dim MyFontStyle As System.Drawing.FontStyle
		MyFontStyle = System.Drawing.FontStyle.Regular
		' The style flags are ORed onto Regular; for example, bold and italic set gives Bold Or
		' Italic.
		If gFontBold Then
			MyFontStyle = MyFontStyle Or System.Drawing.FontStyle.Bold
		End If
		If gFontItalic Then
			MyFontStyle = MyFontStyle Or System.Drawing.FontStyle.Italic
		End If
		If gFontUnderline Then
			MyFontStyle = MyFontStyle Or System.Drawing.FontStyle.Underline
		End If
		Diagram.DefaultTextFont = New System.Drawing.Font(gFontName, gFontSize, MyFontStyle)
		Diagram.Visible = True
		' Palette position and size are set only when the palette was loaded in this call, so an
		' existing palette keeps its placement.
		If bDiagramPaletteLoadedHere Then
			dgmPalSetPosAndSize()
		End If
		DgmPalShow()

		SetFileGUIState(CShort(Me.Tag), False)

		Call UpdateZoomDisplay(Me.Tag)
		
		Diagram.Focus()
		
		Exit Sub
		
Err_Renamed: 
		OCR.Assert(False, "ShowDiagram")
		Resume Next
		
	End Sub
	
	''' <summary>
	''' True only when a map exists, the palette is loaded and the palette is visible.
	''' Diagram.Visible itself is not checked.
	''' </summary>
	Public Function ShowingDiagram() As Boolean
		ShowingDiagram = False
		If conMap Is Nothing Then Exit Function
		If Not dgmPalLoaded Then Exit Function
		If Not DgmPalVisible() Then Exit Function
		ShowingDiagram = True
	End Function
	
	Public Function DiagramIsDirty() As Boolean
		' Or evaluates every operand, so Diagram must exist even when conMap is Nothing. A map
		' whose Version is below 3, such as 2, counts as dirty with no edits.
		DiagramIsDirty = (Diagram.UndoCount > 0) Or (Diagram.EditInProgress) Or ((Not conMap Is Nothing) AndAlso (conMap.Version < 3))
	End Function
	
	''' <summary>
	''' While the palette is loaded, dirtiness comes from its undo history. After it closes,
	''' dirtiness depends on outlineClosedDirty, which must be set elsewhere.
	''' </summary>
	Public Function OutLineIsDirty() As Boolean
		If OutPalLoaded() Then
			OutLineIsDirty = (OutPalUndoCount > 0)
		Else
			OutLineIsDirty = outlineClosedDirty
		End If
	End Function
	
	''' <summary>
	''' Clears the two sources OutLineIsDirty reads: the palette's undo history and the
	''' closed-outline flag.
	''' </summary>
	Public Function MarkOutLineClean() As Boolean
		If OutPalLoaded() Then
			OutPalClearUndo()
		End If
		outlineClosedDirty = False
	End Function
	
	''' <summary>
	''' Precedence matters: a non-text display is normal, then a pending NewTextDocView overrides
	''' everything else. For example, with the diagram showing and NewTextDocView set to outline,
	''' the result is outline.
	''' </summary>
	Public Function GetDocView() As frmChildDoc.DOCVIEW
		If Not IsDisplayingText() Then
			GetDocView = DOCVIEW.normal
		ElseIf Not (varModule.NewTextDocView = DOCVIEW.normal) Then
			GetDocView = varModule.NewTextDocView
		ElseIf ShowingDiagram() Then
			GetDocView = DOCVIEW.brainstorm
		ElseIf showingOutline Then
			GetDocView = DOCVIEW.outline
		ElseIf Me.FormFileIsEPUBFile Then
			GetDocView = DOCVIEW.epubReader
		Else
			GetDocView = DOCVIEW.normal
		End If
		
	End Function
	
	''' <summary>
	''' Only stored values 2, 3 and 4 map to a view; an empty value or any other number gives
	''' normal. A stored value must be numeric for CInt to accept it. bSplitView is left untouched
	''' when there is no DALNELIOFile.
	''' </summary>
	Public Function LoadDocView(ByRef bSplitView As Boolean) As DOCVIEW
		
		LoadDocView = DOCVIEW.normal
		If Not DALNELIOFile Is Nothing Then
			Dim docView_Renamed As String = GetPropValueFromTag(DALNELIOFile.Tag, "DocumentView")
			
			If docView_Renamed.Length > 0 Then
				Select Case CInt(docView_Renamed)
					Case 2
						LoadDocView = DOCVIEW.brainstorm
					Case 3
						LoadDocView = DOCVIEW.outline
					Case 4
						LoadDocView = DOCVIEW.epubReader
				End Select
			End If
			
			Dim splitView As String = GetPropValueFromTag(DALNELIOFile.Tag, "SplitView")
			If splitView.Length = 0 Then
				bSplitView = False
			Else
				' CType accepts the "True" or "False" text that SaveDocView writes with ToString.
				bSplitView = CType(splitView, Boolean)
			End If
			
		End If

	End Function
	
	Public Sub SaveDocView()
		Dim docView_Renamed As DOCVIEW = GetDocView()
		' CStr stores the enum's numeric value, which LoadDocView reads back with CInt.
		Dim sdocView As String = CStr(docView_Renamed)
		
		' Split view is saved as true only for subdocuments of type 3, whatever LoadDocView
		' reported earlier.
		Dim bSplitView As Boolean = (Me.IsSubDocument AndAlso (Me.SubDocumentType = 3))
		
		' DALNELIOFile must be set here; unlike LoadDocView there is no Nothing check.
		Dim newTag As String = DALNELIOFile.Tag
		newTag = SetPropValueInTag(newTag, "DocumentView", sdocView)
		
		' Both properties are set on a working copy and written to the tag in one assignment.
		DALNELIOFile.Tag = SetPropValueInTag(newTag, "SplitView", bSplitView.ToString())
		
	End Sub
	
	''' <summary>
	''' Expects conMap to be set, because the enumerator reads conMap.Nodes before any check.
	''' TextBox is made an alias of TextBox3, so the shared text routines edit the outline.
	''' </summary>
	Public Sub ShowOutliner()
		On Error GoTo Err_Renamed
		
		Dim currNode As New ConceptNode
		Dim RCL_Enumerator As New RCLEnumerator(conMap.Nodes)
		Dim bOutlinePaletteLoadedHere As Boolean
		
		bOutlinePaletteLoadedHere = False
		
		If Not OutPalLoaded() Then
			OutPalNew(conMap)
			bOutlinePaletteLoadedHere = True
		End If
		InitOutLineWindow()
		OutPalSetTextBox((TextBox3))
		
		' TextBox3 is used to display the outline
		TextBox3.Text = ""
		TextBox3.CurPar = 0
		TextBox = TextBox3
		
		' Every node is made visible before the outline is rebuilt from the map.
		While RCL_Enumerator.MoveNext
			currNode = RCL_Enumerator.Current
			currNode.Visible = True
		End While
		OutPalUpdateOutline()
		
		If Not OutPalVisible() Then
			' Placement is set only when the palette was created in this call.
			If bOutlinePaletteLoadedHere Then OutPalSetPlacement()
			OutPalShow()
		End If
		
		If TextBox3.Visible = False Then TextBox3.Visible = True
		TextBox3.Focus()
		
		' GetDocView reads this flag to send undo and font commands to the outline.
		showingOutline = True
		SetFileGUIState(CShort(Me.Tag), False)
		
		Exit Sub
		
Err_Renamed: 
		OCR.Assert(False, "ShowOutliner")
		Resume Next
		
	End Sub
	
	''' <summary>
	''' Loads the map from the file if it is absent, or shows message 1247 and returns when the file
	''' has none. Unlike ShowOutliner, it does not show the palette or set showingOutline. It
	''' write-protects TextBox3 at the end.
	''' </summary>
	Public Sub ShowOutlineInSplitWindow()
		On Error GoTo Err_Renamed
		
		Dim currNode As New ConceptNode
		Dim RCL_Enumerator As BrainStormer.RCLEnumerator
		
		If Not ConceptMapPresent() Then
			If FileHasConceptMap() Then
				LoadConceptMap()
			Else
				DALNELIOBox(GetMsg(1247), CStr(0), MB_ICONEXCLAMATION, -1, False, 0)
				Exit Sub
			End If
		End If
		
		' The enumerator is built only once the map is known to be present.
		RCL_Enumerator = New BrainStormer.RCLEnumerator(conMap.Nodes)
		
		' TextBox3 is used to display the outline
		If Not OutPalLoaded() Then
			OutPalNew(conMap)
		End If
		OutPalSetTextBox((TextBox3))
		TextBox3.Text = ""
		TextBox3.CurPar = 0
		TextBox = TextBox3
		
		While RCL_Enumerator.MoveNext
			currNode = RCL_Enumerator.Current
			currNode.Visible = True
		End While
		
		OutPalUpdateOutline()
		
		SetFileGUIState(CShort(Me.Tag), False)
		TextBox3.WriteProtect = -1
		
		Exit Sub
		
Err_Renamed: 
		OCR.Assert(False, "ShowOutlineInSplitWindow")
		Resume Next
		
	End Sub
	
	
	''' <summary>
	''' Replaces the main text box's contents with the expanded outline. TextBox becomes TextBox1,
	''' and OutPalExpandOutline renders instead of OutPalUpdateOutline.
	''' </summary>
	Public Sub ShowExpandedOutline()
		On Error GoTo Err_Renamed
		
		Dim currNode As New ConceptNode
		Dim RCL_Enumerator As New RCLEnumerator(conMap.Nodes)
		
		If Not OutPalLoaded() Then
			OutPalNew(conMap)
		End If
		OutPalSetTextBox((TextBox1))
		' TextBox1 is the textbox for the textdocument
		TextBox1.Text = ""
		TextBox1.CurPar = 0
		TextBox = TextBox1
		
		While RCL_Enumerator.MoveNext
			currNode = RCL_Enumerator.Current
			currNode.Visible = True
		End While
		
		OutPalExpandOutline(TextBox1)
		Exit Sub
		
Err_Renamed: 
		OCR.Assert(False, "ShowExpandedOutline")
		Resume Next
		
	End Sub
	
	''' <summary>
	''' Returns silently without a map or palette, leaving showingOutline unchanged.
	''' </summary>
	Public Sub HideOutline()
		
		If conMap Is Nothing Then Exit Sub
		If OutPalLoaded() = False Then Exit Sub
		
		'_____________________________________________________________
		'---write all possible changes from the Outline window
		'   to the conceptMap
		OutlineToConMap()
		'_____________________________________________________________
		
		TextBox3.ClearAll()
		' Runs after OutlineToConMap and ClearAll, so outline edits reach conMap before the text
		' is cleared.
		OutPalHide()
		
		' this is threaded so let's just hide the window and clean it up when the thread is finished
		If TextBox3.Visible Then TextBox3.Visible = False
		showingOutline = False
		SetFileGUIState(CShort(Me.Tag), False)
		
	End Sub
	
	''' <summary>
	''' Pending edits are committed before Diagram.conceptMap is read back, so edits in progress
	''' land in conMap. Nothing happens when the diagram is not visible.
	''' </summary>
	Public Sub HideDiagram()
		
		On Error GoTo Err_Renamed
		
		If conMap Is Nothing Then Exit Sub
		If dgmPalLoaded() = False Then Exit Sub
		If Not Diagram.Visible Then Exit Sub
		
		Diagram.CommitAllChanges()
		
		conMap = Diagram.conceptMap
		
		Diagram.Visible = False
		DgmPalHide()
		Exit Sub
		
Err_Renamed: 
		OCR.Assert(False, "HideDiagram")
		
	End Sub
	
	''' <summary>
	''' A multi-selection is always allowed. During a text edit, the answer depends on whether text
	''' is selected. That check comes before the single-selection case, so one node in edit with no
	''' text selected gives False.
	''' </summary>
	Public Function DgmCutCopyOK() As Boolean
		DgmCutCopyOK = False
		With Diagram
			If .SelectionCount > 1 Then
				DgmCutCopyOK = True
			ElseIf .EditInProgress Then
				DgmCutCopyOK = .TextSelected
			ElseIf .SelectionCount = 1 Then
				DgmCutCopyOK = True
			End If
		End With
	End Function
	''' <summary>
	''' Paste is allowed for clipboard text, or when the cached concept map holds at least one node.
	''' </summary>
	Public Function DgmPasteOK() As Boolean
		
		DgmPasteOK = False
		If Clipboard.ContainsText Then
			DgmPasteOK = True
		ElseIf Not gConceptMapCache Is Nothing Then 
			If gConceptMapCache.Nodes.Count > 0 Then DgmPasteOK = True
		End If
	End Function
	
	''' <summary>
	''' Speaks message 5773, then chooses the target from GetDocView. In text view, a focused column
	''' note uses its own undo stack. Otherwise hyperlink undo or the text box is used.
	''' </summary>
	Public Sub HandleUndo()
		
		Dim msg As String
		
		If IsDisplayingPicture Then Exit Sub
		
		msg = GetMsg(5773)
		SpeakButton(msg)
		If GetDocView() = DOCVIEW.brainstorm Then
			Diagram.Undo()
		ElseIf GetDocView() = DOCVIEW.outline Then 
			If OutPalUndo() Then
				' When the outline undo succeeds, conMap is replaced with the palette's map so
				' both agree.
				conMap = OutPalConMap()
			End If
		Else
			If noteTextBox.Focused Then
				If ColumnNoteUndo.UndoCount > 0 Then
					Dim tempColumnNote As Integer = notedata.cNumber
					' Restores the note's contents and its caret paragraph and character from the
					' undone snapshot.
					notedata = ColumnNoteUndo.Undo()
					noteTextContents = notedata.contents
					setColumnNoteContentFromData()
					noteTextBox.CurPar = notedata.curPar
					noteTextBox.CurChar = CShort(notedata.curChar)
				End If
			Else
				If HLUndo.IsHyperlinkAction(TextBox.UnDoAction) Then
					HLUndo.Undo()
				Else
					' An UnDoAction of 0 ends here, before 1 is written to it.
					If TextBox.UnDoAction = 0 Then
						Exit Sub
					End If
					TextBox.UnDoAction = 1
				End If
				' If UnDoAction reads 0 after the undo, the routine returns before resetting the
				' reading string and marking the document dirty.
				If TextBox.UnDoAction = 0 Then
					Exit Sub
				End If
				ResetReadingString(True)
				MarkDirty()
			End If
		End If
		
	End Sub
	
	''' <summary>
	''' In the diagram, -1 is passed for the attributes not being changed. In the outline, the new
	''' formatting is copied back to the node or note at the current paragraph.
	''' </summary>
	Public Sub HandleFontNameChange(ByVal strFontName As String)
		
		If IsDisplayingPicture Then Exit Sub
		If GetDocView() = DOCVIEW.brainstorm Then
			Diagram.SetSelFontData(strFontName, -1, -1, -1, -1)
		ElseIf GetDocView() = DOCVIEW.outline Then 
			TextBoxChangeFont(TextBox.SelStart, TextBox.SelLength, strFontName)
			' Only a non-empty selection is written back: nodeAt is tried first, and noteAt is the
			' fallback for a note paragraph.
			If TextBox3.SelLength <> 0 Then
				Dim node As ConceptNode
				node = conMap.nodeAt(TextBox3.CurPar)
				If Not node Is Nothing Then
					setOutLineNode(node, 0)
				Else
					node = conMap.noteAt(TextBox3.CurPar)
					If Not node Is Nothing Then
						setOutLineNote(node, 0)
					End If
				End If
				
			End If
			
		Else
			TextBoxChangeFont(TextBox.SelStart, TextBox.SelLength, strFontName)
		End If
		
	End Sub
	
	
	''' <summary>
	''' Same routing as HandleFontNameChange, with the size as the only attribute given and an empty
	''' name for the diagram.
	''' </summary>
	Public Sub HandleFontSizeChange(ByVal shrtFontSize As Short)
		
		If IsDisplayingPicture Then Exit Sub
		
		If GetDocView() = DOCVIEW.brainstorm Then
			Diagram.SetSelFontData("", shrtFontSize, -1, -1, -1)
		ElseIf GetDocView() = DOCVIEW.outline Then 
			TextBoxChangeFontSize(TextBox.SelStart, TextBox.SelLength, shrtFontSize)
			If TextBox3.SelLength <> 0 Then
				Dim node As ConceptNode
				node = conMap.nodeAt(TextBox3.CurPar)
				If Not node Is Nothing Then
					setOutLineNode(node, 0)
				Else
					node = conMap.noteAt(TextBox3.CurPar)
					If Not node Is Nothing Then
						setOutLineNote(node, 0)
					End If
				End If
			End If
			
		Else
			
			TextBoxChangeFontSize(TextBox.SelStart, TextBox.SelLength, shrtFontSize)
		End If
		
	End Sub
	
	Public Sub HandleFontStyleChange(ByVal bBold As Boolean, ByVal bItalic As Boolean, ByVal bUnderlined As Boolean)
		
		Dim bd As Short
		Dim bu As Short
		Dim bi As Short
		
		If IsDisplayingPicture Then Exit Sub
		
		' The diagram and outline branches also store the choice in the global font flags, which
		' ShowDiagram uses for the diagram's default font.
		If GetDocView() = DOCVIEW.brainstorm Then
			gFontBold = bBold
			gFontItalic = bItalic
			gFontUnderline = bUnderlined
			If bBold Then
				bd = 1
			Else
				bd = 0
			End If
			If bItalic Then
				bi = 1
			Else
				bi = 0
			End If
			If bUnderlined Then
				bu = 1
			Else
				bu = 0
			End If
			' Set to the gFont defaults only for now.
			Diagram.SetSelFontData("", -1, bd, bi, bu)
			
		ElseIf GetDocView() = DOCVIEW.outline Then 
			gFontBold = bBold
			gFontItalic = bItalic
			gFontUnderline = bUnderlined
			If bBold Then
				bd = 1
			Else
				bd = 0
			End If
			If bItalic Then
				bi = 1
			Else
				bi = 0
			End If
			If bUnderlined Then
				bu = 1
			Else
				bu = 0
			End If
			ChangeFontStyle(bBold, bItalic, bUnderlined)
			Call RestoreTextCaret(Me.Tag)
			If TextBox3.SelLength <> 0 Then
				Dim node As ConceptNode
				node = conMap.nodeAt(TextBox3.CurPar)
				If Not node Is Nothing Then
					setOutLineNode(node, 0)
				Else
					node = conMap.noteAt(TextBox3.CurPar)
					If Not node Is Nothing Then
						setOutLineNote(node, 0)
					End If
				End If
				
			End If
			
		Else
			
			ChangeFontStyle(bBold, bItalic, bUnderlined)
			Call RestoreTextCaret(Me.Tag)
		End If
		
	End Sub
	
	''' <summary>
	''' Font size steps by 2 and is clamped to 8..72: 9 becomes 7, then 8; 71 becomes 73, then 72.
	''' Focus returns to the diagram after zoom and font requests.
	''' </summary>
	Private Sub Diagram_ExternalRequest(ByVal request As BrainStormer.dgmExtActRequest) Handles Diagram.ExternalRequest
		
		Dim fontname As String = ""
		Dim fontsize, bold, Italic, Underline As Short
		
		If request = BrainStormer.dgmExtActRequest.dgmEAZoomIn Then
			ZoomInCommand()
			Diagram.Focus()
		ElseIf request = BrainStormer.dgmExtActRequest.dgmEAZoomOut Then 
			ZoomOutCommand()
			Diagram.Focus()
		ElseIf request = BrainStormer.dgmExtActRequest.dgmEAFitToWidth Then 
			FitToWidthCommand()
			Diagram.Focus()
		ElseIf request = BrainStormer.dgmExtActRequest.dgmEAFontSizeDec Then 
			Diagram.GetSelFontData(fontname, fontsize, bold, Italic, Underline)
			fontsize = fontsize - 2
			If fontsize < 8 Then fontsize = 8
			Diagram.SetSelFontData("", fontsize, -1, -1, -1)
			UpdateWritingControls(Me.Tag)
			Diagram.Focus()
		ElseIf request = BrainStormer.dgmExtActRequest.dgmEAFontSizeInc Then 
			Diagram.GetSelFontData(fontname, fontsize, bold, Italic, Underline)
			fontsize = fontsize + 2
			If fontsize > 72 Then fontsize = 72
			Diagram.SetSelFontData("", fontsize, -1, -1, -1)
			UpdateWritingControls(Me.Tag)
			Diagram.Focus()
		ElseIf request = BrainStormer.dgmExtActRequest.dgmEAOutlineView Then 
			Call DoBrainStormOrOutlineView()
		End If
		
	End Sub
	
	Private Sub Diagram_HighlightWord(ByVal strWord As String) Handles Diagram.HighlightWord
		If bMagnifierLoaded Then
			HighlightDisplayForm.DisplayWordString(strWord)
		End If
		
	End Sub
	
	Private Sub Diagram_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Diagram.KeyDown
		
		' Activates this form when another document is active, so later commands act on this
		' document.
		If ActiveDocumentTag() <> Me.Tag Then
			Me.Activate()
		End If
		
	End Sub
	
	Private Sub Diagram_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Diagram.MouseDown
		If ActiveDocumentTag() <> Me.Tag Then
			Me.Activate()
		End If
		
	End Sub
	
	Private Sub Diagram_RTBCaretMove(ByVal rtb As System.Windows.Forms.RichTextBox) Handles Diagram.RTBCaretMove
		If ActiveDocumentTag() <> Me.Tag Then
			Me.Activate()
		End If
		
		If gWordPredictionMode = True Then
			' The diagram's RichTextBox is wrapped in txtBoxIf.tbRichTextBox so word prediction
			' can use its text-box interface.
			WPCaretMoved(New txtBoxIf.tbRichTextBox(rtb))
		End If
		UpdateWritingControls(Me.Tag)
	End Sub
	
	Private Sub Diagram_RTBDoubleClick(ByVal rtb As System.Windows.Forms.RichTextBox) Handles Diagram.RTBDoubleClick
		Dim strWord As String
		' Reads a word only when double-click reading is on and text is selected. Current speech
		' is stopped first, and volume is restored if silent reading is on.
		If Not gReadDoubleClick Then Exit Sub
		strWord = rtb.SelectedText
		If Len(strWord) = 0 Then Exit Sub
		logUserEvent(MSG_ID_READONEWORD, strWord, "")
		TTSshutup()
		TTSFinishSpeaking()
		If gSilentReading Then ChangeVolume(gVolume)
		
		If bMagnifierLoaded Then
			HighlightDisplayForm.DisplayWordString(strWord)
		End If
		TTSspeakCorrected(strWord)
	End Sub
	
	Private Sub Diagram_RTBKeyDown(ByVal rtb As System.Windows.Forms.RichTextBox, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Diagram.RTBKeyDown
		Dim lmodifiers As Short
		
		If gWordPredictionMode = True Then
			lmodifiers = 0
			' Maps .NET modifier flags to the older masks; for example, Ctrl+Shift gives
			' vbOldSchoolCtrlMask + vbOldSchoolShiftMask.
			If (e.Modifiers And Keys.Control) <> 0 Then
				lmodifiers = lmodifiers + vbOldSchoolCtrlMask
			End If
			If (e.Modifiers And Keys.Shift) <> 0 Then
				lmodifiers = lmodifiers + vbOldSchoolShiftMask
			End If
			If (e.Modifiers And Keys.Alt) <> 0 Then
				lmodifiers = lmodifiers + vbOldSchoolAltMask
			End If
			WPKeyDown(New txtBoxIf.tbRichTextBox(rtb), CShort(e.KeyCode), lmodifiers)
		End If
		
	End Sub
	
	Private Sub Diagram_RTBKeyPress(ByVal rtb As System.Windows.Forms.RichTextBox, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Diagram.RTBKeyPress
		
		If gWordPredictionMode = True Then
			WPKeyPressed(New txtBoxIf.tbRichTextBox(rtb), CShort(Asc(e.KeyChar)))
		End If
		' Backspace, character 8, is not passed to typing speech.
		If Asc(e.KeyChar) <> 8 Then
			SpeakTypingHook(CShort(Asc(e.KeyChar)), New txtBoxIf.tbRichTextBox(rtb))
		End If
		' One-shot: the flag is cleared so only the first keypress clears the status display.
		If gClearStatusOnKey Then
			gClearStatusOnKey = False
			ClearStatusDisplay()
		End If
	End Sub
	
	Private Sub Diagram_SelectionChanged() Handles Diagram.SelectionChanged
		
		' Ignored when no MDI child is active.
		If gMDIParent.ActiveMdiChild Is Nothing Then Exit Sub
		If ActiveDocumentTag() <> Me.Tag Then
			Me.Activate()
		End If
		
		CheckEditState(Me.Tag)
		UpdateWritingControls(Me.Tag)
		
	End Sub
	
	''' <summary>
	''' Handles three cases. A whole node selected deletes its subtree and places it on the
	''' clipboard as "ConceptTree". A whole note moves to the clipboard as "ConceptNote". Otherwise
	''' the selected text is cut. The caret is restored afterwards, and WriteProtect is 2 during the
	''' edit and 0 after.
	''' </summary>
	Private Sub OutlineCut()
		Dim outline As AxATX45Lib.AxATX45
		Dim ch As ConceptNode
		Dim nChar As Integer
		Dim nPar As Integer
		Dim amount As Integer
		
		outline = TextBox3
		
		If Not (outline.SelLength <> 0) Then
			Exit Sub
		End If
		'Location in document to return
		nPar = outline.CurPar
		nChar = outline.CurChar
		outline.WriteProtect = 2
		
		'Cut
		ch = conMap.nodeAt(outline.CurPar)
		My.Computer.Clipboard.Clear()
		If entireNodeSelected Then
			If Not ch Is Nothing Then
				' The undo point is taken before the map changes so OutPalUndo can restore the
				' tree.
				OutPalSetUndoPoint()
				conMap.DeleteTree(ch, 0)
				My.Computer.Clipboard.SetData("ConceptTree", ch)
				AllowEditPaste(True)
				OutPalUpdateOutline()
			End If
			entireNodeSelected = False
			OutPalCheckDeleteStatus(ch)
		ElseIf entireNoteSelected Then 
			ch = conMap.noteAt(outline.CurPar)
			If Not ch Is Nothing Then
				OutPalSetUndoPoint()
				My.Computer.Clipboard.SetData("ConceptNote", ch.Note)
				ch.Note = Nothing
				OutPalUpdateOutline()
			End If
			entireNoteSelected = False
			OutPalCheckDeleteStatus(ch)
		Else
			' If partotaloftext returns 3 for the selection, amount is 2 and -2 is passed to
			' setOutLineNode or setOutLineNote.
			amount = partotaloftext(outline.SelText) - 1
			My.Computer.Clipboard.SetText(outline.SelText)
			
			OutPalSetUndoPoint()
			If Not ch Is Nothing Then
				outline.SelText = ""
				setOutLineNode(ch, -1 * amount)
			Else
				ch = conMap.noteAt((outline.CurPar))
				' A note's text is cut only when the note is visible; otherwise the outline text
				' is left as it is.
				If (Not ch Is Nothing) AndAlso ch.Note.Visible Then
					outline.SelText = ""
					setOutLineNote(ch, -1 * amount)
				End If
			End If
		End If
		' The saved paragraph and character are restored after the outline has been rebuilt.
		outline.SelLength = 0
		outline.CurPar = nPar
		outline.CurChar = CShort(nChar)
		outline.WriteProtect = 0
	End Sub
	
	''' <summary>
	''' Same three cases as OutlineCut, without removing anything. ClipboardAction is set to 2
	''' before the clipboard is filled.
	''' </summary>
	Private Sub OutlineCopy()
		Dim outline As AxATX45Lib.AxATX45
		Dim ch As ConceptNode
		
		'dissallow copy events for text and conceptmap
		outline = TextBox3
		outline.ClipboardAction = 2
		ch = conMap.nodeAt(outline.CurPar)
		My.Computer.Clipboard.Clear()
		If entireNodeSelected Then
			If Not ch Is Nothing Then
				My.Computer.Clipboard.SetData("ConceptTree", ch)
				AllowEditPaste(True)
			End If
			entireNodeSelected = False
			OutPalCheckDeleteStatus(ch)
		ElseIf entireNoteSelected Then 
			ch = conMap.noteAt(outline.CurPar)
			If Not ch Is Nothing Then
				My.Computer.Clipboard.SetData("ConceptNote", ch.Note)
				OutPalUpdateOutline()
			End If
			entireNoteSelected = False
			OutPalCheckDeleteStatus(ch)
		Else
			My.Computer.Clipboard.SetText(outline.SelText)
		End If
	End Sub
	
End Class
