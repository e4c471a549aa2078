Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Groups stateless wrappers, one per stored procedure, that each build a fixed parameter array
    ''' and hand it to DataUtility.ExecuteDataSet together with the caller's table name, connection,
    ''' transaction and timeout, returning the DataSet it produces.
    ''' </summary>
    Public Class GPData

        ''' <summary>
        ''' Each Date argument becomes a DateTime-typed SqlParameter, so a value outside SQL
        ''' Server's datetime range, such as an unset Date in year 1, fails when the command runs
        ''' rather than here.
        ''' </summary>
        Public Shared Function qryMMSGP_ByStartDateEndDateCurrency(
            ByVal entityID As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal convert As Integer,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' Only entityID, the two dates and convert become SQL parameters; tableName,
            ' connection, transaction and timeout are forwarded unchanged as execution settings.
            Return DataUtility.ExecuteDataSet("qryMMSGP_ByStartDateEndDateCurrency", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@convert", convert)}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryMMSGP_Valid(
            ByVal entityID As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' Follows the same pattern without @convert, so the procedure receives exactly three
            ' parameters.
            Return DataUtility.ExecuteDataSet("qryMMSGP_Valid", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' No entity parameter is sent, only the date range and convert.
        ''' </summary>
        Public Shared Function qryMMSGPAll_ByStartDateEndDateNEW(
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal convert As Integer,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSGPAll_ByStartDateEndDateNEW", {
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@convert", convert)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' oldStartdate is sent as a fourth DateTime parameter next to the entity and the current
        ''' range.
        ''' </summary>
        Public Shared Function qryMMSGPAll_ByStartDateEndDateOldStartDate(
            ByVal entityID As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal oldStartdate As Date,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' Parameters bind by the quoted names, so renaming a VB argument changes nothing sent,
            ' while renaming a procedure parameter means editing the matching string here.
            Return DataUtility.ExecuteDataSet("qryMMSGPAll_ByStartDateEndDateOldStartDate", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@oldStartdate", oldStartdate)}, tableName, connection, transaction, timeout)
        End Function
    End Class

End Namespace
