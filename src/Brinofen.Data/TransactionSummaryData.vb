Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects

Namespace Global.Brinofen.Data

    Public Class TransactionSummaryData

        Public Shared Function qryMMSTransactionSummary_DataCorrection(
            ByVal dataCorrection As TransactionDataCorrection,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionSummary_DataCorrection", RepositoryMapper.Parameters("dataCorrection", dataCorrection), Nothing, transaction)
        End Function

    End Class

End Namespace
