''' <summary>
''' Puts one text-box interface over three editors: an ATX control, a WinForms RichTextBox and an
''' image annotation. Callers can read and set text and selection, mark a selection as misspelled
''' and step word by word without knowing which editor is behind it. Word stepping for tbATX and
''' tbRichTextBox goes through tbRichTextBox's shared routines, which read text only by moving the
''' wrapper's selection in 100-character windows and then restoring it. tbAnnotation scans its whole
''' Text string instead, and keeps its selection in a cached pair that reaches the annotation only
''' through CommitSelectionChange.
''' </summary>
Module txtBoxIf

	''' <summary>
	''' Offsets are zero-based character positions. GetNextWord and GetPrevWord write stWPos and
	''' ndWPos only when they find a word; on an empty result the ByRef arguments keep what the
	''' caller passed. In every implementation, GetNextWord's ndWPos is one past the word's last
	''' character, while GetPrevWord's ndWPos is the index of that last character.
	''' </summary>
	Public Interface tbInterface
		'properties
		Property SelStart() As Integer
		Property SelLength() As Integer
		Property SelText() As String
		Property Text() As String
		ReadOnly Property TextLength() As Integer
		ReadOnly Property UnderlyingObject() As Object
		Property VisibleChanges() As Boolean
		'methods
		Function SelectionIsMarked(ByVal markType As SelMarkType) As Boolean
		Sub CommitSelectionChange()
		Sub MarkSelection(ByVal markType As SelMarkType)
		Sub UnmarkSelection(ByVal markType As SelMarkType)
		Function GetLineHeight() As Integer
		Function GetNextWord(ByVal stPos As Integer, ByRef stWPos As Integer, ByRef ndWPos As Integer) As String
		Function GetPrevWord(ByVal mxPos As Integer, ByRef stWPos As Integer, ByRef ndWPos As Integer) As String
		Function GetBoundedText(ByVal stPos As Integer, ByVal ndPos As Integer) As String
	End Interface

	''' <summary>
	''' misspelled is the only mark; every implementation ignores any other value, and
	''' SelectionIsMarked returns False for it.
	''' </summary>
	Public Enum SelMarkType As Integer
		misspelled = 0
	End Enum

	Partial Public Class tbATX
		Implements tbInterface

		Private atx As AxATX45Lib.AxATX45
		''' <summary>
		''' Holds saved WriteProtect modes for VisibleChanges. The constructor seeds it with the
		''' starting mode, so it empties only after True has been set one more time than False.
		''' </summary>
		Private wpStack As Stack

		Public Sub New(ByVal myAtx As AxATX45Lib.AxATX45)
			atx = myAtx
			wpStack = New Stack
			wpStack.Push(atx.WriteProtect)
		End Sub

		Public Sub MarkSelection(ByVal markType As SelMarkType) Implements tbInterface.MarkSelection
			' The mark is the ATX FontUserMark1 attribute of the selection: -1 sets it, 0 clears
			' it, and SelectionIsMarked reads any nonzero value as marked.
			If (markType = SelMarkType.misspelled) Then
				atx.FontUserMark1 = CShort(-1)
			End If
		End Sub

		Public Sub UnmarkSelection(ByVal markType As SelMarkType) Implements tbInterface.UnmarkSelection
			If (markType = SelMarkType.misspelled) Then
				atx.FontUserMark1 = CShort(0)
			End If
		End Sub

		Public Sub CommitSelectionChange() Implements tbInterface.CommitSelectionChange
			'no-op for ATX
		End Sub

		Public Function SelectionIsMarked(ByVal markType As SelMarkType) As Boolean Implements tbInterface.SelectionIsMarked
			If (markType = SelMarkType.misspelled) Then
				Return (atx.FontUserMark1 <> CShort(0))
			Else
				Return False
			End If
		End Function
		Public Property SelLength() As Integer Implements tbInterface.SelLength
			Get
				Return atx.SelLength
			End Get
			Set(ByVal Value As Integer)
				atx.SelLength = Value
			End Set
		End Property

		Public Property SelStart() As Integer Implements tbInterface.SelStart
			Get
				Return atx.SelStart
			End Get
			Set(ByVal Value As Integer)
				atx.SelStart = Value
			End Set
		End Property

		Public Property Text() As String Implements tbInterface.Text
			Get
				Return atx.Text
			End Get
			Set(ByVal Value As String)
				atx.Text = Value
			End Set
		End Property

		Public Property SelText() As String Implements tbInterface.SelText
			Get
				Return atx.SelText
			End Get
			Set(ByVal Value As String)
				atx.SelText = Value
			End Set
		End Property

		Public ReadOnly Property TextLength() As Integer Implements tbInterface.TextLength
			Get
				Return atx.TextLength
			End Get
		End Property

		Public ReadOnly Property UnderlyingObject() As Object Implements tbInterface.UnderlyingObject
			Get
				Return atx
			End Get
		End Property

		Public Property VisibleChanges() As Boolean Implements tbInterface.VisibleChanges
			Get
				' Reads False only while the control is in wpNoGrayOut, the mode the setter uses
				' to hide changes.
				Return (atx.WriteProtect <> ATX45Lib.enumWriteProtect.wpNoGrayOut)
			End Get
			Set(ByVal value As Boolean)
				' Setting False saves the current mode and switches to wpNoGrayOut. Setting True
				' restores the most recently saved mode, so nested False/True pairs unwind in
				' reverse order. Starting from wpWriteProtect, the sequence False, False, True,
				' True ends back at wpWriteProtect. Once the stack is empty, True falls back to
				' wpWriteProtect.
				If (value = False) Then
					wpStack.Push(atx.WriteProtect)
					atx.WriteProtect = ATX45Lib.enumWriteProtect.wpNoGrayOut
				Else
					If (wpStack.Count > 0) Then
						atx.WriteProtect = CType(wpStack.Pop, ATX45Lib.enumWriteProtect)
					Else
						atx.WriteProtect = ATX45Lib.enumWriteProtect.wpWriteProtect
					End If
				End If
			End Set
		End Property

		Public Function GetLineHeight() As Integer Implements tbInterface.GetLineHeight
			' Height of one space in the font at the caret, or in the control's font where the
			' selection mixes fonts.
			Dim fnt As Font = If(atx.FontSize > 0 AndAlso atx.FontName <> "", New Font(atx.FontName, atx.FontSize), atx.Font)
			Return TextRenderer.MeasureText(" ", fnt).Height
		End Function

		' Word stepping as in tbRichTextBox, through this wrapper's selection.
		Public Function GetNextWord(ByVal stPos As Integer, ByRef stWPos As Integer, ByRef ndWPos As Integer) As String Implements tbInterface.GetNextWord
			Return tbRichTextBox.NextWordIn(Me, stPos, stWPos, ndWPos)
		End Function
		Public Function GetPrevWord(ByVal mxPos As Integer, ByRef stWPos As Integer, ByRef ndWPos As Integer) As String Implements tbInterface.GetPrevWord
			Return tbRichTextBox.PrevWordIn(Me, mxPos, stWPos, ndWPos)
		End Function
		Public Function GetBoundedText(ByVal stPos As Integer, ByVal ndPos As Integer) As String Implements tbInterface.GetBoundedText
			Return tbRichTextBox.BoundedTextIn(Me, stPos, ndPos)
		End Function

	End Class

	Public Class tbRichTextBox
		Implements tbInterface

		Private rtb As RichTextBox

		Public Sub New(ByVal myRtb As RichTextBox)
			rtb = myRtb
		End Sub

		Public Function GetLineHeight() As Integer Implements tbInterface.GetLineHeight
			' The font height is scaled by the control's zoom, so a 15-pixel height at ZoomFactor
			' 2 gives 30, and CInt rounds fractional results.
			Return CInt(TextRenderer.MeasureText(" ", rtb.Font).Height * rtb.ZoomFactor)
		End Function

		''' <summary>
		''' The misspelled mark is bold, italic and underline together, applied over the selection's
		''' current family and size. Any other style the selection had is replaced.
		''' </summary>
		Public Sub MarkSelection(ByVal markType As SelMarkType) Implements tbInterface.MarkSelection
			If (markType = SelMarkType.misspelled) Then
				Dim selFont As Font = rtb.SelectionFont
				Dim fStyle As FontStyle = FontStyle.Bold Or FontStyle.Italic Or FontStyle.Underline
				rtb.SelectionFont = New Font(selFont, fStyle)
			End If
		End Sub

		Public Sub CommitSelectionChange() Implements tbInterface.CommitSelectionChange
			'no-op for rich text box
		End Sub

		Public Function SelectionIsMarked(ByVal markType As SelMarkType) As Boolean Implements tbInterface.SelectionIsMarked
			If (markType = SelMarkType.misspelled) Then
				' Counts as marked only when all three styles are on, so text that is merely bold
				' or underlined is not treated as misspelled.
				Return (rtb.SelectionFont.Bold AndAlso rtb.SelectionFont.Italic AndAlso rtb.SelectionFont.Underline)
			Else
				Return False
			End If
		End Function

		Public Property SelLength() As Integer Implements tbInterface.SelLength
			Get
				Return rtb.SelectionLength
			End Get
			Set(ByVal Value As Integer)
				rtb.SelectionLength = Value
			End Set
		End Property

		Public Property SelStart() As Integer Implements tbInterface.SelStart
			Get
				Return rtb.SelectionStart
			End Get
			Set(ByVal Value As Integer)
				rtb.SelectionStart = Value
			End Set
		End Property

		Public Property Text() As String Implements tbInterface.Text
			Get
				Return rtb.Text
			End Get
			Set(ByVal Value As String)
				rtb.Text = Value
			End Set
		End Property

		Public Property SelText() As String Implements tbInterface.SelText
			Get
				Return rtb.SelectedText
			End Get
			Set(ByVal Value As String)
				rtb.SelectedText = Value
			End Set
		End Property

		Public ReadOnly Property TextLength() As Integer Implements tbInterface.TextLength
			Get
				Return rtb.TextLength
			End Get
		End Property

		Public ReadOnly Property UnderlyingObject() As Object Implements tbInterface.UnderlyingObject
			Get
				Return rtb
			End Get
		End Property

		Public Sub UnmarkSelection(ByVal markType As SelMarkType) Implements tbInterface.UnmarkSelection
			If (markType = SelMarkType.misspelled) Then
				' Clearing sets Regular, which also drops any bold, italic or underline the text
				' had before marking. The check keeps unmarked text from losing its own styling.
				If (Me.SelectionIsMarked(markType)) Then
					Dim selFont As Font = rtb.SelectionFont
					Dim fStyle As FontStyle = FontStyle.Regular
					rtb.SelectionFont = New Font(selFont, fStyle)
				End If
			End If
		End Sub

		Public Property VisibleChanges() As Boolean Implements tbInterface.VisibleChanges
			Get
				Return True
			End Get
			Set(ByVal Value As Boolean)
				'no-op - always does "visible changes"
			End Set
		End Property
		Public Function GetNextWord(ByVal stPos As Integer, ByRef stWPos As Integer, ByRef ndWPos As Integer) As String Implements tbInterface.GetNextWord
			Return NextWordIn(Me, stPos, stWPos, ndWPos)
		End Function
		' Shared with tbATX: works through the wrapper's own selection, which it saves and restores.
		Friend Shared Function NextWordIn(ByVal tb As tbInterface, ByVal stPos As Integer, ByRef stWPos As Integer, ByRef ndWPos As Integer) As String
			Dim ln As Integer = tb.TextLength
			' A start at or past the end returns an empty word and leaves both bounds unchanged.
			If stPos >= ln Then Return ""
			Dim selPos As Integer = tb.SelStart
			Dim selLen As Integer = tb.SelLength
			' Length is cleared before each move of SelStart so the new start does not carry the
			' previous selection's length.
			tb.SelLength = 0
			Dim cPos As Integer = stPos
			Dim onWord As Boolean = False
			Dim chNum As Short = 0
			Dim twoPage As String = ""
			Dim word As String = ""
			Dim ch As String
			Do
				' cPos advances by the length of the window just used, so cPos + chNum stays the
				' absolute offset of the current character across windows.
				If (chNum >= twoPage.Length) Then
					'need more text - read next 100
					cPos = cPos + twoPage.Length
					tb.SelStart = cPos
					tb.SelLength = 100
					twoPage = tb.SelText
					tb.SelLength = 0
					chNum = 0
				End If
				' An empty read means the text has ended; a word still in progress then gets the
				' text length as its ndWPos.
				If (chNum >= twoPage.Length) Then Exit Do
				ch = twoPage.Substring(chNum, 1)
				If (onWord = True) Then
					If (Asc(ch) <= 32 And Asc(ch) <> 160) Then 'space
						Exit Do
					Else
						word = word & ch
					End If
				Else
					If (Asc(ch) > 32 And Asc(ch) <> 160) Then 'space
						onWord = True
						stWPos = cPos + chNum
						word = ch
					End If
				End If
				chNum = chNum + 1
			Loop
			If (onWord = True) Then ndWPos = cPos + chNum
			tb.SelLength = selLen
			tb.SelStart = selPos
			Return word
		End Function
		Public Function GetPrevWord(ByVal mxPos As Integer, ByRef stWPos As Integer, ByRef ndWPos As Integer) As String Implements tbInterface.GetPrevWord
			Return PrevWordIn(Me, mxPos, stWPos, ndWPos)
		End Function
		''' <summary>
		''' Mirror of NextWordIn that walks backward from mxPos inclusive, reading windows of up to
		''' 100 characters. Example: for "hi there" with mxPos 7, the window covers offsets 0 to 7.
		''' The walk starts at "e", sets ndWPos to 7, collects "there" and stops at the space at 2,
		''' giving stWPos 3.
		''' </summary>
		Friend Shared Function PrevWordIn(ByVal tb As tbInterface, ByVal mxPos As Integer, ByRef stWPos As Integer, ByRef ndWPos As Integer) As String
			' A negative start returns an empty word and leaves both bounds unchanged.
			If mxPos < 0 Then Return ""
			Dim selPos As Integer = tb.SelStart
			Dim selLen As Integer = tb.SelLength
			tb.SelLength = 0
			Dim cPos As Integer = mxPos + 1
			Dim onWord As Boolean = False
			Dim chNum As Short = -1
			Dim twoPage As String = ""
			Dim word As String = "", ch As String, stPos As Integer
			Do
				If (chNum < 0) Then
					'need more text - read prev 100
					stPos = cPos - 100
					' Near the start of the text the window shrinks instead of going negative;
					' once cPos is 0, the window is empty and the loop ends.
					If (stPos < 0) Then stPos = 0
					tb.SelStart = stPos
					tb.SelLength = cPos - stPos
					twoPage = tb.SelText
					' cPos moves to the window's start so cPos + chNum remains the absolute offset
					' while chNum counts down.
					cPos = stPos
					tb.SelLength = 0
					chNum = twoPage.Length - 1
				End If
				If (chNum < 0) Then Exit Do
				ch = twoPage.Substring(chNum, 1)
				If (onWord = True) Then
					If (Asc(ch) <= 32 And Asc(ch) <> 160) Then 'space
						Exit Do
					Else
						word = ch & word
					End If
				Else
					If (Asc(ch) > 32 And Asc(ch) <> 160) Then 'space
						onWord = True
						ndWPos = cPos + chNum
						word = ch
					End If
				End If
				chNum = chNum - 1
			Loop
			' chNum stops one before the word's first character, or at -1 when the word reaches
			' offset 0, so adding 1 gives the first character's offset.
			If (onWord = True) Then stWPos = cPos + chNum + 1
			tb.SelStart = selPos
			tb.SelLength = selLen
			Return word
		End Function

		Public Function GetBoundedText(ByVal stPos As Integer, ByVal ndPos As Integer) As String Implements tbInterface.GetBoundedText
			Return BoundedTextIn(Me, stPos, ndPos)
		End Function
		''' <summary>
		''' Both ends are inclusive, so stPos 2 and ndPos 5 select four characters. A reversed
		''' range, a negative start or a start beyond TextLength returns an empty string without
		''' touching the selection.
		''' </summary>
		Friend Shared Function BoundedTextIn(ByVal tb As tbInterface, ByVal stPos As Integer, ByVal ndPos As Integer) As String
			'return the text between positions stPos and ndPos if it all exists in the box
			If ((ndPos < stPos) Or (stPos < 0) Or (stPos > tb.TextLength)) Then
				Return ""
			Else
				Dim selPos As Integer = tb.SelStart
				Dim selLen As Integer = tb.SelLength
				tb.SelLength = 0
				tb.SelStart = stPos
				tb.SelLength = (ndPos - stPos) + 1
				Dim words As String = tb.SelText
				tb.SelLength = 0
				tb.SelStart = selPos
				tb.SelLength = selLen
				Return words
			End If
		End Function
	End Class

	''' <summary>
	''' Adapts an ACCESSIBLEIMAGELib annotation. Its selection is the pair from the annotation's
	''' "Sel" property, with index 1 as start and 2 as end. The pair is read on first use, kept in
	''' selPair and not re-read, and SelStart and SelLength change only this cached pair until
	''' CommitSelectionChange writes it back. SelText reads and writes the annotation directly, so
	''' it does not see uncommitted changes to selPair.
	''' </summary>
	Public Class tbAnnotation
		Implements tbInterface

		Private ann As ACCESSIBLEIMAGELib.IAnnotation
		Private selPair As Object

		Public Sub New(ByVal myAnn As ACCESSIBLEIMAGELib.IAnnotation)
			ann = myAnn
		End Sub

		Public Function GetLineHeight() As Integer Implements tbInterface.GetLineHeight
			Dim lnHght As Integer = 0
			' Multiplies the annotation's font size by 27, so size 12 gives 324; with no
			' annotation, the height is 0.
			If Not (ann Is Nothing) Then lnHght = CInt((ann.Font.Size * 27))
			Return lnHght
		End Function

		Public Sub MarkSelection(ByVal markType As SelMarkType) Implements tbInterface.MarkSelection
			If (markType = SelMarkType.misspelled) Then
				Dim selWObj As Object = GetSelWord()
				If Not (selWObj Is Nothing) Then selWObj.Misspelled = True
			End If
		End Sub

		''' <summary>
		''' Finds the word object under the selection start from the cached selPair, so an
		''' uncommitted SelStart change alters which word gets marked.
		''' </summary>
		Private Function GetSelWord() As Object
			If (ann Is Nothing) Then Return Nothing
			If (selPair Is Nothing) Then selPair = ann.GetProperty("Sel")
			Dim words As ACCESSIBLEIMAGELib.WordCollection = Nothing
			words = CType(ann.GetProperty("Words"), ACCESSIBLEIMAGELib.WordCollection)
			If (words.Count = 0) Then Return Nothing
			Dim chNum As Integer = 0
			' The collection is 1-based. Each word's own length plus one separator is added.
			' Words "The" and "cat" give running totals 4 and 8, so a start of 4
			' returns "cat". A start at or past the total returns Nothing.
			For lp As Integer = 1 To words.Count
				Dim w As String = words(lp).text
				chNum = chNum + w.Length + 1
				If (chNum > selPair(1)) Then Return words(lp)
			Next lp
			Return Nothing
		End Function

		Public Sub CommitSelectionChange() Implements tbInterface.CommitSelectionChange
			' Does nothing until a selection member has loaded selPair, so an untouched selection
			' is never rewritten.
			If Not selPair Is Nothing Then ann.SetProperty("Sel", selPair)
		End Sub

		Public Function SelectionIsMarked(ByVal markType As SelMarkType) As Boolean Implements tbInterface.SelectionIsMarked
			If (markType = SelMarkType.misspelled) Then
				Dim selWObj As Object = GetSelWord()
				If Not (selWObj Is Nothing) Then
					If (selWObj.Misspelled) Then Return True
				End If
			End If
			Return False
		End Function


		Public Property SelLength() As Integer Implements tbInterface.SelLength
			Get
				If (ann Is Nothing) Then Return 0
				If (selPair Is Nothing) Then selPair = ann.GetProperty("Sel")
				Return CType(selPair(2) - selPair(1), Integer)
			End Get
			Set(ByVal Value As Integer)
				If (ann Is Nothing) Then Return
				If (selPair Is Nothing) Then selPair = ann.GetProperty("Sel")
				' The end is set from the current start, so set SelStart first and SelLength
				' second to get the intended range.
				selPair(2) = selPair(1) + Value
			End Set
		End Property

		Public Property SelStart() As Integer Implements tbInterface.SelStart
			Get
				If (ann Is Nothing) Then Return 0
				If (selPair Is Nothing) Then selPair = ann.GetProperty("Sel")
				Return CType(selPair(1), Integer)
			End Get
			Set(ByVal Value As Integer)
				If (ann Is Nothing) Then Return
				If (selPair Is Nothing) Then selPair = ann.GetProperty("Sel")
				' Moving the start keeps the length by shifting the end too: pair (4, 7) with the
				' start set to 10 becomes (10, 13).
				Dim selLen As Integer = selPair(2) - selPair(1)
				selPair(1) = Value
				selPair(2) = selPair(1) + selLen
			End Set
		End Property

		Public Property Text() As String Implements tbInterface.Text
			Get
				If (ann Is Nothing) Then Return ""
				' Reading goes through Imaging.GetEditAnnText while writing sets ann.Text
				' directly. TextLength and the word and bounded-text methods all work on the
				' string this getter returns.
				Return Imaging.GetEditAnnText(CType(ann, ACCESSIBLEIMAGELib.annotation))
			End Get
			Set(ByVal Value As String)
				If Not (ann Is Nothing) Then ann.Text = Value
			End Set
		End Property

		Public Property SelText() As String Implements tbInterface.SelText
			Get
				If (ann Is Nothing) Then Return ""
				Return ann.GetProperty("SelText")
			End Get
			Set(ByVal Value As String)
				If Not (ann Is Nothing) Then ann.SetProperty("SelText", Value)
			End Set
		End Property

		Public ReadOnly Property TextLength() As Integer Implements tbInterface.TextLength
			Get
				If (ann Is Nothing) Then Return 0
				Return Len(Text)
			End Get
		End Property

		Public ReadOnly Property UnderlyingObject() As Object Implements tbInterface.UnderlyingObject
			Get
				Return ann
			End Get
		End Property

		Public Sub UnmarkSelection(ByVal markType As SelMarkType) Implements tbInterface.UnmarkSelection
			If (markType = SelMarkType.misspelled) Then
				Dim selWObj As Object = GetSelWord()
				If Not (selWObj Is Nothing) Then selWObj.Misspelled = False
			End If
		End Sub

		Public Property VisibleChanges() As Boolean Implements tbInterface.VisibleChanges
			Get
				Return True
			End Get
			Set(ByVal Value As Boolean)
				'no-op - always a visibleChanges
			End Set
		End Property

		''' <summary>
		''' Works on the whole Text string rather than through the selection, so the cached
		''' selection is left alone. Separators and bounds follow NextWordIn, with ndWPos one past
		''' the word.
		''' </summary>
		Public Function GetNextWord(ByVal stPos As Integer, ByRef stWPos As Integer, ByRef ndWPos As Integer) As String Implements tbInterface.GetNextWord
			Dim st As String = Text
			Dim ln As Integer = st.Length
			If stPos >= ln Then Return ""
			Dim onWord As Boolean = False
			Dim chNum As Short = CShort(stPos)
			Dim word As String = "", ch As String
			Do While (chNum < st.Length)
				ch = st.Substring(chNum, 1)
				If (onWord = True) Then
					If (Asc(ch) <= 32 And Asc(ch) <> 160) Then 'space
						Exit Do
					Else
						word = word & ch
					End If
				Else
					If (Asc(ch) > 32 And Asc(ch) <> 160) Then 'space
						onWord = True
						stWPos = CInt(chNum)
						word = ch
					End If
				End If
				chNum = CShort(chNum + 1)
			Loop
			If (onWord = True) Then ndWPos = CInt(chNum)
			Return word
		End Function

		Public Function GetPrevWord(ByVal mxPos As Integer, ByRef stWPos As Integer, ByRef ndWPos As Integer) As String Implements tbInterface.GetPrevWord
			If mxPos < 0 Then Return ""
			Dim st As String = Text
			Dim onWord As Boolean = False
			' The start is clamped to the last character; empty text gives -1, so the loop never
			' runs and an empty word is returned.
			Dim chNum As Short = CShort(Math.Min(mxPos, st.Length - 1))
			Dim word As String = "", ch As String
			Do While (chNum >= 0)
				ch = st.Substring(chNum, 1)
				If (onWord = True) Then
					If (Asc(ch) <= 32 And Asc(ch) <> 160) Then 'space
						Exit Do
					Else
						word = ch & word
					End If
				Else
					If (Asc(ch) > 32 And Asc(ch) <> 160) Then 'space
						onWord = True
						ndWPos = chNum
						word = ch
					End If
				End If
				chNum = CShort(chNum - 1)
			Loop
			If (onWord = True) Then stWPos = chNum + 1
			Return word
		End Function

		Public Function GetBoundedText(ByVal stPos As Integer, ByVal ndPos As Integer) As String Implements tbInterface.GetBoundedText
			'return the text between positions stPos and ndPos if it all exists in the box
			Dim st As String = Text
			' Stricter on the start than BoundedTextIn, since a start equal to the length is
			' rejected. An end past the text is clamped, so for "cat", stPos 1 and ndPos 9 return
			' "at".
			If ((ndPos < stPos) Or (stPos < 0) Or (stPos >= st.Length)) Then
				Return ""
			Else
				If ndPos >= st.Length Then ndPos = st.Length - 1
				Return (st.Substring(stPos, (ndPos - stPos) + 1))
			End If
		End Function
	End Class
End Module
