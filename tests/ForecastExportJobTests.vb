Imports System.Messaging
Imports Brinofen.BusinessObjects
Imports Brinofen.MessageQueuing
Imports Brinofen.MessageQueuing.Interfaces
Imports Brinofen.MessageQueuing.Queues
Imports Brinofen.Services.BaseSystem.Queues

''' <summary>Forecast export messages: yesterday's manager adjustments queue an export per forecast on the task's queue.
''' Seeded ids: entity 30010, tasks 30010-30011, forecasts 300010-300019; queue ExportQueue-30.</summary>
Public Class ForecastExportJobTests

    ''' <summary>
    ''' Queue 30 matches the QueueNumber given to both seeded tasks, so the exports they queue land
    ''' here; the binary formatter lets a received Body be cast back to IMxMessage.
    ''' </summary>
    Private Shared Function OpenQueue() As MessageQueue
        Return New MessageQueue($"{MessageUtility.QueuePath(MxQueueType.ExportQueue)}-30") With {.Formatter = New BinaryMessageFormatter()}
    End Function

    ''' <summary>
    ''' Runs before each test: the queue is drained first so that only this run's messages are
    ''' received, and every seeded row is keyed by the ids above so reruns replace or delete their
    ''' own rows. Dates are relative to today: forecast 300010 was adjusted yesterday, 300011 only
    ''' two days ago, and 300012 is for today but had a manager adjustment yesterday.
    ''' </summary>
    Public Sub New()
        QueueMessageJobTests.Drain(MxQueueType.ExportQueue, 30)
        Dim yesterday As String = Date.Today.AddDays(-1).ToString("yyyy-MM-dd")
        Dim before As String = Date.Today.AddDays(-2).ToString("yyyy-MM-dd")
        Sql("REPLACE INTO Entity (EntityID, Entity) VALUES (30010, 'Forecast Export Store');" &
            "REPLACE INTO TaskXSLTExport (TaskXSLTExportID, TaskName, ServerDirectory, EventID, QueueNumber, DelaySeconds) VALUES (30010, 'Forecast sales item adjustments 30010', '/tmp/forecast-30010', 50, 30, 0), (30011, 'Impacting events 30011', '/tmp/forecast-30010', 51, 30, 0);" &
            "DELETE FROM TaskXSLTExportEntity WHERE TaskXSLTExportID IN (30010, 30011); INSERT INTO TaskXSLTExportEntity (TaskXSLTExportID, EntityID) VALUES (30010, 30010), (30011, 30010);" &
            "DELETE FROM XSLTQueueExport WHERE TaskXSLTExportID IN (30010, 30011);" &
            "DELETE FROM ForecastManagerAdjustment WHERE ForecastId BETWEEN 300010 AND 300019; DELETE FROM ForecastManagerSalesItemAdjustment WHERE ForecastId BETWEEN 300010 AND 300019;" &
            "DELETE FROM Forecast WHERE Id BETWEEN 300010 AND 300019;" &
            $"INSERT INTO Forecast (Id, EntityId, BusinessDay, Sales) VALUES (300010, 30010, '{yesterday}', 1000), (300011, 30010, '{yesterday}', 900), (300012, 30010, '{Date.Today:yyyy-MM-dd}', 800);" &
            $"INSERT INTO ForecastManagerSalesItemAdjustment (ForecastId, SalesItemCode, AdjustedDate) VALUES (300010, 'BURGER', '{yesterday} 15:00'), (300011, 'FRIES', '{before} 15:00');" &
            $"INSERT INTO ForecastManagerAdjustment (ForecastId, AdjustedDate) VALUES (300012, '{yesterday} 09:00'), (300011, '{before} 09:00')")
    End Sub

    ''' <summary>
    ''' Lists the queued exports of one event as 'task entity forecast day status' strings joined by
    ''' commas in forecast id order; event 50 belongs to task 30010 and event 51 to task 30011.
    ''' </summary>
    Private Shared Function Queued(ByVal eventId As Integer) As String
        Return CStr(Sql($"SELECT GROUP_CONCAT(CONCAT(TaskXSLTExportID, ' ', EntityID, ' ', LongKey, ' ', DATE_FORMAT(BusinessDay, '%Y-%m-%d'), ' ', Status) ORDER BY LongKey) FROM XSLTQueueExport WHERE TaskXSLTExportID IN (30010, 30011) AND EventID = {eventId}"))
    End Function

    <Fact>
    Public Sub YesterdaysSalesItemAdjustmentsAndImpactingEventsQueueOneExportPerForecast()
        Dim yesterday As String = Date.Today.AddDays(-1).ToString("yyyy-MM-dd")
        Using queue = OpenQueue()
            Common.IoC.Resolve(Of Interfaces.ClientSpecific.QUAREBEX.IForecastSalesAdjustmentExportMessageService)().SendMessages(New TaskController())
            Common.IoC.Resolve(Of Interfaces.ClientSpecific.QUAREBEX.IImpactingEventExportMessageService)().SendMessages(New TaskController())

            ' Only 300010 passes for event 50, since 300011's item adjustment is two days old; for
            ' event 51 only 300012 passes, and its queued business day is yesterday although the
            ' forecast's own day is today.
            Assert.Equal($"30010 30010 300010 {yesterday} {CInt(TaskQueueMessageStatus.ReadyToProcess)}", Queued(50))
            Assert.Equal($"30011 30010 300012 {yesterday} {CInt(TaskQueueMessageStatus.ReadyToProcess)}", Queued(51))
            ' Each Receive waits up to ten seconds; the two messages may arrive in either order,
            ' so their 'event forecast' pairs are sorted before comparing.
            Dim sent = {queue.Receive(TimeSpan.FromSeconds(10)), queue.Receive(TimeSpan.FromSeconds(10))}.
                Select(Function(m) DirectCast(DirectCast(m.Body, IMxMessage).DataSource(0), XSLTQueueExport)).Select(Function(e) $"{e.EventID} {e.LongKey}").OrderBy(Function(s) s).ToArray()
            Assert.Equal({"50 300010", "51 300012"}, sent)
        End Using
    End Sub

End Class
