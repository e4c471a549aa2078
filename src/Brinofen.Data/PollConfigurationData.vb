Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Reads and writes poll configuration rows, looked up by entity id or by POS store code, and
    ''' also runs one parameterless check that yields an Integer. All execution goes through
    ''' DataUtility. The insert and update send the same 34 column values in the same order, and the
    ''' update adds only the configuration id in front of them. A column added to one write must be
    ''' added to the other as well, both as an argument and as a SqlParameter.
    ''' </summary>
    Public Class PollConfigurationData

        Public Shared Function qryRENVATECPollConfiguation_CheckAnyStoreUsingIpos_Scalar(
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' No parameters are sent, and CInt converts the single returned value: a Nothing
            ' result becomes 0, a fractional number is rounded (2.5 becomes 2), and DBNull throws
            ' InvalidCastException.
            Return CInt(DataUtility.ExecuteScalar("qryRENVATECPollConfiguation_CheckAnyStoreUsingIpos", New SqlParameter() {}, Nothing, transaction))
        End Function

        ''' <summary>
        ''' tableName (default "table0"), connection, transaction and timeout (default 0) are
        ''' forwarded unchanged to DataUtility.ExecuteDataSet, so the DataSet can be loaded inside a
        ''' caller's existing transaction.
        ''' </summary>
        Public Shared Function qryRENVATECPollConfiguation_GetByEntityID(
            ByVal entityID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECPollConfiguation_GetByEntityID", {New SqlParameter("@entityID", entityID)}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryRENVATECPollConfiguation_GetByEntityID_Reader(
            ByVal entityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECPollConfiguation_GetByEntityID", {New SqlParameter("@entityID", entityID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Inserts one configuration with every column supplied and no optional column arguments,
        ''' so callers must pass a value for each of the 34. Booleans go as bit, Long ids as bigint,
        ''' Integer values such as sched_DayOfWeek, sched_Retries and posStatus as int, strings as
        ''' nvarchar and sched_Time as datetime.
        ''' </summary>
        Public Shared Function qryRENVATECPollConfiguation_InsertAll(
            ByVal entityID As Long,
            ByVal entity As String,
            ByVal comments As String,
            ByVal isPolled As Boolean,
            ByVal pollEntityID As Long,
            ByVal overwrite As Boolean,
            ByVal useDefaultTransalation As Boolean,
            ByVal posSystem As String,
            ByVal applyCode As String,
            ByVal sched_PollEach As String,
            ByVal sched_DayOfWeek As Integer,
            ByVal sched_Time As DateTime,
            ByVal sched_Retries As Integer,
            ByVal sched_NotifyFailure As Boolean,
            ByVal sched_NotifySuccess As Boolean,
            ByVal trigger_Code As String,
            ByVal pollCommand As String,
            ByVal executeCode As String,
            ByVal undefinedGroup As String,
            ByVal undefinedGroupID As Long,
            ByVal undefinedSaleItem As String,
            ByVal undefinedSaleItemID As Long,
            ByVal calcCategories As Boolean,
            ByVal calcFinancial As Boolean,
            ByVal calcVariance As Boolean,
            ByVal calcSalesGeneral As Boolean,
            ByVal backAfterMidnight As Boolean,
            ByVal printRewardsSummary As Boolean,
            ByVal ipAddress As String,
            ByVal checkIPAddress As Boolean,
            ByVal posStatus As Integer,
            ByVal posStoreCode As String,
            ByVal allowPOSStaffUpdate As Boolean,
            ByVal allowPOSProductUpdate As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' Each SqlParameter name matches its argument name, and the array is rebuilt on every
            ' call. The string arguments are typed String, so they cannot carry DBNull.Value. A
            ' Nothing string such as comments or ipAddress leaves that parameter without a value
            ' instead of sending NULL. An unset sched_Time (DateTime.MinValue) falls below the SQL
            ' datetime range and fails when sent.
            Return DataUtility.ExecuteNonQuery("qryRENVATECPollConfiguation_InsertAll", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@entity", entity),
                New SqlParameter("@comments", comments),
                New SqlParameter("@isPolled", isPolled),
                New SqlParameter("@pollEntityID", pollEntityID),
                New SqlParameter("@overwrite", overwrite),
                New SqlParameter("@useDefaultTransalation", useDefaultTransalation),
                New SqlParameter("@posSystem", posSystem),
                New SqlParameter("@applyCode", applyCode),
                New SqlParameter("@sched_PollEach", sched_PollEach),
                New SqlParameter("@sched_DayOfWeek", sched_DayOfWeek),
                New SqlParameter("@sched_Time", sched_Time),
                New SqlParameter("@sched_Retries", sched_Retries),
                New SqlParameter("@sched_NotifyFailure", sched_NotifyFailure),
                New SqlParameter("@sched_NotifySuccess", sched_NotifySuccess),
                New SqlParameter("@trigger_Code", trigger_Code),
                New SqlParameter("@pollCommand", pollCommand),
                New SqlParameter("@executeCode", executeCode),
                New SqlParameter("@undefinedGroup", undefinedGroup),
                New SqlParameter("@undefinedGroupID", undefinedGroupID),
                New SqlParameter("@undefinedSaleItem", undefinedSaleItem),
                New SqlParameter("@undefinedSaleItemID", undefinedSaleItemID),
                New SqlParameter("@calcCategories", calcCategories),
                New SqlParameter("@calcFinancial", calcFinancial),
                New SqlParameter("@calcVariance", calcVariance),
                New SqlParameter("@calcSalesGeneral", calcSalesGeneral),
                New SqlParameter("@backAfterMidnight", backAfterMidnight),
                New SqlParameter("@printRewardsSummary", printRewardsSummary),
                New SqlParameter("@ipAddress", ipAddress),
                New SqlParameter("@checkIPAddress", checkIPAddress),
                New SqlParameter("@posStatus", posStatus),
                New SqlParameter("@posStoreCode", posStoreCode),
                New SqlParameter("@allowPOSStaffUpdate", allowPOSStaffUpdate),
                New SqlParameter("@allowPOSProductUpdate", allowPOSProductUpdate)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Takes the same 34 values as InsertAll in the same order, plus pollConfigurationID first
        ''' to identify the row. Every column is sent on each call, so a caller that changes one
        ''' field must still supply the current values of all the others.
        ''' </summary>
        Public Shared Function qryRENVATECPollConfiguation_Update(
            ByVal pollConfigurationID As Long,
            ByVal entityID As Long,
            ByVal entity As String,
            ByVal comments As String,
            ByVal isPolled As Boolean,
            ByVal pollEntityID As Long,
            ByVal overwrite As Boolean,
            ByVal useDefaultTransalation As Boolean,
            ByVal posSystem As String,
            ByVal applyCode As String,
            ByVal sched_PollEach As String,
            ByVal sched_DayOfWeek As Integer,
            ByVal sched_Time As DateTime,
            ByVal sched_Retries As Integer,
            ByVal sched_NotifyFailure As Boolean,
            ByVal sched_NotifySuccess As Boolean,
            ByVal trigger_Code As String,
            ByVal pollCommand As String,
            ByVal executeCode As String,
            ByVal undefinedGroup As String,
            ByVal undefinedGroupID As Long,
            ByVal undefinedSaleItem As String,
            ByVal undefinedSaleItemID As Long,
            ByVal calcCategories As Boolean,
            ByVal calcFinancial As Boolean,
            ByVal calcVariance As Boolean,
            ByVal calcSalesGeneral As Boolean,
            ByVal backAfterMidnight As Boolean,
            ByVal printRewardsSummary As Boolean,
            ByVal ipAddress As String,
            ByVal checkIPAddress As Boolean,
            ByVal posStatus As Integer,
            ByVal posStoreCode As String,
            ByVal allowPOSStaffUpdate As Boolean,
            ByVal allowPOSProductUpdate As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' The Integer from DataUtility.ExecuteNonQuery is returned unchanged, and timeout is
            ' forwarded. The same type mapping and the same Nothing and DateTime.MinValue rules
            ' apply here as in InsertAll.
            Return DataUtility.ExecuteNonQuery("qryRENVATECPollConfiguation_Update", {
                New SqlParameter("@pollConfigurationID", pollConfigurationID),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@entity", entity),
                New SqlParameter("@comments", comments),
                New SqlParameter("@isPolled", isPolled),
                New SqlParameter("@pollEntityID", pollEntityID),
                New SqlParameter("@overwrite", overwrite),
                New SqlParameter("@useDefaultTransalation", useDefaultTransalation),
                New SqlParameter("@posSystem", posSystem),
                New SqlParameter("@applyCode", applyCode),
                New SqlParameter("@sched_PollEach", sched_PollEach),
                New SqlParameter("@sched_DayOfWeek", sched_DayOfWeek),
                New SqlParameter("@sched_Time", sched_Time),
                New SqlParameter("@sched_Retries", sched_Retries),
                New SqlParameter("@sched_NotifyFailure", sched_NotifyFailure),
                New SqlParameter("@sched_NotifySuccess", sched_NotifySuccess),
                New SqlParameter("@trigger_Code", trigger_Code),
                New SqlParameter("@pollCommand", pollCommand),
                New SqlParameter("@executeCode", executeCode),
                New SqlParameter("@undefinedGroup", undefinedGroup),
                New SqlParameter("@undefinedGroupID", undefinedGroupID),
                New SqlParameter("@undefinedSaleItem", undefinedSaleItem),
                New SqlParameter("@undefinedSaleItemID", undefinedSaleItemID),
                New SqlParameter("@calcCategories", calcCategories),
                New SqlParameter("@calcFinancial", calcFinancial),
                New SqlParameter("@calcVariance", calcVariance),
                New SqlParameter("@calcSalesGeneral", calcSalesGeneral),
                New SqlParameter("@backAfterMidnight", backAfterMidnight),
                New SqlParameter("@printRewardsSummary", printRewardsSummary),
                New SqlParameter("@ipAddress", ipAddress),
                New SqlParameter("@checkIPAddress", checkIPAddress),
                New SqlParameter("@posStatus", posStatus),
                New SqlParameter("@posStoreCode", posStoreCode),
                New SqlParameter("@allowPOSStaffUpdate", allowPOSStaffUpdate),
                New SqlParameter("@allowPOSProductUpdate", allowPOSProductUpdate)}, Nothing, transaction, timeout)
        End Function

        Public Shared Function qryRENVATECPollConfiguration_GetByPOSStoreCode_Reader(
            ByVal pOSStoreCode As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' The store code string is the same value that the insert and update write as
            ' @posStoreCode. A Nothing code leaves @pOSStoreCode without a value.
            Return DataUtility.ExecuteReader("qryRENVATECPollConfiguration_GetByPOSStoreCode", {New SqlParameter("@pOSStoreCode", pOSStoreCode)}, Nothing, transaction)
        End Function
    End Class

End Namespace
