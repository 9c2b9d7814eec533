' Stands in for the CredentialManagement library (a wrapper of the Windows Credential Manager).
' Credentials are kept in one file under the user's folder (ApplicationData/CredentialManagement),
' one entry per target and type; passwords are protected with ProtectedData for the current user.
Imports System.Security.Cryptography
Imports System.Text
Imports System.Xml.Linq

Namespace CredentialManagement
    Public Enum PersistanceType
        Session = 1
        LocalComputer = 2
        Enterprise = 3
    End Enum

    Public Enum CredentialType
        None = 0
        Generic = 1
        DomainPassword = 2
        DomainCertificate = 3
        DomainVisiblePassword = 4
    End Enum

    Public Class Credential
        Implements IDisposable

        Private Shared ReadOnly fileLock As New Object
        ' Session credentials live only as long as the program.
        Private Shared ReadOnly sessionStore As New Dictionary(Of String, XElement)

        Public Property Username As String
        Public Property Password As String
        Public Property Target As String
        Public Property Description As String
        Public Property Type As CredentialType = CredentialType.Generic
        Public Property PersistanceType As PersistanceType = PersistanceType.Session
        Public Property LastWriteTime As DateTime

        Public Sub New()
        End Sub

        Public Sub New(ByVal username As String, ByVal password As String, ByVal target As String, Optional ByVal type As CredentialType = CredentialType.Generic)
            Me.Username = username : Me.Password = password : Me.Target = target : Me.Type = type
        End Sub

        ''' <summary>The file that holds the stored credentials; the CREDENTIALMANAGEMENT_FILE variable may name another.</summary>
        Public Shared ReadOnly Property StoreFile As String
            Get
                Dim f = Environment.GetEnvironmentVariable("CREDENTIALMANAGEMENT_FILE")
                If Not String.IsNullOrEmpty(f) Then Return f
                Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "CredentialManagement", "credentials.xml")
            End Get
        End Property

        Private ReadOnly Property Key As String
            Get
                Return CInt(Type).ToString() & ":" & If(Target, "").ToUpperInvariant()
            End Get
        End Property

        Public Function Save() As Boolean
            If String.IsNullOrEmpty(Target) Then Throw New InvalidOperationException("Target must be set")
            LastWriteTime = DateTime.Now
            Dim e As New XElement("credential",
                New XAttribute("key", Key), New XAttribute("target", Target),
                New XAttribute("username", If(Username, "")), New XAttribute("description", If(Description, "")),
                New XAttribute("persistance", CInt(PersistanceType)), New XAttribute("written", LastWriteTime.ToString("o")),
                New XAttribute("password", Protect(If(Password, ""))))
            SyncLock fileLock
                If PersistanceType = PersistanceType.Session Then
                    ' Windows keeps a Session credential for the whole logon session, so other
                    ' programs see it; here it stays in this process's dictionary only, and a file
                    ' entry under the same key is left in place. Find checks the dictionary first,
                    ' so the session copy is the one returned. Windows instead replaces any
                    ' credential with the same target and type.
                    sessionStore(Key) = e
                Else
                    Dim doc = LoadDocument()
                    doc.Root.Elements("credential").Where(Function(x) CStr(x.Attribute("key")) = Key).Remove()
                    doc.Root.Add(e)
                    WriteDocument(doc)
                End If
            End SyncLock
            Return True
        End Function

        Public Function Load() As Boolean
            Dim e = Find()
            If e Is Nothing Then Return False
            Username = CStr(e.Attribute("username"))
            Description = CStr(e.Attribute("description"))
            PersistanceType = CType(CInt(e.Attribute("persistance")), PersistanceType)
            LastWriteTime = DateTime.Parse(CStr(e.Attribute("written")), Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.RoundtripKind)
            Password = Unprotect(CStr(e.Attribute("password")))
            Return True
        End Function

        Public Function Exists() As Boolean
            Return Find() IsNot Nothing
        End Function

        Public Function Delete() As Boolean
            If String.IsNullOrEmpty(Target) Then Throw New InvalidOperationException("Target must be set")
            SyncLock fileLock
                Dim found = sessionStore.Remove(Key)
                Dim doc = LoadDocument()
                Dim hits = doc.Root.Elements("credential").Where(Function(x) CStr(x.Attribute("key")) = Key).ToList()
                If hits.Count > 0 Then
                    hits.ForEach(Sub(x) x.Remove())
                    WriteDocument(doc)
                    found = True
                End If
                Return found
            End SyncLock
        End Function

        Private Function Find() As XElement
            If String.IsNullOrEmpty(Target) Then Throw New InvalidOperationException("Target must be set")
            SyncLock fileLock
                Dim e As XElement = Nothing
                If sessionStore.TryGetValue(Key, e) Then Return e
                Return LoadDocument().Root.Elements("credential").FirstOrDefault(Function(x) CStr(x.Attribute("key")) = Key)
            End SyncLock
        End Function

        Private Shared Function LoadDocument() As XDocument
            If File.Exists(StoreFile) Then
                Try
                    Return XDocument.Load(StoreFile)
                Catch ex As System.Xml.XmlException
                End Try
            End If
            Return New XDocument(New XElement("credentials"))
        End Function

        Private Shared Sub WriteDocument(ByVal doc As XDocument)
            Directory.CreateDirectory(Path.GetDirectoryName(StoreFile))
            Dim tmp = StoreFile & ".tmp"
            doc.Save(tmp)
            If File.Exists(StoreFile) Then File.Delete(StoreFile)
            File.Move(tmp, StoreFile)
        End Sub

        Private Shared Function Protect(ByVal text As String) As String
            Return Convert.ToBase64String(ProtectedData.Protect(Encoding.UTF8.GetBytes(text), Nothing, DataProtectionScope.CurrentUser))
        End Function

        Private Shared Function Unprotect(ByVal text As String) As String
            If String.IsNullOrEmpty(text) Then Return ""
            Return Encoding.UTF8.GetString(ProtectedData.Unprotect(Convert.FromBase64String(text), Nothing, DataProtectionScope.CurrentUser))
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Password = Nothing
        End Sub
    End Class
End Namespace
