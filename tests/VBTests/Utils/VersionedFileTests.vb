Imports System.IO
Imports VersionedFile
Imports Xunit

Namespace Utils

    Public Class VersionedFileTests
        <Fact>
        Public Sub LatestStoredVersionReplacesAnOlderWorkingFile()
            Dim root As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
            ' Two working copies in separate folders stand for two machines sharing one store
            ' under root.
            Dim pc1 As String = Path.Combine(root, "pc1", "K3000Settings.k3s")
            Dim pc2 As String = Path.Combine(root, "pc2", "K3000Settings.k3s")
            Directory.CreateDirectory(Path.GetDirectoryName(pc1))
            File.WriteAllText(pc1, "[User]" & vbLf & "A=1")
            Dim v1 As New VFile(pc1, VFile.VFileType._KSettings, "42", "s", root)
            ' The first MakeDirty stores version 1 of the working file.
            Assert.Equal(1, v1.MakeDirty())

            Dim v2 As New VFile(pc2, VFile.VFileType._KSettings, "42", "s", root)
            ' pc2 has no working file, so the stored copy is written there.
            Assert.True(v2.GetLatestVersion())            ' missing working file: fetched
            Assert.Equal("[User]" & vbLf & "A=1", File.ReadAllText(pc2))
            Assert.False(v2.GetLatestVersion())           ' already the latest

            ' The new content is given a write time a minute ahead, so it is newer than the stored
            ' copy; MakeDirty then stores version 2.
            File.WriteAllText(pc2, "[User]" & vbLf & "A=2")
            File.SetLastWriteTimeUtc(pc2, DateTime.UtcNow.AddMinutes(1))
            Assert.Equal(2, v2.MakeDirty())
            ' v1's working file is still version 1, so it is replaced by version 2's text.
            Assert.True(v1.GetLatestVersion())
            Assert.Equal("[User]" & vbLf & "A=2", File.ReadAllText(pc1))
            Directory.Delete(root, True)
        End Sub
    End Class

End Namespace
