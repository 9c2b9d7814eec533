Imports System.IO
Imports System.Xml
Imports Xunit

Namespace Resources

    ''' <summary>
    ''' The data files 004 reads at start (004_Cydeto/data, copied beside Cydeto.exe by the build):
    ''' the UI bounds file, the tips file, the master settings files and the user folder template.
    ''' They are checked the way the program reads them.
    ''' </summary>
    Public Class DataFilesTests

        Private Const TIP_DELIM As String = "^^^^^"

        ''' <summary>Tip n as GetTextfromTipOfTheDay reads it: the lines before the n-th delimiter, joined.</summary>
        Private Shared Function ReadTip(ByVal file As String, ByVal tipID As Integer) As String
            Dim count As Integer = 0
            Dim ret As String = ""
            Using fs As New StreamReader(file)
                While fs.Peek <> -1 AndAlso count < tipID
                    Dim line As String = fs.ReadLine()
                    If line = TIP_DELIM Then
                        count += 1
                        If count = tipID Then Return ret
                        ret = ""
                    Else
                        ret &= line
                    End If
                End While
            End Using
            Return ret
        End Function

        <Fact>
        Public Sub TipsFileHoldsTipsBetweenDelimiters()
            Dim file As String = Path.Combine(ResourceSources.DataFolder(), "English", "Tips", "TipListMUI.txt")
            Dim n As Integer = System.IO.File.ReadAllLines(file).Count(Function(l) l = TIP_DELIM)
            Assert.True(n >= 10, n & " tips")
            For i As Integer = 1 To n
                Dim tip As String = ReadTip(file, i)
                Assert.False(String.IsNullOrWhiteSpace(tip), "tip " & i & " is empty")
                Assert.DoesNotContain(TIP_DELIM, tip)
            Next
        End Sub

        <Fact>
        Public Sub UIBoundsFileLoadsAndNamesOnlyFormsAndControls()
            Dim file As String = Path.Combine(ResourceSources.DataFolder(), "English", "K3000UIBounds.xml")
            Dim doc As New XmlDocument()
            doc.Load(file)
            Assert.Equal("root", doc.DocumentElement.Name)
            For Each n As XmlNode In doc.DocumentElement.ChildNodes
                If n.NodeType = XmlNodeType.Element Then Assert.Equal("FORM", n.Name)
            Next
            Dim babel As New BabelizeCS.BabelizeCS()
            Assert.Equal(0, babel.loadUIBounds(file))
            Using f As New Form With {.Name = "frmAbout", .Width = 300, .Height = 200}
                babel.InjectBoundsIntoWinForm(f)
                Assert.Equal(300, f.Width) ' no entry: the designed layout stays
            End Using
        End Sub

        <Theory>
        <InlineData("K3000Settings.k3s")>
        <InlineData("K3000LocalSettings.k3s")>
        Public Sub MasterSettingsFileIsAnIniFileThatDefaultsFillIn(ByVal name As String)
            Dim master As String = Path.Combine(ResourceSources.DataFolder(), "Settings", name)
            For Each line In System.IO.File.ReadAllLines(master)
                Dim t As String = line.Trim()
                Assert.True(t = "" OrElse t.StartsWith(";") OrElse (t.StartsWith("[") AndAlso t.EndsWith("]")) OrElse t.Contains("="), "bad line: " & line)
            Next
            ' A user's copy (as AddNewSettingsFile makes it) answers with the code's defaults and keeps what is written.
            Dim dir As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
            Directory.CreateDirectory(dir)
            Try
                Dim userFile As String = Path.Combine(dir, "TESTER" & name)
                System.IO.File.Copy(master, userFile)
                Dim ini As New IniFileIO.IniFileIO With {.IniFileName = userFile}
                Assert.Equal("True", ini.GetProfileItemWithDefault("User", "CopyUserFolderTemplate", "True"))
                Assert.True(ini.SetProfileItem("User", "Debug", "False"))
                Assert.Equal("False", New IniFileIO.IniFileIO With {.IniFileName = userFile}.GetProfileItemWithDefault("User", "Debug", "x"))
            Finally
                Directory.Delete(dir, True)
            End Try
        End Sub

        <Fact>
        Public Sub UserFolderTemplateExists()
            ' CopyUserFolderTemplate copies the top-level files of this folder into each new user's folder.
            Dim d As String = Path.Combine(ResourceSources.DataFolder(), "User Folder Template")
            Assert.True(Directory.Exists(d))
            Assert.True(Directory.GetFiles(d).Length >= 1) ' so that the build has a file to copy and the folder exists beside the program
        End Sub

    End Class

End Namespace
