' Builds the inventory item object for one sold item. It looks up the item's polling record and
' picks an implementation from the item type stored there. The two shorter overloads fill in
' defaults and forward to the full overload, so every call reaches the same decision path. That
' path logs and returns Nothing when the record or its type is missing, and fills in the business
' day when none is given. It then lets applied modifier rules replace the item, and otherwise
' builds a regular or bill-of-materials item whose quantity is scaled by the sales unit amount.
Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.InventoryMovement
Imports Item = Brinofen.BusinessObjects.InventoryMovement.Item
Imports EntityItem = Brinofen.BusinessObjects.InventoryMovement.EntityItem
Imports Brinofen.Inventory.BusinessObjects
Imports RENVATEC.Utilities
Imports Brinofen.Services.Interfaces.Inventory.InventoryItems

Public Class InventoryItemFactory
   ''' <summary>
   ''' Enum.Parse matches these member names case-insensitively against the item type text from the
   ''' polling record.
   ''' </summary>
   Private Enum InventoryItemType
      Regular
      BOM
   End Enum

   ''' <summary>
   ''' Passes Nothing as the business day, so the full overload resolves it from the transaction
   ''' time. The entity item and the yield-correction flag stay at their defaults of Nothing and
   ''' True.
   ''' </summary>
   Public Shared Function CreateInventoryItem(ByVal entityId As Long, ByVal itemId As Long, ByVal transactionDate As Date, _
                                              ByVal period As MxPeriod, ByVal salesQuantity As Double, ByVal salesValue As Decimal, _
                                              ByVal salesUnit As String, ByVal zoneID As Integer, ByVal serviceTypeID As Integer, _
                                              Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) _
                                              As Services.Interfaces.Inventory.InventoryItems.IInventoryItem

      Return CreateInventoryItem(entityId, itemId, transactionDate, period, salesQuantity, salesValue, salesUnit, zoneID, serviceTypeID, Nothing, transaction)
   End Function

   ''' <summary>
   ''' Forwards with a sales unit amount of 1, so the quantity is used unscaled. It also passes no
   ''' modifier rules, no break-set list and a topping count of 0, so the modifier replacement step
   ''' is always skipped.
   ''' </summary>
   Public Shared Function CreateInventoryItem(ByVal entityId As Long, ByVal itemId As Long, ByVal transactionDate As Date, _
                                              ByVal period As MxPeriod, ByVal salesQuantity As Double, ByVal salesValue As Decimal, _
                                              ByVal salesUnit As String, ByVal zoneID As Integer, ByVal serviceTypeID As Integer, _
                                              ByVal businessDay As Date?, _
                                              Optional ByVal transaction As SqlClient.SqlTransaction = Nothing, _
                                              Optional ByVal entityItem As EntityItem = Nothing, _
                                              Optional ByVal adjustForYieldCorrectionFactor As Boolean = True) _
                                              As Services.Interfaces.Inventory.InventoryItems.IInventoryItem

      Return CreateInventoryItem(entityId, itemId, transactionDate, period, salesQuantity, 1, salesValue, salesUnit, zoneID, serviceTypeID, businessDay, Nothing, Nothing, transaction, entityItem, Nothing, 0, adjustForYieldCorrectionFactor)
   End Function

   ''' <summary>
   ''' Every overload ends here. It returns Nothing when the item record or its type cannot be used,
   ''' so callers must allow for a Nothing result.
   ''' </summary>
   Public Shared Function CreateInventoryItem(ByVal entityId As Long, ByVal itemId As Long, ByVal transactionDate As Date, _
                                              ByVal period As MxPeriod, ByVal salesQuantity As Double, ByVal salesUnitAmount As Double, ByVal salesValue As Decimal, _
                                              ByVal salesUnit As String, ByVal zoneID As Integer, ByVal serviceTypeID As Integer, _
                                              ByVal businessDay As Date?, ByVal modifierRuleList As List(Of ModifierRule), ByVal modifierUsage As ModifierUsage, _
                                              Optional ByVal transaction As SqlClient.SqlTransaction = Nothing, _
                                              Optional ByVal entityItem As EntityItem = Nothing, _
                                              Optional ByVal breakSetItemList As ItemToppingList = Nothing, _
                                              Optional ByVal totalToppingCount As Integer = 0,
                                              Optional ByVal adjustForYieldCorrectionFactor As Boolean = True) _
                                              As Services.Interfaces.Inventory.InventoryItems.IInventoryItem

      Dim retItem As Services.Interfaces.Inventory.InventoryItems.IInventoryItem
      Dim invItem As Services.Interfaces.Inventory.InventoryItems.IInventoryItem = Nothing
      ' The polling record supplies the item type, inventory unit and update method that decide
      ' which object is built and how.
      Dim invPolling As Item = ItemService.GetPollingInfo(itemId, transaction)
      If invPolling Is Nothing Then
         MxLogger.LogError(MxLogger.LogCategory.ServerError, MxLogger.EventId.Invoicing, 0, "InventoryItemFactory: CreateInventoryItem", Nothing, "EntityID: {0} Date: {1:yyyy-MMM-dd HH:mm:ss} No record in tbItem ItemID: {2}", entityId, transactionDate, itemId)
          retItem = Nothing
      ElseIf String.IsNullOrEmpty(invPolling.ItemType) Then
         MxLogger.LogError(MxLogger.LogCategory.ServerError, MxLogger.EventId.Invoicing, 0, "InventoryItemFactory: CreateInventoryItem", Nothing, "EntityID: {0} Date: {1:yyyy-MMM-dd HH:mm:ss} No ItemType ItemID: {2}", entityId, transactionDate, itemId)
          retItem = Nothing
      Else
         ' Filled in here so that both the modifier path and the constructors below can read
         ' businessDay.Value. A day supplied by the caller is used as is.
         If Not businessDay.HasValue Then
            businessDay = MXDayService.GetCalendarDayForTradingTime(entityId, transactionDate, transaction)
         End If

         ' ModifierReplacements receives the quantity and the unit amount separately, while the
         ' constructors below receive their product.
         If Not modifierRuleList Is Nothing AndAlso modifierRuleList.Count > 0 Then

            Dim reps As New ModifierReplacements(entityId, itemId, transactionDate, period, _
                                                 salesQuantity, salesUnitAmount, salesValue, _
                                                 salesUnit, _
                                                 invPolling.InventoryUnit, invPolling.ItemType.ToString(), _
                                                 zoneID, serviceTypeID, _
                                                 businessDay.Value, _
                                                 modifierRuleList, modifierUsage, _
                                                 transaction)
            ' When no modifier was applied, control falls through and the item is built from its
            ' own type. The rule list is still handed on to a bill of materials.
            If reps.AppliedModifiers Then
               retItem = reps
               Return retItem
            End If
         End If

         ' Enum.Parse throws for text that is neither a member name nor a number, so such a type
         ' raises an exception instead of reaching Case Else. Numeric text such as "7" parses to
         ' an undefined value and is logged there.
         Select Case CType([Enum].Parse(GetType(InventoryItemType), invPolling.ItemType, True), InventoryItemType)

            Case InventoryItemType.Regular
               ' Quantity is expressed in sold units before construction: 3 sold at a unit amount
               ' of 2 is passed as 6.
               invItem = New RegularInventoryItem(entityId, itemId, transactionDate, period, salesQuantity * salesUnitAmount, salesValue, salesUnit, _
                                                  invPolling.InventoryUnit, businessDay.Value, transaction, entityItem)
            Case InventoryItemType.BOM
               invItem = New BillOfMaterials(entityId, itemId, transactionDate, period, salesQuantity * salesUnitAmount, salesValue, salesUnit, invPolling.InventoryUnit, invPolling.InventoryUpdateMethod, _
                                             invPolling.ItemType.ToString(), zoneID, serviceTypeID, businessDay.Value, adjustForYieldCorrectionFactor, modifierRuleList, modifierUsage, transaction, entityItem, breakSetItemList, totalToppingCount)
            ' Exit Function returns the function's implicit result, which is Nothing, the same
            ' value retItem holds.
            Case Else
               MxLogger.LogError(MxLogger.LogCategory.ServerError, MxLogger.EventId.Invoicing, 0, "InventoryItemFactory: CreateInventoryItem", Nothing, "EntityID: {0} Date: {1:yyyy-MMM-dd HH:mm:ss} Invalid ItemType ItemID: {2}, Type: {3}", entityId, transactionDate, itemId, invPolling.ItemType)
               retItem = Nothing
               Exit Function
         End Select
         retItem = invItem
      End If
      Return retItem
   End Function
End Class
