Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Each method is keyed by transactionSummaryID or writes under it. Each one takes an optional
    ''' SqlTransaction, so callers can run these calls inside a transaction they already have open.
    ''' </summary>
    Public Class TransactionPaymentData

        Public Shared Function qryRENVATECTransactionPayment_GetByTransactionSummaryId_Reader(
            ByVal transactionSummaryID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' The reader is returned open and nothing here closes it, so the caller must read and
            ' dispose it.
            Return DataUtility.ExecuteReader("qryRENVATECTransactionPayment_GetByTransactionSummaryId", {New SqlParameter("@transactionSummaryID", transactionSummaryID)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECTransactionPayment_Insert(
            ByVal transactionSummaryID As Long,
            ByVal paymentTypeID As Short,
            ByVal amount As Decimal,
            ByVal quantity As Double,
            ByVal sequenceNo As Nullable(Of Integer),
            ByRef transactionPaymentID As Nullable(Of Long),
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' This parameter is declared with SqlDbType.BigInt and no value because the procedure
            ' supplies the value. It is kept in a variable so its Value can be read once the call
            ' returns.
            Dim transactionPaymentIDParameter As New SqlParameter("@transactionPaymentID", SqlDbType.BigInt) With {.Direction = ParameterDirection.Output}
            ' If sequenceNo has no value, the Nullable boxes to Nothing, so that parameter is
            ' built with no value rather than DBNull.Value. paymentTypeID is a Short, which goes
            ' as SmallInt, and quantity is a Double, which goes as Float.
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryRENVATECTransactionPayment_Insert", {
                New SqlParameter("@transactionSummaryID", transactionSummaryID),
                New SqlParameter("@paymentTypeID", paymentTypeID),
                New SqlParameter("@amount", amount),
                New SqlParameter("@quantity", quantity),
                New SqlParameter("@sequenceNo", sequenceNo),
                transactionPaymentIDParameter}, Nothing, transaction)
            ' This read must come after ExecuteNonQuery, because the output value exists only once
            ' the procedure has run. DBNull maps to an empty Nullable. Otherwise the boxed Long is
            ' stored, so a returned 1042 leaves transactionPaymentID holding 1042.
            transactionPaymentID = If(IsDBNull(transactionPaymentIDParameter.Value), Nothing, transactionPaymentIDParameter.Value)
            Return result
        End Function

        Public Shared Function qryRENVATECTransactionPayment_InsertAndReturn_Reader(
            ByVal transactionSummaryID As Long,
            ByVal paymentTypeID As Short,
            ByVal amount As Decimal,
            ByVal quantity As Double,
            ByVal sequenceNo As Nullable(Of Integer),
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' This takes the same inputs as the insert above but has no output parameter. Whatever
            ' the procedure returns comes back through the reader, which the caller must consume
            ' and dispose.
            Return DataUtility.ExecuteReader("qryRENVATECTransactionPayment_InsertAndReturn", {
                New SqlParameter("@transactionSummaryID", transactionSummaryID),
                New SqlParameter("@paymentTypeID", paymentTypeID),
                New SqlParameter("@amount", amount),
                New SqlParameter("@quantity", quantity),
                New SqlParameter("@sequenceNo", sequenceNo)}, Nothing, transaction)
        End Function
    End Class

End Namespace
