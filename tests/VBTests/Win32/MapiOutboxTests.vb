Imports Assert = Xunit.Assert
Imports Cydeto

Namespace Win32

    ''' <summary>
    ''' Sends mail through the Declares and structures of 004's own MapiVB.vb (in Cydeto)
    ''' and reads the .eml that the stand-in (stubs/Win32/mapi.c) leaves in the outbox folder
    ''' named by WELNEMEX_OUTBOX.
    ''' </summary>
    Public Class MapiOutboxTests
        Implements IDisposable

        Private ReadOnly outbox As String = Path.Combine(Path.GetTempPath(), "outbox-" & Guid.NewGuid().ToString("N"))
        Private ReadOnly work As String = Path.Combine(Path.GetTempPath(), "mapi-" & Guid.NewGuid().ToString("N"))

        Public Sub New()
            Directory.CreateDirectory(work)
            Environment.SetEnvironmentVariable("WELNEMEX_OUTBOX", outbox)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Environment.SetEnvironmentVariable("WELNEMEX_OUTBOX", Nothing)
            If Directory.Exists(outbox) Then Directory.Delete(outbox, True)
            Directory.Delete(work, True)
        End Sub

        Private Function MakeFile(name As String, text As String) As String
            Dim p As String = Path.Combine(work, name)
            File.WriteAllText(p, text, New System.Text.UTF8Encoding(False))
            Return p
        End Function

        ''' <summary>The only message in the outbox: its text, and its attachments by file name.</summary>
        Private Function ReadOutbox(ByRef attachments As Dictionary(Of String, String)) As String
            Dim mail As String = File.ReadAllText(Assert.Single(Directory.GetFiles(outbox, "*.eml")))
            attachments = New Dictionary(Of String, String)
            For Each part As String In mail.Split({"--welnemex-part"}, StringSplitOptions.None)
                Dim at As Integer = part.IndexOf("filename=""")
                If at < 0 Then Continue For
                Dim name As String = part.Substring(at + 10, part.IndexOf(""""c, at + 10) - at - 10)
                Dim body As String = part.Substring(part.IndexOf(vbCrLf & vbCrLf)).Replace(vbCrLf, "")
                attachments(name) = System.Text.Encoding.UTF8.GetString(Convert.FromBase64String(body))
            Next
            Return mail
        End Function

        <Fact>
        Public Sub DALNELIOMapiSendMailLeavesMessageWithAttachment()
            Dim msg As New MAPIMessage With {.Subject = "Reading list", .NoteText = "See the notes.", .RecipCount = 1, .FileCount = 1}
            Dim recip As New MapiRecip With {.RecipClass = MAPI_TO, .Name = "Pupil", .Address = "SMTP:pupil@example.org"}
            Dim attach As New MapiFile With {.PathName = MakeFile("n.txt", "Chapter 1, pages 3–7"), .FileName = "notes.txt", .Position = -1}

            Assert.Equal(CInt(SUCCESS_SUCCESS), DALNELIOMapiSendMail(0, 0, msg, recip, attach, 0, 0))

            Dim files As Dictionary(Of String, String) = Nothing
            Dim mail As String = ReadOutbox(files)
            Assert.Contains("To: ""Pupil"" <pupil@example.org>" & vbCrLf, mail)
            Assert.Contains("Subject: Reading list" & vbCrLf, mail)
            Assert.Contains(vbCrLf & "See the notes." & vbCrLf, mail)
            Assert.Equal("Chapter 1, pages 3–7", files("notes.txt"))
        End Sub

        <Fact>
        Public Sub BMAPISendMailTakesRecipientAndFileArrays()
            Dim msg As New BMAPIMessage With {.Subject = "Two", .NoteText = "", .RecipCount = 2, .FileCount = 2}
            Dim recips() As MapiRecip = {New MapiRecip With {.RecipClass = MAPI_TO, .Address = "a@example.org"},
                                         New MapiRecip With {.RecipClass = MAPI_CC, .Address = "b@example.org"}}
            Dim attach() As MapiFile = {New MapiFile With {.PathName = MakeFile("a.txt", "first")},
                                        New MapiFile With {.PathName = MakeFile("b.txt", "second"), .FileName = "b2.txt"}}

            Assert.Equal(CInt(SUCCESS_SUCCESS), BMAPISendMail(0, 0, msg, recips, attach, 0, 0))

            Dim files As Dictionary(Of String, String) = Nothing
            Dim mail As String = ReadOutbox(files)
            Assert.Contains("To: a@example.org" & vbCrLf & "Cc: b@example.org" & vbCrLf, mail)
            Assert.Equal("first", files("a.txt"))
            Assert.Equal("second", files("b2.txt"))
        End Sub

        <Fact>
        Public Sub MAPISendDocumentsAttachesEveryListedFile()
            Dim paths As String = MakeFile("x.txt", "one") & ";" & MakeFile("y.txt", "two")

            Assert.Equal(CInt(SUCCESS_SUCCESS), MAPISendDocuments(0, ";", paths, "X.txt;Y.txt", 0))

            Dim files As Dictionary(Of String, String) = Nothing
            ReadOutbox(files)
            Assert.Equal("one", files("X.txt"))
            Assert.Equal("two", files("Y.txt"))
        End Sub
    End Class

End Namespace
