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
    End Class

End Namespace
