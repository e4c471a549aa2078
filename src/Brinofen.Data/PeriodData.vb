Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Read-only accessors over period data. Methods returning a DataSet pass a tableName (default
    ''' "table0"), an optional connection and the transaction to DataUtility.ExecuteDataSet. The
    ''' _Reader methods return an open IDataReader and take only a transaction. Several commands,
    ''' such as qryRENVATECPeriod_ListAll and qryRENVATECPeriodDetail_GetByFiscalYearPeriodNo, have
    ''' both forms under the same command name.
    ''' </summary>
    Public Class PeriodData

        ''' <summary>
        ''' periodType is a free String sent unchanged, with no check against known values.
        ''' calendarDate goes out as a DateTime including any time portion.
        ''' </summary>
        Public Shared Function qryRENVATECPeriod_GetPeriodByFrequency(
            ByVal calendarDate As Date,
            ByVal periodType As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECPeriod_GetPeriodByFrequency", {New SqlParameter("@calendarDate", calendarDate), New SqlParameter("@periodType", periodType)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' fiscalYear is a String, not a number, so it is sent as NVarChar text exactly as given;
        ''' no conversion happens here.
        ''' </summary>
        Public Shared Function qryRENVATECPeriod_GetPreviousFiscalYear_Reader(
            ByVal fiscalYear As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECPeriod_GetPreviousFiscalYear", {New SqlParameter("@fiscalYear", fiscalYear)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Shares its command name with qryRENVATECPeriod_ListAll_Reader. This form yields a
        ''' disconnected DataSet whose result table is named by tableName.
        ''' </summary>
        Public Shared Function qryRENVATECPeriod_ListAll(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECPeriod_ListAll", New SqlParameter() {}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Streaming form of ListAll; the reader stays open until the caller closes it.
        ''' </summary>
        Public Shared Function qryRENVATECPeriod_ListAll_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECPeriod_ListAll", New SqlParameter() {}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' DataSet counterpart of the _Reader method below, sending the same two parameters.
        ''' periodNo is an Integer, while fiscalYear stays a String.
        ''' </summary>
        Public Shared Function qryRENVATECPeriodDetail_GetByFiscalYearPeriodNo(
            ByVal fiscalYear As String,
            ByVal periodNo As Integer,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECPeriodDetail_GetByFiscalYearPeriodNo", {New SqlParameter("@fiscalYear", fiscalYear), New SqlParameter("@periodNo", periodNo)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Same command and parameters as the DataSet form above, returned as an open reader
        ''' instead.
        ''' </summary>
        Public Shared Function qryRENVATECPeriodDetail_GetByFiscalYearPeriodNo_Reader(
            ByVal fiscalYear As String,
            ByVal periodNo As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECPeriodDetail_GetByFiscalYearPeriodNo", {New SqlParameter("@fiscalYear", fiscalYear), New SqlParameter("@periodNo", periodNo)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' sequenceCode is a Long, so it goes out as BigInt.
        ''' </summary>
        Public Shared Function qryRENVATECPeriodDetail_GetBySequenceCode_Reader(
            ByVal sequenceCode As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECPeriodDetail_GetBySequenceCode", {New SqlParameter("@sequenceCode", sequenceCode)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' monthNo is sent under its own parameter name to a different command, separate from the
        ''' periodNo used by the GetByFiscalYearPeriodNo methods.
        ''' </summary>
        Public Shared Function qryRENVATECPeriodDetail_GetMinMaxDateByFiscalYearMonthNo_Reader(
            ByVal fiscalYear As String,
            ByVal monthNo As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECPeriodDetail_GetMinMaxDateByFiscalYearMonthNo", {New SqlParameter("@fiscalYear", fiscalYear), New SqlParameter("@monthNo", monthNo)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' One of the two DataSet methods here that forwards timeout to ExecuteDataSet; the other
        ''' DataSet methods omit it.
        ''' </summary>
        Public Shared Function qryRENVATECPeriodDetail_GetPreviousPeriodByDate(
            ByVal givenDate As Date,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECPeriodDetail_GetPreviousPeriodByDate", {New SqlParameter("@givenDate", givenDate)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' numberOfMonths is sent as given with no lower bound, so zero or a negative count reaches
        ''' the command unchanged. monthName is text, not a month number.
        ''' </summary>
        Public Shared Function qryRENVATECPeriodDetail_GetStartEndDateForPreviousMonths(
            ByVal fiscalYear As String,
            ByVal monthName As String,
            ByVal numberOfMonths As Integer,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECPeriodDetail_GetStartEndDateForPreviousMonths", {
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@monthName", monthName),
                New SqlParameter("@numberOfMonths", numberOfMonths)}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryRENVATECPeriodDetail_GetByCalendarDate_Reader(
            ByVal calendarDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECPeriodDetail_GetByCalendarDate", {New SqlParameter("@calendarDate", calendarDate)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECPeriodDetail_GetByDate(
            ByVal day As Date,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECPeriodDetail_GetByDate", {New SqlParameter("@day", day)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryRENVATECPeriodDetail_GetByEntityCalendarDate_Reader(
            ByVal entityID As Long,
            ByVal day As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECPeriodDetail_GetByEntityCalendarDate", {New SqlParameter("@entityID", entityID), New SqlParameter("@day", day)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' The two bounds are not validated or swapped before they are sent.
        ''' </summary>
        Public Shared Function qryRENVATECPeriodDetail_ListByDateRange_Reader(
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECPeriodDetail_ListByDateRange", {New SqlParameter("@startDate", startDate), New SqlParameter("@endDate", endDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Filters by the fiscal year string alone; the caller closes the returned reader.
        ''' </summary>
        Public Shared Function qryRENVATECPeriodDetail_ListByFiscalYear_Reader(
            ByVal fiscalYear As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECPeriodDetail_ListByFiscalYear", {New SqlParameter("@fiscalYear", fiscalYear)}, Nothing, transaction)
        End Function
    End Class

End Namespace
