Option Explicit On

''' <summary>
''' Event numbers under the names the callers use. Data points (KWSLogDataPoint) take the
''' ActionIndex numbers; user log and server log events (logUserEvent, LogServerEvent) take the
''' user log numbers read back by UserLog (318 begin program, 322 end program, 315 read mode).
''' </summary>
Partial Module Datapoints

    ''' <summary>Data points named with their number.</summary>
    Public Enum DataPoint
        _476_CloseColumnNotes_Toolbar_Button = 476
        _524_Welnemex_3000_Switch_to_Legacy_Buttons = 524
    End Enum

    Public Enum KWSLogDataType
        Ln419_GoToPage_ZoneChangeaPage = 419
    End Enum

    Public Enum DataPointList
        OCREngineSelection = ActionIndex.OCRENGINECHANGED
    End Enum

    Public Enum DataRecording
        HelpTopicViewed = ActionIndex.HELPTOPICINVOKED
    End Enum

    Public Enum KWSDataPointID
        OpenFromUniLibrary = ActionIndex.FILEOPENED
        SaveToUniversalLibrary = ActionIndex.FILESAVED
        OpenFromTemplate = ActionIndex.FILECREATED
    End Enum

    ''' <summary>Session events: a user log number (session start) and two data points.</summary>
    Public Enum KWSEvents
        U_V15_SESSION_STARTED = 318
        U_SET_READ_MODE_RESTORED = ActionIndex.READMODECHANGED
        U_SET_READ_UNIT_RESTORED = ActionIndex.READUNITCHANGED
    End Enum

    ''' <summary>User log events; signing off ends the user's session as END PROGRAM does.</summary>
    Public Enum K3EventID As Short
        SignOn = 318
        SignOff = 322
    End Enum

    ''' <summary>Server log commands: read mode is 315, the read unit the next number.</summary>
    Public Enum CommandEnum As Short
        ChangeReadMode = 315
        ChangeReadBy = 316
    End Enum

    ''' <summary>User log events by feature (numbers after the last one the usage report knows, 343).</summary>
    Public Class LogCode
        Public Enum PictureDictionary As Short
            SearchComplete = 344
            SearchFailed = 345
        End Enum
    End Class

End Module
