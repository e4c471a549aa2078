' Looks up tax detail types by code and stores tax amounts against a transaction summary, building
' each business object from the first row of a data reader. Both calls accept an optional SQL
' transaction. Only the insert goes through the "Service Policy" exception policy, and the lookup
' lets errors reach the caller.
Option Strict On
Option Explicit On

Namespace Sales
    Public Class TransactionTaxDetailService

        Public Shared Function GetByCode(ByVal code As String, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As BusinessObjects.Sales.TaxDetailType
            Dim taxDetailType As BusinessObjects.Sales.TaxDetailType = Nothing
            ' No matching code leaves taxDetailType as Nothing, which the caller must check before
            ' it uses the type's ID.
            Using r As IDataReader = Data.TransactionTaxDetailData.qryMMSTaxDetailType_GetByCode_Reader(code, transaction)
                If r.Read() Then
                    taxDetailType = New BusinessObjects.Sales.TaxDetailType(r)
                End If
            End Using
            Return taxDetailType
        End Function

        Public Shared Function InsertAndReturn(ByVal transactionSummaryID As Long, ByVal taxDetailTypeID As Short, ByVal amount As Decimal, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As BusinessObjects.Sales.TransactionTaxDetail
            Dim transactionTaxDetail As BusinessObjects.Sales.TransactionTaxDetail = Nothing
            Try
                ' The query returns the inserted row, so the returned object carries the values as
                ' stored.
                Using r As IDataReader = Data.TransactionTaxDetailData.qryMMSTransactionTaxDetail_InsertAndReturn_Reader(transactionSummaryID, taxDetailTypeID, amount, transaction)
                    If r.Read() Then
                        transactionTaxDetail = New BusinessObjects.Sales.TransactionTaxDetail(r)
                    End If
                End Using
            Catch ex As Exception
                ' When the policy does not ask for a rethrow, the method returns Nothing, the same
                ' result as an insert that returned no row.
                If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try
            Return transactionTaxDetail
        End Function

    End Class
End Namespace
