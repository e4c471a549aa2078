Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Projections

''' <summary>Cannibalisation needs a promotion, a known sales item, a percentage and mirror dates that read.</summary>
Public Class ForecastCannibalisationImportValidator
    Inherits ValidatorBase

    Public Overrides Function Validate(ByVal target As IValidatable) As Boolean
        Dim record As ForecastCannibalisationImport = DirectCast(target, ForecastCannibalisationImport)
        Dim errors As New List(Of String)
        ' Only presence is checked here; nothing is done to confirm that a promotion with this
        ' name exists.
        If String.IsNullOrEmpty(record.PromotionName) Then errors.Add(String.Format("The promotion name is required"))
        ' Each AdjustmentImportHelper call returns a nullable. No value means the text could not
        ' be resolved or parsed, and the provider later depends on these same helpers succeeding.
        If Not AdjustmentImportHelper.FindSalesItemId(record.CannibalisedSalesItem).HasValue Then errors.Add(String.Format("Sales item '{0}' does not exist", record.CannibalisedSalesItem))
        If Not AdjustmentImportHelper.ExtractPercentage(record.AdjustmentPercentage).HasValue Then errors.Add(String.Format("'{0}' is not a valid percentage", record.AdjustmentPercentage))
        If Not AdjustmentImportHelper.ExtractDate(record.MirrorStartDate).HasValue Then errors.Add(String.Format("'{0}' is not a valid mirror start date", record.MirrorStartDate))
        ' The end date is optional: an empty value passes, while a non-empty one must parse just
        ' like the start date.
        If Not String.IsNullOrEmpty(record.MirrorEndDate) AndAlso Not AdjustmentImportHelper.ExtractDate(record.MirrorEndDate).HasValue Then errors.Add(String.Format("'{0}' is not a valid mirror end date", record.MirrorEndDate))
        For Each text As String In errors
            record.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: {1}", record.RecordNumber, text)))
        Next
        ' The record is valid only when none of the five checks added an error.
        Return errors.Count = 0
    End Function
End Class
