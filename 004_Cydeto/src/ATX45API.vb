Option Strict Off
Option Explicit On
Imports AxATX45Lib

''' <summary>
''' The document text control's function interface (ATX_xxx and helpers), worked through the
''' control's own members. Results follow the interface: 0 is success, any other value an error,
''' except where a function says otherwise. Positions count a paragraph break as two characters,
''' and distances are in twips, as the control's.
''' </summary>
Module ATX45API

    Private Const OBJECT_CHAR As Char = ChrW(&HFFFC)     ' how the control holds an embedded object

#Region "Character formats"
    ''' <summary>
    ''' Underline value for FontUnder: style in the low byte (0 none, 1 single), the kind in the
    ''' next byte and the colour index (TextUnderlineConstants) above. No style gives 0, so the
    ''' value reads as "not underlined" whatever its colour.
    ''' </summary>
    Public Function MAKE_UNDERLINE(ByVal style As Integer, ByVal kind As Integer, ByVal color As Integer) As Integer
        If (style And &HFF) = 0 Then Return 0
        Return (style And &HFF) Or ((kind And &HFF) << 8) Or ((color And &HFF) << 16)
    End Function

    ''' <summary>
    ''' Reads font table entry index: name (5th), point size (6th), bold, italic, underline and
    ''' strike-through (8th to 11th, -1 for on). The other fields are left as they are. Returns 1
    ''' for an entry that exists, 0 otherwise (entry 0, the document's font, always exists).
    ''' </summary>
    Public Function FontTableGet(ByVal tb As AxATX45, ByVal index As Integer, ByRef field3 As Integer, ByRef field4 As Integer,
                                 ByRef fontName As String, ByRef size As Integer, ByRef field7 As Integer,
                                 ByRef bold As Integer, ByRef italic As Integer, ByRef underline As Integer,
                                 ByRef strike As Integer, ByRef field12 As Integer, ByRef field13 As Integer) As Integer
        Dim sz As Single, b, it, u, st As Boolean
        If tb Is Nothing OrElse Not tb.FontTableGet(index, fontName, sz, b, it, u, st) Then Return 0
        size = CInt(sz) : bold = CInt(b) : italic = CInt(it) : underline = CInt(u) : strike = CInt(st)
        Return 1
    End Function

    ''' <summary>
    ''' Writes font table entry index, with the fields as FontTableGet reads them: the text set in
    ''' that font (all of it for the plain boxes, whose only font is entry 0) takes the name, size
    ''' and styles. The selection is kept.
    ''' </summary>
    Public Function FontTablePut(ByVal tb As AxATX45, ByVal index As Integer, ByVal field3 As Integer, ByVal field4 As Integer,
                                 ByVal fontName As String, ByVal size As Integer, ByVal field7 As Integer,
                                 ByVal bold As Integer, ByVal italic As Integer, ByVal underline As Integer,
                                 ByVal strike As Integer, ByVal field12 As Integer, ByVal field13 As Integer) As Integer
        If tb Is Nothing OrElse Not tb.FontTablePut(index, fontName, size, bold <> 0, italic <> 0, underline <> 0, strike <> 0) Then Return 1
        Return 0
    End Function
#End Region

#Region "Tags, objects and positions"
    ''' <summary>
    ''' Selects the next run of characters whose highlight tag is tag (mode 1: after the
    ''' selection; mode 0: the run at the caret). Returns the run's length, 0 when there is none.
    ''' </summary>
    Public Function FIND_HTAG(ByVal tb As AxATX45, ByVal tag As Integer, ByVal mode As Integer) As Integer
        If tb Is Nothing Then Return 0
        Return tb.FindHTag(tag, mode)
    End Function

    ''' <summary>
    ''' Link target of the anchor tagged htag. The control keeps no anchors of the HTML it loads
    ''' (it raises ATXHtmlTag for each tag instead), so there is none: returns 1 and "".
    ''' </summary>
    Public Function GetAnchorByHTag(ByVal tb As AxATX45, ByVal htag As Integer, ByRef href As String) As Integer
        href = ""
        Return 1
    End Function

    ''' <summary>
    ''' Finds the next embedded object after the selection: par and ch get its paragraph and
    ''' character, and the result is 0; 1 when there is no further object.
    ''' </summary>
    Public Function FindNextOleObject(ByVal tb As AxATX45, ByRef par As Integer, ByRef ch As Integer) As Integer
        If tb Is Nothing Then Return 1
        Dim text As String = tb.Text
        Dim from As Integer = tb.SelStart + tb.SelLength
        If from >= text.Length Then Return 1
        Dim i As Integer = text.IndexOf(OBJECT_CHAR, from)
        If i < 0 Then Return 1
        Dim parStart As Integer = 0, p As Integer = 0
        Dim k As Integer = text.IndexOf(vbCrLf, StringComparison.Ordinal)
        While k >= 0 AndAlso k < i
            p += 1
            parStart = k + 2
            k = text.IndexOf(vbCrLf, parStart, StringComparison.Ordinal)
        End While
        par = p
        ch = i - parStart
        Return 0
    End Function

    ''' <summary>Twips position (document coordinates) of paragraph par, character ch.</summary>
    Public Function ATX_CURTOXY(ByVal tb As AxATX45, ByVal par As Integer, ByVal ch As Integer, ByRef x As Integer, ByRef y As Integer) As Integer
        If tb Is Nothing Then Return 1
        Return tb.CurToXY(par, ch, x, y)
    End Function

    ''' <summary>Paragraph and character at a twips point (document coordinates).</summary>
    Public Function ATX_XYTOCUR(ByVal tb As AxATX45, ByVal x As Integer, ByVal y As Integer, ByRef par As Integer, ByRef ch As Integer) As Integer
        If tb Is Nothing Then Return 1
        Return If(tb.XYToCur(x, y, par, ch) < 0, 1, 0)
    End Function

    ''' <summary>
    ''' Top and height (twips) of paragraph par: the height runs to the next paragraph's top, and
    ''' for the last paragraph it is its font's line height.
    ''' </summary>
    Public Function GET_LINETOPHEIGHT(ByVal tb As AxATX45, ByVal par As Integer, ByVal line As Integer, ByRef top As Integer, ByRef height As Integer) As Integer
        If tb Is Nothing Then Return 1
        Dim x As Integer, nextTop As Integer
        tb.CurToXY(par, 0, x, top)
        If par + 1 < tb.numParagraphs() Then
            tb.CurToXY(par + 1, 0, x, nextTop)
            height = nextTop - top
        Else
            height = 0
        End If
        If height <= 0 Then height = CInt(Math.Max(tb.FontSize, 1) * 20 * 1.2)
        Return 0
    End Function

    ''' <summary>Turns dragging text out of and into the box on (1) or off (0).</summary>
    Public Function ENABLEDRAGDROP(ByVal tb As AxATX45, ByVal enable As Integer) As Integer
        If tb Is Nothing Then Return 1
        tb.AllowDrop = (enable <> 0)
        Return 0
    End Function

    ''' <summary>
    ''' Registers an object library with the control. Pictures ("atxpic:") are built into the
    ''' control, so there is nothing to load: always 0.
    ''' </summary>
    Public Function ATX_REGNEWEXTERN(ByVal handle As Integer, ByVal dllPath As String) As Integer
        Return 0
    End Function
#End Region

#Region "Tables"
    ' A table is a run of paragraphs, one per row, its cells separated by tabs.

    ' The caret's paragraph text, and the start and end (in that text) of its cell.
    Private Function CellBounds(ByVal tb As AxATX45, ByRef parText As String, ByRef cellStart As Integer, ByRef cellEnd As Integer, ByRef col As Integer) As Integer
        Dim pars() As String = tb.Text.Split(New String() {vbCrLf}, StringSplitOptions.None)
        Dim p As Integer = tb.CurPar
        If p < 0 OrElse p >= pars.Length Then Return 1
        parText = pars(p)
        Dim c As Integer = Math.Min(Math.Max(0, tb.CurChar), parText.Length)
        cellStart = If(c = 0, 0, parText.LastIndexOf(vbTab, c - 1, StringComparison.Ordinal) + 1)
        cellEnd = parText.IndexOf(vbTab, c, StringComparison.Ordinal)
        If cellEnd < 0 Then cellEnd = parText.Length
        col = 0
        For i As Integer = 0 To cellStart - 1
            If parText(i) = vbTab Then col += 1
        Next
        Return 0
    End Function

    ''' <summary>Columns, rows, and the caret's row and column of the table at the caret; 0 when the caret is in a table.</summary>
    Public Function ATX_GETCURTABLEINFO(ByVal tb As AxATX45, ByRef cols As Integer, ByRef rows As Integer, ByRef row As Integer, ByRef col As Integer) As Integer
        If tb Is Nothing Then Return 1
        Return tb.GetCurTableInfo(cols, rows, col, row)
    End Function

    ''' <summary>
    ''' The caret's cell: its row and column, the caret's character in the cell and in the
    ''' paragraph, and the cell's length. 0 when the caret is in a table.
    ''' </summary>
    Public Function ATX_GETCURCELLINFO(ByVal tb As AxATX45, ByRef row As Integer, ByRef col As Integer, ByRef charInCell As Integer, ByRef charInPar As Integer, ByRef cellLength As Integer) As Integer
        If tb Is Nothing Then Return 1
        Dim cols, rows, r, c As Integer
        If tb.GetCurTableInfo(cols, rows, c, r) <> 0 Then Return 1
        Dim parText As String = "", cs, ce As Integer
        If CellBounds(tb, parText, cs, ce, c) <> 0 Then Return 1
        row = r
        col = c
        charInPar = tb.CurChar
        charInCell = charInPar - cs
        cellLength = ce - cs
        Return 0
    End Function

    ''' <summary>Caret to row of the table, in cell (when above 0) at character ch.</summary>
    Public Function ATX_SETCURTABLEROW(ByVal tb As AxATX45, ByVal row As Integer, ByVal cell As Integer, ByVal ch As Integer) As Integer
        If tb Is Nothing Then Return 1
        Return tb.SetCurTableRow(row, cell, ch)
    End Function

    ''' <summary>
    ''' Caret to the start of cell of the caret's row; with selectCell set the cell's whole text
    ''' is selected.
    ''' </summary>
    Public Function ATX_SETCURTABLEROWCELL(ByVal tb As AxATX45, ByVal cell As Integer, ByVal fromChar As Integer, ByVal selectCell As Integer) As Integer
        If tb Is Nothing Then Return 1
        If tb.SetCurTableRowCell(cell, 0, 0) <> 0 Then Return 1
        If selectCell <> 0 Then
            Dim parText As String = "", cs, ce, c As Integer
            If CellBounds(tb, parText, cs, ce, c) <> 0 Then Return 1
            tb.SelLength = ce - cs
        End If
        Return 0
    End Function

    ''' <summary>Splits the caret's cell into parts cells: the new (empty) cells follow it in its row.</summary>
    Public Function ATX_SPLITTABLECELL(ByVal tb As AxATX45, ByVal parts As Integer) As Integer
        If tb Is Nothing OrElse parts < 2 Then Return 1
        Dim parText As String = "", cs, ce, c As Integer
        If CellBounds(tb, parText, cs, ce, c) <> 0 Then Return 1
        tb.SelStart = tb.SelStart - tb.CurChar + ce
        tb.SelLength = 0
        tb.SelText = New String(CChar(vbTab), parts - 1)
        Return 0
    End Function

    ''' <summary>Removes the caret's column from the first rows rows of the table.</summary>
    Public Function ATX_DELETETABLECOL(ByVal tb As AxATX45, ByVal rows As Integer) As Integer
        If tb Is Nothing Then Return 1
        Dim parText As String = "", cs, ce, col As Integer
        If CellBounds(tb, parText, cs, ce, col) <> 0 Then Return 1
        For r As Integer = 0 To rows - 1
            If tb.SetCurTableRow(r, 0, 0) <> 0 Then Exit For
            If col > 0 AndAlso tb.SetCurTableRowCell(col, 0, 0) <> 0 Then Continue For
            If CellBounds(tb, parText, cs, ce, col) <> 0 Then Continue For
            Dim parStart As Integer = tb.SelStart - tb.CurChar
            If col > 0 Then
                tb.SelStart = parStart + cs - 1                          ' with the tab before it
                tb.SelLength = ce - cs + 1
            ElseIf ce < parText.Length Then
                tb.SelStart = parStart                                   ' with the tab after it
                tb.SelLength = ce - cs + 1
            Else
                Continue For                                             ' a row's only cell stays
            End If
            tb.SelText = ""
        Next
        Return 0
    End Function
#End Region

#Region "Printing"
    ' The page being printed: the graphics of the printer's device context, drawn in points.
    Private printGraphics As Drawing.Graphics

    ''' <summary>Starts printing on device context hdc; 0 when it can be drawn on.</summary>
    Public Function ATX_PRINT_START(ByVal handle As Integer, ByVal hdc As IntPtr, ByVal first As Integer, ByVal last As Integer) As Integer
        ATX_PRINT_FINISH()
        Try
            printGraphics = Drawing.Graphics.FromHdc(hdc)
            printGraphics.PageUnit = Drawing.GraphicsUnit.Point
            Return 0
        Catch
            printGraphics = Nothing
            Return 1
        End Try
    End Function

    ''' <summary>
    ''' Page size, printable size and the printer's own margins (right and bottom) in twips; US
    ''' Letter with no printer margins when the device tells nothing.
    ''' </summary>
    Public Function ATX_GETPAGE_EXTPARAM(ByVal hdc As IntPtr, ByRef pageWidth As Integer, ByRef pageHeight As Integer,
                                         ByRef dispWidth As Integer, ByRef dispHeight As Integer,
                                         ByRef marginRight As Integer, ByRef marginBottom As Integer) As Integer
        pageWidth = 12240 : pageHeight = 15840
        dispWidth = pageWidth : dispHeight = pageHeight
        marginRight = 0 : marginBottom = 0
        If printGraphics Is Nothing Then Return 1
        Try
            Dim r As Drawing.RectangleF = printGraphics.VisibleClipBounds
            If r.Width > 0 AndAlso r.Height > 0 Then
                dispWidth = CInt(r.Width * 20) : dispHeight = CInt(r.Height * 20)
                pageWidth = Math.Max(pageWidth, dispWidth) : pageHeight = Math.Max(pageHeight, dispHeight)
            End If
        Catch
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Prints paragraphs fromPar to toPar (-1: to the end) of tb into the rectangle at left, top
    ''' of width by height (twips), wrapping lines, in the box's font. 0 when printed.
    ''' </summary>
    Public Function ATX_PRINT(ByVal tb As AxATX45, ByVal yOffset As Integer, ByVal top As Integer, ByVal height As Integer,
                              ByVal left As Integer, ByVal width As Integer, ByVal fromPar As Integer, ByVal toPar As Integer,
                              ByVal flags As Integer) As Integer
        If tb Is Nothing OrElse printGraphics Is Nothing Then Return 1
        Try
            Dim pars() As String = tb.Text.Split(New String() {vbCrLf}, StringSplitOptions.None)
            Dim last As Integer = If(toPar < 0 OrElse toPar >= pars.Length, pars.Length - 1, toPar)
            Dim first As Integer = Math.Max(0, fromPar)
            If first > last Then Return 0
            Dim body As String = String.Join(vbCrLf, pars, first, last - first + 1).Replace(CStr(OBJECT_CHAR), "")
            Using f As New Drawing.Font(If(String.IsNullOrEmpty(tb.FontName), "Arial", tb.FontName), If(tb.FontSize > 0, tb.FontSize, 12.0F))
                printGraphics.DrawString(body, f, Drawing.Brushes.Black, New Drawing.RectangleF(left / 20.0F, top / 20.0F, width / 20.0F, height / 20.0F))
            End Using
            Return 0
        Catch
            Return 1
        End Try
    End Function

    ''' <summary>Ends the page started by ATX_PRINT_START.</summary>
    Public Sub ATX_PRINT_FINISH()
        If printGraphics IsNot Nothing Then
            Try
                printGraphics.Dispose()
            Catch
            End Try
            printGraphics = Nothing
        End If
    End Sub
#End Region

End Module
