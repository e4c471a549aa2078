Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Inventory
Imports Brinofen.BusinessObjects.Sales

Namespace Global.Brinofen.Inventory.Data.Interfaces

    Public Interface ISalesItemRepository
        ''' <summary>
        ''' Takes no arguments, so the implementation decides on its own which rows the waste update
        ''' touches.
        ''' </summary>
        Sub UpdateWaste()
    End Interface

End Namespace
