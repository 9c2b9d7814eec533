Imports System.IO
Imports System.Text
Imports Xunit

Namespace Utils

    Public Class BabelizeCSTests
        <Fact>
        Public Sub MessageIsLookedUpByNumber()
            ' The temporary file is written in the format loadMessages reads: a number, a tab,
            ' then the text. The "#" line is skipped, and both LF and CRLF line ends are accepted.
            ' In the text, "\n" becomes CRLF and "\\" becomes a single backslash, as the asserts
            ' below show.
            Dim file As String = Path.GetTempFileName()
            System.IO.File.WriteAllText(file, "# sample" & vbLf & "2200" & vbTab & "Cannot start.\nPlease reinstall." & vbCrLf &
                                        "9002" & vbTab & " days left: {0} " & vbLf & "10777" & vbTab & "C:\\Temp", Encoding.UTF8)
            Dim babel As New BabelizeCS.BabelizeCS()
            Dim err As String = Nothing
            ' A result of 0 means the load succeeded; err is passed by reference and receives any
            ' error text.
            Assert.Equal(0, babel.loadMessages(file, err))
            Assert.Equal("Cannot start." & vbCrLf & "Please reinstall.", babel.getMessage(2200))
            Assert.Equal(" days left: {0} ", babel.getMessage(9002))
            Assert.Equal("C:\Temp", babel.getMessage(10777))
            ' A number that is not in the file gives Nothing, not an empty string.
            Assert.Null(babel.getMessage(1234))
            ' maxMessageID is the largest number loaded (10777), not the count of messages.
            Assert.Equal(10777, babel.maxMessageID)

            ' A line without a tab makes loadMessages return 2 and set err, even though the next
            ' line is valid.
            System.IO.File.WriteAllText(file, "2200 no tab here" & vbLf & "8000" & vbTab & "ok")
            Assert.Equal(2, New BabelizeCS.BabelizeCS().loadMessages(file, err))
            Assert.NotEqual("", err)
            System.IO.File.Delete(file)
            ' With the file deleted, loadMessages returns 1, so a missing file is told apart from
            ' a bad line.
            Assert.Equal(1, New BabelizeCS.BabelizeCS().loadMessages(file, err))
        End Sub

        <Fact>
        Public Sub UIBoundsAreAppliedToTheNamedFormAndControls()
            Dim file As String = Path.GetTempFileName()
            ' Each FORM is matched by Name and given its Width and Height; each CONTROL inside it
            ' is matched by Name and given X, Y and Width.
            System.IO.File.WriteAllText(file, "<UIBounds><FORM Name=""frmX"" Width=""400"" Height=""300"">" &
                                        "<CONTROL Name=""cmdOK"" X=""12"" Y=""34"" Width=""90"" /></FORM></UIBounds>")
            Dim babel As New BabelizeCS.BabelizeCS()
            Assert.Equal(0, babel.loadUIBounds(file))
            Dim frm As New System.Windows.Forms.Form With {.Name = "frmX"}
            Dim panel As New System.Windows.Forms.Panel()
            ' The CONTROL entry gives no Height, so the 25 set here must survive: Rectangle(12,
            ' 34, 90, 25).
            Dim ok As New System.Windows.Forms.Button With {.Name = "cmdOK", .Height = 25}
            ' The button sits inside a panel, so controls are found below the form's direct
            ' children too.
            panel.Controls.Add(ok) : frm.Controls.Add(panel)
            babel.InjectBoundsIntoWinForm(frm)
            Assert.Equal(New System.Drawing.Size(400, 300), frm.Size)
            Assert.Equal(New System.Drawing.Rectangle(12, 34, 90, 25), ok.Bounds)
            System.IO.File.Delete(file)
        End Sub

        ''' <summary>About's 11.25 pt labels are 17 high, less than the line that Mono draws whole or not at all: once
        ''' the form's bounds are applied, each label with text holds a line of its font.</summary>
        <Fact>
        Public Sub EveryLabelWithTextHoldsALine()
            ProgramState.Started()
            Using f As New Cydeto.frmAbout()
                Cydeto.LocaleModule.InjectBoundsIntoWinForm(f)
                For Each l In f.Controls.OfType(Of System.Windows.Forms.Label)().Where(Function(c) c.Text <> "")
                    ' Each label must be at least as tall as TextRenderer measures its text in its
                    ' own font; the label's name is the failure message.
                    Assert.True(l.Height >= System.Windows.Forms.TextRenderer.MeasureText(l.Text, l.Font).Height, l.Name)
                Next
            End Using
        End Sub
    End Class

End Namespace
