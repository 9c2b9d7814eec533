Option Strict Off
Option Explicit On

Imports System.Linq
Imports KWSAccess
Imports Microsoft.Win32

Module modKWS
    ''' <summary>
    ''' A single shared access object, fetched when the module is first initialised;
    ''' WebLicKWSLogDataPoint sends data points through it.
    ''' </summary>
    Public KWSA As K3000Access = K3000Access.GetInstance()

    Private _bStudent As Boolean
    Private _bReportingAllowed As Boolean
    Private _bULAllowed As Boolean

    Private _UserName As String
    Private _CampusName As String

    ''' <summary>
    ''' This and the following properties only store and return module-level values; no other code
    ''' in this module reads or writes their backing fields.
    ''' </summary>
    Public Property KWSAllowUL As Boolean
        Get
            Return _bULAllowed
        End Get

        Set(ByVal Value As Boolean)
            _bULAllowed = Value
        End Set
    End Property

    Public Property KWSAllowReporting As Boolean
        Get
            Return _bReportingAllowed
        End Get

        Set(ByVal Value As Boolean)
            _bReportingAllowed = Value
        End Set
    End Property

    '********************************************************************************
    '* Deprecated by Independent accounts Jan 2016
    '* KWS returns the student status for the current K3 user here
    '********************************************************************************
    Public Property KWSIsStudent As Boolean
        Get
            Return _bStudent
        End Get

        Set(ByVal Value As Boolean)
            _bStudent = Value
        End Set
    End Property

    Public Property KWSUserName As String
        Get
            Return _UserName
        End Get

        Set(ByVal Value As String)
            _UserName = Value
        End Set
    End Property

    Public Property KWSCampusName As String
        Get
            Return _CampusName
        End Get

        Set(ByVal Value As String)
            _CampusName = Value
        End Set
    End Property

    ''' <summary>
    ''' Passes Nothing as idToken to the four-argument overload.
    ''' </summary>
    Public Function KWSLoginDesktopSSO(ssoTypeId As Integer, tenantId As String, ssoToken As String) As Boolean
        Return KWSLoginDesktopSSO(ssoTypeId, tenantId, ssoToken, Nothing)
    End Function

    ''' <summary>
    ''' Returns False at once if the desktop SSO checkout fails. Otherwise it logs the date,
    ''' version, revision and command line before clearing CommandLine, then marks the app active
    ''' and prepares the user folder and its template.
    ''' </summary>
    Public Function KWSLoginDesktopSSO(ssoTypeId As Integer, tenantId As String, ssoToken As String, idToken As String) As Boolean
        Dim strLogTime As String

        'Check out the WebLic
        If WebLicCheckOutDesktopSSO(ssoTypeId, tenantId, ssoToken, idToken) = False Then Return False

        strLogTime = "Date: " & Today & " " & gVersionString & " " & gRevisionString & " " & CommandLine
        ForceLogtime(strLogTime)

        CommandLine = ""

        SetK3AppStatus(True)
        SetupUserFolder()
        SetupUserFolderTemplate()

        Return True
    End Function

    ''' <summary>
    ''' Does nothing and returns False unless IsWebLicProduct is true. The user names are cleared
    ''' and the client type info is set up before the SSO checkout, and the log and setup steps run
    ''' only when the checkout succeeds. On an error it asserts, and Resume Next carries on at the
    ''' statement after the one that failed.
    ''' </summary>
    Public Function KWSLoginSSO() As Boolean
        Dim bReturnVal As Boolean
        Dim strLogTime As String

        On Error GoTo ErrorHandler

        'Live web login
        If IsWebLicProduct() Then
            gNewUserName = ""
            gDALNELIOLogonName = ""

            InitNetClientTypeInfo()

            'Check out the WebLic
            bReturnVal = WebLicCheckOutSSO()

            If bReturnVal = True Then
                strLogTime = "Date: " & Today & " " & gVersionString & " " & gRevisionString & " " & CommandLine
                ForceLogtime(strLogTime)

                CommandLine = ""

                SetK3AppStatus(True)
                SetupUserFolder()
                SetupUserFolderTemplate()
            End If

        End If

        Return bReturnVal

ErrorHandler:
        Assert(False, "KWSLoginSSO")
        Resume Next

    End Function

    ''' <summary>
    ''' The result is that of WebLicCheckOut with the given name and password.
    ''' </summary>
    Public Function KWSLogin(strName As String, strPassword As String, licenseType As Short) As Boolean

        Dim bReturnVal As Boolean

        'Check out the WebLic
        If WebLicCheckOut(strName, strPassword) = False Then Return False

        Return True
    End Function

    '********************************************************************************
    '* Deprecated by Independent accounts Jan 2016
    '* KWS returns the tags for the current K3 user here
    '********************************************************************************
    Private docTags As String()
    Private taskTags As String()

    ''' <summary>
    ''' Returns docTags when bForDocs is True, otherwise taskTags; either may be Nothing if no tags
    ''' have been added.
    ''' </summary>
    Public Function KWSFindTags(bForDocs As Boolean, bForTasks As Boolean) As String()
        If bForDocs = True Then
            Return docTags
        Else
            Return taskTags
        End If
    End Function

    '********************************************************************************
    '* Deprecated by Independent accounts Jan 2016
    '* KWS transfers tag string to F97 arrayed
    '* Arrayed, with the tags separated by spaces is expected
    '********************************************************************************
    Public Sub KWSPackageTagsFromString(strTags As String, ByRef arrRetTags As String())
        ' An empty separator array makes Split break on any whitespace. Runs of spaces give empty
        ' pieces, which the length check below drops. Example: "a-b  c!" adds "ab" and "c".
        Dim wordSplits As String() = strTags.Split(New Char() {})

        For Each word In wordSplits
            Dim cleandedWord As String = ""
            For Each letter In word
                If Char.IsLetterOrDigit(letter) Then cleandedWord += letter
            Next letter

            If cleandedWord.Length <> 0 Then
                KWSAddTag(cleandedWord, arrRetTags)
            End If
        Next word

    End Sub

    Private Sub KWSCombineTags(strIntags As String(), ByRef strOutTags As String())
        If strIntags Is Nothing Then Exit Sub

        For Each strTag As String In strIntags
            KWSAddTag(strTag, strOutTags)
        Next
    End Sub

    ''' <summary>
    ''' Appends strTag unless a case-insensitive match is already present, and a Nothing array
    ''' becomes a one-element array. After a loop with no match, i equals the old length, so ReDim
    ''' Preserve grows the array by one and the tag lands in the new last slot. Example: {"a","b"}
    ''' plus "C" gives {"a","b","C"}, and adding "B" then changes nothing.
    ''' </summary>
    Public Sub KWSAddTag(strTag As String, ByRef strOutTags As String())
        Dim i As Short

        If strOutTags Is Nothing Then
            ReDim strOutTags(0)
            strOutTags(0) = strTag
            Exit Sub
        End If

        For i = 0 To strOutTags.Length - 1
            'Already contains the tag - do not add
            If String.Compare(strOutTags(i), strTag, True) = 0 Then
                Exit Sub
            End If
        Next i

        'Increase the size of the array to fit the tag
        ReDim Preserve strOutTags(i)
        strOutTags(i) = strTag
    End Sub

    ''' <summary>
    ''' Joins the tags with single spaces, the whitespace-separated form that
    ''' KWSPackageTagsFromString splits; Nothing gives an empty string.
    ''' </summary>
    Public Function KWSGetAllTagsAsString(strTags As String()) As String
        If strTags Is Nothing Then
            Return ""
        End If

        Dim sRet As String = strTags(0)
        For i As Short = 1 To strTags.Count - 1
            sRet = sRet & " " & strTags(i)
        Next i

        Return sRet
    End Function

    '********************************************************************************
    '* Deprecated by Independent accounts Jan 2016
    '* KWS transfers tags to K3 here when task is loaded from web
    '* If some special processing for tags is required - it goes here
    '********************************************************************************
    Public Sub KWSAddTags(strTags As String(), bForDocs As Boolean, bForTasks As Boolean)
        ' Merges into docTags or taskTags through KWSCombineTags, which ignores a Nothing input
        ' and skips case-insensitive duplicates.
        If bForDocs = True Then
            KWSCombineTags(strTags, docTags)
        Else
            KWSCombineTags(strTags, taskTags)
        End If
    End Sub

    ''Web-Based Licensing DataLogging
    Public Sub WebLicKWSLogDataPoint(actionNum As Integer, Optional argumentStr As String = "")
        ' Splits argumentStr on '§' with empty pieces removed, so "a§§b" sends ["a","b"]. It logs
        ' them with empty-GUID session and task ids and the local time. Any exception from
        ' LogDataPoint is swallowed, so logging never stops the caller.
        Dim currentDocId As Short = ActiveDocumentTag()
        Dim sessionId As String = Guid.Empty.ToString()
        Dim taskId As String = Guid.Empty.ToString()

        'Serialize the arguements to type List<String>
        Dim arguementList As List(Of String) = New List(Of String)()
        Dim splitChars As Char() = {"§"}
        If argumentStr <> "" Then
            arguementList = argumentStr.Split(splitChars, StringSplitOptions.RemoveEmptyEntries).ToList()
        End If

        Try
            KWSA.LogDataPoint(actionNum, arguementList, sessionId, taskId, DateTime.Now)
        Catch ex As Exception
            ' datalogging function should not be stopping the application
        End Try
    End Sub

End Module
