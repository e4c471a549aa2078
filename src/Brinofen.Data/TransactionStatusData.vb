Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Groups the qryRENVATECTransactionStatus stored procedure calls in a Module, so its members
    ''' are shared without the Shared keyword and can be called without qualifying the module name.
    ''' Most members build SqlParameters and pass them to a DataUtility call. The weekly read exists
    ''' both as a DataSet fill and as a reader. The final member sends an edited DataSet back
    ''' through DataSetUpdate.SaveChanges with the same four key values as the fill. Status rows are
    ''' created through the Insert_Scalar member and later changed by entity, fiscal year and
    ''' period.
    ''' </summary>
    Public Module TransactionStatusData

        ''' <summary>
        ''' Loads the week rows into a DataSet table named tableName. That DataSet can later be
        ''' passed to Update_qryRENVATECTransactionStatus_GetTransactionByWeek with the same four
        ''' key values. fiscalYear is a String, so it is sent as nvarchar.
        ''' </summary>
        Public Function qryRENVATECTransactionStatus_GetTransactionByWeek(
            ByVal entityID As Long,
            ByVal fiscalYear As String,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECTransactionStatus_GetTransactionByWeek", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, tableName, connection, transaction, timeout)
        End Function

        Public Function qryRENVATECTransactionStatus_GetTransactionByWeek_Reader(
            ByVal entityID As Long,
            ByVal fiscalYear As String,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Streams the same procedure's rows without a DataSet. The caller owns and must
            ' dispose the reader.
            Return DataUtility.ExecuteReader("qryRENVATECTransactionStatus_GetTransactionByWeek", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Takes several entities in one string, entityIdList, whose format is set by the
        ''' procedure. The remaining three parameters match the single-entity weekly read.
        ''' </summary>
        Public Function qryRENVATECTransactionStatus_GetTransactionStatusByEntityList_Reader(
            ByVal entityIdList As String,
            ByVal fiscalYear As String,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECTransactionStatus_GetTransactionStatusByEntityList", {
                New SqlParameter("@entityIdList", entityIdList),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, Nothing, transaction)
        End Function

        Public Function qryRENVATECTransactionStatus_Insert_Scalar(
            ByVal entityID As Long,
            ByVal entityTypeID As Long,
            ByVal ownerEntityID As Long,
            ByVal fiscalYear As String,
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal periodNo As Integer,
            ByVal salesSummaryStatus As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Long
            ' CLng converts the scalar the insert procedure returns. A Nothing result becomes 0,
            ' DBNull throws InvalidCastException, and a fractional value is rounded to even.
            Return CLng(DataUtility.ExecuteScalar("qryRENVATECTransactionStatus_Insert", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@entityTypeID", entityTypeID),
                New SqlParameter("@ownerEntityID", ownerEntityID),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@salesSummaryStatus", salesSummaryStatus)}, Nothing, transaction))
        End Function

        ''' <summary>
        ''' Finds the row by entityID, fiscalYear and periodNo rather than by its own key, and
        ''' returns the ExecuteNonQuery result.
        ''' </summary>
        Public Function qryRENVATECTransactionStatus_UpdateSalesSummaryStatus(
            ByVal entityID As Long,
            ByVal fiscalYear As String,
            ByVal periodNo As Integer,
            ByVal salesSummaryStatus As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECTransactionStatus_UpdateSalesSummaryStatus", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@salesSummaryStatus", salesSummaryStatus)}, Nothing, transaction, timeout)
        End Function

        Public Function Update_qryRENVATECTransactionStatus_GetTransactionByWeek(ByVal entityID As Long, ByVal fiscalYear As String, ByVal startDate As Date, ByVal endDate As Date, ByVal dataSet As DataSet, Optional ByVal tableName As String = "table0", Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Sends the same four key values and the same default table name, table0, as
            ' qryRENVATECTransactionStatus_GetTransactionByWeek. Its result is whatever count
            ' DataSetUpdate.SaveChanges returns.
            Return DataSetUpdate.SaveChanges("Update_qryRENVATECTransactionStatus_GetTransactionByWeek", {New SqlParameter("@entityID", entityID), New SqlParameter("@fiscalYear", fiscalYear), New SqlParameter("@startDate", startDate), New SqlParameter("@endDate", endDate)}, dataSet, tableName, transaction)
        End Function
    End Module

End Namespace
