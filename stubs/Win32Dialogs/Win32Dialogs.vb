' Stands in for the boxes that Windows shows for user32's MessageBoxA and shell32's SHBrowseForFolderA. Their
' native stand-in (stubs/Win32) starts this program, which lies beside it, and waits for its answer:
'   Win32Dialogs.exe box TEXT CAPTION TYPE   the message box of that MB_ type (buttons, icon, default button);
'                                            the exit code is the button chosen (IDOK 1 ... IDNO 7)
'   Win32Dialogs.exe folder TITLE            a folder dialog; writes the folder chosen and exits with 1 (IDOK),
'                                            or exits with 2 (IDCANCEL)
' Meanwhile it runs the box's modal loop in the program, with this file loaded there (Modal).
Imports System.Reflection
Imports System.Runtime.InteropServices

Namespace Win32Dialogs

    Module Program
        Function Main(ByVal args As String()) As Integer
            AddHandler Application.Idle, AddressOf TakeFocus
            If args(0) = "folder" Then
                Using d As New FolderBrowserDialog With {.Description = args(1)}
                    If d.ShowDialog() <> DialogResult.OK Then Return 2
                    Console.Write(d.SelectedPath)
                    Return 1
                End Using
            End If
            ' The MB_ flags of buttons, icon and default button have the values of their WinForms counterparts;
            ' a lone CR breaks the line in a Windows box.
            Dim type As Integer = CInt(args(3))
            Dim buttons = CType(type And &HF, MessageBoxButtons)
            If buttons = MessageBoxButtons.YesNo OrElse buttons = MessageBoxButtons.AbortRetryIgnore Then Application.AddMessageFilter(New NoEscape())
            If buttons <> MessageBoxButtons.AbortRetryIgnore Then Application.AddMessageFilter(New NoIgnore())
            Dim answer = MessageBox.Show(args(1).Replace(vbCrLf, vbLf).Replace(vbCr, vbLf), args(2), buttons,
                                         CType(type And &HF0, MessageBoxIcon), CType(type And &HF00, MessageBoxDefaultButton))
            ' Escape answers OK in a box with OK alone.
            Return If(buttons = MessageBoxButtons.OK, DialogResult.OK, answer)
        End Function

        ''' <summary>
        ''' Mono asks a window manager to give a window the keyboard focus, so where there is none, the box or dialog
        ''' takes it once it is up, on Mono's X connection; when it closes, the window under the pointer has it again.
        ''' In the folder dialog the folder tree has it first, as in Windows.
        ''' </summary>
        Private Sub TakeFocus(sender As Object, e As EventArgs)
            If Application.OpenForms.Count = 0 Then Return
            RemoveHandler Application.Idle, AddressOf TakeFocus
            Dim box = Application.OpenForms(0)
            Dim x11 = GetType(Form).Assembly.GetType("System.Windows.Forms.XplatUIX11")
            Dim display = x11?.GetField("DisplayHandle", BindingFlags.NonPublic Or BindingFlags.Static)?.GetValue(Nothing)
            If display IsNot Nothing Then XSetInputFocus(display, box.Handle, 1, IntPtr.Zero) ' RevertToPointerRoot
            For Each c As Control In box.Controls
                If TypeOf c Is TreeView Then c.Select()
            Next
        End Sub

        ''' <summary>
        ''' The modal loop of a Windows box, in the program that raised it: the stand-in (stubs/Win32) loads this file
        ''' there and calls it on the program's thread while it waits for the box, step 0 as the box comes up, 1 every
        ''' 40 ms while it is up and 2 once it is answered, each with the owner that the step before gave back. As
        ''' Mono's own modal dialogs do, step 0 closes the menus, as a click elsewhere does, and lets go the pointer,
        ''' which Mono grabs for the menu or button clicked until its handler returns, so that the box gets the clicks;
        ''' it disables the owner where it is enabled (or gives back no owner), and step 2 enables it again; as a
        ''' control too, as Mono's ShowDialog does, for Mono gives a click on a window inside a disabled one to the
        ''' top-level window, which the click selects (in the main window, its first document) unless it is disabled
        ''' as a control. Meanwhile the program's windows are drawn.
        ''' </summary>
        Public Function Modal(owner As IntPtr, [step] As Integer) As IntPtr
            Const Internal = BindingFlags.NonPublic Or BindingFlags.Static
            Dim xplatUI = GetType(Form).Assembly.GetType("System.Windows.Forms.XplatUI")
            If [step] = 0 Then
                GetType(ToolStripManager).GetMethod("FireAppClicked", Internal).Invoke(Nothing, Nothing)
                Dim grab(2) As Object
                xplatUI.GetMethod("GrabInfo", Internal).Invoke(Nothing, grab)
                If grab(0) <> IntPtr.Zero Then xplatUI.GetMethod("UngrabWindow", Internal).Invoke(Nothing, {grab(0)})
                If owner <> IntPtr.Zero AndAlso Not xplatUI.GetMethod("IsEnabled", Internal).Invoke(Nothing, {owner}) Then owner = IntPtr.Zero
            End If
            If owner <> IntPtr.Zero AndAlso [step] <> 1 Then
                xplatUI.GetMethod("EnableWindow", Internal).Invoke(Nothing, New Object() {owner, [step] = 2})
                Control.FromHandle(owner).Enabled = [step] = 2
            End If
            If [step] < 2 Then Application.DoEvents()
            Return owner
        End Function

        <DllImport("libX11.so.6")>
        Private Function XSetInputFocus(display As IntPtr, window As IntPtr, revertTo As Integer, time As IntPtr) As Integer
        End Function

        ''' <summary>A Windows box without a Cancel button is not closed by Escape.</summary>
        Private Class NoEscape
            Implements IMessageFilter
            Public Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
                Return m.Msg = &H100 AndAlso CInt(m.WParam) = Keys.Escape ' WM_KEYDOWN
            End Function
        End Class

        ''' <summary>
        ''' A Windows box takes "I" (with Alt or without) for its Ignore button alone. Mono's box looks for that as its
        ''' third button, which a box of fewer buttons has not, and its process ends on a NullReferenceException.
        ''' </summary>
        Private Class NoIgnore
            Implements IMessageFilter
            Public Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
                Return (m.Msg = &H102 OrElse m.Msg = &H106) AndAlso "Ii".Contains(ChrW(CInt(m.WParam))) ' WM_CHAR, WM_SYSCHAR
            End Function
        End Class
    End Module

End Namespace
