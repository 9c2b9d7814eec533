' The document text control: a UserControl around a RichTextBox. The control keeps its own
' model (text with LF breaks, one format per character, one per paragraph) so that formats,
' colours and the program's tags read back exactly; the RichTextBox shows and edits it.
' Positions the callers see count a paragraph break as two characters (CR LF), as the text they
' read and write does; lengths and distances are in twips (15 per pixel).
Imports System.ComponentModel
Imports System.Reflection
Imports System.Text
Imports ATX45Lib

Namespace AxATX45Lib

    <DesignerCategory("Code")>
    Public Class AxATX45
        Inherits UserControl
        Implements ISupportInitialize

        Private Const Twips As Integer = 15
        Private Const Mixed As Integer = &HFFF000
        Private WithEvents rtb As New Box()
        Private m_text As String = ""
        Private m_fmt As New List(Of CF)
        Private m_par As New List(Of PF) From {New PF()}
        Private m_base As New CF()
        Private m_typing As CF, m_typingPos As Integer = -1
        Private m_busy As Integer
        Private m_lf As List(Of Integer)
        Private m_wp As enumWriteProtect
        Private m_undo As New List(Of Object())
        Private m_lastKey As Keys
        Private m_anchor, m_selToPar, m_selToChar As Integer
        ' The selection is kept here: Mono's RichTextBox miscounts SelectionLength across breaks.
        Private m_ss, m_sl As Integer
        Private m_load As Integer = 0
        Private m_objProps As New Dictionary(Of String, String)
        Private m_objParam As String = ""
        Private m_tabs As New List(Of Integer), m_tabAlign As New List(Of Integer)
        Private m_tbl As Integer() = Nothing ' start paragraph, rows (its cells are counted in the text: RowCells)
        Private m_colWidths As New Dictionary(Of Integer, Integer)
        Private Shared s_fonts As New Dictionary(Of String, Font)

        Public Event KeyDownEvent As _DATX45Events_KeyDownEventHandler
        Public Event KeyUpEvent As _DATX45Events_KeyUpEventHandler
        Public Event KeyPressEvent As _DATX45Events_KeyPressEventHandler
        Public Event MouseDownEvent As _DATX45Events_MouseDownEventHandler
        Public Event MouseUpEvent As _DATX45Events_MouseUpEventHandler
        Public Event MouseMoveEvent As _DATX45Events_MouseMoveEventHandler
        Public Event ATXChange As _DATX45Events_ATXChangeEventHandler
        Public Event ATXHtmlTag As _DATX45Events_ATXHtmlTagEventHandler
        Public Event ClickEvent As EventHandler
        Public Event DblClick As EventHandler

        Public Sub New()
            rtb.Dock = DockStyle.Fill
            rtb.BorderStyle = BorderStyle.None
            rtb.HideSelection = False
            rtb.DetectUrls = False
            rtb.AcceptsTab = True
            MyBase.BackColor = Color.White
            rtb.BackColor = Color.White
            rtb.Font = GetFont(m_base)
            Controls.Add(rtb)
            ' Mono gives all the text the box's own font once its handle is made (text loaded while hidden).
            AddHandler rtb.HandleCreated, Sub() rtb.BeginInvoke(New MethodInvoker(AddressOf Render))
        End Sub

#Region "Designer"
        Public Property OcxState As AxHost.State
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
#End Region

#Region "Positions"
        Private Function LfList() As List(Of Integer)
            If m_lf Is Nothing Then
                m_lf = New List(Of Integer)
                Dim i = m_text.IndexOf(vbLf(0))
                While i >= 0
                    m_lf.Add(i) : i = m_text.IndexOf(vbLf(0), i + 1)
                End While
            End If
            Return m_lf
        End Function

        ''' <summary>Number of breaks before internal index i.</summary>
        Private Function LfBefore(i As Integer) As Integer
            Dim l = LfList(), lo = 0, hi = l.Count
            While lo < hi
                Dim m = (lo + hi) \ 2
                If l(m) < i Then lo = m + 1 Else hi = m
            End While
            Return lo
        End Function

        Private Function Ext(i As Integer) As Integer
            Return i + LfBefore(i)
        End Function

        Private Function Int(e As Integer) As Integer
            Dim l = LfList(), lo = 0, hi = l.Count
            While lo < hi ' count breaks whose CR LF lies wholly before e
                Dim m = (lo + hi) \ 2
                If l(m) + m + 2 <= e Then lo = m + 1 Else hi = m
            End While
            Return Math.Max(0, Math.Min(m_text.Length, e - lo))
        End Function

        Private Function ParStart(p As Integer) As Integer
            If p <= 0 Then Return 0
            Dim l = LfList()
            Return If(p > l.Count, m_text.Length, l(p - 1) + 1)
        End Function

        Private Function ParEnd(p As Integer) As Integer
            Dim l = LfList()
            Return If(p < l.Count, l(p), m_text.Length)
        End Function

        Private ReadOnly Property SS As Integer
            Get
                Return Math.Min(m_ss, m_text.Length)
            End Get
        End Property

        Private ReadOnly Property SL As Integer
            Get
                Return Math.Max(0, Math.Min(m_sl, m_text.Length - SS))
            End Get
        End Property

        Private Sub SelectInt(a As Integer, b As Integer)
            a = Math.Max(0, Math.Min(a, m_text.Length)) : b = Math.Max(0, Math.Min(b, m_text.Length))
            m_busy += 1
            Try
                m_ss = Math.Min(a, b) : m_sl = Math.Abs(b - a)
                rtb.Select(m_ss, m_sl)
            Finally
                m_busy -= 1
            End Try
        End Sub

        Private Sub RestoreSel()
            rtb.Select(SS, SL)
        End Sub

        Private Sub TakeSel()
            m_ss = rtb.SelectionStart : m_sl = rtb.SelectedText.Length
        End Sub

        Private Shared Function Norm(s As String) As String
            If s Is Nothing Then Return ""
            Return s.Replace(vbCrLf, vbLf).Replace(vbCr, vbLf)
        End Function
#End Region

#Region "Model and display"
        Private Shared Function GetFont(c As CF) As Font
            ' No underline: libgdiplus draws it at some sizes only (none at 12 points); rtb_Painted draws it.
            Dim st = If(c.Bold, FontStyle.Bold, 0) Or If(c.Italic, FontStyle.Italic, 0) Or If(c.Strike, FontStyle.Strikeout, 0)
            Dim key = c.Name & "|" & c.Size & "|" & st
            Dim f As Font = Nothing
            If Not s_fonts.TryGetValue(key, f) Then
                f = New Font(c.Name, Math.Max(1.0F, c.Size), CType(st, FontStyle), GraphicsUnit.Point)
                s_fonts(key) = f
            End If
            Return f
        End Function

        ''' <summary>Replaces internal chars [p, p+r) of the model by ins with formats fmts.</summary>
        Private Sub Splice(p As Integer, r As Integer, ins As String, fmts As IList(Of CF))
            Dim pi = LfBefore(p)
            Dim removed = 0
            For i = p To p + r - 1
                If m_text(i) = vbLf(0) Then removed += 1
            Next
            Dim added = 0
            For Each ch In ins
                If ch = vbLf(0) Then added += 1
            Next
            m_par.RemoveRange(pi + 1, removed)
            For k = 1 To added
                m_par.Insert(pi + 1, m_par(pi).Clone())
            Next
            m_text = m_text.Remove(p, r).Insert(p, ins)
            m_fmt.RemoveRange(p, r)
            m_fmt.InsertRange(p, fmts)
            m_lf = Nothing
        End Sub

        Private Shared Function Repeat(f As CF, n As Integer) As List(Of CF)
            Dim l As New List(Of CF)(n)
            For i = 1 To n : l.Add(f) : Next
            Return l
        End Function

        ''' <summary>Program edit: replaces chars [p, p+r) by text with formats, and puts the caret after it.</summary>
        Private Sub Replace(p As Integer, r As Integer, ins As String, fmts As IList(Of CF), Optional pars As List(Of PF) = Nothing)
            m_busy += 1
            Dim ro = rtb.ReadOnly
            Try
                If ro Then rtb.ReadOnly = False
                Dim pi = LfBefore(p)
                Defer(True)
                rtb.Select(p, r)
                rtb.SelectedText = ins
                Splice(p, r, ins, fmts)
                If pars IsNot Nothing Then
                    For k = 1 To pars.Count - 1
                        If pi + k < m_par.Count Then m_par(pi + k) = pars(k)
                    Next
                    If p = 0 AndAlso ins.Length = m_text.Length Then m_par(0) = pars(0)
                End If
                If rtb.TextLength <> m_text.Length Then
                    Render()
                Else
                    ApplyRange(p, p + ins.Length, 2)
                    If pars IsNot Nothing Then ApplyPars(pi, LfBefore(p + ins.Length))
                End If
                m_ss = p + ins.Length : m_sl = 0 : m_anchor = m_ss
                rtb.Select(m_ss, 0)
            Finally
                If ro Then rtb.ReadOnly = True
                m_busy -= 1
            End Try
        End Sub

        ''' <summary>Shows the whole model in the RichTextBox again, keeping the selection.</summary>
        Private Sub Render()
            m_busy += 1
            Try
                Defer(True)
                rtb.Text = m_text
                ApplyRange(0, m_text.Length, 2)
                ApplyPars(0, m_par.Count - 1, True)
                RestoreSel()
            Finally
                m_busy -= 1
            End Try
        End Sub

        ''' <summary>Shows the formats of internal chars [a, b). mode 0: colours only; 1: fonts too,
        ''' laid out at once; 2: fonts of text just inserted, laid out with it later.</summary>
        Private Sub ApplyRange(a As Integer, b As Integer, Optional mode As Integer = 1)
            If b <= a Then Return
            m_busy += 1
            Try
                Dim doc = MonoDoc()
                If doc IsNot Nothing AndAlso mode = 1 Then
                    RenderPars(a, b)
                    Return
                End If
                If doc IsNot Nothing AndAlso mode = 2 Then Defer(True)
                Dim i = a
                While i < b
                    Dim f = m_fmt(i), j = i + 1, pic = PicKey(i) IsNot Nothing
                    While Not pic AndAlso j < b AndAlso m_fmt(j).Same(f) AndAlso PicKey(j) Is Nothing : j += 1 : End While
                    If doc IsNot Nothing Then
                        Dim x1 = New Object() {i, Nothing, Nothing, 0}, x2 = New Object() {j, Nothing, Nothing, 0}
                        s_c2l.Invoke(doc, x1) : s_c2l.Invoke(doc, x2)
                        ' Mono's end position is the first character left out on one line, the last one taken on the last of several.
                        Dim p1 = CInt(x1(3)) + 1, p2 = CInt(x2(3)) + If(x1(1) Is x2(1), 1, 0)
                        ' Mono merges runs that differ only in background: the text colour carries a
                        ' trace of the background (alpha 247-254) to keep them apart.
                        Dim h = f.Back Xor (f.Back >> 8) Xor (f.Back >> 16)
                        ' A picture's character is not drawn, and stays a tag of its own, which the text after it
                        ' follows (rtb_Invalidated makes room for the picture, rtb_Painted draws it).
                        Dim fore = Color.FromArgb(If(pic, 0, If(f.Back = &HFFFFFF, 255, 254 - (h And 7))), ColorTranslator.FromOle(f.Fore))
                        s_format.Invoke(doc, New Object() {x1(1), p1, x2(1), p2, Nothing, fore, Color.Empty, s_fs(1)})
                        ' White, the default, is left unset: Mono paints a run's background over the selection.
                        s_format.Invoke(doc, New Object() {x1(1), p1, x2(1), p2, Nothing, Color.Empty, If(f.Back = &HFFFFFF, Color.Empty, ColorTranslator.FromOle(f.Back)), s_fs(2)})
                        If mode <> 0 Then s_format.Invoke(doc, New Object() {x1(1), p1, x2(1), p2, GetFont(f), Color.Empty, Color.Empty, s_fs(0)})
                        ' Each run formatted stays a tag of its own, and Mono draws a tag's text on to
                        ' the next tab: tags alike are joined again, so typed text before a tab (a table
                        ' cell's) is drawn once, not once more for every key.
                        For ln = CInt(s_lineNo.GetValue(x1(1))) To CInt(s_lineNo.GetValue(x2(1)))
                            s_streamline.Invoke(s_getLine.Invoke(doc, New Object() {ln}), New Object() {s_lines.GetValue(doc)})
                        Next
                    Else
                        rtb.Select(i, j - i)
                        rtb.SelectionFont = GetFont(f)
                        rtb.SelectionColor = ColorTranslator.FromOle(f.Fore)
                        rtb.SelectionBackColor = ColorTranslator.FromOle(f.Back)
                    End If
                    i = j
                End While
                If doc IsNot Nothing Then rtb.Invalidate()
            Finally
                If MonoDoc() Is Nothing Then RestoreSel()
                m_busy -= 1
            End Try
        End Sub

        ''' <summary>Mono: a font change in text already laid out goes through the RichTextBox's own
        ''' members, which lay the lines out again; the colours follow directly.</summary>
        Private Sub RenderPars(a As Integer, b As Integer)
            Try
                Flush()
                Dim i = a
                While i < b
                    Dim f = m_fmt(i), j = i + 1
                    While j < b AndAlso m_fmt(j).Same(f) : j += 1 : End While
                    rtb.Select(i, j - i)
                    rtb.SelectionFont = GetFont(f)
                    i = j
                End While
                ApplyRange(a, b, 0)
            Finally
                RestoreSel()
            End Try
        End Sub

        ' Mono's RichTextBox lays out the document again after every change made through its
        ' public members (a quarter second for 20,000 characters; it also drops background colours
        ' of runs that differ in nothing else). The control formats through Mono's document:
        ' colours need no layout, and text the program inserts is laid out once, when the message
        ' loop next runs (or before a position is measured).
        Private Shared ReadOnly s_fl As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance
        Private Shared s_docField As FieldInfo, s_c2l, s_format, s_suspend, s_resume, s_calc, s_getLine, s_streamline As MethodInfo, s_fs(2) As Object
        Private Shared s_lines, s_lineNo As PropertyInfo
        Private Shared s_lineText, s_widths As FieldInfo
        Private Shared s_l2c, s_scrollBars As MethodInfo, s_lineHeight, s_lineOffset, s_docHeight As FieldInfo, s_lineY As PropertyInfo
        Private Shared s_split, s_recalcLine As MethodInfo, s_ending As FieldInfo, s_wrap As Object
        Private Shared ReadOnly s_mono As Boolean = InitMono()
        Private m_deferred, m_layoutDirty, m_relayout As Boolean

        Private Shared Function InitMono() As Boolean
            Try
                s_docField = GetType(TextBoxBase).GetField("document", s_fl)
                If s_docField Is Nothing Then Return False
                Dim t = s_docField.FieldType
                s_c2l = t.GetMethod("CharIndexToLineTag", s_fl)
                s_format = t.GetMethod("FormatText", s_fl)
                s_suspend = t.GetMethod("SuspendRecalc", s_fl)
                s_resume = t.GetMethod("ResumeRecalc", s_fl)
                s_calc = GetType(TextBoxBase).GetMethod("CalculateDocument", s_fl)
                Dim lt = t.Assembly.GetType("System.Windows.Forms.Line")
                s_getLine = t.GetMethod("GetLine", s_fl) : s_lines = t.GetProperty("Lines", s_fl)
                s_streamline = lt.GetMethod("Streamline", s_fl) : s_lineNo = lt.GetProperty("LineNo", s_fl)
                s_lineText = lt.GetField("text", s_fl) : s_widths = lt.GetField("widths", s_fl)
                s_l2c = t.GetMethod("LineTagToCharIndex", s_fl) : s_scrollBars = GetType(TextBoxBase).GetMethod("CalculateScrollBars", s_fl)
                s_lineHeight = lt.GetField("height", s_fl) : s_lineOffset = lt.GetField("offset", s_fl) : s_docHeight = t.GetField("document_y", s_fl) : s_lineY = lt.GetProperty("Y", s_fl)
                s_split = t.GetMethod("Split", s_fl, Nothing, {lt, GetType(Integer)}, Nothing) : s_recalcLine = lt.GetMethod("RecalculateLine", s_fl, Nothing, {GetType(Graphics), t}, Nothing)
                s_ending = lt.GetField("ending", s_fl) : s_wrap = [Enum].Parse(t.Assembly.GetType("System.Windows.Forms.LineEnding"), "Wrap")
                Dim fst = t.Assembly.GetType("System.Windows.Forms.FormatSpecified")
                s_fs(0) = [Enum].Parse(fst, "Font") : s_fs(1) = [Enum].Parse(fst, "Color") : s_fs(2) = [Enum].Parse(fst, "BackColor")
                ' A line in a kerned font is measured from its start, tabs included, and the tabs'
                ' widths are added again: measured as a pixel, a tab no longer pushes the text after
                ' it (a table's next cells) one tab further on.
                Dim sf = TryCast(t.Assembly.GetType("System.Windows.Forms.TextBoxTextRenderer")?.GetField("sf_nonprinting", BindingFlags.NonPublic Or BindingFlags.Static)?.GetValue(Nothing), StringFormat)
                If sf IsNot Nothing Then sf.SetTabStops(0, New Single() {1})
                Return s_c2l IsNot Nothing AndAlso s_format IsNot Nothing AndAlso s_suspend IsNot Nothing AndAlso s_resume IsNot Nothing AndAlso s_calc IsNot Nothing AndAlso
                    s_getLine IsNot Nothing AndAlso s_lines IsNot Nothing AndAlso s_streamline IsNot Nothing AndAlso s_lineNo IsNot Nothing AndAlso
                    s_l2c IsNot Nothing AndAlso s_scrollBars IsNot Nothing AndAlso s_lineHeight IsNot Nothing AndAlso s_lineOffset IsNot Nothing AndAlso s_docHeight IsNot Nothing AndAlso s_lineY IsNot Nothing AndAlso
                    s_split IsNot Nothing AndAlso s_recalcLine IsNot Nothing AndAlso s_ending IsNot Nothing
            Catch ex As Exception
                Return False
            End Try
        End Function

        Private Function MonoDoc() As Object
            Return If(s_mono, s_docField.GetValue(rtb), Nothing)
        End Function

        ''' <summary>Holds Mono's layout back until Flush (posted to the message loop).</summary>
        Private Sub Defer(layout As Boolean)
            If Not s_mono OrElse Not rtb.IsHandleCreated Then Return
            If layout Then m_layoutDirty = True
            If m_deferred Then Return
            m_deferred = True
            s_suspend.Invoke(s_docField.GetValue(rtb), Nothing)
            rtb.BeginInvoke(New MethodInvoker(AddressOf Flush))
        End Sub

        ''' <summary>Lays out what Defer held back.</summary>
        Private Sub Flush()
            If Not m_deferred Then Return
            m_deferred = False
            s_resume.Invoke(s_docField.GetValue(rtb), New Object() {True})
            If m_layoutDirty Then
                m_layoutDirty = False
                s_calc.Invoke(rtb, Nothing)
                m_busy += 1
                rtb.Select(SS, SL)
                m_busy -= 1
            End If
            rtb.Invalidate()
        End Sub

        ''' <summary>Mono's RichTextBox has no tab stops and shows no pictures: once it has laid the
        ''' text out (it then invalidates), the text after each tab is moved on to the next stop, so
        ''' a table's cells stand under their columns, and a picture's character takes the picture's
        ''' width and its line at least the picture's height, the lines below moving down (rtb_Painted
        ''' draws the picture). Each line's widths are the x where its characters end. A table cell's
        ''' text wraps inside its column: the line breaks where the text would pass the column's right
        ''' bound, and the line after it starts at the cell's left.</summary>
        Private Sub rtb_Invalidated(sender As Object, e As InvalidateEventArgs) Handles rtb.Invalidated
            If Not s_mono OrElse m_deferred OrElse (m_tabs.Count = 0 AndAlso m_pics.Count = 0) OrElse s_widths Is Nothing Then Return
            Dim doc = MonoDoc(), y = 0, line As Object = Nothing, ln = 0, wrapped = False
            ' While a key's change is not yet in the model, its cells can't be told: they are laid out once it is.
            Dim cells = m_tbl IsNot Nothing AndAlso rtb.TextLength = m_text.Length
            If m_tbl IsNot Nothing AndAlso Not cells AndAlso Not m_relayout Then m_relayout = True : rtb.BeginInvoke(New MethodInvoker(AddressOf rtb.Invalidate))
            If cells Then m_relayout = False
            While ln < CInt(s_lines.GetValue(doc))
                ln += 1
                line = s_getLine.Invoke(doc, New Object() {ln})
                Dim s = s_lineText.GetValue(line).ToString()
                If ln = 1 Then y = CInt(s_lineOffset.GetValue(line)) Else If m_pics.Count > 0 OrElse wrapped Then s_lineOffset.SetValue(line, y)
                Dim cell = If(cells, CellOf(CInt(s_l2c.Invoke(doc, New Object() {line, 0}))), -1)
                If cell >= 0 OrElse s.IndexOf(vbTab(0)) >= 0 OrElse s.IndexOf(ChrW(&HFFFC)) >= 0 Then
                    Dim w = DirectCast(s_widths.GetValue(line), Single()), shift = 0.0F, seg = 0, brk = 0
                    If cell > 0 AndAlso cell <= m_tabs.Count Then shift = m_tabs(cell - 1) / Twips - w(0) : w(0) += shift
                    For j = 0 To Math.Min(s.Length, w.Length - 1) - 1
                        Dim x = w(j + 1) + shift
                        If s(j) = vbTab(0) Then
                            For Each t In m_tabs
                                If t / Twips > w(j) Then shift += t / Twips - x : x = t / Twips : Exit For
                            Next
                            If cell >= 0 Then cell += 1 : seg = j + 1 : brk = seg
                        ElseIf cell >= 0 AndAlso j > seg AndAlso s(j) <> " "c AndAlso x + 5 > If(cell < m_tabs.Count, m_tabs(cell), DocWidth) / Twips Then
                            ' Past its column: the line breaks after the cell's last space (or here).
                            s_split.Invoke(doc, New Object() {line, If(brk > seg, brk, j)})
                            s_ending.SetValue(line, s_wrap)
                            Using g = rtb.CreateGraphics()
                                s_recalcLine.Invoke(s_getLine.Invoke(doc, New Object() {ln + 1}), New Object() {g, doc})
                            End Using
                            wrapped = True
                            Exit For
                        ElseIf s(j) = " "c Then
                            brk = j + 1
                        ElseIf s(j) = ChrW(&HFFFC) AndAlso m_pics.Count > 0 Then
                            Dim k = PicKey(CInt(s_l2c.Invoke(doc, New Object() {line, j})))
                            If k IsNot Nothing Then
                                shift += w(j) + ObjTwips(k, "Width") \ Twips - x : x = w(j) + ObjTwips(k, "Width") \ Twips
                                s_lineHeight.SetValue(line, Math.Max(CInt(s_lineHeight.GetValue(line)), ObjTwips(k, "Height") \ Twips))
                            End If
                        End If
                        w(j + 1) = x
                    Next
                End If
                y += CInt(s_lineHeight.GetValue(line))
            End While
            If (m_pics.Count > 0 OrElse wrapped) AndAlso CInt(s_docHeight.GetValue(doc)) <> CInt(s_lineY.GetValue(line)) + CInt(s_lineHeight.GetValue(line)) Then
                s_docHeight.SetValue(doc, CInt(s_lineY.GetValue(line)) + CInt(s_lineHeight.GetValue(line)))
                s_scrollBars.Invoke(rtb, Nothing)
            End If
        End Sub

        Private Sub ApplyPars(p0 As Integer, p1 As Integer, Optional onlySet As Boolean = False)
            m_busy += 1
            Try
                Defer(True)
                For p = Math.Max(0, p0) To Math.Min(p1, m_par.Count - 1)
                    Dim f = m_par(p)
                    If onlySet AndAlso f.Align = 0 AndAlso f.LeftInd = 0 AndAlso f.FirstInd = 0 AndAlso f.RightInd = 0 Then Continue For
                    rtb.Select(ParStart(p), 0)
                    rtb.SelectionAlignment = If(f.Align = 1, HorizontalAlignment.Right, If(f.Align = 2, HorizontalAlignment.Center, HorizontalAlignment.Left))
                    rtb.SelectionIndent = (f.LeftInd + f.FirstInd) \ Twips
                    rtb.SelectionHangingIndent = -f.FirstInd \ Twips
                    rtb.SelectionRightIndent = f.RightInd \ Twips
                Next
            Catch ex As Exception
            Finally
                RestoreSel()
                m_busy -= 1
            End Try
        End Sub

        ''' <summary>The format new text at the caret takes.</summary>
        Private Function InsertFmt() As CF
            Dim s = SS
            If m_typing IsNot Nothing AndAlso m_typingPos = s Then Return m_typing
            If SL > 0 Then Return m_fmt(s)
            If s > 0 AndAlso (m_text(s - 1) <> vbLf(0) OrElse s >= m_text.Length) Then Return m_fmt(s - 1)
            If s < m_fmt.Count Then Return m_fmt(s)
            If s > 0 Then Return m_fmt(s - 1)
            Return m_base
        End Function

        Private Function GetFmt(Of T)(sel As Func(Of CF, T), ByRef isMixed As Boolean) As T
            isMixed = False
            If SL = 0 Then Return sel(InsertFmt())
            Dim s = SS, v = sel(m_fmt(s))
            For i = s + 1 To s + SL - 1
                If Not Object.Equals(sel(m_fmt(i)), v) Then isMixed = True : Exit For
            Next
            Return v
        End Function

        Private Function GetColorFmt(sel As Func(Of CF, Integer)) As Color
            Dim mx As Boolean, v = GetFmt(sel, mx)
            Return ColorTranslator.FromOle(If(mx, Mixed, v))
        End Function

        ''' <summary>Tags read at an empty selection come from the character at the caret.</summary>
        Private Function GetTag(sel As Func(Of CF, Integer)) As Integer
            If SL > 0 Then Return GetFmt(sel)
            Dim s = SS
            If s < m_text.Length Then Return sel(m_fmt(s))
            Return sel(InsertFmt())
        End Function

        Private Function GetFmt(Of T)(sel As Func(Of CF, T)) As T
            Dim mx As Boolean
            Return GetFmt(sel, mx)
        End Function

        ''' <summary>Changes the format of the selection, or of the next text typed at the caret.</summary>
        Private Sub SetFmt(change As Action(Of CF), Optional mode As Integer = 1)
            If SL = 0 Then
                m_typing = InsertFmt().Clone() : change(m_typing) : m_typingPos = SS
                Return
            End If
            Dim s = SS, n = SL, done As New Dictionary(Of CF, CF)
            For i = s To s + n - 1
                Dim nf As CF = Nothing
                If Not done.TryGetValue(m_fmt(i), nf) Then
                    nf = m_fmt(i).Clone() : change(nf) : done(m_fmt(i)) = nf
                    If m_objKeys.ContainsKey(m_fmt(i)) Then m_objKeys(nf) = m_objKeys(m_fmt(i)) ' an object keeps its key
                End If
                m_fmt(i) = nf
            Next
            If mode >= 0 Then ApplyRange(s, s + n, mode)
        End Sub

        Private Function CurPf() As PF
            Return m_par(Math.Min(LfBefore(SS), m_par.Count - 1))
        End Function

        Private Sub SetPf(change As Action(Of PF))
            Dim p0 = LfBefore(SS), p1 = LfBefore(SS + SL)
            For p = p0 To p1
                m_par(p) = m_par(p).Clone() : change(m_par(p))
            Next
            ApplyPars(p0, p1)
        End Sub

        Private Sub Snapshot()
            m_undo.Add(New Object() {m_text, New List(Of CF)(m_fmt), m_par.ConvertAll(Function(p) p.Clone()), SS})
            If m_undo.Count > 99 Then m_undo.RemoveAt(0)
        End Sub
#End Region

#Region "Text and selection"
        Public Overrides Property Text As String
            Get
                Return m_text.Replace(vbLf, vbCrLf)
            End Get
            Set(value As String)
                Dim f = If(m_fmt.Count > 0, m_fmt(0), If(m_typing, m_base))
                Dim s = Norm(value)
                Replace(0, m_text.Length, s, Repeat(f, s.Length))
                SelectInt(0, 0)
                OnTextChanged(EventArgs.Empty)
            End Set
        End Property

        Public Shadows ReadOnly Property TextLength As Integer
            Get
                Return m_text.Length + LfList().Count
            End Get
        End Property

        Public Property SelStart As Integer
            Get
                Return Ext(SS)
            End Get
            Set(value As Integer)
                Dim i = Int(value)
                SelectInt(i, i) : m_anchor = i
            End Set
        End Property

        Public Property SelLength As Integer
            Get
                Return Ext(SS + SL) - Ext(SS)
            End Get
            Set(value As Integer)
                Dim s = SS, e = Ext(s) + value, i = Int(e)
                ' An end between CR and LF leaves that break out, as a selection of the CR alone would.
                If Ext(i) > e AndAlso i - 1 > s Then i -= 1
                SelectInt(s, i)
            End Set
        End Property

        Public Property SelText As String
            Get
                Return m_text.Substring(SS, SL).Replace(vbLf, vbCrLf)
            End Get
            Set(value As String)
                Dim s = Norm(value), p = SS
                ' In a table a paragraph is a row: text put into a cell keeps to its cell (a break there is a space).
                If InTable() Then s = s.Replace(vbLf, " ")
                Replace(SS, SL, s, Repeat(InsertFmt(), s.Length))
                SelectInt(p, p + s.Length) : m_anchor = p ' the new text stays selected: callers format it next
            End Set
        End Property

        ''' <summary>Inserts s in place of the selection, leaving the caret after it.</summary>
        Private Sub Insert(s As String)
            SelText = s : SelectInt(SS + SL, SS + SL) : m_anchor = m_ss
        End Sub

        ''' <summary>Selected text as RTF; setting inserts an RTF document or fragment ("a \par b").</summary>
        Public Property SelFText As String
            Get
                Return RtfDoc.Write(m_text, m_fmt, m_par, SS, SL, AddressOf PictRtf)
            End Get
            Set(value As String)
                Dim d = RtfDoc.Read(If(value, ""), InsertFmt(), CurPf())
                AddPictures(d)
                Replace(SS, SL, d.Text.ToString(), d.Fmt, d.Par)
            End Set
        End Property

        ''' <summary>The whole document as RTF.</summary>
        Public Property FText As String
            Get
                Return RtfDoc.Write(m_text, m_fmt, m_par, 0, m_text.Length, AddressOf PictRtf)
            End Get
            Set(value As String)
                Dim d = RtfDoc.Read(If(value, ""), m_base, New PF())
                AddPictures(d)
                Replace(0, m_text.Length, d.Text.ToString(), d.Fmt, d.Par)
                SelectInt(0, 0)
            End Set
        End Property

        Public Property SelFType As Integer = 7
        Public Property TextFormatted As Boolean

        Public Property CurPar As Integer
            Get
                Return LfBefore(SS)
            End Get
            Set(value As Integer)
                Dim i = ParStart(Math.Max(0, Math.Min(value, LfList().Count)))
                SelectInt(i, i) : m_anchor = i
            End Set
        End Property

        Public Property CurChar As Integer
            Get
                Return SS - ParStart(LfBefore(SS))
            End Get
            Set(value As Integer)
                Dim p = LfBefore(SS), i = Math.Min(ParStart(p) + Math.Max(0, value), ParEnd(p))
                SelectInt(i, i) : m_anchor = i
            End Set
        End Property

        ''' <summary>Extends the selection from the caret to paragraph SelToPar, character SelToChar
        ''' (past the end of the paragraph means its end).</summary>
        Public Property SelToPar As Integer
            Get
                Return LfBefore(SS + SL)
            End Get
            Set(value As Integer)
                m_selToPar = Math.Max(0, Math.Min(value, LfList().Count)) : m_selToChar = 0
                SelectTo()
            End Set
        End Property

        Public Property SelToChar As Integer
            Get
                Return SS + SL - ParStart(LfBefore(SS + SL))
            End Get
            Set(value As Integer)
                m_selToChar = value : SelectTo()
            End Set
        End Property

        Private Sub SelectTo()
            Dim i = Math.Min(ParStart(m_selToPar) + Math.Max(0, m_selToChar), ParEnd(m_selToPar))
            SelectInt(Math.Min(m_anchor, m_text.Length), i)
        End Sub

        Public Function numParagraphs() As Integer
            Return LfList().Count + 1
        End Function

        Public Property LineNumber As Integer
            Get
                Flush()
                Return rtb.GetLineFromCharIndex(SS)
            End Get
            Set(value As Integer)
                Flush()
                Dim i = rtb.GetFirstCharIndexFromLine(Math.Max(0, value))
                If i >= 0 Then SelectInt(i, i) : m_anchor = i
            End Set
        End Property

        ''' <summary>Page of the caret, counted from 0 by the page breaks (form feeds) before it.</summary>
        Public ReadOnly Property PageNumber As Integer
            Get
                Dim n = 0, s = SS
                For i = 0 To s - 1
                    If m_text(i) = ChrW(12) Then n += 1
                Next
                Return n
            End Get
        End Property

        Public Sub ClearAll()
            Replace(0, m_text.Length, "", New List(Of CF))
            m_par.Clear() : m_par.Add(New PF())
            m_typing = Nothing : m_undo.Clear() : m_objProps.Clear() : m_pics.Clear() : m_tbl = Nothing
            Render()
        End Sub

        ''' <summary>Finds phrase from the caret (direction 1 forward, otherwise backward), selects it
        ''' and returns its position; -4096 when not found.</summary>
        Public Function FindPhrase(phrase As String, direction As Integer, matchCase As Boolean) As Integer
            Dim p = Norm(phrase)
            If p = "" Then Return -4096
            Dim cmp = If(matchCase, StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase)
            Dim i = If(direction = 1, m_text.IndexOf(p, SS + SL, cmp), If(SS > 0, m_text.LastIndexOf(p, SS - 1, cmp), -1))
            If i < 0 Then Return -4096
            SelectInt(i, i + p.Length) : m_anchor = i
            Return Ext(i)
        End Function

        ''' <summary>Selects a run of characters by highlight tag: mode 0 the run of tag at the caret,
        ''' otherwise the next run after the selection whose tag is tag (any non-zero tag when tag
        ''' is 0). Returns the run's length, 0 when there is none.</summary>
        Public Function FindHTag(tag As Integer, mode As Integer) As Integer
            Dim i As Integer
            If mode = 0 Then
                i = SS
                If i >= m_text.Length OrElse m_fmt(i).HTag <> tag Then Return 0
                While i > 0 AndAlso m_fmt(i - 1).HTag = tag : i -= 1 : End While
            Else
                i = SS + SL
                If i > 0 AndAlso i < m_text.Length AndAlso m_fmt(i).HTag <> 0 AndAlso m_fmt(i).HTag = m_fmt(i - 1).HTag Then
                    Dim t0 = m_fmt(i).HTag
                    While i < m_text.Length AndAlso m_fmt(i).HTag = t0 : i += 1 : End While
                End If
                While i < m_text.Length AndAlso Not (If(tag = 0, m_fmt(i).HTag <> 0, m_fmt(i).HTag = tag)) : i += 1 : End While
                If i >= m_text.Length Then Return 0
            End If
            Dim t = m_fmt(i).HTag, j = i
            While j < m_text.Length AndAlso m_fmt(j).HTag = t : j += 1 : End While
            SelectInt(i, j) : m_anchor = i
            Return Ext(j) - Ext(i)
        End Function
#End Region

#Region "Character formats"
        Public Property FontName As String
            Get
                Return GetFmt(Function(c) c.Name)
            End Get
            Set(value As String)
                If String.IsNullOrEmpty(value) Then Return
                SetFmt(Sub(c) c.Name = value)
            End Set
        End Property

        Public Property FontSize As Single
            Get
                Return GetFmt(Function(c) c.Size)
            End Get
            Set(value As Single)
                If value <= 0 Then Return
                SetFmt(Sub(c) c.Size = value)
            End Set
        End Property

        Public Property FontBold As Boolean
            Get
                Return GetFmt(Function(c) c.Bold)
            End Get
            Set(value As Boolean)
                SetFmt(Sub(c) c.Bold = value)
            End Set
        End Property

        Public Property FontItalic As Boolean
            Get
                Return GetFmt(Function(c) c.Italic)
            End Get
            Set(value As Boolean)
                SetFmt(Sub(c) c.Italic = value)
            End Set
        End Property

        Public Property FontUnder As Boolean
            Get
                Return GetFmt(Function(c) c.Under)
            End Get
            Set(value As Boolean)
                SetFmt(Sub(c) c.Under = value)
            End Set
        End Property

        Public Property FontStrike As Boolean
            Get
                Return GetFmt(Function(c) c.Strike)
            End Get
            Set(value As Boolean)
                SetFmt(Sub(c) c.Strike = value)
            End Set
        End Property

        ''' <summary>Text colour of the selection; a selection of several colours reads &amp;HFFF000.</summary>
        Public Property FontColor As Color
            Get
                Return GetColorFmt(Function(c) c.Fore)
            End Get
            Set(value As Color)
                Dim v = ColorTranslator.ToOle(Color.FromArgb(value.ToArgb()))
                SetFmt(Sub(c) c.Fore = v, 0)
            End Set
        End Property

        ''' <summary>Background (highlight) colour of the selection; mixed reads &amp;HFFF000.</summary>
        Public Property FontBackColor As Color
            Get
                Return GetColorFmt(Function(c) c.Back)
            End Get
            Set(value As Color)
                Dim v = ColorTranslator.ToOle(Color.FromArgb(value.ToArgb()))
                SetFmt(Sub(c) c.Back = v, 0)
            End Set
        End Property

        ''' <summary>Colour of the ring drawn round the selection (a circle highlight); Color.Empty for
        ''' none, mixed reads &amp;HFFF000.</summary>
        Public Property FontCircle As Color
            Get
                Dim mx As Boolean, v = GetFmt(Function(c) c.Circle, mx)
                Return If(mx, ColorTranslator.FromOle(Mixed), If(v < 0, Color.Empty, ColorTranslator.FromOle(v)))
            End Get
            Set(value As Color)
                Dim v = If(value.IsEmpty, -1, ColorTranslator.ToOle(Color.FromArgb(value.ToArgb())))
                SetFmt(Sub(c) c.Circle = v, 0)
            End Set
        End Property

        ''' <summary>Raise (positive) or lowering (negative) of the characters, in points.</summary>
        Public Property FontSubSup As Integer
            Get
                Return GetFmt(Function(c) c.SubSup)
            End Get
            Set(value As Integer)
                SetFmt(Sub(c) c.SubSup = value, -1)
            End Set
        End Property

        ''' <summary>User mark 1 (the program marks misspelt words with it).</summary>
        Public Property FontUserMark1 As Boolean
            Get
                Return GetTag(Function(c) If(c.Mark1, 1, 0)) <> 0
            End Get
            Set(value As Boolean)
                SetFmt(Sub(c) c.Mark1 = value, -1)
            End Set
        End Property

        ''' <summary>Highlight tag the program stores on characters (bookmarks, links, highlights).</summary>
        Public Property HTag As Integer
            Get
                Return GetTag(Function(c) c.HTag)
            End Get
            Set(value As Integer)
                SetFmt(Sub(c) c.HTag = value, -1)
            End Set
        End Property

        ''' <summary>Second tag (language of the text).</summary>
        Public Property NTag As Integer
            Get
                Return GetTag(Function(c) c.NTag)
            End Get
            Set(value As Integer)
                SetFmt(Sub(c) c.NTag = value, -1)
            End Set
        End Property

        Public Property FontFamily As enumFontFamily
        ''' <summary>Setting it makes the font table from the text: an entry for each font (name, size,
        ''' bold, italic, underline, strike-through) in it, in order, then the format at the caret (the
        ''' next typed, the box's font when it is empty). Reading it gives the number of entries.</summary>
        Public Property FontTableSize As Integer
            Get
                Return m_fonts.Count
            End Get
            Set(value As Integer)
                m_fonts.Clear() : m_fontOf.Clear()
                For Each c In New List(Of CF)(m_fmt) From {InsertFmt()}
                    If m_fontOf.ContainsKey(c) Then Continue For
                    Dim e = m_fonts.FindIndex(Function(f) f.Name = c.Name AndAlso f.Size = c.Size AndAlso f.Bold = c.Bold AndAlso
                                                  f.Italic = c.Italic AndAlso f.Under = c.Under AndAlso f.Strike = c.Strike)
                    If e < 0 Then m_fonts.Add(c) : e = m_fonts.Count - 1
                    m_fontOf(c) = e
                Next
            End Set
        End Property
        Private m_fonts As New List(Of CF), m_fontOf As New Dictionary(Of CF, Integer)

        ''' <summary>Font of table entry index (entry 0 is the box's font before a table is made); False when there is none.</summary>
        Public Function FontTableGet(index As Integer, ByRef name As String, ByRef size As Single, ByRef bold As Boolean,
                                     ByRef italic As Boolean, ByRef under As Boolean, ByRef strike As Boolean) As Boolean
            If m_fonts.Count = 0 Then FontTableSize = 0
            If index < 0 OrElse index >= m_fonts.Count Then Return False
            Dim f = m_fonts(index)
            name = f.Name : size = f.Size : bold = f.Bold : italic = f.Italic : under = f.Under : strike = f.Strike
            Return True
        End Function

        ''' <summary>Gives the text set in table entry index's font (and the next typed, when it is in that
        ''' font) the font given; its other formats stay. An empty name or a size of 0 keeps the old.</summary>
        Public Function FontTablePut(index As Integer, name As String, size As Single, bold As Boolean,
                                     italic As Boolean, under As Boolean, strike As Boolean) As Boolean
            If m_fonts.Count = 0 Then FontTableSize = 0
            If index < 0 OrElse index >= m_fonts.Count Then Return False
            Dim done As New Dictionary(Of CF, CF), e As Integer
            Dim conv = Function(c As CF) As CF
                           Dim nf As CF = Nothing
                           If done.TryGetValue(c, nf) Then Return nf
                           nf = c.Clone() : done(c) = nf
                           If Not String.IsNullOrEmpty(name) Then nf.Name = name
                           If size > 0 Then nf.Size = size
                           nf.Bold = bold : nf.Italic = italic : nf.Under = under : nf.Strike = strike
                           If m_objKeys.ContainsKey(c) Then m_objKeys(nf) = m_objKeys(c) ' an object keeps its key
                           Return nf
                       End Function
            Dim t = InsertFmt()
            For i = 0 To m_fmt.Count - 1
                If m_fontOf.TryGetValue(m_fmt(i), e) AndAlso e = index Then m_fmt(i) = conv(m_fmt(i))
            Next
            If m_fontOf.TryGetValue(t, e) AndAlso e = index Then m_typing = conv(t) : m_typingPos = SS
            If done.Count > 0 AndAlso m_fmt.Count > 0 Then Render()
            Return True
        End Function
        Public Property SpaceWidthAdjustment As Integer
        Public Property TagReadSelect As Integer
#End Region

#Region "Paragraph formats"
        Public Property Alignment As enumAlignment
            Get
                Return CType(CurPf().Align, enumAlignment)
            End Get
            Set(value As enumAlignment)
                SetPf(Sub(p) p.Align = CInt(value))
            End Set
        End Property

        Public Property LeftIndent As Integer
            Get
                Return CurPf().LeftInd
            End Get
            Set(value As Integer)
                SetPf(Sub(p) p.LeftInd = value)
            End Set
        End Property

        Public Property FirstLineIndent As Integer
            Get
                Return CurPf().FirstInd
            End Get
            Set(value As Integer)
                SetPf(Sub(p) p.FirstInd = value)
            End Set
        End Property

        Public Property RightIndent As Integer
            Get
                Return CurPf().RightInd
            End Get
            Set(value As Integer)
                SetPf(Sub(p) p.RightInd = value)
            End Set
        End Property

        Public Property TopIndent As Integer
            Get
                Return CurPf().TopInd
            End Get
            Set(value As Integer)
                SetPf(Sub(p) p.TopInd = value)
            End Set
        End Property

        Public Property LineSpacing As Integer
            Get
                Return CurPf().Spacing
            End Get
            Set(value As Integer)
                SetPf(Sub(p) p.Spacing = value)
            End Set
        End Property

        ''' <summary>Adds a tab stop at the given twips position.</summary>
        Public Property TabAdd As Integer
            Get
                Return If(m_tabs.Count > 0, m_tabs(m_tabs.Count - 1), 0)
            End Get
            Set(value As Integer)
                m_tabs.Add(value) : m_tabAlign.Add(0) : ApplyTabs()
            End Set
        End Property

        ''' <summary>Number of tab stops; setting 0 clears them.</summary>
        Public Property TabCount As Integer
            Get
                Return m_tabs.Count
            End Get
            Set(value As Integer)
                While m_tabs.Count > Math.Max(0, value)
                    m_tabs.RemoveAt(m_tabs.Count - 1) : m_tabAlign.RemoveAt(m_tabAlign.Count - 1)
                End While
                ApplyTabs()
            End Set
        End Property

        Public Property TabAlignment(index As Integer) As Integer
            Get
                Return If(index >= 0 AndAlso index < m_tabAlign.Count, m_tabAlign(index), 0)
            End Get
            Set(value As Integer)
                If index >= 0 AndAlso index < m_tabAlign.Count Then m_tabAlign(index) = value
            End Set
        End Property

        Public Function TabLocations(index As Integer) As Integer
            Return If(index >= 0 AndAlso index < m_tabs.Count, m_tabs(index), 0)
        End Function

        Private Sub ApplyTabs()
            m_busy += 1
            Try
                Defer(True)
                rtb.SelectAll()
                rtb.SelectionTabs = m_tabs.ConvertAll(Function(t) t \ Twips).ToArray()
            Catch ex As Exception
            Finally
                RestoreSel()
                m_busy -= 1
            End Try
        End Sub
#End Region

#Region "Protection, undo, clipboard"
        ''' <summary>0 lets the user edit; any other value stops the user's typing, cutting and
        ''' pasting. The program's own changes always go through.</summary>
        Public Property WriteProtect As enumWriteProtect
            Get
                Return m_wp
            End Get
            Set(value As enumWriteProtect)
                m_wp = value
                rtb.ReadOnly = value <> 0
                rtb.BackColor = BackColor
            End Set
        End Property

        ''' <summary>Reads the number of the current undo step (0 when there is nothing to undo; the
        ''' list keeps the last 99). Setting 0 empties the undo list; setting any other value undoes
        ''' the last user change.</summary>
        Public Property UnDoAction As Integer
            Get
                Return m_undo.Count
            End Get
            Set(value As Integer)
                If value = 0 Then m_undo.Clear() : Return
                If m_undo.Count = 0 Then Return
                Dim s = m_undo(m_undo.Count - 1) : m_undo.RemoveAt(m_undo.Count - 1)
                m_text = CStr(s(0)) : m_fmt = DirectCast(s(1), List(Of CF)) : m_par = DirectCast(s(2), List(Of PF)) : m_lf = Nothing
                Render()
                SelectInt(CInt(s(3)), CInt(s(3)))
            End Set
        End Property

        ''' <summary>1 copy, 2 cut, 3 paste, through the clipboard (RTF and plain text).</summary>
        Public Property ClipboardAction As enumClipboardAction
            Get
                Return 0
            End Get
            Set(value As enumClipboardAction)
                Try
                    Select Case CInt(value)
                        Case 1, 2
                            If SL = 0 Then Return
                            Dim d As New DataObject()
                            d.SetData(DataFormats.Rtf, SelFText)
                            d.SetData(DataFormats.UnicodeText, SelText)
                            Clipboard.SetDataObject(d, True)
                            If CInt(value) = 2 Then Snapshot() : SelText = ""
                        Case 3
                            Snapshot()
                            If TextFormatted AndAlso Clipboard.ContainsData(DataFormats.Rtf) Then
                                SelFText = CStr(Clipboard.GetData(DataFormats.Rtf))
                            ElseIf Clipboard.ContainsText() Then
                                Insert(Clipboard.GetText())
                            End If
                    End Select
                Catch ex As Exception
                End Try
            End Set
        End Property

        Public Property Modifications As enumModifications
        Public Property ChangeEventMask As enumChangeEventMask
#End Region

#Region "Files"
        Public Property FileName As String = ""
        Public Property DataType As enumDataType

        ''' <summary>Setting 1 loads FileName as DataType (0 text, 3 RTF, 5 HTML, others by content)
        ''' in place of the text, 2 appends it. Reads 0 after a successful load.</summary>
        Public Property FileLoad As Integer
            Get
                Return m_load
            End Get
            Set(value As Integer)
                m_load = 1
                Try
                    If String.IsNullOrEmpty(FileName) OrElse Not IO.File.Exists(FileName) Then Return
                    Dim bytes = IO.File.ReadAllBytes(FileName)
                    Dim s = Encoding.Default.GetString(bytes)
                    If bytes.Length >= 3 AndAlso bytes(0) = &HEF AndAlso bytes(1) = &HBB Then s = Encoding.UTF8.GetString(bytes, 3, bytes.Length - 3)
                    If value <> 2 Then ClearAll() Else SelectInt(m_text.Length, m_text.Length)
                    Dim dt = CInt(DataType)
                    If dt = 5 Then
                        LoadHtml(s)
                    ElseIf dt = 3 OrElse (dt <> 0 AndAlso s.TrimStart().StartsWith("{\rtf")) Then
                        If Not s.TrimStart().StartsWith("{\rtf") Then Return
                        SelFText = s
                    Else
                        SelText = s
                    End If
                    SelectInt(0, 0)
                    m_load = 0
                Catch ex As Exception
                End Try
            End Set
        End Property

        ''' <summary>Loads HTML as text in 12 point, bold, italic and underline where the tags say and
        ''' headings larger, raising ATXHtmlTag for each tag where it stands.</summary>
        Private Sub LoadHtml(html As String)
            Dim sb As New StringBuilder(), i = 0, bold = 0, ital = 0, under = 0, head = 0
            Dim flush = Sub()
                            If sb.Length = 0 Then Return
                            Dim t = Norm(Net.WebUtility.HtmlDecode(sb.ToString())), f As New CF()
                            sb.Clear()
                            f.Bold = bold > 0 OrElse head > 0 : f.Italic = ital > 0 : f.Under = under > 0
                            If head > 0 AndAlso head < 4 Then f.Size = {24, 18, 14}(head - 1)
                            Replace(SS, SL, t, Repeat(f, t.Length))
                        End Sub
            While i < html.Length
                Dim c = html(i)
                If c = "<"c Then
                    Dim j = html.IndexOf(">"c, i)
                    If j < 0 Then j = html.Length - 1
                    flush()
                    Dim tag = html.Substring(i + 1, j - i - 1).Trim()
                    Dim name = tag.Split(" "c)(0).ToLowerInvariant(), d = If(name.StartsWith("/"), -1, 1)
                    Select Case name.TrimStart("/"c)
                        Case "b", "strong" : bold = Math.Max(0, bold + d)
                        Case "i", "em" : ital = Math.Max(0, ital + d)
                        Case "u" : under = Math.Max(0, under + d)
                        Case "h1", "h2", "h3", "h4", "h5", "h6" : head = If(d > 0, AscW(name(1)) - 48, 0)
                    End Select
                    If name = "br" OrElse name = "br/" OrElse name = "/p" OrElse name = "p" OrElse name = "/div" OrElse name = "/h1" OrElse name = "/h2" OrElse name = "/h3" OrElse name = "/li" OrElse name = "/tr" OrElse name = "/title" Then
                        If m_text.Length > 0 AndAlso Not m_text.EndsWith(vbLf) OrElse name.StartsWith("br") Then Insert(vbCrLf)
                    End If
                    RaiseEvent ATXHtmlTag(Me, New _DATX45Events_ATXHtmlTagEvent(tag, CurPar, CurChar))
                    If name = "script" OrElse name = "style" Then
                        Dim k = html.IndexOf("</" & name, j, StringComparison.OrdinalIgnoreCase)
                        j = If(k < 0, html.Length - 1, html.IndexOf(">"c, k))
                        If j < 0 Then j = html.Length - 1
                    End If
                    i = j + 1
                ElseIf c = vbCr(0) OrElse c = vbLf(0) OrElse c = vbTab(0) Then
                    If sb.Length > 0 AndAlso sb(sb.Length - 1) <> " "c Then sb.Append(" "c)
                    i += 1
                Else
                    sb.Append(c) : i += 1
                End If
            End While
            flush()
        End Sub

        ''' <summary>The whole text as an HTML page that LoadHtml reads back: a paragraph a line, a rule
        ''' a page break, and b, i and u round bold, italic and underlined runs.</summary>
        Public ReadOnly Property HtmlText As String
            Get
                Dim sb As New StringBuilder("<html><body>" & vbCrLf & "<p>"), i = 0
                While i < m_text.Length
                    Dim f = m_fmt(i), j = i + 1
                    If m_text(i) = vbLf(0) Then
                        sb.Append("</p>" & vbCrLf & "<p>")
                    ElseIf m_text(i) = ChrW(12) Then
                        sb.Append("</p>" & vbCrLf & "<hr/>" & vbCrLf & "<p>")
                    Else
                        While j < m_text.Length AndAlso m_text(j) <> vbLf(0) AndAlso m_text(j) <> ChrW(12) AndAlso m_fmt(j).Bold = f.Bold AndAlso m_fmt(j).Italic = f.Italic AndAlso m_fmt(j).Under = f.Under : j += 1 : End While
                        sb.Append(If(f.Bold, "<b>", "")).Append(If(f.Italic, "<i>", "")).Append(If(f.Under, "<u>", "")).Append(Net.WebUtility.HtmlEncode(m_text.Substring(i, j - i)))
                        sb.Append(If(f.Under, "</u>", "")).Append(If(f.Italic, "</i>", "")).Append(If(f.Bold, "</b>", ""))
                    End If
                    i = j
                End While
                Return sb.Append("</p>" & vbCrLf & "</body></html>").ToString()
            End Get
        End Property
#End Region

#Region "Embedded objects"
        ''' <summary>Setting "atxpic:file" inserts a picture object (the character U+FFFC, drawn as the
        ''' picture) at the caret, which goes on after it; reading gives the object at the selection, or "".</summary>
        Public Property OleObject As String
            Get
                Dim s = SS
                If s < m_text.Length AndAlso m_text(s) = ChrW(&HFFFC) AndAlso SL <= 1 Then Return ObjOf(s)
                Return ""
            End Get
            Set(value As String)
                If String.IsNullOrEmpty(value) Then Return
                Dim f = InsertFmt().Clone() : f.HTag = 0
                Dim img As Image = Nothing
                ' The file is read through the framework, which takes the program's \ paths under Mono; GDI+ does not
                If value.StartsWith("atxpic:") AndAlso System.IO.File.Exists(value.Substring(7)) Then img = System.Drawing.Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(value.Substring(7))))
                AddPicture(value, f, img, 0, 0)
                img?.Dispose()
                f.NTag = 0 : f.Name = f.Name
                Dim p = SS
                Replace(p, SL, ChrW(&HFFFC), Repeat(f, 1))
                SelectInt(p + 1, p + 1)
            End Set
        End Property
        Private m_objKeys As New Dictionary(Of CF, String)
        Private m_pics As New Dictionary(Of String, Image)

        ''' <summary>Makes f the format of an object: its key, and for a picture the picture (kept, as
        ''' the file may go) and its size in twips (w, h, or the picture's own when 0).</summary>
        Private Sub AddPicture(value As String, f As CF, img As Image, w As Integer, h As Integer)
            Dim key = value & "#" & Guid.NewGuid().ToString("N")
            m_objProps(key) = value : m_objKeys(f) = key
            If img Is Nothing Then Return
            m_pics(key) = New Bitmap(img)
            ' libgdiplus gives 0 dots per inch for a picture that names none (JPEG, BMP), where Windows gives 96
            Dim dpiX = If(img.HorizontalResolution > 0, img.HorizontalResolution, 96), dpiY = If(img.VerticalResolution > 0, img.VerticalResolution, 96)
            m_objProps(key & "|Width") = CStr(If(w > 0, w, CInt(img.Width * 1440 / dpiX)))
            m_objProps(key & "|Height") = CStr(If(h > 0, h, CInt(img.Height * 1440 / dpiY)))
        End Sub

        ''' <summary>Takes the pictures read from RTF in as picture objects.</summary>
        Private Sub AddPictures(d As RtfDoc)
            For Each p In d.Pics
                Dim img As Image = Nothing
                Try
                    img = Image.FromStream(New IO.MemoryStream(DirectCast(p(1), Byte())))
                Catch ex As Exception
                End Try
                AddPicture("atxpic:", DirectCast(p(0), CF), img, CInt(p(2)), CInt(p(3)))
                img?.Dispose()
            Next
        End Sub

        ''' <summary>The picture object of format f as an RTF picture (PNG), or Nothing.</summary>
        Private Function PictRtf(f As CF) As String
            Dim k As String = Nothing, img As Image = Nothing
            If Not m_objKeys.TryGetValue(f, k) OrElse Not m_pics.TryGetValue(k, img) Then Return Nothing
            Using ms As New IO.MemoryStream()
                img.Save(ms, Imaging.ImageFormat.Png)
                Return "{\pict\pngblip\picwgoal" & ObjTwips(k, "Width") & "\pichgoal" & ObjTwips(k, "Height") & " " & BitConverter.ToString(ms.ToArray()).Replace("-", "") & "}"
            End Using
        End Function

        ''' <summary>Key of the picture object at internal char i, or Nothing.</summary>
        Private Function PicKey(i As Integer) As String
            Dim k As String = Nothing
            Return If(i < m_text.Length AndAlso m_text(i) = ChrW(&HFFFC) AndAlso m_objKeys.TryGetValue(m_fmt(i), k) AndAlso m_pics.ContainsKey(k), k, Nothing)
        End Function

        Private Function ObjTwips(k As String, name As String) As Integer
            Dim v As String = Nothing
            Return If(m_objProps.TryGetValue(k & "|" & name, v), CInt(Val(v)), 0)
        End Function

        Private Function ObjOf(i As Integer) As String
            Dim k As String = Nothing
            If m_objKeys.TryGetValue(m_fmt(i), k) Then Return m_objProps(k)
            Return ""
        End Function

        ''' <summary>Name of the object parameter ExtObjValue reads or writes.</summary>
        Public Property ExtObjParam As String
            Get
                Return m_objParam
            End Get
            Set(value As String)
                m_objParam = If(value, "")
            End Set
        End Property

        Public Property ExtObjValue As String
            Get
                Dim v As String = Nothing
                Return If(m_objProps.TryGetValue(ObjKeyAtCaret() & "|" & m_objParam, v), v, "")
            End Get
            Set(value As String)
                m_objProps(ObjKeyAtCaret() & "|" & m_objParam) = value
                If m_objParam = "Width" OrElse m_objParam = "Height" Then Render()
            End Set
        End Property

        Private Function ObjKeyAtCaret() As String
            Dim s = SS, k As String = Nothing
            If s < m_text.Length AndAlso m_objKeys.TryGetValue(m_fmt(s), k) Then Return k
            Return ""
        End Function

        Public Property OleCode As Integer
        Public Property ObjectRefreshMethod As Integer
#End Region

#Region "Geometry and view"
        ''' <summary>Twips position (document coordinates) of paragraph par, character ch.</summary>
        Public Function CurToXY(par As Integer, ch As Integer, ByRef x As Integer, ByRef y As Integer) As Integer
            Dim p = Math.Max(0, Math.Min(par, LfList().Count))
            Dim i = Math.Min(ParStart(p) + Math.Max(0, ch), ParEnd(p))
            Flush()
            Dim pt = rtb.GetPositionFromCharIndex(i)
            x = pt.X * Twips + ScrollHorz : y = pt.Y * Twips + ScrollVert
            Return 0
        End Function

        ''' <summary>Character at a twips point (document coordinates): sets par and ch and returns
        ''' the position, or -1 for an empty text.</summary>
        Public Function XYToCur(x As Integer, y As Integer, ByRef par As Integer, ByRef ch As Integer) As Integer
            If m_text.Length = 0 Then par = 0 : ch = 0 : Return -1
            Flush()
            Dim i = rtb.GetCharIndexFromPosition(New Point((x - ScrollHorz) \ Twips, (y - ScrollVert) \ Twips))
            i = Math.Max(0, Math.Min(i, m_text.Length))
            par = LfBefore(i) : ch = i - ParStart(par)
            Return Ext(i)
        End Function

        ''' <summary>Scroll offsets in twips.</summary>
        Public Property ScrollVert As Integer
            Get
                Flush()
                Return If(m_text.Length = 0, 0, Math.Max(0, -rtb.GetPositionFromCharIndex(0).Y * Twips))
            End Get
            Set(value As Integer)
                If value <= 0 Then
                    Flush()
                    m_busy += 1
                    rtb.Select(0, 0) : rtb.ScrollToCaret() : RestoreSel()
                    m_busy -= 1
                End If
            End Set
        End Property

        Public Property ScrollHorz As Integer
            Get
                Flush()
                Return If(m_text.Length = 0, 0, Math.Max(0, -rtb.GetPositionFromCharIndex(0).X * Twips))
            End Get
            Set(value As Integer)
            End Set
        End Property

        ''' <summary>Width the text wraps at, in twips (0 = the control's width).</summary>
        Public Property DocWidth As Integer
            Get
                Return If(rtb.RightMargin > 0, rtb.RightMargin * Twips, rtb.ClientSize.Width * Twips)
            End Get
            Set(value As Integer)
                rtb.RightMargin = Math.Max(0, value \ Twips)
            End Set
        End Property

        Public ReadOnly Property DocHeight As Integer
            Get
                If m_text.Length = 0 Then Return 0
                Flush()
                Return (rtb.GetPositionFromCharIndex(m_text.Length - 1).Y - rtb.GetPositionFromCharIndex(0).Y + rtb.Font.Height) * Twips
            End Get
        End Property

        Public Property ScrollBarV As Boolean
            Get
                Return (rtb.ScrollBars And RichTextBoxScrollBars.Vertical) <> 0
            End Get
            Set(value As Boolean)
                rtb.ScrollBars = If(value, RichTextBoxScrollBars.Vertical, 0) Or If(ScrollBarH, RichTextBoxScrollBars.Horizontal, 0)
            End Set
        End Property

        Public Property ScrollBarH As Boolean
            Get
                Return (rtb.ScrollBars And RichTextBoxScrollBars.Horizontal) <> 0
            End Get
            Set(value As Boolean)
                rtb.ScrollBars = If(value, RichTextBoxScrollBars.Horizontal, 0) Or If(ScrollBarV, RichTextBoxScrollBars.Vertical, 0)
            End Set
        End Property

        ''' <summary>Mouse pointer over the text (VB constants: 0 default, 1 arrow, 3 I-beam, 11 wait, 13 hand).</summary>
        Public Property MousePointer As enumMousePointerLTD
            Get
                Return m_pointer
            End Get
            Set(value As enumMousePointerLTD)
                m_pointer = value
                rtb.Cursor = PointerCursor(CInt(value))
            End Set
        End Property
        Private m_pointer As enumMousePointerLTD = enumMousePointerLTD.IBeam

        Private Shared Function PointerCursor(v As Integer) As Cursor
            Select Case v
                Case 1 : Return Cursors.Arrow
                Case 2 : Return Cursors.Cross
                Case 11 : Return Cursors.WaitCursor
                Case 13, 99 : Return Cursors.Hand
                Case 0, 3 : Return Cursors.IBeam
                Case Else : Return Cursors.Default
            End Select
        End Function

        ''' <summary>Pointer shown over links (hyperlinked text).</summary>
        Public Property MouseHPointer As enumMousePointer = enumMousePointer.Hand

        Public Property CaretWidth As Integer
        Public Property CtlSelect As Integer
        Public Property F2ON As Boolean
        Public Property F3ON As Boolean
        Public Property ShowHidden As Boolean
        Public Property PageMarginTop As Integer
        Public Property PageMarginBottom As Integer
        Public Property BackPicture As Object
        Public Property BackPictureX As Integer
        Public Property TableStatus As Integer
#End Region

#Region "Tables"
        ' A table is a run of paragraphs, one per row, its cells separated by tabs.
        Public Function InsertTable(rows As Integer, cols As Integer) As Integer
            If rows < 1 OrElse cols < 1 Then Return 1
            m_tbl = Nothing ' its rows go in as paragraphs, not into a cell of a table before
            Dim p0 = CurPar
            If CurChar > 0 Then Insert(vbCrLf) : p0 += 1
            Dim row = New String(vbTab(0), cols - 1)
            Dim sb As New StringBuilder()
            For r = 1 To rows
                sb.Append(row) : If r < rows OrElse p0 + rows > LfList().Count Then sb.Append(vbLf)
            Next
            SelText = sb.ToString()
            m_tbl = {p0, rows}
            CurPar = p0
            Return 0
        End Function

        ''' <summary>Cells of table row r as the text now holds them (a column deleted or split
        ''' changes them): one more than the row's tabs.</summary>
        Private Function RowCells(r As Integer) As Integer
            Dim p = m_tbl(0) + r, i = ParStart(p)
            Return m_text.Substring(i, ParEnd(p) - i).Split(vbTab(0)).Length
        End Function

        ''' <summary>The cell of the table row that internal index i falls in; -1 outside the table.</summary>
        Private Function CellOf(i As Integer) As Integer
            Dim p = LfBefore(i), a = ParStart(p)
            If m_tbl Is Nothing OrElse p < m_tbl(0) OrElse p >= m_tbl(0) + m_tbl(1) Then Return -1
            Return If(i > a AndAlso i <= m_text.Length, m_text.Substring(a, i - a).Split(vbTab(0)).Length - 1, 0)
        End Function

        Private Function InTable() As Boolean
            Return m_tbl IsNot Nothing AndAlso CurPar >= m_tbl(0) AndAlso CurPar < m_tbl(0) + m_tbl(1)
        End Function

        ''' <summary>Caret to the table's first cell; returns 0, or 1 when there is no table.</summary>
        Public Function SetCurTable(table As Integer, row As Integer, cell As Integer) As Integer
            If m_tbl Is Nothing Then Return 1
            CurPar = m_tbl(0)
            Return 0
        End Function

        Public Function SetCurTableRow(row As Integer, cell As Integer, ch As Integer) As Integer
            If m_tbl Is Nothing OrElse row < 0 OrElse row >= m_tbl(1) Then Return 1
            CurPar = m_tbl(0) + row
            If cell > 0 Then Return SetCurTableRowCell(cell, 0, ch)
            Return 0
        End Function

        Public Function SetCurTableRowCell(cell As Integer, row As Integer, ch As Integer) As Integer
            If Not InTable() Then Return 1
            Dim p = CurPar, i = ParStart(p), e = ParEnd(p)
            For k = 1 To cell
                Dim t = m_text.IndexOf(vbTab(0), i, e - i)
                If t < 0 Then Return 1
                i = t + 1
            Next
            SelectInt(i, i) : m_anchor = i
            Return 0
        End Function

        Private Sub CellAt(ByRef row As Integer, ByRef col As Integer)
            row = CurPar - m_tbl(0)
            Dim s = SS, i = ParStart(CurPar)
            col = 0
            For k = i To s - 1
                If m_text(k) = vbTab(0) Then col += 1
            Next
        End Sub

        ''' <summary>Returns 0 when the caret is in the table, with its cells, rows and the caret's
        ''' column and row; 1 otherwise.</summary>
        Public Function GetCurTableInfo(ByRef cells As Integer, ByRef rows As Integer, ByRef col As Integer, ByRef row As Integer) As Integer
            If Not InTable() Then Return 1
            cells = RowCells(0) : rows = m_tbl(1)
            CellAt(row, col)
            Return 0
        End Function

        ''' <summary>The caret's row (first, as the row editing reads it), the table's cells, and the
        ''' caret's column and row.</summary>
        Public Function GetCurRowInfo(ByRef rowIndex As Integer, ByRef cells As Integer, ByRef col As Integer, ByRef row As Integer) As Integer
            If Not InTable() Then Return 1
            CellAt(row, col)
            cells = RowCells(row)
            rowIndex = row
            Return 0
        End Function

        ''' <summary>Row and column of the caret's cell, the caret's x, and the cell's left and width
        ''' (twips, from the text's left edge), which its callers use to move the cell's bounds.</summary>
        Public Function GetCurCellInfo(ByRef row As Integer, ByRef col As Integer, ByRef x As Integer, ByRef left As Integer, ByRef width As Integer) As Integer
            If Not InTable() Then Return 1
            CellAt(row, col)
            ' Callers pass one variable for the outputs they don't read: the column is kept first.
            Dim cl = col, l = 0, y As Integer
            For c = 0 To cl - 1 : l += ColWidth(c) : Next
            CurToXY(CurPar, CurChar, x, y)
            left = l
            width = ColWidth(cl)
            Return 0
        End Function

        ''' <summary>Width of column c in twips; columns start with an equal share of the text width.</summary>
        Private Function ColWidth(c As Integer) As Integer
            Return If(m_colWidths.ContainsKey(c), m_colWidths(c), DocWidth \ If(m_tbl Is Nothing, 1, RowCells(0)))
        End Function

        ''' <summary>Moves the right bound of column col (from 1) by delta twips, as dragging it does:
        ''' the column widens and the next one gives up the same width.</summary>
        Public Function ChangeTableBound(col As Integer, rows As Integer, delta As Integer) As Integer
            If m_tbl IsNot Nothing AndAlso col < RowCells(0) Then m_colWidths(col) = ColWidth(col) - delta
            m_colWidths(col - 1) = ColWidth(col - 1) + delta
            Dim pos = 0
            TabCount = 0
            For c = 0 To If(m_tbl Is Nothing, 0, RowCells(0) - 2)
                pos += ColWidth(c)
                TabAdd = pos
            Next
            Return 0
        End Function

        Public Function InsertTableRow() As Integer
            If Not InTable() Then Return 1
            Dim p = CurPar
            SelectInt(ParEnd(p), ParEnd(p))
            Dim n = RowCells(p - m_tbl(0))
            Replace(SS, 0, vbLf & New String(vbTab(0), n - 1), Repeat(InsertFmt(), n))
            m_tbl(1) += 1
            CurPar = p + 1
            Return 0
        End Function

        Public Function DeleteTableRow() As Integer
            If Not InTable() Then Return 1
            Dim p = CurPar, a = ParStart(p), b = Math.Min(ParEnd(p) + 1, m_text.Length)
            SelectInt(a, b) : SelText = ""
            m_tbl(1) -= 1
            If m_tbl(1) = 0 Then m_tbl = Nothing
            Return 0
        End Function

        Public Function TableBorder(style As Integer) As Integer
            Return 0
        End Function

        ''' <summary>The RichTextBox, telling when it has painted (Mono raises no Paint for it).</summary>
        Private Class Box
            Inherits RichTextBox
            Public Event Painted As EventHandler
            Protected Overrides Sub WndProc(ByRef m As Message)
                MyBase.WndProc(m)
                If m.Msg = &HF Then RaiseEvent Painted(Me, EventArgs.Empty)
            End Sub
        End Class

        ''' <summary>Draws the pictures, rings each run of circled characters, strikes struck ones
        ''' through and underlines underlined ones, line by line (Mono's RichTextBox draws none of
        ''' them), and draws raised and lowered characters again, smaller, at the top or low in the line.</summary>
        Private Sub rtb_Painted(sender As Object, e As EventArgs) Handles rtb.Painted
            Dim marks = m_fmt.Exists(Function(c) c.Circle >= 0 OrElse c.Strike OrElse c.Under OrElse c.SubSup <> 0)
            If Not marks AndAlso m_pics.Count = 0 Then Return
            Using g = rtb.CreateGraphics()
                Dim i = If(m_pics.Count > 0, m_text.IndexOf(ChrW(&HFFFC)), -1)
                While i >= 0
                    Dim k = PicKey(i)
                    If k IsNot Nothing Then
                        Dim r As New Rectangle(rtb.GetPositionFromCharIndex(i), New Size(ObjTwips(k, "Width") \ Twips, ObjTwips(k, "Height") \ Twips))
                        g.DrawImage(m_pics(k), r)
                        If i >= SS AndAlso i < SS + SL Then
                            Using pen As New Pen(SystemColors.Highlight, 2)
                                g.DrawRectangle(pen, r)
                            End Using
                        End If
                    End If
                    i = m_text.IndexOf(ChrW(&HFFFC), i + 1)
                End While
                i = If(marks, 0, m_text.Length)
                While i < m_text.Length
                    Dim c = m_fmt(i)
                    If (c.Circle < 0 AndAlso Not c.Strike AndAlso Not c.Under AndAlso c.SubSup = 0) OrElse m_text(i) = vbLf(0) Then i += 1 : Continue While
                    Dim p = rtb.GetPositionFromCharIndex(i), j = i + 1
                    While j < m_text.Length AndAlso m_fmt(j).Circle = c.Circle AndAlso m_fmt(j).Strike = c.Strike AndAlso m_fmt(j).Under = c.Under AndAlso m_fmt(j).SubSup = c.SubSup AndAlso
                        (c.SubSup = 0 OrElse (j <> SS AndAlso j <> SS + SL)) AndAlso m_text(j) <> vbLf(0) AndAlso rtb.GetPositionFromCharIndex(j).Y = p.Y
                        j += 1
                    End While
                    Dim f = GetFont(m_fmt(j - 1)), h = f.GetHeight(g)
                    Dim x2 = rtb.GetPositionFromCharIndex(j - 1).X + g.MeasureString(m_text(j - 1), f, 0, StringFormat.GenericTypographic).Width
                    Dim ink = If(rtb.Enabled, ColorTranslator.FromOle(c.Fore), SystemColors.GrayText) ' as Mono greys the text
                    If c.SubSup <> 0 Then
                        Dim sel = i >= SS AndAlso i < SS + SL, sc = c.Clone()
                        sc.Size = c.Size * 2 / 3
                        Using back As New SolidBrush(If(sel, SystemColors.Highlight, If(c.Back = &HFFFFFF, rtb.BackColor, ColorTranslator.FromOle(c.Back)))), fore As New SolidBrush(If(sel, SystemColors.HighlightText, ink))
                            g.FillRectangle(back, p.X, p.Y, x2 - p.X + 1, h)
                            g.DrawString(m_text.Substring(i, j - i), GetFont(sc), fore, p.X, p.Y + If(c.SubSup > 0, 0, h * 0.4F), StringFormat.GenericTypographic)
                        End Using
                    End If
                    If c.Circle >= 0 Then
                        Using pen As New Pen(ColorTranslator.FromOle(c.Circle), 2)
                            g.DrawEllipse(pen, p.X - 4, p.Y - 3, x2 - p.X + 8, h + 6)
                        End Using
                    End If
                    If c.Strike OrElse c.Under Then
                        Dim y = p.Y + h * 0.82F ' just under the baseline
                        Using pen As New Pen(ink, Math.Max(1, h / 12))
                            If c.Strike Then g.DrawLine(pen, p.X, p.Y + h * 0.55F, x2, p.Y + h * 0.55F)
                            If c.Under Then g.DrawLine(pen, p.X, y, x2, y)
                        End Using
                    End If
                    i = j
                End While
            End Using
        End Sub
#End Region

#Region "Events"
        Private Shared Function ShiftState() As Short
            Dim m = Control.ModifierKeys, s As Short = 0
            If (m And Keys.Shift) <> 0 Then s = s Or 1S
            If (m And Keys.Control) <> 0 Then s = s Or 2S
            If (m And Keys.Alt) <> 0 Then s = s Or 4S
            Return s
        End Function

        Private Sub rtb_KeyDown(sender As Object, e As KeyEventArgs) Handles rtb.KeyDown
            m_lastKey = e.KeyCode
            Dim a As New _DATX45Events_KeyDownEvent(CShort(e.KeyCode), ShiftState())
            RaiseEvent KeyDownEvent(Me, a)
            If a.keyCode = 0 Then e.Handled = True : e.SuppressKeyPress = True
            If Not e.Handled AndAlso m_wp = 0 Then
                If e.KeyCode = Keys.Z AndAlso e.Control Then UnDoAction = 1 : e.Handled = True : e.SuppressKeyPress = True
            End If
        End Sub

        Private Sub rtb_KeyUp(sender As Object, e As KeyEventArgs) Handles rtb.KeyUp
            Dim a As New _DATX45Events_KeyUpEvent(CShort(e.KeyCode), ShiftState())
            RaiseEvent KeyUpEvent(Me, a)
            If a.keyCode = 0 Then e.Handled = True
        End Sub

        Private Sub rtb_KeyPress(sender As Object, e As KeyPressEventArgs) Handles rtb.KeyPress
            Dim a As New _DATX45Events_KeyPressEvent(CShort(AscW(e.KeyChar)))
            RaiseEvent KeyPressEvent(Me, a)
            If a.keyAscii = 0 Then
                e.Handled = True
            Else
                e.KeyChar = ChrW(a.keyAscii)
            End If
        End Sub

        Private Shared Function Btn(b As MouseButtons) As Short
            Return CShort(If((b And MouseButtons.Left) <> 0, 1, 0) Or If((b And MouseButtons.Right) <> 0, 2, 0) Or If((b And MouseButtons.Middle) <> 0, 4, 0))
        End Function

        Private Sub rtb_MouseDown(sender As Object, e As MouseEventArgs) Handles rtb.MouseDown
            ' A right click outside the selection puts the caret where it is made, so the commands
            ' of the right-button menu act on the word clicked.
            If e.Button = MouseButtons.Right AndAlso m_text.Length > 0 Then
                Flush()
                Dim i = Math.Min(rtb.GetCharIndexFromPosition(e.Location), m_text.Length)
                If i < SS OrElse i > SS + SL Then SelectInt(i, i) : m_anchor = i
            End If
            ' Mono moves the caret on the press but tells of it only on the release, after Click: it is taken now.
            ' Not Mono's word on a double click's press: it runs on past the space or line break after it (and from
            ' where Mono last selected). The word pressed is selected there, as a text control does (not the word at
            ' the caret, which a reading restarted by the first click moves on), and the program selects it again
            ' itself (TextBoxDoubleClick).
            If e.Button = MouseButtons.Left AndAlso e.Clicks = 1 Then TakeSel()
            If e.Button = MouseButtons.Left AndAlso e.Clicks = 2 Then
                Dim a = Math.Min(rtb.GetCharIndexFromPosition(e.Location), m_text.Length), b = a ' letters and digits, with an apostrophe or hyphen between two of them
                Dim w = Function(i As Integer) Char.IsLetterOrDigit(m_text(i)) OrElse (i > 0 AndAlso i + 1 < m_text.Length AndAlso ("'-" & ChrW(&H2019)).IndexOf(m_text(i)) >= 0 AndAlso Char.IsLetterOrDigit(m_text(i - 1)) AndAlso Char.IsLetterOrDigit(m_text(i + 1)))
                While a > 0 AndAlso w(a - 1) : a -= 1 : End While
                While b < m_text.Length AndAlso w(b) : b += 1 : End While
                SelectInt(a, b) : m_anchor = a
            End If
            RaiseEvent MouseDownEvent(Me, New _DATX45Events_MouseDownEvent(Btn(e.Button), ShiftState(), e.X, e.Y))
        End Sub

        Private Sub rtb_MouseUp(sender As Object, e As MouseEventArgs) Handles rtb.MouseUp
            RaiseEvent MouseUpEvent(Me, New _DATX45Events_MouseUpEvent(Btn(e.Button), ShiftState(), e.X, e.Y))
        End Sub

        Private Sub rtb_MouseMove(sender As Object, e As MouseEventArgs) Handles rtb.MouseMove
            RaiseEvent MouseMoveEvent(Me, New _DATX45Events_MouseMoveEvent(Btn(e.Button), ShiftState(), e.X, e.Y))
        End Sub

        Private Sub rtb_Click(sender As Object, e As EventArgs) Handles rtb.Click
            RaiseEvent ClickEvent(Me, e)
        End Sub

        Private Sub rtb_DoubleClick(sender As Object, e As EventArgs) Handles rtb.DoubleClick
            RaiseEvent DblClick(Me, e)
        End Sub

        ''' <summary>Dragging text into the box (ENABLEDRAGDROP) is allowed on the text inside.</summary>
        Public Overrides Property AllowDrop As Boolean
            Get
                Return rtb.AllowDrop
            End Get
            Set(value As Boolean)
                rtb.AllowDrop = value
            End Set
        End Property

        Private Sub rtb_DragOver(sender As Object, e As DragEventArgs) Handles rtb.DragEnter, rtb.DragOver
            e.Effect = If(m_wp = 0 AndAlso e.Data.GetDataPresent(DataFormats.StringFormat), DragDropEffects.Copy, DragDropEffects.None)
        End Sub

        ''' <summary>Text dropped on the box goes in where the mouse is, as the user's insertion.</summary>
        Private Sub rtb_DragDrop(sender As Object, e As DragEventArgs) Handles rtb.DragDrop
            Dim s = Norm(TryCast(e.Data.GetData(DataFormats.StringFormat), String))
            If m_wp <> 0 OrElse s = "" Then Return
            Flush()
            Dim i = Math.Max(0, Math.Min(rtb.GetCharIndexFromPosition(rtb.PointToClient(New Point(e.X, e.Y))), m_text.Length))
            Snapshot()
            Replace(i, 0, s, Repeat(If(i > 0, m_fmt(i - 1), InsertFmt()), s.Length))
            Modifications = CType(CInt(Modifications) Or 8, enumModifications)
            OnTextChanged(EventArgs.Empty)
            RaiseEvent ATXChange(Me, New _DATX45Events_ATXChangeEvent(18, Ext(i), Ext(i + s.Length)))
        End Sub

        Private Sub rtb_GotFocus(sender As Object, e As EventArgs) Handles rtb.GotFocus
            MyBase.OnGotFocus(e)
        End Sub

        Private Sub rtb_LostFocus(sender As Object, e As EventArgs) Handles rtb.LostFocus
            MyBase.OnLostFocus(e)
        End Sub

        Protected Overrides Sub OnGotFocus(e As EventArgs)
            If Not rtb.Focused Then rtb.Focus()
        End Sub

        Protected Overrides Sub OnLostFocus(e As EventArgs)
        End Sub

        ''' <summary>True also while the text inside has the focus.</summary>
        Public Shadows ReadOnly Property Focused As Boolean
            Get
                Return rtb.Focused OrElse MyBase.Focused
            End Get
        End Property

        Protected Overrides Sub OnBackColorChanged(e As EventArgs)
            MyBase.OnBackColorChanged(e)
            rtb.BackColor = BackColor
        End Sub

        Protected Overrides Sub OnForeColorChanged(e As EventArgs)
            MyBase.OnForeColorChanged(e)
            m_base = m_base.Clone() : m_base.Fore = ColorTranslator.ToOle(Color.FromArgb(ForeColor.ToArgb()))
        End Sub

        Protected Overrides Sub OnCursorChanged(e As EventArgs)
            MyBase.OnCursorChanged(e)
            rtb.Cursor = If(Cursor Is Cursors.Default, Cursors.IBeam, Cursor)
        End Sub

        Protected Overrides Sub OnFontChanged(e As EventArgs)
            MyBase.OnFontChanged(e)
            m_base = m_base.Clone() : m_base.Name = Font.Name : m_base.Size = Font.SizeInPoints
        End Sub

        Private Sub rtb_SelectionChanged(sender As Object, e As EventArgs) Handles rtb.SelectionChanged
            If m_busy > 0 Then Return
            ' Mono moves the caret past a typed character before it reports the text change: the change is taken first
            rtb_TextChanged(sender, e)
            TakeSel()
            m_anchor = SS
            Dim a = Ext(SS)
            RaiseEvent ATXChange(Me, New _DATX45Events_ATXChangeEvent(If(SL = 0, 5, 6), a, a + SelLength))
        End Sub

        Private m_userA As Integer = -1, m_userB As Integer

        Private Sub ShowUserText()
            Dim a = Math.Min(m_userA, m_text.Length), b = Math.Min(m_userB, m_text.Length)
            m_userA = -1 : m_userB = 0
            ' Mono puts text typed after a picture in the picture's tag, and moves the tags after it: the paragraph is shown again
            Dim p0 = ParStart(LfBefore(Math.Max(0, a))), p1 = ParEnd(LfBefore(Math.Max(0, a)))
            If a >= 0 AndAlso m_pics.Count > 0 AndAlso m_text.IndexOf(ChrW(&HFFFC), p0, p1 - p0) >= 0 Then a = p0 : b = Math.Max(b, p1)
            If a >= 0 Then ApplyRange(a, b)
        End Sub

        ''' <summary>Takes a change the user made in the RichTextBox into the model.</summary>
        Private Sub rtb_TextChanged(sender As Object, e As EventArgs) Handles rtb.TextChanged
            If m_busy > 0 Then Return
            Dim raw = rtb.Text, nt = Norm(raw)
            Dim p = 0, maxP = Math.Min(nt.Length, m_text.Length)
            While p < maxP AndAlso nt(p) = m_text(p) : p += 1 : End While
            Dim s = 0
            While s < maxP - p AndAlso nt(nt.Length - 1 - s) = m_text(m_text.Length - 1 - s) : s += 1 : End While
            Dim r = m_text.Length - s - p, n = nt.Length - s - p
            If r = 0 AndAlso n = 0 Then Return
            ' the same change can often be placed at several positions: take the one at the caret
            Dim caret = Math.Min(rtb.SelectionStart, nt.Length)
            If r = 0 Then
                While p > 0 AndAlso p + n > caret AndAlso nt(p - 1) = nt(p - 1 + n) : p -= 1 : End While
            ElseIf n = 0 Then
                While p > 0 AndAlso p > caret AndAlso m_text(p - 1) = m_text(p - 1 + r) : p -= 1 : End While
            End If
            Dim ins = nt.Substring(p, n)
            Dim f As CF
            If m_typing IsNot Nothing AndAlso m_typingPos = p Then
                f = m_typing
            ElseIf p > 0 AndAlso m_text(p - 1) <> vbLf(0) Then
                f = m_fmt(p - 1)
            ElseIf p + r < m_fmt.Count Then
                f = m_fmt(p + r)
            ElseIf p > 0 Then
                f = m_fmt(p - 1)
            Else
                f = m_typing
                If f Is Nothing Then f = m_base
            End If
            ' one undo step per change, typing running on at the caret joins the step until a space
            If Not (r = 0 AndAlso n = 1 AndAlso p = m_typingPos AndAlso m_undo.Count > 0 AndAlso ins <> " ") Then Snapshot()
            Dim extP = Ext(p), extR = Ext(p + r) - extP
            Splice(p, r, ins, Repeat(f, ins.Length))
            If ins.Length > 0 Then m_typing = f : m_typingPos = p + ins.Length
            m_busy += 1
            Try
                If raw.Length <> nt.Length Then
                    Render()
                ElseIf ins.Length > 0 Then
                    ' shown once the RichTextBox has finished with the key
                    If m_userA < 0 AndAlso rtb.IsHandleCreated Then rtb.BeginInvoke(New MethodInvoker(AddressOf ShowUserText))
                    m_userA = If(m_userA < 0, p, Math.Min(m_userA, p)) : m_userB = Math.Max(m_userB, p + ins.Length)
                End If
            Finally
                m_busy -= 1
            End Try
            TakeSel()
            OnTextChanged(EventArgs.Empty)
            Modifications = CType(CInt(Modifications) Or 8, enumModifications)
            If ins.Length = 0 Then
                If m_lastKey = Keys.Back Then
                    RaiseEvent ATXChange(Me, New _DATX45Events_ATXChangeEvent(20, extP + extR, extP))
                Else
                    RaiseEvent ATXChange(Me, New _DATX45Events_ATXChangeEvent(19, extP, extP + extR))
                End If
            Else
                RaiseEvent ATXChange(Me, New _DATX45Events_ATXChangeEvent(18, extP, Ext(p + ins.Length)))
            End If
        End Sub
#End Region

    End Class

End Namespace
