' Adapts the shared TransactionSalesOrderDetailService calls to the
' ITransactionSalesOrderDetailService interface, so callers can depend on the interface instead of
' the static service; each method forwards its arguments and appends Nothing as the final
' argument.
Imports System.Collections
Imports System.Collections.Generic
Imports Brinofen.BusinessObjects
Imports Brinofen.Services.Interfaces


Public Class TransactionSalesOrderDetailServiceWrapper
    Implements ITransactionSalesOrderDetailService

#Region "List"
    Public Function List(ByVal supplyOrderId As Long) As System.Collections.Generic.IEnumerable(Of Brinofen.BusinessObjects.TransactionSalesOrderDetail) Implements ITransactionSalesOrderDetailService.List
        ' The supply order id is passed as the transaction number, and the service's sequence is
        ' returned unchanged, with no filtering or copying here.
        Return TransactionSalesOrderDetailService.GetByTransAction_Num(supplyOrderId, Nothing)
    End Function
#End Region
#Region "InsertByVendorEntityItemID"
    Public Function InsertByVendorEntityItemID(ByVal tX_Num As Long, ByVal entityID As Long, ByVal vendorEntityItemID As Long, _
                ByVal purchaseQty As Double, ByVal purchasePrice As Double, ByVal purchaseUnit As String, ByVal taxableFlag As Integer, _
                ByVal useOriginalOrderQty As Boolean, ByVal useSortOrder As Boolean, ByVal usage As Double, ByVal safetyStock As Double, _
                ByVal onHandQty As Double, ByVal onOrderQty As Double, ByVal suggestedQty As Double) As Integer Implements ITransactionSalesOrderDetailService.InsertByVendorEntityItemID
        ' All fourteen parameters are forwarded in their declared order, so any change to the
        ' service signature must keep this order aligned; the service's Integer result is returned
        ' as-is.
        Return TransactionSalesOrderDetailService.InsertByVendorEntityItemID(tX_Num, entityID, vendorEntityItemID, _
                purchaseQty, purchasePrice, purchaseUnit, taxableFlag, _
                useOriginalOrderQty, useSortOrder, usage, safetyStock, _
                onHandQty, onOrderQty, suggestedQty, Nothing)
    End Function
#End Region

End Class
