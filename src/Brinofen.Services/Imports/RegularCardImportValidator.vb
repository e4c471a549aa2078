Imports Brinofen.BusinessObjects

''' <summary>A regular card needs a card number no card has yet, a PIN and a known currency.</summary>
Public Class RegularCardImportValidator
    Inherits ValidatorBase

    ''' <summary>
    ''' All checks run, and each failure is added with the record number. The record passes only
    ''' with no errors.
    ''' </summary>
    Public Overrides Function Validate(ByVal target As IValidatable) As Boolean
        Dim record As RegularCardImport = DirectCast(target, RegularCardImport)
        Dim errors As New List(Of String)
        If String.IsNullOrEmpty(record.CardNumber) Then errors.Add(String.Format("The Card number is required"))
        ' The uniqueness lookup runs only for a non-empty number, so a blank card number gives one
        ' "required" error instead of two.
        If Not String.IsNullOrEmpty(record.CardNumber) AndAlso RewardsCustomerCardsService.GetRewardsCustomerCardsByCardNumber(record.CardNumber) IsNot Nothing Then errors.Add(String.Format("The Card number {0} already exists", record.CardNumber))
        ' The message includes the card number, which is blank when the number is missing too.
        If String.IsNullOrEmpty(record.PINCode) Then errors.Add(String.Format("The PIN code is required for card number {0}", record.CardNumber))
        ' Runs even for an empty currency code; any ID of zero or less counts as an unknown
        ' currency.
        If CurrencyService.GetCurrencyId(record.CurrencyCode) <= 0 Then errors.Add(String.Format("The currency '{0}' does not exist", record.CurrencyCode))
        For Each text As String In errors
            record.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: {1}", record.RecordNumber, text)))
        Next
        Return errors.Count = 0
    End Function
End Class
