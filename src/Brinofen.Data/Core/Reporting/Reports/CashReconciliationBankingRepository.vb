Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects.Reporting
Imports Brinofen.Data.Core.Interfaces.Reporting.Reports

Namespace Global.Brinofen.Data.Core.Reporting.Reports

    Partial Public Class CashReconciliationBankingRepository
        Implements ICashReconciliationBankingRepository

        ''' <summary>
        ''' Loads the cash-reconciliation banking rows for one entity between fromDate and toDate
        ''' into a CashReconciliationBankingList. Both dates are passed as given, so nothing here
        ''' swaps them when fromDate is later, and the reader is disposed once ReadList returns.
        ''' </summary>
        Public Function GetCashReconciliationBankingList(ByVal entityID As Long, ByVal fromDate As Date, ByVal toDate As Date) As CashReconciliationBankingList Implements ICashReconciliationBankingRepository.GetCashReconciliationBankingList
            Using reader As IDataReader = DataUtility.ExecuteReader("CashReconciliationBanking_GetCashReconciliationBankingList", RepositoryMapper.Parameters("entityID,fromDate,toDate", entityID, fromDate, toDate))
                Return RepositoryMapper.ReadList(Of CashReconciliationBankingList)(reader)
            End Using
        End Function
    End Class

End Namespace
