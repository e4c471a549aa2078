' Maps the fifteen positional columns of a forecast adjustment import row onto a
' ForecastAdjustmentImport and resolves its text fields into IDs, dates and fractional
' percentages. CreateRecord builds the record from a dictionary and then calls
' PopulateRecordInternals, so the records it returns already carry the derived values.
' CreateEmptyRecord skips that step.
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Projections

Public Class ForecastAdjustmentImportMapProvider
    Inherits ImportMapBaseProvider

    Public Overrides Function CreateRecord(ByVal dictionary As IDictionary) As IImportable
        Dim importRecord As New ForecastAdjustmentImport(dictionary)
        PopulateRecordInternals(importRecord)

        Return importRecord
    End Function

    ''' <summary>
    ''' The mapping is cleared first so repeated calls do not fail on duplicate keys. Each property
    ''' name maps to a zero-based column index, so Zone reads column 2 and AboveStore reads column
    ''' 14.
    ''' </summary>
    Public Overrides Sub InitialisePositionMapping(ByVal mapping As Dictionary(Of String, Integer))
        mapping.Clear()
        mapping.Add(NameOf(ForecastAdjustmentImport.AdjustmentName), 0)
        mapping.Add(NameOf(ForecastAdjustmentImport.AdjustmentType), 1)
        mapping.Add(NameOf(ForecastAdjustmentImport.Zone), 2)
        mapping.Add(NameOf(ForecastAdjustmentImport.AdjustmentStartDate), 3)
        mapping.Add(NameOf(ForecastAdjustmentImport.AdjustmentEndDate), 4)
        mapping.Add(NameOf(ForecastAdjustmentImport.AdjustmentPercentage), 5)
        mapping.Add(NameOf(ForecastAdjustmentImport.AdjustmentReason), 6)
        mapping.Add(NameOf(ForecastAdjustmentImport.PromotionSalesItem), 7)
        mapping.Add(NameOf(ForecastAdjustmentImport.PromotionMirrorItem), 8)
        mapping.Add(NameOf(ForecastAdjustmentImport.MirrorStartDate), 9)
        mapping.Add(NameOf(ForecastAdjustmentImport.MirrorEndDate), 10)
        mapping.Add(NameOf(ForecastAdjustmentImport.ReverseOut), 11)
        mapping.Add(NameOf(ForecastAdjustmentImport.LimitedTimeOffer), 12)
        mapping.Add(NameOf(ForecastAdjustmentImport.BaseStoreNumber), 13)
        mapping.Add(NameOf(ForecastAdjustmentImport.AboveStore), 14)
    End Sub

    Public Overrides Function CreateEmptyRecord() As IImportable
        Return New ForecastAdjustmentImport(ForecastAdjustmentImport.Empty)
    End Function

    Public Overrides Sub PopulateRecordInternals(importRecord As IImportable)
        Dim record = DirectCast(importRecord, ForecastAdjustmentImport)
        ' The zone is matched by name only among zones of the "Data Import" type. When nothing
        ' matches, ZoneID keeps whatever value it already had.
        Dim matchedZone = ZoneService.GetZoneByNameAndZoneType(record.Zone, "Data Import")
        If matchedZone IsNot Nothing Then
            record.ZoneID = matchedZone.ZoneId
        End If
        record.BaseEntityID = EntityService.GetEntityIDByStoreNumber(record.BaseStoreNumber)
        record.PromotionSalesItemID = AdjustmentImportHelper.FindSalesItemId(record.PromotionSalesItem)
        record.PromotionMirrorItemID = AdjustmentImportHelper.FindSalesItemId(record.PromotionMirrorItem)
        ' Each Actual date is Nothing when its source text is empty or cannot be parsed.
        record.ActualAdjustmentStartDate = AdjustmentImportHelper.ExtractDate(record.AdjustmentStartDate)
        record.ActualAdjustmentEndDate = AdjustmentImportHelper.ExtractDate(record.AdjustmentEndDate)
        record.ActualMirrorStartDate = AdjustmentImportHelper.ExtractDate(record.MirrorStartDate)
        record.ActualMirrorEndDate = AdjustmentImportHelper.ExtractDate(record.MirrorEndDate)
        record.ActualAdjustmentPercentage = AdjustmentImportHelper.ExtractPercentage(record.AdjustmentPercentage)

        ' This clears only the local reference. The caller's record keeps every value assigned
        ' above.
        record = Nothing
    End Sub
End Class
