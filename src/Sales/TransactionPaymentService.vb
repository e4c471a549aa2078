Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects.Sales
Imports Brinofen.Data

Namespace Sales

''' <summary>
''' Wraps the TransactionPaymentData calls for transaction payments and turns their results into a
''' success flag, a single TransactionPayment or a TransactionPaymentList. Each method passes its
''' optional SqlTransaction straight through, so callers can run the work inside a larger
''' transaction. Every method sends exceptions to the "Service Policy" handling policy and rethrows
''' only when the policy asks for it; otherwise it returns its default result. The class holds no
''' fields and all three methods are Shared, so calls share no state.
''' </summary>
Public Class TransactionPaymentService

#Region " Public "

    ''' <summary>
    ''' Returns True only for a positive data-layer result. A swallowed exception leaves -1, so it
    ''' returns False. On success transactionPaymentID receives the new ID.
    ''' </summary>
    Public Shared Function Insert( _
        ByVal transactionSummaryID As Long, _
        ByVal paymentTypeID As Int16, _
        ByVal amount As Decimal, _
        ByVal quantity As Double, _
        ByVal sequenceNo As Nullable(Of Integer), _
        ByRef transactionPaymentID As Nullable(Of Long), _
        Optional ByVal transaction As SqlTransaction = Nothing _
      ) As Boolean

        Dim retVal As Integer = -1

        Try

            retVal = TransactionPaymentData.qryRENVATECTransactionPayment_Insert( _
                        transactionSummaryID, paymentTypeID, amount, quantity, _
                        sequenceNo, transactionPaymentID, transaction)

        Catch ex As Exception
            ' HandleException returns True when the policy wants the exception rethrown, and a
            ' bare Throw keeps the original stack trace.
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' Zero counts as failure along with the -1 default, so a data-layer result of 1 returns
        ' True while 0 or -1 returns False.
        If retVal <= 0 Then
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Returns the stored payment row, or Nothing if no row comes back or an exception is
    ''' swallowed.
    ''' </summary>
    Public Shared Function InsertAndReturn( _
        ByVal transactionSummaryID As Long, _
        ByVal paymentTypeID As Int16, _
        ByVal amount As Decimal, _
        ByVal quantity As Double, _
        ByVal sequenceNo As Nullable(Of Integer), _
        Optional ByVal transaction As SqlTransaction = Nothing _
      ) As TransactionPayment

        Dim item As TransactionPayment = Nothing

        Try

            ' Using disposes the reader even when reading or building the item throws, and that
            ' happens before the Catch runs.
            Using reader As IDataReader = _
                    TransactionPaymentData.qryRENVATECTransactionPayment_InsertAndReturn_Reader( _
                        transactionSummaryID, paymentTypeID, amount, quantity, _
                        sequenceNo, transaction)

                ' Only the first row is used, and any further rows are ignored.
                If reader.Read Then
                    item = New TransactionPayment(reader)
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
    ''' Returns Nothing only when an exception is swallowed by the policy. Otherwise the list may be
    ''' empty.
    ''' </summary>
    Public Shared Function GetByTransactionSummaryId( _
        ByVal transactionSummaryID As Long, _
        Optional ByVal transaction As SqlTransaction = Nothing _
    ) As TransactionPaymentList

        Dim list As TransactionPaymentList = Nothing

        Try

            Using reader As IDataReader = _
                    TransactionPaymentData.qryRENVATECTransactionPayment_GetByTransactionSummaryId_Reader( _
                        transactionSummaryID, transaction)

                ' The list must be built from the reader here, because the reader is closed once
                ' the Using block ends.
                list = New TransactionPaymentList(reader)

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
