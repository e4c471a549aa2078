' Applies POS quantity, sales and sales-unit amount to the transaction variance row picked by a
' status ID and a detail ID, and returns the update count from the data call.
Imports System.Data.SqlClient
Imports Brinofen.Data
Imports MMS.Utilities
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling


Public Class TransactionVarianceService

    Public Shared Function Update(ByVal transactionVarianceStatusID As Long, _
                                  ByVal transactionVarianceDetailID As Long, _
                                  ByVal quantity As Double, _
                                  ByVal sales As Double, _
                                  ByVal salesUnitAmount As Double, _
                                  Optional ByVal transaction As SqlTransaction = Nothing) As Integer


        ' Stays 0 if the update threw and the policy swallowed it, so a 0 result can mean either
        ' that no rows changed or that a failure was handled.
        Dim updateCount As Integer = 0

        Try
            updateCount = Data.TransactionVarianceData.qryMMSTransactionVariance_UpdateFromPOS(transactionVarianceStatusID, transactionVarianceDetailID, quantity, sales, salesUnitAmount, transaction, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return updateCount

    End Function

End Class
