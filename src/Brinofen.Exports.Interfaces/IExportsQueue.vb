Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Enums
Imports Brinofen.BusinessObjects.ExportAndImports
Imports RENVATEC.Utilities

Namespace Global.Brinofen.Exports.Interfaces

    ''' <summary>The exports queue: queues the exports that an event or a task raises, and runs each one taken off the queue.</summary>
    Public Interface IExportsQueue
        ''' <summary>
        ''' Queues each export task registered for the event whose entity links include entityId, or
        ''' every such task when ignoreEntityCheck is True; the shown implementation returns True if
        ''' at least one queue row was stored.
        ''' </summary>
        Function SendQueueMessage(ByVal eventId As Short, ByVal entityId As Long, ByVal businessDay As Date, Optional ByVal ignoreEntityCheck As Boolean = False) As Boolean
        ''' <summary>
        ''' Same as the overload above, but the queued row also carries the integer, long and string
        ''' keys and the vendor id.
        ''' </summary>
        Function SendQueueMessage(ByVal eventId As Short, ByVal entityId As Long, ByVal businessDay As Date, ByVal integerKey As Integer, ByVal longKey As Long, ByVal stringKey As String, ByVal vendorId As Long, ByVal ignoreEntityCheck As Boolean) As Boolean
        Function SendQueueMessage(ByVal eventId As Short, ByVal entityId As Long, ByVal unitType As DateTimeUnitType, ByVal startDate As Date, ByVal endDate As Date) As Boolean
        ''' <summary>
        ''' Queues one task for each entity linked to it; queueImmediately makes the row due now
        ''' instead of after the task's delay.
        ''' </summary>
        Function SendQueueMessage(ByVal eventId As Short, ByVal taskXSLTExportId As Long, ByVal queueParameter As ExportQueueParameter, ByVal queueImmediately As Boolean) As Boolean
        ''' <summary>
        ''' Sends waiting Delayed rows back to their task's queue.
        ''' </summary>
        Sub ProcessDelayMessage()
        ''' <summary>
        ''' Runs the stored row's task for the row's entity and writes the row's new status back.
        ''' </summary>
        Function ExecuteExport(ByVal export As XSLTQueueExport, ByVal taskController As ITaskController, ByVal queueNumber As Integer) As Boolean
    End Interface

End Namespace
