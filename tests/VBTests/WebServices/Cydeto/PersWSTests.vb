' 004's generated PersWS SOAP client (PersonalizationWS/PersWS.vb) against the stand-in: word lists and
' preferences kept per user.
Imports Cydeto.PersonalizationWS
Imports WebServicesStandIn

Namespace WebServices
    Public Class PersWSTests
        <Fact>
        Public Sub WordListsAndPreferencesAreKeptPerUser()
            Using s As New StandInServer()
                Dim ws As New PersWS() With {.Url = s.Server.BaseUrl & "PersonalizationWS/PersWS.asmx"}
                Dim id = ws.WSGetUserID(New Guid(DataStore.DemoStudent1Id))
                ws.WSCreateWordList(id, "Science", Text.Encoding.UTF8.GetBytes("atom molecule"))
                Assert.Equal({"Science"}, ws.WSReadWordLists(id))
                Assert.Equal("atom molecule", Text.Encoding.UTF8.GetString(ws.WSReadWordList(id, "Science")))
                ws.WSUpdatePreferences(id, New Byte() {1, 2, 3})
                Assert.Equal(1, ws.WSReadPreferencesVersionNumber(id))
                ' The same lists through K3000Access, which names the user by GUID.
                Assert.Equal({"Science"}, s.Client.ReadWordLists(DataStore.DemoStudent1Id))
            End Using
        End Sub
    End Class
End Namespace
