Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects

Namespace Global.Brinofen.Data.Core.DataValidation

    Partial Public Class DaTransactionSummaryRepository
        Implements IDaTransactionSummaryRepository

        Public Function CheckSalesExists(ByVal entityId As Long, ByVal start As Object, ByVal endDate As Date) As Boolean Implements IDaTransactionSummaryRepository.CheckSalesExists
            ' The three names pair positionally with the three values. CBool maps a nonzero scalar
            ' to True and zero to False, and a DBNull result would make the conversion throw.
            Return CBool(DataUtility.ExecuteScalar("DaTransactionSummary_CheckSalesExists", RepositoryMapper.Parameters("entityId,start,endDate", entityId, start, endDate)))
        End Function
    End Class

End Namespace
