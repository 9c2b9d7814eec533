' Wraps a webcam behind the IImgCapture scanner interface and reports each capture to an
' IConsumeImgCapture consumer. The camera object (cpc) is opened lazily by initCPC, reached
' through WakeUpCamera, the Load handler and some property getters, and it is released by
' DropScan. A capture runs as a chain of timers: Acquire arms tmrCamReady, its tick writes the
' image file and arms tmrSnap, that tick reports completion and arms tmrPause, and tmrPause
' releases the camera if the form is hidden. Most scanner settings are fixed values whose setters
' discard input, because the camera offers only 24-bit colour without margins, rotation or
' brightness control.
Imports System.IO
Imports System.Windows.Forms
Imports KUtils.KDirectoryManager
Imports CamPrevCap.CamPrevCap
''' <summary>
''' This calls the image capture function via a web cam
''' </summary>
Public Class frmImgCapCam
    Implements IImgCapture

    Private bGotSignal As Boolean = False
    ''' <summary>
    ''' Becomes True only when Start leaves the camera running, so a device that fails to start
    ''' stays uninitialised and is retried on the next wake-up.
    ''' </summary>
    Private bCamOpen As Boolean = False
    Private bInited As Boolean = False
    Private pixType As Short = 2
    ''' <summary>
    ''' Target path of the next capture. When empty, the capture writes to a new temp file, and the
    ''' chosen path is stored back here for the consumer to read through FileName.
    ''' </summary>
    Private strImgFile As String = ""
    Private imgConsumer As IConsumeImgCapture
    ''' <summary>
    ''' Zero-based device index, where -1 means no source has been chosen. initCPC only recreates a
    ''' disposed camera object when this is 0 or more.
    ''' </summary>
    Private selIdx As Short
    Private cpc As CamPrevCap.CamPrevCap
    ''' <summary>
    ''' GetTickCount value taken when the camera was last started. Acquire uses it to give a freshly
    ''' started camera time to settle.
    ''' </summary>
    Private lngCPCTick As Long
   

    Public Sub New(ByVal objCons As IConsumeImgCapture)
        MyBase.New()
        InitializeComponent()
        imgConsumer = objCons
        ' The public SelectedSource is this value plus one, so a new instance reports source 0.
        selIdx = -1 'SelectedSource is 1-based
        ' A camera library that fails to construct leaves cpc as Nothing, and every member below
        ' falls back to defaults instead of throwing.
        Try
            cpc = New CamPrevCap.CamPrevCap()
        Catch ex As Exception
            cpc = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Starts an asynchronous capture. The result arrives later through the consumer's ScanDone,
    ''' ScanFailed or ScanCanceled callbacks, and not through a return value.
    ''' </summary>
    Public Sub Acquire() Implements IImgCapture.Acquire
        ' Cancels a pending camera release from an earlier capture, so the camera stays open for
        ' this one.
        tmrPause.Enabled = False
        WakeUpCamera()
        ' No consumer callback is made when there is no camera, so the caller gets no progress or
        ' completion report.
        If cpc Is Nothing Then Exit Sub
        imgConsumer.ScanPercentDone(0)
        Dim lngTickSpan As Long = GetTickCount() - lngCPCTick
        ' If fewer than 3000 ticks have passed since the camera started, the full 3000 ms is
        ' waited, not only the remainder. For example, a camera started 1200 ticks ago still waits
        ' 3000 ms, while one started 5000 ticks ago captures after 10 ms.
        If lngTickSpan < 3000 Then lngTickSpan = 3000 Else lngTickSpan = 10
        tmrCamReady.Interval = CInt(lngTickSpan)
        tmrCamReady.Enabled = True
    End Sub

    Public Sub DeactivateScanner() Implements IImgCapture.DeactivateScanner
        If bInited Then exitCPC()
    End Sub

    Public Sub ActivateScanner() Implements IImgCapture.ActivateScanner
        WakeUpCamera()
    End Sub

    Public ReadOnly Property ADFReady() As Boolean Implements IImgCapture.ADFReady
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Set to enable automatic setting of dark/light adjustment
    ''' </summary>
    ''' <value>true to set auto brightness</value>
    Public Property AutoBrightness() As Boolean Implements IImgCapture.AutoBrightness
        Get
            Return True
        End Get
        Set(ByVal Value As Boolean)
            Return
        End Set
    End Property

    Public ReadOnly Property SupportsBrightness() As Boolean Implements IImgCapture.SupportsBrightness
        Get
            Return False
        End Get
    End Property

    Public Property BottomMargin() As Double Implements IImgCapture.BottomMargin
        Get
            Return 0.0
        End Get
        Set(ByVal Value As Double)
            Return
        End Set
    End Property

    ''' <summary>
    ''' Set to adjust dark/light, if supported
    ''' </summary>
    ''' <value>0-100; 50 is default</value>
    ''' <returns>current setting</returns>
    ''' <remarks>ignored if AutoBrightness</remarks>
    Public Property Brightness() As Short Implements IImgCapture.Brightness
        Get
            Return 50
        End Get
        Set(ByVal Value As Short)
            Return
        End Set
    End Property

    Public ReadOnly Property Camera() As Boolean Implements IImgCapture.Camera
        Get
            Return True
        End Get
    End Property

    Public Sub ClearImageFilter() Implements IImgCapture.ClearImageFilter
    End Sub

    ''' <summary>
    '''   in ppi
    ''' </summary>
    Public ReadOnly Property ConstantResolution() As Short Implements IImgCapture.ConstantResolution
        Get
            If Not bInited Then initCPC()
            ' Falls back to 240 ppi when no camera object could be made. Resolution reads this
            ' value, so it too triggers the lazy start.
            If cpc Is Nothing Then Return 240 Else Return CShort(cpc.Resolution)
        End Get
    End Property

    ''' <summary>
    ''' terminate current scan
    ''' </summary>
    Public Sub DropScan() Implements IImgCapture.DropScan
        ' After this call cpc is Nothing. It is rebuilt only by initCPC when a source index of 0
        ' or more is set, and StopScan, the form's closing and tmrPause all end up here.
        If cpc Is Nothing Then Exit Sub
        ' A capture still waiting for the camera to settle is reported as cancelled.
        If tmrCamReady.Enabled Then
            tmrCamReady.Enabled = False
            imgConsumer.ScanCanceled()
        End If
        cpc.Dispose()
        cpc = Nothing
        bInited = False
    End Sub

    ''' <summary>
    ''' supports Duplex scanning 
    ''' </summary>
    Public ReadOnly Property DuplexSupported() As Boolean Implements IImgCapture.DuplexSupported
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Set to capture enabled
    ''' </summary>
    ''' <value>true to enable</value>
    ''' <remarks>only valid if DuplexSupported</remarks>
    Public Property EnableDuplex() As Boolean Implements IImgCapture.EnableDuplex
        Get
            Return False
        End Get
        Set(ByVal Value As Boolean)
            Return
        End Set
    End Property

    Public Property FileName() As String Implements IImgCapture.FileName
        Get
            Return strImgFile
        End Get
        Set(ByVal Value As String)
            strImgFile = Value
        End Set
    End Property

    Public Sub GenerateTempFileName() Implements IImgCapture.GenerateTempFileName
        strImgFile = ""
    End Sub

    ''' <summary>
    ''' offer app ability to override a value
    ''' </summary>
    ''' <param name="ScanName">name of scanner, if empty, app should use current scanner or any scanner or None (ie image file)</param>
    ''' <param name="key">setting key (eg leftMargin)</param>
    ''' <param name="defaultValue">the default value, possibly already overridden by Scan</param>
    ''' <returns>return defaultValue if no override available</returns>
    Public Function GetOverrideValue(ByVal ScanName As String, ByVal key As String, ByVal defaultValue As Integer) As Integer Implements IImgCapture.GetOverrideValue
        Return defaultValue
    End Function

    Public Function GetSourceName(ByVal sourceIdx As Short) As String Implements IImgCapture.GetSourceName
        ' sourceIdx is 1-based like SelectedSource, so index 1 maps to camName(0).
        If cpc Is Nothing Then Return "" Else Return cpc.camName(sourceIdx - 1)
    End Function

    Public Function GetSourceName2(ByVal sourceIdx As Short) As String Implements IImgCapture.GetSourceName2
        Return GetSourceName(sourceIdx)
    End Function

    Public Property LeftMargin() As Double Implements IImgCapture.LeftMargin
        Get
            Return 0.0
        End Get
        Set(ByVal Value As Double)
            Return
        End Set
    End Property

    ''' <summary>
    ''' Set to change the source of light
    ''' </summary>
    ''' <value>0=Auto, 2=top, 1=bottom, 3=both; -1 = n/a</value>
    Public Property LightSource() As Short Implements IImgCapture.LightSource
        Get
            Return -1
        End Get
        Set(ByVal Value As Short)
            Return
        End Set
    End Property

    ''' <summary>
    ''' Height of capture area in inches; constant
    ''' </summary>
    Public ReadOnly Property PhysicalHeight() As Double Implements IImgCapture.PhysicalHeight
        Get
            Return 11.0
        End Get
    End Property

    ''' <summary>
    '''  Width of capture area in inches
    ''' </summary>
    Public ReadOnly Property PhysicalWidth() As Double Implements IImgCapture.PhysicalWidth
        Get
            Return 14.75
        End Get
    End Property


    ''' <summary>
    ''' color type of pixel
    ''' </summary>
    ''' <value>0=Black/white,1=Gray,2=24-bit-color)</value>
    ''' <remarks>only 24-bit color is offered for the camera</remarks>
    Public Property PixelType() As Short Implements IImgCapture.PixelType
        Get
            Return 2
        End Get
        Set(ByVal Value As Short)
            ' The stored value is never read back, because the getter always reports 24-bit
            ' colour.
            pixType = Value
        End Set
    End Property

    ''' <summary>
    ''' true to reraise K3000 after scan for higher performance, false to reraise scan
    ''' </summary>
    Public Property PreserveForegroundWindow() As Boolean Implements IImgCapture.PreserveForegroundWindow
        Get
            Return False
        End Get
        Set(ByVal Value As Boolean)
            Return
        End Set
    End Property

    ''' <summary>
    ''' in ppi
    ''' </summary>
    Public Property Resolution() As Short Implements IImgCapture.Resolution
        Get
            ' Reading the resolution may open the camera, since ConstantResolution starts it
            ' lazily.
            Return ConstantResolution
        End Get
        Set(ByVal Value As Short)
            Return
        End Set
    End Property

    Public Property RightMargin() As Double Implements IImgCapture.RightMargin
        Get
            Return 0.0
        End Get
        Set(ByVal Value As Double)
            Return
        End Set
    End Property

    Public Property Rotation() As Short Implements IImgCapture.Rotation
        Get
            Return 0
        End Get
        Set(ByVal Value As Short)
            Return
        End Set
    End Property

    Public ReadOnly Property ScannerReady() As Boolean Implements IImgCapture.ScannerReady
        Get
            ' Reading readiness is not free of side effects: it tries to start the camera and
            ' reports whether the start succeeded.
            WakeUpCamera()
            Return bInited
        End Get
    End Property

    Public ReadOnly Property SCLAvailable() As Boolean Implements IImgCapture.SCLAvailable
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' If true and SCL is available, should use SCL for scanning instead of native 
    ''' </summary>
    ''' <value>True to select SCL; constant false</value>
    Public Property SCLPreferred() As Boolean Implements IImgCapture.SCLPreferred
        Get
            Return False
        End Get
        Set(ByVal Value As Boolean)
            Return
        End Set
    End Property


    ''' <summary>
    ''' Set to change current source of images
    ''' </summary>
    ''' <value>1-based source index within 'SourceCount' scanners</value>
    ''' <returns>current 1-based scanner</returns>
    ''' <remarks> requires re-init</remarks>
    Public Property SelectedSource() As Short Implements IImgCapture.SelectedSource
        Get
            Return selIdx + 1
        End Get
        Set(
          ByVal Value As Short)
            ' Out-of-range requests are silently ignored. Value 0 still passes these checks and
            ' sets selIdx to -1.
            If cpc Is Nothing Then Exit Property
            If Value > cpc.numCamDevices() Then Exit Property
            If Value < 0 Then Exit Property
            ' Switching devices while the camera runs needs a full teardown. exitCPC disposes the
            ' object, selIdx must be updated before WakeUpCamera so the new object opens the new
            ' device, and setting 2 while selIdx is 0 stores 1. When the camera is not running,
            ' only the index is stored and the device opens on the next wake-up.
            If selIdx <> Value - 1 Then
                If bInited Then
                    exitCPC()
                    selIdx = Value - 1
                    WakeUpCamera()
                Else
                    selIdx = Value - 1
                End If
            End If
        End Set
    End Property

    Public Sub SetImageFilter(ByVal objFilter As Object) Implements IImgCapture.SetImageFilter
    End Sub

    ''' <summary>
    ''' offer app ability to override a value
    ''' </summary>
    ''' <param name="ScanName">name of scanner, or any scanner or none (ie image file) (If empty, app should use current scanner </param>
    ''' <param name="key">setting key (eg leftMargin)</param>
    ''' <param name="value">the value override</param>
    Public Sub SetOverrideValue(ByVal ScanName As String, ByVal key As String, ByVal value As Integer) Implements IImgCapture.SetOverrideValue

    End Sub

    Public ReadOnly Property SourceCount() As Short Implements IImgCapture.SourceCount
        Get
            ' Counting devices needs a camera object. If none exists and none can be built, for
            ' example when selIdx is still -1 after a DropScan, the count is 0.
            If cpc Is Nothing Then

                initCPC()
                If cpc Is Nothing Then Return 0
            End If
            Return CShort(cpc.numCamDevices())
        End Get
    End Property

    Public Sub StopScan() Implements IImgCapture.StopScan
        DropScan()
    End Sub

    Public ReadOnly Property SupportsBinary() As Boolean Implements IImgCapture.SupportsBinary
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property SupportsColor() As Boolean Implements IImgCapture.SupportsColor
        Get
            Return True
        End Get
    End Property

    Public ReadOnly Property SupportsGray() As Boolean Implements IImgCapture.SupportsGray
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property SupportsImageFilters() As Boolean Implements IImgCapture.SupportsImageFilters
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property SupportsMargins() As Boolean Implements IImgCapture.SupportsMargins
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property SupportsRotation() As Boolean Implements IImgCapture.SupportsRotation
        Get
            Return False
        End Get
    End Property

    Public Property TopMargin() As Double Implements IImgCapture.TopMargin
        Get
            Return 0.0
        End Get
        Set(ByVal Value As Double)
            Return
        End Set
    End Property

    Public Property TryABiSee() As Boolean Implements IImgCapture.TryABiSee
        Get
            Return False
        End Get
        Set(ByVal Value As Boolean)
            Return
        End Set
    End Property

    ''' <summary>
    ''' Entry point for the lazy start. It reopens the camera only when the last start did not leave
    ''' it running.
    ''' </summary>
    Private Sub WakeUpCamera()
        If bInited Then
            Return
        End If
        initCPC()
    End Sub

    Private Sub frmImgCapCam_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' Stops the later stages of the timer chain so no completion report or release fires after
        ' the form has closed.
        tmrPause.Enabled = False
        tmrSnap.Enabled = False
    End Sub

    Private Sub frmImgCapCam_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Releases the camera when the form closes. A capture still waiting on tmrCamReady is
        ' reported to the consumer as cancelled.
        DropScan()
    End Sub


    Private Sub frmImgCapCam_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Button captions come from the message table by number.
        Me.ActiveControl = btnAcquire
        btnAcquire.Text = GetMsg(5884)
        btnCancel.Text = GetMsg(1001)
        If bInited Then Return
        initCPC()
    End Sub


    Private Sub frmImgCapCam_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
        ChangeStreamState()
    End Sub

    Private Sub ChangeStreamState()
        If Me.Visible Then
            ' The preview box is attached only while the form is visible. When hidden, nothing
            ' changes here, and tmrCamReady_Tick forces a refresh before grabbing a frame.
            If cpc IsNot Nothing Then cpc.PreviewBox = pbxPreview
            WakeUpCamera()
        Else
        End If
    End Sub

    Private Sub initCPC()
        ' Both conditions are needed because cpc can be Nothing after DropScan or after a failed
        ' constructor. A negative index means no device has been chosen to open.
        If cpc Is Nothing And selIdx >= 0 Then
            Try
                cpc = New CamPrevCap.CamPrevCap()
            Catch ex As Exception
                cpc = Nothing
            End Try
        End If
        If Not cpc Is Nothing Then
            ' If the object came from the constructor, this can pass -1 while no source has been
            ' chosen. Its effect then depends on CamPrevCap.
            cpc.SelectedDevice = selIdx
            If Me.Visible Then
                cpc.PreviewBox = pbxPreview
            End If
            cpc.Start()
            bInited = cpc.IsRunning
            ' Stamped even when Start fails, so the next Acquire still applies the settle delay.
            lngCPCTick = GetTickCount()
        Else
            bInited = False
        End If
    End Sub

    Private Sub exitCPC()
        ' DropScan disposes the object, so afterwards initCPC must build a new one.
        If bInited Then DropScan()
        bInited = False
    End Sub

    Private Sub btnAcquire_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAcquire.Click
        Acquire()
    End Sub


    Private Sub btnCancel_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Enter
    End Sub

    Private Sub btnAcquire_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAcquire.Enter

    End Sub


    Private Sub tmrPause_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrPause.Tick
        ' One-shot release of the camera after a capture. It only fires when the form is hidden,
        ' and Acquire disables it so a quick follow-up capture keeps the camera open.
        tmrPause.Enabled = False
        If Not Me.Visible Then DropScan()
    End Sub

    Private Sub tmrSnap_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrSnap.Tick
        tmrSnap.Enabled = False
        ' Completion is reported on a separate timer tick after the file was written, not inside
        ' the capture call.
        imgConsumer.ScanPercentDone(100)
        imgConsumer.ScanDone()
        ' Arms the delayed release of the camera.
        tmrPause.Enabled = True
    End Sub

    Private Sub btnCancel_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btnCancel.KeyDown
        Dim vKey As Short = CShort(e.KeyCode)
        Dim State As Short = e.KeyData \ &H10000
    End Sub

    Private Sub btnAcquire_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btnAcquire.KeyDown
        Dim vKey As Short = CShort(e.KeyCode)
        Dim State As Short = e.KeyData \ &H10000
    End Sub

    Private Sub tmrCamReady_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrCamReady.Tick
        ' The extension follows the camera's format, TIFF unless UseJPEG is set.
        Dim strExt As String = ".tif"
        tmrCamReady.Enabled = False
        If cpc Is Nothing Then Exit Sub
        If cpc.UseJPEG Then strExt = ".jpg"
        ' An existing name keeps its folder and base name but takes the format's extension, so a
        ' preset "scan.png" in a folder becomes "scan.tif" there.
        If strImgFile.Length <> 0 Then
            strImgFile = IO.Path.Combine(IO.Path.GetDirectoryName(strImgFile), IO.Path.GetFileNameWithoutExtension(strImgFile) + strExt)
        Else
            Dim objDir As New KUtils.KDirectoryManager
            strImgFile = objDir.GetTempFileName(strExt)
        End If
        ' A hidden form has no live preview, so the frame is refreshed explicitly before grabbing
        ' it.
        If Not Me.Visible Then cpc.ForceRefresh()
        If cpc.UseJPEG Then
            ' On success, completion is deferred to tmrSnap. On failure, the consumer is told at
            ' once and the pause timer is not armed.
            If cpc.AcquireJPEG(strImgFile) Then
                tmrSnap.Enabled = True
            Else
                imgConsumer.ScanFailed()
            End If
        Else
            If cpc.AcquireTIFF(strImgFile) Then
                tmrSnap.Enabled = True
            Else
                imgConsumer.ScanFailed()
            End If
        End If
    End Sub
End Class
