Namespace Interfaces
    Public Interface IBankingService
        ''' <summary>
        ''' Checked per close ID and banking type ID.
        ''' </summary>
        Function IsBankingAuthorized(bankingCloseId As Long, bankingTypeId As Integer) As Boolean
        ''' <summary>
        ''' Returns one business day's summary as an untyped DataSet.
        ''' </summary>
        Function GetCashierDepositSummary(businessDay As DateTime, entityId As Long) As DataSet
        Function GetBankingSettings(entityId As Long) As Brinofen.BusinessObjects.BankingSettings
    End Interface
End Namespace
