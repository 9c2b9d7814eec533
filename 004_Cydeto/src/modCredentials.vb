' Keeps the web-license login in the Windows Credential Manager under one fixed target, so each
' save replaces the single stored entry and a load returns it. The password goes through
' WebLic.Crypt before storage. The keep-alive value, the remember-me flag and, in the
' five-argument form, the user ID and type are each encrypted and joined with backslashes in the
' Description field. The module caches the user name and encrypted password so the keep-alive-only
' save can rewrite the entry later, which means a fuller save or the properties must fill them
' first.
Imports CredentialManagement
Module modCredentials

    Private m_sEncryptedPass As String = ""
    Private m_sUserName As String = ""
    Private m_bRememberme As Boolean = False
    Private m_bSaved2Settings As Boolean = False

    ''' <summary>
    ''' Takes the plain value and caches its encrypted form; there is no getter, and the cached
    ''' value is read back only by SaveOnMachine(keepalive).
    ''' </summary>
    Public WriteOnly Property EncryptedPass As String
        Set(value As String)
            m_sEncryptedPass = WebLic.Crypt(value)
        End Set
    End Property
    Public Property UserName As String
        Get
            UserName = m_sUserName
        End Get
        Set(value As String)
            m_sUserName = value
        End Set
    End Property

    Public Property RememberMe As Boolean
        Get
            RememberMe = m_bRememberme
        End Get
        Set(value As Boolean)
            m_bRememberme = value
        End Set
    End Property

    Public Property Saved2Settings As Boolean
        Get
            Saved2Settings = m_bSaved2Settings
        End Get
        Set(value As Boolean)
            m_bSaved2Settings = value
        End Set
    End Property


    ''' <summary>
    ''' RememberMe is read at save time, so it must be set before this call; an empty password
    ''' leaves both the entry's Password and the cached encrypted password unchanged by this call.
    ''' </summary>
    Public Sub SaveOnMachine(userName As String, passWord As String, keepalive As String)
        Dim credentials As New Credential
        credentials.Target = "K3000-WL"
        credentials.Username = userName
        m_sUserName = userName
        credentials.Description = WebLic.Crypt(keepalive) + "\" + WebLic.Crypt(m_bRememberme.ToString)
        credentials.PersistanceType = PersistanceType.LocalComputer
        If passWord <> "" Then
            Dim encryptedPw = WebLic.Crypt(passWord)
            m_sEncryptedPass = encryptedPw
            credentials.Password = encryptedPw
        End If
        credentials.Save()
    End Sub

    ''' <summary>
    ''' Rewrites the entry from the cached user name and encrypted password, so it depends on an
    ''' earlier save, UserName or EncryptedPass having set them.
    ''' </summary>
    Public Sub SaveOnMachine(keepalive As String)
        Dim credentials As New Credential
        credentials.Target = "K3000-WL"
        credentials.Username = m_sUserName
        credentials.Description = WebLic.Crypt(keepalive) + "\" + WebLic.Crypt(m_bRememberme.ToString)
        credentials.Password = m_sEncryptedPass
        credentials.PersistanceType = PersistanceType.LocalComputer
        credentials.Save()
    End Sub
    Public Sub RemoveFromMachine(userName As String)
        Dim credentials As New Credential
        credentials.Target = "K3000-WL"
        credentials.Username = userName
        credentials.Delete()
    End Sub
    Public Sub SaveOnMachine(userName As String, passWord As String, keepalive As String, userId As String, userType As String)
        Dim credentials As New Credential
        credentials.Target = "K3000-WL"
        credentials.Username = userName
        m_sUserName = userName
        credentials.Description = WebLic.Crypt(keepalive) + "\" + WebLic.Crypt(m_bRememberme.ToString) + "\" + _
                                  WebLic.Crypt(userId) + "\" + WebLic.Crypt(userType.ToString)
        credentials.PersistanceType = PersistanceType.LocalComputer
        If passWord <> "" Then
            Dim encryptedPw = WebLic.Crypt(passWord)
            m_sEncryptedPass = encryptedPw
            credentials.Password = encryptedPw
        End If
        credentials.Save()
    End Sub

    ''' <summary>
    ''' Load fills the credential from the stored entry, and the password and Description come back
    ''' still encrypted, as they were saved.
    ''' </summary>
    Public Function GetCredentialsFromMachine() As Credential
        Dim credentials As New Credential
        credentials.Target = "K3000-WL"
        credentials.Load()
        Return credentials
    End Function
End Module
