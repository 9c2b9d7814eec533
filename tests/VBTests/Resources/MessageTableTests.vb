Imports System.Text.RegularExpressions

Namespace Resources

    ''' <summary>
    ''' The English message table as the program reads it (InitBabelizer, then LocaleModule.GetMsg):
    ''' every number the code passes to GetMsg has an entry, and entries say what their call sites do.
    ''' </summary>
    Public Class MessageTableTests

        Private Shared Function Msg(ByVal n As Integer) As String
            ProgramState.Started()
            Return Cydeto.LocaleModule.GetMsg(CShort(n))
        End Function

        <Fact>
        Public Sub EveryNumberTheCodePassesToGetMsgHasAnEntry()
            ' Literal numbers (decimal, CShort(n) or &H..S), both numbers of an If(...), and the named enums.
            Dim nums As New HashSet(Of Integer)
            Dim lit As New Regex("^(?:CShort\()?\s*(?:(\d+)|&H([0-9A-F]+))[SI]?\s*\)?$", RegexOptions.IgnoreCase)
            For Each text As String In ResourceSources.SourceTexts().Values
                For Each m As Match In Regex.Matches(text, "\bGetMsg\(((?:[^()]|\([^()]*\))*)\)", RegexOptions.IgnoreCase)
                    Dim arg As String = m.Groups(1).Value.Trim()
                    Dim l As Match = lit.Match(arg)
                    Dim i As Match = Regex.Match(arg, "^If\(.*,\s*(\d+)\s*,\s*(\d+)\s*\)$")
                    If l.Success Then
                        nums.Add(If(l.Groups(1).Success, CInt(l.Groups(1).Value), Convert.ToInt32(l.Groups(2).Value, 16)))
                    ElseIf i.Success Then
                        nums.Add(CInt(i.Groups(1).Value))
                        nums.Add(CInt(i.Groups(2).Value))
                    End If
                Next
            Next
            For Each t As Type In {GetType(Cydeto.MsgNums), GetType(Cydeto.MsgIDs), GetType(Cydeto.KESID)}
                For Each v As Object In [Enum].GetValues(t)
                    nums.Add(CInt(v))
                Next
            Next
            Assert.True(nums.Count > 3000, nums.Count & " numbers")
            Dim missing = nums.Where(Function(n) Msg(n).StartsWith("NO MESSAGE")).OrderBy(Function(n) n).ToList()
            Assert.True(missing.Count = 0, "no entry for " & String.Join(", ", missing))
        End Sub

        <Fact>
        Public Sub EntriesSayWhatTheirCallSitesDo()
            ' DeleteSelectedStickyOrTextNote asks about the one selected note.
            Assert.Contains("this note", Msg(1223))
            Assert.Equal("Delete Note", Msg(1236))
            ' The bookmark dialog's Option1 sets gBookmarksAlphabetical, Option2 clears it.
            Assert.Contains("Alphabetic", Msg(2013).Replace("&", ""))
            Assert.Contains("Reading order", Msg(2012).Replace("&", ""))
            ' ValidateOpenFileName: the file named does not exist.
            Dim gone As String = String.Format(Msg(10104), "x.kes")
            Assert.Contains("x.kes", gone)
            Assert.Contains("not be found", gone)
            ' MP3Module: the job could not be queued.
            Assert.Contains("could not", Msg(8872))
            ' InitStrings: the default review checklist items are no toolbar-set names (Toolbars.BarNameMsgs, 8401).
            Dim sets = {8401, 8428, 8443, 8458, 8468}.Select(Function(n) Msg(n)).ToList()
            For Each n In {9279, 9269, 9268, 9291, 9270}
                Assert.DoesNotContain(Msg(n), sets)
            Next
            Assert.NotEqual(Msg(9274), Msg(9292)) ' else OverrideOutdatedDefault changes nothing
            ' The key mapping legends explain the marks HotKeySetting.ToString adds.
            Assert.Contains("'*'", Msg(10699))
            Assert.Contains("'#'", Msg(10704))
            ' TopToolbar's Next Page button; Label2 stands by the Change To box and Label3 by the
            ' suggestion list in both spelling dialogs; frmExtract's third outline style gives bullets.
            Assert.DoesNotContain("Previous", Msg(7868))
            Assert.StartsWith("Change", Msg(4008).Replace("&", ""))
            Assert.StartsWith("Suggestions", Msg(4015).Replace("&", ""))
            Assert.Equal("Bullets", Msg(4531))
            ' AskIfAddNewUser joins its fragments into one statement and one question.
            Dim ask As String = Msg(9281) & CStr(20) & Msg(9262) & Msg(9283) & "abc" & "'?"
            Assert.Contains(" 20 characters. Do you want to use 'abc'?", ask)
            Assert.Equal(1, ask.Count(Function(c) c = "?"c))
            ' frmButtonSetName asks 10357 only in load mode, where OK loads the set; DeleteFootnote asks
            ' 8835 before a bubble note is deleted.
            Assert.Contains("load the toolbar set", Msg(10357))
            Assert.Contains("delete this bubble note", Msg(8835))
        End Sub

    End Class

End Namespace
