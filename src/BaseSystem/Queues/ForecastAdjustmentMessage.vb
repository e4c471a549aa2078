' A serializable queue message that carries one forecasting request and, when a consumer processes
' it, hands it by its Action value to a projection cache or adjustment service. Each constructor
' passes its own payload shape to ForecastMessage, so which payload properties hold data depends
' on the constructor used. PerformAction decompresses the payload, dispatches on Action, and turns
' any exception into a policy-handled Error result. Send builds a base queue name, asks
' MessageUtility for the queue number to use among the configured count, and sends the message
' there.
Imports Brinofen.MessageQueuing
Imports Brinofen.MessageQueuing.Queues
Imports Brinofen.MessageQueuing.Model
Imports Brinofen.BusinessObjects.Projections
Imports Brinofen.BusinessObjects.MxCustomisation

Namespace BaseSystem.Queues
<Serializable()>
Public Class ForecastAdjustmentMessage
    Inherits ForecastMessage

    Public Overrides ReadOnly Property MessageTypeDescription() As String
        Get
            Return "ForecastAdjustment"
        End Get
    End Property

    Public Overrides Function PerformAction(message As System.Messaging.Message, taskController As RENVATEC.Utilities.ITaskController) As MessageQueuing.Interfaces.ActionResult
        ' Decompress runs before the Select, so every case reads payload properties that have
        ' already been decompressed.
        Try
            ' decompress the data
            Decompress()

            Select Case Action
                Case ForecastAction.InsertIntroduceItemsAndImpactsToCacheForEntities
                    ' prime rolling forecasting cache for entity range and supplied to items
                    Projections.ForecastingCacheService.InsertIntroduceItemsAndImpactsToCacheForEntities(ForecastingIntroduceItems, ToEntityIds, taskController)
                Case ForecastAction.InsertScaleToCacheForEntities
                    ' invalidate rolling forecast cache for supplied entities and period
                    Projections.ForecastingCacheService.InsertScaleToCacheForEntities(ForecastingAdjustmentScale, taskController)
                Case ForecastAction.UpdateRollingCacheForDay
                    ' regenerates the rolling forecast cache for a single day
                    Projections.ForecastingRollingCacheService.UpdateForecastingCacheForDay(EntityId, StartDate, taskController)
                Case ForecastAction.UpdateRollingCacheForDateRange
                    ' regenerates the rolling forecast cache for a date range
                    Projections.ForecastingRollingCacheService.UpdateForecastingCacheForDateRange(EntityId, StartDate, EndDate, taskController)
                Case ForecastAction.InsertIntroduceItemImpactFromImport
                    ' The import case prefers the impact list when it holds at least one entry,
                    ' and otherwise falls back to the cannibalisation import. When both are
                    ' Nothing or the list is empty and the import is Nothing, nothing is inserted
                    ' and the result is still Succeeded.
                    If ForecastingIntroduceItemImpact IsNot Nothing AndAlso ForecastingIntroduceItemImpact.Any Then
                        Projections.ForecastingAdjustmentService.InsertIntroduceItemImpact(ForecastingIntroduceItemImpact, taskController)
                    ElseIf ForecastCannibalisationImport IsNot Nothing Then
                        Projections.ForecastingAdjustmentService.InsertIntroduceItemImpact(ForecastCannibalisationImport, taskController)
                    End If
                Case Else
                    ' An unlisted action throws here, and the Catch below turns it into an Error
                    ' result instead of letting it escape.
                    Throw New NotImplementedException(String.Format("The forecast action type {0} has not been implemented", Action))
            End Select
            Return MessageQueuing.Interfaces.ActionResult.Succeeded
        Catch ex As Exception
            ' The exception is handled by the "Service Policy" and not rethrown, so the caller
            ' sees only ActionResult.Error.
            Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")
            Return MessageQueuing.Interfaces.ActionResult.Error
        End Try
    End Function

    Public Sub New(ByVal action As ForecastMessage.ForecastAction, ByVal entityID As Integer, ByVal startDate As DateTime, ByVal endDate As DateTime, ByVal user As BusinessObjects.BusinessUser)
        MyBase.New(action, entityID, startDate, endDate, user)
    End Sub

    Public Sub New(ByVal action As ForecastMessage.ForecastAction, ByVal forecastingAdjustmentScale As ForecastingAdjustmentScale)
        MyBase.New(action, forecastingAdjustmentScale)
    End Sub

    Public Sub New(ByVal action As ForecastMessage.ForecastAction, ByVal forecastingIntroduceItemIDs As List(Of Long), ByVal toEntityIDs As List(Of Long))
        MyBase.New(action, forecastingIntroduceItemIDs, toEntityIDs)
    End Sub

    Public Sub New(ByVal action As ForecastMessage.ForecastAction, ByVal forecastingIntroduceImpactItems As List(Of ForecastingIntroduceItemImpact), ByVal entityID As Integer, ByVal startDate As DateTime)
        MyBase.New(action, forecastingIntroduceImpactItems, entityID, startDate)
    End Sub

    Public Sub New(ByVal action As ForecastMessage.ForecastAction, ByVal forecastCannibalisationImport As ForecastCannibalisationImport, ByVal startDate As DateTime)
        MyBase.New(action, forecastCannibalisationImport, startDate)
    End Sub

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' testQueueName is ByRef. When it is given, it is used as a base name, and after the call it
    ''' holds the name of the queue actually used.
    ''' </summary>
    Public Overrides Function Send(Optional priority As System.Messaging.MessagePriority = System.Messaging.MessagePriority.Normal, Optional ByRef testQueueName As String = Nothing) As Boolean
        Dim queue As MxMessageQueue(Of ForecastAdjustmentMessage)
        ' Both branches produce a queue name ending in "-1", which the trim below relies on.
        If String.IsNullOrEmpty(testQueueName) Then
            ' get a rnd queue for this service
            queue = New MxMessageQueue(Of ForecastAdjustmentMessage)(MxQueueType.ForecastAdjustment, 1)
        Else
            ' For example, a testQueueName of "fa" becomes "fa-1", and the trim turns it back into
            ' "fa".
            queue = New MxMessageQueue(Of ForecastAdjustmentMessage)(testQueueName & "-1")
        End If

        ' Trim the -1 from the rnd queue name
        Dim baseQueueName As String = queue.QueueName.Remove(queue.QueueName.Length - 2, 2)

        ' get an actual queue to save to
        queue = New MxMessageQueue(Of ForecastAdjustmentMessage)($"{baseQueueName}-{MessageUtility.GetSmallestQueue(baseQueueName, Math.Max(CInt(CustomisationService.GetCustomisation(CustomisationFunction.ForecastAdjustmentNumberOfQueues, 0, Nothing)), 1))}")

        ' needed for economy tests in setting the queue name and have the correct queue name returned.
        testQueueName = queue.QueueName

        ' "Unknown" is replaced by the chosen queue's database, and any other value is kept.
        If DatabaseName = "Unknown" Then DatabaseName = queue.Database

        Return queue.Send(Me, priority, "AutoGenerated")
    End Function

End Class
End Namespace
