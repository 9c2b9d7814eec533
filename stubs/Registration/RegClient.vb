' Stands in for the online registration client ActiveX control (RegClient type library, interop
' wrapper AxRegClient.AxRegistrationClient) and its parameter library (ParameterManager). No
' registration server exists here: every submission is answered at once with SERVER_UNAVAILABLE
' through WebProgress, and no serial number verifies.
Imports System.ComponentModel
Imports System.Security.Cryptography
Imports System.Text

Namespace ParameterManager
    ''' <summary>Ids of the registration parameters (both spellings the program uses name the same parameter).</summary>
    Public Enum ParmId
        paramUserFirstName = 1
        paramUserLastName = 2
        paramUserCompanyName = 3
        paramUserAddress1 = 4
        paramUserAddress2 = 5
        paramUserCity = 6
        paramUserState = 7
        paramUserZip = 8
        paramUserCountry = 9
        paramUserHomePhone = 10
        paramUserWorkPhone = 11
        paramUserEmailAddress = 12
        paramProductName = 20
        paramProductVersion = 21
        paramProductSerialNum = 22
        paramPurchasedOnMonth = 23
        paramPurchasedOnYear = 24
        paramProductPurchaseType = 25
        paramProductOSInfo = 26
        LogonType = 30
        Serial = 31
        UserName = 32
        Password = 33
        FirstName = paramUserFirstName
        LastName = paramUserLastName
        CompanyName = paramUserCompanyName
        CustomerAddress1 = paramUserAddress1
        CustomerAddress2 = paramUserAddress2
        CustomerCity = paramUserCity
        CustomerState = paramUserState
        ZipCode = paramUserZip
        Country = paramUserCountry
        Phone1 = paramUserHomePhone
        Phone2 = paramUserWorkPhone
        EMailAddress = paramUserEmailAddress
    End Enum

    Public Class Parameter
        Public Property Id As ParmId
        Public Property Value As Object = ""
        ''' <summary>Longest value the server accepts.</summary>
        Public Property Maximum As Integer
    End Class

    Public Class ParameterSet
        Private ReadOnly values As New Dictionary(Of ParmId, Parameter)

        Public Function Parameters(ByVal id As ParmId) As Parameter
            Dim p As Parameter = Nothing
            If Not values.TryGetValue(id, p) Then
                p = New Parameter With {.Id = id, .Maximum = If(id = ParmId.EMailAddress, 100, 50)}
                values(id) = p
            End If
            Return p
        End Function
    End Class
End Namespace

Namespace RegClient
    Public Enum PRODUCTCODE
        PRODUCT_CYDETO = 1
        Cydeto = PRODUCT_CYDETO
        KPRO = 2
        K3_LTG = 3
    End Enum

    Public Enum STATUS
        NONE = 0
        SUCCEEDED = 1
        LOGIN_FAILED = 2
        NEED_MORE_INFO = 3
        SERVER_UNAVAILABLE = 4
    End Enum

    Public Enum VERIFYSERIALRETURN
        FALSE_INVALID = 0
        TRUE_VALID = 1
    End Enum

    Public Enum VERSIONOPERATOR
        OP_EQUALTO = 0
        OP_GREATERTHAN = 1
        OP_GREATERTHANOREQUALTO = 2
        OP_LESSTHAN = 3
        OP_LESSTHANOREQUALTO = 4
    End Enum
End Namespace

Namespace AxRegClient
    Public Class _IRegistrationClientEvents_WebProgressEvent
        Public sts As RegClient.STATUS
        Public text As String
        Public lReason As Integer
        Public Sub New(ByVal sts As RegClient.STATUS, ByVal text As String, ByVal lReason As Integer)
            Me.sts = sts : Me.text = text : Me.lReason = lReason
        End Sub
    End Class

    Public Delegate Sub _IRegistrationClientEvents_WebProgressEventHandler(ByVal sender As Object, ByVal e As _IRegistrationClientEvents_WebProgressEvent)

    ''' <summary>
    ''' Derives from Control rather than AxHost, so no ActiveX control is hosted behind it and every
    ''' answer comes from the code in this stub.
    ''' </summary>
    Public Class AxRegistrationClient
        Inherits Control
        Implements ISupportInitialize

        Public Const RefusalText As String = "No registration server can be reached; registration is not available."

        Private ReadOnly contactSet As New ParameterManager.ParameterSet
        Private ReadOnly productSet As New ParameterManager.ParameterSet
        Private ReadOnly loginSet As New ParameterManager.ParameterSet

        Public Event WebProgress As _IRegistrationClientEvents_WebProgressEventHandler

        Public Sub New()
            Visible = False
        End Sub

        ''' <summary>
        ''' Only holds whatever is assigned to it, and nothing in this stub reads it, unlike AxHost,
        ''' where the persisted state set through OcxState is applied to the hosted control.
        ''' </summary>
        Public Property OcxState As AxHost.State

        Public ReadOnly Property Contact As ParameterManager.ParameterSet
            Get
                Return contactSet
            End Get
        End Property

        Public ReadOnly Property Product As ParameterManager.ParameterSet
            Get
                Return productSet
            End Get
        End Property

        Public ReadOnly Property Login As ParameterManager.ParameterSet
            Get
                Return loginSet
            End Get
        End Property

        ''' <summary>The code that names this machine to the registration service (from the machine and user name).</summary>
        Public Function MachineCode(ByVal product As RegClient.PRODUCTCODE) As String
            Using sha = SHA1.Create()
                Dim h = sha.ComputeHash(Encoding.UTF8.GetBytes(Environment.MachineName.ToUpperInvariant() & "|" & CInt(product)))
                Dim hex = BitConverter.ToString(h, 0, 8).Replace("-", "")
                Return hex.Substring(0, 4) & "-" & hex.Substring(4, 4) & "-" & hex.Substring(8, 4) & "-" & hex.Substring(12, 4)
            End Using
        End Function

        ''' <summary>No serial number is valid here.</summary>
        Public Function VerifySerialNumberEx(ByVal serialNumber As String, ByVal product As RegClient.PRODUCTCODE, ByVal version As String, ByVal op As RegClient.VERSIONOPERATOR) As RegClient.VERIFYSERIALRETURN
            Return RegClient.VERIFYSERIALRETURN.FALSE_INVALID
        End Function

        Public Sub SubmitContact()
            Refuse()
        End Sub

        Public Sub SubmitProduct()
            Refuse()
        End Sub

        Public Sub SubmitLogin()
            Refuse()
        End Sub

        Public Sub SubmitRegistration()
            Refuse()
        End Sub

        Private Sub Refuse()
            RaiseEvent WebProgress(Me, New _IRegistrationClientEvents_WebProgressEvent(RegClient.STATUS.SERVER_UNAVAILABLE, RefusalText, 0))
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace
