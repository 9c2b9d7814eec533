' Fills and reshapes the table-based notes of a child document window: a bibliography table and a
' two- or three-column note table, both held in text controls driven through ATX45API and the
' controls' own table methods. Data flows from bibliographyData and notedata (rows of string
' arrays, cumulative column-width fractions, header names) into cells by moving the cursor onto a
' cell, selecting its text and replacing SelText. InitColumnNoteTable must run first to build the
' table and header labels. After that, the row, column and sizing methods keep header labels,
' CoverPanel and notedata's width fractions in step with the table. Row edits take an undo
' snapshot of notedata before touching the table, and bulk rewrites hide the hosting panel while
' cells change.
Partial Friend Class frmChildDoc
    Inherits System.Windows.Forms.Form
    Implements ModernUI.IChildDocument

#Region "Bibliography Note"
    ''' <summary>
    ''' Sets contents of the Bibliography Note using the data currently stored in the BibliographyNoteWindowData object.
    ''' </summary>
    Public Sub SetBibliographyNoteFromData()
        ' Any runtime error jumps to Error_ProcessFile, and the normal path also falls through to
        ' that label, so the panel is shown again either way.
        On Error GoTo Error_ProcessFile
        ' A nonzero result is treated as failure, and the method exits before the panel is hidden,
        ' so the panel's visibility is left as it was.
        If ATX45API.ATX_GETCURTABLEINFO(bibliographyNoteTextBox, 0, 0, 0, 0) <> 0 Then Exit Sub

        bibliographyNotePanel.Visible = False

        ' The table is initialised before any entry is written, so the rows written below start
        ' from a fresh table.
        Me.InitBibliographyNoteTable()

        With bibliographyData
            ' Entries is cleaned before the loop, so each index passed on is a position in the
            ' cleaned list.
            .CleanData()

            Dim i As Integer
            For i = 0 To .Entries.Count - 1
                ' An entry's list position is also its target table row. Nothing or blank entries
                ' are skipped by AddEntryToBibliographyNote, which leaves their rows untouched.
                Me.AddEntryToBibliographyNote(.Entries(i), i)
            Next i
        End With

        ' Returns the cursor to the first row and cell and records entry 0 as selected, so the
        ' view and bibliographyData agree on the selection.
        ATX45API.ATX_SETCURTABLEROW(bibliographyNoteTextBox, 0, 0, 0)
        ATX45API.ATX_SETCURTABLEROWCELL(bibliographyNoteTextBox, 0, 0, 0)
        bibliographyData.CurrentSelectedEntryNumber = 0

Error_ProcessFile:
        bibliographyNotePanel.Visible = True
    End Sub

    ''' <summary>
    ''' Adds a bibliography entry to the Bibliography Note. The entry is expected to already have been added to the bibliographyData object.
    ''' </summary>
    ''' <param name="entry">The Bibliography Entry object to be added to the Bibliography Note.</param>
    ''' <param name="index">The index of the entry in the bibliographyData object.</param>
    Private Sub AddEntryToBibliographyNote(ByVal entry As BibliographyEntry, ByVal index As Integer)
        ' A missing or blank entry writes nothing, and its row keeps whatever text it had.
        If entry Is Nothing OrElse entry.IsBlankRecord Then Exit Sub

        Dim rowNum As Integer
        Dim colNum As Integer
        Dim row As Long
        Dim col As Long
        Dim resp As Short

        ' Get current row info
        resp = ATX45API.ATX_GETCURTABLEINFO(bibliographyNoteTextBox, colNum, rowNum, row, col)
        If resp <> 0 Then Exit Sub

        ' Grows the table by two rows whenever the target index reaches the last two rows. For
        ' example, with 10 rows an index of 8 triggers inserts after rows 9 and 10, which keeps
        ' slack after the row being filled.
        If index >= (rowNum - 2) Then
            Dim i As Integer
            For i = 0 To 1
                bibliographyNoteTextBox.SetCurTableRow(rowNum - 1 + i, 0, 0)
                bibliographyNoteTextBox.InsertTableRow()
            Next i

            ' Get new row info
            resp = ATX45API.ATX_GETCURTABLEINFO(bibliographyNoteTextBox, colNum, rowNum, row, col)
            If resp <> 0 Then Exit Sub
        End If

        ' Throws instead of writing when the index still lies beyond the row count after growing.
        If index > rowNum Then Throw New ArgumentException("While adding an entry to the bibliography note window the requested index is greater than the number of available rows.")

        ATX45API.ATX_SETCURTABLEROW(bibliographyNoteTextBox, index, 0, 0)

        ' Each cell is selected first with (0,0) and then with (1,1), the pattern used throughout
        ' this file before writing; the second call's selection is what SelText replaces.
        ATX45API.ATX_SETCURTABLEROWCELL(bibliographyNoteTextBox, 0, 0, 0)
        ATX45API.ATX_SETCURTABLEROWCELL(bibliographyNoteTextBox, 0, 1, 1)

        ' Clearing SelText empties the cell before the new text goes in, and setting SelLength to
        ' 0 collapses the selection so the next cell move starts clean.
        bibliographyNoteTextBox.SelText = ""
        ' The entry needs at least one container; only the first container's resource type is
        ' shown in column 0.
        bibliographyNoteTextBox.SelText = entry.Containers(0).ResourceType.ToString()
        bibliographyNoteTextBox.SelLength = 0

        ATX45API.ATX_SETCURTABLEROWCELL(bibliographyNoteTextBox, 1, 0, 0)
        ATX45API.ATX_SETCURTABLEROWCELL(bibliographyNoteTextBox, 1, 1, 1)

        bibliographyNoteTextBox.SelText = ""
        ' Column 1 receives the entry's summary text.
        bibliographyNoteTextBox.SelText = entry.Summary
        bibliographyNoteTextBox.SelLength = 0
    End Sub

#End Region

    ''' <summary>
    ''' Only sets the two sub-document flags; it builds nothing and touches no table.
    ''' </summary>
    Public Sub WTNoteTaking()
        Me.IsSubDocument = True
        Me.SubDocumentType = ColumnNoteEnum.WordTyping
    End Sub

    ''' <summary>
    ''' Builds the note table in noteTextBox with at least 60 rows, or one row per content row if
    ''' there are more (75 content rows give 75 table rows). It then sets the column bounds, creates
    ''' a header label over each column and fills the cells from notedata.
    ''' </summary>
    Private Sub InitColumnNoteTable()
        Const DefaultRows As Integer = 60
        Dim rows As Integer = DefaultRows
        Dim col As Integer
        Dim headerWidth As Integer

        If notedata.contents.Count > DefaultRows Then
            rows = notedata.contents.Count
        End If

        With noteTextBox
            ' Write protection is lifted while the table is built and set back to full protection
            ' at the end.
            .WriteProtect = ATX45Lib.enumWriteProtect.WRITEPROTECT_NONE
            .TableStatus = 1

            .InsertTable(rows, notedata.cNumber)
            .SetCurTableRow(0, 0, 0)

            ' Stores the width the bounds were computed for; SizeColumnNoteTable compares against
            ' it to choose the order in which bounds move.
            notedata.TableWidth = .DocWidth
            ' colWidth0 and colWidth1 are cumulative fractions giving each column's right edge.
            ' For example, DocWidth 9000 with 0.3 and 0.7 puts the edges at 2700 and 6300 twips.
            setColumnNoteTableBound(0, .DocWidth * notedata.colWidth0, rows)
            setColumnNoteTableBound(1, .DocWidth * notedata.colWidth1, rows)
            If notedata.cNumber > 2 Then
                setColumnNoteTableBound(2, .DocWidth * notedata.colWidth2, rows)
            End If

            ' Header widths are taken from the cells of row 1.
            .SetCurTableRow(1, 0, 0)

            For col = 0 To notedata.cNumber - 1
                .SetCurTableRowCell(col, 0, 0)

                Dim charCol As Integer
                ' charCol receives the first four outputs and is thrown away; only the last
                ' output, the cell width in twips, is used.
                .GetCurCellInfo(charCol, charCol, charCol, charCol, headerWidth)

                colHeaderLabel(col) = New Label
                colHeaderLabel(col).Text = notedata.HNames(col)
                ' Converts twips to pixels; for example, 2700 twips at 15 twips per pixel gives a
                ' 180-pixel header. The same width is kept in threeColWidth.
                colHeaderLabel(col).Width = headerWidth / gTwipsPerPixel
                threeColWidth(col) = colHeaderLabel(col).Width
                colHeaderLabel(col).Height = 20
                colHeaderLabel(col).Top = 0
                ' Labels are laid edge to edge starting 6 pixels right of the text box's left
                ' edge, so each header lines up over its column.
                If col = 0 Then
                    colHeaderLabel(col).Left = noteTextBox.Left + 6
                Else
                    colHeaderLabel(col).Left = colHeaderLabel(col - 1).Right
                End If
                colHeaderLabel(col).BackColor = Color.LightGray
                colHeaderLabel(col).TextAlign = ContentAlignment.BottomCenter
                colHeaderLabel(col).BorderStyle = BorderStyle.FixedSingle
                colHeaderLabel(col).ContextMenuStrip = colHeaderCMS
                colNoteWTPanel.Controls.Add(Me.colHeaderLabel(col))
                ' Every header shares the same three mouse handlers.
                AddHandler colHeaderLabel(col).MouseDown, AddressOf headerLabel_MouseDown
                AddHandler colHeaderLabel(col).MouseMove, AddressOf headerLabel_MouseMove
                AddHandler colHeaderLabel(col).MouseUp, AddressOf headerLabel_MouseUp
            Next

            ' CoverPanel overlays column 1 just below its header with a 2-pixel inset and starts
            ' hidden. This requires at least two columns, because colHeaderLabel(1) must exist.
            CoverPanel.Left = colHeaderLabel(1).Left + 2
            CoverPanel.Width = colHeaderLabel(1).Width - 2
            CoverPanel.Top = colHeaderLabel(1).Bottom + 1
            CoverPanel.Height = noteTextBox.Height - 2
            CoverPanel.BringToFront()
            CoverPanel.Visible = False

            .SetCurTableRowCell(0, 0, 0)
            ' Cells are filled only after the header labels exist, because setColumnNoteFromData
            ' updates the header text.
            setColumnNoteFromData()

            .TableBorder(2)

            .WriteProtect = ATX45Lib.enumWriteProtect.WRITEPROTECT_ALL
        End With
    End Sub

    ''' <summary>
    ''' Reapplies the column bounds to the current DocWidth and realigns the header labels and
    ''' CoverPanel. deleteCol and insertCol call it after changing cNumber and the width fractions.
    ''' </summary>
    Private Sub SizeColumnNoteTable()
        Dim rowNum As Integer
        Dim colNum As Integer
        Dim row As Long
        Dim col As Long
        Dim headerWidth As Integer
        Dim resp As Short

        With noteTextBox
            ' get current row info
            resp = .GetCurTableInfo(colNum, rowNum, row, col)
            If resp <> 0 Then Exit Sub

            ' Bounds are always measured on row 0 of the first table, so the cursor is moved there
            ' first.
            .SetCurTable(0, 0, 0)
            .SetCurTableRow(0, 0, 0)
            .SetCurTableRowCell(0, 0, 0)

            ' The order of bound changes depends on direction. When the document is no wider than
            ' the stored width, the left columns are narrowed first; when it has grown, the
            ' rightmost bound is pushed out first.
            If notedata.TableWidth >= noteTextBox.DocWidth Then
                ' Set only during deleteCol. By then colWidth1 is 1, so column 1 is stretched to
                ' full width before column 0's edge is moved.
                If bDel3rdCol Then   '  only two columns
                    setColumnNoteTableBound(1, noteTextBox.DocWidth * notedata.colWidth1, rowNum)
                    setColumnNoteTableBound(0, noteTextBox.DocWidth * notedata.colWidth0, rowNum)
                Else
                    setColumnNoteTableBound(0, noteTextBox.DocWidth * notedata.colWidth0, rowNum)
                    setColumnNoteTableBound(1, noteTextBox.DocWidth * notedata.colWidth1, rowNum)
                    If notedata.cNumber > 2 Then
                        ' The last column's right edge is always the full DocWidth rather than a
                        ' fraction of it.
                        setColumnNoteTableBound(2, noteTextBox.DocWidth, rowNum)
                    End If
                End If
            Else
                If notedata.cNumber > 2 Then
                    setColumnNoteTableBound(2, noteTextBox.DocWidth, rowNum)
                End If
                setColumnNoteTableBound(1, noteTextBox.DocWidth * notedata.colWidth1, rowNum)
                setColumnNoteTableBound(0, noteTextBox.DocWidth * notedata.colWidth0, rowNum)
            End If

            notedata.TableWidth = noteTextBox.DocWidth

            .SetCurTableRow(0, 0, 0)
            ' Header widths come from differences between the fractions. For example, TableWidth
            ' 9000 with 0.3 and 0.7 at 15 twips per pixel gives 180, 240 and 180 pixels.
            colHeaderLabel(0).Width = notedata.TableWidth * notedata.colWidth0 / gTwipsPerPixel
            colHeaderLabel(1).Width = notedata.TableWidth * (notedata.colWidth1 - notedata.colWidth0) / gTwipsPerPixel
            If notedata.cNumber = 3 Then
                ' The third label is created on demand when three columns exist without one; its
                ' width is set again just below.
                If colHeaderLabel(2) Is Nothing Then
                    colHeaderLabel(2) = New Label
                    colHeaderLabel(2).Text = notedata.HNames(2)
                    colHeaderLabel(2).Width = headerWidth / gTwipsPerPixel
                    colHeaderLabel(2).Height = 20
                    colHeaderLabel(2).Top = 0
                    colHeaderLabel(2).Left = colHeaderLabel(1).Right
                    colHeaderLabel(2).BackColor = Color.LightGray
                    colHeaderLabel(2).TextAlign = ContentAlignment.BottomCenter
                    colHeaderLabel(2).BorderStyle = BorderStyle.FixedSingle
                    colHeaderLabel(2).ContextMenuStrip = colHeaderCMS
                    colNoteWTPanel.Controls.Add(Me.colHeaderLabel(2))
                    AddHandler colHeaderLabel(2).MouseDown, AddressOf headerLabel_MouseDown
                    AddHandler colHeaderLabel(2).MouseMove, AddressOf headerLabel_MouseMove
                    AddHandler colHeaderLabel(2).MouseUp, AddressOf headerLabel_MouseUp
                End If
                colHeaderLabel(2).Width = notedata.TableWidth * (1 - notedata.colWidth1) / gTwipsPerPixel
            End If

            ' Each label's Left is recomputed from the label before it, so the headers stay
            ' contiguous after their widths change.
            For headerCol As Integer = 0 To notedata.cNumber - 1
                If headerCol = 0 Then
                    colHeaderLabel(headerCol).Left = noteTextBox.Left + 6
                Else
                    colHeaderLabel(headerCol).Left = colHeaderLabel(headerCol - 1).Right
                End If
            Next

            ' CoverPanel follows column 1's new position and size, but its visibility is not
            ' changed here.
            CoverPanel.Left = colHeaderLabel(1).Left + 2
            CoverPanel.Width = colHeaderLabel(1).Width - 2
            CoverPanel.Top = colHeaderLabel(1).Bottom + 1
            CoverPanel.Height = noteTextBox.Height - 2
            CoverPanel.BringToFront()
        End With
    End Sub

    ''' <summary>
    ''' Returns the last value GetCurCellInfo reports for cell index of row 0, the value
    ''' InitColumnNoteTable uses as the cell width. Returns -1 if the cell cannot be selected, and
    ''' leaves the cursor in that cell.
    ''' </summary>
    Private Function getColumnNoteTableBound(ByVal index As Integer) As Integer
        Dim dummy As Short
        Dim col As Short
        Dim cellLeft As Integer
        Dim br As Integer
        Dim resp As Short

        With noteTextBox
            .SetCurTable(0, 0, 0)
            .SetCurTableRow(0, 0, 0)
            resp = .SetCurTableRowCell(index, 0, 0)
            If resp <> 0 Then Return -1

            .GetCurCellInfo(dummy, dummy, col, cellLeft, br)
        End With

        Return br
    End Function

    ''' <summary>
    ''' Moves the right edge of column index to rightBound. It passes ChangeTableBound the gap
    ''' between the target and the cell's current left plus width: left 2700, width 3000 and a
    ''' target of 6300 give 600. Returns the previous width, or -1 if the cell cannot be selected.
    ''' </summary>
    Private Function setColumnNoteTableBound(ByVal index As Integer, ByVal rightBound As Integer, ByVal rows As Integer) As Integer
        Dim dummy As Short
        Dim coln As Short
        Dim cellLeft As Integer
        Dim right0 As Integer
        Dim resp As Short

        With noteTextBox
            .SetCurTable(0, 0, 0)
            .SetCurTableRow(0, 0, 0)
            resp = .SetCurTableRowCell(index, 0, 0)
            If resp <> 0 Then Return -1
            .GetCurCellInfo(dummy, dummy, coln, cellLeft, right0)

            .ChangeTableBound(index + 1, rows, rightBound - cellLeft - right0)
        End With

        Return right0
    End Function

    Public Sub deleteRow()
        Dim rowNum As Integer
        Dim colNum As Integer
        Dim row As Integer
        Dim col As Integer
        Dim tableCols As Integer
        Dim tableRows As Integer
        Dim tableRow As Long
        Dim tableCol As Long
        Dim resp As Short

        ' If no row list is set, notedata.contents is used as the list that rows are removed from.
        If noteTextContents Is Nothing And Not notedata Is Nothing Then
            noteTextContents = notedata.contents
        End If

        ' get the current cursor and write it to the structure
        notedata.curChar = noteTextBox.CurChar
        notedata.curPar = noteTextBox.CurPar

        getColumnNote()

        ' The snapshot is taken after getColumnNote and before the row is removed, so undo returns
        ' to the state before the deletion.
        ColumnNoteUndo.SaveStateForUndo(notedata)

        MarkDirty()

        ' get current row info
        resp = noteTextBox.GetCurRowInfo(rowNum, colNum, row, col)
        ' rowNum is the cursor's row. The matching content row is removed only when it exists,
        ' because the table can have more rows than there is content.
        If resp = 0 Then
            noteTextBox.DeleteTableRow()
            If rowNum < noteTextContents.Count Then
                noteTextContents.RemoveAt(rowNum)
            End If
        End If

        ' Get new row info
        ATX45API.ATX_GETCURTABLEINFO(noteTextBox, tableCols, tableRows, tableRow, tableCol)
        If tableRows < 60 Then
            noteTextBox.SetCurTableRow(tableRows - 1, 0, 0)
            noteTextBox.InsertTableRow()
        End If
        ' The cursor returns to the same row index, which now holds the row that followed the
        ' deleted one.
        noteTextBox.SetCurTableRow(rowNum, 0, 0)
    End Sub

    ''' <summary>
    ''' Inserts an empty row after the cursor row, both in the table and in the content list, after
    ''' taking an undo snapshot, and then moves the cursor onto the new row.
    ''' </summary>
    Public Sub insertRow()
        Dim rowNum As Integer
        Dim colNum As Integer
        Dim row As Integer
        Dim col As Integer
        Dim tableCols As Integer
        Dim tableRows As Integer
        Dim tableRow As Long
        Dim tableCol As Long
        Dim resp As Short

        If noteTextContents Is Nothing And Not notedata Is Nothing Then
            noteTextContents = notedata.contents
        End If

        ' get current row info
        resp = noteTextBox.GetCurRowInfo(rowNum, colNum, row, col)
        If resp = 0 Then
            ' Each cell of the new row starts empty, with slots for all three possible columns.
            Dim stringArray(3) As String
            stringArray(0) = ""
            stringArray(1) = ""
            stringArray(2) = ""

            ' Now get row info to save for undo record
            ATX45API.ATX_GETCURTABLEINFO(noteTextBox, tableCols, tableRows, tableRow, tableCol)

            notedata.curChar = noteTextBox.CurChar
            notedata.curPar = noteTextBox.CurPar

            getColumnNote()

            ColumnNoteUndo.SaveStateForUndo(notedata)

            MarkDirty()

            noteTextBox.InsertTableRow()
            ' With 5 content rows, a cursor on row 2 inserts at index 3, while a cursor on row 4
            ' or beyond appends to the end.
            If rowNum < noteTextContents.Count - 1 Then
                noteTextContents.Insert(rowNum + 1, stringArray)
            Else
                noteTextContents.Add(stringArray)
            End If

            noteTextBox.SetCurTableRow(rowNum + 1, 0, 0)
        End If
    End Sub

    ''' <summary>
    ''' Removes the third column from every row and drops its header. Each remaining column gains
    ''' half of the freed width: 0.3 and 0.7 become 0.45 and 1, so column 0 grows from 0.3 to 0.45
    ''' and column 1 from 0.4 to 0.55.
    ''' </summary>
    Public Sub deleteCol()
        Dim rowNum As Integer
        Dim colNum As Integer
        Dim row As Long
        Dim col As Long
        Dim resp As Short

        ' get current row info
        resp = ATX45API.ATX_GETCURTABLEINFO(noteTextBox, colNum, rowNum, row, col)
        If resp <> 0 Then Exit Sub

        ' Table edits move the cursor, so its paragraph and character are saved and put back at
        ' the end.
        Dim saveCurPar As Integer = noteTextBox.CurPar
        Dim saveCurChar As Integer = noteTextBox.CurChar
        Dim currentWriteProtect As Integer
        Dim cellRow As Short, cellCol As Short
        Dim x As Integer, y As Integer
        Dim cellWidth As Integer
        Dim cellWidth2 As Integer

        ' The current protection level is saved, the protection is lifted for the edit, and the
        ' saved level is restored at the end.
        currentWriteProtect = noteTextBox.WriteProtect
        noteTextBox.WriteProtect = ATX45Lib.enumWriteProtect.WRITEPROTECT_NONE

        ' Get cell width from the third column
        noteTextBox.SetCurTableRow(0, 0, 0)
        noteTextBox.GetCurCellInfo(cellRow, cellCol, x, y, cellWidth)
        noteTextBox.SetCurTableRowCell(2, 0, 0)
        noteTextBox.GetCurCellInfo(cellRow, cellCol, x, y, cellWidth2)

        colNoteWTPanel.Visible = False

        ATX45API.ATX_SETCURTABLEROW(noteTextBox, 0, 2, 0)
        ATX45API.ATX_SETCURTABLEROWCELL(noteTextBox, 2, 0, 0)
        ' The row count read at the start is passed to the column deletion.
        ATX45API.ATX_DELETETABLECOL(noteTextBox, rowNum)

        ' The label is removed from the panel but kept in the array, and insertCol reuses it if
        ' the column is added back.
        colNoteWTPanel.Controls.Remove(colHeaderLabel(2))

        notedata.cNumber = 2
        Dim W As Single = (1 - notedata.colWidth1) / 2
        notedata.colWidth0 = notedata.colWidth0 + W
        notedata.colWidth1 = 1
        tableLookIsDirty = True
        ' The flag steers SizeColumnNoteTable into its two-column order and is cleared as soon as
        ' that call returns.
        bDel3rdCol = True
        SizeColumnNoteTable()
        bDel3rdCol = False

        ' Restore curpar/char
        noteTextBox.CurPar = saveCurPar
        noteTextBox.CurChar = saveCurChar

        noteTextBox.WriteProtect = currentWriteProtect
        colNoteWTPanel.Visible = True
    End Sub

    ''' <summary>
    ''' Adds a third column by splitting column 1 in every row and pasting back any third-column
    ''' text held in noteTextContents. It then scales both existing fractions to two thirds, so 0.45
    ''' and 1 become 0.3 and about 0.667, and the new column takes the last third.
    ''' </summary>
    Public Sub insertCol()
        Dim rowNum As Integer
        Dim colNum As Integer
        Dim row As Long
        Dim col As Long
        Dim resp As Short

        ' get current row info
        resp = ATX45API.ATX_GETCURTABLEINFO(noteTextBox, colNum, rowNum, row, col)
        If resp <> 0 Then Exit Sub

        Dim i As Integer
        Dim saveCurPar As Integer = noteTextBox.CurPar
        Dim saveCurChar As Integer = noteTextBox.CurChar
        Dim currentWriteProtect As Integer

        currentWriteProtect = noteTextBox.WriteProtect
        noteTextBox.WriteProtect = ATX45Lib.enumWriteProtect.WRITEPROTECT_NONE

        colNoteWTPanel.Visible = False

        For i = 0 To rowNum - 1
            ATX45API.ATX_SETCURTABLEROW(noteTextBox, i, 2, 0)
            ATX45API.ATX_SETCURTABLEROWCELL(noteTextBox, 1, 0, 0)
            ' Splitting cell 1 creates the new cell at index 2, which is selected next to receive
            ' that row's saved text.
            ATX45API.ATX_SPLITTABLECELL(noteTextBox, 2)
            ATX45API.ATX_SETCURTABLEROWCELL(noteTextBox, 2, 0, 0)

            ' noteTextContents must already be set here; unlike insertRow, this method does not
            ' fall back to notedata.contents. Rows with no saved third-column text are left empty.
            If noteTextContents.Count > i AndAlso noteTextContents(i)(2) IsNot Nothing AndAlso CStr(noteTextContents(i)(2)).Length > 0 Then
                ' The text is placed by a paste into the selected cell, which replaces whatever
                ' the clipboard held before.
                System.Windows.Forms.Clipboard.SetText(CStr(noteTextContents(i)(2)))
                noteTextBox.ClipboardAction = ATX45Lib.enumClipboardAction.CLIPBOARDACTION_PASTE
            End If
        Next i

        notedata.colWidth0 = (notedata.colWidth0 * 2) / 3
        notedata.colWidth1 = (notedata.colWidth1 * 2) / 3

        ' A label kept from an earlier deleteCol is reused instead of creating a new one.
        If colHeaderLabel(2) Is Nothing Then colHeaderLabel(2) = New Label
        colHeaderLabel(2).Text = notedata.HNames(2)
        colHeaderLabel(2).Height = 20
        colHeaderLabel(2).Top = 0
        colHeaderLabel(2).Left = colHeaderLabel(1).Right
        colHeaderLabel(2).BackColor = Color.LightGray
        colHeaderLabel(2).TextAlign = ContentAlignment.BottomCenter
        colHeaderLabel(2).BorderStyle = BorderStyle.FixedSingle
        colHeaderLabel(2).ContextMenuStrip = colHeaderCMS
        colNoteWTPanel.Controls.Add(Me.colHeaderLabel(2))
        ' The handlers are removed before being added, so a reused label does not end up with
        ' duplicate handlers each time the column comes back.
        RemoveHandler colHeaderLabel(2).MouseDown, AddressOf headerLabel_MouseDown
        RemoveHandler colHeaderLabel(2).MouseMove, AddressOf headerLabel_MouseMove
        RemoveHandler colHeaderLabel(2).MouseUp, AddressOf headerLabel_MouseUp
        AddHandler colHeaderLabel(2).MouseDown, AddressOf headerLabel_MouseDown
        AddHandler colHeaderLabel(2).MouseMove, AddressOf headerLabel_MouseMove
        AddHandler colHeaderLabel(2).MouseUp, AddressOf headerLabel_MouseUp

        colHeaderLabel(2).Width = notedata.TableWidth * (1 - notedata.colWidth1) / gTwipsPerPixel
        colHeaderLabel(2).Visible = True

        ' cNumber must be 3 before SizeColumnNoteTable runs, so that it sets the third bound and
        ' the third header width.
        notedata.cNumber = 3

        SizeColumnNoteTable()
        tableLookIsDirty = True

        ' Restore curpar/char
        noteTextBox.CurPar = saveCurPar
        noteTextBox.CurChar = saveCurChar

        noteTextBox.WriteProtect = currentWriteProtect
        colNoteWTPanel.Visible = True
    End Sub

    ''' <summary>
    ''' Returns a row's height in pixels as the vertical gap between the cursor positions at rows
    ''' rowNum and rowNum + 1. For example, y values 1200 and 1500 at 15 twips per pixel give 20.
    ''' The cursor is left on row rowNum + 1.
    ''' </summary>
    Private Function GetRowH(ByVal rowNum As Integer) As Integer
        ' get row h still
        Dim rh, W2, y As Integer

        With noteTextBox
            Dim colCount As Integer, W As Integer, w1 As Long, h As Long
            .GetCurTableInfo(colCount, W, w1, h)

            .SetCurTableRow(rowNum, 0, 0)
            Dim r1 As Integer, r2 As Integer
            .CurToXY(.CurPar, .CurChar, r1, y)

            .SetCurTableRow(rowNum + 1, 0, 0)
            .CurToXY(.CurPar, .CurChar, r2, W2)
        End With

        rh = W2 - y
        rh = rh / gTwipsPerPixel

        Return rh
    End Function

    ''' <summary>
    ''' Returns the whole text of the cell under the cursor by reselecting that cell and reading
    ''' SelText. It then restores the caller's selection and write protection, and returns an empty
    ''' string if a cell call fails.
    ''' </summary>
    Public Function GetCellText() As String
        Dim s As String
        Dim col As Integer, dummy As Integer
        Dim charPos As Long, charCnt As Long
        Dim LCharPos As Long
        Dim ss As Integer, sl As Integer
        Dim locw As Short

        ' save current selected text
        ss = noteTextBox.SelStart
        sl = noteTextBox.SelLength

        ' Get current cursor row and col
        s = ""
        locw = ATX45API.ATX_GETCURCELLINFO(noteTextBox, dummy, col, charPos, charCnt, LCharPos)
        If locw = 0 Then
            Dim saveWriteProtect As Integer = noteTextBox.WriteProtect
            noteTextBox.WriteProtect = ATX45Lib.enumWriteProtect.WRITEPROTECT_NONE

            ' Get current selected text

            Dim selstart As Long = noteTextBox.SelStart
            Dim selLen As Long = noteTextBox.SelLength
            noteTextBox.SelLength = 0

            ' The same two-step (0,0) then (1,1) selection used when writing cells; here the
            ' second call's selection is read instead of replaced.
            locw = ATX45API.ATX_SETCURTABLEROWCELL(noteTextBox, col, 0, 0)
            If locw = 0 Then
                locw = ATX45API.ATX_SETCURTABLEROWCELL(noteTextBox, col, 1, 1)
                If locw = 0 Then
                    s = noteTextBox.SelText
                    noteTextBox.SelLength = 0
                End If
            End If

            noteTextBox.WriteProtect = saveWriteProtect
            noteTextBox.SelStart = ss
            noteTextBox.SelLength = sl
        End If

        GetCellText = s
    End Function

    ''' <summary>
    ''' readFile loads notedata, and the table must already exist for the refill to have cells to
    ''' write into.
    ''' </summary>
    Public Sub setColumnNoteFromFile(ByVal fileName As String)
        notedata.readFile(fileName)

        setColumnNoteFromData()
    End Sub

    Public Sub setColumnNoteFromData()
        ' should be called right after the data sturcture is read
        Dim rowNum As Integer
        Dim colNum As Integer
        Dim row As Long
        Dim col As Long
        Dim cellCol As Short
        Dim resp As Short

        ' get current row info
        resp = ATX45API.ATX_GETCURTABLEINFO(noteTextBox, colNum, rowNum, row, col)
        If resp <> 0 Then Exit Sub

        colNoteWTPanel.Visible = False
        With notedata
            Dim dif As Integer
            ' Rows are added until each content row has a table row. For example, 60 table rows
            ' and 64 content rows insert after rows 59 to 62, giving 64 rows.
            dif = .contents.Count - rowNum
            If dif > 0 Then
                Dim i As Integer
                For i = 0 To dif - 1
                    Me.noteTextBox.SetCurTableRow(rowNum - 1 + i, 0, 0)
                    Me.noteTextBox.InsertTableRow()
                Next i
                ATX45API.ATX_GETCURTABLEINFO(noteTextBox, colNum, rowNum, row, col)
            End If

            Dim r As Integer
            For r = 0 To rowNum - 1
                ATX45API.ATX_SETCURTABLEROW(noteTextBox, r, 0, 0)
                For cellCol = 0 To notedata.cNumber - 1
                    ' Set cell to 0/0 on very first pass to set up the write protect character ro junk
                    ATX45API.ATX_SETCURTABLEROWCELL(noteTextBox, cellCol, 0, 0)

                    ATX45API.ATX_SETCURTABLEROWCELL(noteTextBox, cellCol, 1, 1)
                    ' Every cell is cleared, including cells in table rows beyond the content. A
                    ' cell is refilled only when its content string is non-empty, since a zero
                    ' Length counts as False.
                    Me.noteTextBox.SelText = ""
                    If r < .contents.Count AndAlso CStr(.contents(r)(cellCol)).Length Then
                        Me.noteTextBox.SelText = CStr(.contents(r)(cellCol))
                        Me.noteTextBox.SelLength = 0
                    End If
                Next
            Next r

            ' Header labels are updated from HNames after the cells are filled.
            Me.updateColumnNoteHeader(.HNames)

        End With

        Highlight.ShowColumnNote(Me.Tag)

        ' Set cell to 0/0 on very first pass to set up the write protect character ro junk
        ATX45API.ATX_SETCURTABLEROW(noteTextBox, 0, 0, 0)
        ATX45API.ATX_SETCURTABLEROWCELL(noteTextBox, 0, 0, 0)

        colNoteWTPanel.Visible = True
    End Sub

    ''' <summary>
    ''' Fills the table the same way as setColumnNoteFromData, with three differences. It lifts
    ''' write protection itself, skips any cell whose selection call fails, and does not call
    ''' Highlight.ShowColumnNote.
    ''' </summary>
    Public Sub setColumnNoteContentFromData()
        ' should be called right after the data sturcture is read
        Dim rowNum As Integer
        Dim colNum As Integer
        Dim row As Long
        Dim col As Long
        Dim cellCol As Short
        Dim resp As Short

        ' get current row info
        resp = ATX45API.ATX_GETCURTABLEINFO(noteTextBox, colNum, rowNum, row, col)
        If resp <> 0 Then Exit Sub

        noteTextBox.WriteProtect = ATX45Lib.enumWriteProtect.WRITEPROTECT_NONE

        colNoteWTPanel.Visible = False
        With notedata
            Dim dif As Integer
            dif = .contents.Count - rowNum
            If dif > 0 Then
                Dim i As Integer
                For i = 0 To dif - 1
                    Me.noteTextBox.SetCurTableRow(rowNum - 1 + i, 0, 0)
                    Me.noteTextBox.InsertTableRow()
                Next i
                ATX45API.ATX_GETCURTABLEINFO(noteTextBox, colNum, rowNum, row, col)
            End If

            Dim r As Integer
            For r = 0 To rowNum - 1
                ATX45API.ATX_SETCURTABLEROW(noteTextBox, r, 0, 0)
                For cellCol = 0 To notedata.cNumber - 1
                    resp = ATX45API.ATX_SETCURTABLEROWCELL(noteTextBox, cellCol, 0, 0)
                    If resp <> 0 Then Continue For

                    resp = ATX45API.ATX_SETCURTABLEROWCELL(noteTextBox, cellCol, 1, 1)
                    If resp <> 0 Then Continue For

                    Me.noteTextBox.SelText = ""
                    ' As in setColumnNoteFromData, a cell is written only when its content string
                    ' is non-empty; otherwise it stays cleared.
                    If r < .contents.Count AndAlso CStr(.contents(r)(cellCol)).Length Then
                        Me.noteTextBox.SelText = CStr(.contents(r)(cellCol))
                        Me.noteTextBox.SelLength = 0
                    End If
                Next
            Next r

            Me.updateColumnNoteHeader(.HNames)

            ATX45API.ATX_SETCURTABLEROW(noteTextBox, 0, 0, 0)
            ATX45API.ATX_SETCURTABLEROWCELL(noteTextBox, 0, 0, 0)
            ' The table always ends fully write protected, whatever the protection level was
            ' before the call.
            noteTextBox.WriteProtect = ATX45Lib.enumWriteProtect.WRITEPROTECT_ALL

        End With

        colNoteWTPanel.Visible = True
    End Sub

End Class
