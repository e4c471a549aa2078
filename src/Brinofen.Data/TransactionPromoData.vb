Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Mirrors the payment wrappers, with promo fields added. Each call is tied to a
    ''' transactionSummaryID and can join a caller's SqlTransaction.
    ''' </summary>
    Public Class TransactionPromoData

        Public Shared Function qryRENVATECTransactionPromo_GetByTransactionSummaryID_Reader(
            ByVal transactionSummaryID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Returns an open reader that nothing here closes, so disposal is the caller's job.
            Return DataUtility.ExecuteReader("qryRENVATECTransactionPromo_GetByTransactionSummaryID", {New SqlParameter("@transactionSummaryID", transactionSummaryID)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECTransactionPromo_Insert(
            ByVal transactionSummaryID As Long,
            ByVal promoTypeID As Short,
            ByVal amount As Decimal,
            ByVal quantity As Double,
            ByVal sequenceNo As Nullable(Of Integer),
            ByVal transactionSalesItemID As Nullable(Of Long),
            ByRef transactionPromoID As Nullable(Of Long),
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' This is a BigInt output with no initial value, kept in a local so it can be read
            ' after execution. It follows the same pattern as the payment insert.
            Dim transactionPromoIDParameter As New SqlParameter("@transactionPromoID", SqlDbType.BigInt) With {.Direction = ParameterDirection.Output}
            ' transactionSalesItemID and sequenceNo are Nullables. If either is empty it boxes to
            ' Nothing, and its parameter carries no value rather than DBNull.Value. promoTypeID
            ' goes as SmallInt and quantity as Float.
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryRENVATECTransactionPromo_Insert", {
                New SqlParameter("@transactionSummaryID", transactionSummaryID),
                New SqlParameter("@promoTypeID", promoTypeID),
                New SqlParameter("@amount", amount),
                New SqlParameter("@quantity", quantity),
                New SqlParameter("@sequenceNo", sequenceNo),
                New SqlParameter("@transactionSalesItemID", transactionSalesItemID),
                transactionPromoIDParameter}, Nothing, transaction)
            ' DBNull becomes an empty Nullable(Of Long), and any other value is converted from the
            ' boxed BigInt. This read is only meaningful after ExecuteNonQuery has returned.
            transactionPromoID = If(IsDBNull(transactionPromoIDParameter.Value), Nothing, transactionPromoIDParameter.Value)
            Return result
        End Function

        Public Shared Function qryRENVATECTransactionPromo_InsertAndReturn_Reader(
            ByVal transactionSummaryID As Long,
            ByVal promoTypeID As Short,
            ByVal amount As Decimal,
            ByVal quantity As Double,
            ByVal sequenceNo As Nullable(Of Integer),
            ByVal transactionSalesItemID As Nullable(Of Long),
            ByVal authoriserId As Nullable(Of Integer),
            ByVal authoriserName As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Adds authoriserId and authoriserName, which the plain insert never sends, and drops
            ' the output parameter. The caller reads the outcome from the returned reader and must
            ' dispose it. An empty authoriserId or a Nothing authoriserName gives a parameter with
            ' no value.
            Return DataUtility.ExecuteReader("qryRENVATECTransactionPromo_InsertAndReturn", {
                New SqlParameter("@transactionSummaryID", transactionSummaryID),
                New SqlParameter("@promoTypeID", promoTypeID),
                New SqlParameter("@amount", amount),
                New SqlParameter("@quantity", quantity),
                New SqlParameter("@sequenceNo", sequenceNo),
                New SqlParameter("@transactionSalesItemID", transactionSalesItemID),
                New SqlParameter("@authoriserId", authoriserId),
                New SqlParameter("@authoriserName", authoriserName)}, Nothing, transaction)
        End Function
    End Class

End Namespace
