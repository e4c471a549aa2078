Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.QUAREBEX.BusinessObjects
Imports Brinofen.Data
Imports Brinofen.QUAREBEX.Data.Interfaces

Namespace Global.Brinofen.QUAREBEX.Data

    Partial Public Class CFAOnAccountSalesImportRepository
        Implements ICFAOnAccountSalesImportRepository

        Public Sub ClearImportTables() Implements ICFAOnAccountSalesImportRepository.ClearImportTables
            ' Takes no parameters and no transaction, so the clearing procedure runs on its own.
            DataUtility.ExecuteNonQuery("CFAOnAccountSalesImport_ClearImportTables", New SqlParameter() {})
        End Sub

        Public Sub ImportOnAccountSale(ByVal impSales As QUAREBEXOnAccountSalesImport) Implements ICFAOnAccountSalesImportRepository.ImportOnAccountSale
            ' Passes the whole sales record under the single name impSales, in the same way as the
            ' customer import.
            DataUtility.ExecuteNonQuery("CFAOnAccountSalesImport_ImportOnAccountSale", RepositoryMapper.Parameters("impSales", impSales))
        End Sub

        Public Sub InsertOnAccountSaleWithCustomerBalanceEvents() Implements ICFAOnAccountSalesImportRepository.InsertOnAccountSaleWithCustomerBalanceEvents
            ' Takes no parameters, so any rows this procedure uses come from the database rather
            ' than from this call.
            DataUtility.ExecuteNonQuery("CFAOnAccountSalesImport_InsertOnAccountSaleWithCustomerBalanceEvents", New SqlParameter() {})
        End Sub
    End Class

End Namespace
