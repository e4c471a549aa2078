Namespace Interfaces
    Public Interface IBankingCloseService
        ''' <summary>
        ''' Lists the closes for one store between two business dates.
        ''' </summary>
        Function ListBankingCloseByBusinessDateRange(entityId As Long, startDate As Date, endDate As Date) As Brinofen.BusinessObjects.BankingCloseList
        ''' <summary>
        ''' Takes the date first and then the entity, the reverse of the listing method.
        ''' </summary>
        Function GetBankingCloseByBankingDate(bankingDate As Date, entityId As Long) As Brinofen.BusinessObjects.BankingClose
        ''' <summary>
        ''' SaveAndAuthorise and SaveDraft both take the edited close, the acting user and the
        ''' previous close; the first returns Integer, the draft Boolean.
        ''' </summary>
        Function SaveAndAuthorise(bankingClose As Brinofen.BusinessObjects.BankingClose, actionOriginator As Brinofen.BusinessObjects.BusinessUser, oldBankingClose As BusinessObjects.BankingClose) As Integer
        ''' <summary>
        ''' Returns a colour as a String for a variance amount, per store.
        ''' </summary>
        Function GetVarianceColorStringForVariance(variance As Decimal, entityId As Long) As String
        Function SaveDraft(bankingClose As Brinofen.BusinessObjects.BankingClose, actionOriginator As Brinofen.BusinessObjects.BusinessUser, oldBankingClose As Brinofen.BusinessObjects.BankingClose) As Boolean
    End Interface
End Namespace
