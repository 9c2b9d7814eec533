Imports System.Threading

Namespace KPatcher

    ''' <summary>Coordinates the program with its patch installer: while the program holds the patch-control mutex
    ''' ("DALNELIO.KPatcher.PatchControl"), an installer started by it waits until the program has ended.</summary>
    Public Class KPatcher

        Public Const PatchControlMutexName As String = "DALNELIO.KPatcher.PatchControl"
        Private Shared _held As Mutex

        ''' <summary>Takes the patch-control mutex for this process (kept until it ends). False when another process holds it.</summary>
        Public Function GetPatchControlMutex() As Boolean
            If _held IsNot Nothing Then Return True
            Dim m As New Mutex(False, PatchControlMutexName)
            Try
                If Not m.WaitOne(0) Then
                    m.Dispose()
                    Return False
                End If
            Catch ex As AbandonedMutexException
            End Try
            _held = m
            Return True
        End Function

    End Class

End Namespace
