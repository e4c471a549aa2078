Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Shared wrappers over the transaction-discount stored procedures. Each method packs its
    ''' arguments into SqlParameter objects under the procedure's parameter names. It hands them to
    ''' DataUtility together with the optional SqlTransaction, so the call can join work already
    ''' running on that transaction.
    ''' </summary>
    Public Class TransactionDiscountData

        ''' <summary>
        ''' Reads the discount rows of one transaction summary. The IDataReader goes straight back
        ''' to the caller, who reads it and should close or dispose it afterwards.
        ''' </summary>
        Public Shared Function qryRENVATECTransactionDiscount_GetByTransactionSummaryId_Reader(
            ByVal transactionSummaryID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECTransactionDiscount_GetByTransactionSummaryId", {New SqlParameter("@transactionSummaryID", transactionSummaryID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Inserts one discount and reports the new key through the ByRef transactionDiscountID.
        ''' The Integer returned is whatever DataUtility.ExecuteNonQuery returns.
        ''' </summary>
        Public Shared Function qryRENVATECTransactionDiscount_Insert(
            ByVal transactionSummaryID As Long,
            ByVal discountTypeID As Short,
            ByVal amount As Decimal,
            ByVal quantity As Double,
            ByVal sequenceNo As Nullable(Of Integer),
            ByVal transactionSalesItemID As Nullable(Of Long),
            ByVal comment As String,
            ByRef transactionDiscountID As Nullable(Of Long),
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' The parameter is kept in a local so its Value can be read after execution finishes.
            ' Its type is set to BigInt, matching Long, because no input value is given from which
            ' SqlClient could infer it.
            Dim transactionDiscountIDParameter As New SqlParameter("@transactionDiscountID", SqlDbType.BigInt) With {.Direction = ParameterDirection.Output}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryRENVATECTransactionDiscount_Insert", {
                New SqlParameter("@transactionSummaryID", transactionSummaryID),
                New SqlParameter("@discountTypeID", discountTypeID),
                New SqlParameter("@amount", amount),
                New SqlParameter("@quantity", quantity),
                New SqlParameter("@sequenceNo", sequenceNo),
                New SqlParameter("@transactionSalesItemID", transactionSalesItemID),
                New SqlParameter("@comment", comment),
                transactionDiscountIDParameter}, Nothing, transaction)
            ' A DBNull output leaves transactionDiscountID with no value; otherwise the boxed Long
            ' is converted into the Nullable. This read has to come after the call, since
            ' execution is what fills the value in.
            transactionDiscountID = If(IsDBNull(transactionDiscountIDParameter.Value), Nothing, transactionDiscountIDParameter.Value)
            Return result
        End Function

        ''' <summary>
        ''' Takes tax and authoriser details that the plain insert lacks, and attaches no output
        ''' parameter. Anything the procedure selects reaches the caller only through the returned
        ''' reader, which the caller must close.
        ''' </summary>
        Public Shared Function qryRENVATECTransactionDiscount_InsertAndReturn_Reader(
            ByVal transactionSummaryID As Long,
            ByVal discountTypeID As Short,
            ByVal amount As Decimal,
            ByVal quantity As Double,
            ByVal sequenceNo As Nullable(Of Integer),
            ByVal transactionSalesItemID As Nullable(Of Long),
            ByVal tax As Nullable(Of Decimal),
            ByVal comment As String,
            ByVal authoriserId As Nullable(Of Integer),
            ByVal authoriserName As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECTransactionDiscount_InsertAndReturn", {
                New SqlParameter("@transactionSummaryID", transactionSummaryID),
                New SqlParameter("@discountTypeID", discountTypeID),
                New SqlParameter("@amount", amount),
                New SqlParameter("@quantity", quantity),
                New SqlParameter("@sequenceNo", sequenceNo),
                New SqlParameter("@transactionSalesItemID", transactionSalesItemID),
                New SqlParameter("@tax", tax),
                New SqlParameter("@comment", comment),
                New SqlParameter("@authoriserId", authoriserId),
                New SqlParameter("@authoriserName", authoriserName)}, Nothing, transaction)
        End Function
    End Class

End Namespace
