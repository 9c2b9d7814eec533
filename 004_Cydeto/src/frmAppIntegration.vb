Option Strict Off
Option Explicit On
Friend Class frmAppIntegration

    ' This represents the connection states with the different clients.

    Private Structure SockStat
        Dim bClientClosing As Boolean ' true if gmozilla has told us so, ready to close
        Dim nTextPending As Integer ' number of characters of text to come on socket
        Dim nState As Short
        Dim bSomeText As Boolean
    End Structure

    Private nSockets As Short ' number of socket structures that we've used
    Private AppObjAtStart As Object ' if a mozilla client asks to connect on startup before any app has been activated, attach this app on connection
    Private AppIDAtStart As Integer ' which corresponds to this app
    Private strUTF8Fragment As String ' any UTF-8 stuff left over from the last delivered block of text


    ' for cursoring into pages
    Private cPosForIncomingPage As Integer
    Private cLenForIncomingPage As Integer

    ' used to set cursor when K3000 acts on selection so mozilla will follow as in markup
    Private bWaitingForIncomingPage As Boolean

    ' macsock3
    Const stateInitial As Short = 0
    Const stateOpening As Short = 1
    Const stateOpened As Short = 2
    Const statePageLoading As Short = 3
    Const stateLoadFinished As Short = 4
    Const stateGotText As Short = 5

    ' This array holds info about the state of each connected client.
    Private SockArray() As SockStat

    Private arrWinSock1 As AxMSWinsockLib.AxWinsock()

    Private Sub AppIntegration1_ApplicationActivatedEvent(ByVal eventSender As System.Object, ByVal eventArgs As AxAPPLICATIONINTERFACELib._DAppIntegrationEvents_ApplicationActivatedEventEvent) Handles AppIntegration1.ApplicationActivatedEvent
        Dim cDocTag As Short

        ' MozillaIntegration
        If gUsingMozilla OrElse gUsingIE Then Exit Sub

        On Error Resume Next ' background processing

        If gAppUnloading Then Exit Sub

        gActiveAppID = eventArgs.nAppID

        cDocTag = ApplicationDocumentTag(eventArgs.nAppID)
        If cDocTag <> ActiveDocumentTag() Then
            Document(cDocTag).Activate()
            frmInvisibleControls.AppActivateTimer.Tag = cDocTag
            frmInvisibleControls.AppActivateTimer.Enabled = True
        End If
    End Sub

    Private Sub AppIntegration1_PauseOrResumeReadingEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles AppIntegration1.PauseOrResumeReadingEvent
        ' MozillaIntegration
    End Sub

    Private Sub AppIntegration1_ApplicationClosedEvent(ByVal eventSender As System.Object, ByVal eventArgs As AxAPPLICATIONINTERFACELib._DAppIntegrationEvents_ApplicationClosedEventEvent) Handles AppIntegration1.ApplicationClosedEvent
        Dim cDocTag As Short

        ' MozillaIntegration
        If gUsingMozilla Or gUsingIE Then Exit Sub

        On Error Resume Next ' background processing

        cDocTag = ApplicationDocumentTag(eventArgs.nAppID)

        If gActiveAppID = eventArgs.nAppID Then gActiveAppID = 0

        If gAppUnloading Then Exit Sub

        With frmInvisibleControls.TimerCloseIntegrationApp
            .Tag = cDocTag
            .Interval = 100
            .Enabled = True
        End With
    End Sub

    Private Sub AppIntegration1_ApplicationStartedEvent(ByVal eventSender As System.Object, ByVal eventArgs As AxAPPLICATIONINTERFACELib._DAppIntegrationEvents_ApplicationStartedEventEvent) Handles AppIntegration1.ApplicationStartedEvent
        ' MozillaIntegration
        Dim cDocTag As Short
        Dim cAppID As Integer

        cAppID = eventArgs.pAppObject.AppID

        On Error GoTo LocalError

        gActiveAppID = cAppID

        If gAppUnloading Then Exit Sub

        If gUsingMozilla Or gUsingIE Then
            cDocTag = ActiveDocumentTag()
            If cDocTag > 0 Then
                With Document(cDocTag)
                    If .nMozillaSocket > 0 And .AttachedAppID = 0 Then
                        .AttachedAppObject = eventArgs.pAppObject
                        .AttachedAppID = cAppID
                    End If
                End With
            Else
                AppObjAtStart = eventArgs.pAppObject
                AppIDAtStart = cAppID
            End If
            Exit Sub
        End If

        Exit Sub
LocalError:
        Assert(False, "AppIntegration1_ApplicationStartedEvent")
        Resume Next
    End Sub


    Private Sub AppIntegration1_ChangedPageEvent(ByVal eventSender As System.Object, ByVal eventArgs As AxAPPLICATIONINTERFACELib._DAppIntegrationEvents_ChangedPageEventEvent) Handles AppIntegration1.ChangedPageEvent
        Dim cDocTag As Short

        Assert(Not gUsingMozilla, "AppIntegration1_ChangedPageEvent")

        On Error Resume Next ' background processing

        If gAppUnloading Then Exit Sub
        cDocTag = ApplicationDocumentTag(eventArgs.nAppID)

        If cDocTag > 0 Then GetApplicationText(cDocTag) 'Get new part.

    End Sub

    Private Sub AppIntegration1_NewPageEvent(ByVal eventSender As System.Object, ByVal eventArgs As AxAPPLICATIONINTERFACELib._DAppIntegrationEvents_NewPageEventEvent) Handles AppIntegration1.NewPageEvent
        Dim cDocTag As Short

        On Error Resume Next ' background processing

        Assert(Not gUsingMozilla, "AppIntegration1_NewPageEvent")

        If gAppUnloading Then Exit Sub

        StopReadingCommand()
        ResetReadingString(True)
        cDocTag = ApplicationDocumentTag(eventArgs.nAppID)

        'Not so efficient, should induce the real pagenumber.

        If cDocTag > 0 Then
            GetApplicationText(cDocTag)

            'To bring focus back to K3000
            With frmInvisibleControls.AppActivateTimer
                .Tag = cDocTag
                .Enabled = True
            End With
        End If
    End Sub

    Private Sub AppIntegration1_SelectionEvent(ByVal eventSender As System.Object, ByVal eventArgs As AxAPPLICATIONINTERFACELib._DAppIntegrationEvents_SelectionEventEvent) Handles AppIntegration1.SelectionEvent
        Dim cDocTag As Short
        Dim selectionDoc As frmChildDoc

        Assert(Not gUsingMozilla, "AppIntegration1_SelectionPageEvent")

        On Error Resume Next ' background processing

        If gAppUnloading Then Exit Sub

        cDocTag = ApplicationDocumentTag(eventArgs.nAppID)

        If cDocTag > 0 Then
            selectionDoc = Document(cDocTag)
            If cDocTag <> ActiveDocumentTag() Then selectionDoc.Activate()
            selectionDoc.SetAppSelection(eventArgs.nStart, eventArgs.nLength, False)
        End If
    End Sub

    Private Sub AppIntegration1_StopReadingEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles AppIntegration1.StopReadingEvent
        On Error Resume Next ' background processing

        If gAppUnloading Then Exit Sub

        ExitReading()
    End Sub

    Private Sub frmAppIntegration_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        If arrWinSock1 Is Nothing Then
            ReDim arrWinSock1(0)
            arrWinSock1(0) = _Winsock1_0
        End If

        AppIntegration1.SetLanguage(gProductLanguage)
        AppObjAtStart = Nothing
        AppIDAtStart = -1
        cPosForIncomingPage = -1

    End Sub

    Function StartMozillaListener() As Boolean
        ' this used to be called when the server app
        ' ran, but now is deferred until the first page is loading to avoid stuff
        ' sitting on the port for too long. Note it will now not
        ' start until the first short ocx command from any
        ' app is received.
        On Error GoTo StartListeningError

        If arrWinSock1 Is Nothing Then
            ReDim arrWinSock1(0)
            arrWinSock1(0) = _Winsock1_0
        End If
        ' do we need to always set port to gDalnelioReaderPort, or would
        ' we occasionally want to throw in a different port?
        With arrWinSock1(0)
            If .CtlState = MSWinsockLib.StateConstants.sckClosed Then
                nSockets = 0
                ReDim SockArray(0)
                SockArray(0).nState = stateOpening
                .LocalPort = gDalnelioReaderPort
                .Listen()
                SockArray(0).nState = stateOpened
            End If
        End With
        Return True

StartListeningError:
        Assert(False, "StartMozillaListener")
        SockArray(0).nState = stateInitial
        Return False
    End Function


    Private Sub Winsock1_ConnectionRequest(ByVal eventSender As System.Object, ByVal eventArgs As AxMSWinsockLib.DMSWinsockControlEvents_ConnectionRequestEvent) Handles _Winsock1_0.ConnectionRequest
        Dim index As Short
        Dim i As Short
        Dim cDoc As Short
        Dim wChildDoc As frmChildDoc

        index = GetObjectIndex(arrWinSock1, eventSender)

        On Error GoTo ConnectionError

        Assert(index = 0, "Winsock1_ConnectionRequest on wrong socket")
        For i = 1 To nSockets
            If SockArray(i).nState = stateInitial Then
                GoTo HaveIndex
            End If
        Next i
        ' make a new socket struct
        nSockets = nSockets + 1
        ReDim Preserve SockArray(nSockets)
        i = nSockets

HaveIndex:
        With SockArray(i)
            .nState = stateInitial
            .bClientClosing = False
            .nTextPending = 0
            If UBound(arrWinSock1) < i Then ReDim Preserve arrWinSock1(i)
            If arrWinSock1(i) Is Nothing Then CreateWinSock1(i)

            Assert(arrWinSock1(i).CtlState = MSWinsockLib.StateConstants.sckClosed, "Winsock1_ConnectionRequest: new socket is open")

            cDoc = CreateMozillaDocument(i)

            If Not AppObjAtStart Is Nothing Then ' this integration app already open
                wChildDoc = Document(cDoc)
                wChildDoc.AttachedAppObject = AppObjAtStart
                wChildDoc.AttachedAppID = AppIDAtStart
                AppObjAtStart = Nothing
                AppIDAtStart = -1
                wChildDoc = Nothing
            End If
            arrWinSock1(i).LocalPort = gDalnelioReaderPort
            .nState = stateOpening
            arrWinSock1(i).Accept(eventArgs.requestID)
            .nState = stateOpened
            ' ask client what port it's talking too
            mozSendData(i, "k")
        End With
        Exit Sub
ConnectionError:
        If Err.Number = 7035 Then  ' error that is going to fire a broadcast DDE and running it...let's just resume the next to not show message
            Resume Next
        End If
        Assert(False, "Winsock1_ConnectionRequest: " & eventArgs.requestID)
    End Sub

    Private Sub CreateWinSock1(ByVal index As Short)
        ' documentation is broken on this, according to the docs, obviously most of people
        ' did not know how to work with sockets setup in designer, and expected that this way
        ' of working would work, we are going to create this new way.

        Dim sock As New AxMSWinsockLib.AxWinsock()

        ' tell the system to suspend laying out dialog during initial setup
        sock.BeginInit()

        ' give it all the standard settings
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAppIntegration))
        sock.OcxState = CType(resources.GetObject("_Winsock1_0.OcxState"), System.Windows.Forms.AxHost.State)
        sock.Location = _Winsock1_0.Location
        sock.Name = "_Winsock1_0"

        ' add the sock control to the dialog
        Controls.Add(sock)

        ' put the control in the array of Winsocks
        If UBound(arrWinSock1) < index Then ReDim Preserve arrWinSock1(index)
        arrWinSock1(index) = sock

        AddHandler sock.CloseEvent, AddressOf Winsock1_CloseEvent
        AddHandler sock.ConnectionRequest, AddressOf Winsock1_ConnectionRequest
        AddHandler sock.DataArrival, AddressOf Winsock1_DataArrival
        AddHandler sock.Error, AddressOf Winsock1_Error

        ' tell the system that we are done initial setup
        sock.EndInit()
    End Sub

    Sub mozSendData(ByVal Index As Short, ByRef strToSend As String)
        On Error GoTo mozSendDataError
        If Index <= 0 Then Exit Sub
        If SockArray(Index).nState < stateOpened Or SockArray(Index).bClientClosing Then Exit Sub
        arrWinSock1(Index).SendData(strToSend)
        Exit Sub
mozSendDataError:
        Assert(False, "mozSendData")
    End Sub

    Private Sub Winsock1_DataArrival(ByVal eventSender As System.Object, ByVal eventArgs As AxMSWinsockLib.DMSWinsockControlEvents_DataArrivalEvent) Handles _Winsock1_0.DataArrival
        Dim index As Short
        Dim strData As String
        Dim cLen As Integer
        Dim cTake As Integer

        index = GetObjectIndex(arrWinSock1, eventSender)
        strData = ""
        On Error GoTo DataArrivalError

        With SockArray(index)

            arrWinSock1(index).GetData(strData)

            If .nTextPending > 0 Then ' this is not a command
                cLen = Len(strData)
                If .nTextPending < cLen Then
                    cTake = .nTextPending
                Else
                    cTake = cLen
                End If
                DisplayMozillaText(index, Strings.Left(strData, cTake))
                strData = Mid(strData, cTake + 1)
                .nTextPending = .nTextPending - cTake
                cLen = cLen - cTake
                If .nTextPending = 0 Then
                    bWaitingForIncomingPage = False
                    If cPosForIncomingPage >= 0 Then
                        MozSelection(index, cPosForIncomingPage + 1, cLenForIncomingPage)
                        cPosForIncomingPage = -1
                    End If
                End If
            End If
        End With
        MozDoCommand(index, strData) ' maybe strData and more commands
        Exit Sub
DataArrivalError:
        Assert(False, "Winsock1_DataArrival")
    End Sub

    Sub MozDoCommand(ByVal Index As Short, ByRef strCommand As String)

        Dim i As Integer
        Dim Sep As String
        Dim bSawSelPunt As Boolean
        Dim bSawRead As Boolean
        Dim bSawLoad As Boolean
        Dim bSawNewPage As Boolean
        Dim bSawFocus As Boolean
        Dim cPos As Integer
        Dim cLen As Integer
        Dim cTextLen As Integer
        Dim cSep As Integer
        Dim iStart As Integer
        Dim uSpeed As Short
        Dim strFirefoxDebug As String

        On Error GoTo MozDoCommandError

        i = Len(strCommand)
        If i = 0 Then Exit Sub
        With SockArray(Index)
            bSawSelPunt = False
            bSawRead = False
            bSawLoad = False
            bSawNewPage = False
            bSawFocus = False
            iStart = 1
            Do While iStart <= i
                Sep = Mid(strCommand, iStart, 1)
                If Sep = "c" Or Sep = "r" Then
                    bSawRead = Sep = "r"
                    bSawSelPunt = Not bSawRead
                    ' selection
                    cSep = InStr(iStart + 1, strCommand, ",")
                    If cSep <= 0 Then GoTo cmdLenErr
                    cPos = CInt(Int(Val(Mid(strCommand, iStart + 1, cSep - iStart - 1))))
                    iStart = cSep
                    cSep = InStr(iStart + 1, strCommand, ";")
                    If cSep <= 0 Then GoTo cmdLenErr
                    cLen = CInt(Int(Val(Mid(strCommand, iStart + 1, cSep - iStart - 1))))
                    If bSawSelPunt And (bSawFocus Or bSawRead Or bSawNewPage Or bWaitingForIncomingPage) Then
                        ' possible new page coming but don't know 
                        cPosForIncomingPage = cPos
                        cLenForIncomingPage = cLen
                    End If
                    iStart = cSep
                ElseIf Sep = "f" Then
                    ' acquire keyboard focus
                    bSawFocus = True
                ElseIf Sep = "s" Then
                    ' swipe index
                ElseIf Sep = "L" Then
                    ' load beginning
                    .nState = statePageLoading
                ElseIf Sep = "p" Then
                    ' page loaded
                    If Not (.nState = stateLoadFinished) Then
                        bSawNewPage = True
                        .nState = stateLoadFinished
                    End If
                ElseIf Sep = "b" Then
                    ' back/forward button, maybe auto-scroll
                ElseIf Sep = "t" Then
                    ' display text
                    cSep = InStr(iStart + 1, strCommand, ",")
                    If Not cSep > 0 Then
                        Assert(False, "MozDoCommand: t missing length")
                        cTextLen = 0
                        GoTo cmdLenErr
                    Else
                        On Error GoTo BadTextLen
                        cTextLen = CInt(Int(Val(Mid(strCommand, iStart + 1, cSep - iStart - 1))))
                        GoTo BadTextLen2

BadTextLen:

                        Assert(False, "MozDoCommand: t length error")
                        cTextLen = 0
BadTextLen2:

                        ' restore error handling
                        On Error GoTo MozDoCommandError

                    End If
                    .nTextPending = cSep + cTextLen - i

                    If .nTextPending > 0 Then cTextLen = i - cSep
                    .nState = stateGotText
                    ClearMozillaText(Index)
                    DisplayMozillaText(Index, Mid(strCommand, cSep + 1, cTextLen))
                    If .nTextPending = 0 Then
                        bWaitingForIncomingPage = False
                        If cPosForIncomingPage >= 0 Then
                            MozSelection(Index, cPosForIncomingPage + 1, cLenForIncomingPage)
                            cPosForIncomingPage = -1
                        End If
                    End If
                    iStart = cSep + cTextLen
                ElseIf Sep = "d" Then
                    On Error Resume Next
                    ' log debug message
                    cSep = InStr(iStart + 1, strCommand, ";")
                    If cSep <= 0 Then GoTo cmdLenErr
                    strFirefoxDebug = Strings.Left(Mid(strCommand, iStart + 1, cSep - iStart - 1), 255)
                    strFirefoxDebug = "Firefox DEBUG " & strFirefoxDebug
                    ForceLogTime(strFirefoxDebug)
                    iStart = cSep
                    On Error GoTo MozDoCommandError
                ElseIf Sep = "m" Then
                    ' do menu item
                    ' check for pending selection
                    If bSawSelPunt Then
                        If cPos >= 0 Then
                            MozSelection(Index, cPos + 1, cLen)
                        End If
                        bSawSelPunt = False
                    ElseIf bSawFocus Then
                        MozFocus(Index)
                    End If
                    bSawFocus = False
                    ' look for currently only stop command
                    cSep = InStr(iStart + 1, strCommand, ";")
                    If cSep <= 0 Then GoTo cmdLenErr
                    TriggerMainMenuClick(Mid(strCommand, iStart + 1, cSep - iStart - 1))
                    iStart = cSep
                ElseIf Sep = "w" Then
                    ' outgoing command (not implemented this way)
                ElseIf Sep = "u" Then
                    ' outgoing command (not implemented this way)
                ElseIf Sep = "a" Then
                    ' number of K3000 apps running
                    mozSendData(Index, "I")
                    If gMozAppBar OrElse gUsingIE Then SwitchToAppBar()
                    Select Case gReadingMode
                        Case READMODE.ENUMREADContinuous
                            mozSendData(Index, "z11")
                        Case READMODE.ENUMREADSelfPaced
                            mozSendData(Index, "z12")
                        Case READMODE.ENUMREADWordbyWord
                            mozSendData(Index, "z13")
                    End Select
                    Select Case gReadingUnit
                        Case READUNIT.ENUMRUNIWord
                            mozSendData(Index, "z21")
                        Case READUNIT.ENUMRUNIPhrase
                            mozSendData(Index, "z22")
                        Case READUNIT.ENUMRUNILine
                            mozSendData(Index, "z23")
                        Case READUNIT.ENUMRUNISentence
                            mozSendData(Index, "z24")
                        Case READUNIT.ENUMRUNIParagraph
                            mozSendData(Index, "z25")
                        Case READUNIT.ENUMRUNIHeading
                            mozSendData(Index, "z26")
                        Case READUNIT.ENUMRUNIHighlight
                            mozSendData(Index, "z27")
                    End Select

                    mozSendData(Index, "W" & CStr(GetSpeedForLanguage(gReadingLanguage)) & ";")

                    Dim nCurrentSpeaker As Short : nCurrentSpeaker = GetSpeakerForLanguage(gReadingLanguage)

                    If IsSAPI5Voice(nCurrentSpeaker) Then
                        mozSendData(Index, "v" & TTSSpeakerName(nCurrentSpeaker) & ";")

                    End If
                ElseIf Sep = "W" Then
                    ' set or query speed (wpm)
                    cSep = InStr(iStart + 1, strCommand, ";")
                    If cSep <= 0 Then GoTo cmdLenErr
                    uSpeed = 0
                    On Error GoTo BadSpeed
                    uSpeed = CShort(Mid(strCommand, iStart + 1, cSep - iStart - 1))
                    If uSpeed < gSpeakerMinSpeed Then
                        uSpeed = gSpeakerMinSpeed
                    End If
                    If uSpeed > gSpeakerMaxSpeed Then
                        uSpeed = gSpeakerMaxSpeed
                    End If
                    SetSpeedOnToolbar(uSpeed)
                    ChangeSpeedInternational(uSpeed)
                    frmStartupControls1.Omni3000AppBar1.SetWPM(uSpeed)
BadSpeed:
                    On Error GoTo MozDoCommandError
                    iStart = cSep
                End If
                iStart = iStart + 1
            Loop
        End With

LoopExit:
        If bSawSelPunt Then
            If cPos >= 0 Then
                MozSelection(Index, cPos + 1, cLen)
            End If
        ElseIf bSawFocus Then
            MozFocus(Index)
        End If

        If bSawLoad Then
            Sleep(2000)
            MozNewPage(Index)
        ElseIf bSawRead Then
            ' reading restarted, maybe autoscroll
            If Not SockArray(Index).nState = statePageLoading Then
                MozNewPage(Index)
            End If
        End If
        If bSawRead AndAlso gTTReadingEnabled Then
            If SockArray(Index).nState = stateGotText Then
                StartReadingCommand()
            End If
        End If
        Exit Sub

MozDoCommandError:
        Assert(False, "MozDoCommand: " & Strings.Left(strCommand, 200))
        Resume Next

cmdLenErr:
        Assert(False, "MozDoCommand missing sep: " & Mid(strCommand, iStart, 80))
        GoTo LoopExit
    End Sub

    Sub MozNewPage(ByVal nSock As Integer)
        Dim doc As Short
        Dim WChildDoc As frmChildDoc

        On Error GoTo MozNewPageError

        If nSock <= 0 Then Exit Sub

        If gAppUnloading Then Exit Sub

        StopReadingCommand()
        ResetReadingString(True)

        doc = MozDocumentTag(nSock)
        If doc > 0 Then
            WChildDoc = Document(doc)
            If doc <> ActiveDocumentTag() Then
                ' the next 2 statements added 15 Sep 2008 to fix interactive problems
                ' when reading with Reading.js. The lines were for gUsingIE or gUsingMozilla and I added
                ' them to see if they were the bottleneck during page loading.
                ' If focus isn't working comment the lines.
                On Error Resume Next        ' 2010-08-06: If the active document has no controller then there is no point to activate it
                WChildDoc.Activate()
                On Error GoTo MozNewPageError
            End If
            WChildDoc.TextBox.ClearAll()
            WChildDoc = Nothing
            bWaitingForIncomingPage = True
            If gReadAltText Then
                mozSendData(nSock, "AG")
            Else
                mozSendData(nSock, "aG")
            End If
            If gUsingIE Then
                ' 7 August 2008 - When button mode only don't initially populate; only send text in response to reading command.
                If gMozAppBar Then
                    mozSendData(nSock, "O")   ' Means to send nothing at all.
                Else
                    mozSendData(nSock, "o")   ' Underlying mechanism for nextword button (but no auto-paging)
                End If
            End If
            With frmInvisibleControls.AppActivateTimer
                .Tag = doc
                .Enabled = True
            End With

            Exit Sub
        End If

        Assert(False, "MozNewPage: no document")
        Exit Sub

MozNewPageError:

        Assert(False, "MozNewPage")
        Resume Next
    End Sub

    Sub MozRefreshPages()
        ' called when gReadAltText changed
        Dim i As Short
        For i = 1 To nSockets
            If SockArray(i).nState >= stateOpened Then
                MozNewPage(i)
            End If
        Next i
    End Sub

    Private Sub MozSelection(ByVal nSock As Integer, ByVal nStart As Integer, ByVal nLength As Integer)

        Dim doc As Short
        Dim WChildDoc As frmChildDoc


        On Error GoTo MozSelectionError

        If gAppUnloading Then Exit Sub

        doc = MozDocumentTag(nSock)
        If doc > 0 Then
            WChildDoc = Document(doc)
            If doc <> ActiveDocumentTag() Then
                ' the next 2 statements added 15 Sep 2008 to fix interactive problems
                ' when reading with Reading.js. The lines were for gUsingIE or gUsingMozilla and I added
                ' them to see if they were the bottleneck during page loading
                ' If focus isn't working comment the lines.
                On Error Resume Next        ' 2010-08-06: If the active document has no controller then there is no point to activate it
                WChildDoc.Activate()
                On Error GoTo MozSelectionError
            End If
            WChildDoc.SetAppSelection(nStart, nLength, False)
            WChildDoc = Nothing
        Else
            Assert(False, "MozSelection: no document")
        End If
        Exit Sub

MozSelectionError:

        Assert(False, "MozSelection")
        Resume Next
    End Sub

    Private Sub MozFocus(ByVal nSock As Short)
        Dim doc As Short
        Dim WChildDoc As frmChildDoc

        On Error GoTo MozFocusError

        If gAppUnloading Then Exit Sub

        doc = MozDocumentTag(nSock)
        If doc > 0 Then
            If doc <> ActiveDocumentTag() Then
                StopReadingCommand()
                WChildDoc = Document(doc)
                On Error Resume Next        ' 2010-08-06: If the active document has no controller then there is no point to activate it
                WChildDoc.Activate()
                WChildDoc = Nothing
            End If

            Exit Sub
        End If

        Assert(False, "MozFocus: no document")
        Exit Sub
MozFocusError:
        Assert(False, "MozFocus")
        Resume Next
    End Sub

    Private Sub DisplayMozillaText(ByVal nSock As Short, ByRef strToShow As String)
        Dim wdoc As Short
        Dim txtb As AxATX45Lib.AxATX45

        On Error GoTo DisplayMozillaTextError

        If gAppUnloading Then Exit Sub

        strToShow = fromUTF8(strToShow)

        wdoc = MozDocumentTag(nSock)
        If wdoc > 0 Then
            txtb = Document(wdoc).TextBox
            With txtb
                .SelLength = 0
                .SelStart = .TextLength()
                .SelText = strToShow
                .SelLength = 0
                .SelStart = 0
                .UnDoAction = 0
            End With
        End If

        Exit Sub
DisplayMozillaTextError:

        Assert(False, "DisplayMozillaText")
        Resume Next
    End Sub

    Private Function fromUTF8(ByRef myStr As String) As String
        Dim strRes As String
        Dim i As Integer
        Dim j As Integer
        Dim strThis As String
        Dim K As Short

        On Error GoTo fromUTF8LocalError

        If Len(strUTF8Fragment) > 0 Then
            myStr = (strUTF8Fragment) & myStr
            strUTF8Fragment = ""
        End If

        j = Len(myStr)
        i = 1
        strRes = ""
        Do While i <= j
            strThis = Mid(myStr, i, 1)
            K = Asc(strThis)
            If K <= &H7FS Then
                If i = j Then
                    If K = &HDS Then
                        strUTF8Fragment = strThis
                    Else
                        strRes = strRes & strThis
                    End If
                Else
                    strRes = strRes & strThis
                End If
                i = i + 1
            ElseIf i = j Then
                strUTF8Fragment = strThis
                i = i + 1
            ElseIf K < &HE0S Then
                strRes = strRes & ChrW((K And &H1FS) * 64 Or Asc(Mid(myStr, i + 1, 1)) And &H3FS)
                i = i + 2
            Else
                If i + 1 = j Then
                    strUTF8Fragment = Mid(myStr, i, 2)
                Else
                    strRes = strRes & ChrW((K And &HFS) * 4096 Or (Asc(Mid(myStr, i + 1, 1)) And &H3FS) * 64 Or Asc(Mid(myStr, i + 2, 1)) And &H3FS)
                End If
                i = i + 3
            End If
        Loop
        fromUTF8 = strRes
        Exit Function
fromUTF8LocalError:
        Assert(False, "fromUTF8")
        Resume Next
    End Function


    Private Sub ClearMozillaText(ByVal nSock As Short)
        Dim wdoc As Short
        Dim txtb As AxATX45Lib.AxATX45

        On Error GoTo ClearMozillaTextError

        If gAppUnloading Then Exit Sub

        strUTF8Fragment = "" ' should eventually move
        wdoc = MozDocumentTag(nSock)
        If wdoc > 0 Then
            txtb = Document(wdoc).TextBox
            txtb.ClearAll()
            Assert(txtb.TextLength() = 0, "ClearMozillaText: not empty")
        End If

        Exit Sub

ClearMozillaTextError:
        Assert(False, "ClearMozillaText")
        Resume Next
    End Sub

    Sub CloseMozSocket(ByVal Index As Short)

        On Error GoTo CloseSockError
        If SockArray(Index).nState <> stateInitial Then

            arrWinSock1(Index).Close()

            SockArray(Index).nState = stateInitial
            SockArray(Index).bClientClosing = False

            arrWinSock1(Index).Dispose()

            arrWinSock1(Index) = Nothing
        End If
        CheckIfAllSocketsAreClosed()

        Exit Sub

CloseSockError:
        Assert(False, "CloseMozSocket")
        Resume Next
    End Sub

    Private Sub CheckIfAllSocketsAreClosed()
        Dim i As Short
        For i = 1 To nSockets
            If SockArray(i).nState <> stateInitial Then Exit Sub
        Next

        With frmInvisibleControls.TimerCloseIntegrationApp
            .Tag = 0
            .Interval = 100
            .Enabled = True
        End With
    End Sub

    Private Sub Winsock1_Error(ByVal eventSender As System.Object, ByVal eventArgs As AxMSWinsockLib.DMSWinsockControlEvents_ErrorEvent) Handles _Winsock1_0.Error
        Dim index As Short

        index = GetObjectIndex(arrWinSock1, eventSender)
        ' These errors arise on mozilla exit:
        ForceLogTime("Winsock1_Error(" & index & "): " & eventArgs.number & " " & eventArgs.description)
        If eventArgs.number = 10053 Then
            ' suppress error if not already done
            If Not SockArray(index).bClientClosing Then
                Winsock1_CloseEvent(arrWinSock1(index), New System.EventArgs())
            End If
            Exit Sub
        End If
        Assert(False, "Winsock1_Error: " & eventArgs.number & " " & eventArgs.description)

        Exit Sub

    End Sub

    Private Sub Winsock1_CloseEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _Winsock1_0.CloseEvent
        Dim index As Short
        Dim cDoc As Short

        index = GetObjectIndex(arrWinSock1, eventSender)

        On Error GoTo CloseEventLocalError


        SockArray(index).bClientClosing = True

        cDoc = MozDocumentTag(index)
        If cDoc > 0 Then
            Document(cDoc).Close()
        Else
            Assert(False, "Winsock1_Close: no document")
        End If

        Exit Sub

CloseEventLocalError:
        Assert(False, "Winsock1_Close")

    End Sub

    Function MozDocumentTag(ByVal nSock As Integer) As Short
        ' looks trough the documents for this extension app and figures out the tag 
        ' if we're talking e.g. to gmozilla and just launched. Does not follow
        ' the normal user-controlled ContactingApp / AttachedApp connection,
        ' because then we would not be able to talk to a starting gmozilla until it
        ' connidered the connection complete.

        Dim i As Short
        Dim retVal As Short

        retVal = 0
        If ActiveDocumentTag() <= 0 Then Exit Function ' to get to screen 1 test 4/26/07 files go thru all repro test 4/26/07

        On Error GoTo ContactingAppError
        i = UBound(Document)
        On Error GoTo 0
        For i = 1 To i
            If Not Document(i) Is Nothing Then
                If Document(i).nMozillaSocket = nSock Then retVal = i
            End If
            If retVal > 0 Then Exit For
        Next i

        If retVal < 1 Then i = i
        MozDocumentTag = retVal

        Exit Function

ContactingAppError:
        ' no documents loaded yet
        MozDocumentTag = 0

    End Function

    Function OpenMozillaDict(ByVal nSock As Short, ByRef FileName As String) As Short

        mozSendData(nSock, "dFile:///" & FileName & ";")
        OpenMozillaDict = 1

    End Function

    ' under some lab computers there is a lengthy timeout of winsock2,which can make 
    ' acknowledgement of K3000 startup unacceptably slow. Therefore we do the ack
    ' in a separate thread (Winsock2) which runs after Winsock1, thus avoiding deadlock
    ' on Winsock1
    Sub AcknowledgeK3000Startup()
        On Error GoTo AcknowledgeError
        With Winsock2
            .RemotePort = gDalnelioReaderStartPort ' the Firefox start port - when a Firefox starts it connects to this port, we reset this value...
            .RemoteHost = "127.0.0.1"
            .Connect()
            .Close()
        End With
        Exit Sub

AcknowledgeError:
        Assert(False, "AcknowledgeK3000Startup")
        Resume Next

    End Sub

    Private Sub Winsock2_Error(ByVal eventSender As System.Object, ByVal eventArgs As AxMSWinsockLib.DMSWinsockControlEvents_ErrorEvent) Handles Winsock2.Error
        Assert(False, "Winsock2_Error")
    End Sub

End Class
