Option Strict Off
Option Explicit On

Partial Module fileModule

    ''' <summary>True when Index names an open document window (in the list, present and not deleted).</summary>
    Public Function DocumentIsOpen(ByVal Index As Short) As Boolean
        If Document Is Nothing OrElse Index < 1 OrElse Index > UBound(Document) Then Return False
        If Document(Index) Is Nothing Then Return False
        If DocState IsNot Nothing AndAlso Index <= UBound(DocState) AndAlso DocState(Index).Deleted Then Return False
        Return True
    End Function

    ''' <summary>Format codes of OpenFile, kept in currentFileFormat.</summary>
    Public Enum FileFormat As Short
        KES = 1
        TEXT = 2
        RTF = 3
        CONVERTED = 4
        IMAGE = 5
        PDF = 6
        HTML = 8
        COLUMNNOTE = 9
        BIBLIOGRAPHYNOTE = 10
    End Enum

End Module
