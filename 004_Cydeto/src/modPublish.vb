' Publishes a document to the Universal Library in phases that can span several calls to
' HandlePublish. Module fields remember which document is in progress (by its child-document
' guid), the phase, the question map and the document info. A user who leaves the question-map
' dialog to edit a note therefore resumes where they stopped. Unless asStudent is set, a document
' with scoreable notes first passes an empty-note check and the question-map dialog. Every
' document then goes through the document-info dialog, a local save, upload of the saved folder,
' and registration of the document and map, and uploaded files are deleted again on failure.
Imports System.IO

Module modPublish
    Public pubQM As KWSClasses.KWSQuestionMap
    Public pubDocInfo As KWSClasses.KWSDocInfo
    ''' <summary>
    ''' 0 until the question-map dialog returns OK for the current document, then 1, which lets a
    ''' later call go straight to the document-info step.
    ''' </summary>
    Private pubPhase As Short
    Private pubChildDocGuid As System.Guid
    Private pubQmIdx As Short

#Region "Publish the document + questions in various phases"
    Public Sub HandlePublish(ByVal docTag As Short, Optional ByVal asStudent As Boolean = False)
        Dim captionIdx As Short
        Dim noteTag As Short
        Dim answerCaption As Short
        FlushUserChanges(docTag)
        Dim tmpIdx As Short = FindFirstEmptyScoreableNote(docTag, True, captionIdx)
        ' A different document starts a fresh run; for example, a saved file named Lesson.doc gets
        ' the title Lesson, and an untitled one gets an empty title.
        If Document(docTag).childDocGuid <> pubChildDocGuid Then
            pubChildDocGuid = Document(docTag).childDocGuid
            pubPhase = 0
            pubQM = Nothing
            pubDocInfo = New KWSClasses.KWSDocInfo
            pubDocInfo.Description = ""
            If Document(docTag).bIsUntitled Then
                pubDocInfo.Title = ""
            Else
                pubDocInfo.Title = Path.GetFileNameWithoutExtension(Document(docTag).Text)
            End If
            pubDocInfo.Published = True
        End If
        Dim myDocMaker As String
        ' A positive index from the empty-note search stops the publish and reopens that note.
        If (Not asStudent AndAlso tmpIdx > 0) Then
            DALNELIOBox(GetMsg(9525), "NADANADA", MB_OK, MB_ICONINFORMATION, False, 0)
            OpenScoreableNote(captionIdx, tmpIdx) 'return user to where he was
            Exit Sub
        End If
        If Not asStudent Then
            tmpIdx = FindFirstScoreableNote(docTag, True, captionIdx)
        Else
            tmpIdx = 0
        End If
        If tmpIdx > 0 And pubPhase = 0 Then
            Dim qmDlg As New frmQstMap
            ' The map is built once per run and kept, so later visits to the dialog work on the
            ' same map.
            If pubQM Is Nothing Then pubQM = GetQuestionMap(docTag, True)
            qmDlg.qmIdx = pubQmIdx
            qmDlg.ShowDialog()
            If qmDlg.DialogResult = Windows.Forms.DialogResult.OK Then
                pubPhase = 1
            ElseIf qmDlg.DialogResult = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            Else
                pubQmIdx = qmDlg.qmIdx
                UnpackSequenceToNote(pubQM.Questions(pubQmIdx).Sequence, answerCaption, noteTag)
                OpenScoreableNote(noteTag, answerCaption)
                Exit Sub
            End If
        End If

        myDocMaker = ""
        If tmpIdx <= 0 Or pubPhase = 1 Then
            Dim dDlg As New frmPubDocInfo
            dDlg.ShowDialog()
            If dDlg.DialogResult = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If

            GetCoverageStats(pubDocInfo, docTag, tmpIdx > 0, True)

            ' myDocMaker holds the saved path afterwards, and any result other than 1 ends the
            ' publish. From here on, each early exit calls RestoreAllAnswers when the document has
            ' scoreable notes.
            If SaveFileAs(docTag, myDocMaker, False, "**S3P**") <> 1 Then
                If tmpIdx > 0 Then
                    RestoreAllAnswers(docTag, pubQM)
                End If
                Exit Sub
            End If

            Dim xferOK As Boolean = True
            Dim mainFile As String = Nothing
            Dim myDirPath As String = Path.GetDirectoryName(myDocMaker)
            Dim allPubFiles() As String = Nothing
            For Each myFilePath As String In Directory.GetFiles(myDirPath)
                Dim myUNIDoc As String = strUniPathToSave + "\" + Path.GetFileName(myFilePath)
                If Not UniLibAccessor.PutFile(myFilePath, myUNIDoc) Then
                    PostUniLibError("The document was not published into the Universal Library", True)
                    xferOK = False
                    Exit For
                End If
                If allPubFiles Is Nothing Then
                    ReDim allPubFiles(0)
                Else
                    ' Grows the array by one: with two entries, ReDim Preserve to upper bound 2
                    ' gives three slots, and the new path goes in the last one.
                    ReDim Preserve allPubFiles(allPubFiles.Count)
                End If
                allPubFiles(allPubFiles.Count - 1) = myUNIDoc
                ' Ends as the last uploaded file, in the order Directory.GetFiles returns them,
                ' whose extension is not .opf, or as the first file if all are .opf; for a.opf,
                ' b.x, c.opf it is b.x.
                If mainFile Is Nothing OrElse String.Compare(Path.GetExtension(myUNIDoc), ".opf", True) <> 0 Then
                    mainFile = myUNIDoc
                End If
                SafeKill(myFilePath)
            Next
            ' The local folder is deleted whether or not the upload succeeded.
            My.Computer.FileSystem.DeleteDirectory(myDirPath, FileIO.DeleteDirectoryOption.DeleteAllContents)

            If Not xferOK Then
                If tmpIdx > 0 Then
                    RestoreAllAnswers(docTag, pubQM)
                End If
                ' Only files that were already uploaded are in the list; the file that failed was
                ' never added.
                If allPubFiles IsNot Nothing Then
                    For Each myUNIDoc As String In allPubFiles
                        UniLibAccessor.DeleteFile(myUNIDoc)
                    Next
                End If
                Exit Sub
            End If

            ' Ensures one backslash between the prefix and the path: lib\b.x becomes
            ' \\UNINETPATH\lib\b.x.
            If mainFile(0) <> "\"c Then
                mainFile = "\" + mainFile
            End If
            pubDocInfo.DocumentID = System.Guid.NewGuid.ToString()
            pubDocInfo.URL = "\\UNINETPATH" + mainFile
            If Not KWSSaveDocument(pubDocInfo) Then ' Add the new document reference to the Universal Library
                If tmpIdx > 0 Then
                    RestoreAllAnswers(docTag, pubQM)
                End If
                If allPubFiles IsNot Nothing Then
                    For Each myUNIDoc As String In allPubFiles
                        UniLibAccessor.DeleteFile(myUNIDoc)
                    Next
                End If
                DALNELIOBox(GetMsg(9527), 0, MB_ICONEXCLAMATION, -1, False, 0)
                Exit Sub
            End If

            If pubQM IsNot Nothing Then
                ' Add the new question map references to the Universal Library
                pubQM.DocumentID = pubDocInfo.DocumentID
                pubQM.QuestionMapID = System.Guid.NewGuid.ToString
                ' The map is stored only for documents with scoreable notes.
                If tmpIdx > 0 Then KWSSaveQuestionMap(pubQM)
            End If

            ' pubPhase is not reset here; it returns to 0 at the start of a call whose document
            ' guid differs from pubChildDocGuid.
            pubChildDocGuid = Nothing
            pubQM = Nothing
            pubDocInfo = Nothing

            DALNELIOBox(InsertAtWildCard(GetMsg(9526), Path.GetFileName(myDocMaker)), "", MB_OK, MB_ICONINFORMATION, False, 0)
            Exit Sub
        End If

    End Sub
#End Region
End Module
