Imports Assert = Xunit.Assert
Imports Cydeto

Namespace Win32

    ''' <summary>
    ''' Calls 004's own Declares (varModule), which Mono resolves through the dllmap lines of the
    ''' config to libwin32stand.so (stubs/Win32).
    ''' </summary>
    Public Class StartPathDeclaresTests

        ' As varModule.2.vb's SetTempPath and varModule.3.vb's GetWindowsUserName read the buffers.
        <Fact>
        Public Sub TempPathAndUserNameComeBackInTheBuffers()
            Dim temp As String = Space(260)
            GetTempPath(260, temp)
            temp = Trim(temp)
            temp = Left(temp, Len(temp) - 1)
            Assert.True(IO.Directory.Exists(temp), "temp path: " & temp)

            Dim user As String = Space(255)
            Dim size As Integer = 255
            Assert.NotEqual(0, GetUserName(user, size))
            Assert.Equal(Environment.UserName, Left(user, size - 1))
        End Sub

        ' The calls of Main, LogonSplashAndStart and InitParams that have no error handler.
        <Fact>
        Public Sub StartPathCallsAnswer()
            OutputDebugString("Win32 stand-in test")
            ' "" and not Nothing: Mono 6.8 throws NullReferenceException after the call when Nothing
            ' is passed for a Declare's ByVal String (it copies the buffer back by the old length).
            Assert.Equal(IntPtr.Zero, FindWindowExA(IntPtr.Zero, IntPtr.Zero, "Shell_TrayWnd", ""))
            Assert.True(GetCaretBlinkTime() > 0)
            Assert.Equal(1033, GetThreadLocale())
        End Sub

        <Fact>
        Public Sub ClockCallsFollowTheSystemClock()
            Dim t0 As Integer = GetTickCount()
            Sleep(100)
            Assert.InRange(GetTickCount() - t0, 100, 5000)

            Dim st As SYSTEMTIME
            GetSystemTime(st)
            Dim now As Date = Date.UtcNow
            Dim got As New Date(st.wYear, st.wMonth, st.wDay, st.wHour, st.wMinute, st.wSecond, DateTimeKind.Utc)
            Assert.InRange(Math.Abs((now - got).TotalSeconds), 0, 5)
            Assert.Equal(CShort(now.DayOfWeek), st.wDayOfWeek)
        End Sub
    End Class

End Namespace
