' Stands in for the document cameras: the SceyeCam ActiveX control (AxSC_MVCAM1Lib.AxSC_MVCam1) and
' the CamPrevCap preview/capture library. A camera is connected while the scanner stand-in's input
' folder (TWAININTERFACELib.SheetFeeder) exists; a capture takes the next image of that folder, as
' a scan does. Lamps, laser, stream and picture settings are held; nothing is shown live.
Imports System.ComponentModel
Imports System.Drawing
Imports System.IO
Imports TWAININTERFACELib

Namespace AxSC_MVCAM1Lib

    Public Class _DSC_MVCam1Events_NotifyImageReadyEvent
        Public fileName As String
        Public Sub New(fileName As String)
            Me.fileName = fileName
        End Sub
    End Class

    Public Delegate Sub _DSC_MVCam1Events_NotifyImageReadyEventHandler(sender As Object, e As _DSC_MVCam1Events_NotifyImageReadyEvent)

    ''' <summary>
    ''' Derives from Control, where a Windows Forms wrapper of an ActiveX control derives from
    ''' AxHost; OcxState here is only a stored value and BeginInit and EndInit do nothing, so no COM
    ''' control is created or restored.
    ''' </summary>
    <DesignerCategory("Code")>
    Public Class AxSC_MVCam1
        Inherits Control
        Implements ISupportInitialize

        Private ReadOnly m_timer As New System.Windows.Forms.Timer() With {.Interval = 20}
        Private ReadOnly m_pending As New Queue(Of Action)
        Private m_led, m_laser As Integer

        Public Event CamClosed As EventHandler
        Public Event CamError As EventHandler
        Public Event CamOpen As EventHandler
        Public Event LiveStreamOff As EventHandler
        Public Event LiveStreamOn As EventHandler
        Public Event NotifyImageReady As _DSC_MVCam1Events_NotifyImageReadyEventHandler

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

        ''' <summary>3 (connected) while the input folder exists, else 0.</summary>
        Public Function GetConnectionStatus() As Integer
            Return If(Directory.Exists(SheetFeeder.Folder), 3, 0)
        End Function

        Public Function InitCameraExt(name As String, key As String) As Integer
            If GetConnectionStatus() = 3 Then Later(Sub() RaiseEvent CamOpen(Me, EventArgs.Empty)) Else Later(Sub() RaiseEvent CamError(Me, EventArgs.Empty))
            Return 0
        End Function

        Public Sub StartLive()
            Later(Sub() RaiseEvent LiveStreamOn(Me, EventArgs.Empty))
        End Sub
        Public Sub StopLive()
            Later(Sub() RaiseEvent LiveStreamOff(Me, EventArgs.Empty))
        End Sub
        Public Sub PauseStream()
        End Sub
        Public Sub ProceedStream()
        End Sub

        Public ReadOnly Property GetLEDStatus As Integer
            Get
                Return m_led
            End Get
        End Property
        Public Sub LEDSwitch(state As Integer)
            m_led = state
        End Sub
        Public Sub LaserSwitch(state As Integer)
            m_laser = state
        End Sub
        Public Property Brightness As Integer
        Public Property Contrast As Integer
        Public Sub SetBrightness(value As Integer)
            Brightness = value
        End Sub
        Public Sub SetContrast(value As Integer)
            Contrast = value
        End Sub
        Public Sub SetAnimation(kind As Integer, value As Integer)
        End Sub
        Public Property SaveColorMode As Integer
        Public Property SaveDPI As Integer = 300
        Public Property SaveAddParam As Integer
        Public Sub SetSaveColorMode(mode As Integer)
            SaveColorMode = mode
        End Sub
        Public Sub SetSaveDPI(dpi As Integer)
            SaveDPI = dpi
        End Sub
        Public Sub SetSaveAddParam(value As Integer)
            SaveAddParam = value
        End Sub

        ''' <summary>The picture is always steady.</summary>
        Public Function GetAutoBrightnessSteadyState() As Integer
            Return 1
        End Function

        ''' <summary>Writes the next image of the input folder to fileName; NotifyImageReady follows, or CamError with none left.</summary>
        Public Function GetLastFrameExt(fileName As String, flags As Integer) As Integer
            Dim ok As Boolean
            Try
                ok = SheetFeeder.Feed(fileName)
            Catch ex As Exception
                ok = False
            End Try
            If ok Then Later(Sub() RaiseEvent NotifyImageReady(Me, New _DSC_MVCam1Events_NotifyImageReadyEvent(fileName))) Else Later(Sub() RaiseEvent CamError(Me, EventArgs.Empty))
            Return If(ok, 0, 1)
        End Function

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then
                m_timer.Dispose()
                RaiseEvent CamClosed(Me, EventArgs.Empty)
            End If
            MyBase.Dispose(disposing)
        End Sub
    End Class

End Namespace

Namespace CamPrevCap

    ''' <summary>Web-camera preview and capture. Device 0 is the input folder, when it exists.</summary>
    Public Class CamPrevCap
        Implements IDisposable

        Public Property PreviewBox As PictureBox
        Public Property SelectedDevice As Integer = -1
        Public Property UseJPEG As Boolean
        Public Property Resolution As Integer = 240
        Public ReadOnly Property IsRunning As Boolean

        Public Function numCamDevices() As Integer
            Return If(Directory.Exists(SheetFeeder.Folder), 1, 0)
        End Function

        Public Function camName(index As Integer) As String
            Return If(index = 0 AndAlso numCamDevices() > 0, "Folder camera", "")
        End Function

        Public Sub Start()
            _IsRunning = SelectedDevice = 0 AndAlso numCamDevices() > 0
            ForceRefresh()
        End Sub

        ''' <summary>Shows the image the next capture will take in the preview box.</summary>
        Public Sub ForceRefresh()
            If PreviewBox Is Nothing Then Return
            Dim sheet = SheetFeeder.NextSheet()
            Dim old = PreviewBox.Image
            PreviewBox.Image = Nothing
            If old IsNot Nothing Then old.Dispose()
            If sheet IsNot Nothing Then
                Using img = Image.FromFile(sheet)
                    PreviewBox.Image = New Bitmap(img)
                End Using
            End If
        End Sub

        Public Function AcquireJPEG(fileName As String) As Boolean
            Return Acquire(fileName)
        End Function

        Public Function AcquireTIFF(fileName As String) As Boolean
            Return Acquire(fileName)
        End Function

        Private Function Acquire(fileName As String) As Boolean
            If Not IsRunning Then Return False
            Try
                Acquire = SheetFeeder.Feed(fileName)
            Catch ex As Exception
                Acquire = False
            End Try
            ForceRefresh()
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            _IsRunning = False
        End Sub
    End Class

End Namespace
