Imports System.Data.SqlClient

Namespace Global.Brinofen.Data.Labour.Reporting

    ''' <summary>
    ''' Only Shared functions, each forwarding a fixed procedure name and its date or period filters
    ''' to DataUtility.
    ''' </summary>
    Public Class LabourReportData

        ''' <summary>
        ''' The entity filter is a single String whose format is interpreted by the procedure, not
        ''' by this code. The DateTime values are inferred as SQL datetime, so a value before 1753,
        ''' such as DateTime.MinValue, fails when the command runs.
        ''' </summary>
        Public Shared Function qryMMSDriverPerformance_Report_Reader(
            ByVal startDate As DateTime,
            ByVal endDate As DateTime,
            ByVal multipleEntityIDs As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSDriverPerformance_Report", {
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@multipleEntityIDs", multipleEntityIDs)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSReportData_AM_KPISummary_Labour(
            ByVal entityId As Long,
            ByVal startDate As DateTime,
            ByVal endDate As DateTime,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSReportData_AM_KPISummary_Labour", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' The four StoreWTDDailyKPI functions share one signature and differ only in procedure
        ''' name. Each builds a fresh parameter array, since one SqlParameter cannot belong to two
        ''' commands' collections at once. periodNo is an Integer, so period 3 is sent as int.
        ''' </summary>
        Public Shared Function qryMMSReportData_StoreWTDDailyKPI_1(
            ByVal entityId As Integer,
            ByVal fiscalYear As String,
            ByVal periodNo As Integer,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSReportData_StoreWTDDailyKPI_1", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@periodNo", periodNo)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Same three parameters as _1, sent to the _2 procedure and returned as a separate
        ''' DataSet.
        ''' </summary>
        Public Shared Function qryMMSReportData_StoreWTDDailyKPI_2(
            ByVal entityId As Integer,
            ByVal fiscalYear As String,
            ByVal periodNo As Integer,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSReportData_StoreWTDDailyKPI_2", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@periodNo", periodNo)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryMMSReportData_StoreWTDDailyKPI_3(
            ByVal entityId As Integer,
            ByVal fiscalYear As String,
            ByVal periodNo As Integer,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSReportData_StoreWTDDailyKPI_3", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@periodNo", periodNo)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' A caller wanting all four result sets makes four calls, each its own round trip and
        ''' DataSet. Passing the same connection or transaction to each keeps them together.
        ''' </summary>
        Public Shared Function qryMMSReportData_StoreWTDDailyKPI_4(
            ByVal entityId As Integer,
            ByVal fiscalYear As String,
            ByVal periodNo As Integer,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSReportData_StoreWTDDailyKPI_4", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@periodNo", periodNo)}, tableName, connection, transaction)
        End Function
    End Class

End Namespace
