Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects

Namespace Global.Brinofen.Data.Core.DataValidation

    Partial Public Class DaTransactionSummaryRepository
        Implements IDaTransactionSummaryRepository

        Public Function CheckSalesExists(ByVal entityId As Long, ByVal start As Object, ByVal value3 As Date) As Boolean Implements IDaTransactionSummaryRepository.CheckSalesExists
            Return CBool(DataUtility.ExecuteScalar("DaTransactionSummary_CheckSalesExists", RepositoryMapper.Parameters("entityId,start,value3", entityId, start, value3)))
        End Function
    End Class

End Namespace
