Namespace Global.Brinofen.Inventory.Services.Interfaces
    Public Interface ITransactionStockCountLocationDetailService
        ''' <summary>
        ''' Takes a list of entity ids and a list of item ids in one call.
        ''' </summary>
        Sub InsertNewItemsIntoOpenCounts(entityIds As List(Of Long), itemIds As List(Of Long))
    End Interface
End Namespace
