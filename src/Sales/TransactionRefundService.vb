' Implements the refund service interface by writing one refund row per transaction summary and
' reading it back. Both data calls are wrapped so that errors go to the "Service Policy" exception
' policy. When the policy does not ask for a rethrow, the insert reports False and the read
' returns Nothing instead of throwing.
Option Strict On
Option Explicit On

Namespace Sales
    Public Class TransactionRefundService
        Implements Interfaces.ITransactionRefundService


        ''' <summary>
        ''' The authoriser ID and the parent POS transaction ID may be missing, and both are passed
        ''' through as nullable values.
        ''' </summary>
        Public Function Insert(ByVal transactionSummaryID As Long, ByVal RefundTypeID As Short, ByVal authoriserID As Integer?, ByVal authoriserName As String, ByVal parentPOSTransactionID As Long?, ByVal transaction As SqlClient.SqlTransaction) As Boolean Implements Interfaces.ITransactionRefundService.Insert
            Dim result As Integer = -1
            Try
                result = Data.Core.Sales.TransactionRefundData.qryMMSTransactionRefund_Insert(transactionSummaryID, RefundTypeID, authoriserID, authoriserName, parentPOSTransactionID, transaction)
            Catch ex As Exception
                ' A True result from the policy means rethrow. Otherwise result keeps -1 and the
                ' method returns False.
                If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try

            If result <= 0 Then
                Return False
            Else
                Return True
            End If
        End Function

        ''' <summary>
        ''' Despite the List name, this returns a single refund built from the first row, or Nothing
        ''' when there is no row or when an error was swallowed.
        ''' </summary>
        Public Function ListByTransactionSummaryId(ByVal transactionSummaryId As Long) As BusinessObjects.Sales.TransactionRefund Implements Interfaces.ITransactionRefundService.ListByTransactionSummaryId

            Dim transactionRefund As BusinessObjects.Sales.TransactionRefund = Nothing
            Try

                ' No transaction is passed here, so this read runs outside any transaction the
                ' caller holds.
                Using r As IDataReader = Data.Core.Sales.TransactionRefundData.GetTransactionRefundByTransactionSummary_Reader(transactionSummaryId)
                    If r.Read Then
                        transactionRefund = New BusinessObjects.Sales.TransactionRefund(r)
                    End If

                End Using

            Catch ex As Exception
                If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try

            Return transactionRefund

        End Function

    End Class
End Namespace
