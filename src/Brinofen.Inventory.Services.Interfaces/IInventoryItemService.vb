Namespace Global.Brinofen.Inventory.Services.Interfaces
    Public Interface IInventoryItemService
        ''' <summary>
        ''' GetById and Save use Object, so callers must cast the item themselves.
        ''' </summary>
        Function GetById(itemId As Long) As Object
        Sub Save(inventoryItem As Object)
    End Interface
End Namespace
