Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports Brinofen.Inventory.BusinessObjects
Imports Brinofen.Inventory.Services.Interfaces

''' <summary>
''' Works the inventory queue messages: recalculates an item's stock balance from the adjust
''' date on (the daily balances too), and keeps apply dates inside their business day.
''' </summary>
Public Class InventoryProcessService
    Implements IInventoryProcessService

    ''' <summary>Recalculates the item's running on hand from adjustDate; adjustCountVariance also recalculates the variance of counts after it.</summary>
    Public Sub ProcessInventoryMessage(ByVal entityId As Long, ByVal itemId As Long, ByVal adjustDate As Date, ByVal adjustType As InventoryAdjustType, ByVal adjustCountVariance As Boolean) Implements IInventoryProcessService.ProcessInventoryMessage
        InventoryData.qryMMSInventory_AdjustItemBalance(entityId, itemId, adjustDate, CInt(adjustType), adjustCountVariance)
    End Sub

    Public Sub ProcessInventoryDailyMessage(ByVal entityId As Long, ByVal itemId As Long, ByVal adjustDate As Date, ByVal adjustType As InventoryAdjustType) Implements IInventoryProcessService.ProcessInventoryDailyMessage
        InventoryData.qryMMSInventory_AdjustDailyStockBalance(entityId, itemId, adjustDate.Date, CInt(adjustType), False)
    End Sub

    ''' <summary>For every item of the store; dataInitialization builds the daily balances from scratch.</summary>
    Public Sub ProcessInventoryDailyMessage(ByVal entityId As Long, ByVal adjustDate As Date, ByVal adjustType As InventoryAdjustType, ByVal dataInitialization As Boolean) Implements IInventoryProcessService.ProcessInventoryDailyMessage
        InventoryData.qryMMSInventory_AdjustDailyStockBalance(entityId, Nothing, adjustDate.Date, CInt(adjustType), dataInitialization)
    End Sub

    ''' <summary>Moves the store's inventory transactions dated outside the business day's hours onto its edges.</summary>
    Public Sub UpdateAllApplyDatesToInsideBusinessDayFor(ByVal entityId As Long, ByVal businessDay As Date) Implements IInventoryProcessService.UpdateAllApplyDatesToInsideBusinessDayFor
        Dim earliest = CorrectBusinessDayReturnMinDateToCorrect(entityId, businessDay)
        If earliest.HasValue Then
            ProcessInventoryDailyMessage(entityId, earliest.Value, InventoryAdjustType.EndOfDay, False)
        End If
    End Sub

    ''' <summary>Corrects the apply dates of the business day; returns the earliest date changed, or Nothing when none was.</summary>
    Public Function CorrectBusinessDayReturnMinDateToCorrect(ByVal entityId As Long, ByVal businessDay As Date) As Date? Implements IInventoryProcessService.CorrectBusinessDayReturnMinDateToCorrect
        Dim earliest = InventoryData.qryMMSInventory_CorrectBusinessDayApplyDates_Scalar(entityId, businessDay.Date)
        Return If(earliest Is Nothing OrElse IsDBNull(earliest), CType(Nothing, Date?), CDate(earliest))
    End Function
End Class

''' <summary>Works the stock count queue messages: re-applies the item's counts from the date on.</summary>
Public Class StockCountProcessService
    Implements IStockCountProcessService

    Public Sub ProcessStockCountMessage(ByVal entityId As Long, ByVal itemId As Long, ByVal adjustDate As Date, ByVal processType As StockCountProcessType) Implements IStockCountProcessService.ProcessStockCountMessage
        InventoryData.qryMMSInventory_ProcessStockCount(entityId, itemId, adjustDate, CInt(processType))
    End Sub
End Class

''' <summary>
''' Keeps the sales item to inventory item quantities (recipes exploded to inventory units)
''' current after recipe changes.
''' </summary>
Public Class SalesItemInventoryItemQuantityService
    Implements ISalesItemInventoryItemQuantityService

    ''' <summary>Recalculates every sales item whose recipe uses the item.</summary>
    Public Sub SendMessagesForItem(ByVal itemId As Long) Implements ISalesItemInventoryItemQuantityService.SendMessagesForItem
        InventoryData.qryMMSSalesItemInventoryItemQuantity_Recalculate(Nothing, itemId, Nothing)
    End Sub

    Public Sub SendSingleMessage(ByVal salesItemId As Long) Implements ISalesItemInventoryItemQuantityService.SendSingleMessage
        InventoryData.qryMMSSalesItemInventoryItemQuantity_Recalculate(salesItemId, Nothing, Nothing)
    End Sub

    Public Sub SendMessageForItemAndStore(ByVal itemId As Long, ByVal entityId As Long) Implements ISalesItemInventoryItemQuantityService.SendMessageForItemAndStore
        InventoryData.qryMMSSalesItemInventoryItemQuantity_Recalculate(Nothing, itemId, entityId)
    End Sub

    Public Sub ClearCalculationCache() Implements ISalesItemInventoryItemQuantityService.ClearCalculationCache
        ServiceCache.RemoveSalesItemInventoryItemQuantityCalculationData()
    End Sub
End Class

''' <summary>An inventory item with its product cost classification, for the item master import.</summary>
Public Class InventoryItemService
    Implements IInventoryItemService

    Public Function GetById(ByVal itemId As Long) As Object Implements IInventoryItemService.GetById
        Using reader As IDataReader = InventoryData.qryMMSInventoryItem_GetByIDWithCostClassification_Reader(itemId)
            If Not reader.Read() Then Return Nothing
            Dim item As New InventoryItem With {.ItemID = itemId}
            Dim classification As String = RENVATEC.Utilities.MxDataUtility.TryGetValueFromReader(Of String)(reader, "ProductCostClassification", Nothing)
            If Not String.IsNullOrEmpty(classification) Then
                item.InventoryItemProductCostClassification = New InventoryItemProductCostClassification With {.InventoryItem = item, .ProductCostClassification = New ProductCostClassification With {.Name = classification}}
            End If
            Return item
        End Using
    End Function

    ''' <summary>Saves the item's product cost classification link (none when it was removed).</summary>
    Public Sub Save(ByVal inventoryItem As Object) Implements IInventoryItemService.Save
        Dim link = inventoryItem.InventoryItemProductCostClassification
        InventoryData.qryMMSInventoryItem_SaveCostClassification(inventoryItem.ItemID, If(link Is Nothing OrElse link.ProductCostClassification Is Nothing, Nothing, link.ProductCostClassification.Name))
    End Sub
End Class
