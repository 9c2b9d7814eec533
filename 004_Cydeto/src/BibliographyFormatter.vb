Imports System.IO
Imports System.Xml

Partial Public Class BibliographyFormatter

#Region "Const Declarations"

    '/ This char is used as a delimeter in sorting fields specifications for a data collection 
    '  and the element's property that the sort will be based on. The second field must be a property
    '  of the data object in the data collection.
    Private Const SORT_FIELD_SPEC_DELIM As Char = ":"c
    Private Const SORT_FIELD_SPEC_CLTN_IDX As Int16 = 0
    Private Const SORT_FIELD_SPEC_PROP_IDX As Int16 = 1
    Private Const SORT_FIELD_SPEC_MAX_COUNT As Int16 = 2

    '/ A "property" specification can indicate characters to be removed from the beginning of
    '  an alphanumeric data item so that the sort will not include those characters. For example,
    '  a sort list item of '(a,the)' will tell the sorting method to that leading 'a' and 'the' should
    '  not be considered part of the sort. This designation will avoid having the title Apples, a Bookmark
    '  for the Diner go before the title Apples, the Boom of the Gardnerian Scale which should really go
    '  before the prior.
    '  Chars to ignore are set off with these chars
    Private Const SORT_FIELD_IGNORE_START As Char = "("c
    Private Const SORT_FIELD_IGNORE_END As Char = ")"c

    '/ Chars to ignore are delimited by this char; the field spec = SORT_FIELD_IGNORE_DELIM
    Private Const SORT_FIELD_IGNORE_DELIM As Char = ","c

    '/ The entries collection for multiple entry types is specified with an index > 0
    '  If the value is 0 or a negative number, it is to collectively sort the collecion
    Private Const SORT_CLTN_RECORD_IDX As Int16 = 0

    '/ This char is used as a delimeter for a sort field spec. A field spec can be either
    '  a property of a collection of data objects, or a specific property of an element of the collection.
    '  Field Spec for Collections:                         collectionName
    '  Field Spec for Multi-Entry Collections:             collectionName\propertyName
    Private Const SORT_CLTN_PROP_DELIM As Char = "\"c


    '/ The spec for sorting the list alphabetically uses this tag + a generic spec
    Private Const SORT_ORDER_ALPHA_TAG As String = "ALPHA"

    '/ The spec for sorting the list in the order found in the record uses this tag
    Private Const SORT_ORDER_INDEX_TAG As String = "INDEX"

    '/ THe base specs for sorting the list in ascending or descending order
    Private Const SORT_ORDER_ACCENDING As String = "ASC"
    Private Const SORT_ORDER_DECENDING As String = "DESC"

    '/ Delimeter for the month abbreviations list
    Private Const MONTH_ABBR_DELIM As String = "|"


    '/ A date string can carry the format it is to be converted to:
    '  The front part is the date string to be converted
    '  The last part is the format of the date (MM/DD/YYYY, MM-MM/YYYY, etc.)
    Private Const DATESTRING_TO_FORMAT_DELIM As Char = "|"c

    '/ The object properties that hold the data to be plugged into a bibliography entry
    '  are delimited with this char.
    Private Const FIELD_SPECIFIER_DELIM As String = "|"


    '/ This mark designates that an element in a string is not included in a Bibliography entry
    '  if specific conditions; specified along with the character with which it is delimited  are met.
    Private Const EXCLUSIONARY_SPEC_START As String = "ES("

    '/ Closure marker for the exclusionary spec array
    Private Const EXCLUSIONARY_SPEC_END As Char = ")"c

    Private Const EXCLUSIONARY_SPEC_DELIM As Char = ","c


    '/ The elements of the data object to include in the output string while formatting an
    '  entry are set off with these markers:
    '  {field} or {field[formatter]}
    Private Const LAYOUT_FIELD_START As Char = "{"c
    Private Const LAYOUT_FIELD_END As Char = "}"c

    '/ This char is used to specify a condition for field manipulation. (E.g.  this field is preceeded
    '  by 2 spaces when it is concatenated to the other field values. )
    '   {field[formatter]:formatCtxSpec}
    Private Const LAYOUT_FIELD_COND_DELIM As Char = ":"c

    '/ The spec for a custom output format needs conditional arguments; the start of the spec is
    '  indicated witgh thge LAYOUT_COND_ARGS_START char and then closed with the LAYOUT_COND_ARGS_STOP char.
    '  The arguments are delimited with the LAYOUT_COND_ARGS_DELIM.
    '  {field[formatter:conditionSpecification]}
    Private Const LAYOUT_COND_ARGS_START As Char = "["c
    Private Const LAYOUT_COND_ARGS_STOP As Char = "]"c

    '/ Conditional arguments are delimited using this character - | - symbol 
    Private Const LAYOUT_COND_ARGS_DELIM As Char = "|"c

    Private Const LAYOUT_ATTRIBUTE_KEY_DELIM As Char = "|"c

    '/ A collection layout is delimited in the same way.
    Private Const COLLECTION_LAYOUT_SPEC_COND_DELIM As Char = "~"c

    '/ When a layout string uses this symbol in place of an actual field name, that sub-string will be
    '  replaced by the array of authors found by the data formatting code.
    Private Const AUTHORS_FIELD_ID As String = "*AUTHORS*"

    '/ When a layout string uses this symbol in place of an actual field name, that sub-string will be
    '  replaced by the array of editors found by the data formatting code.
    Private Const EDITORS_FIELD_ID As String = "*EDITORS*"

    ''' <summary>
    ''' Appended to the required-fields string of entries that are APA partial references, so that
    ''' separate layouts can be chosen for them.
    ''' </summary>
    Private Const PARTIAL_REF_FLAG As String = "*PARTIALREF*"

    ''' <summary>
    ''' A format file with this Version is treated as development-only and skipped by LoadFormat
    ''' while _suppressDevelopmentFormats is True.
    ''' </summary>
    Private Const DEVELOPMENT_FORMAT_VERSION As String = "0.0.0"

#End Region

#Region "Bibliography Formatter / Outputter Configuration Class"

    ''' <summary>
    ''' Formats each BibliographyResourceContainer of an entry with a layout chosen by resource
    ''' type, container number and the required-fields string. The results are joined in container
    ''' order.
    ''' </summary>
    Private Class ContainersSectionFormatter
        Inherits BibliographySectionFormatterBase

#Region "Const Declarations"
        ''' <summary>
        ''' Separator between the parts of a layout key, as in 'TYPE:~:1:~:*AUTHORS*', where TYPE is
        ''' the upper-cased resource type. SupportedResourceTypes cuts keys at its first occurrence,
        ''' so a resource type must not contain it.
        ''' </summary>
        Private Const LAYOUT_RES_TO_CONT_DELIM As String = ":~:"
#End Region

#Region "Private Variables"
        Private _maxContainers As Short
        Private _containerFieldData As Dictionary(Of String, String)
        Private _containerFieldNames As List(Of String)
        Private _containerLayoutSpecifiers As Dictionary(Of String, String)
#End Region

#Region "Constructor(s)"
        Public Sub New()
            ' One container unless the Containers node sets MaxAllowed. In this file the value is
            ' only read through MaxContainers.
            _maxContainers = 1
            _containerFieldData = New Dictionary(Of String, String)
            _containerLayoutSpecifiers = New Dictionary(Of String, String)
        End Sub
#End Region

#Region "Public Properties"
        Public ReadOnly Property Ready() As Boolean
            Get
                ' Both a field list and at least one layout are required. Otherwise
                ' FormatBibliography skips container formatting, and an entry without container
                ' output is dropped.
                Return _containerFieldData.Count > 0 AndAlso _containerLayoutSpecifiers.Count > 0
            End Get
        End Property

        Public ReadOnly Property MaxContainers() As Int16
            Get
                Return _maxContainers
            End Get
        End Property

        Public ReadOnly Property SupportedResourceTypes() As List(Of String)
            Get
                Dim supportedTypes As List(Of String) = New List(Of String)(_containerLayoutSpecifiers.Count)

                For Each key As String In _containerLayoutSpecifiers.Keys
                    ' The resource type is everything before the first ':~:'. Several layouts can
                    ' share one type, so duplicates are skipped.
                    key = key.Substring(0, key.IndexOf(LAYOUT_RES_TO_CONT_DELIM))

                    If supportedTypes.Contains(key) Then
                        Continue For
                    Else
                        supportedTypes.Add(key)
                    End If
                Next

                Return supportedTypes
            End Get
        End Property

#End Region

#Region "Public Methods"
        Public Sub LoadFormatter(containersNode As XmlNode)
            If containersNode Is Nothing Then Throw New ArgumentException("The containers XML Node cannot be null.", "containersNode")

            Dim containersAttribute As XmlNode = containersNode.Attributes.GetNamedItem("MaxAllowed")
            ' Short.Parse throws FormatException or OverflowException for text that is not a
            ' 16-bit integer.
            If Not containersAttribute Is Nothing Then _maxContainers = Short.Parse(containersAttribute.InnerText)
            containersAttribute = Nothing

            Dim containerFieldNode As XmlNode = containersNode.SelectSingleNode("Container/Properties")
            If Not containerFieldNode Is Nothing Then LoadFieldData(containerFieldNode.InnerText, _containerFieldData)
            containerFieldNode = Nothing

            Dim containerLayoutNode As XmlNode = containersNode.SelectSingleNode("Container/Layouts")
            If Not containerLayoutNode Is Nothing Then LoadLayouts(containerLayoutNode, _containerLayoutSpecifiers)
            containerLayoutNode = Nothing
        End Sub

        Private Sub LoadLayouts(ByRef layoutsNode As XmlNode, ByRef layoutSpecifiers As Dictionary(Of String, String))
            If layoutsNode Is Nothing Then Throw New ArgumentException("The layouts node cannot be null.", "layoutsNode")
            If layoutSpecifiers Is Nothing Then Throw New ArgumentException("The layous specifiers map cannot be null.", "layoutSpecifiers")

            layoutSpecifiers.Clear()

            Dim layoutNodes As XmlNodeList = layoutsNode.ChildNodes

            If Not layoutNodes Is Nothing AndAlso layoutNodes.Count > 0 Then

                For Each layout As XmlNode In layoutNodes
                    If layout.NodeType = XmlNodeType.Comment Then Continue For

                    '/ Make sure we can identify this layout specifier's associated resource type
                    Dim containerTypeNode As XmlNode = layout.Attributes.GetNamedItem("ResourceType")
                    If containerTypeNode Is Nothing Then
                        Throw New InvalidDataException("The container layout must specify the resource type using a 'ResourceType' attribute")
                    End If

                    ' Upper-cased to match container.ResourceType.ToString.ToUpper in
                    ' GetLayoutSpecification. Container and Required are only trimmed, so their
                    ' case and part order must match the string FormatContainers builds.
                    Dim containerTypeName As String = containerTypeNode.InnerText.Trim.ToUpper

                    '/ Next, get the container index for this 
                    Dim containerIndexNode As XmlNode = layout.Attributes.GetNamedItem("Container")
                    ' Layouts without a Container attribute are keyed under container 0.
                    Dim containterIndex As String = If(containerIndexNode Is Nothing, "0", containerIndexNode.InnerText.Trim)
                    containerIndexNode = Nothing

                    '/ And finally get the required fields which define if this layout should
                    '  be used in preparing the bibliography entry. If neither author nor editors are
                    '  specified as required, then this layout is the default for the resource type
                    '  Format:    [required fields (AUTHOR, EDITOR, AUTHOR&EDITOR)]
                    Dim requiredFields As String = String.Empty
                    Dim requiredFieldsNode As XmlNode = layout.Attributes.GetNamedItem("Required")
                    If Not requiredFieldsNode Is Nothing Then requiredFields = requiredFieldsNode.InnerText.Trim

                    Dim layoutKey As String = GenerateLayoutSpecificationKey(containerTypeName, containterIndex, requiredFields)
                    ' A later layout with the same key replaces the earlier one.
                    If Not layoutSpecifiers.ContainsKey(layoutKey) Then layoutSpecifiers.Add(layoutKey, Nothing)
                    layoutSpecifiers(layoutKey) = layout.InnerText

                Next 'For Each layout As XmlNode

            End If 'If not Nothing
        End Sub

        Public Function FormatContainers(data As BibliographyEntry, authorText As String, editorText As String) As String
            If data Is Nothing Then Throw New ArgumentException("The bibliography data cannot be null.", "data")

            ' No containers means no output, and FormatBibliography then leaves the entry out.
            If data.Containers.Count = 0 Then Return String.Empty

            '/ Make sure we have at least an empty "initialized" string variable for authors
            If authorText Is Nothing Then authorText = String.Empty
            If editorText Is Nothing Then editorText = String.Empty

            Dim containers As New List(Of String)

            Dim entryOutput As String = String.Empty

            '/ Step through all containers in the bibliography entry data
            For Each container As BibliographyResourceContainer In data.Containers
                '/ Clone the object property field data collection to hold the field data for this container
                Dim containerData As Dictionary(Of String, String) = New Dictionary(Of String, String)(_containerFieldData)
                ' The copied map leaves _containerFieldData unchanged between containers and
                ' entries. Values are read by name from the public instance properties of the
                ' container's runtime type.
                Dim containerType As Type = container.GetType  'This is used to get the property values at runtime.

                '/ Load this data collection with this container's field data
                Dim fieldNameList As List(Of String) = New List(Of String)(containerData.Keys)

                ' The keys are copied because assigning containerData(fieldName) while enumerating
                ' containerData.Keys throws InvalidOperationException on .NET Framework.
                For Each fieldName As String In fieldNameList
                    '/ Reset this field's data
                    containerData(fieldName) = String.Empty

                    '/ If we have an author's layout, save the aurhor string (authors or editors)
                    If fieldName.Equals(AUTHORS_FIELD_ID) OrElse fieldName.Equals(EDITORS_FIELD_ID) Then
                        ' These two names stand for the author and editor strings passed in, not
                        ' for container properties.
                        containerData(fieldName) = If(fieldName.Equals(AUTHORS_FIELD_ID), authorText, editorText)
                        Continue For
                    End If

                    ' Field names must match public instance property names exactly, case
                    ' included. A name with no such property stays empty.
                    Dim fieldProp As Reflection.PropertyInfo = containerType.GetProperty(fieldName, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public)

                    If Not fieldProp Is Nothing Then
                        '/ Get a display-friendly version of this data from this container
                        containerData(fieldName) = fieldProp.GetValue(container, Reflection.BindingFlags.GetProperty, Nothing, Nothing, Nothing)
                    End If

                Next 'For Each fielName As String In fieldNameList

                '/ Now, to find the appropriate layout for this container, we need to check the number of
                '  authors and editors associated with this resource and generate the container's
                '  'required layout' string
                Dim requiredLayout As String = String.Format("{0}{1}{2}",
                                                            If(data.HasAuthors, AUTHORS_FIELD_ID, String.Empty),
                                                            If(data.HasAuthors AndAlso data.HasEditors, "|", String.Empty),
                                                            If(data.HasEditors, EDITORS_FIELD_ID, String.Empty))

                '  and we need to check for a partial reference flag:
                If data.EntryIsAnAPAPartialReference Then
                    ' Example: an entry with authors and editors that is a partial reference gives
                    ' '*AUTHORS*|*EDITORS*|*PARTIALREF*'. A partial reference with neither gives
                    ' '*PARTIALREF*'.
                    requiredLayout = String.Format("{0}{1}{2}",
                                                   requiredLayout,
                                                   If(String.IsNullOrEmpty(requiredLayout), String.Empty, "|"),
                                                   PARTIAL_REF_FLAG)
                End If

                ' Falls back to the layout registered with no Required value for the same type and
                ' container number.
                Dim layoutSpecification As String = GetLayoutSpecification(container, _containerLayoutSpecifiers, requiredLayout)

                '/ If there's no layout specification, this has to be a mistake in the data, so skip this container
                If String.IsNullOrEmpty(layoutSpecification) Then Continue For

                '/ Once retrieved, describe the format for the elements of the containerData collection
                Dim containerFieldNames As List(Of String) = Nothing
                ' containerFieldNames receives the field names in the placeholder order of
                ' layoutFormat.
                Dim layoutFormat As String = GenerateLayoutFormat(layoutSpecification, containerData, containerFieldNames)

                '/ Format the container data and save it for later processing
                containers.Add(FormatData(containerFieldNames, containerData, layoutFormat))
            Next 'For Each Container As BibliographyResourceContainer In entry.Containers

            '/ With containers output results, roll them all into a single string
            Return FormatCollectionOutput(containers, "{0}{1}")
        End Function


        Private Function FormatCollectionOutput(ByRef containers As List(Of String), ByRef layoutSpecifier As String) As String
            Dim Output As String = String.Empty

            Dim containerCount As Int16 = containers.Count - 1
            '/ Step through the collection of containers data and join each container data string. 
            For idx As Int16 = 0 To containerCount
                ' Container texts are passed as arguments, not as format text, so braces inside
                ' them are not read as placeholders. The texts are joined in order with nothing
                ' between them.
                Output = String.Format(layoutSpecifier, Output, containers(idx))
            Next 'For collectionIdx As Int16 = 0 To collectionCount

            Return Output
        End Function


        ''' <summary>
        ''' Returns the layout specification that matches the resource type and container information of the passed container object
        ''' </summary>
        ''' <param name="container"></param>
        ''' <param name="layoutSpecifiers"></param>
        ''' <param name="required">
        ''' The required elements for this layout specifier. Only one AUTHORS and one EDITORS string can be present in this parameter.
        ''' If no layout matches the required elements, the layout specified without required elements is used.
        ''' </param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function GetLayoutSpecification(ByRef container As BibliographyResourceContainer, ByRef layoutSpecifiers As Dictionary(Of String, String), ByRef [required] As String) As String
            If container Is Nothing Then Throw New ArgumentException("The container object cannot be null.", "container")
            If layoutSpecifiers Is Nothing Then Throw New ArgumentException("The layout specifiers collection cannot be null.", "layoutSpecifiers")

            If layoutSpecifiers.Count = 0 Then Return String.Empty

            ' The exact required string is tried first, then the same type and container number
            ' with an empty required string.
            Dim containerLayoutKey As String = GenerateLayoutSpecificationKey(container.ResourceType.ToString.ToUpper,
                                                                              container.ContainerNumber.ToString,
                                                                              [required])

            If layoutSpecifiers.ContainsKey(containerLayoutKey) Then
                Return layoutSpecifiers(containerLayoutKey)
            Else
                containerLayoutKey = GenerateLayoutSpecificationKey(container.ResourceType.ToString.ToUpper,
                                                                    container.ContainerNumber.ToString,
                                                                    String.Empty)
                If layoutSpecifiers.ContainsKey(containerLayoutKey) Then
                    Return layoutSpecifiers(containerLayoutKey)
                End If
            End If

            Return String.Empty
        End Function

        ''' <summary>
        ''' Example: ('TYPE', '2', '*AUTHORS*') gives 'TYPE:~:2:~:*AUTHORS*'. An empty required
        ''' string leaves the key ending in ':~:'.
        ''' </summary>
        Private Function GenerateLayoutSpecificationKey(ByVal resourceType As String,
                                                        ByVal containerIndex As String,
                                                        ByVal [required] As String) As String
            '/ Combine the selectors for the layout specifier
            Return String.Format("{1}{0}{2}{0}{3}", LAYOUT_RES_TO_CONT_DELIM, resourceType, containerIndex, [required])
        End Function
#End Region

    End Class

    ''' <summary>
    ''' Formats author or editor lists. Each person is laid out with a layout picked by position and
    ''' by which name lists the entry has. The results are then joined by the collection layout or
    ''' cut to an et al. form.
    ''' </summary>
    Private Class AuthorsSectionFormatter
        Inherits BibliographySectionFormatterBase

#Region "Const Declarations"
        '/ The default author layout specifier is stored in the auhorLayoutSpecifiers collection
        '  using this usage index (lower than both)
        Private Const DEFAULT_AUTHOR_LAYOUT_SPEC_INDEX As Int16 = -1
#End Region

#Region "Private Variables"
        ''' <summary>
        ''' When True and the editors text is not empty, FormatBibliography passes that text in the
        ''' authors slot and empties the editors slot.
        ''' </summary>
        Private _useEditorsOverAuthors As Boolean

        '/ The array of data items that will be displayed for each data item in the
        '  BibliographyData and the layouts used to display them depending on the position
        '  of the data item in the authors list. 
        '  NOTE:
        ' Since the BibliographyData item might not have the same structure depending on how
        '  the formatting of the enclosing resource is designed, an author is
        '  considered to be a generic data item with a variable number of data fields that
        '  are specified at runtime by the format file.
        Private _authorFieldData As Dictionary(Of String, String)
        Private _authorFieldNames As List(Of String)

        ' arrys of the above data collection are bound to the authorFieldData and use the following
        '  key:  [usageIndex] or [usedFor]|[required]  or[usageIndex]|[usedFor]|[required]
        Private _authorLayoutSpecifiers As Dictionary(Of String, String)

        '/ The following layouts are for multi-author, multi-editors collections
        Private _etAlLayout As String
        Private _editorsLayout As String
        Private _collectionLayoutSpecifier As String
        Private _collectionLayoutFormat As String

#End Region

#Region "Constructor(s)"
        Public Sub New()
            _useEditorsOverAuthors = False
            _authorFieldData = New Dictionary(Of String, String)
            _authorLayoutSpecifiers = New Dictionary(Of String, String)
            ' These defaults apply when the format file has no EtAlLayout or CollectionLayout
            ' node. {0} is the first formatted name.
            _etAlLayout = "{0}, et al."
            _editorsLayout = String.Empty
            _collectionLayoutSpecifier = "{0}~{#}~[, |, & ]"
            _collectionLayoutFormat = String.Empty
        End Sub
#End Region

#Region "Public Properties"
        Public ReadOnly Property Ready() As Boolean
            Get
                Return _authorFieldData.Count > 0 AndAlso _authorLayoutSpecifiers.Count > 0
            End Get
        End Property

        Public ReadOnly Property UseEditorsOverAuthors() As Boolean
            Get
                Return _useEditorsOverAuthors
            End Get
        End Property

#End Region

#Region "Public Methods"
        Public Sub LoadFormatter(authorsNode As XmlNode)
            If authorsNode Is Nothing Then Throw New ArgumentException("The authors XML node cannot be null.")

            Dim attribNode As XmlNode = authorsNode.Attributes.GetNamedItem("UseEditorsOverAuthors")
            ' Boolean.Parse accepts only 'True' or 'False', in any case. Other text throws
            ' FormatException.
            If Not attribNode Is Nothing Then _useEditorsOverAuthors = Boolean.Parse(attribNode.InnerText)
            attribNode = Nothing

            Dim ncNode As XmlNode = authorsNode.SelectSingleNode("EtAlLayout")
            If Not ncNode Is Nothing Then _etAlLayout = ncNode.InnerText
            ncNode = Nothing

            Dim editorsNode As XmlNode = authorsNode.SelectSingleNode("EditorsLayout")
            If Not editorsNode Is Nothing Then _editorsLayout = editorsNode.InnerText
            editorsNode = Nothing

            Dim clnode As XmlNode = authorsNode.SelectSingleNode("CollectionLayout")
            If Not clnode Is Nothing Then _collectionLayoutSpecifier = clnode.InnerText
            clnode = Nothing

            Dim authorFieldNode As XmlNode = authorsNode.SelectSingleNode("Author/Properties")
            If Not authorFieldNode Is Nothing Then LoadFieldData(authorFieldNode.InnerText, _authorFieldData)
            authorFieldNode = Nothing

            Dim authorLayoutNode As XmlNode = authorsNode.SelectSingleNode("Author/Layouts")
            If Not authorLayoutNode Is Nothing Then LoadLayouts(authorLayoutNode, _authorLayoutSpecifiers)
            authorLayoutNode = Nothing

        End Sub

        ''' <summary>
        ''' Formats a string of author names, properly punctuated and in standard &amp;/and style
        ''' </summary>
        ''' <param name="data"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function FormatAuthors(data As BibliographyEntry, Optional formatEditors As Boolean = False) As String

            If data Is Nothing Then Throw New ArgumentException("The bibliography data cannot be null.", "data")
            ' Returns early only when the entry has no authors and no editors at all. An empty
            ' chosen list returns empty at the later Count check.
            If data.AuthorsAndEditors.Count = 0 Then Return String.Empty

            ' GenerateCollectionLayoutFormat receives this string ByRef through
            ' FormatCollectionOutput and cuts off its last '~' segment. A local copy is passed for
            ' that reason: handing over _collectionLayoutSpecifier itself would shorten the stored
            ' specifier for every later entry.
            Dim authorsCollectionLayoutSpecifier As String = _collectionLayoutSpecifier

            Dim authors As New List(Of String)

            '/ First step through the authors list and generate the individual author strings.
            Dim authorList As List(Of BibliographyAuthorData) = If(formatEditors, data.Editors, data.Authors)
            Dim authorIdx As Int16

            ' We have to handle editors separately. 
            For authorIdx = 0 To authorList.Count - 1
                Dim author As BibliographyAuthorData = authorList(authorIdx)
                Dim authType As Type = author.GetType

                '/ When using an author in this collection, use its fieldData as the layoutFieldData.
                '  formatEditors = True means the entire collection is of editors wheras
                '  formatEditors = False means the expected collection is authors.
                '/ Load this data collection with this author's field data
                Dim fieldNameList As List(Of String) = New List(Of String)(_authorFieldData.Keys)
                ' The keys are copied because writing _authorFieldData while enumerating its Keys
                ' throws InvalidOperationException on .NET Framework. Only fields with a matching
                ' public property are rewritten.
                For Each fieldName As String In fieldNameList

                    Dim authProp As Reflection.PropertyInfo = authType.GetProperty(fieldName, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public)

                    If Not authProp Is Nothing Then
                        '/ Reset this field's data and get a display-friendly version of this data from this author
                        _authorFieldData(fieldName) = String.Empty
                        _authorFieldData(fieldName) = authProp.GetValue(author, Reflection.BindingFlags.GetProperty, Nothing, Nothing, Nothing)
                    End If

                Next 'For Each fielName As String In fieldNameList

                '/ Since we can have a specifier for each iteration, get the specifier that goes
                '  with this iteration of the author data field set.
                Dim layoutSpecifier As String = GetLayoutSpecification(_authorLayoutSpecifiers, data, authorIdx, formatEditors)
                ' authorIdx is the position within the chosen list and selects the UsageIndex
                ' layout. The first name uses UsageIndex 0.
                Dim layoutFormat As String = GenerateLayoutFormat(layoutSpecifier, _authorFieldData, _authorFieldNames)
                '/ Format the author data and save it for later processing
                authors.Add(FormatData(_authorFieldNames, _authorFieldData, layoutFormat))
            Next 'For Each author As BibliographyAuthorData In data.Authors

            If authors.Count = 0 Then Return String.Empty '/ No bibliography data produced

            Dim formattedAuthors As String = String.Empty

            ' When et al. is in use and there are three or more names, only the first formatted
            ' name is kept. '{0}, et al.' turns 'Smith, J.' into 'Smith, J., et al.'. For editors
            ' a period is appended to the layout itself.
            If data.UseEtAlForMultipleAuthors AndAlso authors.Count > 2 Then
                Dim etAlLayout As String = _etAlLayout
                If formatEditors Then
                    etAlLayout += "."
                End If
                formattedAuthors = String.Format(etAlLayout, authors(0))
            Else
                formattedAuthors = FormatCollectionOutput(authors, authorsCollectionLayoutSpecifier)
                '/ We can get a dangling ", &" trailer if there are two authors...
                If data.FormatType = BibliographyEntry.BibliographyFormatType.APA AndAlso authors.Count = 2 Then
                    ' With two authors, the collection layout puts the last-item connector before
                    ' the second name, as in 'Smith, J., & Jones, K.'. For APA the comma before
                    ' '&' is dropped, giving 'Smith, J. & Jones, K.'.
                    formattedAuthors = formattedAuthors.Replace(", &", " &")
                End If
            End If

            '/ If we need to add formatting to the entire set of formatted editors names, do it here
            If formatEditors AndAlso Not String.IsNullOrEmpty(_editorsLayout) Then

                '/ Add an editors format blurb here:
                '  one editor:       ed. or edited by
                '  two or more:      eds. or edited by
                Dim layouts() As String = _editorsLayout.Split(LAYOUT_COND_ARGS_DELIM)
                If layouts.Count > 0 Then
                    Dim layoutFormat As String = String.Empty

                    ' The first '|' segment is for one editor and the second for two or more. For
                    ' example, '{0} (Ed.)|{0} (Eds.)' wraps two editors as 'A & B (Eds.)'. A
                    ' layout with no '|' serves every count.
                    If authorList.Count = 1 OrElse layouts.Count = 1 Then
                        ' The first layout is for a single editor
                        layoutFormat = layouts(0)
                    Else
                        layoutFormat = If(authorList.Count > 1, layouts(1), layouts(0))
                    End If
                    formattedAuthors = String.Format(layoutFormat, formattedAuthors)
                End If
            End If

            Return formattedAuthors

        End Function

        Private Sub LoadLayouts(ByRef layoutsNode As XmlNode, ByRef layoutSpecifiers As Dictionary(Of String, String))
            If layoutsNode Is Nothing Then Throw New ArgumentException("The layouts node cannot be null.", "layoutsNode")
            If layoutSpecifiers Is Nothing Then Throw New ArgumentException("The layous specifiers map cannot be null.", "layoutSpecifiers")

            layoutSpecifiers.Clear()

            Dim layoutNodes As XmlNodeList = layoutsNode.ChildNodes

            If Not layoutNodes Is Nothing AndAlso layoutNodes.Count > 0 Then

                For Each layout As XmlNode In layoutNodes

                    If layout.NodeType = XmlNodeType.Comment Then Continue For

                    '/ All of the following selectors are optional in the format file and
                    '  specify which layouts should be used for each author depending on 
                    '  the number of authors and editors, whether or not we're performing
                    '  an APA partial reference entry, etc.

                    Dim usageIndex As Int16 = DEFAULT_AUTHOR_LAYOUT_SPEC_INDEX
                    ' UsageIndex is optional. Without it, the layout is stored under the default
                    ' index -1, which applies to any position without a layout of its own. Text
                    ' that is not a 16-bit integer throws InvalidDataException.
                    Dim usgIdxNode As XmlNode = layout.Attributes.GetNamedItem("UsageIndex")
                    If Not usgIdxNode Is Nothing Then
                        If Not Int16.TryParse(usgIdxNode.InnerText.Trim, usageIndex) Then
                            Throw New InvalidDataException("The author layout specifier format is invalid - if an index is specified, it must be an integer.")
                        End If
                    End If
                    usgIdxNode = Nothing

                    Dim usedFor As String = String.Empty
                    Dim usedForNode As XmlNode = layout.Attributes.GetNamedItem("UsedFor")
                    If Not usedForNode Is Nothing Then usedFor = usedForNode.InnerText.Trim
                    usedForNode = Nothing

                    Dim required As String = String.Empty
                    Dim requiredNode As XmlNode = layout.Attributes.GetNamedItem("Required")
                    If Not requiredNode Is Nothing Then required = requiredNode.InnerText.Trim
                    requiredNode = Nothing

                    ' A later layout with the same key replaces the earlier one.
                    Dim layoutKey As String = GenerateLayoutSpecificationKey(usageIndex, usedFor, required)
                    If Not layoutSpecifiers.ContainsKey(layoutKey) Then layoutSpecifiers.Add(layoutKey, Nothing)
                    layoutSpecifiers(layoutKey) = layout.InnerText
                Next 'For Each layout As XmlNode

            End If

            ' A Layouts node with no non-comment children leaves the map empty and throws here,
            ' because the lookups need at least one layout.
            If layoutSpecifiers.Count = 0 Then
                Throw New InvalidDataException("There must be at least one layout specifier for author data.")
            End If

            ' The default key is '-1'. When no layout came without attributes, an existing layout
            ' is copied under it so the last fallback in GetLayoutSpecification always finds one.
            Dim defaultLayoutKey As String = GenerateLayoutSpecificationKey(DEFAULT_AUTHOR_LAYOUT_SPEC_INDEX, String.Empty, String.Empty)
            If Not layoutSpecifiers.ContainsKey(defaultLayoutKey) Then
                '/ Add the first layoutSpec
                layoutSpecifiers.Add(defaultLayoutKey, layoutSpecifiers(layoutSpecifiers.Keys(0)))
            End If
        End Sub

        Private Function GenerateLayoutSpecificationKey(ByVal usageIndex As Int16, ByVal usedFor As String, ByVal required As String) As String

            '/ Combine the selectors for the layout specifier
            Dim usageSpec As String = String.Format("{0}{1}{2}", usedFor, If(Not String.IsNullOrEmpty(usedFor) AndAlso Not String.IsNullOrEmpty(required), "|", String.Empty), required)

            ' Example: (0, '*EDITORS*', '*AUTHORS*|*EDITORS*') gives
            ' '0|*EDITORS*|*AUTHORS*|*EDITORS*', and (-1, '', '') gives '-1'. Empty parts drop
            ' their separators, so UsedFor alone and Required alone can produce the same key.
            Return String.Format("{0}{1}{2}", usageIndex, If(String.IsNullOrEmpty(usageSpec) = False, "|", String.Empty), usageSpec)

        End Function

        ''' <summary>
        ''' LoadLayouts always adds the '-1' key. A count of one therefore means the only layout is
        ''' the default one, and it is used for every position.
        ''' </summary>
        Private Function GetLayoutSpecification(ByRef layoutSpecifiers As Dictionary(Of String, String), ByRef data As BibliographyEntry, ByRef dataItemIndex As Int16, ByRef formatEditors As Boolean) As String
            '/ If we don't have multiple layout specifiers, pick the first
            If _authorLayoutSpecifiers.Count = 1 Then Return _authorLayoutSpecifiers.Values(0)
            '/ This is the elements we will use to generate the data selector for
            '  the entry's author infrmation. We have to consider the following data conditions;
            '      #Authors > 0, #Editors > 0, #Authors > 0 & #Editors > 0,
            '      PARTIAL_REF_FLAG present
            Dim selectorFor As String = If(formatEditors, EDITORS_FIELD_ID, AUTHORS_FIELD_ID)
            Dim hasAuthors As Boolean = data.Authors.Count > 0
            Dim hasEditors As Boolean = data.Editors.Count > 0

            '  The required sting combination is similar to the container
            Dim required As String = String.Format("{0}{1}{2}",
                                                   If(hasAuthors, AUTHORS_FIELD_ID, String.Empty),
                                                   If(hasAuthors AndAlso hasEditors, "|", String.Empty),
                                                   If(hasEditors, EDITORS_FIELD_ID, String.Empty))
            If data.EntryIsAnAPAPartialReference Then required = String.Format("{0}{1}{2}", required, "|"c, PARTIAL_REF_FLAG)

            '/ Create a collectio of keys to command in descending order
            Dim layoutKeys As List(Of String) = New List(Of String)(9)
            ' Keys are tried from most to least specific: this position with UsedFor and Required,
            ' then with Required only, then with UsedFor only, then the bare position. The same
            ' four are then tried for the default -1. The first key present wins.
            layoutKeys.Add(GenerateLayoutSpecificationKey(dataItemIndex, selectorFor, required))
            layoutKeys.Add(GenerateLayoutSpecificationKey(dataItemIndex, String.Empty, required))
            layoutKeys.Add(GenerateLayoutSpecificationKey(dataItemIndex, selectorFor, String.Empty))
            layoutKeys.Add(GenerateLayoutSpecificationKey(dataItemIndex, String.Empty, String.Empty))
            layoutKeys.Add(GenerateLayoutSpecificationKey(DEFAULT_AUTHOR_LAYOUT_SPEC_INDEX, selectorFor, required))
            layoutKeys.Add(GenerateLayoutSpecificationKey(DEFAULT_AUTHOR_LAYOUT_SPEC_INDEX, String.Empty, required))
            layoutKeys.Add(GenerateLayoutSpecificationKey(DEFAULT_AUTHOR_LAYOUT_SPEC_INDEX, selectorFor, String.Empty))
            layoutKeys.Add(GenerateLayoutSpecificationKey(DEFAULT_AUTHOR_LAYOUT_SPEC_INDEX, String.Empty, String.Empty))

            For Each layoutKey As String In layoutKeys
                If layoutSpecifiers.ContainsKey(layoutKey) Then Return layoutSpecifiers(layoutKey)
            Next

            Return "NO AUTHOR LAYOUT FOUND"
        End Function

        Private Function FormatCollectionOutput(ByRef authors As List(Of String), ByRef layoutSpecifier As String) As String
            If authors.Count = 0 Then Return String.Empty
            ' The collection specifier must not be empty, and it must contain a '~' for
            ' GenerateCollectionLayoutFormat.
            If String.IsNullOrEmpty(layoutSpecifier) Then Throw New ArgumentException("The collection layout specifier cannot be empty.", "layoutSpecifier")

            Dim output As String = String.Empty

            Dim collectionLayout As String = GenerateCollectionLayoutFormat(layoutSpecifier, authors.Count)
            '/ I don't use the local FormatData method here because the format specifier is passed in
            '  (as opposed to generating it within the method)
            Dim outputFormatter As IFormatProvider = New BibliographyOutputFormatter
            ' Names are passed as arguments and placed by the generated {i} placeholders. A layout
            ' with fewer placeholders than names leaves the extra names out without error.
            output = String.Format(outputFormatter, collectionLayout, authors.ToArray)

            Return output.Trim
        End Function
#End Region

    End Class

    Partial Private Class BibliographySectionFormatterBase

#Region "Poperties"
        ''' <summary>
        ''' Keyed first by date form, such as 'MM/DD/YYYY', and then by date-string length. Each
        ''' value is a .NET date pattern, or for the range forms a pattern of M1, M2, D1, D2, YYYS
        ''' and YYYE parts.
        ''' </summary>
        Public Property DateFormats As Dictionary(Of String, Dictionary(Of Int16, String))
        Public Property MonthAbbreviations As String
#End Region

#Region "Protected Methods"
        ''' <summary>
        ''' Creates a layout specifier that can be used to decompose string container for field values when
        ''' formatting the output of a single resource, author, editor or other bibliography data object that is
        ''' composed of multiple components.
        ''' </summary>
        ''' <param name="layoutSpecifier">
        ''' The specifier for a structure of the form: {field[:format]}
        ''' </param>
        ''' <param name="fieldData">
        ''' The field data dictionary that will be used in the string.format method that eventually formats data for display
        ''' </param>
        ''' <param name="fieldNames">
        ''' The list of values to be inserted into the output string.
        ''' </param>
        ''' <returns></returns>
        ''' <remarks>
        ''' Method can handle specifiers for a simple data element, e.g. {Language}, with format spec against a complex one: {FirstName:CS[.]}
        ''' </remarks>
        Protected Function GenerateLayoutFormat(ByRef layoutSpecifier As String, ByRef fieldData As Dictionary(Of String, String), ByRef fieldNames As List(Of String)) As String
            If String.IsNullOrEmpty(layoutSpecifier) Then Throw New ArgumentException("The layout specifier cannot be empty.", "layoutSpecifier")
            If fieldData Is Nothing Then Throw New ArgumentException("The field data object cannot be null.", "fieldData")

            '/ If we have previous fieldNames data, remove it
            If Not fieldNames Is Nothing Then
                ' fieldNames is ByRef. The caller's variable receives a new list, and the list
                ' passed in is emptied first.
                fieldNames.Clear()
                fieldNames = Nothing
            End If

            ' Example: with Properties 'FirstName|LastName' and the layout '{LastName},
            ' {FirstName:LS[1]}.', fieldNames becomes [FirstName, LastName] and the result is
            ' '{1}, {0:LS[1]}.'. Indices follow the enumeration order of the fieldData keys, not
            ' the order in the layout. Keys the layout never names are left out.
            fieldNames = New List(Of String)(fieldData.Keys.Count)

            '/ We need to correct the data collection used to insert the string values into the
            '  layoutSpecififier data. The collection of replacement strings MUST be a sequential
            '  collection {0}, {1} etc. So, first make a list of all the field names we have data for in this layout.
            For Each keyValue As String In fieldData.Keys

                '/ Figure out where this field name is in the layout specifier
                Dim idx As Integer = layoutSpecifier.IndexOf(keyValue)

                While idx >= 0
                    '/ Look for the next field layout closure
                    Dim eos As Integer = layoutSpecifier.IndexOf(LAYOUT_FIELD_END, idx)

                    '/ Look for the index of an optional formatting or extractor specifier for this field
                    Dim eosf As Integer = layoutSpecifier.IndexOf(LAYOUT_FIELD_COND_DELIM, idx)
                    ' A ':' ends the name only when it comes before the next '}'. So '{Date:DT}'
                    ' and '{Date}: x' both yield the name 'Date'.
                    eos = If(eosf > 0 AndAlso eosf < eos, eosf, eos)

                    '/ If there's a match
                    If keyValue.Equals(layoutSpecifier.Substring(idx, eos - idx)) Then
                        '/ Add this field name to the ordered list and set the While loop exit condition
                        fieldNames.Add(keyValue)
                        idx = -1 '/ Stop the looping
                    Else
                        ' The key matched only part of other text here, so the search continues
                        ' past this position.
                        idx = layoutSpecifier.IndexOf(keyValue, idx + 1)

                    End If
                End While
            Next 'For each keyValue As String In fieldData.Keys

            '/ Now, strip out the data field names from the layout specifier and replace them with a
            '  sequential numeric index that the string.format methoc can use.
            Dim formatSpec As String = layoutSpecifier

            For idx As Integer = 0 To fieldNames.Count - 1
                Dim arg As String = LAYOUT_FIELD_START + fieldNames(idx) + LAYOUT_FIELD_END
                Dim replArg As String = LAYOUT_FIELD_START + idx.ToString + LAYOUT_FIELD_END

                '/ Step through this code twice changing out the possible closing marker
                For ctr As Int16 = 0 To 1
                    Dim rIdx As Int32 = formatSpec.IndexOf(arg)

                    If rIdx >= 0 Then
                        '/ We have a match, so replace everything with the sequential closer
                        formatSpec = formatSpec.Replace(arg, replArg)
                        Exit For
                    End If

                    ' The second attempt looks for the field followed by a format spec, in the
                    ' form '{Name:'.
                    arg = LAYOUT_FIELD_START + fieldNames(idx) + LAYOUT_FIELD_COND_DELIM
                    replArg = LAYOUT_FIELD_START + idx.ToString + LAYOUT_FIELD_COND_DELIM
                Next
            Next '/ For idx As Int16 = 0 To fieldData.Keys.Count - 1


            ' A layout naming a field that is missing from the Properties list keeps that name
            ' inside braces. The check below throws InvalidDataException for it, rather than
            ' letting String.Format fail later with a FormatException.
            ValidateGeneratedLayoutFormat(formatSpec)

            Return formatSpec
        End Function

        ''' <summary>
        ''' Scans each '{' up to the next ':' or '}' and requires the text between them to parse as
        ''' an integer. '{{' is treated as an escaped brace and skipped. Text after a ':' is not
        ''' checked.
        ''' </summary>
        Private Sub ValidateGeneratedLayoutFormat(layout As String)
            If String.IsNullOrEmpty(layout) Then Exit Sub

            Dim indexStr As String = String.Empty
            Dim startField As Integer = -1

            For idx As Integer = 0 To layout.Length - 1
                If layout.Chars(idx).Equals(LAYOUT_FIELD_START) Then
                    '/ First, see if this starts a data field
                    If startField = -1 Then
                        startField = idx
                        Continue For
                    Else
                        '/ A field start was already set. Look to see if another start char begins
                        '  the next character (an escaped brace).
                        If startField + 1 = idx Then
                            '/ Reset startField to reset everything
                            startField = -1
                            Continue For
                        End If
                    End If

                End If

                '/ To get to this point, startField != -1 and this character is either inside the placeholder
                '  or an uninitialized numeric index.
                If startField = -1 Then Continue For
                If Not (layout.Chars(idx).Equals(LAYOUT_FIELD_COND_DELIM) _
                  OrElse layout.Chars(idx).Equals(LAYOUT_FIELD_END)) Then
                    '/ This character is not a placemnt closure, so add it to the integer placeholder field for this formatter code.
                    If Not (idx + 1 < startField) Then
                        indexStr = indexStr + layout.Chars(idx)
                    End If

                    Continue For
                End If

                '/ At this point, we have an initialized index number and found the closing formatter
                startField = -1
                Dim arg As Int32
                If Int32.TryParse(indexStr, arg) Then
                    '/ Clear the indexStr field and check for the next one
                    indexStr = String.Empty
                Else
                    Throw New InvalidDataException(String.Format("Found an invalid generated layout format - missing at least one format index : {0}", layout))
                End If

            Next 'For idx As Integer = 0 To layout.Length - 1

        End Sub

        ''' <summary>
        ''' Generates the format specifier for a collection layout string. 
        ''' </summary>
        ''' <param name="layoutSpecifier">
        ''' The layout specifier in this format: [[-]offset{field}]~collectionLayout[~collectionLayout[~collectionLayout]]~formatVals
        ''' The first set is optional and will create specific formats for different (offset-related) elements of the collection.
        ''' The second set is mandatory (1 or more) and is delimited by the '~' char
        ''' </param>
        ''' <param name="collectionItemCount"></param>
        ''' <returns>
        ''' A string that is compatible with the String.Format method to produce a collection of formatted 
        ''' data contained within a single string
        ''' </returns>
        ''' <remarks></remarks>
        Protected Function GenerateCollectionLayoutFormat(ByRef layoutSpecifier As String, ByRef collectionItemCount As Integer) As String
            Dim Output As String = String.Empty

            Dim formatVals() As String = {}

            '/ Separate the formatVal from the layoutSpecifier. The formatVals are surrounded by [] and delimited
            '  by a | symbol, in that format, they are padding specificationa and 'conditional add' marks
            Dim lastDelim As Int32 = layoutSpecifier.LastIndexOf(COLLECTION_LAYOUT_SPEC_COND_DELIM)

            ' The text after the last '~' holds the bracketed connector values, for example '[, |,
            ' & ]'. The specifier must contain at least one '~'. With none, lastDelim is -1 and
            ' the Substring on the next line throws ArgumentOutOfRangeException.
            Dim formatSpec As String = layoutSpecifier.Substring(lastDelim + 1)
            ' layoutSpecifier is ByRef, so this also shortens the caller's variable.
            layoutSpecifier = layoutSpecifier.Substring(0, lastDelim)

            Dim padVal As Int32 = 0
            ' With '[, |, & ]', formatVals becomes {", ", ", & "}. A bracket without '|' is read
            ' as a pad count instead and leaves formatVals empty, so no connectors are written.
            BibliographyOutputFormatter.DecomposeFormatSpecificationConditionalArguments(formatSpec, padVal, formatVals)

            '/ Now break this out so we can get each field specifier and properly arrange it relative
            '  to the element count. The layout specifier can specify special layouts
            '  for particular elements of the collection relative to the end of the collection (-#).
            Dim collectionSpecifier As List(Of String) = layoutSpecifier.Split(COLLECTION_LAYOUT_SPEC_COND_DELIM).ToList()

            Dim specialPositions As Dictionary(Of Int32, String) = New Dictionary(Of Int32, String)
            Dim lowerKillIdx As Int32 = -1
            Dim upperKillIdx As Int32 = -1
            Dim interimKillVal As String = String.Empty

            If collectionSpecifier Is Nothing OrElse collectionSpecifier.Count = 0 Then
                Throw New InvalidDataException("There should be at least one element specification for the authors collection layout.")
            End If

            '/ First grab the exclusionary spec at the same triim the postional specifiers from the list 
            '  We can have one special exclusionary spec for each layout in the spec.
            Dim positionalSpecs As List(Of String) = collectionSpecifier.Where(Function(e As String) e.StartsWith("-")).ToList
            Dim exclusionarySpecs As List(Of String) = collectionSpecifier.Where(Function(e As String) e.StartsWith(EXCLUSIONARY_SPEC_START)).ToList

            If positionalSpecs.Count > 0 Then
                specialPositions = New Dictionary(Of Int32, String)(positionalSpecs.Count)
                '/ Gather up the "Special Positions" layouts
                For Each spec As String In positionalSpecs
                    Dim so As Int32 = 0
                    If Int32.TryParse(spec.Substring(0, spec.IndexOf(LAYOUT_FIELD_START)), so) Then
                        ' Offsets count back from the last item. With four items, '-1{#}' is
                        ' stored under index 2 and '-0{#}' under index 3. The text before the
                        ' first '{' must parse as an integer. When the offset reaches back past
                        ' the first item, the key is negative and never matches.
                        specialPositions.Add(collectionItemCount - 1 + so, spec.Substring(spec.IndexOf(LAYOUT_FIELD_START)))
                    Else
                        Throw New InvalidDataException("The offset value for the collection layout specification must be an integer.")
                    End If

                Next
                '/ Now remove them from the layout specifier
                For idx As Int32 = collectionSpecifier.Count - 1 To 0 Step -1
                    ' Removal runs from the end so that RemoveAt does not shift indices still to
                    ' be visited.
                    If positionalSpecs.Contains(collectionSpecifier(idx)) Then collectionSpecifier.RemoveAt(idx)
                Next

            End If
            '/ Now that we have the positioned specs and the master specs, see if we
            '  have an exclusionary spec.
            If exclusionarySpecs.Count > 0 Then
                ' After positional and ES() entries are removed, index 0 is the first-item layout
                ' and index 1 the layout for following items. Index 2, when present, is the
                ' last-item layout. Only the first ES() spec is decomposed.
                For idx As Int32 = collectionSpecifier.Count - 1 To 0 Step -1
                    If exclusionarySpecs.Contains(collectionSpecifier(idx)) Then collectionSpecifier.RemoveAt(idx)
                Next idx
                '/ Out of the finite set of possible exclusionary specs, return the one that applies to
                '  the number and offset of elements in the collection.
                Call DecomposeExclusionarySpec(exclusionarySpecs(0), collectionItemCount, lowerKillIdx, upperKillIdx, interimKillVal)
            End If

            '/ So set the new layout to the primary layout specifier and step through the possibles
            Dim newLayout As String = collectionSpecifier(0).Replace("#", "0")
            ' A positional spec that lands on index 0 replaces the first-item layout, and its '#'
            ' becomes the literal 0.
            If specialPositions.ContainsKey(0) Then newLayout = specialPositions(0).Replace("#", "0")

            '/ If there's only one item, there is nothing to repeat, so don't bother running the loop
            If collectionItemCount > 1 Then
                '/ This item (collection item offset = 0) is special, and has no closure other than comma / other punctuation.
                For idx As Int32 = 1 To collectionItemCount - 1
                    '/ The delimeter to be used as a connector between elements
                    Dim delimSpec As String = String.Empty

                    ' If there are two values in the closure array, use the second
                    '  one to precede the last element in the Collection
                    If formatVals IsNot Nothing AndAlso formatVals.Count = 2 Then
                        ' formatVals(1) is the connector before the last item and formatVals(0)
                        ' the connector before all others. With any other number of values, no
                        ' connector is written.
                        delimSpec = If(idx = (collectionItemCount - 1), formatVals(1), formatVals(0))

                    End If

                    '/ Next, get the next layout format specifier (a single layout specifier just repeats)
                    Dim layoutSpec As String = collectionSpecifier(If(collectionSpecifier.Count > 1, 1, 0))

                    '/ Do we have any ES() spec? If so, before we add this element to the collection,
                    '  we may need to nullify the delimSpec with the dst spec element.
                    If lowerKillIdx > 0 AndAlso idx >= lowerKillIdx AndAlso idx < upperKillIdx Then
                        '/ If we have a valid intrim val left over form the last killIdx, 
                        '  use it now at the already added element in the collection
                        If Not String.IsNullOrEmpty(interimKillVal) Then
                            ' Inside the range from lowerKillIdx up to, but not including,
                            ' upperKillIdx, no placeholder is added for the item. interimKillVal
                            ' is appended once, at the first item in the range.
                            newLayout = String.Format("{0}{1}", newLayout, interimKillVal)
                            interimKillVal = String.Empty
                        End If
                    Else
                        ' The item at upperKillIdx is written again, but without its connector.
                        If idx > lowerKillIdx AndAlso idx = upperKillIdx Then
                            '/ This block handles the condition where this loop position is the element
                            '  that ends the kill block. The delimSpec for this element is not printed.
                            delimSpec = String.Empty

                        End If

                        '/ The last element in the collection uses the third spec element if one is present.
                        If idx = (collectionItemCount - 1) AndAlso collectionSpecifier.Count = 3 Then layoutSpec = collectionSpecifier(2)

                        '/ If we have a special offset position layout ...
                        If specialPositions.ContainsKey(idx) Then layoutSpec = specialPositions(idx)

                        '/ Add the spec for this item to the newLayout
                        '/ Replace the value in layoutSpec with the tag for the author array element
                        newLayout = String.Format("{0}{{{1}:CS[{2}|]}}{3}", newLayout, idx, delimSpec, layoutSpec.Replace("#", idx))
                    End If

                Next idx
            End If

            ' Example: the specifier '{0}~{#}~[, |, & ]' with three authors gives '{0}{1:CS[,
            ' |]}{1}{2:CS[, & |]}{2}'. Each CS placeholder prints its connector only when that
            ' author's text is not empty, so the result reads 'A, B, & C'.
            Output = newLayout

            Return Output
        End Function

        Protected Function LoadFieldData(ByRef fieldsSpecifier As String, ByRef fieldData As Dictionary(Of String, String)) As Boolean
            ' Empty Properties text leaves fieldData as it was and returns False.
            If String.IsNullOrEmpty(fieldsSpecifier) Then Return False
            Dim layoutFields() As String = fieldsSpecifier.Split(FIELD_SPECIFIER_DELIM)

            ' Clearing first means a second load replaces the field set rather than extending it.
            fieldData.Clear()
            For Each layoutField As String In layoutFields
                ' Add throws ArgumentException when a name appears twice in the Properties list.
                ' Names are not trimmed, so 'A| B' produces the key ' B'.
                fieldData.Add(layoutField, String.Empty)
            Next

            Return fieldData.Count > 0

        End Function

        Protected Function FormatData(ByRef fieldNames As List(Of String), ByRef data As Dictionary(Of String, String), ByRef formatSpec As String) As String
            '/ If the layouyt spec has no data, return an empty string
            If data.Count = 0 Then Return String.Empty


            Dim layoutData As List(Of String) = New List(Of String)

            '/ Layout data is the list of values arranged in the order they need to be placed into
            '  the output string
            For Each dataElementName As String In fieldNames
                ' Values are listed in fieldNames order, so argument i lines up with the
                ' placeholder {i} produced by GenerateLayoutFormat.
                layoutData.Add(data(dataElementName))
            Next

            '/ Put together the values into the output string using an output formater
            Dim formatter As BibliographyOutputFormatter = New BibliographyOutputFormatter
            formatter.DateFormats = DateFormats
            formatter.MonthAbbreviations = MonthAbbreviations

            Return String.Format(formatter, formatSpec, layoutData.ToArray)
        End Function

#End Region

    End Class

    ''' <summary>
    ''' Custom formatter for layout placeholders. '{i:CODE[args]}' runs the named codes on the i-th
    ''' value, and each code appends to a single output string. This provider is given no
    ''' DateFormats unless the caller sets them.
    ''' </summary>
    Private Class BibliographyOutputFormatter
        Implements IFormatProvider
        Implements ICustomFormatter

#Region "Private Variables"
        '/ This list provides a constant input for the field formatting code and a
        '  processing order in which to process the format specs.
        Private _availableFormatSpecsInProcessingOrder As List(Of String) = _
            New List(Of String) From {"DT", "CS", "LS", "PL", "CP", "PR", "PB", "CI"}

#End Region

#Region "Public Properties"
        Public Property DateFormats As Dictionary(Of String, Dictionary(Of Int16, String))
        Public Property MonthAbbreviations As String
#End Region

#Region "Public Methods"

        ''' <summary>
        ''' Returning itself for ICustomFormatter makes String.Format route every placeholder
        ''' through Format. Any other request gets Nothing.
        ''' </summary>
        Public Function GetFormat([type] As Type) As Object Implements System.IFormatProvider.GetFormat
            If [type] Is GetType(ICustomFormatter) Then Return Me

            '/ Not currently supported
            Return Nothing
        End Function

        Public Function Format(fmt As String, arg As Object, formatProvider As System.IFormatProvider) As String Implements System.ICustomFormatter.Format
            ' Returning Nothing makes String.Format fall back to its default formatting of the
            ' argument.
            If Not Me.Equals(formatProvider) Then Return Nothing

            ' The value is trimmed before any code sees it, so leading and trailing spaces in the
            ' data are discarded.
            Dim inputString As String = arg.ToString.Trim
            Dim outputString As String = String.Empty

            ' A placeholder without a ':' spec gets the trimmed value unchanged.
            If String.IsNullOrEmpty(fmt) Then Return inputString

            Dim formatSpecs As List(Of String) = ParseFormatSpecs(fmt)

            '/ Process the format specifiers in processing order
            For Each OutputElementSpec As String In formatSpecs
                '/ Get the string output padVal and conditionalArgumets 
                '/ if it exists
                Dim padVal As Int32 = 1
                Dim conditionalArgs() As String = Nothing
                ' The bracketed part is cut from OutputElementSpec here, so Select Case compares
                ' only the bare code. Any text between a code and its '[' reaches Case Else and
                ' throws FormatException.
                DecomposeFormatSpecificationConditionalArguments(OutputElementSpec, padVal, conditionalArgs)

                '/ Now process the spec
                Select Case OutputElementSpec
                    Case "PL" '/ Left space pad this field by padVal spaces
                        If String.IsNullOrEmpty(inputString) Then Continue For
                        ' Example: 'PL[2]' on 'Smith' appends '  Smith'. Empty values add nothing.
                        outputString = String.Format("{0}{1}", outputString, inputString.PadLeft(inputString.Length + padVal))

                    Case "PR" '/ Right space pad this field by the amount specified in padVal
                        If String.IsNullOrEmpty(inputString) Then Continue For
                        outputString = String.Format("{0}{1}", outputString, inputString.PadRight(inputString.Length + padVal))

                    Case "PB"  '/ Pad both the right and left of the input string by the padVal
                        If String.IsNullOrEmpty(inputString) Then Continue For
                        inputString = inputString.PadLeft(inputString.Length + padVal)
                        ' Example: 'PB[1]' on 'Smith' appends ' Smith '.
                        outputString = String.Format("{0}{1}", outputString, inputString.PadRight(inputString.Length + padVal))

                    Case "LS"
                        If String.IsNullOrEmpty(inputString) Then Continue For
                        ' 'LS[3]' keeps the first three characters, and the value must be at least
                        ' that long or Substring throws. When other codes follow, LS only shortens
                        ' the value they use and adds nothing itself.
                        inputString = inputString.Substring(0, padVal)
                        '/ Only take the left most characters of this string
                        '  If it's the only format spec in the list, it becomes the output string.
                        If formatSpecs.Count = 1 Then outputString = inputString

                    Case "CS"  '/ Add a conditional string concatenation here
                        '  conditionalVals = [ifArgumentPresent, ifArgumentNotPresent]
                        If conditionalArgs Is Nothing OrElse conditionalArgs.Count = 0 Then Continue For
                        ' args(0) is written when the value is present and args(1) when it is
                        ' empty. The value itself is not written, so '{1:CS[, |]}{1}' writes ', '
                        ' only before a non-empty name.
                        outputString = String.Format("{0}{1}",
                                                             outputString,
                                                             If(String.IsNullOrEmpty(inputString),
                                                                conditionalArgs(1), conditionalArgs(0)))
                        ' When CS and CI are the only codes, the value follows right after the CS
                        ' text.
                        If formatSpecs.Count = 2 AndAlso formatSpecs(1).StartsWith("CI") Then outputString = String.Format("{0}{1}", outputString, inputString)

                    Case "CI"  '/ Conditional character Insert
                        '/ If this value is present and both prior and/or following accumunated values exist
                        If String.IsNullOrEmpty(inputString) Then Continue For
                        If conditionalArgs Is Nothing OrElse conditionalArgs.Count = 0 Then Continue For
                        ' The value is added only when nothing has been written yet, or when the
                        ' output so far equals exactly one of CI's two arguments. args(0) is then
                        ' appended.
                        If String.IsNullOrEmpty(outputString) Then
                            outputString = inputString
                        Else
                            If outputString.Equals(conditionalArgs(0)) OrElse outputString.Equals(conditionalArgs(1)) Then
                                outputString += inputString
                            End If
                        End If
                        '/ Now add the following value if not present...
                        outputString = String.Format("{0}{1}",
                                                             outputString,
                                                             If(String.IsNullOrEmpty(inputString),
                                                                conditionalArgs(1), conditionalArgs(0)))

                    ' The value is added only when nothing has been written yet, or when the
                    ' output so far equals one of the arguments. args(0) is then appended unless
                    ' the output already ends in punctuation. For example, 'CP[.|]' turns 'Vol. 3'
                    ' into 'Vol. 3.', but leaves '2nd ed.' as it is.
                    Case "CP"  '/ Conditional Punctuation
                        '/ If this value is present and both prior and/or following accumunated values exist
                        If String.IsNullOrEmpty(inputString) Then Continue For
                        If conditionalArgs Is Nothing OrElse conditionalArgs.Count = 0 Then Continue For
                        If String.IsNullOrEmpty(outputString) Then
                            outputString = inputString
                        Else
                            If outputString.Equals(conditionalArgs(0)) OrElse outputString.Equals(conditionalArgs(1)) Then
                                outputString += inputString
                            End If
                        End If

                        '/ In cases where the source is JSON or other structured field data. some strings may be
                        '  missing trailing punctuation. Only add the punctuation mark if we need it.
                        If Char.IsPunctuation(outputString, outputString.Length - 1) Then Continue For
                        '/ Add the default delimeter to the output string
                        outputString = String.Format("{0}{1}", outputString, conditionalArgs(0))

                    ' DT runs first, so every later code works on the formatted date. The value
                    ' may carry its own form after '|', as in '19830605|MM/DD/YYYY'.
                    Case "DT"
                        '/ Offsets are ignored for this case.
                        '/ If the input string has a |format marker, it is used as the date string
                        '  format specifier; inputString holds the date string in a form YYYY, YYYYMM, YYYYMMDD, YYYYMMDDHH
                        inputString = FormatDateString(inputString, DateFormats)

                        '/ If there's no data for this, skip
                        If String.IsNullOrEmpty(inputString) Then Continue For

                        ' When DT is the only code, it supplies the output. With other codes, it
                        ' only replaces the value they use.
                        If formatSpecs.Count = 1 Then outputString = inputString

                    Case Else
                        Throw New FormatException(String.Format("The '{0}' format specifier is not supported.", fmt))

                End Select

            Next

            Return CleanStringOfControlCharacters(outputString)

        End Function

#End Region

#Region "Private Methods"
        ''' <summary>
        ''' Splits a spec such as 'PL[2]:CS[, |]' into its codes and returns them in processing
        ''' order, here ['CS[, |]', 'PL[2]']. Only the first segment for each code is kept, and text
        ''' before the first known code is dropped.
        ''' </summary>
        Private Function ParseFormatSpecs(formatSpecs As String) As List(Of String)
            Dim specials As List(Of String) = New List(Of String)

            If String.IsNullOrEmpty(formatSpecs) Then Return specials

            ' A leading ':' lets the first code be found by the same ':CODE' search as the rest.
            If formatSpecs.StartsWith(LAYOUT_FIELD_COND_DELIM) = False Then formatSpecs = LAYOUT_FIELD_COND_DELIM + formatSpecs

            Dim specialStarts As New List(Of Int32)
            For Each layoutFormatSpec As String In _availableFormatSpecsInProcessingOrder
                Dim searchStr As String = LAYOUT_FIELD_COND_DELIM + layoutFormatSpec

                Dim idx As Int32 = 0
                While idx >= 0
                    ' The search also matches ':CODE' inside bracket arguments. Argument text
                    ' containing ':' followed by a code name therefore starts a new segment.
                    idx = formatSpecs.IndexOf(searchStr, idx)
                    If idx = -1 Then Exit While

                    '/ We found a special code in the layout spec.
                    '  Save the start index and increment the looping variable
                    '  to prepare for the next special code in the input parameter
                    specialStarts.Add(idx)
                    idx += searchStr.Length
                End While

            Next

            '/ Now sort the specialIdx Ints from lowest to highest
            specialStarts.Sort()

            '/ And finally, load up the special collection with the [special code(s) & parameters]
            Dim formatSpecSegments As New List(Of String)
            For idx As Int32 = 0 To specialStarts.Count - 1
                '/ If this idx is the last element in the SpecialStarts collection,
                '  Save the last element to the remainder of the formatSpecs string
                If idx = specialStarts.Count - 1 Then
                    ' Adding 1 skips the ':' so each segment starts with its code.
                    formatSpecSegments.Add(formatSpecs.Substring(specialStarts(idx) + 1))
                Else
                    '/ Otherwise take the string from this delimeter to the next one
                    formatSpecSegments.Add(formatSpecs.Substring(specialStarts(idx) + 1, specialStarts(idx + 1) - specialStarts(idx) - 1))
                End If
            Next

            '/ Now step through the ordered list of available
            '  layout spec codes and pluck them out of the segments
            '  one by one in processing order.
            For Each lyoutSpecCode As String In _availableFormatSpecsInProcessingOrder

                Dim currentCode As String = lyoutSpecCode
                ' Codes are taken in the fixed order DT, CS, LS, PL, CP, PR, PB, CI, whatever
                ' their order in the placeholder.
                Dim spec As String = formatSpecSegments.FirstOrDefault(Function(x) x.StartsWith(currentCode))

                If String.IsNullOrEmpty(spec) Then Continue For
                specials.Add(spec)
            Next

            Return specials
        End Function

        ''' <summary>
        ''' Turns a date string of 4, 6, 8 or 10 digits (YYYY, YYYYMM, YYYYMMDD, YYYYMMDDHH) into
        ''' display text. It uses the pattern stored for the chosen form and the string's length.
        ''' The form is 'MM/DD/YYYY' unless a '|FORM' suffix names another.
        ''' </summary>
        Protected Function FormatDateString(dateString As String, Optional ByRef dateFormats As Dictionary(Of String, Dictionary(Of Int16, String)) = Nothing) As String

            Dim acceptableLengths As List(Of Int32) = New List(Of Int32) From {4, 6, 8, 10}

            Dim formatDefaults As Dictionary(Of Int16, String) = Nothing
            Dim defaultFormat As String = "MM/DD/YYYY"

            '/ If the dateString argument contains an optional format specifier
            '  strip it out now 
            If dateString.Contains(DATESTRING_TO_FORMAT_DELIM) Then
                ' Only the first two '|' parts are used.
                Dim arg() As String = dateString.Split(DATESTRING_TO_FORMAT_DELIM)
                ' The first value in the arganents array is the date string
                dateString = arg(0)

                '/ The second value in the array is the output format
                defaultFormat = arg(1)
            End If

            '/ If there's no valid date string
            If String.IsNullOrEmpty(dateString) Then Return String.Empty

            '/ The date string csn have only have acceptable lengths
            If Not acceptableLengths.Contains(dateString.Length) Then
                ' Any other length throws InvalidDataException. The check is made after the
                ' '|FORM' suffix has been removed.
                Throw New InvalidDataException(String.Format("The date string {0} is invalid - date string length should be {1} characters long and formatted as {2}",
                                                    dateString,
                                                    String.Join(", ", acceptableLengths),
                                                    defaultFormat))
            End If

            ' A bare year is returned as it is, without looking up any form.
            If dateString.Length = 4 Then Return dateString

            ' Missing forms are filled in from the built-in set. Because the parameter is ByRef,
            ' the filled collection is written back to the caller's DateFormats.
            If dateFormats Is Nothing OrElse Not dateFormats.ContainsKey(defaultFormat) Then
                '/ If we don't have a set of date formats, generate the default ones here.
                GenerateDefaultDateFormatsCollection(dateFormats)
            End If

            '  Get the default output format
            formatDefaults = dateFormats(defaultFormat)

            Dim localeFormatInfo As Globalization.DateTimeFormatInfo = GetDateTimeFormatInfo()
            '/ Since the current format code is based on a generic YYYYMM(DD)(HH) format, pull out the parts of the date
            '  and rebuild it per the dateString formatter (defaultFormat)
            Dim dateFormat As String = If(formatDefaults.ContainsKey(dateString.Length), formatDefaults(dateString.Length), String.Empty)
            Dim yyyy As Int32 = dateString.Substring(0, 4)
            Dim month As Int32 = If(dateString.Length > 4, CInt(dateString.Substring(4)), 1)
            Dim mm As Int32 = dateString.Substring(4, 2)

            ' Missing day and hour parts default to 1, so New Date always gets a valid day.
            Dim dd As Int32 = If(dateString.Length >= 8, CInt(dateString.Substring(6, 2)), 1)
            Dim hh As Int32 = If(dateString.Length = 10, CInt(dateString.Substring(8, 2)), 1)


            Dim Output As String

            If defaultFormat.Equals("MM-MM/YYYY") Then
                Dim month1 As String = New Date(yyyy, mm, 1).ToString("MMM", localeFormatInfo)
                ' For MM-MM/YYYY the day position holds the end month. '19830608' gives the months
                ' June and August of 1983, abbreviated through localeFormatInfo.
                Dim month2 As String = New Date(yyyy, dd, 1).ToString("MMM", localeFormatInfo)
                dateFormat = ReplaceFromList(dateFormat,
                            {
                            New Tuple(Of String, String)("M1", "{0}"),
                            New Tuple(Of String, String)("M2", "{1}"),
                            New Tuple(Of String, String)("YYYY", "{2}")
                            })
                Output = String.Format(dateFormat, month1, month2, yyyy)
            ElseIf defaultFormat.Equals("YYYY-YYYY") Then
                dateFormat = ReplaceFromList(dateFormat,
                             {
                             New Tuple(Of String, String)("YYYS", "{0}"),
                             New Tuple(Of String, String)("YYYE", "{1}")
                             })
                Output = String.Format(dateFormat, month, yyyy)

            ElseIf defaultFormat.Equals("MM/DD-DD/YYYY") Then
                ' For MM/DD-DD/YYYY the string has 10 digits and the last two hold the end day.
                ' '1983060507' gives June with days 5 and 7.
                Dim month1 As String = New Date(yyyy, mm, 1).ToString("MMM", localeFormatInfo)
                dateFormat = ReplaceFromList(dateFormat,
            {
            New Tuple(Of String, String)("MMM", "{0}"),
            New Tuple(Of String, String)("D1", "{1}"),
            New Tuple(Of String, String)("D2", "{2}"),
            New Tuple(Of String, String)("YYYY", "{3}")
            })
                Output = String.Format(dateFormat, month1, dd, hh, yyyy)
            Else
                ' Example: '19830605' with the pattern 'd MMM yyyy' gives '5 Jun 1983' in an
                ' English culture. Out-of-range parts make New Date throw
                ' ArgumentOutOfRangeException.
                Output = (New Date(yyyy, mm, dd)).ToString(dateFormat, localeFormatInfo)
            End If

            Return Output
        End Function

        Private Function GetDateTimeFormatInfo() As Globalization.DateTimeFormatInfo
            '/ Get the date time format info for the current cultural info with new abbreviations, if we have some
            Dim localeInfo As Globalization.CultureInfo = New Globalization.CultureInfo(Globalization.CultureInfo.CurrentCulture.LCID)

            ' Without custom abbreviations, the culture's own month names are used.
            If String.IsNullOrEmpty(MonthAbbreviations) Then Return localeInfo.DateTimeFormat

            '/ Since this step could effect perforance (loadign a date time format at runtime)
            '  I use it only if I have custom abbreviations to process.
            Dim abbreviations As List(Of String) = MonthAbbreviations.Split(MONTH_ABBR_DELIM).ToList
            '/ The abbreviated month names array must hold a thirteenth (empty) element.
            abbreviations.Add(String.Empty)

            ' DateTimeFormatInfo requires 13 abbreviated month names, the last one empty. The
            ' format file therefore supplies exactly twelve '|'-separated names, and the empty
            ' thirteenth is added above.
            If abbreviations.Count <> 13 Then
                Throw New InvalidDataException("There must be twelve month name abbreviations in the format rules file if you are specifying custom abbreviations.")
            End If

            Dim datetimeFormatInfo As Globalization.DateTimeFormatInfo = localeInfo.DateTimeFormat
            datetimeFormatInfo.AbbreviatedMonthNames = abbreviations.ToArray
            ' The 'MMM' pattern next to a day number, as in 'd MMM yyyy', takes the genitive
            ' names. Both arrays are set so the custom abbreviations appear either way.
            datetimeFormatInfo.AbbreviatedMonthGenitiveNames = datetimeFormatInfo.AbbreviatedMonthNames

            Return datetimeFormatInfo
        End Function

        ''' <summary>
        ''' Adds built-in patterns only for forms that are listed by
        ''' ReferenceDateEntryControl.CurrentSupportedDateFormats and named below. Forms already
        ''' present, such as those read from the format file, are kept.
        ''' </summary>
        Private Sub GenerateDefaultDateFormatsCollection(ByRef dateFormats As Dictionary(Of String, Dictionary(Of Short, String)))
            If dateFormats Is Nothing Then dateFormats = New Dictionary(Of String, Dictionary(Of Short, String))

            For Each dateFormat As String In ReferenceDateEntryControl.CurrentSupportedDateFormats
                If dateFormats.ContainsKey(dateFormat) Then Continue For

                Select Case dateFormat
                    Case "MM/DD/YYYY"
                        dateFormats.Add(dateFormat, New Dictionary(Of Short, String) From {{8S, "d MMM yyyy"}})
                    Case "MM-MM/YYYY"
                        dateFormats.Add(dateFormat, New Dictionary(Of Short, String) From {{8S, "M1/M2 YYYY"}})
                    Case "YYYY-YYYY"
                        dateFormats.Add(dateFormat, New Dictionary(Of Short, String) From {{8S, "YYYS-YYYE"}})
                    Case "MM/DD-DD/YYYY"
                        dateFormats.Add(dateFormat, New Dictionary(Of Short, String) From {{10S, "D1/D2 MMM YYYY"}})
                End Select
            Next

        End Sub

        ''' <summary>
        ''' Reads the '[...]' part of a spec. Text containing '|' becomes the argument array, a
        ''' plain number becomes padVal, and anything else is ignored. formatSpec is cut back to the
        ''' text before '['. For example, 'CS[, |]' becomes 'CS' with the arguments {", ", ""}.
        ''' </summary>
        Public Shared Sub DecomposeFormatSpecificationConditionalArguments(ByRef formatSpec As String, ByRef padVal As Int32, ByRef conditionalVals() As String)
            '/ Get the string output padVal and conditionalArgumets 
            '/ if it exists
            If String.IsNullOrEmpty(formatSpec) Then Return

            If formatSpec.Contains(LAYOUT_COND_ARGS_START) Then
                Dim argIdx As Int32 = formatSpec.IndexOf(LAYOUT_COND_ARGS_START)
                ' The first ']' ends the arguments, so argument text cannot contain ']'. When ']'
                ' comes before '[', the spec is left unchanged.
                Dim argIdxEnd As Int32 = formatSpec.IndexOf(LAYOUT_COND_ARGS_STOP)

                If argIdxEnd > argIdx Then
                    Dim argVal As String = formatSpec.Substring(argIdx + 1, argIdxEnd - argIdx - 1)
                    '/ Get rid of the extractor/Output Spec conditionalArgs
                    formatSpec = formatSpec.Substring(0, argIdx)

                    If argVal.Contains(LAYOUT_COND_ARGS_DELIM) Then
                        conditionalVals = argVal.Split(LAYOUT_COND_ARGS_DELIM)
                    ElseIf IsNumeric(argVal) Then
                        padVal = Int32.Parse(argVal)
                    End If
                End If
            End If

        End Sub

#End Region

    End Class

#End Region

#Region "Private Variables"

    '/ True if development formats should be ignored when processing format information from the format files.
    Private _suppressDevelopmentFormats As Boolean = True
    Private _formatFileLocation As String

    Private _authorsFormatter As AuthorsSectionFormatter
    Private _containersFormatter As ContainersSectionFormatter

    '/ The set date formats are used by all of the other formatter classes.
    '  They are loaded once each time a new format file is loaded.
    '  For each date format, the size of the date parameter determines what format is used and how it's displayed.
    '  For example, given the full date format YYYYMMDD, the following are acceptable tuples:
    '      String #        DateString Length               Example Output
    '      4               (YYYY)                          1983
    '      6               (YYYYMM)                        June 1983
    '      8               (YYYYMMDD)                      5 June 1983
    '      10              (YYYYMMDDHH)                    5 June 1983 14
    'This object would hold the following collection of keys and formats
    ' {
    '      Key                                     Values
    '      MM/DD/YYYY  ->      [[8, d MMM yyyy]]
    '      MM/DD-DD/YYYY ->    [[10, D1/D2 MMM yyyy]]
    '      MM-MM/YYYY ->       [[6, M1 YYYY],[   8, M1/M2 YYYY]]
    '      YYYY-YYYY ->        [[8, YYYS - YYYE]]
    ' }

    Private _dateFormats As Dictionary(Of String, Dictionary(Of Int16, String)) = Nothing

    '/ Month abbreviations are stored in the format file if there are any. Once loaded
    '  they are stored here delimited by '|' chars so we can populate the formatprovider
    '  on an as-needed basis when a date needs to be formatted.
    Private _monthAbbreviations As String = String.Empty

    '/ The following variables are loaded by reading in the format file.
    Private _rtfBaseDocument As String = String.Empty
    Private _entryPreableCode As String = String.Empty
    Private _entryConstructionFormat As String = String.Empty
    Private _formatName As String = String.Empty
    Private _formatVersion As String = String.Empty
    Private _sortingFields As String = String.Empty
    Private _sortingOrder As String = String.Empty

#End Region

#Region "Constructor(s)"

    '/ Accepts the base location of the format files.
    Public Sub New(formatFilesBaseLocation As String)
        ' An empty location means the current working directory.
        _formatFileLocation = If(String.IsNullOrEmpty(formatFilesBaseLocation), ".",
                        formatFilesBaseLocation)

        ' The directory is checked only here. Its files are listed again on every
        ' FormatBibliography call.
        If Not Directory.Exists(_formatFileLocation) Then
            Throw New ArgumentException(String.Format("The specified form file path {0} does not exist.", formatFilesBaseLocation),
                                        "formatFilesBaseLocation")
        End If
    End Sub

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Formats the bibliography entries into an RTF document using the format file for the
    ''' format type of the entries.
    ''' </summary>
    ''' <param name="bibliographyData"></param>
    Public Function FormatBibliography(bibliographyData As List(Of BibliographyEntry)) As String
        '/ We can process a format file and generate the outcome if the bibliography data is not
        '  empty or Nothing
        If bibliographyData Is Nothing OrElse bibliographyData.Count = 0 Then Return String.Empty
        '/ Build a collection to hold each formatted entry
        Dim bibliographyEntryData As New List(Of String)
        '/ Get the format type from the first element in the data list;
        Dim formatType As BibliographyEntry.BibliographyFormatType = bibliographyData(0).FormatType
        '/ Load the format file for this format type
        LoadFormat(formatType)

        '/ Now sort the passed data as needed and return the sorted list.
        Dim preparedBibliographyData As List(Of BibliographyEntry) = PrepareEntriesforBibliographyGeneration(bibliographyData, _sortingOrder, _sortingFields)

        '/ Let's build the entry output strings.
        For Each entry As BibliographyEntry In preparedBibliographyData
            '/ Process the data using the format file specifications
            If Not entry.IncludeEntryInBibliographyGeneration Then Continue For

            Dim authors As String = String.Empty
            Dim editors As String = String.Empty
            Dim [containers] As String = String.Empty

            ' Without a ready authors formatter, both name strings stay empty and only container
            ' fields are filled.
            If _authorsFormatter.Ready Then
                authors = _authorsFormatter.FormatAuthors(entry)
                editors = _authorsFormatter.FormatAuthors(entry, True)

                '/ If we're using editors instead of authors, send the editors collection (in the author slot)
                If _authorsFormatter.UseEditorsOverAuthors AndAlso Not String.IsNullOrEmpty(editors) Then
                    ' Editors text replaces the authors text even when authors exist. The editors
                    ' slot is emptied so the names are not printed twice.
                    authors = editors
                    editors = String.Empty
                End If

            End If

            If _containersFormatter.Ready Then
                [containers] = _containersFormatter.FormatContainers(entry, authors, editors)
            End If

            '/ Don't output if we don't have any containers
            If String.IsNullOrEmpty([containers]) Then Continue For

            Dim formatter As IFormatProvider = New BibliographyOutputFormatter
            ' The construction format is format text, where {0} is the preamble and {1} the
            ' containers text. Literal RTF braces in it must be doubled as '{{' and '}}'. Braces
            ' in the preamble and the containers text pass through because they are arguments, and
            ' both arguments are trimmed by the custom formatter.
            bibliographyEntryData.Add(String.Format(formatter, _entryConstructionFormat, _entryPreableCode, [containers]))

        Next

        ' Entries are separated by an RTF paragraph mark on its own line. The base document must
        ' contain '[DETAIL]' where the entries go.
        Dim body As String = String.Join(String.Format("{0}{1}{0}", Environment.NewLine, "\par"), bibliographyEntryData)

        '/ Put together the final document
        '  Replace the [DETAIL] tag in the _rtfBaseDocument with the body
        Return _rtfBaseDocument.Replace("[DETAIL]", body)
    End Function

    ''' <summary>
    ''' Returns the format configuration contained in the passed format file
    ''' </summary>
    ''' <param name="fileName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetSupportedFormatsFromFormatFile(fileName As String) As BibliographyFormatConfiguration
        If String.IsNullOrEmpty(fileName) Then Throw New ArgumentException("The format filename cannot be empty.", "fileName")
        Dim formatOK As Boolean = False

        '/ Load the data collection with the list of supported formats
        LoadDataFromXmlFile(fileName, True)
        ' The partial load above resets the formatter, so calling this method discards any format
        ' loaded before.
        Dim formatConfiguration As BibliographyFormatConfiguration = New BibliographyFormatConfiguration

        For Each formatType As BibliographyEntry.BibliographyFormatType In [Enum].GetValues(GetType(BibliographyEntry.BibliographyFormatType))
            ' The Name attribute must equal an enum member name exactly, case included. When no
            ' member matches, the configuration is returned with its FormatType as constructed.
            If formatType.ToString.Equals(_formatName) Then
                formatConfiguration.FormatType = formatType
                formatConfiguration.MaxContainers = _containersFormatter.MaxContainers
                ' Development-only means the Version is '0.0.0' while suppression is on.
                formatConfiguration.FormatIsDevelopmentOnly = _suppressDevelopmentFormats AndAlso _formatVersion.Equals(DEVELOPMENT_FORMAT_VERSION)

                Dim supportedTypes As List(Of String) = New List(Of String)(_containersFormatter.SupportedResourceTypes)
                For Each resType As BibliographyEntry.BibliographySourceMaterialType In [Enum].GetValues(GetType(BibliographyEntry.BibliographySourceMaterialType))
                    ' SupportedResourceTypes holds upper-cased names, so only enum members whose
                    ' names are upper case can match here.
                    If supportedTypes.Contains(resType.ToString) Then formatConfiguration.ResourceFormats.Add(resType)
                Next

                formatOK = True
                Exit For
            End If
        Next

        Return formatConfiguration
    End Function

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' The formatter objects become Nothing and are created again by the ProcessContainersSection
    ''' and ProcessAuthorsSection calls during the next load.
    ''' </summary>
    Private Sub ResetFormatter()
        ' reset all of the variables that hold data sets that are defined by a specific export format.
        _authorsFormatter = Nothing
        _containersFormatter = Nothing

        If Not _dateFormats Is Nothing Then _dateFormats.Clear()
        _dateFormats = Nothing
        _monthAbbreviations = String.Empty

        _rtfBaseDocument = String.Empty
        _entryPreableCode = String.Empty
        _formatName = String.Empty
        _formatVersion = String.Empty

        _sortingFields = String.Empty
        _sortingOrder = String.Empty

    End Sub

    ''' <summary>
    ''' Every file in the directory is opened in turn, and each open resets the formatter. The
    ''' chosen file is then loaded in full, so that load must come last. Any file that is not a
    ''' valid format file stops the search with an exception, even when a later file would match.
    ''' </summary>
    Private Sub LoadFormat(formatType As BibliographyEntry.BibliographyFormatType)
        '* The formats are stored in format files (xml), so we need to step through them
        '  and find the one that matches the requested format type.
        Dim targetFormatFileName As String = String.Empty

        '/ Step through the set of formatter files in the format file location
        For Each fileName As String In Directory.GetFiles(_formatFileLocation)
            ' Files come in the order Directory.GetFiles returns them, which is not guaranteed.
            ' When two files define the same format, either one may be used.
            Dim supportedFormats As BibliographyFormatConfiguration = GetSupportedFormatsFromFormatFile(fileName)
            If supportedFormats Is Nothing OrElse
                 supportedFormats.FormatType = BibliographyEntry.BibliographyFormatType.NOTSET Then
                Throw New ArgumentException(String.Format("The format file {0} is invalid.", fileName))
            End If

            '/ Skip development-only formats
            If supportedFormats.FormatIsDevelopmentOnly Then
                Continue For
            End If

            '/ Use the first file that matches the requested format type.
            If supportedFormats.FormatType = formatType Then
                targetFormatFileName = fileName
                Exit For
            End If
        Next

        '/ If we can't find the fomat name
        If String.IsNullOrEmpty(targetFormatFileName) Then
            Throw New ArgumentException(String.Format("The {0} format is not currently supported.",
                                            formatType.ToString))
        End If

        '/ Now load the xml document that holds the file information and configure the formatter

        LoadDataFromXmlFile(targetFormatFileName)

    End Sub

    Private Sub LoadDataFromXmlFile(fileName As String, Optional loadOnlySupportedFormatsData As Boolean = False)
        Dim xmlDoc As XmlDocument = New XmlDocument
        ' With no resolver, DTDs and external entities referenced by the file are not fetched.
        xmlDoc.XmlResolver = Nothing

        ' Resetting before loading clears the formatters, the date formats, the RTF base document,
        ' the preamble, the name, the version and the sort settings.
        ResetFormatter()
        Try
            xmlDoc.Load(fileName)
            '/ From the format file, load this formatter's configuration
            If Not xmlDoc.DocumentElement.HasChildNodes Then Exit Sub

            '/ Everything shoud be configured according to the template.
            '  I'll accept NULL reference exceptions for formats not meeting 
            '  this (our template) spec.
            _formatName = xmlDoc.DocumentElement.Attributes.GetNamedItem("Name").InnerText
            ' A missing Name or Version attribute raises NullReferenceException, which the Catch
            ' blocks below do not convert.
            _formatVersion = xmlDoc.DocumentElement.Attributes.GetNamedItem("Version").InnerText

            '/ First, load in the containers section formatter for this layout
            Dim elemList As XmlNodeList = xmlDoc.GetElementsByTagName("Containers")
            ' Containers load before the early exit because MaxContainers and
            ' SupportedResourceTypes are needed for the supported-formats check.
            ProcessContainersSection(_containersFormatter, elemList, fileName)
            elemList = Nothing

            '/ Did we already load the format file and just need the supported format configuration information?
            If loadOnlySupportedFormatsData Then Exit Sub

            '/ Grab those fields that control the order in which the data set get arranged
            elemList = xmlDoc.DocumentElement.GetElementsByTagName("RecordSorting")
            ' Sorting is read only when exactly one RecordSorting element exists. Otherwise both
            ' values stay empty, and sorting throws for lists of two or more entries.
            If Not elemList Is Nothing AndAlso elemList.Count = 1 Then
                Dim fieldsNode As XmlNode = elemList(0).Attributes.GetNamedItem("Fields")
                Dim orderNode As XmlNode = elemList(0).Attributes.GetNamedItem("Order")
                _sortingFields = If(fieldsNode Is Nothing, String.Empty, fieldsNode.InnerText)
                _sortingOrder = If(orderNode Is Nothing, String.Empty, orderNode.InnerText)
            End If
            elemList = Nothing

            '/*******************************************************************************************
            '/ The next block handles layouts information
            Call ProcessEncodingSections(xmlDoc, fileName)
            elemList = xmlDoc.GetElementsByTagName("DateFormats")
            Call ProcessDateFormatsSection(_dateFormats, elemList, fileName)
            elemList = Nothing

            '/ Make sure we load the month abbreviations if there are any
            Dim monthAbbreviationsNodes As XmlNodeList = xmlDoc.GetElementsByTagName("MonthAbbreviations")
            ' Read only when exactly one MonthAbbreviations element exists.
            If monthAbbreviationsNodes IsNot Nothing AndAlso monthAbbreviationsNodes.Count = 1 Then
                _monthAbbreviations = monthAbbreviationsNodes(0).InnerText.Trim
            End If


            elemList = xmlDoc.GetElementsByTagName("Authors")
            ProcessAuthorsSection(_authorsFormatter, elemList, fileName)
            elemList = Nothing

            ' Only the containers formatter receives the date formats and month abbreviations.
            If Not _dateFormats Is Nothing AndAlso _dateFormats.Count > 0 Then
                _containersFormatter.DateFormats = _dateFormats
            End If

            If Not String.IsNullOrEmpty(_monthAbbreviations) Then
                _containersFormatter.MonthAbbreviations = _monthAbbreviations
            End If

        Catch File_e As FileNotFoundException
            ' Load errors are rethrown as ArgumentException or InvalidDataException carrying the
            ' file name.
            Throw New ArgumentException(String.Format("The file {0} could not be found.", fileName))

        Catch xml_e As XmlException
            Throw New InvalidDataException(String.Format("The format file {0} is invalid: {1}", fileName, xml_e.Message))

        End Try

        xmlDoc = Nothing
    End Sub

    Private Sub ProcessEncodingSections(ByRef doc As XmlDocument, ByRef fileName As String)
        If doc Is Nothing Then Throw New ArgumentException("The XML document provided cannot be null.", "doc")
        If String.IsNullOrEmpty(fileName) Then Throw New ArgumentException("The source filename cannot be null or empty.", "fileName")


        ' GetElementsByTagName searches the whole document, so each of these three elements must
        ' appear exactly once anywhere in the file.
        Dim elemList As XmlNodeList = doc.GetElementsByTagName("RtfBaseDocument")
        If elemList IsNot Nothing AndAlso elemList.Count = 1 Then
            ' The base document must contain the '[DETAIL]' tag that FormatBibliography replaces
            ' with the entries.
            _rtfBaseDocument = elemList(0).InnerText.Trim
        Else
            Throw New IO.InvalidDataException(String.Format("There should be a single RTF base document node in the format file {0}.", fileName))
        End If
        elemList = Nothing

        '/ Gather up the entry preamble and entry contruction XML nodes.
        elemList = doc.GetElementsByTagName("EntryPreambleCode")
        If elemList IsNot Nothing AndAlso elemList.Count = 1 Then
            _entryPreableCode = elemList(0).InnerText.Trim
        Else
            Throw New IO.InvalidDataException(String.Format("There should be a single entry preable code node in the format file {0}", fileName))
        End If
        elemList = Nothing

        elemList = doc.GetElementsByTagName("EntryConstructionFormat")
        If elemList IsNot Nothing AndAlso elemList.Count = 1 Then
            _entryConstructionFormat = elemList(0).InnerText.Trim
        Else
            Throw New IO.InvalidDataException(String.Format("There should be a single entry connstruction node in the format file {0}", fileName))
        End If
        elemList = Nothing

    End Sub

    Private Sub ProcessDateFormatsSection(ByRef dateFormats As Dictionary(Of String, Dictionary(Of Int16, String)), ByRef dateFormatsNodeList As XmlNodeList, ByRef fileName As String)
        '/ Gather up all of the data formats specifcations
        If String.IsNullOrEmpty(fileName) Then Throw New ArgumentException("The source filename cannot be null or empty.", "fileName")
        ' The new map is written back through the ByRef parameter into _dateFormats.
        If dateFormats Is Nothing Then
            dateFormats = New Dictionary(Of String, Dictionary(Of Short, String)) ' This list holds the date formats specs
        End If

        '/ If no date format element is present in the file, then this is not an error condition.
        If dateFormatsNodeList Is Nothing OrElse dateFormatsNodeList.Count = 0 Then Exit Sub

        If dateFormatsNodeList.Count <> 1 Then
            Throw New IO.InvalidDataException(String.Format("There should either be 0 or 1 date formats node in the format file {0}", fileName))
        End If

        '/ Now, load up the date formats data - keyed by the date form and the date string length.
        For Each dateFormatNode As XmlNode In dateFormatsNodeList(0).ChildNodes
            ' Only comment nodes are skipped. Every other child node is read as a date format.
            If dateFormatNode.NodeType = XmlNodeType.Comment Then Continue For

            '/ Check the date sting length and form
            Dim dateFormatNodeForm As XmlNode = dateFormatNode.Attributes.GetNamedItem("Form")
            Dim dateFormatLength As XmlNode = dateFormatNode.Attributes.GetNamedItem("DateStringLength")

            If dateFormatLength Is Nothing Then
                Throw New IO.InvalidDataException(String.Format("A date format node must have a DateStringLength attribute - format file {0}.", fileName))
            End If

            Dim dateFormatLen As Int16 = 0
            If Int16.TryParse(dateFormatLength.InnerText, dateFormatLen) Then
                ' Nodes without a Form attribute belong to 'MM/DD/YYYY'.
                Dim dateFormatKey As String = If(dateFormatNodeForm IsNot Nothing, dateFormatNodeForm.InnerText, "MM/DD/YYYY")
                If dateFormats.ContainsKey(dateFormatKey) = False Then
                    dateFormats.Add(dateFormatKey, New Dictionary(Of Int16, String))
                End If

                ' Two nodes with the same form and length make Add throw ArgumentException.
                dateFormats(dateFormatKey).Add(dateFormatLen, dateFormatNode.InnerText.Trim)
            Else
                Throw New IO.InvalidDataException(String.Format("The value of the DateFormat node DateStringLength attribute must be a number - format file {0}.", fileName))
            End If
        Next 'For Each dateElem As XmlNode In dateFormatNode.ChildNodes

    End Sub

    Private Sub ProcessContainersSection(ByRef containersFormatter As ContainersSectionFormatter, ByRef containersNodeList As XmlNodeList, fileName As String)
        If containersFormatter Is Nothing Then containersFormatter = New ContainersSectionFormatter

        ' Exactly one Containers element must exist anywhere in the document.
        If containersNodeList Is Nothing OrElse containersNodeList.Count <> 1 Then
            Throw New IO.InvalidDataException(String.Format("There should be a single Containers node in the format file {0}.", fileName))
        End If

        If String.IsNullOrEmpty(fileName) Then Throw New ArgumentException("The source filename cannot be null or empty.", "fileName")


        'Load the 'Containers' node. We have more than one element to get.
        containersFormatter.LoadFormatter(containersNodeList(0))

    End Sub

    Private Sub ProcessAuthorsSection(ByRef authorsFormatter As AuthorsSectionFormatter, ByRef authorsNodeList As XmlNodeList, fileName As String)
        If authorsFormatter Is Nothing Then authorsFormatter = New AuthorsSectionFormatter

        If authorsNodeList Is Nothing OrElse authorsNodeList.Count <> 1 Then
            Throw New IO.InvalidDataException(String.Format("There should be a single authors node in the format file {0}.", fileName))
        End If

        If String.IsNullOrEmpty(fileName) Then Throw New ArgumentException("The source filename cannot be null or empty.", "fileName")

        '/ Load the Authors node. We have more than one element to get.
        authorsFormatter = New AuthorsSectionFormatter
        authorsFormatter.LoadFormatter(authorsNodeList(0))
    End Sub
#End Region

#Region "Sorting Method(s)"


    '/ The layout format's metadata holds the field names used to sort the Bibliography entry's list collection.
    Private Function BibliographyAlphaAscDataSorter(x As BibliographyEntry, y As BibliographyEntry) As Integer
        ' CompareTo follows the current culture's comparison rules.
        Return x.SortingString.CompareTo(y.SortingString)
    End Function

    Private Function BibliographyAlphaDescDataSorter(x As BibliographyEntry, y As BibliographyEntry) As Integer
        Return y.SortingString.CompareTo(x.SortingString)
    End Function

    Private Function BibliographyIndexAscDataSorter(x As BibliographyEntry, y As BibliographyEntry) As Integer
        Return x.EntryIndex.CompareTo(y.EntryIndex)
    End Function

    Private Function BibliographyIndexDescDataSorter(x As BibliographyEntry, y As BibliographyEntry) As Integer
        Return y.EntryIndex.CompareTo(x.EntryIndex)
    End Function

    ''' <summary>
    ''' Lists with fewer than two entries are returned as given, without checking the sort settings.
    ''' Otherwise Order must start with 'ALPHA' or 'INDEX', and 'DESC' anywhere in it makes the sort
    ''' descending. Any other Order throws InvalidDataException.
    ''' </summary>
    Private Function PrepareEntriesforBibliographyGeneration(entries As List(Of BibliographyEntry), sortingOrder As String, sortingFields As String) As List(Of BibliographyEntry)

        If entries Is Nothing OrElse entries.Count < 2 Then Return entries

        ' Sorting works on a copy, so the caller's list keeps its order.
        Dim sortedEntries As New List(Of BibliographyEntry)(entries)
        Dim sortAlphabetically As Boolean = sortingOrder.StartsWith(SORT_ORDER_ALPHA_TAG)
        Dim sortByIndex As Boolean = sortingOrder.StartsWith(SORT_ORDER_INDEX_TAG)
        Dim sortDescending As Boolean = sortingOrder.Contains(SORT_ORDER_DECENDING)

        If sortAlphabetically Then
            '/ Sort the entries using a text (alphabetic) sorting technique
            '  Step through the entries (once) and set up each bibliography elements sorting string
            If String.IsNullOrEmpty(sortingFields) Then
                Throw New InvalidDataException("Alpha sorting order found but no properties to be used in sorting have been defined.")
            End If

            For Each entry As BibliographyEntry In sortedEntries
                BuildDataSortingString(entry, sortingFields)
            Next 'For Each entry As BibliographyEntry in sortedEntries

            '/ SortingStrings are set up, so now sort accordingly
            If sortDescending Then
                ' List.Sort is not stable, so entries with equal sort strings may come out in any
                ' order.
                sortedEntries.Sort(AddressOf BibliographyAlphaDescDataSorter)
            Else
                sortedEntries.Sort(AddressOf BibliographyAlphaAscDataSorter)
            End If

            Return sortedEntries

        End If

        If sortByIndex Then
            '/ Sort the entries according to the index
            If sortDescending Then
                sortedEntries.Sort(AddressOf BibliographyIndexDescDataSorter)
            Else
                sortedEntries.Sort(AddressOf BibliographyIndexAscDataSorter)
            End If

            Return sortedEntries
        End If
        '/ Unknown sort style
        Throw New InvalidDataException(String.Format("An unknown sorting request was found: Order = {0}, Fields = {1}", sortingOrder, sortingFields))

    End Function

    ''' <summary>
    ''' Example: 'Coll1\PropA:Coll2\PropB(a,the)' joins PropA of the first element of Coll1 with
    ''' PropB of the first element of Coll2, without a leading 'A ' or 'The '. The values are joined
    ''' with no separator.
    ''' </summary>
    Private Sub BuildDataSortingString(ByRef data As BibliographyEntry, ByRef sortFields As String)
        '/ This method takes the full sortField spec, decomposes it into a collection of sort fields
        '  and then creates an alphabetic sort string by stepping through the sortFields spec list,
        '  getting each sort value from the property of the first element of a collection.
        If data Is Nothing Then Throw New ArgumentException("The source bibliography entry data object cannot be null.", "data")

        If String.IsNullOrEmpty(sortFields) Then Exit Sub

        '/ Dicompose the sort fields spec and use that to generate an alphabetic string of property
        '  values that will be used as a sort string.
        Dim entrySortFieldString As String = String.Empty

        ' ':' separates sort fields, so a property name or ignore word cannot contain it.
        Dim sortFieldList As List(Of String) = sortFields.Split(SORT_FIELD_SPEC_DELIM).ToList

        '/ Sort field values are defined as 
        '  collectionName\propertyName[(ignore,words)]
        For Each sortFieldSpec As String In sortFieldList
            '/ Now for each sort field value, we need to validate it and then add the data to the sorting string.
            Dim sortMethod() As String = sortFieldSpec.Split(SORT_CLTN_PROP_DELIM)

            '/ Only interested in processing 2-element spces here.
            If sortMethod.Count = 2 Then
                ' Specs that do not split into exactly one collection and one property are skipped
                ' silently.
                Dim collectionName As String = sortMethod(0)


                Dim colllectionVal As System.Collections.IEnumerable = Nothing
                Dim collectionInfo As Reflection.PropertyInfo = GetType(BibliographyEntry).GetProperty(
                                                            collectionName,
                                                            Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public)
                If collectionInfo Is Nothing Then
                    Throw New ArgumentException(String.Format("An invalid collection ({0}) was specified in the record sorting fields specification.", collectionName))
                End If

                colllectionVal = CType(collectionInfo.GetValue(data, Reflection.BindingFlags.GetProperty, Nothing, Nothing, Nothing),
                                                      Collections.IEnumerable)

                '/ Add the data Collection's string based on the value of the collection member item fields.
                If Not colllectionVal Is Nothing AndAlso Not colllectionVal.Cast(Of Object).ElementAtOrDefault(0) Is Nothing Then

                    ' Only the first element of the collection is used. An empty or Nothing
                    ' collection adds nothing to the sort string.
                    Dim propertyName As String = sortMethod(1)

                    '/ The sort method can specify words to be removed from the beginning of the property element to be used in the
                    '  sort string: e.g.  the sort order 'Title\Title(a,the)' and a set of Titles = {Arabia, The Book..., A Dog's Tale...} to be sorted
                    Dim ignoreFields As List(Of String) = Nothing
                    If propertyName.Contains(SORT_FIELD_IGNORE_START) Then
                        Dim ignoreSpec() As String = propertyName.Split(SORT_FIELD_IGNORE_START)
                        ' Only the text before '(' names the property.
                        propertyName = ignoreSpec(0)
                        '/ Now fix up the ignore spec segment and split it into the individual words...it's currently
                        '  a,the)'... chop off the closure bracket and it's good to go
                        ignoreSpec(1) = ignoreSpec(1).Replace(SORT_FIELD_IGNORE_END, String.Empty)
                        ' Ignore words are split on ',' without trimming. '(a, the)' therefore
                        ' yields ' the', which never matches a value without a leading space.
                        ignoreFields = ignoreSpec(1).Split(SORT_FIELD_IGNORE_DELIM).ToList
                    End If

                    '/ Get the property of the collection's element
                    Dim dataInfo As Reflection.PropertyInfo = colllectionVal.Cast(Of Object).ElementAtOrDefault(0).GetType().GetProperty(
                                                            propertyName,
                                                            Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public)

                    If dataInfo Is Nothing Then
                        '/ NOTE: the show stops here if a spec error is made
                        Throw New ArgumentException(String.Format("An invalid property ({0}) was specified in the record sorting fields specification.", propertyName))
                    End If

                    '/ Get the data for the sort string
                    Dim sortFieldDataString As String = dataInfo.GetValue(colllectionVal.Cast(Of Object).ElementAtOrDefault(0), Reflection.BindingFlags.GetProperty, Nothing, Nothing, Nothing)

                    '/ Remove any leading ignored word
                    If Not ignoreFields Is Nothing Then
                        For Each ignoreMe As String In ignoreFields
                            ignoreMe += " "c
                            ' Each word is compared case-insensitively with a trailing space, and
                            ' the words are applied in listed order. With (a,the), 'A The Tale'
                            ' becomes 'Tale', while 'The A Tale' becomes 'A Tale'.
                            If sortFieldDataString.ToUpper.StartsWith(ignoreMe.ToUpper) Then sortFieldDataString = sortFieldDataString.Substring(ignoreMe.Length)
                        Next
                    End If
                    '/ Add this data value to the sort string 
                    entrySortFieldString = String.Format("{0}{1}", entrySortFieldString, sortFieldDataString)
                End If 'If Not colllectionVal Is Nothing 
            End If ' If the spec is a 2-element spec
        Next

        '/ set the entry's sortstring property
        data.SortingString = entrySortFieldString
    End Sub

#End Region


End Class
