' Annotations of the page image control: highlights, rectangles/ellipses/underlines, filled bars,
' labels, stamps (anchor pictures) and text notes (sticky and text notes, editable in place).
' Positions are in image pixels of the loaded picture.
Imports System.Text.RegularExpressions

Namespace ACCESSIBLEIMAGELib

    Public Enum NotationType
        kNoteFootnote = 1
        kNoteText = 2
        kNoteSticky = 3
    End Enum

    Public Enum OCR_REGION_TYPE
        OCR_REGION_TEXT_NOTE_PICTURE = 5
    End Enum

    ''' <summary>
    ''' Kind chooses the defaults set in the IAnnotation constructor. It also decides whether
    ''' FitToText resizes: only TextNote and Label are fitted to their text.
    ''' </summary>
    Friend Enum AnnKind
        Highlight
        Rectangle
        FillRect
        Label
        Stamp
        TextNote
    End Enum

    ''' <summary>Font of an annotation, changed in place like an OLE font and written back.</summary>
    Public Class AnnotationFont
        Public Property Name As String = "Arial"
        Public Property Size As Single = 12
        Public Property Bold As Boolean
        Public Property Italic As Boolean
        Public Property Underline As Boolean

        ''' <summary>
        ''' Returns Size unchanged, so Size is always taken to be in points; ToFont does the
        ''' conversion to pixels.
        ''' </summary>
        Public ReadOnly Property SizeInPoints As Single
            Get
                Return Size
            End Get
        End Property

        ''' <summary>
        ''' MemberwiseClone gives a shallow copy, but every property here is a string, Single or
        ''' Boolean, so changing the copy leaves the source unchanged.
        ''' </summary>
        Friend Function Clone() As AnnotationFont
            Return DirectCast(MemberwiseClone(), AnnotationFont)
        End Function

        ''' <summary>A System.Drawing font whose em size is in pixels of the given size.</summary>
        Friend Function ToFont(pixelsPerPoint As Double) As Font
            ' Each flag contributes its style or 0 (Regular), so with Bold and Underline set the
            ' style is Bold Or Underline.
            Dim st As FontStyle = If(Bold, FontStyle.Bold, 0) Or If(Italic, FontStyle.Italic, 0) Or If(Underline, FontStyle.Underline, 0)
            ' The em size is points times pixelsPerPoint, floored at 1 pixel. For example, 12
            ' points at 300 dpi (300/72 pixels per point) gives 50 pixels, and a size of 0 still
            ' gives 1.
            Return New Font(Name, CSng(Math.Max(1, Size * pixelsPerPoint)), st, GraphicsUnit.Pixel)
        End Function

        ''' <summary>
        ''' Lets a System.Drawing.Font be assigned where an AnnotationFont is expected. Nothing
        ''' converts to Nothing, which the Font setter of IAnnotation ignores.
        ''' </summary>
        Public Shared Widening Operator CType(f As Font) As AnnotationFont
            If f Is Nothing Then Return Nothing
            Return New AnnotationFont With {.Name = f.Name, .Size = f.SizeInPoints, .Bold = f.Bold, .Italic = f.Italic, .Underline = f.Underline}
        End Operator
    End Class

    ''' <summary>One word of a text note, as the spelling checker and OCR placement read it.</summary>
    Public Class Word
        ''' <summary>
        ''' Owner and Index tie the word back to its note, so GetRect works out its box again on
        ''' each call from the note's current bounds and font.
        ''' </summary>
        Friend Owner As IAnnotation
        Friend Index As Integer
        Public Property text As String
        Public Property misspelled As Boolean

        ''' <summary>The word's box in image pixels; nKind is accepted (1 = word box).</summary>
        Public Sub GetRect(nKind As Integer, ByRef l As Integer, ByRef t As Integer, ByRef r As Integer, ByRef b As Integer)
            ' WordRect lays out every word up to this one, so the cost of a call grows with the
            ' word's position in the note.
            Dim rc = Owner.WordRect(Index)
            l = rc.Left : t = rc.Top : r = rc.Right : b = rc.Bottom
        End Sub
    End Class

    ''' <summary>1-based list of the words of a text note.</summary>
    Public Class WordCollection
        Implements IEnumerable
        Friend ReadOnly Items As New List(Of Word)

        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Object) As Word
            Get
                ' Index is 1-based: Item(1) is the first word, and 0 or Count + 1 falls outside
                ' the list and throws. CInt also accepts a numeric string such as "2".
                Return Items(CInt(index) - 1)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Items.GetEnumerator()
        End Function
    End Class

    ''' <summary>Dropped data as the OLE drag events hand it on (format 1 = text).</summary>
    Public Class IVBDataObject
        Private ReadOnly data As IDataObject
        Public Sub New(d As IDataObject)
            data = d
        End Sub

        ''' <summary>
        ''' Maps the numeric format codes of the drag events to .NET data format names; any code not
        ''' listed falls back to plain text.
        ''' </summary>
        Private Shared Function FormatName(fmt As Object) As String
            Select Case CInt(fmt)
                Case 1 : Return DataFormats.Text
                Case 2 : Return DataFormats.Bitmap
                Case 15 : Return DataFormats.FileDrop
                Case &HBF01 : Return DataFormats.Rtf
                Case Else : Return DataFormats.Text
            End Select
        End Function

        Public Function GetFormat(fmt As Object) As Boolean
            If data Is Nothing Then Return False
            ' Format 1 counts as present when either Unicode or ANSI text is offered.
            If CInt(fmt) = 1 Then Return data.GetDataPresent(DataFormats.UnicodeText) OrElse data.GetDataPresent(DataFormats.Text)
            Return data.GetDataPresent(FormatName(fmt))
        End Function

        Public Function GetData(Optional fmt As Object = 1) As Object
            If data Is Nothing Then Return Nothing
            ' Unicode text is preferred for format 1, so characters outside the ANSI code page are
            ' kept; otherwise the Text format is requested.
            If CInt(fmt) = 1 AndAlso data.GetDataPresent(DataFormats.UnicodeText) Then Return data.GetData(DataFormats.UnicodeText)
            Return data.GetData(FormatName(fmt))
        End Function
    End Class

    ''' <summary>
    ''' An annotation of the image control. Created by the control's Create...Annotation methods,
    ''' hidden until Show(True), placed with Move (left, top, right, bottom in image pixels).
    ''' </summary>
    Public Class IAnnotation
        Friend Owner As AccessibleImageCtrl
        Friend Kind As AnnKind
        ''' <summary>
        ''' Move keeps this normalized (Left ≤ Right, Top ≤ Bottom); FitToText changes only its
        ''' size, never its top-left corner.
        ''' </summary>
        Friend Bounds As Rectangle
        ''' <summary>
        ''' False from construction, so a new annotation stays hidden until Show(True).
        ''' </summary>
        Friend Visible As Boolean
        Friend Stamp As Image
        ''' <summary>
        ''' Character offsets into txt. Every text or selection change through Text, SetProperty or
        ''' Execute clamps them, so the Substring calls below stay in range.
        ''' </summary>
        Friend SelStart As Integer
        Friend SelLength As Integer
        ''' <summary>
        ''' Keys compare without case, so "draggable" and "Draggable" name the same entry.
        ''' </summary>
        Private ReadOnly props As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        ''' <summary>
        ''' Colors are OLE integers (0x00BBGGRR): fore defaults to 0, which is black, and back to
        ''' &amp;HFFFFFF, which is white.
        ''' </summary>
        Private fore As Integer
        Private back As Integer = &HFFFFFF
        Private txt As String = ""
        Private fnt As New AnnotationFont
        ''' <summary>
        ''' Word cache; wordsText holds the text the cache was built from, and GetWords compares it
        ''' with txt to decide whether the cache is stale.
        ''' </summary>
        Private words As WordCollection
        Private wordsText As String

        Friend Sub New(owner As AccessibleImageCtrl, kind As AnnKind)
            Me.Owner = owner
            Me.Kind = kind
            ' Only text notes start draggable and bordered, and only highlights and rectangles
            ' start transparent; no kind starts resizable.
            props("Draggable") = (kind = AnnKind.TextNote)
            props("Resizable") = False
            props("Transparent") = (kind = AnnKind.Highlight OrElse kind = AnnKind.Rectangle)
            props("Border") = (kind = AnnKind.TextNote)
            ' In OLE byte order &HFF0000 is pure blue, so rectangles start with a blue fore color.
            If kind = AnnKind.Rectangle Then fore = &HFF0000
        End Sub

        ''' <summary>
        ''' Color values go through ColorTranslator.ToOle. Anything else goes through CInt, so a
        ''' number or numeric string works and other types throw InvalidCastException.
        ''' </summary>
        Private Shared Function ToOle(v As Object) As Integer
            If TypeOf v Is Color Then Return ColorTranslator.ToOle(DirectCast(v, Color))
            Return CInt(v)
        End Function

        Public Property ForeColor As Object
            Get
                ' Always returns the OLE integer, even when a Color was assigned.
                Return fore
            End Get
            Set(value As Object)
                fore = ToOle(value)
                Changed()
            End Set
        End Property

        Public Property BackColor As Object
            Get
                Return back
            End Get
            Set(value As Object)
                back = ToOle(value)
                Changed()
            End Set
        End Property

        Public Property Font As AnnotationFont
            Get
                Return fnt
            End Get
            Set(value As AnnotationFont)
                ' Assigning Nothing leaves the current font in place but still refits and
                ' notifies. The assigned object is kept, not copied, so later changes to its
                ' members alter this note's font without a refit until it is assigned again.
                If value IsNot Nothing Then fnt = value
                FitToText()
                Changed()
            End Set
        End Property

        Public Property Text As String
            Get
                If Owner IsNot Nothing Then Owner.SyncFromEditor(Me)
                Return txt
            End Get
            Set(value As String)
                ' Nothing becomes "", the caret is clamped to the new length and the selection
                ' collapses. For example, with SelStart 8, setting "hi" leaves SelStart 2 and
                ' SelLength 0.
                txt = If(value, "")
                SelStart = Math.Min(SelStart, txt.Length) : SelLength = 0
                If Owner IsNot Nothing Then Owner.SyncToEditor(Me)
                FitToText()
                Changed()
            End Set
        End Property

        ''' <summary>Text notes size themselves to the text (width and height, or height only when Bottomless).</summary>
        Public Property AutoSize As Boolean

        ''' <summary>
        ''' Unlike the Text getter, reads txt without calling SyncFromEditor.
        ''' </summary>
        Friend ReadOnly Property RawText As String
            Get
                Return txt
            End Get
        End Property

        ''' <summary>
        ''' Stores the text and refits. Unlike the Text setter, it leaves the selection alone and
        ''' calls neither SyncToEditor nor Changed.
        ''' </summary>
        Friend Sub SetTextFromEditor(s As String)
            txt = s
            FitToText()
        End Sub

        Friend Function Prop(name As String) As Object
            Dim v As Object = Nothing
            props.TryGetValue(name, v)
            Return v
        End Function

        ''' <summary>
        ''' A missing or Nothing entry reads as False; other values go through CBool.
        ''' </summary>
        Friend Function Flag(name As String) As Boolean
            Dim v = Prop(name)
            Return v IsNot Nothing AndAlso CBool(v)
        End Function

        Public Sub SetProperty(name As String, value As Object)
            ' Only "sel" and "seltext" are special, matched without case; other names are stored
            ' as passed.
            Select Case name.ToLowerInvariant()
                Case "sel"
                    Dim a = DirectCast(value, Array)
                    ' Takes {start, end}, or the three-element {0, start, end} that
                    ' GetProperty("sel") returns. For example, {0, 3, 7} gives s = 3 and e = 7.
                    Dim lo = If(a.Length >= 3, 1, 0)
                    Dim s = CInt(a.GetValue(lo)), e = CInt(a.GetValue(lo + 1))
                    If Owner IsNot Nothing Then Owner.SyncFromEditor(Me)
                    ' s is clamped into 0..length and e into s..length, so a reversed range
                    ' collapses. For example, with 5 characters, {4, 2} gives SelStart 4 and
                    ' SelLength 0.
                    s = Math.Max(0, Math.Min(s, txt.Length)) : e = Math.Max(s, Math.Min(e, txt.Length))
                    SelStart = s : SelLength = e - s
                    If Owner IsNot Nothing Then Owner.SyncToEditor(Me)
                Case "seltext"
                    If Owner IsNot Nothing Then Owner.SyncFromEditor(Me)
                    Dim ins = CStr(value)
                    ' Replaces the selection and puts the caret after the inserted text. For
                    ' example, "abcdef" with SelStart 2, SelLength 2 and "X" gives "abXef" and
                    ' SelStart 3.
                    txt = txt.Substring(0, SelStart) & ins & txt.Substring(SelStart + SelLength)
                    SelStart += ins.Length : SelLength = 0
                    If Owner IsNot Nothing Then Owner.SyncToEditor(Me)
                    FitToText()
                Case Else
                    ' Refitting after any other property matters because the Bottomless flag
                    ' decides how FitToText sizes the note.
                    props(name) = value
                    FitToText()
            End Select
            ' Every branch, including plain property stores, notifies the owner exactly once.
            Changed()
        End Sub

        Public Function GetProperty(name As String) As Object
            Select Case name.ToLowerInvariant()
                Case "sel"
                    If Owner IsNot Nothing Then Owner.SyncFromEditor(Me)
                    ' The leading 0 matches the layout the "sel" setter accepts, so the array can
                    ' be passed straight back.
                    Return New Integer() {0, SelStart, SelStart + SelLength}
                Case "seltext"
                    If Owner IsNot Nothing Then Owner.SyncFromEditor(Me)
                    Return txt.Substring(SelStart, SelLength)
                Case "words"
                    Return GetWords()
                Case Else
                    Return Prop(name)
            End Select
        End Function

        ''' <summary>Cut, Copy or Paste on the note's selected text.</summary>
        Public Function Execute(command As String, argument As Object) As Object
            If Owner IsNot Nothing Then Owner.SyncFromEditor(Me)
            ' Captured before the Select, so Cut puts on the clipboard exactly the text that
            ' SetProperty then deletes.
            Dim sel = txt.Substring(SelStart, SelLength)
            Select Case command.ToLowerInvariant()
                Case "copy"
                    If sel.Length > 0 Then Clipboard.SetText(sel)
                Case "cut"
                    If sel.Length > 0 Then
                        Clipboard.SetText(sel)
                        ' Deleting through SetProperty("SelText", "") reuses its syncing,
                        ' refitting and Changed call.
                        SetProperty("SelText", "")
                    End If
                Case "paste"
                    ' Paste replaces any selection. A clipboard without text leaves the note
                    ' unchanged.
                    If Clipboard.ContainsText() Then SetProperty("SelText", Clipboard.GetText())
            End Select
            ' Always returns 0, whatever the command; an unknown command does nothing.
            Return 0
        End Function

        Public Sub Move(left As Integer, top As Integer, right As Integer, bottom As Integer)
            ' Corners may come in either order: Move(100, 50, 20, 10) gives Left 20, Top 10, Right
            ' 100 and Bottom 50, which GetImagePosition hands back.
            Bounds = Rectangle.FromLTRB(Math.Min(left, right), Math.Min(top, bottom), Math.Max(left, right), Math.Max(top, bottom))
            Changed()
        End Sub

        Public Sub GetImagePosition(ByRef left As Integer, ByRef top As Integer, ByRef right As Integer, ByRef bottom As Integer)
            left = Bounds.Left : top = Bounds.Top : right = Bounds.Right : bottom = Bounds.Bottom
        End Sub

        Public Sub Show(bShow As Boolean)
            Visible = bShow
            Changed()
        End Sub

        Public Sub SetFocus()
            If Owner IsNot Nothing Then Owner.BeginEdit(Me)
        End Sub

        ''' <summary>Width and height (image pixels) the text needs; at least the minimum note size.</summary>
        Public Sub GetPreferredImageSize(ByRef width As Integer, ByRef height As Integer)
            ' Wraps at the current width only when one is set and AutoSize is off; a width of 0
            ' means no wrap limit.
            Dim sz = MeasureText(If(Bounds.Width > 0 AndAlso Not AutoSize, Bounds.Width, 0))
            width = sz.Width : height = sz.Height
        End Sub

        Private Function Dpi() As Single
            ' 96 dpi is used when the note has no owner.
            Return If(Owner Is Nothing, 96.0F, Owner.ImageDpi)
        End Function

        Friend Function MeasureText(wrapWidth As Integer) As Size
            ' pad is 8 pixels in total, 4 on each side, matching the 4-pixel inset WordRect starts
            ' from.
            Const pad = 8
            Using f = fnt.ToFont(Dpi() / 72.0)
                Dim flags = TextFormatFlags.NoPrefix Or TextFormatFlags.WordBreak Or TextFormatFlags.TextBoxControl
                ' Empty text is measured as "W", so an empty note still gets one line of height. A
                ' wrap width of 8 or less means unlimited width.
                Dim s = TextRenderer.MeasureText(If(txt.Length = 0, "W", txt), f, New Size(If(wrapWidth > pad, wrapWidth - pad, Integer.MaxValue), Integer.MaxValue), flags)
                ' The minimum width is four em. For example, 12 points at 96 dpi is 16 pixels per
                ' em, giving 64.
                Dim minW = CInt(fnt.Size * Dpi() / 72.0 * 4)
                ' Height adds the padding plus a third of the font's line height, using integer
                ' division.
                Return New Size(Math.Max(minW, s.Width + pad), s.Height + pad + f.Height \ 3)
            End Using
        End Function

        Private Sub FitToText()
            If Kind <> AnnKind.TextNote AndAlso Kind <> AnnKind.Label Then Return
            If AutoSize Then
                Dim s = MeasureText(0)
                ' AutoSize keeps the top-left corner and takes the size of the unwrapped text.
                Bounds = New Rectangle(Bounds.Location, s)
            ElseIf Flag("Bottomless") Then
                Dim s = MeasureText(Bounds.Width)
                ' Bottomless wraps at the current width and only grows the height; it never
                ' shrinks it.
                If s.Height > Bounds.Height Then Bounds.Height = s.Height
            End If
        End Sub

        Private Sub Changed()
            If Owner IsNot Nothing Then Owner.AnnotationChanged(Me)
        End Sub

        Friend Function GetWords() As WordCollection
            If Owner IsNot Nothing Then Owner.SyncFromEditor(Me)
            ' Rebuilt only when the text differs from the text the cache was built from.
            If words Is Nothing OrElse wordsText <> txt Then
                Dim old = words
                words = New WordCollection
                Dim i = 0
                ' Words are runs of non-whitespace, so punctuation stays attached: "Hi, you."
                ' gives "Hi," and "you.".
                For Each m As Match In Regex.Matches(txt, "\S+")
                    Dim w = New Word With {.Owner = Me, .Index = i, .text = m.Value}
                    ' A misspelled flag survives only for a word with the same index and text.
                    ' "teh cat" edited to "teh dog" keeps word 0's flag and clears word 1's.
                    ' Inserting a word at the front shifts the indices after it, so their flags no
                    ' longer line up.
                    If old IsNot Nothing AndAlso i < old.Count AndAlso old.Items(i).text = m.Value Then w.misspelled = old.Items(i).misspelled
                    words.Items.Add(w)
                    i += 1
                Next
                wordsText = txt
            End If
            Return words
        End Function

        ''' <summary>Box of word n laid out left to right, wrapping at the note width.</summary>
        Friend Function WordRect(n As Integer) As Rectangle
            ' n is 0-based here, unlike WordCollection.Item; GetWords may rebuild the cache first.
            Dim ws = GetWords()
            Using f = fnt.ToFont(Dpi() / 72.0)
                Dim sp = TextRenderer.MeasureText(" ", f, Size.Empty, TextFormatFlags.NoPadding).Width
                Dim lineH = f.Height
                Dim x = Bounds.Left + 4, y = Bounds.Top + 4
                For i = 0 To n
                    Dim w = TextRenderer.MeasureText(ws.Items(i).text, f, Size.Empty, TextFormatFlags.NoPadding Or TextFormatFlags.NoPrefix).Width
                    ' A word moves to the next line when it would pass the right inset, but never
                    ' when it is first on its line. A word wider than the note therefore sits
                    ' alone on its line and overhangs.
                    If x > Bounds.Left + 4 AndAlso x + w > Bounds.Right - 4 Then
                        x = Bounds.Left + 4 : y += lineH
                    End If
                    If i = n Then Return New Rectangle(x, y, w, lineH)
                    x += w + sp
                Next
            End Using
            ' Reached only when n is negative; an n at or past the word count throws in Items(i).
            Return Rectangle.Empty
        End Function
    End Class

    Public Class annotation
        Inherits IAnnotation
        Friend Sub New(owner As AccessibleImageCtrl, kind As AnnKind)
            MyBase.New(owner, kind)
        End Sub
    End Class

End Namespace
