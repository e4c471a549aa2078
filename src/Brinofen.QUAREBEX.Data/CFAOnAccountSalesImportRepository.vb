Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.QUAREBEX.BusinessObjects
Imports Brinofen.Data

Namespace Global.Brinofen.QUAREBEX.Data

    Partial Public Class CFAOnAccountSalesImportRepository
        Implements Brinofen.QUAREBEX.Data.Interfaces.ICFAOnAccountSalesImportRepository

        Public Sub ClearImportTables() Implements Brinofen.QUAREBEX.Data.Interfaces.ICFAOnAccountSalesImportRepository.ClearImportTables
            DataUtility.ExecuteNonQuery("CFAOnAccountSalesImport_ClearImportTables", New SqlParameter() {})
        End Sub

        Public Sub ImportOnAccountSale(ByVal impSales As QUAREBEXOnAccountSalesImport) Implements Brinofen.QUAREBEX.Data.Interfaces.ICFAOnAccountSalesImportRepository.ImportOnAccountSale
            DataUtility.ExecuteNonQuery("CFAOnAccountSalesImport_ImportOnAccountSale", RepositoryMapper.Parameters("impSales", impSales))
        End Sub

        Public Sub InsertOnAccountSaleWithCustomerBalanceEvents() Implements Brinofen.QUAREBEX.Data.Interfaces.ICFAOnAccountSalesImportRepository.InsertOnAccountSaleWithCustomerBalanceEvents
            DataUtility.ExecuteNonQuery("CFAOnAccountSalesImport_InsertOnAccountSaleWithCustomerBalanceEvents", New SqlParameter() {})
        End Sub
    End Class

End Namespace
