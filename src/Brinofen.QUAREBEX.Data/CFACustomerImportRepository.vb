Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.QUAREBEX.BusinessObjects
Imports Brinofen.Data
Imports Brinofen.QUAREBEX.Data.Interfaces

Namespace Global.Brinofen.QUAREBEX.Data

    Partial Public Class CFACustomerImportRepository
        Implements ICFACustomerImportRepository

        Public Sub ClearImportTables() Implements ICFACustomerImportRepository.ClearImportTables
            ' Runs the clearing procedure with an empty parameter array and no transaction.
            DataUtility.ExecuteNonQuery("CFACustomerImport_ClearImportTables", New SqlParameter() {})
        End Sub

        Public Sub ImportCustomer(ByVal impCus As QUAREBEXCustomerImport) Implements ICFACustomerImportRepository.ImportCustomer
            ' Hands the whole record to RepositoryMapper.Parameters under the single name impCus,
            ' rather than field by field.
            DataUtility.ExecuteNonQuery("CFACustomerImport_ImportCustomer", RepositoryMapper.Parameters("impCus", impCus))
        End Sub
    End Class

End Namespace
