Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Shared wrappers for the banking, banking-close and banking-settings stored procedures, each
    ''' building a SqlParameter array and delegating to DataUtility. Methods ending in _Reader
    ''' return an open IDataReader that the caller must dispose. DataSet methods take a tableName
    ''' defaulting to "table0". _Scalar methods convert ExecuteScalar's value with CLng, CDbl or
    ''' CDec, and most other methods return ExecuteNonQuery's Integer. Methods that accept timeout
    ''' forward it as DataUtility's last argument; the rest omit it.
    ''' </summary>
    Public Class BankingData

        ''' <summary>
        ''' Records the sign-off state of one banking, identified by bankingID. Each of the
        ''' preparing, verifying, banking and witnessing roles gets a name and an authorised flag.
        ''' </summary>
        Public Shared Function qryMMSBanking_Authorise(
            ByVal bedEnvelopeNumber As String,
            ByVal preparedByName As String,
            ByVal preparedByAuthorised As Boolean,
            ByVal verifiedByName As String,
            ByVal verifiedByAuthorised As Boolean,
            ByVal bankedByName As String,
            ByVal bankedByAuthorised As Boolean,
            ByVal witnessedByName As String,
            ByVal witnessedByAuthorised As Boolean,
            ByVal completed As Boolean,
            ByVal bankingID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' completed is sent as its own flag and is not derived here from the four Authorised
            ' values. A caller can mark the banking complete regardless of how many roles have
            ' signed.
            Return DataUtility.ExecuteNonQuery("qryMMSBanking_Authorise", {
                New SqlParameter("@bedEnvelopeNumber", bedEnvelopeNumber),
                New SqlParameter("@preparedByName", preparedByName),
                New SqlParameter("@preparedByAuthorised", preparedByAuthorised),
                New SqlParameter("@verifiedByName", verifiedByName),
                New SqlParameter("@verifiedByAuthorised", verifiedByAuthorised),
                New SqlParameter("@bankedByName", bankedByName),
                New SqlParameter("@bankedByAuthorised", bankedByAuthorised),
                New SqlParameter("@witnessedByName", witnessedByName),
                New SqlParameter("@witnessedByAuthorised", witnessedByAuthorised),
                New SqlParameter("@completed", completed),
                New SqlParameter("@bankingID", bankingID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Returns a DataSet for one businessDay and entityId, and forwards the timeout argument to
        ''' DataUtility.
        ''' </summary>
        Public Shared Function qryMMSBanking_CashierOverShort(
            ByVal businessDay As Date,
            ByVal entityId As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSBanking_CashierOverShort", {New SqlParameter("@businessDay", businessDay), New SqlParameter("@entityId", entityId)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Reports through authorisedCount rather than a result set; the method's own return value
        ''' is only ExecuteNonQuery's Integer.
        ''' </summary>
        Public Shared Function qryMMSBanking_CheckIfBankingAuthorised(
            ByVal bankingID As Long,
            ByRef authorisedCount As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' The caller's incoming authorisedCount only seeds the parameter. The value that
            ' matters is what the procedure writes to @authorisedCount.
            Dim authorisedCountParameter As New SqlParameter("@authorisedCount", authorisedCount) With {.Direction = ParameterDirection.Output}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryMMSBanking_CheckIfBankingAuthorised", {New SqlParameter("@bankingID", bankingID), authorisedCountParameter}, Nothing, transaction)
            ' If returns Object here, and Nothing converted to Integer is 0. A NULL from the
            ' procedure therefore reads as 0 and cannot be told apart from a real count of 0. The
            ' implicit conversion from Object compiles only with Option Strict Off.
            authorisedCount = If(IsDBNull(authorisedCountParameter.Value), Nothing, authorisedCountParameter.Value)
            Return result
        End Function

        ''' <summary>
        ''' Follows the same output pattern as qryMMSBanking_CheckIfBankingAuthorised but runs the
        ''' close-authorisation procedure. A NULL again comes back as 0.
        ''' </summary>
        Public Shared Function qryMMSBanking_CheckIfBankingCloseAuthorised(
            ByVal bankingID As Long,
            ByRef authorisedCount As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Dim authorisedCountParameter As New SqlParameter("@authorisedCount", authorisedCount) With {.Direction = ParameterDirection.Output}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryMMSBanking_CheckIfBankingCloseAuthorised", {New SqlParameter("@bankingID", bankingID), authorisedCountParameter}, Nothing, transaction)
            authorisedCount = If(IsDBNull(authorisedCountParameter.Value), Nothing, authorisedCountParameter.Value)
            Return result
        End Function

        ''' <summary>
        ''' contains is an Integer output. For example, a procedure result of 1 sets contains to 1,
        ''' while NULL sets it to 0 through the same Nothing-to-Integer conversion.
        ''' </summary>
        Public Shared Function qryMMSBanking_CheckIfContainsCashup(
            ByVal cashupID As Long,
            ByRef contains As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Dim containsParameter As New SqlParameter("@contains", contains) With {.Direction = ParameterDirection.Output}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryMMSBanking_CheckIfContainsCashup", {New SqlParameter("@cashupID", cashupID), containsParameter}, Nothing, transaction)
            contains = If(IsDBNull(containsParameter.Value), Nothing, containsParameter.Value)
            Return result
        End Function

        ''' <summary>
        ''' Sends both a startDate to endDate range and a selectedDate with periodNo and fiscalYear,
        ''' where fiscalYear is a String. How these filters combine is decided by the procedure.
        ''' </summary>
        Public Shared Function qryMMSBanking_CloseDetailSelect_Reader(
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal entityID As Long,
            ByVal selectedDate As Date,
            ByVal periodNo As Integer,
            ByVal fiscalYear As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSBanking_CloseDetailSelect", {
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@selectedDate", selectedDate),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@fiscalYear", fiscalYear)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' This is the DataSet form of the close transaction summary. It accepts timeout, which the
        ''' _Reader form below does not.
        ''' </summary>
        Public Shared Function qryMMSBanking_CloseTransactionSummarySelect(
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal entityID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSBanking_CloseTransactionSummarySelect", {
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@entityID", entityID)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Runs the same procedure with the same three filters as the DataSet form, but returns an
        ''' open reader for the caller to dispose.
        ''' </summary>
        Public Shared Function qryMMSBanking_CloseTransactionSummarySelect_Reader(
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal entityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSBanking_CloseTransactionSummarySelect", {
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@entityID", entityID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' bankingTypeID is a Long here, although qryMMSBanking_Insert and
        ''' qryMMSBanking_SelectForHeadOffice take it as an Integer.
        ''' </summary>
        Public Shared Function qryMMSBanking_CreateBasicGetBankingID_Scalar(
            ByVal entityID As Long,
            ByVal businessDay As Date,
            ByVal bankingTypeID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Long
            ' CLng turns a Nothing result into 0 but raises InvalidCastException on DBNull. A NULL
            ' from the procedure therefore surfaces as an exception rather than as a zero banking
            ' ID.
            Return CLng(DataUtility.ExecuteScalar("qryMMSBanking_CreateBasicGetBankingID", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@businessDay", businessDay),
                New SqlParameter("@bankingTypeID", bankingTypeID)}, Nothing, transaction))
        End Function

        ''' <summary>
        ''' Returns whatever result set the procedure produces as a DataSet; nothing comes back
        ''' through output parameters. periodNo and fiscalYear travel with the selectedDate, and
        ''' fiscalYear is a String as in the other period-based queries.
        ''' </summary>
        Public Shared Function qryMMSBanking_CreateWithFinalCountInclSkims(
            ByVal entityID As Long,
            ByVal selectedDate As Date,
            ByVal periodNo As Integer,
            ByVal fiscalYear As String,
            ByVal bankingTypeID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSBanking_CreateWithFinalCountInclSkims", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@selectedDate", selectedDate),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@bankingTypeID", bankingTypeID)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' useBusinessDayLogic is passed to the procedure as a Boolean, so one wrapper serves both
        ''' settings. This DataSet form accepts timeout.
        ''' </summary>
        Public Shared Function qryMMSBanking_DailySummary(
            ByVal entityID As Long,
            ByVal selectedDate As Date,
            ByVal useBusinessDayLogic As Boolean,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSBanking_DailySummary", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@selectedDate", selectedDate),
                New SqlParameter("@useBusinessDayLogic", useBusinessDayLogic)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Reader counterpart of qryMMSBanking_DailySummary, with the same three arguments and no
        ''' timeout.
        ''' </summary>
        Public Shared Function qryMMSBanking_DailySummary_Reader(
            ByVal entityID As Long,
            ByVal selectedDate As Date,
            ByVal useBusinessDayLogic As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSBanking_DailySummary", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@selectedDate", selectedDate),
                New SqlParameter("@useBusinessDayLogic", useBusinessDayLogic)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Looks up one banking by bankingId; the caller disposes the reader.
        ''' </summary>
        Public Shared Function qryMMSBanking_GetBankingByBankingID_Reader(
            ByVal bankingId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSBanking_GetBankingByBankingID", {New SqlParameter("@bankingId", bankingId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Returns a DataSet for one entityID. Unlike the store float, this lookup has no scalar
        ''' form in this class.
        ''' </summary>
        Public Shared Function qryMMSBanking_GetDefaultRegisterFloat(
            ByVal entityID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSBanking_GetDefaultRegisterFloat", {New SqlParameter("@entityID", entityID)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' This is the DataSet form. qryMMSBanking_GetDefaultStoreFloat_Scalar runs the same
        ''' procedure and keeps only a single value.
        ''' </summary>
        Public Shared Function qryMMSBanking_GetDefaultStoreFloat(
            ByVal entityID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSBanking_GetDefaultStoreFloat", {New SqlParameter("@entityID", entityID)}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryMMSBanking_GetDefaultStoreFloat_Scalar(
            ByVal entityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Double
            ' CDbl converts Nothing to 0 but throws InvalidCastException on DBNull. A returned
            ' value such as 150 comes back as 150.0.
            Return CDbl(DataUtility.ExecuteScalar("qryMMSBanking_GetDefaultStoreFloat", {New SqlParameter("@entityID", entityID)}, Nothing, transaction))
        End Function

        ''' <summary>
        ''' showIncompleteBankings is passed through unchanged, so the choice of which bankings
        ''' appear is made by the procedure.
        ''' </summary>
        Public Shared Function qryMMSBanking_GetDepositInfo_Reader(
            ByVal entityID As Long,
            ByVal calendarDay As Date,
            ByVal showIncompleteBankings As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSBanking_GetDepositInfo", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@calendarDay", calendarDay),
                New SqlParameter("@showIncompleteBankings", showIncompleteBankings)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Returns the type ID through a Byte ByRef argument rather than a result set.
        ''' </summary>
        Public Shared Function qryMMSBanking_GetLastAuthorisedBankingTypeIDForDay(
            ByVal entityID As Long,
            ByVal selectedDate As Date,
            ByRef lastAuthorisedBankingTypeID As Byte,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' The output parameter is seeded from the caller's Byte, and only the value the
            ' procedure writes is read afterwards.
            Dim lastAuthorisedBankingTypeIDParameter As New SqlParameter("@lastAuthorisedBankingTypeID", lastAuthorisedBankingTypeID) With {.Direction = ParameterDirection.Output}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryMMSBanking_GetLastAuthorisedBankingTypeIDForDay", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@selectedDate", selectedDate),
                lastAuthorisedBankingTypeIDParameter}, Nothing, transaction)
            ' NULL becomes 0 and a value of 2 becomes 2. A value above 255 would raise
            ' OverflowException in the conversion to Byte.
            lastAuthorisedBankingTypeID = If(IsDBNull(lastAuthorisedBankingTypeIDParameter.Value), Nothing, lastAuthorisedBankingTypeIDParameter.Value)
            Return result
        End Function

        ''' <summary>
        ''' Reads an entity's store change fund as a DataSet; the matching update method is
        ''' qryMMSBanking_UpdateStoreChangeFund.
        ''' </summary>
        Public Shared Function qryMMSBanking_GetStoreChangeFund(
            ByVal entityID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSBanking_GetStoreChangeFund", {New SqlParameter("@entityID", entityID)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Has the same shape as the default store float lookup but runs a different procedure;
        ''' only entityID is sent.
        ''' </summary>
        Public Shared Function qryMMSBanking_GetTargetStoreFloat(
            ByVal entityID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSBanking_GetTargetStoreFloat", {New SqlParameter("@entityID", entityID)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Writes a full banking row: dates, period, sign-off names and flags, totals and
        ''' head-office fields. bankingID is passed last as a plain input, so no generated key is
        ''' returned. This method has no timeout argument.
        ''' </summary>
        Public Shared Function qryMMSBanking_Insert(
            ByVal entityID As Long,
            ByVal createDate As Date,
            ByVal lastModified As Date,
            ByVal startDatetime As Date,
            ByVal endDatetime As Date,
            ByVal transactionDate As Date,
            ByVal periodNo As Integer,
            ByVal fiscalYear As Integer,
            ByVal bedEnvelopeNumber As String,
            ByVal preparedByName As String,
            ByVal preparedByAuthorised As Boolean,
            ByVal verifiedByName As String,
            ByVal verifiedByAuthorised As Boolean,
            ByVal bankedByName As String,
            ByVal bankedByAuthorised As Boolean,
            ByVal witnessedByName As String,
            ByVal witnessedByAuthorised As Boolean,
            ByVal completed As Boolean,
            ByVal bankingTypeID As Integer,
            ByVal expectedDepositTotal As Decimal,
            ByVal actualDepositTotal As Decimal,
            ByVal rebankedTotal As Decimal,
            ByVal cashDropsTotal As Decimal,
            ByVal actualBankedTotal As Decimal,
            ByVal hoComments As String,
            ByVal hoAuthorisedByID As Long,
            ByVal cashCountID As Long,
            ByVal bankingID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' The five totals are Decimal, giving decimal-typed parameters. fiscalYear is an
            ' Integer here, unlike the String fiscalYear taken by the reader and DataSet queries.
            Return DataUtility.ExecuteNonQuery("qryMMSBanking_Insert", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@createDate", createDate),
                New SqlParameter("@lastModified", lastModified),
                New SqlParameter("@startDatetime", startDatetime),
                New SqlParameter("@endDatetime", endDatetime),
                New SqlParameter("@transactionDate", transactionDate),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@bedEnvelopeNumber", bedEnvelopeNumber),
                New SqlParameter("@preparedByName", preparedByName),
                New SqlParameter("@preparedByAuthorised", preparedByAuthorised),
                New SqlParameter("@verifiedByName", verifiedByName),
                New SqlParameter("@verifiedByAuthorised", verifiedByAuthorised),
                New SqlParameter("@bankedByName", bankedByName),
                New SqlParameter("@bankedByAuthorised", bankedByAuthorised),
                New SqlParameter("@witnessedByName", witnessedByName),
                New SqlParameter("@witnessedByAuthorised", witnessedByAuthorised),
                New SqlParameter("@completed", completed),
                New SqlParameter("@bankingTypeID", bankingTypeID),
                New SqlParameter("@expectedDepositTotal", expectedDepositTotal),
                New SqlParameter("@actualDepositTotal", actualDepositTotal),
                New SqlParameter("@rebankedTotal", rebankedTotal),
                New SqlParameter("@cashDropsTotal", cashDropsTotal),
                New SqlParameter("@actualBankedTotal", actualBankedTotal),
                New SqlParameter("@hoComments", hoComments),
                New SqlParameter("@hoAuthorisedByID", hoAuthorisedByID),
                New SqlParameter("@cashCountID", cashCountID),
                New SqlParameter("@bankingID", bankingID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Identified only by bankingID. The night-banking variant below has the same signature and
        ''' runs a different procedure.
        ''' </summary>
        Public Shared Function qryMMSBanking_ReleaseBanking(
            ByVal bankingID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSBanking_ReleaseBanking", {New SqlParameter("@bankingID", bankingID)}, Nothing, transaction, timeout)
        End Function

        Public Shared Function qryMMSBanking_ReleaseNightBanking(
            ByVal bankingID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSBanking_ReleaseNightBanking", {New SqlParameter("@bankingID", bankingID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Filters by entityID and a single bankingDate; the caller disposes the reader.
        ''' </summary>
        Public Shared Function qryMMSBanking_SelectByDate_Reader(
            ByVal entityID As Long,
            ByVal bankingDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSBanking_SelectByDate", {New SqlParameter("@entityID", entityID), New SqlParameter("@bankingDate", bankingDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Filters by entityID, an Integer bankingTypeID and createDate together.
        ''' </summary>
        Public Shared Function qryMMSBanking_SelectForHeadOffice_Reader(
            ByVal entityID As Long,
            ByVal bankingTypeID As Integer,
            ByVal createDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSBanking_SelectForHeadOffice", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@bankingTypeID", bankingTypeID),
                New SqlParameter("@createDate", createDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Sends both entityID and bankingID, so the procedure receives the entity alongside the
        ''' banking it acts on.
        ''' </summary>
        Public Shared Function qryMMSBanking_Unauthorize(
            ByVal entityID As Long,
            ByVal bankingID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSBanking_Unauthorize", {New SqlParameter("@entityID", entityID), New SqlParameter("@bankingID", bankingID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' dateValue is Object, unlike the Date in qryMMSBanking_UpdateBankedOnSalesSummary. The
        ''' parameter's SQL type follows the runtime value, and a caller may pass DBNull.Value.
        ''' amount is sent as a float-typed Double.
        ''' </summary>
        Public Shared Function qryMMSBanking_UpdateAndOverrideBankedOnSalesSummary(
            ByVal entityID As Long,
            ByVal dateValue As Object,
            ByVal amount As Double,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSBanking_UpdateAndOverrideBankedOnSalesSummary", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@dateValue", dateValue),
                New SqlParameter("@amount", amount)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Takes the same arguments as the override variant, except that dateValue is a strongly
        ''' typed Date.
        ''' </summary>
        Public Shared Function qryMMSBanking_UpdateBankedOnSalesSummary(
            ByVal entityID As Long,
            ByVal dateValue As Date,
            ByVal amount As Double,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSBanking_UpdateBankedOnSalesSummary", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@dateValue", dateValue),
                New SqlParameter("@amount", amount)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' As in the override variant, dateValue is Object. eftpos is sent as a float-typed Double.
        ''' </summary>
        Public Shared Function qryMMSBanking_UpdateEftposOnSalesSummary(
            ByVal entityID As Long,
            ByVal dateValue As Object,
            ByVal eftpos As Double,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSBanking_UpdateEftposOnSalesSummary", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@dateValue", dateValue),
                New SqlParameter("@eftpos", eftpos)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Only the two IDs are sent and no amount is passed, so any new expected value comes from
        ''' the procedure itself.
        ''' </summary>
        Public Shared Function qryMMSBanking_UpdateExpectedDeposit(
            ByVal entityID As Long,
            ByVal bankingID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSBanking_UpdateExpectedDeposit", {New SqlParameter("@entityID", entityID), New SqlParameter("@bankingID", bankingID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Carries the same fields as qryMMSBanking_Insert except cashCountID. bankingID is moved
        ''' to the front, and a timeout argument is added.
        ''' </summary>
        Public Shared Function qryMMSBanking_UpdateForOffline(
            ByVal bankingID As Long,
            ByVal entityID As Long,
            ByVal createDate As Date,
            ByVal lastModified As Date,
            ByVal startDatetime As Date,
            ByVal endDatetime As Date,
            ByVal transactionDate As Date,
            ByVal periodNo As Integer,
            ByVal fiscalYear As Integer,
            ByVal bedEnvelopeNumber As String,
            ByVal preparedByName As String,
            ByVal preparedByAuthorised As Boolean,
            ByVal verifiedByName As String,
            ByVal verifiedByAuthorised As Boolean,
            ByVal bankedByName As String,
            ByVal bankedByAuthorised As Boolean,
            ByVal witnessedByName As String,
            ByVal witnessedByAuthorised As Boolean,
            ByVal completed As Boolean,
            ByVal bankingTypeID As Integer,
            ByVal expectedDepositTotal As Decimal,
            ByVal actualDepositTotal As Decimal,
            ByVal rebankedTotal As Decimal,
            ByVal cashDropsTotal As Decimal,
            ByVal actualBankedTotal As Decimal,
            ByVal hoComments As String,
            ByVal hoAuthorisedByID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' The array mirrors qryMMSBanking_Insert's parameter names field for field, minus
            ' @cashCountID.
            Return DataUtility.ExecuteNonQuery("qryMMSBanking_UpdateForOffline", {
                New SqlParameter("@bankingID", bankingID),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@createDate", createDate),
                New SqlParameter("@lastModified", lastModified),
                New SqlParameter("@startDatetime", startDatetime),
                New SqlParameter("@endDatetime", endDatetime),
                New SqlParameter("@transactionDate", transactionDate),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@bedEnvelopeNumber", bedEnvelopeNumber),
                New SqlParameter("@preparedByName", preparedByName),
                New SqlParameter("@preparedByAuthorised", preparedByAuthorised),
                New SqlParameter("@verifiedByName", verifiedByName),
                New SqlParameter("@verifiedByAuthorised", verifiedByAuthorised),
                New SqlParameter("@bankedByName", bankedByName),
                New SqlParameter("@bankedByAuthorised", bankedByAuthorised),
                New SqlParameter("@witnessedByName", witnessedByName),
                New SqlParameter("@witnessedByAuthorised", witnessedByAuthorised),
                New SqlParameter("@completed", completed),
                New SqlParameter("@bankingTypeID", bankingTypeID),
                New SqlParameter("@expectedDepositTotal", expectedDepositTotal),
                New SqlParameter("@actualDepositTotal", actualDepositTotal),
                New SqlParameter("@rebankedTotal", rebankedTotal),
                New SqlParameter("@cashDropsTotal", cashDropsTotal),
                New SqlParameter("@actualBankedTotal", actualBankedTotal),
                New SqlParameter("@hoComments", hoComments),
                New SqlParameter("@hoAuthorisedByID", hoAuthorisedByID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' storeChangeFund is a Double, so it is sent as a float parameter.
        ''' </summary>
        Public Shared Function qryMMSBanking_UpdateStoreChangeFund(
            ByVal entityID As Long,
            ByVal storeChangeFund As Double,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSBanking_UpdateStoreChangeFund", {New SqlParameter("@entityID", entityID), New SqlParameter("@storeChangeFund", storeChangeFund)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Both totals are Double here, so their parameters are float-typed, whereas
        ''' qryMMSBanking_Insert sends the same totals as Decimal. cashCountID travels with
        ''' bankingID.
        ''' </summary>
        Public Shared Function qryMMSBanking_UpdateTotals(
            ByVal expectedDepositTotal As Double,
            ByVal actualDepositTotal As Double,
            ByVal bankingID As Long,
            ByVal cashCountID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSBanking_UpdateTotals", {
                New SqlParameter("@expectedDepositTotal", expectedDepositTotal),
                New SqlParameter("@actualDepositTotal", actualDepositTotal),
                New SqlParameter("@bankingID", bankingID),
                New SqlParameter("@cashCountID", cashCountID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Authorises a banking close by bankingCloseID with four Double amounts and the username.
        ''' qryRENVATECBankingClose_SaveAndAuthorise takes many more amounts, as Decimal.
        ''' </summary>
        Public Shared Function qryMMSBankingClose_Authorise(
            ByVal eftpos As Double,
            ByVal withhold As Double,
            ByVal rebank As Double,
            ByVal cashVariance As Double,
            ByVal bankingCloseID As Long,
            ByVal username As String,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSBankingClose_Authorise", {
                New SqlParameter("@eftpos", eftpos),
                New SqlParameter("@withhold", withhold),
                New SqlParameter("@rebank", rebank),
                New SqlParameter("@cashVariance", cashVariance),
                New SqlParameter("@bankingCloseID", bankingCloseID),
                New SqlParameter("@username", username)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Keyed by bankingDate and entityID rather than a bankingCloseID.
        ''' qryRENVATECBankingClose_Update takes the same three arguments for a different procedure.
        ''' </summary>
        Public Shared Function qryMMSBankingClose_Update(
            ByVal depositPMActual As Double,
            ByVal bankingDate As Date,
            ByVal entityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSBankingClose_Update", {
                New SqlParameter("@depositPMActual", depositPMActual),
                New SqlParameter("@bankingDate", bankingDate),
                New SqlParameter("@entityID", entityID)}, Nothing, transaction, timeout)
        End Function

        Public Shared Function qryMMSBankingClose_UpdateAMDeposit(
            ByVal depositAM As Double,
            ByVal bankingDate As Date,
            ByVal entityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSBankingClose_UpdateAMDeposit", {
                New SqlParameter("@depositAM", depositAM),
                New SqlParameter("@bankingDate", bankingDate),
                New SqlParameter("@entityID", entityID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Looks a deposit setting up by settingID; the next method lists deposit settings by
        ''' entityID.
        ''' </summary>
        Public Shared Function qryMMSBankingDepositSettings_GetByID_Reader(
            ByVal settingID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSBankingDepositSettings_GetByID", {New SqlParameter("@settingID", settingID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSBankingDepositSettings_ListByEntityID_Reader(
            ByVal entityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSBankingDepositSettings_ListByEntityID", {New SqlParameter("@entityID", entityID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Matches a setting by its description string, so matching follows the procedure's own
        ''' comparison rules.
        ''' </summary>
        Public Shared Function qryMMSBankingSettings_GetByDescription_Reader(
            ByVal bankingDescription As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSBankingSettings_GetByDescription", {New SqlParameter("@bankingDescription", bankingDescription)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSBankingSettings_GetBySettingID_Reader(
            ByVal settingID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSBankingSettings_GetBySettingID", {New SqlParameter("@settingID", settingID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSBankingSettings_ListByEntityID_Reader(
            ByVal entityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSBankingSettings_ListByEntityID", {New SqlParameter("@entityID", entityID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Deletes by the pair bankingSettingsID and entityID. The insert below takes the identical
        ''' pair, so the two operate on the same key.
        ''' </summary>
        Public Shared Function qryMMSEntityBankingSettings_DeleteEntityBankingSetting(
            ByVal bankingSettingsID As Integer,
            ByVal entityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSEntityBankingSettings_DeleteEntityBankingSetting", {New SqlParameter("@bankingSettingsID", bankingSettingsID), New SqlParameter("@entityID", entityID)}, Nothing, transaction, timeout)
        End Function

        Public Shared Function qryMMSEntityBankingSettings_InsertEntityBankingSetting(
            ByVal bankingSettingsID As Integer,
            ByVal entityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSEntityBankingSettings_InsertEntityBankingSetting", {New SqlParameter("@bankingSettingsID", bankingSettingsID), New SqlParameter("@entityID", entityID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Returns the amount as Decimal via CDec, which gives 0 for a Nothing result and throws
        ''' InvalidCastException for DBNull.
        ''' </summary>
        Public Shared Function qryMxC_GetMoniesToBeDeposited_Skims(
            ByVal entityID As Long,
            ByVal businessDay As Date,
            ByVal bankingID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Decimal
            Return CDec(DataUtility.ExecuteScalar("qryMxC_GetMoniesToBeDeposited_Skims", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@businessDay", businessDay),
                New SqlParameter("@bankingID", bankingID)}, Nothing, transaction, timeout))
        End Function

        ''' <summary>
        ''' Lists closes for one entity across startDate to endDate; whether the range is inclusive
        ''' is up to the procedure.
        ''' </summary>
        Public Shared Function qryRENVATECBankingClose_ListByBusinessDateRange_Reader(
            ByVal entityId As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECBankingClose_ListByBusinessDateRange", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Saves and authorises a banking close in one call. It sends eighteen Decimal amounts,
        ''' bankingCloseID, the authorising username, comments, entityID and localTime.
        ''' </summary>
        Public Shared Function qryRENVATECBankingClose_SaveAndAuthorise(
            ByVal eftpos As Decimal,
            ByVal withhold As Decimal,
            ByVal rebank As Decimal,
            ByVal pettyCash As Decimal,
            ByVal specialDeposits As Decimal,
            ByVal vouchers As Decimal,
            ByVal cheques As Decimal,
            ByVal catering As Decimal,
            ByVal cashOut As Decimal,
            ByVal voucherCheques As Decimal,
            ByVal giftCertificateSold As Decimal,
            ByVal giftCertificateRedeemed As Decimal,
            ByVal cashVariance As Decimal,
            ByVal bankingCloseID As Long,
            ByVal authorisedByUsername As String,
            ByVal comments As String,
            ByVal cashupDeposit As Decimal,
            ByVal cashupPreviousDeposit As Decimal,
            ByVal loyaltyCard As Decimal,
            ByVal nonSales As Decimal,
            ByVal paidIn As Decimal,
            ByVal entityID As Long,
            ByVal localTime As Date,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' cashVariance comes from the caller rather than being computed from the other
            ' amounts, so the wrapper sends whatever figure it is given.
            Return DataUtility.ExecuteNonQuery("qryRENVATECBankingClose_SaveAndAuthorise", {
                New SqlParameter("@eftpos", eftpos),
                New SqlParameter("@withhold", withhold),
                New SqlParameter("@rebank", rebank),
                New SqlParameter("@pettyCash", pettyCash),
                New SqlParameter("@specialDeposits", specialDeposits),
                New SqlParameter("@vouchers", vouchers),
                New SqlParameter("@cheques", cheques),
                New SqlParameter("@catering", catering),
                New SqlParameter("@cashOut", cashOut),
                New SqlParameter("@voucherCheques", voucherCheques),
                New SqlParameter("@giftCertificateSold", giftCertificateSold),
                New SqlParameter("@giftCertificateRedeemed", giftCertificateRedeemed),
                New SqlParameter("@cashVariance", cashVariance),
                New SqlParameter("@bankingCloseID", bankingCloseID),
                New SqlParameter("@authorisedByUsername", authorisedByUsername),
                New SqlParameter("@comments", comments),
                New SqlParameter("@cashupDeposit", cashupDeposit),
                New SqlParameter("@cashupPreviousDeposit", cashupPreviousDeposit),
                New SqlParameter("@loyaltyCard", loyaltyCard),
                New SqlParameter("@nonSales", nonSales),
                New SqlParameter("@paidIn", paidIn),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@localTime", localTime)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Sends only bankingCloseID and comments; no amounts travel with a draft save.
        ''' </summary>
        Public Shared Function qryRENVATECBankingClose_SaveDraft(
            ByVal bankingCloseID As Long,
            ByVal comments As String,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECBankingClose_SaveDraft", {New SqlParameter("@bankingCloseID", bankingCloseID), New SqlParameter("@comments", comments)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Takes a bankingDate and a bankingCloseId together with useBusinessDayLogic; which of
        ''' them selects the row is decided by the procedure.
        ''' </summary>
        Public Shared Function qryRENVATECBankingClose_Select_Reader(
            ByVal bankingDate As Date,
            ByVal entityId As Long,
            ByVal bankingCloseId As Long,
            ByVal useBusinessDayLogic As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECBankingClose_Select", {
                New SqlParameter("@bankingDate", bankingDate),
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@bankingCloseId", bankingCloseId),
                New SqlParameter("@useBusinessDayLogic", useBusinessDayLogic)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Filters by entityId and selectedDate only, and the reader it returns belongs to the
        ''' caller.
        ''' </summary>
        Public Shared Function qryRENVATECBankingClose_SelectAndUpdate_Reader(
            ByVal entityId As Long,
            ByVal selectedDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECBankingClose_SelectAndUpdate", {New SqlParameter("@entityId", entityId), New SqlParameter("@selectedDate", selectedDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Looks up by bankingDate and entityId, with no bankingCloseId or business-day flag.
        ''' </summary>
        Public Shared Function qryRENVATECBankingClose_SelectByBankingDate_Reader(
            ByVal bankingDate As Date,
            ByVal entityId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECBankingClose_SelectByBankingDate", {New SqlParameter("@bankingDate", bankingDate), New SqlParameter("@entityId", entityId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Takes the same three arguments as qryMMSBankingClose_Update but runs a differently named
        ''' procedure.
        ''' </summary>
        Public Shared Function qryRENVATECBankingClose_Update(
            ByVal depositPMActual As Double,
            ByVal bankingDate As Date,
            ByVal entityId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECBankingClose_Update", {
                New SqlParameter("@depositPMActual", depositPMActual),
                New SqlParameter("@bankingDate", bankingDate),
                New SqlParameter("@entityId", entityId)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Returns ExecuteScalar's value unconverted as Object. The caller must handle Nothing or
        ''' DBNull before treating it as a number.
        ''' </summary>
        Public Shared Function qryMMSBankingFloatCount_CountByEntityID_Scalar(
            ByVal entityId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Object
            Return DataUtility.ExecuteScalar("qryMMSBankingFloatCount_CountByEntityID", {New SqlParameter("@entityId", entityId)}, Nothing, transaction)
        End Function
    End Class

End Namespace
