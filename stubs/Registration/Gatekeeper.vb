' Stands in for the licence key ActiveX control (GATEKEEPERLib, interop wrapper
' AxGATEKEEPERLib.AxGatekeeperControl): key disks, network licences checked out, remote licence
' codes. No licence exists here and none can be taken or stored: every check refuses.
Imports System.ComponentModel

Namespace AxGATEKEEPERLib
    ''' <summary>
    ''' Derives from Control rather than AxHost, so no ActiveX control is hosted behind it and each
    ''' answer is the fixed value returned below.
    ''' </summary>
    Public Class AxGatekeeperControl
        Inherits Control
        Implements ISupportInitialize

        ''' <summary>CheckFloppyDriveStatus: there is no key disk drive.</summary>
        Public Const ERR_NO_DRIVE As Short = 4
        Private Const REFUSED As Short = 0

        Public Sub New()
            Visible = False
        End Sub

        ''' <summary>
        ''' Nothing in this stub reads this stored state, unlike AxHost, which applies it to the
        ''' hosted control.
        ''' </summary>
        Public Property OcxState As AxHost.State

        Public ReadOnly Property CheckFloppyDriveStatus As Short
            Get
                Return ERR_NO_DRIVE
            End Get
        End Property

        Public ReadOnly Property GetKeyCount As Short
            Get
                Return 0
            End Get
        End Property

        Public ReadOnly Property GetProductName As String
            Get
                Return ""
            End Get
        End Property

        Public ReadOnly Property GetLDC As String
            Get
                Return ""
            End Get
        End Property

        Public Function GetInstalledKeyCount(ByVal productName As String) As Short
            Return 0
        End Function

        Public Function TakeStandaloneKeyFromFloppy(ByVal productName As String, ByVal count As Short) As Short
            Return REFUSED
        End Function

        ''' <summary>The licence checked out from a licence server: none.</summary>
        Public Function GetCheckedOutNetLicense() As String
            Return ""
        End Function

        Public Function SaveCheckedOutNetLicenseEx(ByVal licence As String, ByVal channels As Object, ByVal startDate As String, ByVal startTime As String, ByVal endDate As String, ByVal endTime As String, ByVal computer As String) As Short
            Return REFUSED
        End Function

        Public Function RemoveCheckedOutNetLicense() As Short
            Return REFUSED
        End Function

        Public Function ExpireCheckedOutNetLicense() As Short
            Return REFUSED
        End Function

        Public Function IsCheckedOutNetLicenseExpired() As Short
            Return REFUSED
        End Function

        Public Function ClientCCExists() As Short
            Return REFUSED
        End Function

        Public Function ClientCCValid() As Short
            Return REFUSED
        End Function

        Public Function GetClientCC() As String
            Return ""
        End Function

        Public Function SetClientCC(ByVal value As String) As Short
            Return REFUSED
        End Function

        Public Sub ClearClientCC()
        End Sub

        ''' <summary>A remote licence code never validates: the result is empty.</summary>
        Public Function ValidateLTGCode(ByVal code As String) As String
            Return ""
        End Function

        Public Function SaveLDC(ByVal code As String) As Short
            Return REFUSED
        End Function

        Public Function GenerateReturnCode(ByVal machineCode As String, ByVal extra As String, ByVal channels As Short, ByVal startDate As String, ByVal startTime As String, ByVal endDate As String, ByVal endTime As String, ByVal computer As String) As String
            Return ""
        End Function

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace
