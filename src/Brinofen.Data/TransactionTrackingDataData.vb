Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Class TransactionTrackingDataData

        ''' <summary>
        ''' The timeout defaults to 0 and is handed to ExecuteScalar along with the transaction;
        ''' entityId is an Integer here, so it is sent as int.
        ''' </summary>
        Public Shared Function qryRENVATECTransactionTrackingData_InsertUpdate(
            ByVal entityId As Integer,
            ByVal transactionDate As Date,
            ByVal type As String,
            ByVal amount As Decimal,
            ByVal comments As String,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' CInt converts the single value the procedure returns: Nothing becomes 0, DBNull
            ' raises InvalidCastException, and a decimal such as 2.5 rounds to even, giving 2.
            Return CInt(DataUtility.ExecuteScalar("qryRENVATECTransactionTrackingData_InsertUpdate", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@transactionDate", transactionDate),
                New SqlParameter("@type", type),
                New SqlParameter("@amount", amount),
                New SqlParameter("@comments", comments)}, Nothing, transaction, timeout))
        End Function

        ''' <summary>
        ''' Here entityId is a Long, sent as bigint, and weekEndDate is a Date, sent as datetime, so
        ''' the lookup keys are the entity, the type text and that date.
        ''' </summary>
        Public Shared Function qryRENVATECTransactionTrackingData_SelectByEntityIDDateType_Reader(
            ByVal entityId As Long,
            ByVal transactionTrackingDataType As String,
            ByVal weekEndDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECTransactionTrackingData_SelectByEntityIDDateType", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@transactionTrackingDataType", transactionTrackingDataType),
                New SqlParameter("@weekEndDate", weekEndDate)}, Nothing, transaction)
        End Function
    End Class

End Namespace
