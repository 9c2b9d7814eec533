Imports System.Windows.Forms
Imports Cydeto
Imports Xunit

Namespace CommandsTests

    ''' <summary>
    ''' Command routines of modTopLevel driven on a text document held in 004's Document array, as
    ''' the menus and toolbars call them.
    ''' </summary>
    <Collection("WinForms")>
    Public Class TopLevelCommandTests
        Implements IDisposable

        ''' <summary>
        ''' This is the one document the commands act on. It fills slot 1 of Document, matching its
        ''' Tag.
        ''' </summary>
        Private ReadOnly doc As New frmChildDoc()
        Private ReadOnly mainWindow As New Form()

        ''' <summary>
        ''' The commands read shared module fields, so these are set up first. GUI updates are held
        ''' back, and the test's own form stands in as the MDI parent.
        ''' </summary>
        Public Sub New()
            ' The program as started (its paths and the user's settings), with a form of the test's own as the main window.
            ProgramState.MainWindow()
            varModule.bPreventGUIUpdates = True
            varModule.gMDIParent = mainWindow
            doc.Tag = 1
            doc.TextBox = doc.TextBox1
            doc.DocEditingEnabled = True
            doc.DocZoomPercent = 100
            doc.lastFocus = frmChildDoc.DOCFOCUS.maindoc
            ' Document gets slots 0 and 1, and only slot 1 is filled, as the tag points there.
            captureModule.Document = New frmChildDoc(1) {}
            captureModule.Document(1) = doc
            ' The active document without an MDI parent (as ActiveDocumentTag falls back to).
            fileModule.nDisabledChildTag = 1
        End Sub

        ''' <summary>
        ''' Resets the shared module fields so the next test starts without this document. xUnit
        ''' runs the tests of the WinForms collection one at a time.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            fileModule.nDisabledChildTag = 0
            captureModule.Document = Nothing
            varModule.gMDIParent = Nothing
            doc.Dispose()
            mainWindow.Dispose()
        End Sub

        <Fact>
        Public Sub ZoomInAndOutChangeTheActiveDocumentsZoomByTenPercent()
            doc.TextBox1.Text = "Some text to zoom."
            modTopLevel.DoZoomIn()
            ' Each step is 10 points: 100 becomes 110, and two steps out give 90.
            Xunit.Assert.Equal(110S, doc.GetCurrentZoomPercent())
            modTopLevel.DoZoomOut()
            modTopLevel.DoZoomOut()
            Xunit.Assert.Equal(90S, doc.GetCurrentZoomPercent())
        End Sub

        <Fact>
        Public Sub FieldTextMarksTheSelectionAndASecondCallUnmarksIt()
            doc.TextBox1.Text = "Name: Jane Doe"
            ' Offset 6 with length 8 covers the eight characters after "Name: ".
            doc.TextBox1.SelStart = 6
            doc.TextBox1.SelLength = 8
            modTopLevel.ToggleFieldText()
            ' The first call tags the selection with gFieldTextHypertextFlag and marks the
            ' document dirty. The second call clears the tag to 0.
            Xunit.Assert.Equal(varModule.gFieldTextHypertextFlag, doc.TextBox1.HTag)
            Xunit.Assert.True(doc.boolDirty)
            modTopLevel.ToggleFieldText()
            Xunit.Assert.Equal(0, doc.TextBox1.HTag)
        End Sub

        <Fact>
        Public Sub ReadingUnitAndModeCommandsSetWhatReadingReadsAtEachUnit()
            modTopLevel.SetReadingUnit(varModule.READUNIT.ENUMRUNIWord)
            Xunit.Assert.Equal(varModule.READUNIT.ENUMRUNIWord, varModule.gReadingUnit)
            modTopLevel.SetReadingUnit(varModule.READUNIT.ENUMRUNIParagraph)
            Xunit.Assert.Equal(varModule.READUNIT.ENUMRUNIParagraph, varModule.gReadingUnit)
            modTopLevel.SetReadingMode(varModule.READMODE.ENUMREADSelfPaced)
            Xunit.Assert.Equal(varModule.READMODE.ENUMREADSelfPaced, varModule.gReadingMode)
            ' Setting the unit and the mode only stores them; no reading starts.
            Xunit.Assert.False(Reading.ReadingInProgress())
        End Sub

        <Fact>
        Public Sub SavePageRangeShowsAgainAfterAReversedRangeHidItAndLeavesTheMainWindowEnabled()
            doc.TextBox1.Text = "One" & TextBoxModule.PAGE_BREAK_CHAR & "Two"
            mainWindow.Show()
            Dim showings As Integer
            ' DoSavePartial does not return while the dialog is open. A WinForms timer still ticks
            ' in the dialog's message loop, so it fills in the fields and clicks the buttons.
            Dim timer As New Timer With {.Interval = 100}
            AddHandler timer.Tick,
                Sub()
                    Dim dlg = Application.OpenForms.OfType(Of frmSaveRange)().FirstOrDefault(Function(f) f.Visible)
                    If dlg Is Nothing Then Return
                    showings += 1
                    If showings = 1 Then
                        ' A from-page after the to-page makes a reversed range. The second showing
                        ' is cancelled, so boolSavePartialOK ends False.
                        dlg.txtFrom.Text = "2" : dlg.txtTo.Text = "1" : dlg.cmdOK.PerformClick()
                    Else
                        dlg.cmdCancel.PerformClick()
                    End If
                End Sub
            timer.Start()
            modTopLevel.DoSavePartial()
            ' Checked between the calls: the main window must be enabled again once the first
            ' dialog has gone.
            Xunit.Assert.True(mainWindow.Enabled)
            modTopLevel.DoSavePartial()
            timer.Dispose()
            Xunit.Assert.Equal(2, showings)
            Xunit.Assert.False(varModule.boolSavePartialOK)
        End Sub

        <Fact>
        Public Sub MoveExistingPagePutsThePageBeforeTheCurrentPageForwardAndBackward()
            doc.CurrentSection = New AxFILESYSTEMLib.AxPageManager().CreateNewFile().RootSection
            Dim pages = doc.CurrentSection.Pages
            ' Pages A to E sit at indexes 1 to 5.
            For Each n In "ABCDE" : pages.Add.Name = n : Next
            Dim move = Function(page As String, current As Integer)
                           doc.CurrentPage = pages(current)
                           Using dlg As New frmInsertPage()
                               ' The dialog is shown first because PerformClick does nothing on a
                               ' button that cannot be selected.
                               dlg.Show()
                               dlg.txtPage.Text = page
                               dlg.cmdOK.PerformClick()
                           End Using
                           Return String.Concat(Enumerable.Range(1, 5).Select(Function(i) pages(i).Name))
                       End Function
            ' With E (5) current, page 1 (A) moves before it: BCDAE. Then with C (2) current, page
            ' 5 (E) moves before it: BECDA.
            Xunit.Assert.Equal("BCDAE", move("1", 5))
            Xunit.Assert.Equal("BECDA", move("5", 2))
        End Sub

    End Class

End Namespace
