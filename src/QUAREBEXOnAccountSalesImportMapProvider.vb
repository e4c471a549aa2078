' Builds QUAREBEX on-account sales import records from a fourteen-column layout and fills each
' record's EntityID from its LOCATION_NUM. It also clears the on-account sales import tables when
' an import run is initialised.
Imports Brinofen.QUAREBEX.BusinessObjects
Imports Brinofen.BusinessObjects
Imports Brinofen.Common
Imports Brinofen.Data
Imports System.Data.Common
Imports System.Data.SqlClient
Imports Brinofen.QUAREBEX.Data.Interfaces
Imports RENVATEC.Utilities

Public Class QUAREBEXOnAccountSalesImportMapProvider
    Inherits ImportMapBaseProvider

    Public Overrides Function CreateEmptyRecord() As BusinessObjects.IImportable
        Return New QUAREBEXOnAccountSalesImport()
    End Function

    Public Overrides Function CreateRecord(dictionary As System.Collections.IDictionary) As BusinessObjects.IImportable
        Dim newRecord As New QUAREBEXOnAccountSalesImport(dictionary)
        PopulateRecordInternals(newRecord)
        Return newRecord
    End Function

    Public Overrides Sub InitialisePositionMapping(mapping As System.Collections.Generic.Dictionary(Of String, Integer))
        ' Clearing first means repeated calls leave exactly these fourteen entries, indexed 0 to
        ' 13.
        mapping.Clear()
        mapping.Add("LOCATION_NUM", 0)
        mapping.Add("TRANSACTION_ID", 1)
        mapping.Add("CUSTOMER_ID", 2)
        mapping.Add("CUSTOMER_NAME", 3)
        mapping.Add("CASHIER_NAME", 4)
        mapping.Add("SHIFT", 5)
        mapping.Add("BUSINESS_DATE", 6)
        mapping.Add("INVOICE_NUM", 7)
        mapping.Add("SALE_AMT", 8)
        mapping.Add("SALES_TAX", 9)
        mapping.Add("ALLOCATED", 10)
        mapping.Add("UNCOLLECTIBLE", 11)
        mapping.Add("OUTSIDE_SALE_TYPE", 12)
        mapping.Add("TAXEXEMPT_SALE_TYPE", 13)
    End Sub

    Private Sub PopulateRecordInternals(ByVal importRecord As BusinessObjects.IImportable)
        Dim impSales As QUAREBEXOnAccountSalesImport = importRecord
        ' This runs inside CreateRecord, so every record built there already has its EntityID.
        impSales.EntityID = EntityService.GetEntityIDByStoreNumber(impSales.LOCATION_NUM)
    End Sub

    Public Overrides Sub InitialiseImportProcess()
        ' The repository is resolved from the IoC container here, and the sales import provider
        ' resolves its own instance for each record.
        Dim onAccountSalesImportRepository As ICFAOnAccountSalesImportRepository = IoC.Resolve(Of ICFAOnAccountSalesImportRepository)
        onAccountSalesImportRepository.ClearImportTables()
    End Sub

End Class
