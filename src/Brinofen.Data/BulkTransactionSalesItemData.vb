Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Sends a batch of sales item rows as one table-valued parameter, together with a next id.
    ''' </summary>
    Public Class BulkTransactionSalesItemData

        Public Shared Function BulkInsertTransactionSalesItem(
            ByVal Reader As Object,
            ByVal nextID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' For Structured, SqlClient accepts a DataTable, a DbDataReader or an SqlDataRecord
            ' sequence as Reader.
            Return DataUtility.ExecuteNonQuery("BulkInsertTransactionSalesItem", {New SqlParameter("@Reader", SqlDbType.Structured) With {.Value = Reader}, New SqlParameter("@nextID", nextID)}, Nothing, transaction)
        End Function
    End Class

End Namespace
