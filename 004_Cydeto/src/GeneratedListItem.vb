Option Strict Off
Option Explicit On

''' <summary>
''' One entry of a generated menu list (see GeneratedList): Name identifies the item for later
''' enable, show and check calls; Description is the text shown to the user.
''' </summary>
Public Class GeneratedListItem
    Public Property Name As String = ""
    Public Property Description As String = ""

    Public Sub New()
    End Sub

    Public Sub New(ByVal itemName As String, ByVal itemDescription As String)
        Name = itemName
        Description = itemDescription
    End Sub

    Public Overrides Function ToString() As String
        Return Description
    End Function
End Class
