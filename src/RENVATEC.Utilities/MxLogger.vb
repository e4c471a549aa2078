Imports System.Configuration
Imports System.IO

Namespace Global.RENVATEC.Utilities

    ''' <summary>
    ''' The library's log. appSettings "MxLogger.LogFile" names the file that each entry is appended to;
    ''' without it (or set to "Console") entries go to the console. The ...ToTrace forms write to
    ''' System.Diagnostics.Trace, whose listeners the host's config file sets.
    ''' </summary>
    Public Class MxLogger

        ''' <summary>
        ''' Only the name is written, inside the brackets of each entry, as in [Sales/Invoicing].
        ''' </summary>
        Public Enum LogCategory
            [Default]
            Application
            AutoNotifications
            Business
            Cache
            ClearCache
            DLPS
            DataEntry
            Database
            Exception
            Exceptions
            General
            InventoryMovement
            Labour
            Loyalty
            MMS_Service
            MessageQueue
            MessageQueuing
            Money
            MqDistributor
            Ordering
            Other
            Queue
            RENVATEC_ERROR
            Reporting
            Sales
            ServerError
            Service
            Services
            System
            Task
            Transactions
            XSLT
        End Enum

        ''' <summary>
        ''' Written after the category and a slash. When no EventId is passed, the brackets hold
        ''' only the category.
        ''' </summary>
        Public Enum EventId
            [Error]
            ApplyOrder
            Cash
            Core
            DATABASE_ERRORS
            DayOpenDayCloseTask
            DbQueryReturnedNoValues
            Exception
            ExceptionOccurred
            ExceptionWithMessage
            GeneralWarning
            InsufficientData
            Inventory
            Invoicing
            LoggedException
            MessageQueueProduction
            ProcessOnAccountSales
            ProcessingError
            Processing_Message
            QueueService
            Reporting
            TLDConversion
            TLDExport
            WorkflowServiceError
            xsltRuntimeAbortError
        End Enum

        Public Enum LogPriority
            None
            Informational
            Normal
            AboveNormal
        End Enum

        ''' <summary>
        ''' Guards both the console writes and the file appends, so entries from threads in this
        ''' process are written one at a time and never interleave in the log file.
        ''' </summary>
        Private Shared ReadOnly writeLock As New Object()

        ''' <summary>
        ''' The one form where the caller picks the severity. The LogError, LogWarning and
        ''' LogInformation forms fix it to Error, Warning and Information.
        ''' </summary>
        Public Shared Sub LogMessage(ByVal category As LogCategory, ByVal eventId As EventId, ByVal priority As LogPriority, ByVal severity As TraceEventType, ByVal additionalMessage As String, ByVal properties As IDictionary, ByVal message As String, ByVal ParamArray objs() As Object)
            Write(severity, category.ToString(), eventId.ToString(), additionalMessage, message, objs)
        End Sub

        Public Shared Sub LogError(ByVal category As LogCategory, ByVal eventId As EventId, ByVal priority As Integer, ByVal additionalMessage As String, ByVal properties As IDictionary, ByVal message As String, ByVal ParamArray objs() As Object)
            Write(TraceEventType.Error, category.ToString(), eventId.ToString(), additionalMessage, message, objs)
        End Sub

        ''' <summary>The named-argument form; callers name the title, format and values in either of two ways.</summary>
        Public Shared Sub LogError(ByVal category As LogCategory, ByVal eventId As EventId, Optional ByVal additionalMessage As String = Nothing, Optional ByVal message As String = Nothing, Optional ByVal objs() As Object = Nothing,
                                   Optional ByVal description As String = Nothing, Optional ByVal appendFormat As String = Nothing, Optional ByVal formatParameters() As Object = Nothing)
            ' Each pair is merged with If(a, b), so when both names are given the first wins:
            ' additionalMessage over description, message over appendFormat, and objs over
            ' formatParameters.
            Write(TraceEventType.Error, category.ToString(), eventId.ToString(), If(additionalMessage, description), If(message, appendFormat), If(objs, formatParameters))
        End Sub

        ''' <summary>
        ''' Write receives Nothing as the event ID, so the brackets hold only the category and no
        ''' slash.
        ''' </summary>
        Public Shared Sub LogError(ByVal category As LogCategory, ByVal message As String, ByVal ParamArray objs() As Object)
            Write(TraceEventType.Error, category.ToString(), Nothing, Nothing, message, objs)
        End Sub

        Public Shared Sub LogWarning(ByVal category As LogCategory, ByVal eventId As EventId, ByVal priority As Integer, ByVal additionalMessage As String, ByVal properties As IDictionary, ByVal message As String, ByVal ParamArray objs() As Object)
            Write(TraceEventType.Warning, category.ToString(), eventId.ToString(), additionalMessage, message, objs)
        End Sub

        Public Shared Sub LogInformation(ByVal category As LogCategory, ByVal eventId As EventId, ByVal priority As Integer, ByVal additionalMessage As String, ByVal properties As IDictionary, ByVal message As String, ByVal ParamArray objs() As Object)
            Write(TraceEventType.Information, category.ToString(), eventId.ToString(), additionalMessage, message, objs)
        End Sub

        Public Shared Sub LogWarningToTrace(ByVal message As String, ByVal ParamArray objs() As Object)
            LogWarningToTrace(LogPriority.Normal, message, objs)
        End Sub

        Public Shared Sub LogWarningToTrace(ByVal priority As LogPriority, ByVal message As String, ByVal ParamArray objs() As Object)
            ' Goes to the Trace listeners and never to the MxLogger.LogFile target. The text
            ' passes through the same Format helper as file entries.
            Trace.TraceWarning(Format(message, objs))
        End Sub

        Public Shared Sub LogInformationToTrace(ByVal priority As LogPriority, ByVal message As String, ByVal ParamArray objs() As Object)
            Trace.TraceInformation(Format(message, objs))
        End Sub

        ''' <summary>The values fill the message's placeholders; a message without any ("exception:") is followed by them.</summary>
        Private Shared Function Format(ByVal message As String, ByVal objs() As Object) As String
            ' With no values, the message is returned untouched, so any braces in it are never
            ' parsed as placeholders.
            If objs Is Nothing OrElse objs.Length = 0 Then Return message
            ' Values are joined with spaces after the message. For example, "Failed for" with 12
            ' and "abc" gives "Failed for 12 abc".
            If Not message.Contains("{") Then Return message & " " & String.Join(" ", objs)
            ' A message containing "{" is treated as a format string. A placeholder index beyond
            ' the last value throws FormatException.
            Return String.Format(message, objs)
        End Function

        Private Shared Sub Write(ByVal severity As TraceEventType, ByVal category As String, ByVal eventId As String, ByVal additionalMessage As String, ByVal message As String, ByVal objs() As Object)
            ' Each entry is laid out as timestamp, severity, [category/eventId], then
            ' "additionalMessage: " when one is given, then the formatted message. An example is
            ' "Error [Sales/Invoicing] Posting failed: order 12" after the timestamp.
            Dim line As String = String.Format("{0:yyyy-MM-dd HH:mm:ss} {1} [{2}{3}] {4}{5}", DateTime.Now, severity, category,
                If(eventId Is Nothing, "", "/" & eventId), If(String.IsNullOrEmpty(additionalMessage), "", additionalMessage & ": "), Format(message, objs))
            ' The setting is looked up on every entry; this class keeps no copy of it.
            Dim target As String = ConfigurationManager.AppSettings("MxLogger.LogFile")
            SyncLock writeLock
                If String.IsNullOrEmpty(target) OrElse target.Equals("Console", StringComparison.OrdinalIgnoreCase) Then
                    Console.WriteLine(line)
                Else
                    ' AppendAllText creates a missing file but not a missing folder. A missing
                    ' folder throws DirectoryNotFoundException out of the logging call itself.
                    File.AppendAllText(target, line & Environment.NewLine)
                End If
            End SyncLock
        End Sub

    End Class

End Namespace
