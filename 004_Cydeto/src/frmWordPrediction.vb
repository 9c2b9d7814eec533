' Shows a resizable, numbered list of predicted words and inserts the one the user picks into the
' active document. Other code fills and clears the word boxes through WPAddWordToDialog and
' WPClearDialog, and moves the form next to the caret through WPTrackCursor. FormBuild clones the
' designer's first button and word box into parallel arrays, so button i always belongs to word
' box i. The resize handler rescales those rows through five preset sizes and hides rows that no
' longer fit. Position, size and the number of fitting rows go to the preference store, and are
' read back on the next load and build.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic
Imports VB = Microsoft.VisualBasic
Imports System

Friend Class frmWordPrediction
    Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Narrowest allowed form width: the right edge of lblType plus 5, set on load; the resize
	''' handler snaps any narrower width back to it.
	''' </summary>
	Private minWidth As Integer
	''' <summary>
	''' One preset of row geometry and font; the resize handler applies a whole preset at once when
	''' the form width crosses a threshold.
	''' </summary>
	Private Structure dlgSizeType
		''' <summary>
		''' Width threshold for stepping between presets; only entries 0 to 3 are set and compared,
		''' and entry 4 is reached only by growing past entry 3's threshold.
		''' </summary>
		Dim winWidth As Integer
		Dim buttonWidth As Integer
		Dim buttonHeight As Integer
		''' <summary>
		''' Kept equal to the button height of the same preset, so a word box and its button stay
		''' the same height.
		''' </summary>
		Dim wordBoxHeight As Integer
		''' <summary>
		''' Shifts the word boxes right by exactly as much as the buttons grew beyond their design
		''' width, so boxes never overlap their buttons.
		''' </summary>
		Dim wordBoxLeft As Integer
		Dim FontSize As Short
		Dim FontBold As Boolean
	End Structure
	
	''' <summary>
	''' Five presets (indexes 0 to 4); index 1 is the design size, 0 is smaller, and 2 to 4 are
	''' progressively larger and bold.
	''' </summary>
	Private dlgSize(4) As dlgSizeType
	
	''' <summary>
	''' Form width seen at the previous resize; comparing it with the new width tells which
	''' threshold, if any, was crossed.
	''' </summary>
	Private lastWidth As Integer
	''' <summary>
	''' Parallel to arrWordBox: the button at index i inserts the word in box i, and its caption is
	''' the digit key for that row.
	''' </summary>
	Private arrNumBut() As System.Windows.Forms.Button
	''' <summary>
	''' Element 0 is the designer's box; the rest are created in FormBuild. Index order is the order
	''' of the predicted words.
	''' </summary>
	Public arrWordBox() As System.Windows.Forms.TextBox
	
	''' <summary>
	''' Design width of the word box, captured in FormBuild; box widths on resize are derived from
	''' it plus the change in form width.
	''' </summary>
	Private designBoxWidth As Integer
	Private designDlgWidth As Integer
	''' <summary>
	''' While False, selecting or clicking a box is silent; it is kept False during loading so
	''' building the rows speaks nothing.
	''' </summary>
	Private SpeakingEnabled As Boolean
	''' <summary>
	''' Makes WPSetPreDefCoords place the form only once per opening; it is cleared again when the
	''' form closes.
	''' </summary>
	Private WPDialogPositionSet As Boolean
    ''' <summary>
    ''' While True, the resize handler returns at once, so layout changes made while the form is
    ''' being set up are ignored.
    ''' </summary>
    Private IsInitializing As Boolean = True
	
	''' <summary>
	''' Two 32-bit integers in the layout the Win32 POINT structure expects, so it can be passed
	''' ByRef to the user32 calls below.
	''' </summary>
	Private Structure Point
        Dim X As Integer
        Dim Y As Integer
	End Structure
	
	''' <summary>
	''' Returns the caret position in client coordinates of the window that owns the caret;
	''' WPTrackCursor converts it to screen coordinates.
	''' </summary>
	Private Declare Function GetCaretPos Lib "User32"  (ByRef pt As Point) As Boolean
	Private Declare Function ClientToScreen Lib "User32"  (ByVal hWnd As Integer, ByRef pt As Point) As Boolean
	
	Private Sub Initialize()
	End Sub
	
	'***********************************************************************************************
	'   WPAddWordToDialog:
	'
	'   Purpose: Adds a word to the word prediction dialog box.
    Public Sub WPAddWordToDialog(ByRef Word As String, ByRef Index As Short)
        If Index >= WPModule.nWPChoices Then Exit Sub
        Dim i As Short
        Dim itemp As Short

        'Check well for redundant guesses

        For i = 0 To Index - 1
            ' Only boxes before Index are compared, so the check is an exact, case-sensitive match
            ' against words already shown in this fill.
            If arrWordBox(i).Text = Word Then Exit Sub
        Next

        arrWordBox(Index).Text = Word
        ' A positive value from the vocabulary lists chooses a highlight colour; zero or a
        ' negative value falls back to the default box colour.
        itemp = frmVocabularyLists.VLWordPredictionColor(Word)
        If itemp > 0 Then
            arrWordBox(Index).BackColor = System.Drawing.ColorTranslator.FromOle(GetColor(itemp))
        Else
            arrWordBox(Index).BackColor = System.Drawing.ColorTranslator.FromOle(-2147483643)
        End If
        Index += 1
        ' The count of filled boxes always follows the next free index; for example, after words
        ' are placed in boxes 0 and 1, Index and nWPWords are both 2.
        WPModule.nWPWords = Index
    End Sub
	
	'***********************************************************************************************
    'WPClearDialog:
    '
    'Purpose: Clears the word prediction dialog box.
    'First : Index of first word free for users choice
    '
    Public Sub WPClearDialog(ByVal First As Short)
        Dim i As Short

        '** set first item
        If First <= WPModule.nWPWords Then WPModule.nWPWords = First
        For i = First To WPModule.nWPChoices - 1
            arrWordBox(i).Text = ""
            arrWordBox(i).BackColor = System.Drawing.ColorTranslator.FromOle(-2147483643)
        Next
    End Sub
	''' <summary>
	''' Places the form just below the caret line. When that would run off the bottom of the working
	''' area, it flips above the line instead, and it clamps both axes to the working area.
	''' </summary>
	Private Sub WPSetWindowPosition(ByRef iTop As Integer, ByRef left As Integer, ByRef LineHeight As Integer)
		
		
        On Error GoTo ErrorHandler
        Dim bSnapTop As Boolean = False
        Dim iMargin As Integer
		
		' Example: iTop 700, Height 200, LineHeight 20 and working height 768 gives 900 > 768, so
		' Top = 700 - 200 + 20 + 10 = 530, which puts the form above the line.
		If iTop + Me.Height > My.Computer.Screen.WorkingArea.Height Then
			Top = iTop - Me.Height + LineHeight + 10
			
			If Top < My.Computer.Screen.WorkingArea.Top Then
				Top = My.Computer.Screen.WorkingArea.Top
				bSnapTop = True
			End If
		Else
			Top = iTop
		End If
		
		' If the form had to be pinned to the top of the screen, it may sit over the caret line,
		' so a wider horizontal gap of 20 instead of 3 keeps the caret visible.
		If bSnapTop Then
			iMargin = 20
		Else
			iMargin = 3
		End If
		
        ' Goes to the right of the caret when it fits; otherwise the form's right edge is put
        ' iMargin to the left of the caret.
        If left + iMargin + Me.Width < My.Computer.Screen.WorkingArea.Width Then
            Me.left = left + iMargin
        Else
            Me.left = left - (Me.Width + iMargin)
        End If
		
		If Me.Left < My.Computer.Screen.WorkingArea.Left Then
			Me.Left = My.Computer.Screen.WorkingArea.Left
		Else
			If Me.Left + Me.Width > My.Computer.Screen.WorkingArea.Width Then
				Me.Left = My.Computer.Screen.WorkingArea.Width - Me.Width
			End If
		End If
		
		On Error GoTo 0
		Exit Sub
		
ErrorHandler: 
        Call Assert(False, "frmWordPrediction:WPSetWindowPosition")
        ' Resume Next skips the failing statement and continues positioning, so one bad value does
        ' not leave the form unplaced.
        Resume Next
	End Sub
	
	''' <summary>
	''' Moves the dialog under the caret of the active document. A minimized or maximized dialog is
	''' first restored, but only when there are predictions to show, and focus is handed back to the
	''' document.
	''' </summary>
	Public Sub WPTrackCursor(ByVal iTB As txtBoxIf.tbInterface)
		Dim pointCaret As Point
		
        On Error GoTo ErrorHandler
        Dim rc As Integer
        Dim insertionPointIndex As Integer
		
		' WindowState is nonzero for both Minimized and Maximized, so either state leads to the
		' restore branch.
		If WindowState Then
			If VB.Len(arrWordBox(0).Text) = 0 Then
                Exit Sub
			End If
			WindowState = System.Windows.Forms.FormWindowState.Normal
            Document(ActiveDocumentTag).Activate()
		End If
		
		' A negative coordinate from GetCaretPos means the caret is outside the client area, so
		' the dialog is not moved.
		If GetCaretPos(pointCaret) = True Then
			If pointCaret.X < 0 Or pointCaret.Y < 0 Then Exit Sub
			
            With Document(ActiveDocumentTag)
                If Not .IsDisplayingPicture Then
                    ' Only the second text box adds its own Top as an offset; for the first text
                    ' box and in picture mode the offset stays 0.
                    If .TextBox Is .TextBox1 Then
                    ElseIf .TextBox Is .TextBox2 Then
                        insertionPointIndex = .TextBox2.Top
                    Else
                    End If
                End If

                ' The caret point is mapped through the document form's handle, so the result is
                ' in screen coordinates, matching the working-area checks in WPSetWindowPosition.
                If ClientToScreen(.Handle.ToInt32(), pointCaret) = True Then
                    rc = iTB.GetLineHeight()
                    'InsertionPointIndex is counted from the top of the TextBox.
                    'It is not the same as "Top", because in case of ITB, Top should be counted from
                    'the top of form, not the top of client area, and adding TextBox.Top would be wrong.
                    insertionPointIndex += pointCaret.Y + rc
                    WPSetWindowPosition(insertionPointIndex, pointCaret.X, rc)
                End If
            End With

        End If
		
		On Error GoTo 0
        Exit Sub

ErrorHandler:
        Call Assert(False, "frmWordPrediction:WPTrackCursor")
        Resume Next
	End Sub
	
	
	''' <summary>
	''' Sets the first position of the dialog after it opens. It uses the stored position when the
	''' dialog does not follow the caret and one was saved; otherwise it goes to the top-right of
	''' the MDI client area.
	''' </summary>
	Private Sub WPSetPreDefCoords()
		Dim x As Integer
		Dim y As Integer
		
		If Not WPDialogPositionSet Then
			WPDialogPositionSet = True
		Else
			Exit Sub
		End If
		
		' If the user wants to track the cursor, forget stored position
		' and use Welnemex's standardized position.
		If Not gWPTrackCursor Then
            ' -22 marks a missing value; only when both coordinates are missing is the stored
            ' position treated as absent.
            y = GetIntFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", "WPWindowTop", -22)
            x = GetIntFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", "WPWindowLeft", -22)
			
			'Without a stored position, use Welnemex's standardized position.
			If Not (y = -22 And x = -22) Then
				If y < My.Computer.Screen.WorkingArea.Top Then y = My.Computer.Screen.WorkingArea.Top
				' A coordinate beyond the working area is moved so the whole form fits, not just
				' its corner.
				If y > My.Computer.Screen.WorkingArea.Height Then y = My.Computer.Screen.WorkingArea.Height - Me.Height
				
				If x < My.Computer.Screen.WorkingArea.Left Then x = My.Computer.Screen.WorkingArea.Left
				If x > My.Computer.Screen.WorkingArea.Width Then x = My.Computer.Screen.WorkingArea.Width - Me.Width
				
				Me.Top = y
				Me.Left = x
				Exit Sub
			End If
		End If
		
		' Open the dialog at the top right of the MDI client area
		Dim iCtrl As System.Windows.Forms.Control
		' Only the first MdiClient found is used; if the parent has none, the form keeps its
		' current position.
		For	Each iCtrl In gMDIParent.Controls
			If TypeOf iCtrl Is System.Windows.Forms.MdiClient Then
				' Places the form 42 pixels below the top of the MDI client area, with its right
				' edge on the client's right edge.
				Me.Top = iCtrl.Location.Y + 42
                Me.left = iCtrl.Location.X + iCtrl.Width - Me.Width
				Exit For
			End If
		Next 
	End Sub
	
	
	''' <summary>
	''' Asks the user to confirm before rebuilding the prediction database. TopMost is dropped for
	''' the time of the prompt so the message box is not hidden behind this always-on-top dialog.
	''' </summary>
	Private Sub EditButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As EventArgs) Handles EditButton.Click
		Dim i As Short
		Dim iCaption As String
		
        TopMost = False
		Dim hasSelection As Boolean = False
		Dim bGoodButton As Boolean
		
        ' In picture mode the selection length comes from the document's own field; otherwise from
        ' the active text box. The prompt text differs between the two cases.
        If CaptureModule.Document(ActiveDocumentTag).IsDisplayingPicture Then
            hasSelection = Document(ActiveDocumentTag).gSelectLength > 0
        Else
            hasSelection = Document(ActiveDocumentTag).TextBox.SelLength > 0
        End If
		
		If hasSelection Then
            i = 8694
        Else
            i = 8693
		End If
		
        iCaption = GetMsg(i)
        i = 8695
        bGoodButton = (DALNELIOBox(iCaption, GetMsg(i), vbYesNo, vbQuestion, False, 0) = vbYes)
		
		If bGoodButton Then
			' Runs only when the user answers Yes; the arguments are passed as constants.
			WPModule.WPBuildDatabase(False, 0)
		End If
		
        TopMost = True
    End Sub
	
    ''' <summary>
    ''' Replaces the designer captions and the tooltip with messages looked up by id.
    ''' </summary>
    Private Sub LoadDesignerText()
        EditButton.Text = GetMsg(8691)
        lblType.Text = GetMsg(8696)
        Me.Text = GetMsg(8697)
		
        ToolTip1.SetToolTip(EditButton, GetMsg(8689))
    End Sub
	
	''' <summary>
	''' The order matters here: the control arrays must hold the designer controls before FormBuild
	''' clones them. A stored size is applied after FormBuild, so it overrides the height FormBuild
	''' computes.
	''' </summary>
	Private Sub frmWordPrediction_Load(ByVal eventSender As System.Object, ByVal eventArgs As EventArgs) Handles MyBase.Load
        LoadDesignerText()

		' Seeds each array with the designer control only if it is still empty, so a second load
		' does not discard the boxes already built.
		If (arrNumBut Is Nothing) Then
			ReDim arrNumBut(0)
			arrNumBut(0) = _NumBut_0
		End If
		
		If (arrWordBox Is Nothing) Then
			ReDim arrWordBox(0)
			arrWordBox(0) = _WordBox_0
		End If
		
		Dim iForm As System.Windows.Forms.Form
        iForm = Me
		InjectBoundsIntoWinForm(iForm)
		
		SpeakingEnabled = False
        minWidth = lblType.Left + lblType.Width + 5

        FormBuild()

        TopMost = True
        ' Both pin buttons share one spot, and only the one that matches the current
        ' caret-tracking setting is shown and enabled.
        pinIn.Top = pinOut.Top
        pinIn.Left = pinOut.Left
        If gWPTrackCursor Then
            pinIn.Visible = False
            pinIn.Enabled = False
            pinOut.Visible = True
            pinOut.Enabled = True
        Else
            pinIn.Visible = True
            pinIn.Enabled = True
            pinOut.Visible = False
            pinOut.Enabled = False
        End If

        Dim iHeight As Integer = CType(GetFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", "WPWindowHeight", 0), Integer)
        Dim iWidth As Integer = CType(GetFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", "WPWindowWidth", 0), Integer)
        ' A stored value of zero, meaning none was saved, keeps the size set by FormBuild.
        If iHeight > 0 Then Height = iHeight
        If iWidth > 0 Then Width = iWidth

        SpeakingEnabled = True

    End Sub
	
	''' <summary>
	''' Creates one button and one word box per prediction slot, stacking them one row height apart.
	''' It also fills the five size presets from the design controls. The form's height is set so
	''' that only the preferred number of rows is shown initially.
	''' </summary>
	Private Sub FormBuild()
		Dim i As Short
		Dim itemp As Short
		Dim btnTop As Integer
		Dim maxHeight As Integer
        Dim preferredMax As Short
		Dim lastDialogBottom As Integer
		
        On Error GoTo ErrorHandler

        ' The preferred row count is the value SaveSizeAndPos stores. It defaults to 10 and limits
        ' only the initial height, not how many rows are created.
        preferredMax = GetFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", "WPNumChoices", 10)
		
		designDlgWidth = Width
		' The row pitch is the taller of the design button and the design word box, so neither
		' overlaps the row below.
		maxHeight = arrNumBut(0).Height
		If arrWordBox(0).Height > maxHeight Then
			maxHeight = arrWordBox(0).Height
		End If
		
		designBoxWidth = arrWordBox(0).Width
		
		btnTop = arrWordBox(0).Top
		lastDialogBottom = btnTop
		lastWidth = designDlgWidth

        'Compute window dimensions when resizing (0.9 1.2 1.4 1.6)
        dlgSize(0).winWidth = CInt(0.9 * Width)
        dlgSize(1).winWidth = CInt(1.2 * Width)
        dlgSize(2).winWidth = CInt(1.4 * Width)
        dlgSize(3).winWidth = CInt(1.6 * Width)

        'Compute Button Dimensions (0.8 1.0 1.2 1.4 1.6)
        dlgSize(0).buttonWidth = CInt((arrNumBut(0).Width) * 0.8)
        dlgSize(1).buttonWidth = arrNumBut(0).Width
        dlgSize(2).buttonWidth = CInt((arrNumBut(0).Width) * 1.2)
        dlgSize(3).buttonWidth = CInt((arrNumBut(0).Width) * 1.4)
        dlgSize(4).buttonWidth = CInt((arrNumBut(0).Width) * 1.6)

        dlgSize(0).buttonHeight = CInt((arrNumBut(0).Height) * 0.8)
        dlgSize(1).buttonHeight = arrNumBut(0).Height
        dlgSize(2).buttonHeight = CInt((arrNumBut(0).Height) * 1.2)
        dlgSize(3).buttonHeight = CInt((arrNumBut(0).Height) * 1.4)
        dlgSize(4).buttonHeight = CInt((arrNumBut(0).Height) * 1.6)

        'Compute Textbox Dimensions (Height is subtract possible rounding error from Computing Button Dimensions.)
        dlgSize(0).wordBoxHeight = arrWordBox(0).Height - (dlgSize(1).buttonHeight - dlgSize(0).buttonHeight)
        dlgSize(1).wordBoxHeight = arrWordBox(0).Height
        dlgSize(2).wordBoxHeight = arrWordBox(0).Height + (dlgSize(2).buttonHeight - dlgSize(1).buttonHeight)
        dlgSize(3).wordBoxHeight = arrWordBox(0).Height + (dlgSize(3).buttonHeight - dlgSize(1).buttonHeight)
        dlgSize(4).wordBoxHeight = arrWordBox(0).Height + (dlgSize(4).buttonHeight - dlgSize(1).buttonHeight)

        'Compute Textbox Dimensions (WordBoxLeft. Left must be offset because of Computing Button Dimensions.)
        dlgSize(0).wordBoxLeft = arrWordBox(0).Left - (dlgSize(1).buttonWidth - dlgSize(0).buttonWidth)
        dlgSize(1).wordBoxLeft = arrWordBox(0).Left
        dlgSize(2).wordBoxLeft = arrWordBox(0).Left + (dlgSize(2).buttonWidth - dlgSize(1).buttonWidth)
        dlgSize(3).wordBoxLeft = arrWordBox(0).Left + (dlgSize(3).buttonWidth - dlgSize(1).buttonWidth)
        dlgSize(4).wordBoxLeft = arrWordBox(0).Left + (dlgSize(4).buttonWidth - dlgSize(1).buttonWidth)

        'Compute Font Size and Bold setting for all 5 sizes
        dlgSize(0).FontSize = arrWordBox(0).Font.SizeInPoints - 2
        dlgSize(1).FontSize = arrWordBox(0).Font.SizeInPoints
        dlgSize(2).FontSize = arrWordBox(0).Font.SizeInPoints + 2
        dlgSize(3).FontSize = arrWordBox(0).Font.SizeInPoints + 4
        dlgSize(4).FontSize = arrWordBox(0).Font.SizeInPoints + 8

        dlgSize(0).FontBold = False
        dlgSize(1).FontBold = False
        dlgSize(2).FontBold = True
        dlgSize(3).FontBold = True
        dlgSize(4).FontBold = True


        itemp = 0
		
        If Screen.PrimaryScreen.Bounds.Width < 66 Then
			WPModule.nWPChoices = 30
		Else
			WPModule.nWPChoices = 40
		End If
		
		' The global setting caps the number of slots.
		If WPModule.nWPChoices > gWPNumChoices Then
			WPModule.nWPChoices = gWPNumChoices
		End If

        '*** set new controls
        For i = 0 To WPModule.nWPChoices - 1
            If i > 0 Then
                CreateNumBut(i)
                CreateWordBox(i)
            End If
            With arrNumBut(i)
                .Top = btnTop
                ' Captions follow the keyboard shortcuts handled in WordBox_KeyPress: rows 1 to 9
                ' show 1 to 9, the tenth shows 0, and later rows have no caption.
                If i < 9 Then
                    .Text = i + 1
                Else
                    If i = 9 Then
                        .Text = 0
                    Else
                        .Text = ""
                    End If
                End If
                .Enabled = True
                .Visible = True
                .BringToFront()
                ' Only the buttons take consecutive tab indexes, and EditButton gets the next one
                ' after the last button.
                .TabIndex = itemp
                itemp = itemp + 1
            End With

            With arrWordBox(i)
                .Top = btnTop
                .Text = ""
                .Enabled = True
                .Visible = True
                .BringToFront()
            End With

            btnTop = btnTop + maxHeight
            ' Example: preferred 10, pitch 24 and first top 8 give lastDialogBottom = 8 + 10 * 24
            ' = 248, and the form height becomes 288.
            If i < preferredMax Then
                lastDialogBottom += maxHeight
            End If
        Next
		
		'Put editing button right after the last choice then:
		EditButton.TabIndex = itemp
		Height = lastDialogBottom + 40
		' Newly built boxes are all empty, so the count of shown words starts at 0.
		WPModule.nWPWords = 0
		
		On Error GoTo 0
		Exit Sub

ErrorHandler: 
        Call Assert(False, "frmWordPrediction:FormBuild")
        Resume Next
	End Sub
	
	''' <summary>
	''' Copies the template button's appearance into a new button and registers it at idx. ReDim
	''' Preserve sets the upper bound to exactly idx, so calls must come in increasing order, or
	''' later entries would be cut off.
	''' </summary>
	Private Sub CreateNumBut(ByVal idx As Short)
		Dim newNumBut As New System.Windows.Forms.Button
		
		
		With newNumBut
			.BackColor = _NumBut_0.BackColor
			.Cursor = System.Windows.Forms.Cursors.Default
			.Font = _NumBut_0.Font.Clone
			.ForeColor = _NumBut_0.ForeColor
			.Location = _NumBut_0.Location
			.Name = _NumBut_0.Name
			.Size = _NumBut_0.Size
			.TabStop = False
			.Text = "1"
		End With
		
		Controls.Add(newNumBut)
		ReDim Preserve arrNumBut(idx)
		arrNumBut(idx) = newNumBut
		' Added by hand because the Handles clause only covers the designer button.
		AddHandler newNumBut.Click, AddressOf NumBut_Click
	End Sub
	
	''' <summary>
	''' Copies the template word box's properties into a new box and registers it at idx, growing
	''' the array only when needed. It wires the same five handlers that the Handles clauses give
	''' the designer box.
	''' </summary>
	Private Sub CreateWordBox(ByVal idx As Short)
		Dim newWordbox As New System.Windows.Forms.TextBox
		
		
		With newWordbox
			.AcceptsReturn = _WordBox_0.AcceptsReturn
			.BackColor = _WordBox_0.BackColor
			.BorderStyle = _WordBox_0.BorderStyle
			.Cursor = System.Windows.Forms.Cursors.IBeam
			.Font = _WordBox_0.Font.Clone
			.ForeColor = _WordBox_0.ForeColor
			.Location = _WordBox_0.Location
			.MaxLength = _WordBox_0.MaxLength
			.ReadOnly = _WordBox_0.ReadOnly
			.RightToLeft = _WordBox_0.RightToLeft
			.Size = _WordBox_0.Size
		End With
		
		Controls.Add(newWordbox)
		If UBound(arrWordBox) < idx Then
			ReDim Preserve arrWordBox(idx)
		End If
		arrWordBox(idx) = newWordbox
		
		AddHandler newWordbox.Click, AddressOf WordBox_Click
		AddHandler newWordbox.DoubleClick, AddressOf WordBox_DoubleClick
		AddHandler newWordbox.Enter, AddressOf WordBox_Enter
		AddHandler newWordbox.KeyDown, AddressOf WordBox_KeyDown
		AddHandler newWordbox.KeyPress, AddressOf WordBox_KeyPress
	End Sub
	
	''' <summary>
	''' Crossing one of the width thresholds switches every row to the matching preset and restacks
	''' the rows from the top. Any other width change only stretches the boxes. Afterwards, every
	''' row whose bottom falls below the usable height is hidden and disabled.
	''' </summary>
	Private Sub frmWordPrediction_Resize(ByVal eventSender As System.Object, ByVal eventArgs As EventArgs) Handles MyBase.Resize
		
		Dim iHeight As Integer

		Dim newFontStyle As System.Drawing.FontStyle
		Dim newWordBoxWidth As Short
		Dim newWordBoxTop As Short
        Dim newWordBoxHeight As Short
        Dim widthIndex As Short = -1
		
        If IsInitializing Then Exit Sub

        WPSetPreDefCoords()

        ' widthIndex stays -1 when the width did not cross any preset threshold.
        If Me.Width <> lastWidth Then
            'widthIndex is defined as either -1 indicating the width did not change
            If Me.Width < minWidth Then
                Me.Width = minWidth
                Exit Sub
            End If

            If Me.Width < lastWidth Then
                ' When shrinking, the smallest threshold crossed wins. Example: design width 300
                ' gives thresholds 270, 360, 420 and 480; going from 300 to 260 crosses 270, so
                ' preset 0 is used.
                For i As Short = 0 To 3
                    If Me.Width < dlgSize(i).winWidth And lastWidth > dlgSize(i).winWidth Then
                        widthIndex = i
                        Exit For
                    End If
                Next
            Else
                ' When growing, the largest threshold crossed wins and the preset one above it is
                ' used; for example, going from 300 to 370 crosses 360, so preset 2 is used.
                For i As Short = 3 To 0 Step -1
                    If Me.Width > dlgSize(i).winWidth And lastWidth < dlgSize(i).winWidth Then
                        widthIndex = i + 1
                        Exit For
                    End If
                Next
            End If

            ' Example: design box 200 wide in a 300-wide form; at 370 the box gets 270, less the
            ' extra left offset of the preset (6 if the buttons grew from 30 to 36), which gives
            ' 264.
            newWordBoxWidth = designBoxWidth + (Me.Width - designDlgWidth)

            If widthIndex > -1 Then
                newWordBoxWidth = newWordBoxWidth - (dlgSize(widthIndex).wordBoxLeft - dlgSize(1).wordBoxLeft)
            Else
                ' With no preset change, the offset comes from the current left of the first box,
                ' so a preset applied earlier still narrows the boxes.
                newWordBoxWidth = newWordBoxWidth - (arrWordBox(0).Left - dlgSize(1).wordBoxLeft)
            End If

            'Don't let Word Boxes invert in width
            If newWordBoxWidth < 1 Then newWordBoxWidth = 1

            lastWidth = Me.Width
        End If
		
		'Restrict the number of rows at the larger numChoices=5,6,7,8,9
		'(Show only as many rows as can fit in the dialog.)
        If widthIndex > -1 Then
            ' The smallest allowed height keeps at least the first row visible, with room for the
            ' frame, the caption and a quarter of the status bar.
            iHeight = arrWordBox(0).Top + dlgSize(widthIndex).wordBoxHeight + (StatusBar1.Height \ 4) + GetSystemMetrics(SM_CYSIZEFRAME) + GetSystemMetrics(SM_CYCAPTION)
        Else
            iHeight = arrWordBox(0).Top + arrWordBox(0).Height + (StatusBar1.Height \ 4) + GetSystemMetrics(SM_CYSIZEFRAME) + GetSystemMetrics(SM_CYCAPTION)
        End If

        If Me.Height < iHeight Then Me.Height = iHeight

        Dim visibleY As Integer = Me.Height - (GetSystemMetrics(SM_CYSIZEFRAME) + GetSystemMetrics(SM_CYCAPTION) + (StatusBar1.Height \ 4)) 'This assumes the status bar is auto-fitting, so asking for its height tells us when to stop displaying buttons

        If widthIndex > -1 Then
            newWordBoxTop = arrWordBox(0).Top
            newWordBoxHeight = dlgSize(widthIndex).wordBoxHeight
        End If

        ' Runs over the slots that both exist and are in use, so a short array is never indexed
        ' past its end.
        For i As Short = 0 To System.Math.Min(CInt(WPModule.nWPChoices) - 1, arrWordBox.Count - 1)
            If widthIndex > -1 Then
                If dlgSize(widthIndex).FontBold = True Then
                    newFontStyle = FontStyle.Bold
                Else
                    newFontStyle = FontStyle.Regular
                End If
                arrWordBox(i).Font = New Font(arrWordBox(i).Font.Name, dlgSize(widthIndex).FontSize, newFontStyle)
                arrWordBox(i).Left = dlgSize(widthIndex).wordBoxLeft
                arrWordBox(i).Width = newWordBoxWidth
                arrWordBox(i).Height = dlgSize(widthIndex).wordBoxHeight
                ' Rows are restacked from the first box's top at the new preset's height, so the
                ' spacing changes with the font size.
                arrWordBox(i).Top = newWordBoxTop

                arrNumBut(i).Font = New Font(arrNumBut(i).Font.Name, dlgSize(widthIndex).FontSize, newFontStyle)
                arrNumBut(i).Width = dlgSize(widthIndex).buttonWidth
                arrNumBut(i).Height = dlgSize(widthIndex).buttonHeight
                arrNumBut(i).Top = newWordBoxTop

                newWordBoxTop = newWordBoxTop + newWordBoxHeight
            Else
                ' Without a preset change, only the width changes; position, font and height are
                ' kept.
                If newWordBoxWidth > 0 Then
                    arrWordBox(i).Width = newWordBoxWidth
                End If
            End If

            ' Each button is shown or hidden together with its box, so a hidden row cannot be
            ' clicked, and WordBox_KeyDown skips it when moving focus.
            If arrWordBox(i).Top + arrWordBox(i).Height > visibleY Then
                arrWordBox(i).Enabled = False
                arrWordBox(i).Visible = False
                arrNumBut(i).Enabled = False
                arrNumBut(i).Visible = False
            Else
                arrWordBox(i).Enabled = True
                arrWordBox(i).Visible = True
                arrNumBut(i).Enabled = True
                arrNumBut(i).Visible = True
            End If

        Next i
	End Sub
	
	''' <summary>
	''' Stops prediction in the shared module and clears the placement flag, so the next opening
	''' positions the dialog again.
	''' </summary>
	Private Sub frmWordPrediction_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		' is called when form is closed
        On Error Resume Next

        SpeakingEnabled = False
		WPModule.StopWordPrediction()
		WPDialogPositionSet = False
	End Sub
	
	''' <summary>
	''' Inserts the word of the same row into the document through GetLikelyITB and logs the
	''' insertion three ways. An empty row does nothing.
	''' </summary>
	Private Sub NumBut_Click(ByVal eventSender As System.Object, ByVal eventArgs As EventArgs) Handles _NumBut_0.Click
		Dim Index As Short = GetObjectIndex(arrNumBut, eventSender)
		If VB.Len(arrWordBox(Index).Text) Then
			LogUserEvent(337, arrWordBox(Index).Text, "")
			LogServerEvent(MSG_ID_INSERTFROMWORDPREDICTION, arrWordBox(Index).Text)
            KWSLogDataPoint(Datapoints.ActionIndex.WORDINSERTEDFROMWORDPREDICTION, arrWordBox(Index).Text)
            WPModule.WPReplace(GetLikelyITB(), arrWordBox(Index).Text)
			' In picture mode, focus is sent back to the document after insertion.
			If Document(ActiveDocumentTag).IsDisplayingPicture Then
                WPSetFocusToDoc()
			End If
		End If
	End Sub
	
	''' <summary>
	''' Turns caret tracking on, saves the choice, and swaps which pin button is visible, so the
	''' visible pin always offers the opposite action.
	''' </summary>
	Private Sub pinIn_Click(ByVal eventSender As System.Object, ByVal eventArgs As EventArgs) Handles pinIn.Click
		gWPTrackCursor = True
		SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", "WPTrackCursor", CType(gWPTrackCursor, String))
		pinIn.Visible = False
		pinIn.Enabled = False
		pinOut.Visible = True
		pinOut.Enabled = True
	End Sub
	
	Private Sub pinOut_Click(ByVal eventSender As System.Object, ByVal eventArgs As EventArgs) Handles pinOut.Click
		gWPTrackCursor = False
		SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", "WPTrackCursor", CType(gWPTrackCursor, String))
		pinIn.Visible = True
		pinIn.Enabled = True
		pinOut.Visible = False
		pinOut.Enabled = False
	End Sub
	
	''' <summary>
	''' Reads the clicked word aloud; whether it speaks, and what, is decided in SpeakWordBox.
	''' </summary>
	Private Sub WordBox_Click(ByVal sender As Object, ByVal e As EventArgs) Handles _WordBox_0.Click
        SpeakWordBox(GetObjectIndex(arrWordBox, sender))
	End Sub
	
	''' <summary>
	''' A word that has a vocabulary help list opens a chooser just below the clicked box, in screen
	''' coordinates, and the entry picked there is inserted. Any other word is inserted directly.
	''' </summary>
	Private Sub WordBox_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As EventArgs) Handles _WordBox_0.DoubleClick
		Dim Index As Short = GetObjectIndex(arrWordBox, eventSender)
        Dim strPopupListName As String = frmVocabularyLists.VLWordPredictionHelpListName(arrWordBox(Index).Text)
        If Len(strPopupListName) > 0 Then 'Voc. Entry Exists
            ' Current speech is stopped before the chooser opens, so it does not talk over the
            ' choice.
            ttsShutup()
            TTSFinishSpeaking()
            Dim strNewEntry As String = _
                frmVocabularySearch.wordChoiceDlg(arrWordBox(Index).Text, _
                                                  strPopupListName, _
                                                  Me.Top + GetSystemMetrics(SM_CYCAPTION) + arrWordBox(Index).Top + arrWordBox(Index).Height, _
                                                  arrWordBox(Index).Height, _
                                                  Me.Left + arrWordBox(Index).Left)


            ' An empty result from the chooser inserts nothing.
            If Len(strNewEntry) > 0 Then
                LogUserEvent(338, strNewEntry, strPopupListName)
                LogServerEvent(MSG_ID_INSERTFROMVOCABULARYLIST, GetMsg(8692) & strPopupListName & GetMsg(8690) & strNewEntry)
                KWSLogDataPoint(Datapoints.ActionIndex.WORDINSERTEDFROMWORDLIST, strPopupListName & "§" & strNewEntry)
                WPModule.WPReplace(GetLikelyITB(), strNewEntry)
            End If
        Else 'No vocabulary list entry here
            If Len(arrWordBox(Index).Text) Then
                LogUserEvent(337, arrWordBox(Index).Text, "")
                LogServerEvent(MSG_ID_INSERTFROMWORDPREDICTION, arrWordBox(Index).Text)
                KWSLogDataPoint(Datapoints.ActionIndex.WORDINSERTEDFROMWORDPREDICTION, arrWordBox(Index).Text)
                WPModule.WPReplace(GetLikelyITB(), arrWordBox(Index).Text)
            End If
        End If
    End Sub
	
	Private Sub WordBox_Enter(ByVal eventSender As System.Object, ByVal eventArgs As EventArgs) Handles _WordBox_0.Enter
        SpeakWordBox(GetObjectIndex(arrWordBox, eventSender))
	End Sub
	
	''' <summary>
	''' When the user has asked for help text to be read, speaks the word with its vocabulary help.
	''' The word is left out when the help already starts with it, so it is not read twice.
	''' </summary>
	Private Sub SpeakWordBox(ByVal idx As Short)
        If SpeakingEnabled = False Then Exit Sub
        If Len(arrWordBox(idx).Text) = 0 Then Exit Sub

        ttsShutup()
		TTSFinishSpeaking()

        Dim strVocabList As String = frmVocabularyLists.VLWordPredictionHelpString(arrWordBox(idx).Text)
		Dim strTextToSpeak As String
		
		
        If Len(strVocabList) > 0 And gWPReadVocabularyWordHelp Then
            ' The comparison is case-insensitive. Example with box "run": for help "run v. to
            ' move" the character after "run" is a space, so only the help is spoken; for help
            ' "running, ..." the next letter is "n", so "run, running, ..." is spoken.
            If InStr(1, strVocabList, arrWordBox(idx).Text, CompareMethod.Text) = 1 Then 'in other words, the user sees the vocabulary word at the start of the cell contents
                If Len(strVocabList) > Len(arrWordBox(idx).Text) Then  'User sees vocab word followed by parts of speach or other description
                    If IsAlpha(Asc(Mid(strVocabList, Len(arrWordBox(idx).Text) + 1, 1))) Then 'Contains letters in the parts of speach or other description
                        strTextToSpeak = arrWordBox(idx).Text & ", " & strVocabList
                    Else 'the programmer knows the user sees the vocab word followed by punctuation
                        strTextToSpeak = strVocabList 'The user doesn't hear a comma after the word "initial" in "initial, consonant sound changes vowel sound"
                    End If
                Else
                    strTextToSpeak = strVocabList 'the user only sees, and only hears, the vocabulary entry
                End If
            Else 'show the vocabulary word followed by a description
                strTextToSpeak = arrWordBox(idx).Text & ", " & strVocabList
            End If
        Else 'There is no vocabulary list entry with this spelling
            strTextToSpeak = arrWordBox(idx).Text
        End If
		
        ' The speaker is switched to the reading language before each word.
        SwitchSpeakerLanguage(gReadingLanguage, False)
        SpeakingWordPrediction = True
        TTSspeakCorrected(strTextToSpeak)

    End Sub
	
	''' <summary>
	''' Enables speaking before focus moves, so entering the first box reads its word aloud.
	''' </summary>
	Public Sub WPSetFocusToWP()
		SpeakingEnabled = True
		
		On Error Resume Next
        arrWordBox(0).Focus()
    End Sub
	
	''' <summary>
	''' Arrow keys move focus between the visible boxes and wrap at either end. Key code 192 with
	''' the control modifier returns focus to the document.
	''' </summary>
	Private Sub WordBox_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles _WordBox_0.KeyDown
		Dim keyCode As Short = eventArgs.KeyCode
		' The high word of KeyData holds the modifier flags, so dividing by &H10000 keeps only
		' those flags.
		Dim shift As Short = eventArgs.KeyData \ &H10000
		Dim Index As Short = GetObjectIndex(arrWordBox, eventSender)
		Dim i As Short
		
        On Error GoTo ErrorHandler

        If keyCode = System.Windows.Forms.Keys.Down Or keyCode = System.Windows.Forms.Keys.Right Then
            If Index < WPModule.nWPChoices - 1 Then
                ' A hidden next box means the rows below are cut off by the form height, so focus
                ' wraps to the first box.
                If arrWordBox(Index + 1).Visible Then
                    arrWordBox(Index + 1).Focus()
                Else
                    'There is a numchoices 5,6,7,8,9 setting and the 10th button is unavailable
                    arrWordBox(0).Focus()
                End If
            Else
                arrWordBox(0).Focus()
            End If
        Else
            If keyCode = System.Windows.Forms.Keys.Up Or keyCode = System.Windows.Forms.Keys.Left Then
                If Index > 0 Then
                    arrWordBox(Index - 1).Focus()
                Else
                    ' Moving up from the first box wraps to the lowest box that is still visible.
                    For i = WPModule.nWPChoices - 1 To 0 Step -1
                        If arrWordBox(i).Visible Then
                            arrWordBox(i).Focus()
                            Exit For
                        End If
                    Next
                End If
            Else
                If keyCode = 192 And shift And vbOldSchoolCtrlMask Then
                    WPSetFocusToDoc()
                    Exit Sub
                End If
            End If
        End If


        SpeakingEnabled = True

        On Error GoTo 0
        Exit Sub

ErrorHandler: 
        Call Assert(False, "WordBox_KeyDown")
        Resume Next
	End Sub
	
	''' <summary>
	''' Digit keys 1 to 9 pick rows 0 to 8 and 0 picks row 9; any other key picks the focused box.
	''' Every key press is consumed, because KeyAscii is always zeroed, so typing never edits a box.
	''' </summary>
	Private Sub WordBox_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles _WordBox_0.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Dim Index As Short = GetObjectIndex(arrWordBox, eventSender)
		
        If KeyAscii >= 48 And KeyAscii < 58 Then
            If KeyAscii = 48 Then
                Index = 9
            Else
                Index = KeyAscii - 49
            End If
        End If
		
		KeyAscii = 0
		
		If VB.Len(arrWordBox(Index).Text) Then
			LogUserEvent(337, arrWordBox(Index).Text, "")
			LogServerEvent(MSG_ID_INSERTFROMWORDPREDICTION, arrWordBox(Index).Text)
            KWSLogDataPoint(Datapoints.ActionIndex.WORDINSERTEDFROMWORDPREDICTION, arrWordBox(Index).Text)
            WPModule.WPReplace(GetLikelyITB(), arrWordBox(Index).Text)
		End If
		
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub

    ''' <summary>
    ''' Besides position and size, stores how many rows fully fit in the current height. FormBuild
    ''' reads that count back to set the initial height of the next dialog.
    ''' </summary>
    Public Sub SaveSizeAndPos()
        SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", "WPWindowTop", CType(Me.Top, String))
        SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", "WPWindowLeft", CStr(Me.Left))
        SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", "WPWindowHeight", CStr(Me.Height))
        SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", "WPWindowWidth", CStr(Me.Width))

        Dim visibleY As Integer = Me.Top + Me.Height
        Dim boxTop As Integer = Me.Top
        Dim dialogRows As Short = 0
        ' Adding Me.Top to both sides means this compares a box's bottom with the form's height.
        ' Counting stops at the first row that does not fit.
        While dialogRows < WPModule.nWPChoices AndAlso boxTop + arrWordBox(dialogRows).Top + arrWordBox(dialogRows).Height <= visibleY
            dialogRows += 1
        End While

        SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", "WPNumChoices", CStr(dialogRows))

    End Sub


End Class
