Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Wraps the shift and marker database routines as shared functions. Each one turns its
    ''' arguments into SqlParameter objects and passes the routine name to DataUtility; no state is
    ''' kept between calls, so the functions can be called in any order. Lookups, inserts and marker
    ''' queries return a DataSet whose table name defaults to "table0", and they can also take an
    ''' explicit SqlConnection. The delete and the close-date update run through ExecuteNonQuery and
    ''' return its Integer. To make several of these calls one unit, a caller passes the same
    ''' SqlTransaction to each.
    ''' </summary>
    Public Class POSShiftData

        ''' <summary>
        ''' Accepts a transaction but no connection; the argument slot before the transaction is
        ''' passed to DataUtility as Nothing, the same shape the close-date update uses at the end
        ''' of this class.
        ''' </summary>
        Public Shared Function qryMMSPOSShift_Delete(ByVal posShiftID As Long, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSPOSShift_Delete", {New SqlParameter("@posShiftID", posShiftID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' The key argument and its parameter keep the casing pOSShiftID; tableName, connection and
        ''' transaction go to DataUtility.ExecuteDataSet unchanged, the pattern every DataSet method
        ''' in this class follows.
        ''' </summary>
        Public Shared Function qryMMSPOSShift_GetByID(
            ByVal pOSShiftID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSPOSShift_GetByID", {New SqlParameter("@pOSShiftID", pOSShiftID)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Identifies the cashier by both name and Integer ID, with the name first in the argument
        ''' list, and bounds the search with a start and an end DateTime. Nothing here derives or
        ''' checks that window: a caller wanting one calendar day passes, say, midnight and the next
        ''' midnight, and a reversed pair reaches the routine as given.
        ''' </summary>
        Public Shared Function qryMMSPOSShift_GetLastShiftByCashierForCurrentDay(
            ByVal entityID As Long,
            ByVal clerkname As String,
            ByVal clerkID As Integer,
            ByVal startOfDay As DateTime,
            ByVal endOfDay As DateTime,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSPOSShift_GetLastShiftByCashierForCurrentDay", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@clerkname", clerkname),
                New SqlParameter("@clerkID", clerkID),
                New SqlParameter("@startOfDay", startOfDay),
                New SqlParameter("@endOfDay", endOfDay)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Unlike the neighbouring cashier lookups, clerkID is Long here and comes before
        ''' clerkName, so positional callers must keep this order; a single closeDate takes the
        ''' place of a day window.
        ''' </summary>
        Public Shared Function qryMMSPOSShift_GetPreviousShiftByCashier(
            ByVal entityID As Long,
            ByVal clerkID As Long,
            ByVal clerkName As String,
            ByVal closeDate As Date,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSPOSShift_GetPreviousShiftByCashier", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@clerkID", clerkID),
                New SqlParameter("@clerkName", clerkName),
                New SqlParameter("@closeDate", closeDate)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' dateValue is typed Object, so SqlParameter infers the SQL type from the runtime value: a
        ''' Date goes as datetime, a String as nvarchar. A value of Nothing leaves the parameter
        ''' without a value, which SqlClient treats as not supplied rather than as NULL; pass
        ''' DBNull.Value to send NULL.
        ''' </summary>
        Public Shared Function qryMMSPOSShift_GetPreviousShiftByCashierAndTime(
            ByVal entityID As Long,
            ByVal clerkID As Integer,
            ByVal clerkname As String,
            ByVal dateValue As Object,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSPOSShift_GetPreviousShiftByCashierAndTime", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@clerkID", clerkID),
                New SqlParameter("@clerkname", clerkname),
                New SqlParameter("@dateValue", dateValue)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Takes the day as a Long currentDay value rather than a DateTime window, in contrast to
        ''' GetLastShiftByCashierForCurrentDay above; clerkname again comes before the Integer
        ''' clerkID.
        ''' </summary>
        Public Shared Function qryMMSPOSShift_GetPreviousShiftByCashierForCurrentDay(
            ByVal entityID As Long,
            ByVal clerkname As String,
            ByVal clerkID As Integer,
            ByVal currentDay As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSPOSShift_GetPreviousShiftByCashierForCurrentDay", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@clerkname", clerkname),
                New SqlParameter("@clerkID", clerkID),
                New SqlParameter("@currentDay", currentDay)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryMMSPOSShift_GetPreviousShiftByCurrentDay(
            ByVal entityID As Long,
            ByVal registerID As Integer,
            ByVal lCurrentDay As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSPOSShift_GetPreviousShiftByCurrentDay", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@registerID", registerID),
                New SqlParameter("@lCurrentDay", lCurrentDay)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Insert, InsertDayMarker and InsertShiftMarker take the same nine values in the same
        ''' order and bind them to the same names; only the routine differs, so a new column has to
        ''' be added to all three by hand. currentDay is Integer here but Long in the lookups, so a
        ''' Long day value above 2147483647 throws OverflowException on conversion. The result is a
        ''' DataSet, so the caller gets whatever rows the routine selects, not a count.
        ''' </summary>
        Public Shared Function qryMMSPOSShift_Insert(
            ByVal posType As String,
            ByVal entityID As Long,
            ByVal registerID As Integer,
            ByVal clerkID As Integer,
            ByVal clerkName As String,
            ByVal openDate As Date,
            ByVal closeDate As Date,
            ByVal currentDay As Integer,
            ByVal currentShift As Integer,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' openDate and closeDate are non-nullable Dates, so every call sends both. Either one
            ' left at the default of 1/1/0001 makes the call fail, because SqlClient infers the
            ' datetime type for a Date and that type starts at 1753; a shift with no close yet
            ' still needs an in-range close value.
            Return DataUtility.ExecuteDataSet("qryMMSPOSShift_Insert", {
                New SqlParameter("@posType", posType),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@registerID", registerID),
                New SqlParameter("@clerkID", clerkID),
                New SqlParameter("@clerkName", clerkName),
                New SqlParameter("@openDate", openDate),
                New SqlParameter("@closeDate", closeDate),
                New SqlParameter("@currentDay", currentDay),
                New SqlParameter("@currentShift", currentShift)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Same argument list and binding as qryMMSPOSShift_Insert; only the routine name differs.
        ''' </summary>
        Public Shared Function qryMMSPOSShift_InsertDayMarker(
            ByVal posType As String,
            ByVal entityID As Long,
            ByVal registerID As Integer,
            ByVal clerkID As Integer,
            ByVal clerkName As String,
            ByVal openDate As Date,
            ByVal closeDate As Date,
            ByVal currentDay As Integer,
            ByVal currentShift As Integer,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSPOSShift_InsertDayMarker", {
                New SqlParameter("@posType", posType),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@registerID", registerID),
                New SqlParameter("@clerkID", clerkID),
                New SqlParameter("@clerkName", clerkName),
                New SqlParameter("@openDate", openDate),
                New SqlParameter("@closeDate", closeDate),
                New SqlParameter("@currentDay", currentDay),
                New SqlParameter("@currentShift", currentShift)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Same argument list as the two inserts above, with the same datetime range rule for both
        ''' dates; only the routine name differs.
        ''' </summary>
        Public Shared Function qryMMSPOSShift_InsertShiftMarker(
            ByVal posType As String,
            ByVal entityID As Long,
            ByVal registerID As Integer,
            ByVal clerkID As Integer,
            ByVal clerkName As String,
            ByVal openDate As Date,
            ByVal closeDate As Date,
            ByVal currentDay As Integer,
            ByVal currentShift As Integer,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSPOSShift_InsertShiftMarker", {
                New SqlParameter("@posType", posType),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@registerID", registerID),
                New SqlParameter("@clerkID", clerkID),
                New SqlParameter("@clerkName", clerkName),
                New SqlParameter("@openDate", openDate),
                New SqlParameter("@closeDate", closeDate),
                New SqlParameter("@currentDay", currentDay),
                New SqlParameter("@currentShift", currentShift)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Adds cashier ID and name filters to the three values that ListUnclosedShifts below
        ''' takes; clerkID is Long here, so an Integer clerk ID widens without loss.
        ''' </summary>
        Public Shared Function qryMMSPOSShift_ListUnclosedShift(
            ByVal pOSType As String,
            ByVal entityID As Long,
            ByVal currentDay As Long,
            ByVal clerkID As Long,
            ByVal clerkName As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSPOSShift_ListUnclosedShift", {
                New SqlParameter("@pOSType", pOSType),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@currentDay", currentDay),
                New SqlParameter("@clerkID", clerkID),
                New SqlParameter("@clerkName", clerkName)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryMMSPOSShift_ListUnclosedShifts(
            ByVal pOSType As String,
            ByVal entityID As Long,
            ByVal currentDay As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSPOSShift_ListUnclosedShifts", {
                New SqlParameter("@pOSType", pOSType),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@currentDay", currentDay)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryMMSPOSShift_SelectDayMarkers_ByTime(
            ByVal entityID As Long,
            ByVal markerTime As DateTime,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSPOSShift_SelectDayMarkers_ByTime", {New SqlParameter("@entityID", entityID), New SqlParameter("@markerTime", markerTime)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Nothing here checks that startTime precedes endTime; a reversed pair goes to the routine
        ''' unchanged.
        ''' </summary>
        Public Shared Function qryMMSPOSShift_SelectShiftMarkers_ByTime(
            ByVal entityID As Long,
            ByVal startTime As DateTime,
            ByVal endTime As DateTime,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSPOSShift_SelectShiftMarkers_ByTime", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startTime", startTime),
                New SqlParameter("@endTime", endTime)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryMMSPOSShift_UpdateCloseDateByPOSShiftID(
            ByVal id As Long,
            ByVal closeDate As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSPOSShift_UpdateCloseDateByPOSShiftID", {New SqlParameter("@id", id), New SqlParameter("@closeDate", closeDate)}, Nothing, transaction)
        End Function
    End Class

End Namespace
