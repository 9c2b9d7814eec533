' Settings for one bibliography format: its type, how many resource containers it allows and which
' source material types it covers; new instances start as NOTSET, one container and an empty list.
Imports Cydeto.BibliographyEntry

Public Class BibliographyFormatConfiguration
    Public Property FormatType As BibliographyFormatType
    Public Property MaxContainers As Short
    Public Property ResourceFormats As List(Of BibliographySourceMaterialType)
    Public Property FormatIsDevelopmentOnly As Boolean
    Public Sub New()
        Me.FormatType = BibliographyFormatType.NOTSET
        Me.MaxContainers = 1
        Me.ResourceFormats = New List(Of BibliographySourceMaterialType)
    End Sub
End Class
