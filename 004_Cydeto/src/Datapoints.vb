' Defines the numbered usage events the client can record, and appends each event, tagged with the
' licensed user's ID, as one line to a log file in the all-users application data folder.
' LogDataPoint decides whether to record at all and builds the §-separated record. It hands the
' record to LocalLogDataPoint, which does the file write. Both routines handle their own errors
' with an Assert, so logging does not interrupt the caller.
Option Explicit On
Module Datapoints
    'IMPORTANT!!! Make sure the same action indexes are being sent from this log and in the File Provider Installller
    Public Enum ActionIndex
        FILEOPENED = 400
        FILESAVED
        FILECREATED
        FILEEXPORTED
        FILEEXPORTEDWITHRANGE
        FILEMERGED
        FILESENT
        FILECLOSED

        EXTRACTTOCOLUMNNOTES
        EXTRACTMARKUP
        EXTRACTTEXT
        EXTRACTCOLUMNNOTESTOOUTLINE
        FILEPRINTED
        AUDIOFILECREATED
        DOCUMENTCONTEXTCHANGED
        READINGVOICECHANGED
        READINGSPEEDCHANGED
        READINGSTARTEDFROM
        READINGENDEDAT
        PAGETURNED

        LOOKUPDEFINITION
        DEFINITIONNOTFOUND
        LOOKUPINENCARTA
        GETSYNONYMS
        SYNONYMNOTFOUND
        HEARSYLLABLESFORWORD
        SPELLWORD

        PAGESCANNED
        OPTIMIZESCANNING
        TWOPAGEMODE
        COLORSCANNNING
        DOUBLESIDED

        ZONEEDITORINVOKED
        ZONEEDITORCANCELED
        ZONEEDITORCHANGESSAVED

        HEADERFOOTEREDITORINVOKED
        HEADERFOOTEREDITORCANCELED
        HEADERFOOTEREDITORCHANGESSAVED

        EDITUNDERLYINGTEXTINVOKED
        EDITUNDERLYINGTEXTCANCELED
        EDITUNDERLYINGTEXTCHANGESSAVED
        UNDERLYINGWORDCHANGED

        CORRECTIONSDIALOGVISITED

        READSILENTLY
        READTHEWEBINVOKED
        MAGNIFYSPOKENWORD
        PAGETHUMBNAIL
        THUMBNAILVIEW
        USEHIGHLIGHTER
        ADDVOICENOTE
        ADDFOOTNOTE
        ADDSTICKYNOTE
        ADDBUBBLENOTE
        ADDTEXTNOTE
        HIGHLIGHTWITHWORDLIST
        SEARCHWITHWORDLIST
        OPENBUBBLENOTE
        DISMISSBUBBLENOTE
        ACCEPTRESPONSESTOBUBBLENOTE
        CREATEHYPERLINK
        FOLLOWHYPERLINK
        PLAYVOICENOTE
        CREATEBOOKMARK
        FOLLOWBOOKMARK

        INTERACTIVESPELLCHECK
        AUTOMATICSPELLCHECK
        SPELLCHECKERRORREPLACED
        SPELLCHECKERRORIGNORED
        SPELLCHECKERRORNOSUGGESTIONS
        RANKEDSPELLINGINVOKED
        RANKEDSPELLINGCLOSED
        RANKEDSPELLINGCORRECTIONADDED
        RANKEDSPELLINGREPLACEDALL
        PRONUNCIATIONSDIALOGINVOKED

        NEWCOLUMNNOTES
        OPENCOLUMNNOTES
        CLOSECOLUMNNOTES
        SAVECOLUMNNOTES
        JOINCOLUMNNOTES

        FILLINTHEBLANKSINVOKED
        VIRTUALPRINTERREQUESTRECEIVED
        CLIENTINVOKEDWITHCOMMANDLINE
        SELECTEDDICTIONARY

        TOOLBARCUSTOMIZATIONDIALOGINVOKED
        TOOLBARSETAPPLIED

        RIGHTMOUSEBUTONCUSTOMIZATIONINVOKED

        OPTIONSDIALOGINVOKED

        BOOKSEARCH
        BOOKDOWNLOADED

        ONLINEREFERENCELOOKUP


        ONLINEUPDATEINVOKED
        UPDATEDOWNLOADED

        MAGAZINESEARCH
        MAGAZINEDOWNLOADED

        HELPTOPICINVOKED
        HOWTOVIDEOSHOWN




        BRAINSTORMDIAGRAMVIEW
        OUTLINEVIEW
        SPITSCREENVIEW
        DRAFTVIEW

        CREATEDRAFTFROMOUTLINE
        CREATEDRAFTFROMTEMPLATE
        CREATEBLANKDRAFT

        ASSIGNMENTDIALOGINVOKED
        ''' <summary>
        ''' Explicit values restart the count: 504 is left unused, ASSIGNMENTCOMPLETED is 506, 507
        ''' and 508 are skipped, and ASSERTION through ASSIGNMENTSAVED run from 510 to 519.
        ''' </summary>
        ASSIGNMENTBEGUN = 505
        ASSIGNMENTCOMPLETED
        EXTRACTEDASSIGNMENTOPENED = 509
        ASSERTION
        OCRENGINECHANGED
        LOCKSTATUSCHANGED
        WORDPREDICTIONENABLED
        WORDINSERTEDFROMWORDPREDICTION
        WORDINSERTEDFROMWORDLIST
        WORDREPLACEDFROMWORDLIST
        READMODECHANGED
        READUNITCHANGED
        ASSIGNMENTSAVED

        ''' <summary>
        ''' From here every member is pinned to its value, and 520 to 522 and 529 are unused.
        ''' </summary>
        SWITCHEDTOOLDUI = 523
        SWITCHEDTONEWUI = 524
        USINGOFFLINEMODE = 525
        ULCOPYTOMULTIPLE = 526
        BIBLIOGRAPHYTOOLINVOKED = 527
        SPEECHTOTEXTINVOKED = 528
        OCRPAGECOMPLETED = 530

    End Enum

    Public Sub LogDataPoint(Action As ActionIndex, Optional EventInfo As String = "")
        On Error GoTo ErrHandler
        ' Nothing is written unless the product is web-licensed and reporting is allowed;
        ' otherwise the call returns silently.
        If Not WebLic.IsWebLicProduct OrElse Not KWSAllowReporting Then Exit Sub

        Dim EventString As String
        Dim UserGuid As Guid = WebLic.GetWebLicUserID()
        'Assuming that users have AllowReporting On, otherwise this is from OWP or from Save&Clear which is not for this stuff

        If EventInfo = "" Then
            ' Action.ToString writes the member name, not its number, so a FILESAVED event with
            ' argument x is recorded as USERID§<guid>§ACTION§FILESAVED§ARGUMENT§x, and renaming a
            ' member changes what is recorded.
            EventString = "USERID§" & UserGuid.ToString & "§ACTION§" & Action.ToString
        Else
            EventString = _
                    "USERID§" & UserGuid.ToString & "§ACTION§" & Action.ToString & "§ARGUMENT§" & EventInfo
        End If

        LocalLogDataPoint(EventString)


        Exit Sub
' The error is reported through Assert and execution resumes at the statement after the one that
' failed, so the error is not raised to the caller.
ErrHandler:
        Assert(False, "Datapoints::LogDataPoint")
        Resume Next
    End Sub

    Private Sub LocalLogDataPoint(EventString As String)
        On Error GoTo ErrHandler
        ' The file is opened in append mode and closed again for each event, so every call adds
        ' one record and no handle stays open between calls; WriteLine encloses the string in
        ' quotation marks.
        Dim LogFile As String = GetAllUserAppDataK3000() + "\LocalDataPointLog.log"
        Dim intFile As Integer = FreeFile()

        FileOpen(intFile, LogFile, OpenMode.Append)
        WriteLine(intFile, EventString)
        FileClose(intFile)
        Exit Sub
ErrHandler:
        Assert(False, "DataPoint::LocalLogDataPoint")
        Resume Next
    End Sub


End Module
