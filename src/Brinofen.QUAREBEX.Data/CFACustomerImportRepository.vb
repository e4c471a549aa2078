Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.QUAREBEX.BusinessObjects
Imports Brinofen.Data

Namespace Global.Brinofen.QUAREBEX.Data

    Partial Public Class CFACustomerImportRepository
        Implements Brinofen.QUAREBEX.Data.Interfaces.ICFACustomerImportRepository

        Public Sub ClearImportTables() Implements Brinofen.QUAREBEX.Data.Interfaces.ICFACustomerImportRepository.ClearImportTables
            DataUtility.ExecuteNonQuery("CFACustomerImport_ClearImportTables", New SqlParameter() {})
        End Sub

        Public Sub ImportCustomer(ByVal impCus As QUAREBEXCustomerImport) Implements Brinofen.QUAREBEX.Data.Interfaces.ICFACustomerImportRepository.ImportCustomer
            DataUtility.ExecuteNonQuery("CFACustomerImport_ImportCustomer", RepositoryMapper.Parameters("impCus", impCus))
        End Sub
    End Class

End Namespace
