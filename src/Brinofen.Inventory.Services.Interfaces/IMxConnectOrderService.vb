Namespace Global.Brinofen.Inventory.Services.Interfaces
    Public Interface IMxConnectOrderService
        ''' <summary>
        ''' The implementation creates, in one transaction, a supply order for each vendor with
        ''' ordered lines, then marks the template Processed.
        ''' </summary>
        Sub CreateSupplyOrder(entityId As Long, templateId As Long, sendOrder As Boolean, comment As String, reference As String)
        Sub UpdateAppliedCount(entityId As Long, templateId As Long)
        Function CreateSalesOrderFromOrderActionItem(entityId As Long, orderDate As Date, actionItemId As Long, actionItemInstanceId As Long) As Long
    End Interface
End Namespace
