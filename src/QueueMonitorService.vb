Imports Brinofen.Common.PerformanceMonitoring
Imports Brinofen.BusinessObjects
Imports MMS.Utilities
Imports Brinofen.Data

''' <summary>
''' Queue monitoring service methods
''' </summary>
''' <remarks></remarks>
Public Class QueueMonitorService

    ''' <summary>
    ''' For each of the monitored queues lookup the oldest message and update
    ''' the corresponding performance counter.
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub TrackOldestMessages()
        Dim performanceMonitorHelper As New PerformanceMonitorServiceHelper("Forecasting", AddressOf HandleQueueMonitorError)
        Dim maxAge As Long
        Dim monitoredQueues As New MonitoredQueueList(QueueMonitorData.GetQueueData(Nothing))

        For Each queue As MonitoredQueue In monitoredQueues
            Dim statusMsg As String

            ' A failing queue is recorded only when logging is enabled and is then skipped. One
            ' bad queue never stops the others, and its counter keeps its previous value.
            Try
                maxAge = GetMaxAge(queue.MachineName, queue.QueueName, queue.Timeout)
                performanceMonitorHelper.SetCounterValue(queue.CounterName, maxAge)
                statusMsg = String.Format("Oldest message found in these queues has been waiting for {0} seconds", maxAge)
            Catch x As Exception
                If queue.LogEnabled Then
                    statusMsg = String.Format("Error: {0}", x)
                    QueueMonitorData.UpdateQueueStatus(queue.MachineName, queue.QueueName, statusMsg, Nothing)
                End If
                Continue For
            End Try

            If queue.LogEnabled Then
                QueueMonitorData.UpdateQueueStatus(queue.MachineName, queue.QueueName, statusMsg, Nothing)
            End If

        Next
    End Sub

    ''' <summary>
    ''' Handle errors with queue monitoring communication.  The settings for
    ''' notification should be made in the database using proc prcConfiguration_Insert.
    ''' See database\mainline\source\MmsData.sql
    ''' </summary>
    ''' <param name="ex">The QueueMonitorException thrown from the QueueMonitoringData component.</param>
    ''' <remarks>
    ''' Currently different handlers are not implemented by configuration so alternate
    ''' handlers must be manually coded.
    ''' </remarks>
    Public Shared Sub HandleQueueMonitorError(ByVal ex As Exception)
        ' Rethrows every error, so this callback handles nothing itself.
        Throw ex
    End Sub

    ''' <summary>
    ''' Get the maximum duration of the oldest unprocessed messages that are still waiting.
    ''' </summary>
    ''' <param name="MachineName">The machine name on which the queue resides.</param>
    ''' <param name="QueueName">The name of the queue to query.</param>
    ''' <param name="Timeout">The timeout for checking the oldest message in the queue.</param>
    ''' <returns>The oldest message currently waiting to be processed in seconds.</returns>
    Private Shared Function GetMaxAge(ByVal MachineName As String, ByVal QueueName As String, ByVal Timeout As Integer) As Long
        Dim oldestDate As DateTime
        Dim ts As TimeSpan

        oldestDate = MessageQueuing.MessageUtility.GetOldestMessageInQueue(QueueName, MachineName, Timeout)
        ' DateTime.MaxValue means no message was found, which reports an age of 0. The age is
        ' measured against local time and rounded to whole seconds, e.g. 90.5 becomes 90 and 91.5
        ' becomes 92.
        If oldestDate <> DateTime.MaxValue Then
            ts = DateTime.Now.Subtract(oldestDate)
            Return Convert.ToInt64(ts.TotalSeconds)
        Else
            Return 0
        End If
    End Function

End Class
