Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Wraps the POS business-day stored procedures: inserting a day record, looking one up by
    ''' current day, open date, contained date or a loosely typed date, updating its close date, and
    ''' closing the business day. Writes that only need a count go through ExecuteNonQuery. The
    ''' inserts and lookups go through ExecuteDataSet, so rows the procedures select come back to
    ''' the caller, with tableName forwarded. Every method forwards an optional transaction and
    ''' timeout to DataUtility, so a caller can chain an insert, an update and a close inside one
    ''' SqlTransaction.
    ''' </summary>
    Public Class POSDayData

        Public Shared Function qryMMSPOSDay_CloseBusinessDay(
            ByVal posType As String,
            ByVal entityID As Long,
            ByVal businessDay As DateTime,
            ByVal currentDay As Long,
            ByVal closeDate As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' The timeout is the last argument to DataUtility. Its default of 0 is forwarded
            ' unchanged, and DataUtility decides what 0 means.
            Return DataUtility.ExecuteNonQuery("qryMMSPOSDay_CloseBusinessDay", {
                New SqlParameter("@posType", posType),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@businessDay", businessDay),
                New SqlParameter("@currentDay", currentDay),
                New SqlParameter("@closeDate", closeDate)}, Nothing, transaction, timeout)
        End Function

        Public Shared Function qryMMSPOSDay_GetByContainedDate(
            ByVal entityID As Long,
            ByVal currentDate As DateTime,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' Sends the entity and the full DateTime as @currentDate, time of day included.
            Return DataUtility.ExecuteDataSet("qryMMSPOSDay_GetByContainedDate", {New SqlParameter("@entityID", entityID), New SqlParameter("@currentDate", currentDate)}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryMMSPOSDay_GetByCurrentDay(
            ByVal entityID As Long,
            ByVal currentDay As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' currentDay goes as a bigint parameter because it is a Long.
            Return DataUtility.ExecuteDataSet("qryMMSPOSDay_GetByCurrentDay", {New SqlParameter("@entityID", entityID), New SqlParameter("@currentDay", currentDay)}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryMMSPOSDay_GetByDateAndEntity(
            ByVal entityID As Long,
            ByVal dateValue As Object,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' Because dateValue is typed Object, the SQL type of @dateValue is inferred from the
            ' runtime value: a DateTime gives datetime and a String gives nvarchar. Passing
            ' Nothing leaves the parameter unsent by ADO.NET, whereas DBNull.Value sends SQL NULL.
            Return DataUtility.ExecuteDataSet("qryMMSPOSDay_GetByDateAndEntity", {New SqlParameter("@entityID", entityID), New SqlParameter("@dateValue", dateValue)}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryMMSPOSDay_GetByOpenDate(
            ByVal entityID As Long,
            ByVal openDate As DateTime,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSPOSDay_GetByOpenDate", {New SqlParameter("@entityID", entityID), New SqlParameter("@openDate", openDate)}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryMMSPOSDay_GetCurrentDay(
            ByVal entityID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' Only the entity is sent, so the procedure alone decides which day counts as current.
            Return DataUtility.ExecuteDataSet("qryMMSPOSDay_GetCurrentDay", {New SqlParameter("@entityID", entityID)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' currentDay is an Integer here and in InsertBusinessDay, but a Long in the close, update
        ''' and GetByCurrentDay methods. A day number above 2,147,483,647 can therefore be looked up
        ''' but cannot be passed in.
        ''' </summary>
        Public Shared Function qryMMSPOSDay_Insert(
            ByVal posType As String,
            ByVal entityID As Long,
            ByVal openDate As DateTime,
            ByVal closeDate As DateTime,
            ByVal currentDay As Integer,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSPOSDay_Insert", {
                New SqlParameter("@posType", posType),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@openDate", openDate),
                New SqlParameter("@closeDate", closeDate),
                New SqlParameter("@currentDay", currentDay)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Takes the same values as Insert plus businessDay, so callers set the business date
        ''' separately from the open and close times.
        ''' </summary>
        Public Shared Function qryMMSPOSDay_InsertBusinessDay(
            ByVal posType As String,
            ByVal entityID As Long,
            ByVal openDate As DateTime,
            ByVal closeDate As DateTime,
            ByVal businessDay As DateTime,
            ByVal currentDay As Integer,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSPOSDay_InsertBusinessDay", {
                New SqlParameter("@posType", posType),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@openDate", openDate),
                New SqlParameter("@closeDate", closeDate),
                New SqlParameter("@businessDay", businessDay),
                New SqlParameter("@currentDay", currentDay)}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryMMSPosDay_UpdateCloseDate(
            ByVal posType As String,
            ByVal entityID As Long,
            ByVal currentDay As Long,
            ByVal closeDate As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' Returns ExecuteNonQuery's count. Unlike CloseBusinessDay, it sends no businessDay,
            ' only posType, entityID, currentDay and closeDate.
            Return DataUtility.ExecuteNonQuery("qryMMSPosDay_UpdateCloseDate", {
                New SqlParameter("@posType", posType),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@currentDay", currentDay),
                New SqlParameter("@closeDate", closeDate)}, Nothing, transaction, timeout)
        End Function
    End Class

End Namespace
