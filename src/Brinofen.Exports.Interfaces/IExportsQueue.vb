Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Enums
Imports Brinofen.BusinessObjects.ExportAndImports

Namespace Global.Brinofen.Exports.Interfaces
    Public Interface IExportsQueue
        Sub SendQueueMessage(eventId As Short, entityId As Long, businessDay As Date, Optional ignoreEntityCheck As Boolean = False)
        Sub SendQueueMessage(eventId As Short, entityId As Long, businessDay As Date, integerKey As Integer, longKey As Long, stringKey As String, vendorId As Long, ignoreEntityCheck As Boolean)
        Sub SendQueueMessage(eventId As Short, entityId As Long, dateTimeUnitType As DateTimeUnitType, startDate As Date, endDate As Date)
        Function SendQueueMessage(eventId As Short, taskXSLTExportID As Long, queueParameter As ExportQueueParameter, queueImmediately As Boolean) As Boolean
        Sub ProcessDelayMessage()
        Function ExecuteExport(export As XSLTQueueExport, taskController As RENVATEC.Utilities.ITaskController, queueNumber As Integer) As Boolean
    End Interface
End Namespace
