Imports Brinofen.Common
Imports Brinofen.BusinessObjects
Imports RENVATEC.Utilities

Namespace Interfaces.CashManagement
    Public Interface IBankingCreateService
        ''' <summary>
        ''' useBusinessDayLogic is required here but defaults to False in SelectBankingTransaction;
        ''' fiscalYear is a String, and periodNo is an Integer.
        ''' </summary>
        Function CreateBanking(entityId As Long, bankingDate As DateTime, periodNo As Integer, fiscalYear As String, bankingType As BankingService.BankingType, useBusinessDayLogic As Boolean) As Banking
        Function SelectBankingTransaction(entityId As Long, bankingId As Long, bankingDate As Date, Optional useBusinessDayLogic As Boolean = False) As DataSet
    End Interface
End Namespace
