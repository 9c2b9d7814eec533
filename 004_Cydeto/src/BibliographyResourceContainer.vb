' Describes one resource container of a bibliography entry, with its titles, publisher, version,
' issue number, location, dates and contributors. From these it derives "T"-or-empty flag strings,
' combined date strings and a short summary date. String fields start as String.Empty, and Clear
' returns them and the resource type to those values. The copy constructor and Equals go field by
' field over the same set, ContainerNumber included. DateForSummary picks the publication date, or
' else the last-accessed date, and passes it with its store format to FormatDateForSummary, which
' parses it by character position.
Imports Cydeto.BibliographyEntry

Public Class BibliographyResourceContainer

    Public Property ContainerNumber As Short
    Public Property ContainerTitle As String = String.Empty
    Public Property ResourceTitle As String = String.Empty
    Public Property ResourceType As BibliographySourceMaterialType = BibliographySourceMaterialType.BOOK
    'Publisher layer
    Public Property PublisherName As String = String.Empty
    Public Property PublisherCity As String = String.Empty
    Public Property PublisherState As String = String.Empty
    Public Property Version As String = String.Empty
    Public Property Number As String = String.Empty 'issue number
    Public Property Location As String = String.Empty 'page, article, pages, folder, etc.
    'Dates
    Public Property PublicationDate As String = String.Empty
    Public Property PublicationDateStoreFormat As String = String.Empty 'YYYY-YYYY...YYYY-YYYY,MM-MM/YYYY,MM/DD-DD/YYYY,YYYYMMDD
    Public Property LastAccessedDate As String = String.Empty
    Public Property LastAccessedDateStoreFormat As String = String.Empty ' YYYY-YYYY,MM-MM/YYYY,MM/DD-DD/YYYY,YYYYMMDD
    'other fields
    Public Property OtherContributors As String = String.Empty
    Public Property DigitalObjectIdentifier As String = String.Empty
    'CALC

    Public ReadOnly Property EntryHasVersionNumberOrLocationData As String
        Get
            ' The three fields are concatenated, so any one non-empty gives "T", e.g. Version "",
            ' Number "3", Location "" gives "3" and so "T"; all empty gives an empty string.
            Dim hasData As Boolean
            hasData = Not (String.IsNullOrEmpty(Me.Version + Me.Number + Me.Location))
            Return If(hasData, "T", String.Empty)
        End Get
    End Property

    Public ReadOnly Property EntryHasVersionOrNumberAndLocationData As String
        Get
            Dim entryHasVersionOrNumber As Boolean
            ' Location is required first; with it set, any Version or Number makes the result "T",
            ' while an empty Location gives an empty string whatever the other two hold.
            If Not String.IsNullOrEmpty(Me.Location) Then
                entryHasVersionOrNumber = Not (String.IsNullOrEmpty(Me.Version + Me.Number))
            Else
                Return String.Empty
            End If
            Return If(entryHasVersionOrNumber, "T", String.Empty)
        End Get
    End Property

    Public ReadOnly Property EntryHasVersionAndNumberData As String
        Get
            Dim entryHasVersion As Boolean = Not (String.IsNullOrEmpty(Me.Version))
            Dim entryHasNumber As Boolean = Not (String.IsNullOrEmpty(Me.Number))
            ' Unlike the two flags above, both Version and Number must be present.
            Dim retval As Boolean = entryHasVersion AndAlso entryHasNumber
            Return If(retval, "T", String.Empty)
        End Get
    End Property
    Public ReadOnly Property PublicationDateAndStoreFormat As String
        Get
            ' Placeholders are filled out of order so "|" sits between date and format only when a
            ' format exists, e.g. "20130601" with "YYYYMMDD" gives "20130601|YYYYMMDD", and with
            ' no format just "20130601".
            Return String.Format("{0}{2}{1}", PublicationDate, PublicationDateStoreFormat, If(String.IsNullOrEmpty(PublicationDateStoreFormat), String.Empty, "|"))
        End Get
    End Property

    Public ReadOnly Property LastAccessedDateAndStoreFormat As String
        Get
            Return String.Format("{0}{2}{1}", LastAccessedDate, LastAccessedDateStoreFormat, If(String.IsNullOrEmpty(LastAccessedDateStoreFormat), String.Empty, "|"))
        End Get
    End Property

    Public ReadOnly Property DateForSummary As String
        Get
            ' Publication date takes priority over the last-accessed date; with neither set a
            ' fixed error text is returned rather than an exception.
            If Not String.IsNullOrEmpty(PublicationDate) Then
                Return FormatDateForSummary(PublicationDate, PublicationDateStoreFormat)
            ElseIf Not String.IsNullOrEmpty(LastAccessedDate) Then
                Return FormatDateForSummary(LastAccessedDate, LastAccessedDateStoreFormat)
            Else
                Return "ERROR-NO DATE FOUND"
            End If
        End Get
    End Property

    Public Sub New()
    End Sub
    ''' <summary>
    ''' ContainerNumber is not reset, so a cleared container keeps its number.
    ''' </summary>
    Public Sub Clear()
        Me.ContainerTitle = String.Empty
        Me.ResourceTitle = String.Empty
        Me.ResourceType = BibliographySourceMaterialType.BOOK
        Me.PublisherName = String.Empty
        Me.PublisherCity = String.Empty
        Me.PublisherState = String.Empty
        Me.Version = String.Empty
        Me.Number = String.Empty
        Me.Location = String.Empty
        Me.PublicationDate = String.Empty
        Me.PublicationDateStoreFormat = String.Empty
        Me.LastAccessedDate = String.Empty
        Me.LastAccessedDateStoreFormat = String.Empty
        Me.OtherContributors = String.Empty
        Me.DigitalObjectIdentifier = String.Empty
    End Sub
    Public Sub New(sc As BibliographyResourceContainer)
        Me.ContainerNumber = sc.ContainerNumber

        Me.ContainerTitle = sc.ContainerTitle
        Me.ResourceTitle = sc.ResourceTitle
        Me.ResourceType = sc.ResourceType

        Me.PublicationDate = sc.PublicationDate
        Me.PublicationDateStoreFormat = sc.PublicationDateStoreFormat
        Me.PublisherName = sc.PublisherName
        Me.PublisherCity = sc.PublisherCity
        Me.PublisherState = sc.PublisherState

        Me.Version = sc.Version
        Me.Number = sc.Number
        Me.Location = sc.Location

        Me.OtherContributors = sc.OtherContributors
        Me.LastAccessedDate = sc.LastAccessedDate
        Me.LastAccessedDateStoreFormat = sc.LastAccessedDateStoreFormat
        Me.DigitalObjectIdentifier = sc.DigitalObjectIdentifier

    End Sub

    Public Function IsBlankRecord() As Boolean
        ' Both titles empty means blank; for container number 0 the publication date must also be
        ' empty, so empty titles with a date set count as blank for container 1 but not for
        ' container 0.
        Dim blank As Boolean = String.IsNullOrEmpty(Me.ResourceTitle) AndAlso String.IsNullOrEmpty(Me.ContainerTitle)

        'Blank containers have 0 container number
        If Me.ContainerNumber = 0 Then
            blank = blank AndAlso (String.IsNullOrEmpty(Me.PublicationDate))
        End If

        Return blank
    End Function
    ''' <summary>
    ''' Overloads rather than Overrides, so Object.Equals and default comparers still compare
    ''' references; the string comparisons are ordinal and case-sensitive.
    ''' </summary>
    Public Overloads Function Equals(ByVal other As BibliographyResourceContainer) As Boolean
        'Compare these attributes
        Return ((Me.ContainerNumber = other.ContainerNumber AndAlso
            Me.ContainerTitle.Equals(other.ContainerTitle) AndAlso
            Me.ResourceTitle.Equals(other.ResourceTitle) AndAlso
            Me.ResourceType = other.ResourceType AndAlso
            Me.PublicationDate.Equals(other.PublicationDate) AndAlso
            Me.PublicationDateStoreFormat.Equals(other.PublicationDateStoreFormat) AndAlso
            Me.PublisherName.Equals(other.PublisherName) AndAlso
            Me.PublisherCity.Equals(other.PublisherCity) AndAlso
            Me.PublisherState.Equals(other.PublisherState) AndAlso
            Me.Version.Equals(other.Version) AndAlso
            Me.Number.Equals(other.Number) AndAlso
            Me.Location.Equals(other.Location) AndAlso
            Me.OtherContributors.Equals(other.OtherContributors) AndAlso
            Me.LastAccessedDate.Equals(other.LastAccessedDate) AndAlso
            Me.LastAccessedDateStoreFormat.Equals(other.LastAccessedDateStoreFormat) AndAlso
            Me.DigitalObjectIdentifier.Equals(other.DigitalObjectIdentifier)))
    End Function

    Private Function FormatDateForSummary(dateString As String, storeFormat As String) As String
        ' Empty and four-character (year-only) strings come back unparsed; everything else must
        ' start with digits by position, and CType raises InvalidCastException on non-numeric
        ' text.
        If String.IsNullOrEmpty(dateString) OrElse dateString.Length = 4 Then
            Return dateString
        End If

        'DATE FORMAT CHECK

        'store date in accessible format yyyymmdd
        'e.g. 20130601 Numbers only in this order; dd or mm follows with a leading zero if the number is in single
        'digits

        Dim displayYear As Integer = CType(dateString.Substring(0, 4), Integer)
        Dim displayMonth As Integer = -1
        If dateString.Length > 4 Then
            displayMonth = CType(dateString.Substring(4), Integer)
        End If
        ' Characters 4-5 (zero-based) become displayDay, which the branches below pass as the
        ' month argument of Date; characters 6-7, when present, fill displayDayEnd, used as a day
        ' or end month.
        Dim displayDay As Integer = CType(dateString.Substring(4, 2), Integer)
        Dim displayDayEnd As Integer = -1
        If dateString.Length >= 8 Then
            displayDayEnd = CType(dateString.Substring(6, 2), Integer)
        End If
        Dim displayYearEnd As Integer = 1

        ' displayYearEnd stays 1 unless the string is exactly ten characters long, when characters
        ' 8-9 fill it.
        If dateString.Length = 10 Then
            displayYearEnd = CType(dateString.Substring(8, 2), Integer)
        End If
        If storeFormat.Equals("YYYY-YYYY") Then '1963-1995
            'need year or month
            Return String.Format("{0}-{1}", displayMonth, displayYear)
        ElseIf storeFormat.Equals("MM-MM/YYYY") Then 'May-Dec 2005
            ' Month abbreviations follow the current culture, e.g. "20050512" gives "May" and
            ' "Dec" and the result "May/Dec 2005".
            Dim startMonth As String = New Date(displayYear, displayDay, 1).ToString("MMM")
            Dim endMonth As String = New Date(displayYear, displayDayEnd, 1).ToString("MMM")
            Return String.Format("{0}/{1} {2}", startMonth, endMonth, displayYear)
        ElseIf storeFormat.Equals("MM/DD-DD/YYYY") Then '6/12-4/13
            ' Trace for "2013061214": displayDay 6, displayDayEnd 12, displayYearEnd 14, giving
            ' "6/12-14/2013".
            Dim startDay As String = displayDayEnd.ToString.PadLeft(2, "0"c)
            Dim endDay As String = displayYearEnd.ToString.PadLeft(2, "0"c)
            Return String.Format("{0}/{1}-{2}/{3}", displayDay, startDay, endDay, displayYear)
        Else
            ' Other store formats are chosen by length: six characters such as "201402" give "Feb
            ' 2014", and eight such as "20140202" give "2 Feb 2014"; New Date raises
            ' ArgumentOutOfRangeException for an impossible month or day.
            If dateString.Length = 6 Then ' Feb 2014
                Dim bibDate As New Date(displayYear, displayDay, 1)
                Return bibDate.ToString("MMM yyyy")
            Else   '2 Feb 2014
                Dim bibDate As New Date(displayYear, displayDay, displayDayEnd)
                Return bibDate.ToString("d MMM yyyy")
            End If
        End If

    End Function
End Class
