Namespace Global.Brinofen.Inventory.Services.Interfaces
    Public Interface ISalesItemInventoryItemQuantityService
        Sub SendMessagesForItem(itemId As Long)
        Sub SendSingleMessage(salesItemId As Long)
        Sub SendMessageForItemAndStore(itemId As Long, entityId As Long)
        ''' <summary>
        ''' Has no parameters, unlike the send methods, which each target an item, a sales item, or
        ''' an item and a store.
        ''' </summary>
        Sub ClearCalculationCache()
    End Interface
End Namespace
