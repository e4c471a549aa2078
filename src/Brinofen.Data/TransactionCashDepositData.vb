Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Wraps each cash-deposit database command in a shared function that builds an array of
    ''' SqlParameter values and hands it to DataUtility, along with the command name, Nothing in the
    ''' connection slot and the caller's optional SqlTransaction. The suffix sets the result shape:
    ''' _Scalar methods return the raw Object, _Reader methods return an IDataReader, and the rest
    ''' return the Integer from DataUtility.ExecuteNonQuery. No state is kept between calls, so any
    ''' order comes from the caller. Passing one SqlTransaction to several methods, such as an
    ''' insert followed by an update, lets them run under that one transaction.
    ''' </summary>
    Public Class TransactionCashDepositData

        Public Shared Function qryMMSTransactionCashDeposit_Delete(
            ByVal cashDepositId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' The id is a Long, so SqlParameter infers SqlDbType.BigInt for @cashDepositId. The
            ' Integer that DataUtility.ExecuteNonQuery reports is passed back unchanged.
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionCashDeposit_Delete", {New SqlParameter("@cashDepositId", cashDepositId)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSTransactionCashDeposit_GetIDByEntityIDMxShiftID_Scalar(
            ByVal entityId As Long,
            ByVal mxShiftId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Object
            ' The scalar comes back as an untyped Object with no conversion. The caller must
            ' handle whatever empty value DataUtility yields when no deposit matches the entity
            ' and shift, and must cast the id itself.
            Return DataUtility.ExecuteScalar("qryMMSTransactionCashDeposit_GetIDByEntityIDMxShiftID", {New SqlParameter("@entityId", entityId), New SqlParameter("@mxShiftId", mxShiftId)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSTransactionCashDeposit_GetLastClosingFloatByRegister_Scalar(
            ByVal entityId As Long,
            ByVal registerNumber As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Object
            ' registerNumber is an Integer and goes as SqlDbType.Int, while entityId goes as
            ' BigInt. As with the other scalars, the Object is returned raw, so the caller needs a
            ' null check and a numeric conversion.
            Return DataUtility.ExecuteScalar("qryMMSTransactionCashDeposit_GetLastClosingFloatByRegister", {New SqlParameter("@entityId", entityId), New SqlParameter("@registerNumber", registerNumber)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSTransactionCashDeposit_InsertAll_Scalar(
            ByVal deposit As TransactionCashDeposit,
            Optional ByVal transaction As SqlTransaction = Nothing) As Object
            ' The parameters come from RepositoryMapper.Parameters under the name "deposit", not
            ' from a hand-built array. What reaches the command therefore depends on how that
            ' mapper reads the TransactionCashDeposit. Update uses the same mapping call, so a
            ' change there affects both methods.
            Return DataUtility.ExecuteScalar("qryMMSTransactionCashDeposit_InsertAll", RepositoryMapper.Parameters("deposit", deposit), Nothing, transaction)
        End Function

        Public Shared Function qryMMSTransactionCashDeposit_InsertShift_Scalar(
            ByVal entityId As Long,
            ByVal entityTypeId As Long,
            ByVal ownerEntityId As Long,
            ByVal fiscalYear As String,
            ByVal periodStartDate As Date,
            ByVal periodEndDate As Date,
            ByVal periodNo As Integer,
            ByVal businessDay As Date,
            ByVal clerkId As Long,
            ByVal clerkName As String,
            ByVal type As Integer,
            ByVal registerId As Integer,
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal clerkIdName As String,
            ByVal mxShiftId As Long,
            ByVal shiftNumber As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Object
            ' Seventeen values keep their CLR types. @type and @registerId go as Int, @mxShiftId
            ' and @shiftNumber as BigInt, and each Date as DateTime, where a Date left at its
            ' default value is outside the SqlDbType.DateTime range and makes the call fail. A
            ' Nothing fiscalYear, clerkName or clerkIdName leaves that Value null, which SqlClient
            ' does not send as SQL NULL.
            Return DataUtility.ExecuteScalar("qryMMSTransactionCashDeposit_InsertShift", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@entityTypeId", entityTypeId),
                New SqlParameter("@ownerEntityId", ownerEntityId),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@periodStartDate", periodStartDate),
                New SqlParameter("@periodEndDate", periodEndDate),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@businessDay", businessDay),
                New SqlParameter("@clerkId", clerkId),
                New SqlParameter("@clerkName", clerkName),
                New SqlParameter("@type", type),
                New SqlParameter("@registerId", registerId),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@clerkIdName", clerkIdName),
                New SqlParameter("@mxShiftId", mxShiftId),
                New SqlParameter("@shiftNumber", shiftNumber)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSTransactionCashDeposit_ListByEntityIDDateClerkName_Reader(
            ByVal entityId As Long,
            ByVal cashDepositDate As Date,
            ByVal clerkName As String,
            ByVal clerkId As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' clerkName and clerkId are sent side by side, as NVarChar and Int. The caller owns
            ' the returned IDataReader and should dispose it once it has been read.
            Return DataUtility.ExecuteReader("qryMMSTransactionCashDeposit_ListByEntityIDDateClerkName", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@cashDepositDate", cashDepositDate),
                New SqlParameter("@clerkName", clerkName),
                New SqlParameter("@clerkId", clerkId)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSTransactionCashDeposit_ListByEntityIDTradingDayUsingType_Reader(
            ByVal entityId As Long,
            ByVal closeDate As Date,
            ByVal isElectronicStock As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' isElectronicStock is a Boolean and goes as SqlDbType.Bit, so the command receives 1
            ' for True and 0 for False. closeDate is sent as a full DateTime, time of day
            ' included.
            Return DataUtility.ExecuteReader("qryMMSTransactionCashDeposit_ListByEntityIDTradingDayUsingType", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@closeDate", closeDate),
                New SqlParameter("@isElectronicStock", isElectronicStock)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSTransactionCashDeposit_Lookup_Reader(
            ByVal entityID As Long,
            ByVal clerkName As String,
            ByVal startDate As DateTime,
            ByVal endDate As DateTime,
            ByVal registerNumber As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' startDate and endDate are declared DateTime rather than Date, but the two are the
            ' same type in Visual Basic, so both travel as DateTime values carrying their time of
            ' day. registerNumber is an Integer, as in GetLastClosingFloatByRegister.
            Return DataUtility.ExecuteReader("qryMMSTransactionCashDeposit_Lookup", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@clerkName", clerkName),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@registerNumber", registerNumber)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSTransactionCashDeposit_SelectByEntityDateCashierShift_Reader(
            ByVal entityId As Long,
            ByVal businessDay As Date,
            ByVal clerkIdName As String,
            ByVal shiftNumber As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Keys on the combined clerkIdName string, the same parameter name InsertShift sends,
            ' rather than on clerkName or clerkId. shiftNumber is a Long and goes as BigInt.
            Return DataUtility.ExecuteReader("qryMMSTransactionCashDeposit_SelectByEntityDateCashierShift", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@businessDay", businessDay),
                New SqlParameter("@clerkIdName", clerkIdName),
                New SqlParameter("@shiftNumber", shiftNumber)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSTransactionCashDeposit_SelectByID_Reader(
            ByVal transactionCashDepositId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' The parameter is named @transactionCashDepositId here, not the @cashDepositId used
            ' by Delete and the update methods, so each name must stay as its own command expects.
            Return DataUtility.ExecuteReader("qryMMSTransactionCashDeposit_SelectByID", {New SqlParameter("@transactionCashDepositId", transactionCashDepositId)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSTransactionCashDeposit_SelectByOperatorDateTime_Reader(
            ByVal entityId As Long,
            ByVal cashDepositDate As Date,
            ByVal type As String,
            ByVal operatorId As Integer,
            ByVal shiftNumber As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' @type is a String here and is sent as NVarChar, whereas InsertShift sends @type from
            ' an Integer. operatorId and shiftNumber go as Int and BigInt.
            Return DataUtility.ExecuteReader("qryMMSTransactionCashDeposit_SelectByOperatorDateTime", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@cashDepositDate", cashDepositDate),
                New SqlParameter("@type", type),
                New SqlParameter("@operatorId", operatorId),
                New SqlParameter("@shiftNumber", shiftNumber)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSTransactionCashDeposit_Update(
            ByVal deposit As TransactionCashDeposit,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Shares RepositoryMapper.Parameters("deposit", deposit) with InsertAll, so both
            ' commands receive whatever parameter set the mapper derives from the same object.
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionCashDeposit_Update", RepositoryMapper.Parameters("deposit", deposit), Nothing, transaction)
        End Function

        Public Shared Function qryMMSTransactionCashDeposit_UpdateByCashier(
            ByVal cashDepositId As Long,
            ByVal entityId As Long,
            ByVal openDate As Date,
            ByVal closeDate As Date,
            ByVal clerkName As String,
            ByVal clerkId As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' The row is named by cashDepositId. openDate and closeDate pass as full DateTime
            ' values, so a caller that wants whole days must set the times itself.
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionCashDeposit_UpdateByCashier", {
                New SqlParameter("@cashDepositId", cashDepositId),
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@openDate", openDate),
                New SqlParameter("@closeDate", closeDate),
                New SqlParameter("@clerkName", clerkName),
                New SqlParameter("@clerkId", clerkId)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSTransactionCashDeposit_UpdateByCashierFinancial(
            ByVal cashDepositId As Long,
            ByVal entityId As Long,
            ByVal openDate As Date,
            ByVal closeDate As Date,
            ByVal clerkIdName As String,
            ByVal clerkId As Integer,
            ByVal businessDay As Date,
            ByVal shiftNumber As Long,
            ByVal byShift As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' byShift is sent as a Bit next to businessDay and shiftNumber. This method takes
            ' clerkIdName where UpdateByCashier takes clerkName, so swapping the two calls changes
            ' which string reaches the command.
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionCashDeposit_UpdateByCashierFinancial", {
                New SqlParameter("@cashDepositId", cashDepositId),
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@openDate", openDate),
                New SqlParameter("@closeDate", closeDate),
                New SqlParameter("@clerkIdName", clerkIdName),
                New SqlParameter("@clerkId", clerkId),
                New SqlParameter("@businessDay", businessDay),
                New SqlParameter("@shiftNumber", shiftNumber),
                New SqlParameter("@byShift", byShift)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSTransactionCashDeposit_UpdateByCashierFinancialRadiant(
            ByVal cashDepositId As Long,
            ByVal entityId As Long,
            ByVal openDate As Date,
            ByVal closeDate As Date,
            ByVal businessDay As Date,
            ByVal clerkName As String,
            ByVal clerkId As Integer,
            ByVal shiftNumber As Long,
            ByVal considerServiceCharge As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Same shape as UpdateByCashierFinancial, with three differences: it sends clerkName
            ' instead of clerkIdName, it puts @businessDay before the clerk fields, and it
            ' replaces byShift with considerServiceCharge, which also goes as a Bit.
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionCashDeposit_UpdateByCashierFinancialRadiant", {
                New SqlParameter("@cashDepositId", cashDepositId),
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@openDate", openDate),
                New SqlParameter("@closeDate", closeDate),
                New SqlParameter("@businessDay", businessDay),
                New SqlParameter("@clerkName", clerkName),
                New SqlParameter("@clerkId", clerkId),
                New SqlParameter("@shiftNumber", shiftNumber),
                New SqlParameter("@considerServiceCharge", considerServiceCharge)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSTransactionCashDeposit_UpdateFromTransactionSummaryByRegister(
            ByVal entityId As Long,
            ByVal fiscalYear As String,
            ByVal openDate As Date,
            ByVal closeDate As Date,
            ByVal registerId As Integer,
            ByVal cashDepositId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Works per register: registerId is an Integer and cashDepositId is a Long. fiscalYear
            ' is a String, so passing Nothing leaves the parameter's Value null rather than SQL
            ' NULL.
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionCashDeposit_UpdateFromTransactionSummaryByRegister", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@openDate", openDate),
                New SqlParameter("@closeDate", closeDate),
                New SqlParameter("@registerId", registerId),
                New SqlParameter("@cashDepositId", cashDepositId)}, Nothing, transaction)
        End Function

    End Class

End Namespace
