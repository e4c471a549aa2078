Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Inserts one customer payment row with a single stored procedure call, passing the optional
    ''' transaction and timeout through to DataUtility.ExecuteNonQuery.
    ''' </summary>
    Public Class TransactionCustomerPaymentData

        Public Shared Function qryRENVATECTransactionCustomerPayment_Insert(
            ByVal transactionDate As Date,
            ByVal totalAmount As Decimal,
            ByVal customerInformationID As Long,
            ByVal entityID As Long,
            ByVal registerNumber As Integer,
            ByVal clerkIDName As String,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' clerkIDName goes as one nvarchar parameter rather than as a separate ID and name.
            ' registerNumber is sent as int and totalAmount as decimal, exactly as given.
            Return DataUtility.ExecuteNonQuery("qryRENVATECTransactionCustomerPayment_Insert", {
                New SqlParameter("@transactionDate", transactionDate),
                New SqlParameter("@totalAmount", totalAmount),
                New SqlParameter("@customerInformationID", customerInformationID),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@registerNumber", registerNumber),
                New SqlParameter("@clerkIDName", clerkIDName)}, Nothing, transaction, timeout)
        End Function
    End Class

End Namespace
