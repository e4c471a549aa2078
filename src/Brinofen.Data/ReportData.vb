Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Each shared function here names one database query and passes its own arguments to
    ''' DataUtility as SqlParameters. The class keeps no fields, so calls share nothing except a
    ''' connection or transaction the caller hands to more than one of them.
    ''' </summary>
    Public Class ReportData

        Public Shared Function qryMMSReport_GetByReportFileName(
            ByVal reportFileName As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSReport_GetByReportFileName", {New SqlParameter("@reportFileName", reportFileName)}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryMMSReport_GetByReportID(
            ByVal reportId As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSReport_GetByReportID", {New SqlParameter("@reportId", reportId)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Filters report groups for one user. The two Boolean filters are sent as Bit values
        ''' (activeOnly = True sends 1), audience as Int and userID as BigInt.
        ''' </summary>
        Public Shared Function qryMMSReport_ListGroups(
            ByVal audience As Integer,
            ByVal activeOnly As Boolean,
            ByVal canBeScheduledOnly As Boolean,
            ByVal userID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSReport_ListGroups", {
                New SqlParameter("@audience", audience),
                New SqlParameter("@activeOnly", activeOnly),
                New SqlParameter("@canBeScheduledOnly", canBeScheduledOnly),
                New SqlParameter("@userID", userID)}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryMMSReport_ListReportsByGroups(
            ByVal reportGroupID As Integer,
            ByVal audience As Integer,
            ByVal activeOnly As Boolean,
            ByVal canBeScheduledOnly As Boolean,
            ByVal userID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSReport_ListReportsByGroups", {
                New SqlParameter("@reportGroupID", reportGroupID),
                New SqlParameter("@audience", audience),
                New SqlParameter("@activeOnly", activeOnly),
                New SqlParameter("@canBeScheduledOnly", canBeScheduledOnly),
                New SqlParameter("@userID", userID)}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryMMSReport_MasterVoucher(
            ByVal entityID As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal variantValue As Object,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSReport_MasterVoucher", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@variantValue", variantValue)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Unlike the DataSet methods, this passes Nothing for the connection and takes no
        ''' tableName or timeout. The IDataReader that comes back is handed to the caller, which
        ''' owns it and should dispose it after reading.
        ''' </summary>
        Public Shared Function qryMMSReportCustom_GetAllInfoByReportNameVersion_Reader(
            ByVal reportName As String,
            ByVal version As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSReportCustom_GetAllInfoByReportNameVersion", {New SqlParameter("@reportName", reportName), New SqlParameter("@version", version)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' fiscalYear is a String, so it reaches the query as NVarChar text rather than a number,
        ''' while periodMonthNo goes as Int.
        ''' </summary>
        Public Shared Function qryRENVATECReportData_CostOfSales(
            ByVal entityID As Long,
            ByVal fiscalYear As String,
            ByVal periodMonthNo As Integer,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECReportData_CostOfSales", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@periodMonthNo", periodMonthNo)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Takes the current and previous fiscal years as separate strings. submittedOnly is an
        ''' Integer rather than a Boolean, so it is sent as Int and any value, not just 0 or 1,
        ''' reaches the query.
        ''' </summary>
        Public Shared Function qryRENVATECReportData_WeeklySalesYTD_Gross(
            ByVal entityID As Long,
            ByVal fiscalYear As String,
            ByVal prevFiscalYear As String,
            ByVal submittedOnly As Integer,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECReportData_WeeklySalesYTD_Gross", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@prevFiscalYear", prevFiscalYear),
                New SqlParameter("@submittedOnly", submittedOnly)}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryRENVATECReportData_WeeklySalesYTDByFiscalWeek(
            ByVal entityID As Long,
            ByVal fiscalYear As String,
            ByVal prevFiscalYear As String,
            ByVal periodNo As Integer,
            ByVal submittedOnly As Integer,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECReportData_WeeklySalesYTDByFiscalWeek", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@prevFiscalYear", prevFiscalYear),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@submittedOnly", submittedOnly)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Takes only a start date. No entity id is sent, so no argument here limits the call to
        ''' one entity.
        ''' </summary>
        Public Shared Function qryRENVATECReportData_ZeroActivityVendorCodes(
            ByVal startDate As Date,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECReportData_ZeroActivityVendorCodes", {New SqlParameter("@startDate", startDate)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Takes no timeout and passes only five arguments to ExecuteDataSet, so whatever that
        ''' overload does without a timeout applies.
        ''' </summary>
        Public Shared Function qryRENVATECReportNotes_GetByReportID(
            ByVal reportId As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECReportNotes_GetByReportID", {New SqlParameter("@reportId", reportId)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Writes a notes row for a report. active and securityGroupOverride are Integers sent as
        ''' Int, and the Integer that ExecuteNonQuery returns is passed through unchanged.
        ''' </summary>
        Public Shared Function qryRENVATECReportNotes_Insert(
            ByVal reportID As Long,
            ByVal title As String,
            ByVal notes As String,
            ByVal active As Integer,
            ByVal securityGroupOverride As Integer,
            ByVal defaultReportFormat As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECReportNotes_Insert", {
                New SqlParameter("@reportID", reportID),
                New SqlParameter("@title", title),
                New SqlParameter("@notes", notes),
                New SqlParameter("@active", active),
                New SqlParameter("@securityGroupOverride", securityGroupOverride),
                New SqlParameter("@defaultReportFormat", defaultReportFormat)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Sends the same values as qryRENVATECReportNotes_Insert except title, so this call cannot
        ''' change the title.
        ''' </summary>
        Public Shared Function qryRENVATECReportNotes_UpdateActiveAndNotes(
            ByVal reportID As Long,
            ByVal notes As String,
            ByVal active As Integer,
            ByVal securityGroupOverride As Integer,
            ByVal defaultReportFormat As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECReportNotes_UpdateActiveAndNotes", {
                New SqlParameter("@reportID", reportID),
                New SqlParameter("@notes", notes),
                New SqlParameter("@active", active),
                New SqlParameter("@securityGroupOverride", securityGroupOverride),
                New SqlParameter("@defaultReportFormat", defaultReportFormat)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Reader keyed by entity and user, both sent as BigInt. As with the other reader methods,
        ''' the connection argument is Nothing and the caller owns the returned reader.
        ''' </summary>
        Public Shared Function qryRENVATECReportUser_SelectByEntityUser_Reader(
            ByVal entityID As Long,
            ByVal userID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECReportUser_SelectByEntityUser", {New SqlParameter("@entityID", entityID), New SqlParameter("@userID", userID)}, Nothing, transaction)
        End Function
    End Class

End Namespace
