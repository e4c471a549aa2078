Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Class TransactionTaxDetailData

        ''' <summary>
        ''' The code is sent as the only parameter; if it is Nothing, SqlClient sends no value for
        ''' it rather than DBNull, so the procedure's own default or error applies.
        ''' </summary>
        Public Shared Function qryMMSTaxDetailType_GetByCode_Reader(
            ByVal code As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSTaxDetailType_GetByCode", {New SqlParameter("@code", code)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' SqlClient infers each parameter's SQL type from its argument's type: Long becomes
        ''' bigint, Short smallint and Decimal decimal, all passed in one array.
        ''' </summary>
        Public Shared Function qryMMSTransactionTaxDetail_InsertAndReturn_Reader(
            ByVal transactionSummaryID As Long,
            ByVal taxDetailTypeID As Short,
            ByVal amount As Decimal,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSTransactionTaxDetail_InsertAndReturn", {
                New SqlParameter("@transactionSummaryID", transactionSummaryID),
                New SqlParameter("@taxDetailTypeID", taxDetailTypeID),
                New SqlParameter("@amount", amount)}, Nothing, transaction)
        End Function
    End Class

End Namespace
