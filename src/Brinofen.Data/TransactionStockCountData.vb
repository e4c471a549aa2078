Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Holds only Shared functions and no fields, so it carries no state between calls. Each
    ''' function wraps exactly one stored procedure through a single DataUtility call. The procedure
    ''' string is the function name minus any trailing _Reader or _Scalar. Apart from Detail_Insert,
    ''' the reader, scalar and non-query calls pass Nothing for the connection and rely on the
    ''' optional transaction. The DataSet calls also forward a caller connection.
    ''' </summary>
    Public Class TransactionStockCountData

        ''' <summary>
        ''' Returns rows rather than a flag. The caller decides existence from what comes back and
        ''' must close the reader.
        ''' </summary>
        Public Shared Function qryMMSTransactionStockCountLocation_CheckBatchCountExists_Reader(
            ByVal entityID As Long,
            ByVal startTime As DateTime,
            ByVal batchID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' batchID is an Integer and startTime a DateTime, inferred by SqlParameter as Int and
            ' DateTime.
            Return DataUtility.ExecuteReader("qryMMSTransactionStockCountLocation_CheckBatchCountExists", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startTime", startTime),
                New SqlParameter("@batchID", batchID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Checks for a count matching six values at once: entity, clerk id and name, creation
        ''' time, count type id and apply date.
        ''' </summary>
        Public Shared Function qryMMSTransactionStockCountLocation_CheckCountExists_Reader(
            ByVal entityID As Long,
            ByVal clerkID As Long,
            ByVal clerkName As String,
            ByVal createDate As DateTime,
            ByVal stockCountTypeID As Integer,
            ByVal applyDate As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' clerkName is sent as given. A Nothing string becomes a parameter with no value,
            ' which SqlClient sends as not supplied rather than as NULL.
            Return DataUtility.ExecuteReader("qryMMSTransactionStockCountLocation_CheckCountExists", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@clerkID", clerkID),
                New SqlParameter("@clerkName", clerkName),
                New SqlParameter("@createDate", createDate),
                New SqlParameter("@stockCountTypeID", stockCountTypeID),
                New SqlParameter("@applyDate", applyDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Checks for one item at one location inside an existing count header, keyed by that
        ''' header's id.
        ''' </summary>
        Public Shared Function qryMMSTransactionStockCountLocation_CheckCountItemExists_Reader(
            ByVal transactionStockCountLocationID As Long,
            ByVal locationID As Long,
            ByVal itemID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSTransactionStockCountLocation_CheckCountItemExists", {
                New SqlParameter("@transactionStockCountLocationID", transactionStockCountLocationID),
                New SqlParameter("@locationID", locationID),
                New SqlParameter("@itemID", itemID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Returns the ExecuteNonQuery result and passes back two output values through ByRef
        ''' arguments: lID and the existing count type text.
        ''' </summary>
        Public Shared Function qryMMSTransactionStockCountLocation_CheckExists(
            ByVal lEntityID As Long,
            ByVal applyDate As Date,
            ByRef lID As Long,
            ByRef sExistingCountType As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' The incoming lID serves only to make SqlParameter infer BigInt. As an Output
            ' parameter, it is replaced by what the procedure writes.
            Dim lIDParameter As New SqlParameter("@lID", lID) With {.Direction = ParameterDirection.Output}
            ' A variable-length output string needs a Size, or SqlClient rejects the command at
            ' execution. -1 sizes it as max, so the returned text is not truncated.
            Dim sExistingCountTypeParameter As New SqlParameter("@sExistingCountType", sExistingCountType) With {.Direction = ParameterDirection.Output, .Size = -1}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryMMSTransactionStockCountLocation_CheckExists", {
                New SqlParameter("@lEntityID", lEntityID),
                New SqlParameter("@applyDate", applyDate),
                lIDParameter,
                sExistingCountTypeParameter}, Nothing, transaction)
            ' Read after the call. A NULL becomes Nothing and so 0 in the Long, which callers can
            ' test for.
            lID = If(IsDBNull(lIDParameter.Value), Nothing, lIDParameter.Value)
            ' A NULL here leaves sExistingCountType as Nothing, not an empty string, so callers
            ' must check for Nothing.
            sExistingCountType = If(IsDBNull(sExistingCountTypeParameter.Value), Nothing, sExistingCountTypeParameter.Value)
            Return result
        End Function

        ''' <summary>
        ''' Returns a Long from ExecuteScalar through CLng. If the call yields Nothing, CLng gives
        ''' 0. A DBNull result makes CLng throw InvalidCastException.
        ''' </summary>
        Public Shared Function qryMMSTransactionStockCountLocation_CheckExists_MonthlyCountExistForApplicablePeriod_Scalar(
            ByVal entityID As Long,
            ByVal applicablePeriod As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As Long
            Return CLng(DataUtility.ExecuteScalar("qryMMSTransactionStockCountLocation_CheckExists_MonthlyCountExistForApplicablePeriod", {New SqlParameter("@entityID", entityID), New SqlParameter("@applicablePeriod", applicablePeriod)}, Nothing, transaction))
        End Function

        Public Shared Function qryMMSTransactionStockCountLocation_CheckExists_MonthlyCountExistForPeriod_Scalar(
            ByVal entityID As Long,
            ByVal applyDate As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As Long
            Return CLng(DataUtility.ExecuteScalar("qryMMSTransactionStockCountLocation_CheckExists_MonthlyCountExistForPeriod", {New SqlParameter("@entityID", entityID), New SqlParameter("@applyDate", applyDate)}, Nothing, transaction))
        End Function

        ''' <summary>
        ''' Mixes ExecuteScalar with an output parameter. The raw scalar is returned as an Object,
        ''' and the id comes back through the ByRef argument. transaction has no default, so callers
        ''' always supply it, even as Nothing.
        ''' </summary>
        Public Shared Function qryMMSTransactionStockCountLocation_CheckExistsByDate(
            ByVal entityID As Long,
            ByVal applyDate As Date,
            ByRef transactionStockCountLocationID As Long,
            ByVal transaction As SqlTransaction,
            ByVal value5 As Object,
            ByVal value6 As Boolean) As Object
            ' The Long value only fixes the inferred BigInt type. The procedure supplies the real
            ' value.
            Dim transactionStockCountLocationIDParameter As New SqlParameter("@transactionStockCountLocationID", transactionStockCountLocationID) With {.Direction = ParameterDirection.Output}
            Dim result As Object = DataUtility.ExecuteScalar("qryMMSTransactionStockCountLocation_CheckExistsByDate", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@applyDate", applyDate),
                transactionStockCountLocationIDParameter}, Nothing, transaction)
            ' Read after ExecuteScalar returns. A NULL id is handed back as 0.
            transactionStockCountLocationID = If(IsDBNull(transactionStockCountLocationIDParameter.Value), Nothing, transactionStockCountLocationIDParameter.Value)
            ' Returned without conversion, so the caller must deal with Nothing or DBNull itself.
            Return result
        End Function

        ''' <summary>
        ''' Passes back, through iCountNotApply, the procedure's output for the given count id.
        ''' </summary>
        Public Shared Function qryMMSTransactionStockCountLocation_CheckReadyToApply(
            ByVal lID As Long,
            ByRef iCountNotApply As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Integer input makes the output parameter Int.
            Dim iCountNotApplyParameter As New SqlParameter("@iCountNotApply", iCountNotApply) With {.Direction = ParameterDirection.Output}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryMMSTransactionStockCountLocation_CheckReadyToApply", {New SqlParameter("@lID", lID), iCountNotApplyParameter}, Nothing, transaction)
            ' A NULL becomes 0. A returned 3 arrives as 3.
            iCountNotApply = If(IsDBNull(iCountNotApplyParameter.Value), Nothing, iCountNotApplyParameter.Value)
            Return result
        End Function

        ''' <summary>
        ''' daysFromEndOfPeriod is an Integer offset sent alongside the period end date. How it is
        ''' applied is left to the procedure.
        ''' </summary>
        Public Shared Function qryMMSTransactionStockCountLocation_GetAppliedMonthlyCountFromPeriodEnd_Reader(
            ByVal entityID As Long,
            ByVal periodEnd As Date,
            ByVal daysFromEndOfPeriod As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSTransactionStockCountLocation_GetAppliedMonthlyCountFromPeriodEnd", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@periodEnd", periodEnd),
                New SqlParameter("@daysFromEndOfPeriod", daysFromEndOfPeriod)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Reads one count header by id, as a reader the caller must close.
        ''' </summary>
        Public Shared Function qryMMSTransactionStockCountLocation_GetByTransactionStockCountLocationID_Reader(
            ByVal id As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSTransactionStockCountLocation_GetByTransactionStockCountLocationID", {New SqlParameter("@id", id)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Converts the scalar with CDate. Nothing turns into Date.MinValue, the first of January
        ''' of year 1, and DBNull throws InvalidCastException. Callers can compare against MinValue
        ''' to detect an empty result.
        ''' </summary>
        Public Shared Function qryMMSTransactionStockCountLocation_GetPreviousAppliedMonthlyDate_Scalar(
            ByVal entityId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Date
            Return CDate(DataUtility.ExecuteScalar("qryMMSTransactionStockCountLocation_GetPreviousAppliedMonthlyDate", {New SqlParameter("@entityId", entityId)}, Nothing, transaction))
        End Function

        Public Shared Function qryMMSTransactionStockCountLocation_GetPreviousAutoGeneratedCountApplyDate_Scalar(
            ByVal entityId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As DateTime
            Return CDate(DataUtility.ExecuteScalar("qryMMSTransactionStockCountLocation_GetPreviousAutoGeneratedCountApplyDate", {New SqlParameter("@entityId", entityId)}, Nothing, transaction))
        End Function

        ''' <summary>
        ''' Inserts a count header but returns a reader, so whatever the procedure selects back, for
        ''' example a new key, is read from it. The caller must close that reader.
        ''' </summary>
        Public Shared Function qryMMSTransactionStockCountLocation_InsertRecord_Reader(
            ByVal entityID As Long,
            ByVal clerkID As Long,
            ByVal clerkName As String,
            ByVal createDate As DateTime,
            ByVal stockCountType As String,
            ByVal stockCountTypeID As Integer,
            ByVal stockCountName As String,
            ByVal status As String,
            ByVal applyDate As DateTime,
            ByVal batchID As Nullable(Of Integer),
            ByVal startTime As Nullable(Of DateTime),
            ByVal endTime As Nullable(Of DateTime),
            ByVal autoGenerated As Boolean,
            ByVal applicablePeriod As Nullable(Of Integer),
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' batchID, startTime, endTime and applicablePeriod are Nullables. An empty one boxes
            ' to Nothing, and SqlClient treats a parameter whose Value is Nothing as not supplied
            ' rather than NULL. The procedure's own default then decides the stored value.
            Return DataUtility.ExecuteReader("qryMMSTransactionStockCountLocation_InsertRecord", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@clerkID", clerkID),
                New SqlParameter("@clerkName", clerkName),
                New SqlParameter("@createDate", createDate),
                New SqlParameter("@stockCountType", stockCountType),
                New SqlParameter("@stockCountTypeID", stockCountTypeID),
                New SqlParameter("@stockCountName", stockCountName),
                New SqlParameter("@status", status),
                New SqlParameter("@applyDate", applyDate),
                New SqlParameter("@batchID", batchID),
                New SqlParameter("@startTime", startTime),
                New SqlParameter("@endTime", endTime),
                New SqlParameter("@autoGenerated", autoGenerated),
                New SqlParameter("@applicablePeriod", applicablePeriod)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Builds a DataSet over the same procedure and parameters as ListBatch_Reader. Changes to
        ''' the parameter list must be made in both functions.
        ''' </summary>
        Public Shared Function qryMMSTransactionStockCountLocation_ListBatch(
            ByVal entityID As Long,
            ByVal status As String,
            ByVal countTypeID As Long,
            ByVal startDate As DateTime,
            ByVal endDate As DateTime,
            ByVal includeOpenMonthlyCount As Boolean,
            ByVal includeAutoGeneratedCounts As Boolean,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' countTypeID is a Long here, so it goes out as BigInt. In SelectAutoCount and
            ' CheckCountExists the count type id is an Integer.
            Return DataUtility.ExecuteDataSet("qryMMSTransactionStockCountLocation_ListBatch", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@status", status),
                New SqlParameter("@countTypeID", countTypeID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@includeOpenMonthlyCount", includeOpenMonthlyCount),
                New SqlParameter("@includeAutoGeneratedCounts", includeAutoGeneratedCounts)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Reader form of ListBatch. It drops the tableName and connection arguments, and the
        ''' caller must close the reader.
        ''' </summary>
        Public Shared Function qryMMSTransactionStockCountLocation_ListBatch_Reader(
            ByVal entityID As Long,
            ByVal status As String,
            ByVal countTypeID As Long,
            ByVal startDate As DateTime,
            ByVal endDate As DateTime,
            ByVal includeOpenMonthlyCount As Boolean,
            ByVal includeAutoGeneratedCounts As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSTransactionStockCountLocation_ListBatch", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@status", status),
                New SqlParameter("@countTypeID", countTypeID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@includeOpenMonthlyCount", includeOpenMonthlyCount),
                New SqlParameter("@includeAutoGeneratedCounts", includeAutoGeneratedCounts)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Reads variance rows for a single count id. The caller closes the reader.
        ''' </summary>
        Public Shared Function qryMMSTransactionStockCountLocation_ListVariance_Multi_Reader(
            ByVal lID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSTransactionStockCountLocation_ListVariance_Multi", {New SqlParameter("@lID", lID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Sends the entity, an integer count type, the apply date and an existing count id to the
        ''' merge procedure, and returns the ExecuteNonQuery result.
        ''' </summary>
        Public Shared Function qryMMSTransactionStockCountLocation_Merge(
            ByVal lEntityID As Long,
            ByVal iCountType As Integer,
            ByVal applyDate As Date,
            ByVal lExistingID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionStockCountLocation_Merge", {
                New SqlParameter("@lEntityID", lEntityID),
                New SqlParameter("@iCountType", iCountType),
                New SqlParameter("@applyDate", applyDate),
                New SqlParameter("@lExistingID", lExistingID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Reads counts for an entity relevant to one business date, as a reader.
        ''' </summary>
        Public Shared Function qryMMSTransactionStockCountLocation_PeriodStockCount_Reader(
            ByVal entityID As Long,
            ByVal businessDate As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSTransactionStockCountLocation_PeriodStockCount", {New SqlParameter("@entityID", entityID), New SqlParameter("@businessDate", businessDate)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSTransactionStockCountLocation_Select_AllGroups_AllSubGroups_OrderBySubGroup_Multi(
            ByVal id As Long,
            ByVal locationID As Long,
            ByVal stillToAppliedOnly As Boolean,
            ByVal changeMode As Boolean,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSTransactionStockCountLocation_Select_AllGroups_AllSubGroups_OrderBySubGroup_Multi", {
                New SqlParameter("@id", id),
                New SqlParameter("@locationID", locationID),
                New SqlParameter("@stillToAppliedOnly", stillToAppliedOnly),
                New SqlParameter("@changeMode", changeMode)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Travel-path counterpart of the function above, with identical parameters. Keep the two
        ''' in step.
        ''' </summary>
        Public Shared Function qryMMSTransactionStockCountLocation_Select_AllGroups_AllSubGroups_OrderByTravelPath_Multi(
            ByVal id As Long,
            ByVal locationID As Long,
            ByVal stillToAppliedOnly As Boolean,
            ByVal changeMode As Boolean,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSTransactionStockCountLocation_Select_AllGroups_AllSubGroups_OrderByTravelPath_Multi", {
                New SqlParameter("@id", id),
                New SqlParameter("@locationID", locationID),
                New SqlParameter("@stillToAppliedOnly", stillToAppliedOnly),
                New SqlParameter("@changeMode", changeMode)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryMMSTransactionStockCountLocation_Select_AllGroups_BySubGroup_OrderBySubGroup_Multi(
            ByVal id As Long,
            ByVal locationID As Long,
            ByVal stillToAppliedOnly As Boolean,
            ByVal changeMode As Boolean,
            ByVal subGroupID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSTransactionStockCountLocation_Select_AllGroups_BySubGroup_OrderBySubGroup_Multi", {
                New SqlParameter("@id", id),
                New SqlParameter("@locationID", locationID),
                New SqlParameter("@stillToAppliedOnly", stillToAppliedOnly),
                New SqlParameter("@changeMode", changeMode),
                New SqlParameter("@subGroupID", subGroupID)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Travel-path counterpart of the sub-group filtered variant, with the same five
        ''' parameters.
        ''' </summary>
        Public Shared Function qryMMSTransactionStockCountLocation_Select_AllGroups_BySubGroup_OrderByTravelPath_Multi(
            ByVal id As Long,
            ByVal locationID As Long,
            ByVal stillToAppliedOnly As Boolean,
            ByVal changeMode As Boolean,
            ByVal subGroupID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSTransactionStockCountLocation_Select_AllGroups_BySubGroup_OrderByTravelPath_Multi", {
                New SqlParameter("@id", id),
                New SqlParameter("@locationID", locationID),
                New SqlParameter("@stillToAppliedOnly", stillToAppliedOnly),
                New SqlParameter("@changeMode", changeMode),
                New SqlParameter("@subGroupID", subGroupID)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryMMSTransactionStockCountLocation_Select_ByGroup_AllSubGroups_OrderBySubGroup_Multi(
            ByVal id As Long,
            ByVal locationID As Long,
            ByVal stillToAppliedOnly As Boolean,
            ByVal changeMode As Boolean,
            ByVal groupID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSTransactionStockCountLocation_Select_ByGroup_AllSubGroups_OrderBySubGroup_Multi", {
                New SqlParameter("@id", id),
                New SqlParameter("@locationID", locationID),
                New SqlParameter("@stillToAppliedOnly", stillToAppliedOnly),
                New SqlParameter("@changeMode", changeMode),
                New SqlParameter("@groupID", groupID)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Travel-path counterpart of the group filtered variant, with the same five parameters.
        ''' </summary>
        Public Shared Function qryMMSTransactionStockCountLocation_Select_ByGroup_AllSubGroups_OrderByTravelPath_Multi(
            ByVal id As Long,
            ByVal locationID As Long,
            ByVal stillToAppliedOnly As Boolean,
            ByVal changeMode As Boolean,
            ByVal groupID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSTransactionStockCountLocation_Select_ByGroup_AllSubGroups_OrderByTravelPath_Multi", {
                New SqlParameter("@id", id),
                New SqlParameter("@locationID", locationID),
                New SqlParameter("@stillToAppliedOnly", stillToAppliedOnly),
                New SqlParameter("@changeMode", changeMode),
                New SqlParameter("@groupID", groupID)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryMMSTransactionStockCountLocation_Select_ByGroup_BySubGroup_OrderBySubGroup_Multi(
            ByVal id As Long,
            ByVal locationID As Long,
            ByVal stillToAppliedOnly As Boolean,
            ByVal changeMode As Boolean,
            ByVal groupID As Long,
            ByVal subGroupID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSTransactionStockCountLocation_Select_ByGroup_BySubGroup_OrderBySubGroup_Multi", {
                New SqlParameter("@id", id),
                New SqlParameter("@locationID", locationID),
                New SqlParameter("@stillToAppliedOnly", stillToAppliedOnly),
                New SqlParameter("@changeMode", changeMode),
                New SqlParameter("@groupID", groupID),
                New SqlParameter("@subGroupID", subGroupID)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Travel-path counterpart of the group and sub-group variant, with six parameters.
        ''' </summary>
        Public Shared Function qryMMSTransactionStockCountLocation_Select_ByGroup_BySubGroup_OrderByTravelPath_Multi(
            ByVal id As Long,
            ByVal locationID As Long,
            ByVal stillToAppliedOnly As Boolean,
            ByVal changeMode As Boolean,
            ByVal groupID As Long,
            ByVal subGroupID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSTransactionStockCountLocation_Select_ByGroup_BySubGroup_OrderByTravelPath_Multi", {
                New SqlParameter("@id", id),
                New SqlParameter("@locationID", locationID),
                New SqlParameter("@stillToAppliedOnly", stillToAppliedOnly),
                New SqlParameter("@changeMode", changeMode),
                New SqlParameter("@groupID", groupID),
                New SqlParameter("@subGroupID", subGroupID)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Sends all six filter values to one procedure, unlike the DataSet variants, which split
        ''' on group and sub-group by name. It returns a reader the caller must close.
        ''' </summary>
        Public Shared Function qryMMSTransactionStockCountLocation_Select_ListForDisplay_Reader(
            ByVal id As Long,
            ByVal locationID As Long,
            ByVal stillToAppliedOnly As Boolean,
            ByVal changeMode As Boolean,
            ByVal groupID As Long,
            ByVal subGroupID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSTransactionStockCountLocation_Select_ListForDisplay", {
                New SqlParameter("@id", id),
                New SqlParameter("@locationID", locationID),
                New SqlParameter("@stillToAppliedOnly", stillToAppliedOnly),
                New SqlParameter("@changeMode", changeMode),
                New SqlParameter("@groupID", groupID),
                New SqlParameter("@subGroupID", subGroupID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' countTypeID is an Integer here and so goes out as Int.
        ''' </summary>
        Public Shared Function qryMMSTransactionStockCountLocation_SelectAutoCount_Reader(
            ByVal entityID As Long,
            ByVal countTypeID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSTransactionStockCountLocation_SelectAutoCount", {New SqlParameter("@entityID", entityID), New SqlParameter("@countTypeID", countTypeID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSTransactionStockCountLocation_Update(
            ByVal lID As Long,
            ByVal applyDate As Date,
            ByVal originalApplyDate As DateTime,
            ByVal sStockCountName As String,
            ByVal value5 As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionStockCountLocation_Update", {
                New SqlParameter("@lID", lID),
                New SqlParameter("@applyDate", applyDate),
                New SqlParameter("@originalApplyDate", originalApplyDate),
                New SqlParameter("@sStockCountName", sStockCountName),
                New SqlParameter("@value5", value5)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Changes only the apply date of the count with the given id.
        ''' </summary>
        Public Shared Function qryMMSTransactionStockCountLocation_UpdateApplyDate(
            ByVal id As Long,
            ByVal applyDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionStockCountLocation_UpdateApplyDate", {New SqlParameter("@id", id), New SqlParameter("@applyDate", applyDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' applyStatus is an Integer status code sent unchanged.
        ''' </summary>
        Public Shared Function qryMMSTransactionStockCountLocation_UpdateApplyStatus(
            ByVal id As Long,
            ByVal applyStatus As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionStockCountLocation_UpdateApplyStatus", {New SqlParameter("@id", id), New SqlParameter("@applyStatus", applyStatus)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' An endTime with no value boxes to Nothing, which SqlClient sends as not supplied rather
        ''' than NULL.
        ''' </summary>
        Public Shared Function qryMMSTransactionStockCountLocation_UpdateEndTime(
            ByVal id As Long,
            ByVal endTime As Nullable(Of DateTime),
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionStockCountLocation_UpdateEndTime", {New SqlParameter("@id", id), New SqlParameter("@endTime", endTime)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Writes one counted line under a count header. Like CheckExistsByDate, it has no optional
        ''' parameters. It is the only non-DataSet call in this class that hands a caller connection
        ''' to DataUtility.
        ''' </summary>
        Public Shared Function qryMMSTransactionStockCountLocationDetail_Insert(
            ByVal transactionStockCountLocationID As Long,
            ByVal locationID As Long,
            ByVal itemID As Long,
            ByVal stockCount As Decimal,
            ByVal stockOnHand1 As Decimal,
            ByVal stockOnHand2 As Decimal,
            ByVal stockOnHand3 As Decimal,
            ByVal stockOnHand4 As Decimal,
            ByVal stockUnit1 As String,
            ByVal stockUnit2 As String,
            ByVal stockUnit3 As String,
            ByVal stockUnit4 As String,
            ByVal apply As Boolean,
            ByVal readyToApply As Boolean,
            ByVal createDate As DateTime,
            ByVal countTime As Nullable(Of DateTime),
            ByVal vendorEntityItemID As Nullable(Of Long),
            ByVal transaction As SqlTransaction,
            ByVal connection As SqlConnection,
            ByVal value20 As Boolean) As Integer ' value20: its one caller passes False
            ' The signature lists transaction before connection, but the call passes connection
            ' first, matching the other DataUtility calls. stockCount and the on-hand values are
            ' Decimals, so precision and scale are inferred from each value. An empty countTime or
            ' vendorEntityItemID is sent as not supplied.
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionStockCountLocationDetail_Insert", {
                New SqlParameter("@transactionStockCountLocationID", transactionStockCountLocationID),
                New SqlParameter("@locationID", locationID),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@stockCount", stockCount),
                New SqlParameter("@stockOnHand1", stockOnHand1),
                New SqlParameter("@stockOnHand2", stockOnHand2),
                New SqlParameter("@stockOnHand3", stockOnHand3),
                New SqlParameter("@stockOnHand4", stockOnHand4),
                New SqlParameter("@stockUnit1", stockUnit1),
                New SqlParameter("@stockUnit2", stockUnit2),
                New SqlParameter("@stockUnit3", stockUnit3),
                New SqlParameter("@stockUnit4", stockUnit4),
                New SqlParameter("@apply", apply),
                New SqlParameter("@readyToApply", readyToApply),
                New SqlParameter("@createDate", createDate),
                New SqlParameter("@countTime", countTime),
                New SqlParameter("@vendorEntityItemID", vendorEntityItemID)}, connection, transaction)
        End Function
    End Class

End Namespace
