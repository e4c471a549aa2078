Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Holds shared wrappers, each calling the stored procedure of the same name. Each one builds
    ''' SqlParameter objects whose SQL types are inferred from the .NET argument types: Long becomes
    ''' bigint, Date becomes datetime, String becomes nvarchar, Double becomes float and Integer
    ''' becomes int. Execution is then handed to DataUtility. The class keeps no state, so calls are
    ''' independent unless a caller passes the same SqlTransaction to several of them.
    ''' </summary>
    Public Class TransactionCashAccountabilityData

        ''' <summary>
        ''' Returns the rows for one entity between the start and end dates, filtered by type, as a
        ''' DataSet. The tableName, connection, transaction and timeout arguments are forwarded
        ''' unchanged to DataUtility.ExecuteDataSet. A caller that reads the result table by name
        ''' should use the name it passed, which is "table0" unless overridden.
        ''' </summary>
        Public Shared Function qryMMSTransactionCashAccountability_DataGridSelect(
            ByVal entityID As Long,
            ByVal cashAccountabilityStartDate As Date,
            ByVal cashAccountabilityEndDate As Date,
            ByVal type As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' If type is Nothing, the parameter's Value is null, and SqlClient treats that
            ' parameter as not supplied. The procedure's default then applies, or the call fails
            ' if it has none.
            Return DataUtility.ExecuteDataSet("qryMMSTransactionCashAccountability_DataGridSelect", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@cashAccountabilityStartDate", cashAccountabilityStartDate),
                New SqlParameter("@cashAccountabilityEndDate", cashAccountabilityEndDate),
                New SqlParameter("@type", type)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Reader form of the group-totals query for one entity between startDate and endDate. Only
        ''' the transaction is forwarded, so there is no timeout or connection to choose here. The
        ''' returned IDataReader is open and belongs to the caller, who must close or dispose it
        ''' once done.
        ''' </summary>
        Public Shared Function qryMMSTransactionCashAccountability_GetGroupTotals_Reader(
            ByVal entityId As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSTransactionCashAccountability_GetGroupTotals", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Adds one record carrying the entity, its owner and type, the fiscal period, a reason, an
        ''' amount, who counted and authorised it, three status values and a currency. The result is
        ''' the Integer returned by DataUtility.ExecuteNonQuery.
        ''' </summary>
        Public Shared Function qryMMSTransactionCashAccountability_Insert(
            ByVal entityID As Long,
            ByVal ownerEntityID As Long,
            ByVal entityTypeID As Long,
            ByVal fiscalYear As String,
            ByVal periodNo As Integer,
            ByVal cashAccountabilityDate As Date,
            ByVal reasonID As Integer,
            ByVal amount As Double,
            ByVal countedByID As Long,
            ByVal authorisedByID As Long,
            ByVal statusAuthorised As Long,
            ByVal statusCounted As Long,
            ByVal statusLocked As Long,
            ByVal currencyID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' amount is a Double, so it goes to the server as float and carries the nearest binary
            ' value; for example, 0.1 is not sent exactly. The three status values are Long, so
            ' each goes as bigint.
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionCashAccountability_Insert", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@ownerEntityID", ownerEntityID),
                New SqlParameter("@entityTypeID", entityTypeID),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@cashAccountabilityDate", cashAccountabilityDate),
                New SqlParameter("@reasonID", reasonID),
                New SqlParameter("@amount", amount),
                New SqlParameter("@countedByID", countedByID),
                New SqlParameter("@authorisedByID", authorisedByID),
                New SqlParameter("@statusAuthorised", statusAuthorised),
                New SqlParameter("@statusCounted", statusCounted),
                New SqlParameter("@statusLocked", statusLocked),
                New SqlParameter("@currencyID", currencyID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Sets only the authoriser's id, name and time on the record identified by
        ''' transactionCashAccountabilityID. No date, reason, currency, comments or status is sent,
        ''' unlike UpdateAuthorisedBy. This makes it the call to use when only the authorisation
        ''' stamp should change.
        ''' </summary>
        Public Shared Function qryMMSTransactionCashAccountability_JustAuthAuthorised(
            ByVal transactionCashAccountabilityID As Long,
            ByVal authorisedByID As Long,
            ByVal authorisedBy As String,
            ByVal authorisedDateTime As Date,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionCashAccountability_JustAuthAuthorised", {
                New SqlParameter("@transactionCashAccountabilityID", transactionCashAccountabilityID),
                New SqlParameter("@authorisedByID", authorisedByID),
                New SqlParameter("@authorisedBy", authorisedBy),
                New SqlParameter("@authorisedDateTime", authorisedDateTime)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Counterpart of JustAuthAuthorised for the counting side. It sends only the counter's id,
        ''' name and time for the given record, with no status or descriptive fields.
        ''' </summary>
        Public Shared Function qryMMSTransactionCashAccountability_JustAuthCounted(
            ByVal transactionCashAccountabilityID As Long,
            ByVal countedByID As Long,
            ByVal countedBy As String,
            ByVal countedDatetime As Date,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionCashAccountability_JustAuthCounted", {
                New SqlParameter("@transactionCashAccountabilityID", transactionCashAccountabilityID),
                New SqlParameter("@countedByID", countedByID),
                New SqlParameter("@countedBy", countedBy),
                New SqlParameter("@countedDatetime", countedDatetime)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Rewrites the date, reason, currency and comments of one record. Reason and currency are
        ''' each sent both as an id and as text. No lookup is done here, so the caller must keep
        ''' each pair matching, for example a reasonID together with that reason's own text.
        ''' </summary>
        Public Shared Function qryMMSTransactionCashAccountability_Update(
            ByVal transactionCashAccountabilityID As Long,
            ByVal cashAccountabilityDate As Date,
            ByVal reasonID As Long,
            ByVal reason As String,
            ByVal currencyID As Long,
            ByVal currency As String,
            ByVal comments As String,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionCashAccountability_Update", {
                New SqlParameter("@transactionCashAccountabilityID", transactionCashAccountabilityID),
                New SqlParameter("@cashAccountabilityDate", cashAccountabilityDate),
                New SqlParameter("@reasonID", reasonID),
                New SqlParameter("@reason", reason),
                New SqlParameter("@currencyID", currencyID),
                New SqlParameter("@currency", currency),
                New SqlParameter("@comments", comments)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Combines the fields of Update with the authoriser fields of JustAuthAuthorised, plus
        ''' statusAuthorised, in a single procedure call. One call therefore both edits the record
        ''' and stamps its authorisation. The same rule applies as in Update: each id and its text
        ''' must be kept matching by the caller.
        ''' </summary>
        Public Shared Function qryMMSTransactionCashAccountability_UpdateAuthorisedBy(
            ByVal transactionCashAccountabilityID As Long,
            ByVal cashAccountabilityDate As Date,
            ByVal reasonID As Long,
            ByVal reason As String,
            ByVal currencyID As Long,
            ByVal currency As String,
            ByVal authorisedByID As Long,
            ByVal authorisedBy As String,
            ByVal authorisedDateTime As Date,
            ByVal comments As String,
            ByVal statusAuthorised As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionCashAccountability_UpdateAuthorisedBy", {
                New SqlParameter("@transactionCashAccountabilityID", transactionCashAccountabilityID),
                New SqlParameter("@cashAccountabilityDate", cashAccountabilityDate),
                New SqlParameter("@reasonID", reasonID),
                New SqlParameter("@reason", reason),
                New SqlParameter("@currencyID", currencyID),
                New SqlParameter("@currency", currency),
                New SqlParameter("@authorisedByID", authorisedByID),
                New SqlParameter("@authorisedBy", authorisedBy),
                New SqlParameter("@authorisedDateTime", authorisedDateTime),
                New SqlParameter("@comments", comments),
                New SqlParameter("@statusAuthorised", statusAuthorised)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Mirror of UpdateAuthorisedBy for the counting side. It sends the editable fields, the
        ''' counter's id, name and time, and statusCounted in one call.
        ''' </summary>
        Public Shared Function qryMMSTransactionCashAccountability_UpdateCountedBy(
            ByVal transactionCashAccountabilityID As Long,
            ByVal cashAccountabilityDate As Date,
            ByVal reasonID As Long,
            ByVal reason As String,
            ByVal currencyID As Long,
            ByVal currency As String,
            ByVal countedByID As Long,
            ByVal countedBy As String,
            ByVal countedDatetime As Date,
            ByVal comments As String,
            ByVal statusCounted As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionCashAccountability_UpdateCountedBy", {
                New SqlParameter("@transactionCashAccountabilityID", transactionCashAccountabilityID),
                New SqlParameter("@cashAccountabilityDate", cashAccountabilityDate),
                New SqlParameter("@reasonID", reasonID),
                New SqlParameter("@reason", reason),
                New SqlParameter("@currencyID", currencyID),
                New SqlParameter("@currency", currency),
                New SqlParameter("@countedByID", countedByID),
                New SqlParameter("@countedBy", countedBy),
                New SqlParameter("@countedDatetime", countedDatetime),
                New SqlParameter("@comments", comments),
                New SqlParameter("@statusCounted", statusCounted)}, Nothing, transaction, timeout)
        End Function
    End Class

End Namespace
