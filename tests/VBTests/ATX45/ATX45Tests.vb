Imports System.Collections.Generic
Imports System.Drawing
Imports System.Windows.Forms
Imports AxATX45Lib
Imports ATX45Lib
Imports Xunit

Namespace ATX45Tests

    ''' <summary>
    ''' Tests of the text control's own members: selection offsets, colours and tags through RTF,
    ''' write protection, user edits, file loading and table bounds.
    ''' </summary>
    <Collection("WinForms")>
    Public Class AxATX45Tests
        Implements IDisposable

        Private ReadOnly forms As New List(Of Form)

        Public Sub Dispose() Implements IDisposable.Dispose
            forms.ForEach(Sub(f) f.Dispose())
        End Sub

        Private Function NewBox() As AxATX45
            Dim f As New Form()
            forms.Add(f)
            Dim t As New AxATX45()
            CType(t, System.ComponentModel.ISupportInitialize).BeginInit()
            ' Between BeginInit and EndInit the control is given no saved state.
            t.OcxState = Nothing
            f.Controls.Add(t)
            CType(t, System.ComponentModel.ISupportInitialize).EndInit()
            f.Show()
            Return t
        End Function

        ''' <summary>
        ''' The control's first child is taken as the RichTextBox it edits through, so tests can act
        ''' on it as the user would.
        ''' </summary>
        Private Shared Function Inner(t As AxATX45) As RichTextBox
            Return DirectCast(t.Controls(0), RichTextBox)
        End Function

        <Fact>
        Public Sub TextSelectionCountsParagraphBreakAsCrLf()
            Dim t = NewBox()
            t.Text = "Hello" & vbCrLf & "World"
            ' The paragraph break counts as two characters: 5 + 2 + 5 = 12, so "World" starts at
            ' 7.
            Assert.Equal(12, t.TextLength)
            Assert.Equal(2, t.numParagraphs())
            t.SelStart = 7 : t.SelLength = 5
            Assert.Equal("World", t.SelText)
            Assert.Equal(1, t.CurPar)
            t.SelStart = 5 : t.SelLength = 2
            Assert.Equal(vbCrLf, t.SelText)
            ' A SelToChar past the paragraph's end stops there, so from character 2 of paragraph 1
            ' the selection is "rld".
            t.CurPar = 1 : t.CurChar = 2 : t.SelToPar = 1 : t.SelToChar = 30000
            Assert.Equal("rld", t.SelText)
            t.SelText = "X"
            Assert.Equal("Hello" & vbCrLf & "WoX", t.Text)
            ' After the replace, the inserted X stays selected: 7 + 2 = 9, length 1.
            Assert.Equal(9, t.SelStart) : Assert.Equal(1, t.SelLength) ' the new text stays selected
        End Sub

        <Fact>
        Public Sub ColoursAndTagsReadBackAndSurviveRtf()
            Dim t = NewBox()
            t.Text = "one two three"
            t.SelStart = 4 : t.SelLength = 3
            ' &HFFFF as an OLE colour (&H00BBGGRR) is red 255, green 255, blue 0.
            t.FontBackColor = ColorTranslator.FromOle(&HFFFF)
            t.FontColor = Color.Red
            t.HTag = &H40000001
            t.SelStart = 0 : t.SelLength = 2
            Assert.Equal(&HFFFFFF, ColorTranslator.ToOle(t.FontBackColor))
            t.SelStart = 2 : t.SelLength = 4
            ' Plain text reads as white (&HFFFFFF). A range that mixes plain and highlighted text
            ' reads as &HFFF000, which is neither of the two colours.
            Assert.Equal(&HFFF000, ColorTranslator.ToOle(t.FontBackColor))
            Dim t2 = NewBox()
            ' FText carries the formatted text across, so the second control must keep the
            ' highlight, the colour and the tag.
            t2.FText = t.FText
            Assert.Equal("one two three", t2.Text)
            t2.SelStart = 4 : t2.SelLength = 3
            Assert.Equal(&HFFFF, ColorTranslator.ToOle(t2.FontBackColor))
            Assert.Equal(ColorTranslator.ToOle(Color.Red), ColorTranslator.ToOle(t2.FontColor))
            t2.SelStart = 0 : t2.SelLength = 0
            ' Tag 0 finds the run tagged &H40000001, gives its length 3 and selects it from offset
            ' 4. A phrase not in the text gives -4096.
            Assert.Equal(3, t2.FindHTag(0, 1))
            Assert.Equal(4, t2.SelStart)
            Assert.Equal(-4096, t2.FindPhrase("zzz", 1, False))
        End Sub

        <Fact>
        Public Sub WriteProtectStopsUserButNotProgram()
            Dim t = NewBox()
            t.Text = "abc"
            t.WriteProtect = enumWriteProtect.otxReadOnly
            ' Read-only is passed on to the inner RichTextBox, which stops typing. SelText set by
            ' code still inserts.
            Assert.True(Inner(t).ReadOnly)
            t.SelStart = 3 : t.SelText = "d"
            Assert.Equal("abcd", t.Text)
            t.WriteProtect = enumWriteProtect.otxWriteEnabled
            Assert.False(Inner(t).ReadOnly)
        End Sub

        <Fact>
        Public Sub UserEditsEnterModelRaiseChangeAndUndo()
            Dim t = NewBox()
            t.Text = "ab" & vbCrLf & "cd"
            Dim masks As New List(Of Integer)
            ' Change masks are collected to show that user edits raise ATXChange: 18 follows the
            ' typing and 19 the deletion.
            AddHandler t.ATXChange, Sub(s, e) masks.Add(e.changedMask)
            ' Bold is set at the caret with no selection, so text typed there must come out bold.
            t.SelStart = 4 : t.FontBold = True
            t.UnDoAction = 0
            ' the user types at the caret: the RichTextBox changes first, the control follows
            Dim r = Inner(t)
            ' The RichTextBox holds the break as one character, so its offset 3 is the control's
            ' offset 4, just before c. That is where X lands.
            r.Select(3, 0) : r.SelectedText = "X"
            Assert.Equal("ab" & vbCrLf & "Xcd", t.Text)
            t.SelStart = 4 : t.SelLength = 1
            Assert.True(t.FontBold)
            Assert.Contains(18, masks)
            r.Select(0, 1) : r.SelectedText = ""
            Assert.Contains(19, masks)
            Assert.Equal("b" & vbCrLf & "Xcd", t.Text)
            ' UnDoAction was set to 0, and after two user edits it reads 2. Setting 1 brings back
            ' the text from before the deletion.
            Assert.Equal(2, t.UnDoAction)
            t.UnDoAction = 1
            Assert.Equal("ab" & vbCrLf & "Xcd", t.Text)
        End Sub

        <Fact>
        Public Sub LoadsRtfFileAndRtfFragments()
            Dim path = IO.Path.GetTempFileName()
            ' The colour table has one entry, red, which b takes through \cf1. \par makes a
            ' paragraph break and \page a form feed.
            IO.File.WriteAllText(path, "{\rtf1{\colortbl ;\red255\green0\blue0;}a\cf1 b\par c\page d}")
            Dim t = NewBox()
            t.FileName = path : t.DataType = CType(3, enumDataType) : t.FileLoad = 1
            IO.File.Delete(path)
            ' FileLoad reads 0 after a load that worked, and nonzero after the failed load below.
            Assert.Equal(0, t.FileLoad)
            Assert.Equal("ab" & vbCrLf & "c" & ChrW(12) & "d", t.Text)
            t.SelStart = 1 : t.SelLength = 1
            Assert.Equal(ColorTranslator.ToOle(Color.Red), ColorTranslator.ToOle(t.FontColor))
            ' SelFText inserts an RTF fragment at the end, and its \par adds the third paragraph.
            t.SelStart = t.TextLength : t.SelFText = " \par x"
            Assert.Equal(3, t.numParagraphs())
            t.FileName = "/nonexistent/file.rtf" : t.FileLoad = 1
            Assert.NotEqual(0, t.FileLoad)
        End Sub

        ''' <summary>A table's column bound moves by the offset given (the next column gives it up),
        ''' cells report their left and width, and the row info gives the caret's row first.</summary>
        <Fact>
        Public Sub TableBoundsMoveByTheirOffsetAndCellsReportLeftAndWidth()
            Dim t = NewBox()
            ' A width of 9000 split into 3 columns gives each cell 3000, so cell 1 starts at 3000.
            t.DocWidth = 9000
            t.InsertTable(3, 3)
            Dim row, col, x, left, width As Integer
            t.SetCurTableRow(0, 0, 0) : t.SetCurTableRowCell(1, 0, 0)
            t.GetCurCellInfo(row, col, x, left, width)
            Assert.Equal({0, 1, 3000, 3000}, {row, col, left, width})
            ' Moving bound 1 by 600 puts cell 1's left at 3600 and shrinks it to 2400, so its
            ' right edge stays at 6000. TabLocations holds the two bounds.
            t.ChangeTableBound(1, 3, 600)
            t.GetCurCellInfo(row, col, x, left, width)
            Assert.Equal({3600, 2400}, {left, width})
            Assert.Equal({3600, 6000}, {t.TabLocations(0), t.TabLocations(1)})
            Dim r = 0, cells = 0
            t.SetCurTableRow(2, 0, 0)
            ' GetCurRowInfo returns 0, gives the caret's row (2) first and then its 3 cells.
            Assert.Equal(0, t.GetCurRowInfo(r, cells, col, row))
            Assert.Equal({2, 3}, {r, cells})
        End Sub

    End Class

End Namespace
