' Records voided sales items against transaction summaries and lists them per summary. Insert
' turns the data call's result into a Boolean, and GetByTransactionSummaryId builds a list from
' one reader. Both accept an optional SqlTransaction and pass errors to the "Service Policy"
' exception policy, which decides whether to rethrow.
Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects.Sales
Imports Brinofen.Data

Namespace Sales

Public Class TransactionSalesItemVoidService

#Region " Public "

    ''' <summary>
    ''' transactionSalesItemID and voidedTransactionSalesItemID are both nullable, so a void can be
    ''' stored without a link to either sales item row.
    ''' </summary>
    Public Shared Function Insert( _
        ByVal transactionSummaryID As Long, _
        ByVal salesItemID As Long, _
        ByVal voidTypeID As Int16, _
        ByVal amount As Decimal, _
        ByVal quantity As Double, _
        ByVal sequenceNo As Nullable(Of Integer), _
        ByVal transactionSalesItemID As Nullable(Of Long), _
        ByVal voidedTransactionSalesItemID As Nullable(Of Long), _
        Optional ByVal transaction As SqlTransaction = Nothing _
      ) As Boolean

        Dim retVal As Integer = -1

        Try

            retVal = TransactionSalesItemVoidData.qryRENVATECTransactionSalesItemVoid_Insert( _
                        transactionSummaryID, salesItemID, voidTypeID, amount, quantity, _
                        sequenceNo, transactionSalesItemID, voidedTransactionSalesItemID, transaction)

        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' The -1 left by a swallowed error and a result of zero both give False; only a positive
        ' result counts as success.
        If retVal <= 0 Then
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Returns the voids for the summary, or Nothing if an error is swallowed by the policy.
    ''' </summary>
    Public Shared Function GetByTransactionSummaryId( _
        ByVal transactionSummaryID As Long, _
        Optional ByVal transaction As SqlTransaction = Nothing _
    ) As TransactionSalesItemVoidList

        Dim list As TransactionSalesItemVoidList = Nothing

        Try

            Using reader As IDataReader = _
                    TransactionSalesItemVoidData.qryRENVATECTransactionSalesItemVoid_GetByTransactionSummaryId_Reader( _
                        transactionSummaryID, transaction)

                list = New TransactionSalesItemVoidList(reader)

            End Using

        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return list

    End Function

#End Region

End Class

End Namespace
