' Reads two port numbers from appSettings, each with a fixed default used when its key is absent;
' one shared generic loader checks for the key before converting its value.
Imports System.Configuration

Public Module ApplicationSettingsHelper

    Public ReadOnly Property K3ServicePort As Integer
        Get
            Return LoadAppSetting("K3ServicePort", False, 11000)
        End Get
    End Property

    Public ReadOnly Property K3RtwHostPort As Integer
        Get
            Return LoadAppSetting("K3RtwHostPort", False, 11100)
        End Get
    End Property

    Private Function LoadAppSetting(Of TReturnType)(name As String, required As Boolean, defaultValue As TReturnType) As TReturnType
        ' The key is checked first so an optional setting returns its default, since
        ' AppSettingsReader throws for a missing key.
        If Not ConfigurationManager.AppSettings.AllKeys.Contains(name) Then
            If required Then
                Throw New ConfigurationErrorsException($"Required setting missing: {name}")
            Else
                Return defaultValue
            End If
        End If

        Dim settingsReader As New AppSettingsReader()
        ' A present but unconvertible value, such as "abc" for an Integer, throws here rather than
        ' falling back to the default.
        Return CType(settingsReader.GetValue(name, GetType(TReturnType)), TReturnType)
    End Function
End Module
