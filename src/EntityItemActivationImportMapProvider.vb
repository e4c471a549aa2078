' Turns store item activation rows into EntityItemActivationImport records and resolves their
' references. Positional rows use the six-column map and dictionary input goes through
' CreateRecord, and both reach PopulateRecordInternals. That method converts the store number to
' an entity ID, the item code to an item, and the pair to an entity item. The validator reports
' whichever of these stayed unresolved, and the import provider uses them to write the stock,
' minimum level and cost values.
Imports Brinofen.BusinessObjects
Imports System
Imports Brinofen.BusinessObjects.Enums

Public Class EntityItemActivationImportMapProvider
    Inherits ImportMapBaseProvider

#Region " Map Providers "

    Public Overrides Function CreateRecord(ByVal dictionary As System.Collections.IDictionary) As Brinofen.BusinessObjects.IImportable
        Dim record As New EntityItemActivationImport(dictionary)
        PopulateRecordInternals(record)
        Return record
    End Function

    ''' <summary>
    ''' Columns are read by zero-based position: store number in column 0, then item code,
    ''' activation date, on-hand quantity, average cost and minimum level in column 5.
    ''' </summary>
    Public Overrides Sub InitialisePositionMapping(ByVal mapping As System.Collections.Generic.Dictionary(Of String, Integer))

        ' Clear the mapping dictionary.
        mapping.Clear()

        ' Add the actual mapping details.
        mapping.Add("StoreNumber", 0)
        mapping.Add("ItemCode", 1)
        mapping.Add("ActivationDate", 2)
        mapping.Add("OnHandQuantity", 3)
        mapping.Add("AverageCost", 4)
        mapping.Add("MinLevel", 5)

    End Sub

    ''' <summary>
    ''' Each field maps to a source name that is identical to the field name.
    ''' </summary>
    Public Overrides Sub InitialiseActionItemMapping(ByVal mapping As System.Collections.Generic.Dictionary(Of String, String))

        ' Clear the mapping dictionary.
        mapping.Clear()

        ' Add the actual mapping details.
        mapping.Add("StoreNumber", "StoreNumber")
        mapping.Add("ItemCode", "ItemCode")
        mapping.Add("ActivationDate", "ActivationDate")
        mapping.Add("OnHandQuantity", "OnHandQuantity")
        mapping.Add("AverageCost", "AverageCost")
        mapping.Add("MinLevel", "MinLevel")

    End Sub

#End Region

    Public Overrides Function CreateEmptyRecord() As Brinofen.BusinessObjects.IImportable
        Return New EntityItemActivationImport(EntityItemActivationImport.Empty)
    End Function

    ''' <summary>
    ''' The order of the lookups matters, because the entity item lookup needs both the resolved
    ''' EntityID and the ItemID.
    ''' </summary>
    Public Overrides Sub PopulateRecordInternals(ByVal importRecord As Brinofen.BusinessObjects.IImportable)

        Dim record As EntityItemActivationImport = DirectCast(importRecord, EntityItemActivationImport)

        If Not String.IsNullOrEmpty(record.StoreNumber) Then
            record.EntityID = EntityService.GetEntityIDByStoreNumber(record.StoreNumber)
        End If

        If Not String.IsNullOrEmpty(record.ItemCode) Then
            record.Item = ItemService.GetByItemCode_Reader(record.ItemCode, Nothing)
            ' Long.MinValue marks an unresolved entity. For example, a valid item code with an
            ' unknown store number finds the item but skips this lookup, so the record is left
            ' without an entity item.
            If record.Item IsNot Nothing AndAlso record.EntityID <> Long.MinValue Then
                record.EntityItem = EntityItemService.GetByEntityIDItemID_Reader(record.EntityID, record.Item.ItemID, Nothing)
            End If
        End If

        record = Nothing

    End Sub

    ''' <remarks>
    ''' No action required.
    ''' </remarks>
    Public Overrides Sub InitialiseImportProcess()
        'removed reference to Deleting all Items. -- Perhaps in the future we will need to decide if
        'the file supersedes what we already have
    End Sub

End Class
