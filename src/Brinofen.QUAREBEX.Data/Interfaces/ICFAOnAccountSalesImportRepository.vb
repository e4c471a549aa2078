Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.QUAREBEX.BusinessObjects

Namespace Global.Brinofen.QUAREBEX.Data.Interfaces

    ''' <summary>
    ''' No member takes a transaction or returns a value; ImportOnAccountSale takes one import
    ''' record per call.
    ''' </summary>
    Public Interface ICFAOnAccountSalesImportRepository
        Sub ClearImportTables()
        Sub ImportOnAccountSale(ByVal impSales As QUAREBEXOnAccountSalesImport)
        Sub InsertOnAccountSaleWithCustomerBalanceEvents()
    End Interface

End Namespace
