''' <summary>
''' Declares the contract for an image-capture device. It covers choosing a source by index among
''' SourceCount entries, switching the scanner on and off, starting, stopping or dropping a scan,
''' and naming the output file. Resolution, margins, pixel type, brightness, rotation, light source
''' and duplex are settable properties. Read-only flags report readiness, the physical page size and
''' which of those settings the device supports. Integer override values are stored and read per
''' scan name and key, and the reader passes its own default.
''' </summary>
Public Interface IImgCapture

    Sub GenerateTempFileName()
    Sub Acquire()
    Sub DropScan()
    Sub StopScan()
    Sub ActivateScanner()
    Sub DeactivateScanner()

    Sub SetImageFilter(objFilter As Object)

    Sub ClearImageFilter()
    Sub SetOverrideValue(ScanName As String, key As String, value As Integer)
    Function GetOverrideValue(ScanName As String, key As String, defaultValue As Integer) As Integer
    Function GetSourceName(sourceIdx As Short) As String
    Function GetSourceName2(sourceIdx As Short) As String

    Property LightSource As Short
    Property SelectedSource As Short
    Property EnableDuplex As Boolean
    Property FileName As String
    Property SCLPreferred As Boolean
    Property PreserveForegroundWindow As Boolean
    Property TryABiSee As Boolean
    Property Resolution As Short

    Property BottomMargin As Double
    Property TopMargin() As Double
    Property LeftMargin As Double
    Property RightMargin As Double
    Property PixelType As Short
    Property AutoBrightness As Boolean
    Property Brightness As Short
    Property Rotation() As Short

    ReadOnly Property Camera() As Boolean
    ReadOnly Property ConstantResolution As Short
    ReadOnly Property DuplexSupported As Boolean
    ReadOnly Property ADFReady() As Boolean
    ReadOnly Property ScannerReady As Boolean
    ReadOnly Property SourceCount As Short
    ReadOnly Property SCLAvailable() As Boolean

    ReadOnly Property PhysicalHeight As Double
    ReadOnly Property PhysicalWidth As Double

    ReadOnly Property SupportsBinary As Boolean
    ReadOnly Property SupportsColor As Boolean
    ReadOnly Property SupportsGray As Boolean
    ReadOnly Property SupportsMargins As Boolean
    ReadOnly Property SupportsImageFilters As Boolean
    ReadOnly Property SupportsRotation As Boolean
    ReadOnly Property SupportsBrightness As Boolean

End Interface
