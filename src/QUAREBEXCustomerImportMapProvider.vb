' Builds QUAREBEX customer import records from a field dictionary and fills each record's EntityID
' by looking up its LOCATION_NUM. It also clears the customer import tables when an import run is
' initialised. InitialisePositionMapping fixes the column order of the fifteen fields.
Imports Brinofen.QUAREBEX.BusinessObjects
Imports Brinofen.BusinessObjects
Imports Brinofen.Common
Imports Brinofen.Data
Imports System.Data.Common
Imports System.Data.SqlClient
Imports Brinofen.QUAREBEX.Data.Interfaces
Imports RENVATEC.Utilities

Public Class QUAREBEXCustomerImportMapProvider
    Inherits ImportMapBaseProvider

    Public Overrides Function CreateEmptyRecord() As BusinessObjects.IImportable
        Return New QUAREBEXCustomerImport()
    End Function

    Public Overrides Function CreateRecord(dictionary As System.Collections.IDictionary) As BusinessObjects.IImportable
        Dim newRecord As New QUAREBEXCustomerImport(dictionary)
        PopulateRecordInternals(newRecord)
        Return newRecord
    End Function

    Public Overrides Sub InitialisePositionMapping(mapping As System.Collections.Generic.Dictionary(Of String, Integer))
        ' Clearing first means repeated calls leave exactly these fifteen entries, indexed 0 to
        ' 14.
        mapping.Clear()
        mapping.Add("LOCATION_NUM", 0)
        mapping.Add("CUSTOMER_ID", 1)
        mapping.Add("CUSTOMER_NAME", 2)
        mapping.Add("CONTACT_NAME", 3)
        mapping.Add("PHONE", 4)
        mapping.Add("CELL_PHONE", 5)
        mapping.Add("BILL_TO_ADDRESS_1", 6)
        mapping.Add("BILL_TO_ADDRESS_2", 7)
        mapping.Add("BILL_TO_CITY", 8)
        mapping.Add("BILL_TO_STATE", 9)
        mapping.Add("BILL_TO_ZIP_CODE", 10)
        mapping.Add("FAX", 11)
        mapping.Add("EMAIL_ADDRESS", 12)
        mapping.Add("STATUS_CODE", 13)
        mapping.Add("CUSTOMER_NOTE", 14)
    End Sub

    Private Sub PopulateRecordInternals(ByVal importRecord As BusinessObjects.IImportable)
        Dim impCus As QUAREBEXCustomerImport = importRecord
        ' The store number lookup runs once per record as it is created, so every record from
        ' CreateRecord already has its EntityID set.
        impCus.EntityID = EntityService.GetEntityIDByStoreNumber(impCus.LOCATION_NUM)
    End Sub

    Public Overrides Sub InitialiseImportProcess()
        ' The repository is resolved from the IoC container on each call rather than held in a
        ' field.
        Dim quarebexCustomerImportRepository As ICFACustomerImportRepository = IoC.Resolve(Of ICFACustomerImportRepository)
        quarebexCustomerImportRepository.ClearImportTables()
    End Sub

End Class
