' Stands in for the lexical ActiveX control (LEXICALINTERFACELib, AxLEXICALINTERFACELib.AxLexicalInterface)
' that gives definitions as formatted tokens and synonyms by meaning, and for the image processor
' ActiveX control (IMAGEPROCESSORLib, AxIMAGEPROCESSORLib.AxImageProcessor). Definitions and synonyms
' come from WordNet whatever database is named. Tokens: the headword with its syllables (style 0),
' then per part of speech its name (style 1) and each sense's number (style 5, on a new line) and
' gloss (style 6). The image processor's filters are plain threshold filters run with System.Drawing.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Imaging
Imports DICTIONARYLib
Imports BitMiracle.LibTiff.Classic

Namespace LEXICALINTERFACELib

    ''' <summary>A collection numbered from 1.</summary>
    Public Class LexCollection(Of T)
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
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Items.GetEnumerator()
        End Function
    End Class

    Public Class TOKEN
        Public Property text As String = ""
        ''' <summary>0 headword, 1 part of speech, 5 sense number, 6 gloss.</summary>
        Public Property style As Integer
        Public Property Attributes As Integer
        ''' <summary>1 new line before, 2 a space before.</summary>
        Public Property BreakFlags As Integer
    End Class

    Public Class ENTRY
        Public ReadOnly Property Tokens As New LexCollection(Of TOKEN)
        Public ReadOnly Property TokenCount As Integer
            Get
                Return Tokens.Count
            End Get
        End Property
    End Class

    Public Class ENTRIES
        Public ReadOnly Property Entries As New LexCollection(Of ENTRY)
        Public ReadOnly Property EntryCount As Integer
            Get
                Return Entries.Count
            End Get
        End Property
    End Class

    Public Class SYNONYM
        Public Property PrimaryText As String = ""
    End Class

    Public Class MEANING
        ''' <summary>The meaning's gloss.</summary>
        Public Property PrimaryText As String = ""
        Public ReadOnly Property Synonyms As New LexCollection(Of SYNONYM)
        Public ReadOnly Property SynonymCount As Integer
            Get
                Return Synonyms.Count
            End Get
        End Property
    End Class

    Public Class SYNONYMS
        Public ReadOnly Property Meanings As New LexCollection(Of MEANING)
        Public ReadOnly Property MeaningCount As Integer
            Get
                Return Meanings.Count
            End Get
        End Property
    End Class

End Namespace

Namespace AxLEXICALINTERFACELib

    ''' <summary>
    ''' Derives from plain Control rather than AxHost, so no ActiveX control is created or hosted,
    ''' and GetDefinition and GetSynonyms below run in managed code.
    ''' </summary>
    <DesignerCategory("Code")>
    Public Class AxLexicalInterface
        Inherits Control
        Implements ISupportInitialize

        ''' <summary>
        ''' AxHost applies the state assigned to OcxState to the ActiveX control it hosts; in this
        ''' stub the value is only stored, and nothing reads it.
        ''' </summary>
        Public Property OcxState As AxHost.State
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Public Property DefinitionDatabase As String = ""
        Public Property SynonymDatabase As String = ""

        ''' <summary>One entry for the word (none when WordNet does not know it).</summary>
        Public Function GetDefinition(word As String) As LEXICALINTERFACELib.ENTRIES
            Dim result As New LEXICALINTERFACELib.ENTRIES()
            Dim parts = WordNet.Overview(word)
            If parts.Count = 0 Then Return result
            Dim e As New LEXICALINTERFACELib.ENTRY()
            Dim add = Sub(text As String, style As Integer, breaks As Integer) e.Tokens.Items.Add(New LEXICALINTERFACELib.TOKEN With {.text = text, .style = style, .BreakFlags = breaks})
            add(WordNet.Syllabify(word.Trim()), 0, 0)
            For Each p In parts
                add(p.Abbreviation, 1, If(e.Tokens.Count = 1, 2, 1))
                Dim n = 0
                For Each s In p.Senses
                    n += 1
                    add(n & ".", 5, 1)
                    add(s.Gloss, 6, 2)
                Next
            Next
            result.Entries.Items.Add(e)
            Return result
        End Function

        ''' <summary>One meaning per WordNet sense that has other words; its synonyms are those words.</summary>
        Public Function GetSynonyms(word As String) As LEXICALINTERFACELib.SYNONYMS
            Dim result As New LEXICALINTERFACELib.SYNONYMS()
            For Each p In WordNet.Overview(word)
                For Each s In p.Senses
                    Dim m As New LEXICALINTERFACELib.MEANING With {.PrimaryText = s.Gloss}
                    For Each l In s.Lemmas
                        If Not String.Equals(l, word.Trim(), StringComparison.OrdinalIgnoreCase) Then m.Synonyms.Items.Add(New LEXICALINTERFACELib.SYNONYM With {.PrimaryText = l})
                    Next
                    If m.SynonymCount > 0 Then result.Meanings.Items.Add(m)
                Next
            Next
            Return result
        End Function
    End Class

End Namespace

Namespace IMAGEPROCESSORLib

    ''' <summary>
    ''' A filter: threshold to black and white. Parameter("Threshold") (a percentage of white; without it 128 of 255) sets the
    ''' level; "Block" filters compare each pixel with the mean of its 15-pixel block instead.
    ''' </summary>
    Public Class AUTOMATIONFILTER
        Private ReadOnly m_params As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        Private m_result As Bitmap
        Private m_resolution As SizeF ' of the page given, which the result keeps
        Public ReadOnly Property Name As String

        Friend Sub New(name As String)
            Me.Name = name
        End Sub

        Public Property Parameter(key As String) As Object
            Get
                Dim v As Object = Nothing
                Return If(m_params.TryGetValue(key, v), v, Nothing)
            End Get
            Set(value As Object)
                m_params(key) = value
            End Set
        End Property

        ''' <summary>Applies the filter to page pageNumber (from 1) of an image file.</summary>
        Public Function ProcessFilePage(fileName As String, pageNumber As Integer) As Boolean
            Using img = Image.FromFile(fileName)
                If img.GetFrameCount(FrameDimension.Page) >= pageNumber AndAlso pageNumber > 1 Then img.SelectActiveFrame(FrameDimension.Page, pageNumber - 1)
                Using page As New Bitmap(img)
                    ' The colour-splitting filter also keeps the colour page, in Parameter("FileName").
                    Dim colorFile = TryCast(Parameter("FileName"), String)
                    If Name = "SplitColor" AndAlso Not String.IsNullOrEmpty(colorFile) Then
                        page.Save(colorFile, If(colorFile.ToLowerInvariant().EndsWith(".jpg"), ImageFormat.Jpeg, ImageFormat.Tiff))
                    End If
                    m_result = Threshold(page)
                    m_resolution = New SizeF(img.HorizontalResolution, img.VerticalResolution)
                End Using
            End Using
            Return True
        End Function

        Public Function SaveResult(fileName As String) As Boolean
            If m_result Is Nothing Then Return False
            Using copy As New Bitmap(m_result) ' libgdiplus cannot write a 1 bpp TIFF
                TiffFile.Save(copy, fileName, m_resolution)
            End Using
            Return True
        End Function

        ''' <summary>Black and white (1 bpp) result of the filter.</summary>
        Private Function Threshold(src As Bitmap) As Bitmap
            Dim level = 128
            If Parameter("Threshold") IsNot Nothing Then level = CInt(Parameter("Threshold")) * 255 \ 100
            Dim w = src.Width, h = src.Height
            Dim bmp = src.Clone(New Rectangle(0, 0, w, h), PixelFormat.Format32bppArgb)
            Dim data = bmp.LockBits(New Rectangle(0, 0, w, h), ImageLockMode.ReadOnly, PixelFormat.Format32bppArgb)
            Dim px(data.Stride * h - 1) As Byte
            Runtime.InteropServices.Marshal.Copy(data.Scan0, px, 0, px.Length)
            bmp.UnlockBits(data)
            Dim gray(w * h - 1) As Integer
            For y = 0 To h - 1
                For x = 0 To w - 1
                    Dim o = y * data.Stride + x * 4
                    gray(y * w + x) = (px(o + 2) * 30 + px(o + 1) * 59 + px(o) * 11) \ 100
                Next
            Next
            Dim mean(w * h - 1) As Integer
            If Name = "Block" Then
                Dim B = 15
                For by = 0 To h - 1 Step B
                    For bx = 0 To w - 1 Step B
                        Dim sum = 0L, n = 0
                        For yy = by To Math.Min(h - 1, by + B - 1)
                            For xx = bx To Math.Min(w - 1, bx + B - 1)
                                sum += gray(yy * w + xx) : n += 1
                            Next
                        Next
                        For yy = by To Math.Min(h - 1, by + B - 1)
                            For xx = bx To Math.Min(w - 1, bx + B - 1)
                                mean(yy * w + xx) = CInt(sum \ n) - 10
                            Next
                        Next
                    Next
                Next
            End If
            Dim result As New Bitmap(w, h, PixelFormat.Format1bppIndexed)
            Dim rd = result.LockBits(New Rectangle(0, 0, w, h), ImageLockMode.WriteOnly, PixelFormat.Format1bppIndexed)
            Dim bits(rd.Stride * h - 1) As Byte
            For y = 0 To h - 1
                For x = 0 To w - 1
                    Dim t = If(Name = "Block", Math.Min(level, mean(y * w + x)), level)
                    If gray(y * w + x) >= t Then bits(y * rd.Stride + (x >> 3)) = bits(y * rd.Stride + (x >> 3)) Or CByte(&H80 >> (x And 7))
                Next
            Next
            Runtime.InteropServices.Marshal.Copy(bits, 0, rd.Scan0, bits.Length)
            result.UnlockBits(rd)
            bmp.Dispose()
            Return result
        End Function
    End Class

    ''' <summary>Cuts a page image in two at Parameter("x"): left part to "LeftFile", right part to "RightFile".</summary>
    Public Class IMAGESPLITTER
        Private ReadOnly m_params As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        Private m_picture As Bitmap
        Public Property Parameter(key As String) As Object
            Get
                Dim v As Object = Nothing
                Return If(m_params.TryGetValue(key, v), v, Nothing)
            End Get
            Set(value As Object)
                m_params(key) = value
            End Set
        End Property
        Public Sub Process(picture As Object)
            m_picture = TryCast(picture, Bitmap)
        End Sub
        Public Sub CalcResult()
            If m_picture Is Nothing Then Return
            Dim x = Math.Max(1, Math.Min(m_picture.Width - 1, CInt(Parameter("x"))))
            Dim res = New SizeF(m_picture.HorizontalResolution, m_picture.VerticalResolution)
            Using l = m_picture.Clone(New Rectangle(0, 0, x, m_picture.Height), m_picture.PixelFormat)
                TiffFile.Save(l, CStr(Parameter("LeftFile")), res)
            End Using
            Using r = m_picture.Clone(New Rectangle(x, 0, m_picture.Width - x, m_picture.Height), m_picture.PixelFormat)
                TiffFile.Save(r, CStr(Parameter("RightFile")), res)
            End Using
        End Sub
    End Class

    Friend Module TiffFile
        ''' <summary>Saves a picture as a TIFF with the resolution given (none when 0), which libgdiplus leaves out.</summary>
        Sub Save(picture As Image, fileName As String, resolution As SizeF)
            picture.Save(fileName, ImageFormat.Tiff)
            If resolution.Width <= 0 Then Return
            Using t = Tiff.Open(fileName, "r+")
                t.SetField(TiffTag.XRESOLUTION, resolution.Width) : t.SetField(TiffTag.YRESOLUTION, resolution.Height) : t.SetField(TiffTag.RESOLUTIONUNIT, ResUnit.INCH)
                t.RewriteDirectory()
            End Using
        End Sub
    End Module

End Namespace

Namespace AxIMAGEPROCESSORLib

    ''' <summary>
    ''' Also derives from plain Control rather than AxHost, so no ActiveX control is created or
    ''' hosted, and the filters run through System.Drawing.
    ''' </summary>
    <DesignerCategory("Code")>
    Public Class AxImageProcessor
        Inherits Control
        Implements ISupportInitialize

        ''' <summary>
        ''' AxHost would apply this state to its ActiveX control; here it is only stored, and
        ''' nothing reads it.
        ''' </summary>
        Public Property OcxState As AxHost.State
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Public Function GetBlockThreshold() As IMAGEPROCESSORLib.AUTOMATIONFILTER
            Return New IMAGEPROCESSORLib.AUTOMATIONFILTER("Block")
        End Function

        Public Function GetStaticThreshold() As IMAGEPROCESSORLib.AUTOMATIONFILTER
            Return New IMAGEPROCESSORLib.AUTOMATIONFILTER("Static")
        End Function

        Public Function GetSplitColor() As IMAGEPROCESSORLib.AUTOMATIONFILTER
            Return New IMAGEPROCESSORLib.AUTOMATIONFILTER("SplitColor")
        End Function

        Public ReadOnly Property GetImageSplitter As New IMAGEPROCESSORLib.IMAGESPLITTER()
    End Class

End Namespace
