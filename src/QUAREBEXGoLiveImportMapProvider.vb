' Builds QUAREBEX go-live import records from a two-column layout, with LOCATION_NUM at index 0
' and CHANGE_AMT at index 1. Each record's EntityID is filled from its store number as the record
' is created.
Imports Brinofen.QUAREBEX.BusinessObjects
Imports Brinofen.BusinessObjects
Imports Brinofen.Common
Imports Brinofen.Data
Imports System.Data.Common
Imports System.Data.SqlClient
Imports Brinofen.QUAREBEX.Data.Interfaces
Imports RENVATEC.Utilities

Public Class QUAREBEXGoLiveImportMapProvider
    Inherits ImportMapBaseProvider

    Public Overrides Function CreateEmptyRecord() As BusinessObjects.IImportable
        Return New QUAREBEXGoLiveImport()
    End Function

    Public Overrides Function CreateRecord(dictionary As System.Collections.IDictionary) As BusinessObjects.IImportable
        Dim newRecord As New QUAREBEXGoLiveImport(dictionary)
        ' EntityID is resolved before the record is returned. The go-live provider's Import passes
        ' that value on as the store to update.
        PopulateRecordInternals(newRecord)
        Return newRecord
    End Function

    Public Overrides Sub InitialisePositionMapping(mapping As System.Collections.Generic.Dictionary(Of String, Integer))
        mapping.Clear()
        mapping.Add("LOCATION_NUM", 0)
        mapping.Add("CHANGE_AMT", 1)

    End Sub

    Private Sub PopulateRecordInternals(ByVal importRecord As BusinessObjects.IImportable)
        Dim impGoLive As QUAREBEXGoLiveImport = importRecord
        impGoLive.EntityID = EntityService.GetEntityIDByStoreNumber(impGoLive.LOCATION_NUM)
    End Sub

End Class
