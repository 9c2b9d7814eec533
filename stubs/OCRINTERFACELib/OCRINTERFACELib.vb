' Stands in for the OCR engine library OCRINTERFACELib (PAGE, its image, regions, lines and words
' with their rectangles, the zone template, languages and engines). Recognition hands the page image
' to tesseract (Debian tesseract-ocr, tesseract-ocr-eng) and keeps the words it returns, grouped by
' tesseract's blocks (regions) and lines, with their boxes in image pixels. Auto-rotation asks
' tesseract's orientation detection (osd) for the angle. PDF pages are rendered by pdftoppm
' (poppler-utils) when it is installed. Collections are numbered from 1.
Imports System.Diagnostics
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Globalization
Imports System.IO
Imports System.Text

Namespace OCRINTERFACELib

    Public Class RECTANGLE
        Public Property Left As Integer
        Public Property Top As Integer
        Public Property Right As Integer
        Public Property Bottom As Integer
        Public Sub New()
        End Sub
        Public Sub New(l As Integer, t As Integer, r As Integer, b As Integer)
            Left = l : Top = t : Right = r : Bottom = b
        End Sub
        Public ReadOnly Property Width As Integer
            Get
                Return Right - Left
            End Get
        End Property
        Public ReadOnly Property Height As Integer
            Get
                Return Bottom - Top
            End Get
        End Property
        Friend Sub Grow(r As RECTANGLE)
            Left = Math.Min(Left, r.Left) : Top = Math.Min(Top, r.Top)
            Right = Math.Max(Right, r.Right) : Bottom = Math.Max(Bottom, r.Bottom)
        End Sub
        Friend Function Copy() As RECTANGLE
            Return New RECTANGLE(Left, Top, Right, Bottom)
        End Function
    End Class

    ''' <summary>A collection numbered from 1, as the engine's collections are.</summary>
    Public Class OcrCollection(Of T)
        Implements IEnumerable
        Friend ReadOnly Items As New List(Of T)
        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property
        Default Public ReadOnly Property Item(index As Integer) As T
            Get
                Return Items(index - 1)
            End Get
        End Property
        Public Overridable Sub Remove(index As Integer)
            Items.RemoveAt(index - 1)
        End Sub
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Items.GetEnumerator()
        End Function
    End Class

    Public Class word
        Public Property Text As String = ""
        Public Property Rect As New RECTANGLE()
        ''' <summary>Tesseract's confidence, 0 to 100.</summary>
        Public Property Confidence As Integer = 100
        ''' <summary>The word's box; nKind is accepted (1 = word box).</summary>
        Public Sub GetRect(nKind As Integer, ByRef left As Integer, ByRef top As Integer, ByRef right As Integer, ByRef bottom As Integer)
            left = Rect.Left : top = Rect.Top : right = Rect.Right : bottom = Rect.Bottom
        End Sub
    End Class

    Public Class LINE
        Public Property Rect As New RECTANGLE()
        Public ReadOnly Property Words As New OcrCollection(Of word)
    End Class

    Public Class REGION
        Public Property Rect As New RECTANGLE()
        ''' <summary>The template zone (from 1) the region was recognized in; 0 without a template.</summary>
        Public Property FromArea As Integer
        Public ReadOnly Property Lines As New OcrCollection(Of LINE)
    End Class

    ''' <summary>A zone of the recognition template.</summary>
    Public Class AREA
        Public Property Rect As New RECTANGLE()
        Public Property Style As Integer
    End Class

    Public Class Template
        Inherits OcrCollection(Of AREA)
        ''' <summary>Inserts a zone at position index (1-based; past the end appends).</summary>
        Public Function Add(index As Integer, left As Integer, top As Integer, right As Integer, bottom As Integer) As AREA
            Dim a As New AREA With {.Rect = New RECTANGLE(left, top, right, bottom)}
            Items.Insert(Math.Max(0, Math.Min(Items.Count, index - 1)), a)
            Return a
        End Function
        Public Sub Clear()
            Items.Clear()
        End Sub
    End Class

    Public Class IDeskewInfo
        Public Property TanAngle As Double
    End Class

    ''' <summary>The page image the engine works on.</summary>
    Public Class OCRIMAGE
        Friend Bitmap As Bitmap
        Friend Page As PAGE
        ''' <summary>The picture itself (a System.Drawing.Bitmap).</summary>
        Public ReadOnly Property Picture As Object
            Get
                Return Bitmap
            End Get
        End Property
        Public ReadOnly Property Width As Integer
            Get
                Return If(Bitmap Is Nothing, 0, Bitmap.Width)
            End Get
        End Property
        Public ReadOnly Property Height As Integer
            Get
                Return If(Bitmap Is Nothing, 0, Bitmap.Height)
            End Get
        End Property
        ''' <summary>Loads page pageNumber (from 1) of an image file (TIFF pages, or a PDF page).</summary>
        Public Sub LoadImage(fileName As String, Optional fileType As Integer = 1, Optional pageNumber As Integer = 1)
            Dim ask As Func(Of Boolean, String) = Nothing
            If Page IsNot Nothing AndAlso Page.Owner IsNot Nothing AndAlso Page.Owner.Control IsNot Nothing Then ask = AddressOf Page.Owner.Control.AskPdfPassword
            Bitmap = Tesseract.LoadPage(fileName, Math.Max(1, pageNumber), ask)
        End Sub
        Public Sub SaveImage(fileName As String)
            Bitmap.Save(fileName, If(fileName.ToLowerInvariant().EndsWith(".png"), ImageFormat.Png, ImageFormat.Tiff))
        End Sub
        Public Sub SaveBWImage(fileName As String)
            SaveImage(fileName)
        End Sub
    End Class

    ''' <summary>
    ''' One page of the engine. Recognize fills Regions (lines, words) from the image; the
    ''' Async... calls do the work away from the UI thread and raise the control's done events.
    ''' TasksToDo bits: 1 auto-rotate, 2 deskew, 8 locate the zones; any other bit asks for recognition.
    ''' </summary>
    Public Class PAGE
        Friend Owner As PAGECOLLECTION
        Public ReadOnly Property Image As OCRIMAGE

        Public Sub New()
            Image = New OCRIMAGE With {.Page = Me}
        End Sub
        Public ReadOnly Property Regions As New OcrCollection(Of REGION)
        ''' <summary>The image's width in pixels.</summary>
        Public ReadOnly Property Width As Integer
            Get
                Return Image.Width
            End Get
        End Property
        Public ReadOnly Property Template As New OCRINTERFACELib.Template()
        Public ReadOnly Property Graphics As New OcrCollection(Of RECTANGLE)
        Public ReadOnly Property DeskewInfo As New IDeskewInfo()
        Public Property TasksToDo As Integer = 12
        Public Property IdentifyTables As Boolean
        Public Property PDFHandling As Integer
        Public Property RTFFormat As Integer
        ''' <summary>0 after a successful call, otherwise an error number.</summary>
        Public Property [Error] As Integer
        ''' <summary>Degrees the last auto-rotation turned the image clockwise.</summary>
        Public Property RotationAngle As Integer

        ''' <summary>The word at (x, y) in image pixels, or Nothing.</summary>
        Public Function GetWordXY(x As Integer, y As Integer) As word
            [Error] = 0
            For Each w In AllWords()
                If x >= w.Rect.Left AndAlso x <= w.Rect.Right AndAlso y >= w.Rect.Top AndAlso y <= w.Rect.Bottom Then Return w
            Next
            Return Nothing
        End Function

        ''' <summary>The n-th word of the page (from 1), in region, line and word order.</summary>
        Public Function GetWordN(n As Integer) As word
            Dim all = AllWords()
            If n < 1 OrElse n > all.Count Then Return Nothing
            Return all(n - 1)
        End Function

        ''' <summary>The position (from 1) of the word on the page, 0 when it is not there.</summary>
        Public Function GetIndexOfWord(w As Object) As Integer
            Return AllWords().IndexOf(TryCast(w, word)) + 1
        End Function

        Public ReadOnly Property WordCount As Integer
            Get
                Return AllWords().Count
            End Get
        End Property

        Friend Function AllWords() As List(Of word)
            Dim all As New List(Of word)
            For Each r As REGION In Regions
                For Each l As LINE In r.Lines
                    For Each w As word In l.Words
                        all.Add(w)
                    Next
                Next
            Next
            Return all
        End Function

        ''' <summary>The text: words joined by spaces, a line break after each line, a blank line between regions.</summary>
        Public ReadOnly Property Text As String
            Get
                Dim sb As New StringBuilder()
                For Each r As REGION In Regions
                    If sb.Length > 0 Then sb.Append(vbCrLf)
                    For Each l As LINE In r.Lines
                        sb.Append(String.Join(" ", l.Words.Items.Select(Function(w) w.Text))).Append(vbCrLf)
                    Next
                Next
                Return sb.ToString()
            End Get
        End Property

        Public ReadOnly Property RTFText As String
            Get
                Dim sb As New StringBuilder("{\rtf1\ansi\deff0{\fonttbl{\f0 Times New Roman;}}\f0\fs24 ")
                For Each ch In Text.Replace(vbCrLf, vbLf)
                    Select Case ch
                        Case ChrW(10) : sb.Append("\par ")
                        Case "\"c, "{"c, "}"c : sb.Append("\"c).Append(ch)
                        Case Else
                            If AscW(ch) > 127 Then sb.Append("\u").Append(AscW(ch)).Append("?"c) Else sb.Append(ch)
                    End Select
                Next
                Return sb.Append("}").ToString()
            End Get
        End Property

        ''' <summary>Characters, and those of words tesseract is less than 60% sure of as suspect.</summary>
        Public Sub GetStatistics(ByRef characters As Integer, ByRef illegible As Integer, ByRef suspect As Integer, ByRef broken As Integer, ByRef touched As Integer)
            characters = 0 : illegible = 0 : suspect = 0 : broken = 0 : touched = 0
            For Each w In AllWords()
                characters += w.Text.Length
                If w.Confidence < 60 Then suspect += w.Text.Length
            Next
        End Sub

        ''' <summary>Turns the image upright as tesseract's orientation detection advises; returns the angle.</summary>
        Public Function AutoRotate() As Integer
            Dim angle = Tesseract.Orientation(Image.Bitmap)
            If angle <> 0 Then
                Image.Bitmap.RotateFlip(If(angle = 90, RotateFlipType.Rotate90FlipNone, If(angle = 180, RotateFlipType.Rotate180FlipNone, RotateFlipType.Rotate270FlipNone)))
            End If
            RotationAngle = angle
            Return angle
        End Function

        Public Function Recognize() As Boolean
            Dim langs = If(Owner IsNot Nothing AndAlso Owner.Control IsNot Nothing, Owner.Control.LanguageCodes(), "eng")
            Dim ok = Tesseract.Recognize(Image.Bitmap, langs, Me)
            [Error] = If(ok, 0, 1)
            Return ok
        End Function

        Public Sub AsyncRecognize()
            Owner.Control.Run(Me, 2)
        End Sub

        Public Sub AsyncAutoRotate()
            Owner.Control.Run(Me, 1)
        End Sub

        Public Sub AsyncMultipleTasks()
            Owner.Control.Run(Me, 3)
        End Sub

        ''' <summary>Writes the recognition results to the stream, then the image (PNG) after the line "I length xdpi ydpi".</summary>
        Public Sub SaveToStream(stream As Object)
            Dim s = DirectCast(stream, Stream)
            Dim sb As New StringBuilder("WOCR1" & vbLf)
            Dim r4 = Function(r As RECTANGLE) String.Format(CultureInfo.InvariantCulture, "{0} {1} {2} {3}", r.Left, r.Top, r.Right, r.Bottom)
            sb.AppendFormat(CultureInfo.InvariantCulture, "P {0} {1}", RotationAngle, DeskewInfo.TanAngle).Append(vbLf)
            For Each r As REGION In Regions
                sb.Append("R ").Append(r4(r.Rect)).Append(" "c).Append(r.FromArea).Append(vbLf)
                For Each l As LINE In r.Lines
                    sb.Append("L ").Append(r4(l.Rect)).Append(vbLf)
                    For Each w As word In l.Words
                        sb.Append("W ").Append(r4(w.Rect)).Append(" "c).Append(w.Confidence).Append(" "c).Append(w.Text).Append(vbLf)
                    Next
                Next
            Next
            For Each a As AREA In Template
                sb.Append("A ").Append(r4(a.Rect)).Append(" "c).Append(a.Style).Append(vbLf)
            Next
            For Each g As RECTANGLE In Graphics
                sb.Append("G ").Append(r4(g)).Append(vbLf)
            Next
            Dim png As New MemoryStream()
            If Image.Bitmap IsNot Nothing Then Image.Bitmap.Save(png, ImageFormat.Png) : sb.AppendFormat(CultureInfo.InvariantCulture, "I {0} {1} {2}", png.Length, Image.Bitmap.HorizontalResolution, Image.Bitmap.VerticalResolution).Append(vbLf)
            Dim bytes = Encoding.UTF8.GetBytes(sb.ToString())
            s.Write(bytes, 0, bytes.Length)
            png.WriteTo(s)
            s.Flush()
        End Sub

        Friend Sub LoadFromStream(s As Stream)
            Dim all As New MemoryStream()
            s.CopyTo(all)
            Dim bytes = all.ToArray(), textEnd = 0
            Do While textEnd < bytes.Length
                Dim nl = Array.IndexOf(bytes, CByte(10), textEnd)
                If nl < 0 Then nl = bytes.Length - 1
                If textEnd + 1 < bytes.Length AndAlso bytes(textEnd) = AscW("I"c) AndAlso bytes(textEnd + 1) = 32 Then
                    Using ms As New MemoryStream(bytes, nl + 1, bytes.Length - nl - 1), img = Drawing.Image.FromStream(ms)
                        Image.Bitmap = New Bitmap(img)
                    End Using
                    Dim f = Encoding.UTF8.GetString(bytes, textEnd, nl - textEnd).Split(" "c) ' the resolution, which the PNG loses under Mono
                    If f.Length > 3 AndAlso f(2) <> "0" Then Image.Bitmap.SetResolution(Single.Parse(f(2), CultureInfo.InvariantCulture), Single.Parse(f(3), CultureInfo.InvariantCulture))
                    Exit Do
                End If
                textEnd = nl + 1
            Loop
            Dim text = Encoding.UTF8.GetString(bytes, 0, Math.Min(textEnd, bytes.Length))
            Regions.Items.Clear() : Template.Items.Clear() : Graphics.Items.Clear()
            Dim region As REGION = Nothing, line As LINE = Nothing
            For Each ln In text.Split(ChrW(10))
                Dim f = ln.Split(" "c)
                If f.Length < 3 Then Continue For
                Dim n = Function(i As Integer) Integer.Parse(f(i), CultureInfo.InvariantCulture)
                Dim rect = Function() If(f.Length >= 5, New RECTANGLE(n(1), n(2), n(3), n(4)), New RECTANGLE())
                Select Case f(0)
                    Case "P" : RotationAngle = n(1) : DeskewInfo.TanAngle = Double.Parse(f(2), CultureInfo.InvariantCulture)
                    Case "R" : region = New REGION With {.Rect = rect(), .FromArea = If(f.Length > 5, n(5), 0)} : Regions.Items.Add(region)
                    Case "L" : line = New LINE With {.Rect = rect()} : region.Lines.Items.Add(line)
                    Case "W" : line.Words.Items.Add(New word With {.Rect = rect(), .Confidence = n(5), .Text = String.Join(" ", f.Skip(6))})
                    Case "A" : Template.Items.Add(New AREA With {.Rect = rect(), .Style = n(5)})
                    Case "G" : Graphics.Items.Add(rect())
                End Select
            Next
        End Sub
    End Class

    Public Class PAGECOLLECTION
        Inherits OcrCollection(Of PAGE)
        Friend Control As AxOCRINTERFACELib.AxOCRInterface

        ''' <summary>Adds an empty page at position index (from 1).</summary>
        Public Function Add(index As Integer) As PAGE
            Dim p As New PAGE With {.Owner = Me}
            Items.Insert(Math.Max(0, Math.Min(Items.Count, index - 1)), p)
            Return p
        End Function

        ''' <summary>Adds a page holding the results SaveToStream wrote.</summary>
        Public Function AddFromStream(index As Integer, stream As Object) As PAGE
            Dim p = Add(index)
            p.LoadFromStream(DirectCast(stream, Stream))
            Return p
        End Function
    End Class

    Public Class LANGUAGE
        Public Property EnglishName As String
        Public Property Enabled As Boolean
        ''' <summary>Tesseract's language code, e.g. "eng".</summary>
        Public Property Code As String
    End Class

    Public Class LANGUAGECOLLECTION
        Inherits OcrCollection(Of LANGUAGE)
    End Class

    Public Class ENGINE
        Public Property Name As String = "Tesseract"
        Public Function IsRecognizableFile(fileName As String) As Boolean
            Try
                Return Tesseract.CountPages(fileName) > 0
            Catch ex As Exception
                Return False
            End Try
        End Function
    End Class

    Public Class ENGINECOLLECTION
        Inherits OcrCollection(Of ENGINE)
        Public Property Selected As Integer = 1
    End Class

    ''' <summary>Runs tesseract and the helpers; all calls block.</summary>
    Friend Module Tesseract
        Friend Function Find(exe As String) As String
            For Each d In If(Environment.GetEnvironmentVariable("PATH"), "/usr/bin:/bin").Split(Path.PathSeparator)
                If d <> "" AndAlso File.Exists(Path.Combine(d, exe)) Then Return Path.Combine(d, exe)
            Next
            Return Nothing
        End Function

        Friend Function Run(exe As String, args As String) As String
            Dim psi As New ProcessStartInfo(exe, args) With {.UseShellExecute = False, .RedirectStandardOutput = True,
                .RedirectStandardError = True, .CreateNoWindow = True, .StandardOutputEncoding = Encoding.UTF8}
            Using p = Process.Start(psi)
                Dim err = p.StandardError.ReadToEndAsync()
                Dim out = p.StandardOutput.ReadToEnd()
                p.WaitForExit()
                Return out
            End Using
        End Function

        Private Function TempPng(bmp As Bitmap) As String
            Dim f = Path.Combine(Path.GetTempPath(), "wocr" & Guid.NewGuid().ToString("N") & ".png")
            bmp.Save(f, ImageFormat.Png)
            Return f
        End Function

        ''' <summary>Installed tesseract languages, "osd" left out.</summary>
        Friend Function InstalledLanguages() As List(Of String)
            Dim list As New List(Of String)
            Dim exe = Find("tesseract")
            If exe IsNot Nothing Then
                For Each l In Run(exe, "--list-langs").Split(ChrW(10)).Skip(1)
                    l = l.Trim()
                    If l <> "" AndAlso l <> "osd" Then list.Add(l)
                Next
            End If
            If list.Count = 0 Then list.Add("eng")
            Return list
        End Function

        Friend Function EnglishName(code As String) As String
            For Each c In CultureInfo.GetCultures(CultureTypes.NeutralCultures)
                If c.ThreeLetterISOLanguageName = code OrElse (code = "fra" AndAlso c.Name = "fr") OrElse (code = "deu" AndAlso c.Name = "de") OrElse (code = "nld" AndAlso c.Name = "nl") Then Return c.EnglishName
            Next
            Return code
        End Function

        Friend Function CountPages(fileName As String) As Integer
            If fileName.ToLowerInvariant().EndsWith(".pdf") Then
                Dim info = Find("pdfinfo")
                If info Is Nothing Then Return 0
                For Each l In Run(info, """" & fileName & """").Split(ChrW(10))
                    If l.StartsWith("Pages:") Then Return Integer.Parse(l.Substring(6).Trim())
                Next
                Return 0
            End If
            ' Read through File, as the program's "\" paths reach files only that way.
            Using img = Drawing.Image.FromStream(New MemoryStream(File.ReadAllBytes(fileName)))
                Return img.GetFrameCount(FrameDimension.Page)
            End Using
        End Function

        ''' <summary>
        ''' Loads one page. A PDF page is rendered at 300 dpi by pdftoppm; for a PDF that is locked,
        ''' askPassword(retry) is asked for the password until it gives one that opens it or none.
        ''' </summary>
        Friend Function LoadPage(fileName As String, pageNumber As Integer, Optional askPassword As Func(Of Boolean, String) = Nothing) As Bitmap
            If fileName.ToLowerInvariant().EndsWith(".pdf") Then
                Dim exe = Find("pdftoppm")
                If exe Is Nothing Then Throw New NotSupportedException("pdftoppm (poppler-utils) is not installed")
                Dim prefix = Path.Combine(Path.GetTempPath(), "wocr" & Guid.NewGuid().ToString("N"))
                Dim pw = "", retry = False
                Do
                    Run(exe, String.Format("{3}-r 300 -f {0} -l {0} -singlefile -png ""{1}"" ""{2}""", pageNumber, fileName, prefix, PasswordOption(pw)))
                    If File.Exists(prefix & ".png") OrElse askPassword Is Nothing OrElse Not Locked(fileName, pw) Then Exit Do
                    pw = askPassword(retry)
                    retry = True
                Loop While pw IsNot Nothing
                Using img = Drawing.Image.FromFile(prefix & ".png")
                    LoadPage = New Bitmap(img)
                End Using
                File.Delete(prefix & ".png")
                Return LoadPage
            End If
            Using img = Drawing.Image.FromStream(New MemoryStream(File.ReadAllBytes(fileName)))
                If img.GetFrameCount(FrameDimension.Page) >= pageNumber Then img.SelectActiveFrame(FrameDimension.Page, pageNumber - 1)
                LoadPage = New Bitmap(img)
                If img.HorizontalResolution > 0 Then LoadPage.SetResolution(img.HorizontalResolution, img.VerticalResolution) ' which the copy drops under Mono
                Return LoadPage
            End Using
        End Function

        Private Function PasswordOption(password As String) As String
            Return If(String.IsNullOrEmpty(password), "", "-upw """ & password.Replace("""", "") & """ ")
        End Function

        ''' <summary>The PDF asks for a password that the one given does not answer.</summary>
        Private Function Locked(fileName As String, password As String) As Boolean
            Dim info = Find("pdfinfo")
            If info Is Nothing Then Return False
            Dim psi As New ProcessStartInfo(info, PasswordOption(password) & """" & fileName & """") With {
                .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True, .CreateNoWindow = True}
            Using p = Process.Start(psi)
                Dim out = p.StandardOutput.ReadToEndAsync()
                Dim err = p.StandardError.ReadToEnd()
                p.WaitForExit()
                Return err.IndexOf("password", StringComparison.OrdinalIgnoreCase) >= 0
            End Using
        End Function

        ''' <summary>Degrees (0, 90, 180, 270) to turn the image clockwise so that its text stands upright.</summary>
        Friend Function Orientation(bmp As Bitmap) As Integer
            Dim exe = Find("tesseract")
            If exe Is Nothing OrElse bmp Is Nothing Then Return 0
            Dim f = TempPng(bmp)
            Try
                For Each l In Run(exe, """" & f & """ stdout --psm 0").Split(ChrW(10))
                    If l.StartsWith("Rotate:") Then Return Integer.Parse(l.Substring(7).Trim()) Mod 360
                Next
            Catch ex As Exception
            Finally
                File.Delete(f)
            End Try
            Return 0
        End Function

        ''' <summary>
        ''' Recognizes the image into the page's regions, lines and words. With template zones, each
        ''' zone is recognized alone and its regions carry its number in FromArea.
        ''' </summary>
        Friend Function Recognize(bmp As Bitmap, languages As String, page As PAGE) As Boolean
            page.Regions.Items.Clear()
            If Find("tesseract") Is Nothing OrElse bmp Is Nothing Then Return False
            ' Locating (task 8) lays the page out anew: tesseract's blocks become the template's zones.
            Dim locate = (page.TasksToDo And 8) <> 0
            If locate Then page.Template.Clear()
            If page.Template.Count = 0 Then
                Dim found = RecognizeInto(bmp, languages, page, 0, 0, 0)
                If locate Then
                    For Each r As REGION In page.Regions
                        page.Template.Items.Add(New AREA With {.Rect = r.Rect.Copy()})
                        r.FromArea = page.Template.Count
                    Next
                End If
                Return found
            End If
            Dim ok = True
            For i = 1 To page.Template.Count
                Dim r = page.Template(i).Rect
                Dim area = Drawing.Rectangle.Intersect(New Drawing.Rectangle(0, 0, bmp.Width, bmp.Height), Drawing.Rectangle.FromLTRB(r.Left, r.Top, r.Right, r.Bottom))
                If area.Width < 2 OrElse area.Height < 2 Then Continue For
                Using crop = bmp.Clone(area, bmp.PixelFormat)
                    ok = RecognizeInto(crop, languages, page, area.X, area.Y, i) AndAlso ok
                End Using
            Next
            Return ok
        End Function

        Private Function RecognizeInto(bmp As Bitmap, languages As String, page As PAGE, dx As Integer, dy As Integer, fromArea As Integer) As Boolean
            Dim exe = Find("tesseract")
            Dim f = TempPng(bmp)
            Dim tsv As String
            Try
                tsv = Run(exe, String.Format("""{0}"" stdout -l {1} tsv", f, languages))
            Finally
                File.Delete(f)
            End Try
            Dim region As REGION = Nothing, line As LINE = Nothing
            Dim lastBlock = "", lastLine = ""
            For Each row In tsv.Split(ChrW(10)).Skip(1)
                Dim c = row.TrimEnd(ChrW(13)).Split(ChrW(9))
                If c.Length < 12 OrElse c(0) <> "5" OrElse c(11).Trim() = "" Then Continue For
                Dim l = Integer.Parse(c(6)) + dx, t = Integer.Parse(c(7)) + dy
                Dim rect As New RECTANGLE(l, t, l + Integer.Parse(c(8)), t + Integer.Parse(c(9)))
                Dim block = c(1) & "." & c(2), lineKey = block & "." & c(3) & "." & c(4)
                If region Is Nothing OrElse block <> lastBlock Then
                    region = New REGION With {.Rect = rect.Copy(), .FromArea = fromArea} : page.Regions.Items.Add(region) : lastBlock = block : lastLine = ""
                End If
                If line Is Nothing OrElse lineKey <> lastLine Then
                    line = New LINE With {.Rect = rect.Copy()} : region.Lines.Items.Add(line) : lastLine = lineKey
                End If
                region.Rect.Grow(rect) : line.Rect.Grow(rect)
                Dim conf As Double
                Double.TryParse(c(10), NumberStyles.Float, CultureInfo.InvariantCulture, conf)
                line.Words.Items.Add(New word With {.Rect = rect, .Text = c(11).Trim(), .Confidence = CInt(Math.Max(0, conf))})
            Next
            Return True
        End Function
    End Module

End Namespace
