''' <summary>
''' Queues one export message for each forecast that has manager adjustments on the previous day.
''' SendMessages takes yesterday's date from the server clock, fetches those forecasts from the
''' repository, and passes each one to SendMessage. SendMessage posts to an exports queue that is
''' resolved lazily and shared across instances. After each message the task controller is checked
''' for cancellation, so a run can stop partway through.
''' </summary>
Public Class ImpactingEventExportMessageService
    Implements Brinofen.Services.Interfaces.ClientSpecific.QUAREBEX.IImpactingEventExportMessageService

#Region " Private Members "

    Private ReadOnly _entityService As Interfaces.IEntityService
    Private ReadOnly _entityZoneService As Interfaces.IEntityZoneService
    Private ReadOnly _messageUtility As Brinofen.MessageQueuing.Interfaces.IMxMessageUtility

    Private ReadOnly _forecastService As Interfaces.IForecastingService
    Private ReadOnly _forecastRepository As Forecasting.Data.Interfaces.IForecastRepository

    ''' <summary>
    ''' Shared across instances and filled on first read of ExportsQueue, so the IoC lookup happens
    ''' at most once while the field is set.
    ''' </summary>
    Private Shared _exportsQueue As Exports.Interfaces.IExportsQueue
#End Region

#Region " Properties "
    ''' <summary>
    ''' Resolves from the container only while the shared field is Nothing, then returns the cached
    ''' queue.
    ''' </summary>
    Private Shared ReadOnly Property ExportsQueue As Exports.Interfaces.IExportsQueue
        Get
            If _exportsQueue Is Nothing Then
                _exportsQueue = Common.IoC.Resolve(Of Exports.Interfaces.IExportsQueue)()
            End If
            Return _exportsQueue
        End Get
    End Property
#End Region

#Region " Constructors "
    Public Sub New(ByVal entityService As Interfaces.IEntityService, _
                   ByVal entityZoneService As Interfaces.IEntityZoneService, _
                   ByVal messageUtility As MessageQueuing.Interfaces.IMxMessageUtility, _
                   ByVal forecastService As Interfaces.IForecastingService, _
                   ByVal forecastRepository As Forecasting.Data.Interfaces.IForecastRepository)
        _entityService = entityService
        _entityZoneService = entityZoneService
        _messageUtility = messageUtility
        _forecastService = forecastService
        _forecastRepository = forecastRepository
    End Sub
#End Region

#Region " Methods "

    Public Sub SendMessages(ByVal taskController As RENVATEC.Utilities.ITaskController) Implements Interfaces.ClientSpecific.QUAREBEX.IImpactingEventExportMessageService.SendMessages
        If taskController IsNot Nothing Then
            taskController.SetStatusMsg("Start sending Impacting Event Added export messages.")
        End If

        ' Midnight of the server's previous day; a run at 00:10 covers the whole preceding date.
        Dim businessDay = Date.Now.Date.AddDays(-1)
        ' Unlike the sales adjustment service, this query asks for forecasts with manager
        ' adjustments in general, not only sales item adjustments.
        Dim forecasts = _forecastRepository.GetForecastsWithManagerAdjustmentsByDate(businessDay)


        For Each forecast In forecasts
            SendMessage(forecast, businessDay)

            ' The check comes after the send, so the current forecast's message is always queued
            ' before the run stops.
            If taskController IsNot Nothing AndAlso taskController.IsCancelled Then
                Return
            End If
        Next
    End Sub

    Private Sub SendMessage(ByVal forecast As Forecasting.BusinessObjects.Forecast, ByVal businessDay As Date)
        'Send a message to the Exports queue for each Forecast Manager Adjustment
        Dim postToBroker = False
        ' The Short 51 separates this export from the 50 sent for sales adjustments; the other
        ' arguments match that service: entity, business day, forecast id, and postToBroker False.
        ExportsQueue.SendQueueMessage(51S, forecast.EntityId, businessDay, 0, forecast.Id, String.Empty, 0, postToBroker)
    End Sub

#End Region

End Class
