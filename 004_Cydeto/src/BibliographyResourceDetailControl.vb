Imports Cydeto.BibliographyEntry

''' <summary>
''' Edits one BibliographyResourceContainer (one "Container" tab of frmBibliographyEntryDetail).
''' The text fields are bound to the container and write through as the user types; the two dates
''' are written by ValidateFormData, which the dialog calls when a tab is left and on OK.
''' </summary>
Public Class BibliographyResourceDetailControl

    ''' <summary>An entry of the source type combo: the type and its localized name.</summary>
    Private Class ResourceTypeItem
        Public ReadOnly Value As BibliographySourceMaterialType
        Public Sub New(ByVal value As BibliographySourceMaterialType)
            Me.Value = value
        End Sub
        Public Overrides Function ToString() As String
            Select Case Value
                Case BibliographySourceMaterialType.BOOK
                    Return GetMsg(11732)         ' Book
                Case BibliographySourceMaterialType.PERIODICAL
                    Return GetMsg(11733)         ' Periodical
                Case BibliographySourceMaterialType.ONLINE
                    Return GetMsg(11734)         ' Online
                Case BibliographySourceMaterialType.AUDIOVISUAL
                    Return GetMsg(11735)         ' Audiovisual
                Case Else
                    Return Value.ToString()
            End Select
        End Function
    End Class

    Private _dataSource As BibliographyResourceContainer
    Private _formatType As BibliographyFormatType = BibliographyFormatType.NOTSET
    ''' <summary>True while the combo is refilled, so its selection events do not write to the container.</summary>
    Private _loading As Boolean
    ''' <summary>The label read aloud when each edit field is entered.</summary>
    Private ReadOnly _fieldLabels As New Dictionary(Of Control, Label)

    Public Sub New()
        InitializeComponent()

        _fieldLabels.Add(_resourceTypeComboBox, _resourceTypeLabel)
        _fieldLabels.Add(_resourceTitleTextBox, _resourceTitleLabel)
        _fieldLabels.Add(_containerTitleTextBox, _containerTitleLabel)
        _fieldLabels.Add(_otherContributorsTextBox, _otherContributorsLabel)
        _fieldLabels.Add(_versionTextBox, _versionLabel)
        _fieldLabels.Add(_numberTextBox, _numberLabel)
        _fieldLabels.Add(_publisherNameTextBox, _publisherNameLabel)
        _fieldLabels.Add(_publisherCityTextBox, _publisherCityLabel)
        _fieldLabels.Add(_publisherStateTextBox, _publisherStateLabel)
        _fieldLabels.Add(_locationTextBox, _locationLabel)
        _fieldLabels.Add(_publicationDateControl, _publicationDateLabel)
        _fieldLabels.Add(_lastAccessedDateControl, _lastAccessedDateLabel)
        _fieldLabels.Add(_digitalObjectIdentifierTextBox, _digitalObjectIdentifierLabel)
        For Each field As Control In _fieldLabels.Keys
            AddHandler field.Enter, AddressOf Field_Enter
        Next

        LoadDesignerText()
        LoadSupportedResourceFormats(Nothing)
    End Sub

    ''' <summary>
    ''' Sets the text for fields in the designer window.
    ''' </summary>
    Private Sub LoadDesignerText()
        Me._resourceTypeLabel.Text = GetMsg(11720)          ' So&urce type:
        Me._resourceTitleLabel.Text = GetMsg(11721)         ' &Title of source:
        Me._containerTitleLabel.Text = GetMsg(11722)        ' Title of &container:
        Me._otherContributorsLabel.Text = GetMsg(11723)     ' &Other contributors:
        Me._versionLabel.Text = GetMsg(11724)               ' &Version:
        Me._numberLabel.Text = GetMsg(11725)                ' &Number:
        Me._publisherNameLabel.Text = GetMsg(11726)         ' &Publisher:
        Me._publisherCityLabel.Text = GetMsg(11727)         ' Cit&y:
        Me._publisherStateLabel.Text = GetMsg(11728)        ' &State:
        Me._locationLabel.Text = GetMsg(9402)               ' Location:
        Me._publicationDateLabel.Text = GetMsg(11729)       ' Publication &date:
        Me._lastAccessedDateLabel.Text = GetMsg(11730)      ' Date acc&essed:
        Me._digitalObjectIdentifierLabel.Text = GetMsg(11731) ' DOI:

        ' The date controls name themselves in their error messages.
        Me._publicationDateControl.Description = LabelToName(Me._publicationDateLabel.Text)
        Me._lastAccessedDateControl.Description = LabelToName(Me._lastAccessedDateLabel.Text)
    End Sub

#Region "Public interface"

    ''' <summary>
    ''' The container edited by this control. Setting it binds the fields to it and shows its dates.
    ''' </summary>
    Public Property ControlDataSource As BibliographyResourceContainer
        Get
            Return _dataSource
        End Get
        Set(value As BibliographyResourceContainer)
            _dataSource = value
            BindToDataSource()
        End Set
    End Property

    ''' <summary>
    ''' Fills the source type list with the types the bibliography format supports. A container
    ''' whose type is not in the list is moved to the first supported type. Nothing or an empty
    ''' list offers every type.
    ''' </summary>
    Public Sub LoadSupportedResourceFormats(ByVal resourceFormats As List(Of BibliographySourceMaterialType))
        Dim types As New List(Of BibliographySourceMaterialType)
        If resourceFormats IsNot Nothing Then types.AddRange(resourceFormats)
        If types.Count = 0 Then
            For Each t As BibliographySourceMaterialType In System.Enum.GetValues(GetType(BibliographySourceMaterialType))
                types.Add(t)
            Next
        End If

        _loading = True
        _resourceTypeComboBox.BeginUpdate()
        _resourceTypeComboBox.Items.Clear()
        For Each t As BibliographySourceMaterialType In types
            _resourceTypeComboBox.Items.Add(New ResourceTypeItem(t))
        Next
        _resourceTypeComboBox.EndUpdate()
        _loading = False

        SelectResourceType()
    End Sub

    ''' <summary>
    ''' Binds the Visible property of the publisher city/state panel; the dialog binds it to the
    ''' entry's ShowPublisherLocation.
    ''' </summary>
    Public Sub SetPublisherLocationPanelVisibleBinding(ByVal visibleBinding As Binding)
        Dim oldBinding As Binding = _publisherLocationPanel.DataBindings("Visible")
        If oldBinding IsNot Nothing Then _publisherLocationPanel.DataBindings.Remove(oldBinding)
        If visibleBinding IsNot Nothing Then _publisherLocationPanel.DataBindings.Add(visibleBinding)
    End Sub

    ''' <summary>
    ''' Adapts the fields to the bibliography format: "Other contributors" is an MLA element and is
    ''' shown for MLA (or while it holds text); the publisher location panel follows its binding.
    ''' </summary>
    Public Sub BibliographyFormatChanged(ByVal formatType As BibliographyFormatType)
        _formatType = formatType
        ApplyFormatLayout()

        ' The dialog's format combo writes the entry's FormatType only when focus leaves it, which
        ' is after this call; the entry the visibility binding reads gets the new format now, so
        ' ShowPublisherLocation answers for it.
        Dim visibleBinding As Binding = _publisherLocationPanel.DataBindings("Visible")
        If visibleBinding IsNot Nothing Then
            Dim entry As BibliographyEntry = TryCast(visibleBinding.DataSource, BibliographyEntry)
            If entry IsNot Nothing AndAlso entry.FormatType <> formatType Then entry.FormatType = formatType
        End If
        RefreshPublisherLocationVisibility()
    End Sub

    ''' <summary>
    ''' Checks the two dates and writes them to the container. Empty dates are allowed. On an
    ''' invalid date the date control tells the user, the date keeps focus and False is returned.
    ''' </summary>
    Public Function ValidateFormData() As Boolean
        If _dataSource Is Nothing Then Return True

        Dim pubDate As String = If(_dataSource.PublicationDate, String.Empty)
        Dim pubFormat As String = If(_dataSource.PublicationDateStoreFormat, String.Empty)
        If Not CBool(_publicationDateControl.ValidateAndGetControlValue(pubDate, pubFormat, True)) Then
            _publicationDateControl.Focus()
            Return False
        End If

        Dim accessedDate As String = If(_dataSource.LastAccessedDate, String.Empty)
        Dim accessedFormat As String = If(_dataSource.LastAccessedDateStoreFormat, String.Empty)
        If Not CBool(_lastAccessedDateControl.ValidateAndGetControlValue(accessedDate, accessedFormat, True)) Then
            _lastAccessedDateControl.Focus()
            Return False
        End If

        ' An empty date keeps no format, so the stored pair stays empty.
        _dataSource.PublicationDate = pubDate
        _dataSource.PublicationDateStoreFormat = If(String.IsNullOrEmpty(pubDate), String.Empty, pubFormat)
        _dataSource.LastAccessedDate = accessedDate
        _dataSource.LastAccessedDateStoreFormat = If(String.IsNullOrEmpty(accessedDate), String.Empty, accessedFormat)

        Return True
    End Function

#End Region

#Region "Implementation"

    Private Sub BindToDataSource()
        Dim boundBoxes() As TextBox = {_resourceTitleTextBox, _containerTitleTextBox, _otherContributorsTextBox,
                                       _versionTextBox, _numberTextBox, _publisherNameTextBox,
                                       _publisherCityTextBox, _publisherStateTextBox, _locationTextBox,
                                       _digitalObjectIdentifierTextBox}
        For Each tb As TextBox In boundBoxes
            tb.DataBindings.Clear()
            tb.Text = String.Empty
        Next
        _publicationDateControl.Clear()
        _lastAccessedDateControl.Clear()

        If _dataSource Is Nothing Then Return

        AddTextBinding(_resourceTitleTextBox, "ResourceTitle")
        AddTextBinding(_containerTitleTextBox, "ContainerTitle")
        AddTextBinding(_otherContributorsTextBox, "OtherContributors")
        AddTextBinding(_versionTextBox, "Version")
        AddTextBinding(_numberTextBox, "Number")
        AddTextBinding(_publisherNameTextBox, "PublisherName")
        AddTextBinding(_publisherCityTextBox, "PublisherCity")
        AddTextBinding(_publisherStateTextBox, "PublisherState")
        AddTextBinding(_locationTextBox, "Location")
        AddTextBinding(_digitalObjectIdentifierTextBox, "DigitalObjectIdentifier")

        ShowDate(_publicationDateControl, _dataSource.PublicationDate, _dataSource.PublicationDateStoreFormat)
        ShowDate(_lastAccessedDateControl, _dataSource.LastAccessedDate, _dataSource.LastAccessedDateStoreFormat)

        SelectResourceType()
        ApplyFormatLayout()
    End Sub

    Private Sub AddTextBinding(ByVal tb As TextBox, ByVal propertyName As String)
        ' Written on every change, so the dialog's unsaved-changes check sees what is typed.
        Dim b As New Binding("Text", _dataSource, propertyName, False, DataSourceUpdateMode.OnPropertyChanged)
        b.NullValue = String.Empty
        tb.DataBindings.Add(b)
    End Sub

    ''' <summary>Shows a stored date; a format the date control does not know is shown as the standard one.</summary>
    Private Sub ShowDate(ByVal dateControl As ReferenceDateEntryControl, ByVal storedDate As String, ByVal storedFormat As String)
        If String.IsNullOrEmpty(storedDate) Then
            dateControl.Clear()
            Return
        End If
        Dim dateString As String = storedDate
        Dim format As String = storedFormat
        If String.IsNullOrEmpty(format) OrElse Array.IndexOf(ReferenceDateEntryControl.CurrentSupportedDateFormats, format) < 0 Then
            format = ReferenceDateEntryControl.STANDARD_DATE_FORMAT
        End If
        dateControl.SetDate(dateString, format)
    End Sub

    ''' <summary>Selects the container's type in the combo, or moves the container to the first listed type.</summary>
    Private Sub SelectResourceType()
        If _resourceTypeComboBox.Items.Count = 0 Then Return
        _loading = True
        Dim index As Integer = 0
        If _dataSource IsNot Nothing Then
            For i As Integer = 0 To _resourceTypeComboBox.Items.Count - 1
                If CType(_resourceTypeComboBox.Items(i), ResourceTypeItem).Value = _dataSource.ResourceType Then
                    index = i
                    Exit For
                End If
            Next
        End If
        _resourceTypeComboBox.SelectedIndex = index
        _loading = False
        If _dataSource IsNot Nothing Then
            _dataSource.ResourceType = CType(_resourceTypeComboBox.Items(index), ResourceTypeItem).Value
        End If
    End Sub

    Private Sub ApplyFormatLayout()
        Dim hasContributors As Boolean = _dataSource IsNot Nothing AndAlso Not String.IsNullOrEmpty(_dataSource.OtherContributors)
        Dim showContributors As Boolean = (_formatType = BibliographyFormatType.MLA8 OrElse _formatType = BibliographyFormatType.NOTSET OrElse hasContributors)
        _otherContributorsLabel.Visible = showContributors
        _otherContributorsTextBox.Visible = showContributors
    End Sub

    Private Sub RefreshPublisherLocationVisibility()
        For Each b As Binding In _publisherLocationPanel.DataBindings
            Try
                b.ReadValue()
            Catch ex As Exception
                ' A binding whose source is gone leaves the panel as it is.
            End Try
        Next
    End Sub

    Private Function LabelToName(ByVal labelText As String) As String
        Return StripAmper(labelText).Trim().TrimEnd(":"c).Trim()
    End Function

    Private Sub _resourceTypeComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _resourceTypeComboBox.SelectedIndexChanged
        If _loading OrElse _dataSource Is Nothing Then Return
        Dim item As ResourceTypeItem = TryCast(_resourceTypeComboBox.SelectedItem, ResourceTypeItem)
        If item Is Nothing Then Return
        _dataSource.ResourceType = item.Value
        SpeakButton(item.ToString())
    End Sub

    Private Sub BibliographyResourceDetailControl_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        ' A tab shown after a format change picks up the entry's current publisher location setting.
        If Me.Visible Then RefreshPublisherLocationVisibility()
    End Sub

    Private Sub Field_Enter(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim field As Control = TryCast(sender, Control)
        If field Is Nothing OrElse Not _fieldLabels.ContainsKey(field) Then Return
        SpeakButton(LabelToName(_fieldLabels(field).Text))
    End Sub

#End Region

End Class
