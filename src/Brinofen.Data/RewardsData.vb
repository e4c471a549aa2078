Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Stateless Shared wrappers. Each one sends one named query and its parameters to DataUtility
    ''' in a single call, and returns a DataSet, an IDataReader, an Object scalar or an Integer,
    ''' depending on which DataUtility method it uses. Calls can come in any order. Passing the same
    ''' SqlTransaction to several of them is what ties their work together.
    ''' </summary>
    Public Class RewardsData

        ''' <summary>
        ''' Returns the DataSet for one rewards scheme. tableName (default "table0"), connection and
        ''' transaction are forwarded as given. No timeout argument is passed, so ExecuteDataSet's
        ''' own default for it applies.
        ''' </summary>
        Public Shared Function qryMMSRewardsSchemeProductGroup_ListByRewardsSchemeID(
            ByVal rewardsSchemeID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' SqlParameter(name, value) infers the SQL type from the value, so the Long id is sent
            ' as BigInt.
            Return DataUtility.ExecuteDataSet("qryMMSRewardsSchemeProductGroup_ListByRewardsSchemeID", {New SqlParameter("@rewardsSchemeID", rewardsSchemeID)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Returns the Integer from ExecuteNonQuery unchanged. Nothing is passed as the connection,
        ''' so only the transaction, if one is given, links this delete to other work. timeout is
        ''' forwarded as is, with a default of 0.
        ''' </summary>
        Public Shared Function qryRENVATECRewardsBalance_DeleteByID(
            ByVal rewardsCustomerPointsID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECRewardsBalance_DeleteByID", {New SqlParameter("@rewardsCustomerPointsID", rewardsCustomerPointsID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Nothing in this method closes the reader, so the caller must read and dispose it.
        ''' SqlClient does not allow another command on a connection that already has an open reader
        ''' unless Multiple Active Result Sets is enabled, so inside a transaction the reader must
        ''' be closed before that transaction's next command runs.
        ''' </summary>
        Public Shared Function qryRENVATECRewardsBalance_ListTransactionRewardSchemes_Reader(
            ByVal customerInformationID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECRewardsBalance_ListTransactionRewardSchemes", {New SqlParameter("@customerInformationID", customerInformationID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Sends thirty-two values in one call and returns ExecuteDataSet's DataSet. The inferred
        ''' SQL types follow the VB types. Long ids become BigInt, periodNo becomes Int, Date values
        ''' become DateTime and Strings become NVarChar. The Double counts, amounts and rates become
        ''' Float, and only transactionBaseAmount, a Decimal, is sent as an exact decimal. A Double
        ''' such as 0.1 is stored in binary as about 0.1000000000000000055, so those values can
        ''' differ in their last digits from decimal arithmetic.
        ''' </summary>
        Public Shared Function qryRENVATECRewardsBalance_UpdateAndLog(
            ByVal entityID As Long,
            ByVal entityTypeID As Long,
            ByVal ownerEntityID As Long,
            ByVal fiscalYear As String,
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal periodNo As Integer,
            ByVal transactionDate As Date,
            ByVal monthName As String,
            ByVal pOSTransactionID As Long,
            ByVal clerkIDName As String,
            ByVal registerNumber As Long,
            ByVal pollPOSID As Long,
            ByVal customerInformationID As Long,
            ByVal rewardsSchemeID As Long,
            ByVal transactionCount As Double,
            ByVal transactionAmount As Double,
            ByVal systemTransactionID As Long,
            ByVal rewardType As String,
            ByVal redeemConversionRate As Double,
            ByVal conversionRate As Double,
            ByVal transactionType As String,
            ByVal quantity As Double,
            ByVal monetaryValue As Double,
            ByVal transactionBaseAmount As Decimal,
            ByVal systemCurrencyID As Long,
            ByVal entityCurrencyID As Long,
            ByVal rewardsSchemeCurrencyID As Long,
            ByVal systemConversionRate As Double,
            ByVal entityConversionRate As Double,
            ByVal rewardsSchemeConversionRate As Double,
            ByVal cardNumber As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' No argument is checked before binding. SqlClient treats a parameter whose Value is
            ' Nothing as having no value at all, not as SQL NULL. An unset Date (0001-01-01) lies
            ' below the 1753 lower limit of the DateTime type and fails when the command runs. So
            ' every String and Date needs a real value.
            Return DataUtility.ExecuteDataSet("qryRENVATECRewardsBalance_UpdateAndLog", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@entityTypeID", entityTypeID),
                New SqlParameter("@ownerEntityID", ownerEntityID),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@transactionDate", transactionDate),
                New SqlParameter("@monthName", monthName),
                New SqlParameter("@pOSTransactionID", pOSTransactionID),
                New SqlParameter("@clerkIDName", clerkIDName),
                New SqlParameter("@registerNumber", registerNumber),
                New SqlParameter("@pollPOSID", pollPOSID),
                New SqlParameter("@customerInformationID", customerInformationID),
                New SqlParameter("@rewardsSchemeID", rewardsSchemeID),
                New SqlParameter("@transactionCount", transactionCount),
                New SqlParameter("@transactionAmount", transactionAmount),
                New SqlParameter("@systemTransactionID", systemTransactionID),
                New SqlParameter("@rewardType", rewardType),
                New SqlParameter("@redeemConversionRate", redeemConversionRate),
                New SqlParameter("@conversionRate", conversionRate),
                New SqlParameter("@transactionType", transactionType),
                New SqlParameter("@quantity", quantity),
                New SqlParameter("@monetaryValue", monetaryValue),
                New SqlParameter("@transactionBaseAmount", transactionBaseAmount),
                New SqlParameter("@systemCurrencyID", systemCurrencyID),
                New SqlParameter("@entityCurrencyID", entityCurrencyID),
                New SqlParameter("@rewardsSchemeCurrencyID", rewardsSchemeCurrencyID),
                New SqlParameter("@systemConversionRate", systemConversionRate),
                New SqlParameter("@entityConversionRate", entityConversionRate),
                New SqlParameter("@rewardsSchemeConversionRate", rewardsSchemeConversionRate),
                New SqlParameter("@cardNumber", cardNumber)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Scheme name, card number, PIN and password are bound as four parameters rather than
        ''' built into command text. Any matching of them happens in the named query. The caller
        ''' receives the reader and must dispose it.
        ''' </summary>
        Public Shared Function qryRENVATECRewardsCustomerCards_GetByCardNumberPINPassword_Reader(
            ByVal schemeName As String,
            ByVal cardNumber As String,
            ByVal pINCode As String,
            ByVal customerPassword As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECRewardsCustomerCards_GetByCardNumberPINPassword", {
                New SqlParameter("@schemeName", schemeName),
                New SqlParameter("@cardNumber", cardNumber),
                New SqlParameter("@pINCode", pINCode),
                New SqlParameter("@customerPassword", customerPassword)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Looks up by the rewardType string alone. tableName, connection, transaction and timeout
        ''' are all forwarded, and the DataSet comes back as ExecuteDataSet builds it.
        ''' </summary>
        Public Shared Function qryRENVATECRewardsScheme_GetDefaultScheme(
            ByVal rewardType As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECRewardsScheme_GetDefaultScheme", {New SqlParameter("@rewardType", rewardType)}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryRENVATECRewardsScheme_ListAll_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' An empty SqlParameter array is passed, not Nothing, so the call carries zero
            ' parameters. As with the other _Reader methods, the caller must dispose the reader.
            Return DataUtility.ExecuteReader("qryRENVATECRewardsScheme_ListAll", New SqlParameter() {}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Takes both an entity id and a scheme id. SqlClient binds parameters by name, so the
        ''' order inside the array does not matter, but each @-name must match the query's.
        ''' </summary>
        Public Shared Function qryRENVATECRewardsScheme_ListCurrency(
            ByVal entityID As Long,
            ByVal rewardsSchemeID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECRewardsScheme_ListCurrency", {New SqlParameter("@entityID", entityID), New SqlParameter("@rewardsSchemeID", rewardsSchemeID)}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryRENVATECRewardsSchemeProduct_ListByRewardsSchemeID(
            ByVal rewardsSchemeID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECRewardsSchemeProduct_ListByRewardsSchemeID", {New SqlParameter("@rewardsSchemeID", rewardsSchemeID)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' This method, the one above, the one below and the first method differ only in the query
        ''' name string. A copied variant must change that string, or it silently runs the other
        ''' query.
        ''' </summary>
        Public Shared Function qryRENVATECRewardsSchemeProductGroupUpsell_ListByRewardsSchemeID(
            ByVal rewardsSchemeID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECRewardsSchemeProductGroupUpsell_ListByRewardsSchemeID", {New SqlParameter("@rewardsSchemeID", rewardsSchemeID)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Sends one Long scheme id as BigInt and returns the DataSet unchanged.
        ''' </summary>
        Public Shared Function qryRENVATECRewardsSchemeProductUpsell_ListByRewardsSchemeID(
            ByVal rewardsSchemeID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECRewardsSchemeProductUpsell_ListByRewardsSchemeID", {New SqlParameter("@rewardsSchemeID", rewardsSchemeID)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Although this call inserts, it returns a DataSet, so any rows the query selects
        ''' afterwards reach the caller. voucherExpires goes out as Int. message is sent as NVarChar
        ''' with its size taken from the string's length.
        ''' </summary>
        Public Shared Function qryRENVATECRewardsVoucher_Insert(
            ByVal customerInformationID As Long,
            ByVal rewardsSchemeID As Long,
            ByVal entityID As Long,
            ByVal message As String,
            ByVal voucherExpires As Integer,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECRewardsVoucher_Insert", {
                New SqlParameter("@customerInformationID", customerInformationID),
                New SqlParameter("@rewardsSchemeID", rewardsSchemeID),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@message", message),
                New SqlParameter("@voucherExpires", voucherExpires)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Looks up by the card number string alone. The caller must dispose the returned reader.
        ''' </summary>
        Public Shared Function qryMMSRewardsCustomerCards_GetByCardNumber_Reader(
            ByVal cardNumber As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSRewardsCustomerCards_GetByCardNumber", {New SqlParameter("@cardNumber", cardNumber)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Returns ExecuteScalar's Object without converting it. In SqlClient that value is Nothing
        ''' when no row comes back and DBNull.Value when the first column is NULL, so callers must
        ''' test for both before converting. entityId is sent as BigInt.
        ''' </summary>
        Public Shared Function qryMMSRewardsCustomerCards_InsertWithCustomer_Scalar(
            ByVal cardNumber As String,
            ByVal pinCode As String,
            ByVal entityId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Object
            Return DataUtility.ExecuteScalar("qryMMSRewardsCustomerCards_InsertWithCustomer", {
                New SqlParameter("@cardNumber", cardNumber),
                New SqlParameter("@pinCode", pinCode),
                New SqlParameter("@entityId", entityId)}, Nothing, transaction)
        End Function
    End Class

End Namespace
