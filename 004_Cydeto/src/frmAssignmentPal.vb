' Runs a student's work on one assignment from a tool palette. It opens the assignment's documents
' and loads any stored answers and highlight markup from UniLib into them. It saves markup and the
' response as work in progress, then submits or closes the assignment. Open documents live in the
' shared Document and DocState arrays, indexed from 1, and are tied to the assignment through
' their AssignmentID, while the assignment itself is held in the globals gKWSAssignment,
' gKWSAState, gKWSATask and gKWSADocs. DoSaveInProgress is the central step: it saves markup first
' and then returns the response document's index or a negative code, which JustSaveInProgress,
' DoSubmit and DoDone turn into messages or a close. CloseOutAssignment ends the session by
' closing the assignment's documents, clearing those globals, disabling the student menu items and
' closing the palette.
Option Explicit On

Partial Public Class frmAssignmentPal

    'Keep track of the responsedoc GUID
    Private responseDocGuid As Guid
    'The array of titles to use for the form caption
    Public ADocTitles() As String
    ''' <summary>
    ''' Set once the response document is opened through OpenAndSetUpAssignmentDoc; nothing in this
    ''' class resets it.
    ''' </summary>
    Private bResponseDocOpen As Boolean = False
    ''' <summary>
    ''' While True, the next text-document save in DoSaveInProgress creates a new response document
    ''' record; it is cleared only after that record has been stored.
    ''' </summary>
    Private bNewResponseDoc As Boolean = False
    ''' <summary>
    ''' Base name and extension handed to GetUniqueTempFileName for the scratch XML files used to
    ''' move answers and markup to and from UniLib.
    ''' </summary>
    Dim TempXMLFileName As String = "tempxml"
    Dim TempXMLFileExtension As String = "xml"

    Public Sub New()
        InitializeComponent()
        AddHandler Load, AddressOf frmAssignmentPal_Load
    End Sub

    ''' <summary>
    ''' Win32 GetFocus returns the handle of the window with keyboard focus on the calling thread,
    ''' or zero when none has it.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("user32.dll")> _
    Public Shared Function GetFocus() As IntPtr
    End Function
    Protected Function GetFocusedControl() As Control
        Dim hWnd As IntPtr = GetFocus()
        ' A zero handle means nothing on this thread has focus; Control.FromHandle also gives
        ' Nothing for a handle that belongs to no .NET control, so callers must allow for Nothing
        ' either way.
        If IntPtr.Zero.Equals(hWnd) = False Then
            Return Control.FromHandle(hWnd)
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Wraps GetUniqueTempFileName with the fixed name and extension above; callers remove the file
    ''' with SafeKill once the transfer succeeds.
    ''' </summary>
    Private Function GetTempXMLFileName() As String
        Return GetUniqueTempFileName(TempXMLFileName, TempXMLFileExtension)
    End Function

    ''' <summary>
    ''' The status is written to the global assignment and saved synchronously, so the UI waits for
    ''' KWSSaveAssignment; the completion data point is logged only for the Submitted state.
    ''' </summary>
    Private Sub NewAssignmentStatus(ByVal NewState As KWSClasses.KWSAssignmentStatusType)
        gKWSAssignment.Status = NewState
        'Should do an async operation but the implications of that are unclear
        KWSSaveAssignment(gKWSAssignment)
        If NewState = KWSClasses.KWSAssignmentStatusType.KWSAssignmentSubmitted Then
            KWSLogDataPoint(KWSClasses.KWSStudentDataPointsEnum.KWSAssignmentCompleted, String.Empty)
        End If
    End Sub

    ''' <summary>
    ''' Scans for the first live, non-deleted document flagged as the student response and returns
    ''' its slot, or 0 when there is none, which DoSaveInProgress and DoSubmit read as no open
    ''' response document. Example: slots 1 and 3 hold documents and only 3 is flagged, so the
    ''' result is 3.
    ''' </summary>
    Private Function OpenResponseDocIndex() As Integer
        Dim ig As Short


        OpenResponseDocIndex = 0
        ' Slot 0 is never examined, which lets 0 serve as the not-found result.
        For ig = 1 To UBound(Document)
            If Document(ig) Is Nothing Then
                'nop
            ElseIf Document(ig).bIsStudentResponseDoc AndAlso Not DocState(ig).Deleted Then
                OpenResponseDocIndex = ig
                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' If the open fails, nothing else happens. Otherwise the new document is stamped with the
    ''' assignment's identity, its response and markup locations, and its index in gKWSADocs. Stored
    ''' answers are loaded only into the response document, but stored markup into every document.
    ''' </summary>
    Private Sub OpenAndSetUpAssignmentDoc(ByRef DocURL As String, ByRef DocGuid As Guid, ByRef DocIdx As Integer)
        Dim rc As Boolean
        Dim AssignmentGuid As Guid
        Dim DocTag As Short
        Dim ResponseURL As String
        Dim MarkupURL As String
        Dim ResponseUniLibName As String
        Dim MarkupUniLibName As String
        Dim strTempFile As String

        rc = OpenFileFromNetLibrary(DocURL, KWSUserName, False, False, False)
        If Not rc Then
            Exit Sub
        End If
        ' Read right after the open, so the active document is the one just opened.
        DocTag = ActiveDocumentTag()
        AssignmentGuid = New Guid(gKWSAssignment.AssignmentID)
        With Document(DocTag)
            .AssignmentID = AssignmentGuid
            .ULDocumentID = DocGuid
            .AssignmentDocIndex = DocIdx
            ' Both locations are computed from the document GUID and the assignment GUID, giving
            ' each document of each assignment its own response and markup files.
            ResponseURL = ResponseDocPath(DocGuid, AssignmentGuid)
            MarkupURL = MarkupDocPath(DocGuid, AssignmentGuid)
            .ULResponseFileName = ResponseURL
            .ULMarkupFileName = MarkupURL
            ' For note-style tasks, FoundNotes pages through the active document, and notes
            ' already present bring up the message that previous answers were loaded.
            If gKWSATask.ExpectedResponseType = KWSClasses.KWSTaskTypeExpectedResponseType.KWSErNotes Then
                If FoundNotes(True) Then
                    DALNELIOBox(GetMsg(MsgNums.PreviousAnswersLoaded), 0, MB_OK)
                End If
            End If
            KWSLogDataPoint(KWSClasses.KWSStudentDataPointsEnum.KWSAnswersLoaded, ResponseURL)

            ' Only the slot matching gKWSAResponseDocIndex becomes the response document and
            ' receives answers from XML.
            If DocIdx = gKWSAResponseDocIndex Then
                .bIsStudentResponseDoc = True
                bResponseDocOpen = True
                ' UniLibAccessor calls take the path with its prefix removed, while the Document
                ' fields keep the full URL.
                strTempFile = RemoveUniLibPrefix(ResponseURL)
                If UniLibAccessor.Exists(strTempFile) Then
                    ResponseUniLibName = GetTempXMLFileName()
                    If UniLibAccessor.GetFile(strTempFile, ResponseUniLibName) Then
                        ' The temporary copy is deleted only after the answers are loaded; if the
                        ' download fails, an error is posted and the document keeps no stored
                        ' answers.
                        LoadAnswersFromXML(ResponseUniLibName, DocTag)
                        SafeKill(ResponseUniLibName)
                    Else
                        PostUniLibError("Assignment Response could not be loaded", False)
                    End If
                End If
            Else
                .bIsStudentResponseDoc = False
            End If
            strTempFile = RemoveUniLibPrefix(MarkupURL)
            If UniLibAccessor.Exists(strTempFile) Then
                MarkupUniLibName = GetTempXMLFileName()
                If UniLibAccessor.GetFile(strTempFile, MarkupUniLibName) Then
                    LoadHighlightsFromXML(MarkupUniLibName, DocTag)
                    ' Marked clean straight after loading, so markup that merely came from the
                    ' store does not count as an unsaved change.
                    Document(DocTag).MarkClean()
                    SafeKill(MarkupUniLibName)
                Else
                    PostUniLibError("Assignment markups could not be loaded", False)
                End If
            End If
        End With

    End Sub

    ''' <summary>
    ''' The loop runs before the globals are cleared because it compares each document against
    ''' gKWSAssignment.AssignmentID. Documents are marked clean before closing, so unsaved changes
    ''' are dropped here; DoSubmit saves first through DoSaveInProgress, and DoDone through
    ''' JustSaveInProgress when the user answers Yes.
    ''' </summary>
    Public Sub CloseOutAssignment()
        Dim ig As Short


        For ig = 1 To UBound(Document)
            If Document(ig) Is Nothing Then
                'nop
            ElseIf DocState(ig).Deleted Then
                'nop
            ElseIf Document(ig).AssignmentID.ToString = gKWSAssignment.AssignmentID Then
                Document(ig).MarkClean()
                Document(ig).Close()
                Document(ig) = Nothing
            End If
        Next
        gKWSAssignment = Nothing
        gKWSAState = Nothing
        gKWSATask = Nothing
        gKWSADocs = Nothing
        gKWSStudentAssignments = Nothing
        ' -1 is the no-response-document value that DoSubmit checks.
        gKWSAResponseDocIndex = -1
        frmMDI.mnuStuAskQuestion.Enabled = False
        frmMDI.mnuStuCloseMyWork.Enabled = False
        frmMDI.mnuStuSubmit.Enabled = False
        frmMDI.mnuStuResponseDoc.Enabled = False
        frmMDI.mnuStuSaveInProgress.Enabled = False
        frmMDI.mnuStuDocumentList.DropDownItems.Clear()
        frmMDI.mnuStuDocumentList.Enabled = False

        Me.Close()

    End Sub

    ''' <summary>
    ''' Uploads the highlight markup of each open document of this assignment whose bHLDirty flag is
    ''' set to that document's ULMarkupFileName, creating the folder first. A document is marked
    ''' clean only after PutFile succeeds, so a failed upload leaves it dirty and it is sent again
    ''' on the next call.
    ''' </summary>
    Private Sub SaveAllAssignmentDocMarkup()
        Dim ig As Short
        Dim strTempFile As String
        Dim strMarkupFile As String
        Dim DirToCreate As String


        For ig = 1 To UBound(Document)
            If Document(ig) Is Nothing Then
                'nop
            ElseIf DocState(ig).Deleted Then
                'nop
            ElseIf Document(ig).AssignmentID.ToString = gKWSAssignment.AssignmentID Then
                If Document(ig).bHLDirty Then
                    strTempFile = GetTempXMLFileName()
                    ' Marked dirty before writing; it returns to clean only if the upload below
                    ' succeeds.
                    Document(ig).MarkDirty()
                    SaveHighlightsAsXML(strTempFile, ig)
                    strMarkupFile = RemoveUniLibPrefix(Document(ig).ULMarkupFileName)
                    DirToCreate = IO.Path.GetDirectoryName(strMarkupFile)
                    UniLibAccessor.CreateDirectory(DirToCreate)
                    If UniLibAccessor.PutFile(strTempFile, strMarkupFile) Then
                        Document(ig).MarkClean()
                        SafeKill(strTempFile)
                    Else
                        PostUniLibError("The document markup could not be saved", True)
                    End If
                End If
            End If
        Next


    End Sub

    ''' <summary>
    ''' Replaces designer captions and tooltips with text from GetMsg, then repositions the controls
    ''' after the text has changed.
    ''' </summary>
    Private Sub LoadDesignerText()

        Me.Text = GetMsg(MsgNums.AssignmentPaletteName)
        tsbDocList.ToolTipText = GetMsg(MsgNums.OpenAssignmentDocument)
        tsbSW.ToolTipText = GetMsg(MsgNums.OpenResponseDocument)
        tsbSIP.ToolTipText = GetMsg(MsgNums.DoSaveInProgress)
        tsbSubmit.ToolTipText = GetMsg(MsgNums.DoSubmit)
        tsbDone.ToolTipText = GetMsg(MsgNums.DoDone)
        tsbSW.ToolTipText = GetMsg(MsgNums.OpenResponseDocument)

        RepositionControls(Me)

    End Sub

    ''' <summary>
    ''' Clicking the button itself only speaks its label; documents are opened from
    ''' tsbDocList_DropDownItemClicked.
    ''' </summary>
    Private Sub tsbDocList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbDocList.Click
        Dim Msg As String

        Msg = GetMsg(MsgNums.OpenAssignmentDocument)
        SpeakButton(Msg)
    End Sub


    ''' <summary>
    ''' Idx indexes gKWSADocs; a negative value, such as the -1 Array.IndexOf gives for a title it
    ''' cannot find, does nothing. Every open document whose ID matches is brought to the front, and
    ''' only when none matches is the document opened, with Idx stored as its AssignmentDocIndex.
    ''' </summary>
    Public Sub OpenIfNotOpenAlready(ByVal Idx As Integer)
        Dim ig As Integer
        Dim bAlreadyOpen As Boolean = False
        Dim ADocGuid As Guid

        If Idx < 0 Then Exit Sub

        For Each Doc In Document
            If Doc Is Nothing Then
                'nop
            ElseIf Doc.ULDocumentID.ToString = gKWSADocs(Idx).DocumentID Then
                Doc.BringToFront()
                bAlreadyOpen = True
            End If
        Next
        If Not bAlreadyOpen Then
            ADocGuid = New Guid(gKWSADocs(Idx).DocumentID)
            OpenAndSetUpAssignmentDoc(gKWSADocs(Idx).URL, ADocGuid, Idx)
        End If

    End Sub

    ''' <summary>
    ''' Items are told apart by their text. The response document item goes to LoadResponseDoc with
    ''' the index of the empty title, and any other item goes to OpenIfNotOpenAlready by title.
    ''' Example: with ADocTitles = {"Intro", "", "Map"}, clicking "Map" gives 2 and the response
    ''' item gives 1.
    ''' </summary>
    Public Sub tsbDocList_DropDownItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles tsbDocList.DropDownItemClicked
        Dim MenuItem As ToolStripItem
        Dim DDitem As ToolStripDropDownItem
        Dim ItemClicked As String
        Dim iIdx As Integer

        MenuItem = e.ClickedItem
        ItemClicked = MenuItem.Text
        If ItemClicked = GetMsg(MsgNums.ResponseDocumentName) Then
            'Open or create ResponseDoc
            iIdx = Array.IndexOf(ADocTitles, String.Empty)
            LoadResponseDoc(iIdx)
        Else
            'Open or find assignment doc
            iIdx = Array.IndexOf(ADocTitles, MenuItem.Text)
            OpenIfNotOpenAlready(iIdx)
        End If

    End Sub

    ''' <summary>
    ''' An empty DocumentID in the response slot means no response document exists yet, so
    ''' LoadResponseDoc handles it; otherwise it is opened or brought forward like any other
    ''' assignment document. gKWSADocs is indexed with gKWSAResponseDocIndex directly, so that index
    ''' must be set and not -1.
    ''' </summary>
    Private Sub tsbSW_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbSW.Click
        Dim Msg As String

        Msg = GetMsg(MsgNums.OpenResponseDocument)
        SpeakButton(Msg)

        'Desired behavior:
        'See if another doc is open and do the con to save the doc
        'If response doc is open already, make it the active window
        '(using either the windows events or windows functions
        'If response doc has not been opened already, open it
        If String.IsNullOrEmpty(gKWSADocs(gKWSAResponseDocIndex).DocumentID) Then
            LoadResponseDoc(gKWSAResponseDocIndex)
        Else
            OpenIfNotOpenAlready(gKWSAResponseDocIndex)
        End If

    End Sub

    ''' <summary>
    ''' Visits each page of the active document's current section from page 1, stops at the first
    ''' page holding any note, then returns to the page that was active. With no active document
    ''' (tag 0) it returns False without moving.
    ''' </summary>
    Private Function FoundNotes(ByVal bTextToo As Boolean) As Boolean
        Dim DocTag As Short
        Dim ActivePageNumber As Short
        Dim iPage As Short
        Dim LastPage As Short
        Dim NumNotes As Short

        FoundNotes = False
        DocTag = ActiveDocumentTag()
        If DocTag = 0 Then
            Exit Function
        End If
        With Document(DocTag)
            ActivePageNumber = .CurrentPage.pageNumber
            LastPage = CShort(.CurrentSection.Pages.Count)
            For iPage = 1 To LastPage
                GoToPage(DocTag, iPage)
                NumNotes = CShort(.GetNumNotes())
                If NumNotes = 0 Then
                    Continue For
                End If
                FoundNotes = True
                Exit For
            Next
            ' After Exit For, iPage is the page with notes; after a full loop it is LastPage + 1.
            ' Example: active page 3 with a note on page 3 needs no move, while a 5-page section
            ' with no notes ends at 6 and goes back to 3.
            If iPage <> ActivePageNumber Then
                GoToPage(DocTag, ActivePageNumber)
            End If
        End With

    End Function

    ''' <summary>
    ''' Returns 1 once any page has notes and raises that to 2 at the first scoreable note with
    ''' content: a question note whose decoded answer is non-empty, or an answer note with non-empty
    ''' text. The original page is restored afterwards, as in FoundNotes.
    ''' </summary>
    Private Function FoundAnswers(ByVal bTextToo As Boolean) As Short
        Dim DocTag As Short
        Dim ActivePageNumber As Short
        Dim iPage As Short
        Dim LastPage As Short
        Dim NumNotes As Short
        Dim i As Short
        Dim sAnswerText As String
        Dim bbnNote As BubbleNote
        'FoundAnswers = 0 no notes found
        'FoundAnswers = 1 artificial notes found
        'FoundAnswers = 2 genuine answers found

        DocTag = ActiveDocumentTag()
        FoundAnswers = 0
        If DocTag = 0 Then
            Exit Function
        End If
        With Document(DocTag)
            ActivePageNumber = .CurrentPage.pageNumber
            LastPage = CShort(.CurrentSection.Pages.Count)
            For iPage = 1 To LastPage
                GoToPage(DocTag, iPage)
                NumNotes = CShort(.GetNumNotes())
                If NumNotes = 0 Then
                    Continue For
                End If
                If FoundAnswers = 0 Then
                    FoundAnswers = 1
                End If
                For i = 1 To NumNotes
                    If IsScoreable(DocTag, i, bTextToo, False) Then
                        If .GetNoteType(i) = NoteTypes.cwkNoteTypeQuestion Then
                            sAnswerText = vbNullString
                            bbnNote = DecodeBubbleNote(.GetNoteText(i), sAnswerText)
                            ' Flags 1, 2 and 5 and any other non-zero flag all need a non-empty
                            ' strAnswer, so a question note with flag 0 never counts. Example:
                            ' flag 3 with answer "B" gives 2, while flag 0 leaves the result at 1.
                            If bbnNote.questFlag = 1 Or bbnNote.questFlag = 2 Or bbnNote.questFlag = 5 Then
                                If bbnNote.strAnswer <> vbNullString Then
                                    ' Exit For leaves only the note loop; the check after that
                                    ' loop leaves the page loop.
                                    FoundAnswers = 2 : Exit For
                                End If
                            ElseIf bbnNote.questFlag Then
                                If bbnNote.strAnswer <> vbNullString Then
                                    FoundAnswers = 2 : Exit For
                                End If
                            End If
                        ElseIf .GetNoteType(i) = NoteTypes.cwkNoteTypeAnswer Then
                            If .GetNoteText(i) <> vbNullString Then
                                FoundAnswers = 2 : Exit For
                            End If
                        Else
                            'This should never happen
                        End If
                    End If
                Next i
                If FoundAnswers = 2 Then
                    Exit For
                End If
            Next
            If iPage <> ActivePageNumber Then
                GoToPage(DocTag, ActivePageNumber)
            End If
        End With

    End Function

    ''' <summary>
    ''' The result is the response document index (above 0), 0 when none is open, -1 when the save
    ''' failed, or -100, -200 or -300 for note tasks, following FoundAnswers 0, 1 or 2. Markup is
    ''' saved whether or not saving in progress is enabled. When it is disabled, the response index
    ''' is returned without saving the response. Note tasks save nothing but markup and leave the
    ''' status unchanged.
    ''' </summary>
    Public Function DoSaveInProgress() As Short
        Dim strTempFile As String
        Dim strURL As String
        Dim strDir As String
        Dim rc As Boolean = False
        'Make sure that the response doc is opened
        'Make sure that the doc is saved to the network server
        'Return the docIndex for the response doc

        'It is way too easy to lose markups and notes. Save ALL markup as well.
        SaveAllAssignmentDocMarkup()
        DoSaveInProgress = CShort(OpenResponseDocIndex())
        If gKWSAState.PaletteState.SaveInProgressEnabled Then
            If gKWSATask.ExpectedResponseType = KWSClasses.KWSTaskTypeExpectedResponseType.KWSErNotes Then
                Dim DocTag As Short = ActiveDocumentTag()
                ' With no active document, the result stays whatever OpenResponseDocIndex gave
                ' rather than a note code.
                If DocTag = 0 Then
                    Exit Function
                End If
                If FoundAnswers(True) = 0 Then
                    'No text and no other notes
                    DoSaveInProgress = -100
                ElseIf FoundAnswers(True) = 1 Then
                    'Only artificial notes found
                    DoSaveInProgress = -200
                Else
                    'Genuine student notes found
                    DoSaveInProgress = -300
                End If
            Else
                ' With no open response document, or with a response type other than answer list
                ' or text document, rc stays False and the result becomes -1.
                If DoSaveInProgress > 0 Then
                    Select Case gKWSATask.ExpectedResponseType
                        Case KWSClasses.KWSTaskTypeExpectedResponseType.KWSAnswerList
                            ' Answers go to a temporary XML file, which is then uploaded to
                            ' ULResponseFileName; the temporary file is deleted whether or not the
                            ' upload succeeded.
                            strTempFile = GetTempXMLFileName()
                            strURL = RemoveUniLibPrefix(Document(DoSaveInProgress).ULResponseFileName)
                            SaveAnswersAsXML(strTempFile, DoSaveInProgress, True, False)
                            strDir = IO.Path.GetDirectoryName(strURL)
                            UniLibAccessor.CreateDirectory(strDir)
                            rc = UniLibAccessor.PutFile(strTempFile, strURL)
                            If Not rc Then
                                PostUniLibError("Answer file was not saved", False)
                            End If
                            SafeKill(strTempFile)
                        Case KWSClasses.KWSTaskTypeExpectedResponseType.KWSTextDocument
                            ' The new GUID and path are set on the document first so
                            ' SaveToNetLibrary writes there. The gKWSADocs entry and the
                            ' assignment's ResponseDocumentID are updated only after the network
                            ' save succeeds, and bNewResponseDoc is cleared only after
                            ' KWSSaveDocument also succeeds. Otherwise the next save repeats this
                            ' branch with a fresh GUID.
                            If bNewResponseDoc Then
                                'From the URL, we need to get a DocumentID and make us a livin'
                                Dim ResDocGuid As Guid
                                Dim RespDocAssignmentGuid As Guid
                                Dim strUser As String
                                ResDocGuid = Guid.NewGuid
                                RespDocAssignmentGuid = New Guid(gKWSAssignment.AssignmentID)
                                strUser = KWSUserName
                                strURL = NewResponseDocPath(ResDocGuid, RespDocAssignmentGuid, strUser)
                                KWSUserName = strUser
                                With Document(DoSaveInProgress)
                                    .strFormFile = strURL
                                    .bIsUntitled = False
                                End With

                                'From that URL, we need to create the correct folder
                                strDir = RemoveUniLibPrefix(IO.Path.GetDirectoryName(strURL))
                                UniLibAccessor.CreateDirectory(strDir)

                                'Protecting against a failed save in production is a good thing.
                                If SaveToNetLibrary(False, DoSaveInProgress) Then
                                    'KWSDocumentSave must be done within this If because we can't know the DocID if the save fails
                                    With gKWSADocs(gKWSAResponseDocIndex)
                                        .DocumentID = ResDocGuid.ToString
                                        .Title = IO.Path.GetFileNameWithoutExtension(strURL)
                                        .URL = strURL
                                        .Published = False
                                    End With
                                    If KWSSaveDocument(gKWSADocs(gKWSAResponseDocIndex)) Then
                                        gKWSAssignment.ResponseDocumentID = ResDocGuid.ToString
                                        bNewResponseDoc = False
                                        rc = True
                                        KWSLogDataPoint(KWSClasses.KWSStudentDataPointsEnum.KWSResponseDocumentCreated, strURL)
                                    End If
                                End If
                            Else
                                'Saved answer doc
                                rc = SaveToNetLibrary(False, DoSaveInProgress)
                            End If
                    End Select
                End If
                'Will not save a task w/ a pallette other than answer list or text doc for now
                If rc Then
                    ' On success the save is logged, and the status becomes InProgress, which
                    ' saves the assignment record. The palette state is told the assignment was
                    ' saved.
                    KWSLogDataPoint(KWSClasses.KWSStudentDataPointsEnum.KWSSaveInProgress, String.Empty)
                    NewAssignmentStatus(KWSClasses.KWSAssignmentStatusType.KWSAssignmentInProgress)
                    gKWSAState.AssignmentSaved()
                Else
                    DoSaveInProgress = -1
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Only -300 and -1 produce a message; every other code passes through silently, and DoDone
    ''' uses the returned code to decide whether to keep the assignment open.
    ''' </summary>
    Private Function JustSaveInProgress() As Short

        Dim i As Short

        i = DoSaveInProgress()
        If i = -300 Then
            DALNELIOBox(GetMsg(MsgNums.ErnRemovePreviousAnswersSIP), 0, MB_OK)
        End If
        If i = -1 Then
            DALNELIOBox(GetMsg(MsgNums.AdamAssignmentSaveFail), "NADANADA", MB_OK)
        End If
        Return i

    End Function

    ''' <summary>
    ''' Submits when the save returned a response document index or when gKWSAResponseDocIndex is
    ''' -1, in which case the save result is not checked. Answer-list answers also go through
    ''' SaveAnswersToVPORT. Setting the status to Submitted logs completion, and CloseOutAssignment
    ''' then closes everything. Note-task codes -100, -200 and -300 with a response index set give
    ''' neither a submit nor a message.
    ''' </summary>
    Public Sub DoSubmit()
        Dim docIndex As Short = DoSaveInProgress()

        If gKWSAResponseDocIndex = -1 OrElse docIndex > 0 Then
            'If no response doc then we have already saved answers to Student Examination Results
            If gKWSATask.ExpectedResponseType = KWSClasses.KWSTaskTypeExpectedResponseType.KWSAnswerList Then
                SaveAnswersToVPORT(docIndex)
            End If
            NewAssignmentStatus(KWSClasses.KWSAssignmentStatusType.KWSAssignmentSubmitted)
            gKWSAState.AssignmentSubmitted()
            CloseOutAssignment()
        ElseIf docIndex = 0 Then
            DALNELIOBox(GetMsg(MsgNums.AdamAssignmentSubmitFail), "NADANADA", MB_OK)
        ElseIf docIndex = -1 Then
            DALNELIOBox(GetMsg(MsgNums.AdamAssignmentSaveFail), "NADANADA", MB_OK)
        End If

    End Sub

    ''' <summary>
    ''' Cancel keeps the assignment open, as does Yes when the save fails (the answer then becomes
    ''' Cancel). No closes it without saving, and with no assignment state the answer stays Ok and
    ''' it closes at once. The answer is returned so callers can abort their own close.
    ''' </summary>
    Public Function DoDone(Optional ByVal bAlsoCloseOutAssignment As Boolean = True) As MsgBoxResult
        ' Stays Ok when there is no assignment state or saving is disabled, so the assignment
        ' closes without a prompt.
        Dim ans As MsgBoxResult = MsgBoxResult.Ok

        'If we have not yet saved
        If Not (gKWSAState Is Nothing) Then
            'While this block is entered if Save In Progress is enabled, it can not be greyed
            'when the task launcher tool runs in the offline mode--see Kwsworks ER-28
            If gKWSAState.PaletteState.SaveInProgressEnabled Then
                'We are trying to exit the assignment without saving work.
                'See if the user cares to save his work.
                ans = DALNELIOBox(GetMsg(MsgNums.AssignmentSaveInProgress1), "", vbYesNoCancel, vbQuestion)
                ' Records that the save prompt was shown, whatever the answer.
                gKWSAskedAlready = True
                If ans = MsgBoxResult.Yes Then
                    If JustSaveInProgress() = -1 Then
                        ' Keep the assignment open so the unsaved work is not discarded.
                        ans = MsgBoxResult.Cancel
                    End If
                End If
            End If
        End If
        ' With bAlsoCloseOutAssignment False, the caller gets the answer and closes the assignment
        ' itself.
        If bAlsoCloseOutAssignment Then
            If ans <> MsgBoxResult.Cancel Then
                CloseOutAssignment()
            End If
        End If

        Return ans
    End Function

    Private Sub tsbSIP_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbSIP.Click
        Dim Msg As String

        Msg = GetMsg(MsgNums.DoSaveInProgress)
        SpeakButton(Msg)
        JustSaveInProgress()
    End Sub

    Private Sub tsbSubmit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbSubmit.Click
        Dim Msg As String

        Msg = GetMsg(MsgNums.DoSubmit)
        SpeakButton(Msg)
        DoSubmit()
    End Sub

    Private Sub tsbDone_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbDone.Click
        Dim Msg As String

        Msg = GetMsg(MsgNums.DoDone)
        SpeakButton(Msg)
        DoDone(True)
    End Sub

    ''' <summary>
    ''' The control that had focus before the pointer entered the tool strip, kept so focus can be
    ''' handed back when it leaves.
    ''' </summary>
    Private ctlWithFocus As Control

    ''' <summary>
    ''' The palette takes focus when the pointer enters the tool strip, unless it already has it. It
    ''' first records which control on this thread held focus.
    ''' </summary>
    Private Sub tsAssignment_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsAssignment.MouseEnter
        If Not Me.Focused Then
            ctlWithFocus = GetFocusedControl()
            Me.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Focus goes back only if the palette still has it, so if the user moved focus elsewhere in
    ''' the meantime, that choice is left alone.
    ''' </summary>
    Private Sub tsAssignment_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsAssignment.MouseLeave
        If Me.Focused Then
            If Not ctlWithFocus Is Nothing Then
                ctlWithFocus.Focus()
            End If
        End If
    End Sub
End Class
