Option Strict Off
Option Explicit On

Module CommandParser

    'returns the command line without the password
    Public Function LoggableCommandLine() As String
        Dim loggedCommand As String = CommandLine

        'if a password was passed the command we don't want to log it
        If (Not ((String.IsNullOrEmpty(CommandLinePwd)))) Then
            ' CommandLinePwd keeps its original case, which String.Replace needs because it
            ' matches case-sensitively. Only the value is removed, so "-user:ann -pwd:Secret" logs
            ' as "-user:ann -pwd:".
            loggedCommand = CommandLine.Replace(CommandLinePwd, String.Empty)
        End If

        Return loggedCommand
    End Function

    'parses a string by " -"
    Private Function CmdLinePiece(ByVal ParseString As String, ByVal PieceNum As Short) As String
        ' Returns piece PieceNum (1-based) of the string split at " -", lowercased, keeping the
        ' leading "-" and dropping the space. For "a -b -c", pieces 1 to 3 are "a", "-b", "-c" and
        ' piece 4 is "".
        On Error GoTo ErrHandler

        Dim i As Integer
        Dim Counter As Integer
        Dim CurrPos As Integer
        Dim NewPos As Integer
        Dim StartPos As Integer
        Dim EndPos As Integer
        Dim StringCount As Integer

        'initialize variables
        CmdLinePiece = ""
        CurrPos = 1
        EndPos = 0
        StringCount = 0

        ' Each search starts one past the previous position, so a " -" at the very first character
        ' is never a split point.
        For Counter = 1 To PieceNum
            NewPos = InStr(CurrPos + 1, ParseString, " -", CompareMethod.Binary)
            If Counter = PieceNum Then
                EndPos = NewPos
                Exit For
            End If
            If NewPos < 1 Then
                Exit For
            End If
            StringCount = StringCount + 1
            CurrPos = NewPos + 1
        Next
        If CurrPos < 1 And EndPos < 1 Then
            If PieceNum = 1 Then CmdLinePiece = ParseString
            Exit Function
        End If

        If CurrPos < 1 And EndPos >= 1 Then
            CmdLinePiece = Left(ParseString, EndPos - 1)
        Else
            If CurrPos >= 1 And EndPos < 1 Then
                ' Asking for more pieces than exist returns an empty string.
                If PieceNum > StringCount + 1 Then
                    Exit Function
                Else
                    CmdLinePiece = Mid(ParseString, CurrPos)
                End If
            Else
                If CurrPos >= 1 And EndPos >= 1 Then
                    CmdLinePiece = Mid(ParseString, CurrPos, EndPos - CurrPos)
                End If
            End If
        End If

        CmdLinePiece = LCase(CmdLinePiece)

        Exit Function
ErrHandler:
        ' After the assert, Resume Next continues with the statement after the failing one, so the
        ' result is whatever was assigned before the error.
        Assert(False, "CmdLinePiece function")
        Resume Next
    End Function

    'returns everything up to a delimeter
    Private Function EverythingOrUpTo(ByRef ParseString As String, ByVal upToString As String) As String

        ' A match at index 0 counts as no match and consumes the whole string. The caller trims
        ' first, so the string never starts with the space of " -".
        Dim idx As Integer = ParseString.IndexOf(upToString)

        ' The delimiter stays on the remainder: "-in:a.txt -x" returns "-in:a.txt" and leaves "
        ' -x".
        If idx > 0 Then
            EverythingOrUpTo = ParseString.Substring(0, idx)
            If idx <= ParseString.Length Then
                ParseString = ParseString.Substring(idx)
            Else
                ParseString = ""
            End If
        Else
            EverythingOrUpTo = ParseString
            ParseString = ""
        End If

    End Function

    'returns everything up to the first ending quote (yes, what about doubling?)
    Private Function DoubleQuotedString(ByRef ParseString As String) As String

        ' Searching from index 1 skips the opening quote. The caller only passes strings that
        ' start with a quote.
        Dim idx As Integer = ParseString.IndexOf("""", 1)

        If idx > 0 Then
            ' Both quotes stay in the result, and the remainder starts just after the closing
            ' quote. With no closing quote the whole string is returned and nothing is left.
            DoubleQuotedString = ParseString.Substring(0, idx + 1)
            If idx <= ParseString.Length Then
                ParseString = ParseString.Substring(idx + 1)
            Else
                ParseString = ""
            End If
        Else
            DoubleQuotedString = ParseString
            ParseString = ""
        End If

    End Function

    'strips beginning and leading double quotations from the filename
    Private Function DeQuote(ByVal fileName As String) As String
        ' Only strips when both ends are quotes, so an unterminated quoted name keeps its opening
        ' quote.
        If fileName.StartsWith("""") AndAlso fileName.EndsWith("""") Then
            fileName = fileName.Substring(1, fileName.Length() - 2)
        End If
        Return fileName
    End Function

    'parse command lines taking quotations into account. Basically, only parse OUT IN STAT LIST and SCANANDQUIT
    Private Function NextCmdLinePiece(ByRef ParseString As String, ByRef strOldCase As String) As String
        ' Takes the next option off the front of ParseString and returns it lowercased. strOldCase
        ' gets the same piece in its original case.
        On Error GoTo ErrHandler

        Dim i As Integer
        Dim Counter As Integer
        Dim CurrPos As Integer
        Dim NewPos As Integer
        Dim StartPos As Integer
        Dim EndPos As Integer
        Dim StringCount As Integer

        'initialize variables
        NextCmdLinePiece = ""
        CurrPos = 1
        EndPos = 0
        StringCount = 0

        'remove leading spaces
        ParseString = Trim(ParseString)

        'just get everything up to the next parameter (or EOL) if we aren't dealing with a file naame
        If ParseString.StartsWith("""") Then 'its a filename
            ' A leading quote marks a quoted bare file name, which may itself contain " -".
            NextCmdLinePiece = DoubleQuotedString(ParseString)
        Else
            'handling the colon problem (drive, -stat:blah.txt and -in:stuff.sdc/atx) 
            If ParseString.StartsWith("-") Then
                'use the colon to split off the filename if, per the requirement, the command includes one
                If (ParseString.StartsWith("-in:") OrElse ParseString.StartsWith("-out:") OrElse ParseString.StartsWith("-stat:")) OrElse ParseString.StartsWith("-asajob:") Then
                    ' The first colon is always the one after the keyword, so a drive colon stays
                    ' in the file name: "-in:c:\a.txt" splits into "-in:" and "c:\a.txt".
                    Dim idxBeforeFile As Integer = ParseString.IndexOf(":")
                    Dim keywordAndDrive As String = ParseString.Substring(0, idxBeforeFile + 1)
                    Dim justFileName As String = ParseString.Substring(idxBeforeFile + 1)
                    If justFileName.StartsWith("""") Then
                        ' DoubleQuotedString only shortens its local copy, so ParseString is cut
                        ' by the piece length here.
                        NextCmdLinePiece = keywordAndDrive & DoubleQuotedString(justFileName)
                        If ParseString.Length() >= NextCmdLinePiece.Length() Then
                            ParseString = ParseString.Substring(NextCmdLinePiece.Length())
                        Else
                            ParseString = ""
                        End If
                    Else
                        ' An unquoted name ends at the next " -", so a path containing " -" must
                        ' be quoted.
                        NextCmdLinePiece = EverythingOrUpTo(ParseString, " -")
                    End If
                Else
                    'the -user: and -pwd: params (well, not everything but the old reading method is preserved)
                    If ParseString.StartsWith("-user:") OrElse ParseString.StartsWith("-pwd:") Then
                        ' User and password values run to the next " -", so they may hold spaces
                        ' and colons.
                        NextCmdLinePiece = EverythingOrUpTo(ParseString, " -")
                    Else
                        NextCmdLinePiece = EverythingOrUpTo(ParseString, " -")
                    End If
                End If
            Else
                NextCmdLinePiece = EverythingOrUpTo(ParseString, " -")
            End If
        End If

        System.Console.WriteLine("NextCmdLinePiece: piece length {0}, remainder length {1}", Len(Trim(NextCmdLinePiece)), Len(Trim(ParseString)))
        ParseString = Trim(ParseString)

        ' Only -ir, -pwd, -in and a bare input file name read strOldCase to keep their case.
        ' Every other value comes from the lowercased piece.
        strOldCase = Trim(NextCmdLinePiece)
        NextCmdLinePiece = LCase(strOldCase)
        Exit Function
ErrHandler:
        Assert(False, "NextCmdLinePiece function")
        Resume Next
    End Function

    Private Function CmdLineTrim(ByVal inString As String) As String
        Dim i As Integer
        Dim [char] As String
        Dim inLen As Integer
        Dim outString As String

        ' Returns the text after the first ":" or space, trimmed. "-in:c:\a.txt" gives "c:\a.txt",
        ' "-user ann" gives "ann", and a bare "-in" gives "".
        inLen = Len(inString)
        CmdLineTrim = ""
        For i = 1 To inLen
            [char] = Mid(inString, i, 1)
            If [char] = ":" Or [char] = " " Then
                CmdLineTrim = Mid(inString, i + 1)
                Exit For
            End If
        Next
        CmdLineTrim = Trim(CmdLineTrim)
    End Function

    'Parse the command line for file names and other flags
    Public Sub ParseCommandLine()
        On Error GoTo ErrHandler
        Dim strCurrent As String
        Dim strCmdLine As String
        Dim strOldCase As String

        ' Each output is reset so a repeated call keeps nothing from the last one, and -1 is what
        ' a scan setting keeps when no option sets it. bTwoPageMode, gUSBLaunchOK and
        ' gLocalReadTheWeb are not reset here.
        CommandLineInFile = ""
        CommandLineOutFile = ""
        CommandLineStatFile = ""

        CommandLineDeleteFile = False
        CommandLineExit = False
        CommandLineUserName = ""
        CommandLinePwd = ""
        CommandLineNetProductType = False
        CmdLineScanOrientation = -1
        CmdLineDespeckle = -1
        CmdLineDeskew = -1
        CmdLineInstall = False
        CommandLineSTI = False
        CommandLineASAJob = ""
        CommandNoMsgBox = False
        CommandlineImageReader = ""
        If CommandLine <> "" Then
            ' Any non-empty command line sets this, whatever options it holds.
            CommandLineNetProductType = True
            CommandLine = Trim(CommandLine)

            'hacky filename only case
            If ((Left(CommandLine, 1) = """") And (Right(CommandLine, 1) = """") And (InStr(2, CommandLine, """") = Len(CommandLine))) Then
                ' A line whose only quotes are its first and last characters is taken whole as the
                ' input file, quotes kept, and nothing else is parsed or logged.
                CommandLineInFile = CommandLine
                Exit Sub
            End If

            'parse command line by " -"
            strCmdLine = CommandLine
            strOldCase = ""
            Do
                ' Every non-empty remainder yields a non-empty piece, so the loop ends only when
                ' the line is used up.
                strCurrent = NextCmdLinePiece(strCmdLine, strOldCase)
                If Len(strCurrent) = 0 Then Exit Do

                'install
                If Left(strCurrent, 8) = "-install" Then
                    ' The branches compare prefixes, so this must come before "-in", which also
                    ' matches "-install". Any longer option must precede a shorter one it begins
                    ' with.
                    CmdLineInstall = True
                    CommandLineExit = True

                ElseIf Left(strCurrent, 3) = "-ir" Then
                    'imagereader
                    CommandlineImageReader = CmdLineTrim(strOldCase)

                ElseIf Left(strCurrent, 3) = "-in" Then
                    'get infile file name, taking into account just the parameter name and long file names
                    CommandLineInFile = DeQuote(CmdLineTrim(strOldCase))

                ElseIf Left(strCurrent, 4) = "-out" Then
                    'get outfile file name, taking into account just the parameter name and long file names
                    CommandLineOutFile = DeQuote(CmdLineTrim(strCurrent))

                ElseIf Left(strCurrent, 7) = "-asajob" Then
                    'message file name
                    CommandLineASAJob = DeQuote(CmdLineTrim(strCurrent))

                ElseIf Left(strCurrent, 5) = "-stat" Then
                    'get statfile file name, taking into account just the parameter name and long file names
                    CommandLineStatFile = DeQuote(CmdLineTrim(strCurrent))

                ElseIf Left(strCurrent, 5) = "-user" Then
                    'get username
                    CommandLineUserName = CmdLineTrim(strCurrent)

                ElseIf Left(strCurrent, 4) = "-pwd" Then
                    'get password
                    CommandLinePwd = CmdLineTrim(strOldCase)

                ElseIf Left(strCurrent, 6) = "-2page" Then
                    bTwoPageMode = True

                ElseIf Left(strCurrent, 8) = "-rotate0" Then
                    ' -rotate0 and -autorotate share one setting, as do each flag and its "-no"
                    ' form. The last one on the line wins.
                    CmdLineScanOrientation = 1

                ElseIf Left(strCurrent, 11) = "-autorotate" Then
                    CmdLineScanOrientation = 5

                ElseIf Left(strCurrent, 10) = "-despeckle" Then
                    CmdLineDespeckle = 1

                ElseIf Left(strCurrent, 12) = "-nodespeckle" Then
                    CmdLineDespeckle = 0

                ElseIf Left(strCurrent, 7) = "-deskew" Then
                    CmdLineDeskew = 1

                ElseIf Left(strCurrent, 9) = "-nodeskew" Then
                    CmdLineDeskew = 0

                ElseIf Left(strCurrent, 10) = "-nomessage" Then
                    'added for ind load file converter 
                    CommandNoMsgBox = True

                ElseIf Left(strCurrent, 2) = "-x" Then
                    CommandLineExit = True

                ElseIf Left(strCurrent, 2) = "-d" Then
                    ' Any piece starting with "-d" that the -despeckle and -deskew tests above did
                    ' not take lands here.
                    CommandLineDeleteFile = True

                ElseIf Left(strCurrent, 4) = "-sti" Then
                    CommandLineSTI = True

                ElseIf Left(strCurrent, 8) = "-oktorun" Then
                    gUSBLaunchOK = True

                ElseIf Left(strCurrent, 16) = "-localreadtheweb" Then
                    'localreadtheweb /user 1@2 -pwd 3
                    gLocalReadTheWeb = True
                    ' Only -user and -pwd given earlier on the line count here. "-user:a -pwd:b
                    ' -localreadtheweb" ends the run, but the reverse order does not.
                    If (Not (String.IsNullOrEmpty(CommandLineUserName)) And Not (String.IsNullOrEmpty(CommandLinePwd))) Then
                        CommandLineExit = True
                    End If

                ElseIf Left(strCurrent, 1) <> "-" Then
                    'assume bare filenames are input filenames
                    If CommandLineInFile Is Nothing OrElse CommandLineInFile.Length = 0 Then
                        ' The first bare name wins over later ones, but a -in anywhere overwrites
                        ' it. A quoted bare name keeps its quotes.
                        CommandLineInFile = Trim(strOldCase)
                    End If
                End If
            Loop

            ' Goes through LoggableCommandLine so the password value is left out of the log.
            KWSLogDataPoint(Datapoints.ActionIndex.CLIENTINVOKEDWITHCOMMANDLINE, LoggableCommandLine())

        End If
        Exit Sub
ErrHandler:
        Assert(False, "ParseCommandLine")
        Resume Next
    End Sub

End Module
