Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Shared wrappers for the MXDay, MXDayShift and MXDayShiftMarker procedures, in three shapes:
    ''' DataSet methods taking tableName and connection, reader methods that pass Nothing for the
    ''' connection, and NonQuery methods. Methods with ByRef arguments build Output parameters
    ''' seeded from the caller's current value, run the command, then copy the values back, turning
    ''' DBNull into the type's default.
    ''' </summary>
    Public Class MxDayData

        ''' <summary>
        ''' startDate and endDate are sent as full DateTime values, time of day included; how the
        ''' range bounds are applied is decided by the procedure.
        ''' </summary>
        Public Shared Function fn_GetCalendarDayListForTradingDayRange_Reader(
            ByVal entityID As Long,
            ByVal startDate As DateTime,
            ByVal endDate As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("fn_GetCalendarDayListForTradingDayRange", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Sends the entity and a startTime/endTime range in one call and returns ExecuteNonQuery's
        ''' Integer unchanged; nothing here checks that startTime precedes endTime.
        ''' </summary>
        Public Shared Function qryMMSMXDay_DeleteDaysByRange(
            ByVal entityId As Long,
            ByVal startTime As DateTime,
            ByVal endTime As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSMXDay_DeleteDaysByRange", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@startTime", startTime),
                New SqlParameter("@endTime", endTime)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' All IDs travel in one String parameter, so the list's format and any parsing or
        ''' validation belong to the procedure; nothing here splits or checks it.
        ''' </summary>
        Public Shared Function qryMMSMXDay_GetByIdList(
            ByVal mxDayIDs As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSMXDay_GetByIdList", {New SqlParameter("@mxDayIDs", mxDayIDs)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Each ByRef DateTime seeds an Output SqlParameter; after ExecuteNonQuery returns, the
        ''' procedure's values are copied back. A DBNull output becomes Nothing, which as a DateTime
        ''' is DateTime.MinValue, so callers test for that value rather than for null. If the call
        ''' throws, startTime and endTime keep the caller's values because the copy-back lines never
        ''' run.
        ''' </summary>
        Public Shared Function qryMMSMXDay_GetForCalendarDay(
            ByVal entityID As Long,
            ByVal startCalendarDay As DateTime,
            ByRef startTime As DateTime,
            ByRef endTime As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' The seed only fixes the inferred SQL type as datetime; with Output direction the
            ' value read later is the procedure's, not the seed.
            Dim startTimeParameter As New SqlParameter("@startTime", startTime) With {.Direction = ParameterDirection.Output}
            Dim endTimeParameter As New SqlParameter("@endTime", endTime) With {.Direction = ParameterDirection.Output}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryMMSMXDay_GetForCalendarDay", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startCalendarDay", startCalendarDay),
                startTimeParameter,
                endTimeParameter}, Nothing, transaction)
            ' The If expression yields Object: Nothing converts to DateTime.MinValue, and a real
            ' value is converted back from Object to DateTime.
            startTime = If(IsDBNull(startTimeParameter.Value), Nothing, startTimeParameter.Value)
            endTime = If(IsDBNull(endTimeParameter.Value), Nothing, endTimeParameter.Value)
            Return result
        End Function

        ''' <summary>
        ''' Same inputs as qryMMSMXDay_GetForCalendarDay, but this procedure returns rows instead of
        ''' output parameters, so there is nothing to copy back.
        ''' </summary>
        Public Shared Function qryMMSMXDay_GetForCalendarDay_ReturnDay_Reader(
            ByVal entityID As Long,
            ByVal startCalendarDay As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSMXDay_GetForCalendarDay_ReturnDay", {New SqlParameter("@entityID", entityID), New SqlParameter("@startCalendarDay", startCalendarDay)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSMXDay_GetForCalendarDayRange(
            ByVal entityID As Long,
            ByVal startCalendarDay As DateTime,
            ByVal endCalendarDay As DateTime,
            ByRef startTime As DateTime,
            ByRef endTime As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Dim startTimeParameter As New SqlParameter("@startTime", startTime) With {.Direction = ParameterDirection.Output}
            Dim endTimeParameter As New SqlParameter("@endTime", endTime) With {.Direction = ParameterDirection.Output}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryMMSMXDay_GetForCalendarDayRange", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startCalendarDay", startCalendarDay),
                New SqlParameter("@endCalendarDay", endCalendarDay),
                startTimeParameter,
                endTimeParameter}, Nothing, transaction)
            ' These reads must follow ExecuteNonQuery; read earlier, the parameters would still
            ' hold the seed values.
            startTime = If(IsDBNull(startTimeParameter.Value), Nothing, startTimeParameter.Value)
            endTime = If(IsDBNull(endTimeParameter.Value), Nothing, endTimeParameter.Value)
            Return result
        End Function

        ''' <summary>
        ''' includeNonTradingDays is a Boolean and infers SQL bit; the same flag appears on the next
        ''' and previous lookups below.
        ''' </summary>
        Public Shared Function qryMMSMXDay_GetForTradingDate_Reader(
            ByVal entityID As Long,
            ByVal tradingDate As DateTime,
            ByVal includeNonTradingDays As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSMXDay_GetForTradingDate", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@tradingDate", tradingDate),
                New SqlParameter("@includeNonTradingDays", includeNonTradingDays)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' mxDayID seeds a bigint Output parameter. A DBNull output becomes Nothing, which as a
        ''' Long is 0, so 0 means no ID came back; if the call throws, mxDayID keeps its old value.
        ''' </summary>
        Public Shared Function qryMMSMXDay_GetIDForCalendarDay(
            ByVal entityID As Long,
            ByVal calendarDay As DateTime,
            ByRef mxDayID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Dim mxDayIDParameter As New SqlParameter("@mxDayID", mxDayID) With {.Direction = ParameterDirection.Output}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryMMSMXDay_GetIDForCalendarDay", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@calendarDay", calendarDay),
                mxDayIDParameter}, Nothing, transaction)
            mxDayID = If(IsDBNull(mxDayIDParameter.Value), Nothing, mxDayIDParameter.Value)
            Return result
        End Function

        ''' <summary>
        ''' Only entityID is sent; which day counts as the last one is decided by the procedure.
        ''' </summary>
        Public Shared Function qryMMSMXDay_GetLastMxDayByEntity_Reader(
            ByVal entityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSMXDay_GetLastMxDayByEntity", {New SqlParameter("@entityID", entityID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Pairs with qryMMSMXDay_GetPreviousMxDayByCalendarDay_Reader: same three arguments with
        ''' the same types, sent to a different procedure.
        ''' </summary>
        Public Shared Function qryMMSMXDay_GetNextMxDayByCalendarDay_Reader(
            ByVal entityID As Long,
            ByVal calendarDay As DateTime,
            ByVal includeNonTradingDays As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSMXDay_GetNextMxDayByCalendarDay", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@calendarDay", calendarDay),
                New SqlParameter("@includeNonTradingDays", includeNonTradingDays)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Takes no filter, so an empty parameter array is passed; only the table name and the
        ''' optional connection and transaction vary.
        ''' </summary>
        Public Shared Function qryMMSMXDay_GetPendingDays_ForAccountsExport(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSMXDay_GetPendingDays_ForAccountsExport", New SqlParameter() {}, tableName, connection, transaction)
        End Function

        Public Shared Function qryMMSMXDay_GetPendingWeeks_ForAccountsExport(
            ByVal exportType As Integer,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSMXDay_GetPendingWeeks_ForAccountsExport", {New SqlParameter("@exportType", exportType)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' periodType is a String and mXDayID a Long; both go to the procedure as given, and
        ''' nothing here restricts periodType to particular values.
        ''' </summary>
        Public Shared Function qryMMSMXDay_GetPeriodByTradingDayFrequency(
            ByVal mXDayID As Long,
            ByVal periodType As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSMXDay_GetPeriodByTradingDayFrequency", {New SqlParameter("@mXDayID", mXDayID), New SqlParameter("@periodType", periodType)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' calendarDay is sent with its time part; the Boolean flag infers bit, exactly as in the
        ''' next-day lookup above.
        ''' </summary>
        Public Shared Function qryMMSMXDay_GetPreviousMxDayByCalendarDay_Reader(
            ByVal entityID As Long,
            ByVal calendarDay As DateTime,
            ByVal includeNonTradingDays As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSMXDay_GetPreviousMxDayByCalendarDay", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@calendarDay", calendarDay),
                New SqlParameter("@includeNonTradingDays", includeNonTradingDays)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Keyed by tradingDate rather than calendarDay; the full DateTime is sent and the
        ''' procedure decides how its time part is used.
        ''' </summary>
        Public Shared Function qryMMSMXDay_GetPreviousMxDayForTradingTime_Reader(
            ByVal entityID As Long,
            ByVal tradingDate As DateTime,
            ByVal includeNonTradingDays As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSMXDay_GetPreviousMxDayForTradingTime", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@tradingDate", tradingDate),
                New SqlParameter("@includeNonTradingDays", includeNonTradingDays)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSMXDay_GetShiftDay_Reader(
            ByVal mxShiftID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSMXDay_GetShiftDay", {New SqlParameter("@mxShiftID", mxShiftID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSMXDay_Insert(
            ByVal EntityID As Object,
            ByVal DayOpen As Object,
            ByVal DayClose As Object,
            ByVal CalendarDay As DateTime,
            ByVal Title As Object,
            ByVal DayType As Object,
            ByRef MXDayID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Seeded from the ByRef MXDayID so the Output parameter infers bigint; the procedure's
            ' output replaces the seed.
            Dim MXDayIDParameter As New SqlParameter("@MXDayID", MXDayID) With {.Direction = ParameterDirection.Output}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryMMSMXDay_Insert", {
                New SqlParameter("@EntityID", EntityID),
                New SqlParameter("@DayOpen", DayOpen),
                New SqlParameter("@DayClose", DayClose),
                New SqlParameter("@CalendarDay", CalendarDay),
                New SqlParameter("@Title", Title),
                New SqlParameter("@DayType", DayType),
                MXDayIDParameter}, Nothing, transaction)
            MXDayID = If(IsDBNull(MXDayIDParameter.Value), Nothing, MXDayIDParameter.Value)
            Return result
        End Function

        ''' <summary>
        ''' The DataSet and reader variants call the same procedure with the same two parameters;
        ''' only the shape of the result differs.
        ''' </summary>
        Public Shared Function qryMMSMXDay_ListAllByCalendarDay(
            ByVal entityID As Long,
            ByVal calendarDay As DateTime,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSMXDay_ListAllByCalendarDay", {New SqlParameter("@entityID", entityID), New SqlParameter("@calendarDay", calendarDay)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryMMSMXDay_ListAllByCalendarDay_Reader(
            ByVal entityID As Long,
            ByVal calendarDay As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSMXDay_ListAllByCalendarDay", {New SqlParameter("@entityID", entityID), New SqlParameter("@calendarDay", calendarDay)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Combines a DataSet result with two Output parameters. periodOpen and periodClose are
        ''' read only after ExecuteDataSet returns, and follow the same rule as
        ''' qryMMSMXDay_GetForCalendarDay: DBNull becomes DateTime.MinValue.
        ''' </summary>
        Public Shared Function qryMMSMXDay_ListByCalendarDay(
            ByVal entityID As Long,
            ByVal calendarDay As DateTime,
            ByRef periodOpen As DateTime,
            ByRef periodClose As DateTime,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Dim periodOpenParameter As New SqlParameter("@periodOpen", periodOpen) With {.Direction = ParameterDirection.Output}
            Dim periodCloseParameter As New SqlParameter("@periodClose", periodClose) With {.Direction = ParameterDirection.Output}
            Dim result As DataSet = DataUtility.ExecuteDataSet("qryMMSMXDay_ListByCalendarDay", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@calendarDay", calendarDay),
                periodOpenParameter,
                periodCloseParameter}, tableName, connection, transaction)
            periodOpen = If(IsDBNull(periodOpenParameter.Value), Nothing, periodOpenParameter.Value)
            periodClose = If(IsDBNull(periodCloseParameter.Value), Nothing, periodCloseParameter.Value)
            Return result
        End Function

        Public Shared Function qryMMSMXDay_ListByEntityAndTime(
            ByVal entityID As Long,
            ByVal time As DateTime,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSMXDay_ListByEntityAndTime", {New SqlParameter("@entityID", entityID), New SqlParameter("@time", time)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' The DataSet twin of qryMMSMXDay_ListByEntityDates_Reader: same procedure and the same
        ''' three parameters.
        ''' </summary>
        Public Shared Function qryMMSMXDay_ListByEntityDates(
            ByVal entityID As Long,
            ByVal startDate As DateTime,
            ByVal endDate As DateTime,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSMXDay_ListByEntityDates", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Returns a reader over the same procedure as the DataSet version above; it passes Nothing
        ''' as the connection, so only the transaction can tie it to the caller's work.
        ''' </summary>
        Public Shared Function qryMMSMXDay_ListByEntityDates_Reader(
            ByVal entityID As Long,
            ByVal startDate As DateTime,
            ByVal endDate As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSMXDay_ListByEntityDates", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Same three arguments as qryMMSMXDay_ListByEntityDates_Reader, but sent to a separate
        ''' procedure.
        ''' </summary>
        Public Shared Function qryMMSMXDay_ListDatesWithoutTradingDayForEntityDateRange_Reader(
            ByVal entityID As Long,
            ByVal startDate As DateTime,
            ByVal endDate As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSMXDay_ListDatesWithoutTradingDayForEntityDateRange", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSMXDay_UpdateAccountsExport(
            ByVal mXDayID As Long,
            ByVal exportType As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSMXDay_UpdateAccountsExport", {New SqlParameter("@mXDayID", mXDayID), New SqlParameter("@exportType", exportType)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' businessDay is a full DateTime; the rows it affects are chosen by the procedure from the
        ''' entity and that value.
        ''' </summary>
        Public Shared Function qryMMSMXDay_UpdateByEntityBusinessDay(
            ByVal entityID As Long,
            ByVal businessDay As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSMXDay_UpdateByEntityBusinessDay", {New SqlParameter("@entityID", entityID), New SqlParameter("@businessDay", businessDay)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSMXDay_UpdateDayType_ByMxDayId(
            ByVal mXDayIDs As String,
            ByVal markerType As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSMXDay_UpdateDayType_ByMxDayId", {New SqlParameter("@mXDayIDs", mXDayIDs), New SqlParameter("@markerType", markerType)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' status is an Integer code sent as given; the method returns ExecuteNonQuery's Integer
        ''' unchanged.
        ''' </summary>
        Public Shared Function qryMMSMXDay_UpdateStatus(
            ByVal mXDayID As Long,
            ByVal status As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSMXDay_UpdateStatus", {New SqlParameter("@mXDayID", mXDayID), New SqlParameter("@status", status)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSMXDayRules_GetRuleByEntityID(
            ByVal entityID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSMXDayRules_GetRuleByEntityID", {New SqlParameter("@entityID", entityID)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' ruleType is a Short, so the parameter infers smallint, and no entity argument is sent.
        ''' </summary>
        Public Shared Function qryMMSMXDayRules_ListByRuleType_Reader(
            ByVal ruleType As Short,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSMXDayRules_ListByRuleType", {New SqlParameter("@ruleType", ruleType)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' All twelve arguments are Object, so each can be DBNull.Value, and its SQL type follows
        ''' the runtime value: a String shiftNames infers nvarchar, a Boolean continuous infers bit.
        ''' Every parameter is sent on every call.
        ''' </summary>
        Public Shared Function qryMMSMXDayRules_SetRuleByEntityID(
            ByVal entityID As Object,
            ByVal type As Object,
            ByVal startTime As Object,
            ByVal endTime As Object,
            ByVal continuous As Object,
            ByVal daysInAdvance As Object,
            ByVal maxShiftsPerDay As Object,
            ByVal calendarDayRule As Object,
            ByVal shiftNames As Object,
            ByVal calendarDayOffset As Object,
            ByVal populateMissingMarkers As Object,
            ByVal priorDaysToFix As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSMXDayRules_SetRuleByEntityID", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@type", type),
                New SqlParameter("@startTime", startTime),
                New SqlParameter("@endTime", endTime),
                New SqlParameter("@continuous", continuous),
                New SqlParameter("@daysInAdvance", daysInAdvance),
                New SqlParameter("@maxShiftsPerDay", maxShiftsPerDay),
                New SqlParameter("@calendarDayRule", calendarDayRule),
                New SqlParameter("@shiftNames", shiftNames),
                New SqlParameter("@calendarDayOffset", calendarDayOffset),
                New SqlParameter("@populateMissingMarkers", populateMissingMarkers),
                New SqlParameter("@priorDaysToFix", priorDaysToFix)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSMXDayShift_Insert(
            ByVal MXDayID As Object,
            ByVal ShiftType As Object,
            ByVal ShiftNumber As Object,
            ByVal ShiftOpen As Object,
            ByVal ShiftClose As Object,
            ByVal Title As Object,
            ByVal Description As Object,
            ByVal ExportComplete As Object,
            ByVal AccountsExportComplete As Object,
            ByVal Source As Object,
            ByVal AuthorisedBy As Object,
            ByVal RegisterID As Object,
            ByVal ClerkID As Object,
            ByVal ClerkName As Object,
            ByRef MXDayShiftID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Seeded from the ByRef value only so the Output parameter infers bigint.
            Dim MXDayShiftIDParameter As New SqlParameter("@MXDayShiftID", MXDayShiftID) With {.Direction = ParameterDirection.Output}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryMMSMXDayShift_Insert", {
                New SqlParameter("@MXDayID", MXDayID),
                New SqlParameter("@ShiftType", ShiftType),
                New SqlParameter("@ShiftNumber", ShiftNumber),
                New SqlParameter("@ShiftOpen", ShiftOpen),
                New SqlParameter("@ShiftClose", ShiftClose),
                New SqlParameter("@Title", Title),
                New SqlParameter("@Description", Description),
                New SqlParameter("@ExportComplete", ExportComplete),
                New SqlParameter("@AccountsExportComplete", AccountsExportComplete),
                New SqlParameter("@Source", Source),
                New SqlParameter("@AuthorisedBy", AuthorisedBy),
                New SqlParameter("@RegisterID", RegisterID),
                New SqlParameter("@ClerkID", ClerkID),
                New SqlParameter("@ClerkName", ClerkName),
                MXDayShiftIDParameter}, Nothing, transaction)
            MXDayShiftID = If(IsDBNull(MXDayShiftIDParameter.Value), Nothing, MXDayShiftIDParameter.Value)
            Return result
        End Function

        ''' <summary>
        ''' Takes a startTime/endTime range of full DateTime values for one entity and returns the
        ''' reader unchanged.
        ''' </summary>
        Public Shared Function qryMMSMXDayShift_ListByEntityDates_Reader(
            ByVal entityID As Long,
            ByVal startTime As DateTime,
            ByVal endTime As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSMXDayShift_ListByEntityDates", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startTime", startTime),
                New SqlParameter("@endTime", endTime)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' mxDayShiftMarkerID is Object, so a caller can pass a Long or DBNull.Value; the parameter
        ''' type follows what is passed.
        ''' </summary>
        Public Shared Function qryMMSMXDayShiftMarker_Delete(
            ByVal mxDayShiftMarkerID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSMXDayShiftMarker_Delete", {New SqlParameter("@mxDayShiftMarkerID", mxDayShiftMarkerID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSMXDayShiftMarker_DeleteDaysAndShiftsByDateRange(
            ByVal entityId As Long,
            ByVal startDate As DateTime,
            ByVal endDate As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSMXDayShiftMarker_DeleteDaysAndShiftsByDateRange", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Unlike the other ByRef methods, a DBNull output leaves lastDayMarkerDate as the caller
        ''' passed it instead of resetting it, so the seed doubles as the fallback: a caller that
        ''' seeds DateTime.MinValue can tell that no date came back.
        ''' </summary>
        Public Shared Function qryMMSMXDayShiftMarker_GetLastDayMarkerDate(
            ByVal entityID As Long,
            ByRef lastDayMarkerDate As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Dim lastDayMarkerDateParameter As New SqlParameter("@lastDayMarkerDate", lastDayMarkerDate) With {.Direction = ParameterDirection.Output}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryMMSMXDayShiftMarker_GetLastDayMarkerDate", {New SqlParameter("@entityID", entityID), lastDayMarkerDateParameter}, Nothing, transaction)
            ' CDate converts the Object output explicitly, and the assignment is skipped entirely
            ' on DBNull.
            If Not IsDBNull(lastDayMarkerDateParameter.Value) Then lastDayMarkerDate = CDate(lastDayMarkerDateParameter.Value)
            Return result
        End Function

        ''' <summary>
        ''' markerDate is sent as a full DateTime, time included; ExecuteNonQuery's Integer is
        ''' returned unchanged.
        ''' </summary>
        Public Shared Function qryMMSMXDayShiftMarker_InjectEndOfDay(
            ByVal entityID As Long,
            ByVal markerDate As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSMXDayShiftMarker_InjectEndOfDay", {New SqlParameter("@entityID", entityID), New SqlParameter("@markerDate", markerDate)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSMXDayShiftMarker_Insert(
            ByVal MarkerType As Object,
            ByVal EntityID As Object,
            ByVal Description As Object,
            ByVal MarkerDateTime As Object,
            ByVal PosCalendarDay As Object,
            ByVal Source As Object,
            ByVal RegisterID As Object,
            ByVal MinutesExclusionRange As Object,
            ByVal DayType As Object,
            ByRef mxDayShiftMarkerId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Dim mxDayShiftMarkerIdParameter As New SqlParameter("@mxDayShiftMarkerId", mxDayShiftMarkerId) With {.Direction = ParameterDirection.Output}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryMMSMXDayShiftMarker_Insert", {
                New SqlParameter("@MarkerType", MarkerType),
                New SqlParameter("@EntityID", EntityID),
                New SqlParameter("@Description", Description),
                New SqlParameter("@MarkerDateTime", MarkerDateTime),
                New SqlParameter("@PosCalendarDay", PosCalendarDay),
                New SqlParameter("@Source", Source),
                New SqlParameter("@RegisterID", RegisterID),
                New SqlParameter("@MinutesExclusionRange", MinutesExclusionRange),
                New SqlParameter("@DayType", DayType),
                mxDayShiftMarkerIdParameter}, Nothing, transaction)
            mxDayShiftMarkerId = If(IsDBNull(mxDayShiftMarkerIdParameter.Value), Nothing, mxDayShiftMarkerIdParameter.Value)
            Return result
        End Function

        ''' <summary>
        ''' Same entity and startTime/endTime range shape as
        ''' qryMMSMXDayShift_ListByEntityDates_Reader, sent to the marker procedure.
        ''' </summary>
        Public Shared Function qryMMSMXDayShiftMarker_ListByEntityDates_Reader(
            ByVal entityID As Long,
            ByVal startTime As DateTime,
            ByVal endTime As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSMXDayShiftMarker_ListByEntityDates", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startTime", startTime),
                New SqlParameter("@endTime", endTime)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' markerType is Object, so DBNull.Value can be sent; how a NULL type filters the rows is
        ''' up to the procedure.
        ''' </summary>
        Public Shared Function qryMMSMXDayShiftMarker_ListMarkerTypeByEntityDates_Reader(
            ByVal entityID As Long,
            ByVal startDate As DateTime,
            ByVal endDate As DateTime,
            ByVal markerType As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSMXDayShiftMarker_ListMarkerTypeByEntityDates", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@markerType", markerType)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Unlike the other DataSet methods it has no tableName or connection argument: it always
        ''' passes table0 and Nothing, so callers read the table named table0 and can share only a
        ''' transaction.
        ''' </summary>
        Public Shared Function qryMMSMXDayShiftMarker_SelectDayMarkersByEntityTime(
            ByVal entityID As Object,
            ByVal markerDate As Object,
            ByVal markerType As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSMXDayShiftMarker_SelectDayMarkersByEntityTime", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@markerDate", markerDate),
                New SqlParameter("@markerType", markerType)}, "table0", Nothing, transaction)
        End Function

        ''' <summary>
        ''' All four arguments are Object, so DBNull.Value can be sent for any of them; all four
        ''' parameters are sent on every call.
        ''' </summary>
        Public Shared Function qryMMSMXDayShiftMarker_Update(
            ByVal mxDayShiftMarkerID As Object,
            ByVal markerDateTime As Object,
            ByVal posCalendarDay As Object,
            ByVal description As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSMXDayShiftMarker_Update", {
                New SqlParameter("@mxDayShiftMarkerID", mxDayShiftMarkerID),
                New SqlParameter("@markerDateTime", markerDateTime),
                New SqlParameter("@posCalendarDay", posCalendarDay),
                New SqlParameter("@description", description)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' fiscalYear is a String and periodNo an Integer; together with entityId they are the only
        ''' keys sent.
        ''' </summary>
        Public Shared Function qryRENVATECMxDayShift_GetList_Reader(
            ByVal entityId As Long,
            ByVal fiscalYear As String,
            ByVal periodNo As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECMxDayShift_GetList", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@periodNo", periodNo)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Takes the same kinds of key as qryRENVATECMxDayShift_GetList_Reader, but periodNo comes
        ''' before fiscalYr here, so positional callers must not carry over that method's argument
        ''' order.
        ''' </summary>
        Public Shared Function qryRENVATECMxDayShiftMarkers_GetList_Reader(
            ByVal entityId As Long,
            ByVal periodNo As Integer,
            ByVal fiscalYr As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECMxDayShiftMarkers_GetList", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@fiscalYr", fiscalYr)}, Nothing, transaction)
        End Function
    End Class

End Namespace
