Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Fetches a single item ID for a transaction number, as a Long, through
    ''' DataUtility.ExecuteScalar.
    ''' </summary>
    Public Class TransactionARChargeRepository

        Public Shared Function GetItemIdFromTransactionARCharge_Scalar(
            ByVal iTransaction_num As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Long
            ' CLng turns Nothing into 0 but throws InvalidCastException on DBNull.Value, so an
            ' empty result and a null column behave differently.
            Return CLng(DataUtility.ExecuteScalar("GetItemIdFromTransactionARCharge", {New SqlParameter("@iTransaction_num", iTransaction_num)}, Nothing, transaction))
        End Function
    End Class

End Namespace
