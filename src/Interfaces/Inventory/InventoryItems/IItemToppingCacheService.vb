Imports Brinofen.BusinessObjects
Imports Brinofen.Common
Imports Brinofen.Common.Interfaces
Imports Brinofen.Inventory.BusinessObjects
Imports Brinofen.Inventory.Services.Interfaces

Namespace Interfaces.Inventory.InventoryItems
    Public Interface IItemToppingCacheService
        Function GetItemToppingListByBreakSetId(breakSetId As Integer, Optional trans As SqlClient.SqlTransaction = Nothing) As ItemToppingList
        ''' <summary>
        ''' The caller passes getToppingCountFunc, a function from a TransactionSalesItem and
        ''' SqlTransaction to an Integer, which an implementation can call to get the count; trans
        ''' is required.
        ''' </summary>
        Function GetItemToppingCount(tsi As TransactionSalesItem, getToppingCountFunc As Func(Of TransactionSalesItem, SqlClient.SqlTransaction, Integer), trans As SqlClient.SqlTransaction) As Integer
    End Interface
End Namespace
