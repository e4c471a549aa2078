Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.Inventory.BusinessObjects

Namespace Inventory.Data.Interfaces

    Public Interface IItemRepository
        ''' <summary>
        ''' Takes a Long item id and returns one Item; no transaction parameter is offered.
        ''' </summary>
        Function GetItemByItemID(ByVal itemID As Long) As Item
    End Interface

End Namespace
