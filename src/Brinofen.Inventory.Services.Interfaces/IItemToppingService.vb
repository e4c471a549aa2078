Imports Brinofen.Inventory.BusinessObjects

Namespace Global.Brinofen.Inventory.Services.Interfaces
    Public Interface IItemToppingService
        ''' <summary>
        ''' The transaction is optional and defaults to Nothing; the result is an ItemToppingList,
        ''' which can also be built from a data reader.
        ''' </summary>
        Function GetByBreakSetID(breakSetId As Integer, Optional transaction As SqlClient.SqlTransaction = Nothing) As ItemToppingList
    End Interface
End Namespace
