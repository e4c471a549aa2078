Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Two report-data wrappers that differ only in the procedure they run; both return a DataSet.
    ''' </summary>
    Public Class BAReportData

        Public Shared Function qryRENVATECReportData_WeeklyDMR(
            ByVal entityID As Long,
            ByVal fiscalYear As String,
            ByVal periodNo As Integer,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' fiscalYear is passed as a String here, whereas BankingData.qryMMSBanking_Insert
            ' takes it as an Integer. Callers must format the year to suit each procedure.
            Return DataUtility.ExecuteDataSet("qryRENVATECReportData_WeeklyDMR", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@periodNo", periodNo)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryRENVATECReportData_WeeklyDMR_V2(
            ByVal entityID As Long,
            ByVal fiscalYear As String,
            ByVal periodNo As Integer,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' Has the same three arguments and defaults as the method above; choosing between the
            ' two procedures is left to the caller.
            Return DataUtility.ExecuteDataSet("qryRENVATECReportData_WeeklyDMR_V2", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@periodNo", periodNo)}, tableName, connection, transaction)
        End Function
    End Class

End Namespace
