' Gets the machine-wide shared Documents folder through a shell call, and deletes a per-user
' virtual-store copy of an engine folder when running on Vista.
Imports System.Text ' StringBuilder

Module SpecialFolder
   Const CSIDL_COMMON_DOCUMENTS = &H2E

   Public gCommonDocPath As String
   Public gCommonSettingsFile As String
   Private Declare Ansi Function SHGetSpecialFolderPath Lib "SHELL32.DLL" Alias "SHGetSpecialFolderPathA" (ByVal hWndOwner As IntPtr, ByVal lpszPath As StringBuilder, ByVal nFolder As Integer, ByVal fCreate As Boolean) As Integer

   Public Function GetCommonDocumentsPath() As String
      On Error GoTo Err_
      Dim sb As StringBuilder
      Const MAX_PATH = 260

      sb = New StringBuilder(MAX_PATH)
      GetCommonDocumentsPath = ""
      ' A nonzero shell result means success and returns the buffer; otherwise the result stays
      ' empty, and any error also resumes to that empty return.
      If SHGetSpecialFolderPath(IntPtr.Zero, sb, CSIDL_COMMON_DOCUMENTS, False) Then GetCommonDocumentsPath = sb.ToString
      Exit Function
Err_:
      Resume Next
   End Function
   Public Sub FineReaderVirtualStoreCleanup()
      Dim sLocal, sTemp As String

      ' Nothing is deleted unless GetOSString reports exactly "WinVista".
      If GetOSString() <> "WinVista" Then Exit Sub

      sLocal = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)
      sTemp = sLocal & "\VirtualStore\Program Files\Welnemex Educational Systems\Common Files\FineEngine"
      If DirExists(sTemp) Then System.IO.Directory.Delete(sTemp, True) ' (Path, recursive)
   End Sub
End Module
