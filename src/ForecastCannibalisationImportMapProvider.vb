' Maps the five positional columns of a cannibalisation import row onto a
' ForecastCannibalisationImport. It then resolves the cannibalised item code to a sales item ID,
' the mirror start text to a date and the percentage text to a fraction. CreateRecord fills in
' these derived values at once, while CreateEmptyRecord leaves them unset.
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Projections


Public Class ForecastCannibalisationImportMapProvider
    Inherits ImportMapBaseProvider

    Public Overrides Function CreateRecord(ByVal dictionary As IDictionary) As IImportable
        Dim importRecord = New ForecastCannibalisationImport(dictionary)
        PopulateRecordInternals(importRecord)
        Return importRecord
    End Function

    ''' <summary>
    ''' Column order here must match the file layout: the promotion name comes first at index 0 and
    ''' the mirror end date comes last at index 4.
    ''' </summary>
    Public Overrides Sub InitialisePositionMapping(ByVal mapping As Dictionary(Of String, Integer))
        mapping.Clear()
        mapping.Add(NameOf(ForecastCannibalisationImport.PromotionName), 0)
        mapping.Add(NameOf(ForecastCannibalisationImport.CannibalisedSalesItem), 1)
        mapping.Add(NameOf(ForecastCannibalisationImport.AdjustmentPercentage), 2)
        mapping.Add(NameOf(ForecastCannibalisationImport.MirrorStartDate), 3)
        mapping.Add(NameOf(ForecastCannibalisationImport.MirrorEndDate), 4)
    End Sub

    Public Overrides Function CreateEmptyRecord() As IImportable
        Return New ForecastCannibalisationImport(ForecastCannibalisationImport.Empty)
    End Function

    Public Overrides Sub PopulateRecordInternals(importRecord As IImportable)
        Dim record = DirectCast(importRecord, ForecastCannibalisationImport)
        record.CannibalisedSalesItemID = AdjustmentImportHelper.FindSalesItemId(record.CannibalisedSalesItem)
        record.ActualMirrorStartDate = AdjustmentImportHelper.ExtractDate(record.MirrorStartDate)
        ' "20" in the file becomes 0.20, and empty or non-numeric text becomes Nothing.
        record.ActualAdjustmentPercentage = AdjustmentImportHelper.ExtractPercentage(record.AdjustmentPercentage)
    End Sub
End Class
