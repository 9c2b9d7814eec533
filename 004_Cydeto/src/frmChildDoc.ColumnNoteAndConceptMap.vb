Option Compare Text

Imports Cydeto.ModernUI

Partial Friend Class frmChildDoc
    Inherits System.Windows.Forms.Form
    Implements IChildDocument

''' <summary>
''' Last screen cursor position handled by headerLabel_MouseMove. A move is acted on only when the
''' cursor position differs from this value, and the value is updated after each such move.
''' </summary>
Private hx As Point

''' <summary>
''' Builds a new printable copy of the column note table in TextBoxPrint and sends it to the
''' printer. A gPageOrientation of 0 asks printColumnNoteFromData to choose 1 or 2 itself. Because
''' the parameter is ByRef, it is reset to 0 afterwards so that the next print chooses again.
''' </summary>
Public Sub printColumnNote(ByVal ActiveTag As Short, ByRef BWOnly As Boolean, ByVal FirstPage As Integer, ByVal LastPage As Integer, ByRef nCopies As Short, ByRef bCollate As Boolean, ByRef gPageOrientation As Short, ByRef printDoc As System.Drawing.Printing.PrintDocument)
    On Error GoTo Warn

    ' printColumnNoteFromData inserts a new table into this box, so anything left from an earlier
    ' print would be printed as well unless it is cleared first.
    TextBoxPrint.ClearAll() 'in case we printed before
    printColumnNoteFromData(TextBoxPrint, gPageOrientation, printDoc)
    ' ActiveTag is wrapped in parentheses, so a copy is passed even if the callee takes it ByRef.
    TextBoxModule.TextBoxPrintBox((ActiveTag), BWOnly, nCopies, bCollate, printDoc, False, FirstPage, LastPage)
    ' colnotePrintOrientChanged is set by printColumnNoteFromData only when it chose the
    ' orientation itself.
    If colnotePrintOrientChanged Then
        gPageOrientation = 0
    End If
    Exit Sub

' On any error the print box is emptied so that a later print starts with no content.
Warn:
    Assert(False, "PrintColumnNote")
    TextBoxPrint.ClearAll()

End Sub

''' <summary>
''' Copies the on-screen column note (noteTextBox) into cnPrintTextBox, sized to the printable page
''' width. getColumnNote first refreshes noteTextContents. Then the header row gets notedata.HNames
''' in bold blue, and each later row gets one stored content row. Column widths come from
''' notedata.colWidth0 to colWidth2, used as fractions of DocWidth.
''' </summary>
Public Sub printColumnNoteFromData(ByVal cnPrintTextBox As AxATX45Lib.AxATX45, ByRef gPageOrientation As Short, ByRef printDoc As System.Drawing.Printing.PrintDocument)
    colnotePrintOrientChanged = False
    ' Orientation is chosen automatically: landscape (2) when getColumnNoteTableHeight returns
    ' less than the note box's DocWidth, and portrait (1) otherwise.
    If gPageOrientation = 0 Then
        colnotePrintOrientChanged = True
        If getColumnNoteTableHeight() < noteTextBox.DocWidth Then
            gPageOrientation = 2
        Else
            gPageOrientation = 1
        End If
    End If

    Dim Attr As Short, Row As Long, Col As Long, RowNum As Integer, ColNum As Integer, Rc As Short, CellNum As Short, AttrName As Short
    Dim p, k As Integer, h1 As Integer

    Dim ps As System.Drawing.Printing.PageSettings = printDoc.DefaultPageSettings
    ' h1 is the paper extent across the page minus the left and right margins. In landscape this
    ' is the paper height. For example, 1100 x 850 paper with margins of 100 gives 900 in
    ' landscape and 650 in portrait. Landscape is also set on the document's default page
    ' settings.
    If gPageOrientation = 2 Then
        ps.Landscape = True
        h1 = ps.PaperSize.Height - ps.Margins.Left - ps.Margins.Right
    Else
        ps.Landscape = False
        h1 = ps.PaperSize.Width - ps.Margins.Left - ps.Margins.Right
    End If
    ps = Nothing

    ' A nonzero return means the note box has no current table, and nothing is built.
    Rc = ATX45API.ATX_GETCURTABLEINFO(noteTextBox, RowNum, ColNum, Row, Col)
    If Rc Then Exit Sub

    With cnPrintTextBox
        .TopIndent = 0
        .Left = 0
        .ClearAll()
        .Visible = False
        .TableStatus = enumTableStatus.TAB_STATUS
        .Height = noteTextBox.Height
        .Width = h1
        ' DocWidth is in twips: the pixel width times gTwipsPerPixel.
        .DocWidth = .Width * gTwipsPerPixel
        .Top = noteTextBox.Top
        .Left = noteTextBox.Left
        .LeftIndent = 0

        ' noteTextContents is refreshed from the on-screen table, so the printout includes edits
        ' not yet stored and leaves out trailing empty rows.
        getColumnNote()

        ' The table has one header row plus one row per stored content row. For example, 5 content
        ' rows give a 6-row table with notedata.cNumber columns.
        Dim tableParameter As Integer = noteTextContents.Count + 1
        .InsertTable(tableParameter, notedata.cNumber)

        .SetCurTable(0, 0, 0) 'empty table
        .SetCurTableRow(0, 0, 0)
        If .SetCurTableRowCell(0, 0, 0) Then Exit Sub
        ' The two values GetCurCellInfo returns in p and k are subtracted from the target width.
        ' For example, with DocWidth 9000 and colWidth0 0.3, the bound is 2700 - p - k.
        .GetCurCellInfo(CellNum, AttrName, Attr, p, k)

        .ChangeTableBound(1, tableParameter, (.DocWidth * notedata.colWidth0 - p - k))

        If .SetCurTableRowCell(1, 0, 0) Then Exit Sub
        .GetCurCellInfo(CellNum, AttrName, Attr, p, k)
        .ChangeTableBound(2, tableParameter, (.DocWidth * notedata.colWidth1 - p - k))

        ' A third bound is set only when the note has more than two columns.
        If notedata.cNumber > 2 Then
            If .SetCurTableRowCell(2, 0, 0) Then Exit Sub
            .GetCurCellInfo(CellNum, AttrName, Attr, p, k)
            .ChangeTableBound(3, tableParameter, (.DocWidth * notedata.colWidth2 - p - k))
        End If

        .SetCurTableRow(0, 0, 0)
        Dim i As Short
        ' In the header row, SelLength is collapsed to 0 after each insertion, so the next
        ' inserted text does not replace the previous text.
        For i = 0 To notedata.cNumber - 1
            .SetCurTableRowCell(i, 0, 0)
            .Alignment = enumAlignment.ALI_LEFT
            .FontColor = Color.Blue
            .FontBold = True

            .SelText = notedata.HNames(i)
            .SelLength = 0
        Next
        .TableBorder(2)
        Dim c As Integer = tableParameter
        Dim iRow As Integer
        ' Table row iRow is filled from noteTextContents(iRow - 1), because row 0 holds the
        ' headers. Empty stored cells are skipped. When gSecondColCovered is set, column 1 is left
        ' blank in the printout.
        For iRow = 1 To c - 1
            .SetCurTableRow(iRow, 0, 0)
            .Alignment = enumAlignment.ALI_LEFT
            .FontColor = Color.Black
            For i = 0 To notedata.cNumber - 1
                .SetCurTableRowCell(i, 0, 0)
                If CStr(noteTextContents(iRow - 1)(i)).Length Then
                    If gSecondColCovered And i = 1 Then
                        .SelText = ""
                    Else
                        .SelText = noteTextContents(iRow - 1)(i)
                    End If
                    .SelLength = 0
                End If
            Next
        Next
        ' This sets the form visible, not the print box. The print box stays hidden, as set at the
        ' start of the With block.
        Me.Visible = True
    End With
End Sub
''' <summary>
''' colNames needs at least two entries, and three when the note has exactly three columns, because
''' only then is the third label set.
''' </summary>
Public Sub updateColumnNoteHeader(ByVal colNames() As String)
    colHeaderLabel(0).Text = colNames(0)
    colHeaderLabel(1).Text = colNames(1)
    If notedata.cNumber = 3 Then
        colHeaderLabel(2).Text = colNames(2)
    End If
End Sub
''' <summary>
''' Reads every row of the first table in noteTextBox into noteTextContents and trims trailing empty
''' rows. It also sets notedata.mainIdeaCount and, when the table ends in empty rows, noteLength.
''' Caret, selection, scroll position and write protection are saved first and restored at
''' RestoreState. This also happens on each early exit taken when a table call returns nonzero.
''' </summary>
Public Sub getColumnNote()
    'modify noteTextContents array list
    Dim Nscell, Nsrow, rowCells, Col, Row As Integer
    Dim Colmax As Integer = 0
    Dim contents As New ArrayList
    Dim savePar As Integer
    Dim saveChar As Integer
    Dim saveWP As Integer
    Dim saveSelState As Long, saveSelLen As Long

    savePar = noteTextBox.CurPar
    saveChar = noteTextBox.CurChar
    scrollVValue = noteTextBox.ScrollVert


    saveWP = noteTextBox.WriteProtect
    ' The box is made read-only while cells are selected one by one. The saved setting is put back
    ' at RestoreState.
    noteTextBox.WriteProtect = enumWriteProtect.READ_ONLY
    saveSelState = noteTextBox.SelStart
    saveSelLen = noteTextBox.SelLength

    If noteTextBox.SetCurTable(0, 0, 0) Then GoTo RestoreState

    Dim Rc As Short
    Rc = noteTextBox.GetCurTableInfo(Nscell, Nsrow, Col, Row)
    If Rc Then GoTo RestoreState

    Rc = noteTextBox.GetCurRowInfo(0, rowCells, Col, Row)
    If Rc Then GoTo RestoreState

    If noteTextContents Is Nothing Then
        noteTextContents = notedata.contents
    End If

    noteTextBox.SelLength = 0
    Dim emptygroupcount As Integer = 0
    Dim lastgroupindex As Integer = 0
    ' lastgroupindex becomes the number of rows to keep. After a non-empty row it is i + 1, and a
    ' following run of empty rows leaves it unchanged. For example, rows [A, "", B, "", ""] end
    ' with lastgroupindex 3 and emptygroupcount 2.
    For i As Integer = 0 To Nsrow - 1
        Dim rowempty As Boolean = True
        Rc = noteTextBox.SetCurTableRow(i, 0, 0)
        If Rc Then Exit For

        Rc = noteTextBox.GetCurRowInfo(i, rowCells, Col, Row)
        If Rc Then Exit For
        ' Every row yields three strings. With only two cells, the third string stays "".
        Dim text(2) As String
        text(0) = "" : text(1) = "" : text(2) = ""
        For cell = 0 To rowCells - 1
            ' Each cell is made current, then the call is repeated with 1, 1 before SelText is
            ' read as that cell's text.
            Rc = ATX45API.ATX_SETCURTABLEROWCELL(noteTextBox, cell, 0, 0)
            If Rc Then Exit For
            Rc = ATX45API.ATX_SETCURTABLEROWCELL(noteTextBox, cell, 1, 1)
            If Rc Then Exit For
            text(cell) = noteTextBox.SelText
            If cell = 0 Then
                ' Colmax counts rows whose first cell is not blank, and it becomes
                ' notedata.mainIdeaCount.
                If text(cell).Trim() <> "" Then Colmax += 1
            End If
            If text(cell).Trim <> "" Then rowempty = False
        Next cell
        contents.Add(text)


        ' In a two-column table, a row that still has text in the third stored slot of
        ' noteTextContents is not counted as empty, so that row is kept.
        If rowCells = 2 Then
            If noteTextContents.Count > i Then
                If noteTextContents(i)(2) IsNot Nothing Then rowempty = rowempty And noteTextContents(i)(2).Trim = ""
            End If

        End If
        If rowempty Then
            If emptygroupcount = 0 Then
                'start new empty group
                lastgroupindex = i
            End If
            emptygroupcount += 1
        Else
            'end of empty group, non empty row
            lastgroupindex = i + 1
            emptygroupcount = 0

        End If


    Next i


    ' Only the first rowCells entries of existing rows are overwritten, so a stored third column
    ' survives while the table shows two. Rows beyond the stored count are appended whole.
    For i As Integer = 0 To lastgroupindex - 1
        If noteTextContents.Count > i Then
            For j As Integer = 0 To rowCells - 1
                noteTextContents(i)(j) = contents(i)(j)
            Next
        Else
            noteTextContents.Add(contents(i))
        End If
    Next
    ' Stored rows after the last non-empty row are dropped. For example, with lastgroupindex 3 and
    ' 6 stored rows, rows 3 to 5 are removed.
    If noteTextContents.Count > lastgroupindex Then
        noteTextContents.RemoveRange(lastgroupindex, noteTextContents.Count - lastgroupindex)
    End If

    'cancel selection
    If lastgroupindex < Nsrow And lastgroupindex + emptygroupcount = Nsrow Then
        ' This is set only when the table ends in empty rows. For example, 5 rows with the last
        ' two empty give 3. Without trailing empty rows, noteLength keeps its old value.
        noteLength = lastgroupindex
    End If

    notedata.mainIdeaCount = Colmax
' Reached both on normal completion and on every early exit. The early exits skip the update of
' notedata.mainIdeaCount.
RestoreState:
    noteTextBox.WriteProtect = saveWP
    noteTextBox.SelStart = saveSelState
    noteTextBox.SelLength = saveSelLen
    noteTextBox.CurPar = savePar
    noteTextBox.CurChar = saveChar
    noteTextBox.ScrollVert = scrollVValue

End Sub

''' <summary>
''' Walks the same rows as getColumnNote without changing any stored data. It returns the vertical
''' position recorded for the row before the last non-empty row. For example, with rows A, B, "" at
''' positions 100, 200, 300, the result is 100. The result is 0 when only row 0 has text, when no
''' row has text, or when the table cannot be reached.
''' </summary>
Public Function getColumnNoteTableHeight() As Integer
    Dim Nscell, Nsrow, rowCells, Col, Row As Integer
    Dim contents As New ArrayList
    Dim savePar As Integer
    Dim saveChar As Integer
    Dim saveWP As Integer
    Dim saveSelState As Long, saveSelLen As Long

    Dim FirstLRowToPrint As Integer = 0
    Dim LastLRowToPrint As Integer = 0

    Dim x, y As Integer

    savePar = noteTextBox.CurPar
    saveChar = noteTextBox.CurChar
    scrollVValue = noteTextBox.ScrollVert


    saveWP = noteTextBox.WriteProtect
    noteTextBox.WriteProtect = enumWriteProtect.READ_ONLY
    saveSelState = noteTextBox.SelStart
    saveSelLen = noteTextBox.SelLength

    If noteTextBox.SetCurTable(0, 0, 0) Then GoTo RestoreState

    Dim Rc As Short
    Rc = noteTextBox.GetCurTableInfo(Nscell, Nsrow, Col, Row)
    If Rc Then GoTo RestoreState

    Rc = noteTextBox.GetCurRowInfo(0, rowCells, Col, Row)
    If Rc Then GoTo RestoreState

    If noteTextContents Is Nothing Then
        noteTextContents = notedata.contents
    End If

    noteTextBox.SelLength = 0
    Dim emptygroupcount As Integer = 0
    Dim lastgroupindex As Integer = 0
    For i As Integer = 0 To Nsrow - 1
        Dim rowempty As Boolean = True
        Rc = noteTextBox.SetCurTableRow(i, 0, 0)
        If Rc Then Exit For

        Rc = noteTextBox.GetCurRowInfo(i, rowCells, Col, Row)
        If Rc Then Exit For
        Dim text(2) As String
        For cell = 0 To rowCells - 1
            Rc = ATX45API.ATX_SETCURTABLEROWCELL(noteTextBox, cell, 0, 0)
            If Rc Then Exit For
            Rc = ATX45API.ATX_SETCURTABLEROWCELL(noteTextBox, cell, 1, 1)
            If Rc Then Exit For
            text(cell) = noteTextBox.SelText
            If text(cell).Trim <> "" Then rowempty = False
        Next cell


        If rowCells = 2 Then
            If noteTextContents.Count > i Then
                If noteTextContents(i)(2) IsNot Nothing Then rowempty = rowempty And noteTextContents(i)(2).Trim = ""
            End If

        End If
        If rowempty Then
            If emptygroupcount = 0 Then
                lastgroupindex = i
            End If

            emptygroupcount += 1
        Else
            'end of empty group, non empty row
            lastgroupindex = i
            emptygroupcount = 0

            ' This is taken before LastLRowToPrint is updated for the current row, so it holds the
            ' previous row's position.
            FirstLRowToPrint = LastLRowToPrint
        End If

        ' The cursor's y position plus the vertical scroll amount is recorded for each row.
        noteTextBox.CurToXY(noteTextBox.CurPar, noteTextBox.CurChar, x, y)
        LastLRowToPrint = y + noteTextBox.ScrollVert
    Next i

RestoreState:
    noteTextBox.WriteProtect = saveWP
    noteTextBox.SelStart = saveSelState
    noteTextBox.SelLength = saveSelLen
    noteTextBox.CurPar = savePar
    noteTextBox.CurChar = saveChar
    noteTextBox.ScrollVert = scrollVValue


    Return FirstLRowToPrint


End Function

''' <summary>
''' Shows the concept map as an outline in TextBox3. It creates the outline palette if needed, makes
''' every node visible, and rebuilds the outline text. It then calls OutlineToConMap once per
''' paragraph, and finally shows the palette and flags that the outline is showing.
''' </summary>
Public Sub showColNoteOutline()
    Dim c As BrainStormer.ConceptNode
    Dim rcl As BrainStormer.RCLEnumerator
    Dim hasOutPal As Boolean

    On Error GoTo Warn
    c = New BrainStormer.ConceptNode
    rcl = New BrainStormer.RCLEnumerator(conMap.Nodes)

    hasOutPal = False
    ' hasOutPal records that the palette was created here, so its placement is set only when it is
    ' shown for the first time.
    If Not OutPalLoaded() Then
        OutPalNew(conMap)
        hasOutPal = True
    End If

    InitOutLineWindow()
    OutPalSetTextBox(TextBox3)
    TextBox3.Text = ""
    TextBox3.CurPar = 0
    ' From here on, code using TextBox works on the outline box.
    TextBox = TextBox3

    While rcl.MoveNext
        c = rcl.Current
        c.Visible = True
    End While

    OutPalUpdateOutlineFromPlainText()

    With TextBox3
        Dim savePar As Integer
        Dim saveChar As Integer
        savePar = .CurPar
        saveChar = .CurChar
        ' Paragraphs 0 through conMap.ParTotal - 1 are made current in turn, with OutlineToConMap
        ' called for each. The caret is restored afterwards.
        For p As Integer = 0 To conMap.ParTotal - 1
            .CurPar = p
            OutlineToConMap()
        Next
        .CurPar = savePar
        .CurChar = saveChar
    End With

    If Not OutPalVisible() Then
        If hasOutPal Then
            OutPalSetPlacement()
        End If
        OutPalShow()
    End If

    If Not TextBox3.Visible Then TextBox3.Visible = True
    TextBox3.Focus()
    showingOutline = True
    ' Tag must hold a value that CShort can convert.
    StateModule.SetFileGUIState(CShort(Tag), False)
    Exit Sub

Warn:
    Assert(False, "showColNoteOutline")
    ' Resume Next continues after the failing statement, so the remaining steps still run.
    Resume Next
End Sub

''' <summary>
''' Writes HighlightString into cell (Row, Col) of the first table and colours it with HiClr, an OLE
''' colour value. The colour is the font colour when gTextHighlightMode is 0 and the background
''' otherwise. At the end, write protection is set to False rather than restored.
''' </summary>
Public Sub updateTableWithExtracted(ByRef HighlightString As String, ByVal HiClr As Integer, ByVal Row As Integer, ByVal Col As Integer)
    With noteTextBox
        .WriteProtect = enumWriteProtect.READ_ONLY
        .SetCurTable(0, 0, 0)
        .SetCurTableRow(Row, 0, 0)
        .SetCurTableRowCell(Col, 1, 0)
        ' The selection is collapsed before the insertion, so HighlightString is inserted rather
        ' than replacing selected text.
        .SelLength = 0
        .SelText = HighlightString
        .SelLength = 0
        .Alignment = enumAlignment.ALI_LEFT

        If gTextHighlightMode = 0 Then
            .FontColor = ColorTranslator.FromOle(HiClr)
        Else
            .FontBackColor = ColorTranslator.FromOle(HiClr)
        End If
        .WriteProtect = False
    End With
End Sub

''' <summary>
''' Returns the first row of the trailing run of empty rows, which is one past the last non-empty
''' row. For example, [A, "", B, "", ""] gives 3, and a table with every row filled gives Nsrow. The
''' result is 0 when the table cannot be reached, because the early exits return the default.
''' </summary>
Public Function getFirstBlankRow() As Integer

    Dim Nscell, Nsrow, rowCells, Col, Row As Integer

    If noteTextBox.SetCurTable(0, 0, 0) Then Exit Function

    Dim Rc As Short
    Rc = noteTextBox.GetCurTableInfo(Nscell, Nsrow, Col, Row)
    If Rc Then Exit Function

    Rc = noteTextBox.GetCurRowInfo(0, rowCells, Col, Row)
    If Rc Then Exit Function

    ' Write protection and selection are saved only after the early exits, so those exits leave
    ' the box as it was.
    Dim saveWP As Integer = noteTextBox.WriteProtect
    noteTextBox.WriteProtect = enumWriteProtect.READ_ONLY
    Dim saveSelState As Long = noteTextBox.SelStart
    Dim saveSelLen As Long = noteTextBox.SelLength

    noteTextBox.SelLength = 0

    ' A two-column table gains a third column here, before it is scanned.
    If rowCells = 2 Then
        insertCol()
        rowCells += 1
    End If

    Dim EmptyRowCount As Integer = 0
    Dim FirstEmptyRow As Integer = 0

    For i As Integer = 0 To Nsrow - 1
        Dim rowempty As Boolean = True
        Rc = noteTextBox.SetCurTableRow(i, 0, 0)
        If Rc Then Exit For

        Rc = noteTextBox.GetCurRowInfo(i, rowCells, Col, Row)
        If Rc Then Exit For

        For cell = 0 To rowCells - 1
            Rc = ATX45API.ATX_SETCURTABLEROWCELL(noteTextBox, cell, 0, 0)
            If Rc Then Exit For
            Rc = ATX45API.ATX_SETCURTABLEROWCELL(noteTextBox, cell, 1, 1)
            If Rc Then Exit For
            Dim firstCellText As String = noteTextBox.SelText
            If firstCellText.Trim.Length Then rowempty = False
        Next cell

        If rowempty Then
            If EmptyRowCount = 0 Then FirstEmptyRow = i
            EmptyRowCount += 1
        Else
            FirstEmptyRow = i + 1
            EmptyRowCount = 0
        End If


    Next i

    noteTextBox.WriteProtect = saveWP
    noteTextBox.SelStart = saveSelState
    noteTextBox.SelLength = saveSelLen
    Return FirstEmptyRow

End Function

Private Sub cmdEditColHeaders_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEditColHeaders.Click
    frmEditColumnHeader.ShowDialog()
End Sub


''' <summary>
''' Starts a column resize when the press is within 15 pixels of a boundary. Status 0 is the left
''' edge of label 1, allowed from labels 0 and 1. Status 1 is the left edge of label 2, allowed from
''' any label but label 0. Labels are matched by Text, so labels with equal text are treated alike.
''' </summary>
Public Sub headerLabel_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
    Dim l As Label = CType(sender, Label)
    Dim IsLabelSizeChange As Boolean = False

    labelResizeStatus = -1
    ' e.Location is relative to the label. Adding the label's Location gives a point comparable
    ' with the other labels' Locations. For example, label 1 at X 200 and a press at 190 is within
    ' 15, which gives status 0.
    Dim p As Point = e.Location + l.Location

    If Math.Abs(p.X - colHeaderLabel(1).Location.X) < 15 And _
    (l.Text.Equals(colHeaderLabel(0).Text) Or l.Text.Equals(colHeaderLabel(1).Text)) Then
        labelResizeStatus = 0
        IsLabelSizeChange = True
    End If

    If notedata.cNumber = 3 Then
        ' This test runs after the first one, so when both boundaries are near, status 1 wins.
        If Math.Abs(p.X - colHeaderLabel(2).Location.X) < 15 And (Not l.Text.Equals(colHeaderLabel(0).Text)) Then
            labelResizeStatus = 1
            IsLabelSizeChange = True
        End If
    End If


    If IsLabelSizeChange Then
        ' MouseMove resizes only while the label under the mouse has this same text, and MouseUp
        ' clears it.
        myMousedown = l.Text.ToString
        l.Cursor = Cursors.SizeWE
    Else
        myMousedown = ""
        l.Cursor = Cursors.Default
    End If
End Sub

''' <summary>
''' Sets the resize cursor. During a drag started in headerLabel_MouseDown, it moves the chosen
''' boundary in noteTextBox and in the header labels, and adds the change to the matching notedata
''' width fraction.
''' </summary>
Public Sub headerLabel_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
    Dim hx_ As New Point(Cursor.Position.X, Cursor.Position.Y)

    Dim lblCurrent As Label = CType(sender, Label)

    Dim Nscell As Short
    Dim Nsrow As Short
    Dim Col As Integer
    Dim Row As Integer
    ' Nsrow is needed for ChangeTableBound. If the table info call fails, the handler does
    ' nothing.
    If noteTextBox.GetCurTableInfo(Nscell, Nsrow, Col, Row) Then Exit Sub

    Dim p2 As Point = e.Location + lblCurrent.Location
    If Math.Abs(p2.X - colHeaderLabel(1).Location.X) < 15 And _
    (lblCurrent.Text.Equals(colHeaderLabel(0).Text) Or lblCurrent.Text.Equals(colHeaderLabel(1).Text)) Then
        lblCurrent.Cursor = Cursors.SizeWE
    Else
        lblCurrent.Cursor = Cursors.Default
    End If

    If notedata.cNumber = 3 Then
        If Math.Abs(p2.X - colHeaderLabel(2).Location.X) < 15 And (Not lblCurrent.Text.Equals(colHeaderLabel(0).Text)) Then
            lblCurrent.Cursor = Cursors.SizeWE
        End If
    End If


    ' hx is updated on every changed position, even when no drag is in progress.
    If hx_ <> hx Then
        If myMousedown = lblCurrent.Text Then
            noteTextBox.SetCurTable(0, 0, 0)
            noteTextBox.SetCurTableRow(0, 0, 0)

            Dim oldColwidthx As Integer
            Dim oldColwidth As Single
            Dim colWidth As Single

            Select Case labelResizeStatus
                Case 0

                    ' The boundary moves only while it stays more than 100 pixels right of label
                    ' 0's left edge and more than 100 pixels left of label 1's right edge.
                    If p2.X > colHeaderLabel(0).Location.X + 100 And p2.X < colHeaderLabel(1).Location.X + colHeaderLabel(1).Width - 100 Then
                        ' For example, with label 0 at X 0 and width 300 and the pointer at 320,
                        ' the new width is 320 and the change is 20. ChangeTableBound gets 20 ×
                        ' gTwipsPerPixel twips, and colWidth0 grows by that amount divided by
                        ' TableWidth. Label 1 moves right and shrinks by 20.
                        oldColwidthx = p2.X - colHeaderLabel(0).Location.X
                        oldColwidth = oldColwidthx - colHeaderLabel(0).Width
                        noteTextBox.ChangeTableBound(1, Nsrow, (oldColwidth * gTwipsPerPixel))
                        colWidth = oldColwidth * gTwipsPerPixel / notedata.TableWidth
                        notedata.colWidth0 = notedata.colWidth0 + colWidth

                        colHeaderLabel(0).Width = oldColwidthx
                        colHeaderLabel(1).Left = colHeaderLabel(0).Right
                        colHeaderLabel(1).Width -= oldColwidth

                        tableLookIsDirty = True
                    End If
                Case 1
                    If p2.X > colHeaderLabel(1).Location.X + 100 And p2.X < colHeaderLabel(2).Right - 100 Then
                        oldColwidthx = p2.X - colHeaderLabel(1).Location.X
                        oldColwidth = oldColwidthx - colHeaderLabel(1).Width
                        ' For the second boundary, label 2's width is recomputed as the document
                        ' width in pixels minus columns 0 and 1, rather than adjusted by the
                        ' change.
                        noteTextBox.ChangeTableBound(2, Nsrow, (oldColwidth * gTwipsPerPixel))
                        colWidth = oldColwidth * gTwipsPerPixel / notedata.TableWidth
                        notedata.colWidth1 = notedata.colWidth1 + colWidth

                        colHeaderLabel(1).Width = oldColwidthx

                        colHeaderLabel(2).Left = colHeaderLabel(1).Right
                        colHeaderLabel(2).Width = (noteTextBox.DocWidth / gTwipsPerPixel) - oldColwidthx - colHeaderLabel(0).Width

                        tableLookIsDirty = True
                    End If

            End Select


            ' tableLookIsDirty is not reset here, so after one resize, CoverPanel follows label 1
            ' on every later drag move, inset 2 pixels.
            If tableLookIsDirty Then
                CoverPanel.Left = colHeaderLabel(1).Left + 2
                CoverPanel.Width = colHeaderLabel(1).Width - 2
            End If


        End If
        hx = Cursor.Position
    End If

End Sub

''' <summary>
''' Clearing myMousedown stops further moves from resizing.
''' </summary>
Public Sub headerLabel_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
    Dim l As Label = CType(sender, Label)
    myMousedown = ""
    l.Cursor = Cursors.Default

End Sub


''' <summary>
''' Returns True when a file object exists and has either a diagram map or a diagram. Returns False
''' when no file object is set.
''' </summary>
Public Function FileHasConceptMap() As Boolean
    If Not DALNELIOFile Is Nothing Then
        If DALNELIOFile.HasDiagramMap Then Return True
        Return DALNELIOFile.HasDiagram
    End If

    Return False

End Function

''' <summary>
''' Replaces conMap with a new map holding one concept, captioned with message 1230 converted by
''' txt2RTF.
''' </summary>
Public Sub MakeDefaultConceptMap()
    Dim c As BrainStormer.ConceptNode

    conMap = New BrainStormer.ConceptMap
    c = New BrainStormer.ConceptNode
    c.Caption = txt2RTF(GetMsg(1230)) '="New Topic")
    conMap.AddConcept(c)
End Sub

Public Sub SetConceptMap(ByVal cm As BrainStormer.ConceptMap)
    conMap = cm
End Sub

Public Function ConceptMapPresent() As Boolean
    Return Not conMap Is Nothing
End Function

Public Function DraftPresent() As Boolean
    ' A draft exists when TextBox1 holds text or its OleObject is not empty.
    Return (TextBox1.TextLength > 0) Or (TextBox1.OleObject <> "")
End Function

''' <summary>
''' Loads conMap from the open file. The XML diagram map is used when it is present and its Version
''' is at least 3; otherwise the binary diagram is read. Each file obtained from DALNELIOFile is
''' deleted with SafeKill after reading. On any error, a default one-node map is created.
''' </summary>
Public Sub LoadConceptMap()
    Dim mapFile As String
    Dim stream As System.IO.FileStream
    ' Only the types a concept map is saved as are read from the file.
    Dim formatter As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter With {.Binder = New KnownTypesBinder(
        GetType(BrainStormer.ConceptMap), GetType(List(Of BrainStormer.ConceptNode)), GetType(BrainStormer.ConceptNode),
        GetType(BrainStormer.ConceptNote), GetType(List(Of BrainStormer.ConceptLink)), GetType(BrainStormer.ConceptLink),
        GetType(BrainStormer.NodeShape), GetType(System.Drawing.Font), GetType(System.Drawing.FontStyle), GetType(System.Drawing.GraphicsUnit),
        GetType(System.Drawing.Color), GetType(System.Drawing.Point), GetType(System.Drawing.Size))}
    Dim isV3 As Boolean = False

    On Error GoTo Warn
    If DALNELIOFile.HasDiagramMap Then
        mapFile = DALNELIOFile.GetDiagramMap()
        conMap = ConceptMapXML.Reader.Read(mapFile)
        SafeKill(mapFile)
        If conMap.Version >= 3 Then
            isV3 = True
        End If
    End If
    ' This also covers an XML map with Version below 3: that map is read and then replaced by the
    ' binary one.
    If Not isV3 Then
        mapFile = DALNELIOFile.GetDiagram()
        stream = New System.IO.FileStream(mapFile, IO.FileMode.Open)
        conMap = formatter.Deserialize(CType(stream, System.IO.Stream))
        stream.Close()
        SafeKill(mapFile)

        ' A stored back colour equal to this exact value is replaced with a fixed one. Any other
        ' value is kept.
        If conMap.BackColorInt = -2147483633 Then
            conMap.BackColorInt = -986896
        End If
    End If
    Exit Sub

' Whatever was loaded into conMap before the error is replaced by the default map.
Warn:
    Assert(False, "LoadConceptMap")
    If stream IsNot Nothing Then stream.Close()
    MakeDefaultConceptMap()
End Sub

''' <summary>
''' Writes conMap into the open file in two forms: binary through SetDiagram and XML through
''' SetDiagramMap. When the diagram view is showing, its changes are committed and its map is taken
''' first. Nothing happens when conMap is Nothing.
''' </summary>
Public Sub SaveConceptMap()
    Dim mapFile As String
    Dim stream As System.IO.FileStream
    Dim formatter As System.Runtime.Serialization.Formatters.Binary.BinaryFormatter

    If conMap Is Nothing Then Exit Sub

    On Error GoTo Warn
    mapFile = GetUniqueTempFileName("KESConceptMap", ".dat")
    formatter = New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
    stream = New System.IO.FileStream(mapFile, IO.FileMode.Create)
    ' This must come before Serialize so that the binary copy includes edits made in the diagram
    ' view.
    If ShowingDiagram() Then
        Diagram.CommitAllChanges()
        conMap = Diagram.conceptMap
    End If
    formatter.Serialize(CType(stream, System.IO.Stream), conMap)
    stream.Close()
    DALNELIOFile.SetDiagram(mapFile, True)

    ' we dont save the KESIfile here, CLOSE PAGE needs to do this.......

    On Error GoTo Warn2
    ' From here on, an error jumps to Warn2. That path closes the XML streams and clears undo,
    ' without the binary-save Assert.
    mapFile = GetUniqueTempFileName("KESConceptMap", ".xml")
    Dim fstr As System.IO.FileStream
    Dim zstr As System.IO.StreamWriter

    fstr = New System.IO.FileStream(mapFile, IO.FileMode.Create)
    zstr = New System.IO.StreamWriter(CType(fstr, System.IO.Stream), System.Text.Encoding.UTF8)
    conMap.WriteXML(zstr)
    zstr.Close()
    DALNELIOFile.SetDiagramMap(mapFile)

    ' Version is raised only after the XML map is written, so LoadConceptMap then reads the XML
    ' copy.
    If conMap.Version < 3 Then conMap.Version = 3

' Reached by falling through after success as well as on an XML error, so Diagram.ClearUndo runs
' in both cases.
Warn2:
    If zstr IsNot Nothing Then zstr.Close()
    If fstr IsNot Nothing Then fstr.Close()
    Diagram.ClearUndo()
    Exit Sub

' After a binary-save error the stream is closed, and the XML save and ClearUndo are skipped.
Warn:
    Assert(False, "SaveConceptMap")
    If stream IsNot Nothing Then stream.Close()
End Sub

End Class
