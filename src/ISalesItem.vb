' A contract for a sales item that posts inventory movements (sale, waste, sampling, production
' and stock count) and records their costs. Every write method takes an optional SqlTransaction,
' so a caller can run several updates inside one transaction. The interface also exposes the
' item's inventory components, sends inventory and stock count messages, and reports cost and
' topping count.
Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects

Public Interface ISalesItem

    ''' <summary>
    ''' The transaction defaults to Nothing when the caller omits it.
    ''' </summary>
    Sub UpdateInventory_Sale(ByVal transactionSalesItemID As Long, ByVal revenueCentreID As Byte?, Optional transaction As SqlTransaction = Nothing)
    Sub UpdateInventory_Waste(ByVal clerkID As Long, clerkName As String, reason As String, ByVal transactionWasteID As Long, comment As String, Optional ByVal transaction As SqlTransaction = Nothing)
    Sub UpdateInventory_Sampling(ByVal clerkID As Long, clerkName As String, reason As String, ByVal transactionWasteID As Long, comment As String, Optional ByVal transaction As SqlTransaction = Nothing)
    ''' <summary>
    ''' transactionItemBOMMakeID defaults to 0 when omitted.
    ''' </summary>
    Function UpdateInventory_Production(ByVal batchNo As Integer, ByVal batchDate As Date, clerkIDName As String, Optional ByVal transactionItemBOMMakeID As Integer = 0, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
    Function UpdateInventory_StockCount(ByVal clerkID As Long, ByVal clerkname As String, ByVal countTime As DateTime, Optional ByVal transaction As SqlTransaction = Nothing) As Boolean
    Function InsertSalesCost(ByVal transactionSalesItemID As Long, Optional ByVal transaction As SqlTransaction = Nothing) As Integer ' Returns IVLogID
    ''' <summary>
    ''' transactionSummaryID defaults to Long.MinValue when it is not supplied.
    ''' </summary>
    Function InsertSalesWaste(ByVal source As String, Optional ByVal transactionSummaryID As Long = Long.MinValue, Optional ByVal transaction As SqlTransaction = Nothing) As Long
    Function InsertSalesSampling(ByVal source As String, Optional ByVal transactionSummaryID As Long = Long.MinValue, Optional ByVal transaction As SqlTransaction = Nothing) As Long
    ''' <summary>
    ''' A Boolean Optional set to Nothing defaults to False, so omitting the argument leaves sales
    ''' BOMs out.
    ''' </summary>
    Function InventoryComponents(Optional ByVal includeSalesBOMs As Boolean = Nothing) As ItemComponentList
    Function CreateInventory_StockCount(ByVal clerkID As Long, ByVal clerkname As String, Optional ByVal transaction As SqlTransaction = Nothing) As Boolean
    Function InsertSalesWasteCost(ByVal transactionWasteID As Long, Optional ByVal transaction As SqlTransaction = Nothing) As Integer  ' Returns IVLogID
    Function InsertSalesSamplingCost(ByVal transactionWasteID As Long, Optional ByVal transaction As SqlTransaction = Nothing) As Integer  ' Returns IVLogID

    Sub SendInventoryMessage()
    Sub SendStockCountMessage()

    ReadOnly Property Cost() As Decimal
    ReadOnly Property ToppingCount() As Integer

End Interface
