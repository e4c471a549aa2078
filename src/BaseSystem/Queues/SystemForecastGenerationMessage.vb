' Asks the forecasting REST service to generate a system forecast for one entity and date,
' optionally limited to one sales item. PerformAction copies the message's entity, date, item and
' reset flag into a request with no forecast id and sends it. Any failure is logged and reported
' as ActionResult.Exception.
Imports System.Messaging

Imports Brinofen.BusinessObjects
Imports Brinofen.Common
Imports Brinofen.Forecasting.Services.Interfaces
Imports Brinofen.Forecasting.Services.Models.RequestModels
Imports Brinofen.MessageQueuing.Interfaces
Imports Brinofen.MessageqUeuing.Messages
Imports Brinofen.Services.Interfaces.Inventory

Namespace BaseSystem.Queues
    <Serializable()>
    Public Class SystemForecastGenerationMessage
        Inherits MxMessageBase
        Private Const _messageTypeDescription As String = "SystemForecastGenerationMessage"

        Public Sub New()
        End Sub

        ' Since we are not retaining information about ForecastId,
        ' everything is based on Date (and maybe a SalesItem)

        Public Property ForecastDate As Date
        ''' <summary>
        ''' Passed through unchanged; Nothing leaves the request's SalesItemId empty.
        ''' </summary>
        Public Property SalesItemId As Long?
        ''' <summary>
        ''' Copied into the request's ResetManagerForecast field.
        ''' </summary>
        Public Property ResetManagersForecast As Boolean

        ''' <summary>
        ''' Resolves a client from the IoC container on every read; no instance is kept on the
        ''' message.
        ''' </summary>
        Public ReadOnly Property ForecastRestClient As IForecastRestClient
            Get
                Return IoC.Resolve(Of IForecastRestClient)()
            End Get
        End Property

        Public Overrides ReadOnly Property MessageTypeDescription As String
            Get
                Return _messageTypeDescription
            End Get
        End Property

        Public Overrides Function PerformAction(message As Message, taskController As RENVATEC.Utilities.ITaskController) As ActionResult
            ' Starts as Exception, so the result becomes Success only after GenerateSystemForecast
            ' returns without throwing.
            Dim result As ActionResult = ActionResult.Exception

            Try
                Dim generationRequest = New SystemForecastGenerationRequest() With {
                    .EntityId = EntityId,
                    .ForecastDate = ForecastDate,
                    .ForecastId = Nothing,
                    .SalesItemId = SalesItemId,
                    .ResetManagerForecast = ResetManagersForecast
                    }

                ForecastRestClient.GenerateSystemForecast(EntityId, generationRequest)

                ' Message does not have a Direct Data Source representation
                result = ActionResult.Success
            Catch ex As Exception
                ' The failure is logged here and reported through the returned
                ' result.
                RENVATEC.Utilities.MxLogger.LogError(RENVATEC.Utilities.MxLogger.LogCategory.MessageQueuing, RENVATEC.Utilities.MxLogger.EventId.Error, 0, "System Forecast Generation Message", Nothing, "System forecast generation failed for entity {0}, date {1}. Exception: {2}", EntityId, ForecastDate, ex.ToString)
                result = ActionResult.Exception
            End Try

            Return result
        End Function
    End Class
End Namespace
