Option Strict Off
Option Explicit On

Partial Module MP3Module

    ''' <summary>
    ''' Writes the text of pages StartPage to EndPage (from StartPos on the first page to EndPos on
    ''' the last; Integer.MaxValue is the page end) to the audio command file, page by page. For
    ''' DAISY books the text is cut at each heading bookmark and the heading mark written there.
    ''' </summary>
    Private Sub WriteAllKMDData(ByVal FileNum As Short, ByVal DocTag As Short, ByVal audioFmt As AUDIOFORMAT, ByVal bSkipSecondary As Boolean, _
                                ByVal StartPage As Short, ByVal StartPos As Integer, ByVal EndPage As Short, ByVal EndPos As Integer)
        On Error GoTo ErrHandler
        Dim bDaisy As Boolean = (audioFmt = AUDIOFORMAT.AFMT_DAISY2)
        For pageNum As Short = StartPage To EndPage
            Dim st As Integer = If(pageNum = StartPage, StartPos, 0)
            Dim nd As Integer = If(pageNum = EndPage, EndPos, Integer.MaxValue)
            If bDaisy AndAlso pageNum <> StartPage Then
                Dim at As Integer = st
                MaybeWriteHeaderMark(DocTag, FileNum, False, pageNum, at)
            End If
            If bDaisy AndAlso vbmArr IsNot Nothing Then
                Do While idxVbm <= vbmArr.Length - 1
                    Dim bm As modBookMarks.VBookMark = vbmArr(idxVbm)
                    If bm.pageNum <> pageNum OrElse bm.Position <= st Then Exit Do
                    If nd <> Integer.MaxValue AndAlso bm.Position > nd Then Exit Do
                    WriteSomeKMDData(FileNum, DocTag, audioFmt, bSkipSecondary, pageNum, st, bm.Position - 1)
                    st = bm.Position
                    Dim at As Integer = st
                    Dim before As Short = idxVbm
                    MaybeWriteHeaderMark(DocTag, FileNum, False, pageNum, at)
                    If idxVbm = before Then idxVbm += 1S
                Loop
            End If
            WriteSomeKMDData(FileNum, DocTag, audioFmt, bSkipSecondary, pageNum, st, nd)
        Next
        Exit Sub
ErrHandler:
        Assert(False, "MP3Module::WriteAllKMDData()")
        Resume Next
    End Sub

End Module
