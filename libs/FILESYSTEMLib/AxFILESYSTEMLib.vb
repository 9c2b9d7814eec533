' AxFILESYSTEMLib: the PageManager control (frmInvisibleControls.PageManager1) that creates, opens,
' copies and checks KES files. A WinForms control (no ActiveX); OcxState is accepted and ignored.
Imports FILESYSTEMLib

Namespace AxFILESYSTEMLib

    ''' <summary>
    ''' A Windows Forms control that runs the file-level operations on KES documents: it creates new
    ''' documents, opens them, and tests, compacts, copies and deletes their files on disk. OpenFile
    ''' is the one method that keeps state across steps. It asks IKESIFile whether the bytes are
    ''' sealed, tries the password it was given, and then raises RequestPassword with a growing
    ''' count until Unseal succeeds, the handler cancels, or a fourth request would be needed and it
    ''' throws instead. The event argument class and delegate carry the handler's cancel flag and
    ''' password back into that loop. Paths go through KesUtil.LocalPath before they reach the file
    ''' system.
    ''' </summary>
    Public Class _DPageManagerEvents_RequestPasswordEvent
        Public cancel As Boolean
        Public password As String = ""
        Public requestCount As Short
        Public Sub New(count As Short)
            requestCount = count
        End Sub
    End Class

    Public Delegate Sub _DPageManagerEvents_RequestPasswordEventHandler(sender As Object, e As _DPageManagerEvents_RequestPasswordEvent)

    Public Class AxPageManager
        Inherits System.Windows.Forms.Control
        Implements System.ComponentModel.ISupportInitialize

        ''' <summary>Raised while opening a password-protected file: up to three times, until the password fits or cancel is set.</summary>
        Public Event RequestPassword As _DPageManagerEvents_RequestPasswordEventHandler

        Public Property OcxState As System.Windows.Forms.AxHost.State

        ''' <summary>
        ''' The designer calls BeginInit and EndInit around property setup; there is nothing to
        ''' defer.
        ''' </summary>
        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub

        ''' <summary>
        ''' Each control gets its own collection, which holds the one KXOR scheme.
        ''' </summary>
        Public ReadOnly Property EncryptionSchemes As ENCRYPTIONSCHEMECOLLECTION = New ENCRYPTIONSCHEMECOLLECTION

        Public Function CreateNewFile() As KESIFILE
            Return New KESIFILE
        End Function

        Public Function CreateNewDaisyFile() As KESIFILE
            Return New KESIFILE With {.IsDaisy = True}
        End Function

        ''' <summary>A new document that is saved encrypted with password when encrypt is set.</summary>
        Public Function CreateNewFileEx(daisy As Boolean, encrypt As Boolean, password As String, Optional scheme As Object = Nothing) As KESIFILE
            ' The password is kept only when encrypt is set, and Nothing becomes "". An empty
            ' password makes Seal write the file unencrypted.
            Return New KESIFILE With {.IsDaisy = daisy, .Password = If(encrypt, If(password, ""), "")}
        End Function

        ''' <summary>Reads a KES file whole. Nothing when the user cancels the password request.</summary>
        Public Function OpenFile(fileName As String, Optional openReadOnly As Boolean = False, Optional password As String = "") As KESIFILE
            Dim f = KesUtil.LocalPath(fileName)
            Dim data = System.IO.File.ReadAllBytes(f)
            Dim pw = ""
            If IKESIFile.IsSealed(data) Then
                ' The password passed in is tried first, without raising the event.
                pw = If(password, "")
                Dim plain = IKESIFile.Unseal(data, pw)
                Dim n As Short = 0
                While plain Is Nothing
                    n += 1S
                    ' The handler sees requestCount values 1, 2 and 3. If the third answer is
                    ' wrong too, n reaches 4 and the method throws instead of asking again.
                    If n > 3 Then Throw New UnauthorizedAccessException("The password is not correct.")
                    Dim e As New _DPageManagerEvents_RequestPasswordEvent(n)
                    RaiseEvent RequestPassword(Me, e)
                    ' A cancel returns Nothing and loads no document.
                    If e.cancel Then Return Nothing
                    pw = If(e.password, "")
                    plain = IKESIFile.Unseal(data, pw)
                End While
                ' From here on, data is the plain ZIP that LoadBytes expects.
                data = plain
            End If
            Dim k As New KESIFILE
            k.LoadBytes(data)
            ' The accepted password is stored so that later saves seal the file again with it.
            ' Storage is set so that Flush writes back to this local path, while filename keeps
            ' the form the caller used.
            k.Password = pw
            k.Storage = f
            k.filename = fileName
            Return k
        End Function

        ''' <summary>True when the file reads back as a KES file (an encrypted one: when its header is whole).</summary>
        Public Function SmokeTest(fileName As String, Optional level As Integer = 1) As Boolean
            Try
                Dim data = System.IO.File.ReadAllBytes(KesUtil.LocalPath(fileName))
                ' A sealed file passes without a password, because its content cannot be checked
                ' without one.
                If IKESIFile.IsSealed(data) Then Return True
                ' LoadBytes throws on a bad archive or bad XML, and the Catch turns that into
                ' False.
                Call New KESIFILE().LoadBytes(data)
                Return True
            Catch
                Return False
            End Try
        End Function

        ''' <summary>Rewrites an unencrypted KES file in compact form.</summary>
        Public Function DefragmentFile(fileName As String) As Boolean
            Dim f = KesUtil.LocalPath(fileName)
            Dim data = System.IO.File.ReadAllBytes(f)
            ' A sealed file is left untouched and still reported as done.
            If IKESIFile.IsSealed(data) Then Return True
            Dim k As New KESIFILE
            k.LoadBytes(data)
            ' The file is rewritten by a round trip through LoadBytes and ToBytes. Password stays
            ' empty, so the result is written unsealed.
            k.WriteTo(f)
            Return True
        End Function

        Public Function CopyFile(source As String, destination As String) As Boolean
            Dim d = KesUtil.LocalPath(destination)
            Dim dir = System.IO.Path.GetDirectoryName(System.IO.Path.GetFullPath(d))
            ' The destination's directory is created when it is missing, and an existing
            ' destination file is overwritten.
            If Not System.IO.Directory.Exists(dir) Then System.IO.Directory.CreateDirectory(dir)
            System.IO.File.Copy(KesUtil.LocalPath(source), d, True)
            Return True
        End Function

        Public Function DeleteFile(fileName As String) As Boolean
            Dim f = KesUtil.LocalPath(fileName)
            ' A missing file gives False rather than an exception.
            If Not System.IO.File.Exists(f) Then Return False
            System.IO.File.Delete(f)
            Return True
        End Function

        Public Function IsReadOnly(fileName As String) As Boolean
            ' A missing file makes GetAttributes throw FileNotFoundException.
            Return (System.IO.File.GetAttributes(KesUtil.LocalPath(fileName)) And System.IO.FileAttributes.ReadOnly) <> 0
        End Function
    End Class

End Namespace
