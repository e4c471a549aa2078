' Records discounts against transaction summaries and reads them back. Insert reports success as a
' Boolean taken from the data call's result, and hands back the new discount ID through a ByRef
' parameter. InsertAndReturn also takes tax and authoriser details and returns the stored row as a
' TransactionDiscount. All methods accept an optional SqlTransaction and route errors through the
' "Service Policy" exception policy.
Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects.Sales
Imports Brinofen.Data

Namespace Sales

Public Class TransactionDiscountService

#Region " Public "

    ''' <summary>
    ''' transactionDiscountID is ByRef and goes to the insert call, so any ID that call writes back
    ''' reaches the caller.
    ''' </summary>
    Public Shared Function Insert( _
        ByVal transactionSummaryID As Long, _
        ByVal DiscountTypeID As Int16, _
        ByVal amount As Decimal, _
        ByVal quantity As Double, _
        ByVal sequenceNo As Nullable(Of Integer), _
        ByVal transactionSalesItemID As Nullable(Of Long), _
        ByVal comment As String, _
        ByRef transactionDiscountID As Nullable(Of Long), _
        Optional ByVal transaction As SqlTransaction = Nothing _
      ) As Boolean

        Dim retVal As Integer = -1

        Try

            retVal = TransactionDiscountData.qryRENVATECTransactionDiscount_Insert( _
                        transactionSummaryID, DiscountTypeID, amount, quantity, _
                        sequenceNo, transactionSalesItemID, comment, transactionDiscountID, transaction)

        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' retVal stays -1 when an error is swallowed, so the result is False. A result of zero is
        ' also False. For example, a result of 1 gives True.
        If retVal <= 0 Then
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Unlike Insert, this carries tax, authoriser ID and authoriser name. It returns the row the
    ''' database reads back, or Nothing when there is no row or an error is swallowed.
    ''' </summary>
    Public Shared Function InsertAndReturn( _
        ByVal transactionSummaryID As Long, _
        ByVal DiscountTypeID As Int16, _
        ByVal amount As Decimal, _
        ByVal quantity As Double, _
        ByVal sequenceNo As Nullable(Of Integer), _
        ByVal transactionSalesItemID As Nullable(Of Long), _
        ByVal tax As Nullable(Of Decimal), _
        ByVal comment As String, _
        ByVal authoriserId As Nullable(Of Integer), _
        ByVal authoriserName As String, _
        Optional ByVal transaction As SqlTransaction = Nothing _
      ) As TransactionDiscount

        Dim item As TransactionDiscount = Nothing

        Try

            Using reader As IDataReader = _
                    TransactionDiscountData.qryRENVATECTransactionDiscount_InsertAndReturn_Reader( _
                        transactionSummaryID, DiscountTypeID, amount, quantity, _
                        sequenceNo, transactionSalesItemID, tax, comment, authoriserId, authoriserName, transaction)

                If reader.Read Then
                    item = New TransactionDiscount(reader)
                End If

            End Using

        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return item

    End Function

    ''' <summary>
    ''' Returns every discount for the summary in a single list built from the reader, or Nothing if
    ''' an error is swallowed by the policy.
    ''' </summary>
    Public Shared Function GetByTransactionSummaryId( _
        ByVal transactionSummaryID As Long, _
        Optional ByVal transaction As SqlTransaction = Nothing _
    ) As TransactionDiscountList

        Dim list As TransactionDiscountList = Nothing

        Try

            Using reader As IDataReader = _
                    TransactionDiscountData.qryRENVATECTransactionDiscount_GetByTransactionSummaryId_Reader( _
                        transactionSummaryID, transaction)

                list = New TransactionDiscountList(reader)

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
