' Wraps a sold item that is tied to inventory and forwards each sale, waste, sampling, production
' and stock-count request to an inventory item built once in the constructor. The constructor
' reads polling info for the sales item and passes the sale's quantity, amounts, zone, service
' type and modifier data to InventoryItemFactory; the resulting object supplies Cost, ToppingCount
' and components. If the polling lookup finds nothing, the error is logged and the linked item
' stays Nothing. Every member then skips its work and returns 0, False or Nothing. Members that
' write data first call PeriodCloseService.PeriodCloseException with the entity and transaction
' date; if that call throws, no write takes place.
Imports RENVATEC.Utilities
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Attributes
Imports Brinofen.Data.Extensions
Imports Brinofen.Inventory.BusinessObjects
Imports Brinofen.Inventory.BusinessObjects.InventoryMovement
Imports Brinofen.Services.Interfaces.Inventory.InventoryItems
Imports System
Imports System.Collections.Generic
Imports System.Data.SqlClient

''' <summary>
''' Class to handle transaction information for a Linked Sales Item
''' </summary>
Public Class StandardLinkedSalesItem
	Implements ISalesItem
#Region "Variables"
	''' <summary>
	''' Kept so the waste, sampling and waste-record calls can pass the sales item ID, which their
	''' callers do not supply.
	''' </summary>
	Private salesItemID As Int64
	''' <summary>
	''' Left Nothing when the polling lookup fails; every member checks this before delegating.
	''' </summary>
	Private _linkedItem As IInventoryItem
	Private _entityID As Long = 0
	Private _period As MxPeriod
	Private _transactionDate As DateTime
	Private _qty As Double = 0
	Private _businessDay As DateTime
#End Region

	''' <summary>
	''' The optional modifier, topping and transaction arguments are passed straight to the factory,
	''' and the transaction also covers the polling lookup.
	''' </summary>
	Public Sub New(tsi As TransactionSalesItem, period As MxPeriod, Optional modifierRuleList As List(Of ModifierRule) = Nothing, Optional modifierUsage As ModifierUsage = Nothing,
				   Optional breakSetItemList As ItemToppingList = Nothing, Optional transaction As SqlClient.SqlTransaction = Nothing)
		salesItemID = tsi.SalesItemID
		_entityID = tsi.EntityID
		_period = period
		_transactionDate = tsi.TransactionTime
		_qty = tsi.Quantity
		' BusinessDay is nullable, and .Value throws if the sale row has no business day, so
		' construction needs it set.
		_businessDay = tsi.BusinessDay.Value

		' The lookup runs inside the caller's transaction when one is given, so it sees rows that
		' transaction has not yet committed.
		Dim polling As SalesItemPollingInfo = SalesItemService.GetPollingInfo(salesItemID, transaction)

		If polling Is Nothing Then
			MxLogger.LogError(MxLogger.LogCategory.Sales, MxLogger.EventId.Error, 0, "StandardLinkedSalesItem: New", Nothing, "EntityID: {0} Date: {1:yyyy-MMM-dd HH:mm:ss} SalesItemID does not exist: {2}", _entityID, _transactionDate, salesItemID)
		Else
			' InventoryLinkID.Value throws if the polling row has no link, so this path requires
			' one. The item is built with this sale's quantity and values, so its Cost reflects
			' this sale only.
			_linkedItem = InventoryItemFactory.CreateInventoryItem(_entityID, polling.InventoryLinkID.Value, _transactionDate, period, _qty, polling.SalesUnitAmount, tsi.Sales_Excl_GST, polling.SalesUnit,
														tsi.ZoneID, tsi.ServiceTypeID, _businessDay, modifierRuleList, modifierUsage, transaction, Nothing, breakSetItemList, tsi.TotalToppingCount, True)
		End If

	End Sub

	Public Sub UpdateInventory_Sale(transactionSalesItemID As Int64, revenueCentreID As Byte?, Optional transaction As SqlClient.SqlTransaction = Nothing) Implements ISalesItem.UpdateInventory_Sale
		If _linkedItem IsNot Nothing Then
			' Runs before the delegate, so if the check throws, nothing is written to inventory.
			PeriodCloseService.PeriodCloseException(_entityID, _transactionDate, Nothing)
			_linkedItem.UpdateInventory_Sale(transactionSalesItemID, revenueCentreID, transaction)
		End If
	End Sub

	Public Sub UpdateInventory_Waste(clerkID As Int64, clerkName As String, reason As String, transactionWasteID As Int64, comment As String,
									 Optional transaction As SqlClient.SqlTransaction = Nothing) Implements ISalesItem.UpdateInventory_Waste
		If _linkedItem IsNot Nothing Then
			PeriodCloseService.PeriodCloseException(_entityID, _transactionDate, Nothing)
			' Unlike the caller, the linked item needs the sales item ID, taken from the stored
			' field.
			_linkedItem.UpdateInventory_Waste(clerkID, clerkName, reason, salesItemID, transactionWasteID, comment, transaction)
		End If
	End Sub

	Public Sub SendInventoryMessage() Implements ISalesItem.SendInventoryMessage
		If _linkedItem IsNot Nothing Then
			PeriodCloseService.PeriodCloseException(_entityID, _transactionDate, Nothing)
			_linkedItem.SendInventoryMessage()
		End If
	End Sub

	Public Sub SendStockCountMessage() Implements ISalesItem.SendStockCountMessage
		If _linkedItem IsNot Nothing Then
			PeriodCloseService.PeriodCloseException(_entityID, _transactionDate, Nothing)
			_linkedItem.SendStockCountMessage()
		End If
	End Sub

	Public Sub UpdateInventory_Sampling(clerkID As Long, clerkName As String, reason As String, transactionWasteID As Int64,
										comment As String, Optional transaction As SqlClient.SqlTransaction = Nothing) Implements ISalesItem.UpdateInventory_Sampling
		If _linkedItem IsNot Nothing Then
			PeriodCloseService.PeriodCloseException(_entityID, _transactionDate, Nothing)
			_linkedItem.UpdateInventory_Sampling(clerkID, clerkName, reason, salesItemID, transactionWasteID, comment, transaction)
		End If
	End Sub

	''' <summary>
	''' With no linked item, the function ends without a Return and gives 0, the Int32 default.
	''' </summary>
	Public Function UpdateInventory_Production(batchNo As Int32, batchDate As DateTime, clerkIDName As String, Optional transactionItemBOMMakeID As Int32 = 0,
											   Optional transaction As SqlClient.SqlTransaction = Nothing) As Int32 Implements ISalesItem.UpdateInventory_Production
		If _linkedItem IsNot Nothing Then
			PeriodCloseService.PeriodCloseException(_entityID, _transactionDate, Nothing)
			Return _linkedItem.UpdateInventory_Production(batchNo, batchDate, clerkIDName, transactionItemBOMMakeID, transaction)
		End If
	End Function

	Public Function UpdateInventory_StockCount(clerkID As Long, clerkname As String, countTime As DateTime, Optional transaction As SqlClient.SqlTransaction = Nothing) As Boolean Implements ISalesItem.UpdateInventory_StockCount
		If _linkedItem IsNot Nothing Then
			PeriodCloseService.PeriodCloseException(_entityID, _transactionDate, Nothing)
			' The remaining parameters are filled with Nothing and Long.MinValue, and the result
			' is passed back. With no linked item the result is False, the Boolean default.
			Return _linkedItem.UpdateInventory_StockCount(clerkID, clerkname, countTime, Nothing, Nothing, Nothing, Long.MinValue, transaction)
		End If
	End Function

	''' <summary>
	''' With no linked item this returns False, the Boolean default.
	''' </summary>
	Public Function CreateInventory_StockCount(clerkID As Long, clerkname As String, Optional transaction As SqlClient.SqlTransaction = Nothing) As Boolean Implements ISalesItem.CreateInventory_StockCount
		If _linkedItem IsNot Nothing Then
			PeriodCloseService.PeriodCloseException(_entityID, _transactionDate, Nothing)
			Return _linkedItem.CreateInventory_StockCount(clerkID, clerkname, transaction)
		End If
	End Function

	''' <summary>
	''' Gives 0 when no linked item exists, so callers need not check for Nothing.
	''' </summary>
	Public ReadOnly Property ToppingCount As Integer Implements ISalesItem.ToppingCount
		Get
			If _linkedItem IsNot Nothing Then
				Return _linkedItem.ToppingCount
			Else
				Return 0
			End If

		End Get
	End Property

	''' <summary>
	''' Cost is read from the linked item each time it is asked for. With no linked item it is 0,
	''' and the insert methods below skip writing.
	''' </summary>
	Public ReadOnly Property Cost As Decimal Implements ISalesItem.Cost
		Get
			If _linkedItem IsNot Nothing Then
				Return _linkedItem.Cost
			Else
				Return 0
			End If
		End Get
	End Property

	Public Function InsertSalesCost(transactionSalesItemID As Long, Optional transaction As SqlTransaction = Nothing) As Integer Implements ISalesItem.InsertSalesCost
		If _linkedItem IsNot Nothing Then
			PeriodCloseService.PeriodCloseException(_entityID, _transactionDate, Nothing)
			' Stores the linked item's cost against the given sale row, inside the caller's
			' transaction if one is given.
			Return TransactionSalesItemService.TransactionSalesItemCost_Insert(transactionSalesItemID, _linkedItem.Cost, transaction)
		Else
			Return 0
		End If
	End Function

	Public Function InsertSalesWaste(source As String, Optional systemTransactionID As Int64 = Long.MinValue, Optional transaction As SqlTransaction = Nothing) As Int64 Implements ISalesItem.InsertSalesWaste
		If _linkedItem IsNot Nothing Then
			PeriodCloseService.PeriodCloseException(_entityID, _transactionDate, Nothing)
			' Records the whole sale quantity as waste at the linked item's cost, tagged with the
			' SalesItemWaste description. The period and business day come from construction, not
			' from the call.
			Return TransactionWasteService.InsertSalesItem(salesItemID, _entityID, _period, _qty, _transactionDate, _linkedItem.Cost, systemTransactionID, EnumUtils(Of WasteType).GetDescription(WasteType.SalesItemWaste), source, _businessDay, transaction)
		Else
			Return 0
		End If
	End Function

	Public Function InsertSalesSampling(source As String, Optional systemTransactionID As Int64 = Long.MinValue, Optional transaction As SqlTransaction = Nothing) As Int64 Implements ISalesItem.InsertSalesSampling
		If _linkedItem IsNot Nothing Then
			PeriodCloseService.PeriodCloseException(_entityID, _transactionDate, Nothing)
			' Same as InsertSalesWaste, but tagged with the SalesItemSampling description.
			Return TransactionWasteService.InsertSalesItem(salesItemID, _entityID, _period, _qty, _transactionDate, _linkedItem.Cost, systemTransactionID, EnumUtils(Of WasteType).GetDescription(WasteType.SalesItemSampling), source, _businessDay, transaction)
		Else
			Return 0
		End If
	End Function


	Public Function InsertSalesWasteCost(transactionWasteID As Int64, Optional transaction As SqlTransaction = Nothing) As Integer Implements ISalesItem.InsertSalesWasteCost
		If _linkedItem IsNot Nothing Then
			PeriodCloseService.PeriodCloseException(_entityID, _transactionDate, Nothing)
			' Waste and sampling cost rows both use the same linked cost value.
			Return TransactionWasteService.InsertSalesItemCost(transactionWasteID, _linkedItem.Cost, transaction)
		Else
			Return 0
		End If
	End Function

	Public Function InsertSalesSamplingCost(transactionWasteID As Int64, Optional transaction As SqlTransaction = Nothing) As Integer Implements ISalesItem.InsertSalesSamplingCost
		If _linkedItem IsNot Nothing Then
			PeriodCloseService.PeriodCloseException(_entityID, _transactionDate, Nothing)
			Return TransactionWasteService.InsertSalesItemCost(transactionWasteID, _linkedItem.Cost, transaction)
		Else
			Return 0
		End If
	End Function

	''' <summary>
	''' Returns Nothing rather than an empty list when there is no linked item, so callers must
	''' check for Nothing.
	''' </summary>
	Public Function InventoryComponents(Optional includeSalesBOMs As Boolean = False) As ItemComponentList Implements ISalesItem.InventoryComponents
		If _linkedItem IsNot Nothing Then
			Return _linkedItem.InventoryComponents(includeSalesBOMs)
		Else
			Return Nothing
		End If
	End Function
End Class
