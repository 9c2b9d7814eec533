' Wraps an embedded camera control in a form that works as an image-capture source for a consumer
' object, and reports scan progress, completion, cancellation and failure back to that consumer.
' Acquire wakes the camera, sets the save mode and output path, and starts tmrSnap. The tick waits
' until auto brightness is steady and then saves the last frame, and the control's image-ready
' event reports completion. Boolean flags are shared by the public methods, control events and
' timers, and track initialization, live streaming and any capture in progress. exitSCEYE clears
' initialization, so the next WakeUpCamera initializes the control again.
Imports KUtils

Public Class frmSCEYECapCam
    Implements IImgCapture

    ''' <summary>
    ''' True from the end of Acquire until the image-ready event, a camera close or error, or
    ''' DropScan; btnAcquire_Click checks it so a second capture cannot start while one is in
    ''' progress.
    ''' </summary>
    Dim bIsAcquiring As Boolean
    ''' <summary>
    ''' Set by the LiveStreamOn event and cleared by LiveStreamOff or DropScan; WakeUpCamera starts
    ''' streaming only when this is False.
    ''' </summary>
    Dim bIsAlive As Boolean
    ''' <summary>
    ''' Cleared just before StartLive and set by either stream event, so WakeUpCamera can tell
    ''' whether the control has already raised a stream event by the time StartLive returns.
    ''' </summary>
    Dim bGotSignal As Boolean
    Dim bCamOpen As Boolean
    Dim bInited As Boolean
    ''' <summary>
    ''' Chooses both the control's save color mode and the file extension in Acquire: 0 gives mode 3
    ''' and .tif, 1 gives mode 2 and .jpg, and any other value gives mode 1 and .jpg.
    ''' </summary>
    Dim pixType As Short
    ''' <summary>
    ''' Output path for the next capture; when empty, Acquire creates a temporary file name instead
    ''' of reusing a path.
    ''' </summary>
    Dim strImgFile As String
    Dim imgConsumer As IConsumeImgCapture

    Public Sub New(objCons As IConsumeImgCapture)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        bIsAcquiring = False
        bIsAlive = False
        bGotSignal = False
        bCamOpen = False
        bInited = False
        pixType = 1
        strImgFile = ""
        imgConsumer = objCons
    End Sub

    Public Sub Acquire() Implements IImgCapture.Acquire
        Dim i As Integer

        ' Initialization can fail silently inside initSCEYE, so bInited is checked only after the
        ' wake attempt, and the consumer gets ScanFailed instead of a capture.
        WakeUpCamera()
        If (Not bInited) Then
            imgConsumer.ScanFailed()
            Exit Sub
        End If

        If (pixType = 0) Then
            i = 3
        ElseIf (pixType = 1) Then
            i = 2
        Else
            i = 1
        End If
        sceye.SetSaveColorMode(i)
        sceye.SetSaveDPI(300)
        sceye.SetSaveAddParam(5)
        ' A path set by the caller keeps its directory and base name but gets its extension
        ' replaced, so "scan.png" becomes "scan.tif" when PixelType is 0 and "scan.jpg" otherwise.
        If (strImgFile.Length <> 0) Then
            If (PixelType = 0) Then
                strImgFile = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(strImgFile), System.IO.Path.GetFileNameWithoutExtension(strImgFile) & ".tif")
            Else
                strImgFile = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(strImgFile), System.IO.Path.GetFileNameWithoutExtension(strImgFile) & ".jpg")
            End If
        Else
            Dim oDir As New KDirectoryManager
            If (PixelType = 0) Then
                strImgFile = oDir.GetTempFileName("tif")
            Else
                strImgFile = oDir.GetTempFileName("jpg")
            End If
        End If
        bIsAcquiring = True
        imgConsumer.ScanPercentDone(0)
        ' The 1 ms first interval makes the first readiness check run almost at once; tmrSnap_Tick
        ' stretches it to 100 ms while it waits.
        tmrSnap.Interval = 1
        tmrSnap.Enabled = True
    End Sub

    Public Sub DeactivateScanner() Implements IImgCapture.DeactivateScanner
        If (bInited) Then
            exitSCEYE()
        End If
    End Sub

    Public Sub ActivateScanner() Implements IImgCapture.ActivateScanner
        WakeUpCamera()
    End Sub

    ''' <summary>
    ''' Most capability members from here on return fixed values, and setters with empty bodies
    ''' discard anything assigned, so callers cannot change margins, resolution, rotation or duplex
    ''' on this source.
    ''' </summary>
    Public ReadOnly Property ADFReady As Boolean Implements IImgCapture.ADFReady
        Get
            Return False
        End Get
    End Property

    Public Property AutoBrightness As Boolean Implements IImgCapture.AutoBrightness
        Get
            Return True
        End Get
        Set(value As Boolean)
        End Set
    End Property

    Public ReadOnly Property SupportsBrightness As Boolean Implements IImgCapture.SupportsBrightness
        Get
            Return False
        End Get
    End Property

    Public Property BottomMargin As Double Implements IImgCapture.BottomMargin
        Get
            Return 0
        End Get
        Set(value As Double)
        End Set
    End Property

    Public Property Brightness As Short Implements IImgCapture.Brightness
        Get
            Return 50
        End Get
        Set(value As Short)
        End Set
    End Property

    Public ReadOnly Property Camera As Boolean Implements IImgCapture.Camera
        Get
            Return True
        End Get
    End Property

    Public Sub ClearImageFilter() Implements IImgCapture.ClearImageFilter
    End Sub

    Public ReadOnly Property ConstantResolution As Short Implements IImgCapture.ConstantResolution
        Get
            Return 300
        End Get
    End Property

    Public Sub DropScan() Implements IImgCapture.DropScan
        ' Stopping the timer before StopLive keeps a pending tick from saving a frame after the
        ' drop; ScanCanceled goes to the consumer only if a capture was running, not for a live
        ' stream alone.
        If (bIsAcquiring Or bIsAlive) Then
            tmrSnap.Enabled = False
            sceye.StopLive()
            If (bIsAcquiring) Then
                imgConsumer.ScanCanceled()
            End If
            bIsAcquiring = False
            bIsAlive = False
        End If
    End Sub

    Public ReadOnly Property DuplexSupported As Boolean Implements IImgCapture.DuplexSupported
        Get
            Return False
        End Get
    End Property

    Public Property EnableDuplex As Boolean Implements IImgCapture.EnableDuplex
        Get
            Return False
        End Get
        Set(value As Boolean)
        End Set
    End Property

    Public Property FileName As String Implements IImgCapture.FileName
        Get
            Return strImgFile
        End Get
        Set(value As String)
            strImgFile = value
        End Set
    End Property

    ''' <summary>
    ''' Clearing the path makes the next Acquire generate a fresh temporary file instead of
    ''' overwriting the previous image.
    ''' </summary>
    Public Sub GenerateTempFileName() Implements IImgCapture.GenerateTempFileName
        strImgFile = ""
    End Sub

    Public Function GetOverrideValue(ScanName As String, key As String, defaultValue As Integer) As Integer Implements IImgCapture.GetOverrideValue
        Return defaultValue
    End Function

    Public Function GetSourceName(sourceIdx As Short) As String Implements IImgCapture.GetSourceName
        ' Only index 1 names a source, which matches SelectedSource always returning 1.
        If (sourceIdx = 1) Then
            Return "sceye imaging device"
        Else
            Return ""
        End If
    End Function

    Public Function GetSourceName2(sourceIdx As Short) As String Implements IImgCapture.GetSourceName2
        Return GetSourceName(sourceIdx)
    End Function

    Public Property LeftMargin As Double Implements IImgCapture.LeftMargin
        Get
            Return 0
        End Get
        Set(value As Double)
        End Set
    End Property

    Public Property LightSource As Short Implements IImgCapture.LightSource
        Get
            Return CShort(sceye.GetLEDStatus)
        End Get
        Set(value As Short)
            ' Zero turns the LED off and any positive value turns it on; negative values leave the
            ' LED unchanged.
            If (value = 0) Then
                sceye.LEDSwitch(0)
            ElseIf (value > 0) Then
                sceye.LEDSwitch(1)

            End If
        End Set
    End Property

    Public ReadOnly Property PhysicalHeight As Double Implements IImgCapture.PhysicalHeight
        Get
            Return 11
        End Get
    End Property

    Public ReadOnly Property PhysicalWidth As Double Implements IImgCapture.PhysicalWidth
        Get
            Return 8.5
        End Get
    End Property

    Public Property PixelType As Short Implements IImgCapture.PixelType
        Get
            Return pixType
        End Get
        Set(value As Short)
            pixType = value
        End Set
    End Property

    Public Property PreserveForegroundWindow As Boolean Implements IImgCapture.PreserveForegroundWindow
        Get
            Return False
        End Get
        Set(value As Boolean)
        End Set
    End Property

    Public Property Resolution As Short Implements IImgCapture.Resolution
        Get
            Return 300
        End Get
        Set(value As Short)
        End Set
    End Property

    Public Property RightMargin As Double Implements IImgCapture.RightMargin
        Get
            Return 0
        End Get
        Set(value As Double)
        End Set
    End Property

    Public Property Rotation As Short Implements IImgCapture.Rotation
        Get
            Return 0
        End Get
        Set(value As Short)
        End Set
    End Property

    Public ReadOnly Property ScannerReady As Boolean Implements IImgCapture.ScannerReady
        Get
            WakeUpCamera()
            ' A connection status of 3 is the only value treated as ready, here and in SourceCount
            ' and WakeUpCamera.
            Return (sceye.GetConnectionStatus() = 3)
        End Get
    End Property

    Public ReadOnly Property SCLAvailable As Boolean Implements IImgCapture.SCLAvailable
        Get
            Return False
        End Get
    End Property

    Public Property SCLPreferred As Boolean Implements IImgCapture.SCLPreferred
        Get
            Return False
        End Get
        Set(value As Boolean)
        End Set
    End Property

    Public Property SelectedSource As Short Implements IImgCapture.SelectedSource
        Get
            Return 1
        End Get
        Set(value As Short)
        End Set
    End Property

    Public Sub SetImageFilter(objFilter As Object) Implements IImgCapture.SetImageFilter
    End Sub

    Public Sub SetOverrideValue(ScanName As String, key As String, value As Integer) Implements IImgCapture.SetOverrideValue
    End Sub

    Public ReadOnly Property SourceCount As Short Implements IImgCapture.SourceCount
        Get
            ' Despite its name, bWasInited is True when this getter had to wake the camera itself,
            ' so the camera can be shut down again and left in the state it was found.
            Dim bWasInited As Boolean
            Dim n As Short

            bWasInited = False
            Try
                If (Not bInited) Then
                    bWasInited = True
                    WakeUpCamera()
                End If
                If (sceye.GetConnectionStatus() = 3) Then
                    n = 1
                Else
                    n = 0
                End If
                If (bWasInited) Then
                    DeactivateScanner()
                End If
                Return n
            Catch ex As Exception
                Return 0
            End Try
        End Get
    End Property

    Public Sub StopScan() Implements IImgCapture.StopScan
        DropScan()
    End Sub

    Public ReadOnly Property SupportsBinary As Boolean Implements IImgCapture.SupportsBinary
        Get
            Return True
        End Get
    End Property

    Public ReadOnly Property SupportsColor As Boolean Implements IImgCapture.SupportsColor
        Get
            Return True
        End Get
    End Property

    Public ReadOnly Property SupportsGray As Boolean Implements IImgCapture.SupportsGray
        Get
            Return True
        End Get
    End Property

    Public ReadOnly Property SupportsImageFilters As Boolean Implements IImgCapture.SupportsImageFilters
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property SupportsMargins As Boolean Implements IImgCapture.SupportsMargins
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property SupportsRotation As Boolean Implements IImgCapture.SupportsRotation
        Get
            Return False
        End Get
    End Property

    Public Property TopMargin As Double Implements IImgCapture.TopMargin
        Get
            Return 0
        End Get
        Set(value As Double)
        End Set
    End Property

    Public Property TryABiSee As Boolean Implements IImgCapture.TryABiSee
        Get
            Return False
        End Get
        Set(value As Boolean)
        End Set
    End Property

#Region "SCEYE function"
    Private Sub WakeUpCamera()
        If (Not bInited) Then
            initSCEYE()
        End If
        If (Not bIsAlive) Then
            ' Streaming starts only when the device reports status 3; if it is not connected, the
            ' method returns quietly and later callers see bIsAlive still False.
            If (sceye.GetConnectionStatus = 3) Then
                bGotSignal = False
                sceye.StartLive()
                sceye.SetContrast(20)
                sceye.SetBrightness(65536)
                ' If a stream event arrived while StartLive ran, the stream state is already
                ' settled; otherwise ChangeStreamState pauses or resumes the stream to match
                ' whether the form is visible, and it acts only if bIsAlive is already set.
                If (bGotSignal) Then
                    Exit Sub
                End If
                ChangeStreamState()
            End If
        End If
    End Sub

    Private Sub SCEye_CamClosed(sender As Object, e As EventArgs) Handles sceye.CamClosed
        ' A close or error fails only a capture in progress; otherwise the event changes no
        ' acquisition state.
        If (bIsAcquiring) Then
            imgConsumer.ScanFailed()
            bIsAcquiring = False
        End If
        bCamOpen = False
    End Sub

    Private Sub SCEye_CamError(sender As Object, e As EventArgs) Handles sceye.CamError
        If (bIsAcquiring) Then
            imgConsumer.ScanFailed()
            bIsAcquiring = False
        End If
    End Sub

    Private Sub SCEye_CamOpen(sender As Object, e As EventArgs) Handles sceye.CamOpen
        bCamOpen = True
    End Sub

    Private Sub SCEye_LiveStreamOff(sender As Object, e As EventArgs) Handles sceye.LiveStreamOff
        bIsAlive = False
        bGotSignal = True
    End Sub

    Private Sub SCEye_LiveStreamOn(sender As Object, e As EventArgs) Handles sceye.LiveStreamOn
        ' Stream-on events that arrive before initialization finishes are ignored; an accepted one
        ' also enables tmrDrop, whose tick later runs DropScan.
        If (bInited) Then
            bIsAlive = True
            bGotSignal = True
            tmrDrop.Enabled = True
        End If
    End Sub

    Private Sub SCEYE_NotifyImageReady(ByVal sender As Object, ByVal e As AxSC_MVCAM1Lib._DSC_MVCam1Events_NotifyImageReadyEvent) Handles sceye.NotifyImageReady
        ' Completion is reported as 100 percent and then ScanDone, after GetLastFrameExt in
        ' tmrSnap_Tick has been given strImgFile.
        imgConsumer.ScanPercentDone(100)
        imgConsumer.ScanDone()
        bIsAcquiring = False
    End Sub

    Private Sub frmSCEYECapCam_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        If (bInited) Then
            exitSCEYE()
        End If
        tmrDrop.Enabled = False
        tmrSnap.Enabled = False
    End Sub

    Private Sub frmImgCapCam_Load(sender As Object, e As EventArgs) Handles Me.Load
        If (Not bInited) Then
            ' WakeUpCamera would initialize on its own as well; the explicit call here only runs
            ' when bInited is still False.
            initSCEYE()
        End If

        WakeUpCamera()
        btnAcquire.Text = GetMsg(5884)
        btnCancel.Text = GetMsg(1001)

        Me.ActiveControl = btnAcquire

    End Sub

    Private Sub frmSCEYECapCam_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        Dim newWidth As Integer
        Dim newHeight As Integer
        Dim newRatio As Double

        ' Keep width/height ratio 3:4
        newWidth = Me.Width - sceye.Left * 2
        newHeight = btnAcquire.Top - sceye.Top * 2

        newRatio = newWidth / 0.75
        If (newRatio > newHeight) Then
            newWidth = newHeight * 0.75
        End If

        newRatio = newHeight * 0.75
        If (newRatio > newWidth) Then
            newHeight = newWidth / 0.75
        End If
        sceye.SetBounds(sceye.Left, sceye.Top, newWidth, newHeight)
    End Sub

    Private Sub frmImgCapCam_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        ' Hiding the form, for example through btnCancel, pauses a live stream, and showing it
        ' again resumes the stream.
        ChangeStreamState()
    End Sub

    Private Sub ChangeStreamState()
        If (bIsAlive) Then
            If (Me.Visible) Then
                sceye.ProceedStream()
            Else
                sceye.PauseStream()
            End If
        End If
    End Sub

    Private Sub initSCEYE()
        Try
            ' Any exception during setup is swallowed, which leaves bInited False; callers detect
            ' the failure only through that flag. The stream is paused right after setup until
            ' WakeUpCamera starts it.
            sceye.InitCameraExt("welnemex", "LICENSE-KEY-PLACEHOLDER")
            sceye.SetContrast(20)
            sceye.SetBrightness(65536)
            sceye.SetAnimation(4, 1)
            sceye.PauseStream()
            sceye.LaserSwitch(1)
            bInited = True
        Catch ex As Exception

        End Try
    End Sub

    Private Sub exitSCEYE()
        Try
            ' DropScan runs only for a live stream, but it also cancels a running capture through
            ' ScanCanceled before the laser and LED are switched off.
            If (bIsAlive) Then
                bGotSignal = False
                DropScan()
            End If
            sceye.LaserSwitch(0)
            sceye.LEDSwitch(0)
            ' Clearing bInited makes the next WakeUpCamera, ScannerReady or Acquire call
            ' initialize the control again.
            bInited = False
            tmrDrop.Enabled = False
            tmrSnap.Enabled = False
        Catch ex As Exception

        End Try
    End Sub

    Private Sub tmrSnap_Tick(sender As Object, e As EventArgs) Handles tmrSnap.Tick
        ' A frame is saved only once auto brightness reports steady; until then this polls every
        ' 100 ms, with no retry limit, until DropScan, exitSCEYE or FormClosed disables the timer.
        If (sceye.GetAutoBrightnessSteadyState() = 1) Then
            sceye.GetLastFrameExt(strImgFile, 0)
            tmrSnap.Enabled = False
        Else
            tmrSnap.Interval = 100
            tmrSnap.Enabled = True
        End If
    End Sub

    Private Sub tmrDrop_Tick(sender As Object, e As EventArgs) Handles tmrDrop.Tick
        ' The timer is disabled first so that it fires once per enable.
        tmrDrop.Enabled = False
        DropScan()
    End Sub

#End Region

    Private Sub btnAcquire_Click(sender As Object, e As EventArgs) Handles btnAcquire.Click
        If Not bIsAcquiring Then
            Acquire()
        End If
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' The form is hidden rather than closed, so the camera stays initialized; FormClosed is
        ' what shuts it down.
        Me.Visible = False
    End Sub
End Class
