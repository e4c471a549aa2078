Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Wraps each transaction control info stored procedure in a shared function that builds a
    ''' SqlParameter array from its arguments and hands the procedure name and array to DataUtility
    ''' to run. The helper chosen fixes the result's shape: ExecuteNonQuery yields an Integer,
    ''' ExecuteScalar yields one value converted with CDbl or CDec, ExecuteReader yields a streaming
    ''' IDataReader, and ExecuteDataSet yields a DataSet. No state is kept between calls. The only
    ''' thing that links them is the optional SqlTransaction, which a caller can pass to several
    ''' methods so that inserts, updates, deletes and reads share one transaction. SqlClient infers
    ''' each parameter's SQL type from the argument's .NET type, so changing a declared argument
    ''' type changes what the procedure receives.
    ''' </summary>
    Public Class TransactionControlInfoData

        Public Shared Function qryRENVATECTransactionControlInfo_Delete(
            ByVal transactionControlInfoID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' The key is a Long, so SqlClient sends it as bigint. Passing the same transaction
            ' used for related inserts or updates lets this delete commit or roll back together
            ' with them.
            Return DataUtility.ExecuteNonQuery("qryRENVATECTransactionControlInfo_Delete", {New SqlParameter("@transactionControlInfoID", transactionControlInfoID)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECTransactionControlInfo_GetByTransactionID_Reader(
            ByVal systemTransactionID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' The caller gets an open reader rather than a filled table. IDataReader is
            ' IDisposable, so the caller must close or dispose it once the rows are read. The
            ' procedure is filtered by systemTransactionID, although the function name says only
            ' TransactionID.
            Return DataUtility.ExecuteReader("qryRENVATECTransactionControlInfo_GetByTransactionID", {New SqlParameter("@systemTransactionID", systemTransactionID)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECTransactionControlInfo_GetFloat_Scalar(
            ByVal entityId As Long,
            ByVal openDate As Date,
            ByVal closeDate As Date,
            ByVal clerkName As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Double
            ' CDbl converts the scalar. A Nothing result becomes 0.0, while a DBNull result makes
            ' CDbl throw InvalidCastException. The call therefore succeeds only if the procedure
            ' yields a non-null number or nothing at all. openDate and closeDate are Date values
            ' and are sent as datetime with their time parts intact.
            Return CDbl(DataUtility.ExecuteScalar("qryRENVATECTransactionControlInfo_GetFloat", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@openDate", openDate),
                New SqlParameter("@closeDate", closeDate),
                New SqlParameter("@clerkName", clerkName)}, Nothing, transaction))
        End Function

        Public Shared Function qryRENVATECTransactionControlInfo_GetForDeletionsAndReductions_Reader(
            ByVal entityID As Long,
            ByVal startDate As DateTime,
            ByVal endDate As DateTime,
            ByVal clerkName As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' If clerkName is Nothing, the SqlParameter's value is null, which SqlClient treats as
            ' not supplied rather than as SQL NULL. The procedure then falls back on its default
            ' for @clerkName, or fails if it has none. The same holds for every String argument in
            ' this class.
            Return DataUtility.ExecuteReader("qryRENVATECTransactionControlInfo_GetForDeletionsAndReductions", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@clerkName", clerkName)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECTransactionControlInfo_GetSumAmountByPeriodAndControlInfo_Scalar(
            ByVal entityId As Long,
            ByVal fiscalYear As String,
            ByVal periodNo As Integer,
            ByVal controlInfo As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Decimal
            ' CDec behaves like CDbl in the float query: a Nothing result gives 0D and DBNull
            ' throws InvalidCastException. fiscalYear is a String here and goes as nvarchar,
            ' whereas Insert_POS takes it as Object. A periodNo of 3 is sent as int 3.
            Return CDec(DataUtility.ExecuteScalar("qryRENVATECTransactionControlInfo_GetSumAmountByPeriodAndControlInfo", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@controlInfo", controlInfo)}, Nothing, transaction))
        End Function

        Public Shared Function qryRENVATECTransactionControlInfo_Insert_POS(
            ByVal controlInfoID As Long,
            ByVal entityID As Long,
            ByVal entityTypeID As Long,
            ByVal ownerEntityID As Long,
            ByVal fiscalYear As Object,
            ByVal startDate As DateTime,
            ByVal endDate As DateTime,
            ByVal periodNo As Integer,
            ByVal transactionDate As DateTime,
            ByVal registerNumber As Integer,
            ByVal clerkName As String,
            ByVal controlInfoAmount As Decimal,
            ByVal controlInfoCount As Double,
            ByVal polledDataID As Long,
            ByVal posTransactionID As Long,
            ByVal otherInfo1 As String,
            ByVal currentDayNumber As Long,
            ByVal currentShiftNumber As Long,
            ByVal otherInfo2 As String,
            ByVal otherInfo3 As String,
            ByVal systemTransactionID As Long,
            ByVal businessDay As Object,
            ByVal clerkID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' The insert runs through ExecuteDataSet rather than ExecuteNonQuery, so any rows the
            ' procedure selects reach the caller in a DataSet. tableName and connection are handed
            ' to the helper with it. fiscalYear and businessDay are Object, so a caller can pass
            ' DBNull.Value to store SQL NULL. Their SQL type is inferred from the runtime value;
            ' for example, a Date becomes datetime and a String becomes nvarchar. controlInfoCount
            ' is a Double and is sent as float, while registerNumber is an Integer and is sent as
            ' int.
            Return DataUtility.ExecuteDataSet("qryRENVATECTransactionControlInfo_Insert_POS", {
                New SqlParameter("@controlInfoID", controlInfoID),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@entityTypeID", entityTypeID),
                New SqlParameter("@ownerEntityID", ownerEntityID),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@transactionDate", transactionDate),
                New SqlParameter("@registerNumber", registerNumber),
                New SqlParameter("@clerkName", clerkName),
                New SqlParameter("@controlInfoAmount", controlInfoAmount),
                New SqlParameter("@controlInfoCount", controlInfoCount),
                New SqlParameter("@polledDataID", polledDataID),
                New SqlParameter("@posTransactionID", posTransactionID),
                New SqlParameter("@otherInfo1", otherInfo1),
                New SqlParameter("@currentDayNumber", currentDayNumber),
                New SqlParameter("@currentShiftNumber", currentShiftNumber),
                New SqlParameter("@otherInfo2", otherInfo2),
                New SqlParameter("@otherInfo3", otherInfo3),
                New SqlParameter("@systemTransactionID", systemTransactionID),
                New SqlParameter("@businessDay", businessDay),
                New SqlParameter("@clerkID", clerkID)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryRENVATECTransactionControlInfo_ListAltByClerkNameForCashup(
            ByVal financialType As Short,
            ByVal entityId As Long,
            ByVal startDate As DateTime,
            ByVal endDate As DateTime,
            ByVal clerkName As String,
            ByVal clerkId As Integer,
            ByVal businessDay As DateTime,
            ByVal shiftNumber As Long,
            ByVal byShift As Boolean,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' Every filter is sent on every call, including shiftNumber when byShift is False.
            ' Which filters actually apply is decided inside the procedure, not here. byShift goes
            ' as bit, financialType as smallint, clerkId as int and shiftNumber as bigint.
            Return DataUtility.ExecuteDataSet("qryRENVATECTransactionControlInfo_ListAltByClerkNameForCashup", {
                New SqlParameter("@financialType", financialType),
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@clerkName", clerkName),
                New SqlParameter("@clerkId", clerkId),
                New SqlParameter("@businessDay", businessDay),
                New SqlParameter("@shiftNumber", shiftNumber),
                New SqlParameter("@byShift", byShift)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryRENVATECTransactionControlInfo_ListAltByRegisterNumberForCashup(
            ByVal financialTypeEnum As Short,
            ByVal entityId As Long,
            ByVal openDate As Date,
            ByVal closeDate As Date,
            ByVal registerNumber As Integer,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' Takes an openDate/closeDate pair instead of the single transactionDate used by
            ' ListByRegisterNumberForCashup, and adds financialTypeEnum as a Short sent as
            ' smallint.
            Return DataUtility.ExecuteDataSet("qryRENVATECTransactionControlInfo_ListAltByRegisterNumberForCashup", {
                New SqlParameter("@financialTypeEnum", financialTypeEnum),
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@openDate", openDate),
                New SqlParameter("@closeDate", closeDate),
                New SqlParameter("@registerNumber", registerNumber)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryRENVATECTransactionControlInfo_ListByClerkNameForCashup(
            ByVal entityID As Long,
            ByVal transactionDate As DateTime,
            ByVal clerkName As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' Only one transactionDate is sent, so the span the procedure covers is worked out in
            ' SQL from that single value. Its time part is passed through unchanged.
            Return DataUtility.ExecuteDataSet("qryRENVATECTransactionControlInfo_ListByClerkNameForCashup", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@transactionDate", transactionDate),
                New SqlParameter("@clerkName", clerkName)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryRENVATECTransactionControlInfo_ListByDayForCashup(
            ByVal entityID As Long,
            ByVal transactionDate As DateTime,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' The narrowest of the cashup lists: only entity and date are sent, with no clerk or
            ' register filter.
            Return DataUtility.ExecuteDataSet("qryRENVATECTransactionControlInfo_ListByDayForCashup", {New SqlParameter("@entityID", entityID), New SqlParameter("@transactionDate", transactionDate)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryRENVATECTransactionControlInfo_ListByEntityControlInfoDateRange_Reader(
            ByVal entityID As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Like the other _Reader functions, it takes no tableName or connection, only an
            ' optional transaction. The caller owns the returned reader and must dispose it.
            Return DataUtility.ExecuteReader("qryRENVATECTransactionControlInfo_ListByEntityControlInfoDateRange", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECTransactionControlInfo_ListByEntityDateControlInfo_Reader(
            ByVal entityID As Long,
            ByVal businessDay As DateTime,
            ByVal controlInfo As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' controlInfo goes as nvarchar. A Nothing controlInfo is sent as not supplied rather
            ' than as NULL, just as with clerkName.
            Return DataUtility.ExecuteReader("qryRENVATECTransactionControlInfo_ListByEntityDateControlInfo", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@businessDay", businessDay),
                New SqlParameter("@controlInfo", controlInfo)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECTransactionControlInfo_ListByRegisterNumberForCashup(
            ByVal entityID As Long,
            ByVal transactionDate As DateTime,
            ByVal registerNumber As Integer,
            ByVal useBusinessDayLogic As Boolean,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' useBusinessDayLogic is sent as a bit (True → 1, False → 0), leaving the procedure to
            ' decide how transactionDate is interpreted.
            Return DataUtility.ExecuteDataSet("qryRENVATECTransactionControlInfo_ListByRegisterNumberForCashup", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@transactionDate", transactionDate),
                New SqlParameter("@registerNumber", registerNumber),
                New SqlParameter("@useBusinessDayLogic", useBusinessDayLogic)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryRENVATECTransactionControlInfo_ListByTransactionCashDepositID(
            ByVal transactionCashDepositID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' The only filter is a single cash deposit ID sent as bigint; no entity or date goes
            ' with it.
            Return DataUtility.ExecuteDataSet("qryRENVATECTransactionControlInfo_ListByTransactionCashDepositID", {New SqlParameter("@transactionCashDepositID", transactionCashDepositID)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryRENVATECTransactionControlInfo_ListOtherUnPaid(
            ByVal entityID As Long,
            ByVal currentDate As Date,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' currentDate is the only date sent, and it goes as datetime with its time part.
            Return DataUtility.ExecuteDataSet("qryRENVATECTransactionControlInfo_ListOtherUnPaid", {New SqlParameter("@entityID", entityID), New SqlParameter("@currentDate", currentDate)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryRENVATECTransactionControlInfo_Update_POS(
            ByVal transactionControlInfoID As Long,
            ByVal controlInfoAmount As Decimal,
            ByVal controlInfoCount As Integer,
            ByVal otherInfo1 As String,
            ByVal otherInfo2 As String,
            ByVal otherInfo3 As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Only amount, count and the three otherInfo strings are sent, so no other column
            ' written by Insert_POS is passed here. controlInfoCount is an Integer (int) here but
            ' a Double (float) in Insert_POS. A Double count must therefore be converted before
            ' calling, and CInt rounds to even, so 2.5 becomes 2.
            Return DataUtility.ExecuteNonQuery("qryRENVATECTransactionControlInfo_Update_POS", {
                New SqlParameter("@transactionControlInfoID", transactionControlInfoID),
                New SqlParameter("@controlInfoAmount", controlInfoAmount),
                New SqlParameter("@controlInfoCount", controlInfoCount),
                New SqlParameter("@otherInfo1", otherInfo1),
                New SqlParameter("@otherInfo2", otherInfo2),
                New SqlParameter("@otherInfo3", otherInfo3)}, Nothing, transaction)
        End Function
    End Class

End Namespace
