Option Strict Off
Option Explicit On

Partial Friend Class frmAppIntegration

    ''' <summary>The document attached to integration application nAppID, or 0.</summary>
    Function ApplicationDocumentTag(ByVal nAppID As Integer) As Short
        If nAppID = 0 Then Return 0
        On Error GoTo NoDocuments
        For i As Short = 1 To CShort(UBound(Document))
            If Document(i) IsNot Nothing AndAlso Document(i).AttachedAppID = nAppID Then Return i
        Next
NoDocuments:
        Return 0
    End Function

    ''' <summary>
    ''' Fetches the attached application's current page into the document again: for a browser
    ''' connection the page text is requested over its socket and arrives as it is sent.
    ''' </summary>
    Sub GetApplicationText(ByVal cDocTag As Short)
        On Error GoTo LocalError
        If cDocTag <= 0 Then Exit Sub
        Dim nSock As Integer = Document(cDocTag).nMozillaSocket
        If nSock > 0 Then
            MozNewPage(nSock)
        Else
            Document(cDocTag).TextBox.ClearAll()
        End If
        Exit Sub
LocalError:
        Assert(False, "GetApplicationText")
    End Sub

    ''' <summary>A new text document for browser connection nSock; returns its tag (0 when none could be made).</summary>
    Function CreateMozillaDocument(ByVal nSock As Short) As Short
        On Error GoTo LocalError
        Dim nNew As Short = NewTextFile()
        If nNew <= 0 Then Return 0
        With Document(nNew)
            .nMozillaSocket = nSock
            .AttachedAppID = 0
            .AttachedAppObject = Nothing
        End With
        Return nNew
LocalError:
        Assert(False, "CreateMozillaDocument")
        Return 0
    End Function

End Class
