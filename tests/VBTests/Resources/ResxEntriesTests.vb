Imports System.Collections
Imports System.IO
Imports System.Resources
Imports System.Text.RegularExpressions
Imports Xunit

Namespace Resources

    ''' <summary>
    ''' 004's .resx files, read back under Mono: each form's X.resx beside its code holds every key its
    ''' designer code reads, as the type the code casts to (OcxState keys are left out: GetObject then
    ''' gives Nothing, which the Ax stand-ins accept); image lists hold as many images as the designer
    ''' names; My.Resources holds every image its Designer files name.
    ''' </summary>
    Public Class ResxEntriesTests

        ''' <summary>
        ''' Each key/value pair of the .resx is loaded into a dictionary, so a later duplicate key
        ''' overwrites an earlier one. The values come back as the deserialized objects (Bitmap,
        ''' Icon, ImageListStreamer, String), which Check then tests by type.
        ''' </summary>
        Private Shared Function ReadResx(ByVal file As String) As Dictionary(Of String, Object)
            Dim d As New Dictionary(Of String, Object)
            Using r As New ResXResourceReader(file)
                For Each de As DictionaryEntry In r
                    d(CStr(de.Key)) = de.Value
                Next
            End Using
            Return d
        End Function

        ''' <summary>
        ''' Returns Nothing when the entry passes and otherwise a one-line failure text that starts
        ''' with owner and key, so callers can gather every failure instead of stopping at the
        ''' first. A key absent from values leaves v as Nothing, which fails every type test except
        ''' the AxHost.State one.
        ''' </summary>
        Private Shared Function Check(ByVal owner As String, ByVal e As ResourceSources.Entry, ByVal values As Dictionary(Of String, Object)) As String
            Dim v As Object = Nothing
            values.TryGetValue(e.Key, v)
            Select Case e.CastType
                ' An AxHost.State key may be absent or hold Nothing; only a value of some other
                ' type fails.
                Case "System.Windows.Forms.AxHost.State"
                    If v IsNot Nothing AndAlso Not TypeOf v Is AxHost.State Then Return owner & " " & e.Key & ": not an AxHost.State"
                    Return Nothing
                ' Image and Bitmap casts both need a Bitmap of at least 1 by 1 pixels; after the
                ' size check the Case falls through to the final Return Nothing.
                Case "System.Drawing.Image", "System.Drawing.Bitmap"
                    If Not TypeOf v Is Bitmap Then Return owner & " " & e.Key & ": no Bitmap"
                    Dim b As Bitmap = DirectCast(v, Bitmap)
                    If b.Width < 1 OrElse b.Height < 1 Then Return owner & " " & e.Key & ": empty bitmap"
                Case "System.Drawing.Icon"
                    If Not TypeOf v Is Icon Then Return owner & " " & e.Key & ": no Icon"
                    ' ToBitmap makes a new Bitmap, so it is disposed here once its width has been
                    ' checked.
                    Using b As Bitmap = DirectCast(v, Icon).ToBitmap()
                        If b.Width < 1 Then Return owner & " " & e.Key & ": empty icon"
                    End Using
                Case "System.Windows.Forms.ImageListStreamer"
                    If Not TypeOf v Is ImageListStreamer Then Return owner & " " & e.Key & ": no ImageListStreamer"
                    ' Loading the stream into a real ImageList decodes it, so the count compared
                    ' is the one the form would get. For example, a designer that names SetKeyName
                    ' indices 0 to 4 gives ImageCount 5, and the stream must then hold exactly 5
                    ' images.
                    Using il As New ImageList()
                        il.ImageStream = DirectCast(v, ImageListStreamer)
                        If il.Images.Count <> e.ImageCount Then Return owner & " " & e.Key & ": " & il.Images.Count & " images, the designer names " & e.ImageCount
                        ' Only the first image's width is compared with the list's ImageSize.
                        If il.Images.Count > 0 AndAlso il.Images(0).Width <> il.ImageSize.Width Then Return owner & " " & e.Key & ": image size"
                    End Using
                Case "System.String"
                    If Not TypeOf v Is String OrElse CStr(v) = "" Then Return owner & " " & e.Key & ": no text"
                ' Any cast type not handled above fails rather than passing unchecked, so a new
                ' kind of resource read by designer code shows up here as a failure.
                Case Else
                    Return owner & " " & e.Key & ": unexpected cast type " & e.CastType
            End Select
            Return Nothing
        End Function

        <Fact>
        Public Sub EveryFormResxHoldsTheKeysItsCodeReads()
            ' Maps each class named in a ResourceManager(GetType(X)) call to the keys its designer
            ' code reads.
            Dim forms = ResourceSources.FormEntries()
            ' This lower bound and the key-count bound at the end keep the test from passing when
            ' the source scan finds nearly nothing.
            Assert.True(forms.Count >= 100, "found only " & forms.Count & " forms with a resource manager")
            Dim failures As New List(Of String)
            Dim checkedKeys As Integer = 0
            For Each kv In forms
                ' The .resx is looked up in the top source folder as ClassName.resx, whatever
                ' folder the class's code file sits in.
                Dim resx As String = Path.Combine(ResourceSources.SourceFolder(), kv.Key & ".resx")
                ' A missing .resx counts as one failure for the form, and its keys are neither
                ' checked nor counted.
                If Not File.Exists(resx) Then failures.Add(kv.Key & ".resx is missing") : Continue For
                Dim values = ReadResx(resx)
                For Each e In kv.Value
                    Dim f As String = Check(kv.Key, e, values)
                    If f IsNot Nothing Then failures.Add(f)
                    ' Keys are counted whether they pass or fail.
                    checkedKeys += 1
                Next
            Next
            ' All failures go into one message, one per line, after the count of keys checked.
            Assert.True(failures.Count = 0, checkedKeys & " keys checked; failures:" & vbLf & String.Join(vbLf, failures))
            Assert.True(checkedKeys >= 300, "only " & checkedKeys & " keys found")
        End Sub

        <Fact>
        Public Sub FormResxIsNamedAfterAClassDeclaredOutsideAnyNamespace()
            ' The build names X.resx "Cydeto.X.resources" (RootNamespace + file name, or the class of X.vb);
            ' ComponentResourceManager(GetType(X)) looks for exactly that, so X must sit in namespace Cydeto.
            Dim src As String = ResourceSources.SourceFolder()
            ' Only files that sit directly in the source folder are kept, because a file in a
            ' subfolder has a different directory name.
            Dim topFiles = ResourceSources.SourceTexts().Where(Function(kv) Path.GetDirectoryName(kv.Key) = src).ToList()
            Dim nsRx As New Regex("^\s*Namespace\s", RegexOptions.Multiline)
            Dim failures As New List(Of String)
            For Each cls In ResourceSources.FormEntries().Keys
                ' Matches a Class line for cls after any mix of the listed modifiers, and \b keeps
                ' a short name from matching a longer one that starts with it.
                Dim clsRx As New Regex("^\s*(Partial\s+|Public\s+|Friend\s+|NotInheritable\s+)*Class\s+" & cls & "\b", RegexOptions.Multiline)
                ' The plain Contains test skips the regex for files that never mention the name.
                Dim decl = topFiles.Where(Function(kv) kv.Value.Contains(cls) AndAlso clsRx.IsMatch(kv.Value)).ToList()
                If decl.Count = 0 Then failures.Add(cls & ": no declaration in the top folder") : Continue For
                For Each kv In decl
                    ' Any Namespace line in a declaring file fails the class, even when that
                    ' namespace wraps other code in the file.
                    If nsRx.IsMatch(kv.Value) Then failures.Add(cls & ": " & Path.GetFileName(kv.Key) & " declares a namespace")
                Next
            Next
            Assert.True(failures.Count = 0, String.Join(vbLf, failures))
        End Sub

        <Theory>
        <InlineData("Resources.resx", "Resources.Designer.vb")>
        <InlineData("ModernUI.resx", "ModernUI*.Designer.vb")>
        Public Sub MyResourcesHoldEveryNamedImage(ByVal resxName As String, ByVal designerPattern As String)
            ' Collects each name a Designer file fetches with GetObject(name, resourceCulture),
            ' together with the type its Return CType casts to.
            Dim entries = ResourceSources.MyResourceEntries(designerPattern)
            Assert.True(entries.Count > 100, "found only " & entries.Count & " names in " & designerPattern)
            ' Every name found by the pattern is checked against this one resx, even when the
            ' pattern matches several Designer files.
            Dim values = ReadResx(Path.Combine(ResourceSources.SourceFolder(), "My", "Resources", resxName))
            Dim failures As New List(Of String)
            For Each e In entries
                ' The resx file name stands as the owner in the failure texts.
                Dim f As String = Check(resxName, e, values)
                If f IsNot Nothing Then failures.Add(f)
            Next
            Assert.True(failures.Count = 0, String.Join(vbLf, failures))
        End Sub

        <Fact>
        Public Sub ModernButtonsGetAUsableSize()
            ' StartScreen sizes its buttons from the images (e.g. .Size = start_btn_open0.Size).
            Dim values = ReadResx(Path.Combine(ResourceSources.SourceFolder(), "My", "Resources", "ModernUI.resx"))
            ' A missing key throws KeyNotFoundException and a value of the wrong type throws
            ' InvalidCastException, so either one fails the test with an exception rather than an
            ' assertion message.
            Dim b As Bitmap = DirectCast(values("start_btn_open0"), Bitmap)
            Assert.True(b.Width >= 100 AndAlso b.Height >= 32, "start button image " & b.Size.ToString())
            ' The focus image must have exactly the same size as the start button image.
            Assert.Equal(b.Size, DirectCast(values("startpage_focus"), Bitmap).Size)
            Assert.True(DirectCast(values("nav_btn_bookmark0"), Bitmap).Width >= 24)
        End Sub

    End Class

End Namespace
