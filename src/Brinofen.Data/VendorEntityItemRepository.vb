Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects

Namespace Global.Brinofen.Data

    Partial Public Class VendorEntityItemRepository
        Implements IVendorEntityItemRepository

        ''' <summary>
        ''' Saves replacedVEI through VendorEntityItem_Save using mapped parameters. No transaction
        ''' is passed, and the count from ExecuteNonQuery is discarded.
        ''' </summary>
        Public Sub Save(ByVal replacedVEI As VendorEntityItem) Implements IVendorEntityItemRepository.Save
            DataUtility.ExecuteNonQuery("VendorEntityItem_Save", RepositoryMapper.Parameters("replacedVEI", replacedVEI))
        End Sub
    End Class

End Namespace
