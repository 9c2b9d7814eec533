Imports Xunit
Imports Cydeto
Imports Cydeto.ModernUI

Namespace Forms

    Public Class DemoAndToolbarTests

        ''' <summary>While the trial runs, the days-left text is shown and Continue goes on (OK).</summary>
        <Fact>
        Public Sub RunningTrialShowsDaysLeftAndContinues()
            Using demo As New frmDemo()
                demo.SetDemoMessage("You have 30 days left in your trial of Welnemex 3000.")
                demo.TrialExpired = False
                Xunit.Assert.Equal("You have 30 days left in your trial of Welnemex 3000.", demo.lblMessage.Text)
                Xunit.Assert.Equal(System.Windows.Forms.DialogResult.OK, demo.cmdContinue.DialogResult)
                Xunit.Assert.True(demo.cmdActivate.Enabled)
            End Using
        End Sub

        ''' <summary>An expired trial offers no Continue: the button only closes (Cancel); Activate stays.</summary>
        <Fact>
        Public Sub ExpiredTrialOffersNoContinue()
            Using demo As New frmDemo()
                demo.SetDemoMessage("Your trial period has expired.")
                demo.TrialExpired = True
                Xunit.Assert.Equal(System.Windows.Forms.DialogResult.Cancel, demo.cmdContinue.DialogResult)
                Xunit.Assert.True(demo.cmdActivate.Enabled)
            End Using
        End Sub

        ''' <summary>Every tool type has a template; the wide tools take a whole toolbar row.</summary>
        <Fact>
        Public Sub EveryToolTypeHasATemplate()
            For Each type As modToolButtons.ToolbarButtonType In [Enum].GetValues(GetType(modToolButtons.ToolbarButtonType))
                Dim template = modToolButtons.GetTemplate(type)
                Xunit.Assert.Equal(type, template.ButtonType)
                Xunit.Assert.False(String.IsNullOrEmpty(template.ContextMenuName))
                Dim wide As Boolean = type = modToolButtons.ToolbarButtonType.Separator OrElse type = modToolButtons.ToolbarButtonType.Open OrElse
                                      type = modToolButtons.ToolbarButtonType.NewDraft OrElse type = modToolButtons.ToolbarButtonType.Scan
                Xunit.Assert.Equal(wide, template.SpansRow)
            Next
        End Sub

        ''' <summary>Delete on a tool's right-click menu takes the tool off the toolbar (and out of the set saved from it).</summary>
        <Fact>
        Public Sub ToolMenuDeleteTakesTheToolOff()
            Dim mf = ProgramState.MainWindow()
            Dim toolbar = mf.LeftReadToolbar
            Try
                ' A right click on the tool, as the tool's own message handling gets it (WM_CONTEXTMENU).
                Dim tool = toolbar.GetImageButton(modToolButtons.ToolbarButtonType.Highlights)
                Dim at = tool.PointToScreen(System.Drawing.Point.Empty)
                GetType(System.Windows.Forms.Control).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(tool, {System.Windows.Forms.Message.Create(tool.Handle, &H7B, tool.Handle, New IntPtr(at.X Or (at.Y << 16)))})
                toolbar.ToolMenu.Items.OfType(Of System.Windows.Forms.ToolStripItem)().Single(Function(i) i.Text = GetMsg(2076)).PerformClick()
                Xunit.Assert.DoesNotContain(modToolButtons.ToolbarButtonType.Highlights, toolbar.GetToolTypeList())
            Finally
                toolbar.ToolMenu.Close()
                ModernToolbarSet.LoadToolbarSetFromName(mf, ModernToolbarSet.DefaultToolbarSetName)
            End Try
        End Sub

        ''' <summary>A Double-Sided tool put on a toolbar while double-sided scanning is on shows it pressed.</summary>
        <Fact>
        Public Sub DoubleSidedToolAddedShowsDoubleSidedScanningOn()
            Dim mf = ProgramState.MainWindow()
            Dim toolbar = mf.LeftReadToolbar
            ProgramState.Bridge.ToggleDoubleSided() ' Scan > Double-Sided
            Try
                toolbar.Init(New List(Of modToolButtons.ToolbarButtonType) From {modToolButtons.ToolbarButtonType.DoubleSided})
                Call New O3Ramp().HookupLeftToolbarButtons(toolbar) ' as a toolbar set loaded hooks up its tools
                Xunit.Assert.True(toolbar.GetImageButton(modToolButtons.ToolbarButtonType.DoubleSided).Checked)
            Finally
                If OCR.GetDuplexMode() Then ProgramState.Bridge.ToggleDoubleSided()
                ModernToolbarSet.LoadToolbarSetFromName(mf, ModernToolbarSet.DefaultToolbarSetName)
            End Try
        End Sub
    End Class

End Namespace
