Imports System.Messaging

Imports Brinofen.MessageQueuing.Interfaces
Imports Brinofen.MessageQueuing.Messages
Imports Brinofen.MessageQueuing.Queues

Namespace BaseSystem.Queues
    ''' <summary>
    ''' Retrieves one day's forecast of this message's entity from the forecast API and imports it
    ''' (TaskWebServiceClient.RetrieveForecast). It goes to the ForecastAdjustment queue, number 1.
    ''' </summary>
    <Serializable()>
    Public Class RetrieveForecastMessage
        Inherits MxQueueMessage
        Private Const _messageTypeDescription As String = "RetrieveForecastMessage"

        Public Sub New()
        End Sub

        Public Property ForecastDate As Date
        Public Property Url As String
        Public Property AccessToken As String
        Public Property SecretKey As String
        Public Property Region As String
        Public Property TargetFolder As String
        Public Property FileName As String

        Public Overrides ReadOnly Property MessageTypeDescription As String
            Get
                Return _messageTypeDescription
            End Get
        End Property

        Public Overrides ReadOnly Property QueueType As MxQueueType
            Get
                Return MxQueueType.ForecastAdjustment
            End Get
        End Property

        ''' <summary>RetrieveForecast audits and notifies its own failures; anything else it throws is an Exception result.</summary>
        Public Overrides Function PerformAction(message As Message, taskController As RENVATEC.Utilities.ITaskController) As ActionResult
            Try
                Dim client As New TaskWebServiceClient()
                client.RetrieveForecast(EntityId, Url, AccessToken, SecretKey, Region, TargetFolder, FileName)
                Return ActionResult.Success
            Catch ex As Exception
                Return ActionResult.Exception
            End Try
        End Function
    End Class
End Namespace
