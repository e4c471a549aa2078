Imports System.Data.SqlClient
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

''' <summary>
''' Every public method here is Shared and wraps one data-layer call. Failures go through the
''' "Service Policy" exception policy: the exception is rethrown only when the policy says so,
''' and otherwise the method returns its default (Nothing, -1, False or 0). Every insert, update
''' and delete clears the BOM-related caches first.
''' </summary>
Public Class ItemBOMService

#Region " SelectMethods "

#Region " Basic CRUD "


	''' <summary>
	''' 	Selects a collection of items that are associated with a given BOM
	''' </summary>
	''' <remarks></remarks>
	Public Shared Function ListByBOMID_Reader(ByVal bOMID As Long) As Brinofen.BusinessObjects.ItemBOMList
		Dim list As Brinofen.BusinessObjects.ItemBOMList = Nothing
		Try
			Using reader As IDataReader = Brinofen.Data.ItemData.qryMMSItemBOM_ListByBOMID_Reader(bOMID)
				list = New Brinofen.BusinessObjects.ItemBOMList(reader)

			End Using
		Catch ex As Exception
			' When the policy does not ask for a rethrow, the error is swallowed and list
			' stays Nothing. Callers must handle a Nothing result, not just an empty list.
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then
				Throw
			End If
		End Try
		Return list
	End Function

	''' <summary>
	''' 	Selects a collection of items that are associated with a given BOM.
	'''     Only selects items that are products
	''' </summary>
	''' <remarks></remarks>
	Public Shared Function ListBOM_Production(
		ByVal bOMID As Long,
		ByVal entityID As Long,
		ByVal serviceTypeID As Integer,
		Optional transaction As SqlTransaction = Nothing
	) As Brinofen.BusinessObjects.ItemBOMList
		Dim list As Brinofen.BusinessObjects.ItemBOMList = Nothing
		Try
			Using reader As IDataReader = Brinofen.Data.ItemData.qryMMSItemBOM_ListBOM_Production_Reader(bOMID, entityID, serviceTypeID, transaction)
				list = New Brinofen.BusinessObjects.ItemBOMList(reader)

			End Using
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then
				Throw
			End If
		End Try
		Return list
	End Function

	''' <summary>
	''' 	Selects a collection of items that are associated with a given BOM,
	'''     with costing information regarding each item within the BOM.
	''' </summary>
	''' <remarks></remarks>
	Public Shared Function ListBOM_Sale(
		ByVal bOMID As Long,
		ByVal entityID As Long,
		ByVal serviceTypeID As Integer,
		Optional transaction As SqlTransaction = Nothing
	) As Brinofen.BusinessObjects.ItemBOMList
		Dim list As Brinofen.BusinessObjects.ItemBOMList = Nothing
		Try
			Using reader As IDataReader = Brinofen.Data.ItemData.qryMMSItemBOM_ListBOM_Sale_Reader(bOMID, entityID, serviceTypeID, transaction)
				list = New Brinofen.BusinessObjects.ItemBOMList(reader)

			End Using
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then
				Throw
			End If
		End Try
		Return list
	End Function

	''' <summary>
	''' 	Selects a collection of items that are associated with a given BOM,
	'''     with costing information regarding each item within the BOM.
	''' </summary>
	''' <remarks></remarks>
	Public Shared Function ListBOM_SaleWithCache(
		ByVal bOMID As Long,
		ByVal entityID As Long,
		ByVal serviceTypeID As Integer,
		Optional transaction As SqlTransaction = Nothing
	) As IEnumerable(Of Brinofen.BusinessObjects.IIngredients)

		' Cache-backed read. The reader delegate runs only when GetBomCache has no entry, and
		' its result is stored with InsertBomCache. The write methods in this class clear that
		' cache through RemoveItemCache, so reads that follow a write go back to the database.
		Return IngredientsService.ListIngredientsWithCache(
			bOMID,
			entityID,
			serviceTypeID,
			AddressOf Brinofen.Data.ItemData.qryMMSItemBOM_ListIngredients_Reader,
			AddressOf ServiceCache.GetBomCache,
			AddressOf ServiceCache.InsertBomCache,
			Nothing,
			transaction
		)
	End Function

	''' <summary>
	''' 	Selects a single item in a BOM
	''' </summary>
	''' <remarks></remarks>
	Public Shared Function ListByBOMIDAndItemID_Reader(
		ByVal bOMID As Long,
		ByVal itemID As Long,
		ByVal serviceTypeID As Integer,
		ByVal zoneID As Integer
	) As Brinofen.BusinessObjects.ItemBOM
		Dim item As Brinofen.BusinessObjects.ItemBOM = Nothing
		Try
			Using reader As IDataReader = Brinofen.Data.ItemData.qryMMSItemBOM_ListByBOMIDAndItemID_Reader(bOMID, itemID, serviceTypeID, zoneID)
				' Only the first row is read. When there is no match, the result is Nothing.
				If reader.Read() Then
					item = New Brinofen.BusinessObjects.ItemBOM(reader)

				End If
			End Using
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then
				Throw
			End If
		End Try
		Return item
	End Function


#End Region


#Region " Partial Services "

#End Region

#End Region

#Region " Insert Methods "

	''' <summary>
	''' 	Inserts an association between an Item and a BOM
	'''    ***NOTE- Do not use this insert to add items to the itembom_tbl,
	'''     write code that calls both Me.InsertExtra and Me.UpdateByBOMItemIDAndItemID
	'''     This way the code will also insert comments and XT fields.
	''' </summary>
	''' <remarks>
	''' </remarks>
	Public Shared Function Insert(
	 ByVal bOMID As Long,
	 ByVal itemID As Long,
	 ByVal inventoryUnit As String,
	 ByVal inventoryUnitAmount As Double,
	 ByVal zoneID As Integer,
	 ByVal serviceTypeID As Integer,
	 Optional ByVal transaction As SqlTransaction = Nothing
  ) As Integer


		'CORE-5783 CACHE REMOVE
		RemoveItemCache()
		' The cache has already been cleared before this point, so it is cleared even if the
		' insert fails. -1 means the policy swallowed an exception.
		Dim result As Integer = -1

		Try
			result = Brinofen.Data.ItemData.qryMMSItemBOM_Insert(
			 bOMID,
			 itemID,
			 inventoryUnit,
			 inventoryUnitAmount,
			 zoneID,
			 serviceTypeID,
			 transaction
		  )

		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then
				Throw
			End If

		End Try
		Return result
	End Function


	''' <summary>
	''' 	Inserts an association between an Item and a BOM
	'''    ***NOTE- Do not use this insert to add items to the itembom_tbl,
	'''     write code that calls both Me.InsertBOMItem and Me.UpdateByBOMItemIDAndItemID
	'''     This way the code will also insert comments and XT fields.
	''' </summary>
	''' <remarks>
	''' </remarks>
	Public Shared Function InsertBOMItem(
	 ByVal bOMID As Long,
	 ByVal itemID As Long,
	 ByVal inventoryUnit As String,
	 ByVal inventoryUnitAmount As Double,
	 ByVal inventoryUnitCost As Double,
	 ByVal wastePercent As Double,
	 ByVal classification As String,
	 ByVal zoneID As Integer,
	 ByVal serviceTypeID As Integer,
	 ByVal nestedProduce As Short,
	 Optional ByVal transaction As SqlTransaction = Nothing
  ) As Integer


		'CORE-5783 CACHE REMOVE
		RemoveItemCache()
		Dim result As Integer = -1

		Try
			result = Brinofen.Data.ItemData.qryMMSItemBOM_InsertBOMItem(
			 bOMID,
			 itemID,
			 inventoryUnit,
			 inventoryUnitAmount,
			 inventoryUnitCost,
			 wastePercent,
			 classification,
			 zoneID,
			 serviceTypeID,
			 nestedProduce,
			 transaction
		  )

		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then
				Throw
			End If

		End Try
		Return result
	End Function


	''' <summary>
	''' 	Updates an association between an Item and a BOM
	'''    ***NOTE- Do not use this update to update items to the itembom_tbl,
	'''     write code that calls both Me.UpdateByExtraIDAndItemID and Me.UpdateByBOMItemIDAndItemID
	'''     This way the code will also update comments and XT fields.
	''' </summary>
	''' <remarks></remarks>
	Public Shared Function UpdateByBOMItemIDAndItemID(
			ByVal bOMID As Long,
			ByVal itemID As Long,
			ByVal inventoryUnit As String,
			ByVal inventoryUnitAmount As Double,
			ByVal wastePercent As Double,
			ByVal classification As String,
			ByVal zoneID As Integer,
			ByVal serviceTypeID As Integer,
			ByVal oldServiceTypeID As Integer,
			ByVal oldZoneID As Integer,
			Optional ByVal transaction As SqlTransaction = Nothing) As Integer

		'CORE-5783 CACHE REMOVE
		RemoveItemCache()

		Dim result As Integer = -1

		Try
			' The data call takes oldZoneID before oldServiceTypeID, which is the reverse of
			' this method's parameter order.
			result = Brinofen.Data.ItemData.qryMMSItemBOM_UpdateByBOMItemIDAndItemID(
			 bOMID,
			 itemID,
			 inventoryUnit,
			 inventoryUnitAmount,
			 wastePercent,
			 classification,
			 zoneID,
			 serviceTypeID,
			 oldZoneID,
			 oldServiceTypeID,
			 transaction
		  )

		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then
				Throw
			End If
		End Try
		Return result
	End Function

	''' <summary>
	''' Recalculates the BOM's costs. The data call returns the sales items it affects. Recipe
	''' items also get their sale cost rebuilt, and every returned item, recipe or not, has its
	''' combos recalculated.
	''' </summary>
	Public Shared Sub UpdateCost(ByVal bOMID As Long,
		 Optional ByVal transaction As SqlTransaction = Nothing)
		Try
			Dim result As Brinofen.BusinessObjects.SalesItemList

			result = ItemBOM_UpdateCost(bOMID, transaction)
			For Each item As Brinofen.BusinessObjects.SalesItem In result
				If item.Type = "Recipe" Then
					UpdateSalesItemCostsFromRecipe(item.SalesItemID, transaction)
				End If

				UpdateComboCostsFromSaleItem(item.SalesItemID, transaction)
			Next
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then
				Throw
			End If
		End Try

	End Sub


	''' <summary>
	''' 	Updates the costs of the items returned for the given BOM as a nested BOM
	''' </summary>
	''' <param name="bomID">The BOMID of the BOM that we are trying to update the costs for</param>
	''' <param name="transaction"></param>
	''' <remarks>This function must be called by any other function that updates the costs of line items
	'''     within a BOM in order to update the rollup of the BOM for inventory</remarks>
	Public Shared Function UpdateCostForNestedBOM(ByVal bomID As Long, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As DataSet
		Dim itemsTable As DataSet = Nothing

		Try
			' Each row is a BOM that contains this one. Only that parent's own cost is
			' recalculated here; BOMs further up are not walked. ItemBOMID is an Object and is
			' converted implicitly to Long, so a DBNull value throws and goes to the policy.
			itemsTable = Brinofen.Data.ItemData.qryMMSItemBOM_UpdateCostForNestedBOM(bomID, "table0", Nothing, transaction)

			For Each row As DataRow In itemsTable.Tables(0).Rows
				UpdateCost(row("ItemBOMID"), transaction)
			Next
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then
				Throw
			End If
		End Try
		' Returns Nothing when DataSetValid rejects the set or when the policy swallowed an
		' exception.
		If Brinofen.Services.ServicesUtility.DataSetValid(itemsTable) Then
			UpdateCostForNestedBOM = itemsTable
		End If

	End Function

	''' <summary>
	''' The BOM's own cost is updated before the BOMs that nest it, so the nested rollup works
	''' from the new figures.
	''' </summary>
	Public Shared Sub UpdateCostsWithBOM(ByVal bomID As Long, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing)
		UpdateCost(bomID, transaction)
		UpdateCostForNestedBOM(bomID, transaction)
	End Sub
#End Region

#Region " Delete Methods "

	''' <summary>
	''' 	Deletes a single association between an item and a BOM
	''' </summary>
	''' <remarks></remarks>
	Public Shared Function DeleteByBOMItemIDAndItemID(
	ByVal bOMID As Long,
	ByVal itemID As Long,
	ByVal serviceTypeID As Integer,
	ByVal zoneID As Integer
 ) As Integer
		'CORE-5783 CACHE REMOVE
		RemoveItemCache()
		Dim result As Integer = -1

		Try
			' This call takes no transaction, so it always runs outside any caller's
			' transaction.
			result = Brinofen.Data.ItemData.qryMMSItemBOM_DeleteByBOMItemIDAndItemID(
			bOMID,
			itemID,
			serviceTypeID,
			zoneID
		 )


		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then
				Throw
			End If

		End Try
		Return result
	End Function


	''' <summary>
	''' 	Deletes all associations between a BOM and its products
	''' </summary>
	''' <remarks>Please update the cost of the BOM if this deletes rows</remarks>
	Public Shared Function DeleteAllForBOMItem(ByVal bOMID As Long, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
		'CORE-5783 CACHE REMOVE
		RemoveItemCache()
		Dim result As Integer = -1
		Try
			result = Brinofen.Data.ItemData.qryMMSItemBOM_DeleteAllForBOMItem(
			 bOMID,
			 transaction
		  )
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then
				Throw
			End If
		End Try
		Return result
	End Function

#End Region

#Region " Custom Methods "

	Public Shared Function SyncCostingWithInventory() As Integer
		Dim result As Integer = -1

		Try
			result = Brinofen.Data.ItemData.qryMMSItemBOM_SyncCostingWithInventory()

		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then
				Throw
			End If

		End Try

		Return result
	End Function


#Region "Composite BOM Functions"
	''' <summary>
	''' Returns a list of active Inventory Items in a group
	''' For combission with Inventory Item BOM Management and PLU Item BOM Management
	''' </summary>
	''' <param name="entityId">Entity Identifier</param>
	''' <param name="groupId">Inventory BOM Group Identifier</param>
	''' <returns>ItemBomDDLList</returns>
	Public Shared Function ListItemBOMByGroup(ByVal entityId As Long, ByVal groupId As Long) As Brinofen.BusinessObjects.ItemBomDDLList
		Dim list As Brinofen.BusinessObjects.ItemBomDDLList = Nothing
		Try
			Using reader As IDataReader = Brinofen.Data.ItemData.qryMMSItemBOM_ListByGroupIDInUseForDDL_Reader(entityId, groupId)
				list = New Brinofen.BusinessObjects.ItemBomDDLList(reader)
			End Using
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then
				Throw
			End If
		End Try
		Return list
	End Function

	''' <summary>
	''' Select all BOMs in group by entity
	''' </summary>
	Public Shared Function ListItemBOM_ByEntityIdAndGroupId(ByVal entityID As Long, ByVal groupID As Long) As Brinofen.BusinessObjects.SimpleItemList
		Dim items As Brinofen.BusinessObjects.SimpleItemList = Nothing
		Try
			Using reader As IDataReader = Brinofen.Data.ItemData.qryMMSItemBOM_ListByGroupIDInUseForDDL_Reader(entityID, groupID)
				items = New Brinofen.BusinessObjects.SimpleItemList(reader)
			End Using
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then
				Throw
			End If
		End Try
		Return items
	End Function

	Public Shared Function GetItemBOM_ByGroupIDAndUpdateMethod(ByVal groupID As Long, ByVal inventoryUpdateMethod As String) As Brinofen.BusinessObjects.SimpleItemList
		Dim items As Brinofen.BusinessObjects.SimpleItemList = Nothing
		Try
			Using reader As IDataReader = Brinofen.Data.ItemData.qryMMSItemBOM_ListByGroupIDAndUpdateMethod_Reader(groupID, inventoryUpdateMethod)
				items = New Brinofen.BusinessObjects.SimpleItemList(reader)
			End Using
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then
				Throw
			End If
		End Try
		Return items
	End Function

#End Region


	''' <summary>
	''' Checks if ItemBOM exists already using BOMID, ItemID, ServiceTypeId and ZoneID
	''' </summary>
	''' <param name="bomID">Selected BOMId</param>
	''' <param name="itemID">Selected ItemId</param>
	''' <param name="serviceTypeID">Selected ServiceTypeId</param>
	''' <param name="zoneID">Selected ZoneID</param>
	''' <returns>True if item exists and false if item doesn't exist.</returns>
	''' <remarks></remarks>
	Public Shared Function CheckExists(
	bomID As Long,
	itemID As Long,
	serviceTypeID As Integer,
	zoneID As Integer
 ) As Boolean
		Dim result As Integer
		Try
			' The scalar is a count. Anything above 0 means the row exists. If the policy
			' swallows an exception, result stays 0 and the method returns False.
			result = Brinofen.Data.ItemData.qryMMSItemBOM_CheckExists_Scalar(bomID, itemID, serviceTypeID, zoneID)
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then
				Throw
			End If
		End Try
		Return result > 0
	End Function

	''' <summary>
	''' Returns False on any failure. Exceptions here are never rethrown and do not go to the
	''' policy.
	''' </summary>
	Public Shared Function InsertNewItemToBom(bomID As Long, itemID As Long, unit As String, quantity As Double, wastePercent As Double, classification As String, zoneID As Integer, serviceTypeID As Integer, oldServiceTypeID As Integer, oldZoneID As Integer) As Boolean
		'CORE-5783 CACHE REMOVE
		RemoveItemCache()
		Dim result As Boolean = False
		' Insert and update share one transaction, so the row and its extra fields are saved
		' together or not at all. The cost recalculation after the commit runs outside the
		' transaction.
		Dim trx As SqlTransaction = Brinofen.Data.DataUtility.BeginTransaction
		Try
			Insert(bomID, itemID, unit, quantity, zoneID, serviceTypeID, trx)
			' The new key values are also passed as the "old" ones because the update targets
			' the row that was just inserted under those keys.
			UpdateByBOMItemIDAndItemID(bomID, itemID, unit, quantity, wastePercent, classification, zoneID, serviceTypeID, serviceTypeID, zoneID, trx)
			Brinofen.Data.DataUtility.CommitTransaction(trx)
			UpdateCost(bomID)
			UpdateCostForNestedBOM(bomID)
			result = True
		Catch ex As Exception
			Brinofen.Data.DataUtility.RollbackTransaction(trx)
		End Try
		Return result
	End Function


	''' <summary>
	''' Retrieves the list of bom item and uoms for each of the items based on the going through the hierarchy of bom
	''' </summary>
	''' <param name="bomId"></param>
	''' <param name="entityID"></param>
	''' <param name="transaction"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Shared Function GetExplodedBomItemsForItem(bomId As Long, entityID As Long, Optional transaction As SqlClient.SqlTransaction = Nothing) As Brinofen.BusinessObjects.ItemBOMList
		'Only return production items
		Dim productionOnlyFilter As Integer = 9

		' 9 is the same ServiceTypeID value that GetSalesItemCostsFromRecipe filters on.
		Dim entities = Brinofen.Services.IngredientsService.ListIngredientsWithCache(
			bomId,
			entityID,
			productionOnlyFilter,
			AddressOf Brinofen.Data.ItemData.qryMMSItemBOM_ListIngredients_Reader,
			AddressOf ServiceCache.GetBomCache,
			AddressOf ServiceCache.InsertBomCache,
			Nothing,
			transaction
		)


		Dim entityCount As Integer = If(entities Is Nothing, 0, entities.Count())

		Dim returnList As New Brinofen.BusinessObjects.ItemBOMList
		If entityCount = 0 Then Return returnList

		' Rows of type "BOM" are skipped, so only leaf items are returned. Each kept row is
		' copied into a new object, so the scaling below changes only the copies and not the
		' listed entities.
		For Each item As Brinofen.BusinessObjects.ItemBOM In entities
			If item.ItemType <> "BOM" Then
				Dim returnItem As New Brinofen.BusinessObjects.ItemBOM
				returnItem.ItemID = item.ItemID
				returnItem.BomID = item.BomID
				returnItem.InventoryUnit = item.InventoryUnit
				returnItem.InventoryUnitAmount = item.InventoryUnitAmount
				returnItem.BomQty = item.BomQty
				returnItem.BomInventoryUnit = item.BomInventoryUnit
				returnItem.ItemLevel = item.ItemLevel
				returnItem.ParentItemBomID = item.ParentItemBomID
				returnItem.ItemBomID = item.ItemBomID
				returnItem.ParentInventoryUpdateMethod = item.ParentInventoryUpdateMethod
				returnItem.ZoneID = item.ZoneID
				returnItem.ServiceTypeID = item.ServiceTypeID
				returnList.Add(returnItem)
			End If
		Next

		' Every pair of items is compared, so the cost grows with the square of the list size.
		' A row whose ItemID equals its BomID is set to 1. A child of returnedItem is rescaled
		' by the formula below. Example: amount 500, conversion 1000, BomQty 2, parent amount
		' 3 gives 500 / (1000 * 2) * 3 = 0.75. Scaling compounds in list order. A zero
		' conversion or BomQty gives Infinity or NaN, not an exception.
		For Each returnedItem As Brinofen.BusinessObjects.ItemBOM In returnList
			For Each item As Brinofen.BusinessObjects.ItemBOM In returnList
				If item.ItemID = item.BomID Then
					item.InventoryUnitAmount = 1
				ElseIf returnedItem.ItemID = item.BomID Then
					item.InventoryUnitAmount = (item.InventoryUnitAmount / (Brinofen.Services.UnitService.GetConversion(item.BomInventoryUnit, item.InventoryUnit, transaction).Value * item.BomQty)) * returnedItem.InventoryUnitAmount
				End If
			Next
		Next


		Return returnList


	End Function

	''' <summary>
	'''     Gets a the cost and purchase price of the given sales item
	'''     and updates the cost and purchase price of all combos that are a part
	'''     of this sales iten
	''' </summary> 
	''' <param name="salesItemID"></param>
	''' <param name="transaction"></param>
	''' <remarks></remarks>
	Public Shared Sub UpdateComboCostsFromSaleItem(ByVal salesItemID As Long, Optional ByVal transaction As SqlTransaction = Nothing)
		Dim combos As DataSet = Nothing
		Dim totalCost As Double = 0.0
		combos = SalesItemComboService.ListBySalesItemID(salesItemID, transaction)

		' A sales item that is in no combo changes nothing.
		If combos IsNot Nothing AndAlso ServicesUtility.DataSetHasRows(combos) Then
			For Each combo As DataRow In combos.Tables(0).Rows
				' GetSalesItemCostsFromCombo resets totalCost to 0 first, so each combo starts
				' from zero. A combo with no cost rows is written back with a cost of 0.
				GetSalesItemCostsFromCombo(combo("ComboItemID"), totalCost, transaction)

				SalesItemService.UpdateCostFromItem(combo("ComboItemID"), totalCost, transaction)
			Next
		End If
	End Sub

	''' <summary>
	'''     Gets a the unit cost of the given sales item
	'''     and updates the scost field of the saleitem
	''' </summary> 
	''' <param name="salesItemID"></param>
	''' <param name="transaction"></param>
	''' <remarks></remarks>
	Public Shared Function UpdateSalesItemCostsFromRecipe(salesItemID As Long,
				Optional ByVal transaction As SqlTransaction = Nothing) As Boolean

		Dim foodCost As Double = 0.0
		Dim wasteCost As Double = 0.0
		Dim packagingCost As Double = 0.0
		Dim labourCost As Double = 0.0

		' The totals come back ByRef. UpdateCostFromRecipe takes labour before packaging,
		' which differs from the order used here.
		GetSalesItemCostsFromRecipe(salesItemID, foodCost, wasteCost, packagingCost, labourCost, transaction)

		SalesItemService.UpdateCostFromRecipe(salesItemID, foodCost, wasteCost, labourCost, packagingCost, transaction)

	End Function

	''' <summary>
	'''     Iterates over the sales item recipe and gets a the unit cost of the given sales item, 
	'''     and updates the scost field of the saleitemrecipe (we get the scost by calling sp qryItemPricesList_ByItemID, to see this query go to SalesItemRecipeProvider.vb, Private Function PopulateObject(ByVal reader As IDataReader) As SalesItemRecipe)
	''' </summary> 
	''' <param name="salesItemID"></param>
	''' <param name="transaction"></param>
	''' <remarks>If Sales Item ID is a recipe, this function iterates over the SalesItemRecipeSC using the saleItemID to satisfy the criteria to call sp qryMMSItemBOM_UpdateCostForSaleItem, to see this query go to SalesItemRecipeData.vb
	''' Gets the result returned by sp qryMMSItemBOM_UpdateCostForSaleItem "inventortCost" and we then pass the value to update the SalesItemRecipe object with the sales item cost scost equals inventory cost.</remarks>
	Public Shared Sub GetSalesItemCostsFromRecipe(ByVal salesItemID As Long, ByRef inventoryTotal As Double, ByRef wasteTotal As Double, ByRef packagingTotal As Double, ByRef labourTotal As Double, Optional ByVal transaction As SqlTransaction = Nothing)
		Dim itemBOMCosts As DataSet = Nothing
		' The totals are reset here, so whatever the caller passed in is ignored.
		inventoryTotal = 0.0
		wasteTotal = 0.0
		packagingTotal = 0.0
		labourTotal = 0.0

		'Originally this used a separate query than ListBySalesItemID, BUT it just added a where clause based on ServiceTypeID. 
		'I am instead using the other method with this one change
		itemBOMCosts = SalesItemRecipeService.ListBySalesItemIDComplex(salesItemID, transaction)

		If itemBOMCosts IsNot Nothing AndAlso ServicesUtility.DataSetHasRows(itemBOMCosts) Then
			For Each itemBom As DataRow In itemBOMCosts.Tables(0).Rows
				' Only rows with ServiceTypeID 9 are counted. Wages go to labour, Packaging to
				' packaging, and any other classification to inventory. Waste is added for
				' every counted row. Example: Inventory 2.00 plus an unclassified 0.50 gives
				' inventory 2.50. A DBNull in any of these columns throws.
				If CInt(itemBom("ServiceTypeID")) = 9 Then
					Select Case CStr(itemBom("Classification"))
						Case "Inventory"
							inventoryTotal += CDbl(itemBom("BaseCost"))
						Case "Packaging"
							packagingTotal += CDbl(itemBom("BaseCost"))
						Case "Wages"
							labourTotal += CDbl(itemBom("BaseCost"))
						Case Else
							inventoryTotal += CDbl(itemBom("BaseCost"))
					End Select
					wasteTotal += CDbl(itemBom("WasteCost"))
				End If
			Next
		End If

	End Sub

	''' <summary>
	'''     Iterates over the combo content and gets a the unit cost of the given combo,
	'''     and updates the scost field of the salesitemcombo (we get the scost by calling sp qryItemPricesList_ByItemID, to see this query go to SalesItemComboProvider.vb, Private Function PopulateObject(ByVal reader As IDataReader) As SalesItemCombo)
	''' </summary> 
	''' <param name="comboID"></param>
	''' <param name="transaction"></param>
	''' <remarks>If the combo ID contains sales items, this function iterates over the SalesItemCombo using the saleItemID to satisfy the criteria to call sp qryItemPricesList_ByItemID, to see this query go to SalesItemComboData.vb
	''' Gets the result returned by sp qryItemPricesList_ByItemID EntSalesUnitCost field and we then pass the value to update the SalesItemCombo object with the sales item cost scost equals SalesUnitCost (sp used: qryMMSCombo_UpdateCost).</remarks>
	Public Shared Sub GetSalesItemCostsFromCombo(ByVal comboID As Long, ByRef inventoryTotal As Double, Optional ByVal transaction As SqlTransaction = Nothing)
		Dim itemCosts As DataSet = Nothing
		inventoryTotal = 0.0
		itemCosts = Brinofen.Services.SalesItemService.GetSalesUnitCostByCombo(comboID, transaction)

		If itemCosts IsNot Nothing AndAlso ServicesUtility.DataSetHasRows(itemCosts) Then
			For Each itemCost As DataRow In itemCosts.Tables(0).Rows
				inventoryTotal = itemCosts.Tables(0).Rows(0)("SalesUnitCost")
			Next
		End If
	End Sub

	''' <summary>
	''' Update costs in the given BOM and all its associated products
	''' </summary>
	''' <param name="bomID"></param>
	''' <param name="transaction"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Private Shared Function ItemBOM_UpdateCost(ByVal bomID As Long, Optional ByVal transaction As SqlTransaction = Nothing) As Brinofen.BusinessObjects.SalesItemList
		Dim list As Brinofen.BusinessObjects.SalesItemList = Nothing

		Try
			' The reader returns the sales items whose costs depend on this BOM. UpdateCost
			' uses this list to drive the recipe and combo updates.
			Using reader As IDataReader = Brinofen.Data.ItemData.qryMMSItemBOM_UpdateCost_Reader(bomID, transaction)
				list = New Brinofen.BusinessObjects.SalesItemList(reader)

			End Using
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then
				Throw
			End If
		End Try
		Return list
	End Function

	''' <summary>
	''' Removes BOM related cache used in inventory management
	''' BOM cache, inventory movement cache and item with topping cache.
	''' </summary>
	''' <remarks>CORE-5783 CACHE REMOVAL</remarks>
	Private Shared Sub RemoveItemCache()
		' These three caches all hold BOM-derived data and are cleared together. Clearing only
		' one would leave the others stale after a write.
		ServiceCache.RemoveInventoryMovementItemCache()
		ServiceCache.RemoveBomCache()
		ServiceCache.RemoveItemToppingCount()
	End Sub

#End Region

End Class
