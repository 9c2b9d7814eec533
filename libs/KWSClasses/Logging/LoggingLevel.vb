Namespace KWSClasses.Logging
    ''' <summary>Severity of a log entry; a logger writes entries at or above its own level.</summary>
    Public Enum LoggingLevel
        DEBUG
        INFO
        WARNING
        [ERROR]
    End Enum

    ''' <summary>Layout of a log line. COMPACT: "yyyy-MM-dd HH:mm:ss.fff LEVEL [thread] message".</summary>
    Public Enum LoggingFormat
        COMPACT
    End Enum
End Namespace
