Namespace Global.Brinofen.Inventory.Services.Interfaces
    Public Interface IEntityItemClassService
        ''' <summary>
        ''' Takes a required SqlTransaction, with no overload that runs without one, and returns a
        ''' Decimal.
        ''' </summary>
        Function UpdateEntityItemClassCost(entityId As Long, itemClassId As Long, transaction As SqlClient.SqlTransaction) As Decimal
    End Interface
End Namespace
