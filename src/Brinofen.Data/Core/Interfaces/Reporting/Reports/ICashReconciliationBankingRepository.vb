Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects.Reporting

Namespace Global.Brinofen.Data.Core.Interfaces.Reporting.Reports

    Public Interface ICashReconciliationBankingRepository
        ''' <summary>
        ''' Returns banking rows for one entity between fromDate and toDate as a
        ''' CashReconciliationBankingList.
        ''' </summary>
        Function GetCashReconciliationBankingList(ByVal entityID As Long, ByVal fromDate As Date, ByVal toDate As Date) As CashReconciliationBankingList
    End Interface

End Namespace
