' Holds one sale's figures for a single item class and writes them to the variance and item-class
' inventory stores. The constructor fixes every value, including the total inventory cost, so the
' update methods only read fields. UpdateVariance records the sale against a per-period status row
' and a detail row tied to the sales item. The three UpdateInventory methods post the inventory
' quantity and cost either as a sale or as a spoilage or sampling adjustment.
Imports Brinofen.BusinessObjects
Imports Brinofen.Common
Imports Brinofen.Inventory.Services.Interfaces


Public Class ItemClassObject
	Private ReadOnly entityId As Long
	Private ReadOnly itemClassId As Long
	Private ReadOnly salesItemId As Long
	Private ReadOnly transactionDate As Date
	Private ReadOnly period As MxPeriod

	Private ReadOnly salesQuantity As Double
	Private ReadOnly salesAmount As Decimal
	Private ReadOnly salesUnit As String
	Private ReadOnly salesUnitAmount As Double
	Private ReadOnly performVariance As Integer

	Private ReadOnly inventoryQuantity As Double
	Private ReadOnly inventoryCost As Decimal
	Private ReadOnly inventoryUnit As String
	Private ReadOnly _businessDay As Date

	''' <summary>
	''' Resolved from the IoC container on first use and cached in this field, so later calls reuse
	''' the same instance.
	''' </summary>
	Private _transactionItemClassService As Brinofen.Inventory.Services.Interfaces.ITransactionItemClassService = Nothing
	Private ReadOnly Property TransactionItemClassService() As Brinofen.Inventory.Services.Interfaces.ITransactionItemClassService
		Get
			If _transactionItemClassService Is Nothing Then
				_transactionItemClassService = Brinofen.Common.IoC.Resolve(Of Brinofen.Inventory.Services.Interfaces.ITransactionItemClassService)()
			End If
			Return _transactionItemClassService
		End Get
	End Property
	''' <summary>
	''' Uses the same lazy resolution as TransactionItemClassService and serves only the waste and
	''' sampling posts.
	''' </summary>
	Private _transactionItemClassAdjustService As Brinofen.Inventory.Services.Interfaces.ITransactionItemClassAdjustService = Nothing
	Private ReadOnly Property TransactionItemClassAdjustService() As Brinofen.Inventory.Services.Interfaces.ITransactionItemClassAdjustService
		Get
			If _transactionItemClassAdjustService Is Nothing Then
				_transactionItemClassAdjustService = Brinofen.Common.IoC.Resolve(Of Brinofen.Inventory.Services.Interfaces.ITransactionItemClassAdjustService)()
			End If
			Return _transactionItemClassAdjustService
		End Get
	End Property

	Public Sub New(ByVal entityId As Long, ByVal salesItemId As Long, ByVal transactionDate As Date, ByVal period As MxPeriod,
				   ByVal salesQuantity As Double, ByVal salesAmount As Decimal, ByVal salesUnit As String, ByVal salesUnitAmount As Double, ByVal performVariance As Integer,
				   ByVal itemClassID As Long, ByVal businessDay As Date, ByVal inventoryUnit As String, ByVal inventoryUnitCost As Decimal, ByVal inventoryQuantity As Double,
				   Optional ByVal transaction As SqlClient.SqlTransaction = Nothing)
		Me.salesItemId = salesItemId
		Me.entityId = entityId
		Me.period = period

		Me.salesQuantity = salesQuantity
		Me.salesAmount = salesAmount

		Me.transactionDate = transactionDate

		Me._businessDay = businessDay

		Me.salesUnit = salesUnit
		Me.salesUnitAmount = salesUnitAmount
		Me.performVariance = performVariance

		Me.itemClassId = itemClassID
		Me.inventoryUnit = inventoryUnit
		Me.inventoryQuantity = inventoryQuantity
		' Total cost is unit cost times quantity, computed in Double and converted back to
		' Decimal: a unit cost of 2.50 with a quantity of 4 gives 10.
		Me.inventoryCost = CDec((CDbl(inventoryUnitCost) * inventoryQuantity))

	End Sub

	Public Function UpdateVariance(Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Boolean

		' The status row is looked up by entity, fiscal period and item class. A non-positive id
		' stops the update.
		Dim txStatusId As Long = TransactionVarianceStatusService.CheckExistsOrAdd(Me.entityId, Me.period.FiscalYear, Me.period.StartDate, _
																						   Me.period.EndDate, Me.period.PeriodNo, Me.itemClassId, transaction)
		If txStatusId > 0 Then

			' The detail lookup also passes the sales item, sales unit and unit amount.
			Dim txDetailId As Long = TransactionVarianceDetailService.CheckExistsOrAdd( _
				Me.entityId, Me.period.FiscalYear, Me.period.StartDate, Me.period.EndDate, Me.period.PeriodNo, Me.salesItemId, Me.itemClassId, Me.salesUnit, Me.salesUnitAmount, transaction)

			' True is returned only when both ids are positive. Every other path ends without a
			' Return and yields the Boolean default, False.
			If txDetailId > 0 Then
				TransactionVarianceService.Update(txStatusId, txDetailId, Me.salesQuantity, CType(Me.salesAmount, Double), Me.salesUnitAmount, transaction)
				Return True
			End If
		End If
	End Function

	Public Sub UpdateInventory_Sale(ByVal transactionSalesItemId As Long)

		' Posting is skipped only when quantity and cost are both zero, so a quantity of 0 with a
		' cost of 5 is still saved.
		If Me.inventoryQuantity <> 0 Or Me.inventoryCost <> 0 Then

			TransactionItemClassService.Save(Me.itemClassId, Me.entityId, Me.transactionDate, Me.inventoryQuantity, Me.inventoryCost, Me.inventoryUnit, transactionSalesItemId, Me._businessDay)

		End If
	End Sub

	''' <summary>
	''' The salesItemId parameter shadows the field, so the caller's value, which may be Nothing, is
	''' saved instead of the sales item given to the constructor.
	''' </summary>
	Public Sub UpdateInventory_Waste(ByVal reason As String, ByVal salesItemId As Long?, ByVal transactionWasteId As Long?)

		If Me.inventoryQuantity <> 0 Or Me.inventoryCost <> 0 Then

			TransactionItemClassAdjustService.Save(Me.entityId, Me.itemClassId, Me.transactionDate, StockAdjustType.TRX_SPOILAGE_TYPE.ToString, Me.inventoryUnit, Me.inventoryCost, Me.inventoryQuantity, reason, salesItemId, transactionWasteId, Me._businessDay)
		End If
	End Sub

	''' <summary>
	''' Matches the waste post except that the adjustment type is sampling instead of spoilage.
	''' </summary>
	Public Sub UpdateInventory_Sampling(ByVal reason As String, ByVal salesItemId As Long?, ByVal transactionWasteId As Long?)

		If Me.inventoryQuantity <> 0 Or Me.inventoryCost <> 0 Then

			TransactionItemClassAdjustService.Save(Me.entityId, Me.itemClassId, Me.transactionDate, StockAdjustType.TRX_SAMPLING_TYPE.ToString, Me.inventoryUnit, Me.inventoryCost, Me.inventoryQuantity, reason, salesItemId, transactionWasteId, Me._businessDay)

		End If
	End Sub

End Class
