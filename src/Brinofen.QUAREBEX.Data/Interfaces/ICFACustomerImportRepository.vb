Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.QUAREBEX.BusinessObjects

Namespace Global.Brinofen.QUAREBEX.Data.Interfaces

    ''' <summary>
    ''' CFACustomerImportRepository implements this, mapping each member to one stored procedure.
    ''' </summary>
    Public Interface ICFACustomerImportRepository
        Sub ClearImportTables()
        Sub ImportCustomer(ByVal impCus As QUAREBEXCustomerImport)
    End Interface

End Namespace
