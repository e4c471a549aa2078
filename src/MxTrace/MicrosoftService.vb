' Holds a process-wide stopwatch shared by all callers, together with static trace entry points
' that take a message or a user-defined trace event and an optional transaction.
Imports RENVATEC.Utilities
Imports Brinofen.BusinessObjects
Imports Brinofen.Data.Microsoft
Imports System.Data.SqlClient

Namespace MxTrace
Public Class MicrosoftService

    Private Shared _mxStopWatch As Stopwatch
    Public Shared Property MxStopWatch As Stopwatch
        Get
            ' Created and started lazily on first read. If the setter stores Nothing, the next
            ' read creates a new running stopwatch, so this getter never returns Nothing.
            If _mxStopWatch Is Nothing Then
                _mxStopWatch = New System.Diagnostics.Stopwatch()
                _mxStopWatch.Start()
            End If
            Return _mxStopWatch
        End Get
        Set(value As Stopwatch)
            _mxStopWatch = value
        End Set
    End Property

    Public Shared Sub TraceGenerateEvent(ByVal userInfo As String, Optional eventId As UserDefinableTraceEvent = UserDefinableTraceEvent.GoodConfig, Optional transaction As SqlClient.SqlTransaction = Nothing)

    End Sub

    Public Shared Sub Trace(ByVal msg As String, Optional resetTimer As Boolean = False)

    End Sub

End Class
End Namespace
