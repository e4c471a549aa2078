Imports System.Configuration
Imports System.Messaging
Imports Brinofen.Common
Imports Brinofen.Data
Imports Brinofen.Forecasting.Services.Interfaces
Imports Brinofen.MessageQueuing
Imports Brinofen.MessageQueuing.Interfaces
Imports Brinofen.MessageQueuing.Queues
Imports Brinofen.Services

' Forecast retrieval: TaskWebServiceClient queues one message per day through IRetrieveForecastMessageService;
' the task server takes it off its queue and its PerformAction retrieves the day from the forecast API
' (stubs/ForecastApi) and imports it.
Public Class ForecastRetrieveJobTests

    <Fact>
    Public Sub QueuedRetrievalImportsTheStoresForecastOfTheDay()
        Sql($"REPLACE INTO Entity (EntityID, StoreNumber, Entity) VALUES (950, 'S950', 'Store 950'); DELETE FROM ForecastImport WHERE EntityID = 950;
              REPLACE INTO TaskDataImport (TaskID, TaskNameId, TaskName, ImportType, AuditLogFolder, AuditLogFileName) VALUES (950, 950, 'Forecast 950', {CInt(ImportService.ImportType.ForecastImport)}, '/tmp', 'forecast-950.log')")
        ' the forecast the API holds (stubs/ForecastApi's ForecastDirectory)
        IO.File.WriteAllText("/tmp/brinofen-services/forecasts/S950-12-14-2026.json", "{""GenerationDate"":""2026-12-13T20:00:00"",""Forecast"":{""StoreNumber"":""S950"",""BusinessDay"":""2026-12-14T00:00:00"",""Sales"":300,""TransactionCount"":30,
            ""MetricDetail"":[{""IntervalStart"":""2026-12-14T10:00:00"",""ServiceType"":""Dine"",""Sales"":300,""TransactionCount"":30}]}}")
        ' the import runs under the first ForecastImport task: this one, removed after so that another test's is first again
        Try
            Using queue = MessageUtility.OpenQueue($"{MessageUtility.QueuePath(MxQueueType.ForecastAdjustment)}-1")
                IoC.Resolve(Of IRetrieveForecastMessageService)().QueueSingle(950, #12/14/2026#, ConfigurationManager.AppSettings("ForecastRestApiUrl") & "/stores/S950/forecasts/12-14-2026", "key", "secret", "eu-west-1", "/tmp", "forecast.json")
                queue.Formatter = New BinaryMessageFormatter()
                Dim message As Message
                Do ' the forecast adjustment messages that other jobs queued on the same queue come first
                    message = queue.Receive(TimeSpan.FromSeconds(10))
                Loop Until message.Label = "RetrieveForecastMessage"
                Assert.Equal(ActionResult.Success, DirectCast(message.Body, IMxMessage).PerformAction(message, Nothing))
            End Using
        Finally
            Sql("DELETE FROM TaskDataImport WHERE TaskNameId = 950")
        End Try
        Assert.Equal("300.0000 30 2026-12-13 20:00:00", Sql("SELECT CONCAT(Sales, ' ', TransactionCount, ' ', GenerationDate) FROM ForecastImport WHERE EntityID = 950 AND BusinessDay = '2026-12-14'"))
        Assert.EndsWith("Day : 12-14-2026 successful", Sql("SELECT AuditDetails FROM Audit WHERE EventEntityID = 950 ORDER BY AuditID DESC LIMIT 1"))
    End Sub

End Class
