Option Compare Text
Option Strict Off
Option Explicit On

Imports Welnemex.KesSocket

''' <summary>
''' Keeps the client's side of the server link and the locally checked-out license. Send stamps,
''' queues and writes requests. Server data arrives through the socket read event into
''' inboundMessages, and a 10 ms timer drains that queue into ProcessIncomingMessage. The dispatcher
''' copies each reply into a module field and raises bAckReceived for the blocked caller to read.
''' The license half stores the checkout through frmReg.Gatekeeper and guards it with the clock
''' cookie written by SetLastNetLicCheckDate.
''' </summary>
Module NetworkModule
    '
    'Constants for outbound messages
    '
    Private Const CHECKCONNECTION_MESS As Short = 2
    ''' <summary>
    ''' Value 1 is both the reply this client sends to a server ping and the type of every server
    ''' acknowledgement; in an acknowledgement, field 3 names the request being answered.
    ''' </summary>
    Private Const CHECKCONNECTION_ACK As Short = 1
    Private Const LOGONTOSERVER_MESS As Short = 101
    Private Const LOGOFFOFSERVER_MESS As Short = 103
    Private Const LOGCMD_MESS As Short = 3
    Private Const CHATMESSAGE_MESS As Short = 200
    Private Const GETUSERLIST_MESS As Short = 100
    Private Const CHANGEUSERNAME_MESS As Short = 104
    Private Const CREATEACCOUNT_MESS As Short = 102
    Private Const LOGONRESPONSE_MESS As Short = 220

    ''' <summary>
    ''' Returned by GetNetworkPref when the request could not be completed, so callers can tell a
    ''' failed read from an empty value.
    ''' </summary>
    Public Const NET_PREF_ERROR_FLAG As String = "~"

    Private Const GETPREF_MESS As Short = 201
    Private Const PREFVALUE_MESS As Short = 202
    Private Const SAVEPREF_MESS As Short = 203
    Private Const GETBUTTONSETLIST_MESS As Short = 204
    Private Const CHECKBUTTONSETEXISTS_MESS As Short = 205
    Private Const GETNETWORKOPTION_MESS As Short = 206
    Private Const SERVERVERSION_MESS As Short = 207
    ''' <summary>
    ''' Sent with logon, rename, license return and license count requests; LogOnToServer refuses
    ''' the logon when the server reports a different version string.
    ''' </summary>
    Public Const NET_CLIENT_VERSION As String = "22.0"
    Private Const GETMESSAGES_MESS As Short = 208
    Private Const FORCETOOLBAR_MESS As Short = 209
    Private Const GETFORCEDTOOLBAR_MESS As Short = 210
    Private Const GETFORCEDLOCKFEATURES_MESS As Short = 221

    Private Const GETCURRENTLICENSECOUNT_MESS As Short = 813
    Private Const GETSERIALNUMBER_MESS As Short = 820

    Public Const LICENSE_TYPE_LEARNSTATION As Short = 0
    Public Const LICENSE_TYPE_BWPRO As Short = 1
    Public Const LICENSE_TYPE_COLORPRO As Short = 2
    ''' <summary>
    ''' These are fields rather than constants because LocaleModule.GetMsg runs when the module is
    ''' initialised; LogOnToServer appends one of them to the message it shows for status 4.
    ''' </summary>
    Public LEARNSTATION_NAME As String = LocaleModule.GetMsg(1028)
    Public BWPRO_NAME As String = LocaleModule.GetMsg(1026)
    Public COLORPRO_NAME As String = LocaleModule.GetMsg(1027)

    Private Const SETLICENSE_MESS As Short = 401
    Private Const GETLICENSE_MESS As Short = 402

    Private Const LAST_LIC_DATE_KEY As String = "VersionInfo1"
    Private Const LAST_LIC_TIME_KEY As String = "VersionInfo2"

    ''' <summary>
    ''' Sent in the user field of the serial-number and license-count queries.
    ''' </summary>
    Public Const ADMIN_ACCOUNT_NAME As String = "<Welnemex 3000 Administrator>"

    ''' <summary>
    ''' Filled from the field 4 of a GETCURRENTLICENSECOUNT_MESS acknowledgement and returned by
    ''' ServiceGetInstalledLicenseCount.
    ''' </summary>
    Private nReturnLicenseCount As Long

    ''' <summary>
    ''' CheckClockTampering measures in minutes, so the clock may be up to 90 minutes behind the
    ''' last stored check before it counts as set back.
    ''' </summary>
    Private Const LIC_CLOCK_SLOP As Short = 90

    ''' <summary>
    ''' Account names, 1-based; slot 0 is never used, so a size of 0 means an empty list.
    ''' </summary>
    Private sNetworkUserList() As String
    Private bIsNetworkStation As Boolean
    ''' <summary>
    ''' When True, ProcessIncomingMessage drops every message; InitNetwork sets it back to False.
    ''' </summary>
    Private bSkipIncomingMessages As Boolean
    Private bNetProductInitialized As Boolean
    ''' <summary>
    ''' The flag NetworkIsAvailable reports: Send queues but does not write while it is False. It is
    ''' set by ConnectToServer, LogOnToServer and InitNetwork and cleared by a timed-out wait and by
    ''' LogOffOfServer.
    ''' </summary>
    Private bConnectedToServer As Boolean
    ''' <summary>
    ''' Raw field 3 of the last PREFVALUE_MESS reply, read and cleared by GetNetworkPref.
    ''' </summary>
    Private IncomingPrefValue As String
    ''' <summary>
    ''' True once SetLastNetLicCheckDate stored the clock cookie in this session;
    ''' CheckClockTampering treats a missing cookie as tampering only when it is set.
    ''' </summary>
    Private bTimeCheckSaved As Boolean

    ''' <summary>
    ''' One slot per sent request at the index carried in the request's first field. Slot 0 never
    ''' holds a message, entries are blanked when their reply arrives, and trailing blanks are
    ''' trimmed.
    ''' </summary>
    Private OutboundMessageQueue() As String
    '---- the action socket is for communication with the server -----
    Private WithEvents clientTcpSocket As KesClientSocket

    'inbound messages will be buffered in large volume,
    'so make it easy to manage them
    Private inboundMessages As New Queue(Of String)

    ''' <summary>
    ''' Host name, sent right after the type in every request.
    ''' </summary>
    Public sMyNetworkName As String
    ''' <summary>
    ''' Account name of the logged-on network user, also sent in logoff and chat messages.
    ''' </summary>
    Public sMyNetworkUserName As String
    ''' <summary>
    ''' Loaded by IsNetProduct from the registry; empty means no server is configured.
    ''' </summary>
    Public K3KServerMachineName As String
    ''' <summary>
    ''' -1 until InitNetwork reads it from the server; value 1 makes logon use the Windows user name
    ''' without asking.
    ''' </summary>
    Public nNetworkLogonOption As Short
    ''' <summary>
    ''' Kept between 2 and 10 by InitNetwork.
    ''' </summary>
    Public nPingIntervalMinutes As Short

    ''' <summary>
    ''' Acknowledgement handshake: SetUpAckLoop clears these, ProcessIncomingMessage sets
    ''' bAckReceived, and WaitForAck or AckTimer set bAckTimedOut.
    ''' </summary>
    Private bAckReceived As Boolean
    Private bAckTimedOut As Boolean
    ''' <summary>
    ''' Counts AckTimer calls since the last SetUpAckLoop.
    ''' </summary>
    Private nAckCycleNum As Short
    ''' <summary>
    ''' Set by ForceNetworkDegrade and reported by IsForcedExit.
    ''' </summary>
    Private ForcingNetworkExit As Boolean
    ''' <summary>
    ''' Seconds a blocking request waits; InitNetwork keeps it between 15 and 60 and
    ''' GetNetworkUserList multiplies it by 8 for one request.
    ''' </summary>
    Private nAckWaitSeconds As Short
    ''' <summary>
    ''' Status code from the last logon or rename reply; LogOnToServer and ChangeNetUserName preset
    ''' it to 0 before sending.
    ''' </summary>
    Private UserStatusCode As Short
    Private bAccountCreated As Boolean
    ''' <summary>
    ''' Each of the reply fields from here on is written by ProcessIncomingMessage from the
    ''' acknowledgement for its request, and read by the requesting function once Send returns True.
    ''' </summary>
    Private ButtonSetList As String
    Private ButtonSetExistsReturn As Boolean
    Private ServerVersionReturn As String
    Private ServerOptionReturn As String
    Private strServerVersion As String
    Private MessagesReturned As String
    Private ForcedToolbarSetReturned As String
    Private ForcedLockFeaturesReturned As String
    Private bLicReturnSuccess As Boolean
    Private sReturnServerSN As String
    ''' <summary>
    ''' Holds chunks received without the » terminator until the rest arrives; InitNetwork clears
    ''' it.
    ''' </summary>
    Private sPartialMessageData As String
    ''' <summary>
    ''' Set once CheckServerForcedLockFeatures has applied locks from the server in this session.
    ''' </summary>
    Private bNetLFLoaded As Boolean

    ''' <summary>
    ''' Returns field number PieceNum of ParseString, counting from 1, where fields are separated by
    ''' PieceDelimeter. The loop moves PieceStart past each earlier delimiter and, on the wanted
    ''' pass, records the next delimiter as PieceEnd; the If chain then cuts the field by which of
    ''' the two were found. Example: Piece("a§b§c", "§", 2) gets PieceStart 2 and PieceEnd 4 and
    ''' returns Mid(s, 3, 1) = "b". The search uses CompareMethod.Text, so letters match
    ''' case-insensitively.
    ''' </summary>
    Public Function Piece(ByVal ParseString As String, ByRef PieceDelimeter As String, ByRef PieceNum As Integer) As String

        On Error GoTo ErrorHandler

        Dim PieceStart As Integer
        Dim PieceEnd As Integer
        Dim CurrentDelimeter As Integer
        Dim i As Integer
        Dim NumDelimeters As Integer

        PieceStart = 0
        PieceEnd = 0
        CurrentDelimeter = 0

        ' On the last pass the position of the delimiter after the wanted field is kept even when
        ' it is 0 because the field is the last one; an earlier pass that finds no delimiter
        ' leaves the loop early, and the checks below read that as running out of fields.
        For i = 1 To PieceNum
            CurrentDelimeter = InStr((PieceStart + 1), ParseString, PieceDelimeter, CompareMethod.Text)

            If i = PieceNum Then
                PieceEnd = CurrentDelimeter
                Exit For
            End If

            If CurrentDelimeter < 1 Then
                Exit For
            End If

            NumDelimeters = NumDelimeters + 1
            PieceStart = CurrentDelimeter
        Next

        ' PieceNum below 1 skips the loop and leaves both positions 0, so nothing is assigned and
        ' Nothing is returned. The same happens when field 2 or later is asked for in a string
        ' with no delimiter. Callers comparing the result with "" treat Nothing as empty.
        If PieceStart < 1 And PieceEnd < 1 Then
            'looking for piece 1 with no delimiters
            If PieceNum = 1 Then
                Piece = ParseString
                Exit Function
            End If
        ElseIf PieceStart < 1 And PieceEnd >= 1 Then
            'looking for the first piece
            Piece = Left(ParseString, PieceEnd - 1)
        ElseIf PieceStart >= 1 And PieceEnd < 1 Then
            'looking for the last piece
            'are we looking for a piece that's past the last one?
            If PieceNum > NumDelimeters + 1 Then
                ' Example: Piece("a§b§c", "§", 4) stops with NumDelimeters 2; since 4 > 3 the
                ' function ends unassigned and returns Nothing, which is how the list loops in
                ' this module find the end.
                Exit Function
            End If
            ' Last field: everything after the final delimiter found. Example: field 3 of "a§b§c"
            ' has PieceStart 4 and returns Right(s, 1) = "c".
            Piece = Right(ParseString, Len(ParseString) - PieceStart)
        ElseIf PieceStart >= 1 And PieceEnd >= 1 Then
            Piece = Mid(ParseString, PieceStart + 1, (PieceEnd - PieceStart - 1))
        End If

        Exit Function

ErrorHandler:
        ' A runtime error is asserted and execution resumes at the next line, so the result may be
        ' left unassigned.
        Assert(False, "NetworkModule::Piece")
        Resume Next
    End Function
    '--------------------------------------------------------------------------
    '   Exactly one handler for receiving KesSocket messages
    '
    '--------------------------------------------------------------------------
    Private Sub HandleIncomingKesSocketMessage(ByVal sender As Object, ByVal args As ReadEventArgs)
        ' Runs on the socket's read event and only enqueues the raw text; parsing and every side
        ' effect happen later in ProcessInboundMessageQueue, so nothing is sent from here.
        Err.Clear()
        inboundMessages.Enqueue(args.Message)
    End Sub

    '------------------------------------------------------------
    '   Watch for incoming messages and deal with them
    '   The incoming messages are accumulated in vast volume by a
    '   process which simply buffers them for a timer to deal with
    '------------------------------------------------------------
    Public Sub ProcessInboundMessageQueue()

        ' The timer is off while the queue is drained, so DoEvents calls and message boxes inside
        ' the handlers cannot start a second, nested drain. While it is off no reply is
        ' dispatched, so a blocking Send made from a handler cannot see its acknowledgement until
        ' the loop ends.
        frmNetwork.tmrInboundMessageQueueCheck.Enabled = False

        ' Chunks are handled in arrival order; a chunk that is only part of a message is held in
        ' sPartialMessageData until the terminator arrives.
        While inboundMessages.Count > 0
            ProcessIncomingMessage(inboundMessages.Dequeue())
        End While

        frmNetwork.tmrInboundMessageQueueCheck.Enabled = True
    End Sub

    ''' <summary>
    ''' Parses one framed server message, type§field2§field3…, ended by », and acts on its type.
    ''' Replies to this client's blocking requests come back as CHECKCONNECTION_ACK or
    ''' PREFVALUE_MESS. For these, the payload goes into the field the waiting function reads,
    ''' bAckReceived is raised, and the request's slot in OutboundMessageQueue is blanked. Pings,
    ''' forced logoff, chat, toolbar and license pushes are acted on here directly, and unknown
    ''' types are ignored.
    ''' </summary>
    Public Sub ProcessIncomingMessage(ByVal sIncomingData As String)
        Dim ReturnedMessageType, ReturnedQueueNum As Short
        Dim ReturnedUserList As String
        Dim ReturnedMessageType2 As Short
        Dim MyLicName As String
        Dim SerialNum, StatusReturnMessage, sExpirationDate As String
        Dim MyLicType As Short

        On Error GoTo ErrorHandler

        'after a forced network logoff, we sometimes still get bombarded
        'with data.  Ignore it all...
        If (bSkipIncomingMessages) Then Exit Sub

        'Filter out any Control+M from my message
        sIncomingData = sIncomingData.Trim

        'if the end of the text is not an » then queue up the buffered message and return.
        'another event will be called when then next part of the message appears
        '(we're waiting for the Terminator, not the switch)
        If Not Right(sIncomingData, 1) = "»" Then
            ' A chunk not ending in » is appended to the buffer and nothing else happens. Example:
            ' "202§4§ab" followed by "c»" is handled as "202§4§abc»" when the second chunk
            ' arrives.
            sPartialMessageData &= sIncomingData
            Exit Sub
        End If

        'pick up the queued text and start to process it
        If Not String.IsNullOrEmpty(sPartialMessageData) Then
            ' The buffer is emptied as soon as it is used, so the next message starts fresh.
            sIncomingData = sPartialMessageData & sIncomingData
            sPartialMessageData = ""
        End If

        ' Only the text before the first » is kept as the message body.
        sIncomingData = Piece(sIncomingData, "»", 1)

        ' Field 1 is the type. A non-numeric type raises, the handler resumes, ReturnedMessageType
        ' stays 0, and no Case matches, so the message is dropped.
        ReturnedMessageType = CShort(Piece(sIncomingData, "§", 1)) 'Get the Message Type

        Err.Clear()

        Select Case ReturnedMessageType

            ' A server ping gets an acknowledgement that is not waited for; Send(False) does not
            ' reset the ack flags, so a blocking request in progress keeps waiting for its own
            ' reply.
            Case CHECKCONNECTION_MESS
                'The server is asking to make sure that we are still alive
                Send(CStr(CHECKCONNECTION_ACK), False)
            Case LOGOFFOFSERVER_MESS

                ' A forced logoff from the server closes the socket without sending anything
                ' (bForced True); ForceNetworkDegrade then warns the user and starts the forced
                ' exit unless this is a standalone user.
                LogOffOfServer(True)
                NetConnectionLost()
                ForceNetworkDegrade()
            Case CHECKCONNECTION_ACK

                ' Field 2 is the queue index this client stamped on the request, field 3 the
                ' request type being answered, and field 4 its payload. The flag is raised for
                ' every acknowledgement; the queue index is not compared with the request being
                ' waited on.
                bAckReceived = True 'For all of these, we should set the AckReceived flag

                ReturnedQueueNum = CShort(Piece(sIncomingData, "§", 2))

                ' A missing field 3 leaves -1, which matches no branch, so only the flag and the
                ' queue slot are updated.
                ReturnedMessageType2 = -1
                If Piece(sIncomingData, "§", 3) <> "" Then
                    ReturnedMessageType2 = CShort(Piece(sIncomingData, "§", 3))
                End If

                If ReturnedMessageType2 = GETUSERLIST_MESS Then
                    ReturnedUserList = Piece(sIncomingData, "§", 4)
                    If ReturnedUserList <> "" Then SetUpNetworkUserList(ReturnedUserList)
                ElseIf ReturnedMessageType2 = LOGONTOSERVER_MESS Then
                    ' For a logon reply, field 4 is the status code LogOnToServer branches on; if
                    ' it is empty CShort raises and UserStatusCode keeps its preset value.
                    UserStatusCode = CShort(Piece(sIncomingData, "§", 4))
                ElseIf ReturnedMessageType2 = GETSERIALNUMBER_MESS Then
                    sReturnServerSN = Piece(sIncomingData, "§", 4)
                ElseIf ReturnedMessageType2 = GETCURRENTLICENSECOUNT_MESS Then
                    nReturnLicenseCount = CLng(Piece(sIncomingData, "§", 4))
                ElseIf ReturnedMessageType2 = CREATEACCOUNT_MESS Then
                    bAccountCreated = CBool(Piece(sIncomingData, "§", 4))
                ElseIf ReturnedMessageType2 = GETBUTTONSETLIST_MESS Then
                    ButtonSetList = Piece(sIncomingData, "§", 4)
                ElseIf ReturnedMessageType2 = CHECKBUTTONSETEXISTS_MESS Then
                    ButtonSetExistsReturn = CBool(Piece(sIncomingData, "§", 4))
                ElseIf ReturnedMessageType2 = GETNETWORKOPTION_MESS Then
                    ServerOptionReturn = Piece(sIncomingData, "§", 4)
                ElseIf ReturnedMessageType2 = SERVERVERSION_MESS Then
                    ServerVersionReturn = Piece(sIncomingData, "§", 4)
                ElseIf ReturnedMessageType2 = GETMESSAGES_MESS Then
                    MessagesReturned = Piece(sIncomingData, "§", 4)

                ElseIf ReturnedMessageType2 = GETFORCEDTOOLBAR_MESS Then
                    ForcedToolbarSetReturned = Piece(sIncomingData, "§", 4)
                ElseIf ReturnedMessageType2 = GETFORCEDLOCKFEATURES_MESS Then
                    ForcedLockFeaturesReturned = Piece(sIncomingData, "§", 4)
                ElseIf ReturnedMessageType2 = CHANGEUSERNAME_MESS Then
                    If Piece(sIncomingData, "§", 4) <> "" Then
                        UserStatusCode = CShort(Piece(sIncomingData, "§", 4))
                    End If
                ElseIf ReturnedMessageType2 = GETLICENSE_MESS Then
                    If Piece(sIncomingData, "§", 4) <> "" Then
                        bLicReturnSuccess = CBool(Piece(sIncomingData, "§", 4))
                    End If
                End If
                ' Blanks the answered slot only when the index is in range, then trims trailing
                ' blank slots; an index that is 0, missing or past the end changes nothing.
                If ReturnedQueueNum > 0 AndAlso OutboundMessageQueue IsNot Nothing AndAlso ReturnedQueueNum <= UBound(OutboundMessageQueue) Then OutboundMessageQueue(ReturnedQueueNum) = ""
                CleanUpMessageQueue()

            Case PREFVALUE_MESS
                ' Field 3 carries the whole preference reply; GetNetworkPref takes its second
                ' °-separated part after Send returns.
                IncomingPrefValue = Piece(sIncomingData, "§", 3)
                bAckReceived = True
                ReturnedQueueNum = CShort(Piece(sIncomingData, "§", 2))
                If ReturnedQueueNum > 0 AndAlso OutboundMessageQueue IsNot Nothing AndAlso ReturnedQueueNum <= UBound(OutboundMessageQueue) Then OutboundMessageQueue(ReturnedQueueNum) = ""
                CleanUpMessageQueue()
            Case CHATMESSAGE_MESS
                ' Chat text from field 2 is shown with a localised prefix.
                DALNELIOBox(LocaleModule.GetMsg(8891) & Piece(sIncomingData, "§", 2), "", MB_OK, MB_ICONINFORMATION, False, 0)

            Case FORCETOOLBAR_MESS
                ' The server pushes a toolbar set name in field 2, and ForceToolbarSet applies and
                ' saves it at once.
                ForceToolbarSet(Piece(sIncomingData, "§", 2))

            Case SETLICENSE_MESS
                'The server is sending us a new license
                SerialNum = Piece(sIncomingData, "§", 2)
                ' Field 2 holds the license as ¦-separated parts: checkout date, checkout time,
                ' expiry date, expiry time, and a fifth part passed on as the term code.
                MyLicType = GetNetLicenseType()
                MyLicName = ""
                If MyLicType = LICENSE_TYPE_LEARNSTATION + 1 Then
                    MyLicName = "Welnemex 3000 LearnStation 11.0"
                ElseIf MyLicType = LICENSE_TYPE_BWPRO + 1 Then
                    MyLicName = "Welnemex 3000 Pro B/W 11.0"
                ElseIf MyLicType = LICENSE_TYPE_COLORPRO + 1 Then
                    MyLicName = "Welnemex 3000 Pro 11.0"
                End If
                ' On a successful local save the client logs off, disables changing user, and
                ' tells the user the expiry date and time from parts 3 and 4. If saving fails, the
                ' same parts go back to the server through SendLicenseBackToServer, and one of two
                ' messages reports whether that return was accepted.
                If SaveCheckedOutNetLicense(sMyNetworkUserName, MyLicType, frmReg.RegClient.MachineCode(RegClient.PRODUCTCODE.KPRO), Piece(SerialNum, "¦", 1), Piece(SerialNum, "¦", 2), Piece(SerialNum, "¦", 3), Piece(SerialNum, "¦", 4), Piece(SerialNum, "¦", 5)) Then
                    LogOffOfServer(False)
                    EnableFeature(ButtonFeature.ChangeUser, False)
                    StatusReturnMessage = LocaleModule.GetMsg(8910) 'Your Welnemex 3000 license is now checked out on this computer. 
                    StatusReturnMessage &= MyLicName
                    StatusReturnMessage &= LocaleModule.GetMsg(8880) ' It will expire on 
                    sExpirationDate = Piece(SerialNum, "¦", 3)
                    sExpirationDate = LocaleModule.LocalizeDateForDisplay(sExpirationDate)
                    StatusReturnMessage &= sExpirationDate 'PROD-1772 always swap month/day for display
                    StatusReturnMessage &= LocaleModule.GetMsg(8881)
                    StatusReturnMessage &= Piece(SerialNum, "¦", 4)
                    StatusReturnMessage &= LocaleModule.GetMsg(8886)
                    DALNELIOBox(StatusReturnMessage, "NADANADA", 0, -1, False, 0)
                    CachePrefsLocally()
                Else
                    If SendLicenseBackToServer(sMyNetworkUserName, CStr(MyLicType), Piece(SerialNum, "¦", 1), Piece(SerialNum, "¦", 2), Piece(SerialNum, "¦", 3), Piece(SerialNum, "¦", 4)) Then
                        DALNELIOBox(LocaleModule.GetMsg(8893), "NADANADA", 0, -1, False, 0)
                    Else
                        DALNELIOBox(LocaleModule.GetMsg(8894), "NADANADA", 0, -1, False, 0)
                    End If
                End If

        End Select

        Exit Sub

ErrorHandler:
        Assert(False, "NetworkModule::ProcessIncomingMessage")
        Resume Next
    End Sub

    ''' <summary>
    ''' Splits a ¦-separated list of name°value entries into two parallel 1-based arrays, stopping
    ''' at the first empty entry, then joins them into carriage-return-separated "name = value"
    ''' lines in NewLine. An empty first entry returns at once.
    ''' </summary>
    Private Sub ShowPrefs(ByVal PrefString As String)
        Dim PRef() As String
        Dim Pval() As String
        Dim i As Integer
        Dim j As Integer
        Dim NewLine As String

        On Error GoTo ErrorHandler

        i = 1

        ReDim PRef(i)
        ReDim Pval(i)

        NewLine = Piece(PrefString, "¦", i)

        If NewLine = "" Then Exit Sub

        PRef(i) = Piece(NewLine, "°", 1)
        Pval(i) = Piece(NewLine, "°", 2)

        Do While NewLine <> ""
            i = i + 1

            NewLine = Piece(PrefString, "¦", i)

            If NewLine <> "" Then
                ReDim Preserve PRef(i)
                ReDim Preserve Pval(i)

                PRef(i) = Piece(NewLine, "°", 1)
                Pval(i) = Piece(NewLine, "°", 2)
            End If
        Loop

        ' The On Error Resume Next around UBound keeps j at 0 if the arrays were never sized.
        NewLine = ""
        On Error Resume Next
        j = 0
        j = UBound(PRef)
        On Error GoTo ErrorHandler

        For i = 1 To j
            NewLine = NewLine & PRef(i) & " = " & Pval(i) & Chr(13)
        Next
        Exit Sub

ErrorHandler:
        Assert(False, "NetworkModule::ShowPrefs")
        Resume Next
    End Sub

    ''' <summary>
    ''' Rebuilds sNetworkUserList from the ¦-separated names the server returns, storing them from
    ''' index 1, then passes the array to SortModule.SortStrings. It walks the string the way Piece
    ''' does, but in one pass, so a long list is not rescanned from the start for each name.
    ''' </summary>
    Private Sub SetUpNetworkUserList(ByVal sUserList As String)
        Dim lCharPos As Integer
        Dim sNameString As String
        Dim bDone As Boolean
        Dim nPos As Integer
        Dim lUserCount As Integer

        On Error GoTo ErrorHandler

        lCharPos = 0
        nPos = 0
        lCharPos = 0
        lUserCount = 1

        While Not bDone
            sNameString = ""

            ' nPos is the next delimiter after the previous one; the four branches cut the only,
            ' first, last or middle name depending on which positions exist. Example: for "x¦yy",
            ' the first pass finds nPos 2 and takes Left(s, 1) = "x"; the second finds none and
            ' takes Right(s, 4 - 2) = "yy".
            nPos = InStr(lCharPos + 1, sUserList, "¦", CompareMethod.Text)

            If lCharPos < 1 And nPos < 1 Then
                sNameString = sUserList
            ElseIf lCharPos < 1 And nPos >= 1 Then
                sNameString = Left(sUserList, nPos - 1)
            ElseIf lCharPos >= 1 And nPos < 1 Then
                sNameString = Right(sUserList, Len(sUserList) - lCharPos)
            ElseIf lCharPos >= 1 And nPos >= 1 Then
                sNameString = Mid(sUserList, lCharPos + 1, nPos - lCharPos - 1)
            End If

            ' Empty names are not stored, but lUserCount still advances for them.
            If sNameString <> "" Then
                If lUserCount = 1 Then
                    ' When the first name is non-empty the array is reallocated without Preserve,
                    ' which discards the previous list.
                    ReDim sNetworkUserList(lUserCount)
                Else
                    ReDim Preserve sNetworkUserList(lUserCount)
                End If

                sNetworkUserList(lUserCount) = sNameString
            End If

            lCharPos = nPos

            ' The loop ends after the pass that finds no further delimiter, so the text after the
            ' last ¦ becomes the final name.
            If lCharPos < 1 Then bDone = True

            lUserCount = lUserCount + 1
        End While

        SortModule.SortStrings(sNetworkUserList)

        Exit Sub

ErrorHandler:
        Assert(False, "NetworkModule::SetUpNetworkUserList")
        Resume Next
    End Sub

    'This function performs blocking communications with the server
    'It should not be called from within a server reply event handler
    Public Function Send(ByVal Message As String, ByVal WaitForResponse As Boolean) As Boolean
        ' Stamps Message as queueIndex§date§time§Message and stores it in OutboundMessageQueue. If
        ' bConnectedToServer is set, it writes the message to the socket ended by » and a line
        ' feed. With WaitForResponse it pumps events until ProcessIncomingMessage raises
        ' bAckReceived or the wait times out; a timeout is handled as a lost connection. Returns
        ' True only when the data was written and, if asked for, acknowledged.
        Dim nQueueIndex As Integer
        Dim sDateString, sTimeString As String

        On Error GoTo ErrorHandler

        Err.Clear()

        Send = False

        nQueueIndex = 0
        ' DateString and TimeString give month-day-year and 24-hour text regardless of the
        ' regional settings, so the server always receives the same layout.
        sDateString = DateAndTime.DateString
        sTimeString = DateAndTime.TimeString

        If OutboundMessageQueue Is Nothing Then
            ' A fresh queue gets size 0, whose single slot 0 is never used for a message.
            ReDim OutboundMessageQueue(0)
        End If


        'Put the message in the message queue, and get the index into the queue
        On Error Resume Next
        nQueueIndex = 0
        ' UBound of the current queue is the last used index; 0 means empty.
        nQueueIndex = UBound(OutboundMessageQueue)

        On Error GoTo ErrorHandler

        ' An empty queue is reset to size 1 and the message takes slot 1; otherwise the queue
        ' grows by one slot. Example: with slots 1 to 3 in use the new message gets index 4, the
        ' number ProcessIncomingMessage expects back in field 2 of the reply.
        If nQueueIndex = 0 Then 'Array is currently un-initialized
            nQueueIndex = 1
            ReDim OutboundMessageQueue(nQueueIndex)
            Err.Clear()
        Else
            nQueueIndex = nQueueIndex + 1
            ReDim Preserve OutboundMessageQueue(nQueueIndex)
        End If

        Message = nQueueIndex & "§" & sDateString & "§" & sTimeString & "§" & Message
        OutboundMessageQueue(nQueueIndex) = Message

        ' Without a connection the message stays queued but is not written, and the function
        ' returns False.
        If Not NetworkIsAvailable() Then Exit Function

        ' The acknowledgement flags are reset before the data goes out, so the wait below counts
        ' only replies dispatched after this send.
        If WaitForResponse Then SetUpAckLoop()

        Message = Message & "»"
        Message = Message & vbLf
        clientTcpSocket.SendData(Message)

        ' Replies are only dispatched by the inbound-queue timer, so the wait depends on DoEvents
        ' letting that timer run.
        If WaitForResponse Then
            System.Windows.Forms.Application.DoEvents()
            Send = WaitForAck()
            If Not (Send) Then GoTo ErrorHandler

        Else
            ' A message that expects no reply leaves the queue as soon as it is written.
            OutboundMessageQueue(nQueueIndex) = ""
            CleanUpMessageQueue()
        End If

        Send = True
        Exit Function

ErrorHandler:
        Assert(False, "NetworkModule: Send ERROR!")
        ' Reached on a timed-out wait as well as on a runtime error; both close the connection and
        ' start the forced-exit path, and the function returns False.
        NetConnectionLost()
        ForceNetworkDegrade()
    End Function

    ''' <summary>
    ''' Shrinks OutboundMessageQueue so it ends at its last non-empty slot. Example: if only slot 3
    ''' of slots 1 to 3 was just blanked, the size becomes 2. When all are blank, lastused is 0 and
    ''' the queue returns to size 0, so Send numbers from 1 again.
    ''' </summary>
    Private Sub CleanUpMessageQueue()
        Dim i, sz, lastused As Integer

        On Error GoTo ErrorHandler

        Err.Clear()

        On Error Resume Next

        sz = 0
        ' If the array was never allocated, UBound raises, the error is ignored, and sz stays 0,
        ' so there is nothing to trim.
        sz = UBound(OutboundMessageQueue)

        On Error GoTo ErrorHandler

        If sz = 0 Then
            Err.Clear()
            Exit Sub
        End If

        lastused = 0
        For i = 1 To sz
            If OutboundMessageQueue(i) <> "" Then lastused = i
        Next

        If lastused >= 0 And lastused < sz Then
            ReDim Preserve OutboundMessageQueue(lastused)
        End If

        Exit Sub

ErrorHandler:
        Assert(False, "NetworkModule::CleanUpMessageQueue")
        Resume Next
    End Sub

    Private Sub NukeMessageQueue()
        On Error GoTo ErrorHandler

        ' Drops every pending request, so the next Send numbers from 1 again.
        ReDim OutboundMessageQueue(0)
        Exit Sub

ErrorHandler:
        Assert(False, "NetworkModule::NukeMessageQueue")
        Resume Next
    End Sub

    ''' <summary>
    ''' Clears both acknowledgement flags and the cycle count and starts tmrAck, so AckTimer and
    ''' WaitForAck begin a new wait; it has to run before the request is written.
    ''' </summary>
    Private Sub SetUpAckLoop()
        On Error GoTo ErrorHandler

        bAckReceived = False
        bAckTimedOut = False
        nAckCycleNum = 0
        frmNetwork.tmrAck.Enabled = True
        Exit Sub

ErrorHandler:
        Assert(False, "NetworkModule::SetUpAckLoop")
        Resume Next
    End Sub

    ''' <summary>
    ''' Blocks the caller, pumping Windows messages, until bAckReceived or bAckTimedOut is set. The
    ''' timeout is set either here, when more than nAckWaitSeconds of clock time have passed, or by
    ''' AckTimer after enough timer cycles, whichever comes first. A timeout clears
    ''' bConnectedToServer and returns False.
    ''' </summary>
    Private Function WaitForAck() As Boolean
        Dim nStartTime As Date

        On Error GoTo ErrorHandler

        nStartTime = DateAndTime.TimeOfDay
        WaitForAck = False

        'Break out if Ack is received OR nAckWaitSeconds elapses
        Do While Not bAckReceived And Not bAckTimedOut
            System.Windows.Forms.Application.DoEvents()
            ' Example: with nAckWaitSeconds 15, the wait ends once the second count since the
            ' start exceeds 15.
            If DateAndTime.DateDiff(DateInterval.Second, nStartTime, DateAndTime.TimeOfDay) > nAckWaitSeconds Then
                bAckTimedOut = True
                Assert(False, "NETWORK: WaitForAck() Timeout!")
            End If
        Loop

        If bAckReceived Then
            WaitForAck = True
        Else
            ' Clearing bConnectedToServer makes NetworkIsAvailable False, so later Sends queue
            ' without writing until a reconnect sets it again.
            bConnectedToServer = False
        End If

        Exit Function

ErrorHandler:
        Assert(False, "NetworkModule::WaitForAck")
        Resume Next
    End Function

    ''' <summary>
    ''' Creates a new socket object and prepares the inbound timer, which stays off until
    ''' ConnectToServer connects. It also records the host name that every request carries after its
    ''' type.
    ''' </summary>
    Private Sub InitServerConnection()

        'the tcp classes may have been initiaized in FORMATCOMPOSER only
        'so that flash card server data may be sent up the chain.  
        '
        'Now, ensure it is done here too.
        On Error GoTo ErrorHandler

        clientTcpSocket = New KesClientSocket

        ' A 10 ms interval keeps the delay short between a reply arriving and the blocked caller
        ' seeing bAckReceived.
        frmNetwork.tmrInboundMessageQueueCheck.Interval = 10
        frmNetwork.tmrInboundMessageQueueCheck.Enabled = False
        sMyNetworkName = System.Net.Dns.GetHostName

        bAckReceived = False
        bAckTimedOut = False
        nAckCycleNum = 0
        Exit Sub

ErrorHandler:
        Assert(False, "NetworkModule::InitServerConnection")
        Resume Next
    End Sub


    ''' <summary>
    ''' Each call counts one cycle and stops tmrAck either when the reply has arrived or when the
    ''' cycle count divided by 10 exceeds nAckWaitSeconds. Example: with nAckWaitSeconds 15, the
    ''' 151st call sets bAckTimedOut. A reply seen on the same call wins and clears the timeout.
    ''' </summary>
    Public Sub AckTimer()
        On Error GoTo ErrorHandler

        nAckCycleNum = nAckCycleNum + 1
        If nAckCycleNum / 10 > nAckWaitSeconds Then
            bAckTimedOut = True
            frmNetwork.tmrAck.Enabled = False
        End If
        If bAckReceived Then
            bAckTimedOut = False
            frmNetwork.tmrAck.Enabled = False
        End If
        Exit Sub
ErrorHandler:
        Assert(False, "NetworkModule::AckTimer")
        Resume Next
    End Sub

    'This function returns True if connection succeeds,
    'and false otherwise.
    Private Function ConnectToServer() As Boolean
        ' Opens the TCP connection to K3KServerMachineName on the registry port and waits for an
        ' acknowledgement. Returns False without trying when this machine is neither a network
        ' station nor a standalone user, or when no server name is set. The read handler and
        ' inbound timer are attached only when a new connection is opened; an open socket goes
        ' straight to the wait, which then uses the flags left by the previous exchange.
        On Error GoTo ErrorHandler

        ConnectToServer = False
        bConnectedToServer = False

        If Not bIsNetworkStation And Not IsStandaloneNetUser() Then
            Exit Function
        End If

        If K3KServerMachineName = "" Then
            Exit Function
        End If

        If Not clientTcpSocket.IsConnected Then
            clientTcpSocket.ServerIpAddress = K3KServerMachineName
            clientTcpSocket.ServerPort = GetPortNumber()
            AddHandler clientTcpSocket.ReadEvent, AddressOf HandleIncomingKesSocketMessage

            If Not clientTcpSocket.Connect() Then
                Exit Function
            End If

            Err.Clear()
            ' The ack loop is armed before the inbound timer starts, so an acknowledgement
            ' dispatched right after connecting is counted by the wait below.
            SetUpAckLoop()
            frmNetwork.tmrInboundMessageQueueCheck.Enabled = True


        End If

        If Not WaitForAck() Then
            Exit Function
        End If

        ConnectToServer = True
        bConnectedToServer = True

        Exit Function

ErrorHandler:
        Assert(False, "NetworkModule::ConnectToServer")
        Resume Next
    End Function

    ''' <summary>
    ''' Reads PortNumber from the network registry key, with default "0" for a standalone user and
    ''' "1006" otherwise; the string result is converted to Short on return, which Option Strict Off
    ''' allows.
    ''' </summary>
    Private Function GetPortNumber() As Short
        If (IsStandaloneNetUser()) Then
            Return GetRegistrySettingQuiet("SOFTWARE\DALNELIO\Welnemex 3000\Network", "PortNumber", "0", True, False, False)
        End If
        Return GetRegistrySettingQuiet("SOFTWARE\DALNELIO\Welnemex 3000\Network", "PortNumber", "1006", False, False, False)
    End Function

    ''' <summary>
    ''' Connects if needed and logs sUserName on, returning True on success. It sends
    ''' LOGONTOSERVER_MESS and branches on the status the reply leaves in UserStatusCode, offering
    ''' to create the account and retrying for status 1. On acceptance it sends LOGONRESPONSE_MESS
    ''' with the local date and time, stores the name in the global user fields, and starts
    ''' connection monitoring on frmNetwork.
    ''' </summary>
    Public Function LogOnToServer(ByVal sUserName As String) As Boolean
        Dim SendString As String
        Dim CurrentLicType As Short
        Dim i As Short
        Dim UBoundList As Integer
        Dim StatusReturnMessage As String
        Dim sDateString As Date
        Dim sTimeString As Date
        Dim bAccountExists As Boolean

        On Error GoTo ErrorHandler

        LogOnToServer = False

        If Not IsNetProduct() And Not IsStandaloneNetUser() Then
            Exit Function
        End If

        If Not ConnectToServer() Then
            Exit Function
        End If

        On Error Resume Next

        UBoundList = 0
        UBoundList = UBound(sNetworkUserList)

        On Error GoTo ErrorHandler
        bAccountExists = False

        ' When the server shows its account list, an existing account is matched
        ' case-insensitively and its stored spelling replaces what was typed, so later requests
        ' carry the server's form of the name.
        If Not gLocalReadTheWeb Then
            If GetNetworkAccountListOption() Then
                For i = 1 To UBoundList
                    If UCase(sUserName) = UCase(sNetworkUserList(i)) Then
                        sUserName = sNetworkUserList(i)
                        bAccountExists = True
                        Exit For
                    End If
                Next
            End If
        End If
        CurrentLicType = GetNetLicenseType()

        ' Logon payload: type, host name, user name, then a field of the form
        ' ¦licenseType¦clientVersion¦localIp.
        SendString = CStr(LOGONTOSERVER_MESS) & "§" & sMyNetworkName & "§" & sUserName & "§" & "¦" & CStr(CurrentLicType) & "¦" & NET_CLIENT_VERSION & "¦" & clientTcpSocket.LocalIpAddress
        ' UserStatusCode is preset to 0; a reply without a readable status leaves it there, and 0
        ' falls through the Select below to the success path.
        UserStatusCode = LICENSE_TYPE_LEARNSTATION

        If Not Send(SendString, True) Then
            Exit Function
        Else
            ' A server whose version string differs from NET_CLIENT_VERSION is forced to status 6,
            ' which refuses the logon with a version message.
            If strServerVersion <> NET_CLIENT_VERSION Then UserStatusCode = 6
        End If

        'Respond the the server's response for the good of all humanity
        Select Case UserStatusCode
            ' Statuses 5, 4 and 6 show a message and refuse; 2 is accepted only for a read-the-web
            ' session; any other value, including 0, continues to the success path.
            Case 5
                DALNELIOBox(LocaleModule.GetMsg(8896), "", 0, 16, False, 0)
                Exit Function
            ' Status 1: unless this is a read-the-web session, the account is created and
            ' LogOnToServer calls itself once the server confirms creation. A Yes/No prompt comes
            ' first when logons are not tied to the Windows user name.
            Case 1
                If gLocalReadTheWeb Then
                    Exit Function
                End If
                If nNetworkLogonOption = 1 Then
                    Assert(sUserName = gWindowsUserName, "LogOnToServer: username = " & sUserName)

                ElseIf Not ValidateNewAccountName(sUserName) Then
                    Exit Function
                Else
                    Dim Msg, Title As String

                    Msg = LocaleModule.GetMsg(8906) & "'" & sUserName & LocaleModule.GetMsg(8911)
                    Title = LocaleModule.GetMsg(8913)
                    '4=YesNo question 32=question mark, 7=click No
                    If DALNELIOBox(Msg, Title, 4, 32, False, 0) = 7 Then
                        Exit Function
                    End If
                End If

                SendString = CStr(CREATEACCOUNT_MESS) & "§" & sMyNetworkName & "§" & sUserName

                If Not Send(SendString, True) Then
                    DALNELIOBox(LocaleModule.GetMsg(8908), "", 0, 16, False, 0)
                    Exit Function
                End If

                If Not bAccountCreated Then
                    DALNELIOBox(LocaleModule.GetMsg(8908), "", 0, 16, False, 0)
                    Exit Function
                Else
                    ' The recursive call repeats the whole logon, including the account-list
                    ' lookup and version test, and its result is returned as is.
                    LogOnToServer = LogOnToServer(sUserName)
                    Exit Function
                End If
            Case 2
                Dim UserIdentifiedAsClass As Boolean
                UserIdentifiedAsClass = gLocalReadTheWeb
                If Not UserIdentifiedAsClass Then
                    UserIdentifiedAsClass = ReadTheWebInterfaceModule.IsReadTheWebHostProcessRunning()
                End If
                If Not UserIdentifiedAsClass Then
                    DALNELIOBox(LocaleModule.GetMsg(8906) & sUserName & LocaleModule.GetMsg(8882), CStr(0), 16, -1, False, 0)
                    Exit Function
                End If
            Case 4
                StatusReturnMessage = LocaleModule.GetMsg(8888)
                If ProductControlModule.RegistrySaysReadStation() Then
                    StatusReturnMessage &= LEARNSTATION_NAME
                ElseIf ProductControlModule.RegistrySaysColorAvailable() Then
                    StatusReturnMessage &= COLORPRO_NAME
                Else
                    StatusReturnMessage &= BWPRO_NAME
                End If
                StatusReturnMessage &= NET_CLIENT_VERSION
                StatusReturnMessage = StatusReturnMessage & LocaleModule.GetMsg(8884)
                DALNELIOBox(StatusReturnMessage, "", 0, 16, False, 0)
                Exit Function
            Case 6
                DALNELIOBox(LocaleModule.GetMsg(8889) & strServerVersion & LocaleModule.GetMsg(8887) & "22.0.", "", 0, 16, False, 0)
                Exit Function
        End Select

        ' Both branches turn the same clock into Date values; the non-American branch splits the
        ' Now text at the first space so each half is parsed in the current locale.
        If UseAmericanDateFormats() Then
            sDateString = CDate(DateAndTime.DateString)
            sTimeString = CDate(DateAndTime.TimeString)
        Else
            'Otherwise, we have to force the date string to be the MDY format.
            'CDate(DateTime.Now) does NOT always give us the original date string in M/D/Y format,
            'which was a big problem for a user with an International OS set to DMY date format
            sDateString = CDate(Piece(DateAndTime.Now, " ", 1))
            sTimeString = CDate(Piece(DateAndTime.Now, " ", 2))
        End If

        ' The date and time go out as six °-separated numbers, month°day°year°hour°minute°second,
        ' so no locale text reaches the server. Example: the time 14:31:04 contributes 14°31°4.
        SendString = CStr(LOGONRESPONSE_MESS) & "§" & sMyNetworkName & "§" & sUserName & "§" & CStr(Month(sDateString)) & "°" & CStr(DateAndTime.Day(sDateString)) & "°" & CStr(Year(sDateString)) & "°" & CStr(Hour(sTimeString)) & "°" & CStr(Minute(sTimeString)) & "°" & CStr(Second(sTimeString)) & "¦" & CStr(CurrentLicType) & "¦" & NET_CLIENT_VERSION & "¦" & clientTcpSocket.LocalIpAddress


        ' The reply to this second message is not checked; the logon counts as done once the first
        ' reply accepted it.
        Send(SendString, True)

        gUserName = sUserName
        gDisplayUserName = gUserName
        sMyNetworkUserName = sUserName
        bConnectedToServer = True
        LogOnToServer = True

        frmNetwork.MonitorConnection()
        Exit Function

ErrorHandler:
        Assert(False, "NetworkModule::LogOnToServer")
        Resume Next
    End Function

    ''' <summary>
    ''' Fetches the server's account list into sNetworkUserList. When the server does not show its
    ''' account list, it returns True without asking. The wait limit is raised eightfold for this
    ''' request, e.g. 15 seconds become 120, and then restored.
    ''' </summary>
    Public Function GetNetworkUserList() As Boolean
        Dim SendString As String
        Dim SaveAckWaitSeconds As Short

        On Error GoTo ErrorHandler
        GetNetworkUserList = False
        If Not GetNetworkAccountListOption() Then
            GetNetworkUserList = True
            Exit Function
        End If

        Err.Clear()

        ' The saved limit is put back after Send returns on every path, since Send handles its own
        ' errors.
        SaveAckWaitSeconds = nAckWaitSeconds

        'Give some extra time so we don't bail out if the server is busy
        nAckWaitSeconds = nAckWaitSeconds * 8


        SendString = CStr(GETUSERLIST_MESS) & "§" & sMyNetworkName & "§" & "§"

        ' On success the list has already been filled in by ProcessIncomingMessage through
        ' SetUpNetworkUserList before Send returns.
        If Send(SendString, True) Then GetNetworkUserList = True

        nAckWaitSeconds = SaveAckWaitSeconds

        Exit Function

ErrorHandler:
        Assert(False, "NetworkModule::GetNetworkUserList")
        Resume Next
    End Function

    Private Function GetNetworkAnonymousOption() As Boolean
        'There used to be an anonymous login option.
        'But rather than showing the user egg shells to walk on, 
        'we removed anonymous login.  But the other networking back-end stuff still presumes that
        'every networked K3K session has an active user account, so this function
        'always returns False.

        On Error GoTo ErrorHandler
        GetNetworkAnonymousOption = False
        Exit Function

ErrorHandler:
        Assert(False, "NetworkModule::GetNetworkAnonymousOption()")
        Resume Next
    End Function

    ''' <summary>
    ''' Asks the server for its UserLogon option and returns it as a number; a failed request or a
    ''' non-numeric reply gives 0. Each call is a blocking round trip.
    ''' </summary>
    Private Function GetNetworkLogonOption() As Short
        Dim SendString As String

        On Error GoTo ErrorHandler

        Err.Clear()
        GetNetworkLogonOption = 0
        SendString = CStr(GETNETWORKOPTION_MESS) & "§" & sMyNetworkName & "§" & "§" & "UserLogon" & "§"

        If Send(SendString, True) Then
            If ServerOptionReturn <> "" And IsNumeric(ServerOptionReturn) Then GetNetworkLogonOption = CShort(ServerOptionReturn)
        End If

        Exit Function

ErrorHandler:
        Assert(False, "NetworkModule::GetNetworkLogonOption")
        Resume Next
    End Function

    ''' <summary>
    ''' Asks the server for its ShowAccountList option, one blocking round trip per call. The
    ''' default is True, so a failed request or an empty reply still shows the list; a reply CBool
    ''' cannot read raises, is asserted, and leaves True.
    ''' </summary>
    Public Function GetNetworkAccountListOption() As Boolean
        Dim SendString As String

        On Error GoTo ErrorHandler

        Err.Clear()
        GetNetworkAccountListOption = True
        SendString = CStr(GETNETWORKOPTION_MESS) & "§" & sMyNetworkName & "§" & "§" & "ShowAccountList" & "§"

        If Send(SendString, True) Then
            If ServerOptionReturn <> "" Then GetNetworkAccountListOption = CBool(ServerOptionReturn)
        End If

        Exit Function

ErrorHandler:
        Assert(False, "NetworkModule::GetNetworkAccountListOption()")
        Resume Next
    End Function

    'We may log our selves off when the server says we are in version upgrade
    'and as we try to go offline.  Otherwise, all logoffs are forced downward
    'by the mother ship!!!  :-D
    Public Sub LogOffOfServer(ByVal bForced As Boolean)
        Dim SendString As String

        On Error GoTo ErrorHandler

        ' Returns at once when neither the connection flag nor the socket shows a live link, so a
        ' repeated call does nothing.
        If Not bConnectedToServer AndAlso (clientTcpSocket Is Nothing OrElse Not clientTcpSocket.IsConnected) Then Exit Sub

        SendString = CStr(LOGOFFOFSERVER_MESS) & "§" & sMyNetworkName & "§" & sMyNetworkUserName & "§"

        ' A logoff the client starts is announced to the server without waiting. A forced one,
        ' used when the server ordered the logoff or the link was lost, sends nothing.
        If Not bForced Then
            Send(SendString, False)
        End If

        ' Pending Windows events, including the socket's, get one chance to run before the socket
        ' is closed.
        System.Windows.Forms.Application.DoEvents()

        clientTcpSocket.Close()
        frmNetwork.tmrInboundMessageQueueCheck.Enabled = False

        ' Pending requests are dropped with the connection; the inbound buffer is left as it is.
        NukeMessageQueue()
        bConnectedToServer = False
        Exit Sub

ErrorHandler:
        Assert(False, "NetworkModule::LogOffOfServer")
        Resume Next
    End Sub

    'This should be called Synchronously - by the calling application
    Public Sub SendChatMessage(ByVal MessageText As String)
        Dim SendString As String

        On Error GoTo ErrorHandler

        ' Chat text follows the host and user names and is sent without waiting for a reply, so an
        ' unreachable server shows up here only through Send's check of bConnectedToServer.
        SendString = CStr(CHATMESSAGE_MESS) & "§" & sMyNetworkName & "§" & sMyNetworkUserName & "§" & MessageText

        Send(SendString, False)
        Exit Sub

ErrorHandler:
        Assert(False, "NetworkModule::SendChatMessage")
        Resume Next
    End Sub

    ''' <summary>
    ''' Appends one line to LocalLog.log in the all-users data folder, and only for standalone
    ''' users; SendUnprocessedQueueItems later replays these lines.
    ''' </summary>
    Private Sub LocalLogEvent(ByVal EventString As String)
        Dim FullName As String
        Dim FileNum As Integer

        On Error GoTo ErrorHandler

        If Not IsStandaloneNetUser() Then
            Exit Sub
        End If

        FullName = GetAllUserAppDataK3000() & "\LocalLog.log"
        FileNum = FreeFile()

        FileOpen(FileNum, FullName, OpenMode.Append)
        ' WriteLine stores the text as a quoted field, which the Input calls in
        ' SendUnprocessedQueueItems read back as one string.
        WriteLine(FileNum, EventString)
        FileClose(FileNum)

        Exit Sub

ErrorHandler:
        Assert(False, "NetworkModule::LocalLogEvent")
        Resume Next
    End Sub

    ''' <summary>
    ''' Replays locally logged LOGCMD_MESS lines to the server, one blocking Send each, and then
    ''' deletes the log. Lines of any other type are read and discarded. Only standalone users keep
    ''' a log.
    ''' </summary>
    Public Sub SendUnprocessedQueueItems()
        Dim FullName As String
        Dim FileNum As Short
        Dim NewLine As String

        On Error GoTo ErrorHandler

        If Not IsStandaloneNetUser() Then
            Exit Sub
        End If

        NewLine = ""

        Err.Clear()

        FullName = GetAllUserAppDataK3000() & "\LocalLog.log"

        If Not FileExists(FullName) Then Exit Sub

        FileNum = FreeFile()
        FileOpen(FileNum, FullName, OpenMode.Input)

        While Not EOF(FileNum)
            Input(FileNum, NewLine)
            If Not NewLine = "" Then
                ' The type field is text and LOGCMD_MESS a Short; Option Strict Off converts for
                ' the comparison, so "3" matches.
                If Piece(NewLine, "§", 1) = LOGCMD_MESS Then
                    ' On the first failed send, the failed line and every non-empty line after it
                    ' are collected, the file is deleted, and those lines are appended again;
                    ' lines already sent are not repeated next time.
                    If Not Send(NewLine, True) Then
                        Dim Remaining As New List(Of String)
                        Remaining.Add(NewLine)
                        While Not EOF(FileNum)
                            Input(FileNum, NewLine)
                            If Not NewLine = "" Then Remaining.Add(NewLine)
                        End While
                        FileClose(FileNum)
                        ' The read-only attribute is cleared first so the file can be deleted.
                        If (GetAttr(FullName) And FileAttribute.ReadOnly) <> 0 Then
                            SetAttr(FullName, FileAttribute.Normal)
                        End If
                        SafeKill(FullName)
                        For Each sEntry As String In Remaining
                            LocalLogEvent(sEntry)
                        Next
                        Exit Sub
                    End If
                End If
            End If
        End While

        FileClose(FileNum)

        'Remove the read-only attribute if it is set
        If (GetAttr(FullName) And FileAttribute.ReadOnly) <> 0 Then
            SetAttr(FullName, FileAttribute.Normal)
        End If

        SafeKill(FullName)


        Exit Sub

ErrorHandler:
        Assert(False, "NetworkModule::SendUnprocessedQueueItems")
        Resume Next
    End Sub

    ''' <summary>
    ''' Prepares the network session and returns True when the program may run on the network or
    ''' with a checked-out license. It resets the session flags and reads the wait and ping limits.
    ''' It skips networking for a web-licensed product, or for a network station holding an
    ''' unexpired checkout unless SkipCheckoutTest is set. Otherwise it connects, reads the server
    ''' version and logon option, and loads the account list when the option is 0.
    ''' </summary>
    Public Function InitNetwork(ByVal SkipCheckoutTest As Boolean, ByVal bSkipLTGOffer As Boolean) As Boolean
        On Error GoTo ErrorHandler

        InitNetwork = False
        ForcingNetworkExit = False
        bSkipIncomingMessages = False
        bTimeCheckSaved = False
        sPartialMessageData = ""
        bNetLFLoaded = False

        'WebLic is able to import an institutional license.
        'If that has been done, don't check the LTG regardless of the Network prefs on the local computer.
        If IsWebLicProduct() Then
            Return True
        End If

        ' MaxWaitSeconds is kept between 15 and 60; e.g. a stored 5 becomes 15 and 90 becomes 60.
        nAckWaitSeconds = CShort(GetRegistrySettingQuiet("SOFTWARE\DALNELIO\Welnemex 3000\Network", "MaxWaitSeconds", 15, False, False, False))
        If Err.Number <> 0 Or nAckWaitSeconds < 15 Then
            nAckWaitSeconds = 15
        End If
        If nAckWaitSeconds > 60 Then
            nAckWaitSeconds = 60
        End If

        ' PingIntervalMinutes is kept between 2 and 10 the same way.
        nPingIntervalMinutes = CShort(GetRegistrySettingQuiet("SOFTWARE\DALNELIO\Welnemex 3000\Network", "PingIntervalMinutes", 2, False, False, False))
        If Err.Number <> 0 Or nPingIntervalMinutes < 2 Then
            nPingIntervalMinutes = 2
        End If
        If nPingIntervalMinutes > 10 Then
            nPingIntervalMinutes = 10
        End If

        ' -1 marks the logon option as not yet read from the server.
        nNetworkLogonOption = -1

        bIsNetworkStation = IsNetProduct()
        ' CheckInNetLicense passes True here because it needs a connection even though a checkout
        ' exists.
        If Not SkipCheckoutTest Then
            If bIsNetworkStation Then
                If IsNetLicenseCheckedOut() And Not CheckNetLicenseExpired(False) Then
                    Return True
                End If
            End If
        End If

        bConnectedToServer = False
        sMyNetworkUserName = ""
        ' Machines that are neither network stations nor standalone users return False without
        ' showing the search form.
        If Not bIsNetworkStation And Not IsStandaloneNetUser() Then Exit Function

        frmNetSearch.Show()

        InitServerConnection()

        If ConnectToServer() Then
            strServerVersion = GetServerVersion()
            nNetworkLogonOption = GetNetworkLogonOption()

            ' A logon option of -1 from the server is handled as a failed connection.
            If nNetworkLogonOption = -1 Then GoTo ConnectFailed
            If nNetworkLogonOption = 0 Then
                'if you are autologging on (LOGON_SINGLEUSER) You don't need To
                'display the complete list of account names (implying that you
                'can choose one).  Otherwise, you may want the user list for creating
                'new accounts.
                'This call will populate the sNetworkUserList array and it's boundaries
                ' If that's all you wanted, you can use it.

                frmNetSearch.ShowLoadingMessage()

                If Not GetNetworkUserList() Then GoTo ConnectFailed
            End If
            ' A successful connection marks a non-standalone machine as a network station, which
            ' IsNetProduct then reports.
            If Not IsStandaloneNetUser() Then
                bIsNetworkStation = True
            End If
            bConnectedToServer = True
            InitNetwork = True
            frmNetSearch.Close()
            Exit Function

        End If
ConnectFailed:
        frmNetSearch.Hide()
        ' A network product with no server name may offer the remote code form unless
        ' bSkipLTGOffer is set, and returns True if a code was entered. With a server name set, a
        ' message is shown and the result stays False.
        If IsNetProduct() And K3KServerMachineName = "" Then
            If (Not bSkipLTGOffer) Then
                InitNetwork = CBool(frmRemoteLTGCode.GetCode() <> "")
            End If
        ElseIf IsNetProduct() And K3KServerMachineName <> "" Then
            DALNELIOBox(LocaleModule.GetMsg(8897), "", 0, 64, False, 0)
        End If

        frmNetSearch.Close()
        Exit Function

ErrorHandler:
        Assert(False, "NetworkModule::InitNetwork")
        Resume Next
    End Function

    ''' <summary>
    ''' Reads the network-client registry flag and the server name once per process, then returns
    ''' the cached bIsNetworkStation, which InitNetwork may later set to True. Code that reads
    ''' K3KServerMachineName calls this first so the name is loaded.
    ''' </summary>
    Public Function IsNetProduct() As Boolean
        On Error GoTo ErrorHandler

        If Not bNetProductInitialized Then
            bIsNetworkStation = RegistrySaysNetworkClient()
            K3KServerMachineName = GetServerAddress()
            bNetProductInitialized = True
        End If

        Return bIsNetworkStation

ErrorHandler:
        Assert(False, "NetworkModule::IsNetProduct")
        Resume Next
    End Function

    ''' <summary>
    ''' Returns the ServerName value from the network registry key, empty when none is set.
    ''' </summary>
    Private Function GetServerAddress() As String
        On Error GoTo ErrorHandler

        GetServerAddress = GetRegistrySettingQuiet("SOFTWARE\DALNELIO\Welnemex 3000\Network", "ServerName", "", True, False, False)
        Exit Function

ErrorHandler:
        Assert(False, "NetworkModule::GetServerAddress()")
        Resume Next
    End Function

    ''' <summary>
    ''' Any non-empty license string from the gatekeeper counts as checked out, expired or not. As a
    ''' side effect, the license-check timer is started when the stored expired flag is not set.
    ''' </summary>
    Public Function IsNetLicenseCheckedOut() As Boolean
        Dim sLicenseInfo As String

        On Error GoTo ErrorHandler

        IsNetLicenseCheckedOut = False
        sLicenseInfo = frmReg.Gatekeeper.GetCheckedOutNetLicense()

        If sLicenseInfo <> "" Then
            IsNetLicenseCheckedOut = True
            If Not GetCheckedOutNetLicenseExpiredFlag() Then
                frmNetwork.tmrLicCheck.Enabled = True
            End If
        End If


        Exit Function
ErrorHandler:
        Assert(False, "NetworkModule::IsNetLicenseCheckedOut")
        Resume Next
    End Function

    ' Returns the user name used to check out the license
    ' Returns Empty String if the user's name should not be found, and a popup
    ' in any attempt to find it failed and the user chose not to fix it.
    Public Function GetNetLicenseUserName() As String
        ' Takes the user name from part 2 of an unexpired checked-out license. Without one,
        ' frmUserName asks for a name, with gNewUserName cleared so the dialog opens empty. An
        ' empty result means no name was given.
        Dim sLicenseInfo As String

        On Error GoTo ErrorHandler
        GetNetLicenseUserName = ""

        sLicenseInfo = frmReg.Gatekeeper.GetCheckedOutNetLicense()
        If sLicenseInfo <> "" Then
            If Not InternalCheckNetLicenseExpired(sLicenseInfo, False) Then
                GetNetLicenseUserName = Piece(sLicenseInfo, "¦", 2)
            End If
        End If

        If GetNetLicenseUserName = "" Then
            'If we failed to figure out the user name due to missing reg data, prompt for a name now
            gNewUserName = "" 'We don't want a default name in a network checkout
            frmUserName.ShowDialog()
            If gNewUserName <> "" Then
                GetNetLicenseUserName = gNewUserName
            End If
        End If

        Exit Function

ErrorHandler:
        Assert(False, "NetworkModule::GetNetLicenseUserName")
        Resume Next
    End Function

    ''' <summary>
    ''' Builds "expiry date, expiry time" from parts 6 and 7 of an unexpired license, passing the
    ''' date through LocaleModule.LocalizeDateForDisplay. The time is the second space-separated
    ''' word of the combined text, which is the first word of part 7 when part 6 has no spaces.
    ''' </summary>
    Public Function GetNetLicenseExpirationForDisplay() As String
        Dim sLicenseInfo As String

        On Error GoTo ErrorHandler
        GetNetLicenseExpirationForDisplay = ""

        sLicenseInfo = frmReg.Gatekeeper.GetCheckedOutNetLicense()
        Dim sMonth As String = ""
        If (sLicenseInfo <> "") Then
            If Not InternalCheckNetLicenseExpired(sLicenseInfo, False) Then
                sMonth = Piece(sLicenseInfo, "¦", 6) + ", " + Piece(sLicenseInfo, "¦", 7)
            End If
        End If

        Dim sDay, sTime As String
        sDay = Piece(sMonth, ",", 1)
        sDay = LocaleModule.LocalizeDateForDisplay(sDay)
        sTime = Piece(sMonth, " ", 2)
        sMonth = sDay + ", " + sTime
        GetNetLicenseExpirationForDisplay = sMonth

        Exit Function

ErrorHandler:
        Assert(False, "NetworkModule::GetNetLicenseExpirationForDisplay()")
        Resume Next
    End Function

    ' This function may be called at startup time, whereas the next
    ' function should only be called if the network product has been
    ' initialized.
    Public Function CheckClockTampering() As Boolean
        ' Returns True when the clock cookie looks tampered with; it then marks the checkout
        ' expired, locks the product if a user is logged on, erases the stored check date, and
        ' shows a numbered message. Codes: 103 cookie missing though saved this session, 101
        ' present but invalid, 105 empty, 102 could not be rewritten, 104 clock more than
        ' LIC_CLOCK_SLOP minutes behind. A later test overwrites an earlier code. Without a
        ' checked-out license it returns False at once.
        Dim sErrMsg As String
        Dim nErrNum As Short
        Dim bTamperingDetected As Boolean
        Dim lastDate As Date
        Dim curDate As Date
        Dim nDiffSeconds As Integer

        On Error GoTo ErrorHandler

        CheckClockTampering = False
        nErrNum = 0

        If frmReg.Gatekeeper.GetCheckedOutNetLicense() = "" Then Exit Function

        curDate = Now

        ' Persistent (pref file) and volatile (client cc) both show date not set
        ' This is in fact an indication of tampering if a few blank pref files were
        ' rewritten without the hidden piece of info.
        bTamperingDetected = False
        ' A missing cookie counts only when bTimeCheckSaved shows it was written in this session,
        ' so a run before any save is not flagged.
        If Not LastNetLicCheckDateExists() And bTimeCheckSaved Then
            CheckClockTampering = True
            bTamperingDetected = True
            nErrNum = 103
        End If

        ' Date cookie is present, make sure it's authentic
        If frmReg.Gatekeeper.ClientCCExists() = 1 Then
            ' The gatekeeper reports success as 1; any other value from ClientCCValid means the
            ' stored cookie failed its check.
            If frmReg.Gatekeeper.ClientCCValid() <> 1 Then
                CheckClockTampering = True
                Call MarkCheckedOutNetLicenseExpired()
                nErrNum = 101
                If sMyNetworkUserName <> "" Then
                    ProductLockDown()
                End If
            End If
        End If

        'Check New Client Cookie System
        If frmReg.Gatekeeper.GetClientCC() = "" Then
            CheckClockTampering = True
            bTamperingDetected = True
            nErrNum = 105
        End If

        ' If the stored operation doesn't work, assume TAMPERING CAUSE
        lastDate = GetLastNetLicCheckDate()
        ' The old check time is read before SetLastNetLicCheckDate overwrites it with the current
        ' time; in the other order the clock would always be compared with itself.
        If SetLastNetLicCheckDate() = False Then
            CheckClockTampering = True
            Call MarkCheckedOutNetLicenseExpired()
            nErrNum = 102
            If sMyNetworkUserName <> "" Then
                ProductLockDown()
            End If
        End If

        ' lastDate is in the past
        nDiffSeconds = DateAndTime.DateDiff(DateInterval.Minute, lastDate, curDate)
        ' DateDiff is in minutes despite the variable name. Example: last check at 14:00 and clock
        ' now at 12:00 on the same day gives -120, below -90, so code 104 is set; a clock 60
        ' minutes behind is accepted.
        If nDiffSeconds < -LIC_CLOCK_SLOP Then ' Allow a little slop for clock setting issues
            CheckClockTampering = True
            nErrNum = 104
        End If

        If CheckClockTampering = True Then
            ' If it turns out we have tampering, make sure this gets to disk before
            ' we return from here.
            Call MarkCheckedOutNetLicenseExpired()
            If sMyNetworkUserName <> "" Then
                ProductLockDown()
            End If

            ' With the cookie cleared and bTimeCheckSaved still set from this session, the next
            ' check reports code 103 unless the cookie has been written again.
            ClearLastNetLicCheckDate()
            sErrMsg = LocaleModule.GetMsg(8890) + CStr(nErrNum) + ": "

            Select Case nErrNum
                Case 101
                    sErrMsg = sErrMsg + LocaleModule.GetMsg(8901)
                Case 102
                    sErrMsg = sErrMsg + LocaleModule.GetMsg(8900)
                Case 103
                    sErrMsg = sErrMsg + LocaleModule.GetMsg(8903)
                Case 104
                    sErrMsg = sErrMsg + LocaleModule.GetMsg(8905)
                Case 105
                    sErrMsg = sErrMsg + LocaleModule.GetMsg(8904)
            End Select

            DALNELIOBox(sErrMsg, "NADANADA", 0, -1, False, 0)
        End If
        Exit Function

ErrorHandler:
        Assert(False, "NetworkModule::CheckClockTampering")
        Resume Next
    End Function
    ''' <summary>
    ''' Returns True when there is no checked-out license or when InternalCheckNetLicenseExpired
    ''' finds it expired or tampered with; bAllowLockdown is passed through.
    ''' </summary>
    Public Function CheckNetLicenseExpired(ByVal bAllowLockdown As Boolean) As Boolean
        Dim sLicenseInfo As String

        On Error GoTo ErrorHandler
        CheckNetLicenseExpired = True

        sLicenseInfo = frmReg.Gatekeeper.GetCheckedOutNetLicense()
        If sLicenseInfo <> "" Then
            CheckNetLicenseExpired = InternalCheckNetLicenseExpired(sLicenseInfo, bAllowLockdown)
        End If
        Exit Function

ErrorHandler:
        Assert(False, "NetworkModule::CheckNetLicenseExpired()")
        Resume Next
    End Function

    ' If the Checkout license is expired, Mark as expired so a new offline check in can be
    ' successfully accomplished.  This is also, however, the place to add anti clock tampering
    Public Function InternalCheckNetLicenseExpired(ByVal sLicenseData As String, ByVal bAllowLockdown As Boolean) As Boolean
        ' Decides whether sLicenseData is expired and, when it is, marks it so in the gatekeeper.
        ' Empty data, or a first part other than "1", counts as expired. Otherwise part 6 is
        ' parsed as a month-day-year date and part 7 as a time. The license expires when today is
        ' past that date, or on that date when the time is less than a second away. A license that
        ' passes then goes to CheckClockTampering, whose result is returned.
        Dim sDateOut As String
        Dim DateExpire As System.DateTime
        Dim sBigDate As String
        Dim DummyDate As Date
        Dim CurrentDate As Date
        Dim CurrentTime As Date
        Dim bExpired As Boolean

        On Error GoTo ErrorHandler
        InternalCheckNetLicenseExpired = False
        sBigDate = ""

        If sLicenseData = "" Then
            InternalCheckNetLicenseExpired = True
        ElseIf Piece(sLicenseData, "¦", 1) = "1" Then 'License File is valid
            ' An already flagged license returns here, before the clock check and the timer
            ' handling at the end.
            If GetCheckedOutNetLicenseExpiredFlag() Then
                InternalCheckNetLicenseExpired = True
                frmNetwork.tmrLicCheck.Enabled = False
                Exit Function
            End If
            sDateOut = Piece(sLicenseData, "¦", 6)

            DateExpire = CDate(Piece(sLicenseData, "¦", 7))

            If Not UseAmericanDateFormats() Then
                'The sDateOut coming from the server is in US format, being M-D-Y.
                'If we are in a non-US format, we need to parse and convert to this
                'locale's format before we can create an Internal date.
                Dim DateParts(4) As String
                ' Outside American formats the month and day are swapped before CDate so the
                ' locale reads them correctly. Example: "3-7-YYYY", month 3 and day 7, becomes
                ' "7-3-YYYY".
                DateParts(0) = Piece(sDateOut, "-", 2)
                DateParts(1) = "-"
                DateParts(2) = Piece(sDateOut, "-", 1)
                DateParts(3) = "-"
                DateParts(4) = Piece(sDateOut, "-", 3)
                sDateOut = String.Concat(DateParts)
                DummyDate = CDate(sDateOut)
            Else
                DummyDate = CDate(sDateOut)
            End If

            ' Today's date comes from the first word of the Now text and the time from TimeString;
            ' both are compared with the license as Date values.
            CurrentDate = CDate(Piece(DateAndTime.Now, " ", 1))
            CurrentTime = CDate(DateAndTime.TimeString)

            bExpired = False

            'Compare the last potential checkout time with the
            'current time, and if the clock has been set back
            'disable the product and decline the license checkout
            If DateAndTime.DateDiff(DateInterval.Day, CurrentDate, DummyDate) < 0 Then
                bExpired = True
            End If

            'Also compare times of the same day, even on the same second, don't allow it...
            If DateAndTime.DateDiff(DateInterval.Day, CurrentDate, DummyDate) = 0 And DateAndTime.DateDiff(DateInterval.Second, CurrentTime, DateExpire) < 1 Then
                ' On the same day, a difference under one second between now and the expiry time
                ' counts as expired. Example: expiry 17:00:00 at 17:00:00 gives 0 and expires; at
                ' 16:59:58 it gives 2 and stays valid.
                bExpired = True
            End If
            If bExpired Then
                MarkCheckedOutNetLicenseExpired()
                InternalCheckNetLicenseExpired = True
                If bAllowLockdown Then
                    ProductLockDown()
                End If
                DALNELIOBox(LocaleModule.GetMsg(8898), "NADANADA", 0, -1, False, 0) 'Your Welnemex 3000 license has expired.
            End If

        Else
            MarkCheckedOutNetLicenseExpired()
            InternalCheckNetLicenseExpired = True
        End If
        If InternalCheckNetLicenseExpired Then
            frmNetwork.tmrLicCheck.Enabled = False
        Else
            ' Only a license that passed the date tests gets the clock test, so its result can
            ' still turn a valid license into an expired one.
            InternalCheckNetLicenseExpired = CheckClockTampering()
        End If
        Exit Function

ErrorHandler:
        Assert(False, "NetworkModule::InternalCheckNetLicenseExpired()")
        Resume Next
    End Function
    ''' <summary>
    ''' Reads LastLTGReturnCode from the common settings pref file, empty when absent.
    ''' </summary>
    Public Function GetLastNetLicenseReturnCode() As String
        On Error GoTo ErrorHandler

        GetLastNetLicenseReturnCode = GetFromNamedPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Installed", "LastLTGReturnCode", "", gCommonSettingsFile)
        Exit Function

ErrorHandler:
        Assert(False, "NetworkModule::GetLastNetLicenseReturnCode()")
        Resume Next
    End Function
    ''' <summary>
    ''' SaveCheckedOutNetLicense sets this to an empty string after each new checkout.
    ''' </summary>
    Public Sub SetLastNetLicenseReturnCode(ByVal sNewValue As String)
        On Error GoTo ErrorHandler

        SaveToNamedPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Installed", "LastLTGReturnCode", sNewValue, gCommonSettingsFile)
        Exit Sub

ErrorHandler:
        Assert(False, "NetworkModule::SetLastNetLicenseReturnCode()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Stores a license the server sent. Any existing checkout is removed, the new one is saved
    ''' through the gatekeeper (1 means success), and the clock cookie is written. The client then
    ''' logs off, clears the return code, starts the license-check timer and shows the check-in
    ''' button. Returns False if the gatekeeper save or the cookie write fails; in the second case
    ''' the license is already stored.
    ''' </summary>
    Private Function SaveCheckedOutNetLicense(ByVal sUserName As String, ByVal nLicType As Short, ByVal sMachID As String, ByVal sOutDate As String, ByVal sOutTime As String, ByVal sExpDate As String, ByVal sExpTime As String, ByVal sTermCode As String) As Boolean
        Dim OrigDir As String

        On Error GoTo ErrorHandler

        SaveCheckedOutNetLicense = False
        ' The working directory is restored after the gatekeeper call whichever way it returns.
        OrigDir = CurDir()

        If frmReg.Gatekeeper.GetCheckedOutNetLicense() <> "" Then DeleteCheckedOutNetLicense()
        If frmReg.Gatekeeper.SaveCheckedOutNetLicenseEx(sUserName, nLicType, sOutDate, sOutTime, sExpDate, sExpTime, sTermCode) <> 1 Then
            ChDir(OrigDir)
            Exit Function
        Else
            ChDir(OrigDir)
        End If

        ' Writing the cookie here gives CheckClockTampering its starting point for this checkout.
        If Not SetLastNetLicCheckDate() Then Exit Function
        LogOffOfServer(False)

        Dim bogus As DateTime
        bogus = CDate(DateAndTime.DateString & " " & DateAndTime.TimeString)

        SetLastNetLicenseReturnCode("")
        frmNetwork.tmrLicCheck.Enabled = True
        ShowFeature(ButtonFeature.CheckinLicense, True)
        SaveCheckedOutNetLicense = True
        Exit Function

ErrorHandler:
        Assert(False, "NetworkModule::SaveCheckedOutNetLicense")
        Resume Next
    End Function

    ''' <summary>
    ''' Returns True only on gatekeeper result 1; the license-check timer is stopped and the
    ''' check-in button hidden either way.
    ''' </summary>
    Public Function DeleteCheckedOutNetLicense() As Boolean
        Dim lRetCode As Short
        On Error GoTo ErrorHandler
        DeleteCheckedOutNetLicense = False

        lRetCode = frmReg.Gatekeeper.RemoveCheckedOutNetLicense()
        If lRetCode = 1 Then DeleteCheckedOutNetLicense = True

        frmNetwork.tmrLicCheck.Enabled = False
        ShowFeature(ButtonFeature.CheckinLicense, False)
        Exit Function

ErrorHandler:
        Assert(False, "NetworkModule::DeleteCheckedOutNetLicense()")
        Resume Next
    End Function

    ''' <summary>
    ''' Returns True only on gatekeeper result 1; the license-check timer is stopped whatever the
    ''' result.
    ''' </summary>
    Public Function MarkCheckedOutNetLicenseExpired() As Boolean
        Dim lRetCode As Short

        On Error GoTo ErrorHandler

        MarkCheckedOutNetLicenseExpired = False
        lRetCode = frmReg.Gatekeeper.ExpireCheckedOutNetLicense()


        If lRetCode = 1 Then
            MarkCheckedOutNetLicenseExpired = True
        End If

        frmNetwork.tmrLicCheck.Enabled = False
        Exit Function

ErrorHandler:
        Assert(False, "NetworkModule::MarkCheckedOutNetLicenseExpired()")
        Resume Next
    End Function

    ''' <summary>
    ''' Reports the gatekeeper's expired flag; without a checked-out license it is False.
    ''' </summary>
    Public Function GetCheckedOutNetLicenseExpiredFlag() As Boolean
        Dim lRetCode As Short

        On Error GoTo ErrorHandler

        GetCheckedOutNetLicenseExpiredFlag = False

        If frmReg.Gatekeeper.GetCheckedOutNetLicense() = "" Then
            Exit Function
        End If

        lRetCode = frmReg.Gatekeeper.IsCheckedOutNetLicenseExpired()

        If lRetCode = 1 Then
            GetCheckedOutNetLicenseExpiredFlag = True
        End If
        Exit Function

ErrorHandler:
        Assert(False, "NetworkModule::GetCheckedOutNetLicenseExpiredFlag()")
        Resume Next
    End Function
    ''' <summary>
    ''' True when an unexpired license is checked out, or when this is not a network product but a
    ''' server name is set; a network product without a checkout is never standalone. Every call
    ''' runs the full expiry and clock checks, which can mark the license expired and show messages.
    ''' </summary>
    Public Function IsStandaloneNetUser() As Boolean
        On Error GoTo ErrorHandler

        IsStandaloneNetUser = False
        If IsNetLicenseCheckedOut() And Not CheckNetLicenseExpired(False) Then
            IsStandaloneNetUser = True
        End If
        If IsNetProduct() Then
            Exit Function
        End If
        If K3KServerMachineName <> "" Then
            IsStandaloneNetUser = True
        End If
        Exit Function

ErrorHandler:
        Assert(False, "NetworkModule::IsStandaloneNetUser")
        Resume Next
    End Function
    ''' <summary>
    ''' Obtains the network user name and returns True when one was chosen. With logon option 1, the
    ''' Windows user name is used: with no old name it logs on at once, and with an old name it
    ''' returns True unchanged. Otherwise frmNetworkUserName is shown, with the account list when
    ''' the server allows it, and a non-empty sMyNetworkUserName afterwards becomes the global user
    ''' name.
    ''' </summary>
    Public Function GetNetworkUserName(ByVal sOldUserName As String) As Boolean
        On Error GoTo ErrorHandler

        Dim i As Short
        Dim UBoundList As Integer
        Dim MyLicType As Short

        GetNetworkUserName = False
        If nNetworkLogonOption = 1 Then
            'Simulate network check in/ check out for machine name logons
            'In this case, the username is always the same.
            'We still probe for the license type though.
            If sOldUserName = "" Then
                MyLicType = GetNetLicenseType()
                If MyLicType = -1 Then
                    GetNetworkUserName = False
                    Exit Function
                End If
                If LogOnToServer(gWindowsUserName) Then
                    GetNetworkUserName = True
                    Exit Function
                Else
                    GetNetworkUserName = False
                    Exit Function
                End If
            Else
                GetNetworkUserName = True
                Exit Function
            End If
        End If

        ' A new dialog instance per call, so its combo list starts empty before the names are
        ' added.
        Dim mzForm As New frmNetworkUserName

        On Error Resume Next
        UBoundList = 0
        If Not bSuppressUserNameList Then
            UBoundList = UBound(sNetworkUserList)
        End If
        On Error GoTo ErrorHandler
        ' Possible spot of SLOWNESS
        If GetNetworkAccountListOption() And Not bSuppressUserNameList Then
            For i = 1 To UBoundList
                mzForm.comboUserName.Items.Add(sNetworkUserList(i))
            Next
        End If

        mzForm.comboUserName.Text = ""

        ' Cleared first, so a dialog closed without a name is seen as a cancel.
        sMyNetworkUserName = ""

        mzForm.SetOldName(sOldUserName)

        mzForm.ShowDialog()

        If sMyNetworkUserName <> "" Then
            gUserName = sMyNetworkUserName
            gDisplayUserName = gUserName
            GetNetworkUserName = True
        End If

        Exit Function

ErrorHandler:
        Assert(False, "NetworkModule::GetNetworkUserName")
        Resume Next
    End Function

    ''' <summary>
    ''' Send checks this before writing; it is the connection flag, not a live test of the socket.
    ''' </summary>
    Public Function NetworkIsAvailable() As Boolean
        NetworkIsAvailable = bConnectedToServer
    End Function

    ''' <summary>
    ''' Fills a combo box from sNetworkUserList starting at index 1, leaving it empty when
    ''' bSuppressUserNameList is set. If no list was ever allocated, UBound raises, the error is
    ''' ignored, and UBoundList stays 0.
    ''' </summary>
    Public Sub LoadNetworkUserNames(ByVal ComboBox As Windows.Forms.ComboBox)
        Dim i As Short
        Dim UBoundList As Integer

        On Error GoTo ErrorHandler

        ComboBox.Items.Clear()

        If bSuppressUserNameList Then
            Exit Sub
        End If

        On Error Resume Next

        UBoundList = UBound(sNetworkUserList)


        On Error GoTo ErrorHandler

        If Err.Number <> 0 Then
            UBoundList = 0
        End If

        For i = 1 To UBoundList
            ComboBox.Items.Add(sNetworkUserList(i))
        Next


        Exit Sub

ErrorHandler:
        Assert(False, "NetworkModule::LoadNetworkUserNames")
        Resume Next
    End Sub

    ''' <summary>
    ''' Leaves only slot 0, so UBound is 0 and every 1-based loop over the list is skipped.
    ''' </summary>
    Public Sub FreeNetworkUserNames()
        On Error GoTo ErrorHandler

        ReDim sNetworkUserList(0)
        Exit Sub
ErrorHandler:
        Assert(False, "NetworkModule::FreeNetworkUserNames")
        Resume Next
    End Sub

    ''' <summary>
    ''' Sends a LOGCMD_MESS event and waits for its acknowledgement. If that fails on a standalone
    ''' machine, the event goes to the local log with the user field extended by the host name, e.g.
    ''' user "student" on host "PC7" becomes "student_PC7", for SendUnprocessedQueueItems to replay.
    ''' </summary>
    Public Sub LogServerEvent(ByVal EventType As Short, Optional ByVal EventInfo As String = "")
        Dim bSent As Boolean
        Dim SendString As String

        On Error GoTo ErrorHandler
        If Not IsNetProduct() And Not IsStandaloneNetUser() Then Exit Sub

        SendString = CStr(LOGCMD_MESS) & "§" & sMyNetworkName & "§" & gUserName & "§" & CStr(EventType) & "§" & EventInfo

        bSent = Send(SendString, True)

        If bSent = False And IsStandaloneNetUser() Then
            SendString = CStr(LOGCMD_MESS) & "§" & sMyNetworkName & "§" & gUserName & "_" & sMyNetworkName & "§" & CStr(EventType) & "§" & EventInfo
            LocalLogEvent(SendString)
        End If

        Exit Sub

ErrorHandler:
        Assert(False, "NetworkModule::LogServerEvent")
        Resume Next
    End Sub
    ''' <summary>
    ''' Reads one preference for the current user from the server and returns the second °-part of
    ''' the reply, so a reply "a°b" gives "b". A failed request returns NET_PREF_ERROR_FLAG. An
    ''' empty gUserName is only asserted, not refused.
    ''' </summary>
    Public Function GetNetworkPref(ByVal PrefName As String, ByVal PrefSection As String, ByVal PrefDefaultValue As String, ByVal PrefFilename As String) As String
        Dim SendString As String

        On Error GoTo ErrorHandler
        IncomingPrefValue = ""

        Assert(gUserName <> "", "GetNetworkPref: no user name")

        SendString = CStr(GETPREF_MESS) & "§" & sMyNetworkName & "§" & gUserName & "§" & PrefFilename & "§" & PrefName & "°" & PrefSection & "°" & PrefDefaultValue
        If Send(SendString, True) Then
            GetNetworkPref = Piece(IncomingPrefValue, "°", 2)
            IncomingPrefValue = ""
        Else
            GetNetworkPref = NET_PREF_ERROR_FLAG
            Exit Function
        End If
        Exit Function

ErrorHandler:
        Assert(False, "NetworkModule::GetNetworkPref")
        Resume Next
    End Function

    ''' <summary>
    ''' Writes one preference as name°section°value for the current user and returns whether the
    ''' server acknowledged it.
    ''' </summary>
    Public Function SaveNetworkPref(ByVal PrefName As String, ByVal PrefSection As String, ByVal PrefValue As String, ByVal PrefFilename As String) As Boolean
        Dim SendString As String

        On Error GoTo ErrorHandler

        Assert(gUserName <> "", "SaveNetworkPref: no user name")


        SendString = CStr(SAVEPREF_MESS) & "§" & sMyNetworkName & "§" & gUserName & "§" & PrefFilename & "§" & PrefName & "°" & PrefSection & "°" & PrefValue

        SaveNetworkPref = Send(SendString, True)

        Exit Function

ErrorHandler:
        Assert(False, "NetworkModule::SaveNetworkPref")
        Resume Next

    End Function

    ''' <summary>
    ''' Closes the link without announcing it to the server.
    ''' </summary>
    Public Sub NetConnectionLost()
        On Error GoTo ErrorHandler

        LogOffOfServer(True)
        Exit Sub
ErrorHandler:
        Assert(False, "NetworkModule::NetConnectionLost")
        Resume Next
    End Sub


    ''' <summary>
    ''' Asks whether a toolbar set named SetName exists for the current user; ButtonSetExistsReturn
    ''' is reset first, so a failed request returns False.
    ''' </summary>
    Public Function NetworkButtonSetExists(ByVal SetName As String) As Boolean
        Dim SendString As String

        On Error GoTo ErrorHandler
        NetworkButtonSetExists = False
        ButtonSetExistsReturn = False

        Assert(gUserName <> "", "NetworkButtonSetExists: no user name")


        SendString = CStr(CHECKBUTTONSETEXISTS_MESS) & "§" & sMyNetworkName & "§" & gUserName & "§" & SetName
        If Send(SendString, True) Then
            NetworkButtonSetExists = ButtonSetExistsReturn
        Else
            Exit Function
        End If

        Exit Function

ErrorHandler:
        Assert(False, "NetworkModule::NetworkButtonSetExists")
        Resume Next
    End Function

    ''' <summary>
    ''' Returns the server's version string, or empty if the request fails; InitNetwork stores it
    ''' for LogOnToServer's version test.
    ''' </summary>
    Private Function GetServerVersion() As String
        Dim SendString As String

        On Error GoTo ErrorHandler

        GetServerVersion = ""
        SendString = CStr(SERVERVERSION_MESS) & "§" & sMyNetworkName & "§" & gUserName & "§"

        If Send(SendString, True) Then
            GetServerVersion = ServerVersionReturn
        Else
            Exit Function
        End If

        Exit Function

ErrorHandler:
        Assert(False, "NetworkModule::GetServerVersion")
        Resume Next
    End Function

    ''' <summary>
    ''' Fills SetArray from index 1 with the user's toolbar set names; a failed request leaves
    ''' SetArray as it was.
    ''' </summary>
    Public Sub GetNetworkButtonSetList(ByRef SetArray() As String)
        Dim SendString As String

        On Error GoTo ErrorHandler

        Err.Clear()

        ButtonSetList = ""

        Assert(gUserName <> "", "GetNetworkButtonSetList: no user name")


        SendString = CStr(GETBUTTONSETLIST_MESS) & "§" & sMyNetworkName & "§" & gUserName & "§"

        If Send(SendString, True) Then ParseNetworkButtonSetList(SetArray)

        Exit Sub

ErrorHandler:
        Assert(False, "NetworkModule::GetNetworkButtonSetList")
        Resume Next
    End Sub

    ''' <summary>
    ''' Walks ButtonSetList's ¦-separated names until the first empty one. The first name
    ''' reallocates the array without Preserve, discarding its old content; an empty list leaves
    ''' SetArray untouched.
    ''' </summary>
    Private Sub ParseNetworkButtonSetList(ByRef SetArray() As String)
        Dim SetName As String
        Dim Counter As Integer

        On Error GoTo ErrorHandler

        Counter = 1
        SetName = Piece(ButtonSetList, "¦", Counter)

        Do While SetName <> ""
            If Counter = 1 Then
                ReDim SetArray(Counter)
            Else
                ReDim Preserve SetArray(Counter)
            End If

            SetArray(Counter) = SetName

            Counter = Counter + 1
            SetName = Piece(ButtonSetList, "¦", Counter)


        Loop


        Exit Sub

ErrorHandler:
        Assert(False, "NetworkModule::ParseNetworkButtonSetList")
        Resume Next
    End Sub

    ''' <summary>
    ''' Starts the forced shutdown after the link is lost, unless this is a standalone user. It sets
    ''' the flag IsForcedExit reports, stops any file being read, stops pinging, shows a message and
    ''' enables tmrForceExit. On Error Resume Next lets each step run even if an earlier one fails.
    ''' </summary>
    Private Sub ForceNetworkDegrade()

        On Error Resume Next

        If IsStandaloneNetUser() Then
            Exit Sub
        End If

        ForcingNetworkExit = True
        If boolFileBeingRead Then
            StopReadingCommand()
        End If

        frmNetwork.tmrPing.Enabled = False


        DALNELIOBox(LocaleModule.GetMsg(8902), "", 0, 64, False, 0) ' Communication with the server has been lost.


        frmNetwork.tmrForceExit.Enabled = True

    End Sub

    ''' <summary>
    ''' True once ForceNetworkDegrade has begun the forced exit; InitNetwork clears it.
    ''' </summary>
    Public Function IsForcedExit() As Boolean

        On Error Resume Next

        IsForcedExit = ForcingNetworkExit

    End Function

    ''' <summary>
    ''' Fetches pending server messages for this user and shows each °-separated one in its own
    ''' message box, stopping at the first empty one. Skipped on non-network products and when not
    ''' connected.
    ''' </summary>
    Public Sub CheckServerMessages()
        Dim ReturnedMessage, SendString As String
        Dim DefaultReturn As String
        Dim i As Integer

        On Error Resume Next

        If Not IsNetProduct() Then
            Exit Sub
        End If

        If Not bConnectedToServer Then Exit Sub

        MessagesReturned = ""
        DefaultReturn = ""

        SendString = CStr(GETMESSAGES_MESS) & "§" & sMyNetworkName & "§" & gUserName

        If Send(SendString, True) Then
            i = 1
            ReturnedMessage = Piece(MessagesReturned, "°", i)
            Do While ReturnedMessage <> ""
                DALNELIOBox(LocaleModule.GetMsg(8891) & ReturnedMessage, "", MB_OK, MB_ICONINFORMATION, False, 0)
                i = i + 1
                ReturnedMessage = Piece(MessagesReturned, "°", i)
            Loop
            MessagesReturned = ""
        Else
            DefaultReturn = NET_PREF_ERROR_FLAG
        End If

        Exit Sub

    End Sub

    ''' <summary>
    ''' Applies each °-separated toolbar set the server assigned to this user, in order, so the last
    ''' one applied is the one left saved.
    ''' </summary>
    Public Sub CheckServerForcedToolbar()
        Dim ReturnedSet, SendString As String
        Dim DefaultReturn As String
        Dim i As Integer

        On Error Resume Next

        If Not IsNetProduct() Then
            Exit Sub
        End If

        If Not bConnectedToServer Then
            Exit Sub
        End If

        ForcedToolbarSetReturned = ""
        DefaultReturn = ""

        SendString = CStr(GETFORCEDTOOLBAR_MESS) & "§" & sMyNetworkName & "§" & gUserName

        If Send(SendString, True) Then
            i = 1
            ReturnedSet = Piece(ForcedToolbarSetReturned, "°", i)
            Do While ReturnedSet <> ""
                ForceToolbarSet(ReturnedSet)
                i = i + 1
                ReturnedSet = Piece(ForcedToolbarSetReturned, "°", i)
            Loop
            ForcedToolbarSetReturned = ""
        Else
            DefaultReturn = NET_PREF_ERROR_FLAG
        End If

        Exit Sub

    End Sub

    ''' <summary>
    ''' Loads the server's locked features. Returns False without unpacking when document lock
    ''' features are already loaded, this is not a network product, the client is not connected, or
    ''' the server returns none. Otherwise it unpacks them with the Network cause, sets the flag
    ''' NetworkLockFeaturesLoaded reports, and returns True.
    ''' </summary>
    Public Function CheckServerForcedLockFeatures() As Boolean
        Dim SendString As String

        On Error Resume Next

        CheckServerForcedLockFeatures = False

        If DocLockFeaturesLoaded() Then Exit Function

        If Not IsNetProduct() Then
            Exit Function
        End If

        If Not bConnectedToServer Then
            Exit Function
        End If

        ForcedLockFeaturesReturned = ""

        SendString = CStr(GETFORCEDLOCKFEATURES_MESS) & "§" & sMyNetworkName & "§" & gUserName

        If Send(SendString, True) Then
            If ForcedLockFeaturesReturned = "" Then
                Exit Function
            Else
                UnpackLockFeatures(ForcedLockFeaturesReturned, FeatureLocks.LockCause.Network)
                ForcedLockFeaturesReturned = ""
                bNetLFLoaded = True
                CheckServerForcedLockFeatures = True
            End If
        End If

        Exit Function

    End Function

    ''' <summary>
    ''' True after CheckServerForcedLockFeatures has loaded locks from the server; InitNetwork
    ''' resets it.
    ''' </summary>
    Public Function NetworkLockFeaturesLoaded() As Boolean
        On Error Resume Next

        NetworkLockFeaturesLoaded = bNetLFLoaded

    End Function

    ''' <summary>
    ''' Tells the user which toolbar set was assigned, loads it onto the main window by name, and
    ''' saves it as the current set.
    ''' </summary>
    Private Sub ForceToolbarSet(ByVal sSetName As String)
        On Error Resume Next

        DALNELIOBox(LocaleModule.GetMsg(8895) & sSetName & LocaleModule.GetMsg(8885), "", MB_OK, MB_ICONINFORMATION, False, 0) 'The network administrator has assigned your Toolbar to "

        'check for specified toolbar set
        ModernToolbarSet.LoadToolbarSetFromName(varModule.gMDIParent, sSetName)
        ModernToolbarSet.SaveCurrentToolbarSet(varModule.gMDIParent)

    End Sub

    ''' <summary>
    ''' Renames the network account from sOldName to sNewName and returns True on acceptance. The
    ''' reply status works like LogOnToServer's: 5 and 2 refuse with a message, 1 offers to create
    ''' the new account and then retries, and any other value, including the preset 0, succeeds. No
    ''' server version test is made here.
    ''' </summary>
    Public Function ChangeNetUserName(ByVal sOldName As String, ByVal sNewName As String) As Boolean

        Dim SendString As String
        Dim CurrentLicType As Short

        On Error GoTo ErrorHandler

        ChangeNetUserName = False

        CurrentLicType = GetNetLicenseType()
        SendString = CStr(CHANGEUSERNAME_MESS) & "§" & sMyNetworkName & "§" & sOldName & "§" & sNewName & "§" & "¦" & CStr(CurrentLicType) & "¦" & NET_CLIENT_VERSION & "¦" & clientTcpSocket.LocalIpAddress


        ' A reply with an empty field 4 leaves this preset, since the dispatcher only overwrites
        ' the status for a rename when that field is non-empty.
        UserStatusCode = LICENSE_TYPE_LEARNSTATION

        If Not Send(SendString, True) Then
            Exit Function
        End If

        'Respond the the server's response
        Select Case UserStatusCode
            Case 5
                DALNELIOBox(LocaleModule.GetMsg(8896), "", 0, 16, False, 0)
                Exit Function
            Case 1
                If (nNetworkLogonOption = 1) Then
                    Assert(sNewName = gWindowsUserName, "LogOnToServer: username = " & sNewName)
                Else

                    Dim Msg, Title As String

                    Msg = LocaleModule.GetMsg(8906) & "'" & sNewName & LocaleModule.GetMsg(8912)
                    Title = LocaleModule.GetMsg(8913)
                    '4=YesNo question 32=question mark, 7=click No
                    If DALNELIOBox(Msg, Title, 4, 32, False, 0) = 7 Then
                        Exit Function
                    End If
                End If


                SendString = CStr(CREATEACCOUNT_MESS) & "§" & sMyNetworkName & "§" & sNewName

                If Not Send(SendString, True) Then
                    DALNELIOBox(LocaleModule.GetMsg(8907), "", 0, 16, False, 0)
                    Exit Function
                End If

                If Not bAccountCreated Then
                    DALNELIOBox(LocaleModule.GetMsg(8907), "", 0, 16, False, 0)
                    Exit Function
                Else

                    ' Once the account exists, the rename is sent again and its result returned.
                    ChangeNetUserName = ChangeNetUserName(sOldName, sNewName)
                    Exit Function
                End If
            Case 2
                DALNELIOBox(LocaleModule.GetMsg(8906) + sNewName + LocaleModule.GetMsg(8883), CStr(0), 16, -1, False, 0)
                Exit Function

        End Select

        ChangeNetUserName = True

        Exit Function

ErrorHandler:
        Assert(False, "NetworkModule::ChangeNetUserName()")
        Resume Next
    End Function

    ''' <summary>
    ''' Returns the license-type code sent to the server: 3 by default and 4 for a standalone user.
    ''' A read-the-web session turns 4 into 7 and 3 into 6.
    ''' </summary>
    Private Function GetNetLicenseType() As Short
        Dim iLicType As Short

        On Error GoTo ErrorHandler

        iLicType = -1

        'Return product specific license type codes
        iLicType = LICENSE_TYPE_COLORPRO + 1

        If IsStandaloneNetUser() Then
            iLicType = LICENSE_TYPE_COLORPRO + 2
        End If

        If gLocalReadTheWeb Then
            If iLicType = LICENSE_TYPE_COLORPRO + 2 Then
                iLicType = LICENSE_TYPE_COLORPRO + 5
            Else
                iLicType = LICENSE_TYPE_COLORPRO + 4
            End If
        End If

        GetNetLicenseType = iLicType
        Exit Function

ErrorHandler:
        Assert(False, "NetworkModule::GetNetLicenseType()")
        Resume Next
    End Function

    ''' <summary>
    ''' Returns the checked-out license to the server and removes it locally. The license-check
    ''' timer is paused and restored on failure. If not connected, it tries InitNetwork with both
    ''' skip flags and logs on as the license's user; when that fails and no server address is set,
    ''' the user may generate a remote return code instead. Every failure path shows the no-license
    ''' message and closes a connection this call opened.
    ''' </summary>
    Public Function CheckInNetLicense() As Boolean
        Dim sLicenseInfo As String
        Dim bWasConnectedToServer As Boolean
        Dim bCheckTimerSetting As Boolean

        On Error GoTo ErrorHandler

        CheckInNetLicense = False

        bCheckTimerSetting = frmNetwork.tmrLicCheck.Enabled
        frmNetwork.tmrLicCheck.Enabled = False

        If Not IsNetLicenseCheckedOut() Then
            GoTo NoLicenseToCheckInCaption
        End If

        sLicenseInfo = frmReg.Gatekeeper.GetCheckedOutNetLicense()

        If sLicenseInfo = "" Then
            GoTo NoLicenseToCheckInCaption
        End If


        bWasConnectedToServer = False

        If Not bConnectedToServer Then
            ' SkipCheckoutTest is True because otherwise InitNetwork would return at once for the
            ' existing checkout without connecting.
            If Not InitNetwork(True, True) Then 'Try connecting to server one more time   
                'No point in trying this call if there's no address in the reg
                If GetServerAddress() = "" Then
                    If DALNELIOBox(LocaleModule.GetMsg(8879), LocaleModule.GetMsg(8892), 4, 32, False, 0) = 6 Then 'Yes
                        'This will shut the networking off
                        If frmRemoteReturnCode.GenerateCode() Then
                            CheckInNetLicense = True
                            Exit Function
                        End If
                    End If
                End If
                GoTo NoLicenseToCheckInCaption
            End If
            ' Part 2 of the stored license is the user name, so the logon uses that account.
            If Not LogOnToServer(Piece(sLicenseInfo, "¦", 2)) Then
                GoTo NoLicenseToCheckInCaption
            End If
            bWasConnectedToServer = True
        End If

        ' Parts 2 to 7 of the stored license go back as user, type, out date, out time, expiry
        ' date and expiry time.
        If Not SendLicenseBackToServer(Piece(sLicenseInfo, "¦", 2), Piece(sLicenseInfo, "¦", 3), Piece(sLicenseInfo, "¦", 4), Piece(sLicenseInfo, "¦", 5), Piece(sLicenseInfo, "¦", 6), Piece(sLicenseInfo, "¦", 7)) Then
            GoTo NoLicenseToCheckInCaption
        End If

        If Not DeleteCheckedOutNetLicense() Then
            GoTo NoLicenseToCheckInCaption
        End If

        If bWasConnectedToServer Then
            LogOffOfServer(False)
        End If
        ' After a check-in the product is locked down however the connection was made.
        ProductLockDown()

        CheckInNetLicense = True
        DALNELIOBox(LocaleModule.GetMsg(8899), "", 0, 64, False, 0) 'Your Welnemex 3000 license is now checked in.
        Exit Function

NoLicenseToCheckInCaption:

        DALNELIOBox(LocaleModule.GetMsg(8909), "", 0, 64, False, 0) 'There is no checked-out license to check in.

        ' Only a connection opened by this call is closed; one that existed before is left up.
        If bConnectedToServer And bWasConnectedToServer Then LogOffOfServer(False)
        If bWasConnectedToServer Then clientTcpSocket.Close()

        frmNetwork.tmrLicCheck.Enabled = bCheckTimerSetting
        CheckInNetLicense = False
        Exit Function

ErrorHandler:
        Assert(False, "NetworkModule::CheckInNetLicense()")
        Resume Next
    End Function

    ''' <summary>
    ''' Sends a license back to the server and returns True only when the GETLICENSE_MESS
    ''' acknowledgement carries a true flag in field 4. Payload: user°type°out date°out time°expiry
    ''' date°expiry time, then ¦licenseType¦clientVersion¦localIp.
    ''' </summary>
    Private Function SendLicenseBackToServer(ByVal userName As String, ByVal LicenseType As String, ByVal DateOut As String, ByVal TimeOut As String, ByVal DateExp As String, ByVal TimeExp As String) As Boolean
        Dim SendString As String

        On Error GoTo ErrorHandler

        SendLicenseBackToServer = False

        SendString = CStr(GETLICENSE_MESS) & "§" & sMyNetworkName & "§" & gUserName & "§" & userName & "°" & LicenseType & "°" & DateOut & "°" & TimeOut & "°" & DateExp & "°" & TimeExp & "§" & "¦" & CStr(GetNetLicenseType()) & "¦" & NET_CLIENT_VERSION & "¦" & clientTcpSocket.LocalIpAddress


        ' Reset before sending, so a value left from an earlier return cannot count as this one's
        ' success.
        bLicReturnSuccess = False
        If Send(SendString, True) Then
            If bLicReturnSuccess Then
                Return True
            End If
        End If

        Exit Function

ErrorHandler:
        Assert(False, "NetworkModule::SendLicenseBackToServer()")
        Resume Next

    End Function

    ''' <summary>
    ''' Writes the current date and time as the clock cookie through the gatekeeper and records in
    ''' bTimeCheckSaved whether it was accepted (result 1). The parts are stored in a shuffled order
    ''' that GetLastNetLicCheckDate reverses.
    ''' </summary>
    Private Function SetLastNetLicCheckDate() As Boolean
        'Setting this date variable in a client side temporary variable
        Dim backupDate, backupTime, tempTime As String
        Dim tempDate As String
        Dim result As Short

        On Error GoTo ErrorHandler

        SetLastNetLicCheckDate = True
        'We are forcing the date string to be the MDY format.
        'CDate(DateTime.Now) does NOT always give us the original date string in M/D/Y format,
        'which was a big problem for a user with an International OS set to DMY date format
        tempDate = DateAndTime.DateString
        ' DateString is month-day-year, so the date is stored as month, year, day: month 03, day
        ' 07 and year YYYY give "03YYYY07".
        backupDate = PadDatePiece(Piece(tempDate, "-", 1))
        backupDate = backupDate & PadDatePiece(Piece(tempDate, "-", 3))
        backupDate = backupDate & PadDatePiece(Piece(tempDate, "-", 2))


        tempTime = DateAndTime.TimeString
        ' TimeString is hours:minutes:seconds, stored as minutes, seconds, hours: 14:31:04 becomes
        ' "310414". The date and time are joined with §.
        backupTime = PadDatePiece(Piece(tempTime, ":", 2))
        backupTime = backupTime & PadDatePiece(Piece(tempTime, ":", 3))
        backupTime = backupTime & PadDatePiece(Piece(tempTime, ":", 1))

        result = frmReg.Gatekeeper.SetClientCC(backupDate & "§" & backupTime)
        If result = 1 Then
            bTimeCheckSaved = True
        Else
            bTimeCheckSaved = False
        End If
        SetLastNetLicCheckDate = bTimeCheckSaved
        Exit Function

ErrorHandler:
        Assert(False, "NetworkModule::SetLastNetLicCheckDate()")
        Resume Next

    End Function

    ''' <summary>
    ''' After this, GetLastNetLicCheckDate returns the current time until a new cookie is written.
    ''' </summary>
    Private Sub ClearLastNetLicCheckDate()
        On Error GoTo ErrorHandler
        frmReg.Gatekeeper.ClearClientCC()
        Exit Sub

ErrorHandler:
        Assert(False, "NetworkModule::ClearLastNetLicCheckDate()")
        Resume Next

    End Sub

    ' Functional calls validated clock time before using it for other calculations
    ' The time is only valid if an accurate time check was made before
    ' But, if a Clock Tampering test returns false, then time is safe to rely on
    Private Function GetLastNetLicCheckDate() As Date
        Dim sDate As String
        Dim sTime As String
        Dim tempBigDate As String

        On Error GoTo ErrorHandler

        ' We ultimately return the current datetime as a default, trusting that
        ' our tests prevented clock tampering when this return value was used to
        ' calculate some other trustworthy number.
        GetLastNetLicCheckDate = Now()
        ' Any missing part of the cookie returns Now, which the comparison in CheckClockTampering
        ' then accepts.
        tempBigDate = frmReg.Gatekeeper.GetClientCC()
        If tempBigDate = "" Then Exit Function
        sDate = Piece(tempBigDate, "§", 1)
        If sDate = "" Then Exit Function
        sTime = Piece(tempBigDate, "§", 2)
        If sTime = "" Then Exit Function
        ' Reverses the storage order: "03YYYY07" and "310414" become "03-07-YYYY" and "14:31:04".
        sDate = Left(sDate, 2) & "-" & Right(sDate, 2) & "-" & Mid(sDate, 3, 4)
        sTime = Right(sTime, 2) & ":" & Left(sTime, 2) & ":" & Mid(sTime, 3, 2)
        tempBigDate = sDate & " " & sTime
        ' Outside American formats the month and day are swapped so CDate reads the text in the
        ' local order.
        If Not UseAmericanDateFormats() Then
            'Change back the storage format "12-29-2005 14:31:04" to the local format "29-12-2005 14:31:04" 
            Dim DateParts(6) As String
            DateParts(0) = Piece(sDate, "-", 2)
            DateParts(1) = "-"
            DateParts(2) = Piece(sDate, "-", 1)
            DateParts(3) = "-"
            DateParts(4) = Piece(sDate, "-", 3)
            DateParts(5) = " "
            DateParts(6) = sTime
            sDate = String.Concat(DateParts)
            GetLastNetLicCheckDate = CDate(sDate)
        Else
            GetLastNetLicCheckDate = CDate(tempBigDate)
        End If
        Exit Function

ErrorHandler:
        Assert(False, "NetworkModule::GetLastNetLicCheckDate()")
        Resume Next

    End Function

    ''' <summary>
    ''' True when the gatekeeper reports a stored cookie; any non-zero result converts to True.
    ''' </summary>
    Private Function LastNetLicCheckDateExists() As Boolean
        On Error GoTo ErrorHandler

        LastNetLicCheckDateExists = CBool(frmReg.Gatekeeper.ClientCCExists())
        Exit Function

ErrorHandler:
        Assert(False, "NetworkModule::LastNetLicCheckDateExists()")
        Resume Next

    End Function

    ''' <summary>
    ''' Left-pads a date or time part to two digits: "" gives "00", "7" gives "07", and longer text
    ''' is returned unchanged.
    ''' </summary>
    Private Function PadDatePiece(ByVal sPiece As String) As String

        On Error GoTo ErrorHandler

        PadDatePiece = sPiece

        If Len(sPiece) = 0 Then
            PadDatePiece = "00"
        ElseIf Len(sPiece) = 1 Then
            PadDatePiece = "0" & sPiece
        End If

        Exit Function

ErrorHandler:
        Assert(False, "NetworkModule::PadDatePiece()")
        Resume Next

    End Function

    Private Sub CachePrefsLocally()

        On Error GoTo ErrorHandler

        Exit Sub

ErrorHandler:
        Assert(False, "NetworkModule::CachePrefsLocally()")
        Resume Next

    End Sub

    ' Asks the server for the serial number.  Since the AboutBox needs it,
    ' and it's on the license un-check popups this should be called once the status is set
    ' and used from that point on.
    Public Function ServiceGetSN() As String

        ' Asks the server for its serial number with the administrator account name in the user
        ' field. Returns the value from the acknowledgement, or empty if the request fails. Errors
        ' are resumed without an assert.
        On Error GoTo ErrorHandler
        Err.Clear()

        ServiceGetSN = ""
        Dim SendString As String = CStr(GETSERIALNUMBER_MESS) & "§" & sMyNetworkName & "§" _
        & ADMIN_ACCOUNT_NAME & "§"

        If Send(SendString, True) Then
            ServiceGetSN = sReturnServerSN
        End If

        Exit Function

ErrorHandler:
        Resume Next
    End Function

    ' Asks the server for the current number of installed active licenses
    ' Takes the Product identifier to get that information for.
    Public Function ServiceGetInstalledLicenseCount(ByVal nProdID As Long) As Long

        ' Asks for the number of active licenses for nProdID. The request ends with license type 5
        ' and NET_CLIENT_VERSION, and the count from the acknowledgement is returned, or 0 if the
        ' request fails.
        On Error GoTo ErrorHandler
        Err.Clear()

        ServiceGetInstalledLicenseCount = 0

        Dim SendString As String = CStr(GETCURRENTLICENSECOUNT_MESS) & "§" & sMyNetworkName & "§" _
        & ADMIN_ACCOUNT_NAME & "§" & CStr(nProdID) & "§"

        ' Version number needed to receive full account license support
        SendString = SendString & "¦" & CStr(LICENSE_TYPE_COLORPRO + 3) & "¦" & NET_CLIENT_VERSION & "¦"

        If Send(SendString, True) Then
            ServiceGetInstalledLicenseCount = nReturnLicenseCount
        End If

        Exit Function

ErrorHandler:
        Resume Next
    End Function

End Module
