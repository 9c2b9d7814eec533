Namespace Win32

    ''' <summary>
    ''' The Declare lines below are copied unchanged from 004_Cydeto/src/varModule.vb, and SYSTEMTIME
    ''' from varModule.7.vb (that module does not compile on its own). Mono resolves them through
    ''' the dllmap lines of this dll's config to libwin32stand.so (stubs/Win32).
    ''' </summary>
    Friend Module Win32StartDeclares
        Public Declare Function GetUserName Lib "advapi32.dll" Alias "GetUserNameA" (ByVal lpBuffer As String, ByRef nSize As Integer) As Integer
        Public Declare Function GetTempPath Lib "kernel32" Alias "GetTempPathA" (ByVal nBufferLength As Integer, ByVal lpBuffer As String) As Integer
        Public Declare Function GetCaretBlinkTime Lib "User32" () As Short
        Public Declare Function GetThreadLocale Lib "kernel32" () As Integer
        Public Declare Sub GetSystemTime Lib "kernel32" (ByRef lpSystemTime As SYSTEMTIME)
        Public Declare Sub Sleep Lib "kernel32" (ByVal dwMilliseconds As Integer)
        Public Declare Function GetTickCount Lib "kernel32" () As Integer
        Public Declare Function FindWindowExA Lib "User32" (ByVal parentHandle As IntPtr, ByVal childAfter As IntPtr, ByVal className As String, ByVal windowTitle As String) As IntPtr
        Public Declare Sub OutputDebugString Lib "kernel32" Alias "OutputDebugStringA" (ByVal lpOutputString As String)

        Public Structure SYSTEMTIME
            Public wYear As Short
            Public wMonth As Short
            Public wDayOfWeek As Short
            Public wDay As Short
            Public wHour As Short
            Public wMinute As Short
            Public wSecond As Short
            Public wMilliseconds As Short
        End Structure
    End Module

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
