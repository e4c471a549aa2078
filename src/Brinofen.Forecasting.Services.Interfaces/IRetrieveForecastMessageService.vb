Namespace Global.Brinofen.Forecasting.Services.Interfaces
    Public Interface IRetrieveForecastMessageService
        ''' <summary>
        ''' Queues one retrieval of an entity's forecast for a date, with the address, credentials,
        ''' region and target file it needs.
        ''' </summary>
        Sub QueueSingle(entityId As Long, forecastDate As Date, url As String, accessToken As String, secretKey As String, region As String, targetFolder As String, fileName As String)
    End Interface
End Namespace
