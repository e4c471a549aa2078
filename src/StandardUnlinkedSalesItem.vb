' Handles a sold item with no inventory link: it works out a sales cost once and uses it for cost
' and waste records, while every inventory-movement member does nothing. The constructor looks up
' polling info and then the entity's own record for the sales item. The cost is quantity × sales
' unit amount × the entity's sales unit cost. If either lookup fails, the error is logged and the
' cost stays 0, which is then written as is. The waste and sampling inserts first call
' PeriodCloseService.PeriodCloseException, so if that call throws, they write nothing.
Imports Brinofen.BusinessObjects
Imports System.Data.SqlClient
Imports RENVATEC.Utilities
Imports Brinofen.Inventory.BusinessObjects

''' <summary>
''' Class to handle transaction information for a UnLinked Sales Item
''' </summary>
Public Class StandardUnlinkedSalesItem : Implements ISalesItem
	Private salesItemID As Int64
#Region "Variables"
	''' <summary>
	''' Set only in the constructor; 0 when either lookup fails.
	''' </summary>
	Dim _salesCost As Decimal = 0
	Private _entityID As Long = 0
	Private _period As MxPeriod
	Private _transactionDate As DateTime
	Private _qty As Double = 0
	Private _businessDay As DateTime
#End Region

	''' <summary>
	''' The transaction is shared by both lookups, so they see the caller's uncommitted rows.
	''' </summary>
	Public Sub New(tsi As TransactionSalesItem, period As MxPeriod, Optional transaction As SqlClient.SqlTransaction = Nothing)
		salesItemID = tsi.SalesItemID
		_entityID = tsi.EntityID
		_period = period
		_transactionDate = tsi.TransactionTime
		_qty = tsi.Quantity
		' BusinessDay.Value throws if the sale has no business day, so construction needs it set.
		_businessDay = tsi.BusinessDay.Value

		Dim polling As SalesItemPollingInfo = SalesItemService.GetPollingInfo(salesItemID, transaction)

		If polling Is Nothing Then
			MxLogger.LogError(MxLogger.LogCategory.Sales, MxLogger.EventId.Error, 0, "StandardUnLinkedSalesItem: New", Nothing, "EntityID: {0} Date: {1:yyyy-MMM-dd HH:mm:ss} SalesItemID does not exist: {2}", _entityID, _transactionDate, salesItemID)
		Else
			' Unit cost is per entity, so the entity ID and the sales item ID together pick the
			' row.
			Dim entitySalesItem As EntitySalesItem = EntitySalesItemService.GetByEntityIDSalesItemID_Reader(_entityID, salesItemID, transaction)

			If entitySalesItem Is Nothing Then
				MxLogger.LogError(MxLogger.LogCategory.Sales, MxLogger.EventId.Error, 0, "StandardUnLinkedSalesItem: New", Nothing, "EntityID: {0} Date: {1:yyyy-MMM-dd HH:mm:ss} SalesItemID does not exist: {2}", _entityID, _transactionDate, salesItemID)
			Else
				' The Double product is converted to Decimal before the cost is applied. For
				' example, qty 2 and unit amount 0.5 give 1.0, and 1.0 × unit cost 3.20 = 3.20.
				_salesCost = CDec(_qty * polling.SalesUnitAmount) * entitySalesItem.SalesUnitCost
			End If
		End If

	End Sub

	''' <summary>
	''' Unlinked items move no stock, so these members are empty.
	''' </summary>
	Public Sub UpdateInventory_Sale(transactionSalesItemID As Int64, revenueCentreID As Byte?, Optional transaction As SqlClient.SqlTransaction = Nothing) Implements ISalesItem.UpdateInventory_Sale
	End Sub

	Public Sub UpdateInventory_Waste(clerkID As Int64, clerkName As String, reason As String, transactionWasteID As Int64, comment As String,
									 Optional transaction As SqlClient.SqlTransaction = Nothing) Implements ISalesItem.UpdateInventory_Waste
	End Sub

	Public Sub SendInventoryMessage() Implements ISalesItem.SendInventoryMessage
	End Sub

	Public Sub SendStockCountMessage() Implements ISalesItem.SendStockCountMessage
	End Sub

	Public Sub UpdateInventory_Sampling(clerkID As Long, clerkName As String, reason As String, transactionWasteID As Int64,
										comment As String, Optional transaction As SqlClient.SqlTransaction = Nothing) Implements ISalesItem.UpdateInventory_Sampling
	End Sub

	''' <summary>
	''' Without a Return these give the type defaults: 0 here, and False for the two stock-count
	''' functions.
	''' </summary>
	Public Function UpdateInventory_Production(batchNo As Int32, batchDate As DateTime, clerkIDName As String, Optional transactionItemBOMMakeID As Int32 = 0,
											   Optional transaction As SqlClient.SqlTransaction = Nothing) As Int32 Implements ISalesItem.UpdateInventory_Production
	End Function

	Public Function UpdateInventory_StockCount(clerkID As Long, clerkname As String, countTime As DateTime, Optional transaction As SqlClient.SqlTransaction = Nothing) As Boolean Implements ISalesItem.UpdateInventory_StockCount
	End Function

	Public Function CreateInventory_StockCount(clerkID As Long, clerkname As String, Optional transaction As SqlClient.SqlTransaction = Nothing) As Boolean Implements ISalesItem.CreateInventory_StockCount
	End Function

	''' <summary>
	''' Writes the stored cost directly, even when it is 0 because a lookup failed.
	''' </summary>
	Public Function InsertSalesCost(transactionSalesItemID As Long, Optional transaction As SqlTransaction = Nothing) As Integer Implements ISalesItem.InsertSalesCost
		Return TransactionSalesItemService.TransactionSalesItemCost_Insert(transactionSalesItemID, _salesCost, transaction)
	End Function

	Public ReadOnly Property Cost As Decimal Implements ISalesItem.Cost
		Get
			Return _salesCost
		End Get
	End Property

	Public ReadOnly Property ToppingCount As Integer Implements ISalesItem.ToppingCount
		Get
			Return 0
		End Get
	End Property

	Public Function InsertSalesWaste(source As String, Optional systemTransactionID As Int64 = Long.MinValue, Optional transaction As SqlTransaction = Nothing) As Int64 Implements ISalesItem.InsertSalesWaste
		' If the period check throws, no waste row is written.
		PeriodCloseService.PeriodCloseException(_entityID, _transactionDate, Nothing)
		' Records the full quantity at the stored cost, tagged with the SalesItemWaste
		' description.
		Return TransactionWasteService.InsertSalesItem(salesItemID, _entityID, _period, _qty, _transactionDate, _salesCost, systemTransactionID, EnumUtils(Of WasteType).GetDescription(WasteType.SalesItemWaste), source, _businessDay, transaction)
	End Function

	Public Function InsertSalesSampling(source As String, Optional systemTransactionID As Int64 = Long.MinValue, Optional transaction As SqlTransaction = Nothing) As Int64 Implements ISalesItem.InsertSalesSampling
		PeriodCloseService.PeriodCloseException(_entityID, _transactionDate, Nothing)
		' Same as InsertSalesWaste, but tagged with the SalesItemSampling description.
		Return TransactionWasteService.InsertSalesItem(salesItemID, _entityID, _period, _qty, _transactionDate, _salesCost, systemTransactionID, EnumUtils(Of WasteType).GetDescription(WasteType.SalesItemSampling), source, _businessDay, transaction)
	End Function

	Public Function InsertSalesWasteCost(transactionWasteID As Int64, Optional transaction As SqlTransaction = Nothing) As Integer Implements ISalesItem.InsertSalesWasteCost
		PeriodCloseService.PeriodCloseException(_entityID, _transactionDate, Nothing)
		Return TransactionWasteService.InsertSalesItemCost(transactionWasteID, _salesCost, transaction)
	End Function

	Public Function InsertSalesSamplingCost(transactionWasteID As Int64, Optional transaction As SqlTransaction = Nothing) As Integer Implements ISalesItem.InsertSalesSamplingCost
		PeriodCloseService.PeriodCloseException(_entityID, _transactionDate, Nothing)
		' Sampling and waste cost rows both use the same stored cost.
		Return TransactionWasteService.InsertSalesItemCost(transactionWasteID, _salesCost, transaction)
	End Function

	Public Function InventoryComponents(Optional includeSalesBOMs As Boolean = False) As ItemComponentList Implements ISalesItem.InventoryComponents
		' Always Nothing, since no inventory components exist; callers must check for Nothing.
		Return Nothing
	End Function
End Class
