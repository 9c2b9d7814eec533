Imports System.Reflection
Imports System.Windows.Forms
Imports Cydeto
Imports Xunit

Namespace Handlers

    ''' <summary>
    ''' Events joined to their handlers, driven through the forms: the click or the
    ''' choice goes to the control, and its Handles clause does the rest.
    ''' </summary>
    <Collection("WinForms")>
    Public Class HandlerTests
        Implements IDisposable

        Private ReadOnly doc As New frmChildDoc()

        Public Sub New()
            ProgramState.MainWindow()
            varModule.bPreventGUIUpdates = True
            ' Document 1 is the active one (the fallback of ActiveDocumentTag with no MDI parent).
            doc.Tag = 1
            captureModule.Document = New frmChildDoc(1) {}
            captureModule.Document(1) = doc
            captureModule.DocState = New FormState(1) {}
            fileModule.nDisabledChildTag = 1
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            fileModule.nDisabledChildTag = 0
            captureModule.Document = Nothing
            captureModule.DocState = Nothing
            doc.Dispose()
        End Sub

        Private Shared Sub Pump()
            For i As Integer = 1 To 20
                Application.DoEvents()
            Next
        End Sub

        ''' <summary>Replace All replaces every match in the text, each once, even when the
        ''' replacement holds the text searched for.</summary>
        <Fact>
        Public Sub ReplaceAllReplacesEveryMatch()
            ' Shown, so the text box counts as visible (SRInText); activation is not handled.
            doc.bStillSettingUp = True
            doc.Show()
            doc.TextBox1.Show()
            doc.TextBox = doc.TextBox1
            doc.DocEditingEnabled = True
            doc.TextBox1.Text = "cat hat cat bat cat"
            doc.TextBox1.SelStart = 7
            varModule.gReplaceDialog = True
            varModule.gSearchString = ""

            Using dlg As New frmReplace()
                dlg.Show()
                Pump()
                dlg.txtSearch.Text = "cat"
                dlg.txtReplace.Text = "cats"
                Pump()
                Xunit.Assert.True(dlg.cmdReplaceAll.Enabled)

                dlg.cmdReplaceAll.PerformClick()
                Pump()

                Xunit.Assert.Equal("cats hat cats bat cats", doc.TextBox1.Text)
                Xunit.Assert.False(varModule.gReplaceDialogSearching)
                Xunit.Assert.False(varModule.ReplacingAll)
                dlg.Close()
            End Using
            doc.Hide()
        End Sub

        ''' <summary>Replace stays off while the text to find and the replacement are typed for a
        ''' document that cannot be edited.</summary>
        <Fact>
        Public Sub ReplaceStaysOffForADocumentThatCannotBeEdited()
            doc.bStillSettingUp = True
            doc.Show()
            doc.TextBox1.Show()
            doc.TextBox = doc.TextBox1
            doc.DocEditingEnabled = False
            doc.TextBox1.Text = "cat hat"
            varModule.gReplaceDialog = True
            varModule.gSearchString = ""

            Using dlg As New frmReplace()
                dlg.Show()
                Pump()
                dlg.txtSearch.Text = "cat"
                dlg.txtReplace.Text = "dog"
                Pump()
                Xunit.Assert.False(dlg.cmdReplace.Enabled)
                Xunit.Assert.False(dlg.cmdReplaceAll.Enabled)
                dlg.Close()
            End Using
            doc.Hide()
        End Sub

        ''' <summary>New Assignment: the teacher unselects the only student chosen; the class box is
        ''' cleared and disabled.</summary>
        <Fact>
        Public Sub NewAssignmentStudentUnselectedClearsTheClass()
            Using dlg As New frmNewAssignment()
                dlg.studentListDict = New List(Of frmNewAssignment.StuAssignInfo)
                dlg.AddStudent("Ann Lee", Guid.NewGuid(), "Class 5", Guid.NewGuid(), Now, Now)
                dlg.updateStudentList()
                Xunit.Assert.Equal("Class 5", dlg.tbClass.Text)

                dlg.lbStudentList.SetSelected(0, False)
                Xunit.Assert.Equal("", dlg.tbClass.Text)
                Xunit.Assert.False(dlg.tbClass.Enabled)
            End Using
        End Sub

        ''' <summary>A colour chosen in the options' background list is the background colour
        ''' once the options are saved, and not before.</summary>
        <Fact>
        Public Sub OptionsColourComboChangeIsKeptOnSave()
            varModule.gTextColor = 0
            varModule.gBackColor = 15
            Using opts As New frmOptions()
                Dim f = BindingFlags.NonPublic Or BindingFlags.Instance
                ' The text pane fills its lists as when it is first shown.
                GetType(frmOptions).GetMethod("InitTextTab", f).Invoke(opts, Nothing)
                Xunit.Assert.Equal(15, opts.icBackColor.SelectedIndex)

                opts.icBackColor.SelectedIndex = 4  ' Dark Red, QBColor 4
                Xunit.Assert.Equal(15S, varModule.gBackColor)

                ' What OK and Apply do.
                GetType(frmOptions).GetMethod("SaveNewOptions", f).Invoke(opts, Nothing)
                Xunit.Assert.Equal(4S, varModule.gBackColor)
            End Using
        End Sub

        ''' <summary>A letter typed into the options' quick picks count is no count: saving keeps
        ''' the count there was.</summary>
        <Fact>
        Public Sub OptionsQuickPicksCountIgnoresALetter()
            QuickPicks.MaxNumQuickPicks = 10 ' the default
            Using opts As New frmOptions()
                Dim f = BindingFlags.NonPublic Or BindingFlags.Instance
                GetType(frmOptions).GetMethod("InitGeneralTab", f).Invoke(opts, Nothing)
                opts.txtNumQuickPicks.Text = "x"
                GetType(frmOptions).GetMethod("SaveNewOptions", f).Invoke(opts, Nothing)
                Xunit.Assert.Equal(10, QuickPicks.MaxNumQuickPicks)
            End Using
        End Sub

        ''' <summary>Find Object: when the search is left with no current page, Find is on again
        ''' for the next search.</summary>
        <Fact>
        Public Sub FindObjectFindsAgainAfterTheSearchIsLeftWithNoPage()
            doc.CurrentSection = New AxFILESYSTEMLib.AxPageManager().CreateNewFile().RootSection
            doc.CurrentPage = doc.CurrentSection.Pages.Add
            Using dlg As New frmFindObject()
                dlg.Show()
                ' The page goes while the search lets other work run.
                dlg.BeginInvoke(Sub() doc.CurrentPage = Nothing)
                dlg.FindButton.PerformClick()
                Xunit.Assert.True(dlg.FindButton.Enabled)
            End Using
        End Sub

    End Class

End Namespace
