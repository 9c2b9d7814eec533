Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Module BibliographyNoteModule

    Public Function CleanStringOfControlCharacters(ByVal source As String) As String
        ' \p{C} covers every Unicode "Other" category, including tab, carriage return and line
        ' feed, so multi-line text comes back as a single run with the breaks removed. A null
        ' source throws ArgumentNullException.
        Return Regex.Replace(source, "\p{C}+", String.Empty)
    End Function

#Region " Classes that are part of, and support, the BibliographyNoteWindowData class"

    ''' <summary>
    ''' This class holds all of the data for a bibliography and provides methods and properties to manage its creation and use.
    ''' </summary>
    ''' <remarks></remarks>
    Public Class BibliographyNoteWindowData

        Public Const BIBLIOGRAPHY_FORMAT_FOLDER_NAME As String = "BibliographyFormats"
        Public Const InitialWindowRowCount As Int16 = 10
        Public Const MinimumBlankRowCount As Int16 = 2

        Public Sub New()
            _columnWidth(0) = 0.2
            _columnWidth(1) = 1.0
            _headerNames(0) = GetMsg(10619) ' "Date Info Retrieved"
            _headerNames(1) = GetMsg(10620) ' "Retrieved Info"
            _numberOfColumns = 2
            TableWidth = 0
            Ratio = 0.35
            CurrentSelectedEntryNumber = -1
            SourceFileName = String.Empty ' This only changes when the data is loaded from an existing file or the user sets a name via the SaveAs function
            _entryDeleted = False
            _defaultFormatType = BibliographyEntry.BibliographyFormatType.MLA8

            LoadSupportedFormats()
        End Sub

#Region " Private Instance Variables "

        Private _headerNames(2) As String
        Private _columnWidth(2) As Single
        Private _numberOfColumns As Integer
        Private _defaultFormatType As BibliographyEntry.BibliographyFormatType
        ' A flag used to remember if any entries were deleted from the list
        Private _entryDeleted As Boolean
        Private _entries As New List(Of BibliographyEntry)
        ' Keeps track of what formats we have available. This gets loaded during startup.
        Private _supportedFormats As New Dictionary(Of BibliographyEntry.BibliographyFormatType, BibliographyFormatConfiguration)

#End Region
#Region " Public Properties "
        ''' <summary>
        ''' Path and file to save data or load data from.
        ''' </summary>
        Public Property SourceFileName As String
        Public Property Ratio As Single
        Public Property TableWidth As Integer
        Public Property CurrentSelectedEntryNumber As Integer

        ''' <summary>
        ''' This differs from DefaultBibliographyFormat only on an empty list: it gives NotSet there
        ''' instead of the configured default.
        ''' </summary>
        Public ReadOnly Property LoadedDataFormatType() As BibliographyEntry.BibliographyFormatType
            Get
                ' By definition, the first entry's format type will be the format type of the entire
                ' collection that makes up this bibliography.
                Return If(_entries.Count > 0, _entries(0).FormatType, BibliographyEntry.BibliographyFormatType.NotSet)
            End Get
        End Property

        ''' <summary>
        ''' Exposes the dictionary of supported formats so users can enumerate through them to show a menu or whatever.
        ''' </summary>
        Public ReadOnly Property SupportedFormats() As Dictionary(Of BibliographyEntry.BibliographyFormatType, BibliographyFormatConfiguration)
            Get
                Return _supportedFormats
            End Get
        End Property

        ''' <summary>
        ''' Property determining the bibliography format type that should be used for new entries to this bibliography.
        ''' This is taken from the format of the first entry if there is one; otherwise the default format is used.
        ''' It is read-only.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property DefaultBibliographyFormat() As BibliographyEntry.BibliographyFormatType
            Get
                ' If there is a first entry, its format is returned. Otherwise the default format is returned.
                Return If(_entries.Count > 0, _entries(0).FormatType, _defaultFormatType)
            End Get
        End Property

        Public ReadOnly Property NumberOfColumns() As Integer
            Get
                Return _numberOfColumns
            End Get
        End Property

        ''' <summary>
        ''' Exposes the structure to help keep it encapsulated
        ''' </summary>
        Public ReadOnly Property Entries() As List(Of BibliographyEntry)
            Get
                Return _entries
            End Get
        End Property

        ''' <summary>
        ''' Read-only property that indicates whether the data within the class has changed.
        ''' </summary>
        Public ReadOnly Property DataIsDirty() As Boolean
            Get
                ' Any deletion keeps the data dirty until ClearDirtyDataFlag runs, even if the
                ' remaining entries are all clean.
                Return If(Not _entryDeleted, _entries.Any(Function(x) x.IsDirty()), True)
            End Get
        End Property

        ''' <summary>
        ''' Retrieves BibliographyEntry data to be displayed or manipulated.
        ''' </summary>
        ''' <returns>
        ''' Returns either a newly instantiated instance of BibliographyEntry (if a new entry is desired)
        ''' or the prevailing BibliographyEntry item from the internal Entries list, based on the 
        ''' CurrentSelectedEntryNumber property.
        ''' </returns>
        ''' <remarks></remarks>
        Public Function GetCurrentEntry(Optional ByVal forceAdd As Boolean = False) As BibliographyEntry
            ' If CurrentSelectedEntryNumber is less than zero, then the window has just been 
            ' opened and we haven't received a valid data set to work with yet. In this case, 
            ' create a new entry (BibliographyEntry), add it to the internal list, assert the
            ' newly added entry's index as the selected entry number, and then return it
            If forceAdd OrElse Not (CurrentSelectedEntryNumber >= 0 AndAlso CurrentSelectedEntryNumber < Entries.Count) Then
                Dim retVal As New BibliographyEntry()
                ' All entries take the first entry's format, so a bibliography stays in one
                ' format. The constructor default is used only when the list is empty.
                retVal.FormatType = DefaultBibliographyFormat
                If SupportedFormats.ContainsKey(retVal.FormatType) Then
                    ' If the format was not loaded from the format folder, MaxAllowedContainers is
                    ' left as the entry's own default.
                    retVal.MaxAllowedContainers = SupportedFormats(retVal.FormatType).MaxContainers
                End If
                ' Add a container to the entry
                retVal.Containers.Add(New BibliographyResourceContainer() With {.ContainerNumber = 0})
                ' AddNewEntry also makes this entry the selected one. With forceAdd, an entry is
                ' appended even when a valid selection exists.
                AddNewEntry(retVal)
                Return retVal
            Else
                Return Entries.Item(CurrentSelectedEntryNumber)
            End If

        End Function

        Public Function GetColumnWidth(ByVal colNumber As Int16) As Single
            ' _columnWidth is declared with upper bound 2, so it holds three slots. Column 2
            ' therefore passes this check and returns 0, while NumberOfColumns is 2.
            If colNumber < 0 OrElse colNumber > _columnWidth.Count - 1 Then
                Throw New ArgumentException("Column number is out of range.")
            End If
            Return _columnWidth(colNumber)
        End Function

        Public Function GetColumnHeader(ByVal colNumber As Int16) As String
            ' The same three-slot bound applies here, and column 2 returns Nothing.
            If colNumber < 0 OrElse colNumber > _headerNames.Count - 1 Then
                Throw New ArgumentException("Column number is out of range.")
            End If
            Return _headerNames(colNumber)
        End Function

#End Region

#Region " Public Methods "
        ''' <summary>
        ''' Method that clears the IsDirty flag on all of the entries in the list.
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub ClearDirtyDataFlag()
            For Each entry In _entries
                entry.IsDirty = False
            Next
            ' This runs only after a successful write, resetting both the per-entry flags and the
            ' deletion flag.
            _entryDeleted = False
        End Sub

        ''' <summary>
        ''' Loops through the entries and trims extra stuff and for "blank" lines.
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub CleanData()
            If Entries.Count = 0 Then Return
            ' The loop walks backwards so that RemoveAt does not shift the indices still to be
            ' visited.
            For x As Integer = Entries.Count - 1 To 0 Step -1
                Entries(x).CleanData()
                If Entries(x).IsBlankRecord Then
                    ' Remove this one
                    Entries.RemoveAt(x)
                End If
            Next
        End Sub

        Public Function LoadDataFromFile(ByVal fileName As String) As Boolean
            ' Make sure we have a filename
            If String.IsNullOrEmpty(fileName) Then
                Return False
            End If
            ' Make sure the file exists
            If Not System.IO.File.Exists(fileName) Then
                Return False
            End If

            ' Clear what 'file' we currently use and what data is in the collection
            SourceFileName = String.Empty
            ' Clearing first means a load that finds no entries leaves no name set, and such a
            ' load still returns True.
            Entries.Clear()

            ' Only FileNotFoundException and ArgumentException are caught inside this call, and
            ' the latter includes an unknown enum name. A malformed file (XmlException), a bad
            ' Boolean (FormatException) or a bad ContainerNumber propagate out of this method. In
            ' those cases, any entries added before the failure stay in Entries. An
            ' ArgumentException clears them instead.
            LoadDataFromXmlFile(fileName)

            ' If we have stuff, then save off the file name and make sure we can handle the format
            If Entries.Count > 0 Then
                SourceFileName = fileName
                ' When this returns False, the loaded entries and SourceFileName are left in
                ' place. The caller decides whether to keep or discard them.
                If Not _supportedFormats.ContainsKey(LoadedDataFormatType) Then
                    ' No - inform user and then blow out
                    DALNELIOBox(GetMsg(10634), String.Empty, MB_OK, MB_ICONEXCLAMATION, False, 0) ' "The selected file contains bibliographic data that is not supported by this version of Welnemex 3000."
                    Return False
                End If
            End If

            ' If we got to this point then we are good
            Return True
        End Function

        ''' <summary>
        ''' Method that attempts to save the form's data to the SourceFileName (if IsDirty is set)
        ''' </summary>
        ''' <returns>Boolean value - if False, no changes were saved, if True, the data was saved</returns>
        ''' <remarks></remarks>
        Public Function SaveDataToFile(Optional ByVal forceSave As Boolean = False) As Boolean
            ' Check if we have a source to save to and if and changes have occurred in the window's data
            If String.IsNullOrEmpty(SourceFileName) Then
                Return False
            End If
            ' forceSave bypasses only the dirty check. Without a file name, nothing is written.
            If Not forceSave AndAlso Not DataIsDirty Then
                Return False
            End If

            ' CleanData removes blank entries from the live list, so CurrentSelectedEntryNumber
            ' can end up past the end. GetCurrentEntry then appends a fresh entry instead of
            ' failing.
            CleanData()

            ' Write data to file
            WriteToFile()
            ClearDirtyDataFlag()

            Return True
        End Function

        Public Sub DeleteBibliographyNote(ByVal target As BibliographyEntry)
            ' Blank records are dropped without asking the user.
            If target.IsBlankRecord Then
                Return
            End If

            ' The entry is looked up by reference first, because EntryIndex values can repeat
            ' after removals. Only when the target is not in the list is its stored EntryIndex used.
            Dim indexTarget As Integer = _entries.FindIndex(Function(entry) entry Is target)
            If indexTarget < 0 Then indexTarget = _entries.FindIndex(Function(entry) entry.EntryIndex = target.EntryIndex)
            If _entries(indexTarget).Summary.Equals(" (ERROR-NO DATE FOUND)") Then
                Return
            End If

            Dim ask As String = String.Format(GetMsg(10618), _entries(indexTarget).Summary) ' "Do you want to delete" {0} "from your bibliography?"
            ' Removal happens only on a Yes answer; any other answer leaves the list untouched.
            If DALNELIOBox(ask, String.Empty, MB_YESNO, MB_ICONQUESTION, False, 0) = vbYes Then
                If indexTarget >= 0 Then
                    _entries.RemoveAt(indexTarget)
                    _entryDeleted = True
                End If

                ' Besides the deleted entry, this trims every remaining entry and drops blank
                ' ones. CurrentSelectedEntryNumber is not adjusted here.
                CleanData()
            End If
        End Sub

#End Region

#Region " Private Methods "

        ''' <summary>
        ''' Utility method to load all of the supported formats from the installation and user directories
        ''' </summary>
        Private Sub LoadSupportedFormats()
            ' Point at the location to load format files from
            Dim configPath As String = GetAllUserAppDataK3000()
            Dim formatConfigPath As String = System.IO.Path.Combine(configPath, BIBLIOGRAPHY_FORMAT_FOLDER_NAME)

            ' Load the files into our internal collection
            Dim formatter As New BibliographyFormatter(formatConfigPath)
            ' Every file in the folder is tried, whatever its extension. A missing folder makes
            ' GetFiles throw out of the constructor. Per file, only InvalidDataException is
            ' caught, so any other exception stops the whole load. When two files share a
            ' FormatType the later one wins, and GetFiles does not guarantee an order.
            For Each formatFilePath As String In System.IO.Directory.GetFiles(formatConfigPath)
                Try
                    ' Get config
                    Dim newFormat As BibliographyFormatConfiguration = formatter.GetSupportedFormatsFromFormatFile(formatFilePath)
                    If newFormat IsNot Nothing Then
                        If newFormat.FormatIsDevelopmentOnly Then
                            Continue For
                        End If

                        If _supportedFormats.ContainsKey(newFormat.FormatType) Then
                            _supportedFormats(newFormat.FormatType) = newFormat
                        Else
                            _supportedFormats.Add(newFormat.FormatType, newFormat)
                        End If
                    End If
                Catch e As InvalidDataException
                    OCR.ForceLogtime($"BibliographyNoteModule.LoadSupportedFormats failed during loading - msg: {e.Message}")
                End Try
            Next
            formatter = Nothing
        End Sub
#Region " Read and Write Data From File "

        ''' <summary>
        ''' Loads the data from an XML file.
        ''' </summary>
        ''' <param name="fileName"></param>
        ''' <remarks></remarks>
        Private Sub LoadDataFromXmlFile(ByVal fileName As String)
            Dim xmlDoc As New System.Xml.XmlDocument()
            ' With no resolver, the document does not fetch external DTDs or entities that the
            ' file refers to.
            xmlDoc.XmlResolver = Nothing
            Try

                ' Load the XML document
                xmlDoc.Load(fileName)

                ' Make sure we have something to work with
                If Not xmlDoc.DocumentElement.HasChildNodes Then
                    Return
                End If

                ' Get the entries in the file
                Dim entryNodes As System.Xml.XmlNodeList = xmlDoc.DocumentElement.ChildNodes

                Trace.TraceInformation("There are {0} entries", entryNodes.Count)

                For x = 0 To entryNodes.Count - 1
                    ' A new bibliography entry for each entry node.
                    Dim bibliographyEntry As New BibliographyEntry()

                    ' Make sure we clear the container (the default constructor adds one) so we can put the real object in place.
                    bibliographyEntry.Containers.Clear()

                    ' Get current entry node
                    Dim entryNode As System.Xml.XmlNode = entryNodes.Item(x)
                    ' If this entry node doesn't have any children then skip it. This shouldn't happen, but no sense blowing up the app.
                    If Not entryNode.HasChildNodes Then
                        Continue For
                    End If

                    ' Unknown child elements are ignored. If an element repeats, the last one
                    ' wins.
                    For y = 0 To entryNode.ChildNodes.Count - 1
                        Dim currentNode As System.Xml.XmlNode = entryNode.ChildNodes(y)

                        If currentNode.Name.Equals("FormatType", StringComparison.OrdinalIgnoreCase) Then
                            ' Enum.Parse here is case-sensitive and also accepts numeric strings.
                            ' An unknown name throws ArgumentException, which ends reading of the
                            ' rest of the file.
                            bibliographyEntry.FormatType = CType([Enum].Parse(GetType(BibliographyEntry.BibliographyFormatType), currentNode.InnerXml), BibliographyEntry.BibliographyFormatType)
                        ElseIf currentNode.Name.Equals("UseEtAlForMultipleAuthors", StringComparison.OrdinalIgnoreCase) Then
                            bibliographyEntry.UseEtAlForMultipleAuthors = Boolean.Parse(currentNode.InnerXml)
                        ElseIf currentNode.Name.Equals("IncludeEntryInBibliographyGeneration", StringComparison.OrdinalIgnoreCase) Then
                            bibliographyEntry.IncludeEntryInBibliographyGeneration = Boolean.Parse(currentNode.InnerXml)
                        ElseIf currentNode.Name.Equals("Authors", StringComparison.OrdinalIgnoreCase) Then
                            ProcessAuthorsSection(currentNode, bibliographyEntry)
                        ElseIf currentNode.Name.Equals("Containers", StringComparison.OrdinalIgnoreCase) Then
                            ProcessContainersSection(currentNode, bibliographyEntry)
                        End If
                    Next

                    ' Each loaded entry becomes the selected one in turn, so the last entry read
                    ' ends up selected.
                    AddNewEntry(bibliographyEntry)
                Next
            Catch ex As FileNotFoundException
                DALNELIOBox(String.Format(GetMsg(10621), fileName), String.Empty, MB_OK, MB_ICONEXCLAMATION, False, 0) ' "An error ocurred trying to load the file" {0} ". The file was not found."
            Catch ex As ArgumentException
                _entries.Clear()
                DALNELIOBox(String.Format(GetMsg(10622), fileName, ex.Message), String.Empty, MB_OK, MB_ICONEXCLAMATION, False, 0) ' "An error ocurred trying to load the file" {0} ". The error that occurred was:" {1}
            End Try
            xmlDoc = Nothing
        End Sub

        ''' <summary>
        ''' Saves the data to an XML file.
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub WriteToFile()
            If String.IsNullOrEmpty(SourceFileName) Then
                Return
            End If

            ' A null encoding makes XmlTextWriter write UTF-8 and omit the encoding attribute from
            ' the declaration. The target file is overwritten as soon as the writer opens it.
            Using xtw As New Xml.XmlTextWriter(SourceFileName, Nothing)
                xtw.Formatting = Xml.Formatting.Indented
                xtw.Indentation = 4
                xtw.IndentChar = " "c
                xtw.WriteStartDocument()
                xtw.WriteComment("This is a Welnemex 3000 Bibliography data file")
                xtw.WriteComment(String.Format("File generated on {0}", DateTime.Now.ToString("yyyyMMdd - HH:mm:ss")))

                ' Entries
                xtw.WriteStartElement("Entries")

                For Each entry In _entries
                    ' Blank records are skipped here as well, because the list is not guaranteed
                    ' to have been cleaned.
                    If entry.IsBlankRecord Then
                        Continue For
                    End If

                    ' Write an entry
                    xtw.WriteStartElement("Entry")

                    ' Write format type
                    WriteElementToXml(xtw, "FormatType", entry.FormatType.ToString())

                    ' Some entry level settings
                    ' Note: do not store the entry's case format. What gets read from the bibliography formatter decides. That way it can be changed without having to store every bib entry.
                    WriteElementToXml(xtw, "UseEtAlForMultipleAuthors", entry.UseEtAlForMultipleAuthors.ToString())
                    WriteElementToXml(xtw, "IncludeEntryInBibliographyGeneration", entry.IncludeEntryInBibliographyGeneration.ToString())

                    ' Write Authors
                    If entry.AuthorsAndEditors.Count > 0 Then
                        xtw.WriteStartElement("Authors")
                        If entry.AuthorsAreGroups Then
                            ' The attribute is written only when true; the reader treats an absent
                            ' attribute as False.
                            xtw.WriteAttributeString("AreGroups", "TRUE")
                        End If

                        For Each author In entry.AuthorsAndEditors
                            xtw.WriteStartElement("Author")
                            ' Attributes for the author
                            If author.IsEditor Then
                                xtw.WriteAttributeString("IsEditor", "TRUE")
                            End If

                            ' Ok, write the author's data
                            WriteElementToXml(xtw, "FirstName", author.FirstName)
                            WriteElementToXml(xtw, "LastName", author.LastName)
                            WriteElementToXml(xtw, "Initial", author.Initial)
                            WriteElementToXml(xtw, "Suffix", author.Suffix)

                            xtw.WriteEndElement() ' Author
                        Next
                        xtw.WriteEndElement() ' Authors
                    End If

                    ' Write Container data
                    If entry.Containers.Count > 0 Then
                        xtw.WriteStartElement("Containers")
                        For Each container In entry.Containers
                            xtw.WriteStartElement("Container")

                            ' Write the container's stuff
                            WriteElementToXml(xtw, "ContainerNumber", container.ContainerNumber.ToString())
                            WriteElementToXml(xtw, "ContainerTitle", container.ContainerTitle)
                            WriteElementToXml(xtw, "ResourceTitle", container.ResourceTitle)
                            WriteElementToXml(xtw, "ResourceType", container.ResourceType.ToString())
                            WriteElementToXml(xtw, "PublisherName", container.PublisherName)
                            WriteElementToXml(xtw, "PublisherCity", container.PublisherCity)
                            WriteElementToXml(xtw, "PublisherState", container.PublisherState)
                            WriteElementToXml(xtw, "Version", container.Version)
                            WriteElementToXml(xtw, "Number", container.Number)
                            WriteElementToXml(xtw, "Location", container.Location)

                            ' The Format attribute is written only when both the date and its
                            ' format are non-empty. An empty date drops its format along with it.
                            WriteElementToXml(xtw, "PublicationDate", container.PublicationDate, "Format",
                                                  container.PublicationDateStoreFormat)
                            WriteElementToXml(xtw, "LastAccessedDate", container.LastAccessedDate, "Format",
                                                  container.LastAccessedDateStoreFormat)

                            WriteElementToXml(xtw, "OtherContributors", container.OtherContributors)

                            xtw.WriteEndElement() ' Container
                        Next
                        xtw.WriteEndElement() ' Containers
                    End If

                    xtw.WriteEndElement() ' Entry
                Next

                xtw.WriteEndElement() ' Entries

                xtw.WriteEndDocument()
            End Using
        End Sub

        ''' <summary>
        ''' Adds a new Bibliography entry and selects the entry. The selected index 
        ''' is required for data display.
        ''' </summary>
        ''' <param name="entry">The new entry.</param>
        ''' <remarks></remarks>
        Private Sub AddNewEntry(ByVal entry As BibliographyEntry)
            ' EntryIndex equals the list position only at the moment of insertion and is never
            ' renumbered. For example, with EntryIndex values 0, 1, 2, deleting 1 leaves 0, 2 and
            ' a count of 2, so the next added entry also gets EntryIndex 2.
            Dim index As Integer = _entries.Count
            entry.EntryIndex = index
            _entries.Add(entry)
            Me.CurrentSelectedEntryNumber = _entries.Count - 1
        End Sub

        ''' <summary>
        ''' Parses the author section of the entry data xml.
        ''' </summary>
        ''' <param name="authorsNode">The root of the authors section.</param>
        ''' <param name="entryData">The bibliography entry to add the author information.</param>
        ''' <remarks></remarks>
        Private Sub ProcessAuthorsSection(ByVal authorsNode As Xml.XmlNode, ByVal entryData As BibliographyEntry)
            If authorsNode Is Nothing OrElse entryData Is Nothing Then
                Throw New ArgumentException("The author node and/or entry data object cannot be null.")
            End If

            If Not String.Equals(authorsNode.Name, "Authors", StringComparison.OrdinalIgnoreCase) Then
                Throw New ArgumentException("The supplied node is not an authors node.")
            End If

            ' If not children or author, return.
            If Not authorsNode.HasChildNodes Then
                ' Returning here also skips the AreGroups and AreEditors attributes of an empty
                ' Authors node.
                Return
            End If

            Dim attrVal As String

            attrVal = GetSafeStringFromAttribute(authorsNode, "AreGroups")
            ' AndAlso skips parsing when the attribute is absent, giving False. Boolean.Parse
            ' ignores case and surrounding whitespace, so the writer's "TRUE" reads back as True.
            ' Any value other than true or false throws FormatException.
            entryData.AuthorsAreGroups = Not String.IsNullOrEmpty(attrVal) AndAlso Boolean.Parse(attrVal)

            ' WriteToFile does not emit AreEditors, so a missing attribute yields False.
            attrVal = GetSafeStringFromAttribute(authorsNode, "AreEditors")
            entryData.AuthorsAreEditors = Not String.IsNullOrEmpty(attrVal) AndAlso Boolean.Parse(attrVal)

            For a As Integer = 0 To authorsNode.ChildNodes.Count - 1
                Dim authorNode As Xml.XmlNode = authorsNode.ChildNodes(a)

                ' No sense doing anything if the node doesn't have anything.
                If Not authorNode.HasChildNodes Then
                    Continue For
                End If

                ' Get the author attributes
                Dim strIsEditor As String = GetSafeStringFromAttribute(authorNode, "IsEditor")

                ' Each value is looked up by name, so the element order in the file does not
                ' matter. A missing name part comes back as an empty string, not Nothing.
                entryData.AddAuthor(GetSafeStringFromChildNode(authorNode, "FirstName"), _
                                                 GetSafeStringFromChildNode(authorNode, "Initial"), _
                                                 GetSafeStringFromChildNode(authorNode, "LastName"), _
                                                 GetSafeStringFromChildNode(authorNode, "Suffix"), _
                                                 Not String.IsNullOrEmpty(strIsEditor) AndAlso Boolean.Parse(strIsEditor))

            Next
        End Sub

        ''' <summary>
        ''' Parses the container section of the entry data xml.
        ''' </summary>
        ''' <param name="containersNode">The root of the containers section.</param>
        ''' <param name="entryData">The bibliography entry to add the container information.</param>
        ''' <remarks></remarks>
        Private Sub ProcessContainersSection(ByVal containersNode As Xml.XmlNode, ByVal entryData As BibliographyEntry)
            If containersNode Is Nothing OrElse entryData Is Nothing Then
                Throw New ArgumentException("The containers node and/or entry data object cannot be null.")
            End If

            If Not String.Equals(containersNode.Name, "Containers", StringComparison.OrdinalIgnoreCase) Then
                Throw New ArgumentException("The supplied node is not a containers node.")
            End If

            If Not containersNode.HasChildNodes Then
                Return
            End If

            For x = 0 To containersNode.ChildNodes.Count - 1
                Dim containerNode As Xml.XmlNode = containersNode.ChildNodes(x)

                ' No sense doing anything if the node doesn't have anything.
                If Not containerNode.HasChildNodes Then
                    Continue For
                End If

                ' Get the container section
                Dim rc As New BibliographyResourceContainer()
                ' CShort of an empty string throws InvalidCastException, and a value outside the
                ' Int16 range throws OverflowException. Neither is caught by LoadDataFromXmlFile.
                ' WriteToFile always writes this element, because ToString of a number is never
                ' empty.
                rc.ContainerNumber = CShort(GetSafeStringFromChildNode(containerNode, "ContainerNumber"))
                rc.ContainerTitle = GetSafeStringFromChildNode(containerNode, "ContainerTitle")
                rc.ResourceTitle = GetSafeStringFromChildNode(containerNode, "ResourceTitle")
                ' A missing ResourceType yields an empty string, and Enum.Parse throws
                ' ArgumentException on it. Renaming enum members breaks reading of files saved
                ' with the old names.
                rc.ResourceType = CType([Enum].Parse(GetType(BibliographyEntry.BibliographySourceMaterialType), GetSafeStringFromChildNode(containerNode, "ResourceType")), BibliographyEntry.BibliographySourceMaterialType)
                rc.PublicationDate = GetSafeStringFromChildNode(containerNode, "PublicationDate")
                rc.PublicationDateStoreFormat = GetSafeStringFromChildNodeAttribute(containerNode, "PublicationDate", "Format")
                rc.LastAccessedDate = GetSafeStringFromChildNode(containerNode, "LastAccessedDate")
                rc.LastAccessedDateStoreFormat = GetSafeStringFromChildNodeAttribute(containerNode, "LastAccessedDate", "Format")
                rc.PublisherName = GetSafeStringFromChildNode(containerNode, "PublisherName")
                rc.PublisherCity = GetSafeStringFromChildNode(containerNode, "PublisherCity")
                rc.PublisherState = GetSafeStringFromChildNode(containerNode, "PublisherState")
                rc.Version = GetSafeStringFromChildNode(containerNode, "Version")
                rc.Number = GetSafeStringFromChildNode(containerNode, "Number")
                rc.Location = GetSafeStringFromChildNode(containerNode, "Location")
                rc.OtherContributors = GetSafeStringFromChildNode(containerNode, "OtherContributors")

                ' Add the container to the entry
                entryData.Containers.Add(rc)
            Next
        End Sub

        Private Function GetSafeStringFromChildNode(ByVal parent As Xml.XmlNode, ByVal childNodeName As String) As String
            If parent Is Nothing Then
                Return String.Empty
            End If

            ' SelectSingleNode treats the name as an XPath expression and matches
            ' case-sensitively, returning only the first match. Entry-level elements, by contrast,
            ' are matched ignoring case.
            Dim childNode As Xml.XmlNode = parent.SelectSingleNode(childNodeName)
            If childNode Is Nothing Then
                Return String.Empty
            End If

            Return CleanStringOfControlCharacters(childNode.InnerText)
        End Function

        Private Function GetSafeStringFromChildNodeAttribute(ByVal parent As Xml.XmlNode, ByVal childNodeName As String,
                                                                ByVal attributeName As String) As String
            If parent Is Nothing Then
                Return String.Empty
            End If

            Return GetSafeStringFromAttribute(parent.SelectSingleNode(childNodeName), attributeName)
        End Function

        Private Function GetSafeStringFromAttribute(ByVal node As Xml.XmlNode, ByVal attributeName As String) As String
            If node IsNot Nothing Then
                Dim attrib As Xml.XmlNode = node.Attributes.GetNamedItem(attributeName)
                If attrib IsNot Nothing Then
                    ' Attribute values are returned as read and are not stripped of control
                    ' characters the way element text is.
                    Return attrib.InnerText
                End If
            End If
            Return String.Empty
        End Function

        ''' <summary>
        ''' Writes an element with the supplied element name and value to the supplied XMLTextWriter.  If the element value is null or empty, the data is not written.
        ''' </summary>
        ''' <param name="writer">The XmlTextWriter to write the data to.</param>
        ''' <param name="elementName">The name of the element.</param>
        ''' <param name="elementValue">The value of the element.</param>
        ''' <param name="attributeName">The name of an attribute to write.</param>
        ''' <param name="attributeValue">The value of an attribute to write.</param>
        ''' <remarks></remarks>
        Private Sub WriteElementToXml(ByRef writer As Xml.XmlTextWriter, ByRef elementName As String, ByRef elementValue As String, Optional ByRef attributeName As String = "", Optional ByRef attributeValue As String = "")
            If writer Is Nothing Then
                Throw New ArgumentException("The XML writer cannot be null.")
            End If

            ' An empty value writes no element at all. The reader then returns an empty string for
            ' it.
            If String.IsNullOrEmpty(elementValue) Then
                Return
            End If

            If String.IsNullOrEmpty(elementName) Then
                Return
            End If

            Dim attributes As Dictionary(Of String, String) = Nothing
            If Not String.IsNullOrEmpty(attributeName) AndAlso Not String.IsNullOrEmpty(attributeValue) Then
                attributes = New Dictionary(Of String, String)
                attributes.Add(attributeName, attributeValue)
            End If

            WriteElementToXml(writer, elementName, elementValue, attributes)
        End Sub

        ''' <summary>
        ''' Writes an element with the supplied element name and value to the supplied XMLTextWriter.  If the element value is null or empty, the data is not written.
        ''' </summary>
        ''' <param name="writer">The XmlTextWriter to write the data to.</param>
        ''' <param name="elementName">The name of the element.</param>
        ''' <param name="elementValue">The value of the element.</param>
        ''' <param name="attributes">The dictionary of attributes and values to write.</param>
        ''' <remarks></remarks>
        Private Sub WriteElementToXml(ByRef writer As Xml.XmlTextWriter, ByRef elementName As String, ByRef elementValue As String, ByRef attributes As Dictionary(Of String, String))
            If writer Is Nothing Then
                Throw New ArgumentException("The XML writer cannot be null.")
            End If

            If String.IsNullOrEmpty(elementValue) Then
                Return
            End If

            If String.IsNullOrEmpty(elementName) Then
                Return
            End If

            ' The value is stripped of control characters only after the emptiness check, so a
            ' value made only of such characters still produces an element, with empty text.
            ' Because elementValue is ByRef through both overloads, a writable property passed by
            ' the caller has the cleaned text copied back into it on return, so saving also
            ' changes the in-memory entry.
            elementValue = CleanStringOfControlCharacters(elementValue)

            writer.WriteStartElement(elementName)
            If attributes IsNot Nothing AndAlso attributes.Count > 0 Then
                For Each attributeName As String In attributes.Keys
                    If Not String.IsNullOrEmpty(attributes(attributeName)) Then
                        writer.WriteAttributeString(attributeName, attributes(attributeName))
                    End If
                Next
            End If
            writer.WriteString(elementValue)
            writer.WriteEndElement()
        End Sub

#End Region

#End Region

    End Class

#End Region

    ''' <summary>
    ''' Formats the entries with the format files under basePath and opens the bibliography as a
    ''' new text document, which becomes the active one. Nothing opens when no entry is included.
    ''' </summary>
    Public Sub GenerateBibliography(ByVal data As BibliographyNoteWindowData, ByVal basePath As String)
        Dim formatter As New BibliographyFormatter(System.IO.Path.Combine(basePath, BibliographyNoteWindowData.BIBLIOGRAPHY_FORMAT_FOLDER_NAME))
        Dim rtf As String = formatter.FormatBibliography(data.Entries)
        If rtf = String.Empty Then Exit Sub
        Dim rtfFile As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "Bibliography" & Guid.NewGuid().ToString("N") & ".rtf")
        System.IO.File.WriteAllText(rtfFile, rtf)
        Dim tag As Short = NewTextFile()
        If tag > 0 Then DisplayRTFText(rtfFile, True, tag) Else SafeKill(rtfFile)
    End Sub

    Public Sub CreateBibliographyNote(ByVal activeTag As Int16)
        Try
            If Document(activeTag).IsSubDocument Then
                Document(activeTag).UndoSplitWindow()
            End If
            StopIfReading()

            If activeTag > 0 Then
                bPreventGUIUpdates = True

                ' The first time they create a bibliography we set up the base set of items
                If Document(activeTag).bibliographyData Is Nothing Then
                    ' The data is created once per document and kept afterwards, so reopening the
                    ' pane keeps entries that have not been saved.
                    Document(activeTag).bibliographyData = New BibliographyNoteWindowData
                End If

                Document(activeTag).BibliographyNoteTaking()
                TileDocs(6, activeTag, 0)
                Document(activeTag).gBibliographyNoteOpened = True
                Document(activeTag).closedByFootnote = False
                Document(activeTag).closedByReview = False
                Document(activeTag).closedBySplitDraft = False
                Document(activeTag).closedByConceptMap = False
                bPreventGUIUpdates = False

                If Document(activeTag).IsDisplayingText() Then
                    ChangeGUIFileType(activeTag, FileTypes.Text, False)
                Else
                    ChangeGUIFileType(activeTag, FileTypes.Captured, False)
                End If

                CheckEEState(activeTag)
                EnableStudySkills(False)
                EnablePageMenus(False)
                KWSLogDataPoint(Datapoints.ActionIndex.BIBLIOGRAPHYTOOLINVOKED, "")
            End If

        Catch ex As Exception
            bPreventGUIUpdates = False
            DALNELIOBox(String.Format(GetMsg(10633), ex.Message), String.Empty, MB_OK, MB_ICONEXCLAMATION, False, 0)
        End Try

    End Sub

    ''' <summary>
    ''' Returns True when the caller may go on: the data was saved, the user declined, or nothing
    ''' was dirty. Returns False on Cancel, either at the prompt or in the file dialog. With
    ''' prompting off, dirty data is saved without asking.
    ''' </summary>
    Public Function SaveBibliographyNoteUserInterrogatory(ByVal activeTag As Integer, Optional ByVal promptThatFileNeedsSaving As Boolean = True) As Boolean
        Dim doc As frmChildDoc = Document(activeTag)
        Dim result As DialogResult

        If doc.bibliographyData.DataIsDirty Then
            ' If this flag is set then ask the user whether the data should be saved
            If promptThatFileNeedsSaving Then
                Dim prompt As String = String.Format(GetMsg(10623), Environment.NewLine,
                                                                    IIf(String.IsNullOrEmpty(doc.bibliographyData.SourceFileName),
                                                                        GetMsg(10624),
                                                                        GetMsg(10625) & Path.GetFileName(doc.bibliographyData.SourceFileName)))
                result = CType(DALNELIOBox(prompt, String.Empty, tagArgs1.MB_YESNOCANCEL, MB_ICONQUESTION, False, 0), DialogResult)
                If result = DialogResult.No Then
                    Return True
                ElseIf result = DialogResult.Cancel Then
                    Return False
                End If
            End If

            ' User said yes so now check if we have an existing file name
            If String.IsNullOrEmpty(doc.bibliographyData.SourceFileName) Then
                result = GetBibliographyFileNameForSave(doc.bibliographyData)
            End If

            ' When the prompt is skipped and a file name already exists, result is still its
            ' default of 0 (None), not Cancel, so the save goes ahead.
            If result <> DialogResult.Cancel Then
                doc.bibliographyData.SaveDataToFile()
                doc.Refresh()
            Else
                Return False
            End If
        End If

        doc = Nothing
        Return True

    End Function

    Public Function GetBibliographyFileNameForSave(ByRef data As BibliographyNoteWindowData) As DialogResult
        ' Remember if we already have a filename set by the user.
        Dim currentFileName As String = data.SourceFileName

        Dim fileDialog As New SaveFileDialog
        fileDialog.Filter = GetMsg(10626) ' "Welnemex 3000 Bibliography File (*.k3bib)|*.k3bib"
        fileDialog.Title = GetMsg(10627) ' "Save Bibliography"
        fileDialog.CheckFileExists = False
        ' Overwriting is confirmed below with the application's own message, so the dialog does
        ' not ask as well.
        fileDialog.OverwritePrompt = False
        fileDialog.InitialDirectory = gDocPath

        Dim dlgResult As DialogResult
        dlgResult = fileDialog.ShowDialog()

        If dlgResult = DialogResult.Cancel Then
            Return dlgResult
        End If

        Dim newFileName As String = fileDialog.FileName
        ' The name is set before the overwrite question and restored if the user answers No.
        data.SourceFileName = newFileName

        ' Check the existence of the file
        If File.Exists(newFileName) Then
            ' Only a No answer cancels. Any other answer counts as consent to overwrite.
            If DALNELIOBox(String.Format(GetMsg(10628), Path.GetFileName(newFileName)), String.Empty, MB_YESNO, MB_ICONEXCLAMATION, False, 0) = vbNo Then ' "A file with the name" {0} "exists in this directory. Do you want to overwrite it?"
                ' The user has opted not to overwrite, so reset the old name in the document.
                data.SourceFileName = currentFileName
                ' We have to return cancel here so the save operation is halted.
                Return DialogResult.Cancel
            End If
        End If

        Return DialogResult.OK

    End Function

    ''' <summary>
    ''' Replaces items in a list.
    ''' </summary>
    ''' <param name="src">The string to make changes in.</param>
    ''' <param name="replacements">A list of Tuple(Item1 is text to replace, Item2 is replacement text).</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ReplaceFromList(ByVal src As String, ByVal replacements As IList(Of Tuple(Of String, String))) As String
        ' Quick return if this was empty
        If replacements Is Nothing OrElse replacements.Count < 1 Then
            ' With no replacements, src is returned as given, even if it is Nothing.
            Return src
        End If

        ' Replacements are applied in list order, each on the result of the previous one. For
        ' example, [("a","b"), ("b","c")] turns "a" into "c". An empty Item1 makes String.Replace
        ' throw ArgumentException.
        For Each replacement In replacements
            ' Replace source target with replacement text
            src = src.Replace(replacement.Item1, replacement.Item2)
        Next

        Return src
    End Function

End Module
