Imports System.Collections

Namespace KWSClasses.Logging
    ''' <summary>
    ''' The process-wide log. Set Logger.Log once (e.g. to a FileLogger); the Shared Log* methods
    ''' write through it and do nothing while it is Nothing.
    ''' </summary>
    Public MustInherit Class Logger
        Public Shared Property Log As Logger

        ''' <summary>Folder for log files: (LocalApplicationData)\DALNELIO\Logs.</summary>
        Public Shared ReadOnly Property DefaultLogDirectory As String
            Get
                Return Path.Combine(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "DALNELIO"), "Logs")
            End Get
        End Property

        Public Shared Sub LogInfo(format As String, ParamArray args() As Object)
            Write(LoggingLevel.INFO, format, args)
        End Sub

        Public Shared Sub LogWarning(format As String, ParamArray args() As Object)
            Write(LoggingLevel.WARNING, format, args)
        End Sub

        Public Shared Sub LogError(format As String, ParamArray args() As Object)
            Write(LoggingLevel.ERROR, format, args)
        End Sub

        ''' <summary>Writes the exception's type, message and Data entries at ERROR, then its stack trace.</summary>
        Public Shared Sub LogException(ex As Exception, sender As String)
            If Log Is Nothing OrElse ex Is Nothing Then Return
            Dim text As New System.Text.StringBuilder()
            text.AppendFormat("{0} - {1}: {2}", sender, ex.GetType().FullName, ex.Message)
            For Each entry As DictionaryEntry In ex.Data
                text.AppendFormat(" | {0}={1}", entry.Key, entry.Value)
            Next
            Log.WriteEntry(LoggingLevel.ERROR, text.ToString())
            If ex.StackTrace IsNot Nothing Then Log.WriteEntry(LoggingLevel.DEBUG, ex.StackTrace)
        End Sub

        Private Shared Sub Write(level As LoggingLevel, format As String, args() As Object)
            Dim target As Logger = Log
            If target Is Nothing Then Return
            target.WriteEntry(level, If(args Is Nothing OrElse args.Length = 0, format, String.Format(format, args)))
        End Sub

        ''' <summary>Writes one entry; called from any thread.</summary>
        Protected MustOverride Sub WriteEntry(level As LoggingLevel, message As String)
    End Class
End Namespace
