' Inserts one non-sales transaction row by passing the nullable values straight to
' TransactionNonSalesData and returning its Int32 result. If the exception policy absorbs a
' failure, -1 is returned.
Imports Brinofen.Data
Imports System.Data.SqlClient
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class TransactionNonSalesService


    ''' <summary>
    ''' Any value may be Nothing; none is checked here. The optional SqlTransaction is handed to the
    ''' data call, so a caller can run this insert inside its own transaction.
    ''' </summary>
    Public Shared Function Insert(ByVal transactionSummaryID As System.Nullable(Of Int64),
                                         ByVal transactionSalesItemID As System.Nullable(Of Int64),
                                        ByVal salesItemID As System.Nullable(Of Int64),
                                        ByVal amount As System.Nullable(Of Decimal),
                                        ByVal quantity As System.Nullable(Of Double),
                                        ByVal sequenceNo As System.Nullable(Of Integer),
                                        Optional ByVal transaction As SqlTransaction = Nothing) As Int32

        Dim result As Int32 = -1
        Try
            result = TransactionNonSalesData.qryRENVATECTransactionNonSales_Insert(transactionSummaryID,
                                     transactionSalesItemID,
                                     salesItemID,
                                     amount,
                                     quantity,
                                     sequenceNo,
                                     transaction,
                                     0,
                                     False)
        Catch ex As Exception
            ' When the policy does not rethrow, the failure is absorbed and the caller gets
            ' -1 as the return value.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        ' When the data call succeeds, its result is returned unchanged.
        Return result
    End Function


End Class
