Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Writes business calendar periods through three procedures that take the same nine values and
    ''' differ only in the procedure called. A fourth method reads maximum period values into a
    ''' DataSet. Each write goes through DataUtility.ExecuteNonQuery and returns its integer
    ''' unchanged. None of these methods opens a transaction. When day, week and year rows must stay
    ''' consistent, the caller passes one SqlTransaction to every call.
    ''' </summary>
    Public Class BusinessCalendar

        Public Shared Function qryRENVATECBusinessCalendarDay_Insert(
            ByVal fiscalYear As String,
            ByVal weekPeriodNo As Integer,
            ByVal weekStartDate As DateTime,
            ByVal weekEndDate As DateTime,
            ByVal weekPeriodName As String,
            ByVal quarterNo As Integer,
            ByVal monthPeriodName As String,
            ByVal monthPeriodNo As Integer,
            ByVal sequenceNo As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' fiscalYear is a String while the other counters are Integer, so it is sent as text.
            ' The week dates are inferred as SQL datetime, and values below that range, such as
            ' DateTime.MinValue, fail at execution.
            Return DataUtility.ExecuteNonQuery("qryRENVATECBusinessCalendarDay_Insert", {
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@weekPeriodNo", weekPeriodNo),
                New SqlParameter("@weekStartDate", weekStartDate),
                New SqlParameter("@weekEndDate", weekEndDate),
                New SqlParameter("@weekPeriodName", weekPeriodName),
                New SqlParameter("@quarterNo", quarterNo),
                New SqlParameter("@monthPeriodName", monthPeriodName),
                New SqlParameter("@monthPeriodNo", monthPeriodNo),
                New SqlParameter("@sequenceNo", sequenceNo)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECBusinessCalendarWeek_Insert(
            ByVal fiscalYear As String,
            ByVal weekPeriodNo As Integer,
            ByVal weekStartDate As DateTime,
            ByVal weekEndDate As DateTime,
            ByVal weekPeriodName As String,
            ByVal quarterNo As Integer,
            ByVal monthPeriodName As String,
            ByVal monthPeriodNo As Integer,
            ByVal sequenceNo As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Same parameters as the day insert; only the procedure name differs. A change to one
            ' parameter list must be repeated in all three methods to keep them in step.
            Return DataUtility.ExecuteNonQuery("qryRENVATECBusinessCalendarWeek_Insert", {
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@weekPeriodNo", weekPeriodNo),
                New SqlParameter("@weekStartDate", weekStartDate),
                New SqlParameter("@weekEndDate", weekEndDate),
                New SqlParameter("@weekPeriodName", weekPeriodName),
                New SqlParameter("@quarterNo", quarterNo),
                New SqlParameter("@monthPeriodName", monthPeriodName),
                New SqlParameter("@monthPeriodNo", monthPeriodNo),
                New SqlParameter("@sequenceNo", sequenceNo)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECBusinessCalendarYear_InsertUpdate(
            ByVal fiscalYear As String,
            ByVal weekPeriodNo As Integer,
            ByVal weekStartDate As DateTime,
            ByVal weekEndDate As DateTime,
            ByVal weekPeriodName As String,
            ByVal quarterNo As Integer,
            ByVal monthPeriodName As String,
            ByVal monthPeriodNo As Integer,
            ByVal sequenceNo As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Whether a row is inserted or updated is decided in the procedure. This wrapper sends
            ' the same values either way.
            Return DataUtility.ExecuteNonQuery("qryRENVATECBusinessCalendarYear_InsertUpdate", {
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@weekPeriodNo", weekPeriodNo),
                New SqlParameter("@weekStartDate", weekStartDate),
                New SqlParameter("@weekEndDate", weekEndDate),
                New SqlParameter("@weekPeriodName", weekPeriodName),
                New SqlParameter("@quarterNo", quarterNo),
                New SqlParameter("@monthPeriodName", monthPeriodName),
                New SqlParameter("@monthPeriodNo", monthPeriodNo),
                New SqlParameter("@sequenceNo", sequenceNo)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECPeriodDetail_GetMaximumValues(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' An empty parameter array is passed rather than Nothing. The result table is named by
            ' tableName, "table0" by default, in the returned DataSet.
            Return DataUtility.ExecuteDataSet("qryRENVATECPeriodDetail_GetMaximumValues", New SqlParameter() {}, tableName, connection, transaction)
        End Function
    End Class

End Namespace
