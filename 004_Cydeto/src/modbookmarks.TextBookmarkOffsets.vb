Option Strict Off
Option Explicit On

Partial Module modBookMarks

    ''' <summary>
    ''' Text documents: each bookmark's position becomes the character offset of its tag in the
    ''' text; oldOffs (one entry per bookmark, in collection order) gets the positions before.
    ''' </summary>
    Private Sub ForceTextBMsToCharOffset(ByVal docIdx As Short, ByRef oldOffs As Integer())
        On Error GoTo ErrHandler
        Dim bms As FILESYSTEMLib.BOOKMARKCOLLECTION = Document(docIdx).DALNELIOFile.Bookmarks
        Dim nBMs As Integer = bms.Count
        If oldOffs Is Nothing OrElse oldOffs.Length < nBMs Then ReDim oldOffs(Math.Max(nBMs - 1, 0))
        For i As Integer = 1 To nBMs
            Dim bm As FILESYSTEMLib.BOOKMARK = bms.Item(i)
            oldOffs(i - 1) = bm.Position
            UnforcedComRelease(bm)
        Next

        Dim BMPos As Integer = 0
        Dim BMidx, iPage As Integer
        While True
            BMPos = NextBookmarkPosInText(docIdx, BMPos, True, BMidx, iPage)
            ' 1000000000 or more: no further bookmark.
            If BMPos >= 1000000000 Then Exit While
            Dim id As Integer = 1073741824 - BMidx
            For i As Integer = 1 To nBMs
                If oldOffs(i - 1) = id Then
                    Dim bm As FILESYSTEMLib.BOOKMARK = bms.Item(i)
                    bm.Position = BMPos
                    UnforcedComRelease(bm)
                    Exit For
                End If
            Next
            BMPos = BMPos + Math.Max(iPage, 1)
        End While
        UnforcedComRelease(bms)
        Exit Sub
ErrHandler:
        Assert(False, "modBookMarks::ForceTextBMsToCharOffset()")
    End Sub

End Module
