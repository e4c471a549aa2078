Namespace Interfaces
    ''' <summary>
    ''' Declares listing a supply order's sales-order details, and inserting one line by vendor
    ''' entity item with quantities, prices and stock figures.
    ''' </summary>
    Public Interface ITransactionSalesOrderDetailService
        Function List(supplyOrderId As Long) As System.Collections.Generic.IEnumerable(Of Brinofen.BusinessObjects.TransactionSalesOrderDetail)
        ''' <summary>
        ''' taxableFlag is an Integer, not a Boolean. The insert returns an Integer.
        ''' </summary>
        Function InsertByVendorEntityItemID(tX_Num As Long, entityID As Long, vendorEntityItemID As Long, purchaseQty As Double, purchasePrice As Double, purchaseUnit As String, taxableFlag As Integer, useOriginalOrderQty As Boolean, useSortOrder As Boolean, usage As Double, safetyStock As Double, onHandQty As Double, onOrderQty As Double, suggestedQty As Double) As Integer
    End Interface
End Namespace
