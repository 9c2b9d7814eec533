''' <summary>
''' Adapts a TWAIN ActiveX control to the IImgCapture interface, so callers can drive scanning
''' through that interface instead of the control. Nearly every member forwards directly to the
''' wrapped control in ti, so reads and writes reach the control immediately and no state is cached
''' here. A few members work locally: brightness support is the inverse of the Camera flag, image
''' filters and rotation are always reported as supported, the scanner activation calls do nothing,
''' and ScannerReady retries the control for up to a second. The control must be passed to the
''' constructor before any forwarding member is used.
''' </summary>
Public Class clsImgCapTIO
    Implements IImgCapture

    ''' <summary>
    ''' Most members dereference this field, so if it is Nothing they throw NullReferenceException;
    ''' the constructor does not check for that.
    ''' </summary>
    Dim ti As AxTWAININTERFACELib.AxTWAINInterface

    ''' <summary>
    ''' The parameter is ByRef but is only read and copied into the field, so reassigning the
    ''' caller's variable later does not change ti.
    ''' </summary>
    Public Sub New(ByRef twainIface As AxTWAININTERFACELib.AxTWAINInterface)
        ti = twainIface
    End Sub

    ''' <summary>
    ''' Nothing is returned, so any outcome of the scan has to be obtained from the control rather
    ''' than from this call.
    ''' </summary>
    Public Sub Acquire() Implements IImgCapture.Acquire
        ti.Acquire()
    End Sub

    ''' <summary>
    ''' Both activation calls are empty, so callers can invoke them in any order, or any number of
    ''' times, without affecting the control.
    ''' </summary>
    Public Sub DeactivateScanner() Implements IImgCapture.DeactivateScanner
    End Sub
    Public Sub ActivateScanner() Implements IImgCapture.ActivateScanner
    End Sub

    Public ReadOnly Property ADFReady As Boolean Implements IImgCapture.ADFReady
        Get
            Return ti.ADFReady
        End Get
    End Property

    Public ReadOnly Property SupportsBrightness As Boolean Implements IImgCapture.SupportsBrightness
        Get
            ' Brightness is reported as unsupported exactly when the control reports a camera:
            ' Camera True gives False, and Camera False gives True.
            If ti.Camera Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property

    Public Property AutoBrightness() As Boolean Implements IImgCapture.AutoBrightness
        Get
            Return ti.AutoBrightness
        End Get
        Set
            ti.AutoBrightness = Value
        End Set
    End Property

    ''' <summary>
    ''' Margin values pass through unchanged in both directions; no unit conversion or range check
    ''' happens in this class.
    ''' </summary>
    Public Property BottomMargin As Double Implements IImgCapture.BottomMargin
        Get
            Return ti.BottomMargin
        End Get
        Set(value As Double)
            ti.BottomMargin = value
        End Set
    End Property

    Public Property Brightness() As Short Implements IImgCapture.Brightness
        Get
            Return ti.Brightness
        End Get
        Set
            ti.Brightness = Value
        End Set
    End Property

    Public ReadOnly Property Camera As Boolean Implements IImgCapture.Camera
        Get
            Return ti.Camera
        End Get
    End Property

    Public Sub ClearImageFilter() Implements IImgCapture.ClearImageFilter
        ti.ClearImageFilter()
    End Sub

    Public ReadOnly Property ConstantResolution() As Short Implements IImgCapture.ConstantResolution
        Get
            Return ti.ConstantResolution
        End Get
    End Property

    Public Sub DropScan() Implements IImgCapture.DropScan
        ti.DropScan()
    End Sub

    Public ReadOnly Property DuplexSupported() As Boolean Implements IImgCapture.DuplexSupported
        Get
            Return ti.DuplexSupported
        End Get
    End Property

    Public Property EnableDuplex() As Boolean Implements IImgCapture.EnableDuplex
        Get
            Return ti.EnableDuplex
        End Get
        Set
            ti.EnableDuplex = Value
        End Set
    End Property

    Public Property FileName() As String Implements IImgCapture.FileName
        Get
            Return ti.FileName
        End Get
        Set
            ti.FileName = Value
        End Set
    End Property

    Public Sub GenerateTempFileName() Implements IImgCapture.GenerateTempFileName
        ti.GenerateTempFileName()
    End Sub

    ''' <summary>
    ''' Lookup is delegated wholly to the control, and defaultValue is passed through, so the
    ''' control decides what comes back when the key is absent.
    ''' </summary>
    Function GetOverrideValue(ScanName As String, key As String, defaultValue As Integer) As Integer Implements IImgCapture.GetOverrideValue
        Return ti.GetOverrideValue(ScanName, key, defaultValue)
    End Function

    ''' <summary>
    ''' The index goes straight to the control's Sources indexer without a range check here, so an
    ''' index outside what SourceCount reports is handled or rejected by the control.
    ''' </summary>
    Public Function GetSourceName(sourceIdx As Short) As String Implements IImgCapture.GetSourceName
        Return ti.Sources(sourceIdx)
    End Function
    ''' <summary>
    ''' Same as GetSourceName, but reads the control's Sources2 list with the same index.
    ''' </summary>
    Public Function GetSourceName2(sourceIdx As Short) As String Implements IImgCapture.GetSourceName2
        Return ti.Sources2(sourceIdx)
    End Function

    Public Property LeftMargin() As Double Implements IImgCapture.LeftMargin
        Get
            Return ti.LeftMargin
        End Get
        Set
            ti.LeftMargin = Value
        End Set
    End Property

    Public Property LightSource() As Short Implements IImgCapture.LightSource
        Get
            Return ti.LightSource
        End Get
        Set
            ti.LightSource = Value
        End Set
    End Property

    Public ReadOnly Property PhysicalHeight() As Double Implements IImgCapture.PhysicalHeight
        Get
            Return ti.PhysicalHeight
        End Get
    End Property

    Public ReadOnly Property PhysicalWidth() As Double Implements IImgCapture.PhysicalWidth
        Get
            Return ti.PhysicalWidth
        End Get
    End Property

    ''' <summary>
    ''' The pixel type of the scanner control.
    ''' </summary>
    Public Property PixelType() As Short Implements IImgCapture.PixelType
        Get
            Return ti.PixelType
        End Get
        Set(Value As Short)
            ti.PixelType = Value
        End Set
    End Property

    Public Property PreserveForegroundWindow As Boolean Implements IImgCapture.PreserveForegroundWindow
        Get
            Return ti.PreserveForegroundWindow
        End Get
        Set(value As Boolean)
            ti.PreserveForegroundWindow = value
        End Set
    End Property

    Public Property Resolution() As Short Implements IImgCapture.Resolution
        Get
            Return ti.Resolution
        End Get
        Set
            ti.Resolution = Value
        End Set
    End Property

    Public Property RightMargin() As Double Implements IImgCapture.RightMargin
        Get
            Return ti.RightMargin
        End Get
        Set
            ti.RightMargin = Value
        End Set
    End Property

    Public Property Rotation() As Short Implements IImgCapture.Rotation
        Get
            Return ti.Rotation
        End Get
        Set
            ti.Rotation = Value
        End Set
    End Property

    Public ReadOnly Property ScannerReady() As Boolean Implements IImgCapture.ScannerReady
        Get
            ' Retry until the control answers without throwing, pausing briefly between attempts,
            ' so the getter returns only a real ready state. If the control keeps throwing for
            ' a second, the last exception is rethrown; InitScanner retries the getter until
            ' ScannerTimeout. Application.DoEvents keeps the UI thread pumping
            ' messages while the device is busy, so other UI event handlers, including ones that
            ' use this adapter, can run inside this getter.
            Dim waited As Diagnostics.Stopwatch = Diagnostics.Stopwatch.StartNew()
            ' The loop ends only by returning the control's value or by rethrowing its exception.
            While True
                Try
                    ' When the first read succeeds, there is no delay and no message pumping.
                    Return ti.ScannerReady
                Catch ex As Exception
                    ' Elapsed time is checked only after a failure. Attempts start at about 0, 50,
                    ' 100 ms and so on, so the last one can begin just under a second and the
                    ' total can exceed a second by one call's duration. A bare Throw keeps the
                    ' original stack trace.
                    If waited.Elapsed.TotalSeconds >= 1 Then Throw
                    Application.DoEvents()
                    ' The 50 ms pause limits retries to about twenty per second, plus the time
                    ' DoEvents and each failed call take.
                    Threading.Thread.Sleep(50)
                End Try
            End While
        End Get
    End Property

    Public ReadOnly Property SCLAvailable As Boolean Implements IImgCapture.SCLAvailable
        Get
            Return ti.SCLAvailable
        End Get
    End Property

    Public Property SCLPreferred As Boolean Implements IImgCapture.SCLPreferred
        Get
            Return ti.SCLPreferred
        End Get
        Set(value As Boolean)
            ti.SCLPreferred = value
        End Set
    End Property

    ''' <summary>
    ''' The same index space as GetSourceName applies, with no range check in this class.
    ''' </summary>
    Public Property SelectedSource() As Short Implements IImgCapture.SelectedSource
        Get
            Return ti.SelectedSource
        End Get
        Set
            ti.SelectedSource = Value
        End Set
    End Property

    ''' <summary>
    ''' The filter is typed Object and handed over as is; ClearImageFilter removes it through the
    ''' same control.
    ''' </summary>
    Public Sub SetImageFilter(objFilter As Object) Implements IImgCapture.SetImageFilter
        ti.SetImageFilter(objFilter)
    End Sub

    Sub SetOverrideValue(ScanName As String, key As String, value As Integer) Implements IImgCapture.SetOverrideValue
        ti.SetOverrideValue(ScanName, key, value)
    End Sub

    Public ReadOnly Property SourceCount() As Short Implements IImgCapture.SourceCount
        Get
            Return ti.SourceCount
        End Get
    End Property

    Public Sub StopScan() Implements IImgCapture.StopScan
        ti.StopScan()
    End Sub

    Public ReadOnly Property SupportsBinary() As Boolean Implements IImgCapture.SupportsBinary
        Get
            Return ti.SupportsBinary
        End Get
    End Property

    Public ReadOnly Property SupportsColor() As Boolean Implements IImgCapture.SupportsColor
        Get
            Return ti.SupportsColor
        End Get
    End Property

    Public ReadOnly Property SupportsGray() As Boolean Implements IImgCapture.SupportsGray
        Get
            Return ti.SupportsGray
        End Get
    End Property

    Public ReadOnly Property SupportsMargins As Boolean Implements IImgCapture.SupportsMargins
        Get
            Return ti.SupportsMargins
        End Get
    End Property

    ''' <summary>
    ''' This is hard-coded True regardless of the control, unlike SupportsMargins, so filters are
    ''' reported as available for camera sources too.
    ''' </summary>
    Public ReadOnly Property SupportsImageFilters As Boolean Implements IImgCapture.SupportsImageFilters
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' This is also hard-coded True, while the Rotation property still forwards every read and
    ''' write to the control.
    ''' </summary>
    Public ReadOnly Property SupportsRotation As Boolean Implements IImgCapture.SupportsRotation
        Get
            Return True
        End Get
    End Property

    Public Property TopMargin() As Double Implements IImgCapture.TopMargin
        Get
            Return ti.TopMargin
        End Get
        Set
            ti.TopMargin = Value
        End Set
    End Property

    Public Property TryABiSee As Boolean Implements IImgCapture.TryABiSee
        Get
            Return ti.TryABiSee
        End Get
        Set(value As Boolean)
            ti.TryABiSee = value
        End Set
    End Property

End Class
