' KTimeLockControl: the demo's trial timer.
' The trial's start is recorded on the first Start() as value "TrialStart" (UTC, yyyy-MM-dd HH:mm:ss) under
' SOFTWARE\DALNELIO\<EncodedProduct> in HKEY_LOCAL_MACHINE, or under HKEY_CURRENT_USER when the machine hive
' cannot be written; when both hold one, the earlier counts. "LastRun" records the latest time seen, so setting
' the clock back gains nothing. The trial has expired once DaysInTrialPeriod whole days have passed since its start.
Imports System.ComponentModel
Imports System.Globalization
Imports System.Security.Cryptography
Imports System.Text
Imports Microsoft.Win32

Namespace KUtils

    Public Class KTimeLockControl
        Inherits Component

        Private Const StartValue As String = "TrialStart"
        Private Const LastRunValue As String = "LastRun"
        Private Const DateFormat As String = "yyyy-MM-dd HH:mm:ss"

        Private WithEvents _timer As New System.Windows.Forms.Timer() With {.Interval = 60000}
        Private _expiryRaised As Boolean

        ''' <summary>Raised once, while the timer runs, when the trial period has run out.</summary>
        Public Event OnDemoExpired(ByVal sender As Object, ByVal e As EventArgs)

        Public Sub New()
        End Sub

        Public Sub New(ByVal container As IContainer)
            Me.New()
            If container IsNot Nothing Then container.Add(Me)
        End Sub

        ''' <summary>The product whose trial this is, e.g. "Welnemex 3000 V22.0".</summary>
        Public Property Product As String = ""

        Public Property DaysInTrialPeriod As Integer = 30

        ''' <summary>True while the timer runs (after Start, until Stop).</summary>
        Public ReadOnly Property Started As Boolean
            Get
                Return _timer.Enabled
            End Get
        End Property

        ''' <summary>This build is a demo: nothing in it marks it otherwise.</summary>
        Public ReadOnly Property IsDemoVersion As Boolean
            Get
                Return True
            End Get
        End Property

        ''' <summary>The registry key name of this product's trial data, made from Product (empty when Product is empty).</summary>
        Public ReadOnly Property EncodedProduct As String
            Get
                If String.IsNullOrEmpty(Product) Then Return ""
                Using sha As SHA1 = SHA1.Create()
                    Dim h() As Byte = sha.ComputeHash(Encoding.UTF8.GetBytes(Product))
                    Return "P" & BitConverter.ToString(h, 0, 8).Replace("-", "")
                End Using
            End Get
        End Property

        Private ReadOnly Property KeyName As String
            Get
                Return "SOFTWARE\DALNELIO\" & EncodedProduct
            End Get
        End Property

        ''' <summary>Records the trial's start if none is recorded yet and starts the expiry timer.</summary>
        Public Sub Start()
            If ReadRecorded(StartValue, True) Is Nothing Then WriteValue(StartValue, DateTime.UtcNow)
            NoteLastRun()
            _expiryRaised = False
            _timer.Start()
        End Sub

        Public Sub [Stop]()
            _timer.Stop()
        End Sub

        ''' <summary>True once a trial start is recorded for this product.</summary>
        Public Function TrialPeriodStarted() As Boolean
            Return ReadRecorded(StartValue, True).HasValue
        End Function

        ''' <summary>True when the trial has started and DaysInTrialPeriod days have passed since.</summary>
        Public Function TrialPeriodExpired() As Boolean
            Return TrialPeriodStarted() AndAlso MinutesLeftInTrialPeriod <= 0
        End Function

        ''' <summary>Minutes of the trial still to run: the whole period before it starts, 0 once it has run out.</summary>
        Public ReadOnly Property MinutesLeftInTrialPeriod As Integer
            Get
                Dim startTime As DateTime? = ReadRecorded(StartValue, True)
                Dim total As Double = DaysInTrialPeriod * 1440.0
                If Not startTime.HasValue Then Return CInt(total)
                Dim now As DateTime = DateTime.UtcNow
                Dim last As DateTime? = ReadRecorded(LastRunValue, False)
                If last.HasValue AndAlso last.Value > now Then now = last.Value
                If startTime.Value > now.AddMinutes(1) Then Return 0 ' clock set back before the start
                Dim left As Double = total - (now - startTime.Value).TotalMinutes
                Return If(left <= 0, 0, CInt(Math.Ceiling(left)))
            End Get
        End Property

        Private Sub _timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles _timer.Tick
            NoteLastRun()
            If Not _expiryRaised AndAlso TrialPeriodExpired() Then
                _expiryRaised = True
                RaiseEvent OnDemoExpired(Me, EventArgs.Empty)
            End If
        End Sub

        Private Sub NoteLastRun()
            Dim last As DateTime? = ReadRecorded(LastRunValue, False)
            If Not last.HasValue OrElse last.Value < DateTime.UtcNow Then WriteValue(LastRunValue, DateTime.UtcNow)
        End Sub

        ' Reads a recorded time from both hives: the earlier (earliest=True) or the later one.
        Private Function ReadRecorded(ByVal name As String, ByVal earliest As Boolean) As DateTime?
            Dim result As DateTime? = Nothing
            For Each root As RegistryKey In {Registry.LocalMachine, Registry.CurrentUser}
                Try
                    Using k As RegistryKey = root.OpenSubKey(KeyName)
                        If k Is Nothing Then Continue For
                        Dim d As DateTime
                        If DateTime.TryParseExact(CStr(k.GetValue(name, "")), DateFormat, CultureInfo.InvariantCulture,
                                                  DateTimeStyles.AssumeUniversal Or DateTimeStyles.AdjustToUniversal, d) Then
                            If Not result.HasValue OrElse (earliest AndAlso d < result.Value) OrElse (Not earliest AndAlso d > result.Value) Then result = d
                        End If
                    End Using
                Catch ex As Exception
                End Try
            Next
            Return result
        End Function

        Private Sub WriteValue(ByVal name As String, ByVal value As DateTime)
            Dim text As String = value.ToString(DateFormat, CultureInfo.InvariantCulture)
            For Each root As RegistryKey In {Registry.LocalMachine, Registry.CurrentUser}
                Try
                    Using k As RegistryKey = root.CreateSubKey(KeyName)
                        k.SetValue(name, text)
                        Return
                    End Using
                Catch ex As Exception
                End Try
            Next
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then _timer.Dispose()
            MyBase.Dispose(disposing)
        End Sub

    End Class

End Namespace
