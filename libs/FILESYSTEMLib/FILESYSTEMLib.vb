' FILESYSTEMLib: the KES document store that Cydeto (004) drives through AxPageManager.
' A document (KESIFILE) holds a root SECTION with pages and sub-sections ("Notes", "Sounds"),
' named collections of marks (bookmarks, hyperlinks, image links), named images, a diagram and a
' property Tag. Each PAGE holds its picture (file bytes or a "CPC" bitmap), colour JPEG, RTF and
' plain text, a sound, the OCR stream (word layer) and its highlights/notes (HIGHLIGHT).
' File layout: a ZIP archive with "kes.xml" (structure and properties) and "b/<n>" entries (the
' binary parts the XML points to). A password-protected file is that ZIP encrypted ("KXOR"
' scheme: XOR with a SHA-256 key stream), behind the magic "KESX1".
Imports System.IO.Compression
Imports System.Security.Cryptography
Imports System.Text

Namespace FILESYSTEMLib

    ''' <summary>
    ''' Holds a KES document as an in-memory object tree and writes the whole tree on every save.
    ''' IKESIFile owns the root SECTION, and the back-references PAGE.Owner, PAGECOLLECTION.Section
    ''' and SECTION.File let a page find its number, its file's CPC setting and the file to flush.
    ''' ToBytes numbers the pages in tree order and stores every byte part as a numbered ZIP entry
    ''' that the XML points to. LoadBytes rebuilds the tree and reconnects marks to pages through
    ''' those numbers, and Seal and Unseal wrap or unwrap the ZIP when a password is set. Page
    ''' contents go in by reading a file and come out as a new temporary file made by the KesUtil
    ''' helpers.
    ''' </summary>
    Friend Module KesUtil
        ' The callers build paths with "\"; on Linux these become "/".
        Function LocalPath(s As String) As String
            ' Nothing becomes an empty path.
            If s Is Nothing Then Return ""
            If Path.DirectorySeparatorChar = "/"c Then Return s.Replace("\"c, "/"c)
            Return s
        End Function

        Function TempFile(ext As String) As String
            ' The name is the temp directory, then "KES", then the first 16 of the GUID's 32 hex
            ' digits, then ext.
            Return Path.Combine(Path.GetTempPath(), "KES" & Guid.NewGuid().ToString("N").Substring(0, 16) & ext)
        End Function

        Function ReadIn(file As String, deleteAfter As Boolean) As Byte()
            Dim f = LocalPath(file)
            Dim b = System.IO.File.ReadAllBytes(f)
            If deleteAfter Then
                ' A failure to delete is ignored; the bytes have already been read.
                Try : System.IO.File.Delete(f) : Catch : End Try
            End If
            Return b
        End Function

        Function WriteOut(data As Byte(), ext As String) As String
            Dim f = TempFile(ext)
            ' Nothing is written as an empty file, so the caller always gets back a path to an
            ' existing file.
            System.IO.File.WriteAllBytes(f, If(data, New Byte() {}))
            Return f
        End Function
    End Module

    ''' <summary>1-based collection as the COM collections were: Count, Item(i), For Each.</summary>
    Public MustInherit Class KesCollection(Of T)
        Implements IEnumerable
        ''' <summary>
        ''' Friend, so that LoadBytes, Append and the page and mark code can work on the list
        ''' directly.
        ''' </summary>
        Friend ReadOnly List As New List(Of T)

        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Object) As T
            Get
                ' 1-based: Item(1) is the first element, and Item(0) raises
                ' ArgumentOutOfRangeException.
                Return List(CInt(index) - 1)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            ' Enumerates a snapshot array, so a For Each loop can remove items from the collection
            ' without raising InvalidOperationException.
            Return List.ToArray().GetEnumerator()
        End Function
    End Class

    ''' <summary>A highlight, note, sound anchor or language tag on a page (TagType/Length tell them apart).</summary>
    Public Class HIGHLIGHT
        Public Property Start As Integer
        Public Property Length As Integer
        Public Property Color As Integer
        Public Property TagType As Integer
        Public Property TopLeft As Integer
        Public Property HeightWidth As Integer
        Public Property HeightWidth2 As Integer
        Public Property Description As String = ""
        Public Property Tag As String = ""
    End Class

    Public Class HIGHLIGHTCOLLECTION
        Inherits KesCollection(Of HIGHLIGHT)
        ''' <summary>
        ''' Appends a highlight with default values at the end of the list; the caller fills in its
        ''' fields.
        ''' </summary>
        Public Function Add() As HIGHLIGHT
            Dim h As New HIGHLIGHT
            List.Add(h)
            Return h
        End Function
        Public Sub Clear()
            List.Clear()
        End Sub
        Public Sub Remove(index As Object)
            List.RemoveAt(CInt(index) - 1)
        End Sub
    End Class

    ''' <summary>A mark: bookmark, hyperlink source/destination or image link, anchored on a page.</summary>
    Public Class BOOKMARK
        ''' <summary>
        ''' PAGECOLLECTION.Remove uses this reference to drop marks on a removed page, and ToBytes
        ''' uses it to find the page's id. Nothing, or a page outside the tree, is saved as 0 and
        ''' loads back as Nothing.
        ''' </summary>
        Public Property PAGE As PAGE
        Public Property Position As Integer
        Public Property Description As String = ""
        Public Property Destination As String = ""
        Public Property level As Integer
    End Class

    Public Class BOOKMARKCOLLECTION
        Inherits KesCollection(Of BOOKMARK)
        Public Function Add() As BOOKMARK
            Dim b As New BOOKMARK
            List.Add(b)
            Return b
        End Function
        Public Sub Clear()
            List.Clear()
        End Sub
        Public Sub Remove(index As Object)
            ' Accepts either the mark itself, removed by reference and ignored when absent, or a
            ' 1-based index.
            If TypeOf index Is BOOKMARK Then List.Remove(DirectCast(index, BOOKMARK)) Else List.RemoveAt(CInt(index) - 1)
        End Sub
    End Class

    ''' <summary>The file's mark collections by type name ("bookmark", "linksource", "linkdest", "ImageLink"...).</summary>
    Public Class MARKCOLLECTIONS
        Implements IEnumerable
        ''' <summary>
        ''' Keys compare case-insensitively, so "Bookmark" and "bookmark" are the same collection.
        ''' </summary>
        Friend ReadOnly Types As New Dictionary(Of String, BOOKMARKCOLLECTION)(StringComparer.OrdinalIgnoreCase)

        Default Public ReadOnly Property Item(name As String) As BOOKMARKCOLLECTION
            Get
                Dim c As BOOKMARKCOLLECTION = Nothing
                ' Reading an unknown type name creates and stores an empty collection. That raises
                ' Count, and ToBytes then saves the type as an empty <marks> element.
                If Not Types.TryGetValue(name, c) Then
                    c = New BOOKMARKCOLLECTION
                    Types(name) = c
                End If
                Return c
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return Types.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            ' Enumerates a snapshot of the collections only, without their type names.
            Return Types.Values.ToArray().GetEnumerator()
        End Function
    End Class

    ''' <summary>OCR stream holder: Istream is the page's stream that the OCR engine saves to and loads from.</summary>
    Public Class KSTREAM
        Private ReadOnly s As PageStream
        Friend Sub New(stream As PageStream)
            s = stream
        End Sub
        Public ReadOnly Property Istream As Stream
            Get
                ' Every read of Istream rewinds the stream, so the engine always starts at the
                ' beginning. With PageStream, a save that starts at position 0 then replaces the
                ' old data.
                s.Position = 0
                Return s
            End Get
        End Property
    End Class

    ''' <summary>A memory stream that a write from position 0 replaces whole.</summary>
    Public Class PageStream
        Inherits MemoryStream
        Public Overrides Sub Write(buffer() As Byte, offset As Integer, count As Integer)
            ' Truncating on a write at position 0 stops a shorter new save from leaving the tail
            ' of a longer old one. Say 100 bytes are stored and 60 are written from 0: without
            ' SetLength the length would stay 100. Only that first write truncates; later writes
            ' continue after it.
            If Position = 0 Then SetLength(0)
            MyBase.Write(buffer, offset, count)
        End Sub
        Public Overrides Sub WriteByte(value As Byte)
            If Position = 0 Then SetLength(0)
            MyBase.WriteByte(value)
        End Sub
    End Class

    Public Class KESIPAGE
    End Class

    Public Class PAGE
        Inherits KESIPAGE
        ''' <summary>
        ''' Set by PAGECOLLECTION.Insert and IKESIFile.Append, and cleared by Remove. It is Nothing
        ''' for a page that is not in a collection.
        ''' </summary>
        Friend Owner As PAGECOLLECTION
        ''' <summary>
        ''' Nothing means the part is absent, and the Contains properties below test exactly that.
        ''' </summary>
        Friend Rtf, Ascii, Pic, Cpc, Jpeg, Wav As Byte()
        ''' <summary>
        ''' Used as the extension of the temporary file that CopyTextPictureFromPage writes.
        ''' </summary>
        Friend PicExt As String = ".tif"
        ''' <summary>
        ''' One stream per page, shared by every KSTREAM that OCRStream hands out.
        ''' </summary>
        Friend ReadOnly Ocr As New PageStream

        Public Property Name As String = ""
        Public Property Tag As String = ""
        Public Property ContainsOCRInfo As Boolean
        Public Property ContainsOCRInfo2 As Boolean
        Public Property ContainsModifiedOCRInfo As Boolean
        Public Property ContainsColorInfo As Boolean
        Public Property ContainsColorJPEG As Boolean
        Public Property ContainsThumbnail As Boolean
        Public Property Zoom As Integer
        Public Property XCoordinate As Integer
        Public Property YCoordinate As Integer
        Public ReadOnly Property Highlights As New HIGHLIGHTCOLLECTION

        Public ReadOnly Property PageNumber As Integer
            Get
                ' IndexOf searches the list on each call, so the third page gives 3. A detached
                ' page gives 0.
                Return If(Owner Is Nothing, 0, Owner.List.IndexOf(Me) + 1)
            End Get
        End Property

        Public ReadOnly Property SystemIsUsingCPC As Boolean
            Get
                ' Walks from the page to its collection, section and file, and is False if any
                ' link is missing.
                Return Owner IsNot Nothing AndAlso Owner.Section.File IsNot Nothing AndAlso Owner.Section.File.SystemIsUsingCPC
            End Get
        End Property

        Public ReadOnly Property OCRStream As KSTREAM
            Get
                Return New KSTREAM(Ocr)
            End Get
        End Property

        Public ReadOnly Property ContainsRTFText As Boolean
            Get
                Return Rtf IsNot Nothing
            End Get
        End Property
        Public ReadOnly Property ContainsASCIIText As Boolean
            Get
                Return Ascii IsNot Nothing
            End Get
        End Property
        Public ReadOnly Property ContainsTextPicture As Boolean
            Get
                Return Pic IsNot Nothing OrElse Cpc IsNot Nothing
            End Get
        End Property
        Public ReadOnly Property TextPictureIsCPC As Boolean
            Get
                Return Cpc IsNot Nothing
            End Get
        End Property

        Public Property ASCIIText As String
            Get
                ' The setter stores UTF-8 bytes and, unlike CopyASCIITextToPage, leaves Rtf as it
                ' is. Nothing clears the text, while "" stores an empty part.
                Return If(Ascii Is Nothing, "", Encoding.UTF8.GetString(Ascii))
            End Get
            Set(value As String)
                Ascii = If(value Is Nothing, Nothing, Encoding.UTF8.GetBytes(value))
            End Set
        End Property

        Public Sub CopyRTFTextToPage(fileName As String, Optional deleteAfter As Boolean = False)
            Rtf = ReadIn(fileName, deleteAfter)
            Ascii = Nothing ' the page's text is now this RTF; a plain text held before it is stale
        End Sub
        Public Function CopyRTFTextFromPage() As String
            Return WriteOut(Rtf, ".rtf")
        End Function
        Public Sub CopyASCIITextToPage(fileName As String, Optional deleteAfter As Boolean = False)
            Ascii = ReadIn(fileName, deleteAfter)
            Rtf = Nothing ' likewise, an RTF held before this plain text is stale
        End Sub
        Public Function CopyASCIITextFromPage() As String
            Return WriteOut(Ascii, ".txt")
        End Function

        ''' <summary>Stores an image file (TIFF, BMP, JPEG, PNG) as the page picture.</summary>
        Public Sub CopyTextPictureToPage(fileName As String, Optional deleteAfter As Boolean = False)
            Dim ext = Path.GetExtension(LocalPath(fileName))
            Pic = ReadIn(fileName, deleteAfter)
            ' The extension is lowercased, and a file name without one defaults to ".tif".
            PicExt = If(ext = "", ".tif", ext.ToLowerInvariant())
            ' A picture file and a CPC bitmap are kept exclusive, so TextPictureIsCPC becomes
            ' False.
            Cpc = Nothing
            ' Written through to the document's file, as a storage in direct mode is, so a backup
            ' holds the pages put into it even when the program is stopped.
            If Owner IsNot Nothing AndAlso Owner.Section.File IsNot Nothing Then Owner.Section.File.Flush()
        End Sub
        Public Function CopyTextPictureFromPage() As String
            ' CPC bytes are written with a ".png" extension whatever they contain.
            If Pic Is Nothing AndAlso Cpc IsNot Nothing Then Return WriteOut(Cpc, ".png")
            Return WriteOut(Pic, PicExt)
        End Function

        ''' <summary>Stores a picture (Image, image file path or bytes) as the compressed page bitmap.</summary>
        Public Sub CompressCPCTextBitmapFromPicture(picture As Object)
            ' An Image is re-encoded as PNG. A Byte() is kept as the same array, and any other
            ' value is taken as a file path through CStr.
            If TypeOf picture Is System.Drawing.Image Then
                Using ms As New MemoryStream
                    DirectCast(picture, System.Drawing.Image).Save(ms, System.Drawing.Imaging.ImageFormat.Png)
                    Cpc = ms.ToArray()
                End Using
            ElseIf TypeOf picture Is Byte() Then
                Cpc = DirectCast(picture, Byte())
            Else
                Cpc = ReadIn(CStr(picture), False)
            End If
            ' Clears the picture file, so the CPC bitmap becomes the only page picture.
            Pic = Nothing
        End Sub
        Public Function DecompressCPCTextBitmapToPicture() As Object
            If Cpc Is Nothing Then Return Nothing
            ' GDI+ reads a bitmap's data from its stream for the bitmap's whole lifetime, so the
            ' MemoryStream is left open rather than disposed here.
            Return New System.Drawing.Bitmap(New MemoryStream(Cpc))
        End Function

        Public Sub CopyJPEGToPage(width As Integer, height As Integer, fileName As String, Optional deleteAfter As Boolean = False)
            Jpeg = ReadIn(fileName, deleteAfter)
            ' Storing a JPEG turns the flag on; nothing in these members turns it off.
            ContainsColorJPEG = True
        End Sub
        Public Function CopyJPEGFromPage() As String
            Return WriteOut(Jpeg, ".jpg")
        End Function

        Public Sub CopyWAVSoundToPage(fileName As String, Optional deleteAfter As Boolean = False)
            Wav = ReadIn(fileName, deleteAfter)
        End Sub
        Public Function UnpackWAVSoundFromPage() As String
            ' With no sound this returns "" instead of a path. The other From members write an
            ' empty file instead.
            If Wav Is Nothing Then Return ""
            Return WriteOut(Wav, ".wav")
        End Function
    End Class

    Public Class PAGECOLLECTION
        Inherits KesCollection(Of PAGE)
        Friend ReadOnly Section As SECTION

        Friend Sub New(owner As SECTION)
            Section = owner
        End Sub

        ''' <summary>Appends a new empty page and returns it.</summary>
        Public ReadOnly Property Add As PAGE
            Get
                ' Add is a property, so callers use it without parentheses. It appends through
                ' Insert at position Count + 1.
                Return Insert(Nothing, List.Count + 1)
            End Get
        End Property

        ''' <summary>Inserts a new empty page so that it becomes page number index.</summary>
        Public Function Insert(before As Object, index As Object) As PAGE
            Dim pg As New PAGE With {.Owner = Me}
            ' The position is clamped: 0 or less inserts at the front, and anything past Count + 1
            ' appends. With three pages, an index of 10 makes the page the fourth.
            List.Insert(Math.Max(0, Math.Min(List.Count, CInt(index) - 1)), pg)
            Return pg
        End Function

        ''' <summary>Removes page number index together with the marks anchored on it.</summary>
        Public Sub Remove(index As Object)
            ' The page is kept before removal so that marks referring to it can be found
            ' afterwards.
            Dim pg = List(CInt(index) - 1)
            List.RemoveAt(CInt(index) - 1)
            ' The page is detached, so its PageNumber becomes 0 and it no longer reaches the file.
            pg.Owner = Nothing
            Dim f = Section.File
            If f IsNot Nothing Then
                For Each c In f.Marks.Types.Values
                    ' Marks anchored on the removed page are deleted from every mark type.
                    c.List.RemoveAll(Function(b) b.PAGE Is pg)
                Next
            End If
        End Sub

        ''' <summary>Moves page number fromIndex before page number toIndex (numbered before the move).</summary>
        Public Sub MovePage(fromIndex As Object, toIndex As Object)
            Dim pg = List(CInt(fromIndex) - 1)
            List.RemoveAt(CInt(fromIndex) - 1)
            ' With pages A, B, C, D, MovePage(1, 3) removes A, leaving B, C, D, and inserts at
            ' index 3 - 2 = 1, giving B, A, C, D. MovePage(4, 2) removes D and inserts at index 2
            ' - 1 = 1, giving A, D, B, C. Positions are clamped like Insert's.
            List.Insert(Math.Max(0, Math.Min(List.Count, CInt(toIndex) - If(CInt(toIndex) > CInt(fromIndex), 2, 1))), pg)
        End Sub

        Public Function DefaultPropertyItem(index As Object) As PAGE
            ' The same lookup as the 1-based default Item property.
            Return Item(index)
        End Function
    End Class

    Public Class SECTIONCOLLECTION
        Inherits KesCollection(Of SECTION)
        Friend ReadOnly Parent As SECTION
        Friend Sub New(owner As SECTION)
            Parent = owner
        End Sub
        Public Function Add() As SECTION
            ' The new section gets its parent's file, so pages added to it can flush that file and
            ' see its settings.
            Dim s As New SECTION(Parent.File)
            List.Add(s)
            Return s
        End Function
        Public Sub Remove(index As Object)
            List.RemoveAt(CInt(index) - 1)
        End Sub
    End Class

    Public Class SECTION
        Friend File As IKESIFile
        Public Property Name As String = ""
        Public ReadOnly Property Pages As PAGECOLLECTION
        Public ReadOnly Property SubSections As SECTIONCOLLECTION

        Friend Sub New(owner As IKESIFile)
            File = owner
            Pages = New PAGECOLLECTION(Me)
            SubSections = New SECTIONCOLLECTION(Me)
        End Sub
    End Class

    ''' <summary>An encryption scheme as PageManager.EncryptionSchemes and KESIFILE.encryptionScheme give it.</summary>
    Public Class ENCRYPTIONSCHEME
        ''' <summary>
        ''' Fixed descriptive values; Seal and Unseal do not read them.
        ''' </summary>
        Public ReadOnly Property ShortAlgorithmName As String = "KXOR"
        Public ReadOnly Property Name As String = "KES XOR key stream (SHA-256)"
        Public ReadOnly Property KeyLength As Integer = 256
    End Class

    Public Class ENCRYPTIONSCHEMECOLLECTION
        Inherits KesCollection(Of ENCRYPTIONSCHEME)
        Friend Sub New()
            List.Add(New ENCRYPTIONSCHEME)
        End Sub
    End Class

    ''' <summary>The document. KESIFILE and DALNELIOFile are the names the callers use for it.</summary>
    Public Class IKESIFile
        Public Property filename As String = ""
        Public Property TempFileName As String = ""
        Public Property Tag As String = ""
        Public Property HasThumbnails As Boolean
        Public Property SystemIsUsingCPC As Boolean
        Public ReadOnly Property RootSection As SECTION
        Public ReadOnly Property Marks As New MARKCOLLECTIONS
        ''' <summary>
        ''' Set by PageManager.OpenFile and cleared by Close.
        ''' </summary>
        Friend Storage As String = ""      ' the file this object was opened from: Flush writes it
        ''' <summary>
        ''' An empty value means the file is saved unsealed.
        ''' </summary>
        Friend Password As String = ""
        Friend IsDaisy As Boolean
        ''' <summary>
        ''' Ordered name/bytes pairs, where the list position is the image index. AddNamedImage
        ''' accepts duplicate names.
        ''' </summary>
        Friend ReadOnly NamedImages As New List(Of KeyValuePair(Of String, Byte()))
        Friend Diagram, DiagramMap As Byte()

        Public Sub New()
            ' Paths for FindSectionByFullName and FindPageByFullName start with this "Root" name.
            RootSection = New SECTION(Me) With {.Name = "Root"}
        End Sub

        Public ReadOnly Property Bookmarks As BOOKMARKCOLLECTION
            Get
                ' The "bookmark" mark type, created on first access like any MARKCOLLECTIONS
                ' lookup.
                Return Marks("bookmark")
            End Get
        End Property

        Public ReadOnly Property IsUntitled As Boolean
            Get
                Return String.IsNullOrEmpty(filename)
            End Get
        End Property

        Public ReadOnly Property encryptionScheme As ENCRYPTIONSCHEME
            Get
                ' Nothing means unencrypted. Otherwise a new scheme object is returned on each
                ' read.
                Return If(Password = "", Nothing, New ENCRYPTIONSCHEME)
            End Get
        End Property

        ''' <summary>Writes the document to the file it was opened from (or its TempFileName).</summary>
        Public Sub Flush()
            ' Storage comes first and TempFileName second. When both are empty, nothing is written
            ' and no error is raised.
            Dim target = If(Storage <> "", Storage, TempFileName)
            If Not String.IsNullOrEmpty(target) Then WriteTo(target)
        End Sub

        ''' <summary>Writes the document to TempFileName, or to filename when TempFileName is empty.</summary>
        Public Sub SaveFile()
            Dim target = If(String.IsNullOrEmpty(TempFileName), filename, TempFileName)
            ' Unlike Flush, SaveFile throws when it has no target.
            If String.IsNullOrEmpty(target) Then Throw New IOException("SaveFile: no file name")
            WriteTo(target)
        End Sub

        Public Sub Close()
            ' Close only forgets Storage. The contents stay in memory, and a later Flush writes to
            ' TempFileName or does nothing.
            Storage = ""
        End Sub

        ''' <summary>Replaces this document's contents with a copy of source's.</summary>
        Public Sub Copy(source As Object)
            ' A round trip through bytes gives a deep copy that shares no pages or arrays with
            ' source. The password is not part of ToBytes and is therefore not copied.
            LoadBytes(DirectCast(source, IKESIFile).ToBytes())
        End Sub

        ''' <summary>Appends a copy of source's pages, marks and named images.</summary>
        Public Sub Append(source As Object)
            Dim t As New IKESIFile
            ' The source is copied through bytes, so the appended pages and marks are new objects.
            t.LoadBytes(DirectCast(source, IKESIFile).ToBytes())
            For Each pg In t.RootSection.Pages.List
                ' Owner is reset so that PageNumber and Remove work in this file. The copied marks
                ' refer to these same page objects, so their anchors stay correct. Only
                ' root-section pages are moved; the source's sub-sections are not.
                pg.Owner = RootSection.Pages
                RootSection.Pages.List.Add(pg)
            Next
            For Each kv In t.Marks.Types
                Marks(kv.Key).List.AddRange(kv.Value.List)
            Next
            For Each kv In t.NamedImages
                ' An image whose name already exists here, compared case-insensitively, is skipped
                ' and this file's image is kept.
                If GetNamedImageIndex(kv.Key) < 0 Then NamedImages.Add(kv)
            Next
        End Sub

        Public Function AddNamedImage(name As String, fileName As String) As Integer
            ' Returns the new image's 0-based index.
            NamedImages.Add(New KeyValuePair(Of String, Byte())(name, ReadIn(fileName, False)))
            Return NamedImages.Count - 1
        End Function
        Public Function GetNamedImageIndex(name As String) As Integer
            ' -1 when no image has the name.
            Return NamedImages.FindIndex(Function(kv) String.Equals(kv.Key, name, StringComparison.OrdinalIgnoreCase))
        End Function
        ''' <summary>Writes named image number index (0-based) to a temporary file and returns its path.</summary>
        Public Function GetNamedImage(index As Object) As String
            Dim kv = NamedImages(CInt(index))
            ' The temporary file takes its extension from the image name, so "logo.png" gives a
            ' ".png" file and a name without an extension gives none.
            Return WriteOut(kv.Value, Path.GetExtension(LocalPath(kv.Key)))
        End Function

        Public ReadOnly Property HasDiagram As Boolean
            Get
                Return Diagram IsNot Nothing
            End Get
        End Property
        Public ReadOnly Property HasDiagramMap As Boolean
            Get
                Return DiagramMap IsNot Nothing
            End Get
        End Property
        Public Sub SetDiagram(fileName As String, Optional deleteAfter As Boolean = False)
            Diagram = ReadIn(fileName, deleteAfter)
        End Sub
        Public Sub SetDiagramMap(fileName As String, Optional deleteAfter As Boolean = False)
            DiagramMap = ReadIn(fileName, deleteAfter)
        End Sub
        Public Function GetDiagram() As String
            Return WriteOut(Diagram, ".dat")
        End Function
        Public Function GetDiagramMap() As String
            Return WriteOut(DiagramMap, ".xml")
        End Function

        ''' <summary>Finds a section by "Root;Notes" style path, or Nothing.</summary>
        Public Function FindSectionByFullName(fullName As String) As SECTION
            ' "Root;Notes" splits into {"Root", "Notes"}. The first part must match the root's
            ' name, and each later part is looked up case-insensitively among the current
            ' section's sub-sections. The first match wins, and "Root" alone returns the root.
            Dim parts = fullName.Split(";"c)
            If Not String.Equals(parts(0), RootSection.Name, StringComparison.OrdinalIgnoreCase) Then Return Nothing
            Dim s = RootSection
            For i = 1 To parts.Length - 1
                s = s.SubSections.List.Find(Function(x) String.Equals(x.Name, parts(i), StringComparison.OrdinalIgnoreCase))
                If s Is Nothing Then Return Nothing
            Next
            Return s
        End Function

        ''' <summary>Finds a page by "Root;Notes;Note 7" style path, or Nothing.</summary>
        Public Function FindPageByFullName(fullName As String) As PAGE
            Dim full = fullName
            ' The last ";" separates the section path from the page name: "Root;Notes;Note 7"
            ' gives the section "Root;Notes" and the page "Note 7". A name without ";" gives
            ' Nothing.
            Dim cut = full.LastIndexOf(";"c)
            If cut < 0 Then Return Nothing
            Dim s = FindSectionByFullName(full.Substring(0, cut))
            If s Is Nothing Then Return Nothing
            Dim pageName = full.Substring(cut + 1)
            Return s.Pages.List.Find(Function(x) String.Equals(x.Name, pageName, StringComparison.OrdinalIgnoreCase))
        End Function

        ''' <summary>True when page number page (1-based) of a TIFF file has PhotometricInterpretation BlackIsZero.</summary>
        Public Function TIFFBlackIsZero(fileName As String, Optional page As Integer = 1) As Boolean
            Try
                Dim b = System.IO.File.ReadAllBytes(LocalPath(fileName))
                ' "II" at the start marks a little-endian TIFF; anything else is read as
                ' big-endian.
                Dim le = b(0) = AscW("I"c)
                Dim u16 = Function(o As Long) As Integer
                              Return If(le, b(o) Or (CInt(b(o + 1)) << 8), (CInt(b(o)) << 8) Or b(o + 1))
                          End Function
                Dim u32 = Function(o As Long) As Long
                              Return If(le, CLng(u16(o)) Or (CLng(u16(o + 2)) << 16), (CLng(u16(o)) << 16) Or u16(o + 2))
                          End Function
                ' Offset 4 holds the offset of the first image file directory.
                Dim ifd = u32(4)
                For i = 2 To page
                    ' The next-directory offset follows the 2-byte entry count and the 12-byte
                    ' entries. Page 3 therefore follows that link twice, and an offset of 0 means
                    ' there is no such page.
                    ifd = u32(ifd + 2 + 12 * u16(ifd))
                    If ifd = 0 Then Return False
                Next
                For e = 0 To u16(ifd) - 1
                    Dim o = ifd + 2 + 12 * e
                    ' Tag 262 is PhotometricInterpretation. Its SHORT value sits at entry offset
                    ' 8, and 1 means BlackIsZero. A read past the end of the file throws, and the
                    ' Catch turns that into False.
                    If u16(o) = 262 Then Return u16(o + 8) = 1
                Next
            Catch
            End Try
            Return False
        End Function

        ' ---- storage ----

        Friend Sub WriteTo(target As String)
            Dim f = LocalPath(target)
            ' Creates the directory when missing, then writes the ZIP, sealed when Password is
            ' set.
            Dim dir = Path.GetDirectoryName(Path.GetFullPath(f))
            If Not Directory.Exists(dir) Then Directory.CreateDirectory(dir)
            System.IO.File.WriteAllBytes(f, Seal(ToBytes(), Password))
        End Sub

        Private Shared Function Enc(s As String) As String
            If s Is Nothing Then Return ""
            ' A string is Base64-encoded when it holds characters below 32 or surrogates, which
            ' the XML attribute could not hold or would not return exactly. Strings that already
            ' begin with "b64:" are encoded too, so Dec never mistakes plain text for encoded
            ' text.
            If s.StartsWith("b64:") OrElse s.Any(Function(c) AscW(c) < 32 OrElse Char.IsSurrogate(c)) Then
                Return "b64:" & System.Convert.ToBase64String(Encoding.UTF8.GetBytes(s))
            End If
            Return s
        End Function
        Private Shared Function Dec(a As XAttribute) As String
            If a Is Nothing Then Return ""
            ' A missing attribute reads as "".
            If a.Value.StartsWith("b64:") Then Return Encoding.UTF8.GetString(System.Convert.FromBase64String(a.Value.Substring(4)))
            Return a.Value
        End Function

        Friend Function ToBytes() As Byte()
            Dim blobs As New List(Of Byte())
            Dim ids As New Dictionary(Of PAGE, Integer)
            ' blob stores the array and returns an attribute holding its list index, which is also
            ' its entry name "b/<index>". Nothing gives no attribute at all.
            Dim blob = Function(n As String, b As Byte()) As XAttribute
                           If b Is Nothing Then Return Nothing
                           blobs.Add(b)
                           Return New XAttribute(n, blobs.Count - 1)
                       End Function
            ' Flags are written only when true; when absent they read back as 0, which is False.
            Dim flag = Function(n As String, v As Boolean) As XAttribute
                           Return If(v, New XAttribute(n, 1), Nothing)
                       End Function
            Dim secX As Func(Of SECTION, XElement) = Nothing
            secX = Function(s As SECTION) As XElement
                       Dim x As New XElement("section", New XAttribute("name", Enc(s.Name)))
                       For Each pg In s.Pages.List
                           ' Ids count from 1 in depth-first order across all sections. 0 is left
                           ' for marks with no page.
                           ids(pg) = ids.Count + 1
                           Dim px As New XElement("page", New XAttribute("id", ids(pg)), New XAttribute("name", Enc(pg.Name)),
                               New XAttribute("tag", Enc(pg.Tag)), New XAttribute("zoom", pg.Zoom), New XAttribute("x", pg.XCoordinate),
                               New XAttribute("y", pg.YCoordinate), New XAttribute("picext", pg.PicExt),
                               flag("ocrinfo", pg.ContainsOCRInfo), flag("ocrinfo2", pg.ContainsOCRInfo2),
                               flag("ocrmodified", pg.ContainsModifiedOCRInfo), flag("colorinfo", pg.ContainsColorInfo),
                               flag("colorjpeg", pg.ContainsColorJPEG), flag("thumbnail", pg.ContainsThumbnail),
                               blob("rtf", pg.Rtf), blob("text", pg.Ascii), blob("picture", pg.Pic), blob("cpc", pg.Cpc),
                               blob("jpeg", pg.Jpeg), blob("wav", pg.Wav), blob("ocr", If(pg.Ocr.Length > 0, pg.Ocr.ToArray(), Nothing)))
                           For Each h In pg.Highlights.List
                               px.Add(New XElement("highlight", New XAttribute("start", h.Start), New XAttribute("length", h.Length),
                                   New XAttribute("color", h.Color), New XAttribute("tagtype", h.TagType), New XAttribute("topleft", h.TopLeft),
                                   New XAttribute("heightwidth", h.HeightWidth), New XAttribute("heightwidth2", h.HeightWidth2),
                                   New XAttribute("description", Enc(h.Description)), New XAttribute("tag", Enc(h.Tag))))
                           Next
                           x.Add(px)
                       Next
                       For Each ss In s.SubSections.List
                           x.Add(secX(ss))
                       Next
                       Return x
                   End Function
            ' secX(RootSection) runs while the root is built, which fills ids before the marks
            ' loop below needs them.
            Dim root As New XElement("kes", New XAttribute("version", 1), New XAttribute("tag", Enc(Tag)),
                flag("thumbnails", HasThumbnails), flag("daisy", IsDaisy), blob("diagram", Diagram), blob("diagrammap", DiagramMap),
                secX(RootSection))
            For Each kv In Marks.Types
                Dim mx As New XElement("marks", New XAttribute("type", kv.Key))
                For Each b In kv.Value.List
                    Dim pid = 0
                    ' A page that is not in the tree leaves pid at 0.
                    If b.PAGE IsNot Nothing Then ids.TryGetValue(b.PAGE, pid)
                    mx.Add(New XElement("mark", New XAttribute("page", pid), New XAttribute("position", b.Position),
                        New XAttribute("level", b.level), New XAttribute("description", Enc(b.Description)),
                        New XAttribute("destination", Enc(b.Destination))))
                Next
                root.Add(mx)
            Next
            For Each kv In NamedImages
                root.Add(New XElement("image", New XAttribute("name", Enc(kv.Key)), blob("data", kv.Value)))
            Next
            Using ms As New MemoryStream
                ' leaveOpen keeps ms usable after the archive is disposed. Disposal writes the
                ' ZIP's central directory, so ToArray has to come after the inner Using ends.
                Using z As New ZipArchive(ms, ZipArchiveMode.Create, True)
                    Using w As New StreamWriter(z.CreateEntry("kes.xml").Open(), New UTF8Encoding(False))
                        root.Save(w)
                    End Using
                    For i = 0 To blobs.Count - 1
                        Using s = z.CreateEntry("b/" & i).Open()
                            s.Write(blobs(i), 0, blobs(i).Length)
                        End Using
                    Next
                End Using
                Return ms.ToArray()
            End Using
        End Function

        Friend Sub LoadBytes(data As Byte())
            Dim root As XElement
            Dim blobs As New Dictionary(Of String, Byte())
            ' The whole archive is parsed before anything below clears the document, so a bad file
            ' throws and leaves the current contents as they were.
            Using z As New ZipArchive(New MemoryStream(data), ZipArchiveMode.Read)
                Using r As New StreamReader(z.GetEntry("kes.xml").Open(), Encoding.UTF8)
                    root = XElement.Load(r)
                End Using
                For Each e In z.Entries
                    If e.FullName.StartsWith("b/") Then
                        Using s = e.Open(), ms As New MemoryStream
                            s.CopyTo(ms)
                            ' Blobs are keyed by the part of the entry name after "b/", which
                            ' matches the index that ToBytes stored.
                            blobs(e.FullName.Substring(2)) = ms.ToArray()
                        End Using
                    End If
                Next
            End Using
            Dim blob = Function(x As XElement, n As String) As Byte()
                           Dim a = x.Attribute(n)
                           ' A referenced entry that does not exist raises KeyNotFoundException.
                           Return If(a Is Nothing, Nothing, blobs(a.Value))
                       End Function
            Dim int = Function(x As XElement, n As String) As Integer
                          Dim a = x.Attribute(n)
                          ' A missing number reads as 0.
                          Return If(a Is Nothing, 0, CInt(a.Value))
                      End Function
            Dim pages As New Dictionary(Of Integer, PAGE)
            Dim loadSec As Action(Of SECTION, XElement) = Nothing
            loadSec = Sub(s As SECTION, x As XElement)
                          s.Name = Dec(x.Attribute("name"))
                          For Each px In x.Elements("page")
                              ' Pages.Add sets Owner, so each loaded page is attached to its
                              ' section.
                              Dim pg = s.Pages.Add
                              ' Maps each saved id to its new page, so the marks below can be
                              ' reconnected.
                              pages(int(px, "id")) = pg
                              pg.Name = Dec(px.Attribute("name")) : pg.Tag = Dec(px.Attribute("tag"))
                              pg.Zoom = int(px, "zoom") : pg.XCoordinate = int(px, "x") : pg.YCoordinate = int(px, "y")
                              ' A missing attribute gives an empty extension, not ".tif".
                              pg.PicExt = Dec(px.Attribute("picext"))
                              pg.ContainsOCRInfo = int(px, "ocrinfo") = 1 : pg.ContainsOCRInfo2 = int(px, "ocrinfo2") = 1
                              pg.ContainsModifiedOCRInfo = int(px, "ocrmodified") = 1 : pg.ContainsColorInfo = int(px, "colorinfo") = 1
                              pg.ContainsColorJPEG = int(px, "colorjpeg") = 1 : pg.ContainsThumbnail = int(px, "thumbnail") = 1
                              pg.Rtf = blob(px, "rtf") : pg.Ascii = blob(px, "text") : pg.Pic = blob(px, "picture")
                              pg.Cpc = blob(px, "cpc") : pg.Jpeg = blob(px, "jpeg") : pg.Wav = blob(px, "wav")
                              Dim ocr = blob(px, "ocr")
                              ' The write starts at position 0 of a fresh stream and leaves
                              ' Position at the end. KSTREAM rewinds it when it is read.
                              If ocr IsNot Nothing Then pg.Ocr.Write(ocr, 0, ocr.Length)
                              For Each hx In px.Elements("highlight")
                                  Dim h = pg.Highlights.Add()
                                  h.Start = int(hx, "start") : h.Length = int(hx, "length") : h.Color = int(hx, "color")
                                  h.TagType = int(hx, "tagtype") : h.TopLeft = int(hx, "topleft")
                                  h.HeightWidth = int(hx, "heightwidth") : h.HeightWidth2 = int(hx, "heightwidth2")
                                  h.Description = Dec(hx.Attribute("description")) : h.Tag = Dec(hx.Attribute("tag"))
                              Next
                          Next
                          For Each sx In x.Elements("section")
                              ' SubSections.Add passes on the file, so nested pages reach it too.
                              loadSec(s.SubSections.Add(), sx)
                          Next
                      End Sub
            ' Clearing makes the load a replacement. The root's name is set again by loadSec.
            RootSection.Pages.List.Clear()
            RootSection.SubSections.List.Clear()
            Marks.Types.Clear()
            NamedImages.Clear()
            Tag = Dec(root.Attribute("tag"))
            HasThumbnails = int(root, "thumbnails") = 1
            IsDaisy = int(root, "daisy") = 1
            Diagram = blob(root, "diagram") : DiagramMap = blob(root, "diagrammap")
            loadSec(RootSection, root.Element("section"))
            For Each mx In root.Elements("marks")
                Dim c = Marks(mx.Attribute("type").Value)
                For Each bx In mx.Elements("mark")
                    Dim b = c.Add()
                    Dim pg As PAGE = Nothing
                    ' Id 0, or any unknown id, leaves the mark without a page.
                    pages.TryGetValue(int(bx, "page"), pg)
                    b.PAGE = pg : b.Position = int(bx, "position") : b.level = int(bx, "level")
                    b.Description = Dec(bx.Attribute("description")) : b.Destination = Dec(bx.Attribute("destination"))
                Next
            Next
            For Each ix In root.Elements("image")
                NamedImages.Add(New KeyValuePair(Of String, Byte())(Dec(ix.Attribute("name")), blob(ix, "data")))
            Next
        End Sub

        ' ---- password protection ("KXOR") ----

        Private Shared ReadOnly Magic As Byte() = Encoding.ASCII.GetBytes("KESX1")

        Friend Shared Function IsSealed(data As Byte()) As Boolean
            ' A sealed file needs at least the 5-byte magic, a 16-byte salt and a 32-byte check:
            ' 53 bytes.
            Return data.Length >= Magic.Length + 48 AndAlso data.Take(Magic.Length).SequenceEqual(Magic)
        End Function

        Private Shared Function Hash(salt As Byte(), pw As String, extra As Byte()) As Byte()
            Using h = SHA256.Create()
                ' SHA-256 of salt, then the UTF-8 password, then extra. Seal and Unseal use this
                ' both for the password check and for the key stream.
                Return h.ComputeHash(salt.Concat(Encoding.UTF8.GetBytes(pw)).Concat(extra).ToArray())
            End Using
        End Function

        Private Shared Sub XorStream(buf As Byte(), offset As Integer, salt As Byte(), pw As String)
            Dim block As Byte() = Nothing
            For i = offset To buf.Length - 1
                ' Key block n is Hash(salt, pw, n as 8 bytes in the platform's byte order), and
                ' each block covers 32 bytes. Byte 70 past offset uses block 2 at position 6. XOR
                ' is its own inverse, so this routine both seals and unseals.
                Dim k = (i - offset) Mod 32
                If k = 0 Then block = Hash(salt, pw, BitConverter.GetBytes(CLng((i - offset) \ 32)))
                buf(i) = buf(i) Xor block(k)
            Next
        End Sub

        Friend Shared Function Seal(plain As Byte(), pw As String) As Byte()
            ' No password means the ZIP is written unchanged and IsSealed will not match it.
            If String.IsNullOrEmpty(pw) Then Return plain
            ' A new random salt on every save makes the sealed bytes differ each time, even with
            ' the same password.
            Dim salt(15) As Byte
            Using rng = RandomNumberGenerator.Create()
                rng.GetBytes(salt)
            End Using
            ' The 53-byte header (magic, salt, check hash) stays unencrypted; XorStream starts
            ' after it.
            Dim head = Magic.Concat(salt).Concat(Hash(salt, pw, Encoding.ASCII.GetBytes("check"))).ToArray()
            Dim buf = head.Concat(plain).ToArray()
            XorStream(buf, head.Length, salt, pw)
            Return buf
        End Function

        ''' <summary>Decrypts a sealed file; Nothing when the password is wrong.</summary>
        Friend Shared Function Unseal(data As Byte(), pw As String) As Byte()
            Dim salt = data.Skip(Magic.Length).Take(16).ToArray()
            Dim check = data.Skip(Magic.Length + 16).Take(32).ToArray()
            ' The password is checked against the stored hash before decrypting, so a wrong
            ' password gives Nothing instead of garbage.
            If Not Hash(salt, If(pw, ""), Encoding.ASCII.GetBytes("check")).SequenceEqual(check) Then Return Nothing
            ' The payload starts after the 53-byte header, and the key stream is applied from its
            ' first byte, as Seal did.
            Dim buf = data.Skip(Magic.Length + 48).ToArray()
            XorStream(buf, 0, salt, pw)
            Return buf
        End Function
    End Class

    ''' <summary>
    ''' Adds nothing to IKESIFile.
    ''' </summary>
    Public Class DALNELIOFile
        Inherits IKESIFile
    End Class

    Public Class KESIFILE
        Inherits DALNELIOFile
        ''' <summary>Raised by MarkDirty: the file was changed (its tag), so the document holding it needs saving.</summary>
        Public Event Dirtied()
        Public Sub MarkDirty()
            ' MarkDirty only raises the event. It records nothing and saves nothing.
            RaiseEvent Dirtied()
        End Sub
    End Class

End Namespace
