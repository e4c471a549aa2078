Namespace Interfaces
    Public Interface IEntitySalesItemService
        ''' <summary>
        ''' Returns the Decimal cost of one sales item at one store.
        ''' </summary>
        Function GetEntitySalesItemCost(entityId As Long, salesItemId As Long) As Decimal
    End Interface
End Namespace
