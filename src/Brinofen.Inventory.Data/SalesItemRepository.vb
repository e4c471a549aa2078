Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Inventory
Imports Brinofen.BusinessObjects.Sales
Imports Brinofen.Data

Namespace Global.Brinofen.Inventory.Data

    Partial Public Class SalesItemRepository
        Implements Brinofen.Inventory.Data.Interfaces.ISalesItemRepository

        Public Sub UpdateWaste() Implements Brinofen.Inventory.Data.Interfaces.ISalesItemRepository.UpdateWaste
            DataUtility.ExecuteNonQuery("SalesItem_UpdateWaste", New SqlParameter() {})
        End Sub
    End Class

End Namespace
