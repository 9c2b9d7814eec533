Namespace KWSClasses.Logging
    ''' <summary>
    ''' Logger writing to a text file. When the file passes maxSizeKB it is rolled over:
    ''' name.1 .. name.(maxFiles) keep the older entries, the oldest is dropped.
    ''' </summary>
    Public Class FileLogger
        Inherits Logger

        Private ReadOnly m_Path As String
        Private ReadOnly m_Level As LoggingLevel
        Private ReadOnly m_MaxBytes As Long
        Private ReadOnly m_MaxFiles As Integer
        Private ReadOnly m_Lock As New Object()

        Public Sub New(directory As String, fileName As String, level As LoggingLevel, format As LoggingFormat, maxSizeKB As Integer, maxFiles As Integer)
            IO.Directory.CreateDirectory(directory)
            m_Path = Path.Combine(directory, fileName)
            m_Level = level
            m_MaxBytes = maxSizeKB * 1024L
            m_MaxFiles = maxFiles
        End Sub

        Protected Overrides Sub WriteEntry(level As LoggingLevel, message As String)
            If level < m_Level Then Return
            Dim line As String = String.Format("{0:yyyy-MM-dd HH:mm:ss.fff} {1,-7} [{2}] {3}", DateTime.Now, level, Threading.Thread.CurrentThread.ManagedThreadId, message)
            SyncLock m_Lock
                Try
                    If File.Exists(m_Path) AndAlso New FileInfo(m_Path).Length > m_MaxBytes Then RollOver()
                    File.AppendAllText(m_Path, line & Environment.NewLine)
                Catch ex As IOException
                    ' Logging must never stop the program (e.g. the file is locked by another process).
                End Try
            End SyncLock
        End Sub

        Private Sub RollOver()
            For i As Integer = m_MaxFiles - 1 To 1 Step -1
                Dim older As String = m_Path & "." & i
                If File.Exists(older) Then
                    File.Delete(m_Path & "." & (i + 1))
                    File.Move(older, m_Path & "." & (i + 1))
                End If
            Next
            If m_MaxFiles > 0 Then
                File.Delete(m_Path & ".1")
                File.Move(m_Path, m_Path & ".1")
            Else
                File.Delete(m_Path)
            End If
        End Sub
    End Class
End Namespace
