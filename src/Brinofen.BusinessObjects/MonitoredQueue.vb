Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>A message queue whose oldest message is tracked on a performance counter.</summary>
    Public Class MonitoredQueue

        ''' <summary>
        ''' MachineName and QueueName are kept as separate values rather than one path.
        ''' </summary>
        Public Property MachineName As String
        Public Property QueueName As String
        Public Property Timeout As Integer
        Public Property CounterName As String
        Public Property LogEnabled As Boolean

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the five columns from a DataRow, as MonitoredQueueList supplies them; the Nothing
        ''' default gives 0 for Timeout and False for LogEnabled.
        ''' </summary>
        Public Sub New(ByVal row As DataRow)
            MachineName = MxDataUtility.TryGetValueFromRow(Of String)(row, "MachineName", Nothing)
            QueueName = MxDataUtility.TryGetValueFromRow(Of String)(row, "QueueName", Nothing)
            Timeout = MxDataUtility.TryGetValueFromRow(Of Integer)(row, "Timeout", Nothing)
            CounterName = MxDataUtility.TryGetValueFromRow(Of String)(row, "CounterName", Nothing)
            LogEnabled = MxDataUtility.TryGetValueFromRow(Of Boolean)(row, "LogEnabled", Nothing)
        End Sub

    End Class

End Namespace
