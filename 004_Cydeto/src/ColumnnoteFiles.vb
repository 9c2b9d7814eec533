Imports System.IO
Imports Cydeto.DALNELIO.Common.Defs.VB

''' <summary>
''' Module fields such as saveFileName are shared by every open document; each document is reached
''' through captureModule.Document with its ActiveTag.
''' </summary>
Module ColumnnoteFiles
    Private saveFileName As String
    Private ColumnnotesDir As String

    ''' <summary>check if the file is a columnnoteFile</summary>
    ''' <param name="fileName">the file to be checked</param>
    ''' <returns><c>true</c> if the file is a columnnote file. Otherwise <c>false</c></returns>
    Public Function IsValidNoteFile(ByVal fileName As String) As Boolean
        Dim xmlTR As Xml.XmlTextReader = New Xml.XmlTextReader(fileName)
        Dim TestContent As String
        Try
            While xmlTR.Read
                ' Only the first comment node decides the result. WriteFile puts the GetMsg(1310)
                ' marker right after the XML declaration, so in a note file that marker is always the
                ' first comment.
                If xmlTR.NodeType = Xml.XmlNodeType.Comment Then
                    TestContent = xmlTR.Value.Trim
                    If TestContent.Contains(GetMsg(1310)) Then
                        xmlTR.Close()
                        Return True
                    Else
                        xmlTR.Close()
                        Return False
                    End If
                End If
            End While
            ' Reached only when the file has no comment at all; the function then returns the Boolean
            ' default, False. A missing file or malformed XML raises from Read and is not caught here.
        Finally
            xmlTR.Close()
        End Try
    End Function

    ''' <summary>save the column note file regardless it is dirty or not</summary>
    ''' <param name="ActiveTag">doc tag index</param>
    Public Sub SaveColNoteAnytime(ActiveTag As Short)

        Dim doc As frmChildDoc = captureModule.Document(ActiveTag)

        KWSLogDataPoint(Datapoints.ActionIndex.SAVECOLUMNNOTES, "")

        ' strULPath wins whenever it is non-empty; noteFileName is used only as the fallback.
        Dim noteFileName As String = IIf(String.IsNullOrEmpty(doc.strULPath), doc.noteFileName, doc.strULPath)

        ' GetPathRoot gives "" for a bare name such as "notes.xml" and "C:\" for "C:\notes\a.xml".
        ' IsNullOrEmpty also covers a Nothing name, so those cases go to Save As.
        If String.IsNullOrEmpty(Path.GetPathRoot(noteFileName)) Then

            'If there is no root, it's  path-less file. Go to SaveAs
            SaveAsCommand()


        Else
            'Must be a full file
            SaveColumnNoteFileAs(noteFileName, ActiveTag)
        End If

        ' Only drops this local reference; the document form stays open.
        doc = Nothing

    End Sub
    ''' <summary>save the column note file. </summary>
    ''' <param name="ActiveTag">doc tag index</param>
    ''' <returns><c>true</c> if the column note file is saved; otherwise <c>False</c></returns>
    Public Function SaveColumnNoteFile(ActiveTag As Short) As Boolean
        Dim haveChanged As Boolean = False
        If captureModule.Document(ActiveTag).noteTextBox.Focused = False Then captureModule.Document(ActiveTag).noteTextBox.Select()
        captureModule.Document(ActiveTag).getColumnNote()

        'First ensure FileIsColumnNotesFile is set
        'If it's a binary file realized as a column notes file
        'the flag will not be set already.
        captureModule.Document(ActiveTag).FileIsColumnNotesFile = True

        ' Ensure it needs saving.
        If captureModule.Document(ActiveTag).ColumnNoteIsDirty() Then

            Dim ULPath As String = captureModule.Document(ActiveTag).noteFileName
            Dim rootDir As String = String.Empty


            If Not String.IsNullOrEmpty(ULPath) Then
                rootDir = Path.GetDirectoryName(ULPath)
            End If

            ' GetDirectoryName returns "" for "notes.xml" and Nothing for a root such as "C:\".
            ' Either result sends the user to Save As instead of saving in place.
            If String.IsNullOrEmpty(ULPath) OrElse String.IsNullOrEmpty(rootDir) Then

                SaveAsCommand()

            Else
                'Must have a full path or very weird.
                SaveCommand()
            End If

            'did they save it or cancel the Save or SaveAs call?
            haveChanged = Not captureModule.Document(ActiveTag).ColumnNoteIsDirty()

            If haveChanged Then
                KWSLogDataPoint(Datapoints.ActionIndex.SAVECOLUMNNOTES, "")
            End If
        End If

        ' False covers two cases: the note was clean and nothing was saved, or the user cancelled
        ' Save or Save As. Callers cannot tell these apart.
        Return haveChanged
    End Function

    ''' <summary>Saving columnnote before switching to the content file. If the column note is not changed then return true to switch. If the column note is changed then ask user whether to save and then decide whether to switch.</summary>
    ''' <param name="ActiveTag">doc tag index</param>
    ''' <param name="ChoicesNum">number of choices with the dialog</param>
    ''' <returns><c>true</c> if the column note is saved/not changed; otherwise <c>False</c></returns>
    Public Function SaveColumnNoteFileChoices(ActiveTag As Short, ChoicesNum As Short) As Boolean
        SaveColumnNoteFileChoices = False

        Dim UserResponse As Short

        'Ask the user if he wants to save his Column Notes

        Dim msg As String
        With captureModule.Document(ActiveTag)

            Dim noteFileName As String = .noteFileName

            If .blankTablePicked And String.IsNullOrEmpty(noteFileName) Then
                msg = GetMsg(1302)
            Else
                If .bSaveToUniLib Then noteFileName = .strFormFile
                msg = String.Format(GetMsg(10137), noteFileName)
            End If  ' End Of File Name
        End With    ' With statement

        msg = msg & GetMsg(1300)
        If ChoicesNum > 2 Then
            UserResponse = DALNELIOBox(msg, GetMsg(1306), tagArgs1.MB_YESNOCANCEL, MB_ICONQUESTION, False, 0)
        Else
            UserResponse = DALNELIOBox(msg, GetMsg(1306), MB_YESNO, MB_ICONQUESTION, False, 0)
        End If

        ' Any response other than IDNO, IDCANCEL or IDYES leaves the result False.
        Select Case UserResponse
            Case IDNO
                ' Discarding the changes counts as success, so the caller may go on even though
                ' nothing was saved.
                SaveColumnNoteFileChoices = True

            Case IDCANCEL
                SaveColumnNoteFileChoices = False
            Case IDYES
                ' This can still be False if the user cancels the Save As dialog opened from
                ' SaveColumnNoteFile.
                SaveColumnNoteFileChoices = SaveColumnNoteFile(ActiveTag)

        End Select

        ' Tests the backing field rather than frmFloatingWL, because reading the default-instance
        ' property would create the form just to close it. The window closes for every answer,
        ' including Cancel.
        If Not My.Forms.m_frmFloatingWL Is Nothing Then
            frmFloatingWL.Close()
        End If

    End Function

    ''' <summary>save the column note file by a given filename</summary>
    ''' <param name="fn">the filename to be saved</param>
    ''' <param name="ActiveTag">doc tag index</param>
    ''' <returns><c>true</c> if the column note file is saved; otherwise <c>False</c></returns>
    Public Function SaveColumnNoteFileAs(ByVal fn As String, ByVal ActiveTag As Short) As Boolean
        ' Saving columnote before Save As to a new name. 12/1/2005
        SaveColumnNoteFileAs = False
        Dim doc As frmChildDoc = captureModule.Document(ActiveTag)

        'Send the note content to the file
        saveFileName = fn
        ' Both branches end in WriteFile, since ReplaceNoteFile only calls it. An existing file is
        ' therefore overwritten completely, never merged.
        If System.IO.File.Exists(fn) Then
            ' overwrite -- if it's Save As to the current note file, we already know what to do.

            If saveFileName = doc.noteFileName And Not doc.blankTablePicked Then
                doc.notedata.WriteFile(saveFileName)
            Else
                doc.notedata.ReplaceNoteFile(saveFileName)
            End If
        Else
            doc.notedata.WriteFile(saveFileName)
        End If

        ' True is returned whenever no exception was raised; a write error propagates to the
        ' caller instead of returning False.
        SaveColumnNoteFileAs = True
        doc = Nothing

        If SaveColumnNoteFileAs Then
            KWSLogDataPoint(Datapoints.ActionIndex.SAVECOLUMNNOTES, "")
        End If
    End Function

    ''' <summary>Open a column note file</summary>
    ''' <param name="ActiveTag">doc tag index</param>
    ''' <returns><c>true</c> if the column note file is opened; otherwise <c>False</c></returns>
    Public Function OpenColumnnoteFile(ActiveTag As Short, titleStr As String, fromSnippet As Boolean, callFromButton As Boolean) As Boolean
        OpenColumnnoteFile = False
        gOpeningColumnNotes = True
        ' Only fromSnippet and callFromButton are passed on; ActiveTag and titleStr do not reach
        ' OpenFile.
        Dim result As Short = fileModule.OpenFile("", False, "", False, False, False, False, fromSnippet, callFromButton, "")

        If result = 9 Then
            OpenColumnnoteFile = True
        End If
    End Function

    ''' <summary>Create a column note</summary>
    ''' <param name="ActiveTag">doc tag index</param>
    Public Sub CreateColumnnote(ActiveTag As Short)
        ' Every failing step asserts and then resumes at the next statement, so later steps,
        ' including the reset of bPreventGUIUpdates, still run.
        On Error GoTo ErrorHandler

        If captureModule.Document(ActiveTag).IsSubDocument Then
            captureModule.Document(ActiveTag).UndoSplitWindow()
        End If
        StopIfReading()

        ' A tag of zero or below leaves here before bPreventGUIUpdates is set, so the flag is
        ' never left True by this exit.
        If ActiveTag <= 0 Then Exit Sub
        bPreventGUIUpdates = True

        captureModule.Document(ActiveTag).WTNoteTaking()

        TileDocs(5, ActiveTag, 0)

        captureModule.Document(ActiveTag).gColumnNoteOpened = True
        autoSpellQueSpellCheck(ActiveTag)
        If captureModule.Document(ActiveTag).noteFileName Is Nothing Then
            captureModule.Document(ActiveTag).noteFileName = ""
        End If
        captureModule.Document(ActiveTag).closedByFootnote = 0   'special handling for close column note frm footnote?
        captureModule.Document(ActiveTag).closedByReview = 0   'close column note frm review first time
        captureModule.Document(ActiveTag).closedBySplitDraft = 0
        captureModule.Document(ActiveTag).closedByConceptMap = 0
        bPreventGUIUpdates = False

        If captureModule.Document(ActiveTag).IsDisplayingText Then
            ChangeGUIFileType(ActiveTag, FT_FORMS, False)
        Else
            ChangeGUIFileType(ActiveTag, FT_TEXT, False)
        End If

        CheckEEState(ActiveTag)
        EnableStudySkills(False)  'disable study skills in columnote window
        EnablePageMenus(False)
        Exit Sub
ErrorHandler:
        ' bExpr is False whenever an error reaches this handler, so the Assert fires on every
        ' error before Resume Next.
        Dim bExpr As Boolean = Err.GetException Is Nothing   ' call this to avoid a build error
        Assert(bExpr, "CreateColumnnote")
        Resume Next

    End Sub    ' End Sub For CreateColumnnote


#Region "Column Note"

    ''' <summary>check if there's an column note file</summary>
    ''' <returns>an array of strings containing file names if there's columnnote file saved; otherwise <c>Nothing</c></returns>
    Public Function FoundValidNoteFile() As ArrayList

        ' The path is built by plain concatenation, so the separator between the two parts must
        ' come from one of them.
        Dim UserNoteDir As String = gUserAppDataDir & GetMsg(1313)

        'If an ColumnNotes folder is missing, create it.
        Dim newdir As New IO.DirectoryInfo(UserNoteDir)
        ' The folder is created first so that GetFiles below does not throw
        ' DirectoryNotFoundException on a first run.
        If Not newdir.Exists Then newdir.Create()

        ' A three-letter extension pattern also matches longer extensions, so "a.xmlx" is returned
        ' too; the comment check below filters such files.
        Dim NoteDirFiles() As IO.FileInfo = newdir.GetFiles("*.xml")
        Dim FileCount As Integer = NoteDirFiles.Length

        Dim FileList As New ArrayList

        ' An empty list is returned, never Nothing, when the folder holds no matching files.
        If FileCount < 1 Then
            Return FileList
        End If

        For Each NoteFile As IO.FileInfo In NoteDirFiles
            ' added a check to be sure the file is a column note file
            Dim xmlTR As Xml.XmlTextReader = New Xml.XmlTextReader(NoteFile.FullName)
            Dim TestContent As String
            Try
                While xmlTR.Read
                    If xmlTR.NodeType = Xml.XmlNodeType.Comment Then
                        TestContent = xmlTR.Value.Trim
                        ' The same first-comment rule as IsValidNoteFile applies. A malformed .xml
                        ' file makes Read throw; that file is skipped and the scan goes on.
                        If TestContent.Contains(GetMsg(1310)) Then FileList.Add(NoteFile.FullName)
                        Exit While
                    End If
                End While
            Catch ex As Xml.XmlException
                ' Not well-formed XML, so not a column note file.
            Finally
                xmlTR.Close()
            End Try
        Next

        Return FileList

    End Function

    Public Sub CopyColumnNoteToWord(ActiveTag As Short)

        If ActiveTag <= 0 Then Exit Sub

        Dim ColumnNote As AxATX45Lib.AxATX45 = captureModule.Document(ActiveTag).noteTextBox

        ' The caller's selection is saved so that it can be restored after the whole text is
        ' selected for the copy.
        Dim SelStart As Integer = ColumnNote.SelStart
        Dim SelLength As Integer = ColumnNote.SelLength

        ColumnNote.SelStart = 0
        ColumnNote.SelLength = ColumnNote.TextLength

        ColumnNote.ClipboardAction = ATX45Lib.enumClipboardAction.catCopyToWord

        ' The selection is collapsed first, then the start is restored before the length, because
        ' the length is measured from the current start.
        ColumnNote.SelLength = 0
        ColumnNote.SelStart = SelStart
        ColumnNote.SelLength = SelLength

        ColumnNote = Nothing

    End Sub
    ''' <summary>Send column note data to the clipboard in a format that Excel understands.  Not word.</summary>
    ''' <param name="ActiveTag">doc tag index</param>
    Public Sub CopyColumnNoteToExcel(ActiveTag As Short)

        Dim Cntent As String

        If ActiveTag <= 0 Then Exit Sub

        Cntent = captureModule.Document(ActiveTag).notedata.CopyToExcelBuffer()
        ' Leaving before Clear keeps the existing clipboard contents when there are no rows.
        If Cntent = "" Then Exit Sub
        ' The Windows Forms Clipboard needs an STA thread; on any other thread it throws
        ' ThreadStateException.
        Clipboard.Clear()
        Clipboard.SetText(Cntent)

    End Sub

    ''' <summary>The collection of data from columnnote including header names, column width, and other data argued from the UI </summary>
    Public Class ColumnNoteData
        Implements ICloneable
        ' The HeaderNames property stores the columnname values in an arrray
        ' Array subscript range is 0 to 2
        Private HeaderNames() As String = New String(2) {GetMsg(1304), GetMsg(1308), GetMsg(1305)}

        Private ColumnWidth() As Single = New Single(2) {0.2, 0.6666666, 1}

        ''' <summary>
        ''' The header and width arrays always hold three entries, and readFile and WriteFile always
        ''' handle exactly three, whatever ColumnNumber holds.
        ''' </summary>
        Private ColumnNumber As Integer = 3

#Region " Properties "
        Public Function Clone() As Object Implements ICloneable.Clone
            Dim cnote As New ColumnNoteData

            ' The arrays and each idea row are cloned so that an undo snapshot does not change
            ' when the live note is edited later. The strings inside need no copy.
            cnote.HeaderNames = HeaderNames.Clone()
            cnote.ColumnWidth = ColumnWidth.Clone()
            cnote.ColumnNumber = ColumnNumber
            ' textbox, mainIdeaCount and TableWidth are not copied; a clone keeps their defaults.
            cnote.cRatio = ColnoteRatio
            cnote.curChar = _curchar
            cnote.curPar = _curpar

            For p As Integer = 0 To Ideas.Count - 1
                Dim idea As String() = Ideas(p).Clone()
                cnote.Ideas.Add(idea)
            Next


            Return cnote
        End Function
        Private textbox As AxATX45Lib.AxATX45
        ''' <summary>the columnnote textbox in the document</summary>
        Public Property ColumnNoteTextBox As AxATX45Lib.AxATX45
            Get
                Return textbox
            End Get
            Set(ByVal value As AxATX45Lib.AxATX45)
                textbox = value
            End Set
        End Property
        Private _mainIdeaCount As Integer

        ''' <summary>Number of main ideas in the columnnote</summary>
        Public Property mainIdeaCount() As Integer
            Get
                Return _mainIdeaCount
            End Get
            Set(ByVal value As Integer)
                _mainIdeaCount = value
            End Set
        End Property

        ''' <summary>Default (3) The number of columns in a columnote.</summary>
        Public Property cNumber() As Integer
            Get
                Return ColumnNumber
            End Get

            Set(ByVal Num As Integer)
                ColumnNumber = Num
            End Set
        End Property
        Dim _curpar As Integer = 0

        ''' <summary>the current paragraph of the ATX45CtlDisp activity</summary>
        Public Property curPar As Integer
            Get
                Return _curpar
            End Get
            Set(value As Integer)
                _curpar = value
            End Set
        End Property

        Dim _curchar As Integer = 0

        ''' <summary>the current character of the ATX45CtlDisp activity</summary>
        Public Property curChar As Integer
            Get
                Return _curchar
            End Get
            Set(value As Integer)
                _curchar = value
            End Set
        End Property

        ''' <summary>Floating point value ranging from 0 to 1, representing the area of content occupied by the columnnote</summary>
        Dim ColnoteRatio As Single = 0.35

        ''' <summary>
        ''' The setter accepts any value; nothing here keeps the ratio between 0 and 1.
        ''' </summary>
        Public Property cRatio() As Single
            Get
                Return ColnoteRatio
            End Get

            Set(ByVal Num As Single)
                ColnoteRatio = Num
            End Set
        End Property

        ''' <summary>an array of column widths represented as two digit frations of the total column note width.</summary>
        Public Property CWidth() As Single()
            Get
                ' Returns the live array, so a caller that writes into it changes this object;
                ' colWidth0 to colWidth2 index into whatever array was set here.
                Return ColumnWidth
            End Get

            Set(ByVal value As Single())
                ColumnWidth = value
            End Set
        End Property

        ''' <summary> Default (0.2) Column Width For Idea Number </summary>
        Public Property colWidth0() As Single
            Get
                Return ColumnWidth(0)
            End Get

            Set(ByVal Wid As Single)
                ColumnWidth(0) = Wid
            End Set
        End Property

        ''' <summary> Default (0.6666666) Column Width For Main Idea </summary>
        Public Property colWidth1() As Single
            Get
                Return ColumnWidth(1)
            End Get

            Set(ByVal Wid As Single)
                ColumnWidth(1) = Wid
            End Set
        End Property

        ''' <summary> Default (1) Column Width For Supporting Detail </summary>
        Public Property colWidth2() As Single
            Get
                Return ColumnWidth(2)
            End Get

            Set(ByVal Wid As Single)
                ColumnWidth(2) = Wid
            End Set
        End Property

        Private _tableWidth As Integer = 0

        Public Property TableWidth() As Integer
            Get
                Return _tableWidth
            End Get
            Set(ByVal Wid As Integer)
                _tableWidth = Wid
            End Set
        End Property

        ''' <summary> Default (GetMsg(1304), GetMsg(1308), GetMsg(1305)) An array that Returns or sets an all Column Header Names </summary>
        Public Property HNames() As String()
            Get
                ' The live array is returned, as with CWidth; a shorter array makes headerName0 to
                ' headerName2 throw.
                Return HeaderNames
            End Get
            Set(ByVal value As String())
                HeaderNames = value
            End Set
        End Property

        ''' <summary> Default (GetMsg(1304)) Column Header Name For Idea Number </summary>
        Public Property headerName0() As String
            Get
                Return HeaderNames(0)
            End Get

            Set(ByVal Name As String)
                HeaderNames(0) = Name
            End Set
        End Property

        ''' <summary> Default (GetMsg(1308)) Column Header Name For Main Idea </summary>
        Public Property headerName1() As String
            Get
                Return HeaderNames(1)
            End Get

            Set(ByVal Name As String)
                HeaderNames(1) = Name
            End Set
        End Property


        ''' <summary> Default (GetMsg(1305)) Column Header Name For Supporting Detail </summary>
        Public Property headerName2() As String
            Get
                Return HeaderNames(2)
            End Get

            Set(ByVal Name As String)
                HeaderNames(2) = Name
            End Set
        End Property

        ''' <summary>An arraylist of columnote ideas</summary>
        Private Ideas As New ArrayList
        Public Property contents() As ArrayList
            Get
                ' The live list is returned; InsertIdea, WriteFile and Clone all work on whatever
                ' list was set here.
                Return Ideas
            End Get
            Set(ByVal value As ArrayList)
                Ideas = value
            End Set
        End Property
#End Region
        ''' <summary>restore column data from a file</summary>
        ''' <param name="xmlContents">an array list for column data in xml format</param>
        ''' <param name="fileName">the filename that contains the column data only</param>
        Public Sub setDataFromFile(xmlContents As ArrayList, fileName As String)
            Dim xmlDoc As New Xml.XmlDocument()
            xmlDoc.Load(fileName)
            Dim xmlNodeList As Xml.XmlNodeList
            Dim xmlNode As Xml.XmlNode
            Dim xmlNodFirstColItem As Xml.XmlNodeList
            Dim xmlNodColItemNumber As Xml.XmlNode

            Dim root As Xml.XmlNode = xmlDoc.DocumentElement

            If root.HasChildNodes Then
                xmlNodeList = root.ChildNodes
                For i As Integer = 0 To (xmlNodeList.Count - 1)
                    xmlNode = root.ChildNodes(i)
                    If xmlNode.Name = "Ideas" Then
                        If xmlNode.HasChildNodes Then
                            xmlNodFirstColItem = xmlNode.ChildNodes
                            For p As Integer = 0 To xmlNodFirstColItem.Count - 1
                                Dim Str As String() = New String(2) {"", "", ""}
                                xmlNodColItemNumber = xmlNode.ChildNodes(p)
                                ' A row is taken only when its name matches its position: Idea1 at
                                ' index 0, Idea2 at index 1. If Idea1 is missing, Idea2 sits at
                                ' index 0 and every later row is skipped.
                                If xmlNodColItemNumber.Name = "Idea" & (p + 1) Then
                                    ' InnerXml keeps markup and entities, so "&amp;" stays as
                                    ' written. readFile uses InnerText, which decodes it to "&".
                                    Str(0) = xmlNodColItemNumber.ChildNodes(0).InnerXml
                                    ' A row with more than three child elements throws
                                    ' IndexOutOfRangeException at Str(3).
                                    For n As Int16 = 1 To xmlNodColItemNumber.ChildNodes.Count - 1
                                        Str(n) = xmlNodColItemNumber.ChildNodes(n).InnerXml
                                    Next
                                    xmlContents.Add(Str)
                                End If
                            Next
                        End If

                    End If
                Next

            Else
                ' With a childless root, a single String is added instead of a String() row, so
                ' the list can mix both kinds.
                xmlContents.Add(root.OuterXml.Trim()) ' message can be helpful. 
            End If

        End Sub
        ''' <summary>load the columnote object from a file</summary>
        ''' <param name="fileName">the filename that contains the column data only</param>
        Public Sub readFile(ByVal fileName As String)
            Dim xmlDoc As New Xml.XmlDocument()
            xmlDoc.Load(fileName)
            Dim xmlNodeList As Xml.XmlNodeList
            Dim xmlNode As Xml.XmlNode
            Dim xmlNodFirstColItem As Xml.XmlNodeList
            Dim xmlNodColItemNumber As Xml.XmlNode

            Dim root As Xml.XmlNode = xmlDoc.DocumentElement

            If root.HasChildNodes Then
                xmlNodeList = root.ChildNodes
                For i As Integer = 0 To (xmlNodeList.Count - 1)
                    xmlNode = root.ChildNodes(i)
                    If xmlNode.Name = "Colnames" Then
                        xmlNodFirstColItem = xmlNode.ChildNodes
                        For p As Int16 = 0 To 2
                            ' Exactly three Colnames children are expected; with fewer, the
                            ' indexer returns Nothing and InnerText throws.
                            HeaderNames(p) = xmlNodFirstColItem(p).InnerText
                        Next
                    End If

                    If xmlNode.Name = "Colnum" Then
                        ' Numbers are written and read with current-culture conversions. A ratio
                        ' written as "0,35" under a comma-decimal culture may not read back as
                        ' 0.35 under a dot-decimal one.
                        ColumnNumber = CType(xmlNode.InnerXml, Integer) : End If

                    If xmlNode.Name = "ColnoteRatio" Then
                        ColnoteRatio = CType(xmlNode.InnerXml, Single) : End If

                    If xmlNode.Name = "Colwidth" Then
                        xmlNodFirstColItem = xmlNode.ChildNodes
                        For p As Int16 = 0 To 2
                            ' Writes into the array held now, so an array handed out earlier by
                            ' CWidth also sees the loaded widths.
                            CWidth(p) = CType(xmlNodFirstColItem(p).InnerXml, Single)
                        Next
                    End If

                    ' Rows are added to the existing Ideas list, not used in place of it; reading
                    ' into an object that already has rows keeps the old rows ahead of the new
                    ' ones.
                    If xmlNode.Name = "Ideas" Then
                        If xmlNode.HasChildNodes Then
                            xmlNodFirstColItem = xmlNode.ChildNodes
                            For p As Integer = 0 To xmlNodFirstColItem.Count - 1
                                Dim Str As String() = New String(2) {"", "", ""}
                                xmlNodColItemNumber = xmlNode.ChildNodes(p)
                                If xmlNodColItemNumber.Name = "Idea" & (p + 1) Then
                                    Str(0) = xmlNodColItemNumber.ChildNodes(0).InnerText
                                    For n As Int16 = 1 To xmlNodColItemNumber.ChildNodes.Count - 1
                                        Str(n) = xmlNodColItemNumber.ChildNodes(n).InnerText
                                    Next
                                    Ideas.Add(Str)
                                End If
                            Next
                        End If

                    End If
                Next

            Else
                Ideas.Add(root.OuterXml.Trim()) ' message can be helpful. 
            End If

        End Sub

        ''' <summary>write the columnote object to a file</summary>
        ''' <param name="FileName">the filename that contains the column data only</param>
        Public Sub WriteFile(ByVal FileName As String)

            Dim ActiveTag As Integer
            Dim count As Integer

            'Find the active docuemnt.
            ActiveTag = fileModule.ActiveDocumentTag()

            ' A Nothing encoding writes UTF-8 and leaves the encoding attribute out of the
            ' declaration. The file is created or truncated here.
            Dim xmlTW As New Xml.XmlTextWriter(FileName, Nothing)
            Try

                ' The marker comment written next must stay the first comment in the file, because
                ' IsValidNoteFile and FoundValidNoteFile look only at the first one.
                xmlTW.WriteStartDocument()
                'Write a Comment
                xmlTW.WriteComment(GetMsg(1310))
                ' Write Start Element For Column Note
                xmlTW.WriteStartElement(GetMsg(10119))

                'Write Column Header Names
                xmlTW.WriteStartElement("Colnames")
                For count = 0 To 2
                    Dim ColName As String = "Name"
                    ColName = ColName & count.ToString()
                    xmlTW.WriteStartElement(ColName)
                    xmlTW.WriteString(HeaderNames(count))
                    xmlTW.WriteEndElement()
                Next
                xmlTW.WriteEndElement()

                'Write Number of Columns
                xmlTW.WriteStartElement("Colnum")
                ' This uses an implicit current-culture conversion to text, the counterpart of the
                ' CType reads in readFile.
                xmlTW.WriteString(ColumnNumber)
                xmlTW.WriteEndElement()

                ' Write Columnote Ratio
                xmlTW.WriteStartElement("ColnoteRatio")
                xmlTW.WriteString(ColnoteRatio)
                xmlTW.WriteEndElement()


                xmlTW.WriteStartElement("Colwidth")
                For count = 0 To 2
                    Dim ColWidth As String = "Width"
                    ColWidth = ColWidth & count.ToString()
                    xmlTW.WriteStartElement(ColWidth)
                    xmlTW.WriteString(CWidth(count))
                    xmlTW.WriteEndElement()
                Next

                xmlTW.WriteEndElement()

                xmlTW.WriteStartElement("Ideas")
                ' Rows are numbered from 1 (Idea1, Idea2 and so on) in list order, which is the
                ' position rule readFile and setDataFromFile check.
                For p As Integer = 0 To Ideas.Count - 1
                    Dim IdeaNumber As String = "Idea" & (p + 1)
                    xmlTW.WriteStartElement(IdeaNumber)

                    xmlTW.WriteStartElement("MainIdea")
                    ' Each row needs at least three entries. A Nothing entry writes an empty element,
                    ' which reads back as "".
                    xmlTW.WriteString(Ideas(p)(0))
                    xmlTW.WriteEndElement()

                    xmlTW.WriteStartElement("SubIdea")
                    xmlTW.WriteString(Ideas(p)(1))
                    xmlTW.WriteEndElement()

                    xmlTW.WriteStartElement("Others")
                    xmlTW.WriteString(Ideas(p)(2))
                    xmlTW.WriteEndElement()

                    xmlTW.WriteEndElement()

                Next
                xmlTW.WriteEndElement()

                xmlTW.WriteEndElement()

                xmlTW.WriteEndDocument()

            Finally
                xmlTW.Close()
            End Try

        End Sub

        ''' <summary>Copies the note to a string with line breaks so that it can be included when copying a paragraph with "include notes" checked.</summary>
        Public Function CopyToExcelBuffer() As String
            Dim result As String
            Dim StrCur As String
            Dim Str As String

            'Find the active document.
            Dim ActiveTag As Integer = fileModule.ActiveDocumentTag()
            result = ""
            For p As Integer = 0 To Ideas.Count - 1
                For count = 0 To 2
                    Str = Ideas(p)(count)
                    ' A leading dash gets an apostrophe so the spreadsheet keeps the cell as text,
                    ' for example "-5 items" becomes "'-5 items".
                    If Str.StartsWith("-") Then
                        StrCur = Str.Insert(0, "'")  ' Add a single quote mark. Do this for cases where the meesage starts with the dash 
                    Else
                        StrCur = Str
                    End If
                    ' Tabs separate cells and line ends separate rows, so both are flattened to
                    ' spaces: "a" & vbCrLf & "b" becomes "a b". A lone vbLf or vbCr is left as it
                    ' is.
                    Str = StrCur.Replace(vbCrLf, " ")
                    StrCur = Str.Replace(vbTab, " ")
                    If count < 2 Then
                        result = result & StrCur & vbTab
                    Else
                        ' Every row, including the last, ends with vbCr only.
                        result = result & StrCur & vbCr
                    End If
                Next 'Next Column
            Next 'Next Line

            Return result

        End Function
        ''' <summary>insert the idea into a position with other ideas.</summary>
        ''' <param name="i">the index for inserting idea</param>
        ''' <param name="idea">an string array represented an idea with components of main idea, sub idea and the others.</param>
        Public Sub InsertIdea(i As Integer, idea() As String)
            ' i must be from 0 to Ideas.Count; any other value throws ArgumentOutOfRangeException.
            Ideas.Insert(i, idea)
        End Sub

        ''' <summary>append the given column note object into the end of the column note object.</summary>
        ''' <param name="FileName">The column note file to be appended.</param>
        Public Sub AppendNoteFile(ByVal FileName As String)

            Dim ActiveTag As Integer
            Dim RowsIgnored As Integer

            'Find the active docuemnt.
            ActiveTag = fileModule.ActiveDocumentTag()

            'Attach the file data to the end of the current table.
            Dim tempData As New ColumnNoteData

            RowsIgnored = 0

            'All the data is written to the file by ColumnnoteFiles
            'BE SURE TO UPDATE READTHEWEB's COLUMNOTES CODE IF YOU CHANGE THE FORMAT
            tempData.readFile(FileName)

            ' Each loaded row goes to index lineCount, so loaded rows X and Y ahead of existing
            ' rows A and B give X, Y, A, B.
            For lineCount = 0 To tempData.Ideas.Count - 1
                'Insert the new line.
                InsertIdea(lineCount, tempData.Ideas(lineCount))
                RowsIgnored = 0

                ' Ignore rows with no text
                For action As Short = 0 To ColumnNumber - 1
                    If Ideas(Ideas.Count - 1)(action).ToString().Trim() = "" Then RowsIgnored = RowsIgnored + 1
                    If RowsIgnored = 3 Then Ideas.RemoveAt(Ideas.Count - 1)
                Next ' action
            Next ' Next lineCount (Index of line to read)

            ' The combined rows are written back over the same file that was read.
            WriteFile(FileName)

        End Sub

        ''' <summary>replace the content of a column note file with a given file name.</summary>
        ''' <param name="FileName">The column note file to be used for replacement.</param>
        Public Sub ReplaceNoteFile(ByVal FileName As String)
            WriteFile(FileName)
        End Sub

        Public Sub ExtractToConceptMap(ByRef conMap As BrainStormer.ConceptMap)
            Dim ActiveTag As Short
            'Find the active document.

            ActiveTag = fileModule.ActiveDocumentTag()

            Dim MainIdea As BrainStormer.ConceptNode = Nothing
            Dim SubIdea As BrainStormer.ConceptNode = Nothing
            Dim MainIdeaBool As Boolean = True

            ' Only an empty or single-node map is filled; a map with more nodes is left unchanged.
            If conMap.Nodes.Count > 1 Then
                Exit Sub
            End If

            'Do we have main idea?
            If captureModule.Document(ActiveTag).notedata.mainIdeaCount > 1 Then
                MainIdea = New BrainStormer.ConceptNode
                MainIdea.Caption = "Main Idea"
                conMap.AddConcept(MainIdea)
            End If

            Dim count As Integer
            For count = 0 To Ideas.Count - 1
                'This could be an empty line.
                If Not Ideas(count)(0).Equals("") Then
                    SubIdea = New BrainStormer.ConceptNode
                    SubIdea.Caption = Ideas(count)(0)
                    conMap.AddConcept(SubIdea)
                    MainIdeaBool = True
                Else
                    If count = 0 Then
                        SubIdea = New BrainStormer.ConceptNode
                        SubIdea.Caption = Ideas(count)(0)
                        conMap.AddConcept(SubIdea)
                        MainIdeaBool = True
                    Else
                        MainIdeaBool = False
                    End If
                End If

                If Not MainIdea Is Nothing And MainIdeaBool = True Then
                    MainIdea.AddChild(SubIdea, True)
                End If

                'Add the subtopic.
                Dim delimiters() As String = {"- "}
                ' The split is on a dash followed by a space: "- a - b" gives "a" and "b", while
                ' "x-y" stays one item.
                Dim data() As String = CStr(Ideas(count)(1)).Split(delimiters, StringSplitOptions.RemoveEmptyEntries)
                Dim subNode As BrainStormer.ConceptNode
                ' subNode is reset for each row, so details never attach to a subtopic from an
                ' earlier row.
                subNode = Nothing
                Dim subNodeCount As Integer = 0
                For Each item As String In data
                    subNode = New BrainStormer.ConceptNode
                    subNode.Caption = item.Trim
                    conMap.AddConcept(subNode)
                    SubIdea.AddChild(subNode, True)
                    subNodeCount += 1
                Next

                If Not Ideas(count)(2) Is Nothing Then
                    If Not Ideas(count)(2).ToString.Length = 0 Then
                        data = CStr(Ideas(count)(2)).Split(delimiters, StringSplitOptions.RemoveEmptyEntries)
                        For Each item As String In data
                            Dim child As New BrainStormer.ConceptNode
                            child.Caption = item.Trim
                            conMap.AddConcept(child)
                            'If you have a child but did not specify a subheading, create a - heading
                            If Not subNode Is Nothing Then
                                subNode.AddChild(child, True)
                            Else
                                subNode = New BrainStormer.ConceptNode
                                subNode.Caption = ""
                                conMap.AddConcept(subNode)

                                SubIdea.AddChild(subNode, True)
                                subNode.AddChild(child, True)
                            End If
                        Next
                    End If
                End If
            Next
        End Sub
    End Class
#End Region
#Region "Undo"

    ''' <summary>An enum for the possible undo actions in a columnote on any document</summary>
    Public Enum UNDOTYPE As Integer
        content
        ratio
        width
        colnumber
    End Enum

    ''' <summary>Undo class for column note object</summary>
    Public Class ColumnNoteUndo

        ' Array subscript for oldest Undo state
        ' Applies only when Undo level is reached
        ' (Undo level = m_MaxUndoStates  -  default = 10)
        Private _MaxUndoStates As Integer = 10
        ''' <summary>
        ''' Oldest snapshot at index 0, newest at the end.
        ''' </summary>
        Private undoList As ArrayList
        'Overflow flag to indicate when undo level is reached
        Private _overflowed As Boolean = False

        Private _undoType As UNDOTYPE = UNDOTYPE.content

        Public Sub New()
            undoList = New ArrayList()
        End Sub
        Public Sub New(maxUndoStates As Integer)
            'Set the size of the Undo buffer
            _MaxUndoStates = maxUndoStates
            undoList = New ArrayList()
            ClearUndo()
        End Sub


        '/ Property that allows you/Welnemex to set the size of the Undo buffer
        Public Property UndoLimit() As Integer
            Get
                Return _MaxUndoStates


            End Get

            Set(ByVal Num As Integer)
                ' Shrinking drops the oldest snapshots first and leaves the overflow flag as it
                ' is.
                _MaxUndoStates = Num
                ' Shrink undoList so it doesn't exceed Undo limit
                Do While undoList.Count > _MaxUndoStates
                    undoList.RemoveAt(0)
                Loop

            End Set
        End Property

        Public Property UndoType As UNDOTYPE
            Get
                Return _undoType
            End Get
            Set(value As UNDOTYPE)
                _undoType = value
            End Set
        End Property
        '. " Get the number of items available to undo ""
        Public ReadOnly Property UndoCount() As Integer
            Get
                Return undoList.Count
            End Get
        End Property


        '/ " Overflow flag -- True indicates you have reached your undo limit                ""
        Public ReadOnly Property overFlow() As Boolean
            Get
                Return _overflowed
            End Get
        End Property


        '/ Clear the Undo buffer AND Overflow flag
        Public Sub ClearUndo()
            undoList.Clear()
            _overflowed = False

        End Sub

        '/ Save state for undo
        Public Sub SaveStateForUndo(ByRef cntble As ColumnNoteData)
            'Do nothing if undo limit = 0 (  Is there a better way to do it?)
            If _MaxUndoStates = 0 Then
                ' A limit of 0 stores nothing and reports overflow at once.
                _overflowed = True
                Exit Sub
            End If
            ' Overflow Flag is True when undo limit has been reached
            If undoList.Count = _MaxUndoStates Then
                undoList.RemoveAt(0)
                _overflowed = True
            End If
            'Place a clone of the cntble object into the Undo collection
            undoList.Add(cntble.Clone())

        End Sub

        '/ Remove state for undo
        Public Sub RemoveStateForUndo()
            If undoList.Count > 0 Then
                ' Drops the newest snapshot; does nothing on an empty list and does not reset the
                ' overflow flag.
                undoList.RemoveAt(undoList.Count - 1)
            End If
        End Sub

        '/ Undo a change to a columnnote object
        Public Function Undo() As ColumnNoteData
            'Undo Empty? - do nothing
            If undoList.Count = 0 Then Return Nothing

            ' Newest first; the stored clone itself is returned and removed, so the caller owns it
            ' and it cannot be undone to again.
            Dim lastadd As ColumnNoteData = undoList(undoList.Count - 1)
            undoList.RemoveAt(undoList.Count - 1)

            Return lastadd
        End Function
    End Class

#End Region

End Module
