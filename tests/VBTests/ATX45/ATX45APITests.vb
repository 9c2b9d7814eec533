Imports System.Collections.Generic
Imports System.Windows.Forms
Imports AxATX45Lib
Imports Xunit

Namespace ATX45Tests

    ''' <summary>
    ''' 004's ATX45API module (004_Cydeto/src/ATX45API.vb) on the document text control: underline
    ''' values, embedded objects, table cells and tags.
    ''' </summary>
    <Collection("WinForms")>
    Public Class ATX45APITests
        Implements IDisposable

        ''' <summary>
        ''' Every form made by NewBox is kept here so Dispose can dispose it after each test, which
        ''' also disposes the control it holds.
        ''' </summary>
        Private ReadOnly forms As New List(Of Form)

        Public Sub Dispose() Implements IDisposable.Dispose
            forms.ForEach(Sub(f) f.Dispose())
        End Sub

        ''' <summary>
        ''' Builds a text control in a shown form. BeginInit comes before it joins the form and
        ''' EndInit after, as designer code orders it. Showing the form gives the control its window
        ''' handle before the test works it.
        ''' </summary>
        Private Function NewBox() As AxATX45
            Dim f As New Form()
            forms.Add(f)
            Dim t As New AxATX45()
            CType(t, System.ComponentModel.ISupportInitialize).BeginInit()
            f.Controls.Add(t)
            CType(t, System.ComponentModel.ISupportInitialize).EndInit()
            f.Show()
            Return t
        End Function

        <Fact>
        Public Sub UnderlineWithoutStyleReadsAsNotUnderlined()
            ' A first argument of 0 gives 0 whatever the other two are. (1, 0, 9) packs the 1 into
            ' the low bits and the 9 at bit 16: 1 Or 589824 = 589825.
            Assert.Equal(0, Cydeto.ATX45API.MAKE_UNDERLINE(0, 0, 12))
            Assert.Equal(1 Or (9 << 16), Cydeto.ATX45API.MAKE_UNDERLINE(1, 0, 9))
            Dim t = NewBox()
            t.Text = "link"
            t.SelStart = 0 : t.SelLength = 4
            ' FontUnder takes the packed value and reads back as a Boolean. A value built with
            ' first argument 0 removes the underline even though its third argument is nonzero.
            t.FontUnder = Cydeto.ATX45API.MAKE_UNDERLINE(1, 0, 9)
            Assert.True(t.FontUnder)
            t.FontUnder = Cydeto.ATX45API.MAKE_UNDERLINE(0, 0, 11)
            Assert.False(t.FontUnder)
        End Sub

        <Fact>
        Public Sub FindNextOleObjectWalksTheObjectsAfterTheSelection()
            Dim t = NewBox()
            ' In "ab" & CRLF & "cd", offset 5 falls between c and d, which is paragraph 1,
            ' character 1. The second object goes into paragraph 0, which leaves the first one's
            ' paragraph and character unchanged.
            t.Text = "ab" & vbCrLf & "cd"
            t.SelStart = 5 : t.SelLength = 0
            t.OleObject = "atxpic:one.png"              ' paragraph 1, character 1
            t.SelStart = 1 : t.SelLength = 0
            t.OleObject = "atxpic:two.png"              ' paragraph 0, character 1
            Dim par, ch As Integer
            t.SelStart = 0 : t.SelLength = 0
            ' A result of 0 means an object was found, and par and ch hold its place. Selecting
            ' that object (length 1) makes the next call search past it. After the last object the
            ' call gives a nonzero result.
            Assert.Equal(0, Cydeto.ATX45API.FindNextOleObject(t, par, ch))
            Assert.Equal(0, par) : Assert.Equal(1, ch)
            t.CurPar = par : t.CurChar = ch : t.SelLength = 1
            Assert.Equal(0, Cydeto.ATX45API.FindNextOleObject(t, par, ch))
            Assert.Equal(1, par) : Assert.Equal(1, ch)
            t.CurPar = par : t.CurChar = ch : t.SelLength = 1
            Assert.NotEqual(0, Cydeto.ATX45API.FindNextOleObject(t, par, ch))
        End Sub

        <Fact>
        Public Sub CellsAreSelectedAndDescribed()
            Dim t = NewBox()
            Assert.Equal(0, t.InsertTable(2, 3))
            t.SetCurTableRow(1, 0, 0)
            ' Row 1's three cells get alpha, beta and gamma, separated by tabs.
            t.SelText = "alpha" & vbTab & "beta" & vbTab & "gamma"
            Assert.Equal(0, Cydeto.ATX45API.ATX_SETCURTABLEROW(t, 1, 0, 0))
            Assert.Equal(0, Cydeto.ATX45API.ATX_SETCURTABLEROWCELL(t, 1, 1, 1))
            Assert.Equal("beta", t.SelText)
            t.SelLength = 0
            ' The caret is now two characters into beta: 2 in the cell and 8 in the paragraph,
            ' since "alpha" and its tab take 6. The cell is 4 long.
            t.CurChar = t.CurChar + 2
            Dim row, col, inCell, inPar, length As Integer
            Assert.Equal(0, Cydeto.ATX45API.ATX_GETCURCELLINFO(t, row, col, inCell, inPar, length))
            Assert.Equal(1, row) : Assert.Equal(1, col)
            Assert.Equal(2, inCell) : Assert.Equal(8, inPar) : Assert.Equal(4, length)
            Dim cols, rows, r, c As Integer
            ' InsertTable(2, 3) reads back as 3 columns and 2 rows, so its first argument is the
            ' row count.
            Assert.Equal(0, Cydeto.ATX45API.ATX_GETCURTABLEINFO(t, cols, rows, r, c))
            Assert.Equal(3, cols) : Assert.Equal(2, rows) : Assert.Equal(1, r) : Assert.Equal(1, c)
        End Sub

        <Fact>
        Public Sub ColumnsAreSplitAndDeleted()
            Dim t = NewBox()
            t.InsertTable(2, 2)
            For r = 0 To 1
                t.SetCurTableRow(r, 0, 0)
                ' A new two-cell row holds just the tab between its empty cells. Selecting that
                ' tab lets SelText replace it with both cells' text.
                t.SelLength = 1                         ' the empty row's tab
                t.SelText = "a" & r & vbTab & "b" & r
            Next
            For r = 0 To 1
                Cydeto.ATX45API.ATX_SETCURTABLEROW(t, r, 0, 0)
                Cydeto.ATX45API.ATX_SETCURTABLEROWCELL(t, 0, 0, 0)
                ' Splitting cell 0 in two adds a tab after its text in each row, giving a0, an
                ' empty cell and b0.
                Assert.Equal(0, Cydeto.ATX45API.ATX_SPLITTABLECELL(t, 2))
            Next
            Assert.StartsWith("a0" & vbTab & vbTab & "b0" & vbCrLf & "a1" & vbTab & vbTab & "b1", t.Text)
            Cydeto.ATX45API.ATX_SETCURTABLEROW(t, 0, 0, 0)
            Cydeto.ATX45API.ATX_SETCURTABLEROWCELL(t, 2, 0, 0)
            ' With the caret in cell 2, the delete removes that column from both rows together
            ' with the tab before it. Only a0 and the empty cell remain.
            Assert.Equal(0, Cydeto.ATX45API.ATX_DELETETABLECOL(t, 2))
            Assert.StartsWith("a0" & vbTab & vbCrLf & "a1" & vbTab, t.Text)
        End Sub

        <Fact>
        Public Sub FontEntryZeroSetsTheBoxFont()
            Dim t = NewBox()
            t.Text = "some text"
            t.SelStart = 2 : t.SelLength = 0
            Dim name As String = "", size, a, b, c, d, e, f, g, h, i As Integer
            ' Entry 0 is read first (result 1) so the values not under test can be written back as
            ' read.
            Assert.Equal(1, Cydeto.ATX45API.FontTableGet(t, 0, a, b, name, size, c, d, e, f, g, h, i))
            Assert.Equal(0, Cydeto.ATX45API.FontTablePut(t, 0, a, b, "Courier New", 20, c, -1, 0, 0, 0, h, i))
            ' Writing entry 0 changes the font of the whole text, not just at the caret, and
            ' leaves the selection where it was.
            Assert.Equal(2, t.SelStart)
            t.SelStart = 0 : t.SelLength = t.TextLength
            Assert.Equal("Courier New", t.FontName)
            Assert.Equal(20.0F, t.FontSize)
            Assert.True(t.FontBold)
        End Sub

        <Fact>
        Public Sub FindHTagSelectsTheTaggedRun()
            Dim t = NewBox()
            t.Text = "see the link here"
            t.SelStart = 8 : t.SelLength = 4
            ' 1073741824 is &H40000000. The tag is that plus 5, set on "link" at offset 8.
            t.HTag = 1073741824 + 5
            t.SelStart = 0 : t.SelLength = 0
            ' FIND_HTAG gives 4, the length of the tagged run, and selects it. A tag that no run
            ' carries gives 0 or less.
            Assert.Equal(4, Cydeto.ATX45API.FIND_HTAG(t, 1073741824 + 5, 1))
            Assert.Equal("link", t.SelText)
            t.SelStart = 0 : t.SelLength = 0
            Assert.True(Cydeto.ATX45API.FIND_HTAG(t, 1073741824 + 6, 1) <= 0)
        End Sub

    End Class

End Namespace
