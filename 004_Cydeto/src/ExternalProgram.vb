''' <summary>
''' Launches an executable on a background thread and tells the user if it fails.
''' LaunchExternalProgram sets the path and display name in thread-static fields from inside the new
''' thread, then calls LaunchProgram on that same thread, so the values LaunchProgram reads belong
''' to that thread alone. LaunchProgram swaps "Program Files\" for "Program Files (x86)\" when
''' gStartPath contains " (x86)\", starts the file, and shows message 10197 with the name if no
''' process results.
''' </summary>
Module ExternalProgram

    Public Sub LaunchExternalProgram(sExePath As String, sApplication As String)

        ' Get exe settings
        Dim thrThread As System.Threading.Thread

        thrThread = New System.Threading.Thread(Sub()
                                                    m_sExeName = sApplication
                                                    m_sExePath = sExePath
                                                    LaunchProgram()
                                                End Sub)
        thrThread.Start()

    End Sub

    Public Sub LaunchProgram()
        Dim sExePath As String
        Dim lHwnd As Integer
        Dim proc As System.Diagnostics.Process

        lHwnd = 0
        Dim curPoint = -1

        ' lHwnd first holds the 1-based InStr position (0 when absent), then the process id; a
        ' final 0 means the start threw or gave no process.
        lHwnd = InStr(gStartPath, " (x86)\", vbBinaryCompare)

        If lHwnd <> 0 Then
            sExePath = m_sExePath.Replace("Program Files\", "Program Files (x86)\")
        Else
            sExePath = m_sExePath
        End If

        Try
            proc = System.Diagnostics.Process.Start(sExePath)
            If proc IsNot Nothing Then lHwnd = proc.Id Else lHwnd = 0
            If proc IsNot Nothing Then proc.Dispose()
        Catch ex As Exception
            lHwnd = 0
        End Try

        If lHwnd = 0 Then
            DALNELIOBox(String.Format(GetMsg(10197), m_sExeName), "", MB_OK, MB_ICONINFORMATION, False, 0)
        Else
        End If

    End Sub

#Region "Module Level Variables"

    <ThreadStatic> Dim m_sExePath As String
    <ThreadStatic> Dim m_sExeName As String

#End Region


End Module
