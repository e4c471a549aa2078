Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Runs one stored procedure with a sale object and a user id, optionally inside the caller's
    ''' transaction.
    ''' </summary>
    Public Class OnAccountSalesData

        Public Shared Function qryQUAREBEXOnAccountSale_SaveCustomer(
            ByVal onAccountSale As Object,
            ByVal userId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' The comma-separated names line up with the values after them by position, so keep
            ' the two in step when editing.
            Return DataUtility.ExecuteNonQuery("qryQUAREBEXOnAccountSale_SaveCustomer", RepositoryMapper.Parameters("onAccountSale,userId", onAccountSale, userId), Nothing, transaction)
        End Function

    End Class

End Namespace
