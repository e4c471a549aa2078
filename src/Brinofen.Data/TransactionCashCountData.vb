Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Holds shared wrappers for the cash-count header procedures and the per-denomination detail
    ''' procedures. The usual sequence starts with Insert, which hands back the new header id
    ''' through its ByRef argument. The detail Insert then runs once per denomination with that id.
    ''' A header's used state is read by IsUsed_Scalar and set by MarkCountAsUsed and
    ''' MarkCountAsNotUsed. Passing one SqlTransaction to all these calls runs them under that
    ''' transaction; otherwise each call stands alone.
    ''' </summary>
    Public Class TransactionCashCountData

        ''' <summary>
        ''' Looks up a count by entity, store date and clerk name, and returns the single scalar the
        ''' procedure yields, converted to Long.
        ''' </summary>
        Public Shared Function qryRENVATECTransactionCashCount_CheckCashCountExists_Scalar(
            ByVal entityId As Long,
            ByVal storeDate As Date,
            ByVal clerkName As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Long
            ' CLng turns a Nothing result into 0 but throws InvalidCastException on DBNull.Value.
            ' A non-integral number is rounded to the nearest even integer, so 2.5 becomes 2 and
            ' 3.5 becomes 4.
            Return CLng(DataUtility.ExecuteScalar("qryRENVATECTransactionCashCount_CheckCashCountExists", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@storeDate", storeDate),
                New SqlParameter("@clerkName", clerkName)}, Nothing, transaction))
        End Function

        ''' <summary>
        ''' Removes the header identified by transactionCashCountID. The result is the Integer
        ''' returned by ExecuteNonQuery.
        ''' </summary>
        Public Shared Function qryRENVATECTransactionCashCount_Delete(
            ByVal transactionCashCountID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECTransactionCashCount_Delete", {New SqlParameter("@transactionCashCountID", transactionCashCountID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Returns the last starting float for one user, chosen by userId, as a DataSet.
        ''' useBusinessDayLogic is sent as a bit, and its effect is left entirely to the procedure.
        ''' </summary>
        Public Shared Function qryRENVATECTransactionCashCount_GetLastStartingFloatForUser(
            ByVal entityId As Long,
            ByVal storeDate As DateTime,
            ByVal userId As Long,
            ByVal useBusinessDayLogic As Boolean,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECTransactionCashCount_GetLastStartingFloatForUser", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@storeDate", storeDate),
                New SqlParameter("@userId", userId),
                New SqlParameter("@useBusinessDayLogic", useBusinessDayLogic)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Reader form of the query above. It calls the same procedure with the same four
        ''' parameters but forwards only the transaction. The caller must close or dispose the
        ''' returned reader.
        ''' </summary>
        Public Shared Function qryRENVATECTransactionCashCount_GetLastStartingFloatForUser_Reader(
            ByVal entityId As Long,
            ByVal storeDate As DateTime,
            ByVal userId As Long,
            ByVal useBusinessDayLogic As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECTransactionCashCount_GetLastStartingFloatForUser", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@storeDate", storeDate),
                New SqlParameter("@userId", userId),
                New SqlParameter("@useBusinessDayLogic", useBusinessDayLogic)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Looks up a starting float by clerkName text rather than by userId, for one entity and
        ''' store date. If clerkName is Nothing, the parameter is sent as not supplied.
        ''' </summary>
        Public Shared Function qryRENVATECTransactionCashCount_GetStartingFloat(
            ByVal entityId As Long,
            ByVal storeDate As DateTime,
            ByVal clerkName As String,
            ByVal useBusinessDayLogic As Boolean,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECTransactionCashCount_GetStartingFloat", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@storeDate", storeDate),
                New SqlParameter("@clerkName", clerkName),
                New SqlParameter("@useBusinessDayLogic", useBusinessDayLogic)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Returns all starting floats for the entity on storeDate, with no user or clerk filter,
        ''' as a DataSet. tableName names the result table as in the other DataSet methods.
        ''' </summary>
        Public Shared Function qryRENVATECTransactionCashCount_GetStartingFloats(
            ByVal entityId As Long,
            ByVal storeDate As DateTime,
            ByVal useBusinessDayLogic As Boolean,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECTransactionCashCount_GetStartingFloats", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@storeDate", storeDate),
                New SqlParameter("@useBusinessDayLogic", useBusinessDayLogic)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Reader form of GetStartingFloats over the same procedure and parameters. The caller owns
        ''' the returned reader and must dispose it.
        ''' </summary>
        Public Shared Function qryRENVATECTransactionCashCount_GetStartingFloats_Reader(
            ByVal entityId As Long,
            ByVal storeDate As DateTime,
            ByVal useBusinessDayLogic As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECTransactionCashCount_GetStartingFloats", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@storeDate", storeDate),
                New SqlParameter("@useBusinessDayLogic", useBusinessDayLogic)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Creates a count header from the totals, variance, per-column custom amounts, clerk,
        ''' user, manager override text and business day. The new header's id comes back through the
        ''' ByRef transactionCashCountID. The return value is ExecuteNonQuery's Integer, not the id.
        ''' </summary>
        Public Shared Function qryRENVATECTransactionCashCount_Insert(
            ByVal entityID As Long,
            ByVal total As Double,
            ByVal amountToCompare As Double,
            ByVal variance As Double,
            ByVal registers As String,
            ByVal custom1 As Double,
            ByVal custom2 As Double,
            ByVal custom3 As Double,
            ByVal custom4 As Double,
            ByVal custom5 As Double,
            ByVal custom6 As Double,
            ByVal custom7 As Double,
            ByVal timeStamp As DateTime,
            ByVal clerkName As String,
            ByVal used As Boolean,
            ByVal userID As Long,
            ByVal managerID As Long,
            ByVal managerAuthorisationOverride As String,
            ByVal varianceReason As String,
            ByVal custom8 As Double,
            ByVal excludeTotalCustom1 As Boolean,
            ByVal compareAmountDetail1 As Double,
            ByVal compareAmountDetail2 As Double,
            ByVal compareAmountDetail3 As Double,
            ByVal businessDay As DateTime,
            ByRef transactionCashCountID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' An Output direction lets the procedure write the new id back into this parameter.
            ' Its SQL type is inferred as bigint from the Long it starts with, so no Size is
            ' needed.
            Dim idParameter As New SqlParameter("@transactionCashCountID", transactionCashCountID) With {.Direction = ParameterDirection.Output}
            ' idParameter must be the same object placed in this array, because its Value is read
            ' back after execution has finished.
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryRENVATECTransactionCashCount_Insert", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@total", total),
                New SqlParameter("@amountToCompare", amountToCompare),
                New SqlParameter("@variance", variance),
                New SqlParameter("@registers", registers),
                New SqlParameter("@custom1", custom1),
                New SqlParameter("@custom2", custom2),
                New SqlParameter("@custom3", custom3),
                New SqlParameter("@custom4", custom4),
                New SqlParameter("@custom5", custom5),
                New SqlParameter("@custom6", custom6),
                New SqlParameter("@custom7", custom7),
                New SqlParameter("@timeStamp", timeStamp),
                New SqlParameter("@clerkName", clerkName),
                New SqlParameter("@used", used),
                New SqlParameter("@userID", userID),
                New SqlParameter("@managerID", managerID),
                New SqlParameter("@managerAuthorisationOverride", managerAuthorisationOverride),
                New SqlParameter("@varianceReason", varianceReason),
                New SqlParameter("@custom8", custom8),
                New SqlParameter("@excludeTotalCustom1", excludeTotalCustom1),
                New SqlParameter("@compareAmountDetail1", compareAmountDetail1),
                New SqlParameter("@compareAmountDetail2", compareAmountDetail2),
                New SqlParameter("@compareAmountDetail3", compareAmountDetail3),
                New SqlParameter("@businessDay", businessDay),
                idParameter}, Nothing, transaction)
            ' When the procedure leaves the output unset, SqlClient puts DBNull.Value into it, and
            ' the caller's variable keeps its entry value. For example, a caller that passes 0 and
            ' still sees 0 afterwards received no id.
            If Not IsDBNull(idParameter.Value) Then transactionCashCountID = CLng(idParameter.Value)
            ' Returns what ExecuteNonQuery reported, so callers must take the id from the ByRef
            ' argument.
            Return result
        End Function

        ''' <summary>
        ''' Reports whether the header is flagged as used. CBool maps any nonzero number to True,
        ''' and 0 or Nothing to False. A DBNull.Value result throws InvalidCastException, so a
        ''' missing row can surface as an exception rather than as False.
        ''' </summary>
        Public Shared Function qryRENVATECTransactionCashCount_IsUsed_Scalar(
            ByVal transactionCashCountId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Boolean
            Return CBool(DataUtility.ExecuteScalar("qryRENVATECTransactionCashCount_IsUsed", {New SqlParameter("@transactionCashCountId", transactionCashCountId)}, Nothing, transaction))
        End Function

        ''' <summary>
        ''' Clears the used flag for one header and is the reverse of MarkCountAsUsed. To check with
        ''' IsUsed_Scalar and then change the flag under one transaction, pass the same
        ''' SqlTransaction to both calls.
        ''' </summary>
        Public Shared Function qryRENVATECTransactionCashCount_MarkCountAsNotUsed(
            ByVal transactionCashCountID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECTransactionCashCount_MarkCountAsNotUsed", {New SqlParameter("@transactionCashCountID", transactionCashCountID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Sets the used flag for one header. The timeout is forwarded to ExecuteNonQuery, and 0 is
        ''' passed through when none is given.
        ''' </summary>
        Public Shared Function qryRENVATECTransactionCashCount_MarkCountAsUsed(
            ByVal transactionCashCountID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECTransactionCashCount_MarkCountAsUsed", {New SqlParameter("@transactionCashCountID", transactionCashCountID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Loads one header by its id as a DataSet. The connection, transaction and timeout are
        ''' forwarded unchanged.
        ''' </summary>
        Public Shared Function qryRENVATECTransactionCashCount_Select(
            ByVal transactionCashCountID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECTransactionCashCount_Select", {New SqlParameter("@transactionCashCountID", transactionCashCountID)}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryRENVATECTransactionCashCount_Select_Reader(
            ByVal countId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECTransactionCashCount_Select", {New SqlParameter("@transactionCashCountID", countId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Overwrites the amounts and timeStamp of the header whose id is transactionCashCountID.
        ''' Clerk, used, user and manager values are not sent. custom3 through compareAmountDetail3
        ''' are Decimal and so go as SQL decimal, while total through custom2 are Double and go as
        ''' float.
        ''' </summary>
        Public Shared Function qryRENVATECTransactionCashCount_Update(
            ByVal entityID As Long,
            ByVal total As Double,
            ByVal amountToCompare As Double,
            ByVal variance As Double,
            ByVal registers As Double,
            ByVal custom1 As Double,
            ByVal custom2 As Double,
            ByVal custom3 As Decimal,
            ByVal custom4 As Decimal,
            ByVal custom5 As Decimal,
            ByVal custom6 As Decimal,
            ByVal custom7 As Decimal,
            ByVal custom8 As Decimal,
            ByVal excludeTotalCustom1 As Decimal,
            ByVal compareAmountDetail1 As Decimal,
            ByVal compareAmountDetail2 As Decimal,
            ByVal compareAmountDetail3 As Decimal,
            ByVal timeStamp As DateTime,
            ByVal transactionCashCountID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECTransactionCashCount_Update", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@total", total),
                New SqlParameter("@amountToCompare", amountToCompare),
                New SqlParameter("@variance", variance),
                New SqlParameter("@registers", registers),
                New SqlParameter("@custom1", custom1),
                New SqlParameter("@custom2", custom2),
                New SqlParameter("@custom3", custom3),
                New SqlParameter("@custom4", custom4),
                New SqlParameter("@custom5", custom5),
                New SqlParameter("@custom6", custom6),
                New SqlParameter("@custom7", custom7),
                New SqlParameter("@custom8", custom8),
                New SqlParameter("@excludeTotalCustom1", excludeTotalCustom1),
                New SqlParameter("@compareAmountDetail1", compareAmountDetail1),
                New SqlParameter("@compareAmountDetail2", compareAmountDetail2),
                New SqlParameter("@compareAmountDetail3", compareAmountDetail3),
                New SqlParameter("@timeStamp", timeStamp),
                New SqlParameter("@transactionCashCountID", transactionCashCountID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Header update that also sends clerkName, used, userID and managerID, with registers as
        ''' text. Only a transaction can be supplied, so the timeout is left to DataUtility. The
        ''' header id goes in last, as in Update.
        ''' </summary>
        Public Shared Function qryRENVATECTransactionCashCount_UpdateForOffline(
            ByVal entityID As Long,
            ByVal total As Double,
            ByVal amountToCompare As Double,
            ByVal variance As Double,
            ByVal registers As String,
            ByVal custom1 As Double,
            ByVal custom2 As Double,
            ByVal timeStamp As DateTime,
            ByVal clerkName As String,
            ByVal used As Boolean,
            ByVal userID As Long,
            ByVal managerID As Long,
            ByVal custom3 As Double,
            ByVal custom4 As Double,
            ByVal custom5 As Double,
            ByVal custom6 As Double,
            ByVal custom7 As Double,
            ByVal custom8 As Double,
            ByVal excludeTotalCustom1 As Boolean,
            ByVal compareAmountDetail1 As Double,
            ByVal compareAmountDetail2 As Double,
            ByVal compareAmountDetail3 As Double,
            ByVal transactionCashCountID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECTransactionCashCount_UpdateForOffline", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@total", total),
                New SqlParameter("@amountToCompare", amountToCompare),
                New SqlParameter("@variance", variance),
                New SqlParameter("@registers", registers),
                New SqlParameter("@custom1", custom1),
                New SqlParameter("@custom2", custom2),
                New SqlParameter("@timeStamp", timeStamp),
                New SqlParameter("@clerkName", clerkName),
                New SqlParameter("@used", used),
                New SqlParameter("@userID", userID),
                New SqlParameter("@managerID", managerID),
                New SqlParameter("@custom3", custom3),
                New SqlParameter("@custom4", custom4),
                New SqlParameter("@custom5", custom5),
                New SqlParameter("@custom6", custom6),
                New SqlParameter("@custom7", custom7),
                New SqlParameter("@custom8", custom8),
                New SqlParameter("@excludeTotalCustom1", excludeTotalCustom1),
                New SqlParameter("@compareAmountDetail1", compareAmountDetail1),
                New SqlParameter("@compareAmountDetail2", compareAmountDetail2),
                New SqlParameter("@compareAmountDetail3", compareAmountDetail3),
                New SqlParameter("@transactionCashCountID", transactionCashCountID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Adds one denomination line under an existing header, so the header id from the count
        ''' Insert must exist first. total is sent as given and is not computed from loose and rolls
        ''' here. The caller must keep these three values consistent with each other.
        ''' </summary>
        Public Shared Function qryRENVATECTransactionCashCountDetail_Insert(
            ByVal transactionCashCountID As Long,
            ByVal denominationCode As String,
            ByVal loose As Integer,
            ByVal rolls As Integer,
            ByVal total As Double,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECTransactionCashCountDetail_Insert", {
                New SqlParameter("@transactionCashCountID", transactionCashCountID),
                New SqlParameter("@denominationCode", denominationCode),
                New SqlParameter("@loose", loose),
                New SqlParameter("@rolls", rolls),
                New SqlParameter("@total", total)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Returns every detail line for one header as an open IDataReader, which the caller must
        ''' close or dispose.
        ''' </summary>
        Public Shared Function qryRENVATECTransactionCashCountDetail_Select_Reader(
            ByVal transactionCashCountID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECTransactionCashCountDetail_Select", {New SqlParameter("@transactionCashCountID", transactionCashCountID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Rewrites loose, rolls and total for one line. The only identifying values sent are the
        ''' header id and denominationCode, so the procedure must locate the row from that pair.
        ''' </summary>
        Public Shared Function qryRENVATECTransactionCashCountDetail_Update(
            ByVal transactionCashCountID As Long,
            ByVal denominationCode As String,
            ByVal loose As Integer,
            ByVal rolls As Integer,
            ByVal total As Double,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECTransactionCashCountDetail_Update", {
                New SqlParameter("@transactionCashCountID", transactionCashCountID),
                New SqlParameter("@denominationCode", denominationCode),
                New SqlParameter("@loose", loose),
                New SqlParameter("@rolls", rolls),
                New SqlParameter("@total", total)}, Nothing, transaction, timeout)
        End Function
    End Class

End Namespace
