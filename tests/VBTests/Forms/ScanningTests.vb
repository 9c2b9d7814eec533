Imports System.Reflection
Imports Cydeto
Imports Xunit

Namespace Forms

    ''' <summary>Scanning jobs, driven through 004's own forms and routines.</summary>
    <Collection("WinForms")>
    Public Class ScanningTests
        Implements IDisposable

        Private ReadOnly doc As New frmChildDoc()

        Public Sub New()
            ProgramState.MainWindow()
            varModule.bPreventGUIUpdates = True
            doc.Tag = 1
            doc.DALNELIOFile = New AxFILESYSTEMLib.AxPageManager().CreateNewFile()
            doc.CurrentSection = doc.DALNELIOFile.RootSection
            captureModule.Document = New frmChildDoc(1) {}
            captureModule.Document(1) = doc
            captureModule.DocState = New FormState(1) {}
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            captureModule.Document = Nothing
            captureModule.DocState = Nothing
            doc.Dispose()
        End Sub

        Private Function PageNames() As String()
            Return Enumerable.Range(1, CInt(doc.CurrentSection.Pages.Count)).Select(Function(i) CStr(doc.CurrentSection.Pages(i).Name)).ToArray()
        End Function

        ''' <summary>Double-sided: the fronts were fed first, then the backs in reverse (the stack
        ''' turned over); collation puts each back after its front.</summary>
        <Fact>
        Public Sub DoubleSidedPagesAreCollatedFrontBackFrontBack()
            For Each n In {"F1", "F2", "F3", "B3", "B2", "B1"}
                doc.CurrentSection.Pages.Add.Name = n
            Next
            captureModule.ScanDocumentTag = 1
            varModule.gADFStartedAtPage = 0
            varModule.gNumADFScannedPages = 6
            varModule.gBacksidesStartAt = 4
            Using dlg As New frmCollatePages()
                dlg.ShowDialog() ' moves the pages on its timer, then closes itself
            End Using
            Xunit.Assert.Equal({"F1", "B1", "F2", "B2", "F3", "B3"}, PageNames())
        End Sub

        ''' <summary>Scanner Optimization: once a test scan's page is recognized, it is scored and
        ''' the next test scan is set up.</summary>
        <Fact>
        Public Sub ARecognizedTestScanIsScoredAndTheNextOneIsDue()
            doc.CurrentPage = doc.CurrentSection.Pages.Add
            Dim dlg = Cydeto.My.MyProject.Forms.frmScanOptimization
            Dim field = Function(name As String) GetType(frmScanOptimization).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance)
            field("OptDocTag").SetValue(dlg, 1S)   ' as Go leaves them for the first brightness scan
            field("nStagePassNumber").SetValue(dlg, 1S)
            varModule.gOptimizingScan = True
            Try
                OCR.OCRTimerDone()
                Xunit.Assert.Equal(2S, CShort(field("nStagePassNumber").GetValue(dlg)))
                Xunit.Assert.True(dlg.tmrScanAgain.Enabled)
            Finally
                varModule.gOptimizingScan = False
                dlg.tmrScanAgain.Enabled = False
                dlg.Dispose()
            End Try
        End Sub

    End Class

End Namespace
