Option Strict Off
Option Explicit On

' Globals, constants and small setters named by the callers.
Partial Module varModule

    ''' <summary>Windows TRUE, renamed in the VB6 upgrade.</summary>
    Public Const TRUE_Renamed As Boolean = True

    ' Scan orientation codes (ScanOrientation, PageOrientationCode), as OrientationType.
    Public Const rotate0 As Short = OrientationType.TopToTop
    Public Const rotate90 As Short = OrientationType.TopToRight
    Public Const rotate180 As Short = OrientationType.TopToBottom
    Public Const rotate270 As Short = OrientationType.TopToLeft
    Public Const rotate90automatic As Short = OrientationType.AutoRotate

    ''' <summary>Set once the "no scanner" message has been shown in this session.</summary>
    Public NoScannerWarned As Boolean

    ''' <summary>Compression quality (percent) of a colour image quality level: 0 low to 3 best.</summary>
    Public Function JPEGQualityPercent(ByVal Level As Short) As Integer
        Select Case Level
            Case Is <= 0 : Return 25
            Case 1 : Return 50
            Case 2 : Return 75
            Case Else : Return 100
        End Select
    End Function

    ''' <summary>Sets the colour image quality level; scanned pages are compressed with its percentage.</summary>
    Public Sub SetJPEGQuality(ByVal Level As Short)
        gJPEGQuality = Level
        nJPEGQuality = JPEGQualityPercent(Level)
    End Sub

    ''' <summary>Scans in black and white: the colour choice and the scan buttons follow.</summary>
    Public Sub SetBWScanning()
        bScanningColor = False
        CheckFeature(ButtonFeature.UseColor, False)
        ShowScanningControls(CheckGUIIsScanning())
    End Sub

    ''' <summary>Scans in colour: the colour choice and the scan buttons follow.</summary>
    Public Sub SetColorScanning()
        bScanningColor = True
        CheckFeature(ButtonFeature.UseColor, True)
        ShowScanningControls(CheckGUIIsScanning())
    End Sub

End Module
