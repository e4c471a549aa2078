' Queues a DLPS calculation for one entity and business date, and runs it through the IDLPSService
' resolved from the IoC container when a queue worker processes it. PerformAction can clear cached
' rules and run cleanup before calculating. It then picks either an interval calculation or a
' whole-date calculation, and runs cleanup again for the last message of an entity. Any exception
' goes to RetryDLPSCalculation. That method re-sends this same instance with a higher RetryCount
' until the configured limit is reached, and after that it logs and fails.
Imports Brinofen.MessageQueuing.Interfaces

Namespace BaseSystem.Queues
    <Serializable()> _
    Public Class DLPSCalculationMessage
        Inherits Brinofen.MessageQueuing.Messages.MxQueueMessage
        Private Const _messageTypeDescription As String = "DLPS Calcuation"

        ''' <summary>
        ''' The defaults select a whole-date calculation (no Interval), keep the cache, raise events
        ''' and start the retry counter at zero. BusinessDate stays MinValue until a caller sets it.
        ''' </summary>
        Public Sub New()
            BusinessDate = DateTime.MinValue
            InvalidateCache = False
            IsLastForEntity = False
            RaiseEvents = True
            RetryCount = 0
            Interval = Nothing
        End Sub
        Public Property BusinessDate As DateTime
        Public Property InvalidateCache As Boolean
        Public Property IsLastForEntity As Boolean
        Public Property RaiseEvents As Boolean
        Public Property RetryCount As Integer
        Public Property Interval As Double?

        Public Overrides ReadOnly Property MessageTypeDescription As String
            Get
                Return _messageTypeDescription
            End Get
        End Property

        Public Overrides ReadOnly Property QueueType As Brinofen.MessageQueuing.Queues.MxQueueType
            Get
                Return MessageQueuing.Queues.MxQueueType.DLPSQueue
            End Get
        End Property

        Public Overrides Function PerformAction(ByVal message As System.Messaging.Message, taskController As RENVATEC.Utilities.ITaskController) As Brinofen.MessageQueuing.Interfaces.ActionResult
            ' Stays Unknown when the calculation completes without an exception; only the retry
            ' path replaces it.
            Dim retVal As MessageQueuing.Interfaces.ActionResult = MessageQueuing.Interfaces.ActionResult.Unknown

            Try
                Dim DLPSService As Brinofen.Inventory.Services.Interfaces.Rules.IDLPSService = Common.IoC.Resolve(Of Brinofen.Inventory.Services.Interfaces.Rules.IDLPSService)()
                ' When invalidating, the ruleset cache is cleared and cleanup runs before the
                ' calculation, so the calculation starts from fresh rules. The same flag is also
                ' passed into the calculation call.
                If (Me.InvalidateCache) Then
                    ServiceCache.RemoveRuleset("")
                    DLPSService.PerformProcessCleanup(Me.EntityId, BusinessDate)
                End If

                If (Interval.HasValue) Then
                    DLPSService.Calculate(Me.EntityId, BusinessDate, Interval.Value, Me.InvalidateCache, Me.RaiseEvents)
                Else
                    DLPSService.CalculateForDate(Me.EntityId, BusinessDate, Me.InvalidateCache, Me.RaiseEvents)
                End If

                If (Me.IsLastForEntity) Then
                    DLPSService.PerformProcessCleanup(Me.EntityId, BusinessDate)
                End If
            Catch ex As Exception
                retVal = Me.RetryDLPSCalculation(ex)
            End Try

            Return retVal
        End Function

        Private Function RetryDLPSCalculation(ByVal ex As Exception) As ActionResult
            ' Retry processing this calculation until the configured number of retries is reached
            Dim retVal As ActionResult
            ' RetryCount is raised before Send, so the re-sent copy carries the new count. With a
            ' limit of 3, counts 0, 1 and 2 re-send and the delivery with count 3 logs and fails,
            ' which allows at most four attempts. A re-send reports Success, so the current
            ' delivery counts as handled.
            If Me.RetryCount < Brinofen.Configuration.MxAppSettings.DLPSFailedCalculationRetries Then
                Me.RetryCount += 1
                Me.Send()
                retVal = ActionResult.Success
            Else
                RENVATEC.Utilities.MxLogger.LogError(RENVATEC.Utilities.MxLogger.LogCategory.DLPS, RENVATEC.Utilities.MxLogger.EventId.QueueService, 0, "DLPS Calculation Message", Nothing, "Error occurred processing DLPS Calculation. Exception: {0}", ex.ToString())
                retVal = ActionResult.Failure
            End If

            Return retVal
        End Function
    End Class
End Namespace
