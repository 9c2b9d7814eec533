Option Compare Text
Option Strict Off
Option Explicit On

Imports Microsoft.Win32
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Security.Principal
Imports Translator
Imports Cydeto.SearchModule
Imports Cydeto.ScreenMetrics
Imports K3LocalReadTheWebHost
Imports ClickableMenu
Imports Google.Apis.Drive.v3.Data
Imports KUtils.CGDI.Font
Imports ModernControls
Imports Cydeto.ttsModule
Imports KUtils
Imports System.Web

Partial Module varModule

    Public Sub LoadButtonLaunchAppSettings()
        Dim strButtonText, strButtonPath As String
        strButtonText = ""
        strButtonPath = ""
        strButtonPath = Application.StartupPath

        Dim index As Integer = strButtonPath.IndexOf("Welnemex")

        ' Button 1 defaults to the program folder when no path is stored, button 2 to an empty
        ' path, and both names to empty.
        strNameAppButton1 = GetFromNamedPrefFile("ToolbarButtons", "NameAppButton1", strButtonText, gCommonSettingsFile)
        strPathAppButton1 = GetFromNamedPrefFile("ToolbarButtons", "PathAppButton1", strButtonPath, gCommonSettingsFile)

        strButtonText = ""
        strButtonPath = ""
        strNameAppButton2 = GetFromNamedPrefFile("ToolbarButtons", "NameAppButton2", strButtonText, gCommonSettingsFile)
        strPathAppButton2 = GetFromNamedPrefFile("ToolbarButtons", "PathAppButton2", strButtonPath, gCommonSettingsFile)
        strButtonText = ""
        strButtonPath = ""
    End Sub

    Public Function RMBIsDefault(ByVal nButton As Short) As Boolean
        RMBIsDefault = ((nButton = 4) Or
            ((nButton >= 7) And (nButton <= 10)) Or
            ((nButton >= 22) And (nButton <= 29)) Or
            ((nButton >= 31) And (nButton <= 49)) Or
            (nButton = 30))
        ' The expression lists the buttons that are not default, and the Not turns it around.
        ' So 4, 7 to 10 and 22 to 49 return False, and any other number, such as 5 or 50,
        ' returns True.
        RMBIsDefault = Not RMBIsDefault

    End Function

    Public Sub TLSCheck(ByVal nWarnLimit As Integer)
        'this function checks the number of unallocated TLS slots available for use by DLLs. It checks before
        'a DLL gets pulled in and then again afterwards. If it tests out free before but not free after, it
        'runs a TLSCount() function below to test all available free slots.

        On Error Resume Next 'unhandled exceptions may occur on this function with newest compiler

        TLSDepth = 0 'initialize depth of slots

        Call TLSCount() 'this procedure walks through and counts until it runs out of free slots

        ' Only a count at or below nWarnLimit reaches the message box. For example, with
        ' nWarnLimit 10, 11 free slots return quietly and 10 show the warning.
        If TLSDepth > nWarnLimit Then Exit Sub 'return success if we still have enough free TLS slots 

        MsgBox("Free TLS slots: " & CStr(TLSDepth)) 'flag to issuer of warning so we know how low we're going

    End Sub

    Private Sub TLSCount()
        Dim dwTLS As Integer
        'recursive function that counts all available TLS slots (if any) and counts them to see if we
        'have enough available

        dwTLS = TLSAll()

        ' -1 is the only stop signal; any other value is counted and later passed to TLSFre.
        If dwTLS = -1 Then Exit Sub 'successful - return 

        TLSDepth = TLSDepth + 1
        ' Freeing only after the deeper call returns means every slot found is held at the
        ' same moment while counting. The slots are then released in reverse order as the
        ' recursion unwinds, one level per counted slot.
        Call TLSCount() 'recurse to pull the next TLS slot
        Call TLSFre(dwTLS) 'unallocate TLS slot from this run through the code

    End Sub

    Public Function PhysicalMemorySize() As Integer
        'returns the physical memory size
        'helps in selecting options based on the amount of memory available
        Dim Memory As MEMORYSTATUS

        ' GlobalMemoryStatus reads dwLength, so it must hold the structure size before the
        ' call.
        Memory.dwLength = Len(Memory)
        GlobalMemoryStatus(Memory)


        Return Memory.dwTotalPhys

    End Function

    Public Function Speedometer() As Integer
        On Error Resume Next
        'A neat hack for getting the so-called speed of the processor.
        'It requires a general idea of how long it takes a pc to execute a million
        'empty loops.

        Dim Counters As Integer 'counts the number of iterations, as-is, tho for more accuracy
        'it can be timed up with a various loop shortening method
        Dim Result As Integer
        Dim StartTime As SYSTEMTIME
        Dim EndTime As SYSTEMTIME

        'this will probably have to be run 5-10 times to insure that some other
        'priority process doesn't tie up the cpu during this measurement.

        For Number As Integer = 1 To 5

            ' Up to five timings are taken; the first above 10 ms ends the loop, otherwise the
            ' fifth run's value is returned.
            GetSystemTime(StartTime)

            For Counters = 1 To 1000000
            Next Counters

            GetSystemTime(EndTime)

            ' This checks all possibilities that the CPU is still in the same second.
            Result = EndTime.wSecond - StartTime.wSecond
            If Result < 0 Then Result = Result + 60

            ' Elapsed time across a second boundary: start 59.900 and end 00.050 give Result
            ' -59 + 60 = 1, so 1*1000 + 50 - 900 = 150 ms.
            Speedometer = Result * 1000 + EndTime.wMilliseconds - StartTime.wMilliseconds

            'at this point you can compare the result to the price list of computers
            'standardized on some benchmark and come up with some
            'sort of speed expressed in such terms

            If Speedometer > 10 Then Exit For

        Next Number

    End Function

    Public Sub BuildDictMenus()
        ' There are three dictionary context menus
        ' menus are compiled whenever an AppObject is activated

        On Error GoTo Bad_Build

        ' With no dictionaries the bounds are 0 To -1, giving an empty array and an empty
        ' menu.
        Dim Output(nDictionaries - 1) As GeneratedListItem
        For Index As Short = 0 To nDictionaries - 1
            ' The item name carries the position in the sorted arrays, not the dictionary
            ' number. EnableDictMenus builds the same names from the same positions.
            Output(Index) = New GeneratedListItem With {
                .Name = "mnuDictChoice" & CStr(Index),
                .Description = DictName(Index)
            }
        Next

        SetGeneratedList(GeneratedList.Dictionary, Output)

        Exit Sub
Bad_Build:
        Assert(False, "BuildDictMenus")

    End Sub


    Public Sub BuildLanguageMenus()
        Dim i As Short
        Dim s As String

        On Error GoTo ErrorHandler

        Dim Output As List(Of GeneratedListItem) = New List(Of GeneratedListItem)

        Dim MaxNum As Short = Language.SpeakerLanguageListCount()

        For i = 1 To MaxNum
            s = Language.sSpeakerLanguageListItem(i)
            ' Language items are named by language number, not list position, and the list is
            ' read from index 1.
            Dim Item = New GeneratedListItem With {
                .Name = "mnuLangChoice" & CStr(Language.nSpeakerLanguageListItem(i)),
                .Description = TranslateLanguageName(s)
            }
            Output.Add(Item)
        Next

        SetGeneratedList(GeneratedList.Language, Output)

        Exit Sub
ErrorHandler:
        Assert(False, "BuildLanguageMenus")

    End Sub

    Public Sub EnableDictMenus(ByVal nDict As Short, ByVal nLangID As Short)
        ' Intelligently enable dictionaries
        Dim i As Short

        On Error GoTo ST_Enable_Dict_Menus

        For i = 0 To nDictionaries - 1
            Dim category = "mnuDictChoice" & CStr(i)
            ' Visibility uses the dictionary number at this position, and nDict must also be a
            ' dictionary number, not a menu position.
            ShowGeneratedListItem(GeneratedList.Dictionary, category, DictIsFor(DictNumber(i), nLangID))
            CheckGeneratedListItem(GeneratedList.Dictionary, category, DictNumber(i) = nDict)
        Next i

        Exit Sub

ST_Enable_Dict_Menus:
        Assert(False, "EnableDictMenus")
    End Sub

    Private Sub OverrideOutdatedDefault(ByRef strToChange As String, ByVal msgIDOutdated As Short, ByVal msgIDNew As Short)
        If strToChange = GetMsg(msgIDOutdated) Then
            'change msg to updated version
            'msg such as 'New Oxford English and Gage Canadian
            strToChange = GetMsg(msgIDNew)
        End If
    End Sub

    Private Sub CheckAvailableDicts()
        ' The ListIsFor func will go thru the list of available dictionaries
        ' filling up the DictName and DictNumber arrays with the values for dicts
        ' suitable for the current language.

        Dim Key As RegistryKey
        Dim Name As String
        ' These local arrays hide the module-level DictName within this sub. They are indexed
        ' by registry number 0 to 99, while AddDictionary fills the module arrays in sorted
        ' order.
        Dim DictName(100) As String
        Dim DictPath(100) As String
        Dim NameArray() As String
        Dim i As Integer
        Dim bIsAHD5 As Boolean
        Dim bIsChild As Boolean
        ' The module arrays are not cleared here; the first AddDictionary call resizes them to
        ' one entry and writes from index 0.
        nDictionaries = 0
        'Open Key includes both built in dictionaries and add-on dict

        Key = Registry.LocalMachine.OpenSubKey(strRegAddOnKeyName, False)

        If Not Key Is Nothing Then
            'Get the number of entrys for the specified section.
            NameArray = Key.GetValueNames()

            For Each Name In NameArray
                ' Add Dictionary names to list
                ' and file paths to the proc level array

                If Left(Name, 1) = "D" Then
                    If (Right(Name, 4) = "Name") Then
                        ' Strips the leading "D" and the four-character suffix, so "D12Name"
                        ' gives "12". Under Option Strict Off a non-numeric middle throws, and
                        ' with no handler here the error goes to the caller. The "D" and
                        ' "Name" tests ignore case.
                        Dim nDict As Integer = Mid(Name, 2, Len(Name) - 5)  'isolate number from reg setting name

                        If nDict < 100 Then
                            DictName(nDict) = Key.GetValue(Name)
                        Else
                            Assert(False, "Bad subkey name in CheckAvailableDicts")
                        End If
                    ElseIf (Right(Name, 4) = REG_KEY_INIPATH) Then
                        ' The same trim depends on REG_KEY_INIPATH being four characters,
                        ' which the Right(Name, 4) test already requires for a match.
                        Dim nDict As Integer = Mid(Name, 2, Len(Name) - 5)  'isolate number from reg setting name

                        If nDict < 100 Then
                            DictPath(nDict) = Key.GetValue(Name)
                        Else
                            Assert(False, "Bad subkey name in CheckAvailableDicts for Path")
                        End If
                    End If
                End If
            Next Name
            'Close the key.
            Key.Close()
            Key = Nothing
        End If  'key opens ok

        For i = 0 To 99
            ' A number is offered only when both its name and its path value were found.
            If (Len(DictName(i)) <> 0) AndAlso (Len(DictPath(i)) <> 0) Then
                ' Found a DICT*.Name and a DICT*.INIPATH, add them to proc level arrays
                AddDictionary(i, DictName(i), DictPath(i))
            End If
        Next i

        bIsAHD5 = Len(DictName(0)) <> 0
        bIsChild = Len(DictName(1)) <> 0

        ' For an English product, slots 0 and 1 fall back to files under CommonDALNELIOFilesLoc
        ' when the registry did not supply them. AddDictionary still drops them if that path
        ' is missing, and only slot 0 decides bAHDAvailable.
        If LangIsEnglish(gProductLanguage) Then
            If Not bIsAHD5 Then bIsAHD5 = AddDictionary(0, "American Heritage Fifth Edition", CommonDALNELIOFilesLoc + "AHD")
            If Not bIsChild Then AddDictionary(1, "American Heritage Children's", CommonDALNELIOFilesLoc + "Child")
        End If
        bAHDAvailable = bIsAHD5

    End Sub

    Private Function AddDictionary(ByVal n As Short, ByRef Name As String, ByRef PathName As String) As Boolean
        Dim i As Short

        AddDictionary = False

        ' A path counts if it is an existing file or an existing folder. A False result means
        ' nothing was added and nDictionaries is unchanged.
        If (Not FileExists(PathName)) AndAlso (Not DirExists(PathName)) Then Exit Function

        ' Like ignores case here under Option Compare Text, so "French" matches. Each language
        ' dictionary is kept only when SomeVoiceAvailable passes for the same number that
        ' DictIsFor uses for that language.
        If Name Like "*french*" Then
            If Not SomeVoiceAvailable(LANG_FRENCH) Then Exit Function
        End If

        If Name Like "*german*" Then
            If Not SomeVoiceAvailable(LANG_GERMAN) Then Exit Function
        End If

        If Name Like "*dutch*" Then
            If Not SomeVoiceAvailable(LANG_DUTCH) Then Exit Function
        End If

        If Name Like "*italian*" Then
            If Not SomeVoiceAvailable(LANG_ITALIAN) Then Exit Function
        End If

        If Name Like "*spanish*" Then
            If Not SomeVoiceAvailable(LANG_SPANISH) Then Exit Function
        End If

        If Name Like "*Roget Thesaurus*" Then Exit Function

        ' All three arrays grow together to nDictionaries + 1 entries before the shift writes
        ' one place past the old end. DictName, DictFile and DictNumber must stay
        ' index-aligned.
        ReDim Preserve DictName(nDictionaries)
        ReDim Preserve DictFile(nDictionaries)
        ReDim Preserve DictNumber(nDictionaries)

        ' Entries greater than or equal to Name move up one place, so the three arrays stay in
        ' name order, compared without case under Option Compare Text. Example: with Collins
        ' and Webster, adding Larousse moves Webster to 2, stops at Collins and puts Larousse
        ' at 1.
        For i = nDictionaries - 1 To 0 Step -1
            If DictName(i) < Name Then Exit For
            DictName(i + 1) = DictName(i)
            DictFile(i + 1) = DictFile(i)
            DictNumber(i + 1) = DictNumber(i)
        Next

        ' When no earlier name is smaller, i ends at -1 and the new entry lands at index 0.
        ' The same happens for an empty list, where the loop does not run and i keeps
        ' nDictionaries - 1 = -1.
        DictName(i + 1) = Name
        DictFile(i + 1) = PathName
        DictNumber(i + 1) = n

        nDictionaries = nDictionaries + 1
        AddDictionary = True
    End Function

    Public Function DictNameToNumber(ByRef strDict As String) As Short
        Dim idx As Short

        DictNameToNumber = -1

        For idx = 0 To nDictionaries - 1
            ' The compare ignores case under Option Compare Text; the first match wins and -1
            ' means not found.
            If DictName(idx) = strDict Then
                DictNameToNumber = DictNumber(idx)
                Exit Function
            End If
        Next

    End Function

    Public Function DictNumberToName(ByVal id As Short) As String
        For idx As Short = 0 To nDictionaries - 1
            If DictNumber(idx) = id Then Return DictName(idx)
        Next
        ' An unknown number gives String.Empty rather than Nothing.
        Return String.Empty
    End Function

    Public Function DictIsFor(ByVal n As Short, ByRef nLangID As Short) As Boolean
        DictIsFor = True

        ' Staticly check to see if the dictionary can be launched in
        ' this language.
        Select Case GetPrimaryLangFromID(nLangID)
            ' A listed number returns True at once through Exit Function. Any other number,
            ' Greek (8), Finnish and any unlisted language fall through to False.
            Case LANG_ENGLISH
                If (0 <= n And n <= 9) Then Exit Function 'Larousse, AHD, Webster's
                If (15 <= n And n <= 19) Then Exit Function 'W&B, Xtra
                If (25 <= n And n <= 29) Then Exit Function 'Webster's, Merriam
                If (33 <= n And n <= 35) Then Exit Function 'Webster's, Larousse, Gage
                If (39 <= n And n <= 41) Then Exit Function 'CIA World, Exeter, World Fact Book
                If (45 <= n And n <= 47) Then Exit Function 'Webster's, Random House, Hartcourt
                If n = 55 Then Exit Function 'Pocket Merriam
                If n = 64 Then Exit Function 'Encarta Encyclopedia
                If n = 69 Then Exit Function 'Worldbook

            Case LANG_DUTCH
                If (30 <= n And n <= 32) Then Exit Function 'Hutchinson's, Longman, Chambers
                If (50 <= n And n <= 54) Then Exit Function 'Webster's, BBC

            Case LANG_FRENCH
                If (10 <= n And n <= 14) Then Exit Function 'Robert's,CollinD CollinP, BescheMot
                If n = 56 Then Exit Function 'Webster's
                If (58 <= n And n <= 62) Then Exit Function 'Larousse, PointVirgule, PetitRobert, Robert & Collins, Soleil
                If n = 71 Then Exit Function

            Case LANG_SPANISH
                If (20 <= n And n <= 24) Then Exit Function 'Merriam, Pocket Soleil, CollinD,Collin P, Webster's
                If n = 66 Then Exit Function 'Webster's
                If n = 73 Then Exit Function

            Case LANG_GERMAN
                If (36 <= n And n <= 38) Then Exit Function 'Collins, Webster's, Duden
                If n = 57 Then Exit Function 'Webster's
                If n = 63 Then Exit Function 'Webster's
                If (67 <= n And n <= 68) Then Exit Function 'Webster's
                If n = 70 Then Exit Function
                If n = 72 Then Exit Function

            Case LANG_ITALIAN
                If (42 <= n And n <= 44) Then Exit Function 'Italian Soleil, Devoto, Zing
                If n = 65 Then Exit Function 'Italian Soleil

            Case 8
                ' no dicts for this language

            Case LANG_FINNISH
                ' no dicts for this language

        End Select

        DictIsFor = False
    End Function

    Public Sub DumpDictionaries()

        Dim i As Short

        For i = 0 To nDictionaries - 1
        Next i
    End Sub

    ' New pronunciation dialog

    Public Function ListInstalledDictionaries() As List(Of String)
        Dim result As List(Of String) = New List(Of String)
        For n As Short = 0 To nDictionaries - 1
            ' Filtered by gReadingLanguage and kept in DictName's sorted order.
            If DictIsFor(DictNumber(n), gReadingLanguage) Then
                Dim name = DictName(n)
                ' Skip these dictionaries, Van Dale doesn't offer a TTS engine and may
                ' confuse users and Larousse DOES have it's own TTS engine and should be used
                ' by the pronuncuation dialog to pronounce words.
                If name.ToLower.Contains("van dale") Or name.ToLower.Contains("larousse") Then Continue For
                result.Add(DictName(n))
            End If
        Next
        Return result
    End Function

    Public Sub LoadTypedWords(ByVal IntoCtrl As ComboBox)
        ' Loads the list of typed words into this combo box

        Dim i As Short

        IntoCtrl.Items.Clear()

        ' The history is 1-based with the newest word in slot 1; slot 0 is never shown and
        ' Nothing entries are skipped.
        For i = 1 To UBound(gTypedWords)
            If Not (gTypedWords(i) Is Nothing) Then IntoCtrl.Items.Add(gTypedWords(i))
        Next i

    End Sub

    Public Sub SaveTypedWords(ByVal NewWord As String)
        ' Adds the new word to the list of words

        Dim intItem, intMoveItem As Short

        ' Shuffle down the unique items
        For intItem = 1 To UBound(gTypedWords)
            ' The match ignores case, so the stored entry takes NewWord's spelling. Example:
            ' [a, b, c] with "B" copies a into slot 2, then B into slot 1, giving [B, a, c].
            If gTypedWords(intItem) = NewWord Then
                For intMoveItem = intItem To 2 Step -1
                    gTypedWords(intMoveItem) = gTypedWords(intMoveItem - 1)
                Next intMoveItem
                gTypedWords(1) = NewWord
                Exit Sub
            End If
        Next intItem

        ' If there is no room in array then drop the last word and add word to top of list
        If UBound(gTypedWords) >= 10 Then
            ' Shuffle down
            For intItem = UBound(gTypedWords) To 2 Step -1
                ' With ten words held the list stops growing; every word moves down one place
                ' and the last one is dropped.
                gTypedWords(intItem) = gTypedWords(intItem - 1)
            Next intItem
            gTypedWords(1) = NewWord
            Exit Sub
        End If

        ' If only one empty item
        If UBound(gTypedWords) = 1 And gTypedWords(1) = "" Then
            ' A list whose only slot is empty is reused, so a blank entry is not pushed down
            ' to slot 2.
            gTypedWords(1) = NewWord
            Exit Sub
        End If

        ' If there is room then grow the array and add to top of list
        ReDim Preserve gTypedWords(UBound(gTypedWords) + 1)
        For intItem = UBound(gTypedWords) To 2 Step -1
            gTypedWords(intItem) = gTypedWords(intItem - 1)
        Next intItem
        gTypedWords(1) = NewWord

    End Sub

    '---- User name list ----
    Public Sub GetUserNameList(Optional ByVal ComboBox As ComboBox = Nothing)
        ' This makes an array of all User Names
        ' Any existing original name will then be loaded into the sLocalUserList array
        On Error GoTo GetUserNameListError
        Dim counter As Short 'index local array
        Dim strName As String

        gNumUsers = 0   'initialize global counter
        counter = 0

        'The Dir function returns all directory and path names when supplied with a path
        'every call to Dir() returns a next match from the original path name supplied on
        'the first call. Call Dir() until no more path names. 
        strName = Dir(gDocParentPath & "\", FileAttribute.Directory)

        ' Dir keeps a single search for the whole program. If anything called between the
        ' first Dir above and the loop below calls Dir with a path, Dir() continues that new
        ' search instead.
        If NetworkIsAvailable() Then LoadNetworkUserNames(ComboBox)

        'Add windows user name (if there is one) to user list and user name combo box.
        'We will check later to make sure this user name gets de-selected 
        'if a name with he same name as the windows login gets selected
        'instead of this default user.  (Don't want the default user and a network user
        'name with the same name to share data.)
        If Not gTraditionalPaths And gWindowsUserName <> "" Then
            ' sLocalUserList is 1-based; the Windows name takes slot 1 and is not counted in
            ' gNumUsers.
            counter = 1
            ReDim sLocalUserList(counter)
            sLocalUserList(counter) = gWindowsUserName
            ' The combo box is filled here only without a network; with a network it is handed
            ' to LoadNetworkUserNames instead.
            If (ComboBox IsNot Nothing) And Not NetworkIsAvailable() Then
                'Add it to the list.
                If Not bSuppressUserNameList Then
                    ComboBox.Items.Add(gWindowsUserName)
                End If
            End If
        End If

        Do While strName <> ""
            ' ".", ".." and the folder named by message 9275 are not taken as user names.
            If ((strName <> ".") And (strName <> "..") And (strName <> GetMsg(9275))) Then
                ' Dir with FileAttribute.Directory also returns plain files, so this test
                ' keeps only folders.
                If GetAttr(gDocParentPath & "\" & strName) And FileAttribute.Directory Then
                    gNumUsers = gNumUsers + 1
                    counter = counter + 1

                    If (ComboBox IsNot Nothing) And Not NetworkIsAvailable() Then
                        ' Check not to add
                        If Not bSuppressUserNameList Then
                            ComboBox.Items.Add(strName)
                        End If
                    End If
                    ' counter is 1 here only when no Windows name was stored, and then ReDim
                    ' without Preserve starts a fresh list. Otherwise the Windows name in slot
                    ' 1 is kept.
                    If counter = 1 Then
                        ReDim sLocalUserList(counter)
                    Else
                        ReDim Preserve sLocalUserList(counter)
                    End If
                    sLocalUserList(counter) = strName
                End If
            End If
            strName = Dir()
        Loop

        'Sort the list 
        If counter > 1 Then
            SortStrings(sLocalUserList)
        End If

        Exit Sub
GetUserNameListError:
        Assert(False, "GetUserNameList")
        ' Resume Next continues after the failing statement, so one bad entry does not end the
        ' listing.
        Resume Next
    End Sub


    Public Sub GetEventLogFilename()
        K3KLogFile = My.Application.Info.DirectoryPath & "\K3K_1.log"
        Dim i As Short = 1
        ' Each run takes the first unused K3K_n.log beside the program, starting at K3K_1.log,
        ' so earlier logs are not overwritten.
        Do While FileExists(K3KLogFile)
            i = i + 1
            K3KLogFile = My.Application.Info.DirectoryPath & "\K3K_" & CStr(i) & ".log"
        Loop
    End Sub

    Public Sub LogEvent(ByVal EventDescription As String)
        ' This just logs anything to the event log file
        On Error GoTo OpenErr
        Dim s As String

        s = Today() & ", " & TimeOfDay() & ": " & EventDescription

        Dim fn As Short = FreeFile()
        FileOpen(fn, K3KLogFile, OpenMode.Append)
        ' WriteLine puts the text in double quotes in the file. Any open or write failure
        ' jumps to OpenErr and is dropped without a message.
        WriteLine(fn, s)
        FileClose(fn)

        Exit Sub
OpenErr:
    End Sub

    'User name validation function
    Public Function UserNameIsValid(ByVal InputControl As ComboBox) As Boolean

        ' Control char are assumed to be:
        '   Asc(0) through Asc(31)
        ' Special char are assumed to be: 
        '   These: *+,/:;<=>?[\]|"   these: .'()!# are allowed in windows user names 

        On Error GoTo ErrHandler
        UserNameIsValid = True

        Dim strNewName As String = InputControl.Text
        ' Make sure length is greater than zero
        If Len(strNewName) <= 0 Then
            GoTo TooShort

        ElseIf Len(strNewName) > 25 Then
            Dim strTempName As String
            ' Trim runs after the cut, so a name whose 25th character is a space is offered
            ' with 24.
            strTempName = Trim(Left(strNewName, 25))

            Dim msg As String = "Maximum length of " & 25 & " characters exceeded.  "
            msg &= "OK to change user name to '" & strTempName & "'?"
            Dim Command = DALNELIOBox(msg, "Press Enter to truncate the user name", MB_YESNO, MB_ICONQUESTION, False, 0)
            If Command = IDNO Then GoTo Exit_Error
            strNewName = strTempName
        End If

        ' The shortened name is written back before the character check, so the box shows it
        ' even if that check then fails.
        If InputControl.Text <> strNewName Then
            InputControl.Text = strNewName
        End If

        Dim offset As Short
        ' Get length of name
        For offset = 1 To Len(strNewName)
            ' Check for control char
            Dim s As String

            ' The doubled quote in the literal below is one quote character. InStr gives 0
            ' when the character is absent, which counts as False.
            s = Mid(strNewName, offset, 1)
            Dim i As Short = Asc(s)
            ' Check for white space
            If i < 32 Then GoTo ControlChar
            ' Check char for special char 
            If InStr("*+,/:;<=>?[\]|""", s) Then GoTo ControlChar
        Next

        Exit Function

TooShort:
        ' Windows user name MUST be > 0 and <= 25 characters
        Dim msg2 As String = GetMsg(9258)
        DALNELIOBox(msg2, "", MB_OK, MB_ICONEXCLAMATION, False, 0)
        GoTo Exit_Error

ControlChar:
        ' prompt of invalid character in window user name is used
        Dim msg1 As String = GetMsg(9278)
        ' No GoTo follows, so this falls through to Exit_Error. Every rejection ends with the
        ' box enabled, focused and its text selected.
        DALNELIOBox(msg1, "", MB_OK, MB_ICONEXCLAMATION, False, 0)

        '  Ensure user is exit the combo box in an edit mode.
Exit_Error:
        InputControl.Enabled = True
        InputControl.Focus()

        InputControl.SelectionStart = 0
        InputControl.SelectionLength = Len(InputControl.Text)

        UserNameIsValid = False
        Exit Function

ErrHandler:
        Assert(False, "UserNameIsValid")

        ' An unexpected error continues after the failing statement and does not by itself
        ' make the result False.
        Resume Next
    End Function

    Public Sub CheckScreenSettings(ByVal HDCTest As Integer)
        On Error Resume Next
        Dim strErrorText As String
        Dim bResOK, bDepthOK As Boolean

        ' Do we have 1,024 x 768 resolution set?
        bResOK = Screen.PrimaryScreen.Bounds.Width >= 1024

        'do we have High color (16 bit) set?
        If HDCTest <> 0 Then
            bDepthOK = GetDeviceCaps(HDCTest, 24) = -1
        Else
            ' A zero HDCTest skips the depth test, so only the width can trigger the message.
            bDepthOK = True
        End If

        ' Resolution is judged by primary screen width alone; the height is not checked.
        If bResOK = False Or bDepthOK = False Then
            ' Then the text appears as "conditions are not OK"
            ' if either condition is OK these conditions are reversed.
            If bResOK = False And bDepthOK = False Then
                strErrorText = AppName & " works best in 1,024 x 768 or "
                strErrorText = strErrorText & "greater display resolution and "
                strErrorText = strErrorText & "High Color (16 bit) or greater "
                strErrorText = strErrorText & "color depth."
            Else
                If bResOK = False Then
                    strErrorText = AppName & " works best in 1,024 x 768 or "
                    strErrorText = strErrorText & "greater display resolution."
                Else
                    strErrorText = AppName & " works best in High Color (16 bit) "
                    strErrorText = strErrorText & "or greater color depth."
                End If
            End If

            strErrorText = strErrorText & " This can be changed by using the "
            strErrorText = strErrorText & "Settings tab on the Display Control Panel."

            DALNELIOBox(strErrorText, "", MB_OK, MB_ICONEXCLAMATION, False, 0)

        End If
    End Sub

    Public Sub StampVersion()
        On Error Resume Next
        Dim strTemp As String
        Dim verParts() As String = Application.ProductVersion.Split("."c)

        gRevisionString = String.Empty

        ' ProductVersion must have exactly four dot-separated parts. Otherwise only "Unknown
        ' Version" is set, gRevisionString stays empty and strVersionToStamp keeps its old
        ' value.
        If verParts Is Nothing OrElse Not verParts.Count = 4 Then
            gVersionString = "Unknown Version"
            Exit Sub
        End If

        gVersionString = String.Format("{0} {1}", GetMsg(9259), strVersionNumber)
        gRevisionString = String.Format("Revision {0}.{1}", verParts(2), verParts(3))

        ' Try to get the patch level from the install settings.
        strTemp = GetRegistrySettingQuiet(strRegInstallKeyName, strRegInstallKeyValuePatchLevel & strVersionNumberMajor, "", False, False, False)
        If Not String.IsNullOrEmpty(strTemp) Then
            gRevisionString &= String.Format(" Patch Level {0}", strTemp)
        End If

        strVersionToStamp = gRevisionString

    End Sub

    Public Function IsMultiUser() As Boolean
        'If it's a network version, checks whether user security is turned on
        ' For plain single user versions, this fn returns false so
        ' no need to check for singleuser product
        IsMultiUser = False
        ' Network and web-licensed products are always multi-user; only other products read
        ' the preference file.
        If IsNetProduct() Or IsWebLicProduct() Then Return True

        If gTraditionalPaths Then
            ' With traditional paths an empty prompt value means multi-user. Otherwise the
            ' flag read below decides, defaulting to False.
            If GetFromNamedPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\User", strRegUserKeyValuePrompt, "", gCommonSettingsFile) = "" Then
                Return True
            End If
        Else
            If GetBoolFromNamedPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\User", strRegUserKeyDALNELIOUserUnderneath, False, gCommonSettingsFile) Then
                Return True
            End If
        End If
    End Function

    Public Function DirExists(ByRef strName As String) As Boolean
        ' works with / or \ in path name
        DirExists = My.Computer.FileSystem.DirectoryExists(strName)
    End Function

    Public Function DirIsWritable(ByRef DirName As String) As Boolean
        'This function writes a temp file into the specified directory and then deletes it
        'If both ops work fine, then the directory is writable and
        'this function returns True.
        'if folder does not exist or does not have write permission
        'then kill will fail.
        'Changed so that return value is not affected by a failed kill
        On Error GoTo ErrHandler
        DirIsWritable = False

        Dim FName As String
        If Right(DirName, 1) = "\" Then
            FName = DirName & "KES3000TestFile.tmp"
        Else
            FName = DirName & "\KES3000TestFile.tmp"
        End If

        Dim i As Short
        i = FreeFile()

        'Open and then close a tempoaray file - may fail if denied either by previlege or other concurrent access
        On Error GoTo ErrHandler2

        ' OpenMode.Output creates or truncates the file, so an existing file of this name is
        ' replaced and then deleted. On failure control jumps to ErrHandler2 with the result
        ' still False; on success it falls into the same label.
        FileOpen(i, FName, OpenMode.Output)
        DirIsWritable = True

ErrHandler2:
        On Error GoTo ErrHandler
        FileClose(i)
        If DirIsWritable Then
            ' A failed delete is ignored, so the result depends only on whether the file could
            ' be opened.
            On Error Resume Next
            Kill(FName)
        End If
        Exit Function

ErrHandler:
        Assert(False, "DirIsWritable")

        Resume Next
    End Function

    Public Sub CheckRestrictedUser()
        Dim identity As WindowsIdentity = WindowsIdentity.GetCurrent()
        Dim principal As New WindowsPrincipal(identity)

        ' Administrators are not restricted and the token is not read.
        If principal.IsInRole(WindowsBuiltInRole.Administrator) Then
            bIsRestrictedUser = False
            Exit Sub
        End If

        Dim tokenInfoSize As Integer = Marshal.SizeOf(GetType(Integer))
        Dim tokenInfoPtr As IntPtr = Marshal.AllocHGlobal(tokenInfoSize)
        Dim returnLength As UInt32

        Try
            Dim success As Boolean = GetTokenInformation(identity.Token, TOKEN_INFORMATION_CLASS.TokenElevationType, tokenInfoPtr, CUInt(tokenInfoSize), returnLength)
            If Not success Then
                bIsRestrictedUser = True
                Exit Sub
            End If
            ' A limited elevation type counts as not restricted. Default and full types, and a
            ' failed GetTokenInformation call, count as restricted.
            Dim elevationType As TOKEN_ELEVATION_TYPE = CType(Marshal.ReadInt32(tokenInfoPtr), TOKEN_ELEVATION_TYPE)
            If elevationType = TOKEN_ELEVATION_TYPE.TokenElevationTypeLimited Then
                bIsRestrictedUser = False
            Else
                bIsRestrictedUser = True
            End If
        Finally
            ' This also runs on the Exit Sub path above, so the four-byte buffer is always
            ' freed.
            Marshal.FreeHGlobal(tokenInfoPtr)
        End Try

    End Sub


    Public Sub CleanUpPatches()
        Dim strPatchFolder As String
        Dim strCompleted As String
        Dim PatchName As String
        Dim i As Short

        On Error GoTo Bad_CleanUpPatches

        strPatchFolder = GetAllUserAppDataK3000() & "\Patches\"

        ' Nothing is deleted unless both the Patches folder and its Completed Patches
        ' subfolder exist.
        If DirExists(strPatchFolder) = False Then Exit Sub
        strCompleted = strPatchFolder & "Completed Patches\"
        If DirExists(strCompleted) = False Then Exit Sub

        Dim Patches() As String = Directory.GetFiles(strPatchFolder, "*.exe")
        For i = 1 To 10
            ' The .exe files are listed once and each pass takes the next one. That file is
            ' deleted only if Completed Patches holds a file of the same name, and the loop
            ' stops after ten passes or when no .exe is left.
            If i > Patches.Length Then Exit Sub
            PatchName = System.IO.Path.GetFileName(Patches(i - 1))
            If FileExists(strCompleted & PatchName) = True Then SafeKill(strPatchFolder & PatchName)
        Next i

        Exit Sub

Bad_CleanUpPatches:
        Assert(False, "CleanUpPatches")

    End Sub

    Public Function GetImportDialogLoaded() As Boolean
        ' Returns the current setting of bImportDialogLoaded flag
        On Error GoTo Bad_FN

        GetImportDialogLoaded = bImportDialogLoaded
        Exit Function

Bad_FN:
        Assert(False, "varModule::GetImportDialogLoaded()")
        Resume Next

    End Function

    Public Sub SetImportDialogLoaded(ByVal bLoaded As Boolean)
        ' Allows someone to set the value of bImportDialogLoaded flag
        On Error GoTo Bad_FN

        bImportDialogLoaded = bLoaded
        Exit Sub

Bad_FN:
        Assert(False, "varModule::SetImportDialogLoaded()")
        Resume Next

    End Sub

    Public Function GetExportDialogLoaded() As Boolean
        ' Returns the current setting of bExportDialogLoaded flag

        On Error GoTo Bad_FN

        GetExportDialogLoaded = bExportDialogLoaded
        Exit Function

Bad_FN:
        Assert(False, "varModule::GetExportDialogLoaded()")
        Resume Next

    End Function


End Module
