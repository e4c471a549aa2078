Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.Inventory.BusinessObjects
Imports Brinofen.Services.Inventory.Data.Interfaces

Namespace Global.Brinofen.Data

    Partial Public Class ItemRepository
        Implements IItemRepository

        ''' <summary>
        ''' Using disposes the reader even though Return sits inside the block. ReadObject finishes
        ''' mapping first, and the reader is disposed before the Item reaches the caller.
        ''' </summary>
        Public Function GetItemByItemID(ByVal itemID As Long) As Item Implements IItemRepository.GetItemByItemID
            Using reader As IDataReader = DataUtility.ExecuteReader("Item_GetItemByItemID", RepositoryMapper.Parameters("itemID", itemID))
                Return RepositoryMapper.ReadObject(Of Item)(reader)
            End Using
        End Function
    End Class

End Namespace
