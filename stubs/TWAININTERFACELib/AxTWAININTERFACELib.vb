' Stands in for the TWAIN scanner ActiveX control (AxTWAININTERFACELib.AxTWAINInterface). There is
' no scanner: the one source is a folder on this machine that acts as a sheet feeder. Its path is
' the environment variable WELNEMEX_SCAN_FOLDER, or else "Welnemex Scanner" in the user's documents
' folder. Acquire takes the first image file there (by name), writes it as a TIFF to FileName (in
' colour when PixelType asks for it, else in black and white, at Resolution) and moves the original
' into the folder's "fed" subfolder, raising ScanStarted, ScanPercentDone and ScanDone on the UI
' thread; with no file left there is no paper, and the scan fails (ScanFailed). The other settings
' the callers make are held and read back.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Diagnostics

Namespace TWAININTERFACELib

    ''' <summary>The input folder that plays the sheet feeder of the scanner and the cameras.</summary>
    Public NotInheritable Class SheetFeeder
        Private Shared ReadOnly Extensions As String() = {".tif", ".tiff", ".png", ".jpg", ".jpeg", ".bmp", ".gif"}

        Public Shared ReadOnly Property Folder As String
            Get
                Dim f = Environment.GetEnvironmentVariable("WELNEMEX_SCAN_FOLDER")
                If String.IsNullOrEmpty(f) Then f = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "Welnemex Scanner")
                Return f
            End Get
        End Property

        ''' <summary>The image that the next scan takes, or Nothing when the feeder is empty.</summary>
        Public Shared Function NextSheet() As String
            If Not Directory.Exists(Folder) Then Return Nothing
            Return Directory.GetFiles(Folder).Where(Function(f) Extensions.Contains(Path.GetExtension(f).ToLowerInvariant())).
                OrderBy(Function(f) f, StringComparer.Ordinal).FirstOrDefault()
        End Function

        ''' <summary>
        ''' Takes the next sheet: writes it to target (TIFF, in colour or black and white, with the
        ''' resolution when one is given; unless target ends in .jpg/.png/.bmp) and moves it to the
        ''' "fed" subfolder. False when there is no sheet.
        ''' </summary>
        Public Shared Function Feed(target As String, Optional color As Boolean = True, Optional resolution As Integer = 0) As Boolean
            Dim sheet = NextSheet()
            If sheet Is Nothing OrElse String.IsNullOrEmpty(target) Then Return False
            target = target.Replace("\"c, Path.DirectorySeparatorChar) ' GDI+ Save does not see MONO_IOMAP
            Using img = Image.FromFile(sheet), bmp As New Bitmap(img)
                Dim ext = Path.GetExtension(target).ToLowerInvariant()
                Dim fmt = If(ext = ".jpg" OrElse ext = ".jpeg", ImageFormat.Jpeg, If(ext = ".png", ImageFormat.Png, If(ext = ".bmp", ImageFormat.Bmp, ImageFormat.Tiff)))
                If fmt.Equals(ImageFormat.Tiff) Then WriteTiff(bmp, target, color, resolution) Else bmp.Save(target, fmt)
            End Using
            Dim fed = Path.Combine(Folder, "fed")
            Directory.CreateDirectory(fed)
            Dim dest = Path.Combine(fed, Path.GetFileName(sheet))
            If File.Exists(dest) Then File.Delete(dest)
            File.Move(sheet, dest)
            Return True
        End Function

        ''' <summary>
        ''' A scanner's TIFF: 24-bit RGB, or 1 bit with the dark pixels black, and its resolution
        ''' (libgdiplus writes neither a 1-bit TIFF nor the resolution).
        ''' </summary>
        Private Shared Sub WriteTiff(bmp As Bitmap, target As String, color As Boolean, resolution As Integer)
            Dim w = bmp.Width, h = bmp.Height
            Dim data = bmp.LockBits(New Rectangle(0, 0, w, h), ImageLockMode.ReadOnly, PixelFormat.Format32bppArgb)
            Dim px(data.Stride * h - 1) As Byte
            Runtime.InteropServices.Marshal.Copy(data.Scan0, px, 0, px.Length)
            bmp.UnlockBits(data)
            Using t = Tiff.Open(target, "w")
                t.SetField(TiffTag.IMAGEWIDTH, w) : t.SetField(TiffTag.IMAGELENGTH, h) : t.SetField(TiffTag.ROWSPERSTRIP, h)
                t.SetField(TiffTag.BITSPERSAMPLE, If(color, 8, 1)) : t.SetField(TiffTag.SAMPLESPERPIXEL, If(color, 3, 1))
                t.SetField(TiffTag.PHOTOMETRIC, If(color, Photometric.RGB, Photometric.MINISBLACK))
                t.SetField(TiffTag.PLANARCONFIG, PlanarConfig.CONTIG)
                If resolution > 0 Then t.SetField(TiffTag.XRESOLUTION, resolution) : t.SetField(TiffTag.YRESOLUTION, resolution) : t.SetField(TiffTag.RESOLUTIONUNIT, ResUnit.INCH)
                Dim row(If(color, w * 3, (w + 7) \ 8) - 1) As Byte
                For y = 0 To h - 1
                    Array.Clear(row, 0, row.Length)
                    For x = 0 To w - 1
                        Dim o = y * data.Stride + x * 4
                        If color Then
                            row(x * 3) = px(o + 2) : row(x * 3 + 1) = px(o + 1) : row(x * 3 + 2) = px(o)
                        ElseIf (px(o + 2) * 30 + px(o + 1) * 59 + px(o) * 11) \ 100 >= 128 Then
                            row(x >> 3) = row(x >> 3) Or CByte(&H80 >> (x And 7))
                        End If
                    Next
                    t.WriteScanline(row, y)
                Next
            End Using
        End Sub
    End Class

End Namespace

Namespace AxTWAININTERFACELib

    Public Class _DTWAINInterfaceEvents_ScanPercentDoneEvent
        Public percentDone As Integer
        Public Sub New(percentDone As Integer)
            Me.percentDone = percentDone
        End Sub
    End Class

    Public Class _DTWAINInterfaceEvents_ScannerButtonPressedEvent
        Public buttonId As Integer
    End Class

    Public Delegate Sub _DTWAINInterfaceEvents_ScanPercentDoneEventHandler(sender As Object, e As _DTWAINInterfaceEvents_ScanPercentDoneEvent)
    Public Delegate Sub _DTWAINInterfaceEvents_ScannerButtonPressedEventHandler(sender As Object, e As _DTWAINInterfaceEvents_ScannerButtonPressedEvent)

    <DesignerCategory("Code")>
    Public Class AxTWAINInterface
        Inherits Control
        Implements ISupportInitialize

        ' A sheet takes about a second to pass, as on a real feeder: the program takes in (and starts
        ' recognising) one page before the next arrives, and counts them when the feeder is empty.
        Private ReadOnly m_timer As New System.Windows.Forms.Timer() With {.Interval = 400}
        Private ReadOnly m_pending As New Queue(Of Action)
        Private ReadOnly m_overrides As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        Private m_tempCount As Integer

        Public Event InitializationDone As EventHandler
        Public Event ScanCanceled As EventHandler
        Public Event ScanDone As EventHandler
        Public Event ScanFailed As EventHandler
        Public Event ScanStarted As EventHandler
        Public Event TransferReady As EventHandler
        Public Event ScanPercentDone As _DTWAINInterfaceEvents_ScanPercentDoneEventHandler
        Public Event ScannerButtonPressed As _DTWAINInterfaceEvents_ScannerButtonPressedEventHandler

        Public Sub New()
            AddHandler m_timer.Tick, Sub()
                                         If m_pending.Count > 0 Then m_pending.Dequeue()()
                                         If m_pending.Count = 0 Then m_timer.Enabled = False
                                     End Sub
        End Sub

        Public Property OcxState As AxHost.State
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Private Sub Later(a As Action)
            m_pending.Enqueue(a)
            m_timer.Enabled = True
        End Sub

        ''' <summary>Scans the next sheet of the input folder into FileName.</summary>
        Public Sub Acquire()
            Later(Sub() RaiseEvent ScanStarted(Me, EventArgs.Empty))
            Later(Sub() RaiseEvent ScanPercentDone(Me, New _DTWAINInterfaceEvents_ScanPercentDoneEvent(50)))
            Later(Sub()
                      Dim ok As Boolean
                      Try
                          ok = TWAININTERFACELib.SheetFeeder.Feed(FileName, PixelType = 2, Resolution)
                      Catch ex As Exception
                          ok = False
                      End Try
                      If ok Then
                          RaiseEvent ScanPercentDone(Me, New _DTWAINInterfaceEvents_ScanPercentDoneEvent(100))
                          RaiseEvent ScanDone(Me, EventArgs.Empty)
                      Else
                          RaiseEvent ScanFailed(Me, EventArgs.Empty)
                      End If
                  End Sub)
        End Sub

        Public Sub StopScan()
            If m_pending.Count = 0 Then Return
            m_pending.Clear()
            Later(Sub() RaiseEvent ScanCanceled(Me, EventArgs.Empty))
        End Sub

        Public Sub DropScan()
            m_pending.Clear()
        End Sub

        ''' <summary>Paper waits in the feeder.</summary>
        Public ReadOnly Property ADFReady As Boolean
            Get
                Return TWAININTERFACELib.SheetFeeder.NextSheet() IsNot Nothing
            End Get
        End Property

        ''' <summary>The one source is always connected; whether paper waits is ADFReady.</summary>
        Public ReadOnly Property ScannerReady As Boolean
            Get
                Return True
            End Get
        End Property

        Public Function GenerateTempFileName() As String
            m_tempCount += 1
            FileName = Path.Combine(Path.GetTempPath(), String.Format("twain{0}_{1}.tif", Process.GetCurrentProcess().Id, m_tempCount))
            Return FileName
        End Function

        Public ReadOnly Property SourceCount As Integer = 1
        Public Function Sources(index As Integer) As String
            Return If(index = 1 OrElse index = 0, "Folder scanner", "")
        End Function
        Public Function Sources2(index As Integer) As String
            Return Sources(index)
        End Function
        Public Property SelectedSource As Integer = 1

        Public Function GetOverrideValue(scanner As String, key As String, defaultValue As Object) As Object
            Dim v As Object = Nothing
            Return If(m_overrides.TryGetValue(scanner & "|" & key, v), v, defaultValue)
        End Function
        Public Sub SetOverrideValue(scanner As String, key As String, value As Object)
            m_overrides(scanner & "|" & key) = value
        End Sub

        Public Property ImageFilter As Object
        Public Sub SetImageFilter(filter As Object)
            ImageFilter = filter
        End Sub
        Public Sub ClearImageFilter()
            ImageFilter = Nothing
        End Sub

        Public Property FileName As String = ""
        Public Property AutoBrightness As Boolean
        Public Property Brightness As Integer
        Public Property Resolution As Integer = 300
        Public Property PixelType As Integer
        Public Property Rotation As Integer
        Public Property EnableDuplex As Boolean
        Public Property LightSource As Integer
        Public Property LeftMargin As Double
        Public Property TopMargin As Double
        Public Property RightMargin As Double
        Public Property BottomMargin As Double
        Public Property PreserveForegroundWindow As Boolean
        Public Property SCLPreferred As Boolean
        Public Property TryABiSee As Boolean
        Public ReadOnly Property Camera As Boolean = False
        Public ReadOnly Property ConstantResolution As Integer = 0
        Public ReadOnly Property DuplexSupported As Boolean = False
        Public ReadOnly Property SCLAvailable As Boolean = False
        ''' <summary>Letter size in inches.</summary>
        Public ReadOnly Property PhysicalWidth As Double = 8.5
        Public ReadOnly Property PhysicalHeight As Double = 11
        Public ReadOnly Property SupportsBinary As Boolean = True
        Public ReadOnly Property SupportsColor As Boolean = True
        Public ReadOnly Property SupportsGray As Boolean = True
        Public ReadOnly Property SupportsMargins As Boolean = False

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then m_timer.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

End Namespace
