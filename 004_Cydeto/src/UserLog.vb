' Keeps a per-user event log in the application data directory and turns it into HTML reports.
' logUserEvent appends one record per call, made of a time, an event ID and two strings. For
' certain IDs it first calls checkLogVersion, which creates, backs up, resets or converts the file
' through writeLogHeader and version1To2. After some IDs it calls trimUserLog, which uses
' daysInLog and rmDaysInLog to drop the oldest days. openUserLog and openUserWordHelpLog read the
' records in order, write a table to LogResult.htm in the temp directory and display it through
' OpenLogFile. Every reader expects a header line of magic number, magic string and version,
' followed by four-field records written by WriteLine.
Option Strict Off
Option Explicit On

Imports Cydeto.fileModule
Imports Cydeto.ttsModule
Imports Cydeto.varModule
Imports Cydeto.viewerModule
Imports Cydeto.captureModule
Imports Cydeto.TextBoxModule
Imports Cydeto.StateModule
Imports Cydeto.imaging
Imports Cydeto.GUIModule
Imports Cydeto.TypeReplaceModule
Imports Cydeto.LocaleModule

Module UserLog

''' <summary>
''' First header field. checkLogVersion, daysInLog and rmDaysInLog compare it with the file's first
''' value before trusting the rest of the file.
''' </summary>
Const LOGMAGICNUMBER As Short = &H7486 'Signifies a Welnemex 3000 GOLD User Log
Const LOGMAGICSTRING As String = "Usage Log"      'magic string
''' <summary>
''' Version 2 records have four fields: time, event ID and two strings. Version 1 records, as
''' version1To2 reads them, have three: time, ID and one string.
''' </summary>
Const LOGVERSION As Short = &H2           'This version of the record format

''' <summary>
''' Only checkLogVersion builds its path from these two constants. The other methods spell
''' "UserLog.log" out literally, so changing these alone would make the two paths differ.
''' </summary>
Const logFilename As String = "UserLog"
Const logFileExtension As String = ".log"

''' <summary>
''' Stored in place of double quotes inside logged strings, because WriteLine puts double quotes
''' around each string field. The readers turn it back into a double quote before display.
''' </summary>
Const QUOTECHAR As String = "§"

''' <summary>
''' Overwrites the file at logPath with a header line alone. Output mode truncates it, so any
''' records in it are lost. Every caller in this module ignores the returned flag.
''' </summary>
Private Function writeLogHeader(ByVal logPath As String) As Boolean

    On Error GoTo errorHandler

    writeLogHeader = False

    Dim logFile As Integer

    'Open the log file
    logFile = FreeFile()
    ' LockReadWrite keeps other handles from reading or writing the file while the header is being
    ' written.
    FileOpen(logFile, logPath, OpenMode.Output, , OpenShare.LockReadWrite)

    'write the changed version number
    WriteLine(logFile, LOGMAGICNUMBER, LOGMAGICSTRING, LOGVERSION)
    FileClose(logFile)

    writeLogHeader = True

    Exit Function

errorHandler:
    OCR.Assert(False, "writeLogHeader")
    ' Resume Next carries on at the statement after the one that failed. A failed open is
    ' therefore followed by the write and close attempts, each of which goes through the handler
    ' again.
    Resume Next

End Function

''' <summary>
''' Rebuilds a version 1 log as a version 2 log: a fresh header, then one four-field record for each
''' old three-field record. Most records keep their string as the first field and get an empty
''' second field. For IDs 307, 326, 328, 329 and 338, the single string is split into two fields at
''' delimiters found in it. A record of those IDs whose delimiters are not found is not written. The
''' result is False only if the error handler runs.
''' </summary>
Private Function version1To2(ByRef v1Path As String, ByRef v2Path As String) As Boolean

    Dim inLine As String
    Dim logFile1 As Integer, logFile2 As Integer
    Dim commandID As Short, badCommandID As Short
    Dim quoteStart As Short, quoteEnd As Short
    Dim logtime As Date
    Dim str1 As String, str2 As String

    ' Shadows the module constant of the same name and holds the same character.
    Const QUOTECHAR As String = "§"

    inLine = ""

    version1To2 = True

    On Error GoTo errorHandler

    'open a log file for version 2
    logFile2 = FreeFile()
    ' v2Path is truncated before v1Path is read. checkLogVersion passes the backup copy as v1Path
    ' and the live log as v2Path, so the backup must already exist when this runs.
    FileOpen(logFile2, v2Path, OpenMode.Output, , OpenShare.LockReadWrite)

    'write a version 2 log header
    WriteLine(logFile2, LOGMAGICNUMBER, LOGMAGICSTRING, LOGVERSION)

    'open the version 1 log file
    logFile1 = FreeFile()
    ' In Input mode each Input call reads one comma-separated field of the kind WriteLine
    ' produces.
    FileOpen(logFile1, v1Path, OpenMode.Input, , OpenShare.LockReadWrite)

    If Not EOF(logFile1) Then
        ' The three header fields go into scratch variables and are not checked here;
        ' checkLogVersion has matched them before calling.
        Input(logFile1, badCommandID)
        Input(logFile1, inLine)
        Input(logFile1, commandID)

        ' Each pass reads one version 1 record: time, event ID, then its one string.
        Do While Not EOF(logFile1)
            Input(logFile1, logtime)
            Input(logFile1, badCommandID)
            Input(logFile1, inLine)

            If badCommandID = 307 Then
                'Bug 155: The Search for text command wrote the wrong command string in Version 19,
                '20, 21, and 22 GOLD and Version 3, 4, 5, and 6 of MAX.
                'Find the string in quotes (the search text (or replacement text))
                'and replace the string in quotes with the correct command string and string in quotes.
                quoteStart = InStr(1, inLine, "'")
                If quoteStart > 0 Then
                    quoteEnd = InStr(quoteStart + 1, inLine, "'")
                    If quoteEnd > 0 Then
                        ' The first string is the text between the first two apostrophes. The
                        ' second string starts five characters past the closing apostrophe.
                        ' Example: for x 'abc'1234def, quoteStart is 3 and quoteEnd is 7. str1 is
                        ' Mid(inLine, 4, 3) = "abc" and str2 starts at position 12, giving "def".
                        str1 = Mid(inLine, quoteStart + 1, quoteEnd - quoteStart - 1)
                        str2 = Mid(inLine, quoteEnd + 5)
                        ' CShort gives the literal ID the same Short type as the other ID fields
                        ' written to the log.
                        WriteLine(logFile2, logtime, CShort(307), str1, str2)
                    End If
                End If

            ElseIf badCommandID = 326 Or badCommandID = 328 Then
                'Bug 64: Unreadable characters were highlighted when the user clicked 
                '"Read Again" from the Spell Check menu
                quoteStart = InStr(1, inLine, QUOTECHAR)
                If quoteStart > 0 Then
                    quoteEnd = InStr(quoteStart + 1, inLine, QUOTECHAR)
                    If quoteEnd > 0 Then
                        str1 = Mid(inLine, quoteStart + 1, quoteEnd - quoteStart - 1)
                        ' Uses the same split with the quote substitute as delimiter, but the tail
                        ' starts nine characters past the closing one. The ID is written exactly
                        ' as read, 326 or 328.
                        str2 = Mid(inLine, quoteEnd + 9)
                        WriteLine(logFile2, logtime, badCommandID, str1, str2)
                    End If
                End If

            ElseIf badCommandID = 329 Then
                'The Ignore command wrote the wrong command string in Version 19, 20, 21, and 22 GOLD and Version 3, 4, 5, 6, and 7 of MAX.
                quoteStart = InStr(1, inLine, LocaleModule.GetMsg(9019))
                If quoteStart > 0 Then
                    ' The text before the first match of message 9019 becomes the first string.
                    ' The text from six characters past the start of the match becomes the second.
                    ' Example: a match starting at 5 gives characters 1 to 4, then the text from
                    ' 11 on.
                    str1 = Mid(inLine, 1, quoteStart - 1)
                    str2 = Mid(inLine, quoteStart + 6)
                    WriteLine(logFile2, logtime, badCommandID, str1, str2)
                End If

            ElseIf badCommandID = 338 Then
                'Bug 131: The Auto-capitalize command was incorrectly logged
                quoteStart = InStr(1, inLine, LocaleModule.GetMsg(8692))
                If quoteStart > 0 Then
                    ' The match for message 8692 only decides whether the record is kept. The
                    ' split position comes from message 9190, searched for from position 17.
                    quoteEnd = InStr(17, inLine, LocaleModule.GetMsg(9190))
                    If quoteEnd > 0 Then
                        ' The two strings are written in the opposite order to how they appear in
                        ' the line. str2 is characters 16 up to quoteEnd, and str1 is the tail
                        ' from quoteEnd + 8. Example: with quoteEnd 20, str2 is characters 16 to
                        ' 19 and str1 starts at 28.
                        str1 = Mid(inLine, quoteEnd + 8)
                        str2 = Mid(inLine, 16, quoteEnd - 16)
                        WriteLine(logFile2, logtime, badCommandID, str1, str2)
                    End If
                End If

            Else
                ' The empty second string gives every version 2 record four fields, which every
                ' reader expects.
                WriteLine(logFile2, logtime, badCommandID, inLine, "")
            End If
        Loop
    End If
    
    ' Both handles are closed here only on success; the error path closes them itself.
    FileClose(logFile1)
    FileClose(logFile2)

    Exit Function

errorHandler:
    ' Any error makes the result False, and both handles are closed. On Error Resume Next stops a
    ' failing FileClose, such as one on a handle that was never opened, from entering the handler
    ' again.
    version1To2 = False
    OCR.Assert(False, "version1To2Error")
    On Error Resume Next
    FileClose(logFile1)
    FileClose(logFile2)
    Exit Function

End Function


''' <summary>
''' Makes sure logPath\logName logExt is a current-format log before it is appended to or read. A
''' missing or empty file gets a fresh header. A file with a wrong magic pair, or a version other
''' than 1 or 2, is copied to logName &amp; "BAK" &amp; logExt and then restarted with a header
''' alone. A version 1 file is copied to that backup and converted back onto the live path. Callers
''' ignore the returned version.
''' </summary>
Private Function checkLogVersion(ByVal logPath As String, ByRef logName As String, ByRef logExt As String) As Short

    'Check the user log file in this directory, creating or converting it as needed.
    'Return the current version, or 0 if the log could not be converted.

    Dim fileVersion As Short
    Dim magicnumber As Integer
    Dim magicstring As String
    Dim logFile As Integer
    Dim oldLogPath As String
    Dim newLogPath As String

    magicstring = ""

    On Error GoTo errorHandler

    checkLogVersion = 0

    oldLogPath = logPath & "\" & logName & logExt
    'If the log file does not exist, create it and return Version 2
    If FileExists(oldLogPath) = False Then
        ' A missing file gets a header only. The caller, logUserEvent, then appends its record to
        ' the new file.
        writeLogHeader(oldLogPath)
        checkLogVersion = LOGVERSION
        Exit Function
    End If

	logFile = FreeFile()
	FileOpen(logFile, oldLogPath, OpenMode.Input, , OpenShare.LockReadWrite)
	'The first line of the file is a header with the version information.
	If Not EOF(logFile) Then
		Input(logFile, magicnumber)
		Input(logFile, magicstring)
		Input(logFile, fileVersion)
		' Both magic fields must match for the file to be recognized. Only a file whose version
		' also matches is used unchanged.
		If (magicnumber = LOGMAGICNUMBER) And (magicstring = LOGMAGICSTRING) Then
			If (fileVersion = LOGVERSION) Then
				'The user log file is already using the current version. Return Version 2.
				FileClose(logFile)
				checkLogVersion = LOGVERSION
			Else
				'Not the current version. Close the log file, and copy it to the backup 
				'file before changing it.
				FileClose(logFile)
				' The backup is taken first because both branches below write over oldLogPath. It
				' is the only place the old records survive.
				FileCopy(oldLogPath, logPath & "\" & logName & "BAK" & logExt)
				If (fileVersion = 1) Then
					newLogPath = logPath & "\" & logName & "BAK" & logExt

					' The backup is the source and the live path the destination, so the live file
					' is rebuilt from the copy. If conversion fails, execution falls through to
					' the final Exit Function and the result stays 0.
					If version1To2(newLogPath, oldLogPath) Then
						'The old log has been moved to the new log location and updated.
						'Return Version 2.
						checkLogVersion = LOGVERSION
						Exit Function
					End If
				Else
					'Not Version 1. Create a new log.
					FileClose(logFile)
					FileCopy(oldLogPath, logPath & "\" & logName & "BAK" & logExt)
					' Versions other than 1 and 2 are not converted. Their records remain only in
					' the backup, and the live log restarts empty.
					writeLogHeader(oldLogPath)
					checkLogVersion = LOGVERSION
					Exit Function
				End If
			End If
		Else
			'No valid log ID magicnumber information.Close the log file and copy it 
			'to the backup file before changing it.
			FileClose(logFile)
			' A file whose magic fields do not match is treated as foreign. It is kept only as the
			' backup, and the live log restarts with a header.
			FileCopy(oldLogPath, logPath & "\" & logName & "BAK" & logExt)
			writeLogHeader(oldLogPath)
			checkLogVersion = LOGVERSION
		End If
	Else
		'The log file is empty. Write a 2.0 header and return Version 2.
		FileClose(logFile)
		' An empty file gets a header so that later readers find the three header fields they
		' expect.
		writeLogHeader(oldLogPath)
		checkLogVersion = LOGVERSION
		Exit Function
	End If

	Exit Function

errorHandler:
    OCR.Assert(False, "checkLogVersion")
    ' Resume Next means a failed step, such as the backup copy, does not stop the following steps
    ' from running.
    Resume Next

End Function


''' <summary>
''' Counts the distinct days in a version 2 log by counting changes in day of year between
''' consecutive records. The result is 0 for an empty file, a foreign file or any other version.
''' Only the day of year is compared, not the year. Example: records on days 40, 40, 41, 43 give 3.
''' </summary>
Private Function daysInLog(ByVal logPath As String) As Short

    Dim logtime As Date
    Dim lastDay As Short
    Dim magicnumber As Short
    Dim magicstring As String
    Dim logFile As Integer
    Dim days As Short
    Dim commandID As Short
    Dim str1 As String

    magicstring = ""
    str1 = ""

    daysInLog = 0

    days = 0

    On Error GoTo errorHandler

    logFile = FreeFile()
    
    lastDay = 0

    FileOpen(logFile, logPath, OpenMode.Input, , OpenShare.LockReadWrite)

    'The first line of the file is a header with the version information.
    If Not EOF(logFile) Then
        Input(logFile, magicnumber)
        Input(logFile, magicstring)
        Input(logFile, commandID)
        ' commandID holds the header's version field here, so only version 2 files are counted.
        If (magicnumber = LOGMAGICNUMBER) And (magicstring = LOGMAGICSTRING) And (commandID = 2) Then
            Do While Not EOF(logFile)
                Input(logFile, logtime)
                ' magicnumber and magicstring are reused as scratch for each record's ID and first
                ' string.
                Input(logFile, magicnumber)
                Input(logFile, magicstring)
                Input(logFile, str1)
                ' The empty Then branch means a day is counted only when it differs from the
                ' previous record's. lastDay starts at 0, which no day of year equals, so the
                ' first record always counts.
                If lastDay = DatePart(DateInterval.DayOfYear, logtime) Then
                Else
                    days = days + 1
                End If
                lastDay = DatePart(DateInterval.DayOfYear, logtime)
            Loop
        End If
    End If

    FileClose(logFile)

    daysInLog = days

    Exit Function

errorHandler:
    OCR.Assert(False, "daysInLog")
    Resume Next

End Function


''' <summary>
''' Removes the oldest daysToRemove days from the live log. It scans to the first record of the
''' first day to keep. It then writes a fresh header, that record and every later record to a temp
''' file, and copies the temp file back only if the days counted equal totalDaysInLog. Example: with
''' 7 days and 2 to remove, the scan stops on the third day's first record, and the copy loop raises
''' daysRemoved from 2 to 7.
''' </summary>
Private Sub rmDaysInLog(ByVal daysToRemove As Short, ByVal totalDaysInLog As Short)

    Dim logPath As String, tempPath As String
    Dim logtime As Date
    Dim magicnumber As Short, commandID As Short
    Dim logFile As Integer
    Dim lastDay As Short, daysRemoved As Short
    Dim magicstring As String = ""
    Dim str1 As String = ""

    On Error GoTo errorHandler

    logPath = gUserAppDataDir & "\" & "UserLog.log"
    ' The temp file has the same name as the log, so each trim overwrites the previous temp copy.
    tempPath = gTempPath & "\" & "UserLog.log"

    lastDay = 0
    daysRemoved = 0

    logFile = FreeFile()

    FileOpen(logFile, logPath, OpenMode.Input, , OpenShare.LockReadWrite)
    'The first line of the file is a header with the version information.
    If Not EOF(logFile) Then
        Input(logFile, magicnumber)
        Input(logFile, magicstring)
        Input(logFile, commandID)
        If (magicnumber = LOGMAGICNUMBER) And (magicstring = LOGMAGICSTRING) And (commandID = 2) Then
            Do While Not EOF(logFile)
                'Go through the file until you find the day to start copying.
                Input(logFile, logtime)
                Input(logFile, magicnumber)
                Input(logFile, magicstring)
                Input(logFile, str1)

                If lastDay <> DatePart(DateInterval.DayOfYear, logtime) Then
                    'there's a new day. Is it day n+1, where n was the last day that
                    'is too old? 
                    If daysRemoved < daysToRemove Then
                        daysRemoved = daysRemoved + 1
                    Else
                        ' Exit Do leaves the record just read in logtime and the other fields. It
                        ' is the first record of the oldest day kept and is written out before the
                        ' copy loop reads on.
                        Exit Do
                    End If
                End If
                lastDay = DatePart(DateInterval.DayOfYear, logtime)
            Loop

            ' trimUserLog always passes a count smaller than the total from daysInLog, which
            ' counts days the same way, so the scan leaves through Exit Do and this branch is
            ' taken.
            If daysRemoved >= daysToRemove Then
                Dim log2File As Integer
                'Copy this day to a temporary file. Write the header for the current version of the file.
                log2File = FreeFile()
                FileOpen(log2File, tempPath, OpenMode.Output, , OpenShare.LockReadWrite)

                WriteLine(log2File, LOGMAGICNUMBER, LOGMAGICSTRING, LOGVERSION)
                ' Writes the record left over from the scan, so the first record of the first kept
                ' day is not lost.
                WriteLine(log2File, logtime, magicnumber, magicstring, str1)
                ' Counts that kept day, so that after the rest is copied, daysRemoved covers every
                ' day in the file.
                daysRemoved = daysRemoved + 1
                lastDay = DatePart(DateInterval.DayOfYear, logtime)
                Do While Not EOF(logFile)
                    Input(logFile, logtime)
                    Input(logFile, magicnumber)
                    Input(logFile, magicstring)
                    Input(logFile, str1)
                    WriteLine(log2File, logtime, magicnumber, magicstring, str1)

                    If lastDay <> DatePart(DateInterval.DayOfYear, logtime) Then
                        daysRemoved = daysRemoved + 1
                    End If
                    lastDay = DatePart(DateInterval.DayOfYear, logtime)
                Loop

                FileClose(logFile)
                FileClose(log2File)

                ' The counts agree only if the copy saw the same day boundaries daysInLog did.
                ' Otherwise the log is left unchanged and the temp file stays behind.
                If daysRemoved = totalDaysInLog Then
                    'Wrote all of the data to the temporary file. Copy the temp file to the real user log.
                    FileCopy(tempPath, logPath)
                    SafeKill(tempPath)
                End If
            Else
                FileClose(logFile)
                Exit Sub
            End If
        Else
            'The log file is invalid
            FileClose(logFile)
            Exit Sub
        End If
    Else
        'The log file is empty.
        FileClose(logFile)
        Exit Sub
    End If

    Exit Sub

errorHandler:
    OCR.Assert(False, "rmDaysInLog")
    Resume Next

End Sub


''' <summary>
''' Appends a record of time, event ID and two strings to the live log. It does this only while
''' gLogUserEvents is set and the application is not unloading. For IDs 318, 320 and 322,
''' checkLogVersion runs first, so the record follows a valid header. After 318 or 320 the log is
''' trimmed. Errors are asserted, and execution resumes at the next statement instead of being
''' raised to the caller.
''' </summary>
Public Sub logUserEvent(ByVal eventID As Short, Optional ByVal str1 As String = "", Optional ByVal str2 As String = "")
    On Error GoTo errorHandler

    Dim logPath As String
    Dim logtime As Date
    Dim docLogFile As Integer
    Dim strOne As String
    Dim strTwo As String

    If gLogUserEvents And Not gAppUnloading Then
        'log the event
        logtime = Now
        logPath = gUserAppDataDir & "\" & "UserLog.log"

        'check the log file version when the program begins, displays a document or ends
        If eventID = 318 Or eventID = 320 Or eventID = 322 Then
            ' Other event IDs are appended without this check.
            checkLogVersion(gUserAppDataDir, logFilename, logFileExtension)
        End If

        'get a free file identifier
        docLogFile = FreeFile()
        'open the file for appending
        FileOpen(docLogFile, logPath, OpenMode.Append, , OpenShare.LockReadWrite)

        'before writing the log event, change all double quote marks to § in the strings. 
        strOne = Replace(str1, """", "§")
        ' Without the swap, a double quote inside a string would clash with WriteLine's own
        ' quotes, and Input would split the field wrongly when reading it back. Example: He said
        ' "hi" is stored as He said §hi§.
        strTwo = Replace(str2, """", "§")

        'put in the event date, ID, and string. We use WriteLine here because we need the quotes.
        'Print places a space before each string
        If strOne Is Nothing Then
            ' VB's Replace returns Nothing for an empty or Nothing input, which includes the
            ' default optional arguments. Both strings are therefore reset to empty before being
            ' written.
            strOne = ""
        End If
        If strTwo Is Nothing Then
            strTwo = ""
        End If
        ' These four fields, in this order, are what every reader here takes with four Input calls
        ' per record.
        WriteLine(docLogFile, logtime, eventID, strOne, strTwo)

        'close the log file
        FileClose(docLogFile)

        'if the event is begin program or display, trim the user log
        If eventID = 318 Or eventID = 320 Then
            ' Trimming runs after the file is closed, so the record just written is included in
            ' the day count.
            trimUserLog()
        End If
    End If

    Exit Sub

errorHandler:
    OCR.Assert(False, "logUserEventError")
    Resume Next

End Sub


''' <summary>
''' Keeps at most gLogUserDays distinct days in the live log; a value of 0 or less turns trimming
''' off. Example: 10 days logged with gLogUserDays 7 gives daysToRemove 3, and the 3 oldest days are
''' removed.
''' </summary>
Public Sub trimUserLog()

    'Trim the log to the number of days that are kept.

    Dim userDaysInLog As Short
    Dim daysToRemove As Short

    'check the global date variables to see if we want to trim the log. If we do, trim it.
    If gLogUserDays > 0 Then
        'Check the current log. If it contains more than gLogUserDays show only that many days
        userDaysInLog = daysInLog(gUserAppDataDir & "\" & "UserLog.log")
        If userDaysInLog > gLogUserDays Then
            daysToRemove = userDaysInLog - gLogUserDays
            rmDaysInLog(daysToRemove, userDaysInLog)
        End If
    End If
End Sub


''' <summary>
''' Opens an HTML file as a new document window that is read-only and cannot be edited, and returns
''' 1. It returns 0 if another document is not allowed, if the name is empty or the file missing, or
''' if an error occurs. Wait pointers are set only when none were already showing, and are restored
''' before the normal and missing-file returns.
''' </summary>
Private Function OpenLogFile(ByVal sFileName As String) As Short
    Dim locTag As Short
    Dim newTag As Short
    ' Set before the error handler is armed, so ErrorTrap can tell whether a new document was
    ' created.
    newTag = 0

    On Error GoTo ErrorTrap

    If Not AllowAnotherDoc() Then
        OpenLogFile = 0
        Exit Function

    End If

    Dim bAlreadyWaiting As Boolean
    ' Remembering whether pointers were already waiting stops this method from restoring pointers
    ' that a caller set.
    bAlreadyWaiting = CheckAlreadyWaiting()
    If Not bAlreadyWaiting Then
        WaitPointers()
    End If

    If sFileName = "" Or Not FileExists(sFileName) Then
        OpenLogFile = 0
        If Not bAlreadyWaiting Then
            ActivePointers()
        End If
        Exit Function

    End If

    ' The originating document is remembered so that ErrorTrap can reactivate it if loading fails.
    locTag = ActiveDocumentTag()

    'deselect any highlighting in the originating document
    RemoveAnchorSelection(locTag, True) 'remove all annotations

    newTag = NewTextFile()

    With Document(newTag)
        .Enabled = False    'so that changes in menu state are not applied here
        .FileReadOnly = True
        .DocEditingEnabled = False
        .IsDictionaryWindow = True

        ' Held True while loading. Both the normal path and ErrorTrap set it back to False.
        bLockStatusText = True

        .loadAHDHTML(sFileName, 0)

        .UpdateEditingDisabledCaption()

        ' Lets pending window messages caused by the load run before the document is enabled
        ' again.
        Application.DoEvents()

        .Enabled = True
        .currentFileFormat = 1
        ' Set before the remaining steps. If any of them fails, ErrorTrap resets the result to 0.
        OpenLogFile = 1
        StartTimelock()
        CheckEditState(newTag)
        GetThumbnail(-1)

        If Not bAlreadyWaiting Then
            ActivePointers()
        End If
        InitialReplaceDocumentText(newTag)

        bLockStatusText = False
        ' A failure to activate does not reach ErrorTrap, so a loaded document is kept even if it
        ' cannot be activated.
        On Error Resume Next
        .Activate()
    End With
    Exit Function

ErrorTrap:

    ' newTag is nonzero only once NewTextFile has returned, so CloseFile is called only when a
    ' document was created.
    If newTag Then
        CloseFile()
    End If
    On Error Resume Next
    If locTag Then
        Document(locTag).Activate()
    End If
    CheckEditState(locTag)

    bLockStatusText = False
    OpenLogFile = 0
    Exit Function

End Function

''' <summary>
''' Builds a per-day summary from the live log and opens it with OpenLogFile. For each day it counts
''' six groups of event IDs and lists their text. It then writes one row per non-empty group beside
''' a date cell that spans those rows. IDs 326, 328, 340 and 342 join the groups of 307, 308, 339
''' and 341; they are shown in bold italics and add a footnote. Returns True only if a document is
''' active afterwards.
''' </summary>
Public Function openUserWordHelpLog(Optional ByRef parenthWnd As Integer = Nothing) As Boolean

    Dim errNum As Short
    Dim msgStr As String
    Dim tmpStr As String
    Dim tmpStr1 As String, tmpStr2 As String
    Dim logPath As String
    Dim logTime As Date
    Dim lastDay As Date
    Dim currentDay As Short
    Dim logFile As Integer, resultsFile As Integer
    Dim version As Short
    Dim tag As Short
    Dim count307 As Short, count308 As Short, count339 As Short
    Dim count341 As Short, count310 As Short, count343 As Short
    Dim text307 As String, text308 As String, text339 As String
    Dim text341 As String, text310 As String, text343 As String
    Dim paragraphCount As Short
    Dim firstPara As Boolean
    Dim errMsg As String = ""
    Dim str As String = ""
    Dim appendRecs As Boolean

    openUserWordHelpLog = False

    On Error GoTo errorHandler

    logPath = gUserAppDataDir & "\" & "UserLog.log"

    If Not FileExists(logPath) Then
        msgStr = GetMsg(9229)
        ' A missing log gets an information box instead of an empty report, and the result stays
        ' False.
        Call DALNELIOBox(msgStr, "", MB_OK, MsgBoxStyle.Information, False, parenthWnd)
        Exit Function
    End If

    ' The log is checked, and converted or reset if needed, before reading, so the header below is
    ' read without validation.
    checkLogVersion(gUserAppDataDir, logFilename, logFileExtension)

    tmpStr = GetMsg(9212)
    Call UpdateStatusDisplay(tmpStr)

    currentDay = 0

    logFile = FreeFile()

    FileOpen(logFile, logPath, OpenMode.Input, , OpenShare.LockReadWrite)

    'The first line of the file is a header with the version information. (That has already been checked.)
    If Not EOF(logFile) Then
        ' The header fields go into scratch variables; errNum and errMsg are reused for each
        ' record.
        Input(logFile, errNum)
        Input(logFile, errMsg)
        Input(logFile, version)
    End If

    resultsFile = FreeFile()

    tmpStr = GetMsg(9231)
    ' The report goes to the same fixed temp file that openUserLog writes, replacing any earlier
    ' report.
    FileOpen(resultsFile, (gTempPath & "\" & "LogResult.htm"), OpenMode.Output, , OpenShare.LockReadWrite)

    PrintLine(resultsFile, "<html>")
    PrintLine(resultsFile, "<body>")
    PrintLine(resultsFile, "<table border=1>")
    ' Three columns: date, label with count, then the list of texts.
    PrintLine(resultsFile, "<tr><td colspan=3 align=center><b>" & tmpStr & gUserName & "</b></td></tr>")

    count307 = 0
    text307 = ""
    count308 = 0
    text308 = ""
    count339 = 0
    text339 = ""
    count341 = 0
    text341 = ""
    count310 = 0
    text310 = ""
    count343 = 0
    text343 = ""
    appendRecs = False
    Do While Not EOF(logFile)
        Input(logFile, logTime)
        Input(logFile, errNum)
        Input(logFile, errMsg)
        Input(logFile, str)

        ' currentDay 0 means no record has been read yet. Every day of year is at least 1, so the
        ' first record sets the day.
        If currentDay = 0 Then
            'Initialize to first date
            lastDay = logTime
            currentDay = DatePart(DateInterval.DayOfYear, logTime)
        End If

        ' A change in day of year ends the previous day's block: its rows are written, then the
        ' counters and texts are cleared. The last day never sees a change, so the same block is
        ' repeated after the loop.
        If currentDay <> DatePart(DateInterval.DayOfYear, logTime) Then

            If (count307 > 0 Or count308 > 0 Or count339 > 0 Or _
            count341 > 0 Or count310 > 0 Or count343 > 0) Then
                paragraphCount = 0
                If count307 > 0 Then
                    paragraphCount = paragraphCount + 1
                End If
                If count308 > 0 Then
                    paragraphCount = paragraphCount + 1
                End If
                If count339 > 0 Then
                    paragraphCount = paragraphCount + 1
                End If
                If count341 > 0 Then
                    paragraphCount = paragraphCount + 1
                End If
                If count310 > 0 Then
                    paragraphCount = paragraphCount + 1
                End If
                If count343 > 0 Then
                    paragraphCount = paragraphCount + 1
                End If
                ' The date cell spans one row per non-empty group. Example: counts for 307 and 341
                ' only give rowspan=2, and the 341 row is opened with its own <tr>.
                If paragraphCount > 1 Then
                    PrintLine(resultsFile, "<tr><td valign=top align=right rowspan=" & paragraphCount & _
                    "><b>" & lastDay.ToString("dddd, ") & FormatDateTime(lastDay, DateFormat.ShortDate) & _
                    "</b></td>")
                Else
                    PrintLine(resultsFile, "<tr><td valign=top align=right><b>" & lastDay.ToString("dddd, ") & FormatDateTime(lastDay, DateFormat.ShortDate) & _
                    "</b></td>")
                End If
                ' firstPara starts False, so the first group written shares the date cell's <tr>
                ' and every later group opens a new row.
                firstPara = False

                ' Groups are written in the fixed order 307, 339, 343, 310, 341, 308.
                If count307 > 0 Then
                    If firstPara Then
                        PrintLine(resultsFile, "<tr>")
                    End If
                    firstPara = True
                    tmpStr = GetMsg(9192)
                    PrintLine(resultsFile, "<td align=right>" & tmpStr & count307 & "</td><td>" & text307 & "</td></tr>")
                End If
                If count339 > 0 Then
                    If firstPara Then
                        PrintLine(resultsFile, "<tr>")
                    End If
                    firstPara = True
                    tmpStr = GetMsg(9213)
                    PrintLine(resultsFile, "<td align=right>" & tmpStr & count339 & "</td><td>" & text339 & _
                    "</td></tr>")
                End If
                If count343 > 0 Then
                    If firstPara Then
                        PrintLine(resultsFile, "<tr>")
                    End If
                    firstPara = True
                    tmpStr = GetMsg(9214)
                    PrintLine(resultsFile, "<td align=right>" & tmpStr & count343 & "</td><td>" & text343 & _
                    "</td></tr>")
                End If
                If count310 > 0 Then
                    If firstPara Then
                        PrintLine(resultsFile, "<tr>")
                    End If
                    firstPara = True
                    tmpStr = GetMsg(9220)
                    PrintLine(resultsFile, "<td align=right>" & tmpStr & count310 & "</td><td>" & text310 & _
                    "</td></tr>")
                End If
                If count341 > 0 Then
                    If firstPara Then
                        PrintLine(resultsFile, "<tr>")
                    End If
                    firstPara = True
                    tmpStr = GetMsg(9227)
                    PrintLine(resultsFile, "<td align=right>" & tmpStr & count341 & "</td><td>" & text341 & _
                    "</td></tr>")
                End If
                If count308 > 0 Then
                    If firstPara Then
                        PrintLine(resultsFile, "<tr>")
                    End If
                    firstPara = True
                    tmpStr = GetMsg(9228)
                    PrintLine(resultsFile, "<td align=right>" & tmpStr & count308 & "</td><td>" & text308 & _
                    "</td></tr>")
                End If
            End If
            count307 = 0
            text307 = ""
            count308 = 0
            text308 = ""
            count339 = 0
            text339 = ""
            count341 = 0
            text341 = ""
            count310 = 0
            text310 = ""
            count343 = 0
            text343 = ""

            lastDay = logTime
            currentDay = DatePart(DateInterval.DayOfYear, logTime)
        End If

        ' Ampersands are escaped before "<" so the & added by &lt; is not escaped again. Only the
        ' first string field appears in this report.
        errMsg = Replace(Replace(errMsg, "&", "&amp;"), "<", "&lt;")

        Select Case errNum
            Case 307
                count307 = count307 + 1
                tmpStr = Replace(errMsg, QUOTECHAR, """")
                If count307 > 1 Then
                    ' A line break replaces the space before every fifth entry. Example: entries 1
                    ' to 4 share a line, and entries 5 to 9 start on the next.
                    If (count307 Mod 5 = 0) Then
                        text307 = text307 & _
                        ",<br>" & tmpStr
                    Else
                        text307 = text307 & _
                        ", " & tmpStr
                    End If
                Else
                    text307 = tmpStr
                End If
            Case 326
                ' Shares the 307 counter and text, but marks its entry in bold italics and sets
                ' appendRecs so the footnote is printed.
                count307 = count307 + 1
                appendRecs = True
                tmpStr = Replace(errMsg, QUOTECHAR, """")
                If count307 > 1 Then
                    If (count307 Mod 5 = 0) Then
                        text307 = text307 & _
                        ",<br><b><i>" & tmpStr & "</i></b>"
                    Else
                        text307 = text307 & _
                        ", <b><i>" & tmpStr & "</i></b>"
                    End If
                Else
                    text307 = "<b><i>" & tmpStr & "</i></b>"
                End If
            Case 308
                count308 = count308 + 1
                tmpStr = Replace(errMsg, QUOTECHAR, """")
                If count308 > 1 Then
                    If (count308 Mod 5 = 0) Then
                        text308 = text308 & _
                        ",<br>" & tmpStr
                    Else
                        text308 = text308 & _
                        ", " & tmpStr
                    End If
                Else
                    text308 = tmpStr
                End If
            Case 328
                count308 = count308 + 1
                appendRecs = True
                tmpStr = Replace(errMsg, QUOTECHAR, """")
                If count308 > 1 Then
                    If (count308 Mod 5 = 0) Then
                        text308 = text308 & _
                        ",<br><b><i>" & tmpStr & "</i></b>"
                    Else
                        text308 = text308 & _
                        ", <b><i>" & tmpStr & "</i></b>"
                    End If
                Else
                    text308 = "<b><i>" & tmpStr & "</i></b>"
                End If
            ' Records with ID 327 or 309 add nothing to the report, and neither do IDs that have
            ' no case here.
            Case 327
            Case 339
                count339 = count339 + 1
                tmpStr = Replace(errMsg, QUOTECHAR, """")
                If count339 > 1 Then
                    If (count339 Mod 5 = 0) Then
                        text339 = text339 & _
                        ",<br>" & tmpStr
                    Else
                        text339 = text339 & _
                        ", " & tmpStr
                    End If
                Else
                    text339 = tmpStr
                End If
            Case 340
                count339 = count339 + 1
                appendRecs = True
                tmpStr = Replace(errMsg, QUOTECHAR, """")
                If count339 > 1 Then
                    If (count339 Mod 5 = 0) Then
                        text339 = text339 & _
                        ",<br><b><i>" & tmpStr & "</i></b>"
                    Else
                        text339 = text339 & _
                        ", <b><i>" & tmpStr & "</i></b>"
                    End If
                Else
                    text339 = "<b><i>" & tmpStr & "</i></b>"
                End If
            Case 341
                count341 = count341 + 1
                tmpStr = Replace(errMsg, QUOTECHAR, """")
                If count341 > 1 Then
                    If (count341 Mod 5 = 0) Then
                        text341 = text341 & _
                        ",<br>" & tmpStr
                    Else
                        text341 = text341 & _
                        ", " & tmpStr
                    End If
                Else
                    text341 = tmpStr
                End If
            Case 342
                count341 = count341 + 1
                appendRecs = True
                tmpStr = Replace(errMsg, QUOTECHAR, """")
                If count341 > 1 Then
                    If (count341 Mod 5 = 0) Then
                        text341 = text341 & _
                        ",<br><b><i>" & tmpStr & "</i></b>"
                    Else
                        text341 = text341 & _
                        ", <b><i>" & tmpStr & "</i></b>"
                    End If
                Else
                    text341 = "<b><i>" & tmpStr & "</i></b>"
                End If
            Case 310
                count310 = count310 + 1
                tmpStr = Replace(errMsg, QUOTECHAR, """")
                If count310 > 1 Then
                    If (count310 Mod 5 = 0) Then
                        text310 = text310 & _
                        ",<br>" & tmpStr
                    Else
                        text310 = text310 & _
                        ", " & tmpStr
                    End If
                Else
                    text310 = tmpStr
                End If
            Case 343
                count343 = count343 + 1
                tmpStr = Replace(errMsg, QUOTECHAR, """")
                If count343 > 1 Then
                    If (count343 Mod 5 = 0) Then
                        text343 = text343 & _
                        ",<br>" & tmpStr
                    Else
                        text343 = text343 & _
                        ", " & tmpStr
                    End If
                Else
                    text343 = tmpStr
                End If
            Case 309
        End Select
    Loop
    ' Writes the final day's block, which the day-change test inside the loop never reaches.
    ' Example: a log whose records all fall on one day gets its only rows here.
    If (count307 > 0 Or count308 > 0 Or count339 > 0 Or _
        count341 > 0 Or count310 > 0 Or count343 > 0) Then
        paragraphCount = 0
        If count307 > 0 Then
            paragraphCount = paragraphCount + 1
        End If
        If count308 > 0 Then
            paragraphCount = paragraphCount + 1
        End If
        If count339 > 0 Then
            paragraphCount = paragraphCount + 1
        End If
        If count341 > 0 Then
            paragraphCount = paragraphCount + 1
        End If
        If count310 > 0 Then
            paragraphCount = paragraphCount + 1
        End If
        If count343 > 0 Then
            paragraphCount = paragraphCount + 1
        End If
        If paragraphCount > 1 Then
            PrintLine(resultsFile, "<tr><td valign=top align=right rowspan=" & paragraphCount & _
            "><b>" & lastDay.ToString("dddd, ") & FormatDateTime(lastDay, DateFormat.ShortDate) & _
            "</b></td>")
        Else
            PrintLine(resultsFile, "<tr><td valign=top align=right><b>" & lastDay.ToString("dddd, ") & FormatDateTime(lastDay, DateFormat.ShortDate) & _
            "</b></td>")
        End If
        firstPara = False

        If count307 > 0 Then
            If firstPara Then
                PrintLine(resultsFile, "<tr>")
            End If
            firstPara = True
            tmpStr = GetMsg(9192)
            PrintLine(resultsFile, "<td align=right>" & tmpStr & count307 & "</td><td>" & text307 & "</td></tr>")
        End If
        If count339 > 0 Then
            If firstPara Then
                PrintLine(resultsFile, "<tr>")
            End If
            firstPara = True
            tmpStr = GetMsg(9213)
            PrintLine(resultsFile, "<td align=right>" & tmpStr & count339 & "</td><td>" & text339 & _
            "</td></tr>")
        End If
        If count343 > 0 Then
            If firstPara Then
                PrintLine(resultsFile, "<tr>")
            End If
            firstPara = True
            tmpStr = GetMsg(9214)
            PrintLine(resultsFile, "<td align=right>" & tmpStr & count343 & "</td><td>" & text343 & _
            "</td></tr>")
        End If
        If count310 > 0 Then
            If firstPara Then
                PrintLine(resultsFile, "<tr>")
            End If
            firstPara = True
            tmpStr = GetMsg(9220)
            PrintLine(resultsFile, "<td align=right>" & tmpStr & count310 & "</td><td>" & text310 & _
            "</td></tr>")
        End If
        If count341 > 0 Then
            If firstPara Then
                PrintLine(resultsFile, "<tr>")
            End If
            firstPara = True
            tmpStr = GetMsg(9227)
            PrintLine(resultsFile, "<td align=right>" & tmpStr & count341 & "</td><td>" & text341 & _
            "</td></tr>")
        End If
        If count308 > 0 Then
            If firstPara Then
                PrintLine(resultsFile, "<tr>")
            End If
            firstPara = True
            tmpStr = GetMsg(9228)
            PrintLine(resultsFile, "<td align=right>" & tmpStr & count308 & "</td><td>" & text308 & _
            "</td></tr>")
        End If
    End If
    PrintLine(resultsFile, "</table>")
    ' The footnote appears only if at least one bold-italic entry was added on any day.
    If appendRecs Then
        tmpStr = GetMsg(9235)
        tmpStr1 = GetMsg(9236)
        tmpStr2 = GetMsg(9242)
        PrintLine(resultsFile, "<p><font size=-1>" & tmpStr & " <b><i>" & tmpStr1 & "</i></b> " & tmpStr2 & "</font>")
    End If

    PrintLine(resultsFile, "</body>")
    PrintLine(resultsFile, "</html>")
    ' The report is closed before OpenLogFile loads it.
    FileClose(resultsFile)

    FileClose(logFile)

    ' The returned value goes into version and is not read. Success is judged from the active
    ' document below.
    version = OpenLogFile(gTempPath & "\LogResult.htm")

    ClearStatusDisplay()

    tag = ActiveDocumentTag()

    ' The caption, selection, write protection and GUI state are applied to whichever document is
    ' active once OpenLogFile returns.
    If tag > 0 Then
        With Document(tag)
            .Text = GetMsg(9232) & gUserName

            TextBoxSelect(tag, 0, 0)

            .TextBox.WriteProtect = -1

            gMDIParent.Cursor = System.Windows.Forms.Cursors.Default
        End With
        SetFileGUIState(tag, False)
        bPreventGUIUpdates = False

        openUserWordHelpLog = True
    End If

    Exit Function

errorHandler:
    OCR.Assert(False, "openUserWordHelpLog")

    ' Resume Next continues after the failing statement, so an error partway through still lets
    ' the remaining steps run, including opening the report.
    ClearStatusDisplay()

    Resume Next

End Function

''' <summary>
''' Writes every record of the live log as one table row and opens the result with OpenLogFile. The
''' first column holds the time and the second a localized description built from the ID and the
''' record's strings. The first row of each new day shows the weekday and full date and time in
''' bold; later rows that day show only the time. IDs with no case are shown with a generic label
''' and their number.
''' </summary>
Public Function openUserLog(Optional ByRef parenthWnd As Integer = Nothing) As Boolean

    Dim errNum As Short
    Dim errMsg As String = ""
    Dim logFileID As String = ""
    Dim msgStr As String
    Dim tmpStr As String
    Dim tmpStr1 As String, tmpStr2 As String
    Dim logPath As String
    Dim logTime As Date
    Dim currentDay As Short
    Dim logFile As Integer, resultsFile As Integer
    Dim version As Short
    Dim tag As Short

    openUserLog = False

    On Error GoTo errorHandler

    logPath = gUserAppDataDir & "\" & "UserLog.log"

    If Not FileExists(logPath) Then
        msgStr = GetMsg(9229)
        Call DALNELIOBox(msgStr, "", MB_OK, MsgBoxStyle.Information, False, parenthWnd)
        Exit Function
    End If

    checkLogVersion(gUserAppDataDir, logFilename, logFileExtension)

    tmpStr = GetMsg(9212)
    Call UpdateStatusDisplay(tmpStr)

    currentDay = 0

    logFile = FreeFile()

    FileOpen(logFile, logPath, OpenMode.Input, , OpenShare.LockReadWrite)

    'The first line of the file is a header with the version information. (That has already been checked.)
    If Not EOF(logFile) Then
        Input(logFile, errNum)
        Input(logFile, errMsg)
        Input(logFile, version)
    End If

    resultsFile = FreeFile()

    tmpStr = GetMsg(9197)
    FileOpen(resultsFile, (gTempPath & "\" & "LogResult.htm"), OpenMode.Output, , OpenShare.LockReadWrite)

    PrintLine(resultsFile, "<html>")
    PrintLine(resultsFile, "<body>")
    PrintLine(resultsFile, "<table border=1>")
    ' Two columns: time, then description.
    PrintLine(resultsFile, "<tr><td colspan=2 align=center><b>" & tmpStr & " " & gUserName & "</b></td></tr>")

    While Not EOF(logFile)
        Input(logFile, logTime)
        Input(logFile, errNum)
        Input(logFile, errMsg)
        ' The fourth field is the record's second string. It is shown, as errMsg3, only by the
        ' cases that use it.
        Input(logFile, logFileID)
        'This replaces the § characters in the errMsg with " 12/03
        'Replace &'s with &amp; so they don't show up double in the log. 2/07
        tmpStr = Replace(errMsg, QUOTECHAR, """")
        Dim errMsg1 As String, errMsg2 As String, errMsg3 As String
        ' Ampersands are escaped before "<" so that the "&" added by "&lt;" is not escaped a
        ' second time. For example "a<b&c" becomes "a&lt;b&amp;c".
        errMsg1 = Replace(tmpStr, "&", "&amp;")
        errMsg2 = Replace(errMsg1, "<", "&lt;")
        ' The second string is unescaped and HTML-escaped in the same order as the first.
        tmpStr = Replace(logFileID, QUOTECHAR, """")
        errMsg1 = Replace(tmpStr, "&", "&amp;")
        errMsg3 = Replace(errMsg1, "<", "&lt;")
        ' Only a change in day of year brings back the bold date. Example: the second of two
        ' same-day records shows only its long-time format.
        If currentDay = DatePart(DateInterval.DayOfYear, logTime) Then
            PrintLine(resultsFile, "<tr><td align=right>" & FormatDateTime(logTime, DateFormat.LongTime) & _
                "</td>")
        Else
            ' Joining logTime to a string uses the current culture's default date and time format.
            PrintLine(resultsFile, "<tr><td align=right><b>" & logTime.ToString("dddd, ") & logTime & "</b></td>")
        End If
        currentDay = DatePart(DateInterval.DayOfYear, logTime)
        Select Case errNum
            Case 318    '* BEGIN PROGRAM
                tmpStr = GetMsg(9199)
                PrintLine(resultsFile, "<td>" & tmpStr & errMsg2 & "</td></tr>")
            Case 319    '* OPEN FILE 
                tmpStr = GetMsg(9200)
                PrintLine(resultsFile, "<td>" & tmpStr & errMsg2 & "</td></tr>")
            Case 320    '* DISPLAY 
                tmpStr = GetMsg(9202)
                PrintLine(resultsFile, "<td>" & tmpStr & errMsg2 & "</td></tr>")
            Case 321    '* CLOSE FILE
                tmpStr = GetMsg(9201)
                PrintLine(resultsFile, "<td>" & tmpStr & errMsg2 & "</td></tr>")
            Case 322    '* END PROGRAM
                ' END PROGRAM, and IDs 312 and 313, show only their label; the stored string is
                ' blanked.
                errMsg2 = ""
                tmpStr = GetMsg(9196)
                PrintLine(resultsFile, "<td>" & tmpStr & errMsg2 & "</td></tr>")
            Case 300    '* SPELL 
                tmpStr = GetMsg(9211)
                PrintLine(resultsFile, "<td>" & tmpStr & errMsg2 & "</td></tr>")
            Case 303    '* EXTRACT COPY
                tmpStr = GetMsg(9191)
                PrintLine(resultsFile, "<td>" & tmpStr & errMsg2 & "</td></tr>")
            Case 323    '* PRINT 
                tmpStr = GetMsg(9210)
                PrintLine(resultsFile, "<td>" & tmpStr & errMsg2 & "</td></tr>")
            Case 324    '* SAVE
                tmpStr = GetMsg(9209)
                PrintLine(resultsFile, "<td>" & tmpStr & errMsg2 & "</td></tr>")
            Case 302    '* BOOKMARK
                tmpStr = GetMsg(9216)
                PrintLine(resultsFile, "<td>" & tmpStr & errMsg2 & "</td></tr>")
            Case 325    '* SKIPPED
                tmpStr = GetMsg(9215)
                PrintLine(resultsFile, "<td>" & tmpStr & errMsg2 & "</td></tr>")
            Case 307    '* SEARCH
                tmpStr = GetMsg(9204)
                tmpStr1 = GetMsg(9239)
                ' Search records show both strings: the first in apostrophes, the second after a
                ' connecting label. This matches the two-field split that version1To2 produces.
                PrintLine(resultsFile, "<td>" & tmpStr & " '" & errMsg2 & "' " & tmpStr1 & " " & errMsg3 & _
                "</td></tr>")
            Case 326
                tmpStr = GetMsg(9205)
                tmpStr1 = GetMsg(9240)
                PrintLine(resultsFile, "<td>" & tmpStr & """" & errMsg2 & """ " & tmpStr1 & " " & errMsg3 & _
                "</td></tr>")
            Case 308    '* NAVIGATE TO page
                tmpStr = GetMsg(9208)
                PrintLine(resultsFile, "<td>" & tmpStr & errMsg2 & "</td></tr>")
            Case 328
                tmpStr = GetMsg(9208)
                tmpStr1 = GetMsg(9240)
                PrintLine(resultsFile, "<td>" & tmpStr & """" & errMsg2 & """ " & tmpStr1 & " " & errMsg3 & _
                "</td></tr>")
            Case 327
                tmpStr = GetMsg(9203)
                PrintLine(resultsFile, "<td>" & tmpStr & errMsg2 & "</td></tr>")
            Case 305
                tmpStr = GetMsg(9224)
                PrintLine(resultsFile, "<td>" & tmpStr & errMsg2 & "</td></tr>")
            Case 306
                tmpStr = GetMsg(9225)
                PrintLine(resultsFile, "<td>" & tmpStr & errMsg2 & "</td></tr>")
            Case 311
                tmpStr = GetMsg(9065)
                PrintLine(resultsFile, "<td>" & tmpStr & errMsg2 & "</td></tr>")
            Case 329
                tmpStr = GetMsg(9222)
                tmpStr1 = GetMsg(9019)
                ' Message 9019 is placed between the two strings. It is the same text version1To2
                ' searched for when splitting older records of this ID.
                PrintLine(resultsFile, "<td>" & tmpStr & errMsg2 & tmpStr1 & errMsg3 & "</td></tr>")
            Case 330
                tmpStr = GetMsg(9223)
                PrintLine(resultsFile, "<td>" & tmpStr & errMsg2 & "</td></tr>")
            Case 331
                tmpStr = GetMsg(9221)
                PrintLine(resultsFile, "<td>" & tmpStr & errMsg2 & "</td></tr>")
            Case 332
                tmpStr = GetMsg(9218)
                PrintLine(resultsFile, "<td>" & tmpStr & errMsg2 & "</td></tr>")
            Case 333
                tmpStr = GetMsg(9194)
                ' The second string is added only when present, so an empty one leaves no trailing
                ' space.
                If (Len(logFileID) > 0) Then
                    PrintLine(resultsFile, "<td>" & tmpStr & errMsg2 & " " & errMsg3 & "</td></tr>")
                Else
                    PrintLine(resultsFile, "<td>" & tmpStr & errMsg2 & "</td></tr>")
                End If
            Case 334
                tmpStr = GetMsg(9193)
                PrintLine(resultsFile, "<td>" & tmpStr & errMsg2 & "</td></tr>")
            Case 335
                tmpStr = GetMsg(9217)
                PrintLine(resultsFile, "<td>" & tmpStr & errMsg2 & "</td></tr>")
            Case 336
                tmpStr = GetMsg(9230)
                PrintLine(resultsFile, "<td>" & tmpStr & errMsg2 & "</td></tr>")
            Case 312
                errMsg2 = ""
                tmpStr = GetMsg(9234)
                PrintLine(resultsFile, "<td>" & tmpStr & errMsg2 & "</td></tr>")
            Case 313
                errMsg2 = ""
                tmpStr = GetMsg(9233)
                PrintLine(resultsFile, "<td>" & tmpStr & errMsg2 & "</td></tr>")
            Case 337
                tmpStr = GetMsg(9195)
                PrintLine(resultsFile, "<td>" & tmpStr & errMsg2 & "</td></tr>")
            Case 338
                tmpStr = GetMsg(9195)
                tmpStr1 = GetMsg(9241)
                tmpStr2 = GetMsg(9238)
                ' The second string is shown inside parentheses between two further messages.
                PrintLine(resultsFile, "<td>" & tmpStr & errMsg2 & " (" & tmpStr1 & errMsg3 & " " & tmpStr2 & ")</td></tr>")
            Case 339
                tmpStr = GetMsg(9206)
                PrintLine(resultsFile, "<td>" & tmpStr & """" & errMsg2 & """</td></tr>")
            Case 340
                tmpStr = GetMsg(9207)
                PrintLine(resultsFile, "<td>" & tmpStr & """" & errMsg2 & """</td></tr>")
            Case 341
                tmpStr = GetMsg(9227)
                PrintLine(resultsFile, "<td>" & tmpStr & """" & errMsg2 & """</td></tr>")
            Case 342
                tmpStr = GetMsg(9226)
                PrintLine(resultsFile, "<td>" & tmpStr & """" & errMsg2 & """</td></tr>")
            Case 310
                tmpStr = GetMsg(9219)
                PrintLine(resultsFile, "<td>" & tmpStr & """" & errMsg2 & """</td></tr>")
            Case 343
                tmpStr = GetMsg(9214)
                PrintLine(resultsFile, "<td>" & tmpStr & """" & errMsg2 & """</td></tr>")
            Case Else
                ' IDs with no case still get a row, labelled with their number, so no record is
                ' dropped from this report.
                tmpStr = GetMsg(9237) & errNum & ": "
                PrintLine(resultsFile, "<td>" & tmpStr & errMsg2 & "</td></tr>")
        End Select
    End While
    PrintLine(resultsFile, "</table>")
    PrintLine(resultsFile, "</body>")
    PrintLine(resultsFile, "</html>")

    FileClose(resultsFile)

    FileClose(logFile)

    ' As in openUserWordHelpLog, the result of OpenLogFile is not read, and success depends on the
    ' active document.
    version = OpenLogFile(gTempPath & "\LogResult.htm")

    ClearStatusDisplay()

    tag = ActiveDocumentTag()

    If tag > 0 Then
        With Document(tag)
            .Text = GetMsg(9198) & gUserName

            TextBoxSelect(tag, 0, 0)

            .TextBox.WriteProtect = -1

            gMDIParent.Cursor = System.Windows.Forms.Cursors.Default
        End With
        SetFileGUIState(tag, False)
        bPreventGUIUpdates = False

        openUserLog = True
    End If

    Exit Function

errorHandler:
    OCR.Assert(False, "openUserLog")

    ClearStatusDisplay()

    ' Resume Next lets the remaining steps run after an error, so a partial report can still be
    ' opened.
    Resume Next

End Function

''' <summary>
''' Deletes the live log. The result is set True before anything else and errors only assert, so it
''' is True even when deletion fails. The next event with ID 318, 320 or 322 recreates the file with
''' a header through checkLogVersion.
''' </summary>
Public Function deleteUserLog() As Boolean

    deleteUserLog = True

    On Error GoTo errorHandler

    SafeKill(gUserAppDataDir & "\" & "UserLog.log")

    Exit Function

errorHandler:
    OCR.Assert(False, "deleteUserLog")
    Resume Next

End Function

End Module
