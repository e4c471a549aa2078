Imports Brinofen.BusinessObjects

''' <summary>A forecast needs a known store, a business day and no negative sales or counts.</summary>
Public Class ForecastImportValidator
    Inherits ValidatorBase

    Public Overrides Function Validate(ByVal target As IValidatable) As Boolean
        Dim record As ForecastImport = DirectCast(target, ForecastImport)
        Dim errors As New List(Of String)
        ' The store number is resolved here, not taken from a field set when the record was built.
        ' A zero or negative ID means no store has that number.
        If EntityService.GetEntityIDByStoreNumber(record.StoreNumber) <= 0 Then errors.Add(String.Format("Store '{0}' does not exist", record.StoreNumber))
        ' Date.MinValue stands for a business day that was never filled in.
        If record.BusinessDay = Date.MinValue Then errors.Add(String.Format("The business day is required"))
        ' A negative sales figure or transaction count gives one combined error. The last-year
        ' figures are not checked.
        If record.Sales < 0 OrElse record.TransactionCount < 0 Then errors.Add(String.Format("The forecast of {0} may not be negative", record.BusinessDay))
        For Each text As String In errors
            record.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: {1}", record.RecordNumber, text)))
        Next
        Return errors.Count = 0
    End Function
End Class
