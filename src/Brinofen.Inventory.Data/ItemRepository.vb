Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.Inventory.BusinessObjects
Imports Brinofen.Data

Namespace Global.Brinofen.Inventory.Data

    Partial Public Class ItemRepository
        Implements Brinofen.Inventory.Data.Interfaces.IItemRepository

        Public Function GetItemByItemID(ByVal itemID As Long) As Item Implements Brinofen.Inventory.Data.Interfaces.IItemRepository.GetItemByItemID
            Using reader As IDataReader = DataUtility.ExecuteReader("Item_GetItemByItemID", RepositoryMapper.Parameters("itemID", itemID))
                Return RepositoryMapper.ReadObject(Of Item)(reader)
            End Using
        End Function
    End Class

End Namespace
