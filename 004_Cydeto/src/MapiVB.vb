''' <summary>
''' Declares the Simple MAPI entry points of MAPI32.DLL and two entry points of
''' DALNELIOMapiStub.DLL, with the status codes, recipient classes, flag bits and record layouts
''' they exchange. Every declared function returns an Integer status, where 0 means success and the
''' MAPI_E_ constants name failures. The Session handle that MAPILogon writes is passed to the later
''' calls and released by MAPILogoff. The B-prefixed reading, sending, saving and addressing calls
''' take managed arrays of MapiRecip and MapiFile. MAPIMessage instead carries raw Integer pointers
''' to those lists.
''' </summary>
Module MapiVB
    ''' <summary>
    ''' Codes are Short while the calls return Integer, so a comparison widens the constant and 0
    ''' still matches.
    ''' </summary>
    Public Const SUCCESS_SUCCESS As Short = 0
    Public Const MAPI_USER_ABORT As Short = 1
    ''' <summary>
    ''' Several codes are alias pairs with one value (1 here, 3 for LOGIN/LOGON, 21 for
    ''' AMBIGUOUS/AMBIG), so a Select Case on the status only ever reaches the first name listed.
    ''' </summary>
    Public Const MAPI_E_USER_ABORT As Short = 1
    Public Const MAPI_E_FAILURE As Short = 2
    Public Const MAPI_E_LOGIN_FAILURE As Short = 3
    Public Const MAPI_E_LOGON_FAILURE As Short = 3
    Public Const MAPI_E_DISK_FULL As Short = 4
    Public Const MAPI_E_INSUFFICIENT_MEMORY As Short = 5
    Public Const MAPI_E_BLK_TOO_SMALL As Short = 6
    Public Const MAPI_E_TOO_MANY_SESSIONS As Short = 8
    Public Const MAPI_E_TOO_MANY_FILES As Short = 9
    Public Const MAPI_E_TOO_MANY_RECIPIENTS As Short = 10
    Public Const MAPI_E_ATTACHMENT_NOT_FOUND As Short = 11
    Public Const MAPI_E_ATTACHMENT_OPEN_FAILURE As Short = 12
    Public Const MAPI_E_ATTACHMENT_WRITE_FAILURE As Short = 13
    Public Const MAPI_E_UNKNOWN_RECIPIENT As Short = 14
    Public Const MAPI_E_BAD_RECIPTYPE As Short = 15
    Public Const MAPI_E_NO_MESSAGES As Short = 16
    Public Const MAPI_E_INVALID_MESSAGE As Short = 17
    Public Const MAPI_E_TEXT_TOO_LARGE As Short = 18
    Public Const MAPI_E_INVALID_SESSION As Short = 19
    Public Const MAPI_E_TYPE_NOT_SUPPORTED As Short = 20
    Public Const MAPI_E_AMBIGUOUS_RECIPIENT As Short = 21
    Public Const MAPI_E_AMBIG_RECIP As Short = 21
    Public Const MAPI_E_MESSAGE_IN_USE As Short = 22
    Public Const MAPI_E_NETWORK_FAILURE As Short = 23
    Public Const MAPI_E_INVALID_EDITFIELDS As Short = 24
    Public Const MAPI_E_INVALID_RECIPS As Short = 25
    Public Const MAPI_E_NOT_SUPPORTED As Short = 26
    '  Recipient class
    Public Const MAPI_ORIG As Short = 0
    Public Const MAPI_TO As Short = 1
    Public Const MAPI_CC As Short = 2
    Public Const MAPI_BCC As Short = 3
    '  MAPILogon() flags
    Public Const MAPI_LOGON_UI As Short = &H1
    Public Const MAPI_NEW_SESSION As Short = &H2
    Public Const MAPI_FORCE_DOWNLOAD As Short = &H1000
    '  MAPILogoff() flags
    Public Const MAPI_LOGOFF_SHARED As Short = &H1
    Public Const MAPI_LOGOFF_UI As Short = &H2
    ' New Cairo Globals
    Public Const MAPI_DIALOG As Short = &H8 ' Display a user dialog
    Public Const MAPI_UNREAD_ONLY As Short = &H20 ' Retrieve only unread messages
    Public Const MAPI_GUARANTEE_FIFO As Short = &H100 ' Unsupported
    Public Const MAPI_ENVELOPE_ONLY As Short = &H40 ' Retrieve only the message header
    Public Const MAPI_PEEK As Short = &H80 ' Do not mark the message as read
    Public Const MAPI_BODY_AS_FILE As Short = &H200 ' Write the message body to a file.
    Public Const MAPI_SUPPRESS_ATTACH As Short = &H800 ' Do not downlaod attachments on last MAPIFindNext
    Public Const MAPI_AB_NOMODIFY As Short = &H400 ' The Address Book cannot be modified
    ''' <summary>
    ''' MAPI_OLE and MAPI_OLE_STATIC belong in MapiFile.Flags.
    ''' </summary>
    Public Const MAPI_OLE As Short = &H1 ' Attachment contains an OLE object
    Public Const MAPI_OLE_STATIC As Short = &H2 ' OLE object is static.
    ''' <summary>
    ''' Message-state bits for the Flags field of the message records, tested with And; Flags =
    ''' &amp;H5 means unread and sent.
    ''' </summary>
    Public Const MAPI_UNREAD As Short = &H1
    Public Const MAPI_RECEIPT_REQUESTED As Short = &H2
    Public Const MAPI_SENT As Short = &H4

    ''' <summary>
    ''' On success the handle is written through the ByRef Session and passed to each later call
    ''' that takes a Session.
    ''' </summary>
    Public Declare Function MAPILogon Lib "MAPI32.DLL" (ByVal UIParam As Integer, ByVal [User] As String, ByVal Password As String, ByVal Flags As Integer, ByVal Reserved As Integer, ByRef Session As Integer) As Integer
    Public Declare Function MAPILogoff Lib "MAPI32.DLL" (ByVal Session As Integer, ByVal UIParam As Integer, ByVal Flags As Integer, ByVal Reserved As Integer) As Integer
    ''' <summary>
    ''' The AnsiBStr marshalling hands the DLL an ANSI BSTR that it can replace through ByRef. The
    ''' lMsg handle and counts returned here are what BMAPIGetReadMail reads with.
    ''' </summary>
    Public Declare Function BMAPIReadMail Lib "MAPI32.DLL" (ByRef lMsg As Integer, ByRef nRecipients As Integer, ByRef nFiles As Integer, ByVal Session As Integer, ByVal UIParam As Integer, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef MessageID As String, ByVal flag As Integer, ByVal Reserved As Integer) As Integer
    Public Declare Function BMAPIGetReadMail Lib "MAPI32.DLL" (ByVal lMsg As Integer, ByRef Message As MAPIMessage, ByRef Recip As MapiRecip(), ByRef file As MapiFile(), ByRef Originator As MapiRecip) As Integer
    ''' <summary>
    ''' SeedMsgID names the message to search after and MsgID receives the next match, so walking a
    ''' mailbox feeds each MsgID back in as the next seed.
    ''' </summary>
    Public Declare Function MAPIFindNext Lib "MAPI32.DLL" Alias "BMAPIFindNext" (ByVal Session As Integer, ByVal UIParam As Integer, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef MsgType As String, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef SeedMsgID As String, ByVal flag As Integer, ByVal Reserved As Integer, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef MsgID As String) As Integer
    ''' <summary>
    ''' FilePaths and FileNames each hold several entries joined by the DelimStr character.
    ''' </summary>
    Public Declare Function MAPISendDocuments Lib "MAPI32.DLL" (ByVal UIParam As Integer, ByVal DelimStr As String, ByVal FilePaths As String, ByVal FileNames As String, ByVal Reserved As Integer) As Integer
    Public Declare Function MAPIDeleteMail Lib "MAPI32.DLL" (ByVal Session As Integer, ByVal UIParam As Integer, ByVal MsgID As String, ByVal Flags As Integer, ByVal Reserved As Integer) As Integer
    ''' <summary>
    ''' BMAPIMessage has no pointer fields, so recipients and attachments travel only through the
    ''' Recipient and file arrays.
    ''' </summary>
    Public Declare Function BMAPISendMail Lib "MAPI32.DLL" (ByVal Session As Integer, ByVal UIParam As Integer, ByRef Message As BMAPIMessage, ByRef Recipient As MapiRecip(), ByRef file As MapiFile(), ByVal Flags As Integer, ByVal Reserved As Integer) As Integer
    ''' <summary>
    ''' Takes a single MapiRecip and MapiFile by reference instead of arrays, alongside the
    ''' pointer-carrying MAPIMessage layout.
    ''' </summary>
    Public Declare Function DALNELIOMapiSendMail Lib "DALNELIOMapiStub.DLL" (ByVal Session As Integer, ByVal UIParam As Integer, ByRef Message As MAPIMessage, ByRef Recipient As MapiRecip, ByRef file As MapiFile, ByVal Flags As Integer, ByVal Reserved As Integer) As Integer
    Public Declare Function DALNELIOMapiInit Lib "DALNELIOMapiStub.DLL" () As Integer
    ''' <summary>
    ''' The id under which the message was saved comes back through MsgID.
    ''' </summary>
    Public Declare Function BMAPISaveMail Lib "MAPI32.DLL" (ByVal Session As Integer, ByVal UIParam As Integer, ByRef Message As MAPIMessage, ByRef Recipient As MapiRecip(), ByRef file As MapiFile(), ByVal Flags As Integer, ByVal Reserved As Integer, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef MsgID As String) As Integer
    ''' <summary>
    ''' Returns an lInfo handle and the chosen recipient count, which BMAPIGetAddress takes to fill
    ''' the Recipients array.
    ''' </summary>
    Public Declare Function BMAPIAddress Lib "MAPI32.DLL" (ByRef lInfo As Integer, ByVal Session As Integer, ByVal UIParam As Integer, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef Caption As String, ByVal nEditFields As Integer, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef Label As String, ByRef nRecipients As Integer, ByRef Recip As MapiRecip(), ByVal Flags As Integer, ByVal Reserved As Integer) As Integer
    Public Declare Function BMAPIGetAddress Lib "MAPI32.DLL" (ByVal lInfo As Integer, ByVal nRecipients As Integer, ByRef Recipients As MapiRecip()) As Integer
    Public Declare Function MAPIDetails Lib "MAPI32.DLL" Alias "BMAPIDetails" (ByVal Session As Integer, ByVal UIParam As Integer, ByRef Recipient As MapiRecip, ByVal Flags As Integer, ByVal Reserved As Integer) As Integer
    ''' <summary>
    ''' The resolved entry is written into the ByRef Recipient.
    ''' </summary>
    Public Declare Function MAPIResolveName Lib "MAPI32.DLL" Alias "BMAPIResolveName" (ByVal Session As Integer, ByVal UIParam As Integer, ByVal UserName As String, ByVal Flags As Integer, ByVal Reserved As Integer, ByRef Recipient As MapiRecip) As Integer

    ''' <summary>
    ''' Field order and types form the record layout marshalled to the DLL, so reordering or
    ''' retyping a field corrupts each call that passes it.
    ''' </summary>
    Structure MapiFile
        Dim Reserved As Integer
        Dim Flags As Integer
        Dim Position As Integer
        Dim PathName As String
        Dim FileName As String
        Dim FileType As Integer
    End Structure

    ''' <summary>
    ''' RecipClass takes MAPI_ORIG through MAPI_BCC, and EntryID is paired with its byte size in
    ''' EIDSize.
    ''' </summary>
    Structure MapiRecip
        Dim Reserved As Integer
        Dim RecipClass As Integer
        Dim Name As String
        Dim Address As String
        Dim EIDSize As Integer
        Dim EntryID As Integer
    End Structure

    ''' <summary>
    ''' Same leading fields as MAPIMessage but without the originator, recipient and file pointers.
    ''' </summary>
    Structure BMAPIMessage
        Dim Reserved As Integer
        Dim Subject As String
        Dim NoteText As String
        Dim MessageType As String
        Dim DateReceived As String
        Dim ConversationID As String
        Dim Flags As Integer
        Dim RecipCount As Integer
        Dim FileCount As Integer
    End Structure

    ''' <summary>
    ''' The three pointer fields are held as 32-bit Integers.
    ''' </summary>
    Structure MAPIMessage
        Dim Reserved As Integer
        Dim Subject As String
        Dim NoteText As String
        Dim MessageType As String
        Dim DateReceived As String
        Dim ConversationID As String
        Dim Flags As Integer
        Dim lpOriginator As Integer   'Originator, a pointer to a MapiRecip
        Dim RecipCount As Integer
        Dim lpRecips As Integer    ' Recips, a pointer to an array of MapiRecips
        Dim FileCount As Integer
        Dim lpFiles As Integer    'a  pointer to an array of MapiFiles
    End Structure

End Module
