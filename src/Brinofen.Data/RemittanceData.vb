Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Reads fees over date ranges, looks up entity fees, and deletes, inserts and lists three
    ''' kinds of per-entity period summaries. The three are fee summaries with their details,
    ''' invoice summaries and payment summaries. The fee-summary, detail and payment inserts build
    ''' their parameters from Brinofen.BusinessObjects objects through RepositoryMapper.Parameters,
    ''' while the other methods build SqlParameters inline.
    ''' </summary>
    Public Class RemittanceData

        ''' <summary>
        ''' Returns fee apply-control rows for one entity and fee between startDate and endDate as a
        ''' DataSet. Whether those bounds are inclusive is decided by the procedure, not here.
        ''' </summary>
        Public Shared Function qryRENVATECRemittance_GetEntityFeeApplyControlInfoForDateRange(
            ByVal entityID As Long,
            ByVal feeID As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECRemittance_GetEntityFeeApplyControlInfoForDateRange", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@feeID", feeID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Takes the same four parameters and forwards the same values as the control-info query,
        ''' but returns fee details; a reader form of this procedure follows.
        ''' </summary>
        Public Shared Function qryRENVATECRemittance_GetEntityFeeDetailsForDateRange(
            ByVal entityID As Long,
            ByVal feeID As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECRemittance_GetEntityFeeDetailsForDateRange", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@feeID", feeID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Reader version of the fee-detail query. It forwards neither connection nor timeout, and
        ''' the caller must close the returned reader.
        ''' </summary>
        Public Shared Function qryRENVATECRemittance_GetEntityFeeDetailsForDateRange_Reader(
            ByVal entityID As Long,
            ByVal feeID As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECRemittance_GetEntityFeeDetailsForDateRange", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@feeID", feeID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Fetches one entity fee by its id as an open reader.
        ''' </summary>
        Public Shared Function qryMMSEntityFee_GetByID_Reader(
            ByVal entityFeeId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSEntityFee_GetByID", {New SqlParameter("@entityFeeId", entityFeeId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Lists fees for one entity and fee pair; both ids are Long and sent as bigint.
        ''' </summary>
        Public Shared Function qryMMSEntityFee_ListByEntityIDFeeID_Reader(
            ByVal entityId As Long,
            ByVal feeId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSEntityFee_ListByEntityIDFeeID", {New SqlParameter("@entityId", entityId), New SqlParameter("@feeId", feeId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' All entity ids travel in one String parameter, so their format is whatever the procedure
        ''' parses. Nothing is checked here, and an empty string is sent unchanged.
        ''' </summary>
        Public Shared Function qryMMSEntityFee_ListByEntityIDs_Reader(
            ByVal entityIds As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSEntityFee_ListByEntityIDs", {New SqlParameter("@entityIds", entityIds)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Lists control-info rows for one fee apply object as an open reader.
        ''' </summary>
        Public Shared Function qryMMSFeeApplyObjectControlInfo_ListByFeeApplyObjectID_Reader(
            ByVal feeApplyObjectId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSFeeApplyObjectControlInfo_ListByFeeApplyObjectID", {New SqlParameter("@feeApplyObjectId", feeApplyObjectId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Parameterless read of the fee settings.
        ''' </summary>
        Public Shared Function qryMMSFeeSetting_Get_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSFeeSetting_Get", New SqlParameter() {}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Deletes fee summary detail rows for an entity over a period. It shares its entityId,
        ''' startDate and endDate signature with the summary delete and the payment delete, so all
        ''' of them can run under one passed transaction.
        ''' </summary>
        Public Shared Function qryMMSTransactionEntityFeeSummaryDetail_DeleteByEntityIDPeriod(
            ByVal entityId As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionEntityFeeSummaryDetail_DeleteByEntityIDPeriod", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' The parameters come from RepositoryMapper.Parameters, which receives the names
        ''' "summaryId,detail" followed by the values. Keep the name list and the value arguments in
        ''' the same order.
        ''' </summary>
        Public Shared Function qryMMSTransactionEntityFeeSummaryDetail_Insert(
            ByVal summaryId As Long,
            ByVal detail As TransactionEntityFeeSummaryDetail,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionEntityFeeSummaryDetail_Insert", RepositoryMapper.Parameters("summaryId,detail", summaryId, detail), Nothing, transaction)
        End Function

        ''' <summary>
        ''' The summary id is Object, so it can take the raw Object that
        ''' qryMMSTransactionEntityFeeSummary_Insert_Scalar returns without conversion.
        ''' </summary>
        Public Shared Function qryMMSTransactionEntityFeeSummaryDetail_ListBySummaryID_Reader(
            ByVal transactionEntityFeeSummaryID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSTransactionEntityFeeSummaryDetail_ListBySummaryID", {New SqlParameter("@transactionEntityFeeSummaryID", transactionEntityFeeSummaryID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Deletes fee summaries for the entity and period. Their details are removed by their own
        ''' method, which takes the same three arguments.
        ''' </summary>
        Public Shared Function qryMMSTransactionEntityFeeSummary_DeleteByEntityIDPeriod(
            ByVal entityId As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionEntityFeeSummary_DeleteByEntityIDPeriod", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Returns ExecuteScalar's result as an unconverted Object, so the caller decides how to
        ''' convert it and how to treat Nothing or DBNull. The four names in the string line up in
        ''' order with the four values.
        ''' </summary>
        Public Shared Function qryMMSTransactionEntityFeeSummary_Insert_Scalar(
            ByVal entityID As Object,
            ByVal startDate As Object,
            ByVal endDate As Object,
            ByVal summary As TransactionEntityFeeSummary,
            Optional ByVal transaction As SqlTransaction = Nothing) As Object
            Return DataUtility.ExecuteScalar("qryMMSTransactionEntityFeeSummary_Insert", RepositoryMapper.Parameters("entityID,startDate,endDate,summary", entityID, startDate, endDate, summary), Nothing, transaction)
        End Function

        ''' <summary>
        ''' Lists fee summaries for the entity and period as a reader the caller must close.
        ''' </summary>
        Public Shared Function qryMMSTransactionEntityFeeSummary_ListByEntityIDPeriod_Reader(
            ByVal entityId As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSTransactionEntityFeeSummary_ListByEntityIDPeriod", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Takes the entity and dates as Object, unlike the Long and Date signatures of the other
        ''' period deletes, so callers may pass DBNull.Value.
        ''' </summary>
        Public Shared Function qryMMSTransactionEntityInvoiceSummary_DeleteAndResetIsMatched(
            ByVal entityID As Object,
            ByVal startDate As Object,
            ByVal endDate As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionEntityInvoiceSummary_DeleteAndResetIsMatched", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' authorised is Boolean and is sent as bit. The other three arguments are Object and take
        ''' their SQL types from the runtime values.
        ''' </summary>
        Public Shared Function qryMMSTransactionEntityInvoiceSummary_ListByEntityIDPeriod_Reader(
            ByVal entityID As Object,
            ByVal startDate As Object,
            ByVal endDate As Object,
            ByVal authorised As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSTransactionEntityInvoiceSummary_ListByEntityIDPeriod", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@authorised", authorised)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Payment-summary counterpart of the period deletes, taking Long and Date arguments.
        ''' </summary>
        Public Shared Function qryMMSTransactionEntityPaymentSummary_DeleteByEntityIDPeriod(
            ByVal entityId As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionEntityPaymentSummary_DeleteByEntityIDPeriod", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Builds its parameters through RepositoryMapper from the names
        ''' "entityID,startDate,endDate,item", paired in order with the four values. The entity and
        ''' date arguments are Object, matching the fee-summary insert.
        ''' </summary>
        Public Shared Function qryMMSTransactionEntityPaymentSummary_Insert(
            ByVal entityID As Object,
            ByVal startDate As Object,
            ByVal endDate As Object,
            ByVal item As TransactionEntityPaymentSummary,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionEntityPaymentSummary_Insert", RepositoryMapper.Parameters("entityID,startDate,endDate,item", entityID, startDate, endDate, item), Nothing, transaction)
        End Function

        ''' <summary>
        ''' Lists payment summaries for the period; the reader stays open until the caller closes
        ''' it.
        ''' </summary>
        Public Shared Function qryMMSTransactionEntityPaymentSummary_ListByEntityIDPeriod_Reader(
            ByVal entityId As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSTransactionEntityPaymentSummary_ListByEntityIDPeriod", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, Nothing, transaction)
        End Function
    End Class

End Namespace
