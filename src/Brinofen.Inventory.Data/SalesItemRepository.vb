Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Inventory
Imports Brinofen.BusinessObjects.Sales
Imports Brinofen.Data
Imports Brinofen.Inventory.Data.Interfaces

Namespace Global.Brinofen.Inventory.Data

    Partial Public Class SalesItemRepository
        Implements ISalesItemRepository

        ''' <summary>
        ''' Runs SalesItem_UpdateWaste with an empty parameter array and discards the affected-row
        ''' count, so the method reports nothing back to its caller.
        ''' </summary>
        Public Sub UpdateWaste() Implements ISalesItemRepository.UpdateWaste
            DataUtility.ExecuteNonQuery("SalesItem_UpdateWaste", New SqlParameter() {})
        End Sub
    End Class

End Namespace
