Namespace Interfaces.Inventory
    Public Interface IOrder
        ''' <summary>
        ''' Every argument, ids included, is passed as a String, and the Sub returns no result.
        ''' </summary>
        Sub EMailPurchaseOrder(salesOrderId As String, supplyOrderId As String, userFullName As String, siteDescription As String, userName As String, userId As String, attachmentFileName As String)
    End Interface
End Namespace
