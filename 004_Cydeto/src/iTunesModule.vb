' iTunesAvailable reports iTunes as installed when a registry value is non-empty;
' MediaPlayer10Available always returns True.
Option Compare Text

Module iTunesModule
	Public Const DEFAULT_PLAYLIST As String = "Welnemex 3000"

	Private Const ITUNES_REG_LOCATION As String = "SOFTWARE\Apple Computer, Inc.\iTunes"
	Private Const ITUNES_REG_KEY As String = "InstalledLangID"

	Function iTunesAvailable() As Boolean
		On Error GoTo e0
		iTunesAvailable = GetRegistryValueFallThrough64To32Bit(ITUNES_REG_LOCATION, ITUNES_REG_KEY) <> String.Empty
		Exit Function
e0:
		Assert(gTraceModule, "iTunesModule::iTunesAvailable()")
		' On an error the trace is logged and Resume Next skips the failed assignment, so the
		' function returns False.
		Resume Next
	End Function

	Function MediaPlayer10Available() As Boolean
		On Error GoTo e0
		MediaPlayer10Available = True
		Exit Function
e0:
		Assert(gTraceModule, "iTunesModule::MediaPlayer10Available()")
		Resume Next
	End Function
End Module
