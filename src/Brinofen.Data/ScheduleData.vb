Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Shared wrappers for the schedule, pay scale type and time bar procedures. Lookups return
    ''' readers, the full list returns a DataSet, and the two changes go through ExecuteNonQuery
    ''' with a timeout forwarded.
    ''' </summary>
    Public Class ScheduleData

        ''' <summary>
        ''' Reader keyed by both entityID and employeeId, each sent as bigint.
        ''' </summary>
        Public Shared Function qryMMSSchedule_GetInfo_Reader(
            ByVal entityID As Long,
            ByVal employeeId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSSchedule_GetInfo", {New SqlParameter("@entityID", entityID), New SqlParameter("@employeeId", employeeId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Lists the schedules for one entity; the returned reader is not closed here.
        ''' </summary>
        Public Shared Function qryMMSSchedule_ListByEntity_Reader(
            ByVal entityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSSchedule_ListByEntity", {New SqlParameter("@entityID", entityID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Reader for one pay scale type, found by its ID sent as bigint.
        ''' </summary>
        Public Shared Function qryMMSSchedulePayScaleType_GetBySchedulePayScaleTypeID_Reader(
            ByVal schedulePayScaleTypeID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSSchedulePayScaleType_GetBySchedulePayScaleTypeID", {New SqlParameter("@schedulePayScaleTypeID", schedulePayScaleTypeID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' The argument and the parameter are spelled schedulePayTypeNamee, and the parameter name
        ''' is sent exactly that way.
        ''' </summary>
        Public Shared Function qryMMSSchedulePayScaleType_GetBySchedulePayTypeName_Reader(
            ByVal schedulePayTypeNamee As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSSchedulePayScaleType_GetBySchedulePayTypeName", {New SqlParameter("@schedulePayTypeNamee", schedulePayTypeNamee)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Takes the same input and parameter name as the method above but calls a different
        ''' procedure; both send the name as nvarchar.
        ''' </summary>
        Public Shared Function qryMMSSchedulePayScaleType_GetIDBySchedulePayTypeName_Reader(
            ByVal schedulePayTypeNamee As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSSchedulePayScaleType_GetIDBySchedulePayTypeName", {New SqlParameter("@schedulePayTypeNamee", schedulePayTypeNamee)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Reads the full list into a DataSet using an empty parameter array; the timeout is
        ''' forwarded to ExecuteDataSet.
        ''' </summary>
        Public Shared Function qryMMSSchedulePayScaleType_ListAll(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSSchedulePayScaleType_ListAll", New SqlParameter() {}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Resets one attend shift by its ID through ExecuteNonQuery and returns that call's
        ''' result; the timeout is forwarded.
        ''' </summary>
        Public Shared Function qryMMSScheduleTimeBars_ResetAttendShift(
            ByVal attendShiftID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSScheduleTimeBars_ResetAttendShift", {New SqlParameter("@attendShiftID", attendShiftID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Copies breaks between two time bars. The old and new IDs are both Long, so swapping the
        ''' two arguments still compiles but sends each ID under the other's parameter name.
        ''' </summary>
        Public Shared Function qryMMSScheduleTimeBarsBreaks_Copy(
            ByVal scheduleTimeBarOldID As Long,
            ByVal scheduleTimeBarNewID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSScheduleTimeBarsBreaks_Copy", {
                New SqlParameter("@scheduleTimeBarOldID", scheduleTimeBarOldID),
                New SqlParameter("@scheduleTimeBarNewID", scheduleTimeBarNewID)}, Nothing, transaction, timeout)
        End Function
    End Class

End Namespace
