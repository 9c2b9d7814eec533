Imports System.IO
Imports Xunit

Namespace Utils

    Public Class IniFileIOTests
        <Fact>
        Public Sub SettingsFileIsWrittenAndReadBack()
            ' The GUID folder does not exist yet, so the first SetProfileItem has to write the
            ' file into a new folder.
            Dim file As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"), "UserK3000Settings.k3s")
            Dim ini As New IniFileIO.IniFileIO With {.IniFileName = file}
            Assert.True(ini.SetProfileItem("User", "Debug", "True"))
            Assert.True(ini.SetProfileItem("Installed", "AutoUpdate", "1"))
            Assert.True(ini.SetProfileItem("User", "Name", """a b""")) ' quoted as SaveQstrToPrefFile does
            Assert.True(ini.SetProfileItem("user", "debug", "False"))  ' names match without regard to case

            ' A second instance reads the file again, so the values checked below come from disk
            ' and not from the first instance.
            Dim again As New IniFileIO.IniFileIO With {.IniFileName = file}
            Assert.Equal("False", again.GetProfileItemWithDefault("User", "Debug", "x"))
            Assert.Equal("1", again.GetProfileItemWithDefault("Installed", "AutoUpdate", "x"))
            ' The quotes written around the value are removed when it is read.
            Assert.Equal("a b", again.GetProfileItemWithDefault("User", "Name", "x"))
            Assert.Equal("dflt", again.GetProfileItemWithDefault("Installed", "Debug", "dflt"))
            ' Only two section headers exist, because "user" matched the "User" section instead of
            ' adding a third.
            Assert.Equal(2, System.IO.File.ReadAllLines(file).Count(Function(l) l.StartsWith("[")))

            Assert.True(again.DeleteProfileItem("User", "Debug"))
            Assert.Equal("gone", again.GetProfileItemWithDefault("User", "Debug", "gone"))
            ' Deleting one key leaves the other keys of the same section in place.
            Assert.Equal("a b", again.GetProfileItemWithDefault("User", "Name", "x"))
            Directory.Delete(Path.GetDirectoryName(file), True)
        End Sub
    End Class

End Namespace
