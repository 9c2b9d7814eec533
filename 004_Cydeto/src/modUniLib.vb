Imports DALNELIO.CLTSAccessor


Module modUniLib

    '********************************************
    '*  UniLib Interface Module
    '*  Revisions: 2011-04-06
    '*   2011-06-07: UniLib Integration
    '********************************************

    Public UniLibAccessor As CLTSAccessor          ' UniLib Accessor object
    Public UniLibAccessKey As String               ' Access key, used also as user identity
    Public bUniLibChecked As Boolean = False      ' Flag that we have checked to see if KWS user has IRS (or other?) authentication
    Public bClassicLit As Boolean                 ' Flags that the app has opened a document from Classic Lit
    Public Const UNINETPREFIX As String = "\\UNINETPATH"
    Private guidDB As System.Collections.Specialized.NameValueCollection
    Private pathDB As System.Collections.Specialized.NameValueCollection
    Private bDirtyDB As Boolean


    Public Sub InitializeWebUniLib()
        ' Returns at once when the accessor already exists, so repeated calls keep the first key
        ' and the first set of button texts.
        If UniLibAccessor IsNot Nothing Then Return
        ' Any of these early returns leaves UniLibAccessor as Nothing, and later calls that use it
        ' must not run in that case.
        If Not IsWebLicProduct() Then Return

        '  Make sure we have a user name
        If String.IsNullOrEmpty(gKWSUserId) Then Return

        '  Create CLTS Accessor object using the access key
        '  Route UniLib operations direct to Web in web app
        UniLibAccessKey = gKWSUserId
        ' The user id serves both as the access key and as the identity recorded in
        ' UniLibAccessKey.
        UniLibAccessor = New CLTSAccessor(False, gKWSUserId, Nothing, Nothing, KWSClasses.KWSUserDirectoryFormat.Username)
        ' Set accessor descriptions
        '  Make accessor button strings
        With UniLibAccessor
            ' Set Cancel button text
            .msgCancel = GetMsg(1001) ' "Cancel"
            .msgTitle = GetMsg(9420) '"Access Documents Library"
            .msgGetStatus = GetMsg(9421) '"to your computer"
            .msgPutStatus = GetMsg(9422) '"to the Documents Library"
            .msgCopyStatus = GetMsg(9423) '"in the Documents Library"
            .msgCutStatus = GetMsg(9424) '"document"
            .msgRenameStatus = GetMsg(9425) '"document"
            .msgZipStatus = GetMsg(9426) '"assignment"
            .msgUnzipStatus = GetMsg(9427) '"assignment"
        End With
    End Sub


    '****************************************************************
    '*  Generate a learning path for a student's response document
    '*  Input:  DocGuid - Document GUID used to access Universal Library
    '*          AssignmentGuid - Assignment GUID used to access Universal Library
    '   This version deprecates the migrated folder structure
    '*  Output: returns documenet path to student's response XML
    '*
    '****************************************************************
    Public Function ResponseKESDocPath(ByRef docGuid As Guid, ByRef assignmentGuid As Guid, userName As String) As String
        ' Ends with a backslash, so this names a folder rather than a file. A Guid in default
        ' format is 36 characters, e.g. "...\" & "0f8fad5b-d9cb-469f-a165-70867728950e" & "\".
        Return GetUniLibUserPath(userName) & GetMsg(9391) & "\" & assignmentGuid.ToString() & "\" & docGuid.ToString() & "\"
    End Function
    ''' <summary>
    ''' Same layout as the overload above, but for the signed-in user (KWSUserName).
    ''' </summary>
    Public Function ResponseKESDocPath(ByRef docGuid As Guid, ByRef assignmentGuid As Guid) As String
        Return GetUniLibUserPath() & GetMsg(9391) & "\" & assignmentGuid.ToString() & "\" & docGuid.ToString() & "\"
    End Function
    '****************************************************************
    '*  Generate a learning path for a student's response document
    '*  Input:  DocId - Document #
    '*          AssignmentId - Assignment #
    '*          UserName - requesting username (used for instructor view of student's responses)
    '*  Output: returns documenet path to student's response XML
    '*
    '****************************************************************
    Public Function ResponseDocPath(ByRef DocId As String, ByRef AssignmentId As String, ByRef UserName As String) As String
        ' The ids are inserted unchecked, so an empty DocId produces a doubled backslash before
        ' "response.xml".
        Return GetUniLibUserPath(UserName) & GetMsg(9391) & "\" & AssignmentId & "\" & DocId & "\response.xml"
    End Function
    Public Function ResponseDocPath(ByRef DocGuid As Guid, ByRef AssignmentGuid As Guid) As String
        Return GetUniLibUserPath() & GetMsg(9391) & "\" & AssignmentGuid.ToString() & "\" & DocGuid.ToString() & "\response.xml"
    End Function


    '****************************************************************
    '*  Generate a learning path for a document's "markup" file
    '*  Input:  DocId - Document #
    '*          AssignmentId - Assignment #
    '*          UserName - requesting username (used for instructor view of student's responses)
    '*  Output: returns documenet path to markup XML
    '*
    '****************************************************************
    Public Function MarkupDocPath(ByRef DocId As String, ByRef AssignmentId As String, ByRef UserName As String) As String
        Return GetUniLibUserPath(UserName) & GetMsg(9391) & "\" & AssignmentId & "\" & DocId & "\markup.xml"
    End Function
    Public Function MarkupDocPath(ByRef DocGuid As Guid, ByRef AssignmentGuid As Guid) As String
        Return GetUniLibUserPath() & GetMsg(9391) & "\" & AssignmentGuid.ToString() & "\" & DocGuid.ToString() & "\markup.xml"
    End Function


    '****************************************************************
    '*  Generate a learning path for a student's response document
    '*  Input:  DocGuid - Document GUID used to access Universal Library
    '*          AssignmentGuid - Assignment GUID used to access Universal Library
    '   This version deprecates the migrated folder structure
    '*  Output: returns documenet path to student's response XML
    '*
    '****************************************************************
    Public Function NewResponseDocPath(ByRef DocGuid As Guid, ByRef AssignmentGuid As Guid, ByRef UserName As String) As String
        ' The file name comes from message 9981, not from a fixed name like "response.xml".
        Return GetUniLibUserPath(UserName) & GetMsg(9391) & "\" & AssignmentGuid.ToString() & "\" & DocGuid.ToString() & "\" & GetMsg(9981)
    End Function
    Public Function NewResponseDocPath(ByRef DocGuid As Guid, ByRef AssignmentGuid As Guid) As String
        Return GetUniLibUserPath() & GetMsg(9391) & "\" & AssignmentGuid.ToString() & "\" & DocGuid.ToString() & "\" & GetMsg(9981)
    End Function
    '**************************************************************************************************************
    '*  GetUniLibUserPath()
    '*  Purpose:  Used to retrieve path to user's own files in the Universal Library
    '*  Output:  "\\UniNetPath\" + campus + "\" +sClassName + "\" +user 
    '*
    '****************************************************************
    Public Function GetUniLibUserPath() As String
        Return UNINETPREFIX & "\" & KWSCampusName & "\" & GetMsg(9358) & "\" & KWSUserName & "\"
    End Function
    Public Function GetUniLibUserPath(userName As String) As String
        ' A Nothing userName concatenates as an empty string, giving a path that ends in "\\".
        Return UNINETPREFIX & "\" & KWSCampusName & "\" & GetMsg(9358) & "\" & userName & "\"
    End Function


    '************************************************************
    '*  RemoveUniLibPrefix()
    '*  Purpose:  Remove UNILIB path prefix from path
    '*
    '************************************************************
    Public Function RemoveUniLibPrefix(ByVal sPath As String) As String
        ' StartsWith is case-sensitive here, so only the upper-case prefix is removed. The leading
        ' "\" after the prefix stays, e.g. "\\UNINETPATH\X\y" becomes "\X\y". sPath must not be
        ' Nothing.
        If sPath.StartsWith(UNINETPREFIX) Then
            Return sPath.Substring(UNINETPREFIX.Length)
        Else
            Return sPath
        End If
    End Function


    '*********************************************************
    '*  PostUniLibError()
    '*  Purpose:  Handles UniLibError() array returned by the CLTS Accessor
    '*  Arguments: strContext - string indicating where in the flow this occurred
    '*              bShowUser - true if the message should be advertised to the user, false if this is
    '*                          just meant as an internal error, to be investigated later
    Public Sub PostUniLibError(ByVal strContext As String, ByVal bShowUser As Boolean)
        Dim strErrorCode As String = ""
        Dim strErrorMsg As String = ""

        ' Retrieve the error code/message.
        UniLibAccessor.GetErrorMsg(strErrorCode, strErrorMsg)
        ' The condition is always False, so every call reports the error, including cancellations
        ' and calls with bShowUser False.
        OCR.Assert(False, "Universal Library Error - " & strContext & ": ID = " & strErrorCode & ", " & strErrorMsg)
        If bShowUser Then
            ' Exact, case-sensitive match. A cancel shows its own message without the code or
            ' context.
            If strErrorCode = "UserCancel" Then
                DALNELIOBox(GetMsg(10653), "NADANADA", MB_OK, MB_ICONINFORMATION, False, 0) ' "Operation cancelled by user."
            Else
                DALNELIOBox(GetMsg(9428) & " - " & strContext & ": ID = " & strErrorCode & ", " & strErrorMsg, "NADANADA", MB_OK, MB_ICONEXCLAMATION, False, 0) ' Universal Library Error
            End If
        End If

    End Sub
    ''' <summary>
    ''' Expects the form returned by RemoveUniLibPrefix. A full path that still starts with
    ''' UNINETPREFIX returns False. strPath must not be Nothing.
    ''' </summary>
    Public Function UniLibPathIsClassicLit(ByVal strPath As String) As Boolean
        Return strPath.StartsWith("\Shared Collections")
    End Function
    '************************************************************************
    '* PURPOSE: COMPATIBILITY - ClassicLit only became visible to the user in v14, here's a compatiblity routine so that
    '*          Liberty/v13 can validate CL paths
    '*
    '* ARGUMENTS: none
    '*
    '* CALLS: none
    '*
    '* NOTES: Sets the accessor's access key to an empty GUID
    '************************************************************************
    Public Sub UniLibSetClassicLitAccessKey()
        ' Requires the accessor to exist. This changes only the accessor's key, so UniLibAccessKey
        ' keeps the user id and the two differ afterwards.
        UniLibAccessor.AccessKey = Guid.Empty.ToString
    End Sub
End Module
