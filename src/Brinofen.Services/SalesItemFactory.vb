Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects

''' <summary>The ISalesItem for a sale of a sales item: a stock-linked item posts through its inventory item, the others cost from the store's unit cost.</summary>
Public Class SalesItemFactory

    ''' <summary>Nothing when the sales item does not exist.</summary>
    Public Shared Function CreateSalesItem(ByVal entityId As Long, ByVal salesItemId As Long, ByVal transactionDate As Date, ByVal period As MxPeriod,
                                           ByVal quantity As Decimal, ByVal salesValue As Decimal, ByVal zoneID As Long, ByVal serviceTypeID As Long,
                                           ByVal businessDay As Date, ByVal transaction As SqlTransaction) As ISalesItem
        Dim polling As SalesItemPollingInfo = SalesItemService.GetPollingInfo(salesItemId, transaction)
        If polling Is Nothing Then Return Nothing
        Dim tsi As New TransactionSalesItem With {.SalesItemID = salesItemId, .EntityID = entityId, .TransactionTime = transactionDate, .Quantity = quantity,
                                                  .Sales_Excl_GST = salesValue, .ZoneID = zoneID, .ServiceTypeID = serviceTypeID, .BusinessDay = businessDay}
        If polling.InventoryLinkID.HasValue Then Return New StandardLinkedSalesItem(tsi, period, transaction:=transaction)
        Return New StandardUnlinkedSalesItem(tsi, period, transaction)
    End Function

End Class
