Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Shared wrappers over the calendar stored procedures, with no fields and no state between
    ''' calls. Each method builds a SqlParameter array from its arguments, passes the procedure name
    ''' and that array to one DataUtility call, and returns that call's result unchanged. The
    ''' methods therefore do not depend on one another and can be called in any order. Methods
    ''' ending in _Reader return an IDataReader that nothing in this class closes, so the caller
    ''' owns it and must dispose it.
    ''' </summary>
    Public Class CalendarData

        ''' <summary>
        ''' Returns the procedure's scalar result converted with CInt, keyed by the calendar String.
        ''' If DataUtility.ExecuteScalar returns Nothing, CInt gives 0. A DBNull result makes CInt
        ''' throw InvalidCastException. A non-integer numeric such as 4.5 is rounded to the even
        ''' neighbour, 4.
        ''' </summary>
        Public Shared Function qryRENVATECCalendar_Insert_Scalar(
            ByVal calendar As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return CInt(DataUtility.ExecuteScalar("qryRENVATECCalendar_Insert", {New SqlParameter("@calendar", calendar)}, Nothing, transaction))
        End Function

        ''' <summary>
        ''' Each SqlParameter takes its SqlDbType from the .NET type of its value. givenDate is a
        ''' DateTime, so it goes in as SQL DateTime and any time-of-day part is sent with it. Only
        ''' the optional transaction is forwarded; the third DataUtility argument is Nothing.
        ''' </summary>
        Public Shared Function qryRENVATECCalendarFiscalDay_GetPeriodForDate_Reader(
            ByVal calendarID As Integer,
            ByVal givenDate As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECCalendarFiscalDay_GetPeriodForDate", {New SqlParameter("@calendarID", calendarID), New SqlParameter("@givenDate", givenDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' fiscalYear is a String here and in every other method of this class, so its parameter is
        ''' inferred as NVarChar rather than an integer type. dayDate is a Date sent as SQL
        ''' DateTime, whose range starts in 1753. A Date left at its default of 1 January 0001 is
        ''' therefore out of range and fails when the command runs. timeout is forwarded to
        ''' ExecuteNonQuery as given.
        ''' </summary>
        Public Shared Function qryRENVATECCalendarFiscalDay_Insert(
            ByVal calendarId As Integer,
            ByVal fiscalYear As String,
            ByVal dayDate As Date,
            ByVal periodNo As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECCalendarFiscalDay_Insert", {
                New SqlParameter("@calendarId", calendarId),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@dayDate", dayDate),
                New SqlParameter("@periodNo", periodNo)}, Nothing, transaction, timeout)
        End Function

        Public Shared Function qryRENVATECCalendarFiscalMonth_Insert(
            ByVal calendarId As Integer,
            ByVal sFiscalYear As String,
            ByVal monthNo As Integer,
            ByVal monthName As String,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECCalendarFiscalMonth_Insert", {
                New SqlParameter("@calendarId", calendarId),
                New SqlParameter("@sFiscalYear", sFiscalYear),
                New SqlParameter("@monthNo", monthNo),
                New SqlParameter("@monthName", monthName)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' DataSet form: tableName (default "table0"), connection, transaction and timeout are
        ''' passed to DataUtility.ExecuteDataSet in that order after the parameter array. The month
        ''' list itself comes from the procedure.
        ''' </summary>
        Public Shared Function qryRENVATECCalendarFiscalMonth_ListByCalendarIDFiscalYear(
            ByVal calendarID As Integer,
            ByVal fiscalyear As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECCalendarFiscalMonth_ListByCalendarIDFiscalYear", {New SqlParameter("@calendarID", calendarID), New SqlParameter("@fiscalyear", fiscalyear)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Reader for month dates rather than months, using the same two keys as the DataSet method
        ''' above. It takes no connection, table name or timeout; only the transaction reaches
        ''' DataUtility.
        ''' </summary>
        Public Shared Function qryRENVATECCalendarFiscalMonthDates_ListByCalendarIDFiscalYear_Reader(
            ByVal calendarID As Integer,
            ByVal fiscalyear As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECCalendarFiscalMonthDates_ListByCalendarIDFiscalYear", {New SqlParameter("@calendarID", calendarID), New SqlParameter("@fiscalyear", fiscalyear)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' The period is looked up by three values: calendarID, the String fiscalYear and the
        ''' Integer periodNo.
        ''' </summary>
        Public Shared Function qryRENVATECCalendarFiscalPeriod_GetByFiscalYearPeriodNo_Reader(
            ByVal calendarID As Integer,
            ByVal fiscalYear As String,
            ByVal periodNo As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECCalendarFiscalPeriod_GetByFiscalYearPeriodNo", {
                New SqlParameter("@calendarID", calendarID),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@periodNo", periodNo)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Unlike the other lookups, this one is keyed by the calendar String, the same kind of
        ''' value qryRENVATECCalendar_Insert_Scalar takes, and not by the integer calendarID.
        ''' </summary>
        Public Shared Function qryRENVATECCalendarFiscalPeriod_GetMaximumValues(
            ByVal calendar As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECCalendarFiscalPeriod_GetMaximumValues", {New SqlParameter("@calendar", calendar)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Sends calendarID and the full givenDate DateTime. It shares its signature with the week
        ''' version below and differs from it only in the procedure named.
        ''' </summary>
        Public Shared Function qryRENVATECCalendarFiscalPeriod_GetMinMaxDateForMonthByCalendarDay(
            ByVal calendarID As Integer,
            ByVal givenDate As DateTime,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECCalendarFiscalPeriod_GetMinMaxDateForMonthByCalendarDay", {New SqlParameter("@calendarID", calendarID), New SqlParameter("@givenDate", givenDate)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Week counterpart of the month min/max lookup. The arguments and their pass-through to
        ''' ExecuteDataSet are the same; only the procedure name changes.
        ''' </summary>
        Public Shared Function qryRENVATECCalendarFiscalPeriod_GetMinMaxDateForWeekByCalendarDay(
            ByVal calendarID As Integer,
            ByVal givenDate As DateTime,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECCalendarFiscalPeriod_GetMinMaxDateForWeekByCalendarDay", {New SqlParameter("@calendarID", calendarID), New SqlParameter("@givenDate", givenDate)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Month dates are selected by fiscal year and month number. monthNo is an Integer, so it
        ''' is sent as SQL Int.
        ''' </summary>
        Public Shared Function qryRENVATECCalendarFiscalPeriod_GetMonthDatesByFiscalYearMonthNo_Reader(
            ByVal calendarID As Integer,
            ByVal fiscalYear As String,
            ByVal monthNo As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECCalendarFiscalPeriod_GetMonthDatesByFiscalYearMonthNo", {
                New SqlParameter("@calendarID", calendarID),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@monthNo", monthNo)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' startDate is a Date, not a DateTime, but both are the same .NET type, so it is still
        ''' sent as SQL DateTime.
        ''' </summary>
        Public Shared Function qryRENVATECCalendarFiscalPeriod_GetMonthDatesByStartDate_Reader(
            ByVal calendarID As Integer,
            ByVal startDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECCalendarFiscalPeriod_GetMonthDatesByStartDate", {New SqlParameter("@calendarID", calendarID), New SqlParameter("@startDate", startDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Current-period lookup for a date; the previous-period method below takes exactly the
        ''' same two values.
        ''' </summary>
        Public Shared Function qryRENVATECCalendarFiscalPeriod_GetPeriodByDate_Reader(
            ByVal calendarID As Integer,
            ByVal givenDate As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECCalendarFiscalPeriod_GetPeriodByDate", {New SqlParameter("@calendarID", calendarID), New SqlParameter("@givenDate", givenDate)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECCalendarFiscalPeriod_GetPreviousPeriodByDate_Reader(
            ByVal calendarID As Integer,
            ByVal givenDate As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECCalendarFiscalPeriod_GetPreviousPeriodByDate", {New SqlParameter("@calendarID", calendarID), New SqlParameter("@givenDate", givenDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Quarter counterpart of the month-dates-by-start-date reader, with the same two
        ''' parameters.
        ''' </summary>
        Public Shared Function qryRENVATECCalendarFiscalPeriod_GetQtrDatesByStartDate_Reader(
            ByVal calendarID As Integer,
            ByVal startDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECCalendarFiscalPeriod_GetQtrDatesByStartDate", {New SqlParameter("@calendarID", calendarID), New SqlParameter("@startDate", startDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Reader for the year-to-date start of a String fiscal year within one calendar.
        ''' </summary>
        Public Shared Function qryRENVATECCalendarFiscalPeriod_GetYTDStart_Reader(
            ByVal calendarID As Integer,
            ByVal fiscalYear As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECCalendarFiscalPeriod_GetYTDStart", {New SqlParameter("@calendarID", calendarID), New SqlParameter("@fiscalYear", fiscalYear)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Writes one period row that carries a week numbering (weekPeriodNo, weekPeriodName,
        ''' weekStartDate, weekEndDate), a month numbering (monthPeriodNo, monthPeriodName), a
        ''' quarter and a sequenceNo. All ten values are sent as given. Nothing here checks that
        ''' weekStartDate precedes weekEndDate or that the week, month and quarter numbers agree.
        ''' </summary>
        Public Shared Function qryRENVATECCalendarFiscalPeriod_Insert(
            ByVal calendarID As Integer,
            ByVal fiscalYear As String,
            ByVal weekPeriodNo As Integer,
            ByVal weekStartDate As Date,
            ByVal weekEndDate As Date,
            ByVal weekPeriodName As String,
            ByVal quarter As Integer,
            ByVal monthPeriodName As String,
            ByVal monthPeriodNo As Integer,
            ByVal sequenceNo As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECCalendarFiscalPeriod_Insert", {
                New SqlParameter("@calendarID", calendarID),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@weekPeriodNo", weekPeriodNo),
                New SqlParameter("@weekStartDate", weekStartDate),
                New SqlParameter("@weekEndDate", weekEndDate),
                New SqlParameter("@weekPeriodName", weekPeriodName),
                New SqlParameter("@quarter", quarter),
                New SqlParameter("@monthPeriodName", monthPeriodName),
                New SqlParameter("@monthPeriodNo", monthPeriodNo),
                New SqlParameter("@sequenceNo", sequenceNo)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Lists every period of one calendar, with no fiscal-year filter.
        ''' </summary>
        Public Shared Function qryRENVATECCalendarFiscalPeriod_ListAll(
            ByVal calendarID As Integer,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECCalendarFiscalPeriod_ListAll", {New SqlParameter("@calendarID", calendarID)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' The DataSet version and the _Reader version below call the same procedure with the same
        ''' two values and differ only in the shape of the result.
        ''' </summary>
        Public Shared Function qryRENVATECCalendarFiscalPeriod_ListByFiscalYear(
            ByVal calendarID As Integer,
            ByVal fiscalYear As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECCalendarFiscalPeriod_ListByFiscalYear", {New SqlParameter("@calendarID", calendarID), New SqlParameter("@fiscalYear", fiscalYear)}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryRENVATECCalendarFiscalPeriod_ListByFiscalYear_Reader(
            ByVal calendarID As Integer,
            ByVal fiscalYear As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECCalendarFiscalPeriod_ListByFiscalYear", {New SqlParameter("@calendarID", calendarID), New SqlParameter("@fiscalYear", fiscalYear)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Sends the current fiscal year String; the procedure works out the previous one.
        ''' </summary>
        Public Shared Function qryRENVATECCalendarFiscalYear_GetPreviousFiscalYear_Reader(
            ByVal calendarID As Integer,
            ByVal fiscalYear As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECCalendarFiscalYear_GetPreviousFiscalYear", {New SqlParameter("@calendarID", calendarID), New SqlParameter("@fiscalYear", fiscalYear)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Only calendarID and fiscalYear are sent; whether a row is added or changed is decided
        ''' inside the procedure.
        ''' </summary>
        Public Shared Function qryRENVATECCalendarFiscalYear_InsertUpdate(
            ByVal calendarID As Integer,
            ByVal fiscalYear As String,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECCalendarFiscalYear_InsertUpdate", {New SqlParameter("@calendarID", calendarID), New SqlParameter("@fiscalYear", fiscalYear)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' periodType is a String, sent as NVarChar, and calendarDate is a full DateTime. All three
        ''' values plus the usual DataSet options are forwarded to ExecuteDataSet.
        ''' </summary>
        Public Shared Function qryRENVATECPeriod_GetPeriodByCalendarIDFrequency(
            ByVal calendarID As Integer,
            ByVal calendarDate As DateTime,
            ByVal periodType As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECPeriod_GetPeriodByCalendarIDFrequency", {
                New SqlParameter("@calendarID", calendarID),
                New SqlParameter("@calendarDate", calendarDate),
                New SqlParameter("@periodType", periodType)}, tableName, connection, transaction, timeout)
        End Function
    End Class

End Namespace
