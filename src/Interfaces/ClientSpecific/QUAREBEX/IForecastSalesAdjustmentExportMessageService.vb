Namespace Interfaces.ClientSpecific.QUAREBEX
    Public Interface IForecastSalesAdjustmentExportMessageService
        ''' <summary>
        ''' Sends its messages under the caller's ITaskController and returns nothing.
        ''' </summary>
        Sub SendMessages(taskController As RENVATEC.Utilities.ITaskController)
    End Interface
End Namespace
