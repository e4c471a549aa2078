Imports Brinofen.BusinessObjects

''' <summary>The employee's card must exist and the employee must be known as a customer.</summary>
Public Class LoyaltyEmployeeImportValidator
    Inherits ValidatorBase

    ''' <summary>
    ''' Collects every failed rule, prefixes each with the record number, and returns True only when
    ''' none failed.
    ''' </summary>
    Public Overrides Function Validate(ByVal target As IValidatable) As Boolean
        Dim record As LoyaltyEmployeeImport = DirectCast(target, LoyaltyEmployeeImport)
        Dim errors As New List(Of String)
        If String.IsNullOrEmpty(record.EmployeeNumber) Then errors.Add(String.Format("The employee number is required"))
        ' OrElse skips the card lookup for an empty number, so an empty number and an unknown
        ' number give the same message.
        If String.IsNullOrEmpty(record.CardNumber) OrElse RewardsCustomerCardsService.GetRewardsCustomerCardsByCardNumber(record.CardNumber) Is Nothing Then errors.Add(String.Format("Card number '{0}' does not exist", record.CardNumber))
        ' A record without CustomerInformationID fails even when its card exists. That value has
        ' to be filled before validation runs.
        If Not record.CustomerInformationID.HasValue Then errors.Add(String.Format("No customer found for employee '{0}'", record.EmployeeNumber))
        For Each text As String In errors
            record.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: {1}", record.RecordNumber, text)))
        Next
        Return errors.Count = 0
    End Function
End Class
