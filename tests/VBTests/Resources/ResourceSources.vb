Imports System.IO
Imports System.Text.RegularExpressions

Namespace Resources

    ''' <summary>
    ''' What 004's source asks of its resources, read from the .vb files: for each form or user control
    ''' whose designer code makes a ComponentResourceManager(GetType(X)) or ResourceManager(GetType(X)),
    ''' every key it reads with resources.GetObject("key") and the type the result is cast to, and
    ''' resources.GetString("key"); and the image names of
    ''' My.Resources (Resources.Designer.vb, ModernUI*.Designer.vb).
    ''' </summary>
    Public NotInheritable Class ResourceSources

        Public Class Entry
            Public Key As String
            Public CastType As String
            ''' <summary>For an ImageListStreamer: the number of images (highest SetKeyName index + 1).</summary>
            Public ImageCount As Integer
        End Class

        Private Shared _root As String

        ''' <summary>The checkout's top folder (the one that holds 004_Cydeto), found upwards from the test binaries.</summary>
        Public Shared Function RepoRoot() As String
            If _root IsNot Nothing Then Return _root
            Dim d As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
            While d IsNot Nothing
                If Directory.Exists(Path.Combine(d.FullName, "004_Cydeto", "src")) Then
                    _root = d.FullName
                    Return _root
                End If
                d = d.Parent
            End While
            Throw New DirectoryNotFoundException("004_Cydeto not found above " & AppDomain.CurrentDomain.BaseDirectory)
        End Function

        Public Shared Function SourceFolder() As String
            Return Path.Combine(RepoRoot(), "004_Cydeto", "src")
        End Function

        Public Shared Function DataFolder() As String
            Return Path.Combine(RepoRoot(), "004_Cydeto", "data")
        End Function

        Private Shared _texts As Dictionary(Of String, String)
        Private Shared _forms As Dictionary(Of String, List(Of Entry))

        ''' <summary>Path -> text of every .vb file of 004 (bin and obj left out), read once.</summary>
        Public Shared Function SourceTexts() As Dictionary(Of String, String)
            If _texts IsNot Nothing Then Return _texts
            Dim src As String = SourceFolder()
            Dim d As New Dictionary(Of String, String)
            For Each f As String In Directory.GetFiles(src, "*.vb", SearchOption.AllDirectories)
                Dim rel As String = f.Substring(src.Length).Replace("\"c, "/"c)
                If rel.StartsWith("/bin/") OrElse rel.StartsWith("/obj/") Then Continue For
                d(f) = File.ReadAllText(f)
            Next
            _texts = d
            Return d
        End Function

        ''' <summary>Class name -> the entries its designer code reads.</summary>
        Public Shared Function FormEntries() As Dictionary(Of String, List(Of Entry))
            If _forms IsNot Nothing Then Return _forms
            Dim texts = SourceTexts()
            Dim filesByClass As New Dictionary(Of String, List(Of String))
            Dim rm As New Regex("(?:ComponentResourceManager|Resources\.ResourceManager)\(GetType\(([\w.]+)\)\)")
            For Each f As String In texts.Keys
                Dim text As String = texts(f)
                If Not text.Contains("ResourceManager(GetType(") Then Continue For
                For Each m As Match In rm.Matches(text)
                    Dim cls As String = m.Groups(1).Value
                    If Not filesByClass.ContainsKey(cls) Then filesByClass(cls) = New List(Of String)
                    If Not filesByClass(cls).Contains(f) Then filesByClass(cls).Add(f)
                Next
            Next
            Dim result As New Dictionary(Of String, List(Of Entry))
            Dim ge As New Regex("resources\.GetObject\(""([^""]+)""\)\s*,\s*([\w.]+)\)")
            For Each kv In filesByClass
                Dim text As String = String.Join(vbLf, kv.Value.Select(Function(f) texts(f)))
                Dim list As New List(Of Entry)
                For Each m As Match In ge.Matches(text)
                    Dim key As String = m.Groups(1).Value
                    If list.Any(Function(e) e.Key = key) Then Continue For
                    Dim e2 As New Entry With {.Key = key, .CastType = m.Groups(2).Value}
                    If e2.CastType.EndsWith("ImageListStreamer") Then
                        Dim ctl As String = key.Substring(0, key.LastIndexOf("."c))
                        Dim idx = Regex.Matches(text, "Me\." & Regex.Escape(ctl) & "\.Images\.SetKeyName\((\d+),").Cast(Of Match)().Select(Function(x) CInt(x.Groups(1).Value))
                        e2.ImageCount = If(idx.Any(), idx.Max() + 1, 0)
                    End If
                    list.Add(e2)
                Next
                For Each m As Match In Regex.Matches(text, "resources\.GetString\(""([^""]+)""\)")
                    If Not list.Any(Function(e) e.Key = m.Groups(1).Value) Then list.Add(New Entry With {.Key = m.Groups(1).Value, .CastType = "System.String"})
                Next
                result(kv.Key) = list
            Next
            _forms = result
            Return result
        End Function

        ''' <summary>The names and types of a My.Resources class, from its Designer files.</summary>
        Public Shared Function MyResourceEntries(ByVal designerPattern As String) As List(Of Entry)
            Dim folder As String = Path.Combine(SourceFolder(), "My", "Resources")
            Dim rx As New Regex("GetObject\(""([^""]+)"", resourceCulture\)\s*\n\s*Return CType\(obj,\s*([\w.]+)\)")
            Dim list As New List(Of Entry)
            For Each f As String In Directory.GetFiles(folder, designerPattern)
                For Each m As Match In rx.Matches(File.ReadAllText(f).Replace(vbCr, ""))
                    If Not list.Any(Function(e) e.Key = m.Groups(1).Value) Then
                        list.Add(New Entry With {.Key = m.Groups(1).Value, .CastType = m.Groups(2).Value})
                    End If
                Next
            Next
            Return list
        End Function

    End Class

End Namespace
