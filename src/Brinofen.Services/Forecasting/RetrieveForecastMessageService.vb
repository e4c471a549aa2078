Imports Brinofen.Services.BaseSystem.Queues

Namespace Global.Brinofen.Forecasting.Services
    ''' <summary>Queues the retrieval of stores' forecasts, one message per day (RetrieveForecastMessage).</summary>
    Public Class RetrieveForecastMessageService
        Implements Global.Brinofen.Forecasting.Services.Interfaces.IRetrieveForecastMessageService

        ''' <summary>
        ''' Builds one retrieval message for one store and one day from the caller's details and
        ''' sends it. Nothing is checked or defaulted here, so empty or Nothing strings go into the
        ''' message as given.
        ''' </summary>
        Public Sub QueueSingle(entityId As Long, forecastDate As Date, url As String, accessToken As String, secretKey As String, region As String, targetFolder As String, fileName As String) Implements Global.Brinofen.Forecasting.Services.Interfaces.IRetrieveForecastMessageService.QueueSingle
            ' Convert.ToInt32 narrows the Long entity id and throws OverflowException for an id
            ' above Int32.MaxValue; it does not truncate.
            Dim message As New RetrieveForecastMessage() With {
                .EntityId = Convert.ToInt32(entityId),
                .ForecastDate = forecastDate,
                .Url = url,
                .AccessToken = accessToken,
                .SecretKey = secretKey,
                .Region = region,
                .TargetFolder = targetFolder,
                .FileName = fileName
                }
            ' One message is sent per call, so queuing several days means calling QueueSingle once
            ' for each day.
            message.Send()
        End Sub
    End Class
End Namespace
