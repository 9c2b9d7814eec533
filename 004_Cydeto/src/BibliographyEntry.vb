Imports System.ComponentModel

''' <summary>
''' One reference list entry. Authors and Editors return the live lists, but AuthorsAndEditors is a
''' separate list rebuilt only by UpdateAuthorsAndEditors. Changes made directly through Authors or
''' Editors do not reach it and raise no PropertyChanged until FireAuthorCollectionChanged is
''' called.
''' </summary>
Public Class BibliographyEntry
    Implements ICloneable
    Implements INotifyPropertyChanged

    ''' <summary>
    ''' SetCurrentContainer pads the container list up to MaxAllowedContainers, which starts at this
    ''' value.
    ''' </summary>
    Private Const DEFAULT_MAX_CONTAINERS_ALLOWED As Short = 2

    Private _authors As List(Of BibliographyAuthorData) = New List(Of BibliographyAuthorData)()
    Private _editors As List(Of BibliographyAuthorData) = New List(Of BibliographyAuthorData)()
    Private _authorsAndEditors As List(Of BibliographyAuthorData) = New List(Of BibliographyAuthorData)()
    Private _containers As List(Of BibliographyResourceContainer) = New List(Of BibliographyResourceContainer)()
    ''' <summary>
    ''' Index read by CurrentContainer; it must stay below _containers.Count or that getter throws.
    ''' </summary>
    Private _currentContainerNumber As Short = 0
    Public Property IsDirty As Boolean ' TRUE if the data was modified since last save
    Public Property EntryIndex As Integer ' index of this entry in the overall collection
    Public Property SortingString As String = String.Empty
    Public Property FormatType As BibliographyFormatType = BibliographyFormatType.NOTSET

    ' Federal Compliance
    Public Property UseEtAlForMultipleAuthors As Boolean = False
    ''' <summary>
    ''' The constructor's Initialize sets this to True, so every new entry starts included.
    ''' </summary>
    Public Property IncludeEntryInBibliographyGeneration As Boolean = False
    Public Property AuthorsAreGroups As Boolean = False
    Public Property AuthorsAreEditors As Boolean = False

    ' detecting custom problems for control validation
    Public Property MaxAllowedContainers As Short

    ' Framework for determining render state of note in Follow-Up Dialog
    ' These should probably be moved to the Global data manager ...
    Public ReadOnly Property EnableRemoveAuthor As Boolean
        Get
            Return _authors.Count > 0 OrElse _editors.Count > 0
        End Get
    End Property

    Public ReadOnly Property EnableUseEtAlOption As Boolean
        Get
            ' The lists are tested separately: two authors and two editors leave the option
            ' disabled, while FormatAuthorsForSummary counts the combined list of four.
            Return _authors.Count > 2 OrElse _editors.Count > 2
        End Get
    End Property

    Public ReadOnly Property ShowEtAlOption As Boolean
        Get
            Return FormatType = BibliographyFormatType.MLA8
        End Get
    End Property

    Public ReadOnly Property EnableAuthorsAreGroupsOption As Boolean
        Get
            Return _authors.Count = 0 AndAlso _editors.Count = 0
        End Get
    End Property

    Public ReadOnly Property ShowPublisherLocation As Boolean
        Get
            Return FormatType = BibliographyFormatType.APA
        End Get
    End Property

    ' When the user clicks on subsections, we want to converge down on this overridable property.
    ' Handles the conversion of simple formatting (tabs, returns, etc) to whitespaces
    ' Give the overridable asterisk method to handle Federally mandated formatting
    Public ReadOnly Property Summary As String
        Get
            ' Always uses container 0, not the current container. With authors A and B, title T
            ' and date D the result is "A and B - T (D)"; with no names the dash is dropped.
            If Me.IsBlankRecord() Then Return String.Empty
            Dim authors As String = FormatAuthorsForSummary()
            Dim title As String = String.Format("{0}{1} ({2})",
                                                If(String.IsNullOrEmpty(authors), String.Empty, authors & " - "),
                                                _containers(0).ResourceTitle,
                                                _containers(0).DateForSummary)
            ' The whole composed string, names included, passes through
            ' CleanStringOfControlCharacters.
            Return BibliographyNoteModule.CleanStringOfControlCharacters(title)
        End Get
    End Property

        Public ReadOnly Property EntryIsAnAPAPartialReference As Boolean
            Get
                ' Indexes Containers(0) directly, so the entry must have at least one container or
                ' this throws.
                Return Me.FormatType = BibliographyFormatType.APA AndAlso Me.Authors.Count = 0 AndAlso Not String.IsNullOrEmpty(Me.Containers(0).ContainerTitle)
            End Get
        End Property

    ' Item collections
    Public ReadOnly Property Authors As List(Of BibliographyAuthorData)
        Get
            Return _authors
        End Get
    End Property

    Public ReadOnly Property HasAuthors As Boolean
        Get
            Return Me.Authors.Count > 0
        End Get
    End Property

    Public ReadOnly Property Editors As List(Of BibliographyAuthorData)
        Get
            Return _editors
        End Get
    End Property

    Public ReadOnly Property HasEditors As Boolean
        Get
            Return Me.Editors.Count > 0
        End Get
    End Property

    Public ReadOnly Property AuthorsAndEditors As List(Of BibliographyAuthorData)
        Get
            ' Authors come first, then editors; FormatAuthorsForSummary depends on this order for
            ' the name it puts before et al.
            Return _authorsAndEditors
        End Get
    End Property

    Public ReadOnly Property Containers As List(Of BibliographyResourceContainer)
        Get
            Return _containers
        End Get
    End Property

    ' As we use the container to store data, always auto-create one when none are found and then return
    ' the primary container (the first container)
    Public ReadOnly Property CurrentContainer As BibliographyResourceContainer
        Get
            ' Reading this on a blank entry adds a container, which makes IsBlankRecord False and
            ' Summary non-empty.
            If _containers.Count = 0 Then
                _containers.Add(New BibliographyResourceContainer() With {.ContainerNumber = 0})
                _currentContainerNumber = 0
            End If
            Return _containers(_currentContainerNumber)
        End Get
    End Property

    ' Defines whether the entry is completely empty (contains no meaningful data in the authors, containers)
    Public ReadOnly Property IsBlankRecord As Boolean
        Get
            ' Only containers count: an entry with authors but no containers is blank, and one
            ' empty container is enough to make it non-blank.
            Return _containers.Count = 0
        End Get
    End Property
        Public Enum BibliographySourceMaterialType
            BOOK
            PERIODICAL
            ONLINE
            AUDIOVISUAL
        End Enum

        ''' <summary>
        ''' Values follow declaration order (NOTSET = 0, APA = 1, CHICAGO = 2, MLA8 = 3), and NOTSET
        ''' is also the default of an unset field. Appending keeps existing values; reordering
        ''' changes them.
        ''' </summary>
        Public Enum BibliographyFormatType
            ' These values are used when creating Follow-up reminders
            NOTSET
            APA
            CHICAGO
            MLA8
        End Enum


    ' *****************************************
    'Default constructor
    Public Sub New()
        MyBase.New()
        ' Initialize runs first; it sets IncludeEntryInBibliographyGeneration True over the
        ' property's initializer.
        Initialize()
        MaxAllowedContainers = DEFAULT_MAX_CONTAINERS_ALLOWED
    End Sub

    ' *****************************************
    ' Reset all member variables to initial values
    Private Sub Initialize()
        ' Called only from the constructor, where the lists are already empty. It does not touch
        ' _authorsAndEditors, FormatType or the other option flags.
        IsDirty = False

        _authors.Clear()
        _editors.Clear()
        _containers.Clear()
        IncludeEntryInBibliographyGeneration = True
    End Sub 'Initialize

    ' *****************************************
    Private Function FormatAuthorsForSummary() As String
        Dim formattedAuthors As String = String.Empty
        ' Et al. needs the flag and more than two names across both lists, and uses the first
        ' author, or the first editor when there are no authors. Otherwise names join with commas
        ' and a final " and ": "A", "A and B", "A, B and C", or an empty string for none.
        If Me.UseEtAlForMultipleAuthors AndAlso Me.AuthorsAndEditors.Count > 2 Then
            formattedAuthors = String.Format("{0}, et al.", Me.AuthorsAndEditors(0).Display)
        Else
            For index As Integer = 0 To Me.AuthorsAndEditors.Count - 1
                If index = 0 Then
                    formattedAuthors = Me.AuthorsAndEditors(index).Display
                Else
                    formattedAuthors = String.Format("{0}{1}{2}", formattedAuthors, IIf(index = Me.AuthorsAndEditors.Count - 1, " and ", ", "), Me.AuthorsAndEditors(index).Display)
                End If
            Next
        End If
        Return formattedAuthors
    End Function

    ' *****************************************
    ' Used to fire the PropertyChanged event
    Protected Sub OnPropertyChanged(name As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(name))
    End Sub

    ' *****************************************
    ' This is used to detect data changes between edit return trips
    Public Overloads Function Equals(ByVal other As BibliographyEntry) As Boolean
        ' AuthorsAreEditors and MaxAllowedContainers are not compared. This is an overload, not an
        ' override, so Object.Equals and GetHashCode are unchanged. other must not be Nothing.
        If Not Me.EntryIndex = other.EntryIndex Then
            Return False
        ElseIf Not Me.IncludeEntryInBibliographyGeneration = other.IncludeEntryInBibliographyGeneration Then
            Return False
        ElseIf Not Me.UseEtAlForMultipleAuthors = other.UseEtAlForMultipleAuthors Then
            Return False
        ElseIf Not Me.AuthorsAreGroups = other.AuthorsAreGroups Then
            Return False
        ElseIf Not Me.FormatType = other.FormatType Then
            Return False
        ElseIf Not Me.Authors.Count = other.Authors.Count Then
            Return False
        ElseIf Not Me.Editors.Count = other.Editors.Count Then
            Return False
        ElseIf Not Me.Containers.Count = other.Containers.Count Then
            Return False
        Else

            For index As Integer = 0 To Me.Authors.Count - 1
                If Not Me.Authors(index).Equals(other.Authors(index)) Then
                    Return False
                End If
            Next

            For index As Integer = 0 To Me.Editors.Count - 1
                If Not Me.Editors(index).Equals(other.Editors(index)) Then
                    Return False
                End If
            Next

            For index As Integer = 0 To Me.Containers.Count - 1
                If Not Me.Containers(index).Equals(other.Containers(index)) Then
                    Return False
                End If
            Next

            Return True
        End If
    End Function

    ' *****************************************
    ' allows the manipulation of data without stepping on the working data
    ' public so the dialog can support SMART restoration of data to the original
    Public Function Clone() As Object Implements ICloneable.Clone
        ' Built through the constructor, so the clone's current container index is 0. Authors and
        ' editors are added as the same list elements, while each container goes through the
        ' BibliographyResourceContainer constructor. AuthorsAreEditors and SortingString are not
        ' carried over.
        Dim temp As BibliographyEntry = New BibliographyEntry()
        temp.EntryIndex = Me.EntryIndex
        temp.FormatType = FormatType
        temp.MaxAllowedContainers = Me.MaxAllowedContainers
        temp.UseEtAlForMultipleAuthors = Me.UseEtAlForMultipleAuthors
        temp.IncludeEntryInBibliographyGeneration = Me.IncludeEntryInBibliographyGeneration
        temp.AuthorsAreGroups = Me.AuthorsAreGroups
        ' INTENTIONAL: If an item is loaded/unloaded - reset the dirty flag 

        temp._authors.AddRange(Me.Authors)
        temp._editors.AddRange(Me.Editors)
        temp.UpdateAuthorsAndEditors()

        For Each sourceContainer As BibliographyResourceContainer In Me.Containers
            ' Clone all containers and add to the cloned entry
            Dim clonedContainer As BibliographyResourceContainer = New BibliographyResourceContainer(sourceContainer)
            temp._containers.Add(clonedContainer)
        Next

        temp.IsDirty = False
        Return temp
    End Function

    ' *****************************************
    ' Clone the source into this object with non-empty containers
    ' integrity state of this entry (ex. EntryIndex, Parent)
    Public Sub UpdateFromClone(ByVal source As BibliographyEntry)
        ' Nothing is rejected with ArgumentException. EntryIndex is kept, and the entry is marked
        ' dirty even when nothing differs.
        If source Is Nothing Then Throw New ArgumentException("The update source cannot be null.")

        Me.IsDirty = True
        Me.FormatType = source.FormatType
        Me.MaxAllowedContainers = source.MaxAllowedContainers
        Me.UseEtAlForMultipleAuthors = source.UseEtAlForMultipleAuthors
        Me.AuthorsAreGroups = source.AuthorsAreGroups
        Me.IncludeEntryInBibliographyGeneration = source.IncludeEntryInBibliographyGeneration

        _authors.Clear()
        _authors.AddRange(source.Authors)

        _editors.Clear()
        _editors.AddRange(source.Editors)

        ' Rebuilt because the lists were replaced directly; no PropertyChanged is raised.
        Me.UpdateAuthorsAndEditors()

        ' Blank source containers are dropped. The rest are added as the source's own objects with
        ' ContainerNumber unchanged, so numbers may no longer match list positions.
        ' _currentContainerNumber is reset to 0 when it no longer fits the new list.
        _containers.Clear()
        For Each sourceContainer As BibliographyResourceContainer In source.Containers
            If sourceContainer.IsBlankRecord Then
                ' The container does not exist in this admin collection and the container reports itself
                ' as an empty container. Nothing should happen
            Else
                ' This container is new or has content which needs to be updated. Update or ADD the
                ' sourceContainer to this collection of containers
                _containers.Add(sourceContainer)
            End If
        Next
        If _currentContainerNumber >= _containers.Count Then _currentContainerNumber = 0
    End Sub

    ' *****************************************
    ' Make Sure PROPERTYCHANGED events are fired on both collections
    Private Sub UpdateAuthorsAndEditors()
        ' Raises no event itself; FireAuthorCollectionChanged does that.
        _authorsAndEditors.Clear()
        _authorsAndEditors.AddRange(_authors)
        _authorsAndEditors.AddRange(_editors)
    End Sub

    ' *****************************************
    Public Sub CleanData()
        ' This flightplan performs DATA integrity cleanup from the user's perspective. It does not modify
        ' the integrity of the note, or its replacheable datafields
        If _containers.Count = 0 Then Exit Sub

        ' Legacy containers do not update their user-helper-property IsBlankRecord and it becomes
        ' confusing when they show data which cannot be seen in a render. Blank or nearly blank
        ' containers are simply removed
        ' Data from one OR more fields has been modified and needs validation
        For index As Integer = _containers.Count - 1 To 0 Step -1
            ' Walks backwards so RemoveAt does not shift entries not yet visited. Removing every
            ' container leaves the entry blank.
            If _containers(index).IsBlankRecord Then _containers.RemoveAt(index)
        Next
        If _currentContainerNumber >= _containers.Count Then _currentContainerNumber = 0
    End Sub

    ' ******************************************************************************
    ' ADD the passed author and raise a PROPERTYCHANGED event with the name of the collection
    Public Sub AddAuthor(firstName As String, lastName As String)
        AddAuthor(firstName, String.Empty, lastName, "", False)
    End Sub

    ''' <summary>
    ''' isEditor picks the target list and sets IsEditor on the new item; the two-name overload adds
    ''' a plain author with empty initial and suffix.
    ''' </summary>
    Public Sub AddAuthor(firstName As String, initial As String, lastName As String, Optional suffix As String = "", Optional isEditor As Boolean = False)
        ' Add the passed author and fire a PROPERTYCHANGED event with the name of the collection
        ' This will force a reload of the combo box with enumerations from the collection
        Dim targetCollection As List(Of BibliographyAuthorData) = If(isEditor, _editors, _authors)
        targetCollection.Add(New BibliographyAuthorData() With {.FirstName = firstName,
                                                               .Initial = initial,
                                                               .LastName = lastName,
                                                               .Suffix = suffix,
                                                               .IsEditor = isEditor})
        FireAuthorCollectionChanged()
    End Sub

    ' *****************************************
    ' REMOVE the first author from the author collections (authors, then editors)
    ' whose display value matches the display value of the target
    Public Sub RemoveAuthor(display As String)
        ' Remove the first author from the author collections (authors, then editors)
        ' whose display value matches the display value of the target
        For Each collection In {_authors, _editors}
            ' String.Equals compares ordinally and case-sensitively; only the first match is
            ' removed, authors searched before editors.
            Dim locationIndex As Integer = collection.FindIndex(Function(author) author.Display.Equals(display))
            If locationIndex >= 0 Then
                ' Data found, remove and execute collection changed event
                collection.RemoveAt(locationIndex)
                Exit For
            End If
        Next
        ' Fired even when no author matched.
        FireAuthorCollectionChanged()
    End Sub

    ' *****************************************
    Public Sub FireAuthorCollectionChanged()
        ' This will force a reload of the combo box with enumerations from the collections
        UpdateAuthorsAndEditors()
        ' The combined list is rebuilt before the events so handlers reading AuthorsAndEditors see
        ' the new contents.
        OnPropertyChanged("EnableRemoveAuthor")
        OnPropertyChanged("EnableUseEtAlOption")
        OnPropertyChanged("EnableAuthorsAreGroupsOption")
    End Sub

    ' *****************************************
    Public Sub SetCurrentContainer(containerIndex As Short)
        ' Below MaxAllowedContainers, an index past the end pads the list to the full limit, not
        ' just to that index. With no containers and the default of 2, SetCurrentContainer(1) adds
        ' containers 0 and 1. Added containers stay even if the index check then throws.
        If _containers.Count < MaxAllowedContainers Then
            If containerIndex > _containers.Count - 1 Then
                Dim containersToAdd As Short = MaxAllowedContainers - _containers.Count
                For index As Short = 1 To containersToAdd
                    Dim newContainer As BibliographyResourceContainer = New BibliographyResourceContainer()
                    ' Numbered by list position at the time of adding.
                    newContainer.ContainerNumber = _containers.Count
                    _containers.Add(newContainer)
                Next
            End If
            If containerIndex < 0 OrElse containerIndex > _containers.Count - 1 Then Throw New ArgumentException("The requested container index is out of range.")
            _currentContainerNumber = containerIndex
            Exit Sub
        End If

        ' At or above the limit nothing is added, so the index must already exist.
        If containerIndex < 0 OrElse containerIndex > _containers.Count - 1 Then Throw New ArgumentException("The requested container index is out of range.")
        _currentContainerNumber = containerIndex
    End Sub

    ' *****************************************
    Public Event PropertyChanged(sender As Object, e As System.ComponentModel.PropertyChangedEventArgs) Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
End Class
